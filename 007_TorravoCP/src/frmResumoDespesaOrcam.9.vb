' Prints the per-organ/unit section of a budget expense summary report from the open recordset
' snpRelatorio, four lines per row. When it is grouped by funding source, and optionally by
' application code, it also prints subtotals at each change of group. Before the loop it rebuilds
' per-user work tables that the subtotal routines can use, and after the loop it drops them under
' the same condition. Totals come from loc* accumulators that are filled by
' subTotalizaValoresOrgao, which runs once per row.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Expects snpRelatorio to be positioned on its first row and ordered by source and then by
    ''' application, because group breaks are found by comparing each row with the previous key. A
    ''' row is printed only if its key differs from the stored value, so an unordered recordset
    ''' would print repeated subtotals.
    ''' </summary>
    Private Sub Orgao()

        If PorFonteRecurso Then
            locContadorFonte = 0
            ' Seeds the current source from the first row so that the first row does not trigger a
            ' break. A null source is stored as 0.
            locFonteRecurso = IIf(IsNull(snpRelatorio("cdFonteRecurso").Value), 0, snpRelatorio("cdFonteRecurso").Value)
            If PorCodigoAplicacao Then
                AplicacaoAnterior = 0
                ' Seeds the previous application from the first row for the same reason. The zero
                ' assignment just before it is always overwritten.
                AplicacaoAnterior = snpRelatorio("cdAplicacao").Value
            End If

            ' And binds tighter than Or, so the tables are rebuilt when there is more than one
            ' source, or when application grouping is on (True is -1) and no application filter is
            ' set.
            If locQtdeFonte > 1 = True Or PorCodigoAplicacao = -1 And locInAplicacao = "" Then
                glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
                ' Drops any table left by an earlier run. The result is ignored and Err is cleared
                ' afterwards, so a table that does not exist does not stop the rebuild.
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma)
                Err.Number = 0

                ' The table name carries the user code, so each user gets a private copy.
                ' Platforms 1 and 3 use CURRENCY/DOUBLE types with an inline UNIQUE constraint,
                ' and platform 2 uses MONEY with a separate unique index. Any other platform value
                ' creates no table.
                If glbPlataforma = 1 Or glbPlataforma = 3 Then
                    glbSQL = "CREATE TABLE ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso DOUBLE,"
                    glbSQL = glbSQL & " vlOrcado CURRENCY, vlSuplementado CURRENCY, vlReducao CURRENCY,"
                    glbSQL = glbSQL & " vlReservado CURRENCY, vlCredito CURRENCY, vlDisponivel CURRENCY,"
                    glbSQL = glbSQL & " vlEmpenhadoMes CURRENCY, vlLiquidadoMes CURRENCY, vlAnulado CURRENCY,"
                    glbSQL = glbSQL & " vlReversao CURRENCY, vlAPagar CURRENCY,"
                    glbSQL = glbSQL & " vlEmpenhadoAno CURRENCY, vlLiquidadoAno CURRENCY, vlPagoAno CURRENCY,"
                    glbSQL = glbSQL & " vlPagoMes CURRENCY, vlAEfetuar CURRENCY,"
                    glbSQL = glbSQL & " CONSTRAINT chResumoFonteRecurso UNIQUE (cdFonteRecurso))"
                    ' If the create fails, the mouse pointer is restored and the whole report
                    ' section is abandoned, so nothing below runs.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "CREATE TABLE ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                    glbSQL = glbSQL & " vlOrcado MONEY, vlSuplementado MONEY, vlReducao MONEY,"
                    glbSQL = glbSQL & " vlReservado MONEY, vlCredito MONEY, vlDisponivel MONEY,"
                    ' Unlike the platform 1/3 schema, this one includes a vlAnuladoAno column.
                    glbSQL = glbSQL & " vlEmpenhadoMes MONEY, vlLiquidadoMes MONEY, vlAnulado MONEY, vlAnuladoAno MONEY,"
                    glbSQL = glbSQL & " vlReversao MONEY, vlAPagar MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoAno MONEY, vlLiquidadoAno MONEY, vlPagoAno MONEY,"
                    glbSQL = glbSQL & " vlPagoMes MONEY, vlAEfetuar MONEY)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' The unique index on cdFonteRecurso enforces one summary row per source,
                    ' which the inline constraint does on the other platforms.
                    glbSQL = "CREATE UNIQUE INDEX chResumoFonteRecurso ON ResumoFonteRecurso" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If

                If PorCodigoAplicacao Then

                    glbSQL = "DROP TABLE ResumoCodigoAplicacao" & glbCdUsuario
                    supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma)
                    Err.Number = 0

                    ' This table uses MONEY types for every platform. It is keyed uniquely by the
                    ' pair of source and application.
                    glbSQL = "CREATE TABLE ResumoCodigoAplicacao" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso MONEY,"
                    glbSQL = glbSQL & " cdAplicacao INTEGER,"
                    glbSQL = glbSQL & " vlOrcado MONEY, vlSuplementado MONEY, vlReducao MONEY,"
                    glbSQL = glbSQL & " vlReservado MONEY, vlCredito MONEY, vlDisponivel MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoMes MONEY, vlLiquidadoMes MONEY, vlAnulado MONEY, vlAnuladoAno MONEY,"
                    glbSQL = glbSQL & " vlReversao MONEY, vlAPagar MONEY,"
                    glbSQL = glbSQL & " vlEmpenhadoAno MONEY, vlLiquidadoAno MONEY, vlPagoAno MONEY,"
                    glbSQL = glbSQL & " vlPagoMes MONEY, vlAEfetuar MONEY)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    glbSQL = "CREATE UNIQUE INDEX chResumoCodigoAplicacao ON ResumoCodigoAplicacao" & glbCdUsuario
                    glbSQL = glbSQL & " (cdFonteRecurso, cdAplicacao)"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            End If

        End If

        Do While Not snpRelatorio.EOF

            ' Resets the 132-column print buffer for each record, because supMontaLinha writes
            ' fields into fixed positions.
            locLinha = VB6Methods.String6(132, " ")

            ' A cancel request stops the loop, but the closing subtotals and the table cleanup
            ' below still run.
            If glbRelatorioCancelado Then
                Exit Do
            End If
            If PorFonteRecurso And locQtdeFonte > 1 = True Then
                ' On a source change, the open application subtotal is closed before the source
                ' subtotal, so the nesting is kept. Then the page is changed and the header
                ' reprinted for the new source.
                If locFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                    If PorCodigoAplicacao Then
                        ListaTotalFonteOrgaoAplicacao()
                        locContadorAplicacao = 0
                        ' Because the previous application is updated here, the application check
                        ' below does not fire on this same row.
                        AplicacaoAnterior = IIf(IsNull(snpRelatorio("cdAplicacao").Value), 0, snpRelatorio("cdAplicacao").Value)
                    End If

                    ListaTotalFonteOrgao()
                    locContadorFonte = 0
                    locFonteRecurso = IIf(IsNull(snpRelatorio("cdFonteRecurso").Value), 0, snpRelatorio("cdFonteRecurso").Value)
                    supNovaPagina()
                    ImprimeCabecalho()
                End If
                ' Counts the rows in the current source, and below that the rows in the current
                ' application. Each counter is reset when its group is closed.
                locContadorFonte = locContadorFonte + 1
                If PorCodigoAplicacao Then
                    If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                        ListaTotalFonteOrgaoAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = IIf(IsNull(snpRelatorio("cdAplicacao").Value), 0, snpRelatorio("cdAplicacao").Value)
                        ImprimeAplicacao()
                    End If
                    locContadorAplicacao = locContadorAplicacao + 1
                End If

            Else
                ' With a single source, only application breaks are tracked, and only when no
                ' application filter is set.
                If PorFonteRecurso And PorCodigoAplicacao And locInAplicacao = "" Then
                    If AplicacaoAnterior <> snpRelatorio("cdAplicacao").Value Then
                        ListaTotalFonteOrgaoAplicacao()
                        locContadorAplicacao = 0
                        AplicacaoAnterior = IIf(IsNull(snpRelatorio("cdAplicacao").Value), 0, snpRelatorio("cdAplicacao").Value)
                        ImprimeAplicacao()
                    End If
                    locContadorAplicacao = locContadorAplicacao + 1

                End If
            End If

            ' Before each printed line, the header is reprinted if glbSaltouPagina is set after
            ' the previous print.
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            ' The unit description goes left-aligned in 40 characters starting at column 1.
            supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 40, "E", 1)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' First amount line: six right-aligned fields, each 19 wide, at columns 14, 34, 54,
            ' 74, 94 and 114, with nulls printed as 0. For example, 1234567.5 formats as
            ' 1,234,567.50 under comma/period separators.
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value), "####,###,###,##0.00", 0, 0), 19, "D", 14)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value), "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value), "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value), "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value), "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value), "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' Monthly line: five fields starting at column 34, so column 14 stays blank. These
            ' values are formatted as read, without the null-to-zero guard.
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("EmpenhadoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("LiquidadoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("AnuladoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("PagoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("APagar").Value, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' Year-to-date line uses the same five columns as the monthly line.
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value), "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value), "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value), "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value), "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(IIf(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value), "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' Adds this row into the loc* accumulators that are printed as the final totals.
            subTotalizaValoresOrgao()

            ' Keeps the next four-line block on one page. With fewer than 4 lines left, a form
            ' feed (Chr 12) and a header are sent, unless the page has just changed. Otherwise a
            ' blank separator line is printed.
            If glbLinhasRestantes < 4 Then
                If Not glbSaltouPagina Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                    ImprimeCabecalho()
                End If
            Else
                supImprimeLinha(locLinha, "")
            End If

            snpRelatorio.MoveNext()

        Loop

        ' When there are several sources, the last open groups are closed in the same order as
        ' inside the loop (application, then source), and the per-source summary is printed
        ' instead of a grand total.
        If PorFonteRecurso And locQtdeFonte > 1 = True Then
            If PorCodigoAplicacao Then
                ListaTotalFonteOrgaoAplicacao()
                ListaTotalFonteOrgao()
                ImprimeResumoFonteOrgao()
            Else
                ListaTotalFonteOrgao()
                ImprimeResumoFonteOrgao()
            End If
        Else
            ' Teste para nao haver folha em branco entre os totalizadores de conta
            If glbLinhasRestantes < 4 Then
                If Not glbSaltouPagina Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                    ImprimeCabecalho()
                End If
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' A single-source report labels its totals as the source total, and an ungrouped
            ' report labels them as the grand total.
            If PorFonteRecurso Then
                supMontaLinha(locLinha, "Total Fonte de Recursos", 32, "E", 1)
            Else
                supMontaLinha(locLinha, "Total Geral", 32, "E", 1)
            End If
            supImprimeLinha(locLinha, "")

            ' Total amount lines reuse the column layout of the row lines, reading from the
            ' accumulators instead of the recordset.
            supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcado, "####,###,###,##0.00", 0, 0), 19, "D", 14)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlSuplementado, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlReducao, "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlReservado, "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlCredito, "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlDisponivel, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoMes, "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoMes, "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlAPagar, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            supMontaLinha(locLinha, VB6Methods.Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoAno, "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoAno, "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlAEfetuar, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
        End If
        ' This matches the creation condition above, with the outer PorFonteRecurso test made
        ' explicit, so the work tables are removed only when this call built them.
        If PorFonteRecurso And locQtdeFonte > 1 = True Or (PorCodigoAplicacao = -1 And locInAplicacao = "") Then
            If PorCodigoAplicacao Then
                ' Drop results are not checked here, so a failed drop does not interrupt the end
                ' of the report.
                glbSQL = "DROP TABLE ResumoCodigoAplicacao" & glbCdUsuario
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma)
            End If

            glbSQL = "DROP TABLE ResumoFonteRecurso" & glbCdUsuario
            supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAppendOnly, glbPlataforma)

        End If


    End Sub

End Class
