' Retrieves multi-year plan (PPA) laws as transmission events and reads the details of one plan
' law. RetornaListaEvento runs the query from RetornaSQLPlanoPlurianual and turns each row into an
' Evento via ConsultasComunsDAO.RetornaEvento. RetornaInfoPlanoPlurianual and
' RetornaInfoPlanoPlurianualTodos share RetornaInfoQueryPlanoPlurianual: the first maps only the
' first row to ESfingeInfoPlanoPlurianual, and the second returns every row in a container. The
' legal basis is linked to PPAVersao through ID_FUNDAMENTO_LEI_PPA and to the latest-occurrence
' view by its id.
Imports Torravo.CP
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

Public Class ConsultaPlanoPlurianualDAO

#Region " Métodos Publicos "
    Public Function RetornaListaEvento(ByVal filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim rst As DAORecordset
        Dim cn As clsContainer
        Dim listaEvento As New List(Of Evento)

        ' A failed query returns Nothing instead of an empty list.
        If Not modSUSQL.supConsultaSQL(RetornaSQLPlanoPlurianual(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rst) Then
            Return Nothing
        End If

        cn = New SULibrary.clsContainer
        cn.LoadFromRecordset(rst)

        Do While Not cn.EOF
            listaEvento.Add(ConsultasComunsDAO.RetornaEvento(cn, ESfingeConstantes.enuAssuntoTCE.PlanoPlurianual, filtros.UG <> 0))
            cn.MoveNext()
        Loop

        RetornaListaEvento = listaEvento
    End Function

    Public Function RetornaInfoPlanoPlurianual(idFundamentolegal As Integer) As ESfingeInfoPlanoPlurianual

        Return modSUSQL.supEnumeraSQL(Of ESfingeInfoPlanoPlurianual)(RetornaInfoQueryPlanoPlurianual(idFundamentolegal), 512, Torravo.CP.modConstantesGerais.glbDataBaseIAODBC).FirstOrDefault

    End Function

    ''' <summary>
    ''' Keeps every row, for example one per plan version sharing this legal basis; Nothing means
    ''' the query call failed.
    ''' </summary>
    Public Function RetornaInfoPlanoPlurianualTodos(idFundamentolegal As Integer) As clsContainer
        Dim rst As DAORecordset
        Dim cn As clsContainer

        If Not modSUSQL.supConsultaSQL(RetornaInfoQueryPlanoPlurianual(idFundamentolegal), 512, Torravo.CP.modConstantesGerais.glbDataBaseIAODBC, rst) Then
            Return Nothing
        End If

        cn = New SULibrary.clsContainer
        cn.LoadFromRecordset(rst)

        Return cn
    End Function
#End Region

#Region " Métodos Privados "
    ''' <summary>
    ''' Lists only version 1 of each plan, whose law's validity start falls within DataInicial to
    ''' DataFinal inclusive. UG 9999 lifts the unit restriction.
    ''' </summary>
    Private Function RetornaSQLPlanoPlurianual(ByVal filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim sql As New AutoStringBuilder

        sql.AppendLine("        SELECT DISTINCT                       FL.DT_PUBLICACAO ")
        sql.AppendLine("              ,PV.nrFundamentoLegalLeiPPA    nrFundamentoLegal ")
        sql.AppendLine("              ,PV.ID_FUNDAMENTO_LEI_PPA      ID_FUNDAMENTO_LEGAL ")
        sql.AppendLine($"             ,{filtros.UG}                  cdUnidadeGestora ")
        ' The comma that separates the common event columns from the constant UG column sits at
        ' the start of this line.
        sql.AppendLine($"             ,{ConsultasComunsDAO.RetornaSQLComumEventos(False)}")
        sql.AppendLine(String.Format("        FROM {0}PPA.dbo.PPAVersao PV ", modConstantesGerais.glbPrefixoPPA))
        sql.AppendLine(String.Format("  INNER JOIN {0}PPA.dbo.FUNDAMENTO_LEGAL FL  ", modConstantesGerais.glbPrefixoPPA))
        sql.AppendLine("           ON PV.ID_FUNDAMENTO_LEI_PPA = FL.id ")
        sql.AppendLine(String.Format("  INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ", modConstantesGerais.glbPrefixoSql, modConstantesGerais.glbExercicio))
        sql.AppendLine("           ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA ")
        sql.AppendLine("    LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA ON ULTOCORRENCIA.ID_FUNDAMENTO_LEGAL = FL.id ")
        ' The lines after this begin with AND and depend on the fragment opening the WHERE clause.
        sql.AppendLine(ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.PlanoPlurianual))
        sql.AppendLine($"         AND FL.DT_INICIO_VIGENCIA BETWEEN {clsSQL.DataToSQL(filtros.DataInicial)} AND {clsSQL.DataToSQL(filtros.DataFinal)}")
        ' SQL Server does not resolve select aliases in WHERE, so cdUnidadeGestora here names a
        ' table column, not the constant selected above.
        sql.AppendLine($"         AND (cdUnidadeGestora = {filtros.UG} OR 9999 = {filtros.UG}) ")
        sql.AppendLine("         AND PV.nrVersao = 1 ")
        sql.AppendLine(ConsultasComunsDAO.RetornaSQLFiltrosSecundariosFundamentoLegal(filtroSecundarios))

        Return sql.ToString
    End Function

    Private Function RetornaInfoQueryPlanoPlurianual(idFundamentolegal As Integer) As String
        Dim sql As New AutoStringBuilder

        sql.AppendLine("      SELECT  E.CODIGO_REGISTRO_INFO          CodigoRegistroInfo ")
        sql.AppendLine("             ,E.CODIGO_CONTROLE_RETORNO      CodigoControleRetorno ")
        sql.AppendLine("             ,PV.nrFundamentoLegalLeiPPA     NroFundamentoLegal ")
        sql.AppendLine("             ,P.DTINICIOPPA                  AnoInicioPPA ")
        sql.AppendLine("             ,P.DTFINALPPA                   AnoFinalPPA ")
        sql.AppendLine("             ,FL.DESCRICAO                   DescricaoEmenta ")
        sql.AppendLine("             ,SCTCE.DT_ENVIO_LEGISLATIVO     DataEnvioLegislativo ")
        sql.AppendLine("             ,SCTCE.NR_PROTOCOLO_LEGISLATIVO NroProtocoloLegislativo ")
        sql.AppendLine(String.Format("       FROM {0}PPA.dbo.PPA P ", modConstantesGerais.glbPrefixoPPA))
        ' There is no version filter, so each version of the plan tied to this legal basis
        ' produces a row.
        sql.AppendLine(String.Format(" INNER JOIN {0}PPA.dbo.PPAVersao PV ON P.CDCHAVEPRIMARIA = PV.CDCHAVEPRIMARIA ", modConstantesGerais.glbPrefixoPPA))
        sql.AppendLine(String.Format(" INNER JOIN {0}PPA.dbo.FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_PPA ", modConstantesGerais.glbPrefixoPPA))
        ' The LEFT JOINs keep a law that has no submission or occurrence record, with those
        ' columns null.
        sql.AppendLine(String.Format("  LEFT JOIN {0}PPA.dbo.SC_ORCAMENTO_TCE SCTCE ON SCTCE.ID_FUNDAMENTO_LEGAL = FL.ID ", modConstantesGerais.glbPrefixoPPA))
        sql.AppendLine("  LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_FUNDAMENTO_LEGAL = FL.ID ")
        sql.AppendLine($"      WHERE FL.ID = {idFundamentolegal}")

        Return sql.ToString

    End Function
#End Region


End Class
