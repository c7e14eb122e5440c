' Lists the annual budget law ("Lei Orçamentária Anual") legal basis records for the Esfinge
' events and reads the detail of one of them. RetornaListaEvento runs the SQL from
' RetornaSQLLOALeiOrcamentariaAnual and maps each row through ConsultasComunsDAO.RetornaEvento
' with subject FUNDAMENTO_LEGAL. Each row carries ID_FUNDAMENTO_LEGAL, which is the key that
' RetornaInfoLOALeiOrcamentariaAnual then passes to its detail query.
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP
Public Class ConsultaLOALeiOrcamentariaAnualDAO

    ''' <summary>
    ''' As in the other event queries, a failed query gives Nothing, while a query with no rows
    ''' gives an empty list.
    ''' </summary>
    Public Function RetornaListaEvento(filtros As Dominio.FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Dominio.Evento)
        Dim rsEvento As DAORecordset = Nothing
        Dim contEvento As clsContainer
        Dim lstEvento As New List(Of Dominio.Evento)

        If Not supConsultaSQL(RetornaSQLLOALeiOrcamentariaAnual(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rsEvento) Then
            Return Nothing
        Else
            contEvento = New clsContainer
            contEvento.LoadFromRecordset(rsEvento, False)

            While Not contEvento.EOF
                lstEvento.Add(ConsultasComunsDAO.RetornaEvento(contEvento, Dominio.ESfingeConstantes.enuAssuntoTCE.FUNDAMENTO_LEGAL, filtros.UG <> 0))
                contEvento.MoveNext()
            End While

            Return lstEvento
        End If
    End Function

    ''' <summary>
    ''' Only legal bases used as the budget approval basis in ParametrosOrcamento are selected, and
    ''' DISTINCT folds the duplicates produced by the joins. cdUnidadeGestora is the filter value
    ''' itself, not the record's UG. With UG = 9999 the last condition becomes 9999 = 9999, so every
    ''' UG qualifies and every row reports 9999. The common WHERE clause comes straight after the
    ''' joins and before the fixed AND conditions, so it has to open the WHERE. The period is
    ''' checked against the start of validity (DT_INICIO_VIGENCIA), not the publication date.
    ''' </summary>
    Private Function RetornaSQLLOALeiOrcamentariaAnual(filtros As Dominio.FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim Sql As New AutoStringBuilder
        Sql = "        SELECT DISTINCT FL.DT_PUBLICACAO " &
              "                       ,FL.NR_FUNDAMENTO_LEGAL AS nrFundamentoLegal " &
              "                       ,FL.ID AS ID_FUNDAMENTO_LEGAL " &
              $"                      ,{filtros.UG} cdUnidadeGestora " &
              "                       , " & ConsultasComunsDAO.RetornaSQLComumEventos(False) &
              $"       FROM {glbPrefixoPPA}PPA.dbo.FUNDAMENTO_LEGAL FL " &
              $" INNER JOIN {glbPrefixoSql}cpe{glbExercicio}.dbo.ParametrosOrcamento PO " &
              "         ON FL.ID = PO.ID_FUNDAMENTO_APROVACAO_ORCAMENTO " &
              $" INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.UnidadeGestora UG" &
              "          ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA " &
              "   LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA " &
              "          ON ULTOCORRENCIA.ID_FUNDAMENTO_LEGAL = FL.ID " &
              ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, Dominio.ESfingeConstantes.enuAssuntoTCE.FUNDAMENTO_LEGAL) &
              $"        AND FL.DT_INICIO_VIGENCIA BETWEEN {clsSQL.DataToSQL(filtros.DataInicial)} " &
              $"        AND {clsSQL.DataToSQL(filtros.DataFinal)} " &
              $"        AND (UG.cdUnidadeGestora = {filtros.UG} OR 9999 = {filtros.UG}) " &
                ConsultasComunsDAO.RetornaSQLFiltrosSecundariosFundamentoLegal(filtroSecundarios)
        Return Sql.ToString
    End Function

    ''' <summary>
    ''' The first row is returned, or Nothing when no legal basis has that ID.
    ''' </summary>
    Public Function RetornaInfoLOALeiOrcamentariaAnual(idFundamentolegal As Integer, isCancelamento As Boolean) As Dominio.ESfingeInfoLOALeiOrcamentariaAnual
        Dim SQL As String
        Dim lstInfo As List(Of Dominio.ESfingeInfoLOALeiOrcamentariaAnual)

        SQL = RetornaInfoQueryLOALeiOrcamentariaAnual(idFundamentolegal)
        lstInfo = supEnumeraSQL(Of Dominio.ESfingeInfoLOALeiOrcamentariaAnual)(SQL, 512, glbDataBaseIAODBC)

        Return lstInfo.FirstOrDefault
    End Function

    ''' <summary>
    ''' Both the legislative data in SC_ORCAMENTO_TCE and the registration codes are LEFT JOINs, so
    ''' a legal basis without them still returns a row with those fields null. dtAnoLOA is not read
    ''' from the tables: it is always the current glbExercicio.
    ''' </summary>
    Private Function RetornaInfoQueryLOALeiOrcamentariaAnual(idFundamentolegal As Integer) As String
        Dim sSQL As New AutoStringBuilder
        sSQL = "      SELECT  E.CODIGO_REGISTRO_INFO                      CodigoRegistroInfo " &
               "             ,E.CODIGO_CONTROLE_RETORNO                  CodigoControleRetorno " &
               $"            ,{glbExercicio}                             dtAnoLOA " &
               "             ,SCTCE.NR_PROTOCOLO_LEGISLATIVO             nrProtocoloLegislativo " &
               "             ,SCTCE.DT_ENVIO_LEGISLATIVO                 dtEnvioLegislativo " &
               "             ,SCTCE.DT_DEVOLUCAO_LEGISLATIVO             dtDevolucaoLegislativo " &
               "             ,FL.DESCRICAO                               dsFundamento " &
               $"       FROM {glbPrefixoPPA}PPA.dbo.FUNDAMENTO_LEGAL FL " &
               $" INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.UnidadeGestora UG " &
               "          ON FL.CD_UNIDADE_GESTORA = UG.cdUnidadeGestora " &
               $"  LEFT JOIN {glbPrefixoPPA}PPA.dbo.SC_ORCAMENTO_TCE SCTCE " &
               "          ON FL.ID = SCTCE.ID_FUNDAMENTO_LEGAL " &
               "  LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E  " &
               "          ON FL.ID = E.ID_FUNDAMENTO_LEGAL " &
               $"      WHERE FL.ID = {idFundamentolegal}"

        Return sSQL.ToString
    End Function

End Class
