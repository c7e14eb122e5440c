' Declares a disposable contract for ContaBancariaViewModel records keyed by bank, agency and
' account number. Readers return one record or a collection using parDataBasePPA only. Adicionar,
' Atualizar, Remover and AdicionarMigracao take the PPA and Movto handles in that order, and
' formatting helpers need no database. The file sets no Option Strict or Option Explicit, so the
' project-level settings govern it.
Imports VBLibrary

Public Interface IContaBancariaServico

    Inherits IDisposable

    ''' <summary>
    ''' Bank and agency are Integer, but the account number is a String, so leading zeros in it are
    ''' kept where a number would drop them.
    ''' </summary>
    Function Obter(ByVal parBanco As Integer, _
                    ByVal parAgencia As Integer, _
                    ByVal parContaCorrente As String, _
                    ByVal parDataBasePPA As DAODatabase) As ContaBancariaViewModel

    Function ObterPorId(ByVal parId As Integer, _
                        ByVal parDataBasePPA As DAODatabase) As ContaBancariaViewModel

    ''' <summary>
    ''' Returns a single record for a product id, while ObterPorContaCorrente returns a collection.
    ''' </summary>
    Function ObterPorProdutoFinanceiro(ByVal parProdutoFinanceiro As Integer, _
                                    ByVal parDataBasePPA As DAODatabase) As ContaBancariaViewModel

    Function ObterPorContaCorrente(ByVal parContaCorrente As String, _
                                   ByVal parAgenciaAtiva As Boolean, _
                                   ByVal parDataBasePPA As DAODatabase) As ICollection(Of ContaBancariaViewModel)

    ''' <summary>
    ''' ObterTodas is overloaded. One form takes only the handle, and the other narrows by bank,
    ''' agency and account number; the compiler picks between them by argument count.
    ''' </summary>
    Function ObterTodas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ContaBancariaViewModel)
    Function ObterTodas(ByVal parCodigoBanco As Integer, _
                        ByVal parCodigoAgencia As Integer, _
                        ByVal parNumeroContaBancaria As String, _
                        ByVal parDataBasePPA As DAODatabase) As ICollection(Of ContaBancariaViewModel)

    ''' <summary>
    ''' Adicionar, Atualizar and AdicionarMigracao share the same parameter list of view model,
    ''' parUF String and both handles, so only the member name chooses among them.
    ''' </summary>
    Function Adicionar(ByVal parContaBancariaViewModel As ContaBancariaViewModel, _
                        ByVal parUF As String, _
                        ByVal parDatabasePPA As DAODatabase, _
                        ByVal parDatabaseMovto As DAODatabase) As Boolean

    Function Atualizar(ByVal parContaBancariaViewModel As ContaBancariaViewModel, _
                        ByVal parUF As String, _
                        ByVal parDatabasePPA As DAODatabase, _
                        ByVal parDatabaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Takes the three-part key instead of a view model, plus both handles.
    ''' </summary>
    Function Remover(ByVal parBanco As Integer, _
                     ByVal parAgencia As Integer, _
                     ByVal parContaCorrente As String, _
                     ByVal parDatabasePPA As DAODatabase, _
                     ByVal parDatabaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' parTipoProdutoFinanceiro is a plain Integer, not a TipoProdutoFinanceiroViewModel.
    ''' </summary>
    Function Consultar(ByVal parCodigoBanco As Integer, _
                       ByVal parCodigoAgencia As Integer, _
                       ByVal parAgenciaAtiva As Boolean, _
                       ByVal parTipoProdutoFinanceiro As Integer, _
                       ByVal parDataBasePPA As DAODatabase) As ContaBancariaViewModel

    Function ConsultarPorContaCorrente(ByVal parContaCorrente As String, _
                                       ByVal parAgenciaAtiva As Boolean, _
                                       ByVal parDataBasePPA As DAODatabase) As ContaBancariaViewModel

    ''' <summary>
    ''' Takes the unit list as a single String, parListaUgs, rather than as a collection.
    ''' </summary>
    Function ConsultarComContaContabil(ByVal parCodigoBanco As Integer, _
                                       ByVal parCodigoAgencia As Integer, _
                                       ByVal parListaUgs As String, _
                                       ByVal parDataBasePPA As DAODatabase) As ContaBancariaViewModel

    ''' <summary>
    ''' The two Montar members here return Strings built from a view model and take the PPA handle,
    ''' unlike MontarAgenciaTc and MontarContaCorrenteTc, which need none.
    ''' </summary>
    Function MontarLabelInformacoesBancarias(ByVal parContaBancariaViewModel As ContaBancariaViewModel, _
                                             ByVal parDataBasePPA As DAODatabase) As String

    Function MontarInformacoesAdicionais(ByVal parContaBancariaViewModel As ContaBancariaViewModel, _
                                         ByVal parDataBasePPA As DAODatabase) As String

    ''' <summary>
    ''' Takes no arguments, so its answer cannot vary with any account the caller passes.
    ''' </summary>
    Function HabilitarEdicaoContaBancaria() As Boolean

    ''' <summary>
    ''' MontarAgenciaTc and MontarContaCorrenteTc each combine a code String and a digit String into
    ''' one String without database access.
    ''' </summary>
    Function MontarAgenciaTc(ByVal parCodigo As String,
                             ByVal parDigito As String) As String

    Function MontarContaCorrenteTc(ByVal parCodigo As String,
                             ByVal parDigito As String) As String

    ''' <summary>
    ''' Returns a Dictionary from Short keys to String values, with no database handle.
    ''' </summary>
    Function ObterListaSequenciaCheque() As Dictionary(Of Short, String)

    ''' <summary>
    ''' UtilizarCampoTC and Validar both take a parUF String, the same kind of value the writer
    ''' members receive.
    ''' </summary>
    Function UtilizarCampoTC(ByVal parUf As String) As Boolean

    ''' <summary>
    ''' Returns a String rather than a Boolean for this bank, agency and account key.
    ''' </summary>
    Function VerificarProdutoFinanceiroVinculado(ByVal parBanco As Integer, _
                                                 ByVal parAgencia As Integer, _
                                                 ByVal parContaCorrente As String, _
                                                 ByVal parDataBasePPA As DAODatabase) As String

    ''' <summary>
    ''' Takes only the PPA handle, while the writers that receive the same view model and UF take
    ''' both handles.
    ''' </summary>
    Function Validar(ByVal parContaBancariaViewModel As ContaBancariaViewModel, _
                     ByVal parUF As String, _
                     ByVal parDataBasePPA As DAODatabase) As Boolean

    Function AdicionarMigracao(ByVal parContaBancariaViewModel As ContaBancariaViewModel, _
                    ByVal parUF As String, _
                    ByVal parDatabasePPA As DAODatabase, _
                    ByVal parDatabaseMovto As DAODatabase) As Boolean

End Interface
