' Provides the service operations for TCE and MSC current accounts. It finds which current account
' a ledger account uses, turns stored movement values into label, value and display-mask rows, and
' decides when postings to certain current accounts are ignored, both as a yes/no check and as a
' SQL filter. It also reads current-account balances. ObterMovimentacao gets its SQL from
' ContaCorrenteDAO and pairs the columns it gets back with the element rows by position. Both
' balance readers use the query from ObterSQLSaldoContaCorrente: one feeds it to a selection
' screen through global variables, the other reads a single value. The status-change and
' revenue-list methods create a ContaCorrenteTceDAO for the current exercise and forward the call.
Imports VBLibrary.VB6Methods

Public Class ContaCorrenteServico
	Public Function ObterContaCorrenteTCE(parcdContaContabil As Integer _
										, ByRef parTemContaCorrente As Boolean _
										, ByRef paridContaCorrente As Short _
										, ByRef parMensagem As String) As Boolean
		Dim vsql As String = ""
		Dim vCursor As SULibrary.clsContainer
		On Error GoTo ErroLocal
		' Outputs are reset before the query, so a failure or an empty result leaves them saying
		' the ledger account has no current account.
		parTemContaCorrente = False
		paridContaCorrente = 0
		vCursor = New SULibrary.clsContainer
		vsql = "SELECT cdContaCorrenteTCE"
		' The table function is evaluated as of 31 December of glbExercicio, so the link that
		' applies at year end is the one returned.
		vsql = vsql & "  FROM FC_ContaContabilCCR(" & funSQLAjustaData("31/12/" & glbExercicio) & ", 0)"
		vsql = vsql & " WHERE cdContaContabil = " & parcdContaContabil
		vsql = vsql & "   AND idTipo = " & CShort(enuTipoCodigoExportacao.ContaCorrenteTCE)
		carregaSQL(vsql, vCursor, enuBancoFinanceira.Financeira)
		' Only the first row is read; any further rows for the same ledger account are ignored.
		If Not vCursor.EOF Then
			parTemContaCorrente = True
			paridContaCorrente = vCursor.FieldByName("cdContaCorrenteTCE").AsInteger
		End If
		' Errors are ignored from here on, so releasing the cursor cannot jump to the error label
		' after a successful lookup.
		On Error Resume Next
		vCursor = Nothing
		ObterContaCorrenteTCE = True
		Exit Function


' On an error the function result is never set, so the Boolean function returns False and
' parMensagem carries the text for the caller.
ErroLocal:
		parMensagem = "Ocorreu erro ao obter a conta corrente da conta contábil."

	End Function

	''' <summary>
	''' Same lookup as ObterContaCorrenteTCE except for the export type filter; the column read back
	''' is still cdContaCorrenteTCE.
	''' </summary>
	Public Function ObterContaCorrenteMSC(parcdContaContabil As Integer _
										 , ByRef parTemContaCorrente As Boolean _
										 , ByRef paridContaCorrente As Short _
										 , ByRef parMensagem As String) As Boolean
		Dim vsql As String = ""
		Dim vCursor As SULibrary.clsContainer
		On Error GoTo ErroLocal
		parTemContaCorrente = False
		paridContaCorrente = 0
		vCursor = New SULibrary.clsContainer
		vsql = "SELECT cdContaCorrenteTCE"
		vsql += "  FROM FC_ContaContabilCCR(" & funSQLAjustaData("31/12/" & glbExercicio) & ", 0)"
		vsql += " WHERE cdContaContabil = " & parcdContaContabil
		vsql += "   AND idTipo = " & CShort(enuTipoCodigoExportacao.ContaCorrenteMSC)
		carregaSQL(vsql, vCursor, enuBancoFinanceira.Financeira)
		If Not vCursor.EOF Then
			parTemContaCorrente = True
			paridContaCorrente = vCursor.FieldByName("cdContaCorrenteTCE").AsInteger
		End If
		On Error Resume Next
		vCursor = Nothing
		ObterContaCorrenteMSC = True
		Exit Function


