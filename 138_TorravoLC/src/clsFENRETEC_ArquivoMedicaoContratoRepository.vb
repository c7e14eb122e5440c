' Loads one contract measurement by its id and turns it into the measurement file object. MontaSql
' builds a query keyed on InfoArquivo.IdMedicaoManutencaoContrato that joins the contract, the
' optional amendment and the optional contract complement. MontaArquivo runs the query and maps
' the row into the result, formatting the contract and amendment number through
' clsFENRETEC_ArquivoService.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoMedicaoContratoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoMedicaoContrato, clsFENRETEC_InfoArquivoMedicaoContrato, clsFENRETEC_ArquivoMedicaoContratoRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoMedicaoContrato

        Using qry As New clsQuery(Me.MontaSql(), Nothing)
            qry.Open()

            ' With no matching row the If is skipped and the function ends without a Return, so
            ' the caller receives Nothing.
            If qry.HasRecords Then
                ' anoMes is the year followed by the month padded to two digits, so month 3
                ' becomes 03 after the year; both parts come from DATA_MEDICAO through YEAR and
                ' MONTH in the query.
                Return New clsFENRETEC_ArquivoMedicaoContrato() With {
                    .anoMes = String.Format("{0}{1}", qry.Field("ANO_MEDICAO_CONTRATO").AsShort, qry.Field("MES_MEDICAO_CONTRATO").AsShort.ToString("00")),
                    .numeroContratoAditivo =
                        clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(
                            qry.Field("nrInstrumentoContratual").AsInteger,
                            qry.Field("dtAnoInstrumentoContratual").AsShort,
                            qry.Field("nrTermoAditivo").AsInteger,
                            qry.Field("NUMERO_CONTRATO_ESFINGE").AsString),
                    .numero = qry.Field("NUMERO_MEDICAO").AsInteger,
                    .data = qry.Field("DATA_MEDICAO").AsDate,
                    .valor = qry.Field("VALOR_MEDICAO").AsDecimal
                }
            End If
        End Using
    End Function

    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        sql.Clear()

        sql.AppendLine("SELECT MMC.NUMERO_MEDICAO")
        sql.AppendLine("     , YEAR(MMC.DATA_MEDICAO) AS ANO_MEDICAO_CONTRATO")
        sql.AppendLine("     , MONTH(MMC.DATA_MEDICAO) AS MES_MEDICAO_CONTRATO")
        sql.AppendLine("     , MMC.DATA_MEDICAO")
        sql.AppendLine("     , MMC.VALOR_MEDICAO")
        sql.AppendLine("     , C.dtAnoInstrumentoContratual")
        sql.AppendLine("     , C.nrInstrumentoContratual")
        sql.AppendLine("     , C.cdUnidadeGestora")
        sql.AppendLine("     , T.nrTermoAditivo")
        ' COALESCE turns a missing complement row into an empty string, so the number formatter
        ' gets a string rather than NULL when CONTRATO_COMPLEMENTO has no row for the contract.
        sql.AppendLine("     , COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
        sql.AppendLine("  FROM MEDICAO_MANUTENCAO_CONTRATO MMC")
        sql.AppendLine(" INNER JOIN CONTRATO C")
        sql.AppendLine("    ON C.PKID = MMC.ID_CONTRATO")
        ' The LEFT JOIN keeps measurements that have no amendment, and nrTermoAditivo is then NULL
        ' in the row.
        sql.AppendLine("  LEFT JOIN TERMOADITIVO T")
        sql.AppendLine("    ON T.PKID = MMC.ID_TERMO_ADITIVO")
        sql.AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID")
        sql.AppendLine(String.Format(" WHERE MMC.PKID = {0}", Me.InfoArquivo.IdMedicaoManutencaoContrato))

        Return sql.ToString
    End Function
End Class
