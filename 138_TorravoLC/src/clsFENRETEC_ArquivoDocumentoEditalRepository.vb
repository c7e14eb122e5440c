' Gathers the attachments of one licitation process for export. MontaSql finds the DOCUMENTO_ANEXO
' rows linked by year and number to the process whose PKID is InfoArquivo.IdProcesso. MontaArquivo
' turns each row into a clsFENRETEC_ArquivoDocumento carrying a generated name, the stored file
' name and the decompressed contents.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoDocumentoEditalRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoDocumento,
                                   clsFENRETEC_InfoArquivoEdital,
                                   clsFENRETEC_ArquivoDocumentoEditalRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoDocumento
        Dim lista As clsFENRETEC_ListaArquivoDocumento

        Using query As New clsQuery(MontaSql(), Nothing)
            query.Open("", -1)

            ' When there are no rows, lista stays Nothing and is returned as such.
            If query.HasRecords Then lista = New clsFENRETEC_ListaArquivoDocumento

            query.Iterate(
                Sub()
                    ' The generated name is EDIT, then the process year as stored, the process
                    ' number padded to 6 digits, the document PKID padded to 8 and the lowercased
                    ' extension. Number 123 and PKID 45 with PDF give EDIT + year + 000123
                    ' 00000045.pdf. nomeArquivoLC keeps the name the file was stored under.
                    lista.Add(New clsFENRETEC_ArquivoDocumento With {
                        .codigoNaturezaArquivo = query.Field("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsByte,
                        .urlArquivoTexto = Nothing,
                        .nomeArquivo = $"EDIT{query.Field("dtAnoProcesso").AsString}{query.Field("nrProcesso").AsInteger.ToString("D6")}{query.Field("PKID").AsInteger.ToString("D8")}.{clsString.ToLower(query.Field("DS_EXTENSAO").AsString)}",
                        .nomeArquivoLC = query.Field("NM_ARQUIVO").AsString,
                        .arquivoBytes = clsAnexosService.RetornaArquivoDescompactado(query.Field("ID_ARQUIVO").AsInteger)
                    })
                End Sub)
        End Using

        Return lista
    End Function
    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT D.PKID")
        sql.AppendLine("       ,A.DS_EXTENSAO")
        sql.AppendLine("       ,TD.CD_TIPO_DOCUMENTO")
        sql.AppendLine("       ,TD.DS_TIPO_DOCUMENTO ")
        sql.AppendLine("       ,TD.DS_TIPO_DOCUMENTO ")
        sql.AppendLine("       ,TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE")
        sql.AppendLine("       ,A.NM_ARQUIVO ")
        sql.AppendLine("       ,A.PKID AS ID_ARQUIVO")
        sql.AppendLine("       ,PL.dtAnoProcesso ")
        sql.AppendLine("       ,PL.nrProcesso ")
        sql.AppendLine("  FROM DOCUMENTO_ANEXO D ")
        ' Documents are tied to the process through its year and number pair, and the process
        ' itself is picked by PKID in the WHERE clause.
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO AS PL")
        sql.AppendLine("    ON PL.dtAnoProcesso = D.DT_ANO_PROCESSO")
        sql.AppendLine("   AND PL.nrProcesso = D.NR_PROCESSO")
        sql.AppendLine("    INNER JOIN ARQUIVO A ON A.PKID = D.FK_ARQUIVO ")
        sql.AppendLine("    LEFT JOIN TIPO_DOCUMENTO_ANEXO TD ON TD.PKID = D.FK_TIPO_DOCUMENTO ")
        sql.AppendLine("    LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT ON TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE ")
        sql.AppendLine($" WHERE  PL.PKID = {Me.InfoArquivo.IdProcesso}")
        ' Only documents with instrument type 0 that are flagged FL_ENVIAR_TCE = 1 are selected.
        sql.AppendLine("    And D.TP_INSTRUMENTO_CONTRATUAL = 0 ")
        sql.AppendLine("    And D.FL_ENVIAR_TCE = 1 ")

        Return sql.ToString
    End Function

End Class
