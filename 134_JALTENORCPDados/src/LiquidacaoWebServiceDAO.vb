' Queries liquidation data for one subempenho. ObterDadosLiquidacao sums the type 440 and 443
' movements of one date into a single DTO. ObterDadosDocumentoComprobatorio lists the supporting
' documents recorded for the same empenho, subempenho, unit and date. Both write the filter values
' straight into the SQL text, double the quotes in the empenho number and format dates with
' FugAjustaConsultaSQLComData. They then hand the text to supEnumeraSQL with the caller's
' database, and keep no state between calls.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Utils.FormatacaoStrings

Public Class LiquidacaoWebServiceDAO
    Implements ILiquidacaoWebServiceDAO, IDisposable

    ''' <summary>
    ''' The class holds no connection or other resource, since the database object is passed in on
    ''' each call. Dispose therefore only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns one row per organ and unit found through the expense view, with vlMovimento summed
    ''' over the matching movements. For example, two movements of 100 and 50 on that date give
    ''' VALOR 150.
    ''' </summary>
    Public Function ObterDadosLiquidacao(ByVal nrEmpenho As String, ByVal nrSequenciaSubempenho As Integer, ByVal dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As JALTENOR.CP.Dominio.LiquidacaoDTO Implements ILiquidacaoWebServiceDAO.ObterDadosLiquidacao

        ' Doubling single quotes keeps an empenho number such as A'1 inside its literal as 'A''1'.
        ' dtAnoEmissao filters and groups the rows but is not selected.
        Dim SBSQL As AutoStringBuilder =
                   "  SELECT DDS.cdOrgao as CODIGO_ORGAO " _
                 & "        ,DDS.cdUnidade AS CODIGO_UNIDADE " _
                 & "        ,MV.nrEmpenho AS NUMERO_EMPENHO " _
                 & "        ,MV.NrSequenciaSubempenho AS NUMERO_SEQUENCIA_SUBEMPENHO " _
                 & "        ,MV.dtMovimento AS DATA_MOVIMENTO " _
                 & "        ,SUM(vlMovimento) AS VALOR " _
                 & "        ,MV.cdUnidadeGestora AS CODIGO_UNIDADE_GESTORA " _
                 & "    FROM Movimento MV " _
                 & "   INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DDS ON DDS.cdUnidadeGestora = MV.cdUnidadeGestora " _
                 & "                                                    AND DDS.cdDespesa = MV.cdDespesa " _
                 & "  WHERE MV.idEmpenho = 1  " _
                 & String.Format("    AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''")) _
                 & String.Format("    AND MV.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho) _
                 & String.Format("    AND MV.dtAnoEmissao = {0} ", dtAnoEmissao) _
                 & String.Format("    AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora) _
                 & String.Format("    AND MV.dtMovimento = {0} ", FugAjustaConsultaSQLComData(dtMovimento)) _
                 & "    AND MV.cdTipoMovimento IN (440, 443)" _
                 & "  GROUP BY DDS.cdOrgao " _
                 & "       ,DDS.cdUnidade " _
                 & "       ,MV.nrEmpenho " _
                 & "       ,MV.NrSequenciaSubempenho " _
                 & "       ,MV.dtMovimento " _
                 & "       ,MV.dtAnoEmissao " _
                 & "       ,MV.cdUnidadeGestora "

        ' FirstOrDefault keeps only the first grouped row. When nothing matches it gives the
        ' type's default, so callers must handle an empty result.
        Return supEnumeraSQL(Of JALTENOR.CP.Dominio.LiquidacaoDTO)(SBSQL, 512, parDataBaseMvto).FirstOrDefault()

    End Function


    ''' <summary>
    ''' Lists documents that are not reversed (idEstorno = 0) and have a non-empty number.
    ''' vlDocumento is summed per type, number, electronic invoice number and issue date, so
    ''' repeated lines of one document come back as one entry.
    ''' </summary>
    Public Function ObterDadosDocumentoComprobatorio(ByVal nrEmpenho As String, ByVal nrSequenciaSubempenho As Integer, cdunidadeGestora As Integer, dtMovimento As Date, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of JALTENOR.CP.Dominio.DocumentoComprobatorioDTO) Implements ILiquidacaoWebServiceDAO.ObterDadosDocumentoComprobatorio

        Dim SBSQL As AutoStringBuilder =
                   "  SELECT DE.idTipoDocumento AS ID_TIPO_DOCUMENTO " _
                 & "       ,DE.NrDocumento AS NUMERO_DOCUMENTO " _
                 & "       ,DE.nrNotaFiscalEletronica AS NUMERO_NOTA_FISCAL_ELETRONICA " _
                 & "       ,DE.dtEmissao AS DATA_EMISSAO " _
                 & "       ,SUM(DE.vlDocumento) AS VALOR_DOCUMENTO " _
                 & "  FROM DoctosEmpenho DE " _
                 & "   WHERE DE.NrDocumento <> '' " _
                 & "     AND DE.idEstorno = 0 " _
                 & String.Format("    AND DE.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''")) _
                 & String.Format("    AND DE.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho) _
                 & String.Format("    AND DE.cdUnidadeGestora = {0} ", cdunidadeGestora) _
                 & String.Format("    AND DE.dtMovimento = {0} ", FugAjustaConsultaSQLComData(dtMovimento)) _
                 & "   GROUP BY DE.idTipoDocumento " _
                 & "           ,DE.NrDocumento " _
                 & "           ,DE.nrNotaFiscalEletronica " _
                 & "           ,DE.dtEmissao "

        ' When no document matches, ToList yields an empty list rather than Nothing.
        Return supEnumeraSQL(Of JALTENOR.CP.Dominio.DocumentoComprobatorioDTO)(SBSQL, 512, parDataBaseMvto).ToList()

    End Function

End Class
