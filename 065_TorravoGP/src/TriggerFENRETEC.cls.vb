' Polls DORVOLIX_EVENTOS on a timer and shows a toast with three counts: events not yet sent,
' events with SituacaoUId 5, and events added since the last check. Init proceeds only for a user
' whose CPF appears in RESPONSAVEL, and only when NOTIFICACAOPERIODO holds a non-zero period. It
' then records the starting event count, starts the timer and checks once right away. Each Tick
' repeats VerificarEventos, which keeps the previous total in qtdTotalEventos, and LimparForm
' stops the timer.
Imports GARMETIX.GP.AcessoDados
Imports VBLibrary

Public Class clsTriggerFENRETECMdiPrincipal
    Implements ITriggerTCE
    ''' <summary>
    ''' This is a Windows Forms timer, so Tick and the toast it triggers run on the UI thread.
    ''' </summary>
    Private WithEvents Timer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Holds the total seen at the previous check. It stays zero until the first VerificarEventos
    ''' call.
    ''' </summary>
    Dim qtdTotalEventos As Integer = 0
    ''' <summary>
    ''' Holds the count taken in Init before the timer starts. Any check that sees exactly this
    ''' count reports no new events.
    ''' </summary>
    Dim qtdInicialEventos As Integer
    ''' <summary>
    ''' Stays zero when the parameter is null, which makes Init return without starting the timer.
    ''' </summary>
    Dim notificacaoPeriodo As TimeSpan
    Public Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        If Not SouResponsavelPeloTce() Then
            Exit Sub
        End If
        Dim SQL As String = "
SELECT 
    CAST(NOTIFICACAOPERIODO as datetime) NOTIFICACAOPERIODO
FROM DORVOLIX_PARAMETROS"
        Dim RSTEvento As DAORecordset = glbDatabaseEmpresaODBC.ConsultarSql(SQL)
        Try
            With RSTEvento
                ' Exit Sub inside Try still runs the Finally, so the recordset is closed on every
                ' path.
                If .EOF Then Exit Sub
                If Not modComum.IsNullOrEmpty(RSTEvento("NOTIFICACAOPERIODO").Value) Then
                    ' The value is cast to datetime in SQL, formatted with the pattern "HH:MM" and
                    ' parsed as a TimeSpan. For example, "00:30" gives 30 minutes.
                    notificacaoPeriodo = TimeSpan.Parse(VBLibrary.VB6Methods.Format6(RSTEvento("NOTIFICACAOPERIODO").Value.ToString, "HH:MM", 0, 0))
                End If
            End With
            If notificacaoPeriodo.TotalMilliseconds = 0 Then
                Exit Sub
            End If
        Finally
            RSTEvento.FecharRecordSet()
        End Try
        qtdInicialEventos = QuantidadeTotalEventos()
        ' A 30-minute period becomes an interval of 1,800,000 ms.
        Timer.Interval = CInt(notificacaoPeriodo.TotalMilliseconds)
        Timer.Start()
        ' The first Tick only comes after a full interval, so this call checks once right away.
        ' Unless rows were added in between, the fresh count equals qtdInicialEventos, so no new
        ' events are reported.
        VerificarEventos()
        
    End Sub
    
    ''' <summary>
    ''' Returns True when at least one RESPONSAVEL row has a CPF equal to the current user's
    ''' NrCPFCGC. The recordset is closed in Finally.
    ''' </summary>
    Private Function SouResponsavelPeloTce() As Boolean
        Dim SQL As String = $"
SELECT
	TOP 1 1
from USUARIO USR
	INNER JOIN RESPONSAVEL RESP ON RESP.nrCPF = USR.NrCPFCGC
