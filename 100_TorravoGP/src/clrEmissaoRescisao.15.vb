' Prints one page of an employment termination form as fixed-column text, sending each row to
' SULib.supImprimeLinha. ImpressaoTilibraCabecalho writes the page head from form fields and the
' current SnpRelatorio record. When chkImprimeCarimbo is 1 it also adds a company stamp starting
' at column 89. ImpressaoTilibraRodape pads the page with blank lines until seven remain.
' ImpressaoTilibraContinua and ImpressaoTilibraOBS each finish a page with a form feed, character
' 12; ImpressaoTilibraOBS first prints the observation text and clears it.
Imports System.Math
Imports SULibrary
Imports VBLibrary
Imports VB6 = VBLibrary.VB6Methods
Imports VB6S = VBLibrary.VB6StringMethods
Imports VB6F = VBLibrary.VB6FileMethods
Imports VB6C = VBLibrary.VB6ConvertMethods
Imports VB6I = VBLibrary.VB6InteractionMethods
Imports VB6DT = VBLibrary.VB6DateTimeMethods
Imports VB6V = VBLibrary.VB6VariantMethods
Imports VB6VA = VBLibrary.VB6VariantMethods.VB6VariantArrayMethods
Imports SULib = SULibrary.modSUPRINT
Partial Public Class clrEmissaoRescisao
    Inherits SUControlador
