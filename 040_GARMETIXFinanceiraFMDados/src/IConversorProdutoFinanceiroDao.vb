' Data-access contract on the PPA database. It reads ledger accounts from a table whose name the
' caller supplies, writes a financial product id onto a ledger account, and resolves a bank,
' branch and account triple to an Integer.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IConversorProdutoFinanceiroDao
    Inherits IDisposable

#Region "Métodos"

    Function ObterContasContabeis(ByVal parNomeTabelaContaCorrente As String, parDatabasePPA As DAODatabase) As ICollection(Of ConversorProdutoFinanceiroDTO)

    Function AtualizarPlanoContaOcorrenciaComProdutoFinanceiro(ByVal parIdProdutoFinanceiro As Integer, parCdContaContabil As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function ObterPorContaBancariaDoTipoMovimento(ByVal parBancoId As Integer, ByVal parAgenciaId As Integer, ByVal parContaCorrente As String, ByVal parDatabasePPA As DAODatabase) As Integer

#End Region

End Interface