WHERE USR.CdUsuario = {SULibrary.modSULIB.glbCdUsuario}
"
        Dim RSTResponsavel As DAORecordset = glbDatabaseEmpresaODBC.ConsultarSql(SQL)
        Try
            With RSTResponsavel
                SouResponsavelPeloTce = Not .EOF
            End With
        Finally
            RSTResponsavel.FecharRecordSet()
        End Try
    End Function

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        VerificarEventos()
    End Sub
    Private Sub VerificarEventos()
        Dim qtdPendente As Integer = QuantidadeEventosNaoEnviados()
        Dim qtd As Integer = QuantidadeTotalEventos()
        Dim qtdComErro As Integer = QuantidadeEventosComErro()
        ' Measures growth since the previous check: initial 10, previous 10, now 13 gives 3. A
        ' drop gives a negative value, which is never reported.
        Dim diferenca As Integer = qtd - qtdTotalEventos
        ' Whenever the current total equals the starting count, the difference is forced to 0, for
        ' example after rows are added and then removed back to that count.
        If qtdInicialEventos = qtd Then
            diferenca = 0
        End If
        qtdTotalEventos = qtd
        Dim msg As String = String.Empty
        If qtdPendente > 0 Then
            AdicionarMensagem(msg, $"Eventos não enviados: {qtdPendente}")
        End If
        ' Counts are never negative, so this holds when either the starting total or the current
        ' total is above zero.
        If qtdInicialEventos > 0 OrElse (qtdInicialEventos = 0 AndAlso qtd > 0) Then
            If diferenca > 0 Then
                AdicionarMensagem(msg, $"Novos eventos: {diferenca}")
            End If
        End If
        If qtdComErro > 0 Then
            AdicionarMensagem(msg, $"Enviados com erro: {qtdComErro}")
        End If
        ' The toast appears only when at least one line was added.
        If Not String.IsNullOrWhiteSpace(msg) Then
            modComum.Toast.Information("TCE-SC", msg, 0, "TCE-SC")
        End If
    End Sub
    ''' <summary>
    ''' The parameter is ByRef so lines accumulate in the caller's msg. A newline goes only before
    ''' the second and later lines.
    ''' </summary>
    Private Sub AdicionarMensagem(ByRef msg As String, mensagem As String)
        If Not String.IsNullOrWhiteSpace(msg) Then
            msg &= Environment.NewLine
        End If
        msg &= mensagem
    End Sub
    ''' <summary>
    ''' Counts rows with SituacaoUId 5. QuantidadeEventosNaoEnviados excludes 5 and 6, so the two
    ''' counts never include the same row.
    ''' </summary>
    Private Function QuantidadeEventosComErro() As Integer
        Return DatabaseUtils.DBUtils.ExecutarSQL.Query(Of Object)("
SELECT 
    UId
FROM DORVOLIX_EVENTOS
WHERE SituacaoUId IN (5)
", CType(ConnFactory.ConnectionFactory.ConexoesGP.ObterConexao(CInt(glbCdEmpresa)), Bancos.BancoBase)).Count()
    End Function
    ''' <summary>
    ''' Counts every row regardless of SituacaoUId. This total drives both the starting count and
    ''' the new-event difference.
    ''' </summary>
    Private Function QuantidadeTotalEventos() As Integer
        Return DatabaseUtils.DBUtils.ExecutarSQL.Query(Of Object)("
SELECT 
    UId
FROM DORVOLIX_EVENTOS
", CType(ConnFactory.ConnectionFactory.ConexoesGP.ObterConexao(CInt(glbCdEmpresa)), Bancos.BancoBase)).Count()

    End Function
    Private Function QuantidadeEventosNaoEnviados() As Integer
        Return DatabaseUtils.DBUtils.ExecutarSQL.Query(Of Object)("
SELECT 
    UId
FROM DORVOLIX_EVENTOS
WHERE NOT SituacaoUId IN (5,6)
", CType(ConnFactory.ConnectionFactory.ConexoesGP.ObterConexao(CInt(glbCdEmpresa)), Bancos.BancoBase)).Count()
    End Function
    Public Sub Ler(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Stops polling but keeps the counters, so a later Init starts with the old qtdTotalEventos.
    ''' </summary>
    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
        Timer.Stop()
    End Sub

    Public Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
        Throw New NotImplementedException()
    End Sub

    Public Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Throw New NotImplementedException()
    End Function

    Public Function Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Throw New NotImplementedException()
    End Function

    Public Function Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Throw New NotImplementedException()
    End Function

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Throw New NotImplementedException()
    End Function

    Public Function Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Throw New NotImplementedException()
    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Throw New NotImplementedException()
    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
