' Prints the level totals of a financial record form in two steps: one method lays out the monthly
' totals block and the other rebuilds the per-level amounts from the work table.
' Inicializar_Array_De_Niveis fills or clears a level entry from the current break row and deletes
' that level's work-table rows. Imprimir_Totais_Por_Nivel later reads those rows back into
' locVerbas and locValorVerbas. It then prints them in blocks of four months through
' ImprimeLinhaDeVerba. ImprimeTotaisMes uses the four period slots and the running slot 5 of the
' class-level total arrays, and zeroes them after printing.
Option Explicit On
Imports System.Data.Odbc
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmEmissaoFichaFinanceira
    Inherits GP.frmBase

    ''' <summary>
    ''' parTotal is a Short used as a flag, so any nonzero value counts as true. When set, it adds
    ''' the cumulative column 24 and clears the running totals in slot 5 at the end.
    ''' </summary>
    Private Sub ImprimeTotaisMes(ByVal parTotal As Short)

        ' Only the analytic layout prints the four total lines; the synthetic layout just folds
        ' the period values into the net totals.
        If dadosSelecaoFuncionario.inAnalitico Then
            ' Columns 8, 12, 16 and 20 hold the four period values and column 24 holds the running
            ' total. These dash lines are printed as an underline above the total rows.
            glbColunas(8).dsTexto = VB6Methods.String6(11, "-")
            glbColunas(12).dsTexto = VB6Methods.String6(11, "-")
            glbColunas(16).dsTexto = VB6Methods.String6(11, "-")
            glbColunas(20).dsTexto = VB6Methods.String6(11, "-")
            If parTotal Then
                glbColunas(24).dsTexto = VB6Methods.String6(11, "-")
            End If

            ' Each supMontaImprimeLinhaDetalhe call emits whatever was placed in glbColunas since
            ' the previous call, so the texts must be set before it runs. This first call prints
            ' the dash separator.
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Total de Proventos:"
            ' The format has no minus sign in its negative section, so negatives print as their
            ' absolute value. The third section yields no digits, so zero prints as blank.
            glbColunas(8).dsTexto = VB6Methods.Format6(locTotalProventos(1), "0.00;0.00;#", 0, 0)
            glbColunas(12).dsTexto = VB6Methods.Format6(locTotalProventos(2), "0.00;0.00;#", 0, 0)
            glbColunas(16).dsTexto = VB6Methods.Format6(locTotalProventos(3), "0.00;0.00;#", 0, 0)
            glbColunas(20).dsTexto = VB6Methods.Format6(locTotalProventos(4), "0.00;0.00;#", 0, 0)
            ' Slot 5 accumulates across calls and is only cleared when parTotal is set. With
            ' parTotal off, it keeps growing over several blocks until a call with parTotal prints
            ' it.
            locTotalProventos(5) += locTotalProventos(1) + locTotalProventos(2) + locTotalProventos(3) + locTotalProventos(4)
            If parTotal Then
                glbColunas(24).dsTexto = VB6Methods.Format6(locTotalProventos(5), "0.00;0.00;#", 0, 0)
            Else
                ' A single space is used instead of an empty string, which blanks column 24 on
                ' intermediate blocks.
                glbColunas(24).dsTexto = " "
            End If

            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Total de Vantagens:"
            glbColunas(8).dsTexto = VB6Methods.Format6(locTotalVantagens(1), "0.00;0.00;#", 0, 0)
            glbColunas(12).dsTexto = VB6Methods.Format6(locTotalVantagens(2), "0.00;0.00;#", 0, 0)
            glbColunas(16).dsTexto = VB6Methods.Format6(locTotalVantagens(3), "0.00;0.00;#", 0, 0)
            glbColunas(20).dsTexto = VB6Methods.Format6(locTotalVantagens(4), "0.00;0.00;#", 0, 0)
            locTotalVantagens(5) += locTotalVantagens(1) + locTotalVantagens(2) + locTotalVantagens(3) + locTotalVantagens(4)
            If parTotal Then
                glbColunas(24).dsTexto = VB6Methods.Format6(locTotalVantagens(5), "0.00;0.00;#", 0, 0)
            Else
                glbColunas(24).dsTexto = " "
            End If

            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Total de Descontos:"
            glbColunas(8).dsTexto = VB6Methods.Format6(locTotalDescontos(1), "0.00;0.00;#", 0, 0)
            glbColunas(12).dsTexto = VB6Methods.Format6(locTotalDescontos(2), "0.00;0.00;#", 0, 0)
            glbColunas(16).dsTexto = VB6Methods.Format6(locTotalDescontos(3), "0.00;0.00;#", 0, 0)
            glbColunas(20).dsTexto = VB6Methods.Format6(locTotalDescontos(4), "0.00;0.00;#", 0, 0)
            locTotalDescontos(5) += locTotalDescontos(1) + locTotalDescontos(2) + locTotalDescontos(3) + locTotalDescontos(4)
            If parTotal Then
                glbColunas(24).dsTexto = VB6Methods.Format6(locTotalDescontos(5), "0.00;0.00;#", 0, 0)
            Else
                glbColunas(24).dsTexto = " "
            End If
            supMontaImprimeLinhaDetalhe()

            ' The net value is the earnings plus the advantages minus the discounts for each
            ' period. For example, 1000 + 200 - 300 gives 900. Slots 1 to 4 are cleared at the end
            ' of every analytic call, so the += here effectively assigns.
            locTotalLiquido(1) += locTotalProventos(1) + locTotalVantagens(1) - locTotalDescontos(1)
            locTotalLiquido(2) += locTotalProventos(2) + locTotalVantagens(2) - locTotalDescontos(2)
            locTotalLiquido(3) += locTotalProventos(3) + locTotalVantagens(3) - locTotalDescontos(3)
            locTotalLiquido(4) += locTotalProventos(4) + locTotalVantagens(4) - locTotalDescontos(4)
            glbColunas(1).dsTexto = "Total Liquido:"
            glbColunas(8).dsTexto = VB6Methods.Format6(locTotalLiquido(1), "0.00;0.00;#", 0, 0)
            glbColunas(12).dsTexto = VB6Methods.Format6(locTotalLiquido(2), "0.00;0.00;#", 0, 0)
            glbColunas(16).dsTexto = VB6Methods.Format6(locTotalLiquido(3), "0.00;0.00;#", 0, 0)
            glbColunas(20).dsTexto = VB6Methods.Format6(locTotalLiquido(4), "0.00;0.00;#", 0, 0)
            ' Like the other slot-5 totals, the net running total is kept until a call with
            ' parTotal set.
            locTotalLiquido(5) += locTotalLiquido(1) + locTotalLiquido(2) + locTotalLiquido(3) + locTotalLiquido(4)
            If parTotal Then
                glbColunas(24).dsTexto = VB6Methods.Format6(locTotalLiquido(5), "0.00;0.00;#", 0, 0)
            Else
                glbColunas(24).dsTexto = " "
            End If
            supMontaImprimeLinhaDetalhe()

            ' The period slots are always reset so the next block starts from zero.
            ' locTotalFormadora is cleared here even though this method does not print it.
            Dim locPosicao As Short
            For locPosicao = 1 To 4
                locTotalProventos(locPosicao) = 0
                locTotalDescontos(locPosicao) = 0
                locTotalVantagens(locPosicao) = 0
                locTotalFormadora(locPosicao) = 0
                locTotalLiquido(locPosicao) = 0
            Next

            If parTotal Then
                locTotalProventos(5) = 0
                locTotalDescontos(5) = 0
                locTotalVantagens(5) = 0
                locTotalFormadora(5) = 0
                locTotalLiquido(5) = 0
            End If
        Else
            ' In the synthetic layout nothing is printed or reset here. The net slots therefore
            ' keep adding each call's values until an analytic call clears them.
            locTotalLiquido(1) += locTotalProventos(1) + locTotalVantagens(1) - locTotalDescontos(1)
            locTotalLiquido(2) += locTotalProventos(2) + locTotalVantagens(2) - locTotalDescontos(2)
            locTotalLiquido(3) += locTotalProventos(3) + locTotalVantagens(3) - locTotalDescontos(3)
            locTotalLiquido(4) += locTotalProventos(4) + locTotalVantagens(4) - locTotalDescontos(4)
        End If
    End Sub

    ''' <summary>
    ''' Prints one level's summary only if the level is within the requested totalling depth and at
    ''' least one record was read for it.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        ' Totais por nivel
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then
                ' A page break is requested when the current break level is at or above the
                ' configured page-jump level, unless a page was already jumped.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And (Not glbSaltouPagina) Then
                    locSaltarDePagina = True
                End If
                locImprimeCabecalho = True
                ' A pending total is separated from the new block by a blank line, then the flag
                ' is cleared.
                If locImprimeTotal Then
                    supImprimeLinha("", "")
                    locImprimeTotal = 0
                End If
                locIndice = 0
                ' DateDiff in years plus one counts the calendar years the range touches. For
                ' example, a range from March 2021 to November 2022 gives 1 + 1 = 2 year slots.
                locIndiceData = VB6VariantMethods.DateDiff6("yyyy", mskDtDe.FormattedText, mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                ' The dimensions are year, calculation type 0 to 10, month 0 to 12, and verb
                ' index. The verb dimension starts with a single slot and grows as rows are read.
                ReDim locValorVerbas(locIndiceData, 10, 12, 0)
                ' locVerbas is reset to one element so its indexes stay aligned with the fourth
                ' dimension of locValorVerbas.
                VB6ArrayMethods.Redim6(locVerbas, 0, 0)
                glbSQL = "SELECT * FROM " & locNomeTabelaWork
                glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & Nivel
                ' Not on the returned value is 0 only when the call returns -1, so the rows are
                ' read only when that happens.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, snpTabelaWork)) = 0 Then
                    ' An empty result shows a warning and leaves the method before any page break
                    ' or header is printed.
                    If snpTabelaWork.EOF Then
                        snpTabelaWork.Close()
                        supSMsgBox("Não existem dados para impressão.", 48)
                        Exit Sub
                    End If
                    Do Until snpTabelaWork.EOF
                        ' Each work row becomes one verb entry at locIndice. The same index is
                        ' used in the fourth dimension of locValorVerbas.
                        locVerbas(locIndice).cdVerba = snpTabelaWork("cdVerba").Value
                        locVerbas(locIndice).DsVerba.Value = snpTabelaWork("DsVerba").Value
                        locVerbas(locIndice).inRetificacao.Value = snpTabelaWork("inRetificacao").Value
                        locVerbas(locIndice).TpCategoria.Value = snpTabelaWork("TpCategoria").Value
                        ' A positive value marks that month as having data in verb slot 0 of the
                        ' year and calculation type. The Ano and tipoCalculo values are used
                        ' directly as indexes, so they must fall within the bounds set above.
                        If snpTabelaWork("VlMensal01").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 1, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal02").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 2, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal03").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 3, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal04").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 4, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal05").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 5, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal06").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 6, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal07").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 7, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal08").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 8, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal09").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 9, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal10").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 10, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal11").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 11, 0).inTotal = "1"
                        End If
                        If snpTabelaWork("VlMensal12").Value > 0 Then
                            locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 12, 0).inTotal = "1"
                        End If
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 0, locIndice).vlMensal = locValorVerbas(1, 9, 0, locIndice).vlMensal + snpTabelaWork("VlMensal01").Value + snpTabelaWork("VlMensal02").Value + snpTabelaWork("VlMensal03").Value + snpTabelaWork("VlMensal04").Value + snpTabelaWork("VlMensal05").Value + snpTabelaWork("VlMensal06").Value + snpTabelaWork("VlMensal07").Value + snpTabelaWork("VlMensal08").Value + snpTabelaWork("VlMensal09").Value + snpTabelaWork("VlMensal10").Value + snpTabelaWork("VlMensal11").Value + snpTabelaWork("VlMensal12").Value
                        ' Months 1 to 12 store the raw monthly values for this verb. Month 0 holds
                        ' the summed figure computed just above.
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 1, locIndice).vlMensal = snpTabelaWork("VlMensal01").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 2, locIndice).vlMensal = snpTabelaWork("VlMensal02").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 3, locIndice).vlMensal = snpTabelaWork("VlMensal03").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 4, locIndice).vlMensal = snpTabelaWork("VlMensal04").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 5, locIndice).vlMensal = snpTabelaWork("VlMensal05").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 6, locIndice).vlMensal = snpTabelaWork("VlMensal06").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 7, locIndice).vlMensal = snpTabelaWork("VlMensal07").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 8, locIndice).vlMensal = snpTabelaWork("VlMensal08").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 9, locIndice).vlMensal = snpTabelaWork("VlMensal09").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 10, locIndice).vlMensal = snpTabelaWork("VlMensal10").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 11, locIndice).vlMensal = snpTabelaWork("VlMensal11").Value
                        locValorVerbas(snpTabelaWork("Ano").Value, snpTabelaWork("tipoCalculo").Value, 12, locIndice).vlMensal = snpTabelaWork("VlMensal12").Value
                        snpTabelaWork.MoveNext()
                        ' Both arrays grow only when another row follows. Their upper bound
                        ' therefore equals the last filled index, with no empty trailing slot.
                        If Not snpTabelaWork.EOF Then
                            locIndice += 1
                            ReDim Preserve locValorVerbas(locIndiceData, 10, 12, locIndice)
                            VB6ArrayMethods.RedimPreserve6(locVerbas, 0, locIndice)
                        End If
                    Loop

                    snpTabelaWork.Close()

                    If dadosSelecaoFuncionario.inAnalitico Then
                        ' Chr(12) is a form feed. The analytic layout starts every level summary
                        ' on a new page.
                        supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                    Else
                        ' Sanando erro na impressão ficha sintético
                        If locPrimeiraVez Then
                            ' In the synthetic layout the first summary skips the form feed, so
                            ' the report does not open with a blank page.
                            locPrimeiraVez = 0
                        Else
                            supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                        End If
                    End If


                    Dim locAuxi As Short
                    Dim locTipoCalculo As Short
                    Dim locMes As Short

                    Dim locAno As Short
                    For locAno = 1 To locIndiceData
                        ' locAuxi is reset only once per year. A calculation type with no flagged
                        ' month therefore reuses the block start left by the previous type.
                        locAuxi = 0

                        ' Dimension 2 was dimensioned to 10, so calculation types 1 to 10 are
                        ' scanned, and type 0 is never printed here.
                        For locTipoCalculo = 1 To VB6ArrayMethods.UBound6(locValorVerbas, 2)
                            For locMes = 1 To 12
                                ' The scan keeps the last month that has data and marks month slot
                                ' 0 as meaning that the type has data in this year.
                                If locValorVerbas(locAno, locTipoCalculo, locMes, 0).inTotal = "1" Then
                                    locAuxi = locMes
                                    locValorVerbas(locAno, locTipoCalculo, 0, 0).inTotal = "1"
                                End If
                            Next

                            ' The last month with data is mapped to the first month of its
                            ' four-month block. For example, month 7 gives 5, month 10 gives 9,
                            ' and months 0 to 4 give 1.
                            Select Case locAuxi
                                Case Is > 8
                                    locAuxi = 9
                                Case Is > 4
                                    locAuxi = 5
                                Case Else
                                    locAuxi = 1
                            End Select

                            locImprimirCabecNome = 0
                            locImprimirCabecMes = True
                            locImpressaoResumo = True


                            ' The year is printed as three blocks starting at months 1, 5 and 9.
                            ' The month header flag is set again before each call so every block
                            ' gets its own header.
                            Call ImprimeLinhaDeVerba(locTabNiveis(Nivel).nome, locAno, 1, locAuxi, locTipoCalculo)
                            locImprimirCabecMes = True
                            Call ImprimeLinhaDeVerba(locTabNiveis(Nivel).nome, locAno, 5, locAuxi, locTipoCalculo)
                            locImprimirCabecMes = True
                            Call ImprimeLinhaDeVerba(locTabNiveis(Nivel).nome, locAno, 9, locAuxi, locTipoCalculo)

                        Next
                    Next

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' ZeraNivel is a Short flag. When it is nonzero, the entry is blanked; when it is zero, the
    ''' entry is taken from the current snpControleQuebra row.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' The label is the lotacao code formatted with LocMascara, a hyphen, then nmLotacao.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        ' The read counter is cleared in both cases. Imprimir_Totais_Por_Nivel prints a level only
        ' after this counter becomes nonzero.
        locTabNiveis(Nivel).reglidos = 0

        ' Removing the level's old work rows keeps the SELECT in Imprimir_Totais_Por_Nivel from
        ' mixing data from an earlier group into this one. The call's result is ignored.
        glbSQL = "DELETE * FROM " & locNomeTabelaWork
        glbSQL = glbSQL & " WHERE nrNivel = " & Nivel
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Table, glbPlataforma) Then
        End If
    End Sub

End Class
