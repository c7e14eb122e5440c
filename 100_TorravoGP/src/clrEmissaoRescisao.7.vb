' Prints the top block of the employment termination form as fixed-width text rows: employer
' identification, bank data, employee identification and the heading of the termination-pay
' itemisation. Every row goes out through supImprimeLinha. The method reads class state filled
' elsewhere: employer, branch and FGTS fields, the current SnpRelatorio record, locTpCalculo and
' the stamp checkbox. It writes LocnmBanco, locNmAgencia and the row counter locQtLinhas. When
' chkImprimeCarimbo is 1, each employer and bank row is followed by two copies of a stamp text
' placed from column 97, to the right of the 95-character form box.
Imports VB = Microsoft.VisualBasic
Imports Torravo.GP.Previdencia
Imports System.Math
Imports VB6 = VBLibrary
Imports Torravo.GP.Dominio
Imports LayoutsESocial
Imports SULibrary
Partial Public Class clrEmissaoRescisao
    Inherits SUControlador

    ''' ------------------------------------------------------------------------------------------
    ''' Descrição: Impressão Normal do cabeçalho
    ''' Criação: 28/05/2007
    ''' Parâmetros: Nenhum
    ''' Retorno: Nenhum
    Private Sub ImpressaoNormalCabecalho()

        'Ajusta Tamanho do Papel para Impressão
        locQtLinhas = 0
        Dim tmpString As String
        ' Unless a page break was just made (glbSaltouPagina), a form feed character (Chr 12) is
        ' sent first so the form starts on a new page; the row counter was already reset to zero
        ' above.
        If Not glbSaltouPagina Then
            tmpString = VB6.Chr6(12)
            supImprimeLinha(tmpString, "")
        End If

        ' The 30-dash rule starts after 102 spaces, at column 103, above the processing-use box
        ' printed on the next rows.
        tmpString = VB6.String6(102, " ") & VB6.String6(30, "-")
        supImprimeLinha(tmpString, "")

        'Titulo Função de Acordo com o tipo de Calculo
        If locTpCalculo = 1 Then
            tmpString = VB6.String6(30, " ") & _
                      "TERMO DE RESCISÃO DE CONTRATO DE TRABALHO" & VB6.String6(31, " ") & _
                      "|00-PARA USO DO PROCESSAMENTO|"
            supImprimeLinha(tmpString, "")
        Else
            tmpString = VB6.String6(30, " ") & _
                  "TERMO DE RESCISÃO DE CONTRATO DE TRABALHO(COMPLEMENTAR)" & VB6.String6(17, " ") & _
                  "|00-PARA USO DO PROCESSAMENTO|"
            supImprimeLinha(tmpString, "")
        End If

        tmpString = VB6.String6(102, " ") & "|" & _
                    VB6.String6(28, " ") & "|"
        supImprimeLinha(tmpString, "<CR>")

        'Identificação do Empregador
        tmpString = VB6.String6(132, "-")
        supImprimeLinha(tmpString, "")
        tmpString = "|IDENTIFICAÇÃO" & VB6.String6(80, " ") & "|01-CARIMBO PADRONIZADO CNPJ"
        supImprimeLinha(tmpString, "")
        tmpString = "|" & VB6.String6(93, "-") & "|"
        supImprimeLinha(tmpString, "")

        ' Each field uses the same truncate-and-pad idiom: Mid$ cuts the value to n characters and
        ' Space(n minus its length) fills the rest, so the field is always exactly n wide. For n =
        ' 51, a 60-character name is cut to 51 with no padding, and a 10-character one gets 41
        ' spaces. Here 17 + 51 + 1 + 11 + 14 + 1 gives a 95-character row, matching the box
        ' borders.
        tmpString = "|02-EMPREGADOR.: " & Mid$(LocNmEmpresa, 1, 51) & _
                    Space(51 - VB6.Len6(Mid$(LocNmEmpresa, 1, 51))) & "|" & _
                    "03-CÓDIGO: " & Mid$(locNrContaFgts, 1, 14) & _
                    Space(14 - VB6.Len6(Mid$(locNrContaFgts, 1, 14))) & "|"
        supImprimeLinha(tmpString, "")

        tmpString = "|" & VB6.String6(93, "-") & "|"
        supImprimeLinha(tmpString, "")

        ' The address row leaves the width of field 03 blank so that its closing bar also lands in
        ' column 95.
        tmpString = "|04-ENDEREÇO...: " & Mid$(locDsEnderecoFilial, 1, 51) & _
                    Space(51 - VB6.Len6(Mid$(locDsEnderecoFilial, 1, 51))) & _
                    "                          |"
        supImprimeLinha(tmpString, "")

        tmpString = "|" & VB6.String6(93, "-") & "|"
        supImprimeLinha(tmpString, "")
        ' Sets the counter to 10, the number of rows printed since the optional form feed; from
        ' here on it grows by one per row group.
        locQtLinhas = 10

        ' With the stamp enabled, the form row is followed by two copies of the CNPJ after 96
        ' spaces. The first two calls pass "<CR>" and only the last passes an empty second
        ' argument, and the counter is raised once for the whole group of three calls.
        If chkImprimeCarimbo.Value = 1 Then
            ' The widths add up as 15 + 9 + 1 + 12 + 14 + 1 + 15 + 17 + 1 + 7 + 2 + 1 = 95
            ' characters, the same as the box borders.
            tmpString = "|05-CEP......: " & Mid$(locCdCepFilial, 1, 9) & _
                        Space(9 - VB6.Len6(Mid$(locCdCepFilial, 1, 9))) & "|" & _
                        "06-BAIRRO.: " & Mid$(locNmBairroFilial, 1, 14) & _
                        Space(14 - VB6.Len6(Mid$(locNmBairroFilial, 1, 14))) & "|" & _
                        "07-MUNICÍPIO.: " & Mid$(LocNmCidade, 1, 17) & _
                        Space(17 - VB6.Len6(Mid$(LocNmCidade, 1, 17))) & "|" & _
                        "08-UF: " & Mid$(locUF, 1, 2) & _
                        Space(2 - VB6.Len6(Mid$(locUF, 1, 2))) & "|"

            supImprimeLinha(tmpString, "<CR>")

            tmpString = VB6.String6(96, " ") & Mid$(LocCGC.Value, 1, 36) & Space(36 - VB6.Len6(Mid$(LocCGC.Value, 1, 36)))
            supImprimeLinha(tmpString, "<CR>")

            tmpString = VB6.String6(96, " ") & Mid$(LocCGC.Value, 1, 36) & Space(36 - VB6.Len6(Mid$(LocCGC.Value, 1, 36)))
            supImprimeLinha(tmpString, "")
            locQtLinhas += 1
        Else
            tmpString = "|05-CEP......: " & Mid$(locCdCepFilial, 1, 9) & _
                        Space(9 - VB6.Len6(Mid$(locCdCepFilial, 1, 9))) & "|" & _
                        "06-BAIRRO.: " & Mid$(locNmBairroFilial, 1, 14) & _
                        Space(14 - VB6.Len6(Mid$(locNmBairroFilial, 1, 14))) & "|" & _
                        "07-MUNICÍPIO.: " & Mid$(LocNmCidade, 1, 17) & _
                        Space(17 - VB6.Len6(Mid$(LocNmCidade, 1, 17))) & "|" & _
                        "08-UF: " & Mid$(locUF, 1, 2) & _
                        Space(2 - VB6.Len6(Mid$(locUF, 1, 2))) & "|"

            supImprimeLinha(tmpString, "")
            locQtLinhas += 1

        End If

        ' Same grouping as above: the separator row, then the company name twice in the stamp
        ' column.
        If chkImprimeCarimbo.Value = 1 Then
            tmpString = "|" & VB6.String6(93, "-") & "|"
            supImprimeLinha(tmpString, "<CR>")

            tmpString = VB6.String6(96, " ") & LocNmEmpresa
            supImprimeLinha(tmpString, "<CR>")

            tmpString = VB6.String6(96, " ") & LocNmEmpresa
            supImprimeLinha(tmpString, "")

            locQtLinhas += 1
        Else
            tmpString = "|" & VB6.String6(93, "-") & "|"
            supImprimeLinha(tmpString, "")
            locQtLinhas += 1

        End If

        ' The bank heading row, followed in stamp mode by the branch address twice.
        If chkImprimeCarimbo.Value = 1 Then

            tmpString = "|09-BANCO" & VB6.String6(29, " ") & _
                       "|10-AGÊNCIA/UF" & VB6.String6(26, " ") & "| 11-CÓD.AGÊNCIA|"

            supImprimeLinha(tmpString, "<CR>")

            tmpString = VB6.String6(96, " ") & locDsEnderecoFilial
            supImprimeLinha(tmpString, "<CR>")

            tmpString = VB6.String6(96, " ") & locDsEnderecoFilial
            supImprimeLinha(tmpString, "")

            locQtLinhas += 1
        Else
            tmpString = "|09-BANCO" & VB6.String6(29, " ") & _
                      "|10-AGÊNCIA/UF" & VB6.String6(26, " ") & "| 11-CÓD.AGÊNCIA|"

            supImprimeLinha(tmpString, "")
            locQtLinhas += 1

        End If

        ' A FGTS option flag of a single space marks a non-optant employee: the bank is printed as
        ' "NÃO OPTANTE" and the agency is left blank. Any other value looks up the bank name and
        ' the agency name from the FGTS bank and agency numbers of the current record. Both paths
        ' store their results in LocnmBanco and locNmAgencia, which keep these values after the
        ' method returns, and both print the same row layout.
        If SnpRelatorio!InOpcaoFgts.Value = " " Then
            LocnmBanco.Value = "NÃO OPTANTE"
            locNmAgencia.Value = " "

            If chkImprimeCarimbo.Value = 1 Then
                ' The row holds the bank (35 wide) and the agency name (39), then the agency
                ' number cut to 4 and one character of locDgAgencia, separated by "/".
                tmpString = "|  " & Mid$(LocnmBanco.Value, 1, 35) & Space(35 - VB6.Len6(Mid$(LocnmBanco.Value, 1, 35))) & "|" & _
                     Mid$(locNmAgencia.Value, 1, 39) & Space(39 - VB6.Len6(Mid$(locNmAgencia.Value, 1, 39))) & "|" & _
                    "         " & Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4) & _
                    Space(4 - VB6.Len6(Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4))) & "/" & _
                    Mid$(locDgAgencia, 1, 1) & Space(1 - VB6.Len6(Mid$(locDgAgencia, 1, 1))) & "|"

                supImprimeLinha(tmpString, "<CR>")
                ' The stamp line shows the neighbourhood padded to 26 characters, directly
                ' followed by the CEP padded to 9.
                tmpString = VB6.String6(96, " ") & Mid$(locNmBairroFilial, 1, 26) & Space(26 - VB6.Len6(Mid$(locNmBairroFilial, 1, 26))) & Mid$(locCdCepFilial, 1, 9) & Space(9 - VB6.Len6(Mid$(locCdCepFilial, 1, 9)))
                supImprimeLinha(tmpString, "<CR>")

                tmpString = VB6.String6(96, " ") & Mid$(locNmBairroFilial, 1, 26) & Space(26 - VB6.Len6(Mid$(locNmBairroFilial, 1, 26))) & Mid$(locCdCepFilial, 1, 9) & Space(9 - VB6.Len6(Mid$(locCdCepFilial, 1, 9)))
                supImprimeLinha(tmpString, "")
                locQtLinhas += 1

            Else
                tmpString = "|  " & Mid$(LocnmBanco.Value, 1, 35) & Space(35 - VB6.Len6(Mid$(LocnmBanco.Value, 1, 35))) & "|" & _
                     Mid$(locNmAgencia.Value, 1, 39) & Space(39 - VB6.Len6(Mid$(locNmAgencia.Value, 1, 39))) & "|" & _
                    "         " & Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4) & _
                    Space(4 - VB6.Len6(Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4))) & "/" & _
                    Mid$(locDgAgencia, 1, 1) & Space(1 - VB6.Len6(Mid$(locDgAgencia, 1, 1))) & "|"

                supImprimeLinha(tmpString, "")
                locQtLinhas += 1

            End If
        Else

            LocnmBanco.Value = LeBanco(SnpRelatorio!nrBancoContaFgts.Value)

            locNmAgencia.Value = LeituraAgencia(SnpRelatorio!nrBancoContaFgts.Value, SnpRelatorio!nrAgenciaContaFgts.Value)

            If chkImprimeCarimbo.Value = 1 Then
                tmpString = "|  " & Mid$(LocnmBanco.Value, 1, 35) & Space(35 - VB6.Len6(Mid$(LocnmBanco.Value, 1, 35))) & "|" & _
                     Mid$(locNmAgencia.Value, 1, 39) & Space(39 - VB6.Len6(Mid$(locNmAgencia.Value, 1, 39))) & "|" & _
                     "         " & Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4) & _
                     Space(4 - VB6.Len6(Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4))) & "/" & _
                     Mid$(locDgAgencia, 1, 1) & Space(1 - VB6.Len6(Mid$(locDgAgencia, 1, 1))) & "|"

                supImprimeLinha(tmpString, "<CR>")

                tmpString = VB6.String6(96, " ") & Mid$(locNmBairroFilial, 1, 26) & Space(26 - VB6.Len6(Mid$(locNmBairroFilial, 1, 26))) & Mid$(locCdCepFilial, 1, 9) & Space(9 - VB6.Len6(Mid$(locCdCepFilial, 1, 9)))
                supImprimeLinha(tmpString, "<CR>")

                tmpString = VB6.String6(96, " ") & Mid$(locNmBairroFilial, 1, 26) & Space(26 - VB6.Len6(Mid$(locNmBairroFilial, 1, 26))) & Mid$(locCdCepFilial, 1, 9) & Space(9 - VB6.Len6(Mid$(locCdCepFilial, 1, 9)))
                supImprimeLinha(tmpString, "")
                locQtLinhas += 1

            Else
                tmpString = "|  " & Mid$(LocnmBanco.Value, 1, 35) & Space(35 - VB6.Len6(Mid$(LocnmBanco.Value, 1, 35))) & "|" & _
                    Mid$(locNmAgencia.Value, 1, 39) & Space(39 - VB6.Len6(Mid$(locNmAgencia.Value, 1, 39))) & "|" & _
                    "         " & Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4) & _
                    Space(4 - VB6.Len6(Mid$(SnpRelatorio!nrAgenciaContaFgts.Value, 1, 4))) & "/" & _
                    Mid$(locDgAgencia, 1, 1) & Space(1 - VB6.Len6(Mid$(locDgAgencia, 1, 1))) & "|"

                supImprimeLinha(tmpString, "")
                locQtLinhas += 1

            End If
        End If

        ' The last stamp group shows the city (26 wide) and the state (2 wide).
        If chkImprimeCarimbo.Value = 1 Then

            tmpString = "|" & VB6.String6(93, "-") & "|"
            supImprimeLinha(tmpString, "<CR>")
            tmpString = VB6.String6(96, " ") & Mid$(LocNmCidade, 1, 26) & Space(26 - VB6.Len6(Mid$(LocNmCidade, 1, 26))) & Mid$(locUF, 1, 2) & Space(2 - VB6.Len6(Mid$(locUF, 1, 2)))
            supImprimeLinha(tmpString, "<CR>")
            tmpString = VB6.String6(96, " ") & Mid$(LocNmCidade, 1, 26) & Space(26 - VB6.Len6(Mid$(LocNmCidade, 1, 26))) & Mid$(locUF, 1, 2) & Space(2 - VB6.Len6(Mid$(locUF, 1, 2)))
            supImprimeLinha(tmpString, "")
            locQtLinhas += 1

        Else
            tmpString = "|" & VB6.String6(93, "-") & "|"
            supImprimeLinha(tmpString, "")

            locQtLinhas += 1
        End If

        'Identificação do Trabalhador
        tmpString = "|12-EMPREGADO.:  " & Mid$(SnpRelatorio!nmFuncionario.Value, 1, 33) & Space(33 - VB6.Len6(Mid$(SnpRelatorio!NmPessoa.Value, 1, 33))) & _
                    "|13-CART.TRAB.(No./SÉRIE/UF):" & Mid$(SnpRelatorio!NrCarteiraProf.Value, 1, 7) & Space(7 - VB6.Len6(Mid$(SnpRelatorio!NrCarteiraProf.Value, 1, 7))) & "/" & _
                    Mid$(SnpRelatorio!nrseriecarteiraprof.Value, 1, 4) & Space(4 - VB6.Len6(Mid$(SnpRelatorio!nrseriecarteiraprof.Value, 1, 4))) & "/" & _
                    Mid$(SnpRelatorio!sgEstadoCarteira.Value, 1, 2) & Space(2 - VB6.Len6(Mid$(SnpRelatorio!sgEstadoCarteira.Value, 1, 2))) & "|"

        supImprimeLinha(tmpString, "")


        tmpString = "|" & VB6.String6(93, "-") & "|"
        supImprimeLinha(tmpString, "")

        tmpString = "|14-PIS/PASEP   |15-CÓD.EMPREG.  | 16-DT.NASC. " & _
                  "|17-DT.ADMISSÃO  |18-DT.OPÇÃO  | 19-DT.AFASTAM.|"

        supImprimeLinha(tmpString, "")

        ' The format of eleven "@" right-aligns the PIS in 11 characters. A null FGTS option date
        ' prints ten spaces, the width of a dd/mm/yyyy date, so the later columns keep their
        ' place. Column 19 is filled from LocDtEmissaoTermo.
        tmpString = "|  " & VB6.Format6(SnpRelatorio!nrPis.Value, "@@@@@@@@@@@") & _
                    Space(11 - VB6.Len6(SnpRelatorio!nrPis.Value)) & "  |  " & _
                    Mid$(SnpRelatorio!NrContaFgts.Value, 1, 10) & Space(10 - VB6.Len6(Mid$(SnpRelatorio!NrContaFgts.Value, 1, 10))) & "    |  " & _
                    VB6.Format6(SnpRelatorio!dtNascimento.Value, "dd/mm/yyyy") & " |    " & VB6.Format6(SnpRelatorio!dtAdmissao.Value, "dd/mm/yyyy") & "  | " & _
                    If(IsNull(SnpRelatorio!DtOpcaoFgts.Value) = True, "          ", VB6.Format6(SnpRelatorio!DtOpcaoFgts.Value, "dd/mm/yyyy")) & "  |     " & _
                    VB6.Format6(LocDtEmissaoTermo, "dd/mm/yyyy") & Space(10 - VB6.Len6(LocDtEmissaoTermo)) & "|"

        supImprimeLinha(tmpString, "")

        tmpString = "|" & VB6.String6(93, "-") & "|"
        supImprimeLinha(tmpString, "")

        tmpString = "|20-MAIOR REMUNERAÇÃO  |21-DT.AV.PRÉVIO  |22-PENS.ALIM. " & _
                   "|23-CAUSA AFASTAMENTO    |24-CÓD.SAQUE|"

        supImprimeLinha(tmpString, "")

        ' The salary is formatted twice: first as a number with grouping and two decimals, then
        ' eighteen "@" right-align that text in 18 characters. For example, 1234.5 becomes the
        ' 8-character "1,234.50" (separators follow the locale) with 10 spaces before it. The
        ' pension percentage goes through "#0.00" and is right-aligned in 5, so 5 gives " 5.00".
        ' The withdrawal code goes through "#0" and is right-aligned in 2, so 7 gives " 7". The
        ' notice date padding uses locLenDtAviso, which is set outside this method.
        tmpString = "|  " & VB6.Format6(VB6.Format6(locSlrFixo, "###,###,###,##0.00"), "@@@@@@@@@@@@@@@@@@") & "  |     " & _
                     VB6.Format6(SnpRelatorio!dtAvisoPrevio.Value, "dd/mm/yyyy") & Space(10 - locLenDtAviso) & "  |    " & _
                     VB6.Format6(VB6.Format6(locPcPensao, "#0.00"), "@@@@@") & "%    |" & _
                     Mid$(locDsMotivo, 1, 22) & Space(22 - VB6.Len6(Mid$(locDsMotivo, 1, 22))) & "  |          " & _
                     VB6.Format6(VB6.Format6(LocCdSaqueFgts, "#0"), "@@") & "|"

        supImprimeLinha(tmpString, "")


        ' Opens the itemisation section; the column heading row printed after the title comes from
        ' locCabecalho, which is built outside this method.
        tmpString = VB6.String6(132, "_")
        supImprimeLinha(tmpString, "")
        tmpString = VB6.String6(45, " ") & "DISCRIMINAÇÃO/RECIBO DAS VERBAS RESCISÓRIAS"
        supImprimeLinha(tmpString, "")
        tmpString = locCabecalho.Value
        supImprimeLinha(tmpString, "")

        locCabecalho.Value = tmpString

        ' Adds the ten rows printed after the last group, from the employee row through the column
        ' headings. A run therefore always ends with the counter at 25 (10 + 5 groups + 10),
        ' whether or not the stamp is printed.
        locQtLinhas += 10
    End Sub
End Class
