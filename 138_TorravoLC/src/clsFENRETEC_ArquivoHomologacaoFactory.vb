' Builds the homologation record through clsFENRETEC_ArquivoHomologacaoRepository for a process
' id. It then overwrites the homologation or ratification date with the caller's date and passes
' every participant name, and each consortium member name, through ConverteValorProperty.
Imports [AS].Comum
Imports Torravo.LC.Repositorio.EntidadeLib

Imports <xmlns:ns = "clsProcessoLicitatorio.xsd">

Public Class clsFENRETEC_ArquivoHomologacaoFactory

    Public Shared Function MontaArquivo(idProcesso As Integer, dataHomologacao As Date) As clsFENRETEC_ArquivoHomologacao
        Dim infoArquivoHomologacao As New clsFENRETEC_InfoArquivoHomologacao
        infoArquivoHomologacao.IdProcesso = idProcesso

        Dim objArquivo As clsFENRETEC_ArquivoHomologacao = New clsFENRETEC_ArquivoHomologacaoRepository().Inicializa(infoArquivoHomologacao).MontaArquivo()

        If Not IsNothing(dataHomologacao) Then
            objArquivo.dataHomologacaoOuDataRatificacaoAutoridadeSuperior = dataHomologacao
        End If

        ' Names are converted in place on the repository's objects. A participant whose consortium
        ' list is Nothing is skipped by the check below.
        For Each participante As clsFENRETEC_ArquivoParticipanteCotacaoLicitacao In objArquivo.participanteCotacaoLicitacao
            participante.nomeParticipante = clsFENRETEC_ArquivoService.ConverteValorProperty(participante, "nomeParticipante")

            If Not IsNothing(participante.consorcioParticipanteLicitacao) Then
                For Each membroDoConsorcio As clsFENRETEC_ArquivoConsorcioParticipanteLicitacao In participante.consorcioParticipanteLicitacao
                    membroDoConsorcio.nomeParticipanteConsorcio = clsFENRETEC_ArquivoService.ConverteValorProperty(membroDoConsorcio, "nomeParticipanteConsorcio")
                Next
            End If
        Next

        Return objArquivo
    End Function

End Class
