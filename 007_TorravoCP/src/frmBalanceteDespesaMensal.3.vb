' Prints the closing total for one application code in the monthly expense trial balance, then
' records those totals as one more entry in a summary array. The printed layout depends on which
' optOpcao radio button is set: no option among 1, 2 and 3 gives three lines of totals, while
' option 2 alone, or option 1 or 3, gives two shorter lines. Every line is assembled in locLinha
' with supMontaLinha and emitted by supImprimeLinha. After a line, glbSaltouPagina is checked so
' that ImprimeOrgaoUnidade can repeat the organ and unit heading on a new page.
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm

    'Campo "Receita"
    'Campo "Fonte de Recursos da Adm. Indireta"
    'Campo "Outras Entidades Descentralizadas"
    'Campo "Aplicação da Reserva"
    'Campo "Desd. Fonte Recursos"
    'Campo "Disp. Verinc. Adm. Central"
    'Campo "Disp. Verinc. Adm. Indireta"
    'Campo "Disponiveis Vinculados Outras Entidades Descentralizadas"
    'Campo "Repasse"
    'Campo "Restos a Pagar a Pagar por FR Adm. Indireta"
    'Campo "Despesas empenhadas por FR Adm. Indireta"
    'Campo "Despesas Empenhadas por FR Adm. Central"
    'Campo "Diferença"
    'Campo "Outras Entidades Descentralizadas"
    'Campo "Despesas Empenhadas com Receita da Adm. Direta"
    'Campo "Saldo da Reserva"

    Private Sub ImprimeTotalAplicacao()

        ' The caption depends on the global application mode: "Total Código de Aplicação" goes in
        ' a 25-wide slot and "Total Desd. Fonte Recursos" in a 26-wide slot, both starting at
        ' column 1.
        If glbidUtilizaAplicacao = enuidAplicacao.NaoIdentificada Then
            supMontaLinha(locLinha, "Total Código de Aplicação", 25, "E", 1)
        Else
            supMontaLinha(locLinha, "Total Desd. Fonte Recursos", 26, "E", 1)
        End If

        supImprimeLinha(locLinha, "")

        ' If printing that caption started a new page, the organ and unit heading is reprinted
        ' before the totals, so a continued page still shows which group the totals belong to.
        If glbSaltouPagina Then
            ImprimeOrgaoUnidade()
        End If

        ' Option 1 and option 3 share the compact layout handled in the Else branch. Option 2
        ' alone gets the four-column layout. When none of them is set, the full three-line layout
        ' is printed.
        If optOpcao(1).Value = False And optOpcao(3).Value = False Then
            If optOpcao(2).Value = False Then

                ' In the full layout, the columns 22, 40, 58, 76, 94 and 112 are 18 apart,
                ' matching the width argument of 18, so the values sit in adjacent right-aligned
                ' slots. This first line holds fields 1 to 3, the reserve total, and fields 4 and
                ' 5.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 22)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 40)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoReserva, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)

                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                End If

                ' The second line starts at column 40 and leaves the first slot empty. Field 15
                ' takes the last slot, after fields 6 to 9.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 40)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo8, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)

                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                End If

                ' The third line holds fields 10 to 14. Field 12 appears only in this full layout,
                ' and field 8 only on the second line of it.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 40)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo12, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)

                supImprimeLinha(locLinha, "")

            Else

                ' With option 2, only the four rightmost slots are used, starting at column 58.
                ' The reserve total is not printed in this layout.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then
                    ImprimeOrgaoUnidade()
                End If

                ' The second line for option 2 mixes field groups: fields 6, 10 and 15, then field
                ' 5 in the last slot.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 58)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 76)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)

                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")

            End If

        Else

            ' Options 1 and 3 both start with fields 1, 6, 10 and 5. They differ only on the
            ' second line, which uses three slots starting at column 76.
            supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 94)

            supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            ' With option 1, the second line shows fields 9, 13 and 14. Otherwise (option 3 here)
            ' it shows fields 7, 11 and 14, so field 14 always ends the line.
            If optOpcao(1).Value = True Then
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalAplicacaoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            End If
            supImprimeLinha(locLinha, "")

        End If

        ' The counter is advanced before the resize, so the new entry lands at the new upper
        ' bound. ReDim Preserve keeps the entries already stored for earlier application codes.
        locContador1 += 1
        ReDim Preserve locResumoAplicacaoFinal(locContador1)
        ' The source name comes from locFonteRecurso and the application name from
        ' AplicacaoAnterior. This means the entry is labelled with the application code that has
        ' just finished, not with the one about to start.
        locResumoAplicacaoFinal(locContador1).nmOrgaoAplicacao = Trim(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""))
        locResumoAplicacaoFinal(locContador1).nmAplicacao = Trim(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 1, 2, 0))
        ' Every total is stored as trimmed text, whatever layout was printed, so the summary keeps
        ' all fields, including those the chosen option did not print.
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao1 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo1))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao2 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo2))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao3 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo3))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao4 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo4))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao5 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo5))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao6 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo6))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao7 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo7))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao8 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo8))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao9 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo9))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao10 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo10))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao11 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo11))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao12 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo12))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao13 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo13))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao14 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo14))
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao15 = Trim(VB6Methods.Str6(Me.TotalAplicacaoCampo15))
        ' The summary type has no reserve-named member, so the reserve total goes in the sixteenth
        ' slot, after the fifteen numbered fields.
        locResumoAplicacaoFinal(locContador1).vlCampoAplicacao16 = Trim(VB6Methods.Str6(Me.TotalAplicacaoReserva))

    End Sub

End Class
