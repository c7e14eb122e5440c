' Loads one employee contract's transport-voucher movements for a reference month into the
' glfMovimento array and serves them to the trgMovimento grid through its events. ReabreArquivo
' reads MovimentoTransporte and adds per-line suspension data from FuncionarioLinha. It also sets
' glfInMensal and glfInCalculoFechado, then sizes the grid. trgMovimento_fetch reads the array
' cell by cell, while the Click and ColumnChange handlers move the cursor to columns 7, 9 or 19.
' The Grava and Exclui buttons follow the closed-calculation check, and row deletion only proceeds
' while Exclui is enabled.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports VBLibrary.ConversionRoutines
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID

Partial Public Class clrManutencaoValeTransporte
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds a Boolean that is True only when the typed month is not after glbDtRef's month and
    ''' both VerificaDataMovimentoFolha and VerificaCalculoFechadoVT succeed. While True, Grava and
    ''' Exclui stay disabled, which in turn blocks trgMovimento_RowDelete.
    ''' </summary>
    Dim glfInCalculoFechado As Object

	''' <summary>
	''' Caption label beside lblDiasPeriodo; ReabreArquivo shows or hides both together depending on
	''' QtDiasPeriodo.
	''' </summary>
	Public WithEvents lblDias As SUControls.ISULabel

	''' <summary>
	''' Reloads the grid for the matricula and month typed on the form, returning to txtCdMatricula
	''' when it is blank. Every Exit Sub inside the outer Try still closes rdoMovVT through its
	''' Finally.
	''' </summary>
	Private Sub ReabreArquivo()
		Dim shtContador As Short
		Dim dblTotal As Double
		Dim rdoMovVT As VBLibrary.DAORecordset
		Dim rdoContrato As VBLibrary.DAORecordset

		' Reset first so an empty or failed read leaves the flag False.
		glfTemMovimentoTransporte = False
		If txtCdMatricula.Text = "" Then
			supVoltaCampo(txtCdMatricula)
			Exit Sub
		Else
			VB6Methods.DoEvents6()
			LeFuncionario()
			' The period runs from the first day of the typed month to the day before the first of
			' the next month, so the last day is found without a table of month lengths.
			SelecaoFuncionario.MostrarSituacao("01/" & mskDtRefDesconto.FormattedText & "", VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtRefDesconto.FormattedText & "")), 242, 68)
			VB6Methods.DoEvents6()
			' Leaves only slot 0 and clears the grid before querying, so the previous employee's
			' rows are not shown if the load stops early.
			ReDim glfMovimento(0)
			trgMovimento.Clear()
			trgMovimento.Refresh(0)
			dblTotal = 0

			' DtRefDesconto is written month/day/year for the SQL literal; glbCdMatricula and
			' glbSqContrato are concatenated without quotes, so they must be numeric.
			If supCreateRecordset("SELECT *" & vbCrLf & _
				"            FROM MovimentoTransporte" & vbCrLf & _
				"            WHERE cdMatricula = " & glbCdMatricula & vbCrLf & _
				"            " & vbTab & "AND SqContrato = " & glbSqContrato & vbCrLf & _
				"            " & vbTab & "AND MovimentoTransporte.DtRefDesconto = '" & VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0) & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenKeyset, glbPlataforma, rdoMovVT) = True Then

				Try
					With rdoMovVT
						' An empty result ends the load here with only the message; the Finally
						' below still closes rdoMovVT.
						If .EOF Then
							supSMsgBox("Não há dados a serem consultados.", vbExclamation)
							Exit Sub
						Else
							glfTemMovimentoTransporte = True
						End If

						glfInMensal = 0
						CmdBotaoConsultaEspecifica.Enabled = False
						glfInCalculoFechado = False
						' The closed-calculation check runs only when the typed month is not later
						' than glbDtRef's month; later months keep glfInCalculoFechado False and
						' leave the buttons to the check below.
						If VB6Methods.CDate6(VB6Methods.Format6("01/" & mskDtRefDesconto.FormattedText & "", "yyyymm", 0, 0)) <= VB6Methods.CDate6(VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0)) Then
							glfInCalculoFechado = False
							If VerificaDataMovimentoFolha(glfDtRefDesconto, "") Then
								If VerificaCalculoFechadoVT(True, "01/" & mskDtRefDesconto.FormattedText & "", False) Then
									glfInCalculoFechado = True
								End If
							End If
							If Not glfInCalculoFechado Then
								sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, True)
								sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, True)
							Else
								sbbButtonBar.Buttons("Grava").Enabled = False
								sbbButtonBar.Buttons("Exclui").Enabled = False
							End If
						End If

						If .EOF Then
							mskDtRefDesconto.Text = VB6Methods.Format6(glfDtRefDesconto, "mmyyyy", 0, 0)
						Else
							mskDtRefDesconto.Text = VB6Methods.Format6(.Fields("DtRefDesconto").Value, "mmyyyy", 0, 0)
						End If
						If .EOF Then
							supSMsgBox("Funcionário não existe movimento nesta data, ou falta realizar o cálculo do vale transporte.", vbExclamation)
							Limpa_Form()
							Exit Sub
						End If
						' Moving to the last row and back makes RecordCount count every row of the
						' keyset before it is used to size the array.
						.MoveLast(0)
						.MoveFirst()

						' For months from glbDtRef onward whose calculation is open, the
						' permission-based button state is applied again, which also covers months
						' that skipped the block above.
						If VB6Methods.CDate6(glfDtRefDesconto) >= VB6Methods.CDate6(glbDtRef) And Not glfInCalculoFechado Then
							sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, True)
							sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, True)
						End If
						mskDtRefDesconto.Enabled = False
						glfDtRef = VB6Methods.Format6(.Fields("DtRefPeriodo").Value, "dd/mm/yyyy", 0, 0)
						lbldtApuracao.Caption = VB6Methods.Format6(.Fields("DtRefPeriodo").Value, "mm/yyyy", 0, 0)
						lblDiasPeriodo.Caption = "0"

						' Slot 0 stays unused; rows 1 to RecordCount line up with grid rows, so
						' the upper bound later equals the row count.
						ReDim glfMovimento(.RecordCount)
						For shtContador = 1 To .RecordCount
							glfMovimento(shtContador).CdEmpresaTransp = .Fields("CdEmpresaTransp").Value
							glfMovimento(shtContador).DsEmpresa = LeEmpresa(.Fields("CdEmpresaTransp").Value)
							glfMovimento(shtContador).CdLinhaTransp = .Fields("CdLinhaTransp").Value
							glfMovimento(shtContador).DsLinha = leLinha(.Fields("CdLinhaTransp").Value, rdoMovVT)
							glfMovimento(shtContador).CdPeriodoTransp = .Fields("CdPeriodoTransp").Value
							' The period dates stored next are taken from glfInicio and glfFim
							' right after LePeriodo runs on the current row.
							LePeriodo(rdoMovVT)
							glfMovimento(shtContador).dtInicioPeriodo = VB6Methods.Format6(glfInicio, "dd/mm/yyyy", 0, 0)
							glfMovimento(shtContador).dtFimPeriodo = VB6Methods.Format6(glfFim, "dd/mm/yyyy", 0, 0)
							' Only the first row with QtDiasPeriodo above zero sets the caption. A
							' zero row hides both labels but keeps the caption at "0", so a later
							' row can still set it and show them.
							If lblDiasPeriodo.Caption = "0" Then
								If .Fields("QtDiasPeriodo").Value > 0 Then
									lblDiasPeriodo.Visible = True
									lblDias.Visible = True
									lblDiasPeriodo.Caption = .Fields("QtDiasPeriodo").Value
								Else
									lblDiasPeriodo.Visible = False
									lblDias.Visible = False
								End If
							End If
							glfMovimento(shtContador).QtDiasPeriodo = TrataNulo(.Fields("QtDiasPeriodo").Value, "V")
							glfMovimento(shtContador).QtDiasCalculado = .Fields("QtDiasCalculado").Value

							' A null QtDiasInformado is stored as 0 so the grid shows a number.
							If IsNull(.Fields("QtDiasInformado").Value) Then
								glfMovimento(shtContador).QtDiasInformado = 0
							Else
								glfMovimento(shtContador).QtDiasInformado = .Fields("QtDiasInformado").Value
							End If

							glfMovimento(shtContador).VlGasto = VB6Methods.Format6(.Fields("VlGasto").Value, "0.00", 0, 0)
							dblTotal = dblTotal + .Fields("VlGasto").Value
							glfMovimento(shtContador).QtValesPorDia = .Fields("QtValesPorDia").Value
							glfMovimento(shtContador).DtRefDesconto = VB6Methods.Format6(.Fields("DtRefDesconto").Value, "dd/mm/yyyy", 0, 0)
							glfMovimento(shtContador).QtMensal = TrataNulo(.Fields("QtMensal").Value, "V")
							glfMovimento(shtContador).QtMensalInformado = TrataNulo(.Fields("QtMensalInformado").Value, "V")
							glfMovimento(shtContador).QtExtra = TrataNulo(.Fields("QtExtra").Value, "V")
							glfMovimento(shtContador).QtExtraInformado = TrataNulo(.Fields("QtExtraInformado").Value, "V")
							glfMovimento(shtContador).QtDevolvida = TrataNulo(.Fields("QtDevolvida").Value, "V")
							glfMovimento(shtContador).QtDiasDescontados = TrataNulo(.Fields("QtDiasDescontados").Value, "V")
							glfMovimento(shtContador).QtFeriasDesc = TrataNulo(.Fields("QtFeriasDesc").Value, "V")
							glfMovimento(shtContador).QtFeriadoDesc = TrataNulo(.Fields("QtFeriadoDesc").Value, "V")
							glfMovimento(shtContador).QtAfastDesc = TrataNulo(.Fields("QtAfastDesc").Value, "V")
							glfMovimento(shtContador).QtFaltaDesc = TrataNulo(.Fields("QtFaltaDesc").Value, "V")
							glfMovimento(shtContador).QtVales = TrataNulo(.Fields("QtVales").Value, "V")
							glfMovimento(shtContador).nrCartao = TrataNulo(.Fields("nrCartao").Value, "V")
							glfMovimento(shtContador).cdverba = TrataNulo(.Fields("cdverba").Value, "V")
							glfMovimento(shtContador).cdverbaDesconto = TrataNulo(.Fields("cdverbaDesconto").Value, "V")
							glfMovimento(shtContador).VlTarifa = VB6Methods.Format6(.Fields("VlTarifa").Value, "0.00", 0, 0)
							glfMovimento(shtContador).inTarifaMensal = TrataNulo(.Fields("inTarifaMensal").Value, "V")
							' Overwritten on each pass, so it ends with the tariff of the last row
							' read.
							glfValorUnitario = .Fields("VlTarifa").Value
							glfMovimento(shtContador).QtTotal = TrataNulo(.Fields("QtTotal").Value, "V")
							glfMovimento(shtContador).QtCedido = TrataNulo(.Fields("QtCedido").Value, "V")
							glfMovimento(shtContador).nrVersaoCalculo = TrataNulo(.Fields("nrVersaoCalculo").Value, "V")
							glfMovimento(shtContador).NrInicioValeTransporte = TrataNulo(.Fields("NrInicioValeTransporte").Value, "V")
							glfMovimento(shtContador).NrFinalValeTransporte = TrataNulo(.Fields("NrFinalValeTransporte").Value, "V")

							' Looks up the suspension flag for this row's transport company and
							' line, filtered by cdLotacao from glfTeste with single quotes doubled
							' for the SQL literal.
							If supCreateRecordset("SELECT DISTINCT " & vbCrLf & _
								"                " & vbTab & "inSuspenso" & vbCrLf & _
								"                " & vbTab & ",dtFimSuspenso" & vbCrLf & _
								"                FROM FuncionarioLinha" & vbCrLf & _
								"                WHERE CdMatricula = " & rdoMovVT.Fields("cdMatricula").Value & vbCrLf & _
								"                " & vbTab & "AND SqContrato = " & rdoMovVT.Fields("Sqcontrato").Value & vbCrLf & _
								"                " & vbTab & "AND CdEmpresaTransp = " & rdoMovVT.Fields("CdEmpresaTransp").Value & vbCrLf & _
								"                " & vbTab & "AND CdLinhaTransp = " & rdoMovVT.Fields("CdLinhaTransp").Value & vbCrLf & _
								"                " & vbTab & "AND cdLotacao = '" & Replace(glfTeste, "'", "''") & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenKeyset, glbPlataforma, rdoContrato) = True Then

								Try
									With rdoContrato
										If Not .EOF Then
											glfMovimento(shtContador).inSuspenso = .Fields("inSuspenso").Value
											' dtFimSuspenso is stored only for suspended lines and
											' only when it parses as a date; otherwise it is
											' blank.
											If Trim(.Fields("inSuspenso").Value) = "S" Then
												glfMovimento(shtContador).dtFimSuspenso = If(VB6Methods.IsDate6(.Fields("dtFimSuspenso").Value), VB6Methods.Format6(.Fields("dtFimSuspenso").Value, "dd/mm/yyyy", 0, 0), "")
											End If
										End If
									End With
								Finally
									rdoContrato.Close()
								End Try

								' glfInMensal is rewritten on every row, so the last rows decide
								' it. A row with QtMensal 5 and InSentido 0 sets it to -1, but a
								' following row with InSentido 1 resets it to 0.
								' trgMovimento_fetch uses it to choose column 6.
								If CShort(glfMovimento(shtContador).QtMensal) > 0 Or CShort(glfMovimento(shtContador).QtMensalInformado) > 0 Then
									glfInMensal = -1
								End If
								If .Fields("InSentido").Value = 1 Then
									glfMovimento(shtContador).InSentido = "Res/Emp"
									glfInMensal = 0
								End If
								If .Fields("InSentido").Value = 2 Then
									glfMovimento(shtContador).InSentido = "Emp/Res"
									glfInMensal = 0
								End If
								' The cursor only advances on the success branch of the suspension
								' query.
								.MoveNext()

							Else
								' A failed suspension query ends the load: the Finally closes
								' rdoMovVT, but the grid is not resized and the rows already read
								' are not shown.
								Exit Sub
							End If
						Next shtContador

					End With
				Finally
					rdoMovVT.Close()
				End Try

				' The grid row count comes from the array's upper bound, which equals RecordCount
				' because slot 0 is unused.
				trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
				trgMovimento.Refresh(0)
				supVoltaCampo(trgMovimento)

			End If
		End If

    End Sub

	''' <summary>
	''' Passes cell changes to the library routine and reports errors through supTrataErro.
	''' </summary>
	Public Sub trgMovimento_CellChange()
		Try
			supTGCellChange(trgMovimento)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Redirects the cursor. Columns 1 to 6, 8, 10 and 12 to 18 jump to 7 (QtDiasInformado) for
	''' rows with a direction, otherwise to 9 (QtMensalInformado). Columns 9, 11, 19 and 21 to 23
	''' are left as clicked.
	''' </summary>
	Public Sub trgMovimento_Click()
		Try
			If txtCdMatricula.Text = "" Then
				supSMsgBox("Informe número da matrícula.", vbExclamation)
				supVoltaCampo(txtCdMatricula)
				Exit Sub
			End If

			Select Case trgMovimento.ColumnIndex
				Case 1 To 6, 8, 10, 12 To 18
					If Trim(glfMovimento(trgMovimento.RowIndex).InSentido) = "" Then
						trgMovimento.ColumnIndex = 9
					Else
						trgMovimento.ColumnIndex = 7
					End If
				Case 7
					If Trim(glfMovimento(trgMovimento.RowIndex).InSentido) = "" Then
						trgMovimento.ColumnIndex = 9
					End If
				' Column 20 stays selected only for suspended rows, where the first character is S
				' in either case. Other rows go to 7 or 19 depending on whether a direction is
				' set.
				Case 20
					If UCase(Trim(Mid(glfMovimento(trgMovimento.RowIndex).inSuspenso, 1, 1))) <> "S" Then
						If Trim(glfMovimento(trgMovimento.RowIndex).InSentido) <> "" Then
							trgMovimento.ColumnIndex = 7
						Else
							trgMovimento.ColumnIndex = 19
						End If
					End If
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Applies the same rule as the Click handler when the cursor reaches column 7 by navigation:
	''' rows without a direction go to column 9.
	''' </summary>
	Public Sub trgMovimento_ColumnChange()
		Try
			Select Case trgMovimento.ColumnIndex
				Case 7
					If Trim(glfMovimento(trgMovimento.RowIndex).InSentido) = "" Then
						trgMovimento.ColumnIndex = 9
					End If
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Supplies each cell from glfMovimento(Row), using Row directly as the index into the array.
	''' For columns 1 to 3, Value is left unchanged when the description or end date is blank.
	''' </summary>
	Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
		Try
			Select Case Col
				Case 1
					If Trim(glfMovimento(Row).DsEmpresa) <> "" Then
						Value = glfMovimento(Row).CdEmpresaTransp & " - " & Trim(glfMovimento(Row).DsEmpresa)
					End If
				Case 2
					If Trim(glfMovimento(Row).DsLinha) <> "" Then
						Value = glfMovimento(Row).CdLinhaTransp & " - " & Trim(glfMovimento(Row).DsLinha)
					End If
				Case 3
					If glfMovimento(Row).dtFimPeriodo <> "" Then
						Value = glfMovimento(Row).CdPeriodoTransp & " - " & glfMovimento(Row).dtInicioPeriodo & " a " & glfMovimento(Row).dtFimPeriodo
					End If
				Case 4
					Value = glfMovimento(Row).InSentido
				Case 5
					Value = glfMovimento(Row).QtValesPorDia
				Case 6
					' A glfInMensal of -1 shows QtTotal, and 0 shows QtDiasCalculado.
					If glfInMensal Then
						Value = glfMovimento(Row).QtTotal
					Else
						Value = glfMovimento(Row).QtDiasCalculado
					End If
				Case 7
					Value = glfMovimento(Row).QtDiasInformado
				Case 8
					Value = glfMovimento(Row).QtMensal
				Case 9
					Value = glfMovimento(Row).QtMensalInformado
				Case 10
					Value = glfMovimento(Row).QtExtra
				Case 11
					Value = glfMovimento(Row).QtExtraInformado
				Case 12
					Value = glfMovimento(Row).QtDevolvida
				Case 13
					Value = glfMovimento(Row).VlGasto
				Case 14
					Value = glfMovimento(Row).VlTarifa
				Case 15
					Value = glfMovimento(Row).QtDiasDescontados
				Case 16
					Value = glfMovimento(Row).QtFeriasDesc
				Case 17
					Value = glfMovimento(Row).QtFeriadoDesc
				Case 18
					Value = glfMovimento(Row).QtAfastDesc
				Case 19
					Value = glfMovimento(Row).QtFaltaDesc
				Case 20
					Value = glfMovimento(Row).inSuspenso
				Case 21
					Value = glfMovimento(Row).dtFimSuspenso
				Case 22
					Value = glfMovimento(Row).NrInicioValeTransporte
				Case 23
					Value = glfMovimento(Row).NrFinalValeTransporte

			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgMovimento_Enter()
		Try
			supTGGotFocus(trgMovimento)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Deletion goes through excluilinha only while Exclui is enabled, and ReabreArquivo turns it
	''' off when the calculation is closed.
	''' </summary>
	Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
		Try
			If Not sbbButtonBar.Buttons("Exclui").Enabled Then Exit Sub
			Call excluilinha()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
