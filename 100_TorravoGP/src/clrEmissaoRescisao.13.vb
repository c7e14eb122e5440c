' Prints termination forms onto a preprinted page layout, one page per employee record in the
' report recordset. ImpressaoTecnoformas sets the printer attributes, opens the report and walks
' the recordset until its end or until the report is cancelled. For each record it works out the
' salary, the alimony percentage and the observation text into class fields. It then calls the
' header, items, footer and observation printers in that order, so values set in the loop are
' ready when each part prints. Every field is cut or padded to a fixed width so it lands on its
' printed box.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUCFGPRN
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports SUControls

Partial Public Class clrEmissaoRescisao
	Inherits SUControlador

	
	Private Sub ImpressaoTecnoformas()
        ' Each nested step must return True before the next one runs; if any fails, nothing is
        ' printed and the report is never opened or finalized.
        If supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 4, 2100) Then
            If supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 8, 2970) Then
                If supInicializaRelatorio(76, "<SR><1/6><NDL>", Nothing) Then
                    locCabecalho.Value = "DESCRIÇÃO (PROVENTOS) ---------------------- R         VALOR      DESCRIÇÃO (PROVENTOS) ---------------------- R         VALOR"

                    ' Stops at the end of the recordset, or at the next record once the global
                    ' cancel flag is set; pages already printed stay as they are.
                    Do While Not SnpRelatorio.EOF
                        If glbRelatorioCancelado Then Exit Do

                        PreparaVariaveis()

                        ' Keeps the printed length of the notice date so the header can pad that
                        ' column to 10 characters. With a null date the length is 0 and ten spaces
                        ' keep the later columns in place.
                        If IsNull(SnpRelatorio("dtAvisoPrevio").Value) Then
                            locLenDtAviso = 0
                        Else
                            locLenDtAviso = VB6Methods.Len6(CStr(SnpRelatorio("dtAvisoPrevio").Value))
                        End If

                        ' Salary lookup falls back in stages: Busca174 first, then BuscaSalario
                        ' with -1, then with 0, and finally the range salary. Each later step runs
                        ' only while the fixed salary is still zero.
                        locSlrFixo = Busca174()
                        If (locSlrFixo = 0) Then
                            Call modSALARIO.BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, -1, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)
                            If (locSlrFixo = 0) Then
                                Call modSALARIO.BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, 0, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)
                            End If
                            If (locSlrFixo = 0) Then
                                locSlrFixo = locSlrFaixa
                            End If
                        End If

                        ' Reset for every record, so an employee with no entry in the emission
                        ' array prints a zero percentage and an empty observation instead of the
                        ' previous employee's values.
                        locPcPensao = 0
                        locobs.Value = ""

                        ' Searches the whole array without stopping, so when several entries
                        ' match, the last one sets the percentage and observation.
                        For LocX = 1 To VB6ArrayMethods.UBound6(locEmissao, 1)
                            If Trim(locEmissao(LocX).cdMatricula) <> "" Then
                                ' Drops the second-to-last character of the registration before
                                ' turning it into a number. For example "12345-6" (length 7) joins
                                ' "12345" and "6" into 123456, which is then compared with the
                                ' current registration and contract.
                                Loccdpessoa = CDbl(Mid(locEmissao(LocX).cdMatricula, 1, VB6Methods.Len6(locEmissao(LocX).cdMatricula) - 2) & Mid(locEmissao(LocX).cdMatricula, VB6Methods.Len6(locEmissao(LocX).cdMatricula), 1))
                                If Loccdpessoa = Val(LoccdMatricula) And locEmissao(LocX).Sqcontrato = CStr(locSqcontrato) Then
                                    If locEmissao(LocX).PcPensaoAlimenticia <> "" Then
                                        locPcPensao = CDbl(locEmissao(LocX).PcPensaoAlimenticia)
                                    End If
                                    locobs.Value = locEmissao(LocX).DsObservacao
                                End If
                            End If
                        Next
                        ' These two calls run before the header, which prints fields that
                        ' PreparaVariaveis and these calls fill in.
                        Letipo()
                        leIntervalo()
                        ImpressaoTecnoformasCabecalho()
                        ImpressaoTecnoformasVerbas()
                        ImpressaoTecnoformasRodape()
                        ImpressaoTecnoformasOBS()
                        SnpRelatorio.MoveNext()
                    Loop
                    ' Sends a form feed after the last record, then closes the report.
                    supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
                    supFinalizaRelatorio(Nothing)
                End If
            End If
        End If
	End Sub
	
	''' <summary>
	''' Prints the top block of one form, line by line and top to bottom. The count of printed lines
	''' matters, because any line added or removed moves every later field off its box. When the
	''' stamp checkbox is set, the extra text starts 88 spaces in (36*2+16).
	''' </summary>
	Private Sub ImpressaoTecnoformasCabecalho()
        Dim str_Renamed As String
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		'espaço obs
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		' When the stamp is off, each stamp line becomes one blank line, so the stamp and
		' non-stamp layouts use the same number of lines.
		If chkImprimeCarimbo.Value = 1 Then
            str_Renamed = VB6Methods.String6(36 * 2 + 16, " ") & Mid(LocCGC.Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(LocCGC.Value, 1, 36)))
            supImprimeLinha(str_Renamed, "")
		Else
			str_Renamed = " "
			supImprimeLinha(str_Renamed, "")
		End If
		If chkImprimeCarimbo.Value = 1 Then
            str_Renamed = VB6Methods.String6(36 * 2 + 16, " ") & LocNmEmpresa
            supImprimeLinha(str_Renamed, "")
		Else
			str_Renamed = " "
			supImprimeLinha(str_Renamed, "")
		End If
		If chkImprimeCarimbo.Value = 1 Then
            ' The stamp version prints this line with the <CR> option and then prints a stamp line
            ' at column 88. Apart from that it matches the plain branch.
            str_Renamed = "  " & Mid(LocNmEmpresa, 1, 34 * 2 + 1) & Space(34 * 2 + 1 - VB6Methods.Len6(Mid(LocNmEmpresa, 1, 34 * 2 + 1))) & Mid(locNrContaFgts, 1, 14) & Space(14 - VB6Methods.Len6(Mid(locNrContaFgts, 1, 14)))
            supImprimeLinha(str_Renamed, "<CR>")
            str_Renamed = VB6Methods.String6(36 * 2 + 16, " ") & locDsEnderecoFilial
            supImprimeLinha(str_Renamed, "")
		Else
            str_Renamed = "  " & Mid(LocNmEmpresa, 1, 34 * 2 + 1) & Space(34 * 2 + 1 - VB6Methods.Len6(Mid(LocNmEmpresa, 1, 34 * 2 + 1))) & Mid(locNrContaFgts, 1, 14) & Space(14 - VB6Methods.Len6(Mid(locNrContaFgts, 1, 14)))
            supImprimeLinha(str_Renamed, "")
		End If
		If chkImprimeCarimbo.Value = 1 Then
            str_Renamed = VB6Methods.String6(36 * 2 + 16, " ") & Mid(locNmBairroFilial, 1, 26) & Space(26 - VB6Methods.Len6(Mid(locNmBairroFilial, 1, 26))) & Mid(locCdCepFilial, 1, 9) & Space(9 - VB6Methods.Len6(Mid(locCdCepFilial, 1, 9)))
            supImprimeLinha(str_Renamed, "")
		Else
			str_Renamed = " "
			supImprimeLinha(str_Renamed, "")
		End If
		If chkImprimeCarimbo.Value = 1 Then
            str_Renamed = "  " & Mid(locDsEnderecoFilial, 1, 83) & Space(83 - VB6Methods.Len6(Mid(locDsEnderecoFilial, 1, 83)))
            supImprimeLinha(str_Renamed, "<CR>")
            str_Renamed = VB6Methods.String6(36 * 2 + 16, " ") & Mid(LocNmCidade, 1, 26) & Space(26 - VB6Methods.Len6(Mid(LocNmCidade, 1, 26))) & Mid(locUF, 1, 2) & Space(2 - VB6Methods.Len6(Mid(locUF, 1, 2)))
            supImprimeLinha(str_Renamed, "")
		Else
            str_Renamed = "  " & Mid(locDsEnderecoFilial, 1, 83) & Space(83 - VB6Methods.Len6(Mid(locDsEnderecoFilial, 1, 83)))
            supImprimeLinha(str_Renamed, "")
		End If
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
        ' Each field uses the same Mid/Space pattern: cut to n characters, then pad to exactly n.
        ' For example, a 40-character district becomes its first 29 characters, and "SP" stays
        ' "SP" at width 2.
        str_Renamed = "  " & Mid(locCdCepFilial, 1, 19) & Space(19 - VB6Methods.Len6(Mid(locCdCepFilial, 1, 19))) & Mid(locNmBairroFilial, 1, 29) & Space(29 - VB6Methods.Len6(Mid(locNmBairroFilial, 1, 29))) & Mid(LocNmCidade, 1, 29) & Space(29 - VB6Methods.Len6(Mid(LocNmCidade, 1, 29))) & Mid(locUF, 1, 2) & Space(2 - VB6Methods.Len6(Mid(locUF, 1, 2)))
        supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		
		' A blank option flag prints "NÃO OPTANTE" with an empty agency name. Only opted-in
		' records look up the bank and agency names from the FGTS bank code.
		If SnpRelatorio("InOpcaoFgts").Value = " " Then
			LocnmBanco.Value = "NÃO OPTANTE"
			locNmAgencia.Value = " "
            str_Renamed = "  " & Mid(LocnmBanco.Value, 1, 35) & Space(35 - VB6Methods.Len6(Mid(LocnmBanco.Value, 1, 35))) & Mid(locNmAgencia.Value, 1, 41) & Space(41 - VB6Methods.Len6(Mid(locNmAgencia.Value, 1, 41))) & Mid(SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4) & Space(4 - VB6Methods.Len6(Mid(SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4))) & "/" & Mid(locDgAgencia, 1, 1) & Space(1 - VB6Methods.Len6(Mid(locDgAgencia, 1, 1)))
			supImprimeLinha(str_Renamed, "")
		Else
			LocnmBanco.Value = LeBanco(SnpRelatorio("nrBancoContaFgts").Value)
			locNmAgencia.Value = LeituraAgencia(SnpRelatorio("nrBancoContaFgts").Value, SnpRelatorio("nrAgenciaContaFgts").Value)
            str_Renamed = "  " & Mid(LocnmBanco.Value, 1, 35) & Space(35 - VB6Methods.Len6(Mid(LocnmBanco.Value, 1, 35))) & Mid(locNmAgencia.Value, 1, 41) & Space(41 - VB6Methods.Len6(Mid(locNmAgencia.Value, 1, 41))) & Mid(SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4) & Space(4 - VB6Methods.Len6(Mid(SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4))) & "/" & Mid(locDgAgencia, 1, 1) & Space(1 - VB6Methods.Len6(Mid(locDgAgencia, 1, 1)))
            supImprimeLinha(str_Renamed, "")
		End If
        str_Renamed = " "
        supImprimeLinha(str_Renamed, "")
        str_Renamed = "  " & Mid(SnpRelatorio("NmPessoa").Value, 1, 87) & Space(87 - VB6Methods.Len6(Mid(SnpRelatorio("NmPessoa").Value, 1, 87))) & Mid(SnpRelatorio("NrCarteiraProf").Value, 1, 13) & Space(13 - VB6Methods.Len6(Mid(SnpRelatorio("NrCarteiraProf").Value, 1, 13))) & Mid(SnpRelatorio("nrseriecarteiraprof").Value, 1, 5) & Space(5 - VB6Methods.Len6(Mid(SnpRelatorio("nrseriecarteiraprof").Value, 1, 5))) & Mid(SnpRelatorio("sgEstadoCarteira").Value, 1, 2) & Space(2 - VB6Methods.Len6(Mid(SnpRelatorio("sgEstadoCarteira").Value, 1, 2)))
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
        ' The "@" mask right-aligns the PIS in 11 characters. The padding after it is based on the
        ' raw value's length, so the account column begins about 35 characters after the mask.
        str_Renamed = "   " & VB6Methods.Format6(SnpRelatorio("nrPis").Value, "@@@@@@@@@@@", 0, 0) & Space(35 - VB6Methods.Len6(CStr(SnpRelatorio("nrPis").Value))) & Mid(SnpRelatorio("NrContaFgts").Value, 1, 25) & Space(25 - VB6Methods.Len6(Mid(SnpRelatorio("NrContaFgts").Value, 1, 25))) & VB6Methods.Format6(SnpRelatorio("dtNascimento").Value, "dd/mm/yyyy", 0, 0) & "        " & VB6Methods.Format6(SnpRelatorio("DtOpcaoFgts").Value, "dd/mm/yyyy", 0, 0) & "        " & VB6Methods.Format6(LocDtEmissaoTermo, "dd/mm/yyyy", 0, 0) & Space(10 - VB6Methods.Len6(LocDtEmissaoTermo))
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
        ' The salary gets thousands grouping and two decimals, then is right-aligned in 18
        ' characters. The percentage gets two decimals and is right-aligned in 5, so 30 prints as
        ' "30.00".
        str_Renamed = "  " & VB6Methods.Format6(VB6Methods.Format6(locSlrFixo, "###,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@@@", 0, 0) & "                  " & VB6Methods.Format6(SnpRelatorio("dtAvisoPrevio").Value, "dd/mm/yyyy", 0, 0) & Space(10 - locLenDtAviso) & "        " & VB6Methods.Format6(VB6Methods.Format6(locPcPensao, "#0.00", 0, 0), "@@@@@", 0, 0) & "         " & Mid(locDsMotivo, 1, 32) & Space(32 - VB6Methods.Len6(Mid(locDsMotivo, 1, 32))) & "            " & Mid(LocCdSaqueFgts, 1, 2) & Space(2 - VB6Methods.Len6(Mid(LocCdSaqueFgts, 1, 2)))
		supImprimeLinha(str_Renamed, "")
		'espaço obs
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		str_Renamed = " "
		supImprimeLinha(str_Renamed, "")
		' Closes the header with the column-title line set once in ImpressaoTecnoformas, just
		' before the items section prints.
		supImprimeLinha(locCabecalho.Value, "")
	End Sub
	
	''' <summary>
	''' Prints a "continua ..." marker 112 spaces in (14*8), then a form feed to start a new page.
	''' </summary>
	Private Sub ImpressaoTecnoformasContinua()
        Dim str_Renamed As String
		str_Renamed = VB6Methods.String6(14 * 8, " ") & "continua ..."
		supImprimeLinha(str_Renamed, "")
		str_Renamed = CStr(VB6VariantMethods.Chr6(12S))
		supImprimeLinha(str_Renamed, "")
	End Sub
	
	''' <summary>
	''' The observation prints as two 75-character slices (characters 1–75 and 76–150) starting at
	''' column 57, so any text past 150 characters is not printed. It is then cleared, and a form
	''' feed ends this employee's page.
	''' </summary>
	Private Sub ImpressaoTecnoformasOBS()
        Dim str_Renamed As String
        str_Renamed = VB6Methods.String6(19 * 3, " ") & Mid(locobs.Value, 1, 75)
        supImprimeLinha(str_Renamed, "")
        str_Renamed = VB6Methods.String6(19 * 3, " ") & Mid(locobs.Value, 76, 75)
        supImprimeLinha(str_Renamed, "")
        locobs.Value = ""
        str_Renamed = CStr(VB6VariantMethods.Chr6(12S))
        supImprimeLinha(str_Renamed, "")
	End Sub
	
	''' <summary>
	''' Fills the page with blank lines, leaving 6 of the printer's remaining lines unused. For
	''' example, with 20 lines left it prints 14. With 6 or fewer left, the loop does not run.
	''' </summary>
	Private Sub ImpressaoTecnoformasRodape()
        Dim str_Renamed As String
		locFinal = glbLinhasRestantes - 6
		For locContador = 1 To locFinal
            str_Renamed = " "
            supImprimeLinha(str_Renamed, "")
		Next 
	End Sub
	
End Class