ErroLocal:
		parMensagem = "Ocorreu erro ao obter a conta corrente da conta contábil."

	End Function

	''' <summary>
	''' Delegates to clsContaCorrenteTCE.ObterElementos, which receives parListaValores by
	''' reference; this wrapper returns True in every case.
	''' </summary>
	Public Function ObterElementos(parcdContaCorrente As Short, ByRef parListaValores As SULibrary.clsContainer, parMensagem As String) As Boolean
		Dim GrdElementoFin As SULibrary.clsGridData
		Dim listaElementos As SULibrary.clsContainer

		Dim contaCorrente As New clsContaCorrenteTCE
		contaCorrente.ObterElementos(parcdContaCorrente, GrdElementoFin, GrdElementoFin, listaElementos, parListaValores)
		Return True
	End Function

	''' <summary>
	''' Turns each movement row into one output row per column, holding the element's dsFinalidade
	''' as label, the column value as text and the element's display mask.
	''' </summary>
	Public Function ObterMovimentacao(parCdUnidadeGestora As Short, parNrSequencia As Integer, parcdContaCorrente As Short, parElementos As SULibrary.clsContainer, ByRef parRetorno As SULibrary.clsContainer) As Boolean
		Dim vContaCorrenteDAO As ContaCorrenteDAO
		Dim vListaValores As SULibrary.clsContainer
		Dim ii As Short
		Dim vField As New SULibrary.clsContainerField

		If parElementos IsNot Nothing Then
			vContaCorrenteDAO = New ContaCorrenteDAO()
			If parRetorno Is Nothing Then
				parRetorno = New SULibrary.clsContainer()
			End If
			parRetorno.AddField("dsCampo", SULibrary.enuContainerDataType.TypeText)
			parRetorno.AddField("vlCampo", SULibrary.enuContainerDataType.TypeText)
			parRetorno.AddField("vlMascara", SULibrary.enuContainerDataType.TypeText)
			vListaValores = vContaCorrenteDAO.ObterMovimentacao(parCdUnidadeGestora, parNrSequencia, parcdContaCorrente, parElementos)

			If vListaValores IsNot Nothing Then
				vListaValores.MoveFirst()
				Do While Not vListaValores.EOF
					' The element list is rewound for every movement row so that column ii lines
					' up with element row ii. With elements for a fund source and a nature, each
					' movement row gives two output rows: the source label with column 1, then the
					' nature label with column 2.
					parElementos.MoveFirst()
					For ii = 1 To vListaValores.FieldCount
						vField = vListaValores.Field(ii)

						parRetorno.Insert()
						parRetorno.FieldByName("dsCampo").AsString = parElementos.FieldByName("dsFinalidade").AsString
						parRetorno.FieldByName("vlCampo").AsString = vField.Value
						parRetorno.FieldByName("vlMascara").AsString = ObterMascaraElemento(parElementos.FieldByName("idElementoComum").AsInteger)
						' The EOF check stops MoveNext from going past the last element when there
						' are more result columns than element rows.
						If Not parElementos.EOF Then parElementos.MoveNext()
					Next
					vListaValores.MoveNext()
				Loop
			End If
		End If

		' Returns True in every case, including when there are no elements or no movement rows.
		Return True
	End Function

	''' <summary>
	''' Returns the display mask for an element with dots escaped as "\.". Any element not listed
	''' here falls through without a Return, so the String result is Nothing.
	''' </summary>
	Public Function ObterMascaraElemento(paridElemento As enumElementoComum) As String
		If paridElemento = enumElementoComum.Aplicacao Then
			Return Replace(glbMascaraAplicacao, ".", "\.")
		ElseIf paridElemento = enumElementoComum.IdNaturezaReceita Then
			Return Replace(fugRetornaMascaraNaturezaReceitaDespesaVigencia(enuTipoConsulta.NaturezaReceita, CDate6("01/01/" & glbExercicio)), ".", "\.")
		ElseIf paridElemento = enumElementoComum.IdNaturezaDespesa Then
			Return Replace(fugRetornaMascaraNaturezaReceitaDespesaVigencia(enuTipoConsulta.NaturezaDespesa, CDate6("01/01/" & glbExercicio)), ".", "\.")
		ElseIf paridElemento = enumElementoComum.IdProjetoAtividadeTCE Then
			' Project masks have every "#" replaced by "0" after the dots are escaped.
			Return Replace(Replace(glbMascaraProjetoAtividade, ".", "\."), "#", "0")
		ElseIf paridElemento = enumElementoComum.IdaccProjetoAtividadeExec Then
			' The execution project mask is the project mask with three more "#" added, which also
			' become "0".
			Return Replace(Replace(glbMascaraProjetoAtividade & "###", ".", "\."), "#", "0")
		ElseIf paridElemento = enumElementoComum.NumeroOrdinario Then
			Return "0000"
		ElseIf paridElemento = enumElementoComum.NumerodoRestodaContaCorrentedeDestinacaodeRecurso Then
			Return "###.00"
		ElseIf CInt(paridElemento) = 133 Then
			Return Replace(fugObteMascaraFonteDestinacaoSICONFI(12), ".", "\.")
		ElseIf CInt(paridElemento) = 132 Then
			Return Replace(fugObteMascaraNaturezasSICONFI(1, 12), ".", "\.")
		ElseIf CInt(paridElemento) = 131 Then
			Return Replace(fugObteMascaraNaturezasSICONFI(2, 12), ".", "\.")
		End If
	End Function


	Private Function funDesconsideraLancamentoContaCorrente7(paridSuperavitPermanente As Boolean) As Boolean
		Dim vRetorno As Boolean
		' Current account 7 is ignored only for permanent-surplus postings, from exercise 2015 on,
		' when the municipality's state is SC.
		vRetorno = paridSuperavitPermanente AndAlso glbExercicio >= 2015 AndAlso glbUFPrefeitura = "SC"
		Return vRetorno
	End Function
	Private Function funDesconsideraLancamentoContaCorrente97(paridSuperavitPermanente As Boolean) As Boolean
		Dim vRetorno As Boolean
		' Current account 97 is ignored only for permanent-surplus postings, up to exercise 2020,
		' when the state is PR or RS.
		vRetorno = glbExercicio <= 2020 AndAlso paridSuperavitPermanente AndAlso (glbUFPrefeitura = "PR" OrElse glbUFPrefeitura = "RS")
		Return vRetorno
	End Function
	Public Function DesconsideraLancamentoContaCorrente(parCdContaCorrenteTCE As Short, paridSuperavitPermanente As Boolean, parEvento As enumEngrenagem) As Boolean
		Dim vRetorno As Boolean

		' Accounts 7 and 97 use their own rules; any other code is ignored only when it equals the
		' contract current-account code and the contract rule accepts the event.
		Select Case parCdContaCorrenteTCE
			Case 7
				vRetorno = funDesconsideraLancamentoContaCorrente7(paridSuperavitPermanente)
			Case 97
				vRetorno = funDesconsideraLancamentoContaCorrente97(paridSuperavitPermanente)
			Case Else

				If parCdContaCorrenteTCE = FugRetornaCodigoContaCorrenteContrato() Then
					vRetorno = FugDesconsideraLancamentosContaCorrenteContratos(parEvento)
				Else
					vRetorno = False
				End If
		End Select


		Return vRetorno
	End Function


	''' <summary>
	''' Gives the SQL form of the same rules as a string of " AND ..." clauses to add to an existing
	''' WHERE, and an empty string when no state or year rule applies. For SC in exercise 2016 the
	''' result starts with " AND (T.cdContaCorrenteTCE &lt;&gt; 7 OR M.idSuperavitFinanceiro
	''' &lt;&gt; 'P')" when given the table names T and M.
	''' </summary>
	Public Function ObterSQLDesconsideraLancamentoContaCorrente(parTabelaMovimentoCCTCE As String, parTabelaMovimento As String) As String
		Dim vSQLWhere As String = ""

		If glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2015 Then
			vSQLWhere += " AND (" & parTabelaMovimentoCCTCE & ".cdContaCorrenteTCE <> 7 OR " & parTabelaMovimento & ".idSuperavitFinanceiro <> 'P')"
		End If

		If glbUFPrefeitura = "RS" Then
			' For RS in 2019 account 98 is left out completely, with no surplus condition, unlike
			' the 97 rule below.
			If glbExercicio = 2019 Then
				vSQLWhere += " AND " & parTabelaMovimentoCCTCE & ".cdContaCorrenteTCE <> 98" 'RS.SE a conta corrente de restos nao processados esta aberta , nao conta nos restos processados a pagar: para npgada não filtra Superavit
			End If

			If glbExercicio <= 2020 Then
				vSQLWhere += " AND (" & parTabelaMovimentoCCTCE & ".cdContaCorrenteTCE <> 97 OR " & parTabelaMovimento & ".idSuperavitFinanceiro <> 'P')"
			End If
		End If

		If glbUFPrefeitura = "PR" AndAlso glbExercicio <= 2020 Then
			vSQLWhere += " AND (" & parTabelaMovimentoCCTCE & ".cdContaCorrenteTCE <> 97 OR " & parTabelaMovimento & ".idSuperavitFinanceiro <> 'P')" 'PR.SE a conta corrente é de superavit permanente, para restos não processado não faltra Superavit
		End If

		'FZ 42322
		vSQLWhere += FugObterSQLDesconsideraLancamentoContaCorrenteContratos(parTabelaMovimentoCCTCE, parTabelaMovimento)
		Return vSQLWhere
	End Function

	Public Function funAlterarStatusParaInconsistentePorContaContabilCCMSC(parListaContasContabeis As List(Of Integer)) As Boolean
		' A new DAO is built on every call for the exercise in glbExercicio.
		Dim vDAOContaCorrenteTce As New ContaCorrenteTceDAO(CInt(glbExercicio))
		Return vDAOContaCorrenteTce.funAlterarStatusParaInconsistentePorContaContabilCCMSC(parListaContasContabeis)
	End Function

	Public Function funAlterarStatusParaInconsistentePorComplementoFonteDeRestos(parListaRestos As List(Of EmpenhoDTO)) As Boolean
		Dim vDAOContaCorrenteTce As New ContaCorrenteTceDAO(CInt(glbExercicio))
		Return vDAOContaCorrenteTce.funAlterarStatusParaInconsistentePorComplementoFonteDeRestos(parListaRestos)
	End Function

	Public Function funAlterarStatusParaInconsistentePorFonteRecursoCodigoAplicacaoCCMSC(parListFonteDestinacaoDTO As List(Of FonteDestinacaoDTO)) As Boolean
		Dim vDAOContaCorrenteTce As New ContaCorrenteTceDAO(CInt(glbExercicio))
		Return vDAOContaCorrenteTce.funAlterarStatusParaInconsistentePorFonteRecursoCodigoAplicacaoCCMSC(parListFonteDestinacaoDTO)
	End Function
	Public Function ObterListaNaturezaReceitaComMovimento(parMesBloqueado As Integer, parListaUGs As String) As List(Of Integer)
		Dim vDAOContaCorrenteTce As New ContaCorrenteTceDAO(CInt(glbExercicio))
		Return vDAOContaCorrenteTce.ObterListaNaturezaReceitaComMovimento(parMesBloqueado, parListaUGs)
	End Function

	Public Function ContaCorrentePermiteRefazMesBloqueado(parExercicio As Short, parUF As String, parcdContaContaCorrente As Integer) As Boolean
		Dim vadPermitirCCPix As Boolean

		' True for RS in exercise 2020 with account 97 or 98, or for any exercise from 2021 on
		' when the account code is 100 or more. For example, 2021 with 150 gives True and 2021
		' with 97 gives False.
		vadPermitirCCPix = (parExercicio = 2020) AndAlso (parUF = "RS") AndAlso (parcdContaContaCorrente = 97 OrElse parcdContaContaCorrente = 98)
		vadPermitirCCPix = vadPermitirCCPix OrElse (parExercicio >= 2021 AndAlso Not parcdContaContaCorrente < 100)

		Return vadPermitirCCPix
	End Function

	''' <summary>
	''' Opens a balance selection screen configured entirely through global variables. These must be
	''' set before supConsultaTabela2 runs, and the column lists change with glbidUtilizaAplicacao.
	''' Returns True only when the user picks a row; otherwise the result stays False and the output
	''' parameters are unchanged.
	''' </summary>
	Public Function ConsultarSaldoContaCorrente(parCdUnidadeGestora As Integer, parcdContaContabil As Integer, parcdFonteRecurso As Integer, parCdAplicacao As Integer, parDataMovimento As Date, ByRef parFR As Integer, ByRef parCA As Integer, ByRef parValor As Double) As Boolean
		Dim vsql As String

		glbConnect = glbDatabaseMvtoODBC.Connect
		glbNomeTabela = "MovimentoCC_TCE"
		glbTituloConsulta = "Saldos Correntes da Conta"
		If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
			glbNomeColunas = "[FR] [CA] [Saldo]"
			glbTamanhoColunas = "5 10 40 2"
			glbCampo = "cdFonteRecurso CodigoAplicacao vlSaldoDevedorTela tpSaldo"
			glbRetorno = "cdFonteRecurso CodigoAplicacao vlSaldoDevedor"
		Else
			glbNomeColunas = "[FR] [Saldo]"
			glbTamanhoColunas = "5 40 2"
			glbCampo = "cdFonteRecurso vlSaldoDevedorTela tpSaldo"
			glbRetorno = "cdFonteRecurso vlSaldoDevedor"
		End If

		vsql = ObterSQLSaldoContaCorrente(parCdUnidadeGestora, parcdContaContabil, parcdFonteRecurso, parCdAplicacao, parDataMovimento)

		supConsultaTabela2(String.Empty, vsql)
		If glbItemSelect <> "" Then
			' supRetiraRetorno is called once for each glbRetorno field in order, fund source
			' first and then the application code when it is in use. After that, glbItemSelect
			' holds the remaining balance value.
			parFR = supRetiraRetorno()
			If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
				parCA = supRetiraRetorno()
			End If
			parValor = glbItemSelect
			' Clears the selection so a later consultation does not see this pick.
			glbItemSelect = VBLibrary.VB6VariantMethods.Null6
			ConsultarSaldoContaCorrente = True
		End If

	End Function

	Public Function ObterSaldoContaCorrente(parCdUnidadeGestora As Integer, parcdContaContabil As Integer, parcdFonteRecurso As Integer, parCdAplicacao As Integer, parDataMovimento As Date, ByRef parOutVlSaldo As Decimal) As Boolean
		Dim vSql As String = ""

		vSql = ObterSQLSaldoContaCorrente(parCdUnidadeGestora, parcdContaContabil, parcdFonteRecurso, parCdAplicacao, parDataMovimento)
		' Runs the same query as the selection screen and reads only vlSaldoDevedor, so with
		' several groups returned the value comes from what supValorSQL picks; the method always
		' returns True.
		parOutVlSaldo = supValorSQL(vSql, 512, glbDatabaseMvtoODBC, "vlSaldoDevedor", 0)

		Return True
	End Function

	''' <summary>
	''' The inner query adds up the movements per unit, ledger account, fund source and application,
	''' counting 'D' as positive and anything else as negative. HAVING drops zero balances, and the
	''' outer query adds the absolute value and its side. For example, debits of 100 and credits of
	''' 150 give vlSaldoDevedor -50, vlSaldoDevedorTela 50 and tpSaldo 'C'.
	''' </summary>
	Public Function ObterSQLSaldoContaCorrente(parCdUnidadeGestora As Integer, parcdContaContabil As Integer, parcdFonteRecurso As Integer, parCdAplicacao As Integer, parDataMovimento As Date) As String
		Dim vSql As String

		vSql = " Select cdUnidadeGestora"
		vSql += "     , cdFonteRecurso"
		vSql += "     , cdAplicacao"
		If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
			vSql += " , CodigoAplicacao"
		End If
		vSql += "     , vlSaldoDevedor"
		vSql += "     , Case When vlSaldoDevedor < 0"
		vSql += "            Then vlSaldoDevedor * -1"
		vSql += "            Else vlSaldoDevedor"
		vSql += "       End vlSaldoDevedorTela"
		vSql += "     , Case When vlSaldoDevedor < 0"
		vSql += "            Then 'C'"
		vSql += "            ELSE 'D'"
		vSql += "             END AS tpSaldo"
		vSql += " FROM ("
		vSql += " SELECT M.cdUnidadeGestora"
		vSql += "     , M.cdContaContabil"
		vSql += "     , M.cdFonteRecurso"
		vSql += "     , M.cdAplicacao"
		If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
			vSql += "     , CA.cdAplicacao CodigoAplicacao"
		End If
		vSql += "     , SUM(CASE"
		vSql += "           WHEN M.idTipoValor = 'D'"
		vSql += "           THEN M.vlMovimento"
		vSql += "           ELSE M.vlMovimento * -1"
		vSql += "            END) AS vlSaldoDevedor"
		vSql += "  FROM MovimentoCC_TCE M"
		If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
			' With applications in use this is an INNER JOIN, so movements whose cdAplicacao has
			' no CodigoAplicacao row are left out of the balance.
			vSql += "   INNER JOIN CodigoAplicacao CA"
			vSql += "    ON M.cdAplicacao = CA.idCodigoAplicacao"
		End If
		vSql += " WHERE M.cdUnidadeGestora = " & parCdUnidadeGestora
		vSql += "   AND M.cdContaContabil = " & parcdContaContabil
		' Only current-account codes up to 100 are counted in the balance.
		vSql += "   AND M.cdContaCorrenteTCE < 101"
		' A value of -1 means no filter; for the application this holds only when applications are
		' in use, and otherwise parCdAplicacao is ignored.
		If parcdFonteRecurso <> -1 Then
			vSql += "   AND M.cdFonteRecurso = " & parcdFonteRecurso
		End If
		If glbidUtilizaAplicacao = enuidAplicacao.Sim AndAlso parCdAplicacao <> -1 Then
			vSql += "   AND M.cdAplicacao = " & parCdAplicacao
		End If
		' Movements are cut off at the given date only when IsDate6 accepts it; otherwise every
		' movement is counted.
		If IsDate6(parDataMovimento) Then
			vSql += " AND M.dtMovimento <= (" & funSQLAjustaData_SQLSemConversao(parDataMovimento) & ")"
		End If
		vSql += " GROUP BY M.cdUnidadeGestora"
		vSql += "        , M.cdContaContabil"
		vSql += "        , M.cdFonteRecurso"
		vSql += "        , M.cdAplicacao"
		If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
			vSql += "        , CA.cdAplicacao"
		End If
		vSql += " HAVING SUM(CASE"
		vSql += "            WHEN M.idTipoValor = 'D'"
		vSql += "            THEN M.vlMovimento"
		vSql += "            ELSE M.vlMovimento * -1"
		vSql += "             END) <> 0"
		vSql += " ) Saldos"
		vSql += " ORDER BY cdUnidadeGestora"
		vSql += "        , cdContaContabil"
		vSql += "        , cdFonteRecurso"
		vSql += "        , cdAplicacao"
		Return vSql
	End Function

End Class
