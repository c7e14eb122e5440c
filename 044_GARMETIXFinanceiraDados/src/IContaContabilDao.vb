' Declares lookups for ContaContabil records. Single lookups work by account code, optionally
' scoped by one UG code or a String list of UGs. Listings work by bank agency, by bank account
' plus financial-product type, or by financial product. It also builds SQL text and updates TCE
' data per financial product. Each database-bound method takes the DAODatabase to use.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IContaContabilDao
    Inherits IDisposable

    ''' <summary>
    ''' The three Obter overloads differ only in scope: one Integer UG code, no UG at all, or
    ''' several UGs passed as one String list.
    ''' </summary>
    Function Obter(parCodigoUnidadeGestora As Integer, parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabil
    Function Obter(parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabil
    Function Obter(parListaUnidadeGestora As String, parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabil
    Function ObterPorAgencia(parCodigoBanco As Integer, parCodigoAgencia As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabil)
    Function ObterPorContaBancariaETipoProdutoFinanceiro(parIdContaBancaria As Integer, parTipoProdutoFinanceiro As Integer, parSomenteAtivos As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabil)
    ''' <summary>
    ''' Returns query text built from bank code, agency code and a String list of UGs, without
    ''' running it.
    ''' </summary>
    Function ObterSQLContaBancaria(parCodigoBanco As Integer, parCodigoAgencia As Integer, parListaUGs As String) As String

    ''' <summary>
    ''' Returns a String rather than accounts; the inputs are the bank account id, the account code
    ''' to compare against, the resource source and application code as Strings, and a change date.
    ''' </summary>
    Function ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao(
        parContaBancariaId As Integer,
        parCdContaContabil As Integer,
        parFonteRecurso As String,
        parCodigoAplicacao As String,
        parDataAlteracao As Date,
        parDatabasePPA As DAODatabase) As String

    Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabil)
    ''' <summary>
    ''' This overload adds a UG code to the financial-product filter.
    ''' </summary>
    Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabil)
    Function AtualizarDadosTCEPorProdutoFinanceiro(parContaContabil As ContaContabil, parDataBasePPA As DAODatabase) As Boolean
End Interface
