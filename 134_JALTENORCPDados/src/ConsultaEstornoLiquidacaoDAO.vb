' Lists and details movements of types 441, 444 and 825 that are reported under subject
' T101_Estornos_de_liquidacao. RetornaListaEvento runs the SQL from RetornaSQLEstornoLiquidacao
' and turns each row into an event through ConsultasComunsDAO.RetornaEvento.
' RetornaInfoEstornoLiquidacao runs the SQL from RetornaInfoQueryEstornoLiquidacao for one key.
' Both queries merge all movements with the same year, commitment, sub-commitment, unit and
' movement date into one row that carries the highest nrSequencia. That sequence is what the join
' to VW_FENRETEC_REGESFINGE_ULT_OCORRE matches on.
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports Torravo.CP
Imports Torravo.CP.modConstantesGerais
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class ConsultaEstornoLiquidacaoDAO

	Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)

		Dim rsL As DAORecordset
		Dim cntL As SULibrary.clsContainer
		Dim ListaEventoEsfinge As New List(Of Evento)

		' A failed query returns Nothing, not an empty list. A successful query with no rows falls
		' through and returns an empty list.
		If Not supConsultaSQL(RetornaSQLEstornoLiquidacao(filtros, filtroSecundarios), 512, glbDataBaseIAODBC, rsL) Then Return Nothing

		cntL = New SULibrary.clsContainer : cntL.LoadFromRecordset(rsL, False)

		While (Not cntL.EOF())

			' The last argument is True for any nonzero UG filter, including 9999, which the SQL
			' treats as every unit with idPrestacaoContas = 1.
			ListaEventoEsfinge.Add(ConsultasComunsDAO.RetornaEvento(cntL, ESfingeConstantes.enuAssuntoTCE.T101_Estornos_de_liquidacao, (filtros.UG <> 0)))

			cntL.MoveNext()

		End While
		Return ListaEventoEsfinge
	End Function

	Private Function RetornaSQLEstornoLiquidacao(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String

		Dim strSQL As New AutoStringBuilder
		strSQL = "SELECT MV.dtAnoEmissao "
		strSQL &= "      ,MV.nrEmpenho "
		strSQL &= "      ,MV.nrSequenciaSubempenho "
		strSQL &= "      ,MV.cdUnidadeGestora "
		strSQL &= "      ,MV.nrSequencia "
		' The trailing comma leaves the select list open, so RetornaSQLComumEventos(False) has to
		' continue it before the FROM below.
		strSQL &= "      ,MV.dtMovimento, "

		strSQL &= ConsultasComunsDAO.RetornaSQLComumEventos(False)

		strSQL &= "  FROM (SELECT MV.dtAnoEmissao "
		strSQL &= "              ,MV.nrEmpenho "
		strSQL &= "              ,MV.nrSequenciaSubempenho "
		strSQL &= "              ,MV.cdUnidadeGestora "
		' Movements 1201 and 1207 for the same sub-commitment on the same day become one row with
		' nrSequencia 1207. That maximum is the sequence later matched against the registry view.
		strSQL &= "              ,MAX(MV.nrSequencia) nrSequencia "
		strSQL &= "              ,MV.dtMovimento "
		strSQL &= String.Format("         FROM {0}CPE{1}.dbo.MOVIMENTO MV ", glbPrefixoSql, glbExercicio)
		strSQL &= String.Format("        INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ON MV.cdUnidadeGestora = UG.cdUnidadeGestora ", glbPrefixoSql, glbExercicio)
		strSQL &= String.Format("        WHERE MV.dtMovimento BETWEEN {0} AND {1} ", [AS].Comum.clsSQL.DataToSQL(filtros.DataInicial), [AS].Comum.clsSQL.DataToSQL(filtros.DataFinal))
		strSQL &= "           AND MV.dtAnoEmissao = " & glbExercicio
		' A UG of 9999 keeps every unit flagged idPrestacaoContas = 1. Any other value, for
		' example 12, appends " AND MV.cdUnidadeGestora = 12".
		If filtros.UG = 9999 Then
			strSQL &= " AND UG.idPrestacaoContas = 1 "
		Else
			strSQL &= " AND MV.cdUnidadeGestora = " & filtros.UG
		End If
		strSQL &= "           AND MV.cdTipoMovimento IN (441, 444, 825)"
		strSQL &= "           AND MV.idEmpenho = 1"
		' The secondary filters land in the inner WHERE, before GROUP BY. They therefore remove
		' individual movements before the maximum sequence is chosen.
		strSQL &= filtroSecundarios.fugRetornaSQLFiltroFundamentoLegal("MV", "ID_FUNDAMENTO_LEGAL")
		strSQL &= filtroSecundarios.fugRetornaSQLFiltro("MV", CType(0, GARMETIX.Financeira.Dominio.TipoConsultaFiltro))
		strSQL &= "         GROUP BY MV.dtAnoEmissao "
		strSQL &= "                 ,MV.nrEmpenho "
		strSQL &= "                 ,MV.nrSequenciaSubempenho "
		strSQL &= "                 ,MV.cdUnidadeGestora "
		strSQL &= "                 ,MV.dtMovimento ) MV "

		' These clauses come after the subquery is closed, so they see only the grouped rows.
		strSQL &= ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ESfingeConstantes.enuAssuntoTCE.T101_Estornos_de_liquidacao)

		strSQL &= ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.T101_Estornos_de_liquidacao)

		strSQL &= " ORDER BY MV.cdUnidadeGestora "
		strSQL &= "         ,MV.dtAnoEmissao "
		strSQL &= "         ,MV.nrEmpenho "
		strSQL &= "         ,MV.dtMovimento "


		Return strSQL.ToString

	End Function


	Public Function RetornaInfoEstornoLiquidacao(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As DateTime, Optional isCancelamento As Boolean = False) As ESfingeInfoEstornoLiquidacao

		Return supEnumeraSQL(Of ESfingeInfoEstornoLiquidacao)(RetornaInfoQueryEstornoLiquidacao(ug, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, dtMovimento), 512, glbDataBaseIAODBC).FirstOrDefault

	End Function

	''' <summary>
	''' Builds a three-level query. The innermost level selects the movements for the exact key and
	''' works out each one's liquidation date. The middle level merges them into one row. The outer
	''' level attaches the latest registry record through a LEFT JOIN, which leaves the CODIGO_
	''' columns NULL when no record exists.
	''' </summary>
	Private Function RetornaInfoQueryEstornoLiquidacao(ug As Integer, dtAnoEmissao As Integer, nrEmpenho As String, nrSequenciaSubempenho As Short, dtMovimento As DateTime) As String

		Dim strSQL As New AutoStringBuilder
		' For type 825, the liquidation date is found by following nrSequenciaSistema three times
		' (MV to Mov2 to Mov1 to Mov) and taking Mov's date. For 441 and 444, one hop from
		' MV.nrSequenciaSistema is enough. Grouping keeps the MAX sequence, the SUM of vlMovimento
		' and the MIN liquidation date, so movements of 100 and 50 give vlEstornoLiquidacao 150.
		' Single quotes in nrEmpenho are doubled before embedding.
		strSQL = CType("SELECT E.CODIGO_REGISTRO_INFO ", AutoStringBuilder) & _
			"      ,E.CODIGO_CONTROLE_RETORNO " & _
			"      ,MV.cdUnidadeGestora      ug " & _
			"      ,MV.nrEmpenho             nrEmpenho " & _
			"      ,MV.NrSequenciaSubempenho nrSubempenho " & _
			"      ,MV.dtAnoEmissao          dtAnoEmissao " & _
			"      ,MV.dtLiquidacao          dtLiquidacao " & _
			"      ,MV.dtMovimento           dtEstorno" & _
			"      ,MV.Valor                 vlEstornoLiquidacao" & _
			"  FROM ( " & _
			"        SELECT MAX(MV.nrSequencia) AS nrSequencia " & _
			"              ,MV.dtAnoEmissao " & _
			"              ,MV.nrEmpenho " & _
			"              ,MV.NrSequenciaSubempenho " & _
			"              ,MV.cdUnidadeGestora " & _
			"              ,MV.dtMovimento " & _
			"              ,SUM(MV.Valor) AS Valor " & _
			"              ,MIN(MV.dtLiquidacao) AS dtLiquidacao " & _
			"          FROM ( " & _
			"                SELECT MV.nrSequencia " & _
			"                      ,MV.dtAnoEmissao " & _
			"                      ,MV.nrEmpenho " & _
			"                      ,MV.NrSequenciaSubempenho " & _
			"                      ,MV.cdUnidadeGestora " & _
			"                      ,MV.dtMovimento " & _
			"                      ,MV.vlMovimento AS Valor " & _
			"                      ,CASE WHEN cdTipoMovimento = 825" & _
			String.Format("                          THEN (SELECT TOP 1 dtMovimento FROM {0}CPE{1}.dbo.Movimento AS Mov ", glbPrefixoSql, glbExercicio) & _
			"                                    WHERE Mov.nrSequencia = " & _
			String.Format("                                  (SELECT TOP 1 nrSequenciaSistema  FROM {0}CPE{1}.dbo.Movimento AS Mov1 ", glbPrefixoSql, glbExercicio) & _
			"                                          WHERE mov1.nrSequencia = " & _
			String.Format("                                            (SELECT TOP 1 nrSequenciaSistema  FROM {0}CPE{1}.dbo.Movimento AS Mov2 ", glbPrefixoSql, glbExercicio) & _
			"                                                  WHERE MV.cdUnidadeGestora = Mov2.cdUnidadeGestora " & _
			"                                                  And MV.nrSequenciaSistema = Mov2.nrSequencia" & _
			"                                                  And MV.dtAnoEmissao = Mov2.dtAnoEmissao " & _
			"                                                  And MV.nrEmpenho = Mov2.nrEmpenho ) " & _
			"                                    And MV.cdUnidadeGestora = Mov1.cdUnidadeGestora " & _
			"                                    And MV.dtAnoEmissao = Mov1.dtAnoEmissao And MV.nrEmpenho = Mov1.nrEmpenho) " & _
			"                                    And MV.cdUnidadeGestora = Mov.cdUnidadeGestora) " & _
			String.Format("                          ELSE (Select TOP 1 dtMovimento  FROM {0}CPE{1}.dbo.Movimento As Mov ", glbPrefixoSql, glbExercicio) & _
			"                                    WHERE MV.cdUnidadeGestora = Mov.cdUnidadeGestora " & _
			"                                    And MV.nrSequenciaSistema = Mov.nrSequencia" & _
			"                                    And MV.dtAnoEmissao = Mov.dtAnoEmissao " & _
			"                                    And MV.nrEmpenho = Mov.nrEmpenho )" & _
			"                           End As dtLiquidacao" & _
			String.Format("                 FROM {0}CPE{1}.dbo.MOVIMENTO MV ", glbPrefixoSql, glbExercicio) & _
			"                 WHERE MV.idEmpenho = 1" & _
			String.Format("                  AND MV.dtAnoEmissao = {0}", dtAnoEmissao) & _
			String.Format("                  AND MV.nrEmpenho = '{0}'", Replace(nrEmpenho, "'", "''")) & _
			String.Format("                  AND MV.nrSequenciaSubempenho = {0}", nrSequenciaSubempenho) & _
			String.Format("                  AND MV.dtMovimento = {0}", funSQLAjustaData_SQLSemConversao(dtMovimento)) & _
			String.Format("                  AND MV.cdUnidadeGestora = {0}", ug) & _
			"                   AND MV.cdTipoMovimento IN (441,444,825)" & _
			"               ) MV " & _
			"         GROUP BY MV.dtAnoEmissao " & _
			"                 ,MV.nrEmpenho " & _
			"                 ,MV.NrSequenciaSubempenho " & _
			"                 ,MV.cdUnidadeGestora " & _
			"                 ,MV.dtMovimento " & _
			"       ) MV " & _
			"  LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.CODIGO_UNIDADE_GESTORA = MV.cdUnidadeGestora " & _
			"                                            AND E.NUMERO_SEQUENCIA = MV.nrSequencia " & _
			String.Format("                                           AND E.CODIGO_ASSUNTO = {0}", CInt(enuAssuntoTCE.T101_Estornos_de_liquidacao))
		Return CStr(strSQL)


	End Function


End Class
