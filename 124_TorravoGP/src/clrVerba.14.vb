' Moves selected entries between paired list boxes, validates the verba code and formula fields
' when they lose focus, and builds descriptions for formula components from database lookups.
' Incidences move from lstIncidencia into the verba's positive or negative lists and back, and
' processes move between lstProcesso and lstTipoProcesso. The current mskcdVerba.Text decides
' which incidence entries may move. Each incidence move ends with one Atualiza_* refresh call, and
' errors caught in Try blocks go to supTrataErro(Err).
Imports System.Math
Imports System.Data.SqlClient

Imports SortType = GP.Comum.AuxiliaresGP.SortType
Imports GP.Comum
Imports SUControls
Imports VBLibrary.VB6
Imports VBLibrary
Imports SULibrary
Imports GP.DAO

Partial Public Class clrVerba
	Inherits SULibrary.SUControlador

#Region "Controles"
#End Region

	''' <summary>
	''' Copies selected entries of lstIncidencia into the negative list without removing them here;
	''' Atualiza_ListaIncidencia runs once after all copies. Entries containing "3242" never move,
	''' those with "3243" move only for verba 1245, 1252 or 1045, and those with "3244" only for
	''' verba 1005 or 1007.
	''' </summary>
	Private Sub Move_IncidenciaVerbaNegativo()

		Try
			Dim I As Short

			For I = 0 To lstIncidencia.ListCount - 1

				If lstIncidencia.Selected(I) Then

					If InStr(lstIncidencia.List(I), "3242") > 0 Then
						Continue For
					End If

					If InStr(lstIncidencia.List(I), "3243") > 0 Then

						If Not (mskcdVerba.Text = "1245" Or mskcdVerba.Text = "1252" Or mskcdVerba.Text = "1045") Then
							Continue For
						End If

					ElseIf InStr(lstIncidencia.List(I), "3244") > 0 Then

						If Not (mskcdVerba.Text = "1005" Or mskcdVerba.Text = "1007") Then
							Continue For
						End If

					End If

					' The incidence code is the four characters starting at Len6 of the entry
					' minus 3. The entry is copied only when VerificaFormulaIncidencia returns 0.
					If VerificaFormulaIncidencia(CShort(mskcdVerba.Text), CShort(Trim(Mid(lstIncidencia.List(I), Len6(lstIncidencia.List(I)) - 3, 4))), lstIncidencia.List(I)) = 0 Then
						lstVerbaIncidenciaNegativo.AddItem(lstIncidencia.List(I))
					End If

				End If

			Next

			Atualiza_ListaIncidencia()

		Catch exServe As Exception

			supTrataErro(Err)

		End Try

	End Sub

	''' <summary>
	''' Unlike the other three incidence moves, this one has no filter on the "324x" codes. The only
	''' gates are VerificaFormulaIncidencia returning 0 and RubricaIncidenciaCriticaINCLUI returning
	''' False.
	''' </summary>
	Private Sub Move_IncidenciaVerbaPositivo()

		Dim I As Short
		Dim locIncidencia As Short
		Dim locLista As String = ""

		Try

			Dim locRubricaAtualizaCampos = False

			For I = 0 To lstIncidencia.ListCount - 1

				If lstIncidencia.Selected(I) Then

					' The incidence code is the four characters after the first "- ". For example,
					' "ABC - 1234 #x" yields 1234.
					locIncidencia = CShort(Trim(Mid(lstIncidencia.List(I), InStr(lstIncidencia.List(I), "- ") + 2, 4)))
					locLista = lstIncidencia.List(I)
					' Keeps the trimmed text before the first "#". An entry with no "#" makes Mid
					' receive length -1, which throws and ends in the Catch.
					locLista = Trim(Mid(locLista, 1, InStr(locLista, "#") - 1))

					If VerificaFormulaIncidencia(CShort(mskcdVerba.Text), locIncidencia, lstIncidencia.List(I)) = 0 Then
						If Not RubricaIncidenciaCriticaINCLUI(locIncidencia, locLista) Then
							lstVerbaIncidenciaPositivo.AddItem(lstIncidencia.List(I))
							locRubricaAtualizaCampos = True
						End If
					End If
				End If

			Next

			Atualiza_ListaIncidencia()

			' The field refresh and enabling run only when at least one entry was actually added.
			If locRubricaAtualizaCampos Then
				RubricaAtualizaCampos()
				RubricaHabilitaCampos()
			End If

		Catch exServe As Exception

			supTrataErro(Err)

		End Try

	End Sub

	''' <summary>
	''' Copies the selected processes into lstTipoProcesso, then removes them from lstProcesso in a
	''' second pass, so the first loop's indices stay valid while copying.
	''' </summary>
	Private Sub Move_Processo_TipoProcesso()

		Dim I As Short
		Dim J As Short

		For I = 0 To lstProcesso.ListCount - 1
			' Outside category index 2, the entry with exactly the text "  4 - Registra na Ficha
			' Financeira" (two leading spaces) can't be moved.
			If cboCategoria.ListIndex <> 2 Then
				If (lstProcesso.List(I) <> "  4 - Registra na Ficha Financeira") Then
					If lstProcesso.Selected(I) Then
						lstTipoProcesso.AddItem(lstProcesso.List(I))
					End If
				End If
			Else
				If lstProcesso.Selected(I) Then
					lstTipoProcesso.AddItem(lstProcesso.List(I))
				End If
			End If
		Next

		' For each entry in the destination list, the first equal text in lstProcesso is removed.
		' For example, with A,B,C and B selected, B is added and then removed from lstProcesso.
		' This pass checks every destination entry, not only the ones just added.
		For J = 0 To lstTipoProcesso.ListCount - 1
			For I = 0 To lstProcesso.ListCount - 1
				If lstTipoProcesso.List(J) = lstProcesso.List(I) Then
					lstProcesso.RemoveItem(I)
					Exit For
				End If
			Next
		Next

	End Sub

	''' <summary>
	''' Reverse of Move_Processo_TipoProcesso, using the same copy-then-remove order, and with no
	''' category restriction.
	''' </summary>
	Private Sub Move_TipoProcesso_Processo()

		Dim I As Short
		Dim J As Short

		For I = 0 To lstTipoProcesso.ListCount - 1
			If lstTipoProcesso.Selected(I) Then
				lstProcesso.AddItem(lstTipoProcesso.List(I))
			End If
		Next

		For J = 0 To lstProcesso.ListCount - 1
			For I = 0 To lstTipoProcesso.ListCount - 1
				If lstProcesso.List(J) = lstTipoProcesso.List(I) Then
					lstTipoProcesso.RemoveItem(I)
					Exit For
				End If
			Next
		Next

	End Sub

	''' <summary>
	''' Returns selected negative incidences to lstIncidencia under the same "3242"/"3243"/"3244"
	''' rules, then refreshes the negative list once.
	''' </summary>
	Private Sub Move_VerbaIncidenciaNegativo()

		Try
			Dim I As Short

			For I = 0 To lstVerbaIncidenciaNegativo.ListCount - 1

				If lstVerbaIncidenciaNegativo.Selected(I) Then

					If InStr(lstVerbaIncidenciaNegativo.List(I), "3242") > 0 Then
						Continue For
					End If

					If InStr(lstVerbaIncidenciaNegativo.List(I), "3243") > 0 Then

						If Not (mskcdVerba.Text = "1245" Or mskcdVerba.Text = "1252" Or mskcdVerba.Text = "1045") Then
							Continue For
						End If

					ElseIf InStr(lstVerbaIncidenciaNegativo.List(I), "3244") > 0 Then

						If Not (mskcdVerba.Text = "1005" Or mskcdVerba.Text = "1007") Then
							Continue For
						End If

					End If

					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(I))

				End If

			Next

			Atualiza_ListaVerbaNegativo()

		Catch exServe As Exception

			supTrataErro(Err)

		End Try

	End Sub

	''' <summary>
	''' Returns selected positive incidences to lstIncidencia under the same code rules. If any
	''' entry moved, it calls RubricaAtualizaCampos but not RubricaHabilitaCampos.
	''' </summary>
	Private Sub Move_VerbaIncidenciaPositivo()

		Try

			Dim locRubricaAtualizaCampos = False

			Dim I As Short

			For I = 0 To lstVerbaIncidenciaPositivo.ListCount - 1

				If lstVerbaIncidenciaPositivo.Selected(I) Then

					If InStr(lstVerbaIncidenciaPositivo.List(I), "3242") > 0 Then
						Continue For
					End If

					If InStr(lstVerbaIncidenciaPositivo.List(I), "3243") > 0 Then

						If Not (mskcdVerba.Text = "1245" Or mskcdVerba.Text = "1252" Or mskcdVerba.Text = "1045") Then
							Continue For
						End If

					ElseIf InStr(lstVerbaIncidenciaPositivo.List(I), "3244") > 0 Then

						If Not (mskcdVerba.Text = "1005" Or mskcdVerba.Text = "1007") Then
							Continue For
						End If

					End If
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(I))

					locRubricaAtualizaCampos = True

				End If

			Next

			Atualiza_ListaVerbaPositivo()

			If locRubricaAtualizaCampos Then
				RubricaAtualizaCampos()
			End If

		Catch exServe As Exception

			supTrataErro(Err)

		End Try

	End Sub


	Public Sub mskCdVerba_Enter()

		Try


			' The warning panel is hidden only when running in the desktop environment.
			If supAmbienteDesktop() Then
				pnlAviso.Visible = False
			End If
		Catch ex As Exception

			supTrataErro(Err)
		End Try

	End Sub
	Public Sub mskCdVerba_Leave()

		Try

			' Moving focus to a navigation button or showing fraImpressao skips validation and
			' reading, so browsing records doesn't trip the mandatory check.
			If Form.ActiveControl6 Is cmdProximoVerba Then
				Exit Sub
			End If

			If Form.ActiveControl6 Is cmdVerbaAnterior Then
				Exit Sub
			End If

			If Form.ActiveControl6 Is cmdPrimeiroVerba Then
				Exit Sub
			End If

			If Form.ActiveControl6 Is cmdUltimoVerba Then
				Exit Sub
			End If

			If fraImpressao.Visible Then
				Exit Sub
			End If

			If Not supValidaCampo(mskcdVerba) Then Exit Sub

			' Both empty text and "0" count as missing. Otherwise AdicionarTipoNatureza runs
			' before Leitura loads the record.
			If mskcdVerba.Text = "" Or mskcdVerba.Text = "0" Then

				supSMsgBox("Este campo tem conteúdo obrigatório.", 16)
				supVoltaCampo(mskcdVerba)
				Exit Sub

			End If

			Call AdicionarTipoNatureza()
			Call Leitura()

		Catch exServe As Exception

			supTrataErro(Err)

		End Try

	End Sub
	Public Sub mskFormula_Leave()

		Dim locVerbaPers As String = ""

		Try

			' Checks run in order and stop at the first failure, which returns focus to the field.
			' The last check sets the mouse pointer back to 0 only when all checks pass.
			If locProcessando <> 0 Then Exit Sub

			If Form.ActiveControl6 Is cboReferencia Then Exit Sub

			If Not supValidaCampo(mskFormula) Then Exit Sub

			txtTraduz.Clear()

			' Se campo estiver vazio voltar
			If Val(mskFormula.Text) = 0 Then
				mskFormula.Text = "0"
				lblFormula.Caption = ""
				Exit Sub
			End If

			If mskFormula.Text = "0" Then
				lblFormula.Caption = ""
				Exit Sub
			End If

			' FUNÇÃO PARA PROCURAR A FÓRMULA
			lblFormula.Caption = ProcuraFormula(mskFormula.Text)

			' SE A FÓRMULA NÃO FOR ENCONTRADA MOSTRAR MENSAGEM DE ERRO
			If lblFormula.Caption = "" Then
				supSMsgBox("Fórmula não Cadastrada.", 16)
				supVoltaCampo(mskFormula)
				Exit Sub
			End If

			' When this returns True, no message is shown here before focus returns to the field.
			If funValidaVerbaTipoRestitiuicao(Val(mskcdVerba.Text), Val(mskFormula.Text)) Then
				supVoltaCampo(mskFormula)
				Exit Sub
			End If

			locVerbaPers = VerbaPersonalizada(mskcdVerba.Text)

			If locVerbaPers = "SALDO NEGATIVO" Then
				supSMsgBox("Verba de Saldo Negativo não pode ser vinculada a uma fórmula.", 16)
				supVoltaCampo(mskFormula)
				Exit Sub
			End If

			If locVerbaPers = "LIQUIDO FERIAS" Then
				supSMsgBox("Verba de Líquido de Férias não pode ser vinculada a uma fórmula.", 16)
				supVoltaCampoComSSTab(picTabs, mskFormula)
				Exit Sub
			End If

			' FormulaDeArredondamento is read two ways. For a rounding verba, 0 rejects the
			' formula; for any other verba, -1 rejects it.
			If locVerbaPers = "ARREDONDAMENTO" Then

				If FormulaDeArredondamento(Val(mskFormula.Text)) = 0 Then
					supSMsgBox("A Fórmula vinculada a Verba de Arredondamento, deve possuir somente um componente, e este deve ser um Arredondamento.", 16)
					supVoltaCampoComSSTab(picTabs, mskFormula)
					Exit Sub
				End If

			Else

				If FormulaDeArredondamento(Val(mskFormula.Text)) = -1 Then
					supSMsgBox("A Fórmula vinculada a Verba, é específica para a verba de arredondamento.", 16)
					supVoltaCampoComSSTab(picTabs, mskFormula)
					Exit Sub
				End If

			End If

			' The formula is translated before checking whether the verba is itself one of the
			' formula's components.
			Call TraduzFormula()

			If Verba_Associada(mskcdVerba.Text, Val(mskFormula.Text)) = True Then
				supSMsgBox("Esta verba é um dos componentes desta fórmula.", 16)
				supVoltaCampoComSSTab(picTabs, mskFormula)
				Exit Sub
			End If

			'Verifica se está cadastrada em uma incidência de cálculo.
			If Val(mskFormula.Text) <> 0 Then
				If PesquisaIncidenciaVerba(mskcdVerba.Text) = -1 Then
					supSMsgBox("Esta Verba está cadastrada para uma Incidência de Cálculo.", 16)
					supVoltaCampoComSSTab(picTabs, mskFormula)
					Exit Sub
				End If
			End If

			Screen6.MousePointer = 0

		Catch exServe As Exception

			supTrataErro(Err)

		End Try

	End Sub
	''' <summary>
	''' Returns the description of the first matching constant, or "" when the recordset can't be
	''' created or no row matches.
	''' </summary>
	Private Function Pesquisa_ConstanteCalculo(ByVal PParametro As Object) As String

		' Val turns the parameter into a number before it enters the SQL text, so "12abc" becomes
		' 12 and non-numeric text becomes 0.
		Dim locSQL As String = "SELECT DsConstante from ConstanteCalculo " &
									" where cdConstante = " & Val(PParametro)
		Dim locResultado As String
		Dim locRs As DAORecordset

		locResultado = ""

		If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
								SULibrary.TipoRecordset.trODBC, glbPlataforma, locRs) Then Return locResultado

		If Not locRs.EOF Then
			locResultado = locRs("dsConstante").Value
		End If

		locRs.Close()

		Pesquisa_ConstanteCalculo = locResultado

	End Function
	''' <summary>
	''' Maps a two-letter component type to the lookup that describes its numeric content. Several
	''' types share Pesquisa_Verba, and "IR", "IF", "II" and any unlisted type give "".
	''' </summary>
	Private Function Pesquisa_Descricao_Conteudo(ByVal PTipoConteudo As String, ByVal PConteudo As Short) As String

		Dim locResult As String

		locResult = ""

		Select Case PTipoConteudo
			Case "VM", "ZP", "ZN", "VB", "VI", "VL", "HC"
				locResult = Pesquisa_Verba(PConteudo)
			Case "IE"
				locResult = Pesquisa_IndicadorEconomico(PConteudo)
			Case "FT"
				locResult = Pesquisa_FaixaTempo(PConteudo)
			Case "FC"
				locResult = Pesquisa_FaixaCalculo(PConteudo)
			Case "CT"
				locResult = Pesquisa_ConstanteCalculo(PConteudo)
			Case "CP", "CN"
				locResult = Pesquisa_Verba(PConteudo)
			Case "CA"
				locResult = PesquisaVariaveisFormula(PConteudo, "CA")
			Case "MC"
				locResult = Pesquisa_FaixaCalculo(PConteudo)
			Case "QD"
				locResult = Pesquisa_InstalacaoDependente(PConteudo)
			Case "AR"
				locResult = Pesquisa_ConstanteCalculo(PConteudo)
			Case "IR"
				locResult = ""
			Case "OV"
				locResult = PesquisaVariaveisFormula(PConteudo, "OV")
			Case "IF"
				locResult = ""
			Case "II"
				locResult = ""
			Case "QI", "QM"
				locResult = Pesquisa_Verba(PConteudo)
			Case "HI", "HM"
				locResult = Pesquisa_Verba(PConteudo)
			Case "FI"
				locResult = Pesquisa_Filtro(PConteudo)
			' For rounding places, 0 gives "na parte inteira", 1 gives "em 1 casa decimal", and 3
			' gives "em 3 casas decimais". Negative values also take the plural branch.
			Case "TR"
				If PConteudo = 0 Then
					locResult = "na parte inteira"
				ElseIf PConteudo = 1 Then
					locResult = "em " & PConteudo & " casa decimal"
				Else
					locResult = "em " & PConteudo & " casas decimais"
				End If
		End Select

		Pesquisa_Descricao_Conteudo = locResult

	End Function

End Class
