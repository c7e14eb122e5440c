' Writes the subtotal rows of a disbursement schedule spreadsheet for four kinds of group: organ,
' unit, application and executing unit. The report mode comes from optOpcao: modes 0 and 1 show
' one amount, mode 2 shows budgeted, released and balance, and mode 3 shows committed, reserved
' and available. A routine that prints writes its label in column 1 and amounts in columns 4 to 6,
' then advances the sheet row, adds one to locLinhaAtualXLS and calls subVerificaQuebraDePagina.
' After printing, a routine zeroes its own form-level accumulators so the next group starts from
' nothing. Some routines also store the new group code from snpRelatorio or set header flags.
Imports SULibrary
Imports SULibrary.modRotMsg
Imports SULibrary.modSUSQL
Imports SULibrary.modSUBTN
Imports SULibrary.modSUMDI
Imports SULibrary.modSUEXCEL
Imports VBLibrary
Imports CP.Geral
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the organ total row. In modes 0 and 1 the single amount goes to column 5 or 6, while
    ''' modes 2 and 3 fill columns 4 to 6.
    ''' </summary>
    Private Sub ImprimeTotalOrgao()

        If optOpcao(0).Value = True Or optOpcao(1).Value = True Then

            ' A group whose total is exactly zero prints nothing. The exit comes before the
            ' resets, so its accumulators and stored organ code stay untouched.
            If locVlOrgao = 0 Then Exit Sub

        ElseIf optOpcao(2).Value = True Then

            ' Budget mode skips only when both budgeted and released are zero. A released-only
            ' amount still prints, with a negative balance.
            If locVlOrgaoOrcado = 0 And locVlOrgaoLiberado = 0 Then Exit Sub

        Else

            If locVlOrgaoEmpenhado = 0 And locVlOrgaoReservado = 0 And locVlOrgaoDisponivel = 0 Then Exit Sub

        End If

        Call supXLSImprimeCelula("     Total do Órgão", locLinhaXLS, 1, "E")

        If optOpcao(0).Value = True Then

            Call supXLSImprimeCelula(locVlOrgao, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
            ' The border spans this row and the next, matching the two-row advance below.
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 5, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)

        ElseIf optOpcao(1).Value = True Then

            Call supXLSImprimeCelula(locVlOrgao, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)

        ElseIf optOpcao(2).Value = True Then

            Call supXLSImprimeCelula(locVlOrgaoOrcado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
            Call supXLSImprimeCelula(locVlOrgaoLiberado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
            ' Column 6 is the balance, budgeted minus released. For example, 1000 budgeted and 400
            ' released shows 600.
            Call supXLSImprimeCelula(locVlOrgaoOrcado - locVlOrgaoLiberado, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)

        Else

            Call supXLSImprimeCelula(locVlOrgaoEmpenhado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
            Call supXLSImprimeCelula(locVlOrgaoReservado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
            Call supXLSImprimeCelula(locVlOrgaoDisponivel, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)

        End If

        ' Two sheet rows are skipped here, but the page line counter grows by only one.
        Call supXLSPulaLinha(2, locLinhaXLS)

        locLinhaAtualXLS += 1

        ' The counter is raised before the page-break check so that the row just written is
        ' counted.
        Call subVerificaQuebraDePagina()

        locVlOrgao = 0

        locVlOrgaoLiberado = 0
        locVlOrgaoOrcado = 0

        locVlOrgaoEmpenhado = 0
        locVlOrgaoReservado = 0
        locVlOrgaoDisponivel = 0

        If chkClassifInstitucional.Value = vbChecked Then
            ' With institutional classification on, the stored organ code is taken from the
            ' current snpRelatorio row. Later comparisons therefore use the row being read when
            ' this total was printed.
            locCdOrgao = snpRelatorio("cdOrgao").Value
        End If

    End Sub

    ''' <summary>
    ''' Prints the unit total row with the same mode layout and zero exits as the organ total, but
    ''' over a single row.
    ''' </summary>
    Private Sub ImprimeTotalUnidade()

        If optOpcao(0).Value = True Or optOpcao(1).Value = True Then

            If locVlUnidade = 0 Then Exit Sub

        ElseIf optOpcao(2).Value = True Then

            If locVlUnidadeOrcado = 0 And locVlUnidadeLiberado = 0 Then Exit Sub

        Else

            If locVlUnidadeEmpenhado = 0 And locVlUnidadeReservado = 0 And locVlUnidadeDisponivel = 0 Then Exit Sub

        End If

        'Inclusao de classificacoes de despesa institucional

        'Só não deve ser exibida a linha para quem Utiliza Cronograma por Orgao. Deve ser exibido nos demais casos (Orgao-Unidade e Org-UO-Depto)
        If chkClassifInstitucional.Value <> vbChecked OrElse glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgao Then

            ' When institutional classification is on and the schedule runs by organ only, nothing
            ' in this block runs. The unit accumulators are then not reset and keep summing into
            ' the next unit.
            Call supXLSImprimeCelula("     Total da Unidade", locLinhaXLS, 1, "E")

            If optOpcao(0).Value = True Then

                Call supXLSImprimeCelula(locVlUnidade, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                ' Unit totals use border value 11 on one row, where the organ total uses the full
                ' border over two rows.
                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, 11, , , XL_BORDAINTERNA.enuVertical)

            ElseIf optOpcao(1).Value = True Then

                Call supXLSImprimeCelula(locVlUnidade, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, 11, , , XL_BORDAINTERNA.enuVertical)

            ElseIf optOpcao(2).Value = True Then

                Call supXLSImprimeCelula(locVlUnidadeOrcado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locVlUnidadeLiberado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locVlUnidadeOrcado - locVlUnidadeLiberado, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, 11, , , XL_BORDAINTERNA.enuVertical)

            Else

                Call supXLSImprimeCelula(locVlUnidadeEmpenhado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locVlUnidadeReservado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locVlUnidadeDisponivel, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, 11, , , XL_BORDAINTERNA.enuVertical)

            End If

            ' Only one row is skipped after a unit total, against two after an organ total.
            Call supXLSPulaLinha(1, locLinhaXLS)

            locLinhaAtualXLS += 1

            Call subVerificaQuebraDePagina()

            locVlUnidade = 0

            locVlUnidadeOrcado = 0
            locVlUnidadeLiberado = 0

            locVlUnidadeEmpenhado = 0
            locVlUnidadeReservado = 0
            locVlUnidadeDisponivel = 0

            If chkClassifInstitucional.Value = vbChecked Then
                ' The stored unit code follows the current snpRelatorio row, as the organ code
                ' does.
                locCdUnidade = snpRelatorio("cdUnidade").Value
            End If

            ' The unit header flag is set to True only after a unit total has been written and its
            ' accumulators zeroed.
            locImprimeCabecalhoUnidade = True

        End If

    End Sub

    ''' <summary>
    ''' Prints the application total row, using its own accumulators for budget mode and commitment
    ''' mode.
    ''' </summary>
    Private Sub ImprimeTotalAplicacao()

        ' Application totals are written only when institutional classification is not unchecked,
        ' and only modes 2 and 3 put values in cells.
        If chkClassifInstitucional.Value <> vbUnchecked Then

            If optOpcao(2).Value = True Then

                If locVlAplicacaoOrcado = 0 And locVlAplicacaoLiberado = 0 Then Exit Sub

                Call supXLSImprimeCelula("     Total Aplicação", locLinhaXLS, 1, "E")

                Call supXLSImprimeCelula(locVlAplicacaoOrcado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locVlAplicacaoLiberado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locVlAplicacaoOrcado - locVlAplicacaoLiberado, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)

            ElseIf optOpcao(3).Value = True Then

                ' Commitment mode exits only when committed, reserved and available are all zero.
                If locVlAplicacaoEmpenhado = 0 And locVlAplicacaoReservado = 0 And locvlAplicacaoDisponivel = 0 Then Exit Sub

                Call supXLSImprimeCelula("     Total Aplicação", locLinhaXLS, 1, "E")

                Call supXLSImprimeCelula(locVlAplicacaoEmpenhado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locVlAplicacaoReservado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                Call supXLSImprimeCelula(locvlAplicacaoDisponivel, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)

            End If

            ' In modes 0 and 1 neither branch above runs, so this border, the row advance and the
            ' resets apply to a row with no values.
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, 11, , , XL_BORDAINTERNA.enuVertical)

            Call supXLSPulaLinha(1, locLinhaXLS)

            locLinhaAtualXLS += 1

            Call subVerificaQuebraDePagina()

            ' Both budget and commitment accumulators are zeroed whatever the mode, so the next
            ' application starts from zero.
            locVlAplicacaoOrcado = 0
            locVlAplicacaoLiberado = 0

            locVlAplicacaoEmpenhado = 0
            locVlAplicacaoReservado = 0
            locvlAplicacaoDisponivel = 0

        End If

    End Sub

    ''' <summary>
    ''' Prints the executing unit total row, shaded, with the same column layout per mode as the
    ''' other totals.
    ''' </summary>
    Private Sub ImprimeTotalUnidadeExecutora()

        ' Executing unit totals exist only when the schedule runs by organ, unit and department.
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            If optOpcao(0).Value = True Or optOpcao(1).Value = True Then

                If locVlUnidadeExecutora = 0 Then Exit Sub

            ElseIf optOpcao(2).Value = True Then

                If locVlUEOrcado = 0 And locVlUELiberado = 0 Then Exit Sub

            Else

                If locVlUEEmpenhado = 0 And locVlUEReservado = 0 And locvlUEDisponivel = 0 Then Exit Sub

            End If

            'Inclusao de classificacoes de despesa institucional
            If chkClassifInstitucional.Value <> vbChecked OrElse glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

                ' Inside the outer check, the second test of the condition above is always true.
                ' The row therefore prints whenever the zero exits pass.
                Call supXLSImprimeCelula("     Total da Unidade Executora", locLinhaXLS, 1, "E")

                If optOpcao(0).Value = True Then

                    Call supXLSImprimeCelula(locVlUnidadeExecutora, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                    Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)
                    ' The executing unit row is also shaded with value 15 over the same columns as
                    ' its border.
                    Call supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 15, )

                ElseIf optOpcao(1).Value = True Then

                    Call supXLSImprimeCelula(locVlUnidadeExecutora, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
                    Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)
                    Call supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, 15, )

                ElseIf optOpcao(2).Value = True Then

                    Call supXLSImprimeCelula(locVlUEOrcado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
                    Call supXLSImprimeCelula(locVlUELiberado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                    ' The balance is computed here rather than accumulated, so it always equals
                    ' budgeted minus released for the group.
                    Call supXLSImprimeCelula(locVlUEOrcado - locVlUELiberado, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
                    Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)
                    Call supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, 15, )

                Else

                    Call supXLSImprimeCelula(locVlUEEmpenhado, locLinhaXLS, 4, "D", , , , , , , XL_FORMATO.MOEDA)
                    Call supXLSImprimeCelula(locVlUEReservado, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.MOEDA)
                    Call supXLSImprimeCelula(locvlUEDisponivel, locLinhaXLS, 6, "D", , , , , , , XL_FORMATO.MOEDA)
                    Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.enuTodasAsBordas, , , XL_BORDAINTERNA.enuVertical)
                    Call supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, 15, )

                End If

                Call supXLSPulaLinha(1, locLinhaXLS)

                locLinhaAtualXLS += 1

                ' As in the other totals, the line counter is raised before the page-break check.
                Call subVerificaQuebraDePagina()

                locVlUnidadeExecutora = 0

                locVlUEOrcado = 0
                locVlUELiberado = 0

                locVlUEEmpenhado = 0
                locVlUEReservado = 0
                locvlUEDisponivel = 0

                ' Both flags are set to True only after an executing unit total has been written
                ' and its accumulators zeroed.
                locImprimeFonte_Aplicacao = True
                locImprimeCabecalhoUE = True

                If chkClassifInstitucional.Value = vbChecked Then
                    ' The stored department code follows the current snpRelatorio row, as the
                    ' organ and unit codes do.
                    locCdDepartamento = snpRelatorio("cdDepartamento").Value
                End If

            End If
        End If

    End Sub


End Class
