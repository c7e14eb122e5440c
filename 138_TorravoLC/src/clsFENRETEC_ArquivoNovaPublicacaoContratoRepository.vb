' Loads contract or aditivo identification for a publication and builds the new-publication record
' with its publicity list. MontaArquivo runs the query from MontaSql and formats the contract
' number. It then passes the same info object to the publicity repository, so any change it makes
' to IdLigacao is seen there.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoNovaPublicacaoContratoRepository
   Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoNovaPublicacaoContrato, clsFENRETEC_InfoArquivoPublicidade, clsFENRETEC_ArquivoNovaPublicacaoContratoRepository)

   Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoNovaPublicacaoContrato
      Dim arquivoNCPublicacao As clsFENRETEC_ArquivoNovaPublicacaoContrato
      ' MontaSql runs here, before IdLigacao can be overwritten below, so the query uses the id
      ' the caller supplied.
      Using qry As New clsQuery(MontaSql(), Nothing)
         qry.Open("", -1)
         ' When no row matches, the variable is never assigned and Nothing is returned.
         If qry.HasRecords Then
            arquivoNCPublicacao = New clsFENRETEC_ArquivoNovaPublicacaoContrato
            arquivoNCPublicacao.numeroContrato = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(qry.Field("nrInstrumentoContratual").AsInteger,
                                    qry.Field("dtAnoInstrumentoContratual").AsShort,
                                    qry.Field("nrTermoAditivo").AsInteger,
                                    qry.Field("NUMERO_CONTRATO_ESFINGE").AsString).ToString()
            ' For contract publications, IdLigacao is replaced by the instrument id read from the
            ' row. This changes the shared info, so the publicity repository and any later
            ' MontaSql call on it see the new value.
            If InfoArquivo.TipoPublicacao = enuTipoPublicacao.Contrato Then
                InfoArquivo.IdLigacao = qry.Field("ID_INSTRUMENTOCONTRATUAL").AsInteger
            End If
            arquivoNCPublicacao.publicidades = New clsFENRETEC_ArquivoPublicidadeContratoRepository().Inicializa(InfoArquivo).MontaArquivo()
         End If
      End Using
      Return arquivoNCPublicacao
   End Function

   Protected Overrides Function MontaSql() As String
      Dim sqlText As New StringBuilder
      ' Aditivo publications treat IdLigacao as the aditivo key; every other type treats it as the
      ' contract key and reports aditivo number 0.
      If InfoArquivo.TipoPublicacao = enuTipoPublicacao.TermoAditivo Then
         sqlText.AppendLine("SELECT C.dtAnoInstrumentoContratual, ")
         sqlText.AppendLine("	   C.nrInstrumentoContratual, ")
         sqlText.AppendLine("	   C.cdUnidadeGestora,")
         sqlText.AppendLine("	   TA.nrTermoAditivo,")
         sqlText.AppendLine("       C.ID_INSTRUMENTOCONTRATUAL,")
         sqlText.AppendLine("       COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
         sqlText.AppendLine("FROM CONTRATO C")
         sqlText.AppendLine("INNER JOIN TERMOADITIVO TA ON TA.ID_CONTRATO = C.PKID")
         sqlText.AppendLine("LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
         sqlText.AppendLine($"WHERE TA.PKID = {InfoArquivo.IdLigacao}")
      Else
         sqlText.AppendLine("SELECT C.dtAnoInstrumentoContratual,")
         sqlText.AppendLine("	   C.nrInstrumentoContratual, ")
         sqlText.AppendLine("	   C.cdUnidadeGestora,")
         sqlText.AppendLine("	   0 AS nrTermoAditivo,")
         sqlText.AppendLine("       C.ID_INSTRUMENTOCONTRATUAL,")
         sqlText.AppendLine("       COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
         sqlText.AppendLine("FROM CONTRATO C")
         sqlText.AppendLine("LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
         sqlText.AppendLine($"WHERE C.PKID = {InfoArquivo.IdLigacao}")
      End If
      Return sqlText.ToString()
   End Function

End Class
