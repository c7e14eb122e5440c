' Builds the header and trailer lines of a fixed-width output file from a layout recordset.
' MontaLinhaHeader and MontaLinhaTrailer each rewind snpFormatacaoArquivo and, for each layout
' row, place nrTamanhoCampo characters into the character array LinhaTrabalho, then join the array
' and write it as one line to file number 1. Codes 9001 to 9005, 9007 and 9999 produce fixed
' content such as a formatted date, the current time, zeros, spaces, totals and literal text.
' Other codes are fetched through funBuscaCampo for the current
' LocIntegracaoLotacao(LocContadorInt) entry and padded by field type. Both methods depend on
' class state set elsewhere: locNrBytesRegistro, locValorTotal, locTotalLancamentos,
' LocContadorInt and the open output file.
Option Strict Off
Option Explicit On


Imports GP
Imports GP.Extensoes

Partial Public Class clrDemonstrativoIntegracao
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Holds the date used by code 9001 fields. Each such field overwrites it in place with its own
	''' masked text through Format6, so after a pass it holds a formatted string rather than the raw
	''' value.
	''' </summary>
	Private locData As Object
	
	''' <summary>
	''' Current clock time formatted with a code 9002 field's mask. It is rewritten for every such
	''' field and is read only inside that branch.
	''' </summary>
	Private locDataGravacao As Object
	
	''' <summary>
	''' Writes one header line. Lookup codes get the type-based placement when they are below 9000,
	''' and the joined line starts at array index 0.
	''' </summary>
	Private Sub MontaLinhaHeader()
		
		Dim locPosicao As Short
		Dim locCont1 As Short
		Dim locCont3 As Short
		Dim LocCd As Object
		
		'dimensiona array de linha
		ReDim LinhaTrabalho(locNrBytesRegistro)
		
		' The ReDim above discards the previous line's characters, so uncovered columns carry
		' nothing over. Rewinding is required because both methods share this recordset and each
		' pass leaves it at EOF; without it a second call would place no fields.
		snpFormatacaoArquivo.MoveFirst()
		Do While Not snpFormatacaoArquivo.EOF
			
			' LocCd is an Object, so each comparison below is late bound under Option Strict Off.
			' A code matching none of the listed values falls through to the funBuscaCampo lookup.
			LocCd = snpFormatacaoArquivo("cdCampo").Value
			
			'monta data de processamento
			' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If LocCd = 9001 Then
				
				MontaDataProcessamento()
				
				LocMascara = UCase(CStr(snpFormatacaoArquivo("dsMascaraCampo").Value))
				LocMascara = funTiraMascaraData(LocMascara)
				
				' The mask is the uppercased dsMascaraCampo cleaned by funTiraMascaraData. The
				' result is copied one character at a time, so positions past its end receive the
				' empty string Mid returns, and a longer result is cut at the field size.
				locData = VBLibrary.VB6Methods.Format6(locData, LocMascara, 0, 0)
				
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				' nrColuna plus nrTamanhoCampo minus 1 must stay within 0 to locNrBytesRegistro,
				' or the array write throws.
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = Mid(locData, locCont1, 1)
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9002 Then 
				
				' Le mascara referente ao tratamento de hora do campo.
				LocMascara = UCase(CStr(snpFormatacaoArquivo("dsMascaraCampo").Value))
				LocMascara = funTiraMascaraHora(LocMascara)
				
				' Uses the clock at the moment this field is built, so a header and a trailer
				' written at different moments can carry different times.
				locDataGravacao = VBLibrary.VB6Methods.Format6(Now, LocMascara, 0, 0)
				
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = Mid(locDataGravacao, locCont1, 1)
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9003 Then 
				
				' Alimenta Id Sequencial.
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					' The field is filled only with "0" characters; no counter is read.
					LinhaTrabalho(locPosicao) = "0"
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9004 Then 
				
				' Alimenta Spaces
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = " "
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9005 Then 
				
				' Trim removes any spaces Str6 puts around the number, so the length used for
				' padding counts only the digits and any sign or decimal point.
				locCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locValorTotal))
				
				locCont3 = 0
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					' Right-aligns with leading zeros: a position gets "0" until only Len
					' characters remain, then takes the next character of the text. For size 6 and
					' "123", positions 1 to 3 pass 2 < 5, 4, 3 and get "0", and positions 4 to 6
					' take "1", "2", "3", giving "000123". Text longer than the field keeps its
					' leftmost characters: "12345" in size 3 gives "123".
					If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
						LinhaTrabalho(locPosicao) = "0"
					Else
						locCont3 = locCont3 + 1
						
						LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
					End If
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9007 Then 
				
				' Same zero-padded right alignment as the 9005 branch, applied to
				' locTotalLancamentos.
				locCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locTotalLancamentos))
				
				locCont3 = 0
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
						LinhaTrabalho(locPosicao) = "0"
					Else
						locCont3 = locCont3 + 1
						
						LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
					End If
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' **** Comuns *************************************************************************
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9999 Then 
				
				' Literal.
				locCampoTrabalho = UCase(Trim(CStr(snpFormatacaoArquivo("dsCampo").Value)))
				
				locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
				
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					' Positions past the length of dsCampo receive the empty string Mid returns
					' and add no character to the joined line.
					LinhaTrabalho(locPosicao) = Mid(CStr(snpFormatacaoArquivo("dsCampo").Value), locCont1, 1)
					
					locPosicao = locPosicao + 1
				Next locCont1
			Else
				
				' monta chave com demais comandos comuns
				
				locchave = " WHERE cdLotacao = '" & Replace(LocIntegracaoLotacao(LocContadorInt).cdLotacao, "'", "''") & "'"
				
				' Filter passed to funBuscaCampo. The current entry's cdLotacao is quoted with any
				' embedded single quote doubled, so O'X becomes 'O''X', and cdVerba is appended
				' without quotes.
				locchave = locchave & "  AND cdVerba   = " & LocIntegracaoLotacao(LocContadorInt).cdVerba
				
				' The looked-up text is written into the line only by the type block below, and
				' only when the code is under the threshold.
				locCampoTrabalho = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value, locchave)
			End If
			
			' Ajusta informacao na linha de trabalho
			
			' UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

			If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
				
				' Only codes below 9000 reach this placement, so the 9xxx branches that already
				' wrote their own characters are not written again. A code of 9000 or more that
				' went through the lookup branch is fetched but never placed.
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				' A tpCampo other than A, N, D or H places nothing, leaving that field's positions
				' unchanged.
				Select Case snpFormatacaoArquivo("tpCampo").Value
					
                    Case "A"
							 
						' Text fields are left-aligned, padded with spaces and cut at the field
						' size. For size 5, "AB" gives "AB   " and "ABCDEFG" gives "ABCDE".
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If locCont1 > VBLibrary.VB6Methods.Len6(locCampoTrabalho) Then
                                LinhaTrabalho(locPosicao) = " "
                            Else
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont1, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
										
                    Case "N"
							 
						locCont3 = 0
							
						' Numeric fields use the same leading-zero right alignment as codes 9005
						' and 9007, so "42" in size 5 gives "00042".
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
                                LinhaTrabalho(locPosicao) = "0"
                            Else
                                locCont3 = locCont3 + 1
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
							 
                    ' D and H fields are right-aligned with zeros exactly like N. No date or time
                    ' formatting happens here, so the looked-up text is placed as returned.
                    Case "D"
							 
						locCont3 = 0
							 
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
                                LinhaTrabalho(locPosicao) = "0"
                            Else
                                locCont3 = locCont3 + 1
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
							 
                    Case "H"
							 
						locCont3 = 0
							 
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
                                LinhaTrabalho(locPosicao) = "0"
                            Else
                                locCont3 = locCont3 + 1
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
						
                End Select
            End If
			
			snpFormatacaoArquivo.MoveNext()
        Loop 
		
		' The line is rebuilt from all positions 0 through locNrBytesRegistro, so a field placed
		' at column 0 is part of the header.
		LinhaBordero = ""
		
		For locCont1 = 0 To locNrBytesRegistro
			LinhaBordero = LinhaBordero & LinhaTrabalho(locCont1)
		Next locCont1
		
		' Appends the line to file number 1, which must already be open for output when this runs.
		VBLibrary.VB6FileMethods.FilePrintLine6(1, LinhaBordero)
		
	End Sub
	
	''' <summary>
	''' Writes one trailer line using the same per-code rules as MontaLinhaHeader, with two
	''' differences: lookup codes are placed only when below 8000, and the joined line starts at
	''' index 1.
	''' </summary>
	Private Sub MontaLinhaTrailer()
		
		Dim locPosicao As Short
		Dim locCont1 As Short
		Dim locCont3 As Short
		Dim LocCd As Object
		
		'dimensiona array de linha
		ReDim LinhaTrabalho(locNrBytesRegistro)
		
		' Rewinds the shared recordset, which the header pass or an earlier trailer leaves at EOF.
		snpFormatacaoArquivo.MoveFirst()
		Do While Not snpFormatacaoArquivo.EOF
			
			LocCd = snpFormatacaoArquivo("cdCampo").Value
			
			'monta data de processamento
			' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If LocCd = 9001 Then
				
				MontaDataProcessamento()
				
				LocMascara = UCase(CStr(snpFormatacaoArquivo("dsMascaraCampo").Value))
				LocMascara = funTiraMascaraData(LocMascara)
				
				' locData is masked again here, so its text depends on this field's mask, not on
				' any format the header applied.
				locData = VBLibrary.VB6Methods.Format6(locData, LocMascara, 0, 0)
				
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = Mid(locData, locCont1, 1)
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9002 Then 
				
				' Le mascara referente ao tratamento de hora do campo.
				LocMascara = UCase(CStr(snpFormatacaoArquivo("dsMascaraCampo").Value))
				LocMascara = funTiraMascaraHora(LocMascara)
				
				' Reads the clock again, independently of the time written in the header.
				locDataGravacao = VBLibrary.VB6Methods.Format6(Now, LocMascara, 0, 0)
				
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = Mid(locDataGravacao, locCont1, 1)
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9003 Then 
				
				' Alimenta Id Sequencial.
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = "0"
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9004 Then 
				
				' Alimenta Spaces
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = " "
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9005 Then 
				
				locCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locValorTotal))
				
				locCont3 = 0
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
						LinhaTrabalho(locPosicao) = "0"
					Else
						locCont3 = locCont3 + 1
						
						LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
					End If
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9007 Then 
				
				' locTotalLancamentos is read at the moment the trailer is built, so it reflects
				' whatever count the class holds then.
				locCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locTotalLancamentos))
				
				locCont3 = 0
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
						LinhaTrabalho(locPosicao) = "0"
					Else
						locCont3 = locCont3 + 1
						
						LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
					End If
					
					locPosicao = locPosicao + 1
				Next locCont1
				
				' **** Comuns *************************************************************************
				
				' UPGRADE_WARNING: Couldn't resolve default property of object LocCd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf LocCd = 9999 Then 
				
				' Literal.
				locCampoTrabalho = UCase(Trim(CStr(snpFormatacaoArquivo("dsCampo").Value)))
				
				locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
				
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
					
					LinhaTrabalho(locPosicao) = Mid(CStr(snpFormatacaoArquivo("dsCampo").Value), locCont1, 1)
					
					locPosicao = locPosicao + 1
				Next locCont1
			Else
				
				' monta chave com demais comandos comuns
				
				locchave = " WHERE cdLotacao = '" & Replace(LocIntegracaoLotacao(LocContadorInt).cdLotacao, "'", "''") & "'"
				
				locchave = locchave & "  AND cdVerba   = " & LocIntegracaoLotacao(LocContadorInt).cdVerba
				
				locCampoTrabalho = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value, locchave)
			End If
			
			' Ajusta informacao na linha de trabalho
			
			' UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

			If snpFormatacaoArquivo("cdCampo").Value < 8000 Then
				
				' The threshold here is 8000, so lookup codes from 8000 to 8999 are fetched
				' through funBuscaCampo but not written into the trailer.
				locPosicao = snpFormatacaoArquivo("nrColuna").Value
				
				Select Case snpFormatacaoArquivo("tpCampo").Value
					
                    Case "A"
							 
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If locCont1 > VBLibrary.VB6Methods.Len6(locCampoTrabalho) _
                                Then
                                LinhaTrabalho(locPosicao) = " "
                            Else
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont1, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
										
                    Case "N"
							 
						locCont3 = 0
							
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
                                LinhaTrabalho(locPosicao) = "0"
                            Else
                                locCont3 = locCont3 + 1
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
							 
                    Case "D"
							 
						locCont3 = 0
							 
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
                                LinhaTrabalho(locPosicao) = "0"
                            Else
                                locCont3 = locCont3 + 1
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
							 
                    Case "H"
							 
						locCont3 = 0
							 
						For locCont1 = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locCont1 Then
                                LinhaTrabalho(locPosicao) = "0"
                            Else
                                locCont3 = locCont3 + 1
                                LinhaTrabalho(locPosicao) = Mid(locCampoTrabalho, locCont3, 1)
                            End If
                            locPosicao = locPosicao + 1
                        Next locCont1
						
                End Select
            End If
			
			snpFormatacaoArquivo.MoveNext()
        Loop 
		
		LinhaBordero = ""
		
		' Joining starts at index 1, so anything a layout row writes at column 0 is left out. A
		' full trailer line holds locNrBytesRegistro characters, one fewer than the header.
		For locCont1 = 1 To locNrBytesRegistro
			LinhaBordero = LinhaBordero & LinhaTrabalho(locCont1)
		Next locCont1
		
		' Writes to the same file number 1 as the header, so the file must still be open at this
		' point.
		VBLibrary.VB6FileMethods.FilePrintLine6(1, LinhaBordero)
		
	End Sub
	
End Class
