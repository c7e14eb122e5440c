' Code-behind for an installment grid: the cell-validation handler checks each edited column,
' fills the row's campo fields from lookups and balance reads, and recalculates totals or
' balances. The criterion and value text boxes are mutually exclusive, and their Leave handlers
' reopen the data once the inputs pass. Several steps share module-level state: LoccdMatricula,
' the glbSQL string (which also carries names and messages) and the glbCdMatricula/glbSqContrato
' pair. These must be set before a lookup and cleared after it. Each data check builds a
' date-literal query and reads its recordset only when the create call returns False.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clrLiquidoParcelamento
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Rows whose campo11 is "S" are locked and ignored. The lock test reads trgMovimento.RowIndex,
	''' while every write goes to Row. Setting Cancel keeps the grid on the bad cell after the
	''' message.
	''' </summary>
	Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
		Dim i As Short
		Dim pEmpresa As String = ""
		
		Try
			
			If Not SULibrary.modSULIB.supValidaCampo(trgMovimento) Then
				Exit Sub
			End If
			
			If LocMovimento(trgMovimento.RowIndex).campo11 = "S" Then
				Exit Sub
			End If
			
			Select Case col
				Case 1 'Matrícula
					If LocMovimento(trgMovimento.RowIndex).campo1 = Value Then
						Exit Sub
					End If
					
					' An empty registration is accepted without changes on any row before the
					' last. On the last row it falls through to the refresh.
					If Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocMovimento, 1) Then
							Cancel = False
							Exit Sub
						End If
					Else
						' Removes the character just before the last one. For example, "12345-6"
						' becomes "12345" & "6" = "123456", the form the lookups expect.
						If VB.InStr(Value, "-") Then
							LoccdMatricula = Mid(Value, 1, VB6Methods.Len6(Value) - 2) & Mid(Value, VB6Methods.Len6(Value), 1)
						Else
							LoccdMatricula = Value
						End If
						locNomePessoa = ProcuraPessoa(LoccdMatricula)
						
						' An empty name from ProcuraPessoa means the registration is unknown, so
						' the cell is rejected.
						If locNomePessoa <> "" Then
							LocMovimento(Row).campo3 = locNomePessoa
							LocMovimento(Row).campo1 = Value
							' A contract is picked automatically only when no contract is
							' preselected. The helper reports an abort through GlbDarExitSub, and
							' column 2 is filled only if that flag is still empty.
							If glbSqContrato = 0 Then
								glbCdMatricula = LoccdMatricula
								GlbDarExitSub = ""
								Relacionar_Todos_Contratos_da_Matricula(Me.Form)
								If GlbDarExitSub = "" Then
									LocMovimento(Row).campo2 = glbSqContrato
									' Maps the calculation-type combo position to the code stored
									' in campo4. For example, ListIndex 0 stores "9" and ListIndex
									' 7 stores "2"; any other index leaves campo4 unchanged.
									Select Case cboTipoCalculo.ListIndex
										Case 0
											LocMovimento(Row).campo4 = "9"
										Case 1
											LocMovimento(Row).campo4 = "10"
										Case 2
											LocMovimento(Row).campo4 = "8"
										Case 3
											LocMovimento(Row).campo4 = "3"
										Case 4
											LocMovimento(Row).campo4 = "5"
										Case 5
											LocMovimento(Row).campo4 = "6"
										Case 6
											LocMovimento(Row).campo4 = "7"
										Case 7
											LocMovimento(Row).campo4 = "2"
									End Select
									LocMovimento(Row).campo5 = "0"
									LocMovimento(Row).campo6 = "0"
									LocMovimento(Row).campo9 = " "
								End If
							End If
							
							' The globals are cleared so the next row's lookup does not reuse this
							' registration or contract.
							glbCdMatricula = ""
							glbSqContrato = 0
						Else
							SULibrary.modSULIB.supSMsgBox("Matrícula não cadastrada!", MsgBoxStyle.Exclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					
					trgMovimento.Refresh(trgMovimento.RowIndex)
				Case 2 'Contrato
					If Value = "" Then
						Exit Sub
					End If
					
					' CShort throws on non-numeric input, which the Catch hands to supTrataErro.
					If ProcuraFuncionario(LoccdMatricula, CShort(Value)) = "" Then
						SULibrary.modSULIB.supSMsgBox("Matrícula/Contrato não cadastrado!", MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If
					
					' LeituraSaldo fills the row from the saved balance. Afterwards, a zero campo7
					' means no value is set yet, so the default criterion is applied against
					' campo6. If that criterion fails, the row is locked with factor 0.
					LeituraSaldo(LoccdMatricula, Value, 0, 0, Row, mskDataPagamento.Text, mskDataPagamentoAte.Text)
					LocMovimento(Row).campo2 = Value
					If LocMovimento(Row).campo12 = "" Then
						LocMovimento(Row).campo12 = "0"
					End If
					
					If CDbl(LocMovimento(Row).campo7) = 0 Then
						If Val(txtcdParcela.Text) > 0 Then
							If Not CalculaCriterio(txtcdParcela.Text, Row, LocMovimento(Row).campo6) Then
								LocMovimento(Row).campo11 = "S"
								LocMovimento(Row).campo5 = "0"
							Else
								LocMovimento(Row).campo5 = txtcdParcela.Text
							End If
						End If
					End If
					
					If Not optMatricula.Value Then
						AtualizaTotal()
					End If
					
					trgMovimento.Refresh(trgMovimento.RowIndex)
				Case 3 'Beneficiário
					If Value = "" Or Value = "0" Then
						trgMovimento.Refresh(trgMovimento.RowIndex)
						Exit Sub
					End If
					' Rebuilds the normalized registration from column 1 in the same way as the
					' Matrícula case. The beneficiary lookup relies on it and not on
					' LoccdMatricula, which may belong to another row.
					If InStr(LocMovimento(Row).campo1, "-") Then
						LoccdMatricula = Mid(LocMovimento(Row).campo1, 1, VB6Methods.Len6(LocMovimento(Row).campo1) - 2) & Mid(LocMovimento(Row).campo1, VB6Methods.Len6(LocMovimento(Row).campo1), 1)
					Else
						LoccdMatricula = LocMovimento(Row).campo1
					End If
					' glbSQL is reused here to receive the beneficiary name; an empty result means
					' the beneficiary was not found.
					glbSQL = BuscaInformacaoBeneficiario(LoccdMatricula, LocMovimento(Row).campo2, 1, Value, "nmBeneficiario", "", Me.dadosSelecaoFuncionario)
					If glbSQL = "" Then
						SULibrary.modSULIB.supSMsgBox("Beneficiário não cadastrado!", MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If
					LocMovimento(Row).campo3 = glbSQL
					' Resets campo7 before reading the beneficiary's balance, so the criterion
					' below runs unless LeituraSaldo sets a value.
					LocMovimento(Row).campo7 = "0"
					LeituraSaldo(LoccdMatricula, LocMovimento(Row).campo2, 1, Value, Row, mskDataPagamento.Text, mskDataPagamentoAte.Text)
					
					LocMovimento(Row).campo12 = Value
					If CDbl(LocMovimento(Row).campo7) = 0 Then
						If Val(txtcdParcela.Text) > 0 Then
							If Not CalculaCriterio(txtcdParcela.Text, Row, LocMovimento(Row).campo6) Then
								LocMovimento(Row).campo11 = "S"
								LocMovimento(Row).campo5 = "0"
							Else
								LocMovimento(Row).campo5 = txtcdParcela.Text
							End If
						End If
					End If
					
					If Not optMatricula.Value Then
						AtualizaTotal()
					End If
					
					trgMovimento.Refresh(trgMovimento.RowIndex)
				Case 6 'Fator
					If LocMovimento(Row).campo5 = Value Then
						Exit Sub
					End If
					
					If Trim(Value) <> "" Then
						' In registration mode the base for the factor is the previous row's
						' remaining balance (campo8). Otherwise it is this row's own campo6.
						If optMatricula.Value Then
							If Val(LocMovimento(Row - 1).campo8) = 0 Then
								SULibrary.modSULIB.supSMsgBox("Sem Saldo!", MsgBoxStyle.Exclamation)
								Cancel = True
								Exit Sub
							End If
							If Trim(Value) = "" Or Trim(Value) = "0" Then
								LocMovimento(Row).campo7 = "0"
							Else
								If Not CalculaCriterio(Value, Row, CDbl(LocMovimento(Row - 1).campo8)) Then
									SULibrary.modSULIB.supSMsgBox("Critério inválido!", MsgBoxStyle.Exclamation)
									Cancel = True
									Exit Sub
								End If
							End If
						Else
							If Not (Trim(Value) = "" Or Trim(Value) = "0") Then
								If Not CalculaCriterio(Value, Row, CDbl(LocMovimento(Row).campo6)) Then
									SULibrary.modSULIB.supSMsgBox("Critério inválido!", MsgBoxStyle.Exclamation)
									Cancel = True
									Exit Sub
								End If
							End If
						End If
						
						' An empty campo12 is normalized to "0" here and in the other cases that
						' store a row.
						If LocMovimento(Row).campo12 = "" Then
							LocMovimento(Row).campo12 = "0"
						End If
						
						LocMovimento(Row).campo5 = Value
						
						' Registration mode recalculates running balances across rows; the other
						' mode recalculates the grand total.
						If optMatricula.Value Then
							AtualizaSaldo()
						End If
						
						If Not optMatricula.Value Then
							AtualizaTotal()
						End If
					End If
					
					trgMovimento.Refresh(trgMovimento.RowIndex)
					
				Case 8 'Valor
					If Trim(Value) <> "" Then
						' Registration mode needs a positive remaining balance on the previous
						' row; both the empty and the zero case are rejected.
						If optMatricula.Value Then
							If LocMovimento(Row - 1).campo8 = "" Then
								SULibrary.modSULIB.supSMsgBox("Sem Saldo!", MsgBoxStyle.Exclamation)
								Cancel = True
								Exit Sub
							End If
							If CDbl(LocMovimento(Row - 1).campo8) = 0 Then
								SULibrary.modSULIB.supSMsgBox("Sem Saldo!", MsgBoxStyle.Exclamation)
								Cancel = True
								Exit Sub
							End If
						End If
						
						' Entering a value directly clears campo4 here and the factor (campo5)
						' below.
						LocMovimento(Row).campo4 = "0"
						
						' In registration mode a row with no base yet inherits the previous row's
						' remaining balance.
						If optMatricula.Value AndAlso LocMovimento(Row).campo6 = "" Then
							LocMovimento(Row).campo6 = LocMovimento(Row - 1).campo8
						End If
						
						' The value is capped at the base. With campo6 = 100, entering 30 gives
						' campo7 "30.00" and campo8 "70.00". Entering 150 gives campo7 "100.00"
						' and campo8 "0.00".
						If CDbl(Value) > CDbl(LocMovimento(Row).campo6) Then
							LocMovimento(Row).campo7 = VB6Methods.Format6(LocMovimento(Row).campo6, "0.00", 0, 0)
							LocMovimento(Row).campo8 = VB6Methods.Format6(0, "0.00", 0, 0)
						Else
							LocMovimento(Row).campo7 = VB6Methods.Format6(Value, "0.00", 0, 0)
							LocMovimento(Row).campo8 = VB6Methods.Format6(CDbl(LocMovimento(Row).campo6) - CDbl(Value), "0.00", 0, 0)
						End If
						LocMovimento(Row).campo5 = "0"
						If optMatricula.Value Then
							AtualizaSaldo()
						End If
					Else
						LocMovimento(Row).campo5 = ""
					End If
					If LocMovimento(Row).campo12 = "" Then
						LocMovimento(Row).campo12 = "0"
					End If
					If Not optMatricula.Value Then
						AtualizaTotal()
					End If
					trgMovimento.Refresh(trgMovimento.RowIndex)
					
				Case 10 'Data Pagamento
					If Trim(Value) <> "" Then
						If Not VB6Methods.IsDate6(Value) Then
							SULibrary.modSULIB.supSMsgBox("Data de Pagamento inválida " & Value & ".", MsgBoxStyle.Exclamation)
							Cancel = True
							Exit Sub
						Else
							' With Sunday as the first day, Weekday6 returns 1 for Sunday and 7
							' for Saturday, so weekend dates are rejected.
							If VB6Support.Weekday6(CDate(Value), FirstDayOfWeek.Sunday) = 1 Then
								SULibrary.modSULIB.supSMsgBox("Data de Pagamento não pode ser no Domingo " & Value, MsgBoxStyle.Exclamation)
								Cancel = True
								Exit Sub
							End If
							If VB6Support.Weekday6(CDate(Value), FirstDayOfWeek.Sunday) = 7 Then
								SULibrary.modSULIB.supSMsgBox("Data de Pagamento não pode ser no Sábado " & Value, MsgBoxStyle.Exclamation)
								Cancel = True
								Exit Sub
							End If
							' "yyyy/mm" strings compare in date order. A payment dated 2 months
							' before the payroll reference month is rejected; one in the same
							' month passes.
							If VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) > VB6Methods.Format6(Value, "yyyy/mm", 0, 0) Then
								SULibrary.modSULIB.supSMsgBox("Competência da Data de Pagamento não deve ser menor do que a Competência da Folha.", MsgBoxStyle.Exclamation)
								Cancel = True
								Exit Sub
							End If
						End If
						
						' The holiday check runs only in registration mode and only when the row
						' already had a date. The branch code comes from the employee record typed
						' in the header fields.
						If Trim(LocMovimento(Row).campo9) <> "" Then
							If optMatricula.Value Then
								If InStr(txtCdMatricula.Text, "-") Then
									LoccdMatricula = Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1)
								Else
									LoccdMatricula = txtCdMatricula.Text
								End If
								pEmpresa = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdFilial")
								If VerificaFeriado(Value, pEmpresa) <> 0 Then
									SULibrary.modSULIB.supSMsgBox("Data de Pagamento não pode ser Feriado.", MsgBoxStyle.Exclamation)
									Cancel = True
									Exit Sub
								End If
							End If
						End If
						
						If optMatricula.Value Then
							' Duplicate dates are searched from row 2 to the last row, skipping
							' the edited row itself.
							For i = 2 To VB6ArrayMethods.UBound6(LocMovimento, 1)
								If LocMovimento(i).campo9 = Value And i <> Row Then
									SULibrary.modSULIB.supSMsgBox("Data de Pagamento já informada!", MsgBoxStyle.Exclamation)
									Cancel = True
									Exit Sub
								End If
							Next 
						End If
						
						' Dates must not go backwards: each must be on or after the previous row's
						' date and on or after row 1's date. A blank previous date formats as an
						' empty string, so any date passes that comparison.
						If VB6Methods.Format6(Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(LocMovimento(Row - 1).campo9, "yyyy/mm/dd", 0, 0) Then
							SULibrary.modSULIB.supSMsgBox("Data de Pagamento deve ser maior que, " & LocMovimento(Row - 1).campo9 & " .", MsgBoxStyle.Exclamation)
							Cancel = True
							Exit Sub
						End If
						
						If VB6Methods.Format6(Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(LocMovimento(1).campo9, "yyyy/mm/dd", 0, 0) Then
							SULibrary.modSULIB.supSMsgBox("Data de Pagamento deve ser maior ou igual a, " & LocMovimento(1).campo9 & " .", MsgBoxStyle.Exclamation)
							Cancel = True
							Exit Sub
						End If
						
						LocMovimento(Row).campo9 = Value
					Else
						LocMovimento(Row).campo9 = ""
					End If
					
					trgMovimento.Refresh(trgMovimento.RowIndex)
			End Select
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	Public Sub txtcdParcela_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			' Lets the shared routine handle special keys for this field.
			SULibrary.modSULIB.supVerificaTeclasEspeciais(txtcdParcela, KeyCode)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub txtcdParcela_Leave()
		Try
			' Leaving toward the value box skips validation, so the user can switch to entering a
			' value instead of a criterion.
			If Form.ActiveControl6 Is txtValor Then
				Exit Sub
			End If
			
			If Not SULibrary.modSULIB.supValidaCampo(txtcdParcela) Then
				Exit Sub
			End If
			
			If txtcdParcela.Text = "" Then
				txtcdParcela.Text = "0"
			End If
			
			' "0" means no criterion, so only nonzero codes are checked against the criterion
			' table.
			If txtcdParcela.Text <> "" And txtcdParcela.Text <> "0" Then
				If Not VerificaCriterio(txtcdParcela.Text) Then
					SULibrary.modSULIB.supSMsgBox("Critério não cadastrado!", MsgBoxStyle.Exclamation)
					SULibrary.modSULIB.supVoltaCampo(txtcdParcela)
					Exit Sub
				End If
			End If
			
			txtcdParcela.Text = VB6Methods.Format6(txtcdParcela.Text, "0", 0, 0)
			
			If txtValor.Text = "" Then
				txtValor.Text = "0,00"
			End If
			
			' Criterion and value are mutually exclusive: a positive criterion zeroes the value.
			' Leaving both at zero sends the user back to the criterion field.
			If CShort(txtcdParcela.Text) > 0 Then
				txtValor.Text = "0,00"
			End If
			
			If CShort(txtcdParcela.Text) = 0 And CDbl(txtValor.Text) = 0 Then
				SULibrary.modSULIB.supSMsgBox("Informe Valor ou Critério.", MsgBoxStyle.Exclamation)
				SULibrary.modSULIB.supVoltaCampo(txtcdParcela)
				Exit Sub
			End If
			
			' The data is reopened only when the letter combo is hidden.
			If Not cboLetra.Visible Then
				ReabreArquivo()
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			SULibrary.modSULIB.supVerificaTeclasEspeciais(txtValor, KeyCode)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub txtValor_Leave()
		Try
			' Moving focus to either mode option skips validation.
			If Form.ActiveControl6 Is optMatricula Then
				Exit Sub
			End If
			If Form.ActiveControl6 Is optValor Then
				Exit Sub
			End If
			If Not SULibrary.modSULIB.supValidaCampo(txtValor) Then
				Exit Sub
			End If
			If txtValor.Text = "" Then
				txtValor.Text = "0,00"
			End If
			' A positive value clears the criterion, mirroring the criterion box's Leave handler.
			If CDbl(txtValor.Text) > 0 Then
				txtcdParcela.Text = "0"
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Returns a Short, so True is stored as -1 and False as 0. The match requires the reference
	''' month's first day, the current calculation type, the selected enablement number and the
	''' criterion code.
	''' </summary>
	Private Function VerificaCriterio(ByVal PCriterio As Object) As Short
		
		VerificaCriterio = False
		
		glbSQL = "Select * from LiquidoCriterio"
		' Builds a #mm/dd/yyyy# literal for day 1 of the month typed in mskDtRef.
		glbSQL = glbSQL & " where LiquidoCriterio.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and (LiquidoCriterio.tpCalculo = " & locTipoCalculo
		glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & Val(cboSqHabilitacao.Text)
		glbSQL = glbSQL & ") and LiquidoCriterio.cdCriterio = " & Val(PCriterio)
		
		' The recordset is read and closed only when supCreateRecordset returns False. Otherwise
		' the function returns False.
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
			If Not snpWork.EOF Then
				VerificaCriterio = True
			End If
			
			snpWork.Close()
		End If
	End Function
	
	''' <summary>
	''' A nonzero result means a holiday exists on the date. With PFilial at zero or below, a
	''' holiday on that date in any branch counts.
	''' </summary>
	Private Function VerificaFeriado(ByVal PData As Object, ByVal PFilial As Object) As Short
		
		VerificaFeriado = False
		
		glbSQL = "SELECT * from Feriado"
		glbSQL = glbSQL & " Where dtFeriado = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
		
		If PFilial > 0 Then
			glbSQL = glbSQL & " and cdFilial = " & PFilial
		End If
		
		' This local recordset shadows the class-level snpWork used by the other lookups.
		Dim snpWork As VBLibrary.DAORecordset
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
			If Not snpWork.EOF Then
				VerificaFeriado = True
			End If
			snpWork.Close()
		End If
	End Function
	
	''' <summary>
	''' The result is inverted: True means no enabled calculation of this type exists for the month,
	''' and glbSQL then holds the message to show. Otherwise the combo is refilled with every
	''' enablement number found, and the first one is selected.
	''' </summary>
	Private Function VerificaHabilitacao(ByVal PCalculo As Object, ByVal PData As Object, ByVal PComboBox As Object) As Short
		
		VerificaHabilitacao = False
		
		glbSQL = "Select * from HabilitacaoCalculo "
		glbSQL = glbSQL & " where HabilitacaoCalculo.dtCompetencia = #" & VB6Methods.Format6("01/" & PData, "mm/dd/yyyy", 0, 0) & "#"
		' Rows whose inSituacao is 'E' are excluded.
		glbSQL = glbSQL & " and HabilitacaoCalculo.inSituacao <> 'E'"
		glbSQL = glbSQL & " and HabilitacaoCalculo.tpCalculo =" & PCalculo
		
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
			If snpWork.EOF Then
				VerificaHabilitacao = True
				glbSQL = "Não há cálculo de " & cboTipoCalculo.Text & " habilitado!"
			Else
				PComboBox.Clear()
				
				Do While Not snpWork.EOF
					PComboBox.AddItem(snpWork("sqHabilitacao"))
					snpWork.MoveNext()
				Loop 
				
				PComboBox.ListIndex = 0
			End If
		End If
		Return VerificaHabilitacao
	End Function
	
	Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
		Try
			' Val turns the selected registration into a number, dropping any text from the first
			' non-numeric character on.
			LoccdMatricula = VB.Val(SelecaoFuncionario.Matricula)
			' The data is reopened only when the beneficiary field is hidden.
			If Not mskCdBeneficiario.Visible Then
				ReabreArquivo()
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Selection data passed to the beneficiary lookup in the grid handler.
	''' </summary>
	Private dadosSelecaoFuncionario As Seleciona = New Seleciona
	''' <summary>
	''' Holds the name from ProcuraPessoa; empty means the registration was not found.
	''' </summary>
	Private locNomePessoa As String = ""
	Private LocMascara As New VB6FixedString(50)
	Private locDescricaoLog As String = ""
	Private locsql As String = ""
	
	''' <summary>
	''' Passes the owning form to the SUControlador base.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
	Private locNomeTabela As String = ""
	
End Class
