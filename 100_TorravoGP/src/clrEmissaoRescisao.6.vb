' Prints the heading of a fixed-width exoneration term (termo de exoneração) one line at a time
' through supImprimeLinha. The heading runs in order through employer data, employee data and
' contract data, and ends with the heading of the rescission items (verbas rescisórias). Values
' come from fields of the partial class and from the current row of SnpRelatorio. Lookup helpers
' (BuscaCNPJEntidadeTomador, BuscaEnderecoPessoa, BuscaCategoriaVinculo) are called just before
' the lines that use them. The method finishes by setting locQtLinhas so that later printing
' continues the page count from the end of this heading.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSUPRINT
Imports Torravo.FrameWork.Utils
Imports SULibrary.modSULIB
Imports GP.Comum.modNextelRadioNet
Imports GP.Geral.clsCargo
Imports GP.Rotinas.clrEmissaoFicha.General1
Imports GP.Rotinas.clrSaldoContrato
Imports GP.Rotinas.clrRescisao
Imports GP.Rotinas.modGeral

Partial Public Class clrEmissaoRescisao
    Inherits SULibrary.SUControlador

#Region "Variaveis Globais"
#End Region

#Region "Impressão Normal Cab 302"

    Private Sub ImpressaoNormalCab302TermoExoneracao()

        ' A form feed (character 12) is sent only when glbSaltouPagina is False, so the term
        ' starts on a new page without adding a second page break.
        If Not glbSaltouPagina Then
            supImprimeLinha(Chr6(12S))
        End If

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        'Imprime Titulo do Termo
        If locTpCalculo = 1 Then
            ' locTpCalculo = 1 selects the plain title; any other value prints the complementary
            ' title, padded to the same width.
            supImprimeLinha("|" & String6(45, " ") & "TERMO DE EXONERAÇÃO                      " & String6(44, " ") & "|")
        Else
            supImprimeLinha("|" & String6(45, " ") & "TERMO DE EXONERAÇÃO(COMPLEMENTAR)" & String6(52, " ") & "|")
        End If

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("I D E N T I F I C A Ç Ã O  D O  E M P R E G A D O R", "<N>")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("| 01 CNPJ/CEI: " & Trim(LocCGC.Value) & Space(11) & " |02 Razão Social/Nome: " & LocNmEmpresa & Space(50 - Len6(LocNmEmpresa)) & Space(13) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("| 03 Endereço(Logradouro, nº, andar, apartamento): " & locDsEnderecoFilial & Space(40 - Len6(Mid(locDsEnderecoFilial, 1, 40))) & " | 04 Bairro: " & locNmBairroFilial & Space(26 - Len6(Mid(locNmBairroFilial, 1, 26))) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")
        ' glbParametro is reused as scratch storage, here for the tomador/obra CNPJ that fills
        ' field 09 on the next line.
        glbParametro = BuscaCNPJEntidadeTomador()

        supImprimeLinha("| 05 Município: " & LocNmCidade & Space(21 - Len6(Mid(LocNmCidade, 1, 21))) & " | 06 UF:" & locUF & Space(2 - Len6(locUF)) & " | 07 CEP:" & locCdCepFilial & "| 08 CNAE:" & Format6(LocCNAE, "0000000") & " | 09 CNPJ/CEI Tomador/Obra: " & glbParametro & Space(18 - Len6(glbParametro)) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("I D E N T I F I C A Ç Ã O  D O  S E R V I D O R", "<N>")

        supImprimeLinha("|" & String6(130, "_") & "|")

        ' The "@" mask right-aligns the PIS number in 11 characters, and the Space call then pads
        ' it to 12.
        supImprimeLinha("| 10 PIS - PASEP: " & Format6(SnpRelatorio("nrPis").Value, "@@@@@@@@@@@") & Space(12 - Len6(Format6(SnpRelatorio("nrPis").Value, "@@@@@@@@@@@"))) & " | 11 Nome: " & SnpRelatorio("NmPessoa").Value & Space(89 - Len6(CStr(SnpRelatorio("NmPessoa").Value))) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        ' The lotação name is cut to 35 characters and then padded back to 35, so a long name
        ' cannot push the later columns out of place. The CPF mask turns 12345678901 into
        ' 123.456.789-01.
        supImprimeLinha("| 12 Lotação: " & SnpRelatorio("cdLotacao").Value & Space(20 - Len6(CStr(SnpRelatorio("cdLotacao").Value))) & " - " & Mid(CStr(SnpRelatorio("nmLotacao").Value), 1, 35) & Space(35 - Len6(Mid(CStr(SnpRelatorio("nmLotacao").Value), 1, 35))) & "| 13 Matrícula: " & SnpRelatorio("cdMatricula").Value & Space(10 - Len6(CStr(SnpRelatorio("cdMatricula").Value))) & " | 14 CPF: " & Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00") & Space(22 - Len6(Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00"))) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        ' Called immediately before the employee address lines, which print the LocDs…Pessoa,
        ' LocSgUfPessoa and LoccdCepPessoa fields.
        BuscaEnderecoPessoa()

        supImprimeLinha("| 15 Endereço(Logradouro, nº, andar, apartamento): " & LocDsEnderecoPessoa & Space(40 - Len6(Mid(LocDsEnderecoPessoa, 1, 40))) & " | 16 Bairro: " & LocDsBairroPessoa & Space(26 - Len6(Mid(LocDsBairroPessoa, 1, 26))) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        ' Work card number, series and UF are joined with "/", and padding is measured on the
        ' first 18 characters of that joined text.
        supImprimeLinha("| 17 Município: " & LocDsCidadePessoa & Space(25 - Len6(Mid(LocDsCidadePessoa, 1, 25))) & "| 18 UF: " & LocSgUfPessoa & Space(2 - Len6(LocSgUfPessoa)) & " | 19 CEP: " & LoccdCepPessoa & "| 20 Carteira de Trabalho(nº, série, UF): " & SnpRelatorio("NrCarteiraProf").Value & "/" & SnpRelatorio("nrseriecarteiraprof").Value & "/" & SnpRelatorio("sgEstadoCarteira").Value & Space(18 - Len6(Mid(CStr(SnpRelatorio("NrCarteiraProf").Value & "/" & SnpRelatorio("nrseriecarteiraprof").Value & "/" & SnpRelatorio("sgEstadoCarteira").Value), 1, 18))) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("| 21 Data de Nascimento: " & SnpRelatorio("dtNascimento").Value & "| 22 Nome da Mãe: " & SnpRelatorio("nmMae").Value & Space(60 - Len6(CStr(SnpRelatorio("nmMae").Value))) & Space(18) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("D A D O S  D O  C O N T R A T O", "<N>")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("| 23 Remuneração p/ Fins Rescisórios | 24 Data de Admissão | 25 Data do Aviso Prévio | 26 Data de Afastamento" & Space(22) & "|")

        ' The salary is first formatted with grouping and two decimals, then right-aligned in 18
        ' characters. A null aviso prévio date prints 10 spaces, which keeps the following columns
        ' aligned.
        supImprimeLinha("| " & Space(16) & Format6(Format6(locSlrFixo, "###,###,###,##0.00"), "@@@@@@@@@@@@@@@@@@") & " | " & SnpRelatorio("dtAdmissao").Value & Space(10) & "| " & If(IsNull(SnpRelatorio("dtAvisoPrevio").Value), Space(10), SnpRelatorio("dtAvisoPrevio").Value) & Space(14) & "| " & LocDtEmissaoTermo & Space(34) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("| 27 Causa do Afastamento" & Space(27) & "| 28 Cód. Afastamento | 29 Pensão Alimentícia(%)  | 30 Categoria do Trabalhador|")

        ' glbParametro is reused again, now holding the employment category cut to 27 characters
        ' for field 30.
        glbParametro = Mid(BuscaCategoriaVinculo(SnpRelatorio("cdVinculoEmpregaticio").Value), 1, 27)
        ' glbSQL is reused as a scratch variable. A blank FGTS withdrawal code prints as "NÃO";
        ' otherwise the code itself is printed in a 3-character slot.
        If Trim(LocCdSaqueFgts) = "" Then
            glbSQL = "NÃO"
        Else
            glbSQL = LocCdSaqueFgts
        End If

        ' The alimony percentage is formatted as #0.00 and right-aligned in 5 characters, so 12.5
        ' prints as "12.50".
        supImprimeLinha("| " & locDsMotivo & Space(50 - Len6(locDsMotivo)) & "| " & Trim(glbSQL) & Space(3 - Len6(Trim(glbSQL))) & Space(17) & "| " & Space(19) & Format6(Format6(locPcPensao, "#0.00"), "@@@@@") & "% | " & glbParametro & Space(27 - Len6(glbParametro)) & "|")

        'Imprime Cabeçalho do Relatório
        supImprimeLinha("|" & String6(130, "_") & "|")

        supImprimeLinha("D E S C R I Ç Ã O   D A S   V E R B A S   R E S C I S Ó R I A S", "<N>")

        ' locCabecalho supplies the column heading line that sits under the rescission items
        ' title.
        supImprimeLinha(locCabecalho.Value)

        ' 32 is recorded as the number of lines used on the page after this heading.
        locQtLinhas = 32

    End Sub

#End Region

End Class
