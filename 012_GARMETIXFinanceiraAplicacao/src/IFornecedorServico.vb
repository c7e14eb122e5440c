' Declares the disposable contract for reading and writing supplier records as
' PPAFornecedorViewModel objects. Lookups take a PPA database handle and select by unit plus
' supplier code, by bank, by bank and branch, by CPF/CNPJ or by state registration. Adicionar and
' Atualizar also take a CPE handle, so callers must have both open before writing. Single lookups
' return one view model and list lookups return an ICollection.
Imports GARMETIX.Financeira.Dominio

Public Interface IFornecedorServico
    Inherits IDisposable

    Function Obter(ByVal parcdUnidadeGestora As Short, ByVal parcdFornecedor As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedorViewModel
    ''' <summary>
    ''' Same lookup as the Short overload, except the units come as one string list, so a supplier
    ''' can be found across several units.
    ''' </summary>
    Function Obter(ByVal parListaUnidadeGestora As String, ByVal parcdFornecedor As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedorViewModel
    Function ObterTodosPorBanco(ByVal parCodigoBanco As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAFornecedorViewModel)
    Function ObterTodosPorAgencia(ByVal parCodigoBanco As Integer, ByVal parCodigoAgencia As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAFornecedorViewModel)
    Function Adicionar(ByVal parFornecedor As PPAFornecedorViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseCPE As VBLibrary.DAODatabase) As Boolean
    Function Atualizar(ByVal parFornecedor As PPAFornecedorViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseCPE As VBLibrary.DAODatabase) As Boolean
    Function ObterProximaNumeracao(ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Integer
    ''' <summary>
    ''' The CPF or CNPJ is a Decimal, so it cannot carry formatting characters and must be passed as
    ''' digits only.
    ''' </summary>
    Function ObterPorCpfCnpj(ByVal parCpfCnpj As Decimal, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedorViewModel
    Function ObterPorNumeroInscricaoEstadual(ByVal parNumeroInscricaoEstadual As String, ByVal parIdTipoFornecedor As enumTipoFornecedor, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedorViewModel
    Function ObterTipoFornecedor(ByVal parCodigoFornecedor As Integer, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Integer
    Function ObterTipoAtividadeFornecedor(ByVal parCodigoFornecedor As Integer, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As TipoAtividadeFornecedor
    Function ObterTodos(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAFornecedorViewModel)
	''' <summary>
	''' Takes no database handle, so the result comes only from the given number and supplier type.
	''' </summary>
	Function MontarCnpjEstrangeiro(ByVal parCNPJInformado As Decimal, ByVal parTipoFornecedor As enumTipoFornecedor) As Decimal
    ''' <summary>
    ''' parSQLWhere is a filter string built by the caller, and this member takes the CPC database
    ''' rather than PPA.
    ''' </summary>
    Function Consultar(ByVal parUnidadeGestora As Short, ByVal parSQLWhere As String, ByVal parDataBaseCPC As VBLibrary.DAODatabase) As PPAFornecedorViewModel
    Function Obter(ByVal parListaUG As String, ByVal parCodigoFornecedor As Integer, ByVal parSQLWhere As String, ByVal parDataBaseCPC As VBLibrary.DAODatabase) As PPAFornecedorViewModel
    Function ObterTipoAtividade(ByVal parFornecedor As PPAFornecedorViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As TipoAtividadeFornecedor

End Interface
