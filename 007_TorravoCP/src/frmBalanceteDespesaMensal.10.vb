' Prints the organ and budget-unit subtotal blocks of the monthly expense balance report and
' records those subtotals as rows of locResumoFinal for a later summary. Both methods read the
' form's accumulated totals (the TotalOrgao* and TotalUnidade* fields) and write into the shared
' line buffer locLinha. supMontaLinha places each value, and supImprimeLinha emits the finished
' line. The radio options in optOpcao choose which totals appear and in which columns. The totals
' must already be accumulated before either method is called, and neither method clears them.
' OrgaoAnterior, UnidadeAnterior, locContador and glbSaltouPagina are shared with the rest of the
' form.
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Extensions
Imports GARMETIX.Financeira.Aplicacao.Servicos
Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm

#Region "Variaveis dos Relatorios"
    'variaveis do relatorio do balancete de despesas mensais
    'totalizacao por Orgao

    'totalizacao por Unidade
#End Region

    ''' <summary>
    ''' Writes the organ subtotal block: a caption line, then one to three value rows depending on
    ''' optOpcao. It then may append the organ totals to locResumoFinal.
    ''' </summary>
    Private Sub ImprimeTotalOrgao()
        supMontaLinha(locLinha, "Total do Órgão", 14, "E", 1)
        supImprimeLinha(locLinha, "")

        ' glbSaltouPagina is checked after emitted lines and triggers ImprimeOrgaoUnidade, so each
        ' block continues correctly after the flag is raised.
        If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

        ' Three layouts are possible: neither option 1 nor option 3 (full or option-2 layout), or
        ' option 1 or option 3 (short layout). In VB, Not binds tighter than And here, so this
        ' reads as "option 1 is off and option 3 is off".
        If Not optOpcao.Item(1).Value And Not optOpcao.Item(3).Value Then

            If Not optOpcao.Item(2).Value Then


                ' Full layout, row 1: six 18-wide fields start at 22, 40, 58, 76, 94 and 112. Each
                ' start is 18 past the previous one, so the fields sit side by side. The reserve
                ' total is placed between Campo3 and Campo4.
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 22)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalOrgaoReserva, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()


                ' Row 2 starts at column 40, leaving the first slot blank. Campo15 takes the last
                ' column, ahead of Campo10 to Campo14 on row 3.
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo8, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()


                ' Row 3 uses the same five positions as row 2, for Campo10 through Campo14.
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo12, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")


            Else

                ' Option 2 layout: two rows of four fields at 58, 76, 94 and 112. Campo7, 8, 9,
                ' 11, 12, 13, 14 and the reserve total are not printed in this layout.
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

                ' The second option-2 row mixes Campo6, Campo10, Campo15 and Campo5 in that order.
                ' The sequence differs from the full layout, so a column change must keep both
                ' layouts in step.
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")

            End If

        Else

            ' Short layout for option 1 or 3. The first row is shared by both options: Campo1,
            ' Campo6, Campo10 and Campo5.
            supMontaLinha(locLinha, Format6(TotalOrgaoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalOrgaoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalOrgaoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalOrgaoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

            ' The second row differs by option. Option 1 shows Campo9 and Campo13, option 3 shows
            ' Campo7 and Campo11, and both end with Campo14 at column 112.
            If optOpcao.Item(1).Value Then
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            Else
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalOrgaoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            End If
            supImprimeLinha(locLinha, "")

        End If

        ' And binds tighter than Or, so this means: no department in use, or department in use
        ' with organ, unit and department all different from their all-nines codes. The department
        ' code is 99, 999 or 9999 for mask sizes 2, 3 or anything else. Example: mask size 3 with
        ' department "999" fails the test, so no organ row is added. VB's Or/And evaluate every
        ' operand, so all three Val calls run each time.
        If Not glbUsaDepartamento Or _
            glbUsaDepartamento And Not Val(mskCdOrgao.Text) = 99 And Not Val(mskCdUnidade.Text) = 99 And _
            Not Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
            ' Summary rows are added only when PorFonteRecurso is False.
            If Not PorFonteRecurso Then
                locContador = locContador + 1
                ' locContador is raised first and the array is resized to that upper bound with
                ' Preserve. Each new entry therefore lands at the new last index, and earlier
                ' entries survive.
                ReDim Preserve locResumoFinal(locContador)
                ' For an organ row the name lookup passes unit 0, together with the same 9999 and
                ' False arguments used for the unit row.
                locResumoFinal(locContador).nmOrgao = Trim(funBuscaOrgaoUnidade(OrgaoAnterior, 0, 9999, False))
                ' Totals are stored as trimmed strings produced by Str6, not as numbers, so any
                ' consumer has to convert them back.
                locResumoFinal(locContador).vlCampo1 = Trim(Str6(TotalOrgaoCampo1))
                locResumoFinal(locContador).vlCampo2 = Trim(Str6(TotalOrgaoCampo2))
                locResumoFinal(locContador).vlCampo3 = Trim(Str6(TotalOrgaoCampo3))
                locResumoFinal(locContador).vlCampo4 = Trim(Str6(TotalOrgaoCampo4))
                locResumoFinal(locContador).vlCampo5 = Trim(Str6(TotalOrgaoCampo5))
                locResumoFinal(locContador).vlCampo6 = Trim(Str6(TotalOrgaoCampo6))
                locResumoFinal(locContador).vlCampo7 = Trim(Str6(TotalOrgaoCampo7))
                locResumoFinal(locContador).vlCampo8 = Trim(Str6(TotalOrgaoCampo8))
                locResumoFinal(locContador).vlCampo9 = Trim(Str6(TotalOrgaoCampo9))
                locResumoFinal(locContador).vlCampo10 = Trim(Str6(TotalOrgaoCampo10))
                locResumoFinal(locContador).vlCampo11 = Trim(Str6(TotalOrgaoCampo11))
                locResumoFinal(locContador).vlCampo12 = Trim(Str6(TotalOrgaoCampo12))
                locResumoFinal(locContador).vlCampo13 = Trim(Str6(TotalOrgaoCampo13))
                locResumoFinal(locContador).vlCampo14 = Trim(Str6(TotalOrgaoCampo14))
                locResumoFinal(locContador).vlCampo15 = Trim(Str6(TotalOrgaoCampo15))
                ' vlCampo16 carries the reserve total, even though the reserve prints between
                ' Campo3 and Campo4 in the full layout.
                locResumoFinal(locContador).vlCampo16 = Trim(Str6(TotalOrgaoReserva))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the unit subtotal block with the same three layouts as the organ block, using the
    ''' TotalUnidade* fields. It can add a unit row to locResumoFinal and may redraw headings when
    ''' the organ changes. It always increments the unit-break counter.
    ''' </summary>
    Private Sub ImprimeTotalUnidade()

        supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

        ' The layout conditions and column positions mirror ImprimeTotalOrgao. A change here
        ' usually needs the same change there.
        If Not optOpcao.Item(1).Value And Not optOpcao.Item(3).Value Then

            If Not optOpcao.Item(2).Value Then

                supMontaLinha(locLinha, Format6(TotalUnidadeCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 22)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalUnidadeReserva, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

                supMontaLinha(locLinha, Format6(TotalUnidadeCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo8, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()


                supMontaLinha(locLinha, Format6(TotalUnidadeCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo12, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                ' In this method every emitted value row is followed by the glbSaltouPagina check.
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

            Else

                supMontaLinha(locLinha, Format6(TotalUnidadeCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

                supMontaLinha(locLinha, Format6(TotalUnidadeCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then Call ImprimeOrgaoUnidade()
            End If

        Else

            supMontaLinha(locLinha, Format6(TotalUnidadeCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalUnidadeCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalUnidadeCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalUnidadeCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

            If optOpcao.Item(1).Value Then
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            Else
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, Format6(TotalUnidadeCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            End If
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then Call ImprimeOrgaoUnidade()

        End If

        'rotina para gerar o resumo final por fonte de recurso
        If Not PorFonteRecurso Then
            ' The unit row is added only under all of these conditions: movement date in 2006 or
            ' later, departments in use, and organ, unit and department all at their all-nines
            ' codes. In practice this is the opposite case of the organ-row test in
            ' ImprimeTotalOrgao.
            If Year(VariaveisGlobais.glbDtMovimento) >= 2006 And glbUsaDepartamento And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                locContador = locContador + 1
                ReDim Preserve locResumoFinal(locContador)
                ' Unlike the organ row, the name lookup here passes UnidadeAnterior, so the entry
                ' is labelled with the unit.
                locResumoFinal(locContador).nmOrgao = Trim(funBuscaOrgaoUnidade(OrgaoAnterior, UnidadeAnterior, 9999, False))
                locResumoFinal(locContador).vlCampo1 = Trim(Str6(TotalUnidadeCampo1))
                locResumoFinal(locContador).vlCampo2 = Trim(Str6(TotalUnidadeCampo2))
                locResumoFinal(locContador).vlCampo3 = Trim(Str6(TotalUnidadeCampo3))
                locResumoFinal(locContador).vlCampo4 = Trim(Str6(TotalUnidadeCampo4))
                locResumoFinal(locContador).vlCampo5 = Trim(Str6(TotalUnidadeCampo5))
                locResumoFinal(locContador).vlCampo6 = Trim(Str6(TotalUnidadeCampo6))
                locResumoFinal(locContador).vlCampo7 = Trim(Str6(TotalUnidadeCampo7))
                locResumoFinal(locContador).vlCampo8 = Trim(Str6(TotalUnidadeCampo8))
                locResumoFinal(locContador).vlCampo9 = Trim(Str6(TotalUnidadeCampo9))
                locResumoFinal(locContador).vlCampo10 = Trim(Str6(TotalUnidadeCampo10))
                locResumoFinal(locContador).vlCampo11 = Trim(Str6(TotalUnidadeCampo11))
                locResumoFinal(locContador).vlCampo12 = Trim(Str6(TotalUnidadeCampo12))
                locResumoFinal(locContador).vlCampo13 = Trim(Str6(TotalUnidadeCampo13))
                locResumoFinal(locContador).vlCampo14 = Trim(Str6(TotalUnidadeCampo14))
                locResumoFinal(locContador).vlCampo15 = Trim(Str6(TotalUnidadeCampo15))
                locResumoFinal(locContador).vlCampo16 = Trim(Str6(TotalUnidadeReserva))
            End If
        End If

        ' Applies only for organ code 99 and a positive Campo1 unit total. For example, a zero
        ' Campo1 total skips the heading check entirely.
        If Val(mskCdOrgao.Text) = 99 And _
            TotalUnidadeCampo1 > 0 Then
            ' The field read is kept behind the EOF test by nesting, because VB's And would
            ' evaluate both sides and read cdOrgao even at end of data.
            If Not snpSaldoDespesaMes.EOF Then
                ' Only a change of organ in the current row of snpSaldoDespesaMes, compared with
                ' OrgaoAnterior, leads to the heading call.
                If snpSaldoDespesaMes("cdOrgao").Value <> OrgaoAnterior Then
                    If glbSaltouPagina Then
                        ' UnidadeAnterior is updated from the current row before
                        ' ImprimeOrgaoUnidade is called, so the new value is already in place
                        ' during that call.
                        If Not snpSaldoDespesaMes.EOF Then UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
                        Call ImprimeOrgaoUnidade()
                    End If
                End If
            End If
        End If

        ' Counts every unit subtotal block written, including those that add no summary row.
        locTotalQuebrasUnidade += 1

    End Sub


End Class
