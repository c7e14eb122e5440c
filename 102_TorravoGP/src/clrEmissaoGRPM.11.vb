' Prints a GRPM collection guide as fixed-width text, one 115-column row at a time. ImprimeGRPM
' reads amounts, company data and form controls held by the controller. Each row is either a
' literal or text composed in glbSQL; it goes through supMontaLinha into locLinhadetalhe, and
' locLinhadetalhe.Value is then sent to supImprimeLinha, so rows come out strictly in code order.
' The guide runs top to bottom: header, fund names, contributor, contributions beside an optional
' CNPJ stamp block, deductions, net total, surcharges, total to collect, cost center with emission
' date, and the authentication area. The two supplementary amounts are zeroed once summed, so they
' must be set again before the next call.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrEmissaoGRPM
    Inherits SUControlador
#Region "ImprimeGRPM"
    ''' <summary>
    ''' Prints one guide; PLotacao is used only in the cost-center row, when lblCriterio.Caption is
    ''' not "Geral". Every amount column is right-aligned by left-padding the formatted value to 19
    ''' characters: a value whose "###,###,##0.00" text is 8 characters long gets 11 spaces, so all
    ''' figures end at the same column before the "    |" suffix. Reads and overwrites glbSQL,
    ''' glbItemSelect, locTamanho, locVlSoma, LocTTDeducao and the surcharge fields.
    ''' </summary>
    Private Sub ImprimeGRPM(ByVal PLotacao As Object)

        ' Starts the line buffer empty before the first row is assembled into it.
        locLinhadetalhe.Value = ""

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|--------------------------------------------------------------------------------------------------------------|", 115, "E", 1)
        ' Every row uses the same pair of calls. The print call reads whatever locLinhadetalhe
        ' holds, so it must follow the supMontaLinha call that filled it.
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|                                                                                      |                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Informação a GRPM
        supMontaLinha(locLinhadetalhe, "|  GUIA DE ARRECADAÇÃO DE RECEITAS PREVIDENCIÁRIAS                                     | COMPETÊNCIA: " & VB6Methods.Format6(locDtCompetencia, "mm/yyyy", 0, 0) & "  |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Informação a GRPM
        supMontaLinha(locLinhadetalhe, "|                                                                                      | TIPO DE CÁLCULO       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Informação a GRPM
        supMontaLinha(locLinhadetalhe, "|                                                                                      | " & UCase(CType(cboTipoCalculo, ISUControl).Text) & Space(17 - VB6Methods.Len6(CType(cboTipoCalculo, ISUControl).Text)) & "     |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|--------------------------------------------------------------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|                                                                                                              |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' With optUnica off, a single fund line is built from locCdFundoAnt; otherwise each
        ' prepared fund line held in locnmFundo is printed.
        If Not optUnica.Value Then
            ' Looks up the fund description for the code in TipoFundoPrevidencia and upper-cases
            ' it.
            glbItemSelect = UCase(BuscaDescricao("TipoFundoPrevidencia", locCdFundoAnt, "cdFundoPrevidencia", "dsFundoPrevidencia", ""))
            ' The code is zero-padded to three digits (7 becomes 007). The description is cut or
            ' padded to exactly 102 characters, so the closing border lands in the same column
            ' whatever its length.
            glbSQL = "|  " & VB6Methods.Format6(locCdFundoAnt, "000", 0, 0) & " - " & Mid(glbItemSelect, 1, 102) & Space(102 - VB6Methods.Len6(Mid(glbItemSelect, 1, 102))) & "|"

            supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")
        Else
            ' Starts at index 1, so element 0 is never printed. Entries that are blank after
            ' trimming are skipped, and the others are printed as already formatted, with no
            ' padding added here.
            For x = 1 To VB6ArrayMethods.UBound6(locnmFundo, 1)
                If Trim(locnmFundo(x)) <> "" Then
                    glbSQL = locnmFundo(x)

                    supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
                    supImprimeLinha(locLinhadetalhe.Value, "")
                End If
            Next
        End If

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|                                                                                                              |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|--------------------------------------------------------------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|                                                                                                              |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Dados da empresa
        supMontaLinha(locLinhadetalhe, "|  CONTRIBUINTE: " & UCase(locNmEmpresa) & VB6Methods.String6(60 - VB6Methods.Len6(UCase(locNmEmpresa)), " ") & "                                  |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|                                                                                                              |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Traçado Superior
        supMontaLinha(locLinhadetalhe, "|--------------------------------------------------------------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Dados da empresa
        supMontaLinha(locLinhadetalhe, "|  SALÁRIO CONTRIBUIÇÃO TOTAL | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(locvlSalario, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(locvlSalario, "###,###,##0.00", 0, 0) & "    |         N. EMPREGADOS : " & VB6Methods.String6(8 - VB6Methods.Len6(VB6Methods.Format6(locEmpregados, "#######0", 0, 0)), " ") & VB6Methods.Format6(locEmpregados, "#######0", 0, 0) & "                      |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|-----------------------------|------------------------|-------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |            CARIMBO PADRONIZADO DO C.N.P.J.            |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|          RECEITAS           |            VALOR R$    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' When chkCarimbo is set, the CNPJ stamp box shows locInscricao between fixed blanks;
        ' otherwise 55 spaces keep the box empty but bordered.
        glbSQL = "|-----------------------------|------------------------|"
        If chkCarimbo.Value Then
            glbSQL = glbSQL & "                  " & locInscricao.Value & "                   |"
        Else
            glbSQL = glbSQL & Space(55) & "|"
        End If

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        glbSQL = "|                             |                        |"
        glbSQL = glbSQL & Space(55) & "|"

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Nome da Empresa para o carimbo do CNPJ
        glbSQL = VB6Methods.String6(55, " ")
        ' glbSQL was just set to 55 spaces. The company name is centered into that blank buffer,
        ' and the result is kept in glbItemSelect for the stamp column of the contribution row.
        glbItemSelect = locNmEmpresa

        ' Centering start is half of the spare width: a 21-character name gives (55 - 21) / 2 =
        ' 17, so the name is written from position 17.
        locTamanho = (55 - VB6Methods.Len6(glbItemSelect)) / 2
        ' A name of exactly 55 characters yields 0, which the Mid statement does not accept as a
        ' start position, so it is raised to 1.
        If locTamanho = 0 Then locTamanho = 1

        ' The Mid statement overwrites characters in place without changing the string's length,
        ' so the buffer stays 55 wide and any text past its end is dropped.
        Mid(glbSQL, locTamanho) = glbItemSelect
        glbItemSelect = glbSQL

        ' With chkUnica set, the employer contribution goes here and the employee contribution on
        ' the next row. Otherwise only one of them is shown, chosen by LocInEmpregado, where 0
        ' selects the employer amount.
        If chkUnica.Value Then
            glbSQL = "|  Contribuição Empregador    | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(locVlContribuicao, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(locVlContribuicao, "###,###,##0.00", 0, 0) & "    |"
        ElseIf LocInEmpregado = 0 Then
            glbSQL = "|  Contribuição Empregador    | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(locVlContribuicao, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(locVlContribuicao, "###,###,##0.00", 0, 0) & "    |"
        Else
            glbSQL = "|  Contribuição Empregado     | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(LocVlEmpregado, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(LocVlEmpregado, "###,###,##0.00", 0, 0) & "    |"
        End If

        ' The stamp column repeats the centered name upper-cased, cut or padded to 55 characters,
        ' or stays blank without chkCarimbo.
        If chkCarimbo.Value Then
            glbSQL = glbSQL & Mid(UCase(CStr(glbItemSelect)), 1, 55) & Space(55 - VB6Methods.Len6(Mid(UCase(CStr(glbItemSelect)), 1, 55))) & "|"
        Else
            glbSQL = glbSQL & Space(55) & "|"
        End If

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Linha Estática
        If chkUnica.Value Then
            ' Second contribution row: the employee amount when chkUnica is set, otherwise empty
            ' amount columns. The stamp column is always blank on this row.
            glbSQL = "|  Contribuição Empregado     | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(LocVlEmpregado, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(LocVlEmpregado, "###,###,##0.00", 0, 0) & "    |"
        Else
            glbSQL = "|                             |                        |"
        End If
        glbSQL = glbSQL & Space(55) & "|"

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Endereço para o carimbo do CNPJ
        glbSQL = VB6Methods.String6(55, " ")
        ' Address, CEP and city rows repeat the same centering steps as the name, each starting
        ' from a fresh 55-space buffer and applying the same zero-to-one correction.
        glbItemSelect = LocEndereco

        locTamanho = (55 - VB6Methods.Len6(glbItemSelect)) / 2
        If locTamanho = 0 Then locTamanho = 1

        Mid(glbSQL, locTamanho) = glbItemSelect
        glbItemSelect = glbSQL

        glbSQL = "|                             |                        |"
        If chkCarimbo.Value Then
            glbSQL = glbSQL & Mid(glbItemSelect, 1, 55) & Space(55 - VB6Methods.Len6(Mid(glbItemSelect, 1, 55))) & "|"

        Else
            glbSQL = glbSQL & Space(55) & "|"
        End If

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Cep para o carimbo do CNPJ
        glbSQL = VB6Methods.String6(55, " ")
        ' The @ placeholders take the CEP's characters in order, so 12345678 prints as 12345-678.
        glbItemSelect = "Cep: " & VB6Methods.Format6(LocCep, "@@@@@-@@@", 0, 0)

        locTamanho = (55 - VB6Methods.Len6(glbItemSelect)) / 2
        If locTamanho = 0 Then locTamanho = 1

        Mid(glbSQL, locTamanho) = glbItemSelect
        glbItemSelect = glbSQL

        glbSQL = "|                             |                        |"
        If chkCarimbo.Value Then
            glbSQL = glbSQL & Mid(glbItemSelect, 1, 55) & Space(55 - VB6Methods.Len6(Mid(glbItemSelect, 1, 55))) & "|"

        Else
            glbSQL = glbSQL & Space(55) & "|"
        End If

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Cidae de onde foi emitida a guia
        glbSQL = VB6Methods.String6(55, " ")
        ' City and state are joined with a dash before being centered.
        glbItemSelect = LocCidade & " - " & locUF

        locTamanho = (55 - VB6Methods.Len6(glbItemSelect)) / 2
        If locTamanho = 0 Then locTamanho = 1

        Mid(glbSQL, locTamanho) = glbItemSelect
        glbItemSelect = glbSQL

        glbSQL = "|                             |                        |"
        If chkCarimbo.Value Then
            glbSQL = glbSQL & Mid(glbItemSelect, 1, 55) & Space(55 - VB6Methods.Len6(Mid(glbItemSelect, 1, 55))) & "|"

        Else
            glbSQL = glbSQL & Space(55) & "|"
        End If

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Nine blank rows leave room for the CNPJ stamp beside the empty amount columns.
        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|-----------------------------|------------------------|                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Imprimi do somante a contribuição dos trabalhadores
        If chkUnica.Value Then
            ' The first SOMA matches the contribution rows printed above: both amounts under
            ' chkUnica, otherwise only the one chosen by LocInEmpregado.
            locVlSoma = locVlContribuicao + LocVlEmpregado
        Else
            If LocInEmpregado = 0 Then
                locVlSoma = locVlContribuicao
            Else
                locVlSoma = LocVlEmpregado
            End If
        End If


        supMontaLinha(locLinhadetalhe, "|            SOMA             | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(locVlSoma, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(locVlSoma, "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|-----------------------------|------------------------|-------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Reset so the deduction total starts from zero on each guide.
        LocTTDeducao = 0
        ' Deductions are listed only when the array has entries past index 0 and the guide is the
        ' employer's. Otherwise only the bank stamp heading is printed and no deduction total is
        ' computed.
        If (VB6ArrayMethods.UBound6(locvlDeducao, 1) > 0) And (LocInEmpregado = 0) Then
            supMontaLinha(locLinhadetalhe, "|          DEDUÇÕES           |                        |            CARIMBO COD. BANCO / AGÊNCIA               |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")

            supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")

            For x = 1 To VB6ArrayMethods.UBound6(locvlDeducao, 1)
                ' Entries with cdVerba of 0 or less are neither printed nor added to the deduction
                ' total.
                If locvlDeducao(x).cdVerba > 0 Then
                    ' Description is cut or padded to 25 characters and the value right-aligned in
                    ' 19; the stamp column stays blank.
                    glbSQL = "|  " & Mid(locvlDeducao(x).DsVerba, 1, 25) & Space(25 - VB6Methods.Len6(Mid(locvlDeducao(x).DsVerba, 1, 25))) & "  | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(locvlDeducao(x).vlDeducao, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(locvlDeducao(x).vlDeducao, "###,###,##0.00", 0, 0) & "    |"
                    glbSQL = glbSQL & Space(55) & "|"

                    supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
                    supImprimeLinha(locLinhadetalhe.Value, "")

                    LocTTDeducao += locvlDeducao(x).vlDeducao
                End If
            Next

            supMontaLinha(locLinhadetalhe, "|-----------------------------|------------------------|                                                       |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")

            supMontaLinha(locLinhadetalhe, "|            SOMA             | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(LocTTDeducao, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(LocTTDeducao, "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")

            supMontaLinha(locLinhadetalhe, "|-----------------------------|------------------------|                                                       |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")
        Else
            supMontaLinha(locLinhadetalhe, "|                             |                        |            CARIMBO COD. BANCO / AGÊNCIA               |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")
        End If

        ' Same condition as the listing above, so only deductions actually printed reduce the sum:
        ' a SOMA of 1,000.00 with deductions of 150.00 and 50.00 leaves a net total of 800.00.
        If (VB6ArrayMethods.UBound6(locvlDeducao, 1) > 0) And (LocInEmpregado = 0) Then
            locVlSoma -= LocTTDeducao
        End If

        supMontaLinha(locLinhadetalhe, "| TOTAL LÍQUIDO               | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(locVlSoma, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(locVlSoma, "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "| Acréscimos                  |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' The fine is a percentage of the net total, so 2 typed in txtVlMulta on 800.00 gives
        ' 16.00. CDbl needs the field to hold numeric text; empty or non-numeric text raises an
        ' exception.
        LocVlMulta = CDec(locVlSoma * CDbl(CType(txtVlMulta, ISUControl).Text) / 100)
        supMontaLinha(locLinhadetalhe, "| Multa                       | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(CDbl(LocVlMulta), "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(CDbl(LocVlMulta), "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Interest uses the same net base and the same percentage rule as the fine.
        LocVlJuros = CDec(locVlSoma * CDbl(CType(txtVlJuros, ISUControl).Text) / 100)
        supMontaLinha(locLinhadetalhe, "| Juros                       | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(CDbl(LocVlJuros), "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(CDbl(LocVlJuros), "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' This row carries a label only; no amount is printed for it and nothing from it enters
        ' the totals.
        supMontaLinha(locLinhadetalhe, "| Correção Monetária          |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Surcharge is again a percentage of the net total, read from txtVlSobreCarga.
        LocVlSobreCarga = CDec(locVlSoma * CDbl(CType(txtVlSobreCarga, ISUControl).Text) / 100)
        supMontaLinha(locLinhadetalhe, "| Sobrecarga de Custeio       | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(CDbl(LocVlSobreCarga), "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(CDbl(LocVlSobreCarga), "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        Dim parametrosSupl As String()
        ' The first supplementary amount is recomputed from the salary total only when the typed
        ' rate differs from GlfAliquotaSupl, e.g. 10,000.00 at 3.5 gives 350.00. Otherwise the
        ' value already held in locVlAliquotaSuplementarUm is printed unchanged.
        If CDbl(CType(mskAliquotaSupl, ISUControl).Text) <> GlfAliquotaSupl Then
            locVlAliquotaSuplementarUm = CDec(locvlSalario * CDbl(CType(mskAliquotaSupl, ISUControl).Text) / 100)
        End If
        ' parametrosSupl(0) labels the first supplementary row and parametrosSupl(1) the second.
        ' Each label is placed as is, so its length decides where the value column starts.
        parametrosSupl = RecuperarNomeSuplementar()

        supMontaLinha(locLinhadetalhe, "| " & parametrosSupl(0) & "| " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(CDbl(locVlAliquotaSuplementarUm), "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(CDbl(locVlAliquotaSuplementarUm), "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' The second supplementary row is printed only for a positive amount, but the amount
        ' enters the next sum either way.
        If locVlAliquotaSuplementarDois > 0 Then
            supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")

            supMontaLinha(locLinhadetalhe, "| " & parametrosSupl(1) & "| " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(CDbl(locVlAliquotaSuplementarDois), "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(CDbl(locVlAliquotaSuplementarDois), "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
            supImprimeLinha(locLinhadetalhe.Value, "")
        End If

        supMontaLinha(locLinhadetalhe, "|-----------------------------|------------------------|                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Gross total adds the net sum, fine, interest, surcharge and both supplementary amounts,
        ' e.g. 800.00 + 16.00 + 8.00 + 0 + 350.00 + 0 = 1,174.00.
        LocVlSoma2 = locVlSoma + LocVlMulta + LocVlJuros + LocVlSobreCarga + locVlAliquotaSuplementarUm + locVlAliquotaSuplementarDois
        ' Both supplementary amounts are zeroed after use, so a later guide starts from zero
        ' unless they are set again before its call.
        locVlAliquotaSuplementarUm = 0
        locVlAliquotaSuplementarDois = 0

        supMontaLinha(locLinhadetalhe, "|            SOMA             | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(LocVlSoma2, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(LocVlSoma2, "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|-----------------------------|------------------------|                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' The total to collect is the same value as the second SOMA.
        LocVlRecolher = LocVlSoma2

        supMontaLinha(locLinhadetalhe, "| TOTAL A RECOLHER            | " & VB6Methods.String6(19 - VB6Methods.Len6(VB6Methods.Format6(LocVlRecolher, "###,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(LocVlRecolher, "###,###,##0.00", 0, 0) & "    |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                             |                        |                                                       |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|--------------------------------------------------------------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "| CENTRO DE CUSTO :                                                                         |   DATA EMISSÃO   |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                                                                                           |                  |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Titulo do Cabeçalho
        If lblCriterio.Caption = "Geral" Then
            glbItemSelect = VB6Methods.Format6(locFilial, "0000", 0, 0) & " - " & UCase(locNmEmpresa)
            glbSQL = "| " & Mid(glbItemSelect, 1, 90) & Space(90 - VB6Methods.Len6(Mid(glbItemSelect, 1, 90))) & "|" & "    " & VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & "    |"
        Else
            ' A PLotacao containing a dot is printed as already formatted. A plain code is masked
            ' with locMascara and followed by the upper-cased name read for
            ' dadosSelecaoFuncionario.cdOrganograma.
            If InStr(PLotacao, ".") > 0 Then
                glbItemSelect = PLotacao
            Else
                glbItemSelect = supEditaMascara(PLotacao, locMascara) & " - " & UCase(LeituraLotacao(PLotacao, dadosSelecaoFuncionario.cdOrganograma))
            End If

            ' The description is cut or padded to 90 characters, then today's date as dd/mm/yyyy
            ' fills the emission box.
            glbSQL = "| " & Mid(glbItemSelect, 1, 90) & Space(90 - VB6Methods.Len6(Mid(glbItemSelect, 1, 90))) & "|" & "    " & VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & "    |"
        End If

        supMontaLinha(locLinhadetalhe, glbSQL, 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                                                                                           |                  |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|--------------------------------------------------------------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "| AUTENTICAÇÃO MECÂNICA                                                                                        |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                                                                                                              |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|                                                                                                              |", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        supMontaLinha(locLinhadetalhe, "|--------------------------------------------------------------------------------------------------------------|", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

        ' Closing line, outside the box, numbers the copy from LocNrVias.
        supMontaLinha(locLinhadetalhe, "                                                                                                          " & VB6Methods.Format6(LocNrVias, "#", 0, 0) & "a Via", 115, "E", 1)
        supImprimeLinha(locLinhadetalhe.Value, "")

    End Sub
#End Region
End Class
