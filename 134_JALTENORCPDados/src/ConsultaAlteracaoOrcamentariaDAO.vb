' Builds SQL queries for budget-change events and their movements, runs them through
' supConsultaSQL or supEnumeraSQL on glbDataBaseIAODBC, and shapes the rows for callers.
' RetornaListaEvento combines the private query builder with shared fragments from
' ConsultasComunsDAO and turns each row into an Evento. The two info methods share one movement
' query and differ only in whether it is narrowed to one sequence number. Database names come from
' the global prefixes and glbExercicio, so the same code reads whichever year's database those
' globals select.
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP
Imports [AS].Comum
Imports GARMETIX.Financeira.Dominio

Public Class ConsultaAlteracaoOrcamentariaDAO
    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim rs As DAORecordset
        Dim resultado As New List(Of Evento)
        ' A failed query returns Nothing, not an empty list, so callers must check for both.
        If (supConsultaSQL(RetornaSQLAlteracaoOrcamentaria(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rs) = False) Then
            Return Nothing
        End If
        Dim dados As New clsContainer
        dados.LoadFromRecordset(rs, False)
        Do While (Not dados.EOF)
            ' The last argument is True only when a specific unit was requested, meaning UG is not
            ' zero.
            resultado.Add(ConsultasComunsDAO.RetornaEvento(dados, ESfingeConstantes.enuAssuntoTCE.AlteracoesOrcamentarias, filtros.UG <> 0))
            dados.MoveNext()
        Loop
        Return resultado
    End Function


    Private Function RetornaSQLAlteracaoOrcamentaria(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim SQLWhere As New AutoStringBuilder
        ' The requested UG is written into the SELECT as a literal, so every row reports it, even
        ' 9999. The WHERE part must be opened by the common filter fragment, because every
        ' condition after it starts with AND. UG 9999 matches all units, and movement types are
        ' limited to 402 through 410, inclusive. A row whose three credit values sum to zero and
        ' whose reduction is zero is dropped.
        SQLWhere = "SELECT DISTINCT FL.DT_PUBLICACAO, " &
                "                SD.nrFundamentoLegal, " &
                "                SD.ID_FUNDAMENTO_LEGAL, " &
                $"               {filtros.UG} cdUnidadeGestora, " &
                ConsultasComunsDAO.RetornaSQLComumEventos(False) &
                $" FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.DATAVIEW_SALDO_DESPESA SD " &
                $" INNER JOIN {glbPrefixoPPA}PPA.dbo.FUNDAMENTO_LEGAL FL ON FL.ID = SD.ID_FUNDAMENTO_LEGAL " &
                $" INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.UnidadeGestora UG ON UG.cdUnidadeGestora = SD.cdUnidadeGestora " &
                " LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA ON ULTOCORRENCIA.ID_FUNDAMENTO_LEGAL = SD.ID_FUNDAMENTO_LEGAL " &
            ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.AlteracoesOrcamentarias) &
            "  AND SD.cdTipoMovimento >= 402 And SD.cdTipoMovimento <= 410 " &
            $" AND FL.DT_PUBLICACAO BETWEEN {clsSQL.DataToSQL(filtros.DataInicial)} AND {clsSQL.DataToSQL(filtros.DataFinal)}" &
            $" AND (SD.cdUnidadeGestora = {filtros.UG} OR 9999 = {filtros.UG}) " &
            "  AND (vlCreditoSuplementarMenosEstorno +vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno != 0 " &
            "     OR vlReducaoOrcamentariaMenosEstorno != 0) " &
            filtroSecundarios.fugRetornaSQLFiltro("SD", TipoConsultaFiltro.Diminuido)
        Return SQLWhere.ToString
    End Function

    ''' <summary>
    ''' Runs the query narrowed to nrSequencia and returns only the first mapped row, or the type's
    ''' default when no row matches.
    ''' </summary>
    Public Function RetornaInfoAlteracaoOrcamentaria(idFundamentolegal As Integer, nrSequencia As Long, isCancelamento As Boolean) As ESfingeInfoAlteracaoOrcamentaria
        Return (From a In supEnumeraSQL(Of ESfingeInfoAlteracaoOrcamentaria)(RetornaInfoQueryAlteracaoOrcamentaria(idFundamentolegal, nrSequencia, False), 512, glbDataBaseIAODBC)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Runs the query without the sequence filter, so every movement of the legal basis is
    ''' returned. A failed query gives Nothing.
    ''' </summary>
    Public Function RetornaInfoAlteracaoOrcamentariaTodos(idFundamentolegal As Integer, nrSequencia As Long, isCancelamento As Boolean) As SULibrary.clsContainer
        Dim rs As DAORecordset
        If (supConsultaSQL(RetornaInfoQueryAlteracaoOrcamentaria(idFundamentolegal, nrSequencia, True), 512, glbDataBaseIAODBC, rs) = False) Then
            Return Nothing
        End If
        Dim dados As New clsContainer
        dados.LoadFromRecordset(rs, False)
        Return dados
    End Function


    ''' <summary>
    ''' The LEFT JOIN keeps movements that have no matching row in the view, and those rows return
    ''' null E columns. The numeric IDs are written straight into the text.
    ''' </summary>
    Private Function RetornaInfoQueryAlteracaoOrcamentaria(idFundamentolegal As Integer, nrSequencia As Long, ExibeTodos As Boolean) As String
        Dim SQL As New AutoStringBuilder
        SQL = "SELECT E.CODIGO_REGISTRO_INFO,"
        SQL += "       E.CODIGO_CONTROLE_RETORNO, "
        SQL += "       MV.cdUnidadeGestora AS       UG, "
        SQL += "       MV.nrSequencia               nrSequencia, "
        SQL += "       MV.dtMovimento               dtMovimento, "
        SQL += "       FL.DT_PUBLICACAO             dtPublicacao, "
        SQL += "       MV.nrFundamentoLegal         nrFundamentoLegal, "
        SQL += "       MV.cdDespesa                 cdDespesa, "
        SQL += "       MV.vlMovimento               vlMovimento"
        SQL += " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MV "
        SQL += " INNER Join " & glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL FL ON FL.ID = MV.ID_FUNDAMENTO_LEGAL "
        SQL += " LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_FUNDAMENTO_LEGAL = MV.ID_FUNDAMENTO_LEGAL"
        SQL += $" WHERE MV.ID_FUNDAMENTO_LEGAL = {idFundamentolegal}"
        If Not ExibeTodos Then
            SQL += $" AND MV.nrsequencia = {nrSequencia}"
        End If
        Return SQL
    End Function


End Class
