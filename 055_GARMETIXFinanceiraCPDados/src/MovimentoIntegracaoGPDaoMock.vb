' Implements IMovimentoIntegracaoGPDao with fixed answers and no storage. Every add, update, link
' and delete returns True, and the existence and duplicate checks return False. Obter returns
' Nothing, and the two empenho members throw NotImplementedException. ObterTotaisImportacao is the
' only member that produces values, filling its ByRef totals with constants. Dispose follows the
' usual disposable pattern, though the class holds nothing to release.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic
Imports System

Public Class MovimentoIntegracaoGPDaoMock
    Implements IMovimentoIntegracaoGPDao

    ''' <summary>
    ''' Overridable hook of the dispose pattern; it is empty because the class holds no resources.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub
    ''' <summary>
    ''' Calls the hook with True, then suppresses finalization. Repeated calls have no further
    ''' effect because the hook does nothing.
    ''' </summary>
    Public Sub Dispose() Implements IMovimentoIntegracaoGPDao.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Public Function ObterListaMovimentosEmpenhos(parcdUnidadeGestora As Short, parNrEmpenho As String, parCdDespesa As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of GARMETIX.Financeira.CP.Dominio.MovimentoIntegracaoGP) Implements IMovimentoIntegracaoGPDao.ObterListaMovimentosEmpenhos
        Throw New NotImplementedException()
    End Function
    Public Function AtualizarDespesaEmpenhos(parMovimentoIntegracaoGP As GARMETIX.Financeira.CP.Dominio.MovimentoIntegracaoGP, parcdDespesa As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.AtualizarDespesaEmpenhos
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Succeeds for any id and number without checking that the record exists.
    ''' </summary>
    Public Function AtualizarNumeroLancamento(parID As Integer, parNumeroLancamento As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.AtualizarNumeroLancamento
        Return True
    End Function

    ''' <summary>
    ''' Reports no record found, whatever movement is passed.
    ''' </summary>
    Public Function Obter(parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoIntegracaoGP Implements IMovimentoIntegracaoGPDao.Obter
        Return Nothing
    End Function

    Public Function Adicionar(parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.Adicionar
        Return True
    End Function

    Public Function AtualizarValorLancamento(parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.AtualizarValorLancamento
        Return True
    End Function

    ''' <summary>
    ''' Returns False, so callers go on as if the unit and date had no duplicate entries.
    ''' </summary>
    Public Function ExistemLancamentosDuplicados(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.ExistemLancamentosDuplicados
        Return False
    End Function

    ''' <summary>
    ''' Sets empenho to 100, descontos to 10 and líquido to 90 for any date, which keeps líquido
    ''' equal to 100 minus 10. parTotalDescontosEstornos is left with whatever value the caller
    ''' passed in.
    ''' </summary>
    Public Function ObterTotaisImportacao(parDataLancamento As Date, parDataBaseMovto As VBLibrary.DAODatabase, ByRef parTotalEmpenho As Decimal, ByRef parTotalDescontos As Decimal, ByRef parTotalDescontosEstornos As Decimal, ByRef parTotalLiquido As Decimal) As Boolean Implements IMovimentoIntegracaoGPDao.ObterTotaisImportacao
        parTotalEmpenho = 100
        parTotalDescontos = 10
        parTotalLiquido = 90
        Return True

    End Function

    ''' <summary>
    ''' Returns False whatever parConsideraSomenteAtualizados is.
    ''' </summary>
    Public Function ExistemLancamentos(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parConsideraSomenteAtualizados As Boolean, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.ExistemLancamentos
        Return False
    End Function

    ''' <summary>
    ''' Reports a successful delete even when nothing exists for the unit and date.
    ''' </summary>
    Public Function Excluir(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.Excluir
        Return True
    End Function

    ''' <summary>
    ''' Ignores the unit filter and the date range, and returns success.
    ''' </summary>
    Public Function AtualizarIDVinculado(parFiltroUG As Short, parDataInicial As Date, parDataFinal As Date, parMovimentoIntegracaoGP As MovimentoIntegracaoGP, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoGPDao.AtualizarIDVinculado
        Return True
    End Function
End Class
