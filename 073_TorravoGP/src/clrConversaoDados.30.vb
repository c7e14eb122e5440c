' Imports a fixed-width text file of payroll entries into FichaFinanceira, inserting or updating
' one row per accepted line and writing each rejected line to ErrForma.Rel. It first collects the
' codes of all Verba rows with tpCategoria 'F'. Each line then passes three checks in turn:
' funVerificaCriticas, a Funcionario lookup on matricula and contract, and membership in that code
' list. An existence query on the full key then chooses between INSERT and UPDATE. The work goes
' through the shared glbSQL and glbSnapShot, and locdtCompetencia_Maior is raised to the latest
' competence month seen.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms
Imports GP.Comum
Imports SUControls

Partial Public Class clrConversaoDados
	Inherits SUControlador

	
	''' <summary>
	''' Record layout used below: 1-7 matricula, 8-9 contract, 10-13 year, 14-15 month, 16-19 verba,
	''' 20 retificacao flag, 21-28 complement, 29-39 value (9 integer digits + 2 decimals), 49-50
	''' tpCalculo, 51-61 quantity (9 + 2).
	''' </summary>
	Private Sub ConverteVerbasFormadoras()
		Dim locSequencia As Integer
		Dim snpVerificaMatricula As DAORecordset
		Dim locRegistro As Object
		Dim locVerbasFormadoras As String = ""
		Dim locInRetificacao As String = ""
		Dim locdtPagamento As String = ""

		glbSQL = "Select * from Verba"
		glbSQL = glbSQL & " where tpCategoria = 'F'"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub

		Do While Not glbSnapShot.EOF
			' Each code is padded to four digits and followed by "@", so codes 12 and 345 give
			' "0012@0345@", which the InStr test further down searches.
			locVerbasFormadoras = locVerbasFormadoras & VB6Methods.Format6(glbSnapShot("cdVerba").Value, "0000", 0, 0) & "@"
			glbSnapShot.MoveNext()
		Loop 

		glbSnapShot.Close()

		glbSQL = "Select * from TabelaValidaCampos where nrTabela = 3"

		' snpTabelaValida1 is opened here before the loop and stays open until after both files
		' are closed.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpTabelaValida1) Then Exit Sub
		'Rotina: Conversao das Verbas Formadoras
		locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\flanc2.fpg"

		' File number 1 is the input and 2 the error report; Output mode recreates ErrForma.Rel on
		' every run, so it only ever holds this run's rejections.
		VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		VB6FileMethods.FileOpen6(2, LocPathDataBase & "ErrForma.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

		' An empty input file skips the loop, but the files are still closed and the report check
		' still runs.
		If FileLen(locArquivotxt) > 0 Then
			While Not VB6FileMethods.EOF6(1)
				' Yields to the message loop so txtSequencia repaints and the form stays
				' responsive during long imports.
				VB6Methods.DoEvents6()

				' Counts every line read, including rejected ones, so the "seq." in the error
				' messages matches the line's position in the file.
				locSequencia = locSequencia + 1
				txtSequencia.Text = CStr(locSequencia)
				locRegistro = VB6FileMethods.FileLineInput6(1)
				' A non-empty result is error text, which is appended to the rejection message;
				' the line is then not written.
				glbParametro = funVerificaCriticas(locRegistro, 2)
				If glbParametro <> "" Then
					' Positions 10-15 print as year followed by month, e.g. "1234567/01-202305".
					VB6FileMethods.FilePrintLine6(2, "Erro - Lanc. Ficha Matric./Mês: " _
														& Mid(locRegistro, 1, 7) _
														& "/" _
														& Mid(locRegistro, 8, 2) _
														& "-" _
														& Mid(locRegistro, 10, 6) _
														& glbParametro)
					locRegistro = ""
				Else
					glbSQL = "Select * from Funcionario"
					glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locRegistro, 1, 7))
					glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locRegistro, 8, 2))

					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpVerificaMatricula) Then Exit Sub
					If snpVerificaMatricula.EOF Then
						VB6FileMethods.FilePrintLine6(2, "Matrícula não Cadastrada = " _
															& VB6Methods.Format6(Mid(locRegistro, 1, 7), "0000000", 0, 0) _
															& "/" _
															& Mid(locRegistro, 8, 2) _
															& " seq. = " _
															& locSequencia)
						snpVerificaMatricula.Close()

					Else
						snpVerificaMatricula.Close()
						' The verba at positions 16-19 must appear in the code list built from
						' Verba; otherwise the line is only reported.
						If InStr(locVerbasFormadoras, Mid(locRegistro, 16, 4)) = 0 Then
							VB6FileMethods.FilePrintLine6(2, "Erro - Lanc. Ficha Matric./Mês: " _
																& Mid(locRegistro, 1, 7) _
																& "/" _
																& Mid(locRegistro, 8, 2) _
																& "-" _
																& Mid(locRegistro, 10, 6) _
																& " Verba Formadora não Cadastrada = " _
																& Mid(locRegistro, 16, 4))
							locRegistro = ""

						Else

							' This first lookup leaves out verba and retificacao, so it takes
							' DtPagamento from any row with the same matricula, contract, month
							' and calculation type. That keeps the new entry's payment date in
							' line with the rest of that payroll.
							glbSQL = " select * from FichaFinanceira "
							glbSQL = glbSQL & " where CdMatricula = " & VB6Methods.Format6(Mid(locRegistro, 1, 7), "0000000", 0, 0)
							glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locRegistro, 8, 2))
							glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & Mid(locRegistro, 14, 2) & "/" & Mid(locRegistro, 10, 4), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & " and tpCalculo = " & Val(Mid(locRegistro, 49, 2))
							glbSQL = glbSQL & " and sqHabilitacao = 1"

							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub

							If Not glbSnapShot.EOF Then
								locdtPagamento = glbSnapShot("DtPagamento").Value
							Else
								' When no such row exists, the payment date falls back to the
								' first day of the competence month, as "01/MM/YYYY".
								locdtPagamento = "01/" & Mid(locRegistro, 14, 2) & "/" & Mid(locRegistro, 10, 4)
							End If

							glbSnapShot.Close()

							' A blank flag becomes "B" before both the lookup and the write, so a
							' blank flag and an explicit "B" target the same row.
							locInRetificacao = Mid(locRegistro, 20, 1)
							If Trim(locInRetificacao) = "" Then
								locInRetificacao = "B"
							End If


							' This second query uses the full key, including cdVerba and
							' inRetificacao. It serves only to test existence: EOF leads to
							' INSERT, otherwise to UPDATE.
							glbSQL = " select * from FichaFinanceira "
							glbSQL = glbSQL & " where CdMatricula = " & VB6Methods.Format6(Mid(locRegistro, 1, 7), "0000000", 0, 0)
							glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locRegistro, 8, 2))
							glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & Mid(locRegistro, 14, 2) & "/" & Mid(locRegistro, 10, 4), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & " and tpCalculo = " & Val(Mid(locRegistro, 49, 2))
							glbSQL = glbSQL & " and sqHabilitacao = 1"
							glbSQL = glbSQL & " and cdVerba =" & Val(Mid(locRegistro, 16, 4))
							glbSQL = glbSQL & " and inRetificacao =" & Chr(34) & supDuplicaAspas(locInRetificacao) & Chr(34)


							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
							If glbSnapShot.EOF Then
								glbSQL = "INSERT INTO FichaFinanceira ("
								glbSQL = glbSQL & "CdMatricula, "
								glbSQL = glbSQL & "sqContrato, "
								glbSQL = glbSQL & "DtCompetencia, "
								glbSQL = glbSQL & "TpCalculo, "
								glbSQL = glbSQL & "sqHabilitacao, "
								glbSQL = glbSQL & "CdVerba, "
								glbSQL = glbSQL & "inRetificacao, "
								glbSQL = glbSQL & "dtPagamento, "
								glbSQL = glbSQL & "vlBaseCalculo, "
								glbSQL = glbSQL & "vlComplemento, "
								glbSQL = glbSQL & "vlMensal, "
								glbSQL = glbSQL & "vlIntegral, "
								glbSQL = glbSQL & "qtIntegral, "
								glbSQL = glbSQL & "qtMensal, "
								glbSQL = glbSQL & "InGerado, "
								glbSQL = glbSQL & "vlAuxiliar, "
								glbSQL = glbSQL & "qtHorasIntegral, "
								glbSQL = glbSQL & "qtHorasMensal, "
								glbSQL = glbSQL & "inHabilitadoMovto) "
								glbSQL = glbSQL & "VALUES ("
								' The values must follow the order of the column list above;
								' sqHabilitacao is always 1 and vlBaseCalculo always 0.
								glbSQL = glbSQL & Val(Mid(locRegistro, 1, 7))
								glbSQL = glbSQL & ", " & Val(Mid(locRegistro, 8, 2))
								glbSQL = glbSQL & ", #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locRegistro, 14, 2), "00", 0, 0) & "/" & VB6Methods.Format6(Mid(locRegistro, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & ", " & Val(Mid(locRegistro, 49, 2))
								glbSQL = glbSQL & ", " & 1
								glbSQL = glbSQL & ", " & Val(Mid(locRegistro, 16, 4))
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locInRetificacao) & Chr(34)
								glbSQL = glbSQL & ", #" & VB6Methods.Format6(locdtPagamento, "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)

								' The complement is stored quoted as text. When Val(21-28) > 0 and
								' the field is numeric, positions 21-26 are padded to six digits,
								' the last five are kept and ",dd" from 27-28 is added. For
								' example, "00123450" gives "01234,50", which is then passed to
								' funFormataValor.
								If Val(Mid(locRegistro, 21, 8)) > 0 Then
									If VB6Methods.IsNumeric6(Mid(locRegistro, 21, 8)) Then
										glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(funFormataValor(Microsoft.VisualBasic.Right(VB6Methods.Format6(Mid(locRegistro, 21, 6), "000000", 0, 0), 5) & "," & VB6Methods.Format6(Mid(locRegistro, 27, 2), "00", 0, 0), 2)) & Chr(34)
									Else
										' A field that starts with digits but is not wholly
										' numeric, such as "12AB", is kept as its raw text.
										glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locRegistro, 21, 8)) & Chr(34)
									End If
								Else

									' A zero or non-numeric complement is stored as a single
									' space.
									glbSQL = glbSQL & ", ' '"

								End If


								' vlMensal and vlIntegral both receive positions 29-37 as the
								' integer part and 38-39 as decimals, joined with a comma. For
								' example, "000001500" and "25" give "000001500,25", which
								' supConverteNumeroFormatoAmericano then converts for the SQL
								' text.
								glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 29, 9), "000000000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 38, 2), "00", 0, 0))

								glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 29, 9), "000000000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 38, 2), "00", 0, 0))


								' All 11 quantity characters must be numeric; otherwise qtIntegral
								' and qtMensal are both 0.
								If VB6Methods.IsNumeric6(Mid(locRegistro, 51, 11)) Then
									glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 51, 9), "000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 60, 2), "00", 0, 0))
									glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 51, 9), "000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 60, 2), "00", 0, 0))

								Else
									glbSQL = glbSQL & ", " & "0"
									glbSQL = glbSQL & ", " & "0"
								End If

								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
								' vlAuxiliar takes the same quantity expression, but without the
								' IsNumeric check applied to qtIntegral and qtMensal.
								glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 51, 9), "000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 60, 2), "00", 0, 0))

								' qtHorasIntegral and qtHorasMensal are always 0.
								glbSQL = glbSQL & ", "
								glbSQL = glbSQL & "0"
								glbSQL = glbSQL & ", "
								glbSQL = glbSQL & "0"

								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
								glbSQL = glbSQL & ")"
							Else
								' The UPDATE sets the same non-key values the INSERT would write,
								' and its WHERE clause repeats the key from the existence query.
								glbSQL = "update FichaFinanceira set "
								glbSQL = glbSQL & "  dtPagamento = #" & VB6Methods.Format6(locdtPagamento, "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & ", vlBaseCalculo = " & supConverteNumeroFormatoAmericano(0)

								If Val(Mid(locRegistro, 21, 8)) > 0 Then
									If VB6Methods.IsNumeric6(Mid(locRegistro, 21, 8)) Then
										glbSQL = glbSQL & ", vlComplemento = " & Chr(34) & supDuplicaAspas(funFormataValor(Microsoft.VisualBasic.Right(VB6Methods.Format6(Mid(locRegistro, 21, 6), "000000", 0, 0), 5) & "," & VB6Methods.Format6(Mid(locRegistro, 27, 2), "00", 0, 0), 2)) & Chr(34)
									Else
										glbSQL = glbSQL & ", vlComplemento = " & Chr(34) & supDuplicaAspas(Mid(locRegistro, 21, 8)) & Chr(34)
									End If
								Else

									glbSQL = glbSQL & ", vlComplemento = ' '"

								End If


								glbSQL = glbSQL & ", vlMensal = " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 29, 9), "000000000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 38, 2), "00", 0, 0))
								glbSQL = glbSQL & ", vlIntegral = " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 29, 9), "000000000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 38, 2), "00", 0, 0))
								If VB6Methods.IsNumeric6(Mid(locRegistro, 51, 11)) Then
									glbSQL = glbSQL & ", qtIntegral = " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 51, 9), "000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 60, 2), "00", 0, 0))
									glbSQL = glbSQL & ", qtMensal = " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 51, 9), "000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 60, 2), "00", 0, 0))

								Else
									glbSQL = glbSQL & ", qtIntegral = 0"
									glbSQL = glbSQL & ", qtMensal = 0"
								End If


								glbSQL = glbSQL & ", InGerado = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
								glbSQL = glbSQL & ", vlAuxiliar = " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locRegistro, 51, 9), "000", 0, 0) & "," & VB6Methods.Format6(Mid(locRegistro, 60, 2), "00", 0, 0))
								glbSQL = glbSQL & " where CdMatricula = " & VB6Methods.Format6(Mid(locRegistro, 1, 7), "0000000", 0, 0)

								glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locRegistro, 8, 2))
								glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & Mid(locRegistro, 14, 2) & "/" & Mid(locRegistro, 10, 4), "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & " and tpCalculo = " & Val(Mid(locRegistro, 49, 2))
								glbSQL = glbSQL & " and sqHabilitacao = 1"
								glbSQL = glbSQL & " and cdVerba =" & Val(Mid(locRegistro, 16, 4))
								glbSQL = glbSQL & " and inRetificacao =" & Chr(34) & supDuplicaAspas(locInRetificacao) & Chr(34)

							End If
							' Closes the existence-check recordset before the built INSERT or
							' UPDATE is executed.
							glbSnapShot.Close()

							' Executes the statement left in glbSQL; on failure the method exits
							' at once.
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then Exit Sub

							' Compares yyyymm strings, whose text order matches chronological
							' order (e.g. "202305" > "202212"), and stores the winner as a
							' first-of-month date.
							If VB6Methods.Format6("01/" & Mid(locRegistro, 14, 2) & "/" & Mid(locRegistro, 10, 4), "yyyymm", 0, 0) > VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
								locdtCompetencia_Maior = VB6Methods.Format6("01/" & Mid(locRegistro, 14, 2) & "/" & Mid(locRegistro, 10, 4), "mm/dd/yyyy", 0, 0)
							End If

						End If
					End If
				End If
			End While
		End If


		VB6FileMethods.FileClose6(1)

		VB6FileMethods.FileClose6(2)

		snpTabelaValida1.Close()

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		' A non-empty report means at least one line was rejected, so the user is warned and the
		' report is opened for viewing.
		If FileLen(LocPathDataBase & "ErrForma.Rel") > 0 Then
			supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrForma.Rel.", vbCritical)
			supVisualizacaoRelatorio(True, "ErrForma.Rel")
		End If

		MostraMensagemTempoExecucao()

	End Sub

End Class
