' Prints one row of the recordset snpRelatorio as a fixed-column line of the empenho report,
' preceded by any group, month or day break it triggers. ImprimeEmpenhos compares the row's
' DataMovto and its contract or convenio keys with form-level state (locDia, locMes,
' locAnoContrato, locNroContrato, locNroAditivo) to decide when to print totals, headings and the
' emission date. It then adds the amount picked by the optRelatorio option to the day, month,
' contract, aditivo, contrapartida and característica totals. glbSaltouPagina and
' glbLinhasRestantes drive header reprinting around page breaks. When chkListaItens is checked,
' the row's items are read into snpItensEmpenho and listed.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

    Private Sub ImprimeEmpenhos()

        ' A page break happened before this row, so the header is printed again before anything
        ' else.
        If glbSaltouPagina Then
            ' Or and And here do not short-circuit, so both enable checks always run. The contract
            ' keys are only taken from the row for options 3, 5 and 6 in contract or convenio
            ' mode.
            If (fugHabilitaContrato() Or fugHabilitaConvenio()) And (optRelatorio(3).Value Or optRelatorio(5).Value Or optRelatorio(6).Value) Then
                If FiltroPorContrato() Then
                    ' Saving the row's keys here means the key-difference checks below find no
                    ' change for this row, so the contract heading is not printed twice after the
                    ' page header.
                    locAnoContrato = snpRelatorio!DtAnoContrato.Value
                    locNroContrato = Trim(snpRelatorio!nrContrato.Value)
                    locNroAditivo = Trim(snpRelatorio!nrContratoSuperior.Value)
                ElseIf FiltroPorConvenio() Then
                    locAnoContrato = snpRelatorio!dtAnoConvenio.Value
                    locNroContrato = Trim(snpRelatorio!cdConvenio.Value)
                    locNroAditivo = Trim(snpRelatorio!nrConvenioSuperior.Value)
                End If

            End If

            ImprimeCabecalho()

            ' The date is reprinted only when the row is still in the current day and month. On a
            ' day or month change, the break blocks below print it instead.
            If locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value) Then ImprimeDataEmissao()

        End If

        ' The special grouping break runs before the month and day breaks, so its totals are
        ' printed first.
        If funVerificaQuebraPorAgrupamentoEspecial() Then
            ' Fewer than 5 lines left: start a new page so the heading and both totals are not
            ' split across pages.
            If glbLinhasRestantes < 5 Then

                ' The form feed is skipped when a page break already happened, which avoids an
                ' empty page.
                If Not glbSaltouPagina Then supImprimeLinha(Chr(12), "")

                ImprimeCabecalho()

                ' The contract heading is printed only when the row's year, number or superior
                ' number differs from the saved keys. All text keys are compared trimmed on both
                ' sides.
                If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
                    If FiltroPorContrato() And ((locAnoContrato <> snpRelatorio!DtAnoContrato.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!nrContrato.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrContratoSuperior.Value))) Then
                        ImprimeContratoConvenio()
                    ElseIf FiltroPorConvenio And ((locAnoContrato <> snpRelatorio!dtAnoConvenio.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!cdConvenio.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrConvenioSuperior.Value))) Then
                        ImprimeContratoConvenio()
                    End If


                End If
                ' The emission date is printed under the fresh header before the totals.
                ImprimeDataEmissao()
            End If

            ' Day and month totals are printed only when they are nonzero. A group with all-zero
            ' values prints no total lines.
            If locvlDia <> 0 Then ImprimeTotalDia()
            If locvlMes <> 0 Then ImprimeTotalMes()
            subQuebraPorAgrupamentoEspecial()
        End If

        ' Month change: close the previous month before this row is printed.
        If locMes <> Month(snpRelatorio!DataMovto.Value) Then

            ' A nonzero month total means rows of the previous month were accumulated and must be
            ' totalled.
            If locvlMes <> 0 Then
                ' Same 5-line rule as the grouping break, since both the day and month totals
                ' follow.
                If glbLinhasRestantes < 5 Then
                    If Not glbSaltouPagina Then supImprimeLinha(Chr(12), "")

                    ImprimeCabecalho()
                    If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
                        If FiltroPorContrato() And ((locAnoContrato <> snpRelatorio!DtAnoContrato.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!nrContrato.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrContratoSuperior.Value))) Then
                            ImprimeContratoConvenio()
                        ElseIf FiltroPorConvenio And ((locAnoContrato <> snpRelatorio!dtAnoConvenio.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!cdConvenio.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrConvenioSuperior.Value))) Then
                            ImprimeContratoConvenio()
                        End If
                    End If
                End If

                ' The day total is printed before the month total because the last day of the
                ' month also ends here.
                ImprimeTotalDia()
                ImprimeTotalMes()

                ' The empty Then branch means the dashed separator is printed only outside
                ' contract/convenio mode.
                If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
                Else
                    supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
                End If

            ElseIf (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then

                If locMes = Month(snpRelatorio!DataMovto.Value) Then
                    subVerificaSeTotalizaContrato()
                End If

            End If

            ' When locMes is not greater than zero, the contract heading check is skipped on a
            ' month change.
            If locMes > 0 Then

                If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
                    If FiltroPorContrato() And ((locAnoContrato <> snpRelatorio!DtAnoContrato.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!nrContrato.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrContratoSuperior.Value))) Then
                        ImprimeContratoConvenio()
                    ElseIf FiltroPorConvenio And ((locAnoContrato <> snpRelatorio!dtAnoConvenio.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!cdConvenio.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrConvenioSuperior.Value))) Then
                        ImprimeContratoConvenio()
                    End If

                End If
            End If

            ' Prints the date heading for the new month's first row.
            ImprimeDataEmissao()

        End If

        ' Day change within or across months. If the month block above already ran, locvlDia is
        ' tested again here.
        If locDia <> Day(snpRelatorio!DataMovto.Value) Then

            If locvlDia <> 0 Then

                ' Only one total line follows, so the threshold is 4. Example: with 4 lines left a
                ' day break stays on the page, while a month break (4 < 5) ejects it.
                If glbLinhasRestantes < 4 Then
                    If Not glbSaltouPagina Then supImprimeLinha(Chr(12), "")

                    ImprimeCabecalho()

                    If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then

                        If FiltroPorContrato() And ((locAnoContrato <> snpRelatorio!DtAnoContrato.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!nrContrato.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrContratoSuperior.Value))) Then
                            ImprimeContratoConvenio()
                        ElseIf FiltroPorConvenio And ((locAnoContrato <> snpRelatorio!dtAnoConvenio.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!cdConvenio.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrConvenioSuperior.Value))) Then
                            ImprimeContratoConvenio()
                        End If

                    End If

                End If
                ImprimeTotalDia()


            ElseIf (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
                If locMes = Month(snpRelatorio!DataMovto.Value) Then
                    subVerificaSeTotalizaContrato()
                End If

            End If
            ' Outside contract/convenio mode every day change draws a separator line, even when
            ' the day total was zero.
            If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
            Else
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
            End If

            If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
                If FiltroPorContrato() And ((locAnoContrato <> snpRelatorio!DtAnoContrato.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!nrContrato.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrContratoSuperior.Value))) Then
                    ImprimeContratoConvenio()
                ElseIf FiltroPorConvenio And ((locAnoContrato <> snpRelatorio!dtAnoConvenio.Value Or Trim(locNroContrato) <> Trim(snpRelatorio!cdConvenio.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrConvenioSuperior.Value))) Then
                    ImprimeContratoConvenio()
                End If
            End If

            ImprimeDataEmissao()

        End If

        ' In contract/convenio mode this check runs for every row, after all break handling and
        ' before the row is added to any total.
        If (fugHabilitaContrato() = True OrElse fugHabilitaConvenio = True) And (FiltroPorContrato() = True Or FiltroPorConvenio = True) Then
            subVerificaSeTotalizaContrato()
        End If

        ' The gestora unit column is shown only when the typed UG code is 9000 or higher.
        ' Non-numeric text gives Val = 0 and hides it.
        If Val(mskcdUG.Text) >= 9000 Then supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!cdUnidadeGestora.Value, "###0", 0, 0), 4, "D", 1)
        ' Each supMontaLinha call places a value in locLinha at a 1-based column with a width and
        ' "D"/"E" alignment. Year at column 6, "/" at 10 and number at 11 print as year/number.
        supMontaLinha(locLinha, snpRelatorio!dtAnoEmissao.Value, 4, "D", 6)
        supMontaLinha(locLinha, "/", 1, "E", 10)
        supMontaLinha(locLinha, snpRelatorio!nrEmpenho.Value, 6, "E", 11)
        supMontaLinha(locLinha, snpRelatorio!cdDespesa.Value, 5, "D", 18)
        ' The process number is cut to 13 characters so it stays before the process year at column
        ' 38.
        supMontaLinha(locLinha, Mid(snpRelatorio!nrProcessoCompra.Value, 1, 13), 13, "E", 24)
        ' A zero process year is left blank.
        If snpRelatorio!dtAnoProcessoCompra.Value > 0 Then supMontaLinha(locLinha, snpRelatorio!dtAnoProcessoCompra.Value, 4, "E", 38)
        supMontaLinha(locLinha, snpRelatorio!cdFornecedor.Value, 5, "D", 43)
        ' The supplier name is cut to 38 characters to fit between column 49 and the value at
        ' column 88.
        supMontaLinha(locLinha, Mid(snpRelatorio!nmFornecedor.Value, 1, 38), 38, "E", 49)

        ' Exactly one optRelatorio option chooses which amount fills the 16-wide value column and
        ' feeds every running total. If none of options 1 to 8 is set, the line has no value and
        ' no totals change.
        If optRelatorio(1).Value = True Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!vlEmpenhado.Value, "#####,###,##0.00", 0, 0), 16, "D", 88)
            locvlDia = locvlDia + snpRelatorio!vlEmpenhado.Value
            locvlMes = locvlMes + snpRelatorio!vlEmpenhado.Value

            ' Contract and aditivo totals and counters grow only when fugHabilitaContrato returns
            ' true. The same pattern repeats in each option branch.
            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + snpRelatorio!vlEmpenhado.Value
                locVlAditivo = locVlAditivo + snpRelatorio!vlEmpenhado.Value
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If

            ' The contrapartida and característica totals accumulate independently, whenever their
            ' flags are on.
            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + snpRelatorio!vlEmpenhado.Value
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + snpRelatorio!vlEmpenhado.Value

        ElseIf optRelatorio(2).Value Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!vlLiquidado.Value, "#####,###,##0.00", 0, 0), 16, "D", 88)
            locvlDia = locvlDia + snpRelatorio!vlLiquidado.Value

            locvlMes = locvlMes + snpRelatorio!vlLiquidado.Value

            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + snpRelatorio!vlLiquidado.Value
                locVlAditivo = locVlAditivo + snpRelatorio!vlLiquidado.Value
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If

            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + snpRelatorio!vlLiquidado.Value
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + snpRelatorio!vlLiquidado.Value

        ElseIf optRelatorio(3).Value Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!vlPago.Value, "#####,###,##0.00", 0, 0), 16, "D", 88)
            locvlDia = locvlDia + snpRelatorio!vlPago.Value
            locvlMes = locvlMes + snpRelatorio!vlPago.Value

            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + snpRelatorio!vlPago.Value
                locVlAditivo = locVlAditivo + snpRelatorio!vlPago.Value
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If

            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + snpRelatorio!vlPago.Value
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + snpRelatorio!vlPago.Value

        ElseIf optRelatorio(4).Value Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!vlAnulado.Value, "#####,###,##0.00", 0, 0), 16, "D", 88)

            ' Only rows whose cdTipoMovimento is 434 get the word Estorno after the value, at
            ' column 110.
            If snpRelatorio!cdTipoMovimento.Value = 434 Then supMontaLinha(locLinha, "Estorno", 7, "E", 110)

            locvlDia = locvlDia + snpRelatorio!vlAnulado.Value
            locvlMes = locvlMes + snpRelatorio!vlAnulado.Value

            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + snpRelatorio!vlAnulado.Value
                locVlAditivo = locVlAditivo + snpRelatorio!vlAnulado.Value
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If

            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + snpRelatorio!vlAnulado.Value
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + snpRelatorio!vlAnulado.Value

        ElseIf optRelatorio(5).Value Then
            ' Options 5 and 6 print locvlApagarLiquidar, which is not read from the row here, so
            ' it must be set before this method is called.
            supMontaLinha(locLinha, VB6Methods.Format6(locvlApagarLiquidar, "#####,###,##0.00", 0, 0), 16, "D", 88)
            locvlDia = locvlDia + locvlApagarLiquidar
            locvlMes = locvlMes + locvlApagarLiquidar

            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + locvlApagarLiquidar
                locVlAditivo = locVlAditivo + locvlApagarLiquidar
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If

            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + locvlApagarLiquidar
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + locvlApagarLiquidar

        ElseIf optRelatorio(6).Value Then
            supMontaLinha(locLinha, VB6Methods.Format6(locvlApagarLiquidar, "#####,###,##0.00", 0, 0), 16, "D", 88)
            locvlDia = locvlDia + locvlApagarLiquidar
            locvlMes = locvlMes + locvlApagarLiquidar

            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + locvlApagarLiquidar
                locVlAditivo = locVlAditivo + locvlApagarLiquidar
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If

            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + locvlApagarLiquidar
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + locvlApagarLiquidar

        ElseIf optRelatorio(7).Value Then
            ' Option 7 uses liquidado minus pago. Example: liquidado 1,000.00 and pago 400.00
            ' print 600.00 and add 600.00 to every total. A fully paid row adds zero.
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!vlLiquidado.Value - snpRelatorio!vlPago.Value, "#####,###,##0.00", 0, 0), 16, "D", 88)
            locvlDia = locvlDia + (snpRelatorio!vlLiquidado.Value - snpRelatorio!vlPago.Value)
            locvlMes = locvlMes + (snpRelatorio!vlLiquidado.Value - snpRelatorio!vlPago.Value)

            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + (snpRelatorio!vlLiquidado.Value - snpRelatorio!vlPago.Value)
                locVlAditivo = locVlAditivo + (snpRelatorio!vlLiquidado.Value - snpRelatorio!vlPago.Value)
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If

            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + (snpRelatorio!vlLiquidado.Value - snpRelatorio!vlPago.Value)
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + (snpRelatorio!vlLiquidado.Value - snpRelatorio!vlPago.Value)

        ElseIf optRelatorio(8).Value Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!VlEmLiquidacao.Value, "#####,###,##0.00", 0, 0), 16, "D", 88)
            locvlDia = locvlDia + snpRelatorio!VlEmLiquidacao.Value
            locvlMes = locvlMes + snpRelatorio!VlEmLiquidacao.Value

            If fugHabilitaContrato() Then
                locVlContrato = locVlContrato + snpRelatorio!VlEmLiquidacao.Value
                locVlAditivo = locVlAditivo + snpRelatorio!VlEmLiquidacao.Value
                locContadorAditivo = locContadorAditivo + 1
                locContadorContrato = locContadorContrato + 1
            End If
            If PorContrapartidaFonte Then locvlContrapartidaFonte = locvlContrapartidaFonte + snpRelatorio!VlEmLiquidacao.Value
            If PorCaracteristicaPeculiar Then locvlCaracteristicaPeculiar = locvlCaracteristicaPeculiar + snpRelatorio!VlEmLiquidacao.Value
        End If

        ' The category column is printed only when the category filter has no value. A category of
        ' 0 is printed as "1".
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.disCategoriaEmpenho, True) = "" Then
            If snpRelatorio!cdCatEmpenho.Value <> 0 Then supMontaLinha(locLinha, snpRelatorio!cdCatEmpenho.Value, 2, "D", 106) Else supMontaLinha(locLinha, "1", 1, "D", 106)
        End If

        ' In one-to-one centro de custo mode, codes go in their own columns, and codes not greater
        ' than zero print blank.
        If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            If glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa And glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                ' With objeto de despesa in use, the objeto goes at column 112 and the centro de
                ' custo at 125.
                supMontaLinha(locLinha, If(snpRelatorio!cdObjetoDespesa.Value > 0, snpRelatorio!cdObjetoDespesa.Value, ""), 6, "D", 112)
                supMontaLinha(locLinha, If(snpRelatorio!cdCentroCusto.Value > 0, snpRelatorio!cdCentroCusto.Value, ""), 5, "D", 125)
            ElseIf glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuNaoUsaObjetoDespesa And glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                ' Without objeto de despesa, the centro de custo takes column 110 instead.
                supMontaLinha(locLinha, If(snpRelatorio!cdCentroCusto.Value > 0, snpRelatorio!cdCentroCusto.Value, ""), 5, "D", 110)
            End If
        Else
            ' In other modes, the objeto de despesa text returned by funBuscaObjetoDespesa is cut
            ' to 23 characters at column 110. A code of 0 prints nothing.
            If (glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa And snpRelatorio!cdObjetoDespesa.Value <> 0) Then
                supMontaLinha(locLinha, Mid(funBuscaObjetoDespesa(snpRelatorio!cdObjetoDespesa.Value, False), 1, 23), 23, "E", 110)
            End If
        End If



        ' The row is printed only after all columns are placed. Any page break this causes is
        ' handled just below.
        supImprimeLinha(locLinha, "")

        ' If printing this row crossed a page, the new page gets its header and, when the row is
        ' in the current day and month, the date.
        If glbSaltouPagina Then

            ImprimeCabecalho()

            If locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value) Then
                ImprimeDataEmissao()
            End If

        End If

        ' A checkbox value of 1 means checked. The items query is built from the current row's
        ' year, number and gestora unit.
        If chkListaItens.Value = 1 Then

            glbSQL = "SELECT * FROM ItensEmpenho"
            glbSQL = glbSQL & " WHERE idEmpenho = " & 1 & " And dtAnoEmissao = " & snpRelatorio!dtAnoEmissao.Value
            ' Quotes in nrEmpenho are doubled so the value stays inside the SQL string literal.
            ' The numeric fields are concatenated unquoted.
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpRelatorio!nrEmpenho.Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & 0 & " And idItem <> 9 And nrItem <> " & 100000
            glbSQL = glbSQL & " AND ItensEmpenho.cdUnidadeGestora = " & snpRelatorio!cdUnidadeGestora.Value
            glbSQL = glbSQL & " ORDER BY nrSequenciaItens"

            ' If the items recordset cannot be opened, the mouse pointer is reset and the whole
            ' method exits. The line for this row is already printed.
            If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, snpOpenForwardReadOnly, glbPlataforma, snpItensEmpenho) Then VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault : Exit Sub

            ' The "Itens de Empenho :" caption is printed only when at least one item exists.
            ' ListaItensEmpenho then reads the shared snpItensEmpenho.
            If Not snpItensEmpenho.EOF Then

                supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
                supImprimeLinha(locLinha, "<CR>")
                ListaItensEmpenho()

            End If
            ' The items recordset is closed whether or not it had rows, so it can be opened again
            ' for the next row.
            snpItensEmpenho.Close()
        End If

    End Sub

End Class
