' Prints a report of payment documents, with invoice number, series, subseries, supplier name and
' tax id, for one movement month and a payment date range, read from an RJ-specific or other table
' chosen by glbUFPrefeitura. Rows come sorted by payment date, so one pass can print day and month
' subtotals whenever the date changes, then a grand total. Form-level fields carry the date range,
' the running totals and the previous day, month and year between rows. After each printed line
' glbSaltouPagina is checked, and ImprimeCabecalhoNotaFiscal reprints the page header when it is
' set. When only one option is chosen, this method opens and finalizes the report itself;
' otherwise it only ends with a form feed.
Imports SulLibrary
Imports VBLibrary
Imports SULibrary.modSUMENS
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUCATA
Imports SULibrary.modSU02201
Imports Torravo.CP.Relatorios
Imports Microsoft.Office.Interop

Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Builds the query, then walks the recordset once, printing two or three lines per document
    ''' plus a blank spacer and updating day, month and grand totals.
    ''' </summary>
    Private Sub ImprimeNotaFiscal()
        Dim locCdUG As Integer

        ' Val returns 0 for an empty or non-numeric mask; locCdUG is used only when the report is
        ' initialized here.
        locCdUG = Val(mskcdUG.Text)

        ' Both branches differ only in the table name; the ORDER BY beginning with dtPagamento is
        ' what makes the day and month break logic below work.
        If glbUFPrefeitura = "RJ" Then
            glbSQL = "SELECT RJ_DocumentoNotaFiscal.* FROM RJ_DocumentoNotaFiscal"
            glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
            ' Dates are concatenated between # delimiters, so their string form must be one the
            ' database accepts as a date literal.
            glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoNotaFiscal.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrNotaFiscal, nrSerieNotaFiscal, nrSubserieNotaFiscal"
        Else
            glbSQL = "SELECT SC_DocumentoNotaFiscal.* FROM SC_DocumentoNotaFiscal"
            glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
            glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoNotaFiscal.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrNotaFiscal, nrSerieNotaFiscal, nrSubserieNotaFiscal"
        End If

        ' The block runs only when supCreateRecordset returns True, because Not True compares
        ' equal to 0; otherwise the method prints nothing.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpTipoDireto, glbPlataforma, snpDocumentos)) = 0 Then
            If snpDocumentos.EOF Then
                ' The empty-result message appears only for a single-option run, so multi-option
                ' runs skip this section silently.
                If locNrOpcoesEscolhidas = 1 Then supSMsgBox("M1950 - Não existem registros a serem impressos.", vbInformation)
                snpDocumentos.Close()
                Exit Sub
            End If

            locNomeRelatorio = "Nota Fiscal"
            If locNrOpcoesEscolhidas = 1 Then
                ' The report is initialized here only for a single-option run; if initialization
                ' fails, the recordset is closed and nothing is printed.
                If Not FunInicializarRelatorio(locCdUG) Then
                    snpDocumentos.Close()
                    Exit Sub
                End If
            End If
            locValorTotalDia = 0
            locValorTotalMes = 0
            locValorTotalGeral = 0
            locValorCompromDia = 0
            locValorCompromMes = 0
            locValorCompromGeral = 0
            ' Seeding the previous day, month and year from the first row means no subtotal is
            ' printed before the first document.
            locDiaAnterior = Day(snpDocumentos!dtPagamento.Value)
            locMesAnterior = Month(snpDocumentos!dtPagamento.Value)
            locAnoAnterior = Year(snpDocumentos!dtPagamento.Value)
            locDataPagamentoAnterior = snpDocumentos!dtPagamento.Value

            Do While Not snpDocumentos.EOF
                ' locLinha is reset to 132 blanks for each row; supMontaLinha places fields into
                ' it at fixed columns.
                locLinha = String6(132, " ")
                If glbRelatorioCancelado Then Exit Do

                locDataPagamento = snpDocumentos!dtPagamento.Value
                ' After a page break, the header is reprinted with the previous payment date while
                ' the day is changing, because the pending day total still belongs to that day;
                ' locDataPagamento is then restored.
                If glbSaltouPagina Then
                    If Day(snpDocumentos!dtPagamento.Value) <> locDiaAnterior Then
                        locDataPagamento = locDataPagamentoAnterior
                    End If
                    ImprimeCabecalhoNotaFiscal()
                    locDataPagamento = snpDocumentos!dtPagamento.Value
                End If

                ' A row whose year differs from locAnoAnterior zeroes the tracked day and month,
                ' so both breaks below fire on that row.
                If locAnoAnterior <> Year(snpDocumentos!dtPagamento.Value) Then
                    locDiaAnterior = 0
                    locMesAnterior = 0
                End If

                ' Only the day number is compared. With rows dated 03/05 and 04/05, the 04/05 row
                ' sees 4 ≠ 3, so the 03/05 totals, a separator and a date banner print before it;
                ' the banner is skipped when a fresh header was just printed.
                If Day(snpDocumentos!dtPagamento.Value) <> locDiaAnterior Then
                    supMontaLinha(locLinha, "Total do Dia: ", 14, "E", 25)
                    supMontaLinha(locLinha, Format6(locValorTotalDia, "###,###,###,##0.00"), 18, "D", 43)
                    supMontaLinha(locLinha, Format6(locValorCompromDia, "###,###,###,##0.00"), 18, "D", 64)
                    supImprimeLinha(locLinha)

                    If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

                    supImprimeLinha(String6(132, "-"), "<N>")

                    locLinha = String6(132, " ")
                    supImprimeLinha(locLinha)

                    If glbSaltouPagina Then
                        ImprimeCabecalhoNotaFiscal()
                    Else
                        supMontaLinha(locLinha, "********  " & snpDocumentos!dtPagamento.Value & "  " & "********", 40, "E", 1)
                        supImprimeLinha(locLinha, "<N>")
                    End If


                    locValorTotalDia = 0
                    locValorCompromDia = 0
                    locDiaAnterior = Day(snpDocumentos!dtPagamento.Value)
                    locDataPagamentoAnterior = snpDocumentos!dtPagamento.Value
                End If

                ' The month break prints only the month subtotal, then zeroes both day and month
                ' accumulators and re-seeds the day and month trackers from this row.
                If Month(snpDocumentos!dtPagamento.Value) <> locMesAnterior Then
                    supMontaLinha(locLinha, "Total do Mês: ", 14, "E", 25)
                    supMontaLinha(locLinha, Format6(locValorTotalMes, "###,###,###,##0.00"), 18, "D", 43)
                    supMontaLinha(locLinha, Format6(locValorCompromMes, "###,###,###,##0.00"), 18, "D", 64)
                    supImprimeLinha(locLinha)

                    If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

                    supImprimeLinha(String6(132, "-"), "<N>")

                    locLinha = String6(132, " ")
                    supImprimeLinha(locLinha)

                    If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()
                    locValorTotalDia = 0
                    locValorTotalMes = 0
                    locValorCompromDia = 0
                    locValorCompromMes = 0
                    locDiaAnterior = Day(snpDocumentos!dtPagamento.Value)
                    locMesAnterior = Month(snpDocumentos!dtPagamento.Value)
                End If

                ' The subsequence is printed only when it is positive, and the name is cut to 30
                ' characters.
                supMontaLinha(locLinha, snpDocumentos!nrEmpenho.Value, 6, "E", 2)
                If snpDocumentos!nrSequenciaSubEmpenho.Value > 0 Then supMontaLinha(locLinha, snpDocumentos!nrSequenciaSubEmpenho.Value, 4, "E", 9)
                supMontaLinha(locLinha, snpDocumentos!dtEmissao.Value, 10, "E", 13)
                supMontaLinha(locLinha, snpDocumentos!nrNotaFiscal.Value & Space(1) & snpDocumentos!nrSerieNotaFiscal.Value & Space(1) & snpDocumentos!nrSubserieNotaFiscal.Value, 18, "E", 24)
                supMontaLinha(locLinha, Strings.Left(snpDocumentos!nmRazaoSocial.Value, 30), 30, "E", 43)
                ' The mask turns a 14-digit number into the dotted, slashed and hyphenated tax-id
                ' layout.
                supMontaLinha(locLinha, Format6(snpDocumentos!nrCGCCPF.Value, "00\.000\.000/0000-00"), 18, "E", 74)
                supMontaLinha(locLinha, Mid(snpDocumentos!dsNotaFiscal.Value, 1, 40), 40, "E", 93)

                supImprimeLinha(locLinha)
                If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

                ' idTipoJuridico 2 prints as "Jurídica"; any other value prints as "Física".
                If snpDocumentos!idTipoJuridico.Value = 2 Then
                    supMontaLinha(locLinha, "Jurídica", 8, "D", 4)
                Else
                    supMontaLinha(locLinha, "Física  ", 8, "D", 4)
                End If
                supMontaLinha(locLinha, snpDocumentos!dtAnoEmpenho.Value, 4, "D", 18)
                supMontaLinha(locLinha, snpDocumentos!dtPagamento.Value, 10, "D", 24)
                supMontaLinha(locLinha, Format6(snpDocumentos!vlTotal.Value, "###,###,###,##0.00"), 18, "D", 43)
                ' Outside RJ the committed value is printed and accumulated; for RJ the committed
                ' column stays zero in every total.
                If glbUFPrefeitura <> "RJ" Then
                    supMontaLinha(locLinha, Format6(snpDocumentos!vlComprometido.Value, "###,###,###,##0.00"), 18, "D", 64)
                End If

                ' The description wraps in 40-character chunks. A 95-character text prints 1–40 on
                ' the first line, 41–80 on the second and 81–95 on a third; anything past 120 is
                ' never printed.
                If Len6(RTrim(snpDocumentos!dsNotaFiscal.Value)) > 40 Then supMontaLinha(locLinha, Mid(snpDocumentos!dsNotaFiscal.Value, 41, 40), 40, "E", 93)

                supImprimeLinha(locLinha)
                If glbSaltouPagina Then
                    ImprimeCabecalhoNotaFiscal()
                End If

                If Len6(RTrim(snpDocumentos!dsNotaFiscal.Value)) > 80 Then
                    supMontaLinha(locLinha, Mid(snpDocumentos!dsNotaFiscal.Value, 81, 40), 40, "E", 93)
                    supImprimeLinha(locLinha)

                    If glbSaltouPagina Then
                        ImprimeCabecalhoNotaFiscal()
                    End If
                End If

                locLinha = String6(132, " ")
                supImprimeLinha(locLinha)

                If glbSaltouPagina Then
                    ImprimeCabecalhoNotaFiscal()
                End If

                ' With fewer than 4 lines left, a form feed (Chr 12) forces a new page and header,
                ' so the next document's lines are not split across pages.
                If glbLinhasRestantes < 4 Then
                    supImprimeLinha(VB6VariantMethods.Chr6(12S))
                    ImprimeCabecalhoNotaFiscal()
                End If

                ' Values are added after the row is printed, so a break triggered by the next row
                ' prints totals that include this row.
                locValorTotalDia += snpDocumentos!vlTotal.Value
                locValorTotalMes += snpDocumentos!vlTotal.Value
                locValorTotalGeral += snpDocumentos!vlTotal.Value

                If glbUFPrefeitura <> "RJ" Then
                    locValorCompromDia += snpDocumentos!vlComprometido.Value
                    locValorCompromMes += snpDocumentos!vlComprometido.Value
                    locValorCompromGeral += snpDocumentos!vlComprometido.Value
                End If
                snpDocumentos.MoveNext()
            Loop
            ' After the loop, including an exit through glbRelatorioCancelado, the last day's and
            ' month's totals and the grand total are printed, since no following row triggered
            ' those breaks.
            supMontaLinha(locLinha, "Total do Dia: ", 14, "D", 25)
            supMontaLinha(locLinha, Format6(locValorTotalDia, "###,###,###,##0.00"), 18, "D", 43)
            supMontaLinha(locLinha, Format6(locValorCompromDia, "###,###,###,##0.00"), 18, "D", 64)
            supImprimeLinha(locLinha)

            If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

            supImprimeLinha(String6(132, "-"), "<N>")

            If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

            locLinha = String6(132, " ")
            supImprimeLinha(locLinha)

            If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

            supMontaLinha(locLinha, "Total do Mês: ", 14, "D", 25)
            supMontaLinha(locLinha, Format6(locValorTotalMes, "###,###,###,##0.00"), 18, "D", 43)
            supMontaLinha(locLinha, Format6(locValorCompromMes, "###,###,###,##0.00"), 18, "D", 64)
            supImprimeLinha(locLinha)

            supImprimeLinha(String6(132, "-"), "<N>")

            If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

            locLinha = String6(132, " ")
            supImprimeLinha(locLinha)

            If glbSaltouPagina Then ImprimeCabecalhoNotaFiscal()

            supMontaLinha(locLinha, "Total Geral:  ", 14, "D", 25)
            supMontaLinha(locLinha, Format6(locValorTotalGeral, "###,###,###,##0.00"), 18, "D", 43)
            supMontaLinha(locLinha, Format6(locValorCompromGeral, "###,###,###,##0.00"), 18, "D", 64)
            supImprimeLinha(locLinha)

            ' With several options chosen, a form feed separates this section from whatever is
            ' printed next.
            If locNrOpcoesEscolhidas > 1 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S))
            End If

            snpDocumentos.Close()

            ' Only a single-option run writes the closing comment and footer and finalizes the
            ' report.
            If locNrOpcoesEscolhidas = 1 Then
                ImprimeComentarioFinal()
                ImprimeRodapeRelatorioRel()

                supFinalizaRelatorio()
            End If

        End If

    End Sub
End Class
