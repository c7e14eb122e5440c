' Validates one imported attendance line field by field, then inserts or updates its row in
' MovimentoFrequencia. AlimentaTabela walks the parsed layout in TabTabelaDBArquivo in order. For
' each field it appends the column name to a column list and the SQL literal to a values list, and
' it builds a WHERE clause from the key columns. Along the way it checks situation codes, absence
' codes, dates, day counts and hour values against the employee's contract, scale, calendar, leave
' and vacation data. A failed check writes one line to the error file, increments glbTotalErros
' and leaves, so nothing is written for that record; because later checks read values set by
' earlier fields, the layout's column order matters.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio

Partial Public Class clrImportacaoMvFaltas
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Relies on class state set up by the caller: TabTabelaDBArquivo filled 1-based for the
	''' current record, locNumeroArquivoErro open as the error log, glbTotalRegistros holding the
	''' current record number, and LocCodAusencia holding the accepted absence codes as four-digit
	''' runs. locProcessoCancelado is set when a lookup after the field loop fails or the final
	''' write fails; validation failures only raise glbTotalErros.
	''' </summary>
	Private Sub AlimentaTabela()
		Dim snpWork As DAORecordset
		Dim LoccdTipoProcesso As Short
		Dim Auxi As Short
		Dim QtdeHr As Double
		Dim Qtdehf As Double
		Dim Qtdeht As Double
		Dim Qtdehe As Double
		' Holds the current field's converted value, so its type changes from field to field:
		' Integer, Decimal, Double, a #mm/dd/yyyy# date literal text, or the null/space/0
		' placeholders.
		Dim LocVlCampoInformado As Object
		Dim locApuracao As String
		Dim LocVlCampoTabela As String = ""
		Dim cdCondicao As String = ""
		Dim locCampos As String = ""
		Dim cdSituacaoAtual As String = ""
		' locSQLIN accumulates the INSERT values list, one literal plus a comma per field;
		' locSQLINInforme is scratch text for the hour sums and ends up holding the last hour
		' value handed to FormataValor.
		Dim locSQLIN As String = ""
		Dim locSQLINInforme As String = ""
		' Day, month and year, as text, of the most recently parsed date field.
		Dim num1 As String = ""
		Dim num2 As String = ""
		Dim num3 As String = ""
		' Three views of each period end: locDataInicio/locDataTermino keep the d/m/yyyy text,
		' locDtInicio/locDtTermino the converted dates used in lookups, and
		' locDtInicioSQL/locDtFimSQL the #mm/dd/yyyy# literals used in the WHERE clause and
		' vacation check.
		Dim locDtTermino As Object
		Dim locDtInicio As Object
		Dim locDataInicio As Object
		Dim locDataTermino As Object
		Dim locDtInicioSQL As String = ""
		Dim locDtFimSQL As String = ""
		Dim locDataFim As Date
		Dim LocFixo As String
		Dim locBuscaCampos As String = ""
		Dim locFixoSituacao As String = ""
		Dim locMensagemRetorno As String = ""
		Dim locFixoDias As Short
		Dim locFilial As Short
		Dim locCdEscala As Integer
		Dim locDias As Integer
		Dim locHorasEscala As Integer
		Dim locSQL As String
		' Builds a date mask from the chosen field order and the four-digit-year checkbox. Day- or
		' month-first orders give 00/00/0000 (or 00/00/00), DAM and MAD put the year in the middle
		' (00/0000/00), and the year-first orders put it in front.
		Select Case CType(cboFormatoDataO, ISUControl).Text
			Case "DMA"
				LocFixo = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
			Case "DAM"
				LocFixo = "00" & "/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
				locDias = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "MDA"
				LocFixo = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
			Case "MAD"
				LocFixo = "00" & "/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
				locDias = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "ADM"
				LocFixo = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/" & "00" & "/00"
				locDias = If(chkAno4Digitos.Value <> 0, 5, 3)
				locDias = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "AMD"
				LocFixo = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/" & "00" & "/00"
				locDias = If(chkAno4Digitos.Value <> 0, 5, 3)
				locDias = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "AM"
				locDias = If(chkAno4Digitos.Value <> 0, 5, 3)
			Case "MA"
			Case "DM"
			Case "MD"
		End Select
		
		' Everything below runs inside one Try, so a conversion error such as CInt on non-numeric
		' text is caught at the end and logged against the field being processed.
		Try
			
			' Per-record state is cleared before the loop so the column list, values list, key
			' values and day count from the previous record cannot carry into this one;
			' LocSqMovimento, LoccdMatricula and locSqcontrato live outside this method.
			locSQLIN = ""
			locCampos = ""
			locFixoSituacao = ""
			LocSqMovimento = 0
			LoccdMatricula = 0
			locSqcontrato = 0
			locSQLINInforme = ""
			locDias = 0
			
			' glfSQL and cdCondicao start as the same SELECT and both receive key conditions in
			' the key-column step, but dtfim goes only into glfSQL, so cdCondicao identifies an
			' existing row by matricula, contract, absence code and start date.
			glfSQL = "Select * from MovimentoFrequencia where "
			cdCondicao = glfSQL
			
			' TabTabelaDBArquivo is read 1-based through Auxi + 1, so the loop covers elements 1
			' to UBound. Field order drives the checks: dtinicio and dtfim, the situation field
			' and cdausencia must come before the numeric fields that read locDtInicio,
			' cdSituacaoAtual and LoccdTipoProcesso, and cdmatricula must be the first key field.
			For Auxi = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
				
				locCampos = TabTabelaDBArquivo(Auxi + 1).nmCampo
				
				' Every field's column name goes into the INSERT column list, even when its value
				' falls back to a placeholder, and every accepted field also adds one value, so
				' the two lists stay paired.
				locFixoSituacao = locFixoSituacao & locCampos & ","
				
				' A blank sqcontrato defaults to contract 01, and a blank nrdias takes the current
				' locDias; only then do the type placeholders below apply.
				If TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = "" Then
					If LCase(locCampos) = "sqcontrato" Then TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = "01"
					If LCase(locCampos) = "nrdias" Then TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = CStr(locDias)
				End If
				
				' Fields still empty get a typed placeholder: type 8 becomes SQL null, types 10
				' and 12 a single-space string, anything else 0. Nothing else is appended for
				' them, because the generic append sits in the Else branch.
				If TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = "" Then
					Select Case TabTabelaDBArquivo(Auxi + 1).tpCampo
						Case 8
							locSQLIN = locSQLIN & "null,"
							LocVlCampoInformado = "null"
						Case 10, 12
							locSQLIN = locSQLIN & "' ',"
							LocVlCampoInformado = " "
						Case Else
							locSQLIN = locSQLIN & "0,"
							LocVlCampoInformado = 0
					End Select
				Else
					' With a field separator set and a start position above zero, the value is cut
					' to its configured window after padding it to start + length - 1 characters.
					' Text types 10 and 12 pad with trailing spaces and the others with leading
					' zeros. For example, numeric 5 with start 2 and length 3 needs 4 characters,
					' pads to 0005, and Mid gives 005; text AB with start 1 and length 4 becomes
					' AB plus two spaces.
					If Trim(CType(txtSeparadorCampo, ISUControl).Text) <> "" AndAlso CShort(TabTabelaDBArquivo(Auxi + 1).inPosicaoInicial) > 0 Then
						locBuscaCampos = TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo
						If Len6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo) < CShort(TabTabelaDBArquivo(Auxi + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(Auxi + 1).inQtdadeBytes) - 1 Then
							If TabTabelaDBArquivo(Auxi + 1).tpCampo = 10 Or TabTabelaDBArquivo(Auxi + 1).tpCampo = 12 Then
								locBuscaCampos = locBuscaCampos & String6(CShort(TabTabelaDBArquivo(Auxi + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(Auxi + 1).inQtdadeBytes) - 1 - Len6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo), " ")
							Else
								locBuscaCampos = String6(CShort(TabTabelaDBArquivo(Auxi + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(Auxi + 1).inQtdadeBytes) - 1 - Len6(locBuscaCampos), "0") & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo
							End If
						End If
						TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = Mid(locBuscaCampos, CShort(TabTabelaDBArquivo(Auxi + 1).inPosicaoInicial), CShort(TabTabelaDBArquivo(Auxi + 1).inQtdadeBytes))
					End If
					' Text fields append their quoted literal here with single quotes doubled.
					' They then jump past the generic append so the value is not added twice,
					' while the key-column step still runs.
					If TabTabelaDBArquivo(Auxi + 1).tpCampo = 10 Or TabTabelaDBArquivo(Auxi + 1).tpCampo = 12 Then
						Select Case TabTabelaDBArquivo(Auxi + 1).tpCampo
							' Type 10 is uppercased, and a non-blank dsConteudoInformado replaces
							' the file value. The result becomes cdSituacaoAtual, so the checks
							' that follow see whichever type 10 field was processed last.
							Case 10
								
								If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
									
									locSQLIN = locSQLIN & "'" & Replace(UCase(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado), "'", "''") & "',"
									
									cdSituacaoAtual = UCase(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
								Else
									
									locSQLIN = locSQLIN & "'" & Replace(UCase(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo), "'", "''") & "',"
									
									cdSituacaoAtual = UCase(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
								End If
								
								' Only I, D, H and M are accepted for insituacao. The comparison
								' trims the value, while the appended literal keeps any padding.
								If LCase(locCampos) = "insituacao" AndAlso Not (Trim(cdSituacaoAtual) = "I" Or Trim(cdSituacaoAtual) = "D" Or Trim(cdSituacaoAtual) = "H" Or Trim(cdSituacaoAtual) = "M") Then
									' Error lines share one layout: the record number as five
									' digits, spaces, the field's translated name padded and cut
									' to at most 30 characters, spaces, the raw field value, then
									' the message.
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Situação Invalida!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							' Type 12 text keeps its case and never takes dsConteudoInformado.
							Case 12
								locSQLIN = locSQLIN & "'" & Replace(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "'", "''") & "',"
						End Select
						GoTo ProximoCampoQTD
					End If
					
					' Non-text fields are converted into LocVlCampoInformado here and appended
					' after this Select; where a branch tests it, a non-blank dsConteudoInformado
					' wins over the file value.
					Select Case TabTabelaDBArquivo(Auxi + 1).tpCampo
						Case 3
							If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
								LocVlCampoInformado = CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							Else
								LocVlCampoInformado = CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							End If
							' For cdausencia, the code formatted as four digits must occur in
							' LocCodAusencia. InStr gives the match position, and comparing its
							' text with "0" is true for any position found, since such positions
							' start with a digit 1 to 9. The code then becomes LoccdTipoProcesso,
							' which the minutes checks of the hour fields use.
							If LCase(locCampos) = "cdausencia" Then
								locAchouCodAusencia = CStr(InStr(1, LocCodAusencia, Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "0000")))
								If locAchouCodAusencia > "0" Then
									If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
										LocVlCampoInformado = CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
										LoccdTipoProcesso = CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
									Else
										LocVlCampoInformado = CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
										LoccdTipoProcesso = CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
									End If
								Else
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Código ausência Inválido")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
								' Absence code 0 is accepted only with situation H, so
								' cdSituacaoAtual must already be set by an earlier field.
								If LoccdTipoProcesso = 0 AndAlso UCase(cdSituacaoAtual) <> "H" Then
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Opção para Repouso Perdido deve ser em Horas!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If
							
							' nrdias is recomputed rather than read. Situation H uses locDias;
							' other situations count calendar days from locDataInicio to
							' locDataTermino inclusively, so a start on the 3rd and an end on the
							' 7th of a month give 7 - 3 + 1 = 5.
							If LCase(locCampos) = "nrdias" Then
								If Trim(cdSituacaoAtual) = "H" Then
									LocVlCampoInformado = locDias
								Else
									LocVlCampoInformado = DateToDouble6(CDate6(locDataTermino)) - DateToDouble6(CDate6(locDataInicio)) + 1
								End If
								
								' A D movement must cover at least one day, and a start date must
								' already have been read in this record.
								If Val(LocVlCampoInformado) = 0 And Trim(cdSituacaoAtual) = "D" Then
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Informe número de dias!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
								
								If Not IsDate6(locDataInicio) Then
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Informe Data Início!")
									glbTotalErros = glbTotalErros + 1
									snpWorkMovimento.Close()
									Exit Sub
								End If
								
								' For anything but I, the inclusive span may not exceed
								' glcUltimoDiaMes days.
								If Val(LocVlCampoInformado) > 0 AndAlso cdSituacaoAtual <> "I" Then
									If DateDiff6("d", Format6(locDataInicio, "dd/mm/yyyy"), Format6(locDataTermino, "dd/mm/yyyy")) + 1 > glcUltimoDiaMes Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & "Data Início: " & locDtInicio & "  Data Fim: " & locDtTermino & "   Dias Faltas não pode ser Maior que " & glcUltimoDiaMes & "!""")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If
								
								' Looks for a movement with the same matricula, contract and exact
								' start and end dates; the dates go into the SQL as their text
								' conversion.
								locSQL = "Select CdMatricula, nrDias from MovimentoFrequencia"
								locSQL = locSQL & " where CdMatricula =" & LoccdMatricula
								locSQL = locSQL & " And SqContrato =" & locSqcontrato
								locSQL = locSQL & " And DtInicio = " & locDtInicio
								locSQL = locSQL & " And DtFim = " & locDtTermino
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWorkMovimento) Then
									Exit Sub
								End If
								
								If (Trim(cdSituacaoAtual) = "D" Or Trim(cdSituacaoAtual) = "H") AndAlso Not snpWorkMovimento.EOF Then
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Movimento já informado!")
									glbTotalErros = glbTotalErros + 1
									snpWorkMovimento.Close()
									Exit Sub
								End If
								
								snpWorkMovimento.Close()
								
								' For D and H, Verifica_Intervalo must return OK; any other return
								' is the message text appended to the error line.
								If Trim(cdSituacaoAtual) = "D" Or Trim(cdSituacaoAtual) = "H" Then
									locApuracao = Verifica_Intervalo(locDtInicio, locDtTermino, cdSituacaoAtual)
									If locApuracao <> "OK" Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & locApuracao)
										glbTotalErros = glbTotalErros + 1
										snpWorkEscala.Close()
										Exit Sub
									End If
								End If
							End If
							
						' Types 4, 5 and 6 are only converted, to Integer, Decimal and Double,
						' with no further checks.
						Case 4
							If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
								LocVlCampoInformado = CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							Else
								LocVlCampoInformado = CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							End If
							
						Case 5
							If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
								LocVlCampoInformado = CDec(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							Else
								LocVlCampoInformado = CDec(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							End If
						Case 6
							If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
								LocVlCampoInformado = CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							Else
								LocVlCampoInformado = CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							End If
						' Type 7 holds hours. A comma means decimal text, converted directly. A
						' dot or colon separates hours from up to two following digits; these are
						' joined and divided by 100, so 8.30 becomes 830 / 100 = 8.3 and 08:45
						' becomes 845 / 100 = 8.45. With no separator the digits carry two implied
						' decimals, so 0830 gives 8.3. Every path except that last file-value path
						' passes through supConverteNumeroFormatoAmericano.
						Case 7
							If InStr(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, ",") > 0 Then
								If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
									LocVlCampoInformado = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado))
								Else
									LocVlCampoInformado = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo))
								End If
							Else
								If InStr(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, ".") > 0 Then
									If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
										LocVlCampoInformado = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado))
									Else
										LocVlCampoInformado = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, ".") - 1) & Mid(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, ".") + 1, 2)) / 100)
									End If
								Else
									If InStr(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, ":") > 0 Then
										If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
											LocVlCampoInformado = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado))
										Else
											LocVlCampoInformado = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, ":") - 1) & Mid(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, ":") + 1, 2)) / 100)
										End If
									Else
										If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
											LocVlCampoInformado = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) / 100)
										Else
											LocVlCampoInformado = CDbl(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo) / 100
										End If
									End If
								End If
							End If
							If LCase(locCampos) = "nrhorasdiurnas" Then
								If Trim(CStr(LocVlCampoInformado)) <> "" Then
									If Not VerbaTipoProcessoMovimentoDecimal("M", LoccdTipoProcesso, LocVlCampoInformado) Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  A parte decimal representa os minutos, portanto deve ser menor do que 60 !")
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								End If
								If Trim(cdSituacaoAtual) = "D" Or Trim(cdSituacaoAtual) = "H" Then
									locApuracao = Verifica_Intervalo(locDtInicio, locDtTermino, cdSituacaoAtual)
									If locApuracao <> "OK" Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & locApuracao)
										glbTotalErros = glbTotalErros + 1
										snpWorkEscala.Close()
										Exit Sub
									End If
								End If
								
								' This lookup opens snpWorkMovimento for the summing step below
								' and for the later hour fields, which reuse it without reopening,
								' so nrhorasdiurnas must precede them.
								locSQL = "Select CdMatricula, nrDias from MovimentoFrequencia"
								locSQL = locSQL & " where CdMatricula =" & LoccdMatricula
								locSQL = locSQL & " And SqContrato =" & locSqcontrato
								locSQL = locSQL & " And DtInicio = " & locDtInicio
								locSQL = locSQL & " And DtFim = " & locDtTermino
								
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWorkMovimento) Then
									Exit Sub
								End If
								
								If (Trim(cdSituacaoAtual) = "I" Or Trim(cdSituacaoAtual) = "M") AndAlso Not snpWorkMovimento.EOF Then
									locSQLINInforme = (LocVlCampoInformado + snpWorkMovimento("NrDias").Value)
									If locSQLINInforme < glcHrsMesDiaEscala Then
										LocVlCampoInformado = locSQLINInforme
									Else
										LocVlCampoInformado = glcHrsMesDiaEscala
									End If
								End If
								
								
								' snpWorkEscala opened here stays open for the night and
								' excess-hour fields, which read CdEscalaTrabalho and CdFilial
								' from it; nrhorasexcedenoturnas closes it.
								locSQL = "Select cdfilial,cdEscalaTrabalho from Funcionario"
								locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
								locSQL = locSQL & " And sqContrato =" & locSqcontrato
								
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWorkEscala) Then
									Exit Sub
								End If
								
								' For H and M, funConverteDiasEscalaHoras converts the hours into
								' locDias over the employee's scale. locDataFim, seeded from
								' locDtTermino and passed to the call, is written as the new end
								' value. The values list is cut by 13 characters, the length of a
								' #mm/dd/yyyy# literal plus its comma, so the value just before
								' this field, expected to be dtfim, is replaced.
								If (Trim(cdSituacaoAtual) = "H") Or (Trim(cdSituacaoAtual) = "M") Then
									
									locDataFim = CDate6(locDtTermino)
									locDias = funConverteDiasEscalaHoras(LoccdMatricula, locSqcontrato, CDbl(LocVlCampoInformado), CDate6(Format6(locDtInicio, "dd/mm/yyyy")), locDataFim)
									
									locSQLIN = Strings.Left(locSQLIN, Len6(locSQLIN) - 13)
									locSQLIN = locSQLIN & "#" & Format6(locDataFim, "mm/dd/yyyy") & "#,"
									
									locDataTermino = locDataFim
									
									' The possibly adjusted period is checked again against
									' glcUltimoDiaMes.
									If DateDiff6("d", Format6(locDataInicio, "dd/mm/yyyy"), Format6(locDataTermino, "dd/mm/yyyy")) + 1 > glcUltimoDiaMes Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "Dias Faltas não pode ser Maior que " & glcUltimoDiaMes & "!", TAB(), 48)
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								ElseIf (Trim(cdSituacaoAtual) = "I") Or (Trim(cdSituacaoAtual) = "S") Then
								End If
								
								LocVlCampoInformado = supConverteNumeroFormatoAmericano(LocVlCampoInformado)
								
							End If
							If LCase(locCampos) = "nrhorasnoturnas" Then
								If Trim(CStr(LocVlCampoInformado)) <> "" Then
									If Not VerbaTipoProcessoMovimentoDecimal("M", LoccdTipoProcesso, LocVlCampoInformado) Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  A parte decimal representa os minutos, portanto deve ser menor do que 60 !")
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								End If
								' Except for I, the hours may not exceed what VerificaEscala
								' returns for the period, scale and branch taken from
								' snpWorkEscala.
								If Trim(cdSituacaoAtual) <> "I" Then
									locHorasEscala = CInt(VerificaEscala(LoccdMatricula, locSqcontrato, "Dia", Format6(locDtInicio, "mm/dd/yyyy"), Format6(locDtTermino, "mm/dd/yyyy"), CShort(snpWorkEscala("CdEscalaTrabalho").Value), CShort(snpWorkEscala("CdFilial").Value)))
									If LocVlCampoInformado > locHorasEscala Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Número de horas inválido!")
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								End If
								If Trim(cdSituacaoAtual) = "D" Or Trim(cdSituacaoAtual) = "H" Then
									locApuracao = Verifica_Intervalo(locDtInicio, locDtTermino, cdSituacaoAtual)
									If locApuracao <> "OK" Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & locApuracao)
										glbTotalErros = glbTotalErros + 1
										snpWorkEscala.Close()
										Exit Sub
									End If
								End If
								' Same capped summing as for the day hours, using the
								' snpWorkMovimento row opened there.
								If (Trim(cdSituacaoAtual) = "I" Or Trim(cdSituacaoAtual) = "M") AndAlso Not snpWorkMovimento.EOF Then
									locSQLINInforme = (LocVlCampoInformado + snpWorkMovimento("NrDias").Value)
									If locSQLINInforme < glcHrsMesDiaEscala Then
										LocVlCampoInformado = locSQLINInforme
									Else
										LocVlCampoInformado = glcHrsMesDiaEscala
									End If
								End If
								LocVlCampoInformado = supConverteNumeroFormatoAmericano(LocVlCampoInformado)
							End If
							If LCase(locCampos) = "nrhorasexcedediurnas" Then
								If Trim(CStr(LocVlCampoInformado)) <> "" Then
									If Not VerbaTipoProcessoMovimentoDecimal("M", LoccdTipoProcesso, LocVlCampoInformado) Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  A parte decimal representa os minutos, portanto deve ser menor do que 60 !")
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								End If
								If Trim(cdSituacaoAtual) <> "I" Then
									locHorasEscala = CInt(VerificaEscala(LoccdMatricula, locSqcontrato, "Dia", Format6(locDtInicio, "mm/dd/yyyy"), Format6(locDtTermino, "mm/dd/yyyy"), CShort(snpWorkEscala("CdEscalaTrabalho").Value), CShort(snpWorkEscala("CdFilial").Value)))
									If LocVlCampoInformado > locHorasEscala Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Número de horas inválido!")
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								End If
								If Trim(cdSituacaoAtual) = "D" Or Trim(cdSituacaoAtual) = "H" Then
									locApuracao = Verifica_Intervalo(locDtInicio, locDtTermino, cdSituacaoAtual)
									If locApuracao <> "OK" Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & locApuracao)
										glbTotalErros = glbTotalErros + 1
										snpWorkEscala.Close()
										Exit Sub
									End If
								End If
								If (Trim(cdSituacaoAtual) = "I" Or Trim(cdSituacaoAtual) = "M") AndAlso Not snpWorkMovimento.EOF Then
									locSQLINInforme = (LocVlCampoInformado + snpWorkMovimento("NrDias").Value)
									If locSQLINInforme < glcHrsMesDiaEscala Then
										LocVlCampoInformado = locSQLINInforme
									Else
										LocVlCampoInformado = glcHrsMesDiaEscala
									End If
								End If
								LocVlCampoInformado = supConverteNumeroFormatoAmericano(LocVlCampoInformado)
							End If
							If LCase(locCampos) = "nrhorasexcedenoturnas" Then
								If Trim(CStr(LocVlCampoInformado)) <> "" Then
									If Not VerbaTipoProcessoMovimentoDecimal("M", LoccdTipoProcesso, LocVlCampoInformado) Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  A parte decimal representa os minutos, portanto deve ser menor do que 60 !")
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								End If
								If Trim(cdSituacaoAtual) <> "I" Then
									locHorasEscala = CInt(VerificaEscala(LoccdMatricula, locSqcontrato, "Dia", Format6(locDtInicio, "mm/dd/yyyy"), Format6(locDtTermino, "mm/dd/yyyy"), CShort(snpWorkEscala("CdEscalaTrabalho").Value), CShort(snpWorkEscala("CdFilial").Value)))
									If LocVlCampoInformado > locHorasEscala Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Número de horas inválido!")
										glbTotalErros = glbTotalErros + 1
										snpWorkMovimento.Close()
										Exit Sub
									End If
								End If
								If Trim(cdSituacaoAtual) = "D" Or Trim(cdSituacaoAtual) = "H" Then
									locApuracao = Verifica_Intervalo(locDtInicio, locDtTermino, cdSituacaoAtual)
									If locApuracao <> "OK" Then
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & locApuracao)
										glbTotalErros = glbTotalErros + 1
										snpWorkEscala.Close()
										Exit Sub
									End If
								End If
								If (Trim(cdSituacaoAtual) = "I" Or Trim(cdSituacaoAtual) = "M") AndAlso Not snpWorkMovimento.EOF Then
									locSQLINInforme = (LocVlCampoInformado + snpWorkMovimento("NrDias").Value)
									If locSQLINInforme < glcHrsMesDiaEscala Then
										LocVlCampoInformado = locSQLINInforme
									Else
										LocVlCampoInformado = glcHrsMesDiaEscala
									End If
								End If
								LocVlCampoInformado = supConverteNumeroFormatoAmericano(LocVlCampoInformado)
								' Last hour field, so the scale recordset opened by nrhorasdiurnas
								' is released here.
								snpWorkEscala.Close()
							End If
							' locSQLINInforme becomes the text of a positive value with its first
							' dot turned into a comma. The key-column step passes it to
							' FormataValor to fill QtdeHr, Qtdehf, Qtdeht or Qtdehe for a possible
							' UPDATE.
							If LocVlCampoInformado > 0 Then
								locSQLINInforme = CStr(LocVlCampoInformado)
							End If
							If InStr(locSQLINInforme, ".") > 0 Then
								Mid(locSQLINInforme, InStr(locSQLINInforme, "."), 1) = ","
							End If
						' Dates: a blank dtinicio or dtfim is rejected. A parseable value is
						' rebuilt as d/m/yyyy from its day, month and year, kept in
						' LocVlCampoTabela, and emitted as a #mm/dd/yyyy# literal in the SQL text.
						Case 8
							
							If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo) = "" Then
								TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = ""
								If LCase(locCampos) = "dtinicio" Then
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Informe data de início!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
								If LCase(locCampos) = "dtfim" Then
									FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo & "  Informe data de Fim!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							Else
								If IsDate6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo) Then
									If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
										num1 = Day(CDate(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado))
										num2 = Month(CDate(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado))
										num3 = Year(CDate(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado))
										TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = num1 & "/" & num2 & "/" & num3
										LocVlCampoTabela = TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo
									Else
										num1 = Day(CDate(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo))
										num2 = Month(CDate(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo))
										num3 = Year(CDate(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo))
										TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = num1 & "/" & num2 & "/" & num3
										LocVlCampoTabela = TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo
									End If
									LocVlCampoInformado = "#" & Format6(num1 & "/" & num2 & "/" & num3, "mm/dd/yyyy") & "#"
									
									' The literals stay in locDtInicioSQL and locDtFimSQL for the
									' WHERE clause and the vacation check.
									Select Case LCase(locCampos)
										Case "dtinicio"
											locDtInicioSQL = LocVlCampoInformado
										Case "dtfim"
											locDtFimSQL = LocVlCampoInformado
									End Select
									
									If LCase(locCampos) = "dtinicio" Then
										locDataInicio = LocVlCampoTabela
										locDtInicio = CDate6(Format6(num1 & "/" & num2 & "/" & num3, "dd/mm/yyyy"))
										locDtInicioSQL = LocVlCampoInformado
									End If
									' Most date checks run only when dtfim arrives, because they
									' need both dates; dtinicio therefore has to come first in the
									' layout.
									If LCase(locCampos) = "dtfim" Then
										locDataTermino = LocVlCampoTabela
										locDtTermino = CDate6(Format6(num1 & "/" & num2 & "/" & num3, "dd/mm/yyyy"))
										
										LocVlCampoInformado = "#" & Format6(num1 & "/" & num2 & "/" & num3, "mm/dd/yyyy") & "#"
										
										' When PeriodoApuracao accepts the month of the end date,
										' VerificaCalculoFechado(0, 9) returning True rejects the
										' record as a closed calculation.
										If PeriodoApuracao("01/" & Format6(LocVlCampoTabela, "mm/yyyy"), "01/" & Format6(LocVlCampoTabela, "mm/yyyy"), locDtInicio, LocVlCampoInformado) Then
											If VerificaCalculoFechado(0, 9) Then
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Cálculo fechado!")
												glbTotalErros = glbTotalErros + 1
												Exit Sub
											End If
										End If
										If CDate6(locDataInicio) > CDate6(locDataTermino) Then
											FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Data de inicio maior que final!")
											glbTotalErros = glbTotalErros + 1
											Exit Sub
										End If
										If (cdSituacaoAtual = "M" Or cdSituacaoAtual = "I") AndAlso num1 = "1" Then
											FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Opção 'Movimento Horas' e 'Informado' Data deve ser Dia 01!")
											glbTotalErros = glbTotalErros + 1
											Exit Sub
										End If
										' Leave found by Afastamento blocks every situation except
										' H; vacation found by LeituraProgramacaoFerias blocks
										' every situation.
										If cdSituacaoAtual <> "H" AndAlso Afastamento(LoccdMatricula, locSqcontrato, CStr(locDtInicio), CStr(locDtTermino)) Then
											FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Funcionário Afastado neste período!")
											glbTotalErros = glbTotalErros + 1
											Exit Sub
										End If
										If LeituraProgramacaoFerias(LoccdMatricula, locSqcontrato, locDtInicioSQL, locDtFimSQL) Then
											FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Funcionário de Férias neste período!")
											glbTotalErros = glbTotalErros + 1
											Exit Sub
										End If
										' The employee's branch and scale, joined to Escala for
										' its inContaDiasNaoTrabalhados flag, drive the calendar
										' generation and working-day check below; no row means
										' branch or scale is missing.
										locSQL = "Select cdfilial,cdEscalaTrabalho, Escala.inContaDiasNaoTrabalhados from Funcionario, Escala"
										locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
										locSQL = locSQL & " And sqContrato =" & locSqcontrato
										locSQL = locSQL & " And Funcionario.cdEscalaTrabalho = Escala.cdEscala"
										If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWorkEscala) Then
											Exit Sub
										End If
										If snpWorkEscala.EOF Then
											FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Funcionário sem código Filial ou Código Escala informados na tabela Funcionário!")
											glbTotalErros = glbTotalErros + 1
											Exit Sub
										End If
										locFixoDias = snpWorkEscala("CdEscalaTrabalho").Value
										locFilial = snpWorkEscala("CdFilial").Value
										' BuscaInstalacaoFeriado returns a text and a flag
										' separated by @. A flag of 0 clears locFilial, and only
										' the part before @ is kept for the calendar calls and the
										' HistoricoCalendarioDia lookup.
										locMensagemRetorno = BuscaInstalacaoFeriado(CStr(LoccdMatricula), CStr(locSqcontrato), CStr(locFilial))
										If Mid(locMensagemRetorno, InStr(locMensagemRetorno, "@") + 1) = "0" Then locFilial = 0
										locMensagemRetorno = Mid(locMensagemRetorno, 1, InStr(locMensagemRetorno, "@") - 1)
										If snpWorkEscala("CdFilial").Value > 0 Then
											If snpWorkEscala("CdEscalaTrabalho").Value > 0 Then
												' The point-period globals are reset to 0 before
												' Calendario_A0_GeraEscala builds the scale calendar
												' from day 1 of the date's month;
												' Calendario_A0_HrsEscala then loads the scale's
												' hours.
												glcPeriodoPontoDe = "0"
												glcPeriodoPontoAte = "0"
												Calendario_A0_GeraEscala(Format6("01" & "/" & num2 & "/" & num3, "mm/dd/yyyy"), locFixoDias, locFilial, locMensagemRetorno, False, True)
												Calendario_A0_HrsEscala(CShort(snpWorkEscala("CdEscalaTrabalho").Value))
											Else
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(snpWorkEscala("CdEscalaTrabalho").Value, "0000") & "  Funcionário sem código Escala!")
												glbTotalErros = glbTotalErros + 1
												Exit Sub
											End If
										Else
											FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(snpWorkEscala("CdFilial").Value, "0000") & "  Funcionário sem código Filial!")
											glbTotalErros = glbTotalErros + 1
											Exit Sub
										End If
										' For D and H, the start day is looked up in
										' HistoricoCalendarioDia under cdMatricula 0, with the
										' scale code in sqContrato, the branch in tpCalendario and
										' the holiday text in nrSequenciaIndicador; the result is
										' read from glbSnapShot. Unless the scale counts
										' non-worked days, a holiday or any day type other than T
										' rejects the record.
										If cdSituacaoAtual = "D" Or cdSituacaoAtual = "H" Then
											locSQL = "Select * from HistoricoCalendarioDia"
											locSQL = locSQL & " where cdMatricula = 0"
											locSQL = locSQL & " and sqContrato =" & locFixoDias
											locSQL = locSQL & " and dtAfastAusen = " & locDtInicio
											locSQL = locSQL & " and tpCalendario = " & locFilial
											locSQL = locSQL & " and nrSequenciaIndicador = " & locMensagemRetorno
											If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma) Then
												Exit Sub
											End If
											If Not glbSnapShot.EOF AndAlso Not snpWorkEscala("inContaDiasNaoTrabalhados").Value AndAlso (glbSnapShot("inFeriado").Value = "S" Or glbSnapShot("tpDia").Value <> "T") Then
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Data Início não é um dia trabalhado!")
												glbTotalErros = glbTotalErros + 1
												snpWorkEscala.Close()
												glbSnapShot.Close()
												Exit Sub
											End If
											glbSnapShot.Close()
										End If
										snpWorkEscala.Close()
									End If
								Else
									' Values that are not dates as written, such as plain digit
									' runs, are retried through the 00/00/0000 mask, which inserts
									' the slashes. Here LocVlCampoTabela keeps the informed text
									' as given when dsConteudoInformado is used.
									If IsDate6(Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "00/00/0000")) Then
										If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
											num1 = Day(CDate(Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado, "00/00/0000")))
											num2 = Month(CDate(Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado, "00/00/0000")))
											num3 = Year(CDate(Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado, "00/00/0000")))
											TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = num1 & "/" & num2 & "/" & num3
											LocVlCampoTabela = TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado
										Else
											num1 = Day(CDate(Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "00/00/0000")))
											num2 = Month(CDate(Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "00/00/0000")))
											num3 = Year(CDate(Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "00/00/0000")))
											TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo = num1 & "/" & num2 & "/" & num3
											LocVlCampoTabela = TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo
										End If
										
										LocVlCampoInformado = "#" & Format6(num1 & "/" & num2 & "/" & num3, "mm/dd/yyyy") & "#"
										
										If LCase(locCampos) = "dtinicio" Then
											locDataInicio = LocVlCampoTabela
											locDtInicio = CDate6(Format6(num1 & "/" & num2 & "/" & num3, "dd/mm/yyyy"))
										End If
										If LCase(locCampos) = "dtfim" Then
											locDataTermino = LocVlCampoTabela
											locDtTermino = CDate6(Format6(num1 & "/" & num2 & "/" & num3, "dd/mm/yyyy"))
											
											LocVlCampoInformado = "#" & Format6(num1 & "/" & num2 & "/" & num3, "mm/dd/yyyy") & "#"
											
											If PeriodoApuracao("01/" & Format6(LocVlCampoTabela, "mm/yyyy"), "01/" & Format6(LocVlCampoTabela, "mm/yyyy"), locDtInicio, LocVlCampoInformado) Then
												If VerificaCalculoFechado(0, 9) Then
													FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Cálculo fechado!")
													glbTotalErros = glbTotalErros + 1
													Exit Sub
												End If
											End If
											If CDate6(locDataInicio) > CDate6(locDataTermino) Then
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Data de inicio maior que final!")
												glbTotalErros = glbTotalErros + 1
												Exit Sub
											End If
											If (cdSituacaoAtual = "M" Or cdSituacaoAtual = "I") AndAlso num1 = "1" Then
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Opção 'Movimento Horas' e 'Informado' Data deve ser Dia 01!")
												glbTotalErros = glbTotalErros + 1
												Exit Sub
											End If
											If cdSituacaoAtual <> "H" AndAlso Afastamento(LoccdMatricula, locSqcontrato, CStr(locDtInicio), CStr(locDtTermino)) Then
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Funcionário Afastado neste período!")
												glbTotalErros = glbTotalErros + 1
												Exit Sub
											End If
											If LeituraProgramacaoFerias(LoccdMatricula, locSqcontrato, locDtInicioSQL, locDtFimSQL) Then
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Funcionário de Férias neste período!")
												glbTotalErros = glbTotalErros + 1
												Exit Sub
											End If
											locSQL = "Select cdfilial,cdEscalaTrabalho, Escala.inContaDiasNaoTrabalhados from Funcionario, Escala"
											locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
											locSQL = locSQL & " And sqContrato =" & locSqcontrato
											locSQL = locSQL & " And Funcionario.cdEscalaTrabalho = Escala.cdEscala"
											If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWorkEscala) Then
												Exit Sub
											End If
											If snpWorkEscala.EOF Then
												FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Funcionário sem código Filial ou Código Escala informados na tabela Funcionário!")
												glbTotalErros = glbTotalErros + 1
												Exit Sub
											End If
											locFixoDias = snpWorkEscala("CdEscalaTrabalho").Value
											locFilial = snpWorkEscala("CdFilial").Value
											locMensagemRetorno = BuscaInstalacaoFeriado(CStr(LoccdMatricula), CStr(locSqcontrato), CStr(locFilial))
											If Mid(locMensagemRetorno, InStr(locMensagemRetorno, "@") + 1) = "0" Then locFilial = 0
											locMensagemRetorno = Mid(locMensagemRetorno, 1, InStr(locMensagemRetorno, "@") - 1)
											If snpWorkEscala("CdFilial").Value > 0 Then
												glcPeriodoPontoDe = "0"
												glcPeriodoPontoAte = "0"
												Calendario_A0_GeraEscala(Format6("01" & "/" & num2 & "/" & num3, "mm/dd/yyyy"), locFixoDias, locFilial, locMensagemRetorno, False, True)
												Calendario_A0_HrsEscala(CShort(snpWorkEscala("CdEscalaTrabalho").Value))
											End If
											If cdSituacaoAtual = "D" Or cdSituacaoAtual = "H" Then
												locSQL = "Select * from HistoricoCalendarioDia"
												locSQL = locSQL & " where cdMatricula = 0"
												locSQL = locSQL & " and sqContrato =" & snpWorkEscala("CdEscalaTrabalho").Value
												locSQL = locSQL & " and dtAfastAusen = " & locDtInicio
												locSQL = locSQL & " and tpCalendario = " & locFilial
												locSQL = locSQL & " and nrSequenciaIndicador = " & locMensagemRetorno
												If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma) Then
													Exit Sub
												End If
												If Not glbSnapShot.EOF AndAlso Not snpWorkEscala("inContaDiasNaoTrabalhados").Value AndAlso (glbSnapShot("inFeriado").Value = "S" Or glbSnapShot("tpDia").Value <> "T") Then
													FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "   Data Início não é um dia trabalhado!")
													glbTotalErros = glbTotalErros + 1
													snpWorkEscala.Close()
													glbSnapShot.Close()
													Exit Sub
												End If
												glbSnapShot.Close()
											End If
											snpWorkEscala.Close()
										End If
									Else
										' Text that is still not a date after masking is reported
										' as invalid.
										FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & Format6(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo, "dd/mm/yyyy") & "  Data invalida!")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If
								
							End If
					End Select
					
					' Non-text values are appended as they convert to text: numbers as computed
					' above and dates as #mm/dd/yyyy# literals.
					locSQLIN = locSQLIN & LocVlCampoInformado & ","
					
				End If
' Key-column step, reached by every field that was not rejected. It extends glfSQL and cdCondicao
' with key values and stores the day count and the four hour totals for a possible UPDATE.
ProximoCampoQTD: 
				
				Select Case LCase(locCampos)
					' cdmatricula is appended without And, directly after where, so it has to be
					' the first key column processed for the condition to read correctly.
					Case "cdmatricula"
						If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
							glfSQL = glfSQL & " cdMatricula =" & CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							cdCondicao = cdCondicao & " cdMatricula =" & CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							LoccdMatricula = Val(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
						Else
							glfSQL = glfSQL & " cdMatricula =" & CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							cdCondicao = cdCondicao & " cdMatricula =" & CInt(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							LoccdMatricula = Val(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
						End If
						
					Case "sqcontrato"
						If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
							glfSQL = glfSQL & " And sqContrato =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							cdCondicao = cdCondicao & " And sqContrato =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							locSqcontrato = Val(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
						Else
							glfSQL = glfSQL & " And sqContrato =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							cdCondicao = cdCondicao & " And sqContrato =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							locSqcontrato = Val(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
						End If
					Case "inSituacao"
						If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
							glfSQL = glfSQL & " And inSituacao =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
						Else
							glfSQL = glfSQL & " And inSituacao =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
						End If
					Case "cdausencia"
						If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
							glfSQL = glfSQL & " And CdAusencia =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
							cdCondicao = cdCondicao & " And CdAusencia =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado)
						Else
							glfSQL = glfSQL & " And CdAusencia =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
							cdCondicao = cdCondicao & " And CdAusencia =" & CShort(TabTabelaDBArquivo(Auxi + 1).dsConteudoCampo)
						End If
					' Both branches use the same literal, built in the date step from whichever
					' value was chosen there.
					Case "dtinicio"
						If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
							glfSQL = glfSQL & " And DtInicio = " & locDtInicioSQL
							cdCondicao = cdCondicao & " And DtInicio = " & locDtInicioSQL
						Else
							glfSQL = glfSQL & " And DtInicio = " & locDtInicioSQL
							cdCondicao = cdCondicao & " And DtInicio = " & locDtInicioSQL
						End If
					Case "dtfim"
						If Trim(TabTabelaDBArquivo(Auxi + 1).dsConteudoInformado) <> "" Then
							glfSQL = glfSQL & " And DtFim = " & locDtFimSQL
						Else
							glfSQL = glfSQL & " And DtFim = " & locDtFimSQL
						End If
					' locDias takes the nrdias value. The H/M hour path may later set it from
					' funConverteDiasEscalaHoras, and the UPDATE writes whichever assignment came
					' last.
					Case "nrdias"
						locDias = LocVlCampoInformado
					Case "nrhorasdiurnas"
						QtdeHr = FormataValor(CStr(locSQLINInforme))
					Case "nrhorasnoturnas"
						Qtdehf = FormataValor(CStr(locSQLINInforme))
					Case "nrhorasexcedediurnas"
						Qtdeht = FormataValor(CStr(locSQLINInforme))
					Case "nrhorasexcedenoturnas"
						Qtdehe = FormataValor(CStr(locSQLINInforme))
				End Select
			Next Auxi
			
			
			' After all fields pass, the employee must exist for the matricula and contract; its
			' branch and scale are kept for the H hour-limit check.
			locSQL = "Select cdPessoa, cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio,cdEscalaTrabalho , CdFilial from Funcionario"
			locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
			locSQL = locSQL & " and sqContrato =" & locSqcontrato
			If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWork) Then
				locProcessoCancelado = True
				Exit Sub
			End If
			
			If snpWork.EOF Then
				FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & "Código da Matrícula " & Space(21) & CStr(LoccdMatricula) & "/" & CStr(locSqcontrato) & " Inválida ")
				glbTotalErros = glbTotalErros + 1
				snpWork.Close()
				Exit Sub
			Else
				locFilial = snpWork("CdFilial").Value
				locCdEscala = snpWork("CdEscalaTrabalho").Value

			End If
			
			locSQL = cdCondicao
			' If the existence query fails, every shared recordset, including modComum.snpWork, is
			' closed before leaving.
			If Not supCreateRecordset(cdCondicao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma) Then
				locProcessoCancelado = True
				snpWork.Close()
				modComum.snpWork.Close()
				snpWork2.Close()
				snpWorkEscala.Close()
				snpWorkMovimento.Close()
				Exit Sub
			End If
			
			' A row matching cdCondicao is updated: only nrDias, dtFim and the four hour columns
			' change, under cdCondicao's own WHERE clause cut from the word where onward.
			If Not glbSnapShot.EOF Then
				'UPDATE
				locSQL = "Update MovimentoFrequencia"
				locSQL = locSQL & " Set nrDias = " & CStr(locDias)
				locSQL = locSQL & " , dtFim = " & locDtFimSQL
				locSQL = locSQL & " , nrHorasDiurnas = " & supConverteNumeroFormatoAmericano(QtdeHr)
				locSQL = locSQL & " , nrHorasNoturnas = " & supConverteNumeroFormatoAmericano(Qtdehf)
				locSQL = locSQL & " , nrHorasExcedeDiurnas = " & supConverteNumeroFormatoAmericano(Qtdeht)
				locSQL = locSQL & " , nrhorasexcedenoturnas = " & supConverteNumeroFormatoAmericano(Qtdehe)
				locSQL = locSQL & " " & Mid(cdCondicao, InStr(cdCondicao, "where"))
			Else
				glbSnapShot.Close()
				LocVlCampoInformado = CInt(snpWork("cdPessoa").Value)
				snpWork.Close()
				
				' A new D record is refused when any existing movement of the employee covers the
				' date in LocVlCampoTabela, which holds whichever date field came last in the
				' layout.
				If cdSituacaoAtual = "D" Then
					locSQL = "Select * from MovimentoFrequencia "
					locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
					locSQL = locSQL & " and sqContrato =" & locSqcontrato
					locSQL = locSQL & " and #" & Format6(LocVlCampoTabela, "mm/DD/YYYY") & "# between dtinicio and dtfim"
					If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma) Then
						locProcessoCancelado = True
						snpWork.Close()
						Exit Sub
					End If
					
					If Not glbSnapShot.EOF Then
						FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & "Outro movimento já informado nesta data - Matrícula " & Space(21) & CStr(LoccdMatricula) & "/" & CStr(locSqcontrato) & " - Data - " & Format6(LocVlCampoTabela, "DD/mm/YYYY"))
						glbTotalErros = glbTotalErros + 1
						glbSnapShot.Close()
						Exit Sub
					End If
				End If
				' A new H record is refused only when a D movement covers that date; H rows may
				' share a day, subject to the hour limit below.
				If cdSituacaoAtual = "H" Then
					locSQL = "Select * from MovimentoFrequencia "
					locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
					locSQL = locSQL & " and sqContrato =" & locSqcontrato
					locSQL = locSQL & " and #" & Format6(LocVlCampoTabela, "mm/DD/YYYY") & "# between dtinicio and dtfim"
					locSQL = locSQL & " and INSITUACAO = 'D'"
					If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma) Then
						locProcessoCancelado = True
						snpWork.Close()
						Exit Sub
					End If
					
					If Not glbSnapShot.EOF Then
						FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & "Outro movimento já informado nesta data - Matrícula " & Space(21) & CStr(LoccdMatricula) & "/" & CStr(locSqcontrato) & " - Data - " & Format6(LocVlCampoTabela, "DD/mm/YYYY"))
						glbTotalErros = glbTotalErros + 1
						glbSnapShot.Close()
						Exit Sub
					End If
					
					' Hour limit for H: the daily share of the scale's monthly hours is monthly
					' total / 30, minus the hours already booked for the same start date. For
					' example, 220 monthly hours give 7.33 a day; with 4 already booked 3.33
					' remain, so a new value of 4 is rejected. The check applies only when at
					' least one such row exists.
					Dim locQtdeHrEscala As Double
					Dim locContador As Integer
					locQtdeHrEscala = 0
					locContador = 0
					Calendario_A0_GeraEscala(LocVlCampoTabela, CShort(locCdEscala), locFilial, locMensagemRetorno, False, True)
					Calendario_A0_HrsEscala(CShort(locCdEscala))
					Dim locTotalHoraMesEscala As Integer
					locTotalHoraMesEscala = funEscalaHorasMes(CShort(locCdEscala))
					locSQL = "Select * from MovimentoFrequencia "
					locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
					locSQL = locSQL & " and sqContrato =" & locSqcontrato
					locSQL = locSQL & " and dtinicio = #" & Format6(LocVlCampoTabela, "mm/DD/YYYY") & "#"
					If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma) Then
						locProcessoCancelado = True
						snpWork.Close()
						Exit Sub
					End If
					
					' Sums nrHorasDiurnas and counts the rows of every movement starting on that
					' date.
					While Not glbSnapShot.EOF
						locQtdeHrEscala = locQtdeHrEscala + glbSnapShot("nrHorasDiurnas").Value
						locContador = locContador + 1
						glbSnapShot.MoveNext()
					End While
					
					If Format6(locTotalHoraMesEscala / 30 - locQtdeHrEscala, "0.00") < locSQLINInforme And locContador >= 1 Then
						FilePrintLine6(CInt(locNumeroArquivoErro), Format6(glbTotalRegistros, "00000") & Space(6) & "Outro movimento já informado nesta data - Matrícula " & Space(21) & CStr(LoccdMatricula) & "/" & CStr(locSqcontrato) & " - Data - " & Format6(LocVlCampoTabela, "DD/mm/YYYY"))
						glbTotalErros = glbTotalErros + 1
						glbSnapShot.Close()
						Exit Sub
					End If
				End If
				
				'INSERT
				
				locSQL = "Insert Into " & CType(cboTabela, ISUControl).Text & "("
				
				' The INSERT targets the table chosen in cboTabela. Both lists drop their trailing
				' comma, and their counts match because each field added one entry to each.
				locSQL = locSQL & Mid(locFixoSituacao, 1, Len6(locFixoSituacao) - 1) & ")"
				
				locSQL = locSQL & " values (" & Mid(locSQLIN, 1, Len6(locSQLIN) - 1) & ")"
			End If
			
			' The write goes through supCreateRecordset in update mode. On failure, an error text
			' containing "violada" is logged as a duplicate record and any other text is logged as
			' given; in both cases the import is marked cancelled.
			If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpIncludeUpdate, glbPlataforma) Then
				locNrErro.Value = Str6(Err.Number)
				If InStr(ErrorToString(), "violada") > 0 Then
					locDsErro = "Registro Duplo"
				Else
					locDsErro = ErrorToString()
				End If
				locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
				FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)
				glbTotalErros = glbTotalErros + 1
				locProcessoCancelado = True
				Exit Sub
			End If
			
			' After a successful write, DeletaCalculoMatricula runs for the matricula and contract
			' at glbDtRef.
			DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, locSqcontrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
			Exit Sub
		Catch ex As System.Exception
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
			locNrErro.Value = Str6(Err.Number)
			locDsErro = SULibrary.supRetornaErroTraduzido(Err, False)
			FilePrintLine6(CInt(locNumeroArquivoErro), Format6(locNrRegistro.Value, "00000") & Space(19) & Mid(TabTabelaDBArquivo(Auxi + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & locNrErro.Value & Space(5) & locDsErro)
			glbTotalErros = glbTotalErros + 1
		End Try
	End Sub
End Class
