' Finds budget-guidelines (LDO) laws attached to plan versions and presents them as transmission
' events, or as one detail record. RetornaListaEvento runs the query from
' RetornaSQLLDOLeiDiretrizesOrcamentarias and maps each row through
' ConsultasComunsDAO.RetornaEvento. RetornaInfoLDOLeiDiretrizesOrcamentarias runs the detail query
' for a single legal basis and keeps its first row. Both queries reach the law through
' PPAVERSAO.ID_FUNDAMENTO_LEI_LDO and attach the latest occurrence from the view by legal basis
' id.
Imports Torravo.CP
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

Public Class ConsultaLDOLeiDiretrizesOrcamentariasDAO

#Region " Metodos Públicos "
    ''' <summary>
    ''' Nothing means the query call failed; success with no rows gives an empty list.
    ''' </summary>
    Public Function RetornaListaEvento(ByVal filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim rst As DAORecordset
        Dim cn As clsContainer
        Dim listaEvento As New List(Of Evento)

        If Not modSUSQL.supConsultaSQL(RetornaSQLLDOLeiDiretrizesOrcamentarias(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rst) Then
            Return Nothing
        End If

        cn = New SULibrary.clsContainer
        cn.LoadFromRecordset(rst)

        Do While Not cn.EOF
            listaEvento.Add(ConsultasComunsDAO.RetornaEvento(cn, ESfingeConstantes.enuAssuntoTCE.LeiDiretrizesOrcamentarias, filtros.UG <> 0))
            cn.MoveNext()
        Loop

        RetornaListaEvento = listaEvento
    End Function
    
    ''' <summary>
    ''' Only idFundamentolegal shapes the query. The result is Nothing when that legal basis yields
    ''' no row.
    ''' </summary>
    Public Function RetornaInfoLDOLeiDiretrizesOrcamentarias(idFundamentolegal As Integer, isCancelamento As Boolean) As ESfingeInfoLDOLeiDiretrizesOrcamentarias
        Return modSUSQL.supEnumeraSQL(Of ESfingeInfoLDOLeiDiretrizesOrcamentarias)(RetornaInfoQueryLDOLeiDiretrizesOrcamentarias(idFundamentolegal), 512, glbDataBaseIAODBC).FirstOrDefault
    End Function

#End Region

#Region " Metodos Privados "
    ''' <summary>
    ''' The plan year must equal the year of DataInicial. The law's validity start must fall in the
    ''' whole range, inclusive at both ends as BETWEEN is.
    ''' </summary>
    Private Function RetornaSQLLDOLeiDiretrizesOrcamentarias(ByVal filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim sql As New AutoStringBuilder
        sql.AppendLine("SELECT DISTINCT FL.DT_PUBLICACAO, ")
        sql.AppendLine("                PV.NrFundamentoLegalLeiLDO AS nrFundamentoLegal, ")
        sql.AppendLine("                PV.ID_FUNDAMENTO_LEI_LDO AS ID_FUNDAMENTO_LEGAL, ")
        sql.AppendLine($"               {filtros.UG} cdUnidadeGestora, ")
        sql.AppendLine(ConsultasComunsDAO.RetornaSQLComumEventos(False))
        sql.AppendLine($" FROM {glbPrefixoPPA}PPA.dbo.PPAVERSAO PV ")
        sql.AppendLine($" INNER JOIN {glbPrefixoPPA}PPA.dbo.FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO ")
        sql.AppendLine($" INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.UnidadeGestora UG ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA ")
        ' The LEFT JOIN keeps laws that have no recorded occurrence and leaves the occurrence
        ' columns null.
        sql.AppendLine(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA ON ULTOCORRENCIA.ID_FUNDAMENTO_LEGAL = PV.ID_FUNDAMENTO_LEI_LDO ")
        sql.AppendLine(ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.LeiDiretrizesOrcamentarias))
        sql.AppendLine($" AND FL.DT_INICIO_VIGENCIA BETWEEN {clsSQL.DataToSQL(filtros.DataInicial)} AND {clsSQL.DataToSQL(filtros.DataFinal)}")
        ' UG 9999 accepts every unit; any other value restricts the results to that unit.
        sql.AppendLine($" AND (UG.cdUnidadeGestora = {filtros.UG} OR 9999 = {filtros.UG}) ")
        sql.AppendLine($" AND PV.dtAnoReferencia =  {Year(filtros.DataInicial)} ")
        sql.AppendLine(" AND PV.IdStatusPPA = 1 ")
        ' The secondary-filter fragment is appended last, after the fixed AND conditions.
        sql.AppendLine(ConsultasComunsDAO.RetornaSQLFiltrosSecundariosFundamentoLegal(filtroSecundarios))

        Return sql.ToString
    End Function

    Private Function RetornaInfoQueryLDOLeiDiretrizesOrcamentarias(idFundamentolegal As Integer) As String
        Dim sql As New AutoStringBuilder

        sql.AppendLine("SELECT E.CODIGO_REGISTRO_INFO         CodigoRegistroInfo,")
        sql.AppendLine("       E.CODIGO_CONTROLE_RETORNO     CodigoControleRetorno, ")
        sql.AppendLine("       PV.dtAnoReferencia            dtAnoLDO, ")
        sql.AppendLine("       PV.NrFundamentoLegalLeiLDO    nrFundamentoLegal, ")
        sql.AppendLine("       SC.NR_PROTOCOLO_LEGISLATIVO   nrProtocoloLegislativo, ")
        sql.AppendLine("       SC.DT_ENVIO_LEGISLATIVO       dtEnvioLegislativo, ")
        sql.AppendLine("       SC.DT_DEVOLUCAO_LEGISLATIVO   dtDevolucaoLegislativo, ")
        sql.AppendLine("       EM.DESCRICAO                  dsEmenta ")
        sql.AppendLine($" FROM {glbPrefixoPPA}PPA.dbo.PPAVERSAO PV ")
        sql.AppendLine($" INNER JOIN {glbPrefixoPPA}PPA.dbo.FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO ")
        sql.AppendLine($" INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.UnidadeGestora UG ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA ")
        ' These inner joins drop a legal basis that lacks an ementa or any TEXTO_JURIDICO row.
        ' Several legal texts repeat the row, and the caller keeps only the first.
        sql.AppendLine($" INNER JOIN {glbPrefixoPPA}PPA.dbo.EMENTA_FUNDAMENTO_LEGAL EM ON FL.ID_EMENTA_FUNDAMENTO_LEGAL = EM.ID ")
        sql.AppendLine($" INNER JOIN {glbPrefixoPPA}PPA.dbo.TEXTO_JURIDICO TJ ON TJ.ID_FUNDAMENTO_LEGAL = FL.ID ")
        ' The LEFT JOIN lets a law not yet sent to the legislature still return a row, with its
        ' protocol and dates null.
        sql.AppendLine($" LEFT JOIN {glbPrefixoPPA}PPA.dbo.SC_ORCAMENTO_TCE SC ON SC.ID_FUNDAMENTO_LEGAL = PV.ID_FUNDAMENTO_LEI_LDO ")
        sql.AppendLine(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_FUNDAMENTO_LEGAL = FL.ID ")
        sql.AppendLine($" WHERE PV.ID_FUNDAMENTO_LEI_LDO = {idFundamentolegal}")

        Return sql.ToString
    End Function
#End Region


End Class
