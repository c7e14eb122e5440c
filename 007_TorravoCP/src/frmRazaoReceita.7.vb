' Collects the filters for a revenue ledger report and prints it: management unit, revenue code,
' month, start and end day, and record type. The month and day masks use 99 to mean all, and every
' date is built from those fields plus the year of glbDtMovimento. Leave handlers and spin-button
' handlers keep the day range consistent with the chosen month. subPreencheDescricaoMes resets the
' days whenever the month changes. Limpa loads the defaults, and Imprime validates the fields,
' logs the query, then calls subImprimeReceitas and clears the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRazaoReceita
	Inherits SUControls.SUForm
	
	
	''' <summary>
	''' Each spin button steps the mask it is named after, and it is enabled exactly when that mask
	''' is enabled.
	''' </summary>
	Public WithEvents mskDiaFinal As SUControls.SUMask
	Public WithEvents mskDiaInicial As SUControls.SUMask
	Public WithEvents SpndtMes As VBLibrary.VB6UpDown
	Public WithEvents spnDiaInicial As VBLibrary.VB6UpDown
	Public WithEvents spnDiaFinal As VBLibrary.VB6UpDown
	Public WithEvents cboTipoRegistro As SUControls.SUComboBox
	
	''' <summary>
	''' The record-type combo is refilled only when the unit passes validation. A permission value
	''' of 9999 allows any unit; otherwise only the user's own unit is accepted.
	''' </summary>
	Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
		If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
			glfFiltroTipoRegistro.sugPreencheComboTipoRegistro(cboTipoRegistro, CShort(Val(mskcdUG.Text)), False)
			If glbPermissaoUG <> 9999 Then
				If Val(mskcdUG.Text) <> glbPermissaoUG Then
					supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
					supVoltaCampo(mskcdUG)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Nothing is checked when both days are 99. A specific month requires a start of 99 to pair
	''' with an end of 99, and the end may not come before the start.
	''' </summary>
	Private Sub mskDiaFinal_Leave() Handles mskDiaFinal.Leave
		If supValidaCampo(mskDiaFinal) Then
			If supCampoPreenchido(mskDiaFinal) Then
				If Val(mskDiaInicial.Text) <> 99 Or Val(mskDiaFinal.Text) <> 99 Then
					If Val(mskDtMes.Text) <> 99 Then
						If Val(mskDiaInicial.Text) = 99 And Val(mskDiaFinal.Text) <> 99 Then
							supSMsgBox("Dia Final só poderá ser 99.", VB.vbExclamation)
							supVoltaCampo(mskDiaFinal)
							Exit Sub
						End If
						If Val(mskDiaFinal.Text) < Val(mskDiaInicial.Text) Then
							supSMsgBox("Dia Final não pode ser menor que Dia Inicial.", VB.vbExclamation)
							supVoltaCampo(mskDiaFinal)
							Exit Sub
						End If
						' The date is built as digits and then masked. For example, day 5 and
						' month 3 give "0503" plus the year, which formats as "05/03/" plus the
						' year.
						locDataFinal = CDate(Format6(Format6(Val(mskDiaFinal.Text), "00") & Format6(Val(mskDtMes.Text), "00") & Year(glbDtMovimento), "00/00/0000"))
						If Not IsDate6(locDataFinal) Then
							supSMsgBox("Dia Final Inválido.", VB.vbExclamation)
							supVoltaCampo(mskDiaFinal)
						End If
					ElseIf Val(mskDiaFinal.Text) <> 99 Then 
						supSMsgBox("Dia Final só poderá ser 99.", VB.vbInformation)
						supVoltaCampo(mskDiaFinal)
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Months 99 and 13 allow only 99 as the start day. A start of 99 forces the end day to 99 as
	''' well.
	''' </summary>
	Private Sub mskDiaInicial_Leave() Handles mskDiaInicial.Leave
		If supValidaCampo(mskDiaInicial) Then
			If supCampoPreenchido(mskDiaInicial) Then
				If Val(mskDtMes.Text) <> 99 And Val(mskDtMes.Text) <> 13 Then
					If Val(mskDiaInicial.Text) <> 99 Then
						locDataInicial = CDate(Format6(Format6(Val(mskDiaInicial.Text), "00") & Format6(Val(mskDtMes.Text), "00") & Year(glbDtMovimento), "00/00/0000"))
						If Not IsDate6(locDataInicial) Then
							supSMsgBox("Dia Inicial Inválido.", VB.vbExclamation)
							supVoltaCampo(mskDiaInicial)
						End If
					Else
						mskDiaFinal.Text = "99"
					End If
				ElseIf Val(mskDiaInicial.Text) <> 99 Then 
					supSMsgBox("Dia Inicial só poderá ser 99.", VB.vbExclamation)
					supVoltaCampo(mskDiaInicial)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' A month above 12 is rejected unless it is 99. An accepted month also resets both days
	''' through subPreencheDescricaoMes.
	''' </summary>
	Private Sub mskdtMes_Leave() Handles mskDtMes.Leave
		If supValidaCampo(mskDtMes) Then
			If supCampoPreenchido(mskDtMes) Then
				If Val(mskDtMes.Text) <> 99 And Val(mskDtMes.Text) > 12 Then
					supSMsgBox("Mês Inválido.", VB.vbExclamation)
					supVoltaCampo(mskDtMes)
				Else
					subPreencheDescricaoMes()
				End If
			End If
		End If
	End Sub

	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		' Lets pending events run before the field values are read.
		DoEvents6()
		
		If supCampoPreenchido(mskCdReceita) Then
			If supCampoPreenchido(mskDtMes) Then
				If supCampoPreenchido(mskDiaInicial) Then
					If supCampoPreenchido(mskDiaFinal) Then
						' At least one of the four type checkboxes must be ticked.
						If chkTipo(0).Value = VBRUN.CheckBoxConstants.vbUnchecked And chkTipo(1).Value = VBRUN.CheckBoxConstants.vbUnchecked And chkTipo(2).Value = VBRUN.CheckBoxConstants.vbUnchecked And chkTipo(3).Value = VBRUN.CheckBoxConstants.vbUnchecked Then
							supSMsgBox("Assinale uma das opções.", VB.vbExclamation)
							supVoltaCampo(chkTipo(0))
						Else
							If mskcdUG.Text = "" Then
								mskcdUG.Text = glbCdUgCriacao
							End If
							If Val(mskDtMes.Text) < 13 Then
								mskDtMes.Description = "   " & funMesExtenso(CShort(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)
								If Val(mskDiaInicial.Text) <> 99 Then
									' locExercicio is the report's closing-date text, which uses
									' the end day. The start and end dates are set only when a
									' real day range exists.
									locExercicio = Format6(Val(mskDiaFinal.Text), "00") & " de " & funMesExtenso(CShort(Val(mskDtMes.Text))) & " de " & Year(glbDtMovimento)
									locDataFinal = CDate(Format6(Format6(Val(mskDiaFinal.Text), "00") & Format6(Val(mskDtMes.Text), "00") & Year(glbDtMovimento), "00/00/0000"))
									locDataInicial = CDate(Format6(Format6(Val(mskDiaInicial.Text), "00") & Format6(Val(mskDtMes.Text), "00") & Year(glbDtMovimento), "00/00/0000"))
								Else
									' For a whole month, the last day is found by taking the first
									' of the month, adding one month and subtracting one day. For
									' example, April gives May 1 minus one day, which is day 30.
									locExercicio = Format6(Day(DateAdd6("d", -1, DateAdd6("m", 1, (Format6(1, "00") & "/" & Format6(mskDtMes.Text, "00") & "/" & Year(glbDtMovimento))))), "00") & " de " & funMesExtenso(CShort(Val(mskDtMes.Text))) & " de " & Year(glbDtMovimento)
								End If
							Else
								' When the month is 99, the movement date itself is used as the
								' closing date.
								locExercicio = Format6(Day(glbDtMovimento), "00") & " de " & funMesExtenso(CShort(Month(glbDtMovimento))) & " de " & Year(glbDtMovimento)
							End If
							
							glbFuncao = Me.Caption
							
							glbServico = "Relatório: receita " & mskCdReceita.Text & "mês " & mskDtMes.Text & ", dia " & mskDiaInicial.Text & " / " & mskDiaFinal.Text
							
							' The report is configured and printed only if the query log entry is
							' recorded. The Imprime button is disabled before printing.
							If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
								ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)
								
								sbbButtonBar.ButtonEnabled("Imprime") = False
								subImprimeReceitas()
								supLimpaForm(Me)
							End If
						End If
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' An unrestricted user (9999) defaults to the creation unit; any other user defaults to their
	''' permitted unit. The group record is then read for that unit.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		If glbPermissaoUG = 9999 Then
			mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
			mskcdUG.Description = glbdsUGCriacao
		Else
			mskcdUG.Text = Format6(glbPermissaoUG, "0000")
			mskcdUG.Description = glbdsPermissaoUG
		End If
		clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
		clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
		
		mskDtMes.Description = "   99 - Todos"
		mskCdReceita.Text = "999999"
		mskCdReceita.Description = "Todas"
		lblProgramaTrabalho.Caption = ""
		
		' The defaults cover the whole current movement month, from day 1 to its last day, which
		' is computed as in Imprime.
		mskDtMes.Text = CStr(Month(glbDtMovimento))
		mskDiaInicial.Text = "1"
		mskDiaFinal.Text = CStr(Day(DateAdd6("d", -1, DateAdd6("m", 1, (Format6(1, "00") & "/" & Format6(mskDtMes.Text, "00") & "/" & Year(glbDtMovimento))))))
		
		optListar(0).Value = True
		
		chkTipo(0).Value = VBRUN.CheckBoxConstants.vbChecked
		chkTipo(1).Value = VBRUN.CheckBoxConstants.vbChecked
		chkTipo(2).Value = VBRUN.CheckBoxConstants.vbChecked
		chkTipo(3).Value = VBRUN.CheckBoxConstants.vbChecked
		
		' Report code 50 is the code that Imprime passes to PreecheConfiguracaoRelatorio.
		loccdRelatorio = 50
		locdsTitulo1 = "Razão da Receita"
		locdsTitulo2 = ""
		locidNumeraLancamento = "N"
		
		glfFiltroTipoRegistro.sugPreencheComboTipoRegistro(cboTipoRegistro, CShort(Val(mskcdUG.Text)), False)
		' The record type chosen in the refilled combo decides which date masks are enabled, and
		' the spin buttons copy that state.
		glfFiltroTipoRegistro.sugHabilitaDatas(CType(fugRetornaValorCombo(cboTipoRegistro), enuFiltroTipoRegistro), mskDtMes, mskDiaInicial, True, True, Nothing)
		SpndtMes.Enabled = mskDtMes.Enabled
		spnDiaInicial.Enabled = mskDiaInicial.Enabled
		spnDiaFinal.Enabled = mskDiaFinal.Enabled
		
		sbbButtonBar.ButtonEnabled("Imprime") = True
		supVoltaCampo(mskcdUG)
	End Sub

	''' <summary>
	''' Only the "Configura" event is handled. Any exception is shown as a translated error message.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try 
			
			Select Case parEvento
				Case "Configura" 
					cmdConfigura_Click()
			End Select
		Catch excErro As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), VB.vbCritical)
		End Try
	End Sub

	''' <summary>
	''' This works only for months 1 to 12. An end day of 99 (above 31) jumps to the month's last
	''' day and resets the start to 1. Otherwise the end steps down to 1 at most and pulls the start
	''' down so that start stays at or below end.
	''' </summary>
	Private Sub spnDiaFinal_DownClick() Handles spnDiaFinal.DownClick
		If Val(mskDtMes.Text) <> 0 And Val(mskDtMes.Text) <= 12 Then
			If Val(mskDiaFinal.Text) > 31 Then
				mskDiaFinal.Text = Format6(Day(DateAdd6("d", -1, DateAdd6("m", 1, (Format6(1, "00") & "/" & Format6(mskDtMes.Text, "00") & "/" & Year(glbDtMovimento))))), "00")
				mskDiaInicial.Text = "1"
			Else
				If Val(mskDiaFinal.Text) > 1 Then
					mskDiaFinal.Text = CStr(Val(mskDiaFinal.Text) - 1)
					If Val(mskDiaFinal.Text) < Val(mskDiaInicial.Text) Then
						mskDiaInicial.Text = mskDiaFinal.Text
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Stepping past the month's last day turns both days to 99. For example, April 30 plus one
	''' gives 31/04, which is invalid, so both days become 99. An end of 99 is left unchanged.
	''' </summary>
	Private Sub spnDiaFinal_UpClick() Handles spnDiaFinal.UpClick
		If Val(mskDtMes.Text) <> 0 And Val(mskDtMes.Text) <= 12 Then
			If Val(mskDiaFinal.Text) <> 99 Then
				mskDiaFinal.Text = CStr(Val(mskDiaFinal.Text) + 1)
				If IsDate6(Format6(mskDiaFinal.Text, "00") & "/" & Format6(mskDtMes.Text, "00") & "/" & Year(glbDtMovimento)) Then
					If Val(mskDiaFinal.Text) < Val(mskDiaInicial.Text) Then
						mskDiaInicial.Text = mskDiaFinal.Text
					End If
				Else
					mskDiaFinal.Text = "99"
					mskDiaInicial.Text = "99"
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' From 99, both days become the month's last day. Otherwise the start steps down to 1 at most
	''' and pushes the end up if the start would pass it.
	''' </summary>
	Private Sub spnDiaInicial_DownClick() Handles spnDiaInicial.DownClick
		If Val(mskDtMes.Text) <> 0 And Val(mskDtMes.Text) <= 12 Then
			If Val(mskDiaInicial.Text) > 31 Then
				mskDiaInicial.Text = Format6(Day(DateAdd6("d", -1, DateAdd6("m", 1, (Format6(1, "00") & "/" & Format6(mskDtMes.Text, "00") & "/" & Year(glbDtMovimento))))), "00")
				mskDiaFinal.Text = mskDiaInicial.Text
			Else
				If Val(mskDiaInicial.Text) > 1 Then
					mskDiaInicial.Text = CStr(Val(mskDiaInicial.Text) - 1)
					If Val(mskDiaInicial.Text) > Val(mskDiaFinal.Text) Then
						mskDiaFinal.Text = mskDiaInicial.Text
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Moving the start beyond the month's last day switches both days to 99. A start that
	''' overtakes the end carries the end along with it.
	''' </summary>
	Private Sub spnDiaInicial_UpClick() Handles spnDiaInicial.UpClick
		If Val(mskDtMes.Text) <> 0 And Val(mskDtMes.Text) <= 12 Then
			If Val(mskDiaInicial.Text) <> 99 Then
				mskDiaInicial.Text = CStr(Val(mskDiaInicial.Text) + 1)
				If IsDate6(Format6(mskDiaInicial.Text, "00") & "/" & Format6(mskDtMes.Text, "00") & "/" & Year(glbDtMovimento)) Then
					If Val(mskDiaInicial.Text) > Val(mskDiaFinal.Text) Then
						mskDiaFinal.Text = mskDiaInicial.Text
					End If
				Else
					mskDiaInicial.Text = "99"
					mskDiaFinal.Text = "99"
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' From 99, or any value above 12, the month drops to 12; otherwise it steps down to 1 at most.
	''' Together with UpClick, the month cycles through 1 to 12 and then 99.
	''' </summary>
	Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
		If Val(mskDtMes.Text) > 12 Then
			mskDtMes.Text = "12"
		ElseIf Val(mskDtMes.Text) > 1 Then 
			mskDtMes.Text = CStr(Val(mskDtMes.Text) - 1)
		End If
		subPreencheDescricaoMes()
	End Sub

	''' <summary>
	''' Months below 13 get the "name/year" description and a full-month day range. Any other value
	''' sets the description to all and both days to 99.
	''' </summary>
	Private Sub subPreencheDescricaoMes()
		If Val(mskDtMes.Text) < 13 Then
			mskDtMes.Description = "   " & funMesExtenso(CShort(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)
			mskDiaInicial.Text = "1"
			mskDiaFinal.Text = CStr(Day(DateAdd6("d", -1, DateAdd6("m", 1, (Format6(1, "00") & "/" & Format6(mskDtMes.Text, "00") & "/" & Year(glbDtMovimento))))))
		Else
			mskDtMes.Description = "   99 - Todos"
			mskDiaInicial.Text = "99"
			mskDiaFinal.Text = "99"
		End If
	End Sub

	''' <summary>
	''' Stepping up from 12 moves to 99, and values above 12 stay unchanged.
	''' </summary>
	Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
		If Val(mskDtMes.Text) = 12 Then
			mskDtMes.Text = "99"
		ElseIf Val(mskDtMes.Text) < 12 Then 
			mskDtMes.Text = CStr(Val(mskDtMes.Text) + 1)
		End If
		subPreencheDescricaoMes()
	End Sub

	Private Sub cboTipoRegistro_Click() Handles cboTipoRegistro.Click
		' The date masks are re-enabled for the newly chosen record type, passing mskDiaFinal so
		' the end day follows as well.
		glfFiltroTipoRegistro.sugHabilitaDatas(CType(fugRetornaValorCombo(cboTipoRegistro), enuFiltroTipoRegistro), mskDtMes, mskDiaInicial, True, False, mskDiaFinal)
		SpndtMes.Enabled = mskDtMes.Enabled
		spnDiaInicial.Enabled = mskDiaInicial.Enabled
		spnDiaFinal.Enabled = mskDiaFinal.Enabled
	End Sub
	
	Private Sub cboTipoRegistro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoRegistro.KeyDown
		' Key presses are handed to sugAbreCombobox so the keyboard can open the list.
		sugAbreCombobox(cboTipoRegistro, KeyCode, True)
	End Sub
	
	Private Sub cboTipoRegistro_Leave() Handles cboTipoRegistro.Leave
		' This runs only while the form still reports the combo as its active control. It also
		' resets the day range to match the current month.
		If Me.ActiveControl6 Is cboTipoRegistro Then
			glfFiltroTipoRegistro.sugHabilitaDatas(CType(fugRetornaValorCombo(cboTipoRegistro), enuFiltroTipoRegistro), mskDtMes, mskDiaInicial, True, True, mskDiaFinal)
			SpndtMes.Enabled = mskDtMes.Enabled
			spnDiaInicial.Enabled = mskDiaInicial.Enabled
			spnDiaFinal.Enabled = mskDiaFinal.Enabled
			subPreencheDescricaoMes()
		End If
	End Sub
End Class
