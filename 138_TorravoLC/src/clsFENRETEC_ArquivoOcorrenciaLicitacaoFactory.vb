' Builds a bidding-occurrence record for a process and formats its edital number. After the record
' is filled, the description and decision type are passed through ConverteValorProperty.
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoOcorrenciaLicitacaoFactory

    Public Shared Function MontaArquivo(idProcesso As Integer, dataOcorrencia As Date, descricao As String,
                                        tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia, tipoDecisaoP As clsESfingeEnumerator.enuTab93TipoDetOcorrencia) As clsFENRETEC_ArquivoOcorrenciaLicitacao

        Dim processo As clsFENRETEC_RegistroEsfingeRepository.clsProcessoLicitatorioReduzido = clsFENRETEC_RegistroEsfingeRepository.RetornaProcessoReduzido(idProcesso)
        Dim tipoDecisao As String = Nothing
        ' A zero decision type leaves the field Nothing; otherwise it holds the enum's numeric
        ' value as text, so a member worth 3 becomes "3".
        If tipoDecisaoP <> 0 Then
            tipoDecisao = CShort(tipoDecisaoP).ToString()
        End If

        Dim arquivoOcorrencia As New clsFENRETEC_ArquivoOcorrenciaLicitacao With
         {
            .numeroEdital = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(processo.NumeroProcesso, processo.AnoProcesso, processo.NumeroEditalEsfinge),
            .dataOcorrencia = dataOcorrencia,
            .descricao = descricao,
            .tipoOcorrenciaLicitacao = tipoOcorrencia,
            .tipoDecisaoOcorrencia = tipoDecisao
         }

        ' ConverteValorProperty is given the finished record and a property name, so these calls
        ' must come after the initializer.
        arquivoOcorrencia.descricao = clsFENRETEC_ArquivoService.ConverteValorProperty(arquivoOcorrencia, "descricao")
        arquivoOcorrencia.tipoDecisaoOcorrencia = clsFENRETEC_ArquivoService.ConverteValorProperty(arquivoOcorrencia, "tipoDecisaoOcorrencia")

        Return arquivoOcorrencia
    End Function

End Class
