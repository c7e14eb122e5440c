' Builds the department subtotal lines of a printed report and handles part of the report's option
' screen. ListaTotalDepartamento writes into the shared line buffer locLinha through the print
' library, prints it, and reprints the page header when the page overflowed. It then zeroes the
' six department accumulators, so it must run once after each department's amounts are summed. The
' category checkbox handlers keep mskcdNivel and fraNivel in step with the checkbox and the year
' of glbDtMovimento. cmdConfigura_Click loads the global report variables before opening the
' configuration dialog modally.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmProgramaOrgaoUnidade
	Inherits SUControls.SUForm

	Public WithEvents Frame3D2 As SUControls.SUFrame
	Public WithEvents mskNrPaginaInicial As SUControls.SUMask
	Public WithEvents Label5 As SUControls.SULabel
	Public WithEvents fraNivel As SUControls.SUFrame
	Public WithEvents mskcdNivel As SUControls.SUMask
	Public WithEvents spnNivel As VBLibrary.VB6UpDown
	Public WithEvents Label4 As SUControls.SULabel
	Public WithEvents Frame3D4 As SUControls.SUFrame
	Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
	Public WithEvents mskcdOrgao As SUControls.SUMask
	Public WithEvents Frame3D1 As SUControls.SUFrame
	Public WithEvents fraOpcoes As SUControls.SUFrame
	Public WithEvents chkIntra As SUControls.SUCheckBox
	Public WithEvents chkListaObjetivo As SUControls.SUCheckBox
	Public WithEvents chkListaCategoria As SUControls.SUCheckBox
	Public WithEvents fraPeriodo As SUControls.SUFrame
	Public WithEvents spnDtMesFinal As VBLibrary.VB6UpDown
	Public WithEvents SpnDtMesInicial As VBLibrary.VB6UpDown
	Public WithEvents mskDtMesFinal As SUControls.SUMask
	Public WithEvents mskdtMesInicial As SUControls.SUMask
	Public WithEvents lblDsMesExtenso As SUControls.SULabel
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar

	''' <summary>
	''' Prints either the budgeted or the realized totals, chosen by locPeloOrcamento, with a column
	''' layout chosen by glbPortaria42.
	''' </summary>
	Private Sub ListaTotalDepartamento()
		
		' Drops the caption's last character and pads it with dots to 34 characters. For example,
		' "Saude:" becomes "Saude" plus 29 dots, and with "Total " that fills the 40-character
		' field exactly.
		SULibrary.modSUPRINT.supMontaLinha(locLinha, "Total " & Microsoft.VisualBasic.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & VBLibrary.VB6Methods.String6(34 - VBLibrary.VB6Methods.Len6(Microsoft.VisualBasic.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1)), "."), 40, "D", 23)
		
		If locPeloOrcamento Then
			' With value 2 there are three 17-wide columns at 63, 80 and 97, which sit edge to
			' edge since 63+17=80 and 80+17=97. A 19-wide sum follows at 97+17=114.
			If glbPortaria42 = 2 Then
				
				' Zero amounts are left blank rather than printed as 0.00.
				If locTotalDeptoOrcadoProjeto <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoOrcadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
				End If
				
				If locTotalDeptoOrcadoAtividade <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoOrcadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
				End If
				
				If locTotalDeptoOrcadoOperEsp <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoOrcadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
				End If
				
				' The sum is computed at print time rather than accumulated. Amounts that cancel
				' to zero also leave this column blank.
				If (locTotalDeptoOrcadoAtividade + locTotalDeptoOrcadoProjeto + locTotalDeptoOrcadoOperEsp) <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoOrcadoAtividade + locTotalDeptoOrcadoProjeto + locTotalDeptoOrcadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
				End If
				
			Else
				
				If locTotalDeptoOrcadoProjeto <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
				End If
				
				If locTotalDeptoOrcadoAtividade <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
				End If
				
				If locTotalDeptoOrcadoProjeto + locTotalDeptoOrcadoAtividade <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoOrcadoProjeto + locTotalDeptoOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
				End If
				
			End If 
		Else
			' Same layout as the budgeted branch, but reading the realized accumulators.
			If glbPortaria42 = 2 Then
				
				If locTotalDeptoRealizadoProjeto <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoRealizadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
				End If
				
				If locTotalDeptoRealizadoAtividade <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoRealizadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
				End If
				
				If locTotalDeptoRealizadoOperEsp <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoRealizadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
				End If
				
				If (locTotalDeptoRealizadoAtividade + locTotalDeptoRealizadoProjeto + locTotalDeptoRealizadoOperEsp) <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoRealizadoAtividade + locTotalDeptoRealizadoProjeto + locTotalDeptoRealizadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
				End If
				
			Else
				
				If locTotalDeptoRealizadoProjeto <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
				End If
				
				If locTotalDeptoRealizadoAtividade <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
				End If
				
				If locTotalDeptoRealizadoProjeto + locTotalDeptoRealizadoAtividade <> 0 Then
					SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDeptoRealizadoProjeto + locTotalDeptoRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
				End If
				
			End If
		End If
		
		' The header check must follow the print, because glbSaltouPagina reflects the page break
		' caused by this line.
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
		If SULibrary.modSUPRINT.glbSaltouPagina Then
			ImprimeCabecalho()
		End If
		
		' Without this reset, the next department's subtotal would include this department's
		' amounts.
		locTotalDeptoOrcadoProjeto = 0
		locTotalDeptoOrcadoAtividade = 0
		locTotalDeptoOrcadoOperEsp = 0
		locTotalDeptoRealizadoProjeto = 0
		locTotalDeptoRealizadoAtividade = 0
		locTotalDeptoRealizadoOperEsp = 0
		
	End Sub
	
	''' <summary>
	''' Before 2002 the level is fixed at 7 and fraNivel's visibility is left as it is. From 2002
	''' the frame is shown and the level defaults to 4.
	''' </summary>
	Private Sub chkListaCategoria_Click() Handles chkListaCategoria.Click
		
		If chkListaCategoria.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			
			If Year(glbDtMovimento) < 2002 Then
				mskcdNivel.Text = "7"
			Else
				fraNivel.Visible = True
				mskcdNivel.Text = "4"
			End If
			
		Else
			' Unchecking hides the level frame and clears the level, so no level is carried into
			' the report.
			fraNivel.Visible = False
			mskcdNivel.Text = ""
		End If
		
	End Sub
	
	''' <summary>
	''' Repeats the Click logic when focus leaves the checkbox. While the box is checked, this
	''' overwrites any level typed into mskcdNivel.
	''' </summary>
	Private Sub chkListaCategoria_Leave() Handles chkListaCategoria.Leave
		
		If chkListaCategoria.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			
			If Year(glbDtMovimento) < 2002 Then
				mskcdNivel.Text = "7"
			Else
				fraNivel.Visible = True
				mskcdNivel.Text = "4"
			End If
			
		Else
			fraNivel.Visible = False
			mskcdNivel.Text = ""
		End If
		
	End Sub
	Private Sub cmdConfigura_Click()
		
		VBLibrary.VB6Methods.DoEvents6()
		
		' Clears leftovers from a previous report before the globals below are set.
		supLimpaVariaveisRelatorio()
		
		glbcdRelatorio = loccdRelatorio
		
		glbdsTitulo1.Value = locdsTitulo1
		
		' Both title widths are fixed at 80.
		glbnrTitulo1 = 80
		
		glbdsTitulo2.Value = locdsTitulo2
		
		glbnrTitulo2 = 80
		
		' The generic helper creates the modal configuration form and returns its
		' clrConfiguracaoRelatorio object. That object is configured here before the form is
		' shown.
		Dim A As clrConfiguracaoRelatorio = SULibrary.modSULIB.supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
		
		' Must be set before supAbreFormModal so the dialog opens with monthly period selection.
		A.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal

		SULibrary.modSULIB.supAbreFormModal(A, "", True)

		' Focus returns to mskcdOrgao after the dialog closes.
		SULibrary.modSULIB.supVoltaCampo(mskcdOrgao)
		
	End Sub
End Class
