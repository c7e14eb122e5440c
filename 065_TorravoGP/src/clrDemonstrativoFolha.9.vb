' Prints a summary block of INSS, 13th-salary INSS, FGTS and IRRF bases and amounts for one
' totalization group, then optionally adds those amounts into grand totals. Each amount is
' formatted as a number, right-aligned in a 13-character field and placed into the shared line
' buffer locLinha, which is then printed. The method reads class-level accumulators filled
' elsewhere in the class and ends by resetting them. The order matters: the values are printed
' first, then added to the locFTotal* fields, and only then reset.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Read only by the accumulation test in subGeraTotalizacaoBases, where a Value of 1 lets
    ''' groups other than level 1 add into the grand totals.
    ''' </summary>
    Public WithEvents chkImprimeTotaisInferior As SUControls.ISUCheckBox

    ''' <summary>
    ''' Prints the base totals for the current group and, when nrNivelTotalizacao is 1 or the
    ''' checkbox Value is 1, adds them into the matching locFTotal* fields. The group accumulators
    ''' are cleared on every call, whether or not they were added to the totals.
    ''' </summary>
    Private Sub subGeraTotalizacaoBases(ByVal locNivelLotacao As String, ByVal nrNivelTotalizacao As Short)
        Try
            ' Prints whatever locLinha holds on entry, before the buffer is overwritten with the
            ' 132-dash separator.
            ImprimeLinhaDetalhe(locLinha, "")
            locLinha = String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")
            ' Each section starts by writing its label at column 1 of locLinha. The values that
            ' follow are written further along the same line by later supMontaLinha calls.
            supMontaLinha(locLinha, "INSS.....................................", 42, "E", 1)

            ' The padding width uses 4 for a zero value, the length of "0.00", so no formatting is
            ' needed. Otherwise it measures the formatted text. Space(13 - width) left-pads the
            ' number so it ends flush in a 13-character field. For example, 1234.5 formats as
            ' "1,234.50" (8 characters) and gets 5 leading spaces. Text longer than 13 characters
            ' makes the Space count negative, and the resulting exception lands in the Catch
            ' block.
            locTamanhoCampo = If(Trim(locFBaseINSS) <> "0", Len6(Format6(funFormataValor(locFBaseINSS, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "BASE INSS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFBaseINSS, 2), "#,###,###,##0.00", 0, 0), 30, "D", 45)
            locTamanhoCampo = If(Trim(locFEmpresaINSS) <> "0", Len6(Format6(funFormataValor(locFEmpresaINSS, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR EMPRESA: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFEmpresaINSS, 2), "#,###,###,##0.00", 0, 0), 31, "D", 79)
            ' Emits the line that now holds the INSS label, base and employer value.
            ImprimeLinhaDetalhe(locLinha, "")

            locTamanhoCampo = If(Trim(locFSATINSS) <> "0", Len6(Format6(funFormataValor(locFSATINSS, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR SAT: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFSATINSS, 2), "#,###,###,##0.00", 0, 0), 30, "D", 45)
            locTamanhoCampo = If(Trim(locFTerceirosINSS) <> "0", Len6(Format6(funFormataValor(locFTerceirosINSS, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "OUTRAS ENTIDADES: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFTerceirosINSS, 2), "#,###,###,##0.00", 0, 0), 35, "D", 75)
            ImprimeLinhaDetalhe(locLinha, "")

            locTamanhoCampo = If(Trim(locFSeguradoINSS) <> "0", Len6(Format6(funFormataValor(locFSeguradoINSS, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALORES SEGURADOS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFSeguradoINSS, 2), "#,###,###,##0.00", 0, 0), 35, "D", 40)
            ImprimeLinhaDetalhe(locLinha, "")

            locLinha = String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")
            supMontaLinha(locLinha, "INSS 13º SALARIO ........................", 42, "E", 1)

            locTamanhoCampo = If(Trim(locFBaseINSS13) <> "0", Len6(Format6(funFormataValor(locFBaseINSS13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "BASE INSS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFBaseINSS13, 2), "#,###,###,##0.00", 0, 0), 30, "D", 45)
            locTamanhoCampo = If(Trim(locFEmpresaINSS13) <> "0", Len6(Format6(funFormataValor(locFEmpresaINSS13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR EMPRESA: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFEmpresaINSS13, 2), "#,###,###,##0.00", 0, 0), 30, "D", 80)
            ImprimeLinhaDetalhe(locLinha, "")

            locTamanhoCampo = If(Trim(locFSATINSS13) <> "0", Len6(Format6(funFormataValor(locFSATINSS13, 2), "#,###,###,##0.00", 0, 0)), 4)
            ' Prints the same kind of accumulator as the monthly block, the 13th-salary SAT value,
            ' under a RAT label.
            supMontaLinha(locLinha, "VALOR RAT: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFSATINSS13, 2), "#,###,###,##0.00", 0, 0), 30, "D", 45)
            locTamanhoCampo = If(Trim(locFTerceirosINSS13) <> "0", Len6(Format6(funFormataValor(locFTerceirosINSS13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "OUTRAS ENTIDADES: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFTerceirosINSS13, 2), "#,###,###,##0.00", 0, 0), 35, "D", 75)
            ImprimeLinhaDetalhe(locLinha, "")

            locTamanhoCampo = If(Trim(locFSeguradoINSS13) <> "0", Len6(Format6(funFormataValor(locFSeguradoINSS13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALORES SEGURADOS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFSeguradoINSS13, 2), "#,###,###,##0.00", 0, 0), 33, "D", 42)
            ImprimeLinhaDetalhe(locLinha, "")

            locLinha = String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")
            supMontaLinha(locLinha, "FGTS .................................", 42, "E", 1)

            locTamanhoCampo = If(Trim(locFBaseFGTS) <> "0", Len6(Format6(funFormataValor(locFBaseFGTS, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "BASE FGTS FOLHA: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFBaseFGTS, 2), "#,###,###,##0.00", 0, 0), 35, "D", 40)
            locTamanhoCampo = If(Trim(locFDepositoFGTS) <> "0", Len6(Format6(funFormataValor(locFDepositoFGTS, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR FGTS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFDepositoFGTS, 2), "#,###,###,##0.00", 0, 0), 30, "D", 80)
            ImprimeLinhaDetalhe(locLinha, "")

            ' The temporary FGTS line is printed only for a nonzero amount, so groups without it
            ' produce no extra line.
            If locFDepositoFGTSTmp <> 0 Then
                locTamanhoCampo = If(Trim(locFDepositoFGTSTmp) <> "0", Len6(Format6(funFormataValor(locFDepositoFGTSTmp, 2), "#,###,###,##0.00", 0, 0)), 4)
                supMontaLinha(locLinha, "FGTS TEMP. (2%): " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFDepositoFGTSTmp, 2), "#,###,###,##0.00", 0, 0), 40, "D", 70)
                ImprimeLinhaDetalhe(locLinha, "")
            End If

            locTamanhoCampo = If(Trim(locFBaseFGTS13) <> "0", Len6(Format6(funFormataValor(locFBaseFGTS13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "BASE FGTS 13º SLR.: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFBaseFGTS13, 2), "#,###,###,##0.00", 0, 0), 37, "D", 38)
            locTamanhoCampo = If(Trim(locFDepositoFGTS13) <> "0", Len6(Format6(funFormataValor(locFDepositoFGTS13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR FGTS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFDepositoFGTS13, 2), "#,###,###,##0.00", 0, 0), 35, "D", 75)
            ' The 13th-salary base and value stay in locLinha without being printed here. The
            ' temporary 13th amount, when nonzero, is added to that same buffer before it is
            ' printed.
            If locFDepositoFGTSTmp13 <> 0 Then
                locTamanhoCampo = If(Trim(locFDepositoFGTSTmp13) <> "0", Len6(Format6(funFormataValor(locFDepositoFGTSTmp13, 2), "#,###,###,##0.00", 0, 0)), 4)
                supMontaLinha(locLinha, "FGTS TEMP. (2%): " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFDepositoFGTSTmp13, 2), "#,###,###,##0.00", 0, 0), 40, "D", 70)
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            ' Prints the buffer that holds the 13th-salary FGTS base and value.
            ImprimeLinhaDetalhe(locLinha, "")

            locLinha = String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")
            ' The IRRF section prints three lines, each pairing a base with its withheld value:
            ' the payroll figures, the vacation figures and the 13th-salary figures.
            supMontaLinha(locLinha, "IRRF .................................", 42, "E", 1)

            locTamanhoCampo = If(Trim(locFBASEIRRF) <> "0", Len6(Format6(funFormataValor(locFBASEIRRF, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "BASE IRRF FOLHA: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFBASEIRRF, 2), "#,###,###,##0.00", 0, 0), 33, "D", 42)
            locTamanhoCampo = If(Trim(locFValorIRRF) <> "0", Len6(Format6(funFormataValor(locFValorIRRF, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR IRRF: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFValorIRRF, 2), "#,###,###,##0.00", 0, 0), 30, "D", 80)
            ImprimeLinhaDetalhe(locLinha, "")

            locTamanhoCampo = If(Trim(locFBASEIRRFFerias) <> "0", Len6(Format6(funFormataValor(locFBASEIRRFFerias, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "BASE IRRF FÉRIAS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFBASEIRRFFerias, 2), "#,###,###,##0.00", 0, 0), 35, "D", 40)
            locTamanhoCampo = If(Trim(locFValorIRRFFerias) <> "0", Len6(Format6(funFormataValor(locFValorIRRFFerias, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR IRRF: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFValorIRRFFerias, 2), "#,###,###,##0.00", 0, 0), 30, "D", 80)
            ImprimeLinhaDetalhe(locLinha, "")

            locTamanhoCampo = If(Trim(locFBaseIRRF13) <> "0", Len6(Format6(funFormataValor(locFBaseIRRF13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "BASE IRRF 13º SÁLARIO: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFBaseIRRF13, 2), "#,###,###,##0.00", 0, 0), 37, "D", 38)
            locTamanhoCampo = If(Trim(locFValorIRRF13) <> "0", Len6(Format6(funFormataValor(locFValorIRRF13, 2), "#,###,###,##0.00", 0, 0)), 4)
            supMontaLinha(locLinha, "VALOR IRRF: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(locFValorIRRF13, 2), "#,###,###,##0.00", 0, 0), 30, "D", 80)
            ImprimeLinhaDetalhe(locLinha, "")

            locLinha = String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")

            ' The fund totals section follows the IRRF block and is called with False. Its output
            ' comes before any accumulation or reset below.
            subImprimeTotaisFundoPrevidencia(False)

            ' Or evaluates both operands, so chkImprimeTotaisInferior is read even at level 1 and
            ' must exist. For example, a level-2 group with the box unchecked is printed but not
            ' added into the totals.
            If nrNivelTotalizacao = 1 Or chkImprimeTotaisInferior.Value = 1 Then
                ' Each group accumulator is added into its own total field one by one. A new
                ' amount therefore needs both a line here and a printed line above.
                locFTotalBaseINSS += locFBaseINSS
                locFTotalEmpresaINSS += locFEmpresaINSS
                locFTotalSATINSS += locFSATINSS
                locFTotalTerceirosINSS += locFTerceirosINSS
                locFTotalSeguradoINSS += locFSeguradoINSS
                locFTotalBaseINSS13 += locFBaseINSS13
                locFTotalEmpresaINSS13 += locFEmpresaINSS13
                locFTotalSATINSS13 += locFSATINSS13
                locFTotalTerceirosINSS13 += locFTerceirosINSS13
                locFTotalSeguradoINSS13 += locFSeguradoINSS13
                locFTotalBaseFGTS += locFBaseFGTS
                locFTotalDepositoFGTS += locFDepositoFGTS
                locFTotalDepositoFGTSTmp += locFDepositoFGTSTmp
                locFTotalDepositoFGTSTmp13 += locFDepositoFGTSTmp13
                locFTotalBaseFGTS13 += locFBaseFGTS13
                locFTotalDepositoFGTS13 += locFDepositoFGTS13
                locFTotalBASEIRRF += locFBASEIRRF
                locFTotalValorIRRF += locFValorIRRF
                locFTotalBASEIRRFFerias += locFBASEIRRFFerias
                locFTotalValorIRRFFerias += locFValorIRRFFerias
                locFTotalBaseIRRF13 += locFBaseIRRF13
                locFTotalValorIRRF13 += locFValorIRRF13
                ' Fund-related totals are accumulated by this call under the same condition as the
                ' fields above.
                subAcumulaTotaisGeraisTipoFundo()
            End If

            ' These resets run on every call and come after the additions, so the values just
            ' printed are the ones carried into the totals. If they ran earlier, the totals would
            ' receive cleared values.
            inicializaVariaveisAcumulacaoFormadoras()
            subInicializaVariaveisAcumulacaoFundo()

        Catch ex As Exception
            ' An exception at any step stops output midway and skips both the accumulation and the
            ' resets. The translated error text is shown with style 16.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class
