' Data-access contract for bank accounts on the PPA database. An account is addressed either by
' the bank, branch and account-number triple or by a numeric id, and Remover uses the triple. The
' ObterSQL methods take no database and return query text for the caller to run. The remaining
' methods answer how an account relates to financial products.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IContaBancariaDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parBanco As Integer, ByVal parAgencia As Integer, ByVal parContaCorrente As String, ByVal parDataBasePPA As DAODatabase) As ContaBancaria

    Function ObterPorId(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As ContaBancaria

    Function ObterPorProdutoFinanceiro(ByVal parProdutoFinanceiro As Integer, ByVal parDataBasePPA As DAODatabase) As ContaBancaria

    ''' <summary>
    ''' Account number alone is the lookup here, so the result is a collection rather than one
    ''' account.
    ''' </summary>
    Function ObterPorContaCorrente(ByVal parContaCorrente As String, ByVal parAgenciaAtiva As Boolean, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria)

    Function ObterTodas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria)

    Function ObterTodas(ByVal parCodigoBanco As Integer, ByVal parCodigoAgencia As Integer, ByVal parNumeroContaBancaria As String, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria)

    Function Adicionar(ByVal parContaBancaria As ContaBancaria, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function Atualizar(ByVal parContaBancaria As ContaBancaria, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function Remover(ByVal parBanco As Integer, ByVal parAgencia As Integer, ByVal parContaCorrente As String, ByVal parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Builds a query string only; nothing runs until the caller executes it elsewhere.
    ''' </summary>
    Function ObterSQLConsulta(ByVal parCodigoBanco As Integer, ByVal parCodigoAgencia As Integer, ByVal parAgenciaAtiva As Boolean, ByVal parTipoProdutoFinanceiro As Integer) As String

    Function ObterSQLConsultaPorContaCorrente(ByVal parContaCorrente As String, ByVal parAgenciaAtiva As Boolean) As String

    ''' <summary>
    ''' Recupera SQL para consulta de conta bancária com conta contábil correspondente.
    ''' </summary>
    Function ObterSQLConsultaComContaContabil(ByVal parCodigoBanco As Integer, ByVal parCodigoAgencia As Integer, ByVal parListaUgs As String) As String

    ''' <summary>
    ''' Returns the linked product as a String, not as a ProdutoFinanceiro entity.
    ''' </summary>
    Function ObterProdutoFinanceiroVinculado(ByVal parBanco As Int32, ByVal parAgencia As Int32, ByVal parContaCorrente As String, ByVal parDatabasePPA As DAODatabase) As String

    ''' <summary>
    ''' Takes the account triple together with branch and account values given as text, and answers
    ''' with a Boolean.
    ''' </summary>
    Function VerificarConsistenciaDadosTcDeContaVinculadaProdutoFinanceiro(ByVal parBanco As Integer, ByVal parAgencia As Integer, ByVal parContaCorrente As String, ByVal parAgenciaTC As String, ByVal parContaCorrenteTC As String, ByVal parDatabasePPA As DAODatabase) As Boolean

#End Region

End Interface
