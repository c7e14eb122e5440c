' Enforces TCE/SC rules for bid-process occurrences and does nothing unless the municipality's
' state is SC. One check requires the process to be published before a phase is registered or
' transmitted. The date checks reject an occurrence date later than today or earlier than the
' process's first publication. Those checks report through a ByRef message that they only ever
' set, never clear.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports Torravo.LC.clsPublicacaoRepository
Imports Torravo.LC.clsDataUtils
Imports LC.Resources

Public Class clsESfingeOcorrenciaLicitacaoService


    Public Shared Sub ProcessoPossuiFasePublicacao(idProcessoLicitatorio As Integer, ByVal descricaoFase As String, ByVal faseProcesso As enuFaseProcesso)
        If glbPrefeitura.UF = enuUF.SC Then
            If Not ExistePublicacao(idProcessoLicitatorio, enuTipoPublicacao.Processo) Then
                ' A phase value of 99 only shows an informational message; any other phase
                ' interrupts through LancaMsgInterrupcao.
                If faseProcesso = 99 Then
                    clsMsg.Informacao(String.Format("Conforme regra do TCE/SC, para transmitir a fase de {0}, é necessário que o processo esteja publicado.", descricaoFase))
                Else
                    LancaMsgInterrupcao(String.Format("Conforme regra do TCE/SC, para registrar a fase de {0}, é necessário que o processo esteja publicado.", descricaoFase), Nothing)
                End If
            End If
        End If
    End Sub

    Public Shared Sub DataOcorrenciaEhValido(idProcessoLicitatorio As Integer, dataOcorrencia As Date,
                                        descricaoData As String, ByRef descricaoMensagem As String)
        If glbPrefeitura.UF = enuUF.SC Then
            DataOcorrenciaMaiorDataAtual(dataOcorrencia, descricaoData, descricaoMensagem)
            ' Runs after the today check, so when both checks fail the publication-date message
            ' overwrites the first one.
            DataOcorrenciaMenorDataPublicacao(idProcessoLicitatorio, dataOcorrencia, descricaoData, descricaoMensagem)
        End If
    End Sub

    Public Shared Sub DataOcorrenciaMaiorDataAtual(dataOcorrencia As Date,
                                        descricaoData As String, ByRef descricaoMensagem As String)

        If glbPrefeitura.UF = enuUF.SC AndAlso DataEhMaior(dataOcorrencia, Today(), DateInterval.Day) Then
            descricaoMensagem = String.Format("Conforme regra do TCE/SC, a {0} não pode ser maior que a data atual.", descricaoData)
        End If
    End Sub
    Private Shared Sub DataOcorrenciaMenorDataPublicacao(idProcessoLicitatorio As Integer, dataOcorrencia As Date,
                                                        descricaoData As String, ByRef descricaoMensagem As String)
        Dim dataPublicacao As Date? = RetornarMenorDataPublicacao(idProcessoLicitatorio, enuTipoPublicacao.Processo)

        ' Dates are compared at day granularity. A Date.MinValue publication date counts as no
        ' publication, and the check is skipped.
        If Not (dataPublicacao = Date.MinValue).GetValueOrDefault() AndAlso DataEhMenor(dataOcorrencia, dataPublicacao.Value, DateInterval.Day) Then
            descricaoMensagem = String.Format("Conforme regra do TCE/SC, a {0} não pode ser menor que a data da publicação ({1}) do processo.", descricaoData, clsString.FmtData(dataPublicacao))
        End If
    End Sub
End Class
