' Looks up MOVIMENTOINTEGRACAOPEDIDOLC rows with interpolated SQL run through supEnumeraSQL,
' passing cteTimeOutRÁPIDO and the caller's DAODatabase. Every lookup is Private yet implements an
' interface member, so callers reach them only through IMovimentoIntegracaoPedidoLCDAO. One method
' lists rows by reserve number and unit; two Obter overloads return a single row, one keyed by
' movement year, process year, empenho, unit and despesa, the other by empenho year, unit and
' number.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class MovimentoIntegracaoPedidoLCDAO : Implements IMovimentoIntegracaoPedidoLCDAO

#Region " Dispose "
    Sub Dispose() Implements IMovimentoIntegracaoPedidoLCDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "ObterListaResevaSaldoFinanceira"
    ''' <summary>
    ''' Returns every row for the reserve number within the unit; ToList gives an empty list when
    ''' none match.
    ''' </summary>
    Private Function ObterLIstaReservaSaldo(ByVal parNrReservaSaldo As Integer,
                                   ByVal parCdUnidadeGestora As Int16,
                                   ByVal parDataBaseMovto As VBLibrary.DAODatabase) As List(Of MovimentoIntegracaoPedidoLC) Implements IMovimentoIntegracaoPedidoLCDAO.ObterLIstaReservaSaldo

        Dim vSql As String

        vSql = "  SELECT * " &
               "   FROM MOVIMENTOINTEGRACAOPEDIDOLC " &
               $" WHERE nrReservaSaldoCP = {parNrReservaSaldo} " &
               $"   AND cdUnidadeGestora = {parCdUnidadeGestora} "

        Return supEnumeraSQL(Of MovimentoIntegracaoPedidoLC)(vSql, cteTimeOutRÁPIDO, parDataBaseMovto).ToList

    End Function
#End Region

#Region " Obter "
    Private Function Obter(ByVal pardtAnoMovimento As Int16,
                   ByVal pardtAnoProcesso As Int16,
                   ByVal parnrEmpenho As String,
                   ByVal parcdUnidadeGestora As Int16,
                   ByVal parcdDespesa As Integer,
                   ByVal parDataBaseMovto As DAODatabase) As MovimentoIntegracaoPedidoLC Implements IMovimentoIntegracaoPedidoLCDAO.Obter

        Dim sql As String

        ' The movement year is matched with year(dtMovimento), separately from dtAnoProcesso. With
        ' no ORDER BY, which row FirstOrDefault returns when several match is not fixed by this
        ' query.
        sql = " SELECT * FROM MOVIMENTOINTEGRACAOPEDIDOLC " &
              $" WHERE year(dtMovimento) = {CInt(pardtAnoMovimento)}" &
              $" AND dtAnoProcesso = {CInt(pardtAnoProcesso)}" &
              $" AND nrEmpenho = {FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho)}" &
              $" AND cdUnidadeGestora = {CInt(parcdUnidadeGestora)}" &
              $" AND cdDespesa = {parcdDespesa}"


        Return supEnumeraSQL(Of MovimentoIntegracaoPedidoLC)(sql, cteTimeOutRÁPIDO, parDataBaseMovto).FirstOrDefault

    End Function

#End Region

#Region " Obter "
    Private Function Obter(ByVal parCodigoUG As Int16,
                   ByVal parAnoEmissao As Int16,
                   ByVal parNumeroEmpenho As String,
                   ByVal parDatabaseMovto As VBLibrary.DAODatabase) As MovimentoIntegracaoPedidoLC Implements IMovimentoIntegracaoPedidoLCDAO.Obter

        Dim sql As String

        ' This overload filters on dtAnoEmpenho rather than the movement date, and quotes the
        ' number through the ToSqlComString extension instead of fugAjustaConsultaSQLComString.
        sql = " SELECT * FROM MOVIMENTOINTEGRACAOPEDIDOLC " &
              $" WHERE dtAnoEmpenho = {CInt(parAnoEmissao)}" &
              $"   AND cdUnidadeGestora = {CInt(parCodigoUG)}" &
              $"   AND nrEmpenho = {parNumeroEmpenho.ToSqlComString}"

        Return supEnumeraSQL(Of MovimentoIntegracaoPedidoLC)(sql, cteTimeOutRÁPIDO, parDatabaseMovto).FirstOrDefault


    End Function
#End Region


End Class
