' Reads subempenho header data and item descriptions with inline SQL run through supEnumeraSQL.
' ObterDadosSubempenho finds a movement by sequence and unit and follows it to its empenho,
' expense, subempenho and committed-value rows. The empenho number, subempenho sequence, year and
' unit it returns are the same keys ObterDadosItensSubempenho filters on. Neither method keeps
' state.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports JALTENOR.CP.Dominio

Public Class SubEmpenhoWebServiceDAO
    Implements ISubEmpenhoWebServiceDAO, IDisposable

    ''' <summary>
    ''' No resources are held; this only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Every join is INNER, so if the empenho, expense, subempenho or VALORESEMPENHO row is
    ''' missing, nothing is found and the type's default is returned. If several rows match, only
    ''' the first is kept.
    ''' </summary>
    Public Function ObterDadosSubempenho(ByVal nrSequencia As Long, cdunidadeGestora As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As JALTENOR.CP.Dominio.SubEmpenhoDTO Implements ISubEmpenhoWebServiceDAO.ObterDadosSubempenho

        ' nrSequencia is inlined here without quotes, as a number. Organ and unit come directly
        ' from DESPESA, reached through the empenho's cdDespesa, rather than from the expense view
        ' used in the other queries.
        Dim SBSQL As VBLibrary.AutoStringBuilder = " SELECT DE.cdOrgao AS CODIGO_ORGAO " _
                                                  & "       ,DE.cdUnidade AS CODIGO_UNIDADE " _
                                                  & "       ,SEM.nrEmpenho AS NUMERO_EMPENHO " _
                                                  & "       ,SEM.nrSequenciaSubempenho AS NUMERO_SEQUENCIA_SUBEMPENHO " _
                                                  & "       ,VEM.vlEmpenhado AS VALOR_EMPENHADO " _
                                                  & "       ,SEM.dtEmissaoSubempenho AS DATA_EMISSAO_SUBEMPENHO " _
                                                  & "       ,EM.dtAnoEmissao AS DATA_ANO_EMISSAO " _
                                                  & "       ,SEM.cdUnidadeGestora AS CODIGO_UNIDADE_GESTORA " _
                                                  & "  FROM MOVIMENTO MV " _
                                                  & " INNER JOIN EMPENHO EM ON MV.cdUnidadeGestora = EM.cdUnidadeGestora " _
                                                  & "	                     AND MV.nrEmpenho = EM.nrEmpenho " _
                                                  & "	                     AND MV.dtAnoEmissao = EM.dtAnoEmissao " _
                                                  & " INNER JOIN DESPESA DE ON DE.cdDespesa = EM.cdDespesa " _
                                                  & " INNER JOIN SUBEMPENHO SEM ON MV.cdUnidadeGestora = SEM.cdUnidadeGestora " _
                                                  & "                          AND MV.nrEmpenho = SEM.nrEmpenho " _
                                                  & "                          AND MV.dtAnoEmissao = SEM.dtAnoEmissao " _
                                                  & "                          AND MV.nrSequenciaSubempenho = SEM.nrSequenciaSubempenho " _
                                                  & " INNER JOIN VALORESEMPENHO VEM ON SEM.cdUnidadeGestora = VEM.cdUnidadeGestora " _
                                                  & "                              AND SEM.nrEmpenho = VEM.nrEmpenho " _
                                                  & "                              AND SEM.dtAnoEmissao = VEM.dtAnoEmissao " _
                                                  & "                              AND SEM.nrSequenciaSubempenho = VEM.nrSequenciaSubempenho " _
                                                  & String.Format(" WHERE MV.nrSequencia = {0} ", nrSequencia) _
                                                  & String.Format("   AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora)

        Return supEnumeraSQL(Of JALTENOR.CP.Dominio.SubEmpenhoDTO)(SBSQL, 512, parDataBaseMvto).FirstOrDefault()

    End Function


    ''' <summary>
    ''' Returns only item descriptions for the given empenho key, limited to rows with idEmpenho = 1
    ''' and idItem = 1 and leaving out item number 100000. If no item matches, the list is empty.
    ''' </summary>
    Public Function ObterDadosItensSubempenho(ByVal nrEmpenho As String, ByVal nrSequenciaSubempenho As Integer, ByVal dtAnoEmissao As Integer, cdunidadeGestora As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of JALTENOR.CP.Dominio.ItemEmpenhoDTO) Implements ISubEmpenhoWebServiceDAO.ObterDadosItensSubempenho

        ' Single quotes in the empenho number are doubled so the number stays one literal; the
        ' unit, year and subempenho keys go in as numbers.
        Dim SBSQL As VBLibrary.AutoStringBuilder =
            "   SELECT dsItem AS DESCRICAO_ITEM " &
            "    FROM ItensEmpenho IE " &
            String.Format("  WHERE IE.nrEmpenho = '{0}' AND IE.cdUnidadeGestora = {1} AND IE.dtAnoEmissao = {2} ", Replace(nrEmpenho, "'", "''"), cdunidadeGestora, dtAnoEmissao) &
            String.Format("    AND IE.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho) &
            "    AND IE.idEmpenho = 1 " &
            "    AND IE.idItem = 1 " &
            String.Format("    AND IE.nrItem <> {0} ", 100000)

        Return supEnumeraSQL(Of JALTENOR.CP.Dominio.ItemEmpenhoDTO)(SBSQL, 512, parDataBaseMvto).ToList()

    End Function

End Class
