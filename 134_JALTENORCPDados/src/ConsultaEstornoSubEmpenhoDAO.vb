' Reads movement rows of types 441 and 826 for the current exercise from the MOVIMENTO table,
' turns each into an Evento, and fetches the detail row of one movement. RetornaListaEvento runs
' the SQL built by RetornaSQLEstornoSubEmpenho and converts the rows one at a time through
' ConsultasComunsDAO.RetornaEvento. RetornaInfoEstornoSubEmpenho runs
' RetornaInfoQueryEstornoSubEmpenho and keeps the first row. Both the list and the detail tie
' registry data to the EmpenhoLiquido subject, so they read the same registry entries.
Imports [AS].Comum
Imports GARMETIX.Financeira.Dominio
Imports JALTENOR.CP.Dominio
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary

Public Class ConsultaEstornoSubEmpenhoDAO
    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim retorno As New List(Of Evento)
        Dim rs As DAORecordset
        Dim rsContainer As clsContainer

        ' A failed query returns Nothing rather than an empty list, so callers must tell a failure
        ' (Nothing) apart from a query that matched nothing (an empty list).
        If Not modSUSQL.supConsultaSQL(RetornaSQLEstornoSubEmpenho(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rs) Then
            Return Nothing
        End If

        rsContainer = New clsContainer()
        rsContainer.LoadFromRecordset(rs, False)

        While Not rsContainer.EOF

            ' Each row becomes one Evento. The last argument is True for any unit filter other
            ' than 0, including 9999.
            retorno.Add(ConsultasComunsDAO.RetornaEvento(rsContainer, ESfingeConstantes.enuAssuntoTCE.EmpenhoLiquido, filtros.UG <> 0))

            rsContainer.MoveNext()
        End While

        Return retorno
    End Function

    Private Function RetornaSQLEstornoSubEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String
        Dim sSQL As New AutoStringBuilder

        sSQL = "SELECT MV.dtAnoEmissao, MV.nrEmpenho, dtMovimento, MV.cdUnidadeGestora, MV.nrSequenciaSubempenho, "
        sSQL += " MV.nrSequencia, "
        ' The shared fragment goes right after the select columns and before the join that refers
        ' to alias MV, so these appends must stay in this order.
        sSQL += ConsultasComunsDAO.RetornaSQLComumEventos(True)
        sSQL += " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UG "
        sSQL += "   ON MV.cdUnidadeGestora = UG.cdUnidadeGestora"
        sSQL += ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ESfingeConstantes.enuAssuntoTCE.EmpenhoLiquido)
        sSQL += ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.EmpenhoLiquido)
        sSQL += String.Format(" AND MV.dtMovimento BETWEEN {0} AND {1}", clsSQL.DataToSQL(filtros.DataInicial), clsSQL.DataToSQL(filtros.DataFinal))
        sSQL += "  AND MV.dtAnoEmissao = " & glbExercicio

        ' UG 9999 widens the scope to every unit with idPrestacaoContas = 1. Any other value, 0
        ' included, restricts the rows to that single unit code.
        If filtros.UG = 9999 Then
            sSQL += " AND UG.idPrestacaoContas = 1 "
        Else
            sSQL += " AND MV.cdUnidadeGestora = " & filtros.UG
        End If

        ' Type 441 rows are always kept, while type 826 rows count only when nrSequenciaSubEmpenho
        ' is above 0.
        sSQL += "  AND (MV.cdTipoMovimento = 441 or (MV.cdTipoMovimento = 826 AND MV.nrSequenciaSubEmpenho > 0)) "
        sSQL += "  AND MV.idEmpenho = 1 "

        sSQL += filtroSecundarios.fugRetornaSQLFiltroFundamentoLegal("MV", "ID_FUNDAMENTO_LEGAL")
        sSQL += filtroSecundarios.fugRetornaSQLFiltro("MV", TipoConsultaFiltro.Padrao)

        Return sSQL.ToString
    End Function

    Public Function RetornaInfoEstornoSubEmpenho(ug As Integer, nrSequencia As Long, isCancelamento As Boolean) As ESfingeInfoEstornoSubEmpenho
        ' Returns the first matching row, or the type's default when the query yields none.
        Return modSUSQL.supEnumeraSQL(Of ESfingeInfoEstornoSubEmpenho)(RetornaInfoQueryEstornoSubEmpenho(ug, nrSequencia), 512, glbDataBaseIAODBC).FirstOrDefault
    End Function


    Private Function RetornaInfoQueryEstornoSubEmpenho(ug As Integer, nrSequencia As Long) As String
        Dim sSQL As New AutoStringBuilder

        sSQL = "SELECT E.CODIGO_REGISTRO_INFO,"
        sSQL += "       E.CODIGO_CONTROLE_RETORNO, "
        sSQL += "       MV.cdUnidadeGestora      ug, "
        sSQL += "       MV.nrEmpenho             nrEmpenho, "
        sSQL += "       MV.nrSequenciaSubempenho nrSubEmpenho, "
        sSQL += "       MV.dtMovimento           dtEstornoSubEmpenho, "
        sSQL += "       QHP.dsHistoricoRelato    dsMotivo, "
        sSQL += "       MV.dtAnoEmissao          dtAnoEmissao, "
        sSQL += "       MV.vlMovimento           vlEstornoSubEmpenho"
        sSQL += " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MV "
        sSQL += " INNER Join " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao QHP ON MV.cdHistoricoPadrao = QHP.cdHistoricoPadrao "
        ' The LEFT JOIN keeps the movement even when the registry view has no entry for it, and
        ' the two CODIGO columns then come back null.
        sSQL += "LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.CODIGO_UNIDADE_GESTORA = MV.cdUnidadeGestora "
        sSQL += "                                           AND E.NUMERO_SEQUENCIA = MV.nrSequencia "
        sSQL += String.Format("                                          AND E.CODIGO_ASSUNTO = {0}", CInt(ESfingeConstantes.enuAssuntoTCE.EmpenhoLiquido))
        sSQL += String.Format(" WHERE MV.nrSequencia = '{0}'", nrSequencia)
        sSQL += String.Format(" AND MV.cdUnidadeGestora = {0}", ug)

        Return sSQL
    End Function

End Class
