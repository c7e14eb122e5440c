''' <summary>
''' Builds SQL text that sums vlDespesa for one PROCESSOLICITATORIO for each DESPESA, funding source
''' and application code, next to O.NmOrgao, economic category and unidade gestora columns. Each
''' funRetornaSQL overload goes through funRetornaSQLComum for the SELECT and base joins. The caller
''' then appends any extra joins, a WHERE on PL.PKID with optional filters, and the GROUP BY from
''' funRetornaGroupByComum, in that order, because SQL needs joins before WHERE and WHERE before
''' GROUP BY. GetSQLProcessoDespesa stands apart and reads stored ProcessoDespesa rows by their full
''' key.
''' </summary>
Public Class clsFD_SQL_ProcessoDespesa

	''' <summary>
	''' A parCdDespesa, parCdFonteRecurso or parCdAplicacao of 0 or below adds no condition for that
	''' column, while the exercise year is always applied.
	''' </summary>
	Public Shared Function funRetornaSQL(parData As Date,
										 parID_Processo As Integer,
										 parCdDespesa As Long,
										 parCdFonteRecurso As Long,
										 parCdAplicacao As Long,
										 parExercicio As Short) As String
		funRetornaSQL = funSQLProcessoDespesa(parData, parID_Processo, parCdDespesa, parCdFonteRecurso, parCdAplicacao, parExercicio)
	End Function

	Public Shared Function funRetornaSQL(parData As Date,
										 parID_Processo As Integer,
										 parExercicio As Short) As String
		funRetornaSQL = funSQLProcessoDespesa(parData, parID_Processo, 0, 0, 0, parExercicio)
	End Function

	''' <summary>
	''' The date and year come from dtAutorizacao and DtAnoContrato. Because zeros are passed, this
	''' entry point never adds an expense, funding or application filter, and so never adds the
	''' D.dtAno filter either.
	''' </summary>
	Public Shared Function funRetornaSQL(parDadosAutorizacao As typParamImpAutCompra2,
										 parID_Processo As Integer) As String
		funRetornaSQL = funSQLProcessoDespesaAutorizacao(parDadosAutorizacao,
														 parID_Processo,
														 0,
														 0,
														 0)
	End Function

	Private Shared Function funSQLProcessoDespesa(parData As Date,
													        parID_Processo As Integer,
													        parCdDespesa As Long,
													        parCdFonteRecurso As Long,
													        parCdAplicacao As Long,
													        parExercicio As Short) As String

		Dim varSQL As String

		varSQL = funRetornaSQLComum(parData, parID_Processo, parExercicio)

		' The WHERE starts here because funRetornaSQLComum ends with joins only, and every later
		' condition begins with AND.
		varSQL = varSQL & " WHERE PL.PKID = " & parID_Processo

		If parCdDespesa > 0 Then
			varSQL = varSQL &
					 " 	AND D.cdDespesa = " & parCdDespesa
		End If

		' This filter is unconditional, so expenses of other D.dtAno years never enter the sum
		' even when no optional filter is set.
		varSQL = varSQL &
				 " 	AND D.dtAno = " & parExercicio

		If parCdFonteRecurso > 0 Then
			varSQL = varSQL &
					 " 	AND FR.cdFonteRecurso = " & parCdFonteRecurso
		End If

		If parCdAplicacao > 0 Then
			varSQL = varSQL &
					 " 	AND CA.cdAplicacao = " & parCdAplicacao
		End If

		varSQL = varSQL & funRetornaGroupByComum()
		funSQLProcessoDespesa = varSQL

	End Function

	''' <summary>
	''' This list must hold every non-aggregated column of the shared SELECT. dsDespesa is covered
	''' by grouping O.NmOrgao and CE.dsCategoriaEconomica, and the padded unit code by
	''' D.cdUnidadeGestora. A SELECT column added without its entry here makes the query fail.
	''' </summary>
	Private Shared Function funRetornaGroupByComum() As String

		funRetornaGroupByComum = _
			" GROUP BY PL.dtAnoProcesso " &
			  	" 	,PL.cdTipoProcesso " &
			  	" 	,PL.nrProcesso " &
			  	" 	,D.cdDespesa " &
			  	" 	,D.cdFonteRecurso " &
			  	" 	,O.NmOrgao " &
			  	" 	,CE.dsCategoriaEconomica " &
			  	" 	,D.cdAplicacao " &
			  	" 	,D.dtAno " &
			  	" 	,D.cdUnidadeGestora " &
			  	" 	,UG.dsUnidadeGestora "

	End Function

	''' <summary>
	''' Emits the SELECT and joins but no WHERE. Loading clsProcessoLicitatorioReduzido runs a
	''' database query, and it supplies only the type and modality codes that pick the vlDespesa
	''' formula and the pricing join.
	''' </summary>
	Private Shared Function funRetornaSQLComum(parData As Date,
													         parID_Processo As Integer,
													         parExercicio As Short) As String

		Dim varSQL As String

		varSQL = ""
		Dim varProcessoLicitatorioReduzido As clsProcessoLicitatorioReduzido

		varProcessoLicitatorioReduzido = New clsProcessoLicitatorioReduzido(parID_Processo)

		varSQL = varSQL &
					" SELECT PL.dtAnoProcesso " &
					" 	,PL.cdTipoProcesso " &
					" 	,PL.nrProcesso " &
					" 	,D.cdDespesa " &
					" 	,D.cdFonteRecurso " &
					" 	,O.NmOrgao + ' - ' + CE.dsCategoriaEconomica AS dsDespesa "

		' The same test is repeated further down with the same arguments, and both must agree:
		' this branch reads the IO alias and the other reads CP, and each alias exists only
		' through its matching join.
		If Global.AS.Comum.clsTipoProcessoService.IsChamamentoPublicoCredenciamento(varProcessoLicitatorioReduzido.CodigoTipoProcesso,
																			 varProcessoLicitatorioReduzido.CodigoTipoModalidade) Then

			' The CastAsDecMultiplyRound expression over IC_IDO.VALOR and IO.vlCotacaoItem is
			' divided by IC_IO.VALOR_UNITARIO and rounded per row before summing. If that
			' expression yields 500 and the unit price is 3, the row adds 166.67.
			varSQL = varSQL &
					 " 	,SUM(ROUND(" & Global.AS.Comum.clsSQL.CastAsDecMultiplyRound("IC_IDO.VALOR", "IO.vlCotacaoItem", 2) & " / " &
										"IC_IO.VALOR_UNITARIO, 2" &
								     ")) AS vlDespesa "
		Else

			' Items of type Quantidade add the expression over IC_IDO.QUANTIDADE and
			' CP.vlCotacaoProposta directly. Every other execution type divides the value-based
			' expression by IC_IO.VALOR_UNITARIO and rounds to two places.
			varSQL = varSQL &
					 " 	,SUM(CASE TE.CODIGO " &
					 " 			WHEN " & enuTipoExecucaoItem.Quantidade &
					 " 				THEN " & Global.AS.Comum.clsSQL.CastAsDecMultiplyRound("IC_IDO.QUANTIDADE", "CP.vlCotacaoProposta", 2) &
					 " 			ELSE ROUND(" & Global.AS.Comum.clsSQL.CastAsDecMultiplyRound("IC_IDO.VALOR", "CP.vlCotacaoProposta", 2) & " / " &
												"IC_IO.VALOR_UNITARIO, 2) " &
					 " 			END) AS vlDespesa "

		End If

		' The unit code is padded to four characters, so 7 becomes 0007 and 12345 keeps only 2345.
		' The UNIDADEGESTORA join takes the latest year not after parExercicio: with years 3, 4
		' and 6 and an exercise of 5, year 4 is joined, and a unit with no such year drops the
		' row. IC_IO is whatever RetornaSqlUltimaOcorrenciaItem_OTIMIZADO returns for IC_I.id and
		' parData. The IC_IDO subquery keeps, for each item-expense link, the occurrence with the
		' latest DATA on or before parData, taking the highest ID on ties; links with no such
		' occurrence drop out.
		varSQL = varSQL &
			  	" 	,D.cdAplicacao " &
				" 	,D.dtAno AS dtAnoExercicio " &
				" 	,RIGHT('0000' + CAST(D.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora " &
				" 	,UG.dsUnidadeGestora " &
					" FROM INSCON_DESPESA IC_D " &
					" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IC_D.ID_PROCESSOLICITATORIO " &
					" INNER JOIN DESPESA D ON D.ID = IC_D.ID_DESPESA " &
					" INNER JOIN UNIDADEGESTORA UG ON D.cdUnidadeGestora = UG.cdUnidadeGestora " &
					" 	AND UG.dtAno = ( " &
					" 		SELECT MAX(UG2.DTANO) r " &
					" 		FROM UNIDADEGESTORA UG2 " &
					" 		WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora " &
					" 			AND UG2.dtAno <= " & parExercicio &
					" 		) " &
					" INNER JOIN ORGAO O ON ( " &
					" 		O.dtAno = D.dtAno " &
					" 		AND O.cdOrgaoReduzido = D.cdOrgaoReduzido " &
					" 		) " &
					" INNER JOIN CATEGORIAECONOMICA CE ON ( " &
					" 		CE.dtAno = D.dtAno " &
					" 		AND CE.cdCategoriaEconomica = D.cdCategoriaEconomica " &
					" 		) " &
					" INNER JOIN INSCON_ITEM IC_I ON (IC_I.ID_PROCESSOLICITATORIO = PL.PKID) " &
					String.Format(" {0} as IC_IO ", clsINSCON_RepItem.RetornaSqlUltimaOcorrenciaItem_OTIMIZADO("IC_I.id", parData)) &
					" INNER JOIN TIPO_EXECUCAO TE ON (TE.ID = IC_I.ID_TIPO_EXECUCAO) " &
					" INNER JOIN INSCON_ITEM_DESPESA IC_ID ON ( " &
					" 		IC_ID.ID_INSCON_ITEM = IC_I.ID " &
					" 		AND IC_ID.ID_INSCON_DESPESA = IC_D.ID " &
					" 		) " &
					" INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IC_IDO ON ( " &
					" 		IC_IDO.ID_INSCON_ITEM_DESPESA = IC_ID.ID " &
					" 		AND IC_IDO.ID = ( " &
					" 			SELECT TOP 1 IC_IDO2.ID " &
					" 			FROM INSCON_ITEM_DESPESA_OCORRENCIA IC_IDO2 " &
					" 			WHERE IC_IDO2.ID_INSCON_ITEM_DESPESA = IC_IDO.ID_INSCON_ITEM_DESPESA " &
					" 				AND IC_IDO2.DATA <= " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(parData.ToString, CType(3, SULibrary.enuContainerDataType), False) &
					" 			ORDER BY IC_IDO2.DATA DESC " &
					" 				,IC_IDO2.ID DESC " &
					" 			) " &
					" 		) "

		If Global.AS.Comum.clsTipoProcessoService.IsChamamentoPublicoCredenciamento(varProcessoLicitatorioReduzido.CodigoTipoProcesso, varProcessoLicitatorioReduzido.CodigoTipoModalidade) Then

			varSQL = varSQL &
				  	 " INNER JOIN ITEMOBJETO IO ON ( " &
				   	 " 		IO.ID_PROCESSOLICITATORIO = IC_I.ID_PROCESSOLICITATORIO " &
				   	 " 		AND IO.Lote = IC_I.NUMERO_LOTE " &
				  	 " 		AND IO.nrItem = IC_I.NUMERO_ITEM " &
				  	 " 		) "
		Else

			' Joins the pricing row with classification 1 for the same lot and item, narrowed to
			' the CP.Ordem that BuscaOrdem returns for this process and date.
			varSQL = varSQL &
					 " INNER JOIN CLASSIFICACAOPROPOSTA CP ON ( " &
					 " 		CP.FK_PROCESSO_LICITATORIO = IC_I.ID_PROCESSOLICITATORIO " &
					 " 		AND CP.Lote = IC_I.NUMERO_LOTE " &
					 " 		AND CP.nrItem = IC_I.NUMERO_ITEM " &
					 " 		AND CP.nrClassificacao = 1 " &
					 " 		) " &
					 " AND CP.Ordem = " & BuscaOrdem(parID_Processo, 0, parData)

		End If

		' FR and CA are joined so callers can filter on FR.cdFonteRecurso and CA.cdAplicacao; the
		' SELECT reads neither.
		varSQL = varSQL &
					" INNER JOIN FONTERECURSO FR ON FR.ID = IC_D.ID_FONTERECURSO  " &
					" INNER JOIN CODIGOAPLICACAO CA ON CA.ID = IC_D.ID_CODIGOAPLICACAO "

		funRetornaSQLComum = varSQL

	End Function

	Private Shared Function funSQLProcessoDespesaAutorizacao(parDadosAutorizacao As typParamImpAutCompra2,
															 parID_Processo As Integer,
															 parCdDespesa As Long,
															 parCdFonteRecurso As Long,
															 parCdAplicacao As Long) As String

		Dim varSQL As String

		varSQL = funRetornaSQLComum(parDadosAutorizacao.dtAutorizacao, parID_Processo, parDadosAutorizacao.DtAnoContrato)

		' These joins must sit between the shared joins and the WHERE, and the ICE.cd_ug condition
		' relies on the UG alias defined in funRetornaSQLComum.
		varSQL = varSQL &
					" INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE ON ICE.nr_instrumento_contratual = " & parDadosAutorizacao.NrContrato &
					" 	AND ICE.dt_ano_instrumento_contratual =  " & parDadosAutorizacao.DtAnoContrato &
					" 	AND ICE.tp_instrumento_contratual = 3" &
					" 	AND ICE.cd_ug = UG.cdUnidadeGestora " &
					" INNER JOIN PEDIDO_EMPENHO E ON E.NUMERO = ICE.NR_EMPENHO " &
					" 	AND E.ANO = ICE.DT_ANO_EMPENHO " &
					" INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID_PEDIDO_EMPENHO = E.ID " &
					" WHERE PL.PKID = " & parID_Processo

		If parCdDespesa > 0 Then
			varSQL = varSQL &
						" 	AND D.cdDespesa = " & parCdDespesa
			' Here the year filter is added only together with the expense filter, unlike in
			' funSQLProcessoDespesa.
			varSQL = varSQL &
						" 	AND D.dtAno = " & parDadosAutorizacao.DtAnoContrato
		End If

		If parCdFonteRecurso > 0 Then
			varSQL = varSQL &
					 " 	AND FR.cdFonteRecurso = " & parCdFonteRecurso
		End If

		If parCdAplicacao > 0 Then
			varSQL = varSQL &
					 " 	AND CA.cdAplicacao = " & parCdAplicacao
		End If

		varSQL = varSQL & funRetornaGroupByComum()

		funSQLProcessoDespesaAutorizacao = varSQL

	End Function
	''' <summary>
	''' All seven key values are always applied. The description subquery takes the UNIDADEGESTORA
	''' name of the latest year not after PD.dtAnoProcesso, or NULL when none exists, and the code
	''' is padded to four characters as in the aggregate query.
	''' </summary>
	Public Shared Function GetSQLProcessoDespesa(dtAnoProcesso As Integer, nrProcesso As Integer, cdTipoProcesso As Integer, cdDespesa As Integer, cdFonteRecurso As Integer, cdAplicacao As Integer, dtAnoExercicio As Integer) As String
		Dim varSql As New System.Text.StringBuilder

		varSql.AppendLine("SELECT PD.*,")
		varSql.AppendLine("  RIGHT('0000' + CAST(D.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora,")
		varSql.AppendLine("  (select TOP 1 dsUnidadeGestora")
		varSql.AppendLine("   from UNIDADEGESTORA")
		varSql.AppendLine("   where cdUnidadeGestora = D.cdUnidadeGestora")
		varSql.AppendLine("     and dtAno <= PD.dtAnoProcesso")
		varSql.AppendLine("   order by dtAno DESC) as dsUnidadeGestora")
		varSql.AppendLine("FROM ProcessoDespesa PD")
		varSql.AppendLine("INNER JOIN DESPESA D")
		varSql.AppendLine("   ON D.cdDespesa = PD.cdDespesa")
		varSql.AppendLine("  AND D.dtAno = PD.dtAnoExercicio")
		varSql.AppendLine(String.Format("WHERE PD.dtAnoProcesso = {0}", dtAnoProcesso))
		varSql.AppendLine(String.Format("  AND PD.nrProcesso = {0}", nrProcesso))
		varSql.AppendLine(String.Format("  AND PD.cdTipoProcesso = {0}", cdTipoProcesso))
		varSql.AppendLine(String.Format("  AND PD.cdDespesa = {0}", cdDespesa))
		varSql.AppendLine(String.Format("  AND PD.cdFonteRecurso = {0}", cdFonteRecurso))
		varSql.AppendLine(String.Format("  AND PD.cdAplicacao = {0}", cdAplicacao))
		varSql.AppendLine(String.Format("  AND PD.dtAnoExercicio = {0}", dtAnoExercicio))
		Return varSql.ToString

	End Function

End Class
