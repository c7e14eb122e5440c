' Prints the "Documentos Diversos" section of a payments report. It selects the miscellaneous
' documents paid in a date range for the chosen movement month, reading a table whose prefix
' depends on the state (RJ or SC) and optionally limiting them to a group of management units. It
' walks them in payment-date order, prints two or three fixed-column lines per document and keeps
' day, month and grand totals, printing subtotals when the day or month changes. Run alone, it
' opens and closes the report itself; combined with other options, it adds to a report already
' open on a new page. After each printed line it checks glbSaltouPagina and, when a page has been
' skipped, reprints the section header.
Imports SUControls
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUForm

    ''' <summary>
    ''' Depends on form-level state set by the caller: locdtInicial/locdtFinal,
    ''' locNrOpcoesEscolhidas, locPeriodo, loccdRelatorio and the shared snpDocumentos recordset,
    ''' which this routine opens and closes.
    ''' </summary>
    Private Sub imprimeDiversos()
        Dim snpDespesa As VBLibrary.DAORecordset
        Dim snpUG As VBLibrary.DAORecordset
        Dim locTotalDoDia As Decimal
        Dim locTotalDoMes As Decimal
        Dim locTotalPagoDia As Decimal
        Dim locTotalPagoMes As Decimal
        Dim locTotalGeral As Decimal
        Dim locTotalPagoGeral As Decimal
        Dim locNrUG As Integer


        ' Val returns 0 for an empty or non-numeric mask; the value is used only to initialise the
        ' report when this routine runs alone.
        locNrUG = Val(mskcdUG.Text)

        ' The two branches differ only in the table prefix: RJ uses the RJ_ table and every other
        ' state uses the SC_ table, with the same columns, filters and sort.
        If glbUFPrefeitura = "RJ" Then
            glbSQL = "SELECT RJ_DocumentoDiversos.* FROM RJ_DocumentoDiversos"
            glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
            ' The dates go between # delimiters as Jet/Access date literals, so the query depends
            ' on how locdtInicial and locdtFinal convert to text.
            glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            ' A consolidated group applies no unit filter; otherwise the group supplies a
            ' ready-made IN list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND RJ_DocumentoDiversos.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' Sorting by dtPagamento first lets the loop find day and month breaks by comparing
            ' each row with the one before; the other keys order documents within a day.
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrDocumento"
        Else
            glbSQL = "SELECT SC_DocumentoDiversos.* FROM SC_DocumentoDiversos"
            glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
            glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND SC_DocumentoDiversos.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrDocumento"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, scForwardOnly, glbPlataforma, snpDocumentos) Then
            Exit Sub
        End If

        ' The "no records" message appears only when this is the only option chosen; in a combined
        ' run an empty section is skipped silently so the other sections can still print.
        If snpDocumentos.EOF Then                                  '*** se não existir registros a serem impressos
            If locNrOpcoesEscolhidas = 1 Then
                supSMsgBox("M1950 - Não existem registros a serem impressos.", vbInformation)
            End If
            snpDocumentos.Close()
            Exit Sub
        End If

        locNomeRelatorio = "Documentos Diversos"

        ' Alone, the routine sets up report storage itself and gives up if that fails. Combined,
        ' it changes the running layout, emits a form feed (Chr 12) and prints its own header.
        If locNrOpcoesEscolhidas = 1 Then                          '*** inicializa armazenamento do relatorio
            If Not FunInicializarRelatorio(locNrUG) Then
                snpDocumentos.Close()
                Exit Sub
            End If
        Else
            ' The header fields (state, fiscal year, city, report name, period) are passed as <@
            ' ... @> tags, and <SR> is added only when the configuration turns the footer off.
            Call supAlteraLayOutRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" &
                                                          "<@ " & locExercicio & "@>" &
                                                          "<@ " & glbnmPrefeitura & "@>" &
                                                          "<@ " & locNomeRelatorio & "@>" &
                                                          "<@ " & locPeriodo.Value & "@>" &
                                                          "<MS:00><ME:00><1/6>" &
                                                          If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""))
            ' Set from the first row before the header call, as the loop does before each header
            ' reprint.
            locDataPagamento = snpDocumentos("dtPagamento").Value
            supImprimeLinha(Chr6(12), "")
            ImprimeCabecalhoDiversos()
        End If

        locTotalDoDia = 0
        locTotalDoMes = 0
        locTotalGeral = 0
        locTotalPagoDia = 0
        locTotalPagoMes = 0
        locTotalPagoGeral = 0
        ' Seeding the previous day, month and year from the first row stops the first record from
        ' triggering an empty day or month subtotal.
        locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
        locMesAnterior = Month(snpDocumentos("dtPagamento").Value)
        locAnoAnterior = Year(snpDocumentos("dtPagamento").Value)
        locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value
        Do While Not snpDocumentos.EOF
            ' Each row starts from a 132-space buffer that supMontaLinha fills at fixed columns.
            locLinha = String6(132, " ")
            ' Cancelling leaves the loop, but the closing totals below are still printed for the
            ' rows already read.
            If glbRelatorioCancelado Then
                Exit Do
            End If
            locDataPagamento = snpDocumentos("dtPagamento").Value
            ' After a page skip the header is reprinted. If this row starts a new day, the header
            ' briefly gets the previous day's date, because the subtotal still pending belongs to
            ' that day; the current date is then restored.
            If glbSaltouPagina Then
                If Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then
                    locDataPagamento = locDataPagamentoAnterior
                End If
                ImprimeCabecalhoDiversos()
                locDataPagamento = snpDocumentos("dtPagamento").Value
            End If

            ' A change of year clears the stored day and month so both break tests fire even when
            ' the numbers repeat, e.g. 15/12/2019 followed by 15/12/2020.
            If locAnoAnterior <> Year(snpDocumentos("dtPagamento").Value) Then
                locDiaAnterior = 0
                locMesAnterior = 0
            End If

            ' Only the day of the month is compared, so a new day prints the total gathered so
            ' far, a separator, a blank line and a "******** date ********" banner before this
            ' row.
            If Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then
                Call supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 34)
                ' The layout before 2001 outside RJ has two value columns (total at 54, committed
                ' at 74); every other case has a single total column at 55. The same test chooses
                ' the layout everywhere below.
                If (Year(glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
                    Call supMontaLinha(locLinha, Format6(locTotalDoDia, "###,###,###,##0.00", 0, 0), 18, "D", 54)
                    Call supMontaLinha(locLinha, Format6(locTotalPagoDia, "###,###,###,##0.00", 0, 0), 18, "D", 74)
                Else
                    Call supMontaLinha(locLinha, Format6(locTotalDoDia, "###,###,###,##0.00", 0, 0), 18, "D", 55)
                End If
                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoDiversos()
                End If
                supImprimeLinha(String6(132, "-"), "<N>")
                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
                ' When the separator lines caused a page skip, the header is printed in place of
                ' the date banner.
                If glbSaltouPagina Then
                    ImprimeCabecalhoDiversos()
                Else
                    supMontaLinha(locLinha, "********  " & snpDocumentos("dtPagamento").Value & "  ********", 40, "E", 1)
                    supImprimeLinha(locLinha, "<N>")
                End If
                ' The day totals are cleared after printing, and the current row is added only at
                ' the end of the loop, so each subtotal covers only earlier rows.
                locTotalDoDia = 0
                locTotalPagoDia = 0
                locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
                locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value
            End If
            ' A month break prints the month total and clears both the day and the month totals.
            If Month(snpDocumentos("dtPagamento").Value) <> locMesAnterior Then
                supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 34)
                If (Year(glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
                    Call supMontaLinha(locLinha, Format6(locTotalDoMes, "###,###,###,##0.00", 0, 0), 18, "D", 54)
                    Call supMontaLinha(locLinha, Format6(locTotalPagoMes, "###,###,###,##0.00", 0, 0), 18, "D", 74)
                Else
                    Call supMontaLinha(locLinha, Format6(locTotalDoMes, "###,###,###,##0.00", 0, 0), 18, "D", 55)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeCabecalhoDiversos()
                supImprimeLinha(String6(132, "-"), "<N>")
                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeCabecalhoDiversos()
                locTotalDoDia = 0
                locTotalDoMes = 0
                locTotalPagoDia = 0
                locTotalPagoMes = 0
                locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
                locMesAnterior = Month(snpDocumentos("dtPagamento").Value)
            End If

            ' First line: year, commitment number, sub-sequence (only when greater than 0),
            ' document number and supplier name cut to 30 characters.
            supMontaLinha(locLinha, snpDocumentos("dtAnoEmpenho").Value, 4, "D", 1)
            supMontaLinha(locLinha, snpDocumentos("nrEmpenho").Value, 6, "E", 6)
            If snpDocumentos("nrSequenciaSubEmpenho").Value > 0 Then
                supMontaLinha(locLinha, snpDocumentos("nrSequenciaSubEmpenho").Value, 4, "E", 13)
            End If
            supMontaLinha(locLinha, snpDocumentos("nrDocumento").Value, 10, "E", 18)
            supMontaLinha(locLinha, Strings.Left(snpDocumentos("nmFornecedor").Value, 30), 30, "E", 29)
            ' Type 1 uses the CPF mask (e.g. 12345678901 becomes 123.456.789-01, 14 characters);
            ' type 2 uses the 18-character CNPJ mask; any other type prints the raw value.
            If snpDocumentos("idTipoEmitente").Value = 1 Then
                supMontaLinha(locLinha, Format6(snpDocumentos("nrCGCCPF").Value, "000\.000\.000-00", 0, 0), 14, "E", 60)
            ElseIf snpDocumentos("idTipoEmitente").Value = 2 Then
                supMontaLinha(locLinha, Format6(snpDocumentos("nrCGCCPF").Value, "00\.000\.000/0000-00", 0, 0), 18, "E", 60)
            Else
                supMontaLinha(locLinha, snpDocumentos("nrCGCCPF").Value, 14, "E", 60)
            End If
            ' One lookup per document in the movement database finds the commitment's expense,
            ' with quotes doubled in the commitment number.
            glbSQL = "SELECT cdDespesa, cdUnidadeGestora FROM Empenho"
            glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpDocumentos("dtAnoEmpenho").Value
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpDocumentos("nrEmpenho").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpDocumentos("cdUnidadeGestora").Value
            ' If a lookup fails, the routine returns at once, before the totals or the report's
            ' end are printed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, scForwardOnly, glbPlataforma, snpDespesa) Then
                Exit Sub
            End If
            If Not snpDespesa.EOF Then
                ' A second lookup gets the organ and unit, printed as "OO.UU" at column 85 (organ
                ' 2, unit 5 gives "02.05"). If either lookup finds nothing, those columns stay
                ' blank.
                glbSQL = "SELECT cdOrgao, cdUnidade, cdUnidadeGestora FROM Despesa"
                glbSQL = glbSQL & " WHERE cdDespesa = " & snpDespesa("cdDespesa").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpDespesa("cdUnidadeGestora").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, scForwardOnly, glbPlataforma, snpUG) Then
                    Exit Sub
                End If
                If Not snpUG.EOF Then
                    supMontaLinha(locLinha, Format6(snpUG("cdOrgao").Value, "00", 0, 0), 2, "D", 85)
                    supMontaLinha(locLinha, ".", 1, "D", 87)
                    supMontaLinha(locLinha, Format6(snpUG("cdUnidade").Value, "00", 0, 0), 2, "D", 88)
                End If
                snpUG.Close()
            End If
            snpDespesa.Close()
            ' The description is spread in 40-character pieces at column 93: characters 1–40 on
            ' the first line, 41–80 on the second and 81–120 on the third.
            supMontaLinha(locLinha, Mid(snpDocumentos("dsDocumento").Value, 1, 40), 40, "E", 93)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalhoDiversos()

            ' Second line: document name, issue date and value; the single-column layout also
            ' prints the payment date at column 80.
            supMontaLinha(locLinha, Strings.Left(snpDocumentos("nmDocumento").Value, 20), 20, "E", 18)
            supMontaLinha(locLinha, snpDocumentos("dtEmissao").Value, 10, "E", 40)
            If ((Year(glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ")) Then
                Call supMontaLinha(locLinha, Format6(snpDocumentos("vlTotal").Value, "###,###,###,##0.00", 0, 0), 18, "D", 54)
                Call supMontaLinha(locLinha, Format6(snpDocumentos("vlComprometido").Value, "###,###,###,##0.00", 0, 0), 18, "D", 74)
            Else
                Call supMontaLinha(locLinha, Format6(snpDocumentos("vlTotal").Value, "###,###,###,##0.00", 0, 0), 18, "D", 55)
                Call supMontaLinha(locLinha, snpDocumentos("dtPagamento").Value, 10, "D", 80)
            End If
            ' RTrim keeps trailing padding from counting toward the 40-character limit.
            If Len6(RTrim(snpDocumentos("dsDocumento").Value)) > 40 Then
                supMontaLinha(locLinha, Mid(snpDocumentos("dsDocumento").Value, 41, 40), 40, "E", 93)
            End If
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalhoDiversos()

            ' The older layout always prints a third line with the liquidation, exigibility and
            ' justification dates. The newer one prints a third line only for descriptions longer
            ' than 80 characters.
            If (Year(glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
                supMontaLinha(locLinha, snpDocumentos("dtLiquidacao").Value, 10, "D", 5)
                supMontaLinha(locLinha, snpDocumentos("dtExigibilidade").Value, 10, "D", 18)
                supMontaLinha(locLinha, snpDocumentos("dtJustificativa").Value, 10, "D", 31)
                If Len6(RTrim(snpDocumentos("dsDocumento").Value)) > 80 Then
                    supMontaLinha(locLinha, Mid(snpDocumentos("dsDocumento").Value, 81, 40), 40, "E", 93)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeCabecalhoDiversos()
            Else
                If Len6(RTrim(snpDocumentos("dsDocumento").Value)) > 80 Then
                    supMontaLinha(locLinha, Mid(snpDocumentos("dsDocumento").Value, 81, 40), 40, "E", 93)
                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then ImprimeCabecalhoDiversos()
                End If
            End If
            ' A blank spacer line separates documents.
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeCabecalhoDiversos()

            ' With fewer than 4 lines left, a form feed and header are forced so the next
            ' document's block starts on a new page.
            If glbLinhasRestantes < 4 Then
                supImprimeLinha(Chr6(12), "")
                ImprimeCabecalhoDiversos()
            End If

            locTotalDoDia = locTotalDoDia + snpDocumentos("vlTotal").Value
            locTotalDoMes = locTotalDoMes + snpDocumentos("vlTotal").Value
            locTotalGeral = locTotalGeral + snpDocumentos("vlTotal").Value
            ' Committed amounts are added only outside RJ; for RJ the paid totals stay 0, and they
            ' are printed only in the two-column layout, which RJ never uses.
            If glbUFPrefeitura <> "RJ" Then
                locTotalPagoDia = locTotalPagoDia + snpDocumentos("vlComprometido").Value
                locTotalPagoMes = locTotalPagoMes + snpDocumentos("vlComprometido").Value
                locTotalPagoGeral = locTotalPagoGeral + snpDocumentos("vlComprometido").Value
            End If

            snpDocumentos.MoveNext()
        Loop
        ' After the loop, and also after a cancellation, the last day's and month's subtotals are
        ' printed and then the grand total.
        supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 34)
        If (Year(glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            Call supMontaLinha(locLinha, Format6(locTotalDoDia, "###,###,###,##0.00", 0, 0), 18, "D", 54)
            Call supMontaLinha(locLinha, Format6(locTotalPagoDia, "###,###,###,##0.00", 0, 0), 18, "D", 74)
        Else
            Call supMontaLinha(locLinha, Format6(locTotalDoDia, "###,###,###,##0.00", 0, 0), 18, "D", 55)
        End If
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then ImprimeCabecalhoDiversos()
        supImprimeLinha(String6(132, "-"), "<N>")
        If glbSaltouPagina Then ImprimeCabecalhoDiversos()
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then ImprimeCabecalhoDiversos()

        supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 34)
        If (Year(glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            Call supMontaLinha(locLinha, Format6(locTotalDoMes, "###,###,###,##0.00", 0, 0), 18, "D", 54)
            Call supMontaLinha(locLinha, Format6(locTotalPagoMes, "###,###,###,##0.00", 0, 0), 18, "D", 74)
        Else
            Call supMontaLinha(locLinha, Format6(locTotalDoMes, "###,###,###,##0.00", 0, 0), 18, "D", 55)
        End If
        supImprimeLinha(locLinha, "")
        supImprimeLinha(String6(132, "-"), "<N>")
        If glbSaltouPagina Then ImprimeCabecalhoDiversos()
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then ImprimeCabecalhoDiversos()

        supMontaLinha(locLinha, "Total Geral:       ", 19, "E", 34)
        If (Year(glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            Call supMontaLinha(locLinha, Format6(locTotalGeral, "###,###,###,##0.00", 0, 0), 18, "D", 54)
            Call supMontaLinha(locLinha, Format6(locTotalPagoGeral, "###,###,###,##0.00", 0, 0), 18, "D", 74)
        Else
            Call supMontaLinha(locLinha, Format6(locTotalGeral, "###,###,###,##0.00", 0, 0), 18, "D", 55)
        End If
        supImprimeLinha(locLinha, "")
        ' In a combined run a form feed makes the next section start on a new page.
        If locNrOpcoesEscolhidas > 1 Then
            supImprimeLinha(Chr6(12), "")
        End If
        snpDocumentos.Close()

        ' Only a run with this option alone prints the closing comment and footer and finishes the
        ' report; in a combined run the caller does this.
        If locNrOpcoesEscolhidas = 1 Then
            ImprimeComentarioFinal()
            Call ImprimeRodapeRelatorioRel()
            Call supFinalizaRelatorio(Nothing)
        End If
    End Sub

End Class
