' Prints one GPS payment slip (Guia da Previdência Social) as a fixed-width text frame, one line
' at a time. ImprimeGPS first loads the payer's data into the class's shared fields, from the
' company or a tomador depending on OptInGeraTrabalhador. It then builds each line into
' locLinhadetalhe with supMontaLinha and hands it straight to supImprimeLinha, so the order of the
' statements is the printed order. Every amount is taken either from the pending values or from
' the accumulated totals, chosen by locProcessandoPendente, and is right-aligned in the third
' column.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clrEmissaoGps
	Inherits SUControlador
	
	''' <summary>
	''' Every line has three columns: a 63-character left column, a 25-character middle column for
	''' the field labels, and a 20-character right column for the values, each closed by "|". Each
	''' line is built and printed before the next one is built, because locLinhadetalhe is reused
	''' for every line.
	''' </summary>
	Private Sub ImprimeGPS()
		
		' With OptInGeraTrabalhador set, the company data is reloaded for locFilial only when
		' chkEmitirPorFilial is checked; otherwise the company fields are used as they already
		' stand. The tomador branch reads the FPAS and then looks up the tomador by
		' locCdEntidadeQuebra, all before any line is printed.
		If OptInGeraTrabalhador.Value Then
			If chkEmitirPorFilial.Value Then
				BuscaDadosEmpresa(locFilial)
			End If
		Else
			LeFpasTomador()
			BuscaDadosTomador(locCdEntidadeQuebra)
		End If
		
		' String6(20, "-") draws the right column's border, so this rule has the same total width
		' as every content line below it.
		supMontaLinha(locLinhadetalhe, "|------------------------------------------------------------------------------------------" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|      Ministério da Previdência e Assistência Social - MPAS    | 3-Código de Pagamento   |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' Right-aligns the payment code so that the code plus its trailing space fill 20
		' characters. For example, a 4-character code gets 15 spaces, then the code, then " ". The
		' code comes from SnpFPASEmpresa for the company and from LoccdPagtoTom for a tomador.
		If OptInGeraTrabalhador.Value Then
			supMontaLinha(locLinhadetalhe, "|          Instituto Nacional de Seguro Social - INSS           |                         |" & String6(19 - Len6(Trim(SnpFPASEmpresa("cdPagamentoGps").Value)), " ") & Trim(SnpFPASEmpresa("cdPagamentoGps").Value) & " |", 113, "E")
		Else
			supMontaLinha(locLinhadetalhe, "|          Instituto Nacional de Seguro Social - INSS           |                         |" & String6(19 - Len6(Trim(LoccdPagtoTom)), " ") & Trim(LoccdPagtoTom) & " |", 113, "E")
		End If
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|               Guia da Previdência Social - GPS                |-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               | 4-Competência           |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' A locTpCalculo of 6 prints the competence as "13/" plus the year instead of month/year.
		' Both forms are 7 characters, so 12 spaces plus 7 characters plus the trailing space fill
		' the 20-character column.
		If locTpCalculo = 6 Then
			supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(12, " ") & "13/" & Format6((locDtCompetencia), "yyyy") & " |", 113, "E")
		Else
			supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(12, " ") & Format6((locDtCompetencia), "mm/yyyy") & " |", 113, "E")
		End If
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               | 5-Identificador         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The identifier's mask depends on who pays. The company's locInscricao and a tomador of
		' type 1 use the 18-character "00.000.000/0000-00" mask, with one space on each side. Type
		' 3 prints 12 digits after 7 spaces. Any other type prints 11 digits after 8 spaces. Each
		' variant adds up to 20 characters.
		If OptInGeraTrabalhador.Value Then
			supMontaLinha(locLinhadetalhe, "|                                                               |                         | " & Format6((locInscricao), "00\.000\.000/0000-00") & " |", 113, "E")
		Else
			If locTpInscricaoTom = 1 Then
				supMontaLinha(locLinhadetalhe, "|                                                               |                         | " & Format6((locInscricaoTom), "00\.000\.000/0000-00") & " |", 113, "E")
			ElseIf locTpInscricaoTom = 3 Then 
				supMontaLinha(locLinhadetalhe, "|                                                               |                         |       " & Format6((locInscricaoTom), "000000000000") & " |", 113, "E")
			Else
				supMontaLinha(locLinhadetalhe, "|                                                               |                         |        " & Format6((locInscricaoTom), "00000000000") & " |", 113, "E")
			End If
		End If
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|---------------------------------------------------------------|-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "| 1-Nome ou Razão Social/Fone/Endereço                          | 6-Valor do INSS         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' In pending mode, field 6 shows locVlINSSPendente with a fixed numeric mask. Otherwise it
		' shows the sum of the three accumulated INSS parts, formatted by funFormataValor with 2.
		' Either way the value is padded to 19 characters and followed by a space.
		If locProcessandoPendente Then
			supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(19 - Len6(Format6(locVlINSSPendente, "###,###,##0.00")), " ") & Format6(locVlINSSPendente, "###,###,##0.00") & " |", 113, "E")
		Else
			supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(19 - Len6(funFormataValor(locVlINSSAcumulado + locVlINSSEmpresaAcumulado + locVlINSSRATAcumulado, 2)), " ") & funFormataValor(locVlINSSAcumulado + locVlINSSEmpresaAcumulado + locVlINSSRATAcumulado, 2) & " |", 113, "E")
		End If
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The 3-space indent plus the name padded to 60 characters fills the 63-character left
		' column exactly, so the "|" stays aligned with the other lines.
		supMontaLinha(locLinhadetalhe, "|   " & Trim(locNmEmpresa) & String6(60 - Len6(Trim(locNmEmpresa)), " ") & "|-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               | 7-                      |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The constant 39 is the length of the literal text after the "|   " indent: the labels,
		' the spaces and "(", plus the ") " that follows LocDDD. For example, a 2-character DDD
		' and an 8-character phone leave 60 - 49 = 11 spaces of padding, so the line still reaches
		' the column border.
		supMontaLinha(locLinhadetalhe, "|   Endereço:               Telefone:   (" & LocDDD & ") " & LocFone & String6(60 - (39 + Len6(LocDDD) + Len6(LocFone)), " ") & "|                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The street and the neighbourhood use the same 3-space indent and 60-character padding as
		' the name line.
		supMontaLinha(locLinhadetalhe, "|   " & Trim(LocEndereco) & String6(60 - Len6(Trim(LocEndereco)), " ") & "|-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|   " & Trim(LocBairro) & String6(60 - Len6(Trim(LocBairro)), " ") & "| 8-                      |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The constant 65 minus 5 leaves 60 characters after the 4-character "|   " prefix, with
		' the separators "-" and " - " counted through Len6. For example, a 10-character city, a
		' 2-character UF and the 9-character CEP mask give 65 - (5 + 10 + 1 + 2 + 3 + 9) = 35
		' spaces.
		supMontaLinha(locLinhadetalhe, "|   " & Trim(LocCidade) & "-" & Trim(locUF) & " - " & Format6((LocCep), "00000-000") & String6(65 - (5 + Len6(Trim(LocCidade)) + Len6("-") + Len6(Trim(locUF)) + Len6(" - ") + Len6(Format6(LocCep, "00000-000"))), " ") & "|                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|---------------------------------------------------------------|-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "| 2-Vencimento                                                  | 9-Valor de Outras       |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' Field 9 follows the same pending-versus-accumulated choice as field 6, but uses a single
		' entity value each way. The label continues onto this line ("Entidades"), so the value
		' sits beside the second half of the label.
		If locProcessandoPendente Then
			supMontaLinha(locLinhadetalhe, "|                                                               |   Entidades             |" & String6(19 - Len6(Format6(locVlEntidadesPendente, "###,###,##0.00")), " ") & Format6(locVlEntidadesPendente, "###,###,##0.00") & " |", 113, "E")
		Else
			supMontaLinha(locLinhadetalhe, "|                                                               |   Entidades             |" & String6(19 - Len6(funFormataValor(locVlEntidadesAcumulado, 2)), " ") & funFormataValor(locVlEntidadesAcumulado, 2) & " |", 113, "E")
		End If
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|---------------------------------------------------------------|-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The notice text runs down the left column across five lines. Meanwhile, field 10's label
		' and its value take the first two of those lines in the right-hand columns.
		supMontaLinha(locLinhadetalhe, "| ATENÇÃO:  É vedada a  utilização de GPS para  recolhimento  de| 10-ATM/Multa e Juros    |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The penalty and interest amount is locVljurosMultaPendente in pending mode, otherwise
		' locVljurosMultaAcumulado. It is aligned like the other amounts.
		If locProcessandoPendente Then
			supMontaLinha(locLinhadetalhe, "| receita de valor inferior ao estipulado em resolução publicada|                         |" & String6(19 - Len6(Format6(locVljurosMultaPendente, "###,###,##0.00")), " ") & Format6(locVljurosMultaPendente, "###,###,##0.00") & " |", 113, "E")
		Else
			supMontaLinha(locLinhadetalhe, "| receita de valor inferior ao estipulado em resolução publicada|                         |" & String6(19 - Len6(funFormataValor(locVljurosMultaAcumulado, 2)), " ") & funFormataValor(locVljurosMultaAcumulado, 2) & " |", 113, "E")
		End If
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "| pelo INSS. A receita que resultar valor  inferior  deverá  ser|                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)

		supMontaLinha(locLinhadetalhe, "| adicionada a contribuição  ou importância  correspondente  nos|                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "| meses subsequentes, até que o total seja igual ou  superior ao|                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "| valor mínimo fixado                                           |                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               | 11-Total                |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The total is printed from its own stored pending or accumulated value. It is not
		' recomputed here from fields 6, 9 and 10, so it only matches them if those values were
		' kept consistent before printing.
		If locProcessandoPendente Then
			supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(19 - Len6(Format6(locVlTotalPendente, "###,###,##0.00")), " ") & Format6(locVlTotalPendente, "###,###,##0.00") & " |", 113, "E")
		Else
			supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(19 - Len6(funFormataValor(locVlTotalAcumulado, 2)), " ") & funFormataValor(locVlTotalAcumulado, 2) & " |", 113, "E")
		End If
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|---------------------------------------------------------------|-------------------------|" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		' The bank authentication box is left blank on purpose. The two empty lines below reserve
		' space for it inside the frame.
		supMontaLinha(locLinhadetalhe, "|                                                               | 12-Autenticação Bancária|" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
		supMontaLinha(locLinhadetalhe, "|                                                               |                         |" & String6(20, " ") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)

		' The closing rule is the same as the opening one, so the frame is closed on all four
		' sides.
		supMontaLinha(locLinhadetalhe, "|------------------------------------------------------------------------------------------" & String6(20, "-") & "|", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)

		' The copy number LocNrVias is printed outside the frame, after the leading spaces. It
		' comes right after "|" would sit, so it lines up with the right column.
		supMontaLinha(locLinhadetalhe, "                                                                                            " & Format6((LocNrVias), "#") & "a Via", 113, "E")
		supImprimeLinha(locLinhadetalhe.Value)
		
	End Sub
End Class
