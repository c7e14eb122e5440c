' Prints a text report of paid receipts for one movement month and payment-date range, grouped by
' payment day and month with running totals. ImprimeRecibo reads the RJ or SC receipt table
' depending on the state, walks the snapshot in date order, and prints three lines plus a blank
' line for each receipt. For each receipt it also looks up the organ and unit through a chain of
' queries: Empenho, then Despesa, then OrgaoUnidade. It shares form-level state (snpDocumentos,
' locLinha, the totals and the "Anterior" fields) with ImprimeCabecalhoRecibo, which is called
' again each time the print layer sets glbSaltouPagina. When locNrOpcoesEscolhidas is 1 the
' routine opens and finishes the report itself; otherwise it adds its pages to a report that is
' already open.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Builds the report from the snapshot in one pass. Day and month breaks are found by comparing
    ''' each row's dtPagamento with the fields saved from the previous break, so the output is only
    ''' correct if rows arrive sorted by payment date.
    ''' </summary>
    Private Sub ImprimeRecibo()

        Dim qdiDespesa As VBLibrary.DAORecordset
        Dim qdiOrgaoUnidade As VBLibrary.DAORecordset
        Dim qdiOrgaoUnidadeGestora As VBLibrary.DAORecordset
        Dim locCdUnidadeGestora As Integer

        ' Val turns non-numeric text into 0. This code is passed only to FunInicializarRelatorio.
        locCdUnidadeGestora = Val(mskcdUG.Text)
        ' Only "RJ" selects the RJ_DocumentoRecibo table; any other state value, including an
        ' empty one, reads SC_DocumentoRecibo. Both queries have the same filters and order.
        If glbUFPrefeitura = "RJ" Then
            glbSQL = "SELECT RJ_DocumentoRecibo.* FROM RJ_DocumentoRecibo"
            glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
            glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            ' The group filter is added only when the report is not consolidated.
            ' inGrupoUnidadeGestora is appended straight after IN, so it must already be a
            ' parenthesised list.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoRecibo.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' Sorting by dtPagamento first is what the break logic in the loop depends on. The
            ' remaining keys fix the order of receipts within a day.
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrRecibo"
        Else
            glbSQL = "SELECT SC_DocumentoRecibo.* FROM SC_DocumentoRecibo"
            glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text)
            glbSQL = glbSQL & " AND dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoRecibo.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrRecibo"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, _
                              glbDataBaseTCODBC, dbOpenSnapshot, _
                              glbPlataforma, snpDocumentos) Then Exit Sub
        ' With no rows, the message appears only when running standalone, so a run with several
        ' options does not stop on an empty section. The snapshot is closed on both paths.
        If snpDocumentos.EOF Then
            If locNrOpcoesEscolhidas = 1 Then
                supSMsgBox("M1950 - Não existem registros a serem impressos.", vbInformation)
            End If
            snpDocumentos.Close()
            Exit Sub
        End If

        locNomeRelatorio = "Recibo"

        ' Standalone mode opens a new report; if that fails, the snapshot is closed and nothing is
        ' printed.
        If locNrOpcoesEscolhidas = 1 Then
            If Not FunInicializarRelatorio(locCdUnidadeGestora) Then
                snpDocumentos.Close()
                Exit Sub
            End If
        Else
            ' Otherwise the open report is switched to this report's header fields, a form feed
            ' (Chr 12) starts a new page, and locDataPagamento is set from the first row before
            ' the header prints.
            supAlteraLayOutRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locNomeRelatorio & "@><@ " & locPeriodo.Value & "@><MS:00><ME:00><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""))
            locDataPagamento = snpDocumentos("dtPagamento").Value
            supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
            ImprimeCabecalhoRecibo()
        End If

        ' The day, month and year seeds come from the first row, so that row does not trigger a
        ' break and no empty total is printed before it.
        locValorTotalDia = 0
        locValorTotalMes = 0
        locValorTotalGeral = 0
        locValorCompromDia = 0
        locValorCompromMes = 0
        locValorCompromGeral = 0
        locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
        locMesAnterior = Month(snpDocumentos("dtPagamento").Value)
        locAnoAnterior = Year(snpDocumentos("dtPagamento").Value)
        locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value
        While snpDocumentos.EOF = False
            locLinha = String6(132, " ")
            ' On cancellation the loop stops before printing anything for the current row. The
            ' closing totals below still print, covering only the rows already processed.
            If glbRelatorioCancelado Then
                Exit While
            End If
            locDataPagamento = snpDocumentos("dtPagamento").Value
            ' After a page break the header is reprinted. If this row opens a new day, the header
            ' temporarily shows the previous date, because that day's total has not been printed
            ' yet. The current date is restored afterwards.
            If glbSaltouPagina Then
                If Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then
                    locDataPagamento = locDataPagamentoAnterior
                End If
                ImprimeCabecalhoRecibo()
                locDataPagamento = snpDocumentos("dtPagamento").Value
            End If

            ' Zeroing the day and month forces both breaks when the year changes, even if the next
            ' row has the same day and month number as the previous one.
            If locAnoAnterior <> Year(snpDocumentos("dtPagamento").Value) Then
                locDiaAnterior = 0
                locMesAnterior = 0
            End If

            ' On a new day this prints the previous day's total, a separator and a blank line. It
            ' then prints a banner with the new date, unless a page just broke and the header is
            ' printed instead. Finally it resets the day accumulators and records the new day.
            If Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then
                supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 40)
                supMontaLinha(locLinha, "Recibos: ", 9, "D", 62)
                supMontaLinha(locLinha, Format6(locValorTotalDia, "###,###,###,##0.00", 0, 0), 18, "D", 72)
                ' The committed-value column appears only for movement years before 2001 outside
                ' RJ. For example, a 2000 movement for SC shows it; a 2001 movement does not.
                If Year(glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                    supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
                    supMontaLinha(locLinha, Format6(locValorCompromDia, "###,###,###,##0.00", 0, 0), 18, "D", 113)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoRecibo()
                End If
                supImprimeLinha(String6(132, "-"), "<N>")
                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoRecibo()
                Else
                    supMontaLinha(locLinha, "********  " & snpDocumentos("dtPagamento").Value & "  ********", 40, "E", 1)
                    supImprimeLinha(locLinha, "<N>")
                End If
                locValorTotalDia = 0
                locValorCompromDia = 0
                locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
                locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value
            End If

            ' The month check runs after the day check, so on a month change the day total prints
            ' first. This block then prints the month total, clears both the day and month
            ' accumulators, and re-seeds both fields.
            If Month(snpDocumentos("dtPagamento").Value) <> locMesAnterior Then
                supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 40)
                supMontaLinha(locLinha, "Recibos: ", 9, "D", 62)
                supMontaLinha(locLinha, Format6(locValorTotalMes, "###,###,###,##0.00", 0, 0), 18, "D", 72)
                If Year(glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                    supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
                    supMontaLinha(locLinha, Format6(locValorCompromMes, "###,###,###,##0.00", 0, 0), 18, "D", 113)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoRecibo()
                End If
                supImprimeLinha(String6(132, "-"), "<N>")
                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoRecibo()
                End If
                locValorTotalDia = 0
                locValorTotalMes = 0
                locValorCompromDia = 0
                locValorCompromMes = 0
                locDiaAnterior = Day(snpDocumentos("dtPagamento").Value)
                locMesAnterior = Month(snpDocumentos("dtPagamento").Value)
            End If

            ' First line of a receipt: commitment year, number, sub-commitment sequence, receipt
            ' number, issuer, document number, supplier and the first part of the description.
            ' Each call gives a width and a starting column within the 132-character line.
            supMontaLinha(locLinha, snpDocumentos("dtAnoEmpenho").Value, 4, "D", 1)
            supMontaLinha(locLinha, snpDocumentos("nrEmpenho").Value, 6, "E", 6)
            ' A sequence of 0 leaves the column blank. The supplier code at 159 is handled the
            ' same way.
            If snpDocumentos("nrSequenciaSubEmpenho").Value > 0 Then
                supMontaLinha(locLinha, snpDocumentos("nrSequenciaSubEmpenho").Value, 4, "E", 13)
            End If
            supMontaLinha(locLinha, snpDocumentos("nrRecibo").Value, 10, "E", 18)
            supMontaLinha(locLinha, Strings.Left(snpDocumentos("nmEmitente").Value, 30), 30, "E", 29)
            ' Type 1 uses the 11-digit mask, so 12345678901 prints as 123.456.789-01 in 14
            ' columns. Type 2 uses the 14-digit mask in 18 columns, which ends before the supplier
            ' code at column 85. Any other type prints the raw value.
            If snpDocumentos("idTipoJuridico").Value = 1 Then
                supMontaLinha(locLinha, Format6(snpDocumentos("nrCGCCPF").Value, "000\.000\.000-00", 0, 0), 14, "E", 60)
            ElseIf snpDocumentos("idTipoJuridico").Value = 2 Then
                supMontaLinha(locLinha, Format6(snpDocumentos("nrCGCCPF").Value, "00\.000\.000/0000-00", 0, 0), 18, "E", 60)
            Else
                supMontaLinha(locLinha, snpDocumentos("nrCGCCPF").Value, 14, "E", 60)
            End If
            If snpDocumentos("cdFornecedor").Value > 0 Then
                supMontaLinha(locLinha, snpDocumentos("cdFornecedor").Value, 5, "D", 85)
            End If
            ' The description is spread over the three lines in 40-character pieces: characters
            ' 1–40 here, 41–80 at 171 and 81–120 at 226. A 95-character text prints as 40, 40 and
            ' 15 characters; anything past 120 is not shown.
            supMontaLinha(locLinha, Mid(snpDocumentos("dsRecibo").Value, 1, 40), 40, "E", 93)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalhoRecibo()
            End If
            supMontaLinha(locLinha, Strings.Left(snpDocumentos("nmDestinatario").Value, 30), 30, "E", 29)
            supMontaLinha(locLinha, snpDocumentos("dtEmissao").Value, 10, "E", 60)
            supMontaLinha(locLinha, Format6(snpDocumentos("vlRecibo").Value, "###,###,###,##0.00", 0, 0), 18, "D", 72)
            If Len6(RTrim(snpDocumentos("dsRecibo").Value)) > 40 Then
                supMontaLinha(locLinha, Mid(snpDocumentos("dsRecibo").Value, 41, 40), 40, "E", 93)
            End If
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalhoRecibo()
            End If
            ' The third line shows the liquidation, exigibility and justification dates in the
            ' pre-2001 non-RJ layout. Otherwise it shows the payment date and tpRecibo.
            If Year(glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                supMontaLinha(locLinha, snpDocumentos("dtLiquidacao").Value, 10, "D", 1)
                supMontaLinha(locLinha, snpDocumentos("dtExigibilidade").Value, 10, "D", 12)
                supMontaLinha(locLinha, snpDocumentos("dtJustificativa").Value, 10, "D", 23)
            Else
                supMontaLinha(locLinha, snpDocumentos("dtPagamento").Value, 10, "D", 6)
                supMontaLinha(locLinha, snpDocumentos("tpRecibo").Value, 1, "D", 23)
            End If

            ' The commitment number is embedded with single quotes doubled, so a quote in the
            ' value cannot end the SQL string. A failed query exits the whole routine.
            glbSQL = "SELECT cdDespesa, cdUnidadeGestora FROM Empenho"
            glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpDocumentos("dtAnoEmpenho").Value
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpDocumentos("nrEmpenho").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpDocumentos("cdUnidadeGestora").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, dbOpenSnapshot, _
                                  glbPlataforma, qdiDespesa) Then Exit Sub
            ' Each lookup level runs only when the one before it returned a row. If any level
            ' finds nothing, columns 35 to 70 of the third line stay blank.
            If Not qdiDespesa.EOF Then
                glbSQL = "SELECT cdOrgao, cdUnidade, cdUnidadeGestora FROM Despesa"
                glbSQL = glbSQL & " WHERE cdDespesa = " & qdiDespesa("cdDespesa").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & qdiDespesa("cdUnidadeGestora").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, dbOpenSnapshot, _
                                  glbPlataforma, qdiOrgaoUnidade) Then Exit Sub
                If Not qdiOrgaoUnidade.EOF Then
                    glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade, cdUnidadeGestora FROM OrgaoUnidade"
                    glbSQL = glbSQL & " WHERE cdOrgao = " & qdiOrgaoUnidade("cdOrgao").Value
                    glbSQL = glbSQL & " AND cdUnidade = " & qdiOrgaoUnidade("cdUnidade").Value
                    ' The managing-unit filter is added only when the unit code is nonzero. For
                    ' unit 0, the row is matched on organ and unit alone.
                    If qdiOrgaoUnidade("cdUnidade").Value <> 0 Then
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & qdiOrgaoUnidade("cdUnidadeGestora").Value
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                          glbDatabaseMvtoODBC, dbOpenSnapshot, _
                                          glbPlataforma, qdiOrgaoUnidadeGestora) Then Exit Sub
                    If Not qdiOrgaoUnidadeGestora.EOF Then
                        ' Prints the organ and unit as two-digit codes, such as 03.01 at columns
                        ' 35–39, followed by up to 30 characters of description from column 41.
                        supMontaLinha(locLinha, Format6(qdiOrgaoUnidadeGestora("cdOrgao").Value, "00", 0, 0), 2, "D", 35)
                        supMontaLinha(locLinha, ".", 1, "D", 37)
                        supMontaLinha(locLinha, Format6(qdiOrgaoUnidadeGestora("cdUnidade").Value, "00", 0, 0), 2, "D", 38)
                        supMontaLinha(locLinha, Strings.Left(qdiOrgaoUnidadeGestora("dsOrgaoUnidade").Value, 30), 30, "E", 41)
                    End If
                    qdiOrgaoUnidadeGestora.Close()
                End If
                qdiOrgaoUnidade.Close()
            End If
            qdiDespesa.Close()

            If Year(glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                supMontaLinha(locLinha, Format6(snpDocumentos("vlComprometido").Value, "###,###,###,##0.00", 0, 0), 18, "D", 72)
            End If
            If Len6(RTrim(snpDocumentos("dsRecibo").Value)) > 80 Then
                supMontaLinha(locLinha, Mid(snpDocumentos("dsRecibo").Value, 81, 40), 40, "E", 93)
            End If
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalhoRecibo()
            End If
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalhoRecibo()
            End If
            ' When fewer than 4 lines remain, a new page is forced here. This keeps the next
            ' receipt's three lines and blank line together on one page.
            If glbLinhasRestantes < 4 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                ImprimeCabecalhoRecibo()
            End If

            ' Amounts are added after any break has run, so each row counts toward the day and
            ' month it starts. The grand total is never reset inside the loop.
            locValorTotalDia += snpDocumentos("vlRecibo").Value
            locValorTotalMes += snpDocumentos("vlRecibo").Value
            locValorTotalGeral += snpDocumentos("vlRecibo").Value
            ' Committed values are summed only outside RJ, matching the printed column, which
            ' never appears for RJ.
            If glbUFPrefeitura <> "RJ" Then
                locValorCompromDia += snpDocumentos("vlComprometido").Value
                locValorCompromMes += snpDocumentos("vlComprometido").Value
                locValorCompromGeral += snpDocumentos("vlComprometido").Value
            End If
            snpDocumentos.MoveNext()
        End While

        'Imprime no final do relatorio para o ultimo Dia e Mês
        supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 40)
        supMontaLinha(locLinha, "Recibos: ", 9, "D", 62)
        supMontaLinha(locLinha, Format6(locValorTotalDia, "###,###,###,##0.00", 0, 0), 18, "D", 72)
        If Year(glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
            supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
            supMontaLinha(locLinha, Format6(locValorCompromDia, "###,###,###,##0.00", 0, 0), 18, "D", 113)
        End If
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalhoRecibo()
        End If
        supImprimeLinha(String6(132, "-"), "<N>")
        If glbSaltouPagina Then
            ImprimeCabecalhoRecibo()
        End If
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalhoRecibo()
        End If
        supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 40)
        supMontaLinha(locLinha, "Recibos: ", 9, "D", 62)
        supMontaLinha(locLinha, Format6(locValorTotalMes, "###,###,###,##0.00", 0, 0), 18, "D", 72)
        If Year(glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
            supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
            supMontaLinha(locLinha, Format6(locValorCompromMes, "###,###,###,##0.00", 0, 0), 18, "D", 113)
        End If
        supImprimeLinha(locLinha, "")
        supImprimeLinha(String6(132, "-"), "<N>")
        If glbSaltouPagina Then
            ImprimeCabecalhoRecibo()
        End If
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalhoRecibo()
        End If
        ' The grand total covers every row printed, or every row reached before a cancellation.
        supMontaLinha(locLinha, "Total Geral:       ", 19, "E", 40)
        supMontaLinha(locLinha, "Recibos: ", 9, "D", 62)
        supMontaLinha(locLinha, Format6(locValorTotalGeral, "###,###,###,##0.00", 0, 0), 18, "D", 72)
        If Year(glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
            supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
            supMontaLinha(locLinha, Format6(locValorCompromGeral, "###,###,###,##0.00", 0, 0), 18, "D", 113)
        End If
        supImprimeLinha(locLinha, "")
        ' In a run with several options, a form feed ends this section so the next report starts
        ' on a new page. In standalone mode the report is closed instead, after the final comment
        ' and footer.
        If locNrOpcoesEscolhidas > 1 Then
            supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
        End If
        snpDocumentos.Close()

        If locNrOpcoesEscolhidas = 1 Then
            ImprimeComentarioFinal()
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio(Nothing)
        End If

    End Sub

End Class
