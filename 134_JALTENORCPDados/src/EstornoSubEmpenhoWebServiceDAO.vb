' Reads the data needed to describe the reversal of a sub-commitment (subempenho) from the
' movement database passed into each call. ObterDadosEstornoSubEmpenho returns one joined movement
' row whose columns line up with the parameters of the other lookups: the item query, the
' history-complement and standard-history text lookups, and the reversal numbering. Every query is
' built as text with the filter values formatted into it. The class keeps no state between calls,
' and the database handle stays with the caller.
Imports JALTENOR.CP.Dominio

Public Class EstornoSubEmpenhoWebServiceDAO
    Implements IEstornoSubEmpenhoWebServiceDAO

    ''' <summary>
    ''' Only suppresses finalization; the class holds no connection of its own, and the database
    ''' received by each method is not disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Joins the movement to its empenho on unit, number and emission year, then joins the empenho
    ''' to its expense to get organ and unit codes, filtering by movement sequence and managing
    ''' unit. Returns Nothing when no row matches, because of FirstOrDefault.
    ''' </summary>
    Public Function ObterDadosEstornoSubEmpenho(nrSequencia As Long, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As EstornoSubEmpenhoDTO Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosEstornoSubEmpenho

        Dim sql As VBLibrary.AutoStringBuilder = "  SELECT DE.cdOrgao as CODIGO_ORGAO "
        sql &= "        ,DE.cdUnidade as CODIGO_UNIDADE "
        sql &= "        ,EM.nrEmpenho AS NUMERO_EMPENHO "
        sql &= "        ,MV.nrSequenciaSubempenho as NUMERO_SEQUENCIA_SUBEMPENHO "
        sql &= "        ,MV.dtMovimento as DATA_MOVIMENTO "
        sql &= "        ,MV.vlMovimento as VALOR_MOVIMENTO "
        sql &= "        ,EM.dtAnoEmissao as DATA_ANO_EMISSAO "
        sql &= "        ,MV.idEmpenho as ID_EMPENHO "
        sql &= "        ,MV.cdHistoricoPadrao as CODIGO_HISTORICO_PADRAO "
        sql &= "        ,MV.nrComplHistorico as NUMERO_COMPLEMENTO_HISTORICO "
        sql &= "        ,EM.cdUnidadeGestora as CODIGO_UNIDADE_GESTORA "
        sql &= "    FROM Movimento MV "
        sql &= "   INNER JOIN EMPENHO EM ON EM.cdUnidadeGestora = MV.cdUnidadeGestora "
        sql &= "                        AND EM.nrEmpenho = MV.nrEmpenho "
        sql &= "                        AND EM.dtAnoEmissao = MV.dtAnoEmissao "
        sql &= "   INNER JOIN DESPESA DE ON DE.cdUnidadeGestora = EM.cdUnidadeGestora "
        sql &= "                        AND DE.cdDespesa = EM.cdDespesa "
        sql &= String.Format("  WHERE MV.nrSequencia = {0}" & vbTab & "AND EM.cdUnidadeGestora = {1} ", nrSequencia, cdunidadeGestora)

        Dim returnValue As EstornoSubEmpenhoDTO = SULibrary.modSUSQL.supEnumeraSQL(Of EstornoSubEmpenhoDTO)(sql, 512, parDataBaseMvto).FirstOrDefault

        Return returnValue

    End Function


    ''' <summary>
    ''' Returns only the item descriptions attached to this exact movement sequence, subempenho
    ''' sequence and empenho kind. The list is empty rather than Nothing when no item matches.
    ''' </summary>
    Public Function ObterDadosItensEstornoSubEmpenho(nrSequencia As Long, nrEmpenho As String, nrSequenciaSubempenho As Integer, dtAnoEmissao As Integer, cdunidadeGestora As Integer, idEmpenho As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO) Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosItensEstornoSubEmpenho

        Dim sql As VBLibrary.AutoStringBuilder = "   SELECT dsItem AS DESCRICAO_ITEM "
        sql &= "    FROM ItensEmpenho IE "
        ' nrEmpenho is the only text value in this query; doubling its single quotes keeps it
        ' inside the quoted literal, so O'1 becomes 'O''1'.
        sql &= String.Format("  WHERE IE.nrEmpenho = '{0}' AND IE.cdUnidadeGestora = {1} AND IE.dtAnoEmissao = {2} ", Replace(nrEmpenho, "'", "''"), cdunidadeGestora, dtAnoEmissao)
        sql &= String.Format("    AND IE.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho)
        sql &= String.Format("    AND IE.idEmpenho = {0} ", idEmpenho)
        sql &= "    AND (idItem = 2 or idItem = 3) "
        sql &= String.Format("    AND IE.nrItem <> {0} ", 100000) '--Itens gerados automaticamente
        sql &= String.Format("    AND nrSequenciaMovimento = {0} ", nrSequencia)

        Dim returnValue = SULibrary.modSUSQL.supEnumeraSQL(Of ItemEmpenhoDTO)(sql, 512, parDataBaseMvto).ToList

        Return returnValue

    End Function


    Public Function ObterDadosComplementoHistorico(nrComplHistorico As Integer, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As String Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosComplementoHistorico

        Dim sql As VBLibrary.AutoStringBuilder = "  SELECT dsComplHistorico FROM ComplementoHistorico "
        sql &= String.Format(" WHERE nrComplHistorico = {0} ", nrComplHistorico)
        sql &= String.Format("   AND cdUnidadeGestora = {0} ", cdunidadeGestora)


        ' Reads the single dsComplHistorico column, passing an empty string as the fallback value.
        Dim returnValue = SULibrary.modSUSQL.supValorSQL(sql, 512, parDataBaseMvto, "dsComplHistorico", "")

        Return returnValue

    End Function

    ''' <summary>
    ''' Unlike the complement lookup, this one is not filtered by managing unit, so the standard
    ''' history code alone selects the row.
    ''' </summary>
    Public Function ObterDadosHistoricoPadrao(cdHistoricoPadrao As Short, parDataBaseMvto As VBLibrary.DAODatabase) As String Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosHistoricoPadrao

        Dim sql As VBLibrary.AutoStringBuilder = "  SELECT dsHistoricoRelato FROM HistoricoPadrao "
        sql &= String.Format(" WHERE cdHistoricoPadrao = {0} ", cdHistoricoPadrao)

        Dim returnValue = SULibrary.modSUSQL.supValorSQL(sql, 512, parDataBaseMvto, "dsHistoricoRelato", "")

        Return returnValue

    End Function

    ''' <summary>
    ''' Numbers a reversal by counting earlier qualifying movements of the same empenho, year and
    ''' unit, then adding one. With two earlier matches the result is 3; with none it is 1.
    ''' </summary>
    Public Function ObterNumeroEstorno(nrSequencia As Long, nrEmpenho As String, dtAnoEmissao As Integer, dtMovimento As Date, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As Integer Implements IEstornoSubEmpenhoWebServiceDAO.ObterNumeroEstorno

        Dim sql As VBLibrary.AutoStringBuilder = "  SELECT Count(1) as NrAnulacao "
        sql &= "   FROM Movimento MV "
        ' Both the date and the sequence conditions are strict, so a movement on the same day with
        ' a lower sequence is not counted.
        sql &= String.Format(" WHERE MV.dtAnoEmissao = {0} ", dtAnoEmissao)
        sql &= String.Format("   AND MV.dtMovimento < {0} ", GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento))
        sql &= String.Format("   AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''"))
        sql &= String.Format("   AND MV.nrSequencia < '{0}' ", nrSequencia)
        sql &= "    AND MV.idEmpenho = 1 "
        sql &= String.Format("   AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora)
        sql &= "    AND MV.cdTipoMovimento in (433,441,826) "

        Dim returnValue As Integer = SULibrary.modSUSQL.supValorSQL(sql, 512, parDataBaseMvto, "NrAnulacao", 0)

        Return returnValue + 1

    End Function

End Class
