' Reads empenho liquidation movements for the register subject Liquidação. RetornaListaEvento runs
' RetornaSQLLiquidacao and maps each row to an Evento through ConsultasComunsDAO.
' RetornaInfoLiquidacao loads the detail of one liquidation. Both queries collapse movements that
' share emission year, empenho, subempenho, unit and movement date into one row keyed by the
' highest nrSequencia, and that sequence is what joins the register's last-occurrence view. The
' info query groups on the same columns as the list query, so the sequence it joins on matches the
' one the list reported.
Imports [AS].Comum
Imports JALTENOR.CP.Dominio
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary

Public Class ConsultaLiquidacaoDAO
    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim rst As DAORecordset
        Dim ctnLancamentos As clsContainer
        Dim retorno As New List(Of Evento)

        ' Nothing signals a failed query; a query that succeeds with no rows gives an empty list.
        If Not supConsultaSQL(RetornaSQLLiquidacao(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rst) Then
            Return Nothing
        End If

        ctnLancamentos = New clsContainer

        ctnLancamentos.LoadFromRecordset(rst, False)
        While Not ctnLancamentos.EOF
            ' False is passed as the third argument whatever the unit filter is, unlike the
            ' reversal DAO.
            retorno.Add(ConsultasComunsDAO.RetornaEvento(ctnLancamentos, ESfingeConstantes.enuAssuntoTCE.Liquidação, False))
            ctnLancamentos.MoveNext()
        End While

        Return retorno
    End Function

    Private Function RetornaSQLLiquidacao(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim sql As AutoStringBuilder

        sql = " SELECT MV.dtAnoEmissao "
        sql &= "      ,MV.nrEmpenho "
        sql &= "      ,MV.nrSequenciaSubempenho "
        sql &= "      ,MV.cdUnidadeGestora "
        sql &= "      ,MV.nrSequencia"
        sql &= "      ,MV.dtMovimento, "
        ' The trailing comma after dtMovimento means the helper's text continues the column list;
        ' with False, the FROM is written explicitly below.
        sql &= ConsultasComunsDAO.RetornaSQLComumEventos(False)
        sql &= "  FROM (SELECT MV.dtAnoEmissao "
        sql &= "              ,MV.nrEmpenho "
        sql &= "              ,MV.nrSequenciaSubempenho "
        sql &= "              ,MV.cdUnidadeGestora "
        ' Several movements in one group become one row; for example, sequences 10 and 12 on the
        ' same day for the same subempenho give a single row with nrSequencia 12.
        sql &= "              ,MAX(MV.nrSequencia) nrSequencia"
        sql &= "              ,MV.dtMovimento "
        sql &= $"         FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.MOVIMENTO MV"
        sql &= $"        INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.UnidadeGestora UG ON MV.cdUnidadeGestora = UG.cdUnidadeGestora"

        ' The date, year, type and unit filters sit inside the subquery, so they apply before
        ' grouping and MAX considers only the matching movements.
        sql &= $"        WHERE MV.dtMovimento BETWEEN {clsSQL.DataToSQL(filtros.DataInicial)} AND {clsSQL.DataToSQL(filtros.DataFinal)}"

        sql &= "           AND MV.dtAnoEmissao = " & glbExercicio
        sql &= "           AND MV.cdTipoMovimento IN (440, 443)"
        sql &= "           AND MV.idEmpenho = 1"
        ' With 9999, the unit condition becomes UG.idPrestacaoContas = 1 through the
        ' UnidadeGestora join instead of a single cdUnidadeGestora.
        If filtros.UG = 9999 Then
            sql &= "       AND UG.idPrestacaoContas = 1 "
        Else
            sql &= "       AND MV.cdUnidadeGestora = " & filtros.UG
        End If
        ' The secondary filters also go inside the subquery, so they act on raw MV movement
        ' columns before aggregation.
        sql &= filtroSecundarios.fugRetornaSQLFiltroFundamentoLegal("MV", "ID_FUNDAMENTO_LEGAL")
        sql &= filtroSecundarios.fugRetornaSQLFiltro("MV")
        sql &= "         GROUP BY MV.dtAnoEmissao "
        sql &= "                 ,MV.nrEmpenho "
        sql &= "                 ,MV.nrSequenciaSubempenho "
        sql &= "                 ,MV.cdUnidadeGestora "
        sql &= "                 ,MV.dtMovimento ) MV "
        ' After the subquery the alias MV names the grouped rows, so the common register join and
        ' the WHERE clause see only the columns selected there.
        sql &= ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ESfingeConstantes.enuAssuntoTCE.Liquidação)
        sql &= ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.Liquidação)

        sql &= " ORDER BY MV.cdUnidadeGestora "
        sql &= "         ,MV.dtAnoEmissao "
        sql &= "         ,MV.nrEmpenho "
        sql &= "         ,MV.dtMovimento "

        Return sql.ToString()
    End Function

    Public Function RetornaInfoLiquidacao(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As Date, isCancelamento As Boolean) As ESfingeInfoLiquidacao
        ' Returns the type's default value when nothing matches the given key.
        Return supEnumeraSQL(Of ESfingeInfoLiquidacao)(RetornaInfoQueryLiquidacao(ug, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, dtMovimento),
                                                512, glbDataBaseIAODBC).FirstOrDefault()
    End Function

    Private Function RetornaInfoQueryLiquidacao(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As Date) As String
        Dim sql As AutoStringBuilder

        sql = "SELECT E.CODIGO_REGISTRO_INFO AS CodigoRegistroInfo"
        sql &= "      ,E.CODIGO_CONTROLE_RETORNO AS CodigoControleRetorno"
        sql &= "      ,MV.cdUnidadeGestora AS ug"
        sql &= "      ,MV.nrEmpenho AS nrEmpenho"
        sql &= "      ,MV.NrSequenciaSubempenho AS nrSubempenho"
        sql &= "      ,MV.dtAnoEmissao AS dtAnoEmissao"
        sql &= "      ,MV.dtMovimento AS dtLiquidacao"
        sql &= "      ,MV.Valor AS vlLiquidacao"
        sql &= "  FROM (SELECT MV.dtAnoEmissao "
        sql &= "              ,MV.nrEmpenho "
        sql &= "              ,MV.cdUnidadeGestora "
        sql &= "              ,MV.dtMovimento "
        sql &= "              ,MV.NrSequenciaSubempenho "
        sql &= "              ,MAX(MV.nrSequencia) AS nrSequencia "
        ' Valor totals every matching movement of the group; in the example of sequences 10 and
        ' 12, both amounts are summed while the register is looked up with sequence 12.
        sql &= "              ,SUM(vlMovimento) AS Valor "
        sql &= $"        FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.MOVIMENTO MV"
        sql &= "       INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora ON MV.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        sql &= "        WHERE MV.idEmpenho = 1 "
        sql &= $"         AND MV.dtAnoEmissao = {dtAnoEmissao} "
        ' Single quotes in nrEmpenho are doubled so the value stays a single SQL string literal.
        sql &= $"         AND MV.nrEmpenho = '{Replace(nrEmpenho, "'", "''")}' "
        sql &= $"         AND MV.nrSequenciaSubempenho = {nrSequenciaSubempenho} "
        ' The movement date is compared for equality, so the date passed must be the group's
        ' movement date as the list query returned it.
        sql &= $"         AND MV.dtMovimento = {funSQLAjustaData_SQLSemConversao(dtMovimento)} "
        sql &= $"         AND MV.cdUnidadeGestora = {ug}"
        sql &= "          AND MV.cdTipoMovimento IN (440, 443)"
        sql &= "        GROUP BY MV.dtAnoEmissao "
        sql &= "                ,MV.nrEmpenho "
        sql &= "                ,MV.cdUnidadeGestora "
        sql &= "                ,MV.dtMovimento "
        sql &= "                ,MV.NrSequenciaSubempenho ) MV "
        ' The LEFT JOIN keeps liquidations with no register entry; their CodigoRegistroInfo and
        ' CodigoControleRetorno then come back null.
        sql &= " LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E "
        sql &= "         ON E.CODIGO_UNIDADE_GESTORA = MV.cdUnidadeGestora "
        sql &= "        AND E.NUMERO_SEQUENCIA = MV.nrSequencia "
        sql &= $"       AND E.CODIGO_ASSUNTO = {CInt(ESfingeConstantes.enuAssuntoTCE.Liquidação)}"
        Return sql.ToString()
    End Function


End Class
