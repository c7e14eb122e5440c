' Prints a termination-of-contract form as fixed-width text lines through
' modSUPRINT.supImprimeLinha. The form has a header with the employer, worker and contract data, a
' "- continua -" marker for page breaks, and an observation footer. The methods share class state:
' locQtLinhas counts page lines, locobs holds the observation text, and locInObs records that the
' footer was printed. modSULIB.glbSQL and modComum.glbParametro are reused as scratch text
' holders, so every value in them is overwritten before it is read again.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports LayoutsESocial
Imports GP.Comum.Filial
Imports SULibrary
Imports VBLibrary


Partial Public Class clrEmissaoRescisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Prints the form header up to the column titles of the amounts, then sets locQtLinhas to 30,
    ''' which is the line count the page starts from once this header is done.
    ''' </summary>
    Private Sub ImpressaoNormalCabecalho302()

        ' A form feed (character 12) is sent only when the page has not already been advanced, so
        ' the same page is not ejected twice.
        If Not modSUPRINT.glbSaltouPagina Then
            modSUPRINT.supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
        End If

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        ' Both titles fill 130 columns between the bars: 45 + 41 + 44 for the normal title, and 45
        ' + 55 + 30 when "(COMPLEMENTAR)" adds 14 characters for any locTpCalculo other than 1.
        If locTpCalculo = 1 Then
            modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(45, " ") & "TERMO DE RESCISÃO DE CONTRATO DE TRABALHO" & VB6Methods.String6(44, " ") & "|", "")
        Else
            modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(45, " ") & "TERMO DE RESCISÃO DE CONTRATO DE TRABALHO(COMPLEMENTAR)" & VB6Methods.String6(30, " ") & "|", "")
        End If

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("I D E N T I F I C A Ç Ã O  D O  E M P R E G A D O R", "<N>")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        ' The company name is padded to 63 columns, so a 20-character name gets 43 spaces to reach
        ' the closing bar.
        modSUPRINT.supImprimeLinha("| 01 CNPJ/CEI: " & Trim$(LocCGC.Value) & Space$(11) & " |02 Razão Social/Nome: " & LocNmEmpresa & Space$(63 - VB6Methods.Len6(LocNmEmpresa)) & "|", "")
        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        ' The padding counts at most the first 40 characters, so a 25-character address gets 15
        ' spaces and one with 40 or more gets none. The text itself is still printed whole.
        modSUPRINT.supImprimeLinha("| 03 Endereço(Logradouro, nº, andar, apartamento): " & locDsEnderecoFilial & Space$(40 - (VB6Methods.Len6(Mid(locDsEnderecoFilial, 1, 40)))) & " | 04 Bairro: " & locNmBairroFilial & Space$(26 - (VB6Methods.Len6(Mid(locNmBairroFilial, 1, 26)))) & "|", "")
        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        ' glbParametro briefly holds the tomador CNPJ/CEI for field 09. It is overwritten with the
        ' worker category before field 28.
        modComum.glbParametro = BuscaCNPJEntidadeTomador()

        ' The "0000000" mask zero-fills the CNAE to seven digits, so 123 prints as 0000123.
        modSUPRINT.supImprimeLinha("| 05 Município: " & LocNmCidade & Space$(21 - (VB6Methods.Len6(Mid(LocNmCidade, 1, 21)))) & " | 06 UF:" & locUF & Space$(2 - VB6Methods.Len6(locUF)) & " | 07 CEP:" & locCdCepFilial & "| 08 CNAE:" & VB6Methods.Format6(LocCNAE, "0000000", 0, 0) & " | 09 CNPJ/CEI Tomador/Obra: " & modComum.glbParametro & Space$(18 - VB6Methods.Len6(modComum.glbParametro)) & "|", "")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("I D E N T I F I C A Ç Ã O  D O  T R A B A L H A D O R", "<N>")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        ' The "@" mask right-aligns the PIS number in 11 columns.
        modSUPRINT.supImprimeLinha("| 10 PIS - PASEP: " & VB6Methods.Format6(SnpRelatorio("nrPis").Value, "@@@@@@@@@@@", 0, 0) & " | 11 Nome: " & SnpRelatorio("NmPessoa").Value & Space(90 - VB6Methods.Len6(SnpRelatorio("NmPessoa").Value)) & "|", "")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        ' This is called just before the worker-address lines, which print the LocDs...Pessoa
        ' fields.
        BuscaEnderecoPessoa()

        modSUPRINT.supImprimeLinha("| 12 Endereço(Logradouro, nº, andar, apartamento): " & LocDsEnderecoPessoa & Space$(40 - (VB6Methods.Len6(Mid(LocDsEnderecoPessoa, 1, 40)))) & " | 13 Bairro: " & LocDsBairroPessoa & Space$(26 - (VB6Methods.Len6(Mid(LocDsBairroPessoa, 1, 26)))) & "|", "")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("| 14 Município: " & LocDsCidadePessoa & Space$(26 - (VB6Methods.Len6(Mid(LocDsCidadePessoa, 1, 26)))) & "| 15 UF: " & LocSgUfPessoa & Space$(2 - VB6Methods.Len6(LocSgUfPessoa)) & "  | 16 CEP: " & CStr(LoccdCepPessoa) & "| 17 Carteira de Trabalho (nº/série/UF): " & SnpRelatorio("NrCarteiraProf").Value & "/" & SnpRelatorio("nrseriecarteiraprof").Value & "/" & SnpRelatorio("sgEstadoCarteira").Value & " ", "")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("| 18 CPF:           | 19 Data de Nascimento:  | 20 Nome da Mãe: " & Space(67) & "|", "")

        ' The mask turns 12345678901 into 123.456.789-01. The mother's name is cut to 70
        ' characters and padded to 80 columns.
        modSUPRINT.supImprimeLinha("|    " & VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0) & " |        " & SnpRelatorio("dtNascimento").Value & "       |    " & Mid(SnpRelatorio("nmMae").Value, 1, 70) & Space(80 - VB6Methods.Len6(Mid(SnpRelatorio("nmMae").Value, 1, 70))) & "|", "")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("D A D O S  D O  C O N T R A T O", "<N>")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("| 21 Remuneração para Fins Rescisórios | 22 Data de Admissão | 23 Data do Aviso Prévio | 24 Data de Afastamento" & Space(20) & "|", "")

        ' The salary is grouped and given two decimals, then right-aligned in 18 columns. A null
        ' notice date is replaced by 10 spaces so the later columns stay aligned.
        modSUPRINT.supImprimeLinha("| " & Space(18) & VB6Methods.Format6(VB6Methods.Format6(locSlrFixo, "###,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@@@", 0, 0) & " | " & SnpRelatorio("dtAdmissao").Value & Space(10) & "| " & If(IsNull(SnpRelatorio("dtAvisoPrevio").Value), Space(10), SnpRelatorio("dtAvisoPrevio").Value) & Space(14) & "| " & locdtRescisao & Space(32) & "|", "")

        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("| 25 Causa do Afastamento" & Space(27) & "| 26 Cód. Afastamento | 27 Pensão Alimentícia(%)  | 28 Categoria do Trabalhador|", "")

        ' The category text is cut to 27 characters to fit the width of field 28.
        modComum.glbParametro = Mid(BuscaCategoriaVinculo(SnpRelatorio("cdVinculoEmpregaticio").Value), 1, 27)

        ' A blank FGTS withdrawal code prints as "NÃO" in field 26. glbSQL is used here only as a
        ' text holder.
        If Trim(LocCdSaqueFgts) = "" Then
            modSULIB.glbSQL = "NÃO"
        Else
            modSULIB.glbSQL = LocCdSaqueFgts
        End If

        ' The pension percentage is formatted "#0.00" and then right-aligned in 5, so 5 prints as
        ' " 5.00".
        modSUPRINT.supImprimeLinha("| " & locDsMotivo & Space(50 - VB6Methods.Len6(locDsMotivo)) & "| " & Trim(modSULIB.glbSQL) & Space(3 - VB6Methods.Len6(Trim(modSULIB.glbSQL))) & Space(17) & "| " & Space(19) & VB6Methods.Format6(VB6Methods.Format6(locPcPensao, "#0.00", 0, 0), "@@@@@", 0, 0) & "% | " & modComum.glbParametro & Space(27 - VB6Methods.Len6(modComum.glbParametro)) & "|", "")
        modSUPRINT.supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")

        modSUPRINT.supImprimeLinha("D E S C R I Ç Ã O   D A S   V E R B A S   R E S C I S Ó R I A S", "<N>")

        ' The column header line stored in locCabecalho starts the list of amounts that follows.
        modSUPRINT.supImprimeLinha(locCabecalho.Value, "")

        locQtLinhas = 30

    End Sub

    ''' <summary>
    ''' Prints the continuation marker starting at column 120, followed by two blank lines. It adds
    ''' one to locQtLinhas.
    ''' </summary>
    Private Sub ImpressaoNormalContinua()

        modSUPRINT.supImprimeLinha(VB6Methods.String6(119, " ") & "- continua -", "")
        modSUPRINT.supImprimeLinha("", "")
        modSUPRINT.supImprimeLinha("", "")
        locQtLinhas += 1

    End Sub

    ''' <summary>
    ''' Produces exactly the same output and counter change as ImpressaoNormalContinua.
    ''' </summary>
    Private Sub ImpressaoNormalContinua302()

        modSUPRINT.supImprimeLinha(VB6Methods.String6(119, " ") & "- continua -", "")
        modSUPRINT.supImprimeLinha("", "")
        modSUPRINT.supImprimeLinha("", "")
        locQtLinhas += 1

    End Sub

    ''' <summary>
    ''' Prints the observation footer with locobs in two 75-character slices (characters 1–75 and
    ''' 76–150). Any text beyond 150 characters is not printed. It then empties locobs and sets
    ''' locInObs.
    ''' </summary>
    Private Sub ImpressaoNormalOBS()

        ' The CPF is formatted before the branch because the first line with bank data uses it.
        ' glbSQL is reused for the lotação text further down.
        modSULIB.glbSQL = VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0)


        ' When chkCC is 1, the footer also carries the matrícula, CPF, bank account, account type
        ' and lotação.
        If chkCC.Value = 1 Then
            ' A contract sequence below 10 gets one trailing space, so the CPF starts in the same
            ' column as it does for two-digit values.
            modSUPRINT.supImprimeLinha("OBSERVAÇÃO: " & Mid(locobs.Value, 1, 75) & " MATRÍCULA: " & VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & Trim(VB6Methods.Format6(SnpRelatorio("Sqcontrato").Value, "@@", 0, 0)) & If(SnpRelatorio("Sqcontrato").Value < 10, " ", "") & "  CPF: " & modSULIB.glbSQL, "")

            ' The agency number joined with the LeAgencia result is masked as "@@@@-@". The
            ' account number is right-aligned in 12 columns and its check digit in 2.
            modSUPRINT.supImprimeLinha("            " & Mid(locobs.Value, 76, 75) & " BANCO:" & VB6Methods.Format6(SnpRelatorio("NrBancoContaCorrente").Value, "000", 0, 0) & " AGÊNCIA:" & VB6Methods.Format6(SnpRelatorio("NrAgenciaContaCorrente").Value & LeAgencia(SnpRelatorio("NrBancoContaCorrente").Value, SnpRelatorio("NrAgenciaContaCorrente").Value), "@@@@-@", 0, 0) & " C.C.:" & Space(12 - VB6Methods.Len6(SnpRelatorio("NrContaCorrente").Value)) & SnpRelatorio("NrContaCorrente").Value & Space(2 - VB6Methods.Len6(SnpRelatorio("dgContaCorrente").Value)) & SnpRelatorio("dgContaCorrente").Value, "")
            ' The three-digit account type code is followed by its description from the
            ' TipoContaCorrente table.
            modSUPRINT.supImprimeLinha("            " & Space(75) & " TIPO CONTA: " & VB6Methods.Format6(SnpRelatorio("cdTipoContaCorrente").Value, "000", 0, 0) & " - " & modComum.BuscaDescricao("TipoContaCorrente", SnpRelatorio("cdTipoContaCorrente").Value, "cdTipoContaCorrente", "dsTipoContaCorrente", ""), "")

            ' The lotação code is edited with LocMascara and then joined to the lotação name.
            modSULIB.glbSQL = modSULIB.supEditaMascara(SnpRelatorio("cdLotacao").Value, LocMascara) & "-" & SnpRelatorio("nmLotacao").Value

            ' Text longer than 38 characters is right-aligned to end at column 132. The 7 is the
            ' width of " LOT.: ", so a 50-character text gets 75 spaces (75 + 7 + 50 = 132).
            ' Shorter text follows the 87-column indent, and 87 + 7 + 38 also reaches 132.
            If VB6Methods.Len6(modSULIB.glbSQL) > 38 Then
                modSUPRINT.supImprimeLinha(Space(132 - (VB6Methods.Len6(modSULIB.glbSQL) + 7)) & " LOT.: " & modSULIB.glbSQL, "")
            Else
                modSUPRINT.supImprimeLinha("            " & Space(75) & " LOT.: " & Mid(modSULIB.glbSQL, 1, 38), "")
            End If

            modSUPRINT.supImprimeLinha(VB6Methods.String6(132, "_"), "")
        Else
            modSUPRINT.supImprimeLinha("OBSERVAÇÃO: " & Mid(locobs.Value, 1, 75), "")
            modSUPRINT.supImprimeLinha("            " & Mid(locobs.Value, 76, 75), "")

            ' Without bank data, the footer ends with a rule sent with "<CR>" followed by a
            ' 132-space line.
            modSUPRINT.supImprimeLinha(VB6Methods.String6(132, "_"), "<CR>")
            modSUPRINT.supImprimeLinha(Space(132), "")
        End If

        locobs.Value = ""
        locInObs = True

    End Sub


    ''' <summary>
    ''' Matches ImpressaoNormalOBS line for line, including clearing locobs and setting locInObs.
    ''' </summary>
    Private Sub ImpressaoNormalOBS302()

        modSULIB.glbSQL = VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0)


        If chkCC.Value = 1 Then

            modSUPRINT.supImprimeLinha("OBSERVAÇÃO: " & Mid(locobs.Value, 1, 75) & " MATRÍCULA: " & VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & Trim(VB6Methods.Format6(SnpRelatorio("Sqcontrato").Value, "@@", 0, 0)) & If(SnpRelatorio("Sqcontrato").Value < 10, " ", "") & "  CPF: " & modSULIB.glbSQL, "")

            modSUPRINT.supImprimeLinha("            " & Mid(locobs.Value, 76, 75) & " BANCO:" & VB6Methods.Format6(SnpRelatorio("NrBancoContaCorrente").Value, "000", 0, 0) & " AGÊNCIA:" & VB6Methods.Format6(SnpRelatorio("NrAgenciaContaCorrente").Value & LeAgencia(SnpRelatorio("NrBancoContaCorrente").Value, SnpRelatorio("NrAgenciaContaCorrente").Value), "@@@@-@", 0, 0) & " C.C.:" & Space(12 - VB6Methods.Len6(SnpRelatorio("NrContaCorrente").Value)) & SnpRelatorio("NrContaCorrente").Value & Space(2 - VB6Methods.Len6(SnpRelatorio("dgContaCorrente").Value)) & SnpRelatorio("dgContaCorrente").Value, "")
            modSUPRINT.supImprimeLinha("            " & Space(75) & " TIPO CONTA: " & VB6Methods.Format6(SnpRelatorio("cdTipoContaCorrente").Value, "000", 0, 0) & " - " & modComum.BuscaDescricao("TipoContaCorrente", SnpRelatorio("cdTipoContaCorrente").Value, "cdTipoContaCorrente", "dsTipoContaCorrente", ""), "")

            modSULIB.glbSQL = modSULIB.supEditaMascara(SnpRelatorio("cdLotacao").Value, LocMascara) & "-" & SnpRelatorio("nmLotacao").Value

            If VB6Methods.Len6(modSULIB.glbSQL) > 38 Then
                modSUPRINT.supImprimeLinha(Space(132 - (VB6Methods.Len6(modSULIB.glbSQL) + 7)) & " LOT.: " & modSULIB.glbSQL, "")
            Else
                modSUPRINT.supImprimeLinha("            " & Space(75) & " LOT.: " & Mid(modSULIB.glbSQL, 1, 38), "")
            End If

            modSUPRINT.supImprimeLinha(VB6Methods.String6(132, "_"), "")

        Else
            modSUPRINT.supImprimeLinha("OBSERVAÇÃO: " & Mid(locobs.Value, 1, 75), "")
            modSUPRINT.supImprimeLinha("            " & Mid(locobs.Value, 76, 75), "")

            modSUPRINT.supImprimeLinha(VB6Methods.String6(132, "_"), "<CR>")
            modSUPRINT.supImprimeLinha(Space(132), "")

        End If

        locobs.Value = ""
        locInObs = True


    End Sub

End Class