#Region " rotinas  IMPRESSÃO "
    ''' <summary>
    ''' Six blank rows form the top margin. Most fields are fitted with Mid(x, 1, n) &amp; Space(n -
    ''' Len6(Mid(x, 1, n))), which cuts or pads to exactly n characters: "ABC" with n = 9 becomes
    ''' "ABC" plus six spaces, and longer text is cut, so the Space count never goes below zero.
    ''' </summary>
    Private Sub ImpressaoTilibraCabecalho()
        Dim supImprime As String
        supImprime = " "
        SULib.supImprimeLinha(supImprime)

        supImprime = " "
        SULib.supImprimeLinha(supImprime)

        supImprime = " "
        SULib.supImprimeLinha(supImprime)

        supImprime = " "
        SULib.supImprimeLinha(supImprime)

        supImprime = " "
        SULib.supImprimeLinha(supImprime)

        supImprime = " "
        SULib.supImprimeLinha(supImprime)

        ' 88 spaces put the stamp text at column 89. The unstamped branches print a blank row
        ' instead, so both layouts keep the same row count and the rows below stay aligned.
        If Me.chkImprimeCarimbo.Value = 1 Then
            supImprime = VB6.String6(88, " ") & Mid(Me.LocCGC.Value, 1, 36) & Space(36 - VB6.Len6((Mid(Me.LocCGC.Value, 1, 36))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        Else
            supImprime = " "
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        End If

        If Me.chkImprimeCarimbo.Value = 1 Then
            supImprime = VB6.String6(88, " ") & Me.LocNmEmpresa
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        Else
            supImprime = " "
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        End If

        If Me.chkImprimeCarimbo.Value = 1 Then
            ' Both branches print the same company name (69 wide) and FGTS account (14 wide). The
            ' stamped branch passes "<CR>" and then prints a stamp address row; the other passes
            ' "" and prints no extra row.
            supImprime = "  " & Mid(Me.LocNmEmpresa, 1, 69) & Space(69 - VB6.Len6((Mid(Me.LocNmEmpresa, 1, 69)))) & Mid(Me.locNrContaFgts, 1, 14) & Space(14 - VB6.Len6((Mid(Me.locNrContaFgts, 1, 14))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime, "<CR>")

            supImprime = VB6.String6(88, " ") & Me.locDsEnderecoFilial
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        Else
            supImprime = "  " & Mid(Me.LocNmEmpresa, 1, 69) & Space(69 - VB6.Len6((Mid(Me.LocNmEmpresa, 1, 69)))) & Mid(Me.locNrContaFgts, 1, 14) & Space(14 - VB6.Len6((Mid(Me.locNrContaFgts, 1, 14))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime, "")
        End If

        If Me.chkImprimeCarimbo.Value = 1 Then
            supImprime = VB6.String6(88, " ") & Mid(Me.locNmBairroFilial, 1, 26) & Space(26 - VB6.Len6((Mid(Me.locNmBairroFilial, 1, 26)))) & Mid(Me.locCdCepFilial, 1, 9) & Space(9 - VB6.Len6((Mid(Me.locCdCepFilial, 1, 9))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        Else
            supImprime = " "
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        End If

        If Me.chkImprimeCarimbo.Value = 1 Then
            ' The branch address is 83 wide. With the stamp, "<CR>" is passed again and the
            ' stamp's city (26) and state (2) row follows.
            supImprime = "  " & Mid(Me.locDsEnderecoFilial, 1, 83) & Space(83 - VB6.Len6((Mid(Me.locDsEnderecoFilial, 1, 83))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime, "<CR>")

            supImprime = VB6.String6(88, " ") & Mid(Me.LocNmCidade, 1, 26) & Space(26 - VB6.Len6((Mid(Me.LocNmCidade, 1, 26)))) & Mid(Me.locUF, 1, 2) & Space(2 - VB6.Len6((Mid(Me.locUF, 1, 2))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        Else
            supImprime = "  " & Mid(Me.locDsEnderecoFilial, 1, 83) & Space(83 - VB6.Len6((Mid(Me.locDsEnderecoFilial, 1, 83))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        End If

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        ' The row holds CEP 20, district 27, city 28 and state 2 characters wide.
        supImprime = "  " & Mid(Me.locCdCepFilial, 1, 20) & Space(20 - VB6.Len6((Mid(Me.locCdCepFilial, 1, 20)))) & Mid(Me.locNmBairroFilial, 1, 27) & Space(27 - VB6.Len6((Mid(Me.locNmBairroFilial, 1, 27)))) & Mid(Me.LocNmCidade, 1, 28) & Space(28 - VB6.Len6((Mid(Me.LocNmCidade, 1, 28)))) & Mid(Me.locUF, 1, 2) & Space(2 - VB6.Len6((Mid(Me.locUF, 1, 2))))
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        ' A single space in InOpcaoFgts selects the non-optant case: the bank shows "NÃO OPTANTE"
        ' and the agency is blank. Otherwise LeBanco and LeituraAgencia look both names up from
        ' the record's bank and agency numbers. Either way the names are stored in LocnmBanco and
        ' locNmAgencia before the shared row layout prints them.
        If Me.SnpRelatorio("InOpcaoFgts").Value = " " Then
            Me.LocnmBanco.Value = "NÃO OPTANTE"
            Me.locNmAgencia.Value = " "

            supImprime = "  " & Mid(Me.LocnmBanco.Value, 1, 33) & Space(33 - VB6.Len6((Mid(Me.LocnmBanco.Value, 1, 33)))) & Mid(Me.locNmAgencia.Value, 1, 43) & Space(43 - VB6.Len6((Mid(Me.locNmAgencia.Value, 1, 43)))) & Mid(Me.SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4) & Space(4 - VB6.Len6((Mid(Me.SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4)))) & "/" & Mid(Me.locDgAgencia, 1, 1) & Space(1 - VB6.Len6((Mid(Me.locDgAgencia, 1, 1))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        Else
            Me.LocnmBanco.Value = LeBanco(Me.SnpRelatorio("nrBancoContaFgts").Value)
            Me.locNmAgencia.Value = LeituraAgencia(Me.SnpRelatorio("nrBancoContaFgts").Value, Me.SnpRelatorio("nrAgenciaContaFgts").Value)

            supImprime = "  " & Mid(Me.LocnmBanco.Value, 1, 33) & Space(33 - VB6.Len6((Mid(Me.LocnmBanco.Value, 1, 33)))) & Mid(Me.locNmAgencia.Value, 1, 43) & Space(43 - VB6.Len6((Mid(Me.locNmAgencia.Value, 1, 43)))) & Mid(Me.SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4) & Space(4 - VB6.Len6((Mid(Me.SnpRelatorio("nrAgenciaContaFgts").Value, 1, 4)))) & "/" & Mid(Me.locDgAgencia, 1, 1) & Space(1 - VB6.Len6((Mid(Me.locDgAgencia, 1, 1))))
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)
        End If

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        ' The row holds the employee name 87, work card number 13, series 5 and issuing state 2
        ' characters wide.
        supImprime = "  " & Mid(Me.SnpRelatorio("NmPessoa").Value, 1, 87) & Space(87 - VB6.Len6((Mid(Me.SnpRelatorio("NmPessoa").Value, 1, 87)))) & Mid(Me.SnpRelatorio("NrCarteiraProf").Value, 1, 13) & Space(13 - VB6.Len6((Mid(Me.SnpRelatorio("NrCarteiraProf").Value, 1, 13)))) & Mid(Me.SnpRelatorio("nrseriecarteiraprof").Value, 1, 5) & Space(5 - VB6.Len6((Mid(Me.SnpRelatorio("nrseriecarteiraprof").Value, 1, 5)))) & Mid(Me.SnpRelatorio("sgEstadoCarteira").Value, 1, 2) & Space(2 - VB6.Len6((Mid(Me.SnpRelatorio("sgEstadoCarteira").Value, 1, 2))))
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        ' The PIS is shaped by an 11-character "@" mask, but the gap after it is 35 minus the raw
        ' PIS length. An 11-digit PIS therefore gets 24 spaces. The three dates print as
        ' dd/mm/yyyy, separated by eight spaces.
        supImprime = "   " & VB6.Format6(Me.SnpRelatorio("nrPis").Value, "@@@@@@@@@@@", 0, 0) & Space(35 - VB6.Len6((Me.SnpRelatorio("nrPis").Value))) & Mid(Me.SnpRelatorio("NrContaFgts").Value, 1, 25) & Space(25 - VB6.Len6((Mid(Me.SnpRelatorio("NrContaFgts").Value, 1, 25)))) & VB6.Format6(Me.SnpRelatorio("dtNascimento").Value, "dd/mm/yyyy", 0, 0) & "        " & VB6.Format6(Me.SnpRelatorio("DtOpcaoFgts").Value, "dd/mm/yyyy", 0, 0) & "        " & VB6.Format6(Me.LocDtEmissaoTermo, "dd/mm/yyyy", 0, 0) & Space(10 - VB6.Len6((Me.LocDtEmissaoTermo)))
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        ' The salary is first formatted with thousand separators, then right-aligned in 18
        ' characters by the "@" mask. The notice-date gap comes from locLenDtAviso, not from the
        ' printed date. The pension percentage is right-aligned in 5, the reason in 32 and the
        ' withdrawal code in 2.
        supImprime = "  " & VB6.Format6(VB6.Format6(Me.locSlrFixo, "###,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@@@", 0, 0) & "                  " & VB6.Format6(Me.SnpRelatorio("dtAvisoPrevio").Value, "dd/mm/yyyy", 0, 0) & Space(10 - Me.locLenDtAviso) & "        " & VB6.Format6(VB6.Format6(Me.locPcPensao, "#0.00", 0, 0), "@@@@@", 0, 0) & "         " & Mid(Me.locDsMotivo, 1, 32) & Space(32 - VB6.Len6((Mid(Me.locDsMotivo, 1, 32)))) & "            " & Mid(Me.LocCdSaqueFgts, 1, 2) & Space(2 - VB6.Len6((Mid(Me.LocCdSaqueFgts, 1, 2))))
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = " "
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        'CABEÇALHO PRONTO ATÉ AQUI

        SULibrary.modSUPRINT.supImprimeLinha(Me.locCabecalho.Value)
    End Sub

    ''' <summary>
    ''' "continua ..." starts at column 113, then character 12 ejects the page.
    ''' </summary>
    Private Sub ImpressaoTilibraContinua()
        Dim supImprime As String
        supImprime = VB6.String6(112, " ") & "continua ..."
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = VB6V.Chr6(12S)
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)
    End Sub

    ''' <summary>
    ''' Two rows, indented 57, print characters 1 to 75 and 76 to 150 of locobs; anything past 150
    ''' is not printed. The text is cleared so a later page does not repeat it, then character 12
    ''' ejects the page.
    ''' </summary>
    Private Sub ImpressaoTilibraOBS()
        Dim supImprime As String
        supImprime = VB6.String6(57, " ") & Mid(Me.locobs.Value, 1, 75) '/* obs - LINHA 53 ate 57                  - nrlinha 1 */
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        supImprime = VB6.String6(57, " ") & Mid(Me.locobs.Value, 76, 75) '/* obs - LINHA 53 ate 57                  - nrlinha 1 */
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        Me.locobs.Value = ""

        supImprime = VB6V.Chr6(12S)
        SULibrary.modSUPRINT.supImprimeLinha(supImprime)
    End Sub
    ''' <summary>
    ''' locFinal = glbLinhasRestantes - 7. With 20 rows left, 13 blank rows are printed and 7
    ''' remain. With 7 or fewer left, the loop does not run. locFinal and locContador are not
    ''' declared in this method, so their values stay set after it returns.
    ''' </summary>
    Private Sub ImpressaoTilibraRodape()
        Dim supImprime As String
        locFinal = SULibrary.modSUPRINT.glbLinhasRestantes - 7

        For locContador = 1 To locFinal
            supImprime = " "
            SULibrary.modSUPRINT.supImprimeLinha(supImprime)

        Next
    End Sub


#End Region

End Class
