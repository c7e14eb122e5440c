' Builds one date filter on a search form. Inicializa adds a masked date box, and in range mode a
' second box (plus an "Até" label in the advanced layout), registering each on the shared input
' control. A box's button opens a modal calendar placed from the form's scroll position, window
' state and drift from its initial position, with the date passed through global variables.
' ReturnSQL and GetFilterText turn each box's text into a SQL condition or a caption summary, and
' Limpa clears the boxes. Inicializa must run first, because it creates the controls and stores
' the objects the other members read.
Imports SULibrary
Imports VBLibrary

Friend Class clsPesquisaInputDate
	Implements IPesquisaInput
	
	''' <summary>
	''' The single or "from" box. glfItemAte, the "to" box, is created only in range mode.
	''' WithEvents lets the Handles clauses below bind to both.
	''' </summary>
	Private WithEvents glfItem As SUControls.SUMask
	Private WithEvents glfItemAte As SUControls.SUMask
	Private lbl As VB6Label
	
	''' <summary>
	''' The shared filter set and this input's control record, both stored by Inicializa.
	''' </summary>
	Private glfPesquisaFiltros As clsPesquisaFiltros
	Private glfInputControl As clsPesquisaInput
	
	Public Sub Inicializa(parPesquisaFiltros As clsPesquisaFiltros, parInputConfig As SULibrary.clsContainer) Implements IPesquisaInput.Inicializa
		
		Dim deAte As Boolean
		Dim visible As Boolean
		
		glfPesquisaFiltros = parPesquisaFiltros
		
		glfInputControl = glfPesquisaFiltros.InputControl
		' Range mode is on only when the configured InputType is 1. Any other value yields a
		' single box.
		glfInputControl.DeAte = parInputConfig.Fields("InputType").AsInteger = 1
		
		' The boxes are visible when they belong to the advanced panel, or when they are standard
		' inputs and the search is not in advanced mode.
		visible = (glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada) Or (Not glfPesquisaFiltros.Pesquisa.IsPesquisaAvancada And glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao)
		
		' Standard inputs get a "ps_" name prefix. The second box's name ends in "_Ate", which
		' subExibeCalendario relies on.
		glfItem = CType(CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VB6Form).Controls6.Add("suMask.ocxMask", IIf(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") & parInputConfig.Fields("Nome").AsString, glfInputControl.Parent), SUControls.SUMask)
		With glfItem
			.Visible = visible
			.Text = ""
			.Width = 1470
			If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
				.Left = 120
				.Top = 360
			Else
				.Top = 480
				' In the standard layout, Left takes the value returned by
				' CreateLabelPesquisaPadrao, here called with range flag False.
				.Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(CInt(.Width), parInputConfig, glfInputControl.Parent, visible, False)
			End If
			
			.Height = 285
			.HelpButton = True
			.ConsiderNullAsZero = False
			.Required = False
			.DataType = SUControls.SUMaskDataType.mskData
			.Mask = "DD/MM/YYYY"
			.MaxLength = 10
			
		End With
		
		glfInputControl.CtlInput = glfItem
		
		deAte = glfInputControl.DeAte
		
		If deAte Then
			
			' The label is created only in the advanced layout. Otherwise lbl stays Nothing, and
			' that is what gets registered as CtlLabelAte.
			If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
				
				lbl = CType(CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VB6Form).Controls6.Add("vb.Label", "lbl" & parInputConfig.Fields("Nome").AsString & "_Ate", glfInputControl.Parent), VB6Label)
				
				With lbl
					.Visible = visible
					.Caption = "Até"
					' The label sits 50 twips past the first box's right edge. For example, Left
					' 120 plus Width 1470 gives 1640.
					.Left = glfItem.Left + glfItem.Width + 50
					.Top = glfItem.Top + 50
					.Height = 225
					.AutoSize = True
				End With
				
			End If
			
			glfInputControl.CtlLabelAte = lbl
			
			glfItemAte = CType(CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VB6Form).Controls6.Add("suMask.ocxMask", IIf(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") & parInputConfig.Fields("Nome").AsString & "_Ate", glfInputControl.Parent), SUControls.SUMask)
			With glfItemAte
				
				.Visible = visible
				.Text = ""
				.Width = 1470
				
				If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
					' The second box starts 70 twips after the label's auto-sized right edge, so
					' its position depends on the caption width.
					.Left = lbl.Left + lbl.Width + 70
					.Top = 360
				Else
					.Top = 480
					.Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(CInt(.Width), parInputConfig, glfInputControl.Parent, visible, glfInputControl.DeAte)
				End If
				
				.Height = 285
				.HelpButton = True
				.ConsiderNullAsZero = False
				.Required = False
				.DataType = SUControls.SUMaskDataType.mskData
				.Mask = "DD/MM/YYYY"
				.MaxLength = 10
				
			End With
			
			glfInputControl.CtlInputAte = glfItemAte
			
		End If
		
	End Sub
	
	Private Sub glfItem_ButtonClick() Handles glfItem.ButtonClick
		
		subExibeCalendario(glfItem)
		
	End Sub
	
	Private Sub glfItemAte_ButtonClick() Handles glfItemAte.ButtonClick
		
		subExibeCalendario(glfItemAte)
		
	End Sub
	
	Private Sub subExibeCalendario(ByVal parSender As SUControls.SUMask)
		
		Dim topCalendario As Integer
		Dim leftCalendario As Integer
		Dim topItem As Integer
		Dim scrollPosition As Integer
		Dim formMove As Integer
		Dim bMaximized As Boolean
		
		' This flag is True when the sender's last four name characters are "_Ate", meaning it is
		' the second box. It only chooses a left offset and does not reflect the window state.
		bMaximized = Mid(parSender.Name, Len6(parSender.Name) - 3, 4) = "_Ate"
		
		' Rows are assumed to be 660 twips high. For example, Order 2 with Height 285 gives
		' 3*660+285+2670 = 4935.
		topItem = ((glfInputControl.Order + 1) * 660) + parSender.Height + 2670
		
		' Each scroll step hides one 660-twip row. A scroll value of 1 turns 4935 into 4275 at the
		' subtraction below.
		scrollPosition = glfPesquisaFiltros.Pesquisa.FormPesquisa.VScroll.Value * 660
		
		formMove = 0
		
		topItem = topItem - scrollPosition
		
		If glfPesquisaFiltros.Pesquisa.FormPesquisa.WindowState = FormWindowState.Maximized Then
			
			' When maximized, the calendar goes 350 twips inside the form's right edge, and the
			' 2670 base is swapped for 200.
			leftCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.Left + glfPesquisaFiltros.Pesquisa.FormPesquisa.Width - 350
			topCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.fraFiltroAvancado.Top + glfPesquisaFiltros.Pesquisa.FormPesquisa.picBack.Top + topItem - 2670 + 200
			
		Else
			
			If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
				
				' formMove measures how far the form has drifted from formYInitialPos, plus 20.
				' For example, initial 1000 and Top 800 give -(1000-800+20) = -220. An equal
				' position leaves 0.
				If glfPesquisaFiltros.Pesquisa.FormPesquisa.Top < glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos Then
					
					formMove = ((glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos - glfPesquisaFiltros.Pesquisa.FormPesquisa.Top + 20) * -1)
					
				ElseIf glfPesquisaFiltros.Pesquisa.FormPesquisa.Top > glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos Then
					
					formMove = glfPesquisaFiltros.Pesquisa.FormPesquisa.Top - glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos + 20
					
				End If
				
				If Not bMaximized Then
					
					' The calendar's left is the form's right edge minus 2400, then minus 1390 for
					' the first box or minus 620 for the second.
					leftCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.Left + glfPesquisaFiltros.Pesquisa.FormPesquisa.Width - 2400 - 1390
					
				Else
					
					leftCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.Left + glfPesquisaFiltros.Pesquisa.FormPesquisa.Width - 2400 - 620
					
				End If
				
				topCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.fraFiltroAvancado.Top + glfPesquisaFiltros.Pesquisa.FormPesquisa.picBack.Top + topItem + formMove + 900
				
				' If a 2400-twip-tall calendar would pass the screen bottom, it is placed above
				' the row instead.
				If topCalendario + 2400 > VisualBasic6_Support.Screen6.Height Then
					
					topCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.fraFiltroAvancado.Top + glfPesquisaFiltros.Pesquisa.FormPesquisa.picBack.Top + topItem + formMove - 2400 - 1000
					
				End If
				
			Else
				
				If glfPesquisaFiltros.Pesquisa.FormPesquisa.Top < glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos Then
					
					formMove = ((glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos - glfPesquisaFiltros.Pesquisa.FormPesquisa.Top + 20) * -1)
					
				ElseIf glfPesquisaFiltros.Pesquisa.FormPesquisa.Top > glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos Then
					
					formMove = glfPesquisaFiltros.Pesquisa.FormPesquisa.Top - glfPesquisaFiltros.Pesquisa.FormPesquisa.formYInitialPos + 20
					
				End If
				
				'-----------------------------------------
				' baixo
				'-----------------------------------------
				topCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.fraPesquisa.Top + formMove + 4650
				
				' In the standard layout, top comes from fraPesquisa plus a fixed 4650 and the
				' drift, and left follows the sender's own Left plus 270.
				leftCalendario = glfPesquisaFiltros.Pesquisa.FormPesquisa.Left + parSender.Left + 270
				
			End If
			
		End If
		
		' The globals seed the calendar with the current text. The form is shown modally, so
		' execution waits until it closes.
		glbDtCalendario = parSender.Text
		glbTopCalendario = topCalendario
		glbLeftCalendario = leftCalendario
		
		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
		
		frmCalendario.Show(1, Nothing)
		
		' The box is overwritten only when the returned global holds a valid date, so a cancelled
		' or empty pick keeps the old text.
		If IsDate6(glbDtCalendario) Then parSender.Text = glbDtCalendario
		
	End Sub
	
	Private Sub glfItem_Enter() Handles glfItem.Enter
		glfPesquisaFiltros.FiltroCurrentFocus = glfItem
		
		' Only advanced inputs scroll the panel to this filter's row.
		If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then glfPesquisaFiltros.ScrollTo(CShort(glfInputControl.Order))
		
	End Sub
	
	Private Sub glfItemAte_Enter() Handles glfItemAte.Enter
		glfPesquisaFiltros.FiltroCurrentFocus = glfItemAte
		
		If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then glfPesquisaFiltros.ScrollTo(CShort(glfInputControl.Order))
		
	End Sub
	
	Private Sub glfItem_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItem.KeyDown
		
		' Both boxes forward keys to the shared filter handler, passing Nothing as the third
		' argument.
		glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)
		
	End Sub
	
	Private Sub glfItemAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItemAte.KeyDown
		
		glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)
		
	End Sub
	
	Public Function ReturnSQL(parItem As System.Windows.Forms.Control) As String Implements IPesquisaInput.ReturnSQL
		
		Dim strFilt As String = ""
		Dim lngDtAte As Date
		
		' 12/30/1899 serves as "no upper bound". The second box counts only when its text parses
		' to a later date.
		lngDtAte = #12/30/1899#
		
		If (glfItemAte IsNot Nothing) AndAlso (Trim(glfItemAte.Text) <> "") AndAlso (CDate6(glfItemAte.Text) > #12/30/1899#) Then lngDtAte = CDate6(glfItemAte.Text)
		
		strFilt = ""
		
		If (parItem Is glfItem) Then
			
			If Trim(glfItem.Text) <> "" Then
				
				' The first box yields ">=" when a valid upper bound exists and "=" otherwise. Its
				' day-first entry is reformatted to month-first inside # delimiters.
				strFilt = glfInputControl.FieldName & If(lngDtAte > #12/30/1899#, " >", " ") & "= #" & Format6(glfItem.Text, "MM/DD/YYYY", 0, 0) & "#"
				
			End If
			
		ElseIf (parItem Is glfItemAte) Then
			
			If Trim(glfItemAte.Text) <> "" Then
				
				' The second box always yields a "<=" condition.
				strFilt = glfInputControl.FieldName & " <= #" & Format6(glfItemAte.Text, "MM/DD/YYYY", 0, 0) & "#"
				
			End If
			
		End If
		
		' Empty text, or a control that is neither box, returns an empty string.
		ReturnSQL = strFilt
		
	End Function
	
	Public Function GetFilterText(parItem As System.Windows.Forms.Control) As String Implements IPesquisaInput.GetFilterText
		
		GetFilterText = ""
		
		If (parItem Is glfItem) Then
			
			If Trim(glfItem.Text) <> "" Then
				
				' The summary keeps the day-first format, prefixed by the label caption.
				GetFilterText = glfInputControl.CtlLabel.Caption & " " & Format6(glfItem.Text, "DD/MM/YYYY", 0, 0)
				
			End If
			
		ElseIf (parItem Is glfItemAte) Then
			
			If Trim(glfItemAte.Text) <> "" Then
				
				GetFilterText = glfInputControl.CtlLabelAte.Caption & " " & Format6(glfItemAte.Text, "DD/MM/YYYY", 0, 0)
				
			End If
			
		End If
		
	End Function
	
	Public Sub Limpa() Implements IPesquisaInput.Limpa
		
		' Clearing goes through the controls registered on the input control. The second box is
		' cleared only in range mode, the only case where it is registered.
		CType(glfInputControl.CtlInput, SUControls.SUMask).Text = ""
		
		If glfInputControl.DeAte Then CType(glfInputControl.CtlInputAte, SUControls.SUMask).Text = ""
		
	End Sub
	
	Private Sub glfItem_Change() Handles glfItem.Change
		' Any edit sets ReturnSelectRegister to False.
		glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
	End Sub
	
	Private Sub glfItemAte_Change() Handles glfItemAte.Change
		glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
	End Sub
	
	Private Sub glfItem_Leave() Handles glfItem.Leave
		
		Dim lngData As Date
		
		' An empty box skips validation. When supValidaData rejects the text, supVoltaCampo is
		' called on the same box.
		If Trim(glfItem.Text) <> vbNullString Then
			
			If Not supValidaData(glfItem, lngData) Then
				
				supVoltaCampo(glfItem)
				
			End If
			
		End If
		
	End Sub
	
	Private Sub glfItemAte_Leave() Handles glfItemAte.Leave
		
		Dim lngData As Date
		
		If Trim(glfItemAte.Text) <> vbNullString Then
			
			If Not supValidaData(glfItemAte, lngData) Then
				
				supVoltaCampo(glfItemAte)
				
			End If
			
		End If
		
	End Sub
	
End Class
