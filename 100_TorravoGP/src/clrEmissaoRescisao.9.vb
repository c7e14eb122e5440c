' Prints the closing sections of an employment termination report as fixed-width text lines of up
' to 132 columns, one supImprimeLinha call per line. ImpressaoNormalOBS302TermoExoneracao prints
' the observation block from locobs, optionally followed by the current SnpRelatorio record's
' registration, bank account and lotação data, and then empties locobs. Three footer layouts
' follow: a signature and FGTS receipt grid ending with the copy number from locContador, and two
' "formalização" grids whose homologation box shows either built-in wording or the text held in
' LocDsTexto. All of them read the current record and the form's check boxes directly, so the
' record must already be positioned before any of them is called.
Imports System
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports SUControls

Partial Public Class clrEmissaoRescisao
	Inherits SUControlador
	
	
	''' <summary>
	''' Prints the observation text in two slices of up to 75 characters each. When chkCC is 1 it
	''' adds employee identification, bank account and lotação data to the right of the text and
	''' closes with a rule. Otherwise it prints only the text, a rule and a blank line. In both
	''' cases the observation is then consumed.
	''' </summary>
	Private Sub ImpressaoNormalOBS302TermoExoneracao()
		
		
		' glbSQL serves here as a scratch buffer for the masked CPF. It must be used by the first
		' line below before it is overwritten with the lotação text.
		glbSQL = VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0)
		' chkCC is compared to 1 (checked). Any other value takes the shorter layout without bank
		' or lotação data.
		If chkCC.Value = 1 Then 
			
			' The contract sequence is trimmed and followed by one space when it is below 10.
			' Sequence 3 therefore prints as "3 " and sequence 12 as "12", so the "CPF:" label
			' lands in the same column either way.
			supImprimeLinha("OBSERVAÇÃO: " & Mid(locobs.Value, 1, 75) & " MATRÍCULA: " & VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & Trim(VB6Methods.Format6(SnpRelatorio("Sqcontrato").Value, "@@", 0, 0)) & If(SnpRelatorio("Sqcontrato").Value < 10, " ", "") & "  CPF: " & glbSQL, "")
			' Mid from position 76 yields an empty string when the observation is 75 characters or
			' shorter, so the bank data still prints on this line. The agency value is the agency
			' number with LeAgencia's result for that bank and agency appended, then passed
			' through the hyphen mask. The account number is right-aligned in 12 columns and its
			' digit in 2; for example, a 5-character account gets 7 leading spaces.
			supImprimeLinha("            " & Mid(locobs.Value, 76, 75) & " BANCO:" & VB6Methods.Format6(SnpRelatorio("NrBancoContaCorrente").Value, "000", 0, 0) & " AGÊNCIA:" & VB6Methods.Format6(SnpRelatorio("NrAgenciaContaCorrente").Value & LeAgencia(SnpRelatorio("NrBancoContaCorrente").Value, SnpRelatorio("NrAgenciaContaCorrente").Value), "@@@@-@", 0, 0) & " C.C.:" & Space(12 - VB6Methods.Len6(CStr(SnpRelatorio("NrContaCorrente").Value))) & SnpRelatorio("NrContaCorrente").Value & Space(2 - VB6Methods.Len6(CStr(SnpRelatorio("dgContaCorrente").Value))) & SnpRelatorio("dgContaCorrente").Value, "")
			' The 12 + 75 leading spaces put the account type in the same column as the bank data
			' above. The description comes from BuscaDescricao on the TipoContaCorrente table.
			supImprimeLinha("            " & Space(75) & " TIPO CONTA: " & VB6Methods.Format6(SnpRelatorio("cdTipoContaCorrente").Value, "000", 0, 0) & " - " & BuscaDescricao("TipoContaCorrente", SnpRelatorio("cdTipoContaCorrente").Value, "cdTipoContaCorrente", "dsTipoContaCorrente", ""), "")
			
			' glbSQL is reused for the lotação code, masked with LocMascara, followed by "-" and
			' the lotação name. This replaces the CPF, which has already been printed.
			glbSQL = supEditaMascara(SnpRelatorio("cdLotacao").Value, LocMascara) & "-" & SnpRelatorio("nmLotacao").Value
			' The lotação column that starts after 87 characters has room for 38 characters,
			' because 87 + 7 for " LOT.: " + 38 = 132. Longer text is handled differently.
			If VB6Methods.Len6(glbSQL) > 38 Then 
				' Text longer than 38 characters is right-aligned so the line ends at column 132.
				' For a 50-character lotação: 132 - (50 + 7) = 75 spaces, then 7 label characters,
				' then 50 characters of text.
				supImprimeLinha(Space(132 - (VB6Methods.Len6(glbSQL) + 7)) & " LOT.: " & glbSQL, "")
			Else
				' Text of 38 characters or fewer is printed in the fixed column. The Mid call
				' keeps the line within 132 columns.
				supImprimeLinha("            " & Space(75) & " LOT.: " & Mid(glbSQL, 1, 38), "")
			End If
			
			' A 132-character rule closes the observation block in the chkCC layout.
			supImprimeLinha(VB6Methods.String6(132, "_"), "")
			
		Else
			
			' Without chkCC only the two observation slices print, with no identification or bank
			' data beside them.
			supImprimeLinha("OBSERVAÇÃO: " & Mid(locobs.Value, 1, 75), "")
			supImprimeLinha("            " & Mid(locobs.Value, 76, 75), "")
			' Only this rule is tagged "<CR>". A full-width blank line follows it, so this layout
			' has one line more than the chkCC layout.
			supImprimeLinha(VB6Methods.String6(132, "_"), "<CR>")
			supImprimeLinha(Space(132), "")
			
		End If
		
		
		' Emptying locobs and setting locInObs stops the same observation from printing a second
		' time. Callers that check these fields see it as already printed.
		locobs.Value = ""
		locInObs = True
		
	End Sub
	
	
	''' <summary>
	''' Prints the fixed grid for fields 51 to 67: homologation, signatures, fingerprints, FGTS
	''' receipt, bank reception, withdrawal values and authentication. It ends with the copy label.
	''' Apart from the copy number the grid is constant text, and column positions depend on the
	''' String6 padding counts in each line.
	''' </summary>
	Private Sub ImpressaoNormalRodape()
		
		' The String6 counts pad each row so that the vertical bars of the right-hand fingerprint
		' boxes line up across all rows down to the "56-ASSINATURA" block.
		supImprimeLinha("|51-DATA HOMOLOGAÇÃO |52-CARIMBO/ASSINATURA EMPREGADOR/PREPOSTO" & VB6Methods.String6(26, " ") & "|53-IMPRESSÃO DIGITAL|54-IMPRESSÃO DIGITAL|", "")
		supImprimeLinha("|                    |                                         " & VB6Methods.String6(26, " ") & "|   EMPREGADO        |   RESPONSÁVEL LEGAL|", "")
		supImprimeLinha("|                    |                                         " & VB6Methods.String6(26, " ") & "|                    |                    |", "")
		supImprimeLinha("|____________________|_________________________________________" & VB6Methods.String6(26, "_") & "|                    |                    |", "")
		supImprimeLinha("|55-ASSINATURA DO EMPREGADO                                    " & VB6Methods.String6(26, " ") & "|                    |                    |", "")
		supImprimeLinha("|                                                              " & VB6Methods.String6(26, " ") & "|                    |                    |", "")
		supImprimeLinha("|                                                              " & VB6Methods.String6(26, " ") & "|                    |                    |", "")
		supImprimeLinha("|______________________________________________________________" & VB6Methods.String6(26, "_") & "|                    |                    |", "")
		supImprimeLinha("|56-ASSINATURA DO RESPONSÁVEL LEGAL                            " & VB6Methods.String6(26, " ") & "|                    |                    |", "")
		supImprimeLinha("|                                                              " & VB6Methods.String6(26, " ") & "|                    |                    |", "")
		supImprimeLinha("|                                                              " & VB6Methods.String6(26, " ") & "|                    |                    |", "")
		supImprimeLinha("|______________________________________________________________" & VB6Methods.String6(26, "_") & "__________________________________________|", "")
		' 1 + 45 + 27 + 30 = 103 characters, plus the 29-character "58-DATA RECEPÇÃO PELO BANCO"
		' cell, gives 132. The rows below use the same 102-character inner width for their left
		' part.
		supImprimeLinha("|" & VB6Methods.String6(45, " ") & "R E C I B O   D O   F G T S" & VB6Methods.String6(30, " ") & "|58-DATA RECEPÇÃO PELO BANCO|", "")
		supImprimeLinha("|" & VB6Methods.String6(102, "_") & "|                           |", "")
		supImprimeLinha("|57-CARIMBO E ASSINATURA AUTORIZADA DA EMPRESA" & VB6Methods.String6(57, " ") & "|                           |", "")
		supImprimeLinha("|                                             " & VB6Methods.String6(57, " ") & "|                           |", "")
		supImprimeLinha("|                                             " & VB6Methods.String6(57, " ") & "|                           |", "")
		' This full-width rule is "|" + 130 underscores + "|", which is 132 columns.
		supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
		supImprimeLinha("|59-SACADOR/NOME:" & VB6Methods.String6(29, " ") & "                           " & VB6Methods.String6(30, " ") & "|60-CARIMBO  DA  AGÊNCIA    |", "")
		supImprimeLinha("|" & VB6Methods.String6(102, "_") & "|  (NORMA CSA/CIEF-47/74)   |", "")
		supImprimeLinha("|61-VALOR DO SAQUE-DEPÓSITOS  |62-JUROS E CORREÇÃO MONETÁRIA   |63-TOTAL SAQUE" & VB6Methods.String6(25, " ") & "|                           |", "")
		supImprimeLinha("|                             |                                |              " & VB6Methods.String6(25, " ") & "|                           |", "")
		supImprimeLinha("|_____________________________|________________________________|______________" & VB6Methods.String6(25, "_") & "|                           |", "")
		supImprimeLinha("|64-IMPRESSÃO DIGITAL|65-IMPRESSÃO DIGITAL|  66-ASSINATURA DO SACADOR" & VB6Methods.String6(34, " ") & "|                           |", "")
		supImprimeLinha("|    SACADOR         |   RESPONSÁVEL LEGAL|                          " & VB6Methods.String6(34, " ") & "|                           |", "")
		supImprimeLinha("|                    |                    |__________________________" & VB6Methods.String6(34, "_") & "|                           |", "")
		supImprimeLinha("|                    |                    |  67-ASSINATURA DO RESPONSÁVEL LEGAL" & VB6Methods.String6(24, " ") & "|                           |", "")
		supImprimeLinha("|                    |                    |                                    " & VB6Methods.String6(24, " ") & "|                           |", "")
		supImprimeLinha("|                    |                    |____________________________________" & VB6Methods.String6(24, "_") & "____________________________|", "")
		supImprimeLinha("|                    |                    |  AUTENTICAÇÃO                      " & VB6Methods.String6(24, " ") & "                            ", "")
		supImprimeLinha("|____________________|____________________|", "")
		' locContador is formatted as a single digit after 111 spaces. With locContador = 2 the
		' text "2a. VIA" starts at column 112.
		supImprimeLinha(VB6Methods.String6(111, " ") & VB6Methods.Format6(locContador, "0", 0, 0) & "a. VIA", "")
		supImprimeLinha(" ", "")
		' The 30-character underline after 102 spaces ends exactly at column 132.
		supImprimeLinha(VB6Methods.String6(102, " ") & VB6Methods.String6(30, "_"), "")
		supImprimeLinha(" ", "")
		
	End Sub
	
	''' <summary>
	''' Prints the "formalização da rescisão" grid with boxes 56 to 64. Box 60 (homologation) holds
	''' either fixed wording about free assistance under CLT art. 477 §1º or the custom text in
	''' LocDsTexto. Each left-column row is "|" plus 71 characters plus "|", so the inner bar is
	''' always at column 73.
	''' </summary>
	Private Sub ImpressaoNormalRodape302()
		
		' The title is the only line in this method passed "<N>" instead of an empty string.
		supImprimeLinha("F O R M A L I Z A Ç Ã O   D A   R E S C I S Ã O", "<N>")
		supImprimeLinha(VB6Methods.String6(132, "_"), "")
		supImprimeLinha( _
"| 56 Local e data do recebimento                                        | 57 Carimbo e assinatura do empregador ou preposto " & Space(7) & "|", "")
		supImprimeLinha( _
"|                                                                       |                                                   " & Space(7) & "|", "")
		supImprimeLinha( _
"|                                                                       |                                                   " & Space(7) & "|", "")
		supImprimeLinha( _
"|                                                                       |                                                   " & Space(7) & "|", "")
		' Space(7) in the label rows and String6(7, "_") in the rule rows extend the right box by
		' the same 7 columns, keeping its closing bar aligned.
		supImprimeLinha( _
"|_______________________________________________________________________|___________________________________________________" & VB6Methods.String6( _
7, "_") & "|", "")
		supImprimeLinha( _
"| 58 Assinatura do Trabalhador                                          | 59 Assinatura de responsável legal do trabalhador " & Space(7) & "|", "")
		supImprimeLinha( _
"|                                                                       |                                                   " & Space(7) & "|", "")
		supImprimeLinha( _
"|                                                                       |                                                   " & Space(7) & "|", "")
		supImprimeLinha( _
"|                                                                       |                                                   " & Space(7) & "|", "")
		supImprimeLinha( _
"|_______________________________________________________________________|___________________________________________________" & VB6Methods.String6( _
7, "_") & "|", "")
		' From this row the right side splits into two fingerprint columns, 28 and 29 characters
		' wide, which stay open until the "64 Recepção pelo Banco" row merges them.
		supImprimeLinha("| 60 Homologação                                                        | 61 Digital do Trabalhador  | Digital do responsável legal|", "")
		
		' An empty LocDsTexto selects the built-in homologation wording. Any non-empty text
		' replaces that wording completely.
		If LocDsTexto = "" Then 
			
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"| Foi prestada, gratuitamente, assistência ao trabalhador, nos termos do|                            |                             |", "")
			supImprimeLinha( _
"| art. 477, §  1º   da   consolidação  das Leis do Trabalho _ CLT, sendo|                            |                             |", "")
			supImprimeLinha( _
"| comprovado, neste ato,  o  efetivo  pagamento das  verbas  rescisórias|                            |                             |", "")
			supImprimeLinha( _
"| acima especificadas.                                                  |                            |                             |", "")
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"| _____________________________________________                         |                            |                             |", "")
			supImprimeLinha( _
"| Local e data                                                          |                            |                             |", "")
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"| _____________________________________________                         |__________________________________________________________|", "")
			supImprimeLinha( _
"| Carimbo e assinatura do assistente                                    |64 Recepção pelo Banco(data e carimbo)                    |", "")
			
		Else
			
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			' LocDsTexto is cut into 70-character slices, and each slice is padded to 70 so that
			' "| " + 70 characters places the bar at column 73. Slices past the end of the text
			' come out as 70 blank columns.
			supImprimeLinha("| " & Mid(LocDsTexto, 1, 70) & Space(70 - VB6Methods.Len6(Mid(LocDsTexto, 1, 70))) & "|                            |                             |", "")
			supImprimeLinha("| " & Mid(LocDsTexto, 71, 70) & Space(70 - VB6Methods.Len6(Mid(LocDsTexto, 71, 70))) & "|                            |                             |", "")
			supImprimeLinha("| " & Mid(LocDsTexto, 141, 70) & Space(70 - VB6Methods.Len6(Mid(LocDsTexto, 141, 70))) & "|                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			' The fourth slice starts at position 212 and takes 46 characters, still padded to 70
			' columns. Text beyond position 257 is never printed.
			supImprimeLinha("| " & Mid(LocDsTexto, 212, 46) & Space(70 - VB6Methods.Len6(Mid(LocDsTexto, 212, 46))) & "|                            |                             |", "")
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"|                                                                       |                            |                             |", "")
			supImprimeLinha( _
"| _____________________________________________                         |__________________________________________________________|", "")
			supImprimeLinha( _
"| Carimbo e assinatura do assistente                                    |64 Recepção pelo Banco(data e carimbo)                    |", "")
			
		End If
		
		' This row closes box 60 on the left only. The right side stays open under the "64
		' Recepção pelo Banco" label printed in either branch above.
		supImprimeLinha( _
"|_______________________________________________________________________|                                                          |", "")
		supImprimeLinha("| 63 Identificação do órgão homologador                                 |                                                          |", "")
		supImprimeLinha( _
"|                                                                       |                                                          |", "")
		supImprimeLinha( _
"|_______________________________________________________________________|__________________________________________________________|", "")
		
	End Sub
	
	''' <summary>
	''' Prints the "formalização" grid for a termination term for servidores. It has a single HR
	''' signature box, the servant's signature and optional job title, and fingerprint columns. Box
	''' 60 holds either a declaration naming the employer from glbNomeEmpresa or up to 210
	''' characters of LocDsTexto. Unlike ImpressaoNormalRodape302, there is no "Recepção pelo Banco"
	''' box.
	''' </summary>
	Private Sub ImpressaoNormalRodape302TermoExoneracao()
		
		
		' locLotacao holds glbNomeEmpresa, not the record's lotação. Only the declaration in the
		' empty-LocDsTexto branch prints it.
		Dim locLotacao As Object = glbNomeEmpresa
		' The job title is looked up for every call, even when chkCargo leaves it unprinted.
		Dim LocCargo As String = BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", "")
		
		
		supImprimeLinha("F O R M A L I Z A Ç Ã O   D A   R E S C I S Ã O", "<N>")
		supImprimeLinha(VB6Methods.String6(132, "_"), "")
		supImprimeLinha("| 56 Local e data do recebimento                                        | 57 Assinatura do Responsável pelo Depto. Recursos Humanos|", "")
		supImprimeLinha("|                                                                       |                                                   " & Space(7) & "|", "")
		supImprimeLinha("|_______________________________________________________________________|___________________________________________________" & VB6Methods.String6(7, "_") & "|", "")
		supImprimeLinha("| 58 Assinatura do Servidor                                             | 59 Digital do Servidor     | Digital do responsável legal|", "")
		
		' chkCargo = 1 prints the job title in box 58. Any other value leaves that row blank, so
		' the grid has the same number of rows either way.
		If chkCargo.Value = 1 Then 
			
			' The title is cut at 60 characters and padded to 60, so "|    Cargo: " (12
			' characters) + 60 puts the bar at column 73.
			supImprimeLinha("|    Cargo: " & Mid(LocCargo, 1, 60) & Space(60 - VB6Methods.Len6(Mid(LocCargo, 1, 60))) & "|                            |                      " & Space(7) & "|", "")
			
		Else
			
			supImprimeLinha("|                                                                       |                            |                      " & Space(7) & "|", "")
			
		End If
		
		' An empty LocDsTexto prints the declaration of receipt under the municipal servants'
		' statute. Otherwise the custom text fills the same rows.
		If LocDsTexto = "" Then 
			
			supImprimeLinha("|_______________________________________________________________________|                            |                      " & Space(7) & "|", "")
			supImprimeLinha("| 60 Homologação                                                        |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("| Declaro ter recebido o pagamento das verbas acima especificadas,      |                            |                             |", "")
			supImprimeLinha("| nos termos do Estatuto dos Servidores Públicos Municipais de          |                            |                             |", "")
			' The employer name is padded to 54 characters and then 16 more spaces are added, so
			' "| " + 54 + 16 puts the bar at column 73 like the surrounding rows. A name of
			' exactly 54 characters leaves no gap before those 16 spaces.
			supImprimeLinha("| " & locLotacao & Space(54 - VB6Methods.Len6(locLotacao)) & "                |                            |                             " & "|", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("| _____________________________________________                         |                            |                             |", "")
			supImprimeLinha("| Local e data                                                          |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("| _____________________________________________                         |                            |                             |", "")
			supImprimeLinha("| Carimbo e assinatura do assistente                                    |                            |                             |", "")
			
		Else
			
			' This branch keeps the same row count as the declaration branch. It prints three
			' 70-character slices and adds one extra blank row, so the closing rule lands on the
			' same line in both cases.
			supImprimeLinha("|_______________________________________________________________________|                            |                      " & Space(7) & "|", "")
			supImprimeLinha("| 60 Homologação                                                        |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			' Only positions 1 to 210 of LocDsTexto appear here. This layout has no fourth slice,
			' unlike ImpressaoNormalRodape302.
			supImprimeLinha("| " & Mid(LocDsTexto, 1, 70) & Space(70 - VB6Methods.Len6(Mid(LocDsTexto, 1, 70))) & "|                            |                             |", "")
			supImprimeLinha("| " & Mid(LocDsTexto, 71, 70) & Space(70 - VB6Methods.Len6(Mid(LocDsTexto, 71, 70))) & "|                            |                             |", "")
			supImprimeLinha("| " & Mid(LocDsTexto, 141, 70) & Space(70 - VB6Methods.Len6(Mid(LocDsTexto, 141, 70))) & "|                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("| _____________________________________________                         |                            |                             |", "")
			supImprimeLinha("| Local e data                                                          |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("|                                                                       |                            |                             |", "")
			supImprimeLinha("| _____________________________________________                         |                            |                             |", "")
			supImprimeLinha("| Carimbo e assinatura do assistente                                    |                            |                             |", "")
			
		End If
		
		' The final rule closes all three columns at once, because no bank reception box follows
		' in this layout.
		supImprimeLinha("|_______________________________________________________________________|____________________________|_____________________________|", "")
		
	End Sub
	
End Class
