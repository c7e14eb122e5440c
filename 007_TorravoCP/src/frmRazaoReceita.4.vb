' Prints one detail line of a revenue ledger listing for the current snpMovimento record, plus a
' daily subtotal line whenever the movement date changes. locidNumeraLancamento picks the layout:
' "N" gives a date-first line, and any other value puts the sequence number first with a short
' date. Each field is placed into the 132-character buffer locLinha through supMontaLinha, printed
' with supImprimeLinha, and the buffer is then reset to spaces. The fields locdtMovimento,
' locTotalDia, locTotalGeral and locSaltouPagina carry the previous date and running sums between
' calls, so records must arrive grouped by dtMovimento for the daily subtotals to match the days.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dados.ClsGerenciaBancoDados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class frmRazaoReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Called once per movement record; the record's value is added to or subtracted from the day
    ''' and grand totals only after its line is printed, so a day's subtotal is printed by the call
    ''' for the first record of the next date.
    ''' </summary>
    Private Sub subListaMovimento()
        Dim lsAuxLinha As String

        lsAuxLinha = ""
        ' Every field is written into this 132-column buffer by position, so it starts as blanks
        ' and is reset to blanks after each print.
        locLinha = Space(132)
        If locidNumeraLancamento = "N" Then

            ' A new date, or a set locSaltouPagina after a page break, makes this line carry the
            ' date in column 1.
            If locdtMovimento <> snpMovimento("dtMovimento").Value Or locSaltouPagina <> 0 Then
                ' The subtotal is skipped while locdtMovimento is not yet after 1/1/1900, so the
                ' first record of the listing prints only its date and no empty total.
                If locdtMovimento <> snpMovimento("dtMovimento").Value And locdtMovimento > #1/1/1900# Then
                    ' The label depends on the chkTipo boxes: if any of the four is unchecked the
                    ' sum is labelled "Soma no dia :", and only when all four are checked is it
                    ' "Arrecadado no dia :".
                    If CType(chkTipo(0), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Or CType(chkTipo(1), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Or CType(chkTipo(2), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Or CType(chkTipo(3), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                        supMontaLinha(locLinha, "Soma no dia :", 19, "E", 93)
                    Else
                        supMontaLinha(locLinha, "Arrecadado no dia :", 19, "E", 93)
                    End If
                    ' The day total is printed as a magnitude with the sign in column 132: a
                    ' positive sum gets "-", and zero or a negative sum is negated and gets "+".
                    ' Example: 472 of 100 then 473 of 30 leaves 70, printed as 70,00 with "-"; a
                    ' total of -80 prints 80,00 with "+".
                    If locTotalDia > 0 Then
                        supMontaLinha(locLinha, Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "-", 1, "D", 132)
                    Else
                        locTotalDia = locTotalDia * (-1)
                        supMontaLinha(locLinha, Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "+", 1, "D", 132)
                    End If
                    ' The built subtotal line is copied before a possible page break, so the copy
                    ' printed after the header does not depend on locLinha surviving
                    ' subCabecalhoMovimento.
                    lsAuxLinha = locLinha
                    ' With fewer than 3 lines left, the subtotal, its dashed separator and the
                    ' next detail line would not fit, so a new page and header come first.
                    If glbLinhasRestantes < 3 Then
                        supNovaPagina()
                        locSaltouPagina = -1
                        subCabecalhoMovimento()
                        supImprimeLinha(lsAuxLinha, "")
                    Else
                        supImprimeLinha(locLinha, "")
                    End If
                    subVerificaQuebra()
                    ' A full row of 132 dashes separates one day's block from the next.
                    locLinha = StrDup(132, "-")
                    supImprimeLinha(locLinha, "")
                    subVerificaQuebra()
                    locLinha = Space(132)
                    locTotalDia = 0
                End If
                ' Stores this record's date so the next call can detect a change; locSaltouPagina
                ' is cleared once the date has been placed on the line.
                locdtMovimento = CType(snpMovimento("dtMovimento").Value, Date)
                supMontaLinha(locLinha, Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 1)
                locSaltouPagina = 0
            End If

            ' From movement year 2009 on, type codes 596 to 609 get the "Meta de " prefix and a
            ' wider 36-column slot; every other case uses a 25-column slot at column 12.
            If Year(glbDtMovimento) >= 2009 Then
                If snpMovimento("cdTipoMovimento").Value >= 596 And snpMovimento("cdTipoMovimento").Value <= 609 Then
                    supMontaLinha(locLinha, "Meta de " & funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 36, "E", 12)
                Else
                    supMontaLinha(locLinha, funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 25, "E", 12)
                End If
            Else
                supMontaLinha(locLinha, funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 25, "E", 12)
            End If

            ' A zero document number leaves columns 37 to 45 blank.
            If snpMovimento("nrDocumentoPagto").Value <> 0 Then
                supMontaLinha(locLinha, snpMovimento("nrDocumentoPagto").Value, 9, "D", 37)
            End If
            ' With a document number, its date follows after "/" at column 46; without one, the
            ' text "Docto de " fills that space before the same date at column 47.
            If Not IsNull(snpMovimento("dtDocumento").Value) Then
                If snpMovimento("nrDocumentoPagto").Value <> 0 Then
                    supMontaLinha(locLinha, "/", 1, "E", 46)
                    supMontaLinha(locLinha, Format6(snpMovimento("dtDocumento").Value, "dd/mm/yy", 0, 0), 8, "D", 47)
                Else
                    supMontaLinha(locLinha, "Docto de ", 9, "E", 38)
                    supMontaLinha(locLinha, Format6(snpMovimento("dtDocumento").Value, "dd/mm/yy", 0, 0), 8, "D", 47)
                End If
            End If
            ' The slot at column 54 shows nrSequenciaSubEmpenho as four digits when it is
            ' positive, otherwise dtAnoEmissao when positive, each followed by "/" and nrEmpenho;
            ' with neither, it stays blank.
            If snpMovimento("nrSequenciaSubEmpenho").Value > 0 Then
                supMontaLinha(locLinha, Format6(snpMovimento("nrSequenciaSubEmpenho").Value, "0000", 0, 0) & "/" & snpMovimento("nrEmpenho").Value, 11, "E", 54)
            Else
                If snpMovimento("dtAnoEmissao").Value > 0 Then
                    supMontaLinha(locLinha, Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/" & snpMovimento("nrEmpenho").Value, 11, "E", 54)
                End If
            End If
            ' Only the first positive code among cdContaContabil, cdFornecedor and cdContrapartida
            ' is printed, as a 5-column code at 66 and its description cut to 40 characters at 72
            ' so it ends before the value column.
            If snpMovimento("cdContaContabil").Value > 0 Then
                supMontaLinha(locLinha, snpMovimento("cdContaContabil").Value, 5, "D", 66)
                supMontaLinha(locLinha, Left(funBuscaContaContabil(snpMovimento("cdContaContabil").Value, 9999, False, #1/1/1900#, False), 40), 40, "E", 72)
            Else
                If snpMovimento("cdFornecedor").Value > 0 Then
                    supMontaLinha(locLinha, snpMovimento("cdFornecedor").Value, 5, "D", 66)
                    supMontaLinha(locLinha, Left(funBuscaFornecedor(snpMovimento("cdFornecedor").Value, snpMovimento("cdUnidadeGestora").Value, False), 40), 40, "E", 72)
                Else
                    If snpMovimento("cdContrapartida").Value > 0 Then
                        supMontaLinha(locLinha, snpMovimento("cdContrapartida").Value, 5, "D", 66)
                        supMontaLinha(locLinha, Left(funBuscaContaContabil(snpMovimento("cdContrapartida").Value, 9999, False, #1/1/1900#, False), 40), 40, "E", 72)
                    End If
                End If
            End If

            ' The value always occupies the 20 columns ending at 112, leaving column 132 for the
            ' sign mark.
            supMontaLinha(locLinha, Format6(snpMovimento("vlMovimento").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)

            ' Type codes 472, 471, 475, 453 and 571 are marked "-" in column 132.
            If snpMovimento("cdTipoMovimento").Value = 472 Or snpMovimento("cdTipoMovimento").Value = 471 Or snpMovimento("cdTipoMovimento").Value = 475 Or snpMovimento("cdTipoMovimento").Value = 453 Or snpMovimento("cdTipoMovimento").Value = 571 Then
                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                End If
            End If
            ' Type codes 473, 470, 474 and 454 are marked "+" in column 132; codes in neither list
            ' get no mark.
            If snpMovimento("cdTipoMovimento").Value = 473 Or snpMovimento("cdTipoMovimento").Value = 470 Or snpMovimento("cdTipoMovimento").Value = 474 Or snpMovimento("cdTipoMovimento").Value = 454 Then
                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                End If
            End If
            ' An idBcteFinanceiro of "M" places "*" at column 11, just before the history text.
            If snpMovimento("idBcteFinanceiro").Value = "M" Then
                supMontaLinha(locLinha, "*", 1, "E", 11)
            End If
            supImprimeLinha(locLinha, "")
            locLinha = Space(132)
            ' subVerificaQuebra is called after every printed line, including the subtotal and the
            ' separator.
            subVerificaQuebra()
            ' A positive complement number fetches the extra history text for the record's
            ' cdUnidadeGestora and passes it to funWordWrapString with width 50 at column 11,
            ' under the history column.
            If snpMovimento("nrComplHistorico").Value > 0 Then
                Dim lsAux As String = funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value)
                If funWordWrapString(lsAux, 50, 11, True) > 0 Then
                End If
            End If
        Else
            ' In this layout glbSaltouPagina also forces a header block, so a page break started
            ' elsewhere gets its date reprinted too.
            If locdtMovimento <> snpMovimento("dtMovimento").Value Or locSaltouPagina <> 0 Or glbSaltouPagina Then
                If locdtMovimento <> snpMovimento("dtMovimento").Value And locdtMovimento > #1/1/1900# Then
                    If CType(chkTipo(0), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Or CType(chkTipo(1), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Or CType(chkTipo(2), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Or CType(chkTipo(3), VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                        supMontaLinha(locLinha, "Soma no dia :", 19, "E", 93)
                    Else
                        supMontaLinha(locLinha, "Arrecadado no dia :", 19, "E", 93)
                    End If
                    If locTotalDia > 0 Then
                        supMontaLinha(locLinha, Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "-", 1, "D", 132)
                    Else
                        locTotalDia = locTotalDia * (-1)
                        supMontaLinha(locLinha, Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "+", 1, "D", 132)
                    End If
                    lsAuxLinha = locLinha
                    If glbLinhasRestantes < 3 Then
                        supNovaPagina()
                        locSaltouPagina = -1
                        subCabecalhoMovimento()
                        supImprimeLinha(lsAuxLinha, "")
                    Else
                        supImprimeLinha(locLinha, "")
                    End If
                    subVerificaQuebra()
                    locLinha = StrDup(132, "-")
                    supImprimeLinha(locLinha, "")
                    subVerificaQuebra()
                    locLinha = Space(132)
                    locTotalDia = 0
                Else
                    subVerificaQuebra()
                End If

                ' This layout starts with the sequence number right-placed in 7 columns, and a "S"
                ' value of idBcteFinanceiro marks column 8 with "*".
                supMontaLinha(locLinha, snpMovimento("nrSequencia").Value, 7, "D", 1)

                If snpMovimento("idBcteFinanceiro").Value = "S" Then
                    supMontaLinha(locLinha, "*", 1, "D", 8)
                End If

                locdtMovimento = CType(snpMovimento("dtMovimento").Value, Date)
                ' The short dd/mm/yy date at column 9 is written only when the date block runs;
                ' later lines of the same day leave it blank.
                supMontaLinha(locLinha, Format6(snpMovimento("dtMovimento").Value, "dd/mm/yy", 0, 0), 8, "E", 9)
                locSaltouPagina = 0
            Else
                ' Lines of the same date on the same page show only the sequence number and the
                ' "S" mark.
                supMontaLinha(locLinha, snpMovimento("nrSequencia").Value, 7, "D", 1)
                If snpMovimento("idBcteFinanceiro").Value = "S" Then
                    supMontaLinha(locLinha, "*", 1, "D", 8)
                End If
            End If
            If snpMovimento("idBcteFinanceiro").Value = "M" Then
                supMontaLinha(locLinha, "*", 1, "E", 18)
            End If

            ' The history text is cut to 22 characters so it ends before the document number at
            ' column 42.
            supMontaLinha(locLinha, Left(funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 22), 22, "E", 19)
            If snpMovimento("nrDocumentoPagto").Value <> 0 Then
                supMontaLinha(locLinha, snpMovimento("nrDocumentoPagto").Value, 9, "D", 42)
            End If
            If Not IsNull(snpMovimento("dtDocumento").Value) Then
                If snpMovimento("nrDocumentoPagto").Value <> 0 Then
                    supMontaLinha(locLinha, "/", 1, "E", 51)
                    supMontaLinha(locLinha, Format6(snpMovimento("dtDocumento").Value, "dd/mm/yy", 0, 0), 8, "D", 52)
                Else
                    supMontaLinha(locLinha, "Docto de ", 9, "E", 42)
                    supMontaLinha(locLinha, Format6(snpMovimento("dtDocumento").Value, "dd/mm/yy", 0, 0), 8, "D", 51)
                End If
            End If
            ' Here only dtAnoEmissao is checked, and it is tested with <> 0 where the other layout
            ' uses > 0.
            If snpMovimento("dtAnoEmissao").Value <> 0 Then
                supMontaLinha(locLinha, Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/" & snpMovimento("nrEmpenho").Value, 11, "E", 60)
            End If
            ' Same priority of contábil account, supplier, then counterpart as the other layout,
            ' shifted to columns 72 and 78 with descriptions cut to 35.
            If snpMovimento("cdContaContabil").Value > 0 Then
                supMontaLinha(locLinha, snpMovimento("cdContaContabil").Value, 5, "D", 72)
                supMontaLinha(locLinha, Left(funBuscaContaContabil(snpMovimento("cdContaContabil").Value, 9999, False, #1/1/1900#, False), 35), 35, "E", 78)
            Else
                If snpMovimento("cdFornecedor").Value > 0 Then
                    supMontaLinha(locLinha, snpMovimento("cdFornecedor").Value, 5, "D", 72)
                    supMontaLinha(locLinha, Left(funBuscaFornecedor(snpMovimento("cdFornecedor").Value, snpMovimento("cdUnidadeGestora").Value, False), 35), 35, "E", 78)
                Else
                    If snpMovimento("cdContrapartida").Value > 0 Then
                        supMontaLinha(locLinha, snpMovimento("cdContrapartida").Value, 5, "D", 72)
                        supMontaLinha(locLinha, Left(funBuscaContaContabil(snpMovimento("cdContrapartida").Value, 9999, False, #1/1/1900#, False), 35), 35, "E", 78)
                    End If
                End If
            End If


            supMontaLinha(locLinha, Format6(snpMovimento("vlMovimento").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
            ' In this layout 472, 470, 475, 453 and 571 get "-", and 473, 471, 474 and 454 get "+"
            ' below.
            If snpMovimento("cdTipoMovimento").Value = 472 Or snpMovimento("cdTipoMovimento").Value = 470 Or snpMovimento("cdTipoMovimento").Value = 475 Or snpMovimento("cdTipoMovimento").Value = 453 Or snpMovimento("cdTipoMovimento").Value = 571 Then
                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                End If
            End If
            If snpMovimento("cdTipoMovimento").Value = 473 Or snpMovimento("cdTipoMovimento").Value = 471 Or snpMovimento("cdTipoMovimento").Value = 474 Or snpMovimento("cdTipoMovimento").Value = 454 Then
                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                End If
            End If

            supImprimeLinha(locLinha, "")
            locLinha = Space(132)
            subVerificaQuebra()
            If snpMovimento("nrComplHistorico").Value > 0 Then
                Dim lsAux As String = funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value)
                ' The complement text wraps at width 50 starting at column 18, under this layout's
                ' history column.
                funWordWrapString(lsAux, 50, 18, True)
            End If
        End If
        ' Totals run for both layouts: 472, 475 and 453 add vlMovimento to the day and grand
        ' totals, while 473, 474 and 454 subtract it below; any other type code, 571 included, is
        ' printed but not summed.
        If snpMovimento("cdTipoMovimento").Value = 472 Or snpMovimento("cdTipoMovimento").Value = 475 Or snpMovimento("cdTipoMovimento").Value = 453 Then
            If snpReceita("idContaRedutora").Value = 1 Then
                locTotalDia = locTotalDia + snpMovimento("vlMovimento").Value
                locTotalGeral = locTotalGeral + snpMovimento("vlMovimento").Value
            Else
                locTotalDia = locTotalDia + snpMovimento("vlMovimento").Value
                locTotalGeral = locTotalGeral + snpMovimento("vlMovimento").Value
            End If
        End If
        ' locTotalGeral takes the same adds and subtracts as locTotalDia but is never reset here,
        ' so it runs across every day of the listing.
        If snpMovimento("cdTipoMovimento").Value = 473 Or snpMovimento("cdTipoMovimento").Value = 474 Or snpMovimento("cdTipoMovimento").Value = 454 Then
            If snpReceita("idContaRedutora").Value = 1 Then
                locTotalDia = locTotalDia - snpMovimento("vlMovimento").Value
                locTotalGeral = locTotalGeral - snpMovimento("vlMovimento").Value
            Else
                locTotalDia = locTotalDia - snpMovimento("vlMovimento").Value
                locTotalGeral = locTotalGeral - snpMovimento("vlMovimento").Value
            End If
        End If
    End Sub

End Class
