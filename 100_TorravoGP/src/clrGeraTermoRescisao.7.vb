' Prints the termination settlement receipt ("Termo de Quitação") as fixed-width text rows, each
' passed to supImprimeLinha in order from top to bottom. The employer, contract and pension values
' come from class-level state such as LocCGC, LocNmEmpresa, locdtRescisao, locCdMotivo,
' locDsMotivo, locPerPensaoAlimenticiaFGTS and locTpCalculo. The worker's data comes from the
' current record of SnpRelatorio. Those values are expected to be loaded before the call. The net
' amount is worked out only on demand, by funCalculaLiquidoRescisao, and stored back into
' glfValorLiquido.
Imports GP.Dominio
Imports VB = Microsoft.VisualBasic

Partial Public Class clrGeraTermoRescisao
    Inherits SULibrary.SUControlador

    'Relatorio

    'Geral

    Private Sub ImpressaoNormalQuitacao()

        Dim linha As String
        Dim contador As Short
        Dim lnCategVinculo As String
        Dim locQtLinhas As Short

        lnCategVinculo = ""

        ' The net value is recalculated only when the stored text is exactly "0". The result stays
        ' in glfValorLiquido, so later calls reuse it.
        If glfValorLiquido = "0" Then
            glfValorLiquido = funCalculaLiquidoRescisao()
        End If

        ' A locTpCalculo of 1 prints the standard title; any other value prints the complementary
        ' one. Both titles fill 130 inner columns: 39 + 53 title characters + 38 = 130, and 26 +
        ' 77 + 27 = 130.
        If locTpCalculo = 1 Then
            linha = "|" & VBLibrary.VB6Methods.String6(39, " ") & "TERMO DE QUITAÇÃO DE RESCISÃO DE CONTRATO DE TRABALHO" & VBLibrary.VB6Methods.String6(38, " ") & "|"
            SULibrary.modSUPRINT.supImprimeLinha(linha, "")
        Else
            linha = "|" & VBLibrary.VB6Methods.String6(26, " ") & "TERMO DE QUITAÇÃO DE RESCISAO DE CONTRATO DE TRABALHO - Rescisão Complementar" & VBLibrary.VB6Methods.String6(27, " ") & "|"
            SULibrary.modSUPRINT.supImprimeLinha(linha, "")
        End If

        ' Every separator is 130 underscores between two pipes, 132 characters wide, and the
        ' padded data rows are sized to line up with it.
        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")
        linha = " EMPREGADOR"
        ' Section headings pass the tag "<N>" to supImprimeLinha, while frame and data rows pass
        ' an empty string.
        SULibrary.modSUPRINT.supImprimeLinha(linha, "<N>")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' Only the company name is padded, to 74 characters, so the row width also depends on the
        ' length of the trimmed CNPJ/CEI. Space is given a negative count, and raises an error, if
        ' the name is longer than 74.
        linha = "| 01 CNPJ/CEI: " & VB.Trim(LocCGC.Value) & " |" & "02 Razão Social/Nome: " & LocNmEmpresa & Space(74 - VBLibrary.VB6Methods.Len6(LocNmEmpresa)) & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")
        linha = " TRABALHADOR"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "<N>")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The eleven "@" placeholders right-align the PIS in 11 columns. The worker's name is
        ' padded to 90 characters.
        linha = "| 10 PIS/PASEP: " & VBLibrary.VB6Methods.Format6(SnpRelatorio("nrPis").Value, "@@@@@@@@@@@", 0, 0) & "   | 11 Nome: " & SnpRelatorio("NmPessoa").Value & VB.Space(90 - VBLibrary.VB6Methods.Len6(SnpRelatorio("NmPessoa").Value)) & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The shared field locSgEstadoCarteira is overwritten with "number/series/UF" and padded
        ' to 17 characters so the CPF column stays in place.
        locSgEstadoCarteira = CStr(SnpRelatorio("NrCarteiraProf").Value & "/" & SnpRelatorio("nrseriecarteiraprof").Value & "/" & SnpRelatorio("sgEstadoCarteira").Value)
        locSgEstadoCarteira = locSgEstadoCarteira & Space(17 - VBLibrary.VB6Methods.Len6(locSgEstadoCarteira))

        ' The escaped dots and dash in the mask are printed literally, so 12345678901 prints as
        ' 123.456.789-01. The birth date is printed in whatever string form the record gives it.
        linha = "| 17 Carteira de Trabalho (nº/série/UF): " & locSgEstadoCarteira & "| 18 CPF: " & VBLibrary.VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0) & Space(10) & "| 19 Data de Nascimento: " & SnpRelatorio("DtNascimento").Value & Space(4) & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The mother's name is padded to 60 characters, then 53 more spaces close the row at the
        ' frame width.
        linha = "| 20 Nome da Mãe: " & SnpRelatorio("nmMae").Value & VB.Space(60 - VBLibrary.VB6Methods.Len6(SnpRelatorio("nmMae").Value)) & Space(53) & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")
        linha = " CONTRATO"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "<N>")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "| 22 Causa do Afastamento  " & Space(103) & " |"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The reason text is cut to 129 characters before padding, so the Space count can never go
        ' negative; anything beyond that length is not printed.
        linha = "| " & VB.Mid(locDsMotivo, 1, 129) & VB.Space(129 - VBLibrary.VB6Methods.Len6(VB.Mid(locDsMotivo, 1, 129))) & "| "
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "| 24 Data de Admissão | 25 Data do Aviso Prévio | 26 Data de Afastamento | 27 Cód. Afastamento   | 29 Pensão Alimentícia(%) (FGTS) |"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The reason code is trimmed and padded to 3 columns. The pension percentage goes through
        ' CDbl, so it must hold a number. It is then formatted with two decimals and right-aligned
        ' in 7 columns; for example, 12.5 becomes "12.50" and then "  12.50".
        linha = "| " & SnpRelatorio("dtAdmissao").Value & VB.Space(10) & "|| " & locdtRescisao & VB.Space(13) & "| " & Trim(locCdMotivo) & VB.Space(3 - VBLibrary.VB6Methods.Len6(VB.Trim(locCdMotivo))) & VB.Space(19) & "|" & VB.Space(24) & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(CDbl(locPerPensaoAlimenticiaFGTS), "###0.00", 0, 0), "@@@@@@@", 0, 0) & "% " & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")


        linha = "| 30 Categoria do Trabalhador " & Space(100) & " |"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The category description from BuscaCategoriaVinculo is cut to 27 characters, so padding
        ' it to 129 always leaves a non-negative count.
        lnCategVinculo = VB.Mid(BuscaCategoriaVinculo(SnpRelatorio("cdVinculoEmpregaticio").Value), 1, 27)
        linha = "| " & lnCategVinculo & Space(129 - VBLibrary.VB6Methods.Len6(lnCategVinculo)) & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|" & VBLibrary.VB6Methods.String6(130, "_") & "|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""

        SULibrary.modSUPRINT.supImprimeLinha(linha, "")
        ' This fixed paragraph states that no assistance is owed for the termination; its four
        ' rows are printed without the frame pipes.
        linha = " Foi realizada a rescisão do contrato de trabalho do trabalhador acima qualificado, nos termos do artigo n.° 477 da Consolidação das "
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " Leis do Trabalho(CLT). A assistência à rescisão prevista no § 1° do art. n.° 477 da CLT não é devida, tendo em vista a duração do "
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " contrato de trabalho não ser superior a um ano de serviço e não existir previsão de assistência à rescisão contratual em Acordo ou "
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " Convenção Coletiva de Trabalho da categoria a qual pertence o trabalhador."
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")
        linha = " No dia ___/___/_____ foi realizado, nos termos do art. 23 da Instrução Normativa/SRT n.° 15/2010, o efetivo pagamento das verbas"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The net value is placed in the sentence exactly as held in glfValorLiquido, and this row
        ' is not padded to the frame width.
        linha = " rescisórias especificadas no corpo do TRCT, no valor líquido de R$ " & glfValorLiquido & ", o qual, devidamente rubricado pelas partes, é parte "
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " integrante do presente Termo de Quitação."
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The place and date are left as blanks to be filled in by hand.
        linha = " ___________________/____, ____ de ________________________ de _______. "
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' These empty rows leave vertical space above the employer's signature line.
        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " ______________________________________________________________"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " 150 Assinatura do Empregador ou Preposto"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The worker's and legal guardian's signature lines sit side by side on one row, and their
        ' captions follow in matching columns.
        linha = " ______________________________________________________________    ______________________________________________________________"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " 151 Assinatura do Trabalhador                                     152 Assinatura do Responsável Legal do Trabalhador  "
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' These eight empty rows separate the signatures from the information box below.
        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = ""
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " __________________________________________________________________________________________________________________________________"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The box for notes to CAIXA is a single framed row between two underscore rules.
        linha = "| 156 Informações à CAIXA:                                                                                                         |"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " __________________________________________________________________________________________________________________________________"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = " __________________________________________________________________________________________________________________________________"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        ' The closing notice box is centred text inside pipes. It is sealed by the underscore row
        ' with pipes printed last.
        linha = "|                                       A ASSISTÊNCIA NO ATO DA RESCISÃO CONTRATUAL É GRATUITA.                                    |"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|    Pode o trabalhador iniciar ação judicial quanto aos créditos resultantes das relações de trabalho até o limite de dois anos   |"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|                      após a extinção do contrato de trabalho (Inc. XXIX, Art. 7° da Constituição Federal/1988.)                  |"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

        linha = "|__________________________________________________________________________________________________________________________________|"
        SULibrary.modSUPRINT.supImprimeLinha(linha, "")

    End Sub

End Class
