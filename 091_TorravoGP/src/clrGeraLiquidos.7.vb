Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports GP
Imports GP.SiteContratante.Enumeradores
Imports GP.Negocios.Entidades
Imports GP.SiteContratante.Constantes
Imports GP.Negocios
Imports FPW_Base_Negocio
Imports FPW_Base_Dados
Imports VBLibrary

Partial Public Class clrGeraLiquidos
	Inherits SULibrary.SUControlador
	
	'UPGRADE_WARNING: Dim statement modified to determine less restrictive data type. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	'UPGRADE_WARNING: Dim statement modified to determine less restrictive data type. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	'UPGRADE_WARNING: Dim statement modified to determine less restrictive data type. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	
	''' <summary>
	''' Writes one output line for each run of layout rows that share nrLinha. Fields with codes
	''' 9001 to 9999 fill their own character slots. Lower codes only fetch a value here and are
	''' placed later by tpCampo.
	''' </summary>
	Private Sub MontaLinhaHeader()
		'UPGRADE_NOTE: io foi atualizado para io_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim io_Renamed As Short
		Dim i, j, k, NrLinhaLocate As Short
		Dim NomeCampo As String
		snpFormatacaoArquivo.MoveFirst()
		Do While Not snpFormatacaoArquivo.EOF
			NrLinhaLocate = CShort(snpFormatacaoArquivo("nrLinha").Value)
			' Slots run from 0 to locNrBytesRegistro, and nrColuna is used as the slot index
			' directly. A slot that no field fills stays Nothing and adds nothing to the joined
			' line.
			ReDim LinhaTrabalho(locNrBytesRegistro)
			' Rows must be sorted by nrLinha. If the same nrLinha shows up again after a different
			' one, it starts a second output line instead of joining the first.
			Do While NrLinhaLocate = snpFormatacaoArquivo("nrLinha").Value
				Select Case snpFormatacaoArquivo("cdCampo").Value
					Case 9001
						' Data de Geracao do Arquivo
						MontaDataProcessamento()
						'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
						locData = VB6Methods.Format6(locData, LocMascara)
						k = CShort(snpFormatacaoArquivo("nrColuna").Value)
						' If the formatted date is shorter than nrTamanhoCampo, Mid returns an
						' empty string and those slots add nothing to the line.
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							LinhaTrabalho(k) = Mid(CStr(locData), j, 1)
							k = k + 1
						Next 
					Case 9002
						' Hora de Geracao do Arquivo
						'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
						locDataGravacao = VB6Methods.Format6(Now, LocMascara)
						k = CShort(snpFormatacaoArquivo("nrColuna").Value)
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							LinhaTrabalho(k) = Mid(CStr(locDataGravacao), j, 1)
							k = k + 1
						Next 
					Case 9003
						' Zeros
						k = CShort(snpFormatacaoArquivo("nrColuna").Value)
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							LinhaTrabalho(k) = "0"
							k = k + 1
						Next 
					Case 9004
						' Brancos
						k = CShort(snpFormatacaoArquivo("nrColuna").Value)
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							LinhaTrabalho(k) = " "
							k = k + 1
						Next 
					Case 9005
						' Totalizacao
						LocCampoTrabalho = ""
						' Code 56 takes valor1 from the LocTotalTipoCC entry whose Nivel equals
						' vlConteudo. Other codes take the accumulator whose code matches
						' nrCampoAcumulador. The last match wins.
						For i = 1 To VB6ArrayMethods.UBound6(LoccdCampoTotalizacao, 1)
							If LoccdCampoTotalizacao(i) = 56 Then
								'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								For j = 1 To VB6ArrayMethods.UBound6(LocTotalTipoCC, 1)
									If LocTotalTipoCC(j).Nivel = snpFormatacaoArquivo("vlConteudo").Value Then
										LocCampoTrabalho = Trim(VB6Methods.Str6(LocTotalTipoCC(j).valor1))
									End If
								Next 
							Else
								'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								If snpFormatacaoArquivo("nrCampoAcumulador").Value = LoccdCampoTotalizacao(i) Then
									LocCampoTrabalho = Trim(VB6Methods.Str6(LocvlAcumulado(i)))
								End If
							End If
						Next 
						If InStr(LocCampoTrabalho, ",", CompareMethod.Binary) > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							If InStr(CStr(snpFormatacaoArquivo("dsMascaraCampo").Value), ",", CompareMethod.Binary) > 0 Then
								'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								LocCampoTrabalho = funFormataValor((LocCampoTrabalho), CInt(snpFormatacaoArquivo("nrDecimaisCampo").Value))
							Else
								' Drops the comma so the decimals become implied digits: "1234,56"
								' becomes "123456".
								LocCampoTrabalho = Mid(LocCampoTrabalho, 1, InStr(LocCampoTrabalho, ",", CompareMethod.Binary) - 1) & Mid(LocCampoTrabalho, InStr(LocCampoTrabalho, ",", CompareMethod.Binary) + 1, VB6Methods.Len6(LocCampoTrabalho) - (InStr(LocCampoTrabalho, ",", CompareMethod.Binary) - 1))
							End If
						Else
							' Text with no comma is treated as a whole amount and scaled to two
							' implied decimals: "150" becomes "15000". With no matching total the
							' text is empty, Val gives 0, and the field is all zeros.
							LocCampoTrabalho = VB6Methods.Format6(Val(LocCampoTrabalho) * 100, "0")
						End If
						' io_Renamed is the read position in LocCampoTrabalho. It advances only
						' once the zero padding is done.
						io_Renamed = 0
						'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							If VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - j Then
								LinhaTrabalho(k) = "0"
							Else
								io_Renamed = io_Renamed + 1
								LinhaTrabalho(k) = Mid(LocCampoTrabalho, io_Renamed, 1)
							End If
							k = k + 1
						Next 
					Case 9006
						' Sequencial do registro
						locNumeroSequencial += 1
						k = CShort(snpFormatacaoArquivo("nrColuna").Value)
						LocCampoTrabalho = Trim(VB6Methods.Str6(locNumeroSequencial))
						io_Renamed = 0
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							If VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - j Then
								LinhaTrabalho(k) = "0"
							Else
								io_Renamed = io_Renamed + 1
								LinhaTrabalho(k) = Mid(LocCampoTrabalho, io_Renamed, 1)
							End If
							k = k + 1
						Next 
					Case 9007
						' Total de Lancamentos. (Corresponde a qtd de incidencias movimentos)
						LocCampoTrabalho = Trim(VB6Methods.Str6(locTotalLancamentos))
						io_Renamed = 0
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							If VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - j Then
								LinhaTrabalho(k) = "0"
							Else
								io_Renamed = io_Renamed + 1
								LinhaTrabalho(k) = Mid(LocCampoTrabalho, io_Renamed, 1)
							End If
							k = k + 1
						Next 
					Case 9008
						'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
						LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
						k = CShort(snpFormatacaoArquivo("nrColuna").Value)
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							LinhaTrabalho(k) = Mid(CStr(snpFormatacaoArquivo("dsCampo").Value), j, 1)
							k = k + 1
						Next 
					Case 9999
						'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
						LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
						k = CShort(snpFormatacaoArquivo("nrColuna").Value)
						For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							LinhaTrabalho(k) = Mid(snpFormatacaoArquivo("dsCampo").Value, j, 1)
							k = k + 1
						Next 
					Case 206 'Seleção do usuário
						LocCampoTrabalho = LocDtMovimento
					Case 258 'Seleção do usuário
						LocCampoTrabalho = mskdtPagamentoArquivo.Text
					Case Else
						NomeCampo = funBuscaCampo(snpFormatacaoArquivo(("cdCampo")).Value)
						' The binary comparison is case-sensitive. Only field names containing
						' "Empresa" exactly are read from snpEmpresa; all others come from
						' snpSelecao.
						If InStr(NomeCampo, "Empresa", CompareMethod.Binary) > 0 Then
							LocCampoTrabalho = snpEmpresa(NomeCampo).Value
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object snpSelecao(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							LocCampoTrabalho = snpSelecao(NomeCampo).Value
						End If
				End Select
				'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
					k = CShort(snpFormatacaoArquivo("nrColuna").Value)
					LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
					'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					Select Case snpFormatacaoArquivo("tpCampo").Value
						' Alphanumeric fields are left-aligned, padded with spaces on the right
						' and cut at nrTamanhoCampo.
						Case "A"
							LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
								If j > VB6Methods.Len6(LocCampoTrabalho) Then
									LinhaTrabalho(k) = " "
								Else
									LinhaTrabalho(k) = Mid(LocCampoTrabalho, j, 1)
								End If
								k = k + 1
							Next 
						Case "N"
							io_Renamed = 0
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
								'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								If VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - j Then
									LinhaTrabalho(k) = "0"
								Else
									io_Renamed = io_Renamed + 1
									LinhaTrabalho(k) = Mid(LocCampoTrabalho, io_Renamed, 1)
								End If
								k = k + 1
							Next 
						Case "D"
							io_Renamed = 0
							' The date is formatted with the row's own mask before it is
							' zero-padded on the left like a number.
							LocCampoTrabalho = VB6Methods.Format6(LocCampoTrabalho, CStr(snpFormatacaoArquivo("dsMascaraCampo").Value))
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
								'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								If VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - j Then
									LinhaTrabalho(k) = "0"
								Else
									io_Renamed = io_Renamed + 1
									LinhaTrabalho(k) = Mid(LocCampoTrabalho, io_Renamed, 1)
								End If
								k = k + 1
							Next 
						Case "H"
							io_Renamed = 0
							'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							For j = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
								'UPGRADE_WARNING: Couldn't resolve default property of object snpFormatacaoArquivo().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								If VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - j Then
									LinhaTrabalho(k) = "0"
								Else
									io_Renamed = io_Renamed + 1
									LinhaTrabalho(k) = Mid(LocCampoTrabalho, io_Renamed, 1)
								End If
								k = k + 1
							Next 
					End Select
				End If
				snpFormatacaoArquivo.MoveNext()
				' Stops before nrLinha is read from a recordset that has reached EOF. The outer
				' loop then writes the last line and ends.
				If snpFormatacaoArquivo.EOF Then Exit Do
			Loop 
			
			linhaBordero = ""
			' Index 0 is joined too. The line is only locNrBytesRegistro + 1 characters long when
			' every slot was filled.
			For j = 0 To locNrBytesRegistro
				linhaBordero = linhaBordero & LinhaTrabalho(j)
			Next 
			VB6FileMethods.FilePrintLine6(locNumeroArquivo, linhaBordero)
		Loop 
	End Sub
	
	
	''' <summary>
	''' Formata o valor do CPF.
	''' </summary>
	''' <param name="parCPF">Valor do CPF a ser formatado</param>
	''' <returns>Retorna o valor do CPF formatado</returns>
	Public Function FormataCPF(ByVal parCPF As Object) As String
		' Builds the pattern 000.000.000-00 from the digits found in parCPF, filled from the
		' right.
		Dim posicao, indice As Short
		Dim resultado As String = ""
		' Slots 0 to 11 exist, but only 1 to 11 reach the result. Every slot starts at 0, so
		' missing leading digits print as zeros.
		Dim digitos(11) As Object
		For posicao = 0 To VB6ArrayMethods.UBound6(digitos, 1)
			digitos(posicao) = 0
		Next 
		posicao = VB6Methods.Len6(parCPF)
		indice = 11
		' Reads from the last character backwards and skips anything that is not numeric. If there
		' are more than 11 digits, the leftmost ones are dropped.
		Do Until posicao < 1 OrElse indice < 1
			If VB6Methods.IsNumeric6(Mid(CStr(parCPF), posicao, 1)) Then
				digitos(indice) = Mid(CStr(parCPF), posicao, 1)
				indice = indice - 1
			End If
			posicao = posicao - 1
		Loop 
		' For the input "1234567", slots 5 to 11 get 1 to 7, so the result is "000.012.345-67".
		resultado = resultado & (digitos(1) & digitos(2) & digitos(3) & ".")
		resultado = resultado & (digitos(4) & digitos(5) & digitos(6) & ".")
		resultado = resultado & (digitos(7) & digitos(8) & digitos(9) & "-")
		resultado = resultado & (digitos(10) & digitos(11))
		Return resultado
	End Function
	
	
	
End Class
