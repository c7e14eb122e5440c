' Lists and details movements of types 440 and 871 reported under subject T100_Sub_empenho, dated
' by the sub-commitment's issue date. RetornaListaEvento runs the SQL from RetornaSQLSubEmpenho
' and turns each row into an event through ConsultasComunsDAO.RetornaEvento. RetornaInfoSubEmpenho
' fetches one movement by unit and sequence through RetornaInfoQuerySubEmpenho. Nothing is
' grouped, so each movement is its own row and is matched to VW_FENRETEC_REGESFINGE_ULT_OCORRE by
' its own nrSequencia.
Imports [AS].Comum
Imports GARMETIX.Financeira.Dominio
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports Torravo.CP
Imports Torravo.CP.modConstantesGerais
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class ConsultaSubEmpenhoDAO

	Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)

		Dim rsL As DAORecordset
		Dim cntL As SULibrary.clsContainer
		Dim ListaEventoEsfinge As New List(Of Evento)

		' A failed query returns Nothing, while a query with no rows returns an empty list.
		If Not supConsultaSQL(RetornaSQLSubEmpenho(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rsL) Then Return Nothing

		cntL = New SULibrary.clsContainer : cntL.LoadFromRecordset(rsL, False)

		While (Not cntL.EOF())

			ListaEventoEsfinge.Add(ConsultasComunsDAO.RetornaEvento(cntL, ESfingeConstantes.enuAssuntoTCE.T100_Sub_empenho, (filtros.UG <> 0)))

			cntL.MoveNext()

		End While
		Return ListaEventoEsfinge
	End Function

	''' <summary>
	''' The query has no GROUP BY or ORDER BY, so rows arrive one per movement in the database's
	''' order.
	''' </summary>
	Private Function RetornaSQLSubEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String

		Dim strSQL As New AutoStringBuilder

		strSQL = "SELECT EM.dtAnoEmissao,  "
		strSQL &= "       EM.nrEmpenho, "
		strSQL &= "       SEM.dtEmissaoSubempenho as dtMovimento, "
		strSQL &= "       EM.cdUnidadeGestora, "
		strSQL &= "       MV.nrSequencia, "
		strSQL &= "       MV.nrSequenciaSubempenho, "

		' No FROM is written here. The joins below refer to MV, so the text from
		' RetornaSQLComumEventos(True) has to introduce it.
		strSQL &= ConsultasComunsDAO.RetornaSQLComumEventos(True)

		strSQL &= " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EM ON MV.cdUnidadeGestora = EM.cdUnidadeGestora "
		strSQL &= "                                                                       AND MV.nrEmpenho = EM.nrEmpenho "
		strSQL &= "                                                                       AND MV.dtAnoEmissao = EM.dtAnoEmissao "
		strSQL &= " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.SUBEMPENHO SEM ON MV.cdUnidadeGestora = SEM.cdUnidadeGestora "
		strSQL &= "                                                                          AND MV.nrEmpenho = SEM.nrEmpenho "
		strSQL &= "                                                                          AND MV.dtAnoEmissao = SEM.dtAnoEmissao "
		strSQL &= "                                                                          AND MV.nrSequenciaSubempenho = SEM.nrSequenciaSubempenho "

		strSQL &= " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UG ON MV.cdUnidadeGestora = UG.cdUnidadeGestora "
		strSQL &= ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ESfingeConstantes.enuAssuntoTCE.T100_Sub_empenho)

		' Every condition after this starts with AND, so it extends the WHERE clause opened by
		' this shared call.
		strSQL &= ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.T100_Sub_empenho)

		' The range applies to the sub-commitment's issue date, not MV.dtMovimento. A movement
		' dated outside the range is still listed if its sub-commitment was issued inside it.
		strSQL &= String.Format("   AND SEM.dtEmissaoSubempenho BETWEEN {0} AND {1} ", clsSQL.DataToSQL(filtros.DataInicial), clsSQL.DataToSQL(filtros.DataFinal))
		strSQL &= "    AND EM.dtAnoEmissao = " & glbExercicio
		strSQL &= "    AND MV.cdTipoMovimento IN (440, 871) "

		' This uses the same unit rule as the reversal list: 9999 means all units with
		' idPrestacaoContas = 1, and any other value means that one unit.
		If filtros.UG = 9999 Then
			strSQL &= " AND UG.idPrestacaoContas = 1 "
		Else
			strSQL &= " AND EM.cdUnidadeGestora = " & filtros.UG
		End If
		strSQL &= filtroSecundarios.fugRetornaSQLFiltroFundamentoLegal("MV", "ID_FUNDAMENTO_LEGAL")

		strSQL &= filtroSecundarios.fugRetornaSQLFiltro("MV", CType(0, TipoConsultaFiltro))

		Return strSQL.ToString

	End Function


	''' <summary>
	''' Returns Nothing when no row matches. If the joins yield several rows, only the first is
	''' kept.
	''' </summary>
	Public Function RetornaInfoSubEmpenho(ug As Integer, nrSequencia As Long, Optional isCancelamento As Boolean = False) As ESfingeInfoSubEmpenho

		Return supEnumeraSQL(Of ESfingeInfoSubEmpenho)(RetornaInfoQuerySubEmpenho(ug, nrSequencia), 512, glbDataBaseIAODBC).FirstOrDefault

	End Function

	Private Function RetornaInfoQuerySubEmpenho(ug As Integer, nrSequencia As Long) As String
		' VALORESEMPENHO and QueryHistoricoPadrao are inner joins, so a movement that lacks either
		' one produces no row. The registry columns come through a LEFT JOIN and are NULL when no
		' record exists.
		Return CStr(CType("SELECT E.CODIGO_REGISTRO_INFO,", AutoStringBuilder) & _
			"       E.CODIGO_CONTROLE_RETORNO, " & _
			"       SEM.cdUnidadeGestora         ug, " & _
			"       SEM.nrEmpenho                nrEmpenho, " & _
			"       SEM.dtAnoEmissao             dtAnoEmissao, " & _
			"       SEM.nrSequenciaSubempenho    nrSubEmpenho, " & _
			"       VEM.vlEmpenhado              vlSubEmpenho," & _
			"       QHP.dsHistoricoRelato        dsHistorico, " & _
			"       SEM.dtEmissaoSubempenho      dtEmissaoSubempenho" & _
			("  FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MV ") & _
			(" INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.SUBEMPENHO SEM ON MV.cdUnidadeGestora = SEM.cdUnidadeGestora ") & _
			"                                                                           AND MV.nrEmpenho = SEM.nrEmpenho " & _
			"                                                                           AND MV.dtAnoEmissao = SEM.dtAnoEmissao " & _
			"                                                                           AND MV.nrSequenciaSubempenho = SEM.nrSequenciaSubempenho " & _
			(" INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.VALORESEMPENHO VEM ON SEM.cdUnidadeGestora = VEM.cdUnidadeGestora ") & _
			"                                                                               AND SEM.nrEmpenho = VEM.nrEmpenho " & _
			"                                                                               AND SEM.dtAnoEmissao = VEM.dtAnoEmissao " & _
			"                                                                               AND SEM.nrSequenciaSubempenho = VEM.nrSequenciaSubempenho " & _
			(" INNER Join " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao QHP ON MV.cdHistoricoPadrao = QHP.cdHistoricoPadrao ") & _
			" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.CODIGO_UNIDADE_GESTORA = MV.cdUnidadeGestora " & _
			"                                            AND E.NUMERO_SEQUENCIA = MV.nrSequencia " & _
			String.Format("                                           AND E.CODIGO_ASSUNTO = {0} ", CInt(ESfingeConstantes.enuAssuntoTCE.T100_Sub_empenho)) & _
			String.Format(" WHERE MV.nrSequencia = '{0}'", nrSequencia) & _
			String.Format(" AND MV.cdUnidadeGestora = {0}", ug))
	End Function

End Class
