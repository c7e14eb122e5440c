' Builds and runs the SQL that finds plan versions changed under a legal basis and turns them into
' events. It also fetches the detail record for one such legal basis. RetornaListaEvento composes
' its query through RetornaSQLAlteracaoPPAPlanoPlurianual, runs it and maps each row with
' ConsultasComunsDAO.RetornaEvento. RetornaInfoAlteracaoPPAPlanoPlurianual does the same for a
' single ID through its own query builder. Both queries read the PPA database named from
' glbPrefixoPPA and the unit table in the database named from glbPrefixoSql and glbExercicio, so
' those globals must be set before either call.
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports Torravo.CP
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

Public Class ConsultaAlteracaoPPAPlanoPlurianualDAO

    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)

        Dim dao As DAORecordset
        Dim ctr As clsContainer
        Dim lista As New List(Of Evento)

        Dim sql As String = Me.RetornaSQLAlteracaoPPAPlanoPlurianual(filtros, filtroSecundarios)
        ' A failed query yields Nothing rather than an empty list, so callers must tell the two
        ' apart; a query that matches nothing still returns an empty list.
        If Not supConsultaSQL(sql, adVarChar, glbDataBaseIAODBC, dao) Then
            Return Nothing
        End If

        ctr = New clsContainer()
        ctr.LoadFromRecordset(dao, False)
        ' Each row becomes one Evento tagged with the PPA subject and the requested unit code, in
        ' recordset order.
        While Not ctr.EOF
            lista.Add(ConsultasComunsDAO.RetornaEvento(ctr, enuAssuntoTCE.PPA_PlanoPlurianual, filtros.UG))
            ctr.MoveNext()
        End While

        Return lista

    End Function

    Private Function RetornaSQLAlteracaoPPAPlanoPlurianual(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String

        Dim strSQL As New AutoStringBuilder

        ' DISTINCT collapses identical rows produced when several matching versions share one
        ' legal basis, so such a basis gives one event instead of one per version.
        strSQL.AppendFormat("SELECT DISTINCT FL.DT_PUBLICACAO, ")
        strSQL.AppendFormat("                PV.nrFundamentoLegalLeiPPA AS nrFundamentoLegal, ")
        strSQL.AppendFormat("                PV.ID_FUNDAMENTO_LEI_PPA AS ID_FUNDAMENTO_LEGAL, ")
        strSQL.AppendFormat("               {0} cdUnidadeGestora, ", filtros.UG)
        strSQL.AppendFormat(ConsultasComunsDAO.RetornaSQLComumEventos(False))
        strSQL.AppendFormat(" FROM {0}PPA.dbo.PPAVERSAO PV ", glbPrefixoPPA)
        strSQL.AppendFormat(" INNER JOIN {0}PPA.dbo.FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_PPA ", glbPrefixoPPA)
        strSQL.AppendFormat(" INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA ", glbPrefixoSql, glbExercicio)
        strSQL.AppendFormat(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA ON ULTOCORRENCIA.ID_FUNDAMENTO_LEGAL = PV.ID_FUNDAMENTO_LEI_PPA ")
        ' The conditions appended after this start with AND, so this common fragment must open the
        ' WHERE clause.
        strSQL.AppendFormat(ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, enuAssuntoTCE.PPA_PlanoPlurianual))
        strSQL.AppendFormat(" AND FL.DT_INICIO_VIGENCIA BETWEEN {0} AND {1}", clsSQL.DataToSQL(filtros.DataInicial), clsSQL.DataToSQL(filtros.DataFinal))
        ' When filtros.UG is 9999 the second test is true and every unit passes; for any other
        ' value only the matching unit does.
        strSQL.AppendFormat(" AND (UG.cdUnidadeGestora = {0} OR 9999 = {1}) ", filtros.UG, filtros.UG)
        ' Version 1 is excluded, so only later versions of the plan are listed.
        strSQL.AppendFormat(" AND PV.nrVersao > 1")
        strSQL.Append(ConsultasComunsDAO.RetornaSQLFiltrosSecundariosFundamentoLegal(filtroSecundarios))

        Return strSQL.ToString

    End Function

    Public Function RetornaInfoAlteracaoPPAPlanoPlurianual(idFundamentolegal As Integer, isCancelamento As Boolean) As ESfingeInfoAlteracaoPPAPlanoPlurianual

        ' Only the first row is kept, and FirstOrDefault gives Nothing when the ID matches no
        ' version, so callers must handle a missing record.
        Return supEnumeraSQL(Of ESfingeInfoAlteracaoPPAPlanoPlurianual)(RetornaInfoQueryAlteracaoPPAPlanoPlurianual(idFundamentolegal), adVarChar, glbDataBaseIAODBC).FirstOrDefault()

    End Function

    Private Function RetornaInfoQueryAlteracaoPPAPlanoPlurianual(idFundamentolegal As Integer) As String

        Dim strSql As New AutoStringBuilder
        strSql.AppendFormat("SELECT E.CODIGO_REGISTRO_INFO         CodigoRegistroInfo,")
        strSql.AppendFormat("       E.CODIGO_CONTROLE_RETORNO     CodigoControleRetorno, ")
        strSql.AppendFormat("       YEAR(PV.dtAlteracao)          dtAnoPPA, ")
        strSql.AppendFormat("       PV.nrFundamentoLegalLeiPPA    nrFundamentoLegal, ")
        strSql.AppendFormat("       FL.DESCRICAO                  Descricao ")
        strSql.AppendFormat(" FROM {0}PPA.dbo.PPAVERSAO PV ", glbPrefixoPPA)
        strSql.AppendFormat(" INNER JOIN {0}PPA.dbo.FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_PPA ", glbPrefixoPPA)
        strSql.AppendFormat(" INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA ", glbPrefixoSql, glbExercicio)
        ' The LEFT JOIN keeps the legal basis when the view has no occurrence for it, leaving
        ' CodigoRegistroInfo and CodigoControleRetorno null.
        strSql.AppendFormat(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_FUNDAMENTO_LEGAL = FL.ID ")
        strSql.AppendFormat(" WHERE PV.ID_FUNDAMENTO_LEI_PPA = {0}", idFundamentolegal)
        Return strSql.ToString

    End Function

End Class
