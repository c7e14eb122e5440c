' Builds the agency header lines of an output file from layout rows in FormatacaoArquivo and
' writes each line to the already open file locNumeroArquivo. The rows for the current formatting
' code and the given record sequence are read in line and column order. Each nrLinha group fills
' one fixed-width character buffer, which is joined and printed as one line. Codes 9001 to 9999
' produce computed or literal values. Lower codes take a column of snpEmpresa and pad it by field
' type. The method reads and updates shared class state: totals, the sequence counter and the
' record length.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary, VBLibrary.Compatibility
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


Imports SUControls

Imports GP

Partial Public Class clrGeraLiquidos
	Inherits SULibrary.SUControlador
	
	
	Private Sub MontaRegHeaderAgencia(ByVal PTipoRegistro As Object)
		Dim I As Short
		Dim J As Short
		Dim x As Short
		Dim y As Short

		' Val turns an empty or non-numeric mask text into 0, so the query then simply matches no
		' layout.
		glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
		glbSQL = glbSQL & " AND cdTipoFormatacao = 2 "
		glbSQL = glbSQL & " AND nrSequenciaTipoRegistro = " & Val(PTipoRegistro)
		glbSQL = glbSQL & " and cdTipoRegistro = 2 ORDER BY nrLinha, nrColuna"

		' If the recordset cannot be opened, nothing is written.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpFormatacaoArquivo) Then
			Exit Sub
		End If

		Do While Not snpFormatacaoArquivo.EOF
			x = snpFormatacaoArquivo("nrLinha").Value
			' A fresh buffer for each output line keeps cells from the previous line from carrying
			' over into unset columns.
			ReDim LinhaTrabalho(locNrBytesRegistro)

			' Consumes every layout row sharing this nrLinha; the explicit EOF exit below is
			' needed because reading a field after the last row would fail.
			Do While x = snpFormatacaoArquivo("nrLinha").Value
				Select Case snpFormatacaoArquivo("cdCampo").Value
					Case 9001
						MontaDataProcessamento()

						LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))

						locData = VB6Methods.Format6(locData, LocMascara, 0, 0)
						I = snpFormatacaoArquivo("nrColuna").Value
						' Copies the first nrTamanhoCampo characters starting at column nrColuna;
						' Mid returns an empty string past the end, so a short value leaves empty
						' cells.
						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							LinhaTrabalho(I) = Mid(locData, J, 1)
							I = I + 1
						Next 
					Case 9002
						LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
						locDataGravacao = VB6Methods.Format6(Now, LocMascara, 0, 0)
						I = snpFormatacaoArquivo("nrColuna").Value
						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							LinhaTrabalho(I) = Mid(locDataGravacao, J, 1)
							I = I + 1
						Next 
					Case 9003
						I = snpFormatacaoArquivo("nrColuna").Value
						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							LinhaTrabalho(I) = "0"
							I = I + 1
						Next 
					Case 9004
						I = snpFormatacaoArquivo("nrColuna").Value
						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							LinhaTrabalho(I) = " "
							I = I + 1
						Next 
					Case 9005
						I = snpFormatacaoArquivo("nrColuna").Value
						LocCampoTrabalho = Trim(VB6Methods.Str6(locValorTotal))
						y = 0
						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							' Right-aligns with leading zeros. For "123" in 5 positions, J=1 and
							' J=2 give 2<4 and 2<3, so zeros are written; J=3 onward copies
							' digits, giving "00123". A longer value keeps only its leading
							' digits: "123456" becomes "12345".
							If (VB6Methods.Len6(LocCampoTrabalho) - 1) < snpFormatacaoArquivo("nrTamanhoCampo").Value - J Then
								LinhaTrabalho(I) = "0"
							Else
								y = y + 1
								LinhaTrabalho(I) = Mid(LocCampoTrabalho, y, 1)
							End If
							I = I + 1
						Next 
					Case 9006
						' The counter is raised before it is written, so every header row carrying
						' this field uses up one sequence number.
						locNumeroSequencial = locNumeroSequencial + 1
						I = snpFormatacaoArquivo("nrColuna").Value
						LocCampoTrabalho = Trim(VB6Methods.Str6(locNumeroSequencial))
						y = 0
						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							If (VB6Methods.Len6(LocCampoTrabalho) - 1) < snpFormatacaoArquivo("nrTamanhoCampo").Value - J Then
								LinhaTrabalho(I) = "0"
							Else
								y = y + 1
								LinhaTrabalho(I) = Mid(LocCampoTrabalho, y, 1)
							End If
							I = I + 1
						Next 
					Case 9007
						I = snpFormatacaoArquivo("nrColuna").Value
						LocCampoTrabalho = Trim(VB6Methods.Str6(locTotalLancamentos))
						y = 0
						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							If (VB6Methods.Len6(LocCampoTrabalho) - 1) < snpFormatacaoArquivo("nrTamanhoCampo").Value - J Then
								LinhaTrabalho(I) = "0"
							Else
								y = y + 1
								LinhaTrabalho(I) = Mid(LocCampoTrabalho, y, 1)
							End If
							I = I + 1
						Next 
					Case 9008
						LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
						LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
						I = snpFormatacaoArquivo("nrColuna").Value

						For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
							LinhaTrabalho(I) = Mid(snpFormatacaoArquivo("dsCampo").Value, J, 1)
							I = I + 1
						Next 

					Case 9999
						LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
						LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
						I = snpFormatacaoArquivo("nrColuna").Value
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(I) = Mid(snpFormatacaoArquivo("dsCampo").Value, J, 1)
                            I = I + 1
                        Next

                    Case Else
                        ' Any other code is mapped by funBuscaCampo to a field of the company
                        ' recordset; the value is laid out by the type formatting below.
                        LocCampoTrabalho = snpEmpresa(funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value)).Value

				End Select

				' Only codes under 9000 reach this block, because computed codes have already
				' written their cells.
				If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
					I = snpFormatacaoArquivo("nrColuna").Value
					LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
					Select Case snpFormatacaoArquivo("tpCampo").Value

						' Alphanumeric fields are left-aligned and blank-padded: "ABC" in 5
						' positions becomes "ABC  ".
						Case "A"
							LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
							For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
								If J <= VB6Methods.Len6(LocCampoTrabalho) Then
									LinhaTrabalho(I) = Mid(LocCampoTrabalho, J, 1)
								Else
									LinhaTrabalho(I) = " "
								End If
								I = I + 1
							Next 
						' Numeric, date and time fields share the zero-padded right alignment used
						' for the totals above.
						Case "N"
							y = 0
							For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
								If (VB6Methods.Len6(LocCampoTrabalho) - 1) < snpFormatacaoArquivo("nrTamanhoCampo").Value - J Then
									LinhaTrabalho(I) = "0"
								Else
									y = y + 1
									LinhaTrabalho(I) = Mid(LocCampoTrabalho, y, 1)
								End If
								I = I + 1
							Next 
						Case "D"
							y = 0
							For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
								If (VB6Methods.Len6(LocCampoTrabalho) - 1) < snpFormatacaoArquivo("nrTamanhoCampo").Value - J Then
									LinhaTrabalho(I) = "0"
								Else
									y = y + 1
									LinhaTrabalho(I) = Mid(LocCampoTrabalho, y, 1)
								End If
								I = I + 1
							Next 
						Case "H"
							y = 0
							For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
								If (VB6Methods.Len6(LocCampoTrabalho) - 1) < snpFormatacaoArquivo("nrTamanhoCampo").Value - J Then
									LinhaTrabalho(I) = "0"
								Else
									y = y + 1
									LinhaTrabalho(I) = Mid(LocCampoTrabalho, y, 1)
								End If
								I = I + 1
							Next 
					End Select
				End If

				snpFormatacaoArquivo.MoveNext()
				' Leaves the inner loop at the end of the layout; the outer condition then ends
				' the method after this line is written.
				If snpFormatacaoArquivo.EOF Then Exit Do
			Loop 

			' grava a linha
			linhaBordero = ""
			' The buffer runs from index 0 to locNrBytesRegistro, and nrColuna values index it
			' directly.
			For J = 0 To locNrBytesRegistro
				linhaBordero = linhaBordero & LinhaTrabalho(J)
			Next 
			' One physical line is printed per distinct nrLinha in the layout.
			VB6FileMethods.FilePrintLine6(locNumeroArquivo, linhaBordero)
		Loop 
		
		
	End Sub
	
End Class
