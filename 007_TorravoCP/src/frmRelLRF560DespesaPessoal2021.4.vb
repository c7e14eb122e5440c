' Lets the user load and delete the personnel-expense rows stored in RelLRFDespesaPessoal for one
' power (locIdPoder), entity and year. Leaving the month field reads the saved rows into the
' form's value boxes. The list selected in cmbTabela decides which rows are read and deleted:
' index 0 is expense rows (idTipo 1, cdNivel 0), index 1 is annual rows kept per natureza de
' despesa (idTipo 1, dtMes 0), and index 2 is deduction rows (idTipo 2). Two lookup handlers fill
' mskcdNivel from a natureza-de-despesa query. The handlers share the snpRelTabela recordset and
' the glbSQL string.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmRelLRF560DespesaPessoal2021
	Inherits SUControls.SUForm


	Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
		
		' Stops silently when field validation fails. Only values above 12 are rejected below:
		' "13" shows M1604 and returns focus, while "12" goes on to load data.
		If supValidaCampo(mskdtMes) = False Then Exit Sub
		If supCampoPreenchido(mskdtMes) Then
			If Val(mskdtMes.Text) > 12 Then
				supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
				supVoltaCampo(mskdtMes)
				Exit Sub
			Else
				' Expense list: one idTipo 1 row per cdConta at cdNivel 0 for the chosen month.
				If cmbTabela.ListIndex = 0 Then
					' From exercise 2008, a December month also shows the "a liquidar" column.
					' Nothing in this handler hides it again.
					If glbExercicio >= 2008 And Val(mskdtMes.Text) = 12 Then
						lblALiquidar.Visible = True
						txtVlALiquidarAposentadoriasReserva.Visible = True
						txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Visible = True
						txtVlALiquidarObrigacoesPatronais.Visible = True
						txtVlALiquidarOutrasDespesasPessoal.Visible = True
						txtVlALiquidarPensoes.Visible = True
						txtVlALiquidarVencimentosVantagens.Visible = True
					End If
					' If the recordset cannot be opened, the handler exits before the month is
					' locked, so the user can retry.
					If Not supCreateRecordset("Select * FROM RelLRFDespesaPessoal " & _
						" WHERE idPoder = " & locIdPoder & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text) & _
						" AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 AND cdNivel = 0 " & _
						" ORDER BY idTipo, cdConta", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTabela, glbPlataforma, snpRelTabela) Then Exit Sub
					
					' Delete is enabled only when saved rows exist. Save is enabled below in every
					' case.
					If Not snpRelTabela.EOF Then
						sbbButtonBar.ButtonEnabled("Exclui") = True
						Do While Not snpRelTabela.EOF
							' In the Rio de Janeiro case, account 14 goes to the PASEP boxes
							' instead of the boxes mapped by the helper functions.
							If funIsPrefeituraRioJaneiro() And snpRelTabela("cdConta").Value = 14 Then
								txtValorPASEP.Text = VB6Methods.Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00", vbUseSystemDayOfWeek, vbUseSystem)
								If snpRelTabela("dtMes").Value = 12 Then
									txtValorLiquidarPASEP.Text = VB6Methods.Format6(snpRelTabela("vlEmpenhado").Value, "###,###,###,##0.00", vbUseSystemDayOfWeek, vbUseSystem)
								End If
							Else
								' The helper functions choose the value box, the "a liquidar" box
								' and the sign label from the row's cdConta.
								Dim txtVlDespesa As SUMask = FunObterTxtVlDespesa(snpRelTabela("cdConta").Value)
								Dim txtVlALiquidar As SUMask = FunObterTxtVlALiquidar(snpRelTabela("cdConta").Value)
								Dim lblSinalDespesa As SULabel = FunObterLblSinalDespesa(snpRelTabela("cdConta").Value)
								' A negative amount is shown as its absolute value with "-" in the
								' sign label. For example, vlMes -1500.5 is displayed as 1500.50,
								' grouped by the system locale, with a "-" label.
								If snpRelTabela("vlMes").Value < 0 Then
									txtVlDespesa.Text = VB6Methods.Format6(snpRelTabela("vlMes").Value * -1, "###,###,###,##0.00", vbUseSystemDayOfWeek, vbUseSystem)
									lblSinalDespesa.Caption = "-"
								Else
									txtVlDespesa.Text = VB6Methods.Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00", vbUseSystemDayOfWeek, vbUseSystem)
								End If
								' For December rows from 2008 on, vlEmpenhado fills the "a
								' liquidar" box.
								If glbExercicio >= 2008 And snpRelTabela("dtMes").Value = 12 Then
									txtVlALiquidar.Text = VB6Methods.Format6(snpRelTabela("vlEmpenhado").Value, "###,###,###,##0.00", vbUseSystemDayOfWeek, vbUseSystem)
								End If
							End If
							snpRelTabela.MoveNext()
						Loop
					End If
					snpRelTabela.Close()
				ElseIf cmbTabela.ListIndex = 2 Then
					If Not supCreateRecordset("Select * FROM RelLRFDespesaPessoal WHERE idPoder = " & locIdPoder & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text) & _
						" AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 2 " & _
						" ORDER BY idTipo, cdConta", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTabela, glbPlataforma, snpRelTabela) Then Exit Sub
					If Not snpRelTabela.EOF Then
						sbbButtonBar.ButtonEnabled("Exclui") = True
						Do While Not snpRelTabela.EOF
							If snpRelTabela("vlMes").Value < 0 Then
								' cdConta indexes the txtVlDeducao and lblSinalDed control arrays
								' directly, so each stored cdConta must be a valid index in those
								' arrays.
								txtVlDeducao(snpRelTabela("cdConta").Value).Text = VB6Methods.Format6(snpRelTabela("vlMes").Value * -1, "###,###,###,##0.00", vbUseSystemDayOfWeek, vbUseSystem)
								lblSinalDed(snpRelTabela("cdConta").Value).Caption = "-"
							Else
								txtVlDeducao(snpRelTabela("cdConta").Value).Text = VB6Methods.Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00", vbUseSystemDayOfWeek, vbUseSystem)
							End If
							snpRelTabela.MoveNext()
						Loop
					End If
					snpRelTabela.Close()
				End If
				' Once a month is accepted, it is locked together with its spin control, so the
				' loaded values stay tied to that month.
				sbbButtonBar.ButtonEnabled("Grava") = True
				mskdtMes.Description = Trim(funMesExtenso(Val(mskdtMes.Text)))
				mskdtMes.Enabled = False
				SpndtMes.Enabled = False
			End If
		End If
	End Sub

	''' <summary>
	''' Opens a single-selection natureza-de-despesa lookup dated 1 January of the exercise year.
	''' </summary>
	Private Sub mskcdNivel_ButtonClick() Handles mskcdNivel.ButtonClick
		Dim objConsulta As New clsConsulta
		Dim intAuxiliar As Short
		Dim mstrWhere As String = ""

		Try
			'------Preenchimento dos parâmetros de chamada da Rotina de Consulta
			With objConsulta
				.Tipo = enuTipoConsulta.NaturezaDespesa
				.DataVigencia = "01/01/" & glbExercicio
				.SelecaoMultipla = False

				' The filter keeps codes whose level 1 is 3, whose level 2 is 1 or 3, and whose
				' level 4 is one of the listed values.
				mstrWhere = "dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3 And (dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1" & _
				" Or dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 3) And "

				mstrWhere = mstrWhere & "(dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 01 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 03 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 04 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 07 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 09 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 11 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 13 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 16 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 91 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 92 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 94 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 96 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 34 OR " & _
											"dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 47) "
				.Where = mstrWhere
				' On a selection, the mask is removed from the chosen code, glbItemSelect is
				' reset, and a TAB keystroke moves focus off the field.
				If .Consultar(0) Then
					mskcdNivel.Text = supTiraMascara(.Registros.FieldByName("cdNaturezaDespesa").AsString, intAuxiliar)
					glbItemSelect = VB6VariantMethods.Null6
					modRotinas.SendKeys("{TAB}", False)
				End If
			End With
			objConsulta = Nothing
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
	End Sub

	''' <summary>
	''' A lookup like the one above, limited to natureza codes that already have a stored annual row
	''' (dtMes 0) for the account chosen in cmbConta.
	''' </summary>
	Private Sub cmdConsultaConta_Click() Handles cmdConsultaConta.Click
		Dim objConsulta As New clsConsulta
		Dim intAuxiliar As Short
		Dim mstrWhere As String = ""

		Try
			'------Preenchimento dos parâmetros de chamada da Rotina de Consulta
			With objConsulta
				.Tipo = enuTipoConsulta.NaturezaDespesa
				.DataVigencia = "01/01/" & glbExercicio
				.SelecaoMultipla = False

				' The subquery names the movement database directly, built from glbPrefixoSql,
				' "cpe" and the exercise year.
				mstrWhere = "PPANATDES.idNaturezaDespesa in (SELECT RelDP.idNaturezaDespesa FROM " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.RelLRFDespesaPessoal AS RelDP " & _
				"WHERE idPoder = " & locIdPoder

				'Contas incluídas conforme IN STN nº 9 e portaria; filtro para não ter mensagem fatal
				If (glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores") Then
					' The MG "Despesas de Exercícios Anteriores" entry maps to account 13 and the
					' Rio PASEP entry maps to account 14. Every other entry is converted by
					' ObterCdContaDeCmbConta.
					mstrWhere = mstrWhere & " AND cdConta = 13"
				ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
					mstrWhere = mstrWhere & " AND cdConta = 14"
				Else
					mstrWhere = mstrWhere & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
				End If

				mstrWhere = mstrWhere & " AND cdEntidade = " & Val(mskcdEntidade.Text) & _
				" AND idTipo = 1"

				mstrWhere = mstrWhere & " AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text) & ")"

				.Where = mstrWhere
				If .Consultar(0) Then
					mskcdNivel.Text = supTiraMascara(.Registros.FieldByName("cdNaturezaDespesa").AsString, intAuxiliar)
					glbItemSelect = VB6VariantMethods.Null6
					modRotinas.SendKeys("{TAB}", False)
				End If
			End With
			objConsulta = Nothing
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		On Error GoTo Erro_Table
		' Nothing runs until the user confirms the deletion. The hourglass is then shown before
		' the authorization check.
		If Not supConfirmaExclusao() Then Exit Sub
		
		VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
		
		' Every delete below runs inside one transaction, which is committed only after the
		' selected branch finishes.
		sugBeginTrans()
		If cmbTabela.ListIndex = 0 Then
			' Each account is deleted only when its value box has text. The codes handled here are
			' 1, 2, 4, 5, 7 and 8, plus PASEP for Rio de Janeiro.
			If txtVlDespesaVencimentosVantagens.Text <> "" Then RemoveRelLRFDespesaPessoal(1)
			If txtVlDespesasObrigacoesPatronais.Text <> "" Then RemoveRelLRFDespesaPessoal(2)
			If txtVlDespesaAposentadoriasReserva.Text <> "" Then RemoveRelLRFDespesaPessoal(4)
			If txtVlDespesaPensoes.Text <> "" Then RemoveRelLRFDespesaPessoal(5)
			If txtVlDespesaOutrasDespesasPessoal.Text <> "" Then RemoveRelLRFDespesaPessoal(7)
			If txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Text <> "" Then RemoveRelLRFDespesaPessoal(8)
			If funIsPrefeituraRioJaneiro() Then subExcluirPASEP()
		ElseIf cmbTabela.ListIndex = 1 Then
			' Annual-row branch: first selects the matching row and issues the DELETE only if one
			' exists. Either failure rolls back and jumps to the error handler.
			glbSQL = "Select * From RelLRFDespesaPessoal" & _
			" Where idPoder = " & locIdPoder & " "
			glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
			glbSQL = glbSQL & " AND idTipo = 1 "
			' Unlike the lookup handler, this branch requires exercise 2008 or later before it
			' maps the MG entry to account 13.
			If glbExercicio >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
				glbSQL = glbSQL & " AND cdConta = 13"
			ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
				glbSQL = glbSQL & " AND cdConta = 14"
			Else
				glbSQL = glbSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
			End If
			glbSQL = glbSQL & " And dtMes = 0 "
			glbSQL = glbSQL & " And dtAno = " & Val(mskdtAno.Text)
			' idNaturezaDespesa is resolved from the typed code and the current vigência id.
			' #12/30/1899# is the zero Date value in VB.
			glbSQL = glbSQL & " AND idNaturezaDespesa = " & modNaturezaDespesa.fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(mskcdNivel.Text), VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(modTabelas.PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #12/30/1899#)
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTabela, glbPlataforma, snpRelTabela) Then
				sugRollback()
				GoTo Erro_Table
			End If
			If Not snpRelTabela.EOF Then
				glbSQL = "DELETE FROM RelLRFDespesaPessoal "
				glbSQL = glbSQL & " WHERE "
				glbSQL = glbSQL & "idPoder = " & locIdPoder
				glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
				glbSQL = glbSQL & " AND idTipo = " & 1
				If glbExercicio >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
					glbSQL = glbSQL & " AND cdConta = 13"
				ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
					glbSQL = glbSQL & " AND cdConta = 14"
				Else
					glbSQL = glbSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
				End If
				glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
				glbSQL = glbSQL & " AND dtMes = " & 0
				' The DELETE repeats the SELECT's filters exactly, so it removes the same rows
				' that were found.
				glbSQL = glbSQL & " AND idNaturezaDespesa = " & modNaturezaDespesa.fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(mskcdNivel.Text), VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(modTabelas.PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #12/30/1899#)
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SQLExecute, glbPlataforma) Then
					sugRollback()
					snpRelTabela.Close()
					GoTo Erro_Table
				End If
			End If
			snpRelTabela.Close()
		ElseIf cmbTabela.ListIndex = 2 Then
			Dim intTamanhoCombo As Short = 5
			' The number of deduction slots is 5, or 6 when locInstituicao is 2 or the first power
			' in cmbidPoder is selected.
			If locInstituicao = 2 Or cmbidPoder.ListIndex = 0 Then intTamanhoCombo = 6
			' locContador acts as both the slot index and the cdConta of the deduction row.
			For locContador = 1 To intTamanhoCombo
				If txtVlDeducao(locContador).Text <> "" Then
					glbSQL = "Select * From RelLRFDespesaPessoal" & _
					" Where idPoder = " & locIdPoder & " "
					glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
					glbSQL = glbSQL & " AND idTipo = 2 "
					glbSQL = glbSQL & " AND cdConta = " & locContador
					glbSQL = glbSQL & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
					' Deduction rows are stored with idNaturezaDespesa 0, so only that value is
					' matched.
					glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTabela, glbPlataforma, snpRelTabela) Then
						sugRollback()
						GoTo Erro_Table
					End If
					If Not snpRelTabela.EOF Then
						glbSQL = "DELETE FROM RelLRFDespesaPessoal "
						glbSQL = glbSQL & " WHERE "
						glbSQL = glbSQL & "idPoder = " & locIdPoder
						glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
						glbSQL = glbSQL & " AND idTipo = " & 2
						glbSQL = glbSQL & " AND cdConta = " & locContador
						glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
						glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
						glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SQLExecute, glbPlataforma) Then
							sugRollback()
							snpRelTabela.Close()
							GoTo Erro_Table
						End If
					End If
					snpRelTabela.Close()
				End If
			Next 
		End If
		'GRAVACAO DOS DADOS NA TABELA
		sugCommitTrans()
		VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
		' After the commit, the form is cleared, which forces the month to be entered again before
		' new edits.
		supLimpaForm(Me)
Exit Sub

Erro_Table: 
		' When supVerificaErro returns 1, the failing statement is retried through Resume. When it
		' returns 2, the form is cleared and the pointer is reset.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Me)
				VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
		End Select
	End Sub
End Class
