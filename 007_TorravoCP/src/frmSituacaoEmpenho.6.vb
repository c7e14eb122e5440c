' Prints a text report of empenhos from the recordset snpRelatorio. Each row is either laid out as
' a situation line (committed, liquidated, annulled, paid, to-pay and to-liquidate amounts) or
' handed to ImprimeEmpenhosDespesa. The routine resets the form-level accumulators it shares with
' the ImprimeTotal* and ImprimeCabecalho helpers, builds a header command string and opens the
' report. It then walks the rows once, emitting day, month and expense-group subtotals whenever
' the key of the current row differs from the one remembered from the previous row. When
' optTotal(1) is selected it rewinds the recordset for a second pass that prints one summary line
' per expense group and a grand total. A printer attribute is set to 2 before printing and set
' back to 1 on the Finaliza path.
Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs the whole report. It relies on supInicializaRelatorio to open snpRelatorio, and it
    ''' reads and resets the loc* fields that the header and subtotal helpers also use.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        Dim lcImpressora As String
        Dim cdUg As Integer

        ' Val yields 0 for empty or non-numeric text, so a blank UG field passes 0 on to the
        ' signer and additional-information calls.
        cdUg = Val(Me.mskcdUG.Text)
        ' Starts empty and is handed to supNomeImpressoraPadrao; the same variable is then used
        ' both to set and to restore the printer attribute.
        lcImpressora = ""

        ' An empty day, month or expense key means no previous row yet, so the break checks below
        ' skip subtotals for the first record.
        locDia = ""
        locMes = ""
        locDespesa = ""
        locidresumodespesa = 0
        locDespesaCabecalho = ""

        'Inicializa as variaveis que armazena os totais
        locvlEmpenhadodes = 0
        locvlLiquidadodes = 0
        locvlAnuladodes = 0
        locvlPagodes = 0
        locvlAPagardes = 0
        locvlAliquides = 0

        ' Month-level accumulators, printed and reset through ImprimeTotalMes.
        locvlEmpenhadoMes = 0
        locVlLiquidadoMes = 0
        locVlAnuladoMes = 0
        locvlPagoMes = 0
        locvlAPagarmes = 0
        locvlAliquimes = 0

        ' Per-row and per-expense-group running values; the situation lines add into the first
        ' four, and the summary pass reuses them per group.
        locvlEmpenhado = 0
        locVlLiquidado = 0
        locVlAnulado = 0
        locvlPago = 0
        locVlAPagar = 0
        locVlALiquidar = 0

        ' Report-wide totals printed on the final "Total" line.
        locTotalEmpenhado = 0
        locTotalLiquidado = 0
        locTotalAnulado = 0
        locTotalPago = 0

        ' Builds the title suffix from the three type checkboxes. For example, Ordinário and
        ' Estimativa ticked with Global clear gives "Ordinário/Estimativa". All three ticked, or
        ' none ticked, match no branch and leave locdsTitulo2 unchanged.
        If Me.txtTipoOpcao.Text = "Situação Empenho" Then
            If Me.chkOrdinario.Value = 1 And Me.chkGlobal.Value = 1 And Me.chkEstimativa.Value = 0 Then
                Me.locdsTitulo2 = "Ordinário/Global"
            ElseIf Me.chkOrdinario.Value = 1 And Me.chkGlobal.Value = 0 And Me.chkEstimativa.Value = 0 Then
                Me.locdsTitulo2 = "Ordinário"
            ElseIf Me.chkOrdinario.Value = 0 And Me.chkGlobal.Value = 0 And Me.chkEstimativa.Value = 1 Then
                Me.locdsTitulo2 = "Estimativa"
            ElseIf Me.chkOrdinario.Value = 0 And Me.chkGlobal.Value = 1 And Me.chkEstimativa.Value = 1 Then
                Me.locdsTitulo2 = "Global/Estimativa"
            ElseIf Me.chkOrdinario.Value = 0 And Me.chkGlobal.Value = 1 And Me.chkEstimativa.Value = 0 Then
                Me.locdsTitulo2 = "Global"
            ElseIf Me.chkOrdinario.Value = 1 And Me.chkGlobal.Value = 0 And Me.chkEstimativa.Value = 1 Then
                Me.locdsTitulo2 = "Ordinário/Estimativa"
            End If
        End If

        ' Movement date written out in words, e.g. day 5 becomes "5 de " followed by the trimmed
        ' month name from funMesExtenso, then " de " and the year.
        Dim lcDataExtenso As String = Day(glbDtMovimento) & " de " & Trim(funMesExtenso(Month(glbDtMovimento))) & " de " & Year(glbDtMovimento)

        ' Nothing is printed unless a default printer name is obtained and its attribute can be
        ' switched to 2.
        If supNomeImpressoraPadrao(lcImpressora) Then

            If supGravaUnicoAtributoImpressora(lcImpressora, 1, 2) Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Dim mscmd As String
                ' Header command: four <@ ...@> fields (state, date text, prefecture, title)
                ' followed by the margin tags with two-digit values, e.g. 3 top margin lines gives
                ' "<MS:03>", then "<1/6>", and "<SR>" only when ImprimeRodape is "N".
                mscmd = "<@ " & glbnmEstado & "@>" & _
                    "<@ " & lcDataExtenso & "@>" & _
                    "<@ " & glbnmPrefeitura & "@>" & _
                    "<@ " & locdsTitulo2 & "@>" & _
                    "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
                    "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
                    "<1/6>" & _
                    If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

                ' On failure control jumps to Finaliza, which restores the printer attribute
                ' without printing anything.
                If Not FugPublicarAssinantesRelatorio(loccdRelatorio, cdUg, enuTipoSaidaRelatorio.enuTexto, mscmd) Then
                    GoTo Finaliza
                End If

                If Not supInicializaRelatorio(loccdRelatorio, mscmd, Nothing) Then GoTo Finaliza
                ' Single pass over the report rows; glbRelatorioCancelado is checked before each
                ' row so a cancel stops at a row boundary.
                Do While Not snpRelatorio.EOF
                    If glbRelatorioCancelado Then Exit Do

                    ' The expense key is cdSecundaria when locTipoDespesa is 1 and Despesa
                    ' otherwise; the same choice is repeated at every later use. It is set before
                    ' any header is printed so the header names the current row's group.
                    locDespesaCabecalho = If(locTipoDespesa = 1, snpRelatorio("cdSecundaria").Value, snpRelatorio("Despesa").Value)
                    locCdUgCabecalho = snpRelatorio("cdUnidadeGestora").Value

                    ' After a page break, if amounts are still pending and the remembered group
                    ' differs, the header shows the remembered group, whose subtotals have not
                    ' been printed yet.
                    If glbSaltouPagina Then
                        If locvlEmpenhado <> 0 Or locVlLiquidado <> 0 Or locVlAnulado <> 0 Or locvlPago <> 0 Then
                            If locDespesa <> "" Then
                                If locDespesa <> locDespesaCabecalho Then
                                    locDespesaCabecalho = locDespesa
                                End If
                            End If
                        End If
                        ImprimeCabecalho()
                        ' The date line is repeated only when this row continues the same day; a
                        ' new day gets its date line from the day-break block below.
                        If locDia = Format6(snpRelatorio("dtEmissao").Value, "dd") And locMes = Format6(snpRelatorio("dtEmissao").Value, "mm") Then
                            ImprimeDataEmissao()
                        End If
                    End If

                    ' Expense break, only with optTotal(1). CStr lets the field value be compared
                    ' as text with locDespesa.
                    If Me.optTotal(1).Value = True And locDespesa <> CStr(If(locTipoDespesa = 1, snpRelatorio("cdSecundaria").Value, snpRelatorio("Despesa").Value)) Then
                        If locDespesa <> "" Then
                            ' With fewer than four lines left, a page is fed (unless one just
                            ' happened) and the header reprinted, so the day, month and expense
                            ' subtotals start on a fresh page.
                            If glbLinhasRestantes < 4 Then
                                If Not glbSaltouPagina Then supImprimeLinha(Chr6(12), "")
                                If locDespesa <> locDespesaCabecalho Then
                                    locDespesaCabecalho = locDespesa
                                End If
                                ImprimeCabecalho()
                            End If
                            ImprimeTotalDia()
                            ImprimeTotalMes()
                            ImprimeTotalDes()
                            ' Chr6(12) is sent as a page feed, so each expense group starts on its
                            ' own page with its own header and date line.
                            supImprimeLinha(Chr6(12), "")
                            locDespesaCabecalho = If(locTipoDespesa = 1, snpRelatorio("cdSecundaria").Value, snpRelatorio("Despesa").Value)
                            ImprimeCabecalho()
                            ImprimeDataEmissao()
                        End If
                        ' Remembered after the first row too, so that first row never triggers an
                        ' expense subtotal.
                        locDespesa = If(locTipoDespesa = 1, snpRelatorio("cdSecundaria").Value, snpRelatorio("Despesa").Value)
                    End If

                    ' Month break, used in "Empenhos Despesa" mode or with expense totals. Day and
                    ' month subtotals are printed before the date line of the new month.
                    If Me.txtTipoOpcao.Text = "Empenhos Despesa" Or Me.optTotal(1).Value = True Then
                        If locMes <> Format6(snpRelatorio("dtEmissao").Value, "mm") And locMes <> "" Then
                            If glbLinhasRestantes < 4 Then
                                If Not glbSaltouPagina Then supImprimeLinha(Chr6(12), "")
                                ImprimeCabecalho()
                            End If
                            ImprimeTotalDia()
                            ImprimeTotalMes()
                            supImprimeLinha("----------------------------------------------------------------------------------------------------------------------------------", "")
                            ImprimeDataEmissao()
                        End If
                    End If

                    ' Day and month are compared together, so the 05 of one month still breaks
                    ' against the 05 of another.
                    If locDia <> Format6(snpRelatorio("dtEmissao").Value, "dd") Or locMes <> Format6(snpRelatorio("dtEmissao").Value, "mm") Then
                        If locDia <> "" Then
                            ' Only the day subtotal and a separator follow here, so a threshold of
                            ' three lines is used instead of four.
                            If glbLinhasRestantes < 3 Then
                                If Not glbSaltouPagina Then supImprimeLinha(Chr6(12), "")
                                ImprimeCabecalho()
                            End If
                            ImprimeTotalDia()
                            supImprimeLinha("----------------------------------------------------------------------------------------------------------------------------------", "")
                        End If
                        ImprimeDataEmissao()
                    End If

                    ' Situation layout: a 150-character line with the UG code, empenho number,
                    ' creditor code and a name cut to 28 characters at columns 1, 7, 14 and 20.
                    If Me.txtTipoOpcao.Text = "Situação Empenho" Then

                        locLinha = String6(150, " ")
                        supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "###0"), 4, "D", 1)
                        supMontaLinha(locLinha, snpRelatorio("Empenho").Value, 6, "D", 7)
                        supMontaLinha(locLinha, snpRelatorio("cdCredor").Value, 5, "D", 14)
                        supMontaLinha(locLinha, Mid(snpRelatorio("nmCredor").Value, 1, 28), 28, "E", 20)

                        ' Fetches the values of this empenho for its year, number and UG with
                        ' subempenho sequence 0. Quotes in the number are doubled before being
                        ' placed inside the literal.
                        glbSQL = "SELECT * FROM ValoresEmpenho"
                        glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpRelatorio("AnoEmissao").Value
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
                        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpRelatorio("Empenho").Value & "", "'", "''") & "'"
                        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value

                        ' If the lookup cannot be opened, the cursor is reset and the routine
                        ' leaves at once.
                        If Not supCreateRecordset(glbSQL, Nothing, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapShot, glbPlataforma, snpValoresEmpenho) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        ' A missing values row puts a warning at column 55 in place of the
                        ' amounts, and nothing is added to the accumulators.
                        If snpValoresEmpenho.EOF Then
                            supMontaLinha(locLinha, "*** Empenho com problema, não possui valores de empenho ***", 60, "E", 55)
                        Else
                            ' Each amount is 17 characters wide, right-aligned at columns 48, 65,
                            ' 82, 99, 116 and 133. Committed, liquidated, annulled and paid also
                            ' accumulate into the group values.
                            supMontaLinha(locLinha, Format6(snpValoresEmpenho("vlEmpenhado").Value, "######,###,##0.00"), 17, "D", 48) : locvlEmpenhado += snpValoresEmpenho("vlEmpenhado").Value
                            supMontaLinha(locLinha, Format6(snpValoresEmpenho("vlLiquidado").Value, "######,###,##0.00"), 17, "D", 65) : locVlLiquidado += snpValoresEmpenho("vlLiquidado").Value
                            supMontaLinha(locLinha, Format6(snpValoresEmpenho("vlAnulado").Value, "######,###,##0.00"), 17, "D", 82) : locVlAnulado += snpValoresEmpenho("vlAnulado").Value
                            supMontaLinha(locLinha, Format6(snpValoresEmpenho("vlPago").Value, "######,###,##0.00"), 17, "D", 99) : locvlPago += snpValoresEmpenho("vlPago").Value
                            ' To pay = liquidated − paid, e.g. 1,000.00 liquidated and 400.00 paid
                            ' gives 600.00.
                            locVlAPagar = snpValoresEmpenho("vlLiquidado").Value - snpValoresEmpenho("vlPago").Value
                            supMontaLinha(locLinha, Format6(locVlAPagar, "######,###,##0.00"), 17, "D", 116)
                            ' To liquidate = committed − annulled − liquidated, e.g. 1,000.00 −
                            ' 100.00 − 600.00 gives 300.00.
                            locVlALiquidar = snpValoresEmpenho("vlEmpenhado").Value - snpValoresEmpenho("vlAnulado").Value - snpValoresEmpenho("vlLiquidado").Value
                            supMontaLinha(locLinha, Format6(locVlALiquidar, "######,###,##0.00"), 17, "D", 133)
                        End If

                        supImprimeLinha(locLinha, "")
                        ' Closed on every row because a new lookup is opened for each empenho.
                        snpValoresEmpenho.Close()

                        ' Optional second line with the nature-of-expense code and a description
                        ' cut to 40 characters.
                        If Me.chkCategoriaEconomica.Value = 1 Then
                            locLinha = String6(150, " ")
                            supMontaLinha(locLinha, snpRelatorio("cdNaturezaDespesa").Value, 18, "E", 19)
                            supMontaLinha(locLinha, Mid(snpRelatorio("dsNaturezaDespesa").Value, 1, 40), 40, "E", 38)
                            supImprimeLinha(locLinha, "")
                        End If

                    Else
                        'Imprime Empenhos Despesa 
                        ImprimeEmpenhosDespesa()
                    End If

                    snpRelatorio.MoveNext()
                Loop

                ' Flushes the subtotal of the last day after the loop, reprinting the header first
                ' if that output moved to a new page.
                ImprimeTotalDia()

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                ' Month and expense closing subtotals are printed under the same conditions that
                ' made the loop emit them on breaks.
                If Me.txtTipoOpcao.Text = "Empenhos Despesa" Or Me.optTotal(1).Value = True Then
                    ImprimeTotalMes()
                End If
                If Me.optTotal(1).Value = True Then ImprimeTotalDes()

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                supImprimeLinha("-------------------------------------------------------------------------------------------------------------------------------------------", "")

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                ' Grand total line. The situation layout fills all six columns and derives to-pay
                ' from the totals; the other layout prints only the committed total at column 114
                ' with a wider mask.
                locLinha = String6(150, " ")
                If Me.txtTipoOpcao.Text = "Situação Empenho" Then
                    If Me.optTotal(1).Value Then
                        supMontaLinha(locLinha, "Total Geral..............:  ", 28, "E", 20)
                    Else
                        supMontaLinha(locLinha, "Total ...................:  ", 28, "E", 20)
                    End If
                    supMontaLinha(locLinha, Format6(locTotalEmpenhado, "######,###,##0.00"), 17, "D", 48)
                    supMontaLinha(locLinha, Format6(locTotalLiquidado, "######,###,##0.00"), 17, "D", 65)
                    supMontaLinha(locLinha, Format6(locTotalAnulado, "######,###,##0.00"), 17, "D", 82)
                    supMontaLinha(locLinha, Format6(locTotalPago, "######,###,##0.00"), 17, "D", 99)
                    locVlAPagar = locTotalLiquidado - locTotalPago
                    supMontaLinha(locLinha, Format6(locVlAPagar, "######,###,##0.00"), 17, "D", 116)
                    supMontaLinha(locLinha, Format6(locTotalALiquidar, "######,###,##0.00"), 17, "D", 133)
                Else
                    supMontaLinha(locLinha, "Total Geral .: ", 15, "E", 99)
                    supMontaLinha(locLinha, Format6(locTotalEmpenhado, "####,###,###,##0.00"), 19, "D", 114)
                End If
                supImprimeLinha(locLinha, "")

                'Imprimi Resumo por Despesa 
                If Me.optTotal(1).Value = True Then

                    ' Second pass setup: the group key and the report-wide expense accumulators
                    ' are cleared before the rows are rewound.
                    locidresumodespesa = -1
                    locDespesa = ""
                    locvlEmpenhadodes = 0
                    locvlLiquidadodes = 0
                    locvlAnuladodes = 0
                    locvlPagodes = 0

                    locvlEmpenhadodes = 0
                    locvlLiquidadodes = 0
                    locvlAnuladodes = 0
                    locvlPagodes = 0

                    ' Rewinds the same recordset, so the summary covers exactly the rows of the
                    ' detail listing.
                    snpRelatorio.MoveFirst()

                    supImprimeLinha(Chr6(12), "")

                    ImprimeCabecalho()

                    ' locLinha still holds the grand total line built above, so it appears again
                    ' under the summary header.
                    supImprimeLinha(locLinha, "")

                    Do While Not snpRelatorio.EOF
                        If glbRelatorioCancelado Then Exit Do

                        locDespesaCabecalho = If(locTipoDespesa = 1, snpRelatorio("cdSecundaria").Value, snpRelatorio("Despesa").Value)
                        locCdUgCabecalho = snpRelatorio("cdUnidadeGestora").Value

                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If

                        ' When the expense key changes, the finished group's summary line is
                        ' printed and its four accumulators cleared before the new key is
                        ' remembered.
                        If locDespesa <> CStr(If(locTipoDespesa = 1, snpRelatorio("cdSecundaria").Value, snpRelatorio("Despesa").Value)) Then
                            If locDespesa <> "" Then

                                If glbLinhasRestantes < 4 Then
                                    If Not glbSaltouPagina Then supImprimeLinha(Chr6(12), "")
                                    ImprimeCabecalho()
                                End If

                                locLinha = String6(150, " ")
                                supMontaLinha(locLinha, locDespesa, 5, "D", 5)
                                ' The description is looked up from the group code and cut to 35
                                ' characters. locCdUgCabecalho was already set from the current
                                ' row.
                                supMontaLinha(locLinha, Mid(funBuscaDsDespesa(locDespesa, locCdUgCabecalho, False), 1, 35), 35, "E", 11)
                                supMontaLinha(locLinha, Format6(locvlEmpenhado, "######,###,##0.00"), 17, "D", 48)
                                supMontaLinha(locLinha, Format6(locVlLiquidado, "######,###,##0.00"), 17, "D", 65)
                                supMontaLinha(locLinha, Format6(locVlAnulado, "######,###,##0.00"), 17, "D", 82)
                                supMontaLinha(locLinha, Format6(locvlPago, "######,###,##0.00"), 17, "D", 99)
                                locVlAPagar = locVlLiquidado - locvlPago
                                supMontaLinha(locLinha, Format6(locVlAPagar, "######,###,##0.00"), 17, "D", 116)
                                supMontaLinha(locLinha, Format6(locVlALiquidar, "######,###,##0.00"), 17, "D", 133)
                                supImprimeLinha(locLinha, "")
                                locvlEmpenhado = 0
                                locVlLiquidado = 0
                                locVlAnulado = 0
                                locvlPago = 0
                            End If
                            locDespesa = If(locTipoDespesa = 1, snpRelatorio("cdSecundaria").Value, snpRelatorio("Despesa").Value)
                        End If

                        glbSQL = "SELECT * FROM ValoresEmpenho"
                        glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpRelatorio("AnoEmissao").Value
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
                        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpRelatorio("Empenho").Value & "", "'", "''") & "'"
                        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value

                        If Not supCreateRecordset(glbSQL, Nothing, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSnapShot, glbPlataforma, snpValoresEmpenho) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        If snpValoresEmpenho.EOF Then
                            supMontaLinha(locLinha, "*** Empenho com problema, não possui valores de empenho ***", 60, "E", 55)
                        Else
                            locvlEmpenhado += snpValoresEmpenho("vlEmpenhado").Value
                            locVlLiquidado += snpValoresEmpenho("vlLiquidado").Value
                            locVlAnulado += snpValoresEmpenho("vlAnulado").Value
                            locvlPago += snpValoresEmpenho("vlPago").Value
                            ' Recomputed from the group accumulators on every row, so the printed
                            ' value covers the whole group. For example, two rows committing
                            ' 500.00 and 300.00 with 200.00 liquidated give 600.00.
                            locVlALiquidar = locvlEmpenhado - locVlAnulado - locVlLiquidado

                            ' Report-wide sums, never cleared between groups; they feed the final
                            ' summary total.
                            locvlEmpenhadodes += snpValoresEmpenho("vlEmpenhado").Value
                            locvlLiquidadodes += snpValoresEmpenho("vlLiquidado").Value
                            locvlAnuladodes += snpValoresEmpenho("vlAnulado").Value
                            locvlPagodes += snpValoresEmpenho("vlPago").Value
                            locvlAliquides = locvlEmpenhadodes - locvlAnuladodes - locvlLiquidadodes

                        End If

                        snpValoresEmpenho.Close()
                        snpRelatorio.MoveNext()
                    Loop

                    ' The last group has no following key change, so its line is printed after the
                    ' loop.
                    locLinha = String6(150, " ")
                    supMontaLinha(locLinha, locDespesa, 5, "D", 5)
                    supMontaLinha(locLinha, Mid(funBuscaDsDespesa(locDespesa, locCdUgCabecalho, False), 1, 35), 35, "E", 11)
                    supMontaLinha(locLinha, Format6(locvlEmpenhado, "######,###,##0.00"), 17, "D", 48)
                    supMontaLinha(locLinha, Format6(locVlLiquidado, "######,###,##0.00"), 17, "D", 65)
                    supMontaLinha(locLinha, Format6(locVlAnulado, "######,###,##0.00"), 17, "D", 82)
                    supMontaLinha(locLinha, Format6(locvlPago, "######,###,##0.00"), 17, "D", 99)
                    locVlAPagar = locVlLiquidado - locvlPago
                    supMontaLinha(locLinha, Format6(locVlAPagar, "######,###,##0.00"), 17, "D", 116)
                    supMontaLinha(locLinha, Format6(locVlALiquidar, "######,###,##0.00"), 17, "D", 133)
                    supImprimeLinha(locLinha, "")

                    If glbSaltouPagina Then ImprimeCabecalho()

                    locLinha = String6(150, " ")
                    supImprimeLinha(locLinha, "")
                    locLinha = String6(150, " ")
                    ' Summary grand total taken from the report-wide sums, with to-pay derived
                    ' from them in the same way as on each line.
                    supMontaLinha(locLinha, "Total Geral...................:  ", 33, "E", 20)
                    supMontaLinha(locLinha, Format6(locvlEmpenhadodes, "######,###,##0.00"), 17, "D", 48)
                    supMontaLinha(locLinha, Format6(locvlLiquidadodes, "######,###,##0.00"), 17, "D", 65)
                    supMontaLinha(locLinha, Format6(locvlAnuladodes, "######,###,##0.00"), 17, "D", 82)
                    supMontaLinha(locLinha, Format6(locvlPagodes, "######,###,##0.00"), 17, "D", 99)
                    locVlAPagar = locvlLiquidadodes - locvlPagodes
                    supMontaLinha(locLinha, Format6(locVlAPagar, "######,###,##0.00"), 17, "D", 116)
                    supMontaLinha(locLinha, Format6(locvlAliquides, "######,###,##0.00"), 17, "D", 133)
                    supImprimeLinha(locLinha, "")

                End If

                ' The closing comment is printed only when fugImprimeInformacaoAdicionalRelatorio
                ' returns False; after that come the footer and the report finalisation.
                If Not fugImprimeInformacaoAdicionalRelatorio(cdUg, _
                                                              loccdRelatorio, _
                                                              enuTipoSaidaRelatorio.enuTexto, _
                                                              mskdtInicial.Text, _
                                                              mskdtFinal.Text) Then ImprimeComentarioFinal()

                ImprimeRodapeRelatorioRel()
                supFinalizaRelatorio(Nothing)

Finaliza:
                ' Sets the printer attribute back from 2 to 1. The cursor goes back to default
                ' only when that call succeeds.
                If supGravaUnicoAtributoImpressora(lcImpressora, 1, 1) Then Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If
        End If

    End Sub

End Class
