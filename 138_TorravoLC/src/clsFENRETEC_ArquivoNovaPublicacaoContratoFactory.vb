' Assembles a new contract-publication record from an order-body id, a publicity list and a
' contract number read from the database. One query looks up either a termo aditivo or the base
' contract. The contract number, year, aditivo number and stored ESFINGE number from that query
' are passed to the shared formatter.
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoNovaPublicacaoContratoFactory

   ''' <summary>
   ''' The publicity list is attached as given; only the contract number is derived here.
   ''' </summary>
   Public Shared Function MontaArquivo(idInstrumentoContratual As Integer, idTermoAditivo As Integer,
                                       idPublicacaoOrgao As Integer, publicacao As clsFENRETEC_ListaArquivoPublicidadeContrato) _
                                       As clsFENRETEC_ArquivoNovaPublicacaoContrato

      Return New clsFENRETEC_ArquivoNovaPublicacaoContrato With
         {
            .IdPublicacaoOrgao = idPublicacaoOrgao,
            .numeroContrato = MontaNumeroContrato(idInstrumentoContratual, idTermoAditivo),
            .publicidades = publicacao
         }
   End Function

   Private Shared Function MontaNumeroContrato(idContrato As Integer, idTermoAditivo As Integer) As String
      Dim sNumeroContrato As String
      Using QryNumero As New clsQuery("", Nothing)
         'Busca os dados do contrato/TA
         If idTermoAditivo <> 0 Then
            ' A nonzero idTermoAditivo selects the aditivo query, which filters on the aditivo's
            ' own key, and idContrato is then ignored.
            QryNumero.Append("SELECT C.dtAnoInstrumentoContratual, ")
            QryNumero.Append("	     C.nrInstrumentoContratual, ")
            QryNumero.Append("	     C.cdUnidadeGestora,")
            QryNumero.Append("	     TA.nrTermoAditivo,")
            QryNumero.Append("       C.ID_INSTRUMENTOCONTRATUAL,")
            QryNumero.Append("       COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
            QryNumero.Append("FROM CONTRATO C")
            QryNumero.Append("INNER JOIN TERMOADITIVO TA ON TA.ID_CONTRATO = C.PKID")
            QryNumero.Append("LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
            QryNumero.Append($"WHERE TA.PKID = {idTermoAditivo}")
         Else
            ' With no aditivo, the aditivo number is fixed at 0 and the filter is on the
            ' instrument id rather than the contract key.
            QryNumero.Append("SELECT C.dtAnoInstrumentoContratual,")
            QryNumero.Append("	     C.nrInstrumentoContratual, ")
            QryNumero.Append("	     C.cdUnidadeGestora,")
            QryNumero.Append("	     0 AS nrTermoAditivo,")
            QryNumero.Append("       C.ID_INSTRUMENTOCONTRATUAL,")
            QryNumero.Append("       COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
            QryNumero.Append(" FROM CONTRATO C")
            QryNumero.Append("INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL")
            QryNumero.Append(" LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
            QryNumero.Append($"WHERE IC.ID = {idContrato}")
         End If
         ' Fields are read without a HasRecords check, so the ids must match a row.
         QryNumero.Open("", -1)

         ' Because of the COALESCE, the ESFINGE number is an empty string when no complement row
         ' exists.
         sNumeroContrato = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(QryNumero.Field("nrInstrumentoContratual").AsInteger,
                                    QryNumero.Field("dtAnoInstrumentoContratual").AsShort,
                                    QryNumero.Field("nrTermoAditivo").AsInteger,
                                    QryNumero.Field("NUMERO_CONTRATO_ESFINGE").AsString).ToString()
      End Using
      Return sNumeroContrato
   End Function

End Class
