' Prints one movement row of the synthetic revenue ledger report per call. It reads the current
' records of snpMovimento and snpReceita, builds each 132-character line in the shared locLinha
' buffer through supMontaLinha, and writes it with supImprimeLinha. Calls must come in date order:
' when the movement date differs from the stored locdtMovimento, the previous day's total and a
' dashed separator are printed before the new date is written. locidNumeraLancamento selects one
' of two layouts. After printing, the row's value is added to or subtracted from the daily and
' grand totals, which later calls print and reset.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao.ModuloCP
Imports GARMETIX.Financeira.CP.Aplicacao.Model
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmRazaoReceita
    Inherits SUForm

	''' <summary>
	''' Relies on form-level state that persists between calls: locLinha, locdtMovimento,
	''' locSaltouPagina, locTotalDia and locTotalGeral.
	''' </summary>
	Private Sub subListaMovimentoSintetico()

        ' Holds a copy of the daily total line so it can still be printed after a page break, even
        ' if the page and header routines reuse the shared locLinha.
        Dim locLinhaImprimir As String = ""

        ' Starts each row from a blank 132-character line; pieces are placed at fixed positions
        ' such as 1, 12, 112 and 132.
        locLinha = VB6Methods.String6(132, " ")

        ' "N" selects the layout with the date at position 1 and the history at 12. Any other
        ' value puts the date at 8 and the history at 19, cut to 22 characters, and also reacts to
        ' glbSaltouPagina.
        If locidNumeraLancamento = "N" Then
            ' A new date, or a page jump, makes the date be written on this row.
            If locdtMovimento <> snpMovimento("dtMovimento").Value Or
                locSaltouPagina Then

                ' The daily total is closed only when the date really changed. A stored date not
                ' after 1/1/1900 means no earlier day has been listed yet, so the first record
                ' prints no total.
                If locdtMovimento <> snpMovimento("dtMovimento").Value And locdtMovimento > #1/1/1900# Then

                    ' The label reads "Arrecadado no dia" only when all four chkTipo boxes are
                    ' checked.
                    If chkTipo(0).Value = 0 Or chkTipo(1).Value = 0 _
                        Or chkTipo(2).Value = 0 Or chkTipo(3).Value = 0 Then
                        supMontaLinha(locLinha, "Soma no dia :", 19, "E", 93)
                    Else
                        supMontaLinha(locLinha, "Arrecadado no dia :", 19, "E", 93)
                    End If

                    ' A positive total is printed with "-", and any other total is negated and
                    ' printed with "+". Example: a 472 of 100.00 and a 473 of 30.00 leave 70,
                    ' printed as 70.00 with "-". A lone 473 of 150.00 leaves -150, printed as
                    ' 150.00 with "+". Zero takes the second path and prints 0.00 with "+".
                    If locTotalDia > 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "-", 1, "D", 132)
                    Else
                        locTotalDia *= -1
                        supMontaLinha(locLinha, VB6Methods.Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "+", 1, "D", 132)
                    End If

                    locLinhaImprimir = locLinha

                    ' With fewer than 3 lines left, the total and separator would not fit, so a
                    ' new page and header come first and the saved total line is printed on the
                    ' new page.
                    If glbLinhasRestantes < 3 Then
                        supNovaPagina()

                        locSaltouPagina = True

                        subCabecalhoMovimento()

                        supImprimeLinha(locLinhaImprimir, "")
                    Else
                        supImprimeLinha(locLinha, "")
                    End If

                    subVerificaQuebra()

                    ' A dashed line closes the day, then the buffer is blanked again for the
                    ' current row.
                    locLinha = VB6Methods.String6(132, "-")
                    supImprimeLinha(locLinha, "")
                    subVerificaQuebra()
                    locLinha = VB6Methods.String6(132, " ")

                    ' Resets the day total after it has been printed; locTotalGeral keeps running
                    ' across days.
                    locTotalDia = 0

                End If

                ' Remembering the date here is what lets the next call detect the change of day.
                locdtMovimento = snpMovimento("dtMovimento").Value

                supMontaLinha(locLinha,
                              VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 1)
                locSaltouPagina = False
            End If

            ' The year test uses glbDtMovimento, not the row's own date. From 2009 on, type codes
            ' 596 to 609 get the "Meta de " prefix and a wider 36-character field.
            If Year(glbDtMovimento) >= 2009 Then
                If snpMovimento("cdTipoMovimento").Value >= 596 And snpMovimento("cdTipoMovimento").Value <= 609 Then
                    supMontaLinha(locLinha,
                                  "Meta de " & funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 36, "E", 12)
                Else
                    supMontaLinha(locLinha,
                                  funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 25, "E", 12)
                End If
            Else
                supMontaLinha(locLinha,
                                  funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 25, "E", 12)
            End If

            ' The value is placed in "D" mode at 112, the same place as the daily total, so the
            ' amounts line up.
            supMontaLinha(locLinha,
                          VB6Methods.Format6(snpMovimento("valorMovimento").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)

            ' Types in this list get "-" at position 132 and those in the next list get "+",
            ' matching the signs used for the daily total.
            If snpMovimento("cdTipoMovimento").Value = 472 _
                Or snpMovimento("cdTipoMovimento").Value = 471 _
                Or snpMovimento("cdTipoMovimento").Value = 475 _
                Or snpMovimento("cdTipoMovimento").Value = 453 _
                Or snpMovimento("cdTipoMovimento").Value = 571 Then

                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                End If

            End If

            If snpMovimento("cdTipoMovimento").Value = 473 _
                Or snpMovimento("cdTipoMovimento").Value = 470 _
                Or snpMovimento("cdTipoMovimento").Value = 474 _
                Or snpMovimento("cdTipoMovimento").Value = 454 Then

                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                End If

            End If

            ' An "M" in idBcteFinanceiro marks the row with "*" just before the history text.
            If snpMovimento("idBcteFinanceiro").Value = "M" Then
                supMontaLinha(locLinha,
                    "*", 1, "E", 11)      	' Identificador de movimento de BCTE Compensado Financeiramente.
            End If

            ' For every movement, the row is printed, the buffer is blanked, and subVerificaQuebra
            ' is called, in that order.
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(132, " ")

            subVerificaQuebra()

            If snpMovimento("cdTipoMovimento").Value = 473 _
                Or snpMovimento("cdTipoMovimento").Value = 470 _
                Or snpMovimento("cdTipoMovimento").Value = 474 _
                Or snpMovimento("cdTipoMovimento").Value = 454 Then

                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                End If

            End If

        Else

            ' glbSaltouPagina also counts here, so after a page jump signalled elsewhere the date
            ' is repeated at the top of the new page.
            If locdtMovimento <> snpMovimento("dtMovimento").Value Or
                locSaltouPagina Or glbSaltouPagina Then

                If locdtMovimento <> snpMovimento("dtMovimento").Value And locdtMovimento > #1/1/1900# Then

                    If chkTipo(0).Value = 0 Or chkTipo(1).Value = 0 _
                        Or chkTipo(2).Value = 0 Or chkTipo(3).Value = 0 Then
                        supMontaLinha(locLinha, "Soma no dia :", 19, "E", 93)
                    Else
                        supMontaLinha(locLinha, "Arrecadado no dia :", 19, "E", 93)
                    End If

                    If locTotalDia > 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "-", 1, "D", 132)
                    Else
                        locTotalDia *= -1
                        supMontaLinha(locLinha, VB6Methods.Format6(locTotalDia, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                        supMontaLinha(locLinha, "+", 1, "D", 132)
                    End If

                    locLinhaImprimir = locLinha

                    If glbLinhasRestantes < 3 Then
                        supNovaPagina()

                        locSaltouPagina = True

                        subCabecalhoMovimento()

                        supImprimeLinha(locLinhaImprimir, "")
                    Else
                        supImprimeLinha(locLinha, "")
                    End If

                    subVerificaQuebra()

                    locLinha = VB6Methods.String6(132, "-")
                    supImprimeLinha(locLinha, "")
                    subVerificaQuebra()
                    locLinha = VB6Methods.String6(132, " ")
                    locTotalDia = 0

                Else
                    ' On a page jump without a change of day, no total is printed; only
                    ' subVerificaQuebra runs before the date is written.
                    subVerificaQuebra()
                End If

                locdtMovimento = snpMovimento("dtMovimento").Value

                supMontaLinha(locLinha,
                              VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 8)
                locSaltouPagina = False
            End If

            If snpMovimento("idBcteFinanceiro").Value = "M" Then
                supMontaLinha(locLinha,
                    "*", 1, "E", 18)      	' Identificador de movimento de BCTE Compensado Financeiramente.
            End If
            ' Strings.Left keeps the history within the 22-character field at position 19.
            supMontaLinha(locLinha,
                          Strings.Left(funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 22), 22, "E", 19)
            supMontaLinha(locLinha,
                          VB6Methods.Format6(snpMovimento("valorMovimento").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)

            If snpMovimento("cdTipoMovimento").Value = 472 _
                Or snpMovimento("cdTipoMovimento").Value = 470 _
                Or snpMovimento("cdTipoMovimento").Value = 475 _
                Or snpMovimento("cdTipoMovimento").Value = 453 _
                Or snpMovimento("cdTipoMovimento").Value = 571 Then

                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                End If

            End If

            If snpMovimento("cdTipoMovimento").Value = 473 _
                Or snpMovimento("cdTipoMovimento").Value = 471 _
                Or snpMovimento("cdTipoMovimento").Value = 474 _
                Or snpMovimento("cdTipoMovimento").Value = 454 Then

                If snpReceita("idContaRedutora").Value = 1 Then
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                Else
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                End If

            End If

            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(132, " ")

            subVerificaQuebra()

        End If

        ' The totals are updated after the row is printed, so the current movement only shows in
        ' the daily total printed when a later call sees a new date. Types 472, 475 and 453 raise
        ' both totals.
        If snpMovimento("cdTipoMovimento").Value = 472 _
                Or snpMovimento("cdTipoMovimento").Value = 475 _
                Or snpMovimento("cdTipoMovimento").Value = 453 Then

            If snpReceita("idContaRedutora").Value = 1 Then
                locTotalDia += snpMovimento("valorMovimento").Value
                locTotalGeral += snpMovimento("valorMovimento").Value
            Else
                locTotalDia += snpMovimento("valorMovimento").Value
                locTotalGeral += snpMovimento("valorMovimento").Value
            End If

        End If

        ' Types 473, 474 and 454 lower both totals; other types are printed but leave the totals
        ' unchanged.
        If snpMovimento("cdTipoMovimento").Value = 473 _
                Or snpMovimento("cdTipoMovimento").Value = 474 _
                Or snpMovimento("cdTipoMovimento").Value = 454 Then

            If snpReceita("idContaRedutora").Value = 1 Then
                locTotalDia -= snpMovimento("valorMovimento").Value
                locTotalGeral -= snpMovimento("valorMovimento").Value
            Else
                locTotalDia -= snpMovimento("valorMovimento").Value
                locTotalGeral -= snpMovimento("valorMovimento").Value
            End If

        End If

	End Sub

End Class
