' Gathers the attachments to be sent for a contract or for one of its additive terms. MontaSql
' selects contract-type DOCUMENTO_ANEXO rows flagged FL_ENVIAR_TCE = 1, narrowed by
' InfoArquivo.IdTermoAditivo when it is positive and by IdContrato otherwise. MontaArquivo runs
' that query and, for each row, builds the name with RetornaNomeArquivo and loads the decompressed
' contents by the ARQUIVO key. Both branch on the same IdTermoAditivo > 0 test, so the name prefix
' always matches the filter used.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoDocumentoContratoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoDocumento,
                                   clsFENRETEC_InfoArquivoContratoAditivo,
                                   clsFENRETEC_ArquivoDocumentoContratoRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoDocumento
        Dim lista As clsFENRETEC_ListaArquivoDocumento

        Using query As New clsQuery(MontaSql(), Nothing)
            query.Open("", -1)

            ' Without rows, lista is never created and the method returns Nothing.
            If query.HasRecords Then lista = New clsFENRETEC_ListaArquivoDocumento

            query.Iterate(
                Sub()
                    ' The file travels inline in arquivoBytes, with urlArquivoTexto left empty.
                    lista.Add(New clsFENRETEC_ArquivoDocumento With {
                        .codigoNaturezaArquivo = query.Field("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsByte,
                        .urlArquivoTexto = Nothing,
                        .nomeArquivo = RetornaNomeArquivo(query),
                        .arquivoBytes = clsAnexosService.RetornaArquivoDescompactado(query.Field("ID_ARQUIVO").AsInteger)
                    })
                End Sub)
        End Using

        Return lista
    End Function

    ''' <summary>
    ''' Composes the name from fixed-width parts: ADIT or CONT, the contract year, UG in 4 digits,
    ''' contract number in 7, the additive number in 3 (additives only), document PKID in 8, then
    ''' the lowercased extension. UG 15, contract 42, additive 3, PKID 7 and PDF give ADIT + year +
    ''' 0015 0000042 003 00000007.pdf. Wider values are not cut, so UG 12345 keeps five digits.
    ''' </summary>
    Private Function RetornaNomeArquivo(query As clsQuery) As String
        Dim nome As String

        If Me.InfoArquivo.IdTermoAditivo > 0 Then
            nome = $"ADIT{query.Field("DT_ANO_INSTRUMENTO_CONTRATUAL").AsShort}{query.Field("CD_UG_INSTRUMENTO_CONTRATUAL").AsInteger.ToString("D4")}{query.Field("NR_INSTRUMENTO_CONTRATUAL").AsInteger.ToString("D7")}{query.Field("NR_TERMO_ADITIVO").AsInteger.ToString("D3")}{query.Field("PKID").AsInteger.ToString("D8")}.{clsString.ToLower(query.Field("DS_EXTENSAO").AsString)}"
        Else
            nome = $"CONT{query.Field("DT_ANO_INSTRUMENTO_CONTRATUAL").AsShort}{query.Field("CD_UG_INSTRUMENTO_CONTRATUAL").AsInteger.ToString("D4")}{query.Field("NR_INSTRUMENTO_CONTRATUAL").AsInteger.ToString("D7")}{query.Field("PKID").AsInteger.ToString("D8")}.{clsString.ToLower(query.Field("DS_EXTENSAO").AsString)}"
        End If

        Return nome
    End Function

    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT D.PKID")
        sql.AppendLine("     , A.DS_EXTENSAO")
        sql.AppendLine("     , TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE")
        sql.AppendLine("     , A.PKID AS ID_ARQUIVO")
        sql.AppendLine("     , D.DT_ANO_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("     , D.CD_UG_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("     , D.NR_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("     , D.NR_TERMO_ADITIVO")

        sql.AppendLine("  FROM DOCUMENTO_ANEXO D")
        sql.AppendLine(" INNER JOIN CONTRATO C")
        sql.AppendLine("    ON C.DTANOINSTRUMENTOCONTRATUAL = D.DT_ANO_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("   AND C.NRINSTRUMENTOCONTRATUAL = D.NR_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("   AND C.CDUNIDADEGESTORA = D.CD_UG_INSTRUMENTO_CONTRATUAL")
        ' TERMOADITIVO is left-joined so that documents with no additive still come through; the
        ' WHERE clause then chooses between the two cases.
        sql.AppendLine("  LEFT JOIN TERMOADITIVO T")
        sql.AppendLine("    ON T.DTANOINSTRUMENTOCONTRATUAL = D.DT_ANO_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("   AND T.NRINSTRUMENTOCONTRATUAL = D.NR_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("   AND T.CDUNIDADEGESTORA = D.CD_UG_INSTRUMENTO_CONTRATUAL")
        sql.AppendLine("   AND T.NRTERMOADITIVO = D.NR_TERMO_ADITIVO")
        sql.AppendLine(" INNER JOIN ARQUIVO A")
        sql.AppendLine("    ON A.PKID = D.FK_ARQUIVO ")
        sql.AppendLine("  LEFT JOIN TIPO_DOCUMENTO_ANEXO TD")
        sql.AppendLine("    ON TD.PKID = D.FK_TIPO_DOCUMENTO")
        sql.AppendLine("  LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT")
        sql.AppendLine("    ON TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE")
        sql.AppendLine($" WHERE D.TP_INSTRUMENTO_CONTRATUAL = {CShort(enuTipoInstrumentoContratual.Contrato)}")
        sql.AppendLine("   AND D.FL_ENVIAR_TCE = 1 ")

        If Me.InfoArquivo.IdTermoAditivo > 0 Then
            sql.AppendLine($"   AND T.PKID = {Me.InfoArquivo.IdTermoAditivo}")
        Else
            sql.AppendLine($"   AND C.PKID = {Me.InfoArquivo.IdContrato}")
            ' Requiring T.PKID IS NULL keeps only documents that match no additive term, so
            ' additive attachments are not exported with the contract itself.
            sql.AppendLine("   AND T.PKID IS NULL")
        End If

        Return sql.ToString
    End Function

End Class
