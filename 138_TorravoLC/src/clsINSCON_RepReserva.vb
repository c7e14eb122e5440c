' Builds SQL text over the reservation tables of a bidding process (INSCON_RESERVA and its
' occurrences, expenses, commitment requests and integration movements), runs it, and turns the
' rows into clsINSCON_ObjReserva lists or yes/no answers. The public list methods pick a builder,
' either the normal-process one or the price-registration requisition one. They run it through
' clsSQL.ConsultaSqlPadrao and map each row through _retornaObjDespesa. The builders are stitched
' together from private fragments that expect aliases such as IC_D, IC_R, IC_RO, RESERVA, ESTORNO,
' PE, PED, MCP and RSCP to be set up earlier in the same statement, so the order in which
' fragments are appended matters. The Existe* functions reuse the TOP 1 "resumido" builders, add
' one more AND condition and only ask whether any row comes back.
Imports [AS].Comum

''' <summary>
''' All members are Shared and no fields exist, so each method builds its result from its arguments
''' and the database alone.
''' </summary>
Public Class clsINSCON_RepReserva

#Region "Public"

	''' <summary>
	''' Reads SOLICITACAO rows of process pIdProcesso that still have nrEmpenho = 0 and inStatus =
	''' 1. Each row is joined to its expense, organ, economic category and management unit. The
	''' first-type integration movement (idTipoLancamento = 1) is left-joined only when no other
	''' movement points back to it through ID_MOVIMENTO_ORIGEM. Each row then becomes one
	''' reservation object.
	''' </summary>
	Public Shared Function MontaListaReservaRecursoFaseInternaProcesso(pIdProcesso As Integer, pAnoExercicio As Short, Optional pDtAnoDespesa As Short = 0, Optional pCdDespesa As Integer = 0) As List(Of clsINSCON_ObjReserva)

		Dim oResultado As New List(Of clsINSCON_ObjReserva)

		Dim sSql As String
		Dim rs As VBLibrary.DAORecordset

		sSql = String.Empty

		' The UNIDADEGESTORA subquery picks the latest description year not after pAnoExercicio.
		' With rows for 2019 and 2022 and pAnoExercicio 2023 it picks 2022, and with pAnoExercicio
		' 2021 it picks 2019. If the unit has no year at or below pAnoExercicio, the inner join
		' drops the whole solicitation row.
		sSql = "	SELECT S.cdDespesa, " &
				"		   S.cdFonteRecurso, " &
				"		   S.cdAplicacao, " &
				"		   D.cdUnidadeGestora, " &
				"	       UG.dsUnidadeGestora AS dsUnidadeGestora, " &
				"		   D.dtAno, " &
				"		   O.cdOrgaoReduzido, " &
				"        O.NmOrgao + ' - ' + CE.dsCategoriaEconomica AS dsComposicaoDespesa, " &
				"        O.NmOrgao AS nmOrgao, " &
				"		   S.nrSolicitacao, " &
				"		   S.dtSolicitacao, " &
				"		   S.vlReservado, " &
				"		   COALESCE(MCP.NrReservaSaldoCP,0) AS NrReservaSaldoCP, " &
				"		   MCP.ID AS ID_MCP " &
				"	FROM SOLICITACAO S " &
				"	INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = S.ID_PROCESSOLICITATORIO	" &
				"	INNER JOIN DESPESA D ON D.cdDespesa = S.cdDespesa " &
				"	                    AND D.dtAno = S.dtAnoExercicio " &
				"	INNER JOIN ORGAO O ON (O.dtAno = D.dtAno " &
				"	                   AND O.cdOrgaoReduzido = D.cdOrgaoReduzido) " &
				"	INNER JOIN CATEGORIAECONOMICA CE ON (CE.dtAno = D.dtAno " &
				"	                                 AND CE.cdCategoriaEconomica = D.cdCategoriaEconomica) " &
				"	INNER JOIN UNIDADEGESTORA UG ON(UG.cdUnidadeGestora = D.cdUnidadeGestora " &
				"	                            AND UG.dtAno = (SELECT MAX(UG2.dtAno) " &
				"	                                            FROM UNIDADEGESTORA UG2 " &
				"	                                            WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora " &
				"	                                              AND UG2.dtAno <= " & pAnoExercicio & "))" &
				"	LEFT JOIN MOVIMENTOINTEGRACAOLCCP MCP ON MCP.dtAnoProcesso = S.dtAnoProcesso " &
				"	                                     AND MCP.cdTipoProcesso <> 99 " &
				"	                                     AND MCP.nrProcesso = S.nrProcesso " &
				"	                                     AND YEAR(MCP.dtMovimento) = S.dtAnoExercicio " &
				"	                                     AND MCP.cdDespesa = S.cdDespesa " &
				"	                                     AND MCP.cdFonteRecurso = S.cdFonteRecurso " &
				"	                                     AND MCP.cdAplicacao = S.cdAplicacao " &
				"	                                     AND MCP.idTipoLancamento = 1 " &
				"	                                     AND NOT EXISTS ( SELECT ID MCP2 FROM MOVIMENTOINTEGRACAOLCCP MCP2 WHERE ID_MOVIMENTO_ORIGEM = MCP.ID)" &
				"	 WHERE PL.PKID = " & pIdProcesso &
				"	   AND S.nrEmpenho = 0" &
				"	   AND S.inStatus = 1 "

		' When funCPintegrado reports true for the year, rows whose MCP left join found nothing
		' are discarded, so the LEFT JOIN then behaves like an inner join.
		If funCPintegrado(pAnoExercicio, True) Then
			sSql &= "	   AND MCP.ID IS NOT NULL"
		End If

		' Both values must be positive for the expense filter to apply. Passing only one of them
		' (the other left at the default 0) leaves the query unfiltered by expense.
		If pDtAnoDespesa > 0 AndAlso pCdDespesa > 0 Then
			sSql &= "    AND S.dtAnoExercicio = " & pDtAnoDespesa
			sSql &= "	   AND S.cdDespesa = " & pCdDespesa
		End If

		' A false result from ConsultaSqlPadrao returns the empty list created above, not Nothing,
		' so callers can iterate the result without a check.
		If Not Global.[AS].Comum.clsSQL.ConsultaSqlPadrao(sSql, rs, 0) Then
			Return oResultado
		End If

		' cdOrgaoReduzido goes through CShort before reaching the Integer parameter, so a value
		' outside the Short range raises an OverflowException here.
		Do Until rs.EOF

			Dim despesa As clsINSCON_ObjDespesa = _retornaObjDespesa(rs("cdDespesa").Value,
																	 rs("cdFonteRecurso").Value,
																	 rs("cdAplicacao").Value,
																	 rs("cdUnidadeGestora").Value,
																	 rs("dsUnidadeGestora").Value,
																	 rs("dtAno").Value,
																	 CShort(rs("cdOrgaoReduzido").Value),
																	 rs("nmOrgao").Value,
																	 rs("dsComposicaoDespesa").Value)

			' ID_MCP comes from a LEFT JOIN and can be NULL; it is passed to the constructor as
			' read, while NrReservaSaldoCP was already turned into 0 by COALESCE.
			oResultado.Add(New clsINSCON_ObjReserva(despesa, rs("nrSolicitacao").Value, rs("NrReservaSaldoCP").Value, rs("dtSolicitacao").Value, rs("vlReservado").Value, rs("ID_MCP").Value))
			rs.MoveNext()

		Loop

		rs.Close()


		Return oResultado
	End Function

	''' <summary>
	''' Returns, without running it, the SELECT that RetornaListaReservaRecurso executes for a
	''' normal (non price-registration) process. It gives one grouped row per expense, source and
	''' application of the process in pAnoExercicio. Each row carries its latest reservation,
	''' reserve and reversal occurrences, computed VALOR_TOTAL, balance columns and user permission
	''' flags. Each optional join (PUO, RSCP, CP, MVR) is added together with the columns that use
	''' it. Any non-aggregated column it brings in must also be added to the GROUP BY further down,
	''' or the statement fails.
	''' </summary>
	Public Shared Function MontaSQLReservaRecursoProcessoNormal(pIdProcessoLicitatorio As Integer, pCodigoTipoProcesso As Short, pCodigoTipoModalidade As Short, pDataHomologacao As Date, pAnoExercicio As Short, pIntegradoCP As Boolean, pNomeBancoCPE As String, pDataReservaRecurso As Date, pCodigoUsuario As Short, pControlaPermissaoUsuarioPorOrgao As Boolean, Optional pDescricaoSolicitacao As String = "") As String

		Dim sSql As String

		sSql = String.Empty

		' VALOR_TOTAL is a CASE. When the latest occurrence code is 13 and, for integrated setups,
		' the CP balance (reserve minus reversal minus write-off) is above zero, the
		' PROCESSODESPESA value is used. Example: 1000 - 200 - 300 = 500 > 0 takes vlDespesa,
		' while 1000 - 200 - 800 = 0 falls through to the item-based ELSE appended below.
		sSql &= "	SELECT COALESCE(IC_R.ID, 0) AS ID_RESERVA_RECURSO, " &
				"	       DE.cdUnidadeGestora AS CODIGO_UNIDADE_GESTORA, " &
				"	       UG.dsUnidadeGestora AS DESCRICAO_UNIDADE_GESTORA, " &
				"	       DE.dtAno AS ANO_DESPESA, " &
				"	       DE.cdDespesa AS CODIGO_DESPESA, " &
				"		   FR.cdFonteRecurso AS CODIGO_FONTE_RECURSO, " &
				"		   CA.cdAplicacao AS CODIGO_APLICACAO, " &
				"		   O.cdOrgaoReduzido AS CODIGO_ORGAO_REDUZIDO, " &
				"        O.NmOrgao + ' - ' + CE.dsCategoriaEconomica AS COMPOSICAO_DESPESA, " &
				"        O.NmOrgao AS NOME_ORGAO, " &
				"		   COALESCE(IC_R.NUMERO_RESERVA_CP, 0) AS NUMERO_RESERVA_CP, " &
				"		   COALESCE(IC_R.NUMERO_SOLICITACAO, 0) AS NUMERO_SOLICITACAO, " &
				"		   RESERVA.DATA AS DATA_RESERVA, " &
				"		   ESTORNO.DATA AS DATA_ESTORNO, " &
				"		   CASE WHEN IC_O.CODIGO = " & 13 & If(pIntegradoCP, " AND COALESCE(RSCP.vlReservaSaldo, 0) - COALESCE(RSCP.vlEstornoReserva, 0) - COALESCE(RSCP.vlBaixaReserva, 0) > 0 ", "") & " THEN " &
				"            COALESCE(PD.vlDespesa, 0) " &
				"        ELSE "
		' For the public-call/credentialing case the check on SUM(MVR.VL_REFERENCIA) is made for
		' the whole group. If any item of the expense has a reference value, every item is priced
		' by reference value, and items without one count as 0. Example: quantity 10 at reference
		' 2.50 gives 25.00, and with EMPENHADO 5.00 the total is 20.00.
		If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade) Then
			sSql &= "	CASE " &
					"		WHEN SUM(MVR.VL_REFERENCIA) > 0" &
					"			THEN SUM(ROUND(COALESCE(IC_IDO.QUANTIDADE, 0) * COALESCE(MVR.VL_REFERENCIA, 0), 2)) - COALESCE(EMP.EMPENHADO, 0)" &
					"		ELSE SUM(ROUND(COALESCE(IC_IDO.QUANTIDADE, 0) * COALESCE(IC_IO.VALOR_UNITARIO, 0), 2)) - COALESCE(EMP.EMPENHADO, 0)" &
					"		END"
		Else
			' For execution type code 1, the price is the first-classified proposal's
			' vlCotacaoProposta when PL.idConcessao = 0 and the item occurrence has no addition
			' row; otherwise it is the item occurrence's VALOR_UNITARIO. Other execution types use
			' the item-expense occurrence VALOR directly. Each product is rounded to 2 places
			' before summing. EMPENHADO is subtracted once per group, outside SUM. Example: 4 x
			' 12.50 + 30.00 - 20.00 = 60.00.
			sSql &= "        SUM(CASE TE.CODIGO WHEN " & 1 & " THEN " &
					"                ROUND(COALESCE(IC_IDO.QUANTIDADE, 0) * CASE WHEN PL.idConcessao = 0 AND AIO.ID IS NULL THEN CP.vlCotacaoProposta ELSE IC_IO.VALOR_UNITARIO END, 2) " &
					"            ELSE " &
					"                ROUND(COALESCE(IC_IDO.VALOR, 0), 2) " &
					"            END) - COALESCE(EMP.EMPENHADO, 0) "
		End If
		' Closes the outer CASE opened in the column list above. Both branches append exactly one
		' expression so that this END matches.
		sSql &= "        END AS VALOR_TOTAL, " &
				"	       COALESCE(RESERVA.VALOR, 0) AS VALOR_RESERVA, " &
				"	       COALESCE(ESTORNO.VALOR, 0) AS VALOR_ESTORNO, " &
				"		   COALESCE(MCP.ID, 0) AS ID_MOVIMENTO_INTEGRACAO_LC_CP, " &
				"		   IC_O.CODIGO AS CODIGO_OCORRENCIA_RESERVA_RECURSO, "

		' Both balance variants return the same three columns: VALOR_BAIXADO,
		' VALOR_TOTAL_PEDIDO_EMPENHO and SALDO_RESERVA_RECURSO. RetornaListaReservaRecurso reads
		' them by name. The fragments end without a comma, so one is appended here.
		If pIntegradoCP Then
			sSql &= _retornaSQlComunSaldoReservaRecursoCP() & ","
		Else
			sSql &= _retornaSQlComunSaldoReservaRecursoLCProcessoNormal() & ","
		End If

		' USUARIO_POSSUI_PERMISSAO_UG is 0 when the user has no PERMISSAOUSUARIOxUG row for the
		' unit. The organ flag is -1 (True when converted to Boolean in VB) when a USUARIOORGAO
		' row exists, and 0 otherwise. With organ control off it is -1 for every row.
		sSql &= "		   COALESCE(PUU.inPossuiPermissao, 0) AS USUARIO_POSSUI_PERMISSAO_UG, "

		If pControlaPermissaoUsuarioPorOrgao Then
			sSql &= "	   CASE COALESCE(PUO.cdOrgaoReduzido, 0) WHEN 0 THEN 0 ELSE -1 END AS USUARIO_POSSUI_PERMISSAO_ORGAO, "
		Else
			sSql &= "	   -1 AS USUARIO_POSSUI_PERMISSAO_ORGAO, "
		End If

		' These columns repeat values already selected, under the short names used by other
		' readers of this result set. Doubling apostrophes in pDescricaoSolicitacao keeps the
		' literal well formed: a'b becomes 'a''b'.
		sSql &= "	       DE.cdDespesa AS cdDespesa, " &
				"		   FR.cdFonteRecurso AS cdFonteRecurso, " &
				"		   COALESCE(IC_R.NUMERO_RESERVA_CP, 0) AS nrReservaSaldoCP, " &
				"		   COALESCE(IC_R.NUMERO_SOLICITACAO, 0) AS nrSolicitacao, " &
				"		   IC_RO.DATA AS dtSolicitacao, " &
				"        COALESCE(IC_RO.VALOR, 0) AS vlDespesa, " &
				"'" & Replace(pDescricaoSolicitacao, "'", "''") & "' AS dsSolicitacao "

		' Join order is required: the reservation fragment defines IC_R; the occurrence fragments
		' need IC_R; IC_O needs IC_RO from the latest-occurrence fragment.
		sSql &= "	FROM INSCON_DESPESA IC_D "
		sSql &= _retornaSQlComunReservaRecursoProcessoNormal()
		sSql &= _retornaSQlComunUltimaOcorrenciaReservaRecurso()
		sSql &= _retornaSQlComunUltimaOcorrenciaReserva()
		sSql &= _retornaSQlComunUltimaOcorrenciaEstornoReserva()
		sSql &= " LEFT JOIN INSCON_OCORRENCIA IC_O ON(IC_O.ID = IC_RO.ID_INSCON_OCORRENCIA) "

		sSql &= "	LEFT JOIN INSCON_ITEM IC_I ON(IC_I.ID_PROCESSOLICITATORIO = IC_D.ID_PROCESSOLICITATORIO) "

		' Item values are taken from the first item occurrence when the reserve date is before
		' homologation, and otherwise from the latest occurrence as of the reserve date. The
		' helper's text is aliased IC_IO, which AIO and the VALOR_TOTAL expressions reference.
		If pDataReservaRecurso < pDataHomologacao Then
			sSql &= String.Format(" {0} as IC_IO ", clsINSCON_RepItem.RetornaSqlPrimeiraOcorrenciaItem_OTIMIZADO("IC_I.id"))
		Else
			sSql &= String.Format(" {0} as IC_IO ", clsINSCON_RepItem.RetornaSqlUltimaOcorrenciaItem_OTIMIZADO("IC_I.id", pDataReservaRecurso))
		End If

		' Whether an AIO row exists switches the type-1 price between the proposal quotation and
		' the item occurrence unit value.
		sSql &= "	LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IC_IO.ID "
		sSql &= "	LEFT JOIN TIPO_EXECUCAO TE ON(TE.ID = IC_I.ID_TIPO_EXECUCAO) "

		' The same date rule picks the item-expense occurrence IC_IDO, whose QUANTIDADE and VALOR
		' feed VALOR_TOTAL.
		sSql &= "	LEFT JOIN INSCON_ITEM_DESPESA IC_ID ON(IC_ID.ID_INSCON_ITEM = IC_I.ID " &
				"	                                   AND IC_ID.ID_INSCON_DESPESA = IC_D.ID) "
		If pDataReservaRecurso < pDataHomologacao Then
			sSql &= String.Format(" {0} as IC_IDO ", clsINSCON_RepItemDespesa.RetornaSqlPrimeiraOcorrenciaItemDespesa_OTIMIZADO("IC_ID.ID"))
		Else
			sSql &= String.Format(" {0} as IC_IDO ", clsINSCON_RepItemDespesa.RetornaSqlUltimaOcorrenciaItemDespesa_OTIMIZADO("IC_ID.ID", pDataReservaRecurso))
		End If


		' MCP is reached through the movement recorded on the latest occurrence. It is kept only
		' if no movement names it as origin. It is also dropped if there is a type-2 commitment
		' request (PET.CODIGO 2) whose linked reservation has the same year, management unit and
		' CP reservation number. When MCP is dropped, ID_MOVIMENTO_INTEGRACAO_LC_CP becomes 0.
		sSql &=
				"	INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = IC_D.ID_PROCESSOLICITATORIO) " &
				"	INNER JOIN DESPESA DE ON(DE.ID = IC_D.ID_DESPESA) " &
				"	LEFT JOIN FONTERECURSO FR ON(FR.ID = IC_D.ID_FONTERECURSO) " &
				"	LEFT JOIN CODIGOAPLICACAO CA ON(CA.ID = IC_D.ID_CODIGOAPLICACAO) " &
				"	LEFT JOIN MOVIMENTOINTEGRACAOLCCP MCP ON (MCP.ID = IC_RO.ID_MOVIMENTOINTEGRACAOLCCP" &
				"                                      AND NOT EXISTS(SELECT ID FROM MOVIMENTOINTEGRACAOLCCP WHERE ID_MOVIMENTO_ORIGEM = MCP.ID)" &
				"	                                     AND NOT EXISTS(SELECT PED.ID " &
				"	                                                    FROM PEDIDO_EMPENHO_DESPESA PED " &
				"	                                                    INNER JOIN PEDIDO_EMPENHO PE ON(PE.ID = PED.ID_PEDIDO_EMPENHO) " &
				"	                                                    INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) " &
				"                                                 	LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA IC_RPED ON(IC_RPED.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) " &
				"	                                                    LEFT JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) " &
				"	                                                    WHERE PET.CODIGO = " & 2 &
				"	                                                      AND IC_R.ANO_EXERCICIO = YEAR(MCP.dtMovimento) " &
				"	                                                      AND IC_R.CODIGO_UNIDADE_GESTORA = MCP.cdUnidadeGestora " &
				"	                                                      AND IC_R.NUMERO_RESERVA_CP = MCP.nrReservaSaldoCP)) "

		' pNomeBancoCPE is put straight in front of "..ReservaSaldo" as a database name. When MCP
		' is NULL, RSCP is NULL too, and the CP balance columns fall back to 0 through COALESCE.
		If pIntegradoCP Then
			sSql &=
				"	LEFT JOIN " & pNomeBancoCPE & "..ReservaSaldo RSCP ON (RSCP.cdUnidadeGestora = MCP.cdUnidadeGestora " &
				"	                                                   AND RSCP.nrNotaReservaSaldo = MCP.nrReservaSaldoCP) "
		End If

		' CP is joined only outside credentialing, because only the other VALOR_TOTAL branch reads
		' CP.vlCotacaoProposta. It is limited to classification 1 and to the Ordem value
		' BuscaOrdem returns for the reserve date.
		If Not clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade) Then
			sSql &=
				" LEFT JOIN CLASSIFICACAOPROPOSTA CP ON(CP.FK_PROCESSO_LICITATORIO = IC_I.ID_PROCESSOLICITATORIO " &
				"                                   AND CP.Lote = IC_I.NUMERO_LOTE " &
				"                                   AND CP.nrItem = IC_I.NUMERO_ITEM " &
				"                                   AND CP.nrClassificacao = 1 " &
				"                                   AND CP.Ordem = " & BuscaOrdem(pIdProcessoLicitatorio, 0, pDataReservaRecurso) & ") "
		End If

		' EMP gives, per INSCON_DESPESA, the type-1 commitment-request items of this process
		' (quantity x unit value) minus their annulled amount. Example: 10 x 5 + 2 x 20 = 90,
		' minus 15 annulled, gives EMPENHADO 75. VALOR_ANULADO is grouped so it is subtracted once
		' per expense, not once per item.
		sSql &=
					"	LEFT JOIN (SELECT ID.ID AS ID_IC_DESPESA, SUM(E.QUANTIDADE * E.VALOR_UNITARIO) - COALESCE(A.VALOR_ANULADO,0) As EMPENHADO" &
					"	         	FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM E" &
					"	         	INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IIDO On IIDO.ID = E.ID_INSCON_ITEM_DESPESA_OCORRE" &
					"	         	INNER JOIN INSCON_ITEM_DESPESA IID On IID.ID = IIDO.ID_INSCON_ITEM_DESPESA" &
					"	         	INNER JOIN INSCON_DESPESA ID On ID.ID = IID.ID_INSCON_DESPESA" &
					"		         LEFT JOIN ( SELECT SUM(" & Global.[AS].Comum.clsSQL.CastAsDecMultiplyRound("A.QUANTIDADE", "A.VALOR", 2) & ") AS VALOR_ANULADO, ID.ID AS ID_INSCON_DESPESA" &
					"					           FROM PEDIDO_EMPENHO_ANULACAO_ITEM A" &
					"					          INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM E ON E.ID_PEDIDO_EMPENHO_ITEM = A.ID_PEDIDO_EMPENHO_ITEM" &
					"					          INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IIDO ON IIDO.ID = E.ID_INSCON_ITEM_DESPESA_OCORRE" &
					"						      INNER JOIN INSCON_ITEM_DESPESA IID ON IID.ID = IIDO.ID_INSCON_ITEM_DESPESA" &
					"						      INNER JOIN INSCON_DESPESA ID ON ID.ID = IID.ID_INSCON_DESPESA" &
					"						      GROUP BY ID.ID) AS A ON A.ID_INSCON_DESPESA = ID.ID" &
					"	         	WHERE E.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
					"	         	  AND E.CODIGO_TIPO_PEDIDO_EMPENHO = " & 1 &
					"	         	GROUP BY ID.ID, A.VALOR_ANULADO) As EMP" &
					"	    ON EMP.ID_IC_DESPESA = IC_D.ID"
		' PD must match on the process key and on expense, source and application with the same
		' year as the expense. If FR or CA is NULL, PD is NULL and the code-13 branch yields 0. UG
		' uses OUTER APPLY, so unlike the inner UG joins elsewhere, an expense with no unit row up
		' to pAnoExercicio is kept with a NULL description.
		sSql &=
				"	INNER JOIN ORGAO O ON (O.dtAno = DE.dtAno  " &
				"	                   AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) " &
				"	INNER JOIN CATEGORIAECONOMICA CE ON (CE.dtAno = DE.dtAno " &
				"	                                 AND CE.cdCategoriaEconomica = DE.cdCategoriaEconomica) " &
				"	LEFT JOIN PROCESSODESPESA PD ON (PD.dtAnoProcesso = PL.dtAnoProcesso " &
				"	                             AND PD.cdTipoProcesso = PL.cdTipoProcesso " &
				"	                             AND PD.nrProcesso = PL.nrProcesso " &
				"	                             AND PD.dtAnoExercicio = DE.dtAno " &
				"	                             AND PD.cdDespesa = DE.cdDespesa " &
				"	                             AND PD.dtAnoExercicio = FR.dtAno " &
				"	                             AND PD.cdFonteRecurso = FR.cdFonteRecurso " &
				"	                             AND PD.dtAnoExercicio = CA.dtAno " &
				"	                             AND PD.cdAplicacao = CA.cdAplicacao) " &
				"	outer apply (select top 1 dsunidadegestora " &
				"	               From unidadegestora " &
				"	              Where cdUnidadeGestora = DE.cdunidadegestora " &
				"	                And dtAno <= " & pAnoExercicio &
				"               order by dtAno desc) as UG" &
				" LEFT JOIN PERMISSAOUSUARIOxUG PUU On(PUU.cdUnidadeGestora = DE.cdUnidadeGestora " &
				"                                  And PUU.cdUsuario = " & pCodigoUsuario & ")"
		' Adds the PUO join read by the organ-permission CASE above; its key column is added to
		' the GROUP BY below.
		If pControlaPermissaoUsuarioPorOrgao Then
			sSql &= " LEFT JOIN USUARIOORGAO PUO On(PUO.dtAno = O.dtAno " &
					"                           And PUO.cdOrgaoReduzido = O.cdOrgaoReduzido " &
					"                           And PUO.cdUsuario = " & pCodigoUsuario & ")"
		End If
		' MVR holds the most recent reference value dated on or before the reserve date for the
		' same process, lot and item. It feeds the credentialing VALOR_TOTAL branch.
		If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade) Then
			sSql &= "	OUTER APPLY ("
			sSql &= "		SELECT TOP 1 *"
			sSql &= "		FROM MANUTENCAO_VALOR_REFERENCIA"
			sSql &= $"		WHERE DT_REFERENCIA <= {Global.[AS].Comum.clsSQL.DataToSQL(pDataReservaRecurso)}"
			sSql &= "			AND ID_PROCESSOLICITATORIO = PL.PKID"
			sSql &= "			AND NR_LOTE = IC_I.NUMERO_LOTE"
			sSql &= "			AND NR_ITEM = IC_I.NUMERO_ITEM"
			sSql &= "		ORDER BY DT_REFERENCIA DESC"
			sSql &= "		) AS MVR"
		End If
		' Only expenses of this process whose year equals pAnoExercicio are returned.
		sSql &=
			"	WHERE IC_D.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
			"	  And DE.dtAno = " & pAnoExercicio

		' EMP.EMPENHADO is grouped so it can be subtracted outside SUM. PD.vlDespesa is grouped
		' because the code-13 branch reads it without aggregation.
		sSql &= "	GROUP BY EMP.EMPENHADO" &
				"	        ,DE.cdUnidadeGestora " &
				"         ,UG.dsUnidadeGestora " &
				"     	,DE.dtano " &
				"     	,DE.cdDespesa " &
				"     	,FR.cdFonteRecurso " &
				"     	,CA.cdAplicacao " &
				"     	,O.cdOrgaoReduzido " &
				"     	,O.nmOrgao " &
				"     	,CE.dsCategoriaEconomica " &
				"     	,IC_R.NUMERO_RESERVA_CP " &
				"     	,IC_R.NUMERO_SOLICITACAO " &
				"     	,IC_RO.DATA " &
				"     	,RESERVA.DATA " &
				"     	,ESTORNO.DATA " &
				"     	,MCP.ID " &
				"     	,IC_R.ID " &
				"     	,IC_RO.VALOR " &
				"     	,RESERVA.VALOR " &
				"     	,ESTORNO.VALOR " &
				"         ,IC_O.CODIGO " &
				"         ,PD.vlDespesa " &
				"         ,PUU.inPossuiPermissao "

		If pControlaPermissaoUsuarioPorOrgao Then
			sSql &= "     ,PUO.cdOrgaoReduzido "
		End If

		' The RSCP columns exist only when integrated. They are grouped because VALOR_TOTAL and
		' the CP balance fragment read them without aggregation.
		If pIntegradoCP Then
			sSql &= "     ,RSCP.vlReservaSaldo "
			sSql &= "     ,RSCP.vlEstornoReserva "
			sSql &= "     ,RSCP.vlBaixaReserva "
		End If

		' The local balance fragment's correlated commitment subquery reads the IC_D ids, so they
		' must be grouped when that fragment is used.
		If Not pIntegradoCP Then
			sSql &=
					"     ,IC_D.ID_PROCESSOLICITATORIO " &
					"     ,IC_D.ID_DESPESA " &
					"     ,IC_D.ID_FONTERECURSO " &
					"     ,IC_D.ID_CODIGOAPLICACAO "
		End If

		sSql &=
				"	ORDER BY DE.dtAno, DE.cdDespesa "

		Return sSql

	End Function

	''' <summary>
	''' Adds up, for each reservation of the process and year, its latest occurrence VALOR rounded
	''' to 2 places. The same total is returned under two column names. Example: 100.004 and 50.006
	''' round to 100.00 and 50.01, giving 150.01. The WHERE on IC_R drops expenses without a
	''' reservation; COALESCE returns 0 when nothing matches.
	''' </summary>
	Public Shared Function MontaSqlValorTotalReservadoProcessoNormal(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short) As String

		Dim sSql As String = String.Empty

		sSql &= "	Select COALESCE(SUM(ROUND(IC_RO.VALOR, 2)), 0) As VALOR_TOTAL_RESERVADO, " &
				"	       COALESCE(SUM(ROUND(IC_RO.VALOR, 2)), 0) As valoresTotaisReservados "
		sSql &= "	FROM INSCON_DESPESA IC_D "
		sSql &= _retornaSQlComunReservaRecursoProcessoNormal()
		sSql &= _retornaSQlComunUltimaOcorrenciaReservaRecurso()
		sSql &= "	WHERE IC_R.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
				"	  And IC_R.ANO_EXERCICIO = " & pAnoExercicio

		Return sSql

	End Function

	''' <summary>
	''' Price-registration counterpart of the normal builder. It starts from commitment requests of
	''' type 3 (PE/PED) in pAnoExercicio, each with the latest reservation linked to its expense
	''' row. VALOR_TOTAL is PED.VALOR as stored, with no item computation.
	''' </summary>
	Public Shared Function MontaSQLReservaRecursoRequisicaoRegistroPreco(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, pIntegradoCP As Boolean, pNomeBancoCPE As String, pCodigoUsuario As Short, pControlaPermissaoUsuarioPorOrgao As Boolean, Optional pDescricaoSolicitacao As String = "") As String

		Dim sSql As String

		sSql = String.Empty

		sSql &= "	Select COALESCE(IC_R.ID, 0) As ID_RESERVA_RECURSO, " &
				"	       PE.ANO As ANO_REQUISICAO_RP, " &
				"	       PE.NUMERO As NUMERO_REQUISICAO_RP, " &
				"	       DE.cdUnidadeGestora As CODIGO_UNIDADE_GESTORA, " &
				"	       UG.dsUnidadeGestora As DESCRICAO_UNIDADE_GESTORA, " &
				"	       PE.DATA As DATA_REQUISICAO_RP, " &
				"	       PE.CD_FORNECEDOR As CODIGO_FORNECEDOR, " &
				"        PED.ID As ID_PEDIDO_EMPENHO_DESPESA, " &
				"	       DE.dtAno As ANO_DESPESA, " &
				"	       DE.cdDespesa As CODIGO_DESPESA, " &
				"		   FR.cdFonteRecurso As CODIGO_FONTE_RECURSO, " &
				"		   CA.cdAplicacao As CODIGO_APLICACAO, " &
				"		   O.cdOrgaoReduzido As CODIGO_ORGAO_REDUZIDO, " &
				"        O.NmOrgao + ' - ' + CE.dsCategoriaEconomica AS COMPOSICAO_DESPESA, " &
				"        O.NmOrgao AS NOME_ORGAO, " &
				"		   COALESCE(IC_R.NUMERO_RESERVA_CP, 0) AS NUMERO_RESERVA_CP, " &
				"		   COALESCE(IC_R.NUMERO_SOLICITACAO, 0) AS NUMERO_SOLICITACAO, " &
				"		   RESERVA.DATA AS DATA_RESERVA, " &
				"		   ESTORNO.DATA AS DATA_ESTORNO, " &
				"        PED.VALOR AS VALOR_TOTAL, " &
				"	       COALESCE(RESERVA.VALOR, 0) AS VALOR_RESERVA, " &
				"	       COALESCE(ESTORNO.VALOR, 0) AS VALOR_ESTORNO, " &
				"		   COALESCE(MCP.ID, 0) AS ID_MOVIMENTO_INTEGRACAO_LC_CP, " &
				"		   IC_O.CODIGO AS CODIGO_OCORRENCIA_RESERVA_RECURSO, "

		If pIntegradoCP Then
			sSql &= _retornaSQlComunSaldoReservaRecursoCP() & ","
		Else
			sSql &= _retornaSQlComunSaldoReservaRecursoLCProcessoRegistroPreco() & ","
		End If

		sSql &= "		   COALESCE(PUU.inPossuiPermissao, 0) AS USUARIO_POSSUI_PERMISSAO_UG, "

		If pControlaPermissaoUsuarioPorOrgao Then
			sSql &= "	   CASE COALESCE(PUO.cdOrgaoReduzido, 0) WHEN 0 THEN 0 ELSE -1 END AS USUARIO_POSSUI_PERMISSAO_ORGAO, "
		Else
			sSql &= "	   -1 AS USUARIO_POSSUI_PERMISSAO_ORGAO, "
		End If

		sSql &= "	       DE.cdDespesa AS cdDespesa, " &
			"		   FR.cdFonteRecurso AS cdFonteRecurso, " &
			"		   COALESCE(IC_R.NUMERO_RESERVA_CP, 0) AS nrReservaSaldoCP, " &
			"		   COALESCE(IC_R.NUMERO_SOLICITACAO, 0) AS nrSolicitacao, " &
			"		   IC_RO.DATA AS dtSolicitacao, " &
			"        COALESCE(IC_RO.VALOR, 0) AS vlDespesa, " &
			"'" & Replace(pDescricaoSolicitacao, "'", "''") & "' AS dsSolicitacao "

		' The registration fragment supplies the FROM clause and the PE, PET, PED and IC_R
		' aliases, so no FROM is written here. PERP/PEDRP are requests whose ID_PEDIDO_EMPENHO
		' points to this PE; a PE with several such child expense rows produces one output row per
		' child.
		sSql &= _retornaSQlComunReservaRecursoRegistroPreco()
		sSql &= _retornaSQlComunUltimaOcorrenciaReservaRecurso()
		sSql &= _retornaSQlComunUltimaOcorrenciaReserva()
		sSql &= _retornaSQlComunUltimaOcorrenciaEstornoReserva()
		sSql &= " LEFT JOIN PEDIDO_EMPENHO PERP ON(PERP.ID_PEDIDO_EMPENHO = PE.ID) "
		sSql &= " LEFT JOIN PEDIDO_EMPENHO_DESPESA PEDRP ON(PEDRP.ID_PEDIDO_EMPENHO = PERP.ID) "
		sSql &= " LEFT JOIN INSCON_OCORRENCIA IC_O ON(IC_O.ID = IC_RO.ID_INSCON_OCORRENCIA) "

		' MCP is matched by process key, year, expense, source, management unit and the
		' reservation's CP number, with idTipoLancamento 1. It is dropped when a type-2 movement
		' with the same key exists, or when a type-2 commitment request is tied to a reservation
		' with that CP number. The PE and PED aliases inside NOT EXISTS belong to that subquery
		' only.
		sSql &=
				"	INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) " &
				"	INNER JOIN DESPESA DE ON(DE.ID = PED.ID_DESPESA) " &
				"	LEFT JOIN FONTERECURSO FR ON(FR.ID = PED.ID_FONTERECURSO) " &
				"	LEFT JOIN CODIGOAPLICACAO CA ON(CA.ID = PED.ID_CODIGOAPLICACAO) " &
				"	LEFT JOIN MOVIMENTOINTEGRACAOLCCP MCP ON(MCP.dtAnoProcesso = PL.dtAnoProcesso " &
				"	                                     AND MCP.cdTipoProcesso <> 99 " &
				"	                                     AND MCP.nrProcesso = PL.nrProcesso " &
				"	                                     AND YEAR(MCP.dtMovimento) = " & pAnoExercicio &
				"	                                     AND MCP.cdDespesa = DE.cdDespesa " &
				"	                                     AND MCP.cdFonteRecurso = FR.cdFonteRecurso " &
				"	                                     AND MCP.cdUnidadeGestora = IC_R.CODIGO_UNIDADE_GESTORA " &
				"	                                     AND MCP.nrReservaSaldoCP = IC_R.NUMERO_RESERVA_CP " &
				"	                                     AND MCP.idTipoLancamento = 1 " &
				"	                                     AND NOT EXISTS (SELECT MCP2.ID " &
				"                                                      FROM MOVIMENTOINTEGRACAOLCCP MCP2 " &
				"	                                    				 WHERE MCP2.dtAnoProcesso = MCP.dtAnoProcesso " &
				"	                                    				   AND MCP2.cdTipoProcesso = MCP.cdTipoProcesso " &
				"	                                    				   AND MCP2.nrProcesso = MCP.nrProcesso " &
				"	                                    				   AND MCP2.cdDespesa = MCP.cdDespesa " &
				"	                                    				   AND MCP2.cdFonteRecurso = MCP.cdFonteRecurso " &
				"	                                    				   AND MCP2.cdAplicacao = MCP.cdAplicacao " &
				"	                                    				   AND YEAR(MCP2.dtMovimento) = YEAR(MCP.dtMovimento) " &
				"	                                    				   AND MCP2.nrReservaSaldoCP = MCP.nrReservaSaldoCP " &
				"	                                    				   AND MCP2.cdUnidadeGestora = MCP.cdUnidadeGestora " &
				"	                                    				   AND MCP2.idTipoLancamento = 2) " &
				"	                                     AND NOT EXISTS(SELECT PED.ID " &
				"	                                                    FROM PEDIDO_EMPENHO_DESPESA PED " &
				"	                                                    INNER JOIN PEDIDO_EMPENHO PE ON(PE.ID = PED.ID_PEDIDO_EMPENHO) " &
				"	                                                    INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) " &
				"                                                 	LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA IC_RPED ON(IC_RPED.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) " &
				"                                                 	LEFT JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) " &
				"	                                                    WHERE PET.CODIGO = " & 2 &
				"	                                                      AND IC_R.ANO_EXERCICIO = YEAR(MCP.dtMovimento) " &
				"	                                                      AND IC_R.CODIGO_UNIDADE_GESTORA = MCP.cdUnidadeGestora " &
				"	                                                      AND IC_R.NUMERO_RESERVA_CP = MCP.nrReservaSaldoCP)) "

		If pIntegradoCP Then
			sSql &=
				"	LEFT JOIN " & pNomeBancoCPE & "..ReservaSaldo RSCP ON (RSCP.cdUnidadeGestora = MCP.cdUnidadeGestora " &
				"	                                                   AND RSCP.nrNotaReservaSaldo = MCP.nrReservaSaldoCP) "
		End If

		' Unlike the normal builder's OUTER APPLY, this UG join is inner. An expense whose unit
		' has no row in a year up to pAnoExercicio is left out.
		sSql &=
			"	INNER JOIN ORGAO O ON (O.dtAno = DE.dtAno  " &
			"	                   AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) " &
			"	INNER JOIN CATEGORIAECONOMICA CE ON (CE.dtAno = DE.dtAno " &
			"	                                 AND CE.cdCategoriaEconomica = DE.cdCategoriaEconomica) " &
			"	INNER JOIN UNIDADEGESTORA UG ON(UG.cdUnidadeGestora = DE.cdUnidadeGestora " &
			"	                            AND UG.dtAno = (SELECT MAX(UG2.dtAno) " &
			"	                                            FROM UNIDADEGESTORA UG2 " &
			"	                                            WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora " &
			"	                                              AND UG2.dtAno <= " & pAnoExercicio & "))" &
			" LEFT JOIN PERMISSAOUSUARIOxUG PUU ON(PUU.cdUnidadeGestora = DE.cdUnidadeGestora " &
			"                                  AND PUU.cdUsuario = " & pCodigoUsuario & ")"
		If pControlaPermissaoUsuarioPorOrgao Then
			sSql &= " LEFT JOIN USUARIOORGAO PUO ON(PUO.dtAno = O.dtAno " &
					"                           AND PUO.cdOrgaoReduzido = O.cdOrgaoReduzido " &
					"                           AND PUO.cdUsuario = " & pCodigoUsuario & ")"
		End If

		' PE.ANO is the request year, so it is the request year that is compared with
		' pAnoExercicio here. PET.CODIGO 3 restricts the rows to one request type.
		sSql &=
			"	WHERE PE.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
			"	  AND PE.ANO = " & pAnoExercicio &
			"	  AND PET.CODIGO = " & 3

		sSql &= "	ORDER BY PE.ANO, PE.NUMERO "

		Return sSql

	End Function

	''' <summary>
	''' Registration counterpart of MontaSqlValorTotalReservadoProcessoNormal. It uses the same
	''' per-row rounding, but filters by request year and type 3 rather than by the reservation's
	''' ANO_EXERCICIO.
	''' </summary>
	Public Shared Function MontaSqlValorTotalReservadoProcessoRegistroPreco(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short) As String

		Dim sSql As String = String.Empty

		sSql &= "	SELECT COALESCE(SUM(ROUND(IC_RO.VALOR, 2)), 0) AS VALOR_TOTAL_RESERVADO, " &
				"	       COALESCE(SUM(ROUND(IC_RO.VALOR, 2)), 0) AS valoresTotaisReservados "

		sSql &= _retornaSQlComunReservaRecursoRegistroPreco()
		sSql &= _retornaSQlComunUltimaOcorrenciaReservaRecurso()

		sSql &=
			"	WHERE PE.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
			"	  AND PE.ANO = " & pAnoExercicio &
			"	  AND PET.CODIGO = " & 3

		Return sSql

	End Function

	''' <summary>
	''' Lists reservations made directly through CP for contracting requisitions (PROCESSOPESQUISA)
	''' tied to the process. These are type-1 movements with cdTipoProcesso 99, keyed by the
	''' requisition's year and number, with no type-2 movement for the same key. MCP is an inner
	''' join, so requisition expenses without such a movement do not appear.
	''' </summary>
	Private Shared Function _montaSQLReservaRecursoRequisicaoContratacaoVinculadoProcesso(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, pDataReservaRecurso As Date) As String

		Dim sSql As String

		sSql = String.Empty

		sSql &=
				"	SELECT PP.ID AS ID_REQUISICAO_CONTRATACAO, " &
				"        PP.dtAnoPesquisa AS ANO_REQUISICAO_CONTRATACAO, " &
				"        PP.nrPesquisa AS NUMERO_REQUISICAO_CONTRATACAO, " &
				"        DE.cdUnidadeGestora AS CODIGO_UNIDADE_GESTORA, " &
				"	       UG.dsUnidadeGestora AS DESCRICAO_UNIDADE_GESTORA, " &
				"	       DE.dtAno AS ANO_DESPESA, " &
				"	       DE.cdDespesa AS CODIGO_DESPESA, " &
				"		   FR.cdFonteRecurso AS CODIGO_FONTE_RECURSO, " &
				"		   CA.cdAplicacao AS CODIGO_APLICACAO, " &
				"		   O.cdOrgaoReduzido AS CODIGO_ORGAO_REDUZIDO, " &
				"        O.NmOrgao + ' - ' + CE.dsCategoriaEconomica AS COMPOSICAO_DESPESA, " &
				"        O.NmOrgao AS NOME_ORGAO, " &
				"		   COALESCE(MCP.nrReservaSaldoCP, 0) AS NUMERO_RESERVA_CP, " &
				"		   MCP.dtMovimento AS DATA_RESERVA, " &
				"		   MCP.vlMovimento AS VALOR_RESERVA, " &
				"		   COALESCE(MCP.ID, 0) AS ID_MOVIMENTO_INTEGRACAO_LC_CP " &
				"	FROM PROCESSOPESQUISA PP " &
				"	INNER JOIN PROCESSODESPESAPESQUISA PDP ON(PDP.dtAnoPesquisa = PP.dtAnoPesquisa " &
				"	                                      AND PDP.nrPesquisa = PP.nrPesquisa) " &
				"	INNER JOIN PROCESSOLICITATORIO PL ON(PL.dtAnoProcesso = PP.dtAnoProcesso " &
				"	                                 AND PL.cdTipoProcesso = PP.cdTipoProcesso " &
				"	                                 AND PL.nrProcesso = PP.nrProcesso) " &
				"	INNER JOIN DESPESA DE ON(DE.dtAno = PDP.dtAnoExercicio " &
				"	                     AND DE.cdDespesa = PDP.cdDespesa) " &
				"	LEFT JOIN FONTERECURSO FR ON(FR.dtAno = PDP.dtAnoExercicio " &
				"	                         AND FR.cdFonteRecurso = PDP.cdFonteRecurso) " &
				"	LEFT JOIN CODIGOAPLICACAO CA ON(CA.dtAno = PDP.dtAnoExercicio " &
				"	                            AND CA.cdAplicacao = PDP.cdAplicacao) " &
				"	INNER JOIN MOVIMENTOINTEGRACAOLCCP MCP ON(MCP.dtAnoProcesso = PP.dtAnoPesquisa " &
				"	                                      AND MCP.cdTipoProcesso = 99 " &
				"	                                      AND MCP.nrProcesso = PP.nrPesquisa " &
				"	                                      AND YEAR(MCP.dtMovimento) = " & pAnoExercicio &
				"	                                      AND MCP.cdDespesa = DE.cdDespesa " &
				"	                                      AND MCP.cdFonteRecurso = FR.cdFonteRecurso " &
				"	                                      AND MCP.cdAplicacao = PDP.cdAplicacao " &
				"	                                      AND MCP.idTipoLancamento = 1 " &
				"	                                      AND NOT EXISTS (SELECT MCP2.ID " &
				"                                                       FROM MOVIMENTOINTEGRACAOLCCP MCP2 " &
				"	                                    				  WHERE MCP2.dtAnoProcesso = MCP.dtAnoProcesso " &
				"	                                    				    AND MCP2.cdTipoProcesso = MCP.cdTipoProcesso " &
				"	                                    				    AND MCP2.nrProcesso = MCP.nrProcesso " &
				"	                                    				    AND MCP2.cdDespesa = MCP.cdDespesa " &
				"	                                    				    AND MCP2.cdFonteRecurso = MCP.cdFonteRecurso " &
				"	                                    				    AND MCP2.cdAplicacao = MCP.cdAplicacao " &
				"	                                    				    AND YEAR(MCP2.dtMovimento) = YEAR(MCP.dtMovimento) " &
				"	                                    				    AND MCP2.nrReservaSaldoCP = MCP.nrReservaSaldoCP " &
				"	                                    				    AND MCP2.cdUnidadeGestora = MCP.cdUnidadeGestora " &
				"	                                    				    AND MCP2.idTipoLancamento = 2)) " &
				"	INNER JOIN ORGAO O ON (O.dtAno = DE.dtAno  " &
				"	                   AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) " &
				"	INNER JOIN CATEGORIAECONOMICA CE ON (CE.dtAno = DE.dtAno " &
				"	                                 AND CE.cdCategoriaEconomica = DE.cdCategoriaEconomica) " &
				"	INNER JOIN UNIDADEGESTORA UG ON(UG.cdUnidadeGestora = DE.cdUnidadeGestora " &
				"	                            AND UG.dtAno = (SELECT MAX(UG2.dtAno) " &
				"	                                            FROM UNIDADEGESTORA UG2 " &
				"	                                            WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora " &
				"	                                              AND UG2.dtAno <= " & pAnoExercicio & "))" &
				"	WHERE PL.PKID = " & pIdProcessoLicitatorio &
				"	  AND DE.dtAno = " & pAnoExercicio &
				"	ORDER BY DE.dtano, DE.cdDespesa "

		Return sSql

	End Function

	''' <summary>
	''' Dispatcher. The integrated path looks up the ReservaSaldo note by unit and note number. The
	''' local path looks up the reservation by unit and solicitation number. The arguments of the
	''' other path are ignored.
	''' </summary>
	Public Shared Function RetornaSqlSaldoReservaRecurso(pProcessoEhRegistroPreco As Boolean, pIntegradoCP As Boolean, pNomeBancoCPE As String, pCodigoUnidadeGestora As Short, pNumeroReservaSaldo As Integer, pNumeroSolicitacao As Integer) As String

		Dim sSql As String

		If pIntegradoCP Then
			sSql = _retornaSqlSaldoReservaRecursoCP(pNomeBancoCPE, pCodigoUnidadeGestora, pNumeroReservaSaldo)
		Else
			sSql = _retornaSqlSaldoReservaRecursoLC(pProcessoEhRegistroPreco, pCodigoUnidadeGestora, pNumeroSolicitacao)
		End If

		Return sSql

	End Function

	''' <summary>
	''' Returns the three balance columns for one CP note. Example: vlReservaSaldo 1000,
	''' vlEstornoReserva 200, vlBaixaReserva 300 gives SALDO_RESERVA_RECURSO 500, with VALOR_BAIXADO
	''' 300 and VALOR_TOTAL_PEDIDO_EMPENHO 0.
	''' </summary>
	Private Shared Function _retornaSqlSaldoReservaRecursoCP(pNomeBancoCPE As String, pCodigoUnidadeGestora As Short, pNumeroReservaSaldo As Integer) As String

		Dim sSql As String = String.Empty

		sSql &= "	SELECT " & _retornaSQlComunSaldoReservaRecursoCP() &
				"	FROM " & pNomeBancoCPE & "..RESERVASALDO RSCP " &
				"	WHERE RSCP.cdUnidadeGestora = " & pCodigoUnidadeGestora &
				"	  AND RSCP.nrNotaReservaSaldo = " & pNumeroReservaSaldo

		Return sSql

	End Function

	''' <summary>
	''' Passing True to the reserve-occurrence fragment selects the latest occurrence whose type
	''' code is 5, instead of occurrence codes 13, 15 or 16. The registration branch rebuilds the
	''' PE, PED and PEDRP joins that its balance formula needs.
	''' </summary>
	Private Shared Function _retornaSqlSaldoReservaRecursoLC(pProcessoEhRegistroPreco As Boolean, pCodigoUnidadeGestora As Short, pNumeroSolicitacao As Integer) As String

		Dim sSql As String = String.Empty

		If pProcessoEhRegistroPreco Then

			sSql &= "	SELECT " & _retornaSQlComunSaldoReservaRecursoLCProcessoRegistroPreco()
			sSql &= _retornaSQlComunReservaRecursoRegistroPreco()
			sSql &= _retornaSQlComunUltimaOcorrenciaReservaRecurso()
			sSql &= _retornaSQlComunUltimaOcorrenciaReserva(True)
			sSql &= _retornaSQlComunUltimaOcorrenciaEstornoReserva()
			sSql &= " LEFT JOIN PEDIDO_EMPENHO PERP ON(PERP.ID_PEDIDO_EMPENHO = PE.ID) "
			sSql &= " LEFT JOIN PEDIDO_EMPENHO_DESPESA PEDRP ON(PEDRP.ID_PEDIDO_EMPENHO = PERP.ID) "

		Else

			' The normal branch joins INSCON_DESPESA as IC_D because the commitment subquery
			' inside the balance fragment is correlated on IC_D's process, expense, source and
			' application ids.
			sSql &= "	SELECT " & _retornaSQlComunSaldoReservaRecursoLCProcessoNormal()
			sSql &= "	FROM INSCON_RESERVA IC_R "
			sSql &= "	INNER JOIN INSCON_DESPESA IC_D ON(IC_D.ID = IC_R.ID_INSCON_DESPESA) "

			sSql &= _retornaSQlComunUltimaOcorrenciaReserva(True)
			sSql &= _retornaSQlComunUltimaOcorrenciaEstornoReserva()

		End If

		' Both branches expose the reservation as IC_R, so the same WHERE closes either statement.
		sSql &= "	WHERE IC_R.CODIGO_UNIDADE_GESTORA = " & pCodigoUnidadeGestora &
				"	  AND IC_R.NUMERO_SOLICITACAO = " & pNumeroSolicitacao

		Return sSql

	End Function

	''' <summary>
	''' Picks the builder by pRegistroPreco and runs it. Each row becomes one reservation, together
	''' with its expense, permission flags and balances. pAcao is handed to every object unchanged.
	''' dsSolicitacao comes back as an empty literal because no description is passed to the
	''' builders.
	''' </summary>
	Public Shared Function RetornaListaReservaRecurso(pIdProcessoLicitatorio As Integer, pCodigoTipoProcesso As Short, pCodigoTipoModalidade As Short, pRegistroPreco As Boolean, pDataHomologacao As Date, pAnoExercicio As Short, pIntegradoCP As Boolean, pNomeBancoCPE As String, pDataReservaRecurso As Date, pCodigoUsuario As Short, pControlaPermissaoUsuarioPorOrgao As Boolean, pAcao As modEnuInscon.enumReservaRecurso_Acao) As List(Of clsINSCON_ObjReserva)

		Dim oResultado As New List(Of clsINSCON_ObjReserva)

		Dim sSql As String
		Dim rs As VBLibrary.DAORecordset

		sSql = String.Empty

		If pRegistroPreco Then
			sSql = MontaSQLReservaRecursoRequisicaoRegistroPreco(pIdProcessoLicitatorio, pAnoExercicio, pIntegradoCP, pNomeBancoCPE, pCodigoUsuario, pControlaPermissaoUsuarioPorOrgao)
		Else
			sSql = MontaSQLReservaRecursoProcessoNormal(pIdProcessoLicitatorio, pCodigoTipoProcesso, pCodigoTipoModalidade, pDataHomologacao, pAnoExercicio, pIntegradoCP, pNomeBancoCPE, pDataReservaRecurso, pCodigoUsuario, pControlaPermissaoUsuarioPorOrgao)
		End If

		If Not Global.[AS].Comum.clsSQL.ConsultaSqlPadrao(sSql, rs, 0) Then
			Return oResultado
		End If

		Do Until rs.EOF

			' Starts each row with a fixed placeholder date and a default request object. For
			' normal processes these stay as they are, since no requisition columns are selected.
			Dim dtRequisicaoContratacao As New Date(1899, 12, 30)
			Dim requisicaoRegistroPreco As New clsINSCON_ObjPedidoEmpenho
			If pRegistroPreco Then

				' The date is read as text first, so an empty value keeps the placeholder date
				' instead of being assigned.
				If CStr(rs("DATA_REQUISICAO_RP").Value) <> String.Empty Then
					dtRequisicaoContratacao = rs("DATA_REQUISICAO_RP").Value
				End If

				requisicaoRegistroPreco = New clsINSCON_ObjPedidoEmpenho With
				{
						.Ano = rs("ANO_REQUISICAO_RP").Value,
						.Numero = rs("NUMERO_REQUISICAO_RP").Value,
						.Data = dtRequisicaoContratacao,
						.CodigoFornecedor = rs("CODIGO_FORNECEDOR").Value,
						.IdPedidoEmpenhoDespesa = rs("ID_PEDIDO_EMPENHO_DESPESA").Value,
						.TipoPedidoEmpenho = enuTipoPedidoEmpenhoNovo.RequisicaoRegistroPreco
				}

			End If

			Dim despesa As clsINSCON_ObjDespesa = _retornaObjDespesa(rs("CODIGO_DESPESA").Value,
																	 rs("CODIGO_FONTE_RECURSO").Value,
																	 rs("CODIGO_APLICACAO").Value,
																	 rs("CODIGO_UNIDADE_GESTORA").Value,
																	 rs("DESCRICAO_UNIDADE_GESTORA").Value,
																	 rs("ANO_DESPESA").Value,
																	 CShort(rs("CODIGO_ORGAO_REDUZIDO").Value),
																	 rs("NOME_ORGAO").Value,
																	 rs("COMPOSICAO_DESPESA").Value)

			' A negative VALOR_TOTAL is clamped to 0. Example: items worth 80 with EMPENHADO 100
			' give -20, which is stored as 0. The balance, write-off and request-total values come
			' from the columns built by the chosen balance fragment.
			oResultado.Add(New clsINSCON_ObjReserva(rs("ID_RESERVA_RECURSO").Value, requisicaoRegistroPreco, despesa, rs("NUMERO_SOLICITACAO").Value, rs("NUMERO_RESERVA_CP").Value, rs("DATA_RESERVA").Value, rs("DATA_ESTORNO").Value, If(CDec(rs("VALOR_TOTAL").Value) < 0, 0, CDec(rs("VALOR_TOTAL").Value)), rs("VALOR_RESERVA").Value, rs("VALOR_ESTORNO").Value, rs("SALDO_RESERVA_RECURSO").Value, pIntegradoCP, rs("ID_MOVIMENTO_INTEGRACAO_LC_CP").Value, rs("CODIGO_OCORRENCIA_RESERVA_RECURSO").Value, rs("USUARIO_POSSUI_PERMISSAO_UG").Value, rs("USUARIO_POSSUI_PERMISSAO_ORGAO").Value, pAcao, rs("VALOR_BAIXADO").Value, rs("VALOR_TOTAL_PEDIDO_EMPENHO").Value))
			rs.MoveNext()

		Loop

		rs.Close()


		Return oResultado
	End Function

	''' <summary>
	''' Restricts the shared query to one maintenance number.
	''' </summary>
	Public Shared Function MontaListaReservaDespesaInseridaManutencao(pNumeroManutencao As Integer) As List(Of clsINSCON_ObjReserva)
		Return _montaListaReservaDespesaInseridaManutencao("WHERE M.NUMERO = " & pNumeroManutencao)
	End Function

	''' <summary>
	''' Restricts the shared query to all maintenances of one process.
	''' </summary>
	Public Shared Function MontaListaReservaDespesaInseridaManutencaoProcesso(pIdProcesso As Integer) As List(Of clsINSCON_ObjReserva)
		Return _montaListaReservaDespesaInseridaManutencao("WHERE M.ID_PROCESSOLICITATORIO = " & pIdProcesso)
	End Function

	''' <summary>
	''' pWhere must begin with WHERE, because the next appended line continues it with AND. Rows
	''' come from VW_INSCON_RESERVA_ULTOCORRE, limited to occurrence type 15, and reach the
	''' reservations through the maintenance's expense occurrences. They are collected inside the
	''' Iterate callback.
	''' </summary>
	Private Shared Function _montaListaReservaDespesaInseridaManutencao(pWhere As String) As List(Of clsINSCON_ObjReserva)

		Dim oResultado As New List(Of clsINSCON_ObjReserva)

		Using query As New Global.[AS].Comum.clsQuery("", Nothing)

			query.Append("")
			query.Append("SELECT D.dtAno,")
			query.Append("	   D.cdDespesa,")
			query.Append("	   D.cdUnidadeGestora,")
			query.Append("	   D.cdOrgaoReduzido,")
			query.Append("	   D.COMPOSICAO_DESPESA,")
			query.Append("	   CA.cdAplicacao,")
			query.Append("	   CA.nmAplicacao,")
			query.Append("	   FR.cdFonteRecurso,")
			query.Append("	   FR.dsFonteRecurso,")
			query.Append("	   IR.NUMERO_SOLICITACAO,")
			query.Append("	   IR.NUMERO_RESERVA_CP,")
			query.Append("	   IR.DATA,")
			query.Append("	   IR.VALOR,")
			query.Append("	   IR.ID_MOVIMENTOINTEGRACAOLCCP,")
			query.Append("	   IR.CODIGO_TIPO_OCORRENCIA")
			query.Append("FROM INSCON_MANUTENCAO M")
			query.Append("INNER JOIN INSCON_MANUT_DESPESA_OCORRE MO ON MO.ID_INSCON_MANUTENCAO = M.ID")
			query.Append("INNER JOIN INSCON_DESPESA_OCORRENCIA IDO ON IDO.ID = MO.ID_INSCON_DESPESA_OCORRENCIA")
			query.Append("INNER JOIN INSCON_DESPESA ID ON ID.ID = IDO.ID_INSCON_DESPESA")
			query.Append("INNER JOIN VW_INSCON_RESERVA_ULTOCORRE IR ON IR.ID_INSCON_DESPESA = ID.ID")
			query.Append("INNER JOIN VW_DESPESA_ORGAO_CATEGORIA D ON D.ID = ID.ID_DESPESA")
			query.Append("INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO")
			query.Append("INNER JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO")
			query.Append(pWhere)
			query.Append("  AND IR.CODIGO_TIPO_OCORRENCIA = " & 15)

			query.Open("", -1)

			query.Iterate(
				Sub()

					Dim despesa As clsINSCON_ObjDespesa = New clsINSCON_ObjDespesa(
						query.Field("dtAno").AsShort,
						query.Field("cdDespesa").AsInteger,
						query.Field("cdUnidadeGestora").AsShort,
						query.Field("cdOrgaoReduzido").AsInteger,
						query.Field("COMPOSICAO_DESPESA").AsString,
						query.Field("cdAplicacao").AsInteger,
						query.Field("nmAplicacao").AsString,
						query.Field("cdFonteRecurso").AsInteger,
						query.Field("dsFonteRecurso").AsString,
						0,
						0
					)

					' Uses the short constructor. Unlike the other list methods, the expense here
					' carries source and application names read from FONTERECURSO and
					' CODIGOAPLICACAO.
					oResultado.Add(New clsINSCON_ObjReserva(despesa,
							   query.Field("NUMERO_SOLICITACAO").AsInteger,
							   query.Field("NUMERO_RESERVA_CP").AsInteger,
							   query.Field("DATA").AsDate,
							   query.Field("VALOR").AsDecimal,
							   query.Field("ID_MOVIMENTOINTEGRACAOLCCP").AsInteger))

				End Sub)

		End Using

		Return oResultado

	End Function

	''' <summary>
	''' Turns each CP-only requisition reservation into a clsINSCON_objReservaRequisicaoContratacao
	''' pairing the requisition year and number with a reservation object. The reservation is built
	''' with fixed values where RetornaListaReservaRecurso reads columns, as described below.
	''' </summary>
	Public Shared Function RetornaListaReservaRecursoRequisicaoContratacaoVinculadoProcesso(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, pIntegradoCP As Boolean, pDataReservaRecurso As Date) As List(Of clsINSCON_objReservaRequisicaoContratacao)

		Dim oResultado As New List(Of clsINSCON_objReservaRequisicaoContratacao)

		Dim sSql As String
		Dim rs As VBLibrary.DAORecordset

		sSql = _montaSQLReservaRecursoRequisicaoContratacaoVinculadoProcesso(pIdProcessoLicitatorio, pAnoExercicio, pDataReservaRecurso)

		If Not Global.[AS].Comum.clsSQL.ConsultaSqlPadrao(sSql, rs, 0) Then
			Return oResultado
		End If

		Do Until rs.EOF

			Dim requisicaoRegistroPreco As New clsINSCON_ObjPedidoEmpenho
			Dim requisicaoContratacao As New clsINSCON_ObjRequisicaoContratacao With
				{
						.Ano = rs("ANO_REQUISICAO_CONTRATACAO").Value,
						.Numero = rs("NUMERO_REQUISICAO_CONTRATACAO").Value
				}

			Dim despesa As clsINSCON_ObjDespesa = _retornaObjDespesa(rs("CODIGO_DESPESA").Value,
																	 rs("CODIGO_FONTE_RECURSO").Value,
																	 rs("CODIGO_APLICACAO").Value,
																	 rs("CODIGO_UNIDADE_GESTORA").Value,
																	 rs("DESCRICAO_UNIDADE_GESTORA").Value,
																	 rs("ANO_DESPESA").Value,
																	 CShort(rs("CODIGO_ORGAO_REDUZIDO").Value),
																	 rs("NOME_ORGAO").Value,
																	 rs("COMPOSICAO_DESPESA").Value)

			' In the positions where RetornaListaReservaRecurso passes VALOR_TOTAL, VALOR_RESERVA,
			' VALOR_ESTORNO and SALDO_RESERVA_RECURSO, VALOR_RESERVA is repeated four times. The
			' solicitation number is 0, the reversal date is empty and the occurrence code is -1.
			' Both permission flags are True and the action is Estornar.
			Dim reserva As New clsINSCON_ObjReserva(rs("ID_REQUISICAO_CONTRATACAO").Value, requisicaoRegistroPreco, despesa, 0, rs("NUMERO_RESERVA_CP").Value, rs("DATA_RESERVA").Value, "", rs("VALOR_RESERVA").Value, rs("VALOR_RESERVA").Value, rs("VALOR_RESERVA").Value, rs("VALOR_RESERVA").Value, pIntegradoCP, rs("ID_MOVIMENTO_INTEGRACAO_LC_CP").Value, -1, True, True, modEnuInscon.enumReservaRecurso_Acao.Estornar, 0, 0)
			oResultado.Add(New clsINSCON_objReservaRequisicaoContratacao(requisicaoContratacao, reserva))
			rs.MoveNext()

		Loop

		rs.Close()

		Return oResultado
	End Function

	''' <summary>
	''' The organ name goes into the clsINSCON_ObjOrgao, and the "organ - category" composition
	''' becomes DescricaoDespesa. Callers pass recordset values as Object, which VB converts to the
	''' parameter types at the call.
	''' </summary>
	Private Shared Function _retornaObjDespesa(pCodigoDespesa As Integer, pCodigoFonteRecurso As Integer, pCodigoAplicacao As Integer, pCodigoUnidadeGestora As Short, pDescricaoUnidadeGestora As String, pAnoDespesa As Short, pCodigoOrgaoReduzido As Integer, pDescricaoOrgao As String, pComposicaoDespesa As String) As clsINSCON_ObjDespesa

		Dim orgao As New clsINSCON_ObjOrgao With {.CodigoReduzido = pCodigoOrgaoReduzido, .NomeOrgaoReduzido = pDescricaoOrgao}
		Return New clsINSCON_ObjDespesa With {.CodigoDespesa = pCodigoDespesa, .CodigoFonteRecurso = pCodigoFonteRecurso, .CodigoAplicacao = pCodigoAplicacao, .CodigoUnidadeGestora = pCodigoUnidadeGestora, .DescricaoUnidadeGestora = pDescricaoUnidadeGestora, .Ano = pAnoDespesa, .Orgao = orgao, .DescricaoDespesa = pComposicaoDespesa}

	End Function

	''' <summary>
	''' Keeps at most one reservation per expense: the highest-ID INSCON_RESERVA of that expense
	''' that has at least one occurrence coded 13, 15 or 16. The innermost subquery returns IC_R2.ID
	''' itself when such an occurrence exists, and NULL otherwise. Example: reservations 7 (has code
	''' 13) and 9 (only code 14) give 7.
	''' </summary>
	Private Shared Function _retornaSQlComunReservaRecursoProcessoNormal() As String

		Dim sSql As String = String.Empty

		sSql &= "	LEFT JOIN (SELECT IC_R1.ID, " &
				"	                  IC_R1.NUMERO_SOLICITACAO, " &
				"	                  IC_R1.NUMERO_RESERVA_CP, " &
				"	                  IC_R1.ID_INSCON_DESPESA, " &
				"	                  IC_R1.ANO_EXERCICIO, " &
				"	                  IC_R1.ID_PROCESSOLICITATORIO " &
				"	           FROM INSCON_RESERVA IC_R1 " &
				"	           WHERE IC_R1.ID = (SELECT TOP 1 IC_R2.ID " &
				"	                             FROM INSCON_RESERVA IC_R2 " &
				"	                             WHERE IC_R2.ID_INSCON_DESPESA = IC_R1.ID_INSCON_DESPESA " &
				"	                               AND IC_R2.ID = (SELECT TOP 1 IC_RO2.ID_INSCON_RESERVA " &
				"	                                               FROM INSCON_RESERVA_OCORRENCIA IC_RO2 " &
				"                                                INNER JOIN INSCON_OCORRENCIA IC_O ON (IC_O.ID = IC_RO2.ID_INSCON_OCORRENCIA) " &
				"                                                WHERE IC_RO2.ID_INSCON_RESERVA = IC_R2.ID " &
				"                                                  AND IC_O.CODIGO IN(" & 13 & "," & 15 & "," & 16 & ")" &
				"                                                ORDER BY IC_RO2.ID DESC) " &
				"                              ORDER BY IC_R2.ID DESC)) AS IC_R ON IC_R.ID_INSCON_DESPESA = IC_D.ID "

		Return sSql

	End Function

	''' <summary>
	''' Joins the single latest occurrence of IC_R by highest ID, whatever its code; the caller must
	''' already have defined IC_R.
	''' </summary>
	Private Shared Function _retornaSQlComunUltimaOcorrenciaReservaRecurso() As String

		Dim sSql As String = String.Empty

		sSql &= "	LEFT JOIN INSCON_RESERVA_OCORRENCIA IC_RO ON(IC_RO.ID_INSCON_RESERVA = IC_R.ID " &
				"	                                         AND IC_RO.ID = (SELECT TOP 1 IC_RO2.ID " &
				"	                                                         FROM INSCON_RESERVA_OCORRENCIA IC_RO2 " &
				"                                                          WHERE IC_RO2.ID_INSCON_RESERVA = IC_R.ID " &
				"	                                                         ORDER BY IC_RO2.ID DESC)) "

		Return sSql

	End Function

	''' <summary>
	''' Correlated subquery: the type-1 commitment-request total for the same process, expense,
	''' source and application as IC_D. It gives 0 when there are none, and it only works where IC_D
	''' is in scope.
	''' </summary>
	Private Shared Function _retornaSQLComunPedidoEmpenho() As String

		Dim sSql As String = String.Empty

		sSql &= "	 (SELECT COALESCE(SUM(PED.VALOR), 0) " &
			 "   FROM PEDIDO_EMPENHO_DESPESA PED " &
			 "   INNER JOIN PEDIDO_EMPENHO PE ON(PE.ID = PED.ID_PEDIDO_EMPENHO) " &
			 "   INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) " &
			 "   WHERE PE.ID_PROCESSOLICITATORIO = IC_D.ID_PROCESSOLICITATORIO " &
			 "     AND PED.ID_DESPESA = IC_D.ID_DESPESA " &
			 "     AND PED.ID_FONTERECURSO = IC_D.ID_FONTERECURSO " &
			 "     AND PED.ID_CODIGOAPLICACAO = IC_D.ID_CODIGOAPLICACAO " &
			 "     AND PET.CODIGO = " & 1 & ") "

		Return sSql

	End Function

	''' <summary>
	''' Local balance = latest reserve value - latest reversal value - type-1 commitment total.
	''' Example: 1000 - 0 - 250 = 750. The commitment subquery is emitted twice, once as
	''' VALOR_TOTAL_PEDIDO_EMPENHO and once inside the balance.
	''' </summary>
	Private Shared Function _retornaSQlComunSaldoReservaRecursoLCProcessoNormal() As String

		Dim sSql As String = String.Empty

		sSql &= "	  0 AS VALOR_BAIXADO, " & _retornaSQLComunPedidoEmpenho() & " AS VALOR_TOTAL_PEDIDO_EMPENHO, " &
				"	  (COALESCE(RESERVA.VALOR, 0) " &
				"	 - COALESCE(ESTORNO.VALOR, 0) " &
				"	 - " & _retornaSQLComunPedidoEmpenho() & ") AS SALDO_RESERVA_RECURSO "

		Return sSql

	End Function

	''' <summary>
	''' Registration balance is the request expense value minus the child request value. Example:
	''' 500 - 120 = 380. Write-off and request total are fixed at 0.
	''' </summary>
	Private Shared Function _retornaSQlComunSaldoReservaRecursoLCProcessoRegistroPreco() As String

		Dim sSql As String = String.Empty

		sSql &= "  0 AS VALOR_BAIXADO, " &
				"  0 AS VALOR_TOTAL_PEDIDO_EMPENHO, " &
				" (COALESCE(PED.VALOR, 0) - COALESCE(PEDRP.VALOR, 0)) AS SALDO_RESERVA_RECURSO "

		Return sSql

	End Function

	''' <summary>
	''' Needs the RSCP alias. A missing ReservaSaldo row yields 0 for the write-off and the balance.
	''' </summary>
	Private Shared Function _retornaSQlComunSaldoReservaRecursoCP() As String

		Dim sSql As String = String.Empty

		sSql &= "  COALESCE(RSCP.vlBaixaReserva, 0) AS VALOR_BAIXADO, " &
				"  0 AS VALOR_TOTAL_PEDIDO_EMPENHO, " &
				" (COALESCE(RSCP.vlReservaSaldo, 0) - COALESCE(RSCP.vlEstornoReserva, 0) - COALESCE(RSCP.vlBaixaReserva, 0)) AS SALDO_RESERVA_RECURSO "

		Return sSql

	End Function

	''' <summary>
	''' RESERVA is the latest occurrence of IC_R with code 13, 15 or 16 by default, or with
	''' occurrence type code 5 when the flag is True. Its correlation goes through
	''' RESERVA.ID_INSCON_RESERVA, which the first join condition makes equal to IC_R.ID.
	''' </summary>
	Private Shared Function _retornaSQlComunUltimaOcorrenciaReserva(Optional pExibirTodosTiposOcorrenciaReservaRecurso As Boolean = False) As String

		Dim sSql As String = String.Empty

		sSql &= "	LEFT JOIN INSCON_RESERVA_OCORRENCIA RESERVA ON(RESERVA.ID_INSCON_RESERVA = IC_R.ID " &
				"	                                           AND RESERVA.ID = (SELECT TOP 1 RESERVA2.ID " &
				"	                                                             FROM INSCON_RESERVA_OCORRENCIA RESERVA2 " &
				"	                                                             INNER JOIN INSCON_OCORRENCIA IC_O ON(IC_O.ID = RESERVA2.ID_INSCON_OCORRENCIA) " &
				"	                                                             INNER JOIN INSCON_OCORRENCIA_TIPO IC_OT ON(IC_OT.ID = IC_O.ID_INSCON_OCORRENCIA_TIPO) " &
				"                                                              WHERE RESERVA2.ID_INSCON_RESERVA = RESERVA.ID_INSCON_RESERVA "

		If pExibirTodosTiposOcorrenciaReservaRecurso Then
			sSql &= "                                                            AND IC_OT.CODIGO = " & 5
		Else
			sSql &= "                                                            AND IC_O.CODIGO IN(" & 13 & "," & 15 & "," & 16 & ")"
		End If

		sSql &= "	                                                             ORDER BY RESERVA2.ID DESC)) "

		Return sSql

	End Function

	''' <summary>
	''' ESTORNO is the latest occurrence of IC_R coded 14 or 18. It stays NULL when none exists, so
	''' VALOR_ESTORNO becomes 0 through COALESCE.
	''' </summary>
	Private Shared Function _retornaSQlComunUltimaOcorrenciaEstornoReserva() As String

		Dim sSql As String = String.Empty

		sSql &= "	LEFT JOIN INSCON_RESERVA_OCORRENCIA ESTORNO ON(ESTORNO.ID_INSCON_RESERVA = IC_R.ID " &
				"	                                           AND ESTORNO.ID = (SELECT TOP 1 ESTORNO2.ID " &
				"	                                                             FROM INSCON_RESERVA_OCORRENCIA ESTORNO2 " &
				"	                                                             INNER JOIN INSCON_OCORRENCIA IC_O ON(IC_O.ID = ESTORNO2.ID_INSCON_OCORRENCIA) " &
				"                                                              WHERE ESTORNO2.ID_INSCON_RESERVA = ESTORNO.ID_INSCON_RESERVA " &
				"                                                                AND IC_O.CODIGO IN(" & 14 & "," & 18 & ")" &
				"	                                                             ORDER BY ESTORNO2.ID DESC)) "

		Return sSql

	End Function

	''' <summary>
	''' Opens the registration FROM with PE, PET and PED. Each PED keeps only its link with the
	''' highest ID_INSCON_RESERVA (links to 4 and 6 give 6). A PED with no link leaves IC_R NULL.
	''' </summary>
	Private Shared Function _retornaSQlComunReservaRecursoRegistroPreco() As String

		Dim sSql As String = String.Empty

		sSql &= "	FROM PEDIDO_EMPENHO PE " &
				"	INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) " &
				"	INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) " &
				" LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA IC_RPED ON(IC_RPED.ID_PEDIDO_EMPENHO_DESPESA = PED.ID " &
				"                                                 AND IC_RPED.ID_INSCON_RESERVA = (SELECT MAX(IC_RPED2.ID_INSCON_RESERVA) " &
				"                                                                                  FROM INSCON_RESERVA_PED_EMP_DESPESA IC_RPED2 " &
				"                                                                                  WHERE IC_RPED2.ID_PEDIDO_EMPENHO_DESPESA = IC_RPED.ID_PEDIDO_EMPENHO_DESPESA)) " &
				"	LEFT JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) "

		Return sSql

	End Function

	''' <summary>
	''' Returns a TOP 1 query from VW_INSCON_RESERVA_ULTOCORRE for the process and expense year.
	''' Expense, source and application filters apply only when positive, so 0 means any. The text
	''' ends inside the WHERE so callers can add an AND on CODIGO_TIPO_OCORRENCIA.
	''' </summary>
	Private Shared Function _montaSQLComunReservaRecursoResumidoProcessoNormal(ByVal pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, Optional pCodigoDespesa As Integer = 0, Optional pCodigoFonteRecurso As Integer = 0, Optional pCodigoAplicacao As Integer = 0) As String

		Dim sSql As New Text.StringBuilder

		sSql.AppendLine("SELECT TOP 1 IC_R.ID_INSCON_DESPESA AS ID")
		sSql.AppendLine("  FROM VW_INSCON_RESERVA_ULTOCORRE IC_R")
		sSql.AppendLine(" INNER JOIN DESPESA DE")
		sSql.AppendLine("    ON DE.ID = IC_R.ID_DESPESA")
		sSql.AppendLine("	INNER JOIN FONTERECURSO FR")
		sSql.AppendLine("    ON FR.ID = IC_R.ID_FONTERECURSO")
		sSql.AppendLine("	INNER JOIN CODIGOAPLICACAO CA")
		sSql.AppendLine("    ON CA.ID = IC_R.ID_CODIGOAPLICACAO")
		sSql.AppendLine("	WHERE IC_R.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio)
		sSql.AppendLine("	  AND DE.dtAno = {0}", pAnoExercicio)
		If pCodigoDespesa > 0 Then
			sSql.AppendLine("	  AND DE.cdDespesa = {0}", pCodigoDespesa)
		End If
		If pCodigoFonteRecurso > 0 Then
			sSql.AppendLine("	  AND FR.cdFonteRecurso = {0}", pCodigoFonteRecurso)
		End If
		If pCodigoAplicacao > 0 Then
			sSql.AppendLine("	  AND CA.cdAplicacao = {0}", pCodigoAplicacao)
		End If

		Return sSql.ToString

	End Function

	''' <summary>
	''' When both requisition year and number are positive, the query starts from type-3 commitment
	''' requests with that year and number, and pAnoExercicio is not used. Otherwise it reads
	''' reservations of the process by ANO_EXERCICIO. IC_O is inner-joined to the latest occurrence,
	''' so reservations without occurrences never match. Callers add an AND on IC_O.CODIGO.
	''' </summary>
	Private Shared Function _montaSQLComunReservaRecursoResumidoProcessoRegistroPreco(ByVal pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, Optional pAnoRequisicaoRP As Short = 0, Optional pNumeroRequisicaoRP As Integer = 0) As String

		Dim sSql As String = String.Empty

		sSql &= "	SELECT TOP 1 IC_R.ID AS ID "
		If (pAnoRequisicaoRP > 0 And pNumeroRequisicaoRP > 0) Then
			sSql &= "	FROM PEDIDO_EMPENHO PE "
			sSql &= "	INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) "
			sSql &= "	INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) "
			sSql &= " LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA IC_RPED ON(IC_RPED.ID_PEDIDO_EMPENHO_DESPESA = PED.ID "
			sSql &= "                                                 AND IC_RPED.ID_INSCON_RESERVA = (SELECT MAX(IC_RPED2.ID_INSCON_RESERVA) "
			sSql &= "                                                                                  FROM INSCON_RESERVA_PED_EMP_DESPESA IC_RPED2 "
			sSql &= "                                                                                  WHERE IC_RPED2.ID_PEDIDO_EMPENHO_DESPESA = IC_RPED.ID_PEDIDO_EMPENHO_DESPESA)) "
			sSql &= " LEFT JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) "
		Else
			sSql &= "	FROM INSCON_RESERVA IC_R"
		End If
		sSql &= _retornaSQlComunUltimaOcorrenciaReservaRecurso()
		sSql &= " INNER JOIN INSCON_OCORRENCIA IC_O ON(IC_O.ID = IC_RO.ID_INSCON_OCORRENCIA) "

		If (pAnoRequisicaoRP > 0 And pNumeroRequisicaoRP > 0) Then
			sSql &= "	WHERE PE.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio
			sSql &= "	  AND PET.CODIGO = " & 3
			sSql &= "	  AND PE.ANO = " & pAnoRequisicaoRP
			sSql &= "	  AND PE.NUMERO = " & pNumeroRequisicaoRP
		Else
			sSql &= "	WHERE IC_R.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio
			sSql &= "	  AND IC_R.ANO_EXERCICIO = " & pAnoExercicio
		End If

		Return sSql

	End Function

	''' <summary>
	''' True when the latest occurrence of a matching registration reservation is coded 16.
	''' </summary>
	Public Shared Function ExisteReservaRecurso(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, pAnoRequisicaoRP As Short, pNumeroRequisicaoRP As Integer) As Boolean

		Dim sSql As String = _montaSQLComunReservaRecursoResumidoProcessoRegistroPreco(pIdProcessoLicitatorio, pAnoExercicio, pAnoRequisicaoRP, pNumeroRequisicaoRP)

		sSql &= "	  AND IC_O.CODIGO = " & 16

		Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros(sSql, Nothing)

	End Function

	''' <summary>
	''' Uses the expense year only, with no expense, source or application filter.
	''' </summary>
	Public Shared Function ExisteReservaRecurso(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short) As Boolean
		Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros(_montaSqlComumExisteReservaRecurso(pIdProcessoLicitatorio, pAnoExercicio), Nothing)
	End Function

	''' <summary>
	''' When integrated, also requires a positive CP balance on the reservation's note, read through
	''' the DE and IC_R aliases. Example: 1000 - 300 - 700 = 0 is not above zero, so that
	''' reservation does not count.
	''' </summary>
	Public Shared Function ExisteReservaRecurso(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, pIntegradoCP As Boolean, pNomeBancoCPE As String, pCodigoDespesa As Integer, pCodigoFonteRecurso As Integer, pCodigoAplicacao As Integer) As Boolean

		Dim sSql As String = _montaSqlComumExisteReservaRecurso(pIdProcessoLicitatorio, pAnoExercicio, pCodigoDespesa, pCodigoFonteRecurso, pCodigoAplicacao)
		If pIntegradoCP Then
			sSql &= "   AND COALESCE((SELECT vlReservaSaldo -  vlEstornoReserva - vlBaixaReserva FROM " & pNomeBancoCPE & "..ReservaSaldo WHERE cdUnidadeGestora = DE.cdUnidadeGestora AND nrNotaReservaSaldo = IC_R.NUMERO_RESERVA_CP),0) > 0"
		End If
		Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros(sSql, Nothing)

	End Function

	''' <summary>
	''' clsProcessoLicitatorioReduzido.EhRegistroPreco picks the path. Registration processes need a
	''' latest occurrence coded 16, and their expense, source and application arguments are ignored.
	''' Normal processes need the view's occurrence type to be 13 or 15.
	''' </summary>
	Private Shared Function _montaSqlComumExisteReservaRecurso(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, Optional pCodigoDespesa As Integer = 0, Optional pCodigoFonteRecurso As Integer = 0, Optional pCodigoAplicacao As Integer = 0) As String

		Dim sSql As String = String.Empty
		Dim processoReduzido_LC As New clsProcessoLicitatorioReduzido(pIdProcessoLicitatorio)

		If (processoReduzido_LC.EhRegistroPreco) Then
			sSql &= _montaSQLComunReservaRecursoResumidoProcessoRegistroPreco(pIdProcessoLicitatorio, pAnoExercicio)
			sSql &= "	  AND IC_O.CODIGO IN( " & 16 & ")"

		Else
			sSql &= _montaSQLComunReservaRecursoResumidoProcessoNormal(pIdProcessoLicitatorio, pAnoExercicio, pCodigoDespesa, pCodigoFonteRecurso, pCodigoAplicacao)
			sSql &= "	  AND IC_R.CODIGO_TIPO_OCORRENCIA IN( " & 13 & ", " & 15 & ")"

		End If

		Return sSql

	End Function

	''' <summary>
	''' Looks for code 18 on either path. Requisition year and number matter only for registration,
	''' and the expense filters only for normal processes.
	''' </summary>
	Public Shared Function ExisteEstornoReservaRecurso(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, Optional pCodigoDespesa As Integer = 0, Optional pCodigoFonteRecurso As Integer = 0, Optional pCodigoAplicacao As Integer = 0, Optional pAnoRequisicaoRP As Short = 0, Optional pNumeroRequisicaoRP As Integer = 0) As Boolean

		Dim sSql As String = String.Empty
		Dim processoReduzido_LC As New clsProcessoLicitatorioReduzido(pIdProcessoLicitatorio)

		If (processoReduzido_LC.EhRegistroPreco) Then
			sSql &= _montaSQLComunReservaRecursoResumidoProcessoRegistroPreco(pIdProcessoLicitatorio, pAnoExercicio, pAnoRequisicaoRP, pNumeroRequisicaoRP)
			sSql &= "	  AND IC_O.CODIGO = " & 18
		Else
			sSql &= _montaSQLComunReservaRecursoResumidoProcessoNormal(pIdProcessoLicitatorio, pAnoExercicio, pCodigoDespesa, pCodigoFonteRecurso, pCodigoAplicacao)
			sSql &= "	  AND IC_R.CODIGO_TIPO_OCORRENCIA = " & 18
		End If

		Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros(sSql, Nothing)

	End Function

	''' <summary>
	''' True when any reservation of the process in the year has latest occurrence type 15.
	''' </summary>
	Public Shared Function ExisteDespesaComReservaRecursoFaseInstrumentoContratual(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short) As Boolean

		Dim sSql As String = String.Empty

		sSql &= _montaSQLComunReservaRecursoResumidoProcessoNormal(pIdProcessoLicitatorio, pAnoExercicio)
		sSql &= "	  AND IC_R.CODIGO_TIPO_OCORRENCIA = " & 15

		Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros(sSql, Nothing)

	End Function

	''' <summary>
	''' Each half of the UNION yields at most one expense ID, one for type 13 and one for type 18.
	''' UNION removes a duplicate, so the result is True only when both halves find rows with
	''' different expense IDs. Example: 5 and 8 give two rows and True; 5 and 5 give one row and
	''' False.
	''' </summary>
	Public Shared Function ExisteDespesaComDispensaReservaParcialFaseInstrumentoContratual(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short) As Boolean

		Using query As New Global.[AS].Comum.clsQuery("", Nothing)

			query.Append(_montaSQLComunReservaRecursoResumidoProcessoNormal(pIdProcessoLicitatorio, pAnoExercicio))
			query.Append("	  AND IC_R.CODIGO_TIPO_OCORRENCIA = " & 13)

			query.Append("	UNION ")

			query.Append(_montaSQLComunReservaRecursoResumidoProcessoNormal(pIdProcessoLicitatorio, pAnoExercicio))
			query.Append("	  AND IC_R.CODIGO_TIPO_OCORRENCIA = " & 18)

			query.Open("", -1)

			Return query.RecordCount > 1

		End Using

	End Function

#End Region

End Class
