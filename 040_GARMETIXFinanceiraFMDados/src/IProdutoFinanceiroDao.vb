' Data-access contract for financial products on the PPA database. A product can be found by id,
' by code, by ledger account or through a bank account. Writes cover adding, updating, removing
' and generating a code. The Verificar methods check links to bank accounts, ledger accounts and
' subject groups. The ObterSQL methods return text only and take no database.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IProdutoFinanceiroDao
    Inherits IDisposable

#Region "Métodos"

    Function ObterPorId(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiro

    Function ObterPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiro

    Function ObterPorContaContabil(ByVal parContaContabil As Integer, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiro

    Function ObterTodas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro)

    ''' <summary>
    ''' Filters by product type, an Int32 situation and whether a bank account is present.
    ''' </summary>
    Function ObterTodas(ByVal parTipo As TipoProdutoFinanceiro, ByVal parSituacao As Int32, ByVal parPossuiContaBancaria As Boolean, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro)

    Function Adicionar(ByVal parProdutoFinanceiro As ProdutoFinanceiro, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function Atualizar(ByVal parProdutoFinanceiro As ProdutoFinanceiro, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function Remover(ByVal parId As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function ObterSQLConsulta() As String

    ''' <summary>
    ''' Builds a query string from bank, branch, account id and type without touching a database.
    ''' </summary>
    Function ObterSQLConsultaPorBancoAgenciaContaBancariaTipo(ByVal parCodigoBanco As Short, parCodigoAgencia As Short, parIdContaBancaria As Integer, parTipo As TipoProdutoFinanceiro) As String

    Function ObterSQLConsultaPorContaBancaria(ByVal parIdContaBancaria As Integer) As String

    Function GerarCodigo(ByVal parDatabasePPA As DAODatabase) As Integer

    ''' <summary>
    ''' Obtém todos os produtos vinculados a conta bancária.
    ''' </summary>
    Function ObterPorContaBancaria(ByVal parIdContaBancaria As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro)

    ''' <summary>
    ''' Overload of the bank-account lookup that also narrows by unit.
    ''' </summary>
    Function ObterPorContaBancaria(parIdContaBancaria As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro)

    Function ObterSQLConsultaTipoProdutoFinanceiro() As String

    ''' <summary>
    ''' Uses the movement database, unlike every other member of this contract.
    ''' </summary>
    Function VerificarVinculoGrupoAssunto(ByVal parCodigoGrupoAssunto As Integer, ByVal parOrigemContaPlano As Integer, ByVal parDatabaseMvto As DAODatabase) As Boolean

    ''' <summary>
    ''' Named as a check but returns a ProdutoFinanceiro rather than a Boolean.
    ''' </summary>
    Function VerificarSePossuiContaBancariaComTipoContaMovimento(ByVal parCodigo As Integer, ByVal parIdContaBancaria As Integer, ByVal parDatabasePPA As DAODatabase) As ProdutoFinanceiro

    Function VerificarSePossuiContasContabeisVinculadas(ByVal parId As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Shares a name with the next overload but differs in its result. This one filters by funding
    ''' source and application code and answers with a Boolean; the next filters by active state and
    ''' returns a String.
    ''' </summary>
    Function ObterOutrasContasContabeisVinculadas(ByVal parId As Integer, ByVal parCdContaContabil As Integer, ByVal parFonteRecurso As Integer, ByVal parCodigoAplicacao As Integer, parDatabasePPA As DAODatabase) As Boolean

    Function ObterOutrasContasContabeisVinculadas(ByVal parId As Integer, ByVal parCdContaContabil As Integer, ByVal parSomenteAtivos As Boolean, ByVal parDatabasePPA As DAODatabase) As String

    ''' <summary>
    ''' Takes a validity date in addition to the product id and ledger account.
    ''' </summary>
    Function VerificarAlteracaoDeProdutoFinanceiro(ByVal parId As Integer, ByVal parCdContaContabil As Integer, ByVal parVigencia As Date, ByVal parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Takes only the database, so it acts on stored products without a key.
    ''' </summary>
    Function AtualizarDataEncerramento(ByVal parDataBasePPA As DAODatabase) As Boolean

    Function VerificarVinculoContaContabil(ByVal parCodigo As Integer, ByVal parContaBancariaId As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean

#End Region

End Interface
