' Prints the header of the employment contract termination form as fixed-width text through
' supImprimeLinha. It covers the employer and worker identification boxes, the contract data, the
' union row, and the titles that open the severance items section. Values come from class fields,
' the current record of SnpRelatorio, and the lookups BuscaCNPJEntidadeTomador,
' BuscaEnderecoPessoa, BuscaCategoriaVinculo and BuscaDescricao. Boxed rows pad each value with
' Space(n - length) so their bars line up under the 132-character rules. The method ends by
' setting locQtLinhas to 30.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.FileIO
Imports Torravo.GP.modComum

Partial Public Class clrGeraTermoRescisao

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reads SnpRelatorio without moving it, so the caller must have it positioned on the worker's
    ''' record. It reuses the shared glbParametro and glbSQL as scratch text, overwriting whatever
    ''' they held before.
    ''' </summary>
    Private Sub ImpressaoNormalCabecalho()
        Dim dsSindicato As String
        Dim sMsg As String

        dsSindicato = ""

        'Função para mandar de pagina
        If Not glbSaltouPagina Then
            ' Character 12 is a form feed. It is sent only when glbSaltouPagina is false, so a
            ' page the caller has already advanced is not broken again.
            sMsg = VB6VariantMethods.Chr6(12S)
            supImprimeLinha(sMsg, "")
        End If

        ' The rule is one space, 130 underscores and one space, which is 132 characters and
        ' matches the width of the boxed rows below.
        sMsg = " " & VB6Methods.String6(130, "_") & " "
        supImprimeLinha(sMsg, "")

        ' Any locTpCalculo other than 1 prints the complementary title. Both titles are centred in
        ' 132 columns: 1+45+41+44+1 for the normal one, and 1+32+65+33+1 for the complementary
        ' one.
        If locTpCalculo = 1 Then
            sMsg = "|" & VB6Methods.String6(45, " ") & "TERMO DE RESCISÃO DO CONTRATO DE TRABALHO" & VB6Methods.String6(44, " ") & "|"
            supImprimeLinha(sMsg, "")
        Else
            sMsg = "|" & VB6Methods.String6(32, " ") & "TERMO DE RESCISAO DO CONTRATO DE TRABALHO - Rescisão Complementar" & VB6Methods.String6(33, " ") & "|"
            supImprimeLinha(sMsg, "")
        End If

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = " I D E N T I F I C A Ç Ã O  D O  E M P R E G A D O R"
        ' Section titles pass "<N>" as the second argument to supImprimeLinha, while boxed rows
        ' and rules pass an empty string.
        supImprimeLinha(sMsg, "<N>")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 01 CNPJ/CEI: " & Space(18) & " | 02 Razão Social/Nome: " & Space(73) & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| " & Trim(LocCGC.Value) & Space(14) & "| " & LocNmEmpresa & Space(95 - VB6Methods.Len6(LocNmEmpresa)) & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 03 Endereço(Logradouro, nº, andar, apartamento): " & Space(40) & " | 04 Bairro: " & Space(26) & "|"
        supImprimeLinha(sMsg, "")

        'Chamado 7107
        sMsg = "| " & Mid(locDsEnderecoFilial, 1, 40) & Space(90 - VB6Methods.Len6(Mid(locDsEnderecoFilial, 1, 40))) & "| " & Mid(locNmBairroFilial, 1, 26) & Space(37 - VB6Methods.Len6(Mid(locNmBairroFilial, 1, 26))) & "|"
        ' The row just built cuts the address to 40 characters and the district to 26, so the
        ' padding never drops below 50 and 11 spaces. For example, a 12-character address gets 78
        ' spaces.
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")


        ' glbParametro holds the tomador CNPJ/CEI text only until the category lookup further down
        ' overwrites it.
        glbParametro = BuscaCNPJEntidadeTomador()
        sMsg = "| 05 Município: " & Space(21) & " | 06 UF:" & Space(2) & " | 07 CEP:" & Space(9) & "| 08 CNAE:" & Space(7) & " | 09 CNPJ/CEI Tomador/Obra: " & Space(18) & "|"
        supImprimeLinha(sMsg, "")

        'Chamado 7107
        sMsg = "| " & Mid(LocNmCidade, 1, 26) & Space(36 - VB6Methods.Len6(Mid(LocNmCidade, 1, 26))) & "| " & locUF & Space(9 - VB6Methods.Len6(locUF)) & "| " & locCdCepFilial & Space(16 - VB6Methods.Len6(VB6Methods.Format6(locCdCepFilial, "00000-000", 0, 0))) & "| " & VB6Methods.Format6(LocCNAE, "0000000", 0, 0) & Space(16 - VB6Methods.Len6(VB6Methods.Format6(LocCNAE, "0000000", 0, 0))) & "| " & glbParametro & Space(44 - VB6Methods.Len6(glbParametro)) & "|"
        ' The CEP padding is sized from the 9-character "00000-000" form, always giving 7 spaces,
        ' but the raw locCdCepFilial value is what gets printed. The CNAE is zero-filled to 7
        ' digits and followed by 9 spaces.
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")


        'Trabalhador
        sMsg = " I D E N T I F I C A Ç Ã O  D O  T R A B A L H A D O R"
        supImprimeLinha(sMsg, "<N>")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 10 PIS/PASEP: " & Space(11) & "   | 11 Nome: " & Space(90) & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| " & SnpRelatorio("nrPis").Value & Space(28 - VB6Methods.Len6(VB6Methods.Format6(SnpRelatorio("nrPis").Value, "@@@@@@@@@@@", 0, 0))) & "| " & SnpRelatorio("NmPessoa").Value & Space(99 - VB6Methods.Len6(SnpRelatorio("NmPessoa").Value)) & "|"
        ' The PIS padding is taken from its 11-character "@" formatted length, so an 11-digit PIS
        ' is followed by 17 spaces.
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        ' Runs just before the worker address rows are built.
        BuscaEnderecoPessoa()

        sMsg = "| 12 Endereço(Logradouro, nº, andar, apartamento): " & Space(40) & " | 13 Bairro: " & Space(26) & "|"
        supImprimeLinha(sMsg, "")

        'Chamado 7107
        sMsg = "| " & Mid(LocDsEnderecoPessoa, 1, 40) & Space(90 - VB6Methods.Len6(Mid(LocDsEnderecoPessoa, 1, 40))) & "| " & Mid(LocDsBairroPessoa, 1, 26) & Space(37 - VB6Methods.Len6(Mid(LocDsBairroPessoa, 1, 26))) & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        glbSQL = SnpRelatorio("NrCarteiraProf").Value & "/" & SnpRelatorio("nrseriecarteiraprof").Value & "/" & SnpRelatorio("sgEstadoCarteira").Value
        ' The CTPS number, series and UF are joined with slashes and padded to at least 17
        ' characters. For example, "12345/001/SP" (12 characters) gets 5 spaces, and the row then
        ' adds Space(39 - 17) = 22 more.
        glbSQL = glbSQL + Space(17 - VB6Methods.Len6(glbSQL))

        sMsg = "| 14 Município: " & Space(18) & "| 15 UF: " & Space(2) & " | 16 CEP: " & Space(9) & "| 17 CTPS (nº, série, UF):               | 18 CPF: " & Space(15) & "|"
        supImprimeLinha(sMsg, "")

        'Chamado 7107
        sMsg = "| " & Mid(LocDsCidadePessoa, 1, 26) & Space(32 - VB6Methods.Len6(Mid(LocDsCidadePessoa, 1, 26))) & "| " & LocSgUfPessoa & Space(10 - VB6Methods.Len6(LocSgUfPessoa)) & "| " & LoccdCepPessoa & Space(18 - VB6Methods.Len6(VB6Methods.Format6(LoccdCepPessoa, "00000-000", 0, 0))) & "| " & glbSQL & Space(39 - VB6Methods.Len6(glbSQL)) & "| " & VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0) & Space(9) & "|"
        ' The CPF is printed through the mask 000.000.000-00, followed by a fixed 9 spaces.
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 19 Data de Nascimento: " & Space(30) & "| 20 Nome da Mãe: " & Space(58) & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| " & SnpRelatorio("DtNascimento").Value & Space(43) & "| " & SnpRelatorio("nmMae").Value & Space(60 - VB6Methods.Len6(SnpRelatorio("nmMae").Value)) & Space(14) & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        ' The three contract texts are all 62 characters long, so Space(67) lines them up the same
        ' way. Any other locCdTipoContrato leaves glbSQL holding the CTPS text built above.
        If locCdTipoContrato = 0 Then
            glbSQL = "Prazo Indeterminado                                           "
        ElseIf locCdTipoContrato = 1 Then
            glbSQL = "Prazo Determinado COM Direito Recíproco de Rescisão Antecipada"
        ElseIf locCdTipoContrato = 2 Then
            glbSQL = "Prazo Determinado SEM Direito Recíproco de Rescisão Antecipada"
        End If

        sMsg = " D A D O S  D O  C O N T R A T O"
        supImprimeLinha(sMsg, "<N>")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 21 Tipo de Contrato " & Space(108) & " |"
        supImprimeLinha(sMsg, "")

        sMsg = "| " & glbSQL & Space(67) & "| "
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 22 Causa do Afastamento  " & Space(103) & " |"
        supImprimeLinha(sMsg, "")

        sMsg = "| " & locDsMotivo & Space(128 - VB6Methods.Len6(locDsMotivo)) + " |"
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 23 Remuneração Mês Ant.            | 24 Data de Admissão | 25 Data do Aviso Prévio | 26 Data de Afastamento | 27 Cód. Afastamento|"
        supImprimeLinha(sMsg, "")

        ' The salary gets thousands separators and is then right-aligned in 18 characters by the
        ' "@" mask. Column 25 is printed empty as "| |". The motive code is trimmed for printing,
        ' but its padding uses the untrimmed length.
        sMsg = "| " & Space(16) & VB6Methods.Format6(VB6Methods.Format6(locSlrFixo, "###,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@@@", 0, 0) & " | " & SnpRelatorio("dtAdmissao").Value & Space(10) & "| | " & locdtRescisao & Space(13) & "| " & Trim(locCdMotivo) & Space(19 - VB6Methods.Len6(locCdMotivo)) & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = "| 28 Pensão Alim. (%) (TRCT)      | 29 Pensão Alimentícia(%) (FGTS)        | 30 Categoria do Trabalhador" & Space(27) & "|"
        supImprimeLinha(sMsg, "")

        'Chamado 8322
        glbParametro = Mid(BuscaCategoriaVinculo(SnpRelatorio("cdVinculoEmpregaticio").Value), 1, 27)
        ' Each pension percentage is formatted with two decimals and right-aligned in 7
        ' characters. For example, 30 becomes " 30.00" with a leading space, and then "%" is
        ' added.
        sMsg = "| " & Space(23) & VB6Methods.Format6(VB6Methods.Format6(locPerPensaoAlimenticiaTRCT, "###0.00", 0, 0), "@@@@@@@", 0, 0) & "% | " & Space(30) & VB6Methods.Format6(VB6Methods.Format6(locPerPensaoAlimenticiaFGTS, "###0.00", 0, 0), "@@@@@@@", 0, 0) + "% | " + glbParametro & Space(54 - VB6Methods.Len6(glbParametro)) + "|"
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        'Chamado 8322

        ' Chamado 844 Tratar Sindicato Preeenchido
        Dim nrCGC As String
        ' Chamado 10531
        nrCGC = BuscaDescricao("Sindicato", SnpRelatorio("cdSindicato").Value, "cdSindicato", "NrCGC", "")
        ' Three separate BuscaDescricao calls on the Sindicato table, all keyed by cdSindicato,
        ' fetch the CNPJ, the name and CdSindicatoHomologanet. An empty string is the fallback
        ' argument.
        dsSindicato = BuscaDescricao("Sindicato", SnpRelatorio("cdSindicato").Value, "cdSindicato", "DsSindicato", "")
        ' The union CNPJ is masked with the pattern shown and joined to the name with " - " to
        ' fill field 32.
        glbSQL = VB6Methods.Format6(nrCGC, "000\.000\.000\/0000-00", 0, 0) + " - " + dsSindicato

        locCdSindicato = BuscaDescricao("Sindicato", SnpRelatorio("cdSindicato").Value, "cdSindicato", "CdSindicatoHomologanet", "")
        sMsg = "| 31 Código Sindical " & Space(23) & "| 32 CNPJ e Nome da Entidade Sindical Laboral " & Space(40) & " |"
        supImprimeLinha(sMsg, "")

        'Chamado 7107
        sMsg = "| " & locCdSindicato & Space(42 - VB6Methods.Len6(locCdSindicato)) & "| " & glbSQL & Space(84 - VB6Methods.Len6(glbSQL)) & " |"
        supImprimeLinha(sMsg, "")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        ' Chamado 11050
        sMsg = " D I S C R I M I N A Ç Ã O   D A S   V E R B A S   R E S C I S Ó R I A S"
        ' Two titles follow in sequence: the discrimination heading and then the severance items
        ' heading.
        supImprimeLinha(sMsg, "<N>")

        sMsg = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(sMsg, "")

        sMsg = " V E R B A S  R E S C I S Ó R I A S"
        supImprimeLinha(sMsg, "<N>")

        ' locQtLinhas is set to 30 once the header has been printed.
        locQtLinhas = 30
    End Sub

End Class
