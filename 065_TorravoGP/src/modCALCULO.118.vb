' Rewrites the formula text held in arrayVerbaSequencia for the month and year of glcDataCalculo.
' Coded references to constants (CT, AR), economic indicators (IE) and calculation bands (FC)
' become inline value markers, and the verbas that use II or IF entries are collected into
' ArrayVerbasII_IF. Each pass runs a query through supCreateRecordset into the shared
' snpWorkCalculo and walks its rows. For every array entry with the same cdVerba, the pass edits
' that entry's dsFormula in place. The passes run in a fixed order and each sees the edits of the
' earlier ones, which is why the later scans skip tokens preceded by "$"; a failed query ends the
' routine, so no later pass runs.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Module modCALCULO


	''' <summary>
	''' Reads arrayVerbaSequencia from index 1 to UBound6 and the global glcDataCalculo. Its results
	''' are the rewritten dsFormula values and the ArrayVerbasII_IF list.
	''' </summary>
	Public Sub SubstituiFormulaFolhaComplementar()
		Try
			' posicao holds the 1-based position of the current prefix occurrence in dsFormula. It
			' moves 3 past each occurrence so that the next InStr finds the following one.
			Dim posicao As Short
			Dim vlConstante As Double

			' CT pass: each row pairs a verba with a constant code its formula uses and that
			' constant's value for the same month and year. Rows are ordered by verba and then by
			' code.
			glbSQL = "Select Verba_Historico.CdVerba, Verba_Historico.SqCalculo, BaseFormula_Historico.CdConteudo,"
			glbSQL = glbSQL & " ConstanteCalculo_Historico.VlConstante"
			glbSQL = glbSQL & " From BaseFormula_Historico, ConstanteCalculo_Historico, Verba_Historico"
			glbSQL = glbSQL & " Where BaseFormula_Historico.TpLancamento = 'CT'"
			glbSQL = glbSQL & " and (ConstanteCalculo_Historico.cdConstante = BaseFormula_Historico.cdConteudo)"
			glbSQL = glbSQL & " and (Verba_Historico.cdFormula = BaseFormula_Historico.cdFormula)"
			glbSQL = glbSQL & " and Verba_Historico.nrMes =" & Month(glcDataCalculo)
			glbSQL = glbSQL & " and Verba_Historico.nrAno =" & Year(glcDataCalculo)
			glbSQL = glbSQL & " and BaseFormula_Historico.nrAno = Verba_Historico.nrAno"
			glbSQL = glbSQL & " and BaseFormula_Historico.nrMes = Verba_Historico.nrMes"
			glbSQL = glbSQL & " and ConstanteCalculo_Historico.nrAno = Verba_Historico.nrAno"
			glbSQL = glbSQL & " and ConstanteCalculo_Historico.nrMes = Verba_Historico.nrMes"

			'Alterado para trocar o cdConstante pela alltrim 06/01/1999
			'setembro/98
			glbSQL = glbSQL & " order by Verba_Historico.cdVerba, BaseFormula_Historico.CdConteudo"

			' On success this fills snpWorkCalculo. On failure the routine returns at once and
			' none of the later passes run.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
														 glbDatabaseEmpresaODBC,
														 TipoRecordset.snmpOpenSnapshot, glbPlataforma, snpWorkCalculo) Then
				Exit Sub
			End If

			While Not snpWorkCalculo.EOF()

				' The array is searched linearly for every row, so each entry carrying that
				' cdVerba is rewritten, not only the first.
				For x = 1 To UBound6(arrayVerbaSequencia)

					If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value AndAlso InStr(arrayVerbaSequencia(x).dsFormula, "CT") > 0 Then

						posicao = InStr(arrayVerbaSequencia(x).dsFormula, "CT")
						Do

							' A token is the prefix, four code digits and "00", eight characters
							' in all. The four digits are reformatted so that "0012" matches a
							' CdConteudo of 12.
							If Format6(Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "CT") + 2, 4), "0000") =
								 Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then

								' Worked example: dsFormula "CT001200*AR000500", CdConteudo 12 and
								' VlConstante 2.5. The prefix is empty, the value becomes
								' "02.50000", and the text after the eight-character token is
								' kept, giving "@$VS02.50000@?*AR000500".
								glbSQL = Mid(arrayVerbaSequencia(x).dsFormula, 1, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "CT" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)
								'Coloca o conteudo da CT, pois o valor deve ser um numero
								glbSQL = glbSQL & "@$VS" & Format6(snpWorkCalculo("VlConstante").Value, "00.00000") & "@?" & Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "CT" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") + 8)
								arrayVerbaSequencia(x).dsFormula = glbSQL
							End If

							' After a rewrite the search continues in the new text from the same
							' offset. The inserted "@$VS" marker holds no "CT", so it is not
							' matched again.
							posicao = posicao + 3
							' Stops once the position passes the end of the formula, which may
							' have changed length after a rewrite.
							If posicao > Len6(arrayVerbaSequencia(x).dsFormula) Then
								Exit Do
							End If
							If InStr(posicao, arrayVerbaSequencia(x).dsFormula, "CT") > 0 Then
								posicao = InStr(posicao, arrayVerbaSequencia(x).dsFormula, "CT")
							Else
								Exit Do
							End If

						Loop

					End If
				Next

				snpWorkCalculo.MoveNext()

			End While

			snpWorkCalculo.Close()


			' AR pass: rows carry only the code. The value is looked up below in the
			' ConstanteCalculo table, not the history table.
			glbSQL = "Select Verba_Historico.CdVerba, Verba_Historico.SqCalculo, BaseFormula_Historico.CdConteudo"
			glbSQL = glbSQL & " From BaseFormula_Historico, Verba_Historico"
			glbSQL = glbSQL & " Where BaseFormula_Historico.TpLancamento = 'AR'"
			glbSQL = glbSQL & " and (Verba_Historico.cdFormula = BaseFormula_Historico.cdFormula)"
			glbSQL = glbSQL & " and Verba_Historico.nrMes =" & Month(glcDataCalculo)
			glbSQL = glbSQL & " and Verba_Historico.nrAno =" & Year(glcDataCalculo)
			glbSQL = glbSQL & " and BaseFormula_Historico.nrAno = Verba_Historico.nrAno"

			glbSQL = glbSQL & " and BaseFormula_Historico.nrMes = Verba_Historico.nrMes"

			'Alterado para trocar o cdConstante pela alltrim 06/01/1999
			'setembro/98
			glbSQL = glbSQL & " order by Verba_Historico.cdVerba, BaseFormula_Historico.cdConteudo"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
														 glbDatabaseEmpresaODBC,
														 TipoRecordset.snmpOpenSnapshot, glbPlataforma, snpWorkCalculo) Then
				Exit Sub
			End If

			While Not snpWorkCalculo.EOF()

				For x = 1 To UBound6(arrayVerbaSequencia)

					If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value _
					 AndAlso InStr(arrayVerbaSequencia(x).dsFormula, "AR") > 0 Then

						' A code of 0 takes the fixed value 1.11111 with no lookup.
						If snpWorkCalculo("CdConteudo").Value = 0 Then
							vlConstante = 1.11111
						Else
							glcSQLCalculo = "Select * From ConstanteCalculo "
							glcSQLCalculo = glcSQLCalculo & " Where cdConstante = " & snpWorkCalculo("CdConteudo").Value
							' This call fills glbSnapShot. A failed query or a missing constant
							' gives 0, so the token is still replaced, with a zero value.
							If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa,
																 glbDatabaseEmpresaODBC, TipoRecordset.snmpOpenSnapshot, glbPlataforma) Then
								vlConstante = 0
							Else
								If Not glbSnapShot.EOF Then
									vlConstante = glbSnapShot("VlConstante").Value
								Else
									vlConstante = 0
								End If
								glbSnapShot.Close()
							End If
						End If

						' The value is fetched once per matching array entry, before that entry's
						' formula is scanned.
						posicao = InStr(arrayVerbaSequencia(x).dsFormula, "AR")

						Do
							' The "$" test skips an "AR" that belongs to a marker already written,
							' because every replacement here starts with "@$AR".
							If Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "AR") - 1, 1) <> "$" AndAlso Format6(Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "AR") + 2, 4), "0000") =
									Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then
								glbSQL = Mid(arrayVerbaSequencia(x).dsFormula, 1, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "AR" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)
								' Unlike CT, the marker keeps "AR" after "@$". For example, code 5
								' with value 3 yields "@$AR03.00000@?".
								glbSQL = glbSQL & "@$AR" & Format6(vlConstante, "00.00000") & "@?" & Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "AR" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") + 8)
								arrayVerbaSequencia(x).dsFormula = glbSQL
							End If

							posicao = posicao + 3
							If posicao > Len6(arrayVerbaSequencia(x).dsFormula) Then
								Exit Do
							End If
							If InStr(posicao, arrayVerbaSequencia(x).dsFormula, "AR") > 0 Then
								posicao = InStr(posicao, arrayVerbaSequencia(x).dsFormula, "AR")
							Else
								Exit Do
							End If

						Loop

					End If
				Next

				snpWorkCalculo.MoveNext()

			End While

			snpWorkCalculo.Close()


			' IE pass: joins the indicator codes used by formulas to the quote recorded exactly on
			' glcDataCalculo. Indicator 901 is excluded, and an indicator with no quote on that
			' date produces no row, so its token stays as it is.
			glbSQL = "SELECT Verba_Historico.CdVerba, BaseFormula_Historico.TpLancamento, BaseFormula_Historico.CdConteudo, "
			glbSQL = glbSQL & " IndicadorEconomico.TpIndicador, Cotacao.VlCotacao, "
			glbSQL = glbSQL & " Cotacao.DtCotacao "
			glbSQL = glbSQL & " FROM BaseFormula_Historico, Verba_Historico, Cotacao, IndicadorEconomico "
			glbSQL = glbSQL & " Where BaseFormula_Historico.TpLancamento = 'IE'"
			glbSQL = glbSQL & " and Verba_Historico.nrMes =" & Month(glcDataCalculo)
			glbSQL = glbSQL & " and Verba_Historico.nrAno =" & Year(glcDataCalculo)
			glbSQL = glbSQL & " and BaseFormula_Historico.nrAno = Verba_Historico.nrAno"
			glbSQL = glbSQL & " and BaseFormula_Historico.nrMes = Verba_Historico.nrMes"
			glbSQL = glbSQL & " and (Verba_Historico.cdFormula = BaseFormula_Historico.cdFormula)"
			glbSQL = glbSQL & " and (IndicadorEconomico.cdIndicador <> 901"
			glbSQL = glbSQL & " and  IndicadorEconomico.cdIndicador = BaseFormula_Historico.cdConteudo)"
			glbSQL = glbSQL & " and (Cotacao.cdIndicador = IndicadorEconomico.cdIndicador"
			' The date is written as a #mm/dd/yyyy# literal, month first, inside the query text.
			glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#)"

			'Alterado para trocar o cdConstante pela alltrim 06/01/1999
			'setembro/98
			glbSQL = glbSQL & " order by Verba_Historico.cdVerba, BaseFormula_Historico.CdConteudo"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
														 glbDatabaseEmpresaODBC,
														  TipoRecordset.snmpOpenSnapshot, glbPlataforma, snpWorkCalculo) Then
				Exit Sub
			End If

			While Not snpWorkCalculo.EOF()

				For x = 1 To UBound6(arrayVerbaSequencia)

					If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value AndAlso InStr(arrayVerbaSequencia(x).dsFormula, "IE") > 0 Then

						posicao = InStr(arrayVerbaSequencia(x).dsFormula, "IE")
						Do

							' The same "$" guard as the AR pass, so already substituted text is
							' not matched again.
							If Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "IE") - 1, 1) <> "$" AndAlso Format6(Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "IE") + 2, 4), "0000") =
								 Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then
								'Alterado para trocar o cdIndice pela alltrim 06/01/1999
								glbSQL = Mid(arrayVerbaSequencia(x).dsFormula, 1, InStr(arrayVerbaSequencia(x).dsFormula, "IE" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)
								' The quote is written with the same "@$VS" marker as constants,
								' so later steps see it as a plain value. The split point is found
								' by searching from the start of the formula, so it is the first
								' occurrence of that full eight-character token.
								glbSQL = glbSQL & "@$VS" & Format6(snpWorkCalculo("VlCotacao").Value, "00.00000") & "@?" & Mid(arrayVerbaSequencia(x).dsFormula, InStr(arrayVerbaSequencia(x).dsFormula, "IE" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") + 8)
								arrayVerbaSequencia(x).dsFormula = glbSQL
							End If

							posicao = posicao + 3
							If posicao > Len6(arrayVerbaSequencia(x).dsFormula) Then
								Exit Do
							End If
							If InStr(posicao, arrayVerbaSequencia(x).dsFormula, "IE") > 0 Then
								posicao = InStr(posicao, arrayVerbaSequencia(x).dsFormula, "IE")
							Else
								Exit Do
							End If

						Loop

					End If
				Next

				snpWorkCalculo.MoveNext()

			End While

			snpWorkCalculo.Close()

			'FAIXA

			glbSQL = "Select Verba_Historico.CdVerba, BaseFormula_Historico.TpLancamento, BaseFormula_Historico.CdConteudo,"
			' Band (FC) pass: each row gives the band type, floor and ceiling for a band code used
			' by a verba's formula.
			glbSQL = glbSQL & " FaixaCalculo_Historico.VlPiso, FaixaCalculo_Historico.VlTeto,"
			glbSQL = glbSQL & " FaixaCalculo_Historico.TpFaixa"
			glbSQL = glbSQL & " From BaseFormula_Historico, FaixaCalculo_Historico, Verba_Historico"
			glbSQL = glbSQL & " Where BaseFormula_Historico.TpLancamento = 'FC'"
			glbSQL = glbSQL & " and Verba_Historico.nrMes =" & Month(glcDataCalculo)
			glbSQL = glbSQL & " and Verba_Historico.nrAno =" & Year(glcDataCalculo)
			glbSQL = glbSQL & " and BaseFormula_Historico.nrAno = Verba_Historico.nrAno"
			glbSQL = glbSQL & " and BaseFormula_Historico.nrMes = Verba_Historico.nrMes"

			glbSQL = glbSQL & " And FaixaCalculo_Historico.nrMes =Verba_Historico.nrMes"
			glbSQL = glbSQL & " And FaixaCalculo_Historico.nrAno =Verba_Historico.nrAno"

			glbSQL = glbSQL & " And FaixaCalculo_Historico.cdFaixa = BaseFormula_Historico.cdConteudo"
			glbSQL = glbSQL & " And Verba_Historico.cdFormula = BaseFormula_Historico.cdFormula"
			'Alterado para trocar o cdConstante pela alltrim 06/01/1999
			'setembro/98
			glbSQL = glbSQL & " order by Verba_Historico.cdVerba, BaseFormula_Historico.cdConteudo"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
														 glbDatabaseEmpresaODBC,
														 TipoRecordset.snmpOpenSnapshot, glbPlataforma, snpWorkCalculo) Then
				Exit Sub
			End If


			' Lets pending UI events run before the band pass, which issues one more query for
			' each matching token.
			DoEvents6()
			While Not snpWorkCalculo.EOF()
				For x = 1 To UBound6(arrayVerbaSequencia)
					If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value AndAlso InStr(arrayVerbaSequencia(x).dsFormula, "FC") > 0 Then
						posicao = InStr(arrayVerbaSequencia(x).dsFormula, "FC")
						Do

							' This guard matters here because every band marker written below
							' begins with "@$FC".
							If Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "FC") - 1, 1) <> "$" AndAlso Format6(Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "FC") + 2, 4), "0000") =
							 Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then

								glbSQL = Mid(arrayVerbaSequencia(x).dsFormula, 1, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "FC" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)

								' Type mapping: "P" becomes "%", and C, V and 1 to 4 are kept. Any
								' other value is written as "1" and a line naming the verba is
								' printed to file number 1, which must already be open.
								Select Case snpWorkCalculo("TpFaixa").Value
									Case "C"
										glbSQL = glbSQL & "@$FCC"
									Case "P"
										glbSQL = glbSQL & "@$FC%"
									Case "V"
										glbSQL = glbSQL & "@$FCV"
									Case "1"
										glbSQL = glbSQL & "@$FC1"
									Case "2"
										glbSQL = glbSQL & "@$FC2"
									Case "3"
										glbSQL = glbSQL & "@$FC3"
									Case "4"
										glbSQL = glbSQL & "@$FC4"
									Case Else
										glbSQL = glbSQL & "@$FC1"
										FilePrintLine6(1, "Verba (" & Str6(arrayVerbaSequencia(x).cdVerba) & ") com Tipo FaixaCalculo (" & Str6(snpWorkCalculo("TpFaixa").Value) & ") Invalida ==> Assumiu 1 p/Calculo")
								End Select

								' The floor and ceiling follow as "@FVP" and "@FVT" fields, each
								' with five decimals.
								glbSQL = glbSQL & "@FVP" & Format6(snpWorkCalculo("VlPiso").Value, "00.00000")
								glbSQL = glbSQL & "@FVT" & Format6(snpWorkCalculo("VlTeto").Value, "00.00000")

								' Fetches the band's intervals with no ORDER BY, so they are
								' appended in the order returned. A failed query here ends the
								' whole routine.
								glcSQLCalculo = "Select * from IntervaloFaixa where cdFaixa = " & snpWorkCalculo("CdConteudo").Value
								If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa,
																	 glbDatabaseEmpresaODBC,
																	 TipoRecordset.snmpOpenSnapshot, glbPlataforma, snpWork) Then
									Exit Sub
								End If

								Y = 0
								While Not snpWork.EOF()
									' Each interval adds four fields keyed by its sqIntervalo:
									' upper limit (I), percent (%), value (V) and operation type
									' (O). For example, interval 1 with a limit of 1000 gives
									' "@1I1000.00000".
									glbSQL &= "@" & snpWork("sqIntervalo").Value & "I" & Format6(snpWork("VlFinalIntervalo").Value, "00.00000")
									glbSQL &= "@" & snpWork("sqIntervalo").Value & "%" & Format6(snpWork("PcIntervalo").Value, "00.00000")
									glbSQL &= "@" & snpWork("sqIntervalo").Value & "V" & Format6(snpWork("VlIntervalo").Value, "00.00000")
									glbSQL &= "@" & snpWork("sqIntervalo").Value & "O" & snpWork("TpOperacao").Value
									Y = Y + 1
									snpWork.MoveNext()
								End While

								' Y counts the intervals, so "@Q" tells how many were written; a
								' band with none gives "@Q0@?".
								glbSQL = glbSQL & "@Q" & Y & "@?"

								' The remaining text resumes 8 characters after the FC token found
								' from posicao.
								glbSQL = glbSQL & Mid(arrayVerbaSequencia(x).dsFormula, InStr(posicao, arrayVerbaSequencia(x).dsFormula, "FC") + 8)
								arrayVerbaSequencia(x).dsFormula = glbSQL
								snpWork.Close()

							End If

							posicao = posicao + 3
							If posicao > Len6(arrayVerbaSequencia(x).dsFormula) Then
								Exit Do
							End If
							If InStr(posicao, arrayVerbaSequencia(x).dsFormula, "FC") > 0 Then
								posicao = InStr(posicao, arrayVerbaSequencia(x).dsFormula, "FC")
							Else
								Exit Do
							End If

						Loop

					End If
				Next
				snpWorkCalculo.MoveNext()
			End While

			snpWorkCalculo.Close()

			' Cleared so the list holds only the verbas of this run.
			ArrayVerbasII_IF = ""

			' II/IF pass: nothing is substituted; it only records which verbas have such entries
			' in their formulas.
			glbSQL = "Select Verba_Historico.CdVerba, Verba_Historico.SqCalculo, BaseFormula_Historico.CdConteudo "
			glbSQL = glbSQL & " From BaseFormula_Historico, Verba_Historico"
			glbSQL = glbSQL & " Where (BaseFormula_Historico.TpLancamento = 'II' or BaseFormula_Historico.TpLancamento = 'IF')"
			glbSQL = glbSQL & " and Verba_Historico.nrMes =" & Month(glcDataCalculo)
			glbSQL = glbSQL & " and Verba_Historico.nrAno =" & Year(glcDataCalculo)
			glbSQL = glbSQL & " and BaseFormula_Historico.nrAno = Verba_Historico.nrAno"
			glbSQL = glbSQL & " and BaseFormula_Historico.nrMes = Verba_Historico.nrMes"
			glbSQL = glbSQL & " and (Verba_Historico.cdFormula = BaseFormula_Historico.cdFormula)"
			'Alterado para trocar o cdConstante pela alltrim 06/01/1999
			'setembro/98
			glbSQL = glbSQL & " order by Verba_Historico.cdVerba, BaseFormula_Historico.CdConteudo"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
														 glbDatabaseEmpresaODBC,
													   TipoRecordset.snmpOpenSnapshot, glbPlataforma, snpWorkCalculo) Then
				Exit Sub
			End If

			While Not snpWorkCalculo.EOF()
				' Each verba is written as four digits plus "@", so 12 and 340 give "0012@0340@".
				' A verba with several entries appears once per row.
				ArrayVerbasII_IF = ArrayVerbasII_IF & Format6(snpWorkCalculo("cdVerba").Value, "0000") & "@"
				snpWorkCalculo.MoveNext()
			End While

			snpWorkCalculo.Close()

		Catch ex As Exception
			' Any error lands here. The box shows the array index x reached and the array's upper
			' bound, with MsgBox style 48, and the routine returns with earlier edits left in
			' place.
			supSMsgBox(" X = " & x & " ubound " & UBound6(arrayVerbaSequencia), 48)
		End Try
	End Sub


End Module
