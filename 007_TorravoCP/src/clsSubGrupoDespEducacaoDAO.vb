' Builds SQL for the education spending group, subgroup and teaching-type tables and runs it
' through the support library's helpers. Results either load into a container the caller passes
' in, or come back as a DTO, a recordset or a success flag. The two lookup queries read
' glbDatabaseMvto. The vigência queries use glbDataBasePAODBC. A vigência row holds a year range,
' and the service splits ranges with BuscaVigencia, InsereVigencia and AlteraVigencia before
' copying links into the new range with ReplicaRegestrosEntreVigencias.
Imports VBLibrary
Imports SULibrary
Public Class clsSubGrupoDespEducacaoDAO

    Public Function ObterPorTipoEnsinoEPorSubGrupo(parContainerRetorno As SULibrary.clsContainer, parTipoEnsino As clsTipoEnsino, parSubGrupo As clsSubGrupoDespesaEducacao) As Boolean
        Dim locRecordSet As DAORecordset
        Dim locCriterioTipoEnsino As String
        Dim locComando As String

        ' The teaching-type filter is added only for an id above zero, so an id of zero keeps
        ' every teaching type of the subgroup; an id of 3 appends " AND TS.ID_TIPO_ENSINO = 3".
        locCriterioTipoEnsino = ""
        If parTipoEnsino.TipoEnsinoId > 0 Then
            locCriterioTipoEnsino = " AND TS.ID_TIPO_ENSINO = " & parTipoEnsino.TipoEnsinoId
        End If

        locComando = " SELECT TS.ID_TIPO_ENSINO_SUBGRUPO " &
                     "   FROM DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TS " &
                     " WHERE TS.ID_SUBGRUPO = " & parSubGrupo.SubGrupoDespesaEducacaoId & locCriterioTipoEnsino

        ' The container is loaded only when the recordset is created; otherwise the function keeps
        ' its default False and the container is left as it was.
        If supCreateRecordset(locComando, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, locRecordSet) = True Then
            parContainerRetorno.LoadFromRecordset(locRecordSet, False)
            ObterPorTipoEnsinoEPorSubGrupo = True
        End If

    End Function

    Public Function ObterTodos(parContainerRetorno As SULibrary.clsContainer) As Boolean
        Dim locRecordSet As DAORecordset
        Dim locComando As String

        ' The ORDER BY sends rows grouped by group, then by subgroup, so the service's collections
        ' fill in display order.
        locComando =
            " SELECT ID_TIPO_ENSINO, " &
            "        DS_TIPO_ENSINO, " &
            "        ORDEM_TIPO_ENSINO, " &
            "        ID_SUBGRUPO, " &
            "        DS_SUBGRUPO, " &
            "        ORDEM_SUBGRUPO, " &
            "        ID_GRUPO, " &
            "        DS_GRUPO, " &
            "        ORDEM_GRUPO " &
            " FROM DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TS" &
            " ORDER BY ORDEM_GRUPO, ORDEM_SUBGRUPO, ORDEM_TIPO_ENSINO"
        If supCreateRecordset(locComando, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, locRecordSet) = True Then
            parContainerRetorno.LoadFromRecordset(locRecordSet, False)
            ObterTodos = True
        End If
    End Function

    Function BuscaVigencia(parAnoReferencia As Integer) As TipoEnsinoSubgrupoDespesaVigenciaDTO

        ' BETWEEN includes both ends, so for the year 2020 the range 1900–2020 matches;
        ' FirstOrDefault takes the first row returned, or Nothing when no range covers the year.
        Return supEnumeraSQL(Of TipoEnsinoSubgrupoDespesaVigenciaDTO)($"SELECT * FROM TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA WHERE {parAnoReferencia} BETWEEN ANO_INICIAL AND ANO_FINAL", 512, glbDataBasePAODBC).FirstOrDefault()
    End Function

    Function AlteraVigencia(parVigencia As TipoEnsinoSubgrupoDespesaVigenciaDTO) As Boolean
        Dim locRet As Boolean
        ' Both years of the row with this Id are rewritten from the DTO.
        locRet = supExecutaSQL($"UPDATE TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA SET ANO_INICIAL = {parVigencia.AnoInicial}, ANO_FINAL = {parVigencia.AnoFinal} WHERE ID = {parVigencia.Id}", 512, glbDataBasePAODBC)
        Return locRet
    End Function

    Function InsereVigencia(parAnoInicial As Integer, parAnoFinal As Integer) As Boolean
        Dim locRet As Boolean
        locRet = supExecutaSQL($"INSERT INTO TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA (ANO_INICIAL, ANO_FINAL) VALUES ({parAnoInicial}, {parAnoFinal})", 512, glbDataBasePAODBC)
        Return locRet
    End Function

    Function ObterPorVIgencia(parIdVigencia As Integer) As DAORecordset
        Dim locRecordSet As DAORecordset
        ' A failed query returns Nothing rather than an empty recordset, so callers must test for
        ' Nothing.
        If Not supConsultaSQL($"SELECT * FROM TIPO_ENSINO_SUBGRUPO_DESPESA WHERE ID_VIGENCIA = {parIdVigencia}", 512, glbDataBasePAODBC, locRecordSet) Then
            Return Nothing
        Else
            Return locRecordSet
        End If
    End Function

    Function ReplicaRegestrosEntreVigencias(parIdVigenciaAntiga As Integer, parIdVigenciaNova As Integer) As Boolean
        Dim locRet As Boolean
        ' Copies each link of the old vigência under the new id, skipping a row when the new
        ' vigência already has the same ID_TIPO_ENSINO_SUBGRUPO or the same subgroup and
        ' teaching-type pair, so a second run inserts nothing new.
        Dim locSB As AutoStringBuilder = "  INSERT INTO TIPO_ENSINO_SUBGRUPO_DESPESA (ID_TIPO_ENSINO_SUBGRUPO, ID_SUBGRUPO, ID_TIPO_ENSINO, ID_VIGENCIA) "
        locSB &= $"SELECT TESD1.ID_TIPO_ENSINO_SUBGRUPO, TESD1.ID_SUBGRUPO, TESD1.ID_TIPO_ENSINO, {parIdVigenciaNova}"
        locSB &= "   FROM TIPO_ENSINO_SUBGRUPO_DESPESA TESD1 "
        locSB &= $" WHERE TESD1.ID_VIGENCIA = {parIdVigenciaAntiga} "
        locSB &= "    AND NOT EXISTS (SELECT 1 FROM TIPO_ENSINO_SUBGRUPO_DESPESA TESD2  "
        locSB &= $"                    WHERE TESD2.ID_VIGENCIA = {parIdVigenciaNova} "
        locSB &= "                      AND (TESD2.ID_TIPO_ENSINO_SUBGRUPO = TESD1.ID_TIPO_ENSINO_SUBGRUPO "
        locSB &= "                        OR (TESD2.ID_SUBGRUPO = TESD1.ID_SUBGRUPO AND TESD2.ID_TIPO_ENSINO = TESD1.ID_TIPO_ENSINO)))"

        locRet = supExecutaSQL(CStr(locSB), 512, glbDataBasePAODBC)
        Return locRet
    End Function

End Class
