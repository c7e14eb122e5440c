' Prints an 80-column receipt for the cash allowance (abono pecuniário) of one third of the
' vacation as a page of its own, and also prints two section headers for deductions and
' average-based items. The receipt reads the current rows of SnpRelatorio, snpEmpresa and
' snpFilial and the class fields locAbono and locAbono1_3, so these must be loaded before
' ImprimeAbonoSeparado runs. supMontaLinha composes each text line into the shared locLinha
' buffer, and supImprimeLinha then emits it; blank lines go out through locLin. The company
' address comes from a fresh query, and TrataExtenso spells out the total amount.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrReciboFer
    Inherits SUControlador


    ''' <summary>
    ''' Builds the receipt from top to bottom: title, employee and period data, allowance amounts,
    ''' company address, the total in words, the declaration text and the signature lines. A failed
    ''' address query leaves through Exit Sub, so nothing after the address block is printed.
    ''' </summary>
    Private Sub ImprimeAbonoSeparado()

        Dim locDtInicioDeAbono As String = ""
        Dim locDtFimDeAbono As String = ""
        Dim locLin As String

        ' Character 12 is the ASCII form feed, so the receipt begins at the top of a new page.
        locLin = VB6VariantMethods.Chr6(CShort(12))
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        ' Resets the buffer before the first composed line, so text left over from earlier output
        ' does not appear in the title line.
        locLinha.Value = " "
        supMontaLinha(locLinha, "              RECIBO DE 1/3 DAS FÉRIAS EM ABONO PECUNIÁRIO                      ", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "                        Artigo 145 da CLT                                       ", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "--------------------------------------------------------------------------------", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")


        ' When NmPessoa is longer than 50 characters, this branch prints the first 50 characters
        ' of nmFuncionario instead, padded to exactly 50. Either branch puts " CTPS/SÉRIE:" at
        ' column 56, after the 5-character "NOME:" and the 50-character name field.
        If VB6Methods.Len6(SnpRelatorio!NmPessoa.Value) > 50 Then
            supMontaLinha(locLinha, "NOME:" & Mid(SnpRelatorio!nmFuncionario.Value, 1, 50) & Space(50 - VB6Methods.Len6(Mid(SnpRelatorio!nmFuncionario.Value, 1, 50))) & " CTPS/SÉRIE:" & VB6Methods.Format6(SnpRelatorio!NrCarteiraProf.Value, "@@@@@@@@", 0, 0) & " " & SnpRelatorio!nrseriecarteiraprof.Value & Space(5 - VB6Methods.Len6(SnpRelatorio!nrseriecarteiraprof.Value)), 81, "E", 1)
        Else
            ' NmPessoa is at most 50 characters here, so the padding is never negative. For
            ' example, a 30-character name gets 20 spaces. The series is padded to 5, so a
            ' 3-character series gets 2 trailing spaces.
            supMontaLinha(locLinha, "NOME:" & Mid(SnpRelatorio!NmPessoa.Value, 1, 50) & Space(50 - VB6Methods.Len6(SnpRelatorio!NmPessoa.Value)) & " CTPS/SÉRIE:" & VB6Methods.Format6(SnpRelatorio!NrCarteiraProf.Value, "@@@@@@@@", 0, 0) & " " & SnpRelatorio!nrseriecarteiraprof.Value & Space(5 - VB6Methods.Len6(SnpRelatorio!nrseriecarteiraprof.Value)), 81, "E", 1)
        End If


        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        ' The lotação is cut to 40 characters and padded back to 40, so the field has a fixed
        ' width whatever its length.
        supMontaLinha(locLinha, "LOTAÇÃO: " & Mid(SnpRelatorio!nmLotacao.Value, 1, 40) & Space(40 - VB6Methods.Len6(Mid(SnpRelatorio!nmLotacao.Value, 1, 40))), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")

        locLin = ""
        supImprimeLinha(locLin, "")

        ' Each date prints as a two-digit day, the month name from MesExtenso, and the year. For
        ' example, day 5 becomes "05".
        supMontaLinha(locLinha, "PERÍODO   AQUISITIVO DE: " & VB6Methods.Format6(Day(CDate(SnpRelatorio!dtInicioPeriodo.Value)), "00", 0, 0) & " " & MesExtenso(Month(CDate(SnpRelatorio!dtInicioPeriodo.Value))) & " de " & Year(CDate(SnpRelatorio!dtInicioPeriodo.Value)) & "    a    " & VB6Methods.Format6(Day(CDate(SnpRelatorio!dtFimPeriodo.Value)), "00", 0, 0) & " " & MesExtenso(Month(CDate(SnpRelatorio!dtFimPeriodo.Value))) & " de " & Year(CDate(SnpRelatorio!dtFimPeriodo.Value)), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "PERÍODO    CONCESSÃO DE: " & VB6Methods.Format6(Day(CDate(SnpRelatorio!dtInicioConcessao.Value)), "00", 0, 0) & " " & MesExtenso(Month(CDate(SnpRelatorio!dtInicioConcessao.Value))) & " de " & Year(CDate(SnpRelatorio!dtInicioConcessao.Value)) & "    a    " & VB6Methods.Format6(Day(CDate(SnpRelatorio!DtFimConcessao.Value)), "00", 0, 0) & " " & MesExtenso(Month(CDate(SnpRelatorio!DtFimConcessao.Value))) & " de " & Year(CDate(SnpRelatorio!DtFimConcessao.Value)), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")


        ' The allowance period starts on the day after the concession ends and runs for
        ' NrDiasAbonoConcedidas days from that start. For example, if the concession ends on day
        ' 10 and 10 days were granted, the start is day 11 and the end is day 21 of the same
        ' month. Both dates are kept as dd/mm/yyyy strings and converted back with CDate when
        ' printed.
        locDtInicioDeAbono = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", 1, SnpRelatorio!DtFimConcessao.Value), "dd/mm/yyyy", 0, 0)
        locDtFimDeAbono = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", SnpRelatorio!NrDiasAbonoConcedidas.Value, locDtInicioDeAbono), "dd/mm/yyyy", 0, 0)
        supMontaLinha(locLinha, "PERÍODO  DE 1/3 (ABONO): " & VB6Methods.Format6(Day(CDate(locDtInicioDeAbono)), "00", 0, 0) & " " & MesExtenso(Month(CDate(locDtInicioDeAbono))) & " de " & Year(CDate(locDtInicioDeAbono)) & "    a    " & VB6Methods.Format6(Day(CDate(locDtFimDeAbono)), "00", 0, 0) & " " & MesExtenso(Month(CDate(locDtFimDeAbono))) & " de " & Year(CDate(locDtFimDeAbono)), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")


        locLin = " "
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "--------------------------------------------------------------------------------", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")


        ' The label fills columns 1–41. The amount goes right-aligned ("D") into a 14-column field
        ' that starts at column 42, so the decimal points line up with the 1/3 line below.
        supMontaLinha(locLinha, "     VALOR DO ABONO PECUNIÁRIO ........: ", 41, "E", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locAbono, 2), "###,###,##0.00", 0, 0), 14, "D", 42)


        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")


        ' Clearing the buffer here matters when locAbono1_3 is zero or negative. The line below is
        ' printed anyway, and it must come out blank rather than repeat the previous amount line.
        locLinha.Value = " "
        If locAbono1_3 > 0 Then
            supMontaLinha(locLinha, "     VALOR DO ABONO PECUNIÁRIO 1\3 ....: ", 41, "E", 1)
            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locAbono1_3, 2), "###,###,##0.00", 0, 0), 14, "D", 42)
        End If
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")


        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "--------------------------------------------------------------------------------", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        ' The company name is appended without truncation; supMontaLinha is given a width of 80.
        supMontaLinha(locLinha, "RECEBI DA EMPRESA : " & snpEmpresa!nmEmpresa.Value, 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")

        ' A filial whose cdLogradouro is 0 has no structured street. Its address is then read as
        ' free text (DsEndereco) from EnderecoFilial by cdFilial. Otherwise the street comes from
        ' PosicaoLogradouro.
        If (snpFilial!cdLogradouro.Value = 0) Then
            glbSQL = "SELECT * FROM EnderecoFilial where CdFilial = " & SnpRelatorio!cdFilial.Value
            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, SnpEnderecoFilial) Then Exit Sub

            ' With no matching address row, the three address lines are skipped and the receipt
            ' continues with the amount.
            If Not SnpEnderecoFilial.EOF Then
                supMontaLinha(locLinha, "ESTABELECIDA A....: " & SnpEnderecoFilial!DsEndereco.Value, 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                supMontaLinha(locLinha, "BAIRRO............: " & ProcuraBairro(snpFilial!cdPais.Value, snpFilial!cdUF.Value, snpFilial!cdMunicipio.Value, SnpEnderecoFilial!cdBairro.Value), 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "CIDADE............: " & LeituraMunicipio(snpFilial!cdPais.Value, snpFilial!cdUF.Value, snpFilial!cdMunicipio.Value), 68, "E", 1)
                ' The postal code is formatted with the "00000-000" pattern. For example, 12345678
                ' prints as "12345-678".
                supMontaLinha(locLinha, " - CEP:" & VB6Methods.Format6(SnpEnderecoFilial!cdCep.Value, "00000-000", 0, 0), 16, "D", 65)
                supImprimeLinha(locLinha.Value, "")

            End If

        Else


            ' The row is keyed by country, state, municipality, street code and segment number,
            ' all taken from the current snpFilial row.
            glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & snpFilial!cdPais.Value &
                                                         " and cdUF = " & snpFilial!cdUF.Value &
                                                         " and cdMunicipio = " & snpFilial!cdMunicipio.Value &
                                                         " and CdLogradouro = " & snpFilial!cdLogradouro.Value &
                                                         " and NrSegmento = " & snpFilial!nrSegmento.Value

            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, SnpPosicaoLogradouro) Then Exit Sub

            If Not SnpPosicaoLogradouro.EOF Then
                ' The street type and street name are looked up separately and right-trimmed, so
                ' exactly one space separates them.
                supMontaLinha(locLinha, "ESTABELECIDA A....: " & RTrim(ProcuraTpLogradouro(SnpPosicaoLogradouro!CdTipoLogradouro.Value)) & " " & RTrim(ProcuraLogradouro(snpFilial!cdPais.Value, snpFilial!cdUF.Value, snpFilial!cdMunicipio.Value, SnpPosicaoLogradouro!cdLogradouro.Value)), 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "BAIRRO............: " & ProcuraBairro(snpFilial!cdPais.Value, snpFilial!cdUF.Value, snpFilial!cdMunicipio.Value, SnpPosicaoLogradouro!cdBairro.Value), 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "CIDADE............: " & LeituraMunicipio(snpFilial!cdPais.Value, snpFilial!cdUF.Value, snpFilial!cdMunicipio.Value), 68, "E", 1)
                supMontaLinha(locLinha, " - CEP:" & VB6Methods.Format6(SnpPosicaoLogradouro!cdCep.Value, "00000-000", 0, 0), 16, "D", 65)
                supImprimeLinha(locLinha.Value, "")

            End If

        End If

        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "A IMPORTÂNCIA DE  : ", 20, "E", 1)
        ' The total received is the allowance plus its third. For example, 1500.00 plus 500.00
        ' gives 2000.00, printed with two decimals in a 14-column field that starts at column 21.
        LocLiquido = locAbono + locAbono1_3
        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(LocLiquido, 2), "###,###,##0.00", 0, 0) & " -  ", 14, "D", 21)
        supImprimeLinha(locLinha.Value, "")
        ' locTamanho and both extenso fields are set right before TrataExtenso is handed the
        ' total. The two lines printed next come only from those fields, so clearing them keeps
        ' text from an earlier call off this receipt.
        locTamanho = 60
        locPrimeiroExtenso = ""
        locSegundoExtenso = ""
        TrataExtenso(LocLiquido)

        ' Each line of the amount in words is indented 20 spaces, so it sits under the amount,
        ' which starts at column 21.
        supMontaLinha(locLinha, VB6Methods.String6(20, " ") & Trim(locPrimeiroExtenso), 80, "D", 1)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, VB6Methods.String6(20, " ") & Trim(locSegundoExtenso), 80, "D", 1)
        supImprimeLinha(locLinha.Value, "")

        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")


        supMontaLinha(locLinha, "CORRESPONDENTE AO ABONO PECUNIÁRIO  DE 1/3  DAS MINHAS FÉRIAS,  REFERENTE AO", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "PERÍODO ACIMA DESCRITO, TUDO CONFORME REQUERIMENTO QUE  APRESENTEI  EM TEMPO", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        supMontaLinha(locLinha, "HÁBIL, DANDO PLENA E GERAL QUITAÇÃO DESTE RECEBIMENTO.", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        ' This sentence starts at column 21, so it is indented from the paragraph above.
        supMontaLinha(locLinha, "PARA CLAREZA E DOCUMENTO, FIRMO O PRESENTE RECIBO", 80, "E", 21)
        supImprimeLinha(locLinha.Value, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")

        ' The two dash runs mark where the place/date and the employee's signature are written.
        ' The caption line below is spaced to sit under them.
        supMontaLinha(locLinha, "----------------------------------      ----------------------------------------", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        supMontaLinha(locLinha, "           LOCAL E DATA                          ASSINATURA DO EMPREGADO        ", 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        ' The trailing blank lines pad out the rest of the receipt page.
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")
        locLin = ""
        supImprimeLinha(locLin, "")


    End Sub

    ''' <summary>
    ''' 35 underscores, plus the 9 letters of "DESCONTOS", plus 36 underscores make exactly 80
    ''' columns, so the title sits roughly centred in a full-width rule. The buffer is first filled
    ''' with 80 spaces, so nothing from the previous line remains.
    ''' </summary>
    Private Sub ImprimeCabecDescontos()

        locLinha.Value = Space(80)
        supMontaLinha(locLinha, VB6Methods.String6(35, "_") & "DESCONTOS" & VB6Methods.String6(36, "_"), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "<N>")


    End Sub

    ''' <summary>
    ''' 33 dashes, plus the 15 characters of "VERBAS DE MÉDIA", plus 32 dashes fill the 80 columns
    ''' exactly. Like the deductions header, it is printed with "&lt;N&gt;" as the second argument
    ''' rather than the empty string the receipt lines use.
    ''' </summary>
    Private Sub ImprimeCabecalhoMedias()

        locLinha.Value = Space(80)
        supMontaLinha(locLinha, VB6Methods.String6(33, "-") & "VERBAS DE MÉDIA" & VB6Methods.String6(32, "-"), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "<N>")

    End Sub
End Class
