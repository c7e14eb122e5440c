' Prints the funding-source section of a summary report as fixed-column text. It reads the current
' user's ResumoFonteRecurso table ordered by cdFonteRecurso and prints each source in one of two
' layouts chosen by optOpcao(5). When PorCodigoAplicacao is set, it also prints detail rows for
' that source from the user's ResumoCodigoAplicacao table. It adds each source row to the form's
' loc* accumulators and finishes with a Total Geral block. It works through shared state: glbSQL,
' the line buffer locLinha, and the page flags glbSaltouPagina and glbLinhasRestantes, which it
' checks after each printing call to decide when to call ImprimeCabecalhoResumo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports System.Data.SqlClient
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The loc* accumulators are only added to here and never reset, so they must hold zero before
    ''' this runs if Total Geral is to cover only this section. Detail rows from
    ''' ResumoCodigoAplicacao are printed but never summed, so the totals come from source rows
    ''' alone.
    ''' </summary>
    Private Sub ImprimeResumoFonteCategoria()

        ' A report already cancelled produces no output from this section, not even a page break.
        If Not glbRelatorioCancelado Then

            ' The table name ends with the user code, so each user reads their own summary table.
            ' With glbCdUsuario = 7 the query reads ResumoFonteRecurso7.
            glbSQL = "SELECT * FROM ResumoFonteRecurso" & CStr(glbCdUsuario)
            glbSQL = glbSQL & " ORDER BY cdFonteRecurso"

            ' If the snapshot cannot be opened, the method prints nothing and returns quietly.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpResumo) = True Then

                ' With no source rows there is no new page, no header and no Total Geral line.
                If Not snpResumo.EOF Then

                    ' A new page is started only once data is known to exist. After that, page
                    ' changes come from the checks inside the loop.
                    Call supNovaPagina()

                    While Not snpResumo.EOF

                        ' Cancelling stops the loop, but the code after the loop still prints
                        ' Total Geral using the sums gathered so far.
                        If glbRelatorioCancelado = True Then
                            Exit While
                        End If

                        ' glbSaltouPagina means the printing layer has already moved to a new
                        ' page, so only the header is needed. Otherwise, a block that would start
                        ' with fewer than 5 lines left is pushed to a new page.
                        If glbSaltouPagina Then
                            Call ImprimeCabecalhoResumo()
                        Else
                            If glbLinhasRestantes < 5 Then
                                ' Character 12 is the form feed, which ejects the current page
                                ' before the header is reprinted.
                                Call supImprimeLinha(Chr6(12S), "")
                                Call ImprimeCabecalhoResumo()
                            End If
                        End If

                        ' The buffer is printed before any field of this source is placed in it,
                        ' which puts a separating line ahead of each source block.
                        Call supImprimeLinha(locLinha, "")
                        ' The code is kept so the source description can be looked up and shown,
                        ' truncated to the column width.
                        locFonteRecurso = snpResumo("cdFonteRecurso").Value

                        ' In the optOpcao(5) layout, the description takes columns 1 to 52 and the
                        ' values follow on the same line from column 54. In the other layout, the
                        ' description is up to 100 characters and is printed on its own line
                        ' first.
                        If optOpcao(5).Value Then
                            Call supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 52), 52, "E", 1)
                        Else
                            Call supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 100), 100, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If

                        If optOpcao(5).Value Then
                            ' Each value is right-placed in a 19-wide field starting at 54, 74, 94
                            ' or 114. The starts are 20 apart, so 54 to 72 is followed by a
                            ' one-column gap before 74.
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlEmpenhadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlAnulado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlLiquidadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlPagoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                            Call supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                Call ImprimeCabecalhoResumo()
                            End If
                            ' Null fields count as zero. Source rows with vlEmpenhadoMes of
                            ' 100.00, Null and 50.00 give locvlEmpenhadoMes = 150.00. This layout
                            ' sums only the four month values it prints.
                            locvlEmpenhadoMes += If(IsNull(snpResumo("vlEmpenhadoMes").Value), 0, snpResumo("vlEmpenhadoMes").Value)
                            locVlLiquidadoMes += If(IsNull(snpResumo("vlLiquidadoMes").Value), 0, snpResumo("vlLiquidadoMes").Value)
                            locVlAnuladoMes += If(IsNull(snpResumo("vlAnulado").Value), 0, snpResumo("vlAnulado").Value)
                            locvlPagoMes += If(IsNull(snpResumo("vlPagoMes").Value), 0, snpResumo("vlPagoMes").Value)

                            ' Detail rows are read again for each source, filtered to the current
                            ' cdFonteRecurso. The code value is concatenated into the SQL text as
                            ' it stands.
                            If PorCodigoAplicacao Then
                                glbSQL = "SELECT * FROM ResumoCodigoAplicacao" & CStr(glbCdUsuario)
                                glbSQL = glbSQL & " WHERE cdFonteRecurso = " & snpResumo("cdFonteRecurso").Value
                                glbSQL = glbSQL & " ORDER BY cdFonteRecurso, cdAplicacao"

                                ' A failed detail query returns from the whole method at once, so
                                ' the remaining sources and Total Geral are not printed.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpResumoAplicacao) Then
                                    Exit Sub
                                End If

                                While Not snpResumoAplicacao.EOF

                                    ' This leaves only the detail loop. The outer loop sees the
                                    ' same flag on its next pass and stops too.
                                    If glbRelatorioCancelado = True Then
                                        Exit While
                                    End If

                                    ' Each detail row gets the same page checks as a source row,
                                    ' so a row is never started with fewer than 5 lines left on
                                    ' the page.
                                    If glbSaltouPagina Then
                                        Call ImprimeCabecalhoResumo()
                                    Else
                                        If glbLinhasRestantes < 5 Then
                                            Call supImprimeLinha(Chr6(12S), "")
                                            Call ImprimeCabecalhoResumo()
                                        End If
                                    End If

                                    Call supImprimeLinha(locLinha, "")
                                    AplicacaoAnterior = snpResumoAplicacao("cdAplicacao").Value
                                    ' The detail description is placed at column 5, indented under
                                    ' the source, and truncated to 47 characters. It therefore
                                    ' ends before the first value column at 54.
                                    Call supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 1, 1, 0), 1, 47), 47, "E", 5)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlEmpenhadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlAnulado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlLiquidadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlPagoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                                    Call supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then
                                        Call ImprimeCabecalhoResumo()
                                    End If

                                    ' Moving to the next record is the only way this loop ends
                                    ' apart from cancellation, so this call must stay at the end
                                    ' of the body.
                                    snpResumoAplicacao.MoveNext()

                                End While

                                ' The detail snapshot is closed after each source because
                                ' snpResumoAplicacao is reused for the next source's query.
                                snpResumoAplicacao.Close()

                            End If
                        Else
                            ' The full layout prints three lines per source. The first holds the
                            ' budget figures in six columns from 14 to 114. The second holds the
                            ' month movement and the third the year movement, each in five columns
                            ' from 34 to 114.
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlOrcado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlSuplementado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlReducao").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlReservado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlCredito").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlDisponivel").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                            Call supImprimeLinha(locLinha, "")
                            ' The header check follows every printed line, so a page change in the
                            ' middle of the three-line block reprints the header before the next
                            ' line.
                            If glbSaltouPagina Then
                                Call ImprimeCabecalhoResumo()
                            End If
                            ' Month line: empenhado, liquidado, anulado, pago and a pending
                            ' amount. The column order differs from the optOpcao(5) layout, where
                            ' anulado comes before liquidado.
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlEmpenhadoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlLiquidadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlAnulado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlPagoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlAPagar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                            Call supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                Call ImprimeCabecalhoResumo()
                            End If
                            ' Year line: the same order as the month line, with year values and a
                            ' remaining amount in the last column.
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlEmpenhadoAno").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlLiquidadoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlAnuladoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlPagoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                            Call supMontaLinha(locLinha, Format6(snpResumo("vlAEfetuar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                            Call supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                Call ImprimeCabecalhoResumo()
                            End If
                            ' Every numeric field of the source row is added to its accumulator,
                            ' with Null counted as zero. The month values share accumulators with
                            ' the optOpcao(5) layout; only one layout runs per call.
                            locVlOrcado += If(IsNull(snpResumo("vlOrcado").Value), 0, snpResumo("vlOrcado").Value)
                            locVlSuplementado += If(IsNull(snpResumo("vlSuplementado").Value), 0, snpResumo("vlSuplementado").Value)
                            locVlReducao += If(IsNull(snpResumo("vlReducao").Value), 0, snpResumo("vlReducao").Value)
                            locvlReservado += If(IsNull(snpResumo("vlReservado").Value), 0, snpResumo("vlReservado").Value)
                            locvlCredito += If(IsNull(snpResumo("vlCredito").Value), 0, snpResumo("vlCredito").Value)
                            locvlDisponivel += If(IsNull(snpResumo("vlDisponivel").Value), 0, snpResumo("vlDisponivel").Value)
                            locvlEmpenhadoMes += If(IsNull(snpResumo("vlEmpenhadoMes").Value), 0, snpResumo("vlEmpenhadoMes").Value)
                            locVlLiquidadoMes += If(IsNull(snpResumo("vlLiquidadoMes").Value), 0, snpResumo("vlLiquidadoMes").Value)
                            locVlAnuladoMes += If(IsNull(snpResumo("vlAnulado").Value), 0, snpResumo("vlAnulado").Value)
                            locVlAnuladoAno += If(IsNull(snpResumo("vlAnuladoAno").Value), 0, snpResumo("vlAnuladoAno").Value)
                            locVlReversao += If(IsNull(snpResumo("vlReversao").Value), 0, snpResumo("vlReversao").Value)
                            locVlAPagar += If(IsNull(snpResumo("vlAPagar").Value), 0, snpResumo("vlAPagar").Value)
                            locVlEmpenhadoAno += If(IsNull(snpResumo("vlEmpenhadoAno").Value), 0, snpResumo("vlEmpenhadoAno").Value)
                            locVlLiquidadoAno += If(IsNull(snpResumo("vlLiquidadoAno").Value), 0, snpResumo("vlLiquidadoAno").Value)
                            locvlPagoAno += If(IsNull(snpResumo("vlPagoAno").Value), 0, snpResumo("vlPagoAno").Value)
                            locvlPagoMes += If(IsNull(snpResumo("vlPagoMes").Value), 0, snpResumo("vlPagoMes").Value)
                            locvlAEfetuar += If(IsNull(snpResumo("vlAEfetuar").Value), 0, snpResumo("vlAEfetuar").Value)

                            ' This is the same per-source detail query as in the other layout, but
                            ' each detail row is printed in the three-line form.
                            If PorCodigoAplicacao Then
                                glbSQL = "SELECT * FROM ResumoCodigoAplicacao" & CStr(glbCdUsuario)
                                glbSQL = glbSQL & " WHERE cdFonteRecurso = " & snpResumo("cdFonteRecurso").Value
                                glbSQL = glbSQL & " ORDER BY cdFonteRecurso, cdAplicacao"

                                ' As above, a failed query stops the method before Total Geral.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpResumoAplicacao) Then
                                    Exit Sub
                                End If

                                While Not snpResumoAplicacao.EOF

                                    If glbRelatorioCancelado = True Then
                                        Exit While
                                    End If

                                    If glbSaltouPagina Then
                                        Call ImprimeCabecalhoResumo()
                                    Else
                                        If glbLinhasRestantes < 5 Then
                                            Call supImprimeLinha(Chr6(12S), "")
                                            Call ImprimeCabecalhoResumo()
                                        End If
                                    End If

                                    Call supImprimeLinha(locLinha, "")
                                    AplicacaoAnterior = snpResumoAplicacao("cdAplicacao").Value
                                    ' In this layout, the detail description gets its own line of
                                    ' up to 100 characters from column 5, followed by the three
                                    ' value lines.
                                    Call supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 1, 1, 0), 1, 100), 100, "E", 5)
                                    Call supImprimeLinha(locLinha, "")
                                    ' The detail value lines use the same columns as the source
                                    ' lines, so detail figures line up under the source figures.
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlOrcado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlSuplementado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlReducao").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlReservado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlCredito").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlDisponivel").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                                    Call supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then
                                        Call ImprimeCabecalhoResumo()
                                    End If
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlEmpenhadoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlLiquidadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlAnulado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlPagoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlAPagar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                                    Call supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then
                                        Call ImprimeCabecalhoResumo()
                                    End If
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlEmpenhadoAno").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlLiquidadoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlAnuladoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlPagoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                                    Call supMontaLinha(locLinha, Format6(snpResumoAplicacao("vlAEfetuar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                                    Call supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then
                                        Call ImprimeCabecalhoResumo()
                                    End If

                                    ' The next detail row is only reached here; the loop otherwise
                                    ' ends on cancellation.
                                    snpResumoAplicacao.MoveNext()

                                End While

                                snpResumoAplicacao.Close()

                            End If
                        End If

                        ' The outer cursor moves after any detail rows, so each source prints
                        ' before its own detail rows.
                        snpResumo.MoveNext()

                    End While

                    ' The source snapshot is closed before the totals, which are printed only from
                    ' the accumulators.
                    snpResumo.Close()

                    ' The total block needs up to 5 lines. If fewer remain, it goes to a new page,
                    ' and the buffer is printed once after the header as a separator.
                    If glbLinhasRestantes < 5 Then
                        Call supImprimeLinha(Chr6(12S), "")
                        Call ImprimeCabecalhoResumo()
                        Call supImprimeLinha(locLinha, "")
                    End If
                    ' In the optOpcao(5) layout, a separating line is printed before the total.
                    ' Total Geral then shares its line with the four sums.
                    If optOpcao(5).Value Then
                        Call supImprimeLinha(locLinha, "")
                    End If
                    ' The label is built into the buffer in both layouts. In the full layout it is
                    ' printed at once, alone on its line, ahead of the three lines of sums.
                    Call supMontaLinha(locLinha, "Total Geral", 32, "E", 1)
                    If Not optOpcao(5).Value Then
                        Call supImprimeLinha(locLinha, "")
                    End If
                    If optOpcao(5).Value Then
                        ' The four month totals use the same columns as the optOpcao(5) source
                        ' rows: empenhado 54, anulado 74, liquidado 94, pago 114.
                        Call supMontaLinha(locLinha, Format6(locvlEmpenhadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                        Call supMontaLinha(locLinha, Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                        Call supMontaLinha(locLinha, Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                        Call supMontaLinha(locLinha, Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                    Else
                        ' The full-layout total repeats the three-line structure of a source
                        ' block, filling each line from the matching accumulators.
                        Call supMontaLinha(locLinha, Format6(locVlOrcado, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                        Call supMontaLinha(locLinha, Format6(locVlSuplementado, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
                        Call supMontaLinha(locLinha, Format6(locVlReducao, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                        Call supMontaLinha(locLinha, Format6(locvlReservado, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                        Call supMontaLinha(locLinha, Format6(locvlCredito, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                        Call supMontaLinha(locLinha, Format6(locvlDisponivel, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                        Call supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            Call ImprimeCabecalhoResumo()
                        End If
                        Call supMontaLinha(locLinha, Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                        Call supMontaLinha(locLinha, Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                        Call supMontaLinha(locLinha, Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                        Call supMontaLinha(locLinha, Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                        Call supMontaLinha(locLinha, Format6(locVlAPagar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                        Call supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            Call ImprimeCabecalhoResumo()
                        End If
                        Call supMontaLinha(locLinha, Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                        Call supMontaLinha(locLinha, Format6(locVlLiquidadoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                        Call supMontaLinha(locLinha, Format6(locVlAnuladoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                        Call supMontaLinha(locLinha, Format6(locvlPagoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                        Call supMontaLinha(locLinha, Format6(locvlAEfetuar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                    End If
                    ' This prints whichever line was built last: the single optOpcao(5) total
                    ' line, or the year line of the full layout.
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        Call ImprimeCabecalhoResumo()
                    End If

                End If

            End If

        End If

    End Sub


End Class
