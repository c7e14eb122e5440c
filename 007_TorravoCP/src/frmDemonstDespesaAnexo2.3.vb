' Prints the totals summary of a spending report as one line per organ, unit and department, with
' columns for current spending, capital spending, reserve and a row total. The ledger option
' chosen in optOpcaoRelatorio decides which amount is summed (budgeted, updated allocation,
' committed, paid or remaining balance), and locPortaria163 decides how category codes map to the
' columns. When option 0 is chosen, a second query sums movement entries and the printing loop
' walks both result sets in step, subtracting the matching movement sums from each row. Column
' totals build up in the loop and are printed as a final line. Page headers are reprinted whenever
' glbSaltouPagina shows that a page break has happened.
Imports Microsoft
Imports Torravo.CP.Geral
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstDespesaAnexo2
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Builds and runs the grouped query, prints one detail line per result row with section
    ''' headings on organ and unit changes, then prints the column totals; it returns early,
    ''' printing nothing, if a query cannot be opened.
    ''' </summary>
    Private Sub ImprimeResumoTotais()

        ' glbSQL is shared and is overwritten here, so any earlier statement in it is lost; the
        ' three grouping keys come first so the SUM columns can be added after them.
        glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento,"

        ' With locPortaria163, current spending is category 3 with subcategories 1 to 3 and
        ' capital is category 4 with subcategories 4 to 6; the other branch uses a different
        ' subcategory mapping. Reserve is categories 7 and 9 in both.
        If locPortaria163 Then
            ' Option 2 sums committed amounts net of cancellations, for example VlEmpenhado 500
            ' and VlAnulado 50 add 450.
            If optOpcaoRelatorio(2).Value = True Then
                glbSQL &= " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),VlEmpenhado - VlAnulado,0)) as SomaCorrentes,"
                glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6),VlEmpenhado - VlAnulado,0)) as SomaCapital,"
                glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9), vlEmpenhado - vlAnulado,0)) AS SomaReserva "
            Else
                ' Option 0 sums only the budgeted amount VlOrcado.
                If optOpcaoRelatorio(0).Value = True Then
                    glbSQL &= " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),VlOrcado,0)) as SomaCorrentes,"
                    glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6),VlOrcado,0)) as SomaCapital,"
                    glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),VlOrcado,0)) as SomaReserva"
                Else
                    ' Option 1 sums the updated allocation: budget plus supplements, special and
                    ' extraordinary credits, minus reductions, for example 100 + 20 + 5 + 0 - 10 =
                    ' 115.
                    If optOpcaoRelatorio(1).Value = True Then
                        glbSQL &= " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaCorrentes,"
                        glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6),(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaCapital,"
                        glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord),0)) as SomaReserva"
                    Else
                        ' Option 3 sums paid amounts.
                        If optOpcaoRelatorio(3).Value = True Then
                            glbSQL &= " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),VlPago,0)) as SomaCorrentes,"
                            glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6),VlPago,0)) as SomaCapital,"
                            glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),VlPago,0)) as SomaReserva"
                        Else
                            ' With no other option chosen, the sum is the updated allocation minus
                            ' net commitments, for example 115 - (60 - 10) = 65 left.
                            glbSQL &= " Sum(iif(((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3)),VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,0)) as SomaCorrentes,"
                            glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6),VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,0)) as SomaCapital,"
                            glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,0)) as SomaReserva"
                        End If
                    End If
                End If
            End If
        Else
            ' Without the ordinance, current spending also takes subcategory 4, and capital takes
            ' subcategories 5, 6 and any above 6.
            If optOpcaoRelatorio(2).Value = True Then
                glbSQL &= " Sum(iif(((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4)),VlEmpenhado - VlAnulado,0)) as SomaCorrentes,"
                glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6),VlEmpenhado - VlAnulado,0)) as SomaCapital,"
                glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9), vlEmpenhado - vlAnulado,0)) AS SomaReserva"
            Else
                If optOpcaoRelatorio(0).Value = True Then
                    glbSQL &= " Sum(iif(((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4)),VlOrcado,0)) as SomaCorrentes,"
                    glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6),VlOrcado,0)) as SomaCapital,"
                    glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),VlOrcado,0)) as SomaReserva"
                Else
                    If optOpcaoRelatorio(1).Value = True Then
                        glbSQL &= " Sum(iif(((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4)),(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaCorrentes,"
                        glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6),(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaCapital,"
                        glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaReserva"
                    Else
                        If optOpcaoRelatorio(3).Value = True Then
                            glbSQL &= " Sum(iif(((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4)),VlPago,0)) as SomaCorrentes,"
                            glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6),VlPago,0)) as SomaCapital,"
                            glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),VlPago,0)) as SomaReserva"
                        Else
                            glbSQL &= " Sum(iif(((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4)),VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,0)) as SomaCorrentes,"
                            glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6),VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,0)) as SomaCapital,"
                            glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),VlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - (VlEmpenhado - VlAnulado) - VlReducao,0)) as SomaReserva"
                        End If
                    End If
                End If
            End If
        End If
        ' Each expense is joined with its balance rows on both the expense code and the managing
        ' unit.
        glbSQL &= " FROM Despesa,SaldoDespesa"
        glbSQL &= " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        ' Only categories 3, 4, 7 and 9 can feed the three columns, so other rows are filtered out
        ' before grouping.
        glbSQL &= " AND Despesa.cdCategoriaNivel1 IN (3,4,7,9)"
        ' Every option except budgeted amounts is limited to the month range typed in the two
        ' masked boxes, with Val turning their text into numbers.
        If optOpcaoRelatorio(0).Value <> True Then
            glbSQL &= " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
        End If

        glbSQL &= " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        ' A consolidated group reads every managing unit; otherwise the unit list from
        ' clsGrupoUnidadeGestora is appended as the SQL IN operand.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL &= " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' From 2007 on, and for unit codes of 9000 or above, an unchecked chkIntra drops
        ' subcategory-3 code 91 rows.
        If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
            If chkIntra.Value = 0 Then
                glbSQL &= " AND Despesa.cdCategoriaNivel3 <> 91"
            End If
        End If

        ' Ordering by organ, unit and department is needed both for the heading breaks in the loop
        ' and for walking the correction set in step.
        glbSQL &= " GROUP BY cdOrgao, cdUnidade, cdDepartamento"
        glbSQL &= " ORDER BY cdOrgao, cdUnidade, cdDepartamento"

        ' The cursor is forward-only, so the rows can be read only once, in query order.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CursorTypeForwardOnly, glbPlataforma, snpDespesa) Then
            Exit Sub
        End If

        ' Only for budgeted amounts, a second query sums VlMovimento from movement entries with
        ' system history codes 551 to 553, using the same column mapping, so each printed row can
        ' subtract them.
        If optOpcaoRelatorio(0).Value = True Then
            glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento,"
            If locPortaria163 Then
                'Pois as Reduções nao sao apresentadas ( Tem seção Específica para elas )
                glbSQL &= " Sum(iif((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3),VlMovimento,0)) as SomaCorrentes,"
                glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 4) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6),VlMovimento,0)) as SomaCapital,"
                glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),vlMovimento,0)) as SomaReserva"
            Else
                glbSQL &= " Sum(iif(((cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 1) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 2) OR (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 3) or (cdCategoriaNivel1 = 3 and cdCategoriaNivel2 = 4)),VlMovimento,0)) as SomaCorrentes,"
                glbSQL &= " Sum(iif((cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 5) or (cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 6) or (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 > 6),vlMovimento,0)) as SomaCapital,"
                glbSQL &= " Sum(iif(cdCategoriaNivel1 IN (7,9),vlMovimento,0)) as SomaReserva"
            End If
            ' The join and filters match the first query, but without any month range.
            glbSQL &= " FROM Despesa, Movimento"
            glbSQL &= " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
            glbSQL &= " AND Despesa.cdCategoriaNivel1 IN (3,4,7,9)"
            glbSQL &= " AND cdHistoricoSistema IN (551,552,553)"
            glbSQL &= " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL &= " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                If chkIntra.Value = 0 Then
                    glbSQL &= " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If

            ' The grouping and order must stay identical to the first query, or the in-step match
            ' in the loop will not line up.
            glbSQL &= " GROUP BY cdOrgao, cdUnidade, cdDepartamento"
            glbSQL &= " ORDER BY cdOrgao, cdUnidade, cdDepartamento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CursorTypeForwardOnly, glbPlataforma, snpDespesaCorrecao) Then
                Exit Sub
            End If
        End If

        ' Column totals for the final line; in the option 0 path they take the corrected amounts,
        ' not the raw sums.
        Dim locTotalCorrentes As Decimal = 0
        Dim locTotalCapital As Decimal
        Dim locTotalReserva As Decimal

        ' Zero acts as "no previous group", so the first row always prints its organ heading.
        locOrgaoAnterior = 0 : locUnidadeAnterior = 0

        Do While Not snpDespesa.EOF
            ' Each detail line starts as 132 blanks, and supMontaLinha places each field at a
            ' fixed column with a given width and alignment.
            locLinha = VB6Methods.String6(132, " ")
            ' A cancel ends the loop early, but the recordsets are still closed and a totals line
            ' is still printed.
            If glbRelatorioCancelado Then Exit Do
            If glbSaltouPagina Then
                ImprimeCabecalhoResumo()
            End If

            ' On an organ change, the organ name is printed on its own line at column 1 before the
            ' detail line.
            If snpDespesa("cdOrgao").Value <> locOrgaoAnterior Then
                supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, 0, 9999, False), 40, "E", 1)

                If glbSaltouPagina Then
                    ImprimeCabecalhoResumo()
                End If

                supImprimeLinha(locLinha, "")
                locOrgaoAnterior = snpDespesa("cdOrgao").Value
                ' Clearing the previous unit makes the first unit under the new organ print its
                ' heading.
                locUnidadeAnterior = 0
            End If

            ' When departments are used and the row has one, the unit heading prints once per unit
            ' at column 3 and the detail line is labelled with the department at column 5;
            ' otherwise the detail line is labelled with the unit.
            If glbUsaDepartamento Then
                If snpDespesa("cdDepartamento").Value > 0 Then
                    If snpDespesa("cdUnidade").Value <> locUnidadeAnterior Then

                        supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, snpDespesa("cdUnidade").Value, 9999, False), 40, "E", 3)
                        supImprimeLinha(locLinha, "")

                    End If

                    If glbSaltouPagina Then
                        ImprimeCabecalhoResumo()
                    End If

                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeDepartamento(snpDespesa("cdOrgao").Value, snpDespesa("cdUnidade").Value, snpDespesa("cdDepartamento").Value, 9999, False), 40, "E", 5)
                    ' The unit is remembered only on the department path, so the next department
                    ' in the same unit does not repeat the heading.
                    locUnidadeAnterior = snpDespesa("cdUnidade").Value
                Else
                    supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, snpDespesa("cdUnidade").Value, 9999, False), 40, "E", 3)
                End If
            Else
                supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, snpDespesa("cdUnidade").Value, 9999, False), 40, "E", 3)
            End If

            ' For budgeted amounts, each column shows its sum minus the matching movement sum,
            ' read from the correction row at the current cursor position.
            If optOpcaoRelatorio(0).Value = True Then

                ' The correction stays 0 unless the current correction row has the same organ and
                ' unit; departments are not compared.
                locVlCorrecao = 0
                If Not IsNull(snpDespesa("SomaCorrentes").Value) Then
                    If snpDespesa("SomaCorrentes").Value <> 0 Then
                        If Not snpDespesaCorrecao.EOF Then
                            If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                                locVlCorrecao = If(IsNull(snpDespesaCorrecao("SomaCorrentes").Value), 0, snpDespesaCorrecao("SomaCorrentes").Value)
                            End If
                        End If
                        ' For example, SomaCorrentes 1000 and a correction of 200 print 800.00 at
                        ' column 57, and 800 is added to the total.
                        supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaCorrentes").Value - locVlCorrecao, "###,###,###,##0.00", 0, 0), 18, "D", 57)
                        locTotalCorrentes += If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value)
                        locTotalCorrentes -= locVlCorrecao
                    End If
                End If

                ' Same steps for capital at column 76. Its total is updated outside the non-zero
                ' check, and the correction stays 0 there when the column is null or zero.
                locVlCorrecao = 0
                If Not IsNull(snpDespesa("SomaCapital").Value) Then
                    If snpDespesa("SomaCapital").Value <> 0 Then
                        If Not snpDespesaCorrecao.EOF Then
                            If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                                locVlCorrecao = If(IsNull(snpDespesaCorrecao("SomaCapital").Value), 0, snpDespesaCorrecao("SomaCapital").Value)
                            End If
                        End If
                        supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaCapital").Value - locVlCorrecao, "###,###,###,##0.00", 0, 0), 18, "D", 76)
                    End If
                End If
                locTotalCapital += If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value)
                locTotalCapital -= locVlCorrecao

                ' Same steps for reserve at column 95.
                locVlCorrecao = 0
                If Not IsNull(snpDespesa("SomaReserva").Value) Then
                    If snpDespesa("SomaReserva").Value <> 0 Then
                        If Not snpDespesaCorrecao.EOF Then
                            If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                                locVlCorrecao = If(IsNull(snpDespesaCorrecao("SomaReserva").Value), 0, snpDespesaCorrecao("SomaReserva").Value)
                            End If
                        End If
                        supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaReserva").Value - locVlCorrecao, "###,###,###,##0.00", 0, 0), 18, "D", 95)
                        locTotalReserva += If(IsNull(snpDespesa("SomaReserva").Value), 0, snpDespesa("SomaReserva").Value)
                        locTotalReserva -= locVlCorrecao
                    End If
                End If

                ' The row total at column 115 is the three raw sums minus the three correction
                ' sums, for example 1000 + 300 + 0 - (200 + 0 + 0) = 1100.
                locVlCorrecao = 0
                If If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value) + If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value) + If(IsNull(snpDespesa("SomaReserva").Value), 0, snpDespesa("SomaReserva").Value) <> 0 Then
                    locVlCorrecao = If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value) + If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value) + If(IsNull(snpDespesa("SomaReserva").Value), 0, snpDespesa("SomaReserva").Value)
                    If Not snpDespesaCorrecao.EOF Then
                        If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                            locVlCorrecao -= If(IsNull(snpDespesaCorrecao("SomaCorrentes").Value), 0, snpDespesaCorrecao("SomaCorrentes").Value) + If(IsNull(snpDespesaCorrecao("SomaCapital").Value), 0, snpDespesaCorrecao("SomaCapital").Value) + If(IsNull(snpDespesaCorrecao("SomaReserva").Value), 0, snpDespesaCorrecao("SomaReserva").Value)
                        End If
                    End If
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlCorrecao, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                End If

                ' The correction cursor moves on only after a match, so a correction row for a
                ' later group waits until that group comes up.
                If Not snpDespesaCorrecao.EOF Then
                    If snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                        snpDespesaCorrecao.MoveNext()
                    End If
                End If
            Else
                ' Other options print the raw sums; null or zero columns are left blank.
                If Not IsNull(snpDespesa("SomaCorrentes").Value) Then
                    If snpDespesa("SomaCorrentes").Value <> 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaCorrentes").Value, "###,###,###,##0.00", 0, 0), 18, "D", 57)
                    End If
                End If

                If Not IsNull(snpDespesa("SomaCapital").Value) Then
                    If snpDespesa("SomaCapital").Value <> 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaCapital").Value, "###,###,###,##0.00", 0, 0), 18, "D", 76)
                    End If
                End If

                ' For committed (2) and paid (3) amounts, the reserve column is neither printed
                ' nor added to its total.
                If Not optOpcaoRelatorio(2).Value And Not optOpcaoRelatorio(3).Value Then
                    If Not IsNull(snpDespesa("SomaReserva").Value) Then
                        If snpDespesa("SomaReserva").Value <> 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa("SomaReserva").Value, "###,###,###,##0.00", 0, 0), 18, "D", 95)
                        End If
                    End If
                End If

                If Not optOpcaoRelatorio(2).Value And Not optOpcaoRelatorio(3).Value Then
                    If If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value) + If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value) + If(IsNull(snpDespesa("SomaReserva").Value), 0, snpDespesa("SomaReserva").Value) <> 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value) + If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value) + If(IsNull(snpDespesa("SomaReserva").Value), 0, snpDespesa("SomaReserva").Value), "###,###,###,##0.00", 0, 0), 18, "D", 115)
                    End If
                Else
                    ' For those two options, the row total covers only current and capital
                    ' spending.
                    If If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value) + If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value) <> 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value) + If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value), "###,###,###,##0.00", 0, 0), 18, "D", 115)
                    End If
                End If
                ' Null sums count as 0 in the totals.
                locTotalCorrentes += If(IsNull(snpDespesa("SomaCorrentes").Value), 0, snpDespesa("SomaCorrentes").Value)
                locTotalCapital += If(IsNull(snpDespesa("SomaCapital").Value), 0, snpDespesa("SomaCapital").Value)
                If Not optOpcaoRelatorio(2).Value And Not optOpcaoRelatorio(3).Value Then
                    locTotalReserva += If(IsNull(snpDespesa("SomaReserva").Value), 0, snpDespesa("SomaReserva").Value)
                End If
            End If
            supImprimeLinha(locLinha, "")
            snpDespesa.MoveNext()
        Loop
        ' The correction set exists only for option 0, so it is closed only then.
        snpDespesa.Close()
        If optOpcaoRelatorio(0).Value = True Then
            snpDespesaCorrecao.Close()
        End If
        ' A fresh blank line separates the totals from the last detail line.
        locLinha = VB6Methods.String6(132, " ")
        If glbSaltouPagina Then
            ImprimeCabecalhoResumo()
        End If
        supImprimeLinha(locLinha, "")
        ' The label is placed at column 25, before the amount columns, which start at 57.
        supMontaLinha(locLinha, "Total ..........", 16, "E", 25)
        ' Column totals of zero are left blank, but the grand total below is always printed.
        If locTotalCorrentes <> 0 Then
            supMontaLinha(locLinha, VB6Methods.Format6(locTotalCorrentes, "###,###,###,##0.00", 0, 0), 18, "D", 57)
        End If
        If locTotalCapital <> 0 Then
            supMontaLinha(locLinha, VB6Methods.Format6(locTotalCapital, "###,###,###,##0.00", 0, 0), 18, "D", 76)
        End If
        If locTotalReserva <> 0 Then
            supMontaLinha(locLinha, VB6Methods.Format6(locTotalReserva, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        End If
        ' The grand total uses a mask with one more digit group than the columns, for example 1100
        ' prints as 1,100.00.
        supMontaLinha(locLinha, VB6Methods.Format6(locTotalCorrentes + locTotalCapital + locTotalReserva, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
        If glbSaltouPagina Then
            ImprimeCabecalhoResumo()
        End If
        supImprimeLinha(locLinha, "")

        ' The line buffer is cleared so later printing starts from blanks.
        locLinha = VB6Methods.String6(132, " ")

    End Sub


End Class
