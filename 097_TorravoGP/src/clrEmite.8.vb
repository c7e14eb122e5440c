' Prints the opening header of one page of a PPP (Perfil Profissiográfico Previdenciário) report:
' the title row with form number, page and copy number, the administrative frame, the company row
' and the worker rows. Each output line goes through the same two steps: locLinha and locsalto2
' are set, AdicionaNaMatrizEmissao is called, then supImprimeLinha. Field rows are written twice,
' first with locsalto2 "<CR>" and then with an empty one. Only the empty-locsalto2 lines are
' counted in locContlin. After the fixed rows, the stored lines in locCabecalho are replayed.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports GP.Comum.modComum

Partial Public Class clrEmite
	Inherits SULibrary.SUControlador
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' Global variables

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' /* rotina.: ImprimeQuadroInicial
	'   funcao.: Imprimir cabeçalho: Identificação Inicial
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub ImprimeQuadroInicial()
		
		' A break line made from character code 12 is emitted only when glbSaltouPagina is false,
		' so a page already broken elsewhere gets no second break.
		If Not glbSaltouPagina Then
			locLinha = Chr6(12)
			locsalto2 = ""
			AdicionaNaMatrizEmissao()
			supImprimeLinha(locLinha, locsalto2)
		End If
		
		locLinha = ""
		' Each call counts as a new page, so locPag rises by one per header printed.
		locPag = locPag + 1
		locDados = Space(42) & "PERFIL PROFISSIOGRÁFICO PREVIDENCIÁRIO - PPP" & Space(25)
		' The real form number is printed only when optAtualiza is checked and this is the first
		' copy. Both branches emit 14 characters before " Pag.", so the page number stays in the
		' same column. For example, "1,234" gets one padding space: 4 + 5 + 1 + 4 = 14.
		If optAtualiza.Value = True AndAlso LocContadorVia = 1 Then 
			locDados = locDados & "Nr. " & Format6(locnrPPP, "##,###", 0, 0) & Space(6 - Len6(Format6(locnrPPP, "##,###", 0, 0))) & "  - " & " Pag. " & Format6(locPag, "0", 0, 0)
		Else 
			locDados = locDados & "Nr. teste" & "   - " & " Pag. " & Format6(locPag, "0", 0, 0)
		End If

		locLinha = locDados
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		' The copy number is pushed to column 127 by 126 spaces, e.g. "2a Via" for the second
		' copy.
		locLinha = Space(126) & Format6(LocContadorVia, "#", 0, 0) & "a Via"
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = String6(132, "_")
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|    " & String6(126, " ") & "|"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locDados = "| DADOS ADMINISTRATIVOS" & Space(108) & "|"
		locLinha = locDados
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		' The section title is written again with an empty locsalto2, following the same paired
		' pattern as the field rows.
		locLinha = locDados
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|____" & String6(126, "_") & "|"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		' Must run before the company row, which reads LocCGC, locNmEmpresa and LocCdAtividade.
		BuscaDadosEmpresa(snpProcesso("cdFilial").Value)
		locLinha = "| 1 - CNPJ/CEI            | 2 - Nome Empresarial" & Space(65) & " | 3 - CNAE       |"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		' The padding is computed from the trimmed first 20 characters of LocCGC, but the
		' untrimmed value is printed. An 18-character CNPJ gets 2 spaces. The name is padded to 82
		' columns and the CNAE is zero-filled to 7 digits.
		locLinha = "|     " & LocCGC.Value & Space(20 - Len6(Mid(Trim(LocCGC.Value), 1, 20))) & "|     " & Trim(locNmEmpresa.Value) & Space(82 - Len6(Trim(locNmEmpresa.Value))) & "|     " & Format6(LocCdAtividade, "0000000", 0, 0) & "    |"
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		' This row repeats the values of the previous one with spaces in place of the frame bars.
		locLinha = "      " & LocCGC.Value & Space(20 - Len6(Mid(Trim(LocCGC.Value), 1, 20))) & "      " & Trim(locNmEmpresa.Value) & Space(82 - Len6(Trim(locNmEmpresa.Value))) & "      " & Format6(LocCdAtividade, "0000000", 0, 0) & "     "
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|                         |            " & Space(74) & " |                |"
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|" & String6(130, "_") & "|"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "| 4 - Nome do Trabalhador:                                                            | 5 - BR/PDH                | 6 - NIT        |"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|                                                                                     |                           |                |"
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)

		' glbItemSelect is reused as scratch. Appending "" makes a null value compare as empty, so
		' anything other than "B" or "P", including null, prints as "NA".
		glbItemSelect = CStr(snpProcesso("TpReabilitacao").Value)
		If Trim(glbItemSelect & "") = "B" Then
			glbItemSelect = "BR"
		ElseIf Trim(glbItemSelect & "") = "P" Then 
			glbItemSelect = "PDH"
		Else
			glbItemSelect = "NA"
		End If
		' NrPis is zero-filled to 11 digits before the "@" pattern is applied. The worker name is
		' padded to 78 columns and the BR/PDH code to 22.
		locLinha = "      " & snpProcesso("nmPessoa").Value & Space(78 - Len6(CStr(snpProcesso("nmPessoa").Value))) & "        " & glbItemSelect & Space(22 - Len6(glbItemSelect)) & "    " & Format6(Format6(snpProcesso("NrPis").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & "   "
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "      " & snpProcesso("nmPessoa").Value & Space(78 - Len6(CStr(snpProcesso("nmPessoa").Value))) & "        " & glbItemSelect & Space(22 - Len6(glbItemSelect)) & "    " & Format6(Format6(snpProcesso("NrPis").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & "   "
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)

		locLinha = "|                                                                                     |                           |                |"
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|" & String6(130, "_") & "|"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "| 7 - Data Nascimento         | 8 - Sexo (F/M) | 9 - CTPS (Nº, Série e UF)    | 10 - Data Admissão        | 11- Regime Revezamento |"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|                             |                |                              |                           |                        |"
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)

		' BuscaDescricao receives the Escala table, the cdEscalaTrabalho key and column names. A
		' blank result is printed as "NA".
		glbItemSelect = BuscaDescricao("Escala", snpProcesso("cdEscalaTrabalho").Value, "CdEscala", "dsRevezamento", "")
		If Trim(glbItemSelect & "") = "" Then glbItemSelect = "NA"
		' The CTPS number, series and state are cut to 10, 4 and 2 characters and padded to those
		' widths, so the field is always 18 characters including the two slashes.
		locLinha = "      " & Format6(snpProcesso("DtNascimento").Value, "dd/mm/yyyy", 0, 0) & Space(22) & snpProcesso("tpSexo").Value & Space(11) & Mid(snpProcesso("NrCarteiraProf").Value, 1, 10) & Space(10 - Len6(Mid(snpProcesso("NrCarteiraProf").Value, 1, 10))) & "/" & Mid(snpProcesso("nrseriecarteiraprof").Value, 1, 4) & Space(4 - Len6(Mid(snpProcesso("nrseriecarteiraprof").Value, 1, 4))) & "/" & Mid(snpProcesso("sgEstadoCarteira").Value, 1, 2) & Space(2 - Len6(Mid(snpProcesso("sgEstadoCarteira").Value, 1, 2))) & Space(17) & Format6(snpProcesso("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) & Space(17) & glbItemSelect & Space(19 - Len6(glbItemSelect)) & " "
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)

		locLinha = "      " & Format6(snpProcesso("DtNascimento").Value, "dd/mm/yyyy", 0, 0) & Space(22) & snpProcesso("tpSexo").Value & Space(11) & Mid(snpProcesso("NrCarteiraProf").Value, 1, 10) & Space(10 - Len6(Mid(snpProcesso("NrCarteiraProf").Value, 1, 10))) & "/" & Mid(snpProcesso("nrseriecarteiraprof").Value, 1, 4) & Space(4 - Len6(Mid(snpProcesso("nrseriecarteiraprof").Value, 1, 4))) & "/" & Mid(snpProcesso("sgEstadoCarteira").Value, 1, 2) & Space(2 - Len6(Mid(snpProcesso("sgEstadoCarteira").Value, 1, 2))) & Space(17) & Format6(snpProcesso("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) & Space(17) & glbItemSelect & Space(19 - Len6(glbItemSelect)) & " "
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|                             |                |                              |                           |                        |"
		locsalto2 = "<CR>"
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = "|" & String6(130, "_") & "|"
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		locLinha = ""
		locsalto2 = ""
		AdicionaNaMatrizEmissao()
		supImprimeLinha(locLinha, locsalto2)
		' Fifteen lines above were written with an empty locsalto2 (the conditional break line
		' excluded), matching this starting count.
		locContlin = 15
		Dim x As Integer
		' Replays parallel arrays locCabecalho and locsalto from index 1. Only entries whose
		' locsalto is empty add to locContlin, the same rule the fixed rows follow.
		For x = 1 To UBound6(locCabecalho, 1)
			locLinha = locCabecalho(x)
			locsalto2 = locsalto(x)
			AdicionaNaMatrizEmissao()
			supImprimeLinha(locLinha, locsalto2)
			If locsalto(x) = "" Then locContlin = locContlin + 1
		Next 
	End Sub

End Class
