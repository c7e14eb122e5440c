' Drives a screen with three selection modes (matricula, valor, verba) and a reference-month
' field, then rebuilds a working table from the chosen criteria. Each option click sets which
' inputs, checkboxes, toolbar button and grid columns are shown, and then calls Limpa_form.
' ReabreArquivo turns the calculation-type combo into locTipoCalculo, empties locNomeTabela, and
' refills it through FuncionarioEspecifico, FuncionarioGeral or a blank row. mskDtRef_Leave reads
' locTipoCalculo, so it depends on ReabreArquivo having set it. PosicaoArray finds or appends a
' column of ArrayValorData keyed by campo1.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Partial Public Class clrLiquidoParcelamento
	Inherits SULibrary.SUControlador
	
#Region "Controles Windows"
	''' <summary>
	''' Shown only in valor mode, together with cboLetra.
	''' </summary>
	Public WithEvents lblLetra As SUControls.ISULabel
#End Region
	
	''' <summary>
	''' Skips validation when focus moves to matricula, contract or calculation type, so those
	''' fields can be edited first. The month text gets the prefix "01/" to form a full date before
	''' it is checked. Style 48 is the exclamation message box.
	''' </summary>
	Public Sub mskDtRef_Leave()
		Try
			If Me.Form.ActiveControl6 Is txtCdMatricula Then
				Exit Sub
			End If
			If Me.Form.ActiveControl6 Is mskSqContrato Then
				Exit Sub
			End If
			
			If Me.Form.ActiveControl6 Is cboTipoCalculo Then Exit Sub
			If Not supValidaCampo(mskDtRef) Then Exit Sub
			
			If mskDtRef.Text <> "" Then 
				If Not VB6Methods.IsDate6("01/" & mskDtRef.Text) Then 
					Call supSMsgBox("Data inválida " & mskDtRef.Text, 48)
					Exit Sub
				End If
				' Calculation types 5, 6, 7, 2 and 3 skip the habilitation check completely.
				If locTipoCalculo = 5 Or locTipoCalculo = 6 Or locTipoCalculo = 7 Or locTipoCalculo = 2 Or locTipoCalculo = 3 Then 
				Else
					If cboTipoCalculo.ListIndex = 1 Then 'Demonstrativo de º Vencimentos
						' Both sides are formatted as "yyyy/mm", so comparing the strings orders
						' them by month; for example, "2023/11" < "2024/02". The check runs only
						' for months before glbDtRef.
						If VB6Methods.Format6("01/" & mskDtRef.Text, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then 
							' A True result means a problem was found; its message text is left in
							' glbSQL and shown from there.
							If VerificaHabilitacao(10, mskDtRef.Text, cboSqHabilitacao) Then 
								Call supSMsgBox(glbSQL, 48)
							End If
						End If
					Else 
						' ListIndex 0 skips the check; other indices check with code 8.
						If cboTipoCalculo.ListIndex <> 0 Then 
							If VerificaHabilitacao(8, mskDtRef.Text, cboSqHabilitacao) Then 
								Call supSMsgBox(glbSQL, 48)
							End If
						End If
					End If
				End If
			Else
				Call supSMsgBox("Informe a Data de Referência do Movimento.", 48)
			End If
			
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Matricula mode clears and locks both checkboxes and shows the employee fields. On
	''' trgMovimento, columns 1-4 are hidden, 5-11 are shown and 12 is hidden.
	''' </summary>
	Public Sub optMatricula_Click()
		Try
			lblLetra.Visible = False
			cboLetra.Visible = False
			fraGera.Enabled = False
			Me.chkGera.Value = 0
			Me.chkSubstitui.Value = 0
			Me.chkGera.Enabled = False
			Me.chkSubstitui.Enabled = False
			
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
			
			txtNmFuncionario.Visible = True
			txtCdMatricula.Visible = True
			mskSqContrato.Visible = True
			mskCdBeneficiario.Visible = True
			
			txtValor.Visible = False
			
			Me.trgMovimento.ColumnVisible(1) = False
			Me.trgMovimento.ColumnVisible(2) = False
			Me.trgMovimento.ColumnVisible(3) = False
			Me.trgMovimento.ColumnVisible(4) = False
			Me.trgMovimento.ColumnVisible(5) = True
			Me.trgMovimento.ColumnVisible(6) = True
			Me.trgMovimento.ColumnVisible(7) = True
			Me.trgMovimento.ColumnVisible(8) = True
			Me.trgMovimento.ColumnVisible(9) = True
			Me.trgMovimento.ColumnVisible(10) = True
			Me.trgMovimento.ColumnVisible(11) = True
			Me.trgMovimento.ColumnVisible(12) = False
			
			Me.trgMovimento.ColumnStyle(1) = 8226
			Me.trgMovimento.ColumnStyle(2) = 8226
			Me.trgMovimento.ColumnStyle(3) = 8226
			' The cursor is placed on column 4, which was just hidden, before the form is cleared.
			Me.trgMovimento.ColumnIndex = 4
			
			Call Limpa_form()
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub optMatricula_Enter()
		
	End Sub
	
	''' <summary>
	''' Validation is skipped when the user is only switching to the other option.
	''' </summary>
	Public Sub optMatricula_Leave()
		Try
			If Me.Form.ActiveControl6 Is optValor Then Exit Sub
			Call supValidaCampo(optMatricula)
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Valor mode configures trgDataControl, not trgMovimento, and enables the checkboxes again.
	''' </summary>
	Public Sub optValor_Click()
		Try
			lblLetra.Visible = True
			cboLetra.Visible = True
			fraGera.Enabled = True
			Me.chkGera.Enabled = True
			Me.chkSubstitui.Enabled = True
			
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
			
			txtNmFuncionario.Visible = False
			txtCdMatricula.Visible = False
			mskSqContrato.Visible = False
			
			txtValor.Visible = True
			
			Me.trgDataControl.ColumnVisible(1) = True
			Me.trgDataControl.ColumnVisible(2) = True
			' Column 3 is shown only when dsLiquido contains the character "1".
			If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then 
				Me.trgDataControl.ColumnVisible(3) = True
			Else
				Me.trgDataControl.ColumnVisible(3) = False
			End If
			Me.trgDataControl.ColumnVisible(4) = True
			Me.trgDataControl.ColumnVisible(5) = True
			Me.trgDataControl.ColumnVisible(6) = True
			Me.trgDataControl.ColumnVisible(7) = True
			Me.trgDataControl.ColumnVisible(8) = True
			Me.trgDataControl.ColumnVisible(9) = True
			Me.trgDataControl.ColumnVisible(10) = False
			Me.trgDataControl.ColumnVisible(11) = True
			Me.trgDataControl.ColumnVisible(12) = False
			Me.trgDataControl.ColumnIndex = 1
			Call Limpa_form()
			
			' Under Option Strict Off, the checkbox values are ORed as numbers. Any nonzero result
			' keeps txtValor visible, which overrides the visibility set earlier.
			If Me.chkGera.Value Or Me.chkSubstitui.Value Then
				txtValor.Visible = True
			Else
				txtValor.Visible = False
			End If
			
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub optValor_Enter()
		
	End Sub
	
	''' <summary>
	''' The focus check for optMatricula mirrors optMatricula_Leave, so switching between the two
	''' options does not trigger validation.
	''' </summary>
	Public Sub optValor_Leave()
		Try
			If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
			Call supValidaCampo(optValor)
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Verba mode disables Seleciona, unlike the other two modes.
	''' </summary>
	Public Sub optVerba_Click()
		Try
			lblLetra.Visible = False
			cboLetra.Visible = False
			fraGera.Enabled = False
			Me.chkGera.Enabled = False
			Me.chkSubstitui.Enabled = False
			
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
			
			txtNmFuncionario.Visible = False
			txtCdMatricula.Visible = False
			mskSqContrato.Visible = False
			
			Me.trgMovimento.ColumnVisible(1) = True
			Me.trgMovimento.ColumnVisible(2) = True
			If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then 
				Me.trgMovimento.ColumnVisible(3) = True
			Else
				Me.trgMovimento.ColumnVisible(3) = False
			End If
			Me.trgMovimento.ColumnVisible(4) = True
			Me.trgMovimento.ColumnVisible(5) = True
			Me.trgMovimento.ColumnVisible(6) = True
			Me.trgMovimento.ColumnVisible(7) = True
			Me.trgMovimento.ColumnVisible(8) = True
			Me.trgMovimento.ColumnVisible(9) = True
			Me.trgMovimento.ColumnVisible(10) = False
			Me.trgMovimento.ColumnVisible(11) = True
			Me.trgMovimento.ColumnVisible(12) = False
			
			Me.trgMovimento.ColumnStyle(1) = 34
			Me.trgMovimento.ColumnStyle(2) = 34
			' Column 3's style follows the same dsLiquido test that controls its visibility.
			If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then 
				Me.trgMovimento.ColumnStyle(3) = 34
			Else
				Me.trgMovimento.ColumnStyle(3) = 8226
			End If
			Me.trgMovimento.FirstVisibleColumn = 1
			
			Call Limpa_form()
			
			' These are shown after Limpa_form so that clearing the form does not hide them again.
			txtValor.Visible = True
			txtcdParcela.Visible = True
			
		Catch excecao As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub optVerba_Enter()
		
	End Sub
	
	''' <summary>
	''' Looks for PData in campo1 of the last row of ArrayValorData and returns that column index.
	''' If it is not found, one column is appended, every row in it gets campo1 = PData and "0" in
	''' the other fields, and the new index is returned. Example: with bounds (2,4) and PData
	''' absent, the bounds become (2,5) and the function returns 5.
	''' </summary>
	Private Function PosicaoArray(ByVal PData As Object) As Short
		Dim i As Short
		
		'busca a coluna do array
		For i = 0 To VB6ArrayMethods.UBound6(ArrayValorData, 2) Step 1
			If ArrayValorData(VB6ArrayMethods.UBound6(ArrayValorData, 1), i).campo1 = PData Then
				PosicaoArray = i
				Exit Function
			End If
		Next 
		
		' With a positive locNivelCabecalho, the first dimension is set to that level; otherwise
		' it is set to 1.
		If locNivelCabecalho > 0 Then
			ReDim Preserve ArrayValorData(locNivelCabecalho, VB6ArrayMethods.UBound6(ArrayValorData, 2) + 1)
			For i = 0 To VB6ArrayMethods.UBound6(ArrayValorData, 1) Step 1
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo1 = PData
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo2 = "0"
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo3 = "0"
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo4 = "0"
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo5 = "0"
			Next 
		Else
			ReDim Preserve ArrayValorData(1, VB6ArrayMethods.UBound6(ArrayValorData, 2) + 1)
			For i = 0 To VB6ArrayMethods.UBound6(ArrayValorData, 1) Step 1
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo1 = PData
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo2 = "0"
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo3 = "0"
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo4 = "0"
				ArrayValorData(i, VB6ArrayMethods.UBound6(ArrayValorData, 2)).campo5 = "0"
			Next 
		End If
		
		PosicaoArray = VB6ArrayMethods.UBound6(ArrayValorData, 2)
	End Function
	
	''' <summary>
	''' Builds the result set for the current criteria and then locks the criteria controls.
	''' </summary>
	Private Sub ReabreArquivo()
		' The combo defaults to index 0 and the month defaults to glbDtRef in "mm/yyyy" form, so
		' the code below always has values to work with.
		If cboTipoCalculo.ListIndex = - 1 Then cboTipoCalculo.ListIndex = 0
		If mskDtRef.Text = "" Then mskDtRef.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
		
		'Não foi possível habilitar o combo para o Febraban
		cboSqHabilitacao.Clear()
		' The habilitation combo is rebuilt with the single item "1" each time.
		cboSqHabilitacao.AddItem("1", -1)
		cboSqHabilitacao.ListIndex = 0
		
		
		' Maps the combo index to the calculation code used elsewhere; for example, index 2 gives
		' 8 and index 7 gives 2. Indices outside 0-7 leave locTipoCalculo unchanged.
		Select Case cboTipoCalculo.ListIndex
			Case 0 'Pagamento Normal
				locTipoCalculo = 9
			Case 1 'Demonstrativo de 1 Vencimentos
				locTipoCalculo = 10
			Case 2 'Pagamento ºArt 12
				locTipoCalculo = 8
			Case 3 'Adiantamento Salario
				locTipoCalculo = 3
			Case 4 'Gratificação 13º Salario
				locTipoCalculo = 5
			Case 5 'Ferias Normal
				locTipoCalculo = 6
			Case 6 'Abono Pecuniario
				locTipoCalculo = 7
			Case 7 'Adiantamento de Ferias
				locTipoCalculo = 2
		End Select
		
		' "0,00" uses a comma as the decimal separator.
		If optValor.Value = True AndAlso txtValor.Text = "" Then txtValor.Text = "0,00"
		
		' Sets the wait cursor (11); it is reset to 0 at the end.
		VB6Methods.Screen6.MousePointer = 11
		
		chkGera.Enabled = False
		chkSubstitui.Enabled = False
		
		' Deletes every row of the working table before it is refilled, so rows from an earlier
		' run do not remain.
		glbSQL = "Delete From " & locNomeTabela
		
		Call supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma)
		
		If optMatricula.Value = True Then
			Call FuncionarioEspecifico()
		Else
			If optValor.Value = True Then
				If supAmbienteDesktop() Then
					pnlAviso.Caption = "Aguarde... "
					pnlAviso.Visible = True
				End If
				
				' DoEvents lets the warning panel repaint before the long FuncionarioGeral call
				' begins.
				Call VB6Methods.DoEvents6()
				Call FuncionarioGeral()
				If supAmbienteDesktop() Then
					pnlAviso.Visible = False
					cmdCancelaProcesso.Visible = False
					
				End If
				
				' An upper bound of 0 on LocMovimento is treated as nothing selected.
				If VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then
					If trgDataControl.Rows > 0 Then trgDataControl.RowIndex = 0
					trgDataControl.Refresh(0)
					Call supSMsgBox("Nenhum registro selecionado.", 48)
				End If
			Else
				'UPGRADE_WARNING: Lower bound of array LocMovimento was changed from 1 to 0.
				ReDim LocMovimento(0)
				'UPGRADE_WARNING: Lower bound of array ArrayAnterior was changed from 1 to 0.
				ReDim ArrayAnterior(0)
				' Verba mode starts with one empty element in each array and adds one blank row
				' for manual entry.
				Call IncluiNovaLinha()
				sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
			End If
		End If
		
		
		' After a load, the selection criteria stay disabled; only mskCdBeneficiario stays
		' editable.
		sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
		optMatricula.Enabled = False
		txtNmFuncionario.Enabled = False
		txtCdMatricula.Enabled = False
		mskSqContrato.Enabled = False
		optValor.Enabled = False
		optVerba.Enabled = False
		
		txtValor.Enabled = False
		txtcdParcela.Enabled = False
		cboTipoCalculo.Enabled = False
		cboSqHabilitacao.Enabled = False
		
		cmdDataLiquido.Enabled = False
		
		mskCdBeneficiario.Enabled = True
		
		VB6Methods.Screen6.MousePointer = 0
	End Sub
End Class
