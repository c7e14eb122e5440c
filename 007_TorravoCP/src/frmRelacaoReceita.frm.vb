' Prints a revenue listing report, one or two lines per recordset row, with subtotals at group
' changes and a closing block of totals. It first zeroes every running total and builds a period
' title from locdtInicial and locdtFinal. If the category column is on, it sets a printer
' attribute around the print run. It then starts the report with a header string and walks
' snpRelatorio row by row, placing text into a 200-character line buffer at fixed offsets. Amounts
' are added into form-level total fields. After each MoveNext, the next row's cdFonteRecurso and
' ContaRedutora are compared with the previous ones to decide which subtotal and heading routines
' run before the next row prints.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmRelacaoReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The caller must set locdtInicial, locdtFinal, loccdRelatorio, locMensal, locTamanhoCategoria
    ''' and PorFonteRecurso before calling this method, because all of them are read here without
    ''' checks. Each call runs the whole report, from the opening header to the footer and finalize
    ''' call.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim LinhaImpressora$
        Dim strNomeImpressoraPadrao As String = ""
        Dim cdUnidadeGestora As Integer
        ' Val reads leading digits and returns 0 when the masked text does not start with a
        ' number, so an empty unit field passes 0 to the signatory and additional-information
        ' calls.
        cdUnidadeGestora = Val(mskcdUG.Text)
        ' The totals are form fields, not locals, so they must be reset at the start of each run.
        ' Otherwise a second print from the same open form would add onto the previous run's sums.
        TotalArrecadadoDia = 0
        TotalArrecadadoMes = 0
        TotalArrecadadoAno = 0
        TotalEstornadoMes = 0
        locRedutora = 0
        TotalArrecadadoDiaR = 0
        TotalArrecadadoMesR = 0
        TotalArrecadadoAnoR = 0
        TotalEstornadoMesR = 0
        TotalArrecadadoDiaG = 0
        TotalArrecadadoMesG = 0
        TotalArrecadadoAnoG = 0
        TotalEstornadoMesG = 0
        TotalRestituidoNoPeriodo = 0
        TotalArrecadadoLiqAno = 0
        TotalEstRestNoPeriodo = 0
        TotalRestituidoNoDia = 0
        TotalArrecadadoDiaDed = 0
        TotalArrecadadoMesDed = 0
        TotalArrecadadoAnoDed = 0
        TotalArrecadadoDiaDedG = 0
        TotalArrecadadoMesDedG = 0
        TotalArrecadadoAnoDedG = 0
        ' Zerar os Totais de Deducao
        TotalDeducaoDia = 0
        TotalDeducaoMes = 0
        TotalDeducaoAno = 0
        TotalDeducaoEstMes = 0
        TotalDeducaoRestDia = 0
        TotalDeducaoRestPeriodo = 0
        TotalDeducaoEstRestPeriodo = 0
        TotalEstornadoMesDedG = 0
        TotalArrecadadoDiaDedG = 0
        TotalArrecadadoMesDedG = 0
        TotalArrecadadoAnoDedG = 0
        TotalArrecadadoLiqAnoDedG = 0
        TotalEstornadoMesG = 0
        TotalArrecadadoDiaG = 0
        TotalArrecadadoMesG = 0
        TotalArrecadadoAnoG = 0
        TotalArrecadadoLiqAnoG = 0
        TotalRestituidoNoDiaG = 0
        TotalRestituidoNoPeriodoG = 0
        TotalEstRestNoPeriodoG = 0
        TotalRestituidoNoDiaDedG = 0
        TotalRestituidoNoPeriodoDedG = 0
        TotalEstRestNoPeriodoDedG = 0
        ' -1 is True in VB. This flag stays set until the first ContaRedutora = 2 heading is
        ' printed after the loop's break checks, and it is then cleared to 0 so that heading
        ' appears only once.
        locPrimeiraVez = -1
        ' The title takes one of three shapes. A single day gives the day, month name and year.
        ' Two days in the same month give "De d1 a d2 de month de year". Different months give
        ' both full dates as dd/mm/yyyy.
        If locdtInicial <> locdtFinal Then
            If Month(CDate(locdtInicial)) <> Month(CDate(locdtFinal)) Then
                locExercicio = "Período de:" & Format6(locdtInicial, "dd/mm/yyyy") & " a " & Format6(locdtFinal, "dd/mm/yyyy")
            Else
                locExercicio = "De " & Day(CDate(locdtInicial)) & " a " & Day(CDate(locdtFinal)) & " de " & Trim(funMesExtenso(Month(CDate(locdtInicial)))) & " de " & Year(CDate(locdtInicial))
            End If
        Else
            ' Both dates are equal in this branch, so taking the day from the final date and the
            ' month and year from the initial date yields the same day.
            locExercicio = Day(CDate(locdtFinal)) & " de " & Trim(funMesExtenso(Month(CDate(locdtInicial)))) & " de " & Year(CDate(locdtInicial))
        End If
        ' With the category column on, attribute value 2 is written to the default printer before
        ' printing, and value 1 is written after printing, near the end. If the printer name
        ' cannot be read or the write fails, the method returns before anything is printed.
        If chkCategoria.Value = 1 Then
            If Not supNomeImpressoraPadrao(strNomeImpressoraPadrao) Then Return
            If Not supGravaUnicoAtributoImpressora(strNomeImpressoraPadrao, 1, 2) Then Return
        End If
        ' The hourglass cursor stays on through the whole row loop and is switched back to the
        ' default at the end of the method.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' The header packs the state name, the period title and the second name into tokens,
        ' followed by margin tokens. Format "00" pads each margin to two digits, so 3 becomes
        ' "03". The footer-suppression token is added only when ImprimeRodape is "N".
        LinhaImpressora = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        ' AndAlso means supInicializaRelatorio runs only if the signatory step succeeded. If
        ' either step fails, no rows or totals are printed, but the printer attribute restore
        ' below still runs.
        If FugPublicarAssinantesRelatorio(CInt(loccdRelatorio), cdUnidadeGestora, enuTipoSaidaRelatorio.enuTexto, LinhaImpressora) AndAlso supInicializaRelatorio(CInt(loccdRelatorio), LinhaImpressora) Then
            ' These trackers hold the values from the first row. The break logic after MoveNext
            ' compares them with the next row, so they must be seeded before the loop starts.
            loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
            locContaRedutora = snpRelatorio("ContaRedutora").Value
            ' locLinha is a blank 200-character buffer. supMontaLinha writes each field into it at
            ' a position, and the buffer is reset to blanks after every printed line.
            locLinha = String6(200, " ")
            Do While Not snpRelatorio.EOF
                ' Cancellation is checked once per row. Exiting here still lets the final totals,
                ' footer and finalize calls below run.
                If glbRelatorioCancelado Then
                    Exit Do
                End If
                ' After a page break, the column header is printed again before the next row's
                ' text is built.
                If glbSaltouPagina Then ImprimeCabecalho()
                locLinha = String6(200, " ")
                ' The trailing numeric argument acts as a start offset. The code goes first, the
                ' category at offset 8, and the description at 8, or at 10 plus the mask length
                ' when the category is shown.
                supMontaLinha(locLinha, CStr(snpRelatorio("cdReceita").Value), 5, "D")
                If chkCategoria.Value = 1 Then supMontaLinha(locLinha, CStr(snpRelatorio("cdNaturezaReceita").Value), 40, "E", 8)
                ' With restitutions listed, each row prints two lines (collected amounts, then
                ' restitutions, annual net and restitution reversals) using the "Periodo" fields.
                ' Without them, one line is printed using the "Mes" fields.
                If chkListarRestituicao.Value = 1 Then
                    ' If fewer than 2 lines remain, a form feed (character 12) forces a new page
                    ' so the row's two lines are not split. The header and the row's code and
                    ' category are then rebuilt on the fresh page.
                    If glbLinhasRestantes < 2 Then
                        LinhaImpressora = Chr6(12)
                        supImprimeLinha(LinhaImpressora)
                        locLinha = String6(200, " ")
                        ImprimeCabecalho()
                        supMontaLinha(locLinha, CStr(snpRelatorio("cdReceita").Value), 5, "D")
                        If chkCategoria.Value = 1 Then supMontaLinha(locLinha, CStr(snpRelatorio("cdNaturezaReceita").Value), 40, "E", 8)
                    End If
                    ' Rows with ContaRedutora of 2 or more are deductions. Their raw field values,
                    ' with null read as 0, go into the TotalDeducao fields before any sign change
                    ' further down.
                    If snpRelatorio("ContaRedutora").Value >= 2 Then
                        With Me
                            .TotalDeducaoDia = .TotalDeducaoDia + If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value)
                            .TotalDeducaoMes = .TotalDeducaoMes + If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value)
                            .TotalDeducaoAno = .TotalDeducaoAno + If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value)
                            .TotalDeducaoEstMes = .TotalDeducaoEstMes + If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value)
                            .TotalDeducaoRestDia = .TotalDeducaoRestDia + If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value)
                            .TotalDeducaoRestPeriodo = .TotalDeducaoRestPeriodo + If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value)
                            .TotalDeducaoEstRestPeriodo = .TotalDeducaoEstRestPeriodo + If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value)
                        End With
                    End If
                    ' For ContaRedutora = 2, the description comes from funBuscadsReceita using
                    ' the row's code and unit. All other rows use dsNaturezaReceita straight from
                    ' the recordset.
                    If snpRelatorio("ContaRedutora").Value = 2 Then
                        If chkCategoria.Value = 1 Then
                            supMontaLinha(locLinha, funBuscadsReceita(CInt(snpRelatorio("cdReceita").Value), CInt(snpRelatorio("cdUnidadeGestora").Value), False), 40, "E", 10 + Len6(glbMascaraReceita))
                        Else
                            supMontaLinha(locLinha, funBuscadsReceita(CInt(snpRelatorio("cdReceita").Value), CInt(snpRelatorio("cdUnidadeGestora").Value), False), 40, "E", 8)
                        End If
                    Else
                        If chkCategoria.Value = 1 Then
                            supMontaLinha(locLinha, CStr(snpRelatorio("dsNaturezaReceita").Value), 40, "E", 10 + Len6(glbMascaraReceita))
                        Else
                            supMontaLinha(locLinha, CStr(snpRelatorio("dsNaturezaReceita").Value), 40, "E", 8)
                        End If
                    End If
                    ' Each null amount becomes 0, so the formatting and additions below never see
                    ' a null value.
                    locArrecadadoNoDia = If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value)
                    locArrecadadoNoPeriodo = If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value)
                    locArrecadadoNoAno = If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value)
                    locEstornadoNoPeriodo = If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value)
                    locRestituidoNoDia = If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value)
                    locRestituidoNoPeriodo = If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value)
                    locEstRestNoPeriodo = If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value)
                    ' For deduction rows, the annual net is stored with its sign flipped, so a raw
                    ' 40 is printed as -40. For ContaRedutora = 1, it is kept as read.
                    If snpRelatorio("ContaRedutora").Value >= 2 Then
                        locArrecadadoLiqNoAno = If(IsNull(snpRelatorio("ArrecadadoLiqNoAno").Value), 0, snpRelatorio("ArrecadadoLiqNoAno").Value) * -1
                    ElseIf snpRelatorio("ContaRedutora").Value = 1 Then
                        locArrecadadoLiqNoAno = If(IsNull(snpRelatorio("ArrecadadoLiqNoAno").Value), 0, snpRelatorio("ArrecadadoLiqNoAno").Value)
                    End If
                    ' The monthly layout adds a day column. Amount columns are 20 wide and start
                    ' at 50, 70, 90 and 110 plus locTamanhoCategoria. Without the monthly layout,
                    ' the day column is dropped and only three columns start at 50, 70 and 90.
                    If locMensal Then
                        supMontaLinha(locLinha, Format6(locArrecadadoNoDia, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locArrecadadoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locArrecadadoNoAno, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locEstornadoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 110 + locTamanhoCategoria)
                    Else
                        supMontaLinha(locLinha, Format6(locArrecadadoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locArrecadadoNoAno, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locEstornadoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                    End If
                    ' First line of the pair: collected in the day or period, collected in the
                    ' year, and reversals.
                    supImprimeLinha(locLinha)
                    locLinha = String6(200, " ")
                    ' imprimir Restituicoes
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                        supMontaLinha(locLinha, CStr(snpRelatorio("cdReceita").Value), 5, "D")
                        If chkCategoria.Value = 1 Then supMontaLinha(locLinha, CStr(snpRelatorio("cdNaturezaReceita").Value), 40, "E", 8)
                    End If
                    ' Second line: restituted amounts, then the signed annual net from above, then
                    ' restitution reversals. It uses the same column offsets as the first line.
                    If locMensal Then
                        supMontaLinha(locLinha, Format6(locRestituidoNoDia, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locRestituidoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locArrecadadoLiqNoAno, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locEstRestNoPeriodo, "#####,###,###,##0.00"), 20, "D", 110 + locTamanhoCategoria)
                    Else
                        supMontaLinha(locLinha, Format6(locRestituidoNoPeriodo, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locArrecadadoLiqNoAno, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                        supMontaLinha(locLinha, Format6(locEstRestNoPeriodo, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                    End If
                    supImprimeLinha(locLinha)
                    locLinha = String6(200, " ")
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                        supMontaLinha(locLinha, CStr(snpRelatorio("cdReceita").Value), 5, "D")
                        If chkCategoria.Value = 1 Then supMontaLinha(locLinha, CStr(snpRelatorio("cdNaturezaReceita").Value), 40, "E", 8)
                    End If
                    ' Deduction amounts are negated before being added to the plain totals, so
                    ' they lower them. The annual net is flipped back to its raw value, so a raw
                    ' 40 printed as -40 adds +40 to TotalArrecadadoLiqAno.
                    If snpRelatorio("ContaRedutora").Value >= 2 Then
                        locArrecadadoNoDia = locArrecadadoNoDia * -1
                        locArrecadadoNoPeriodo = locArrecadadoNoPeriodo * -1
                        locArrecadadoNoAno = locArrecadadoNoAno * -1
                        locArrecadadoLiqNoAno = locArrecadadoLiqNoAno * -1
                        locEstornadoNoPeriodo = locEstornadoNoPeriodo * -1
                    End If
                    With Me
                        .TotalArrecadadoDia = .TotalArrecadadoDia + locArrecadadoNoDia
                        .TotalArrecadadoMes = .TotalArrecadadoMes + locArrecadadoNoPeriodo
                        .TotalArrecadadoAno = .TotalArrecadadoAno + locArrecadadoNoAno
                        .TotalEstornadoMes = .TotalEstornadoMes + locEstornadoNoPeriodo
                        ' Restitution amounts are added without any sign change, whatever the
                        ' row's ContaRedutora value.
                        .TotalRestituidoNoDia = .TotalRestituidoNoDia + locRestituidoNoDia
                        .TotalRestituidoNoPeriodo = .TotalRestituidoNoPeriodo + locRestituidoNoPeriodo
                        .TotalEstRestNoPeriodo = .TotalEstRestNoPeriodo + locEstRestNoPeriodo
                        .TotalArrecadadoLiqAno = .TotalArrecadadoLiqAno + locArrecadadoLiqNoAno
                        ' The G totals take the raw field values, not the negated locals, so
                        ' deduction rows raise them. Only TotalArrecadadoLiqAnoG uses the adjusted
                        ' local.
                        .TotalArrecadadoDiaG = .TotalArrecadadoDiaG + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                        .TotalArrecadadoMesG = .TotalArrecadadoMesG + (If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value))
                        .TotalArrecadadoAnoG = .TotalArrecadadoAnoG + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                        .TotalEstornadoMesG = .TotalEstornadoMesG + (If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value))
                        .TotalRestituidoNoDiaG = .TotalRestituidoNoDiaG + (If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value))
                        .TotalRestituidoNoPeriodoG = .TotalRestituidoNoPeriodoG + (If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value))
                        .TotalEstRestNoPeriodoG = .TotalEstRestNoPeriodoG + (If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value))
                        .TotalArrecadadoLiqAnoG = .TotalArrecadadoLiqAnoG + locArrecadadoLiqNoAno
                        ' ContaRedutora = 2 rows feed the R totals. Values above 2 feed both the
                        ' Ded and DedG totals. Rows below 2 change only the plain and G totals. In
                        ' every branch here, the annual net is added back negated, so a raw 40
                        ' becomes -40 again.
                        If snpRelatorio("ContaRedutora").Value = 2 Then
                            .TotalArrecadadoDiaR = .TotalArrecadadoDiaR + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            .TotalArrecadadoMesR = .TotalArrecadadoMesR + (If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value))
                            .TotalArrecadadoAnoR = .TotalArrecadadoAnoR + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            .TotalEstornadoMesR = .TotalEstornadoMesR + (If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value))
                            .TotalRestituidoNoDiaR = .TotalRestituidoNoDiaR + (If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value))
                            .TotalRestituidoNoPeriodoR = .TotalRestituidoNoPeriodoR + (If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value))
                            .TotalArrecadadoLiqAnoR = .TotalArrecadadoLiqAnoR + (locArrecadadoLiqNoAno * -1)
                            .TotalEstRestNoPeriodoR = .TotalEstRestNoPeriodoR + (If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value))
                        ElseIf snpRelatorio("ContaRedutora").Value > 2 Then
                            .TotalArrecadadoDiaDed = .TotalArrecadadoDiaDed + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            .TotalArrecadadoMesDed = .TotalArrecadadoMesDed + (If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value))
                            .TotalArrecadadoAnoDed = .TotalArrecadadoAnoDed + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            .TotalEstornadoMesDed = .TotalEstornadoMesDed + (If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value))
                            .TotalRestituidoNoDiaDed = .TotalRestituidoNoDiaDed + (If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value))
                            .TotalRestituidoNoPeriodoDed = .TotalRestituidoNoPeriodoDed + (If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value))
                            .TotalArrecadadoLiqAnoDed = .TotalArrecadadoLiqAnoDed + (locArrecadadoLiqNoAno * -1)
                            .TotalEstRestNoPeriodoDed = .TotalEstRestNoPeriodoDed + (If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value))
                            .TotalArrecadadoDiaDedG = .TotalArrecadadoDiaDedG + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                            .TotalArrecadadoMesDedG = .TotalArrecadadoMesDedG + (If(IsNull(snpRelatorio("ArrecadadoNoPeriodo").Value), 0, snpRelatorio("ArrecadadoNoPeriodo").Value))
                            .TotalArrecadadoAnoDedG = .TotalArrecadadoAnoDedG + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                            .TotalEstornadoMesDedG = .TotalEstornadoMesDedG + (If(IsNull(snpRelatorio("EstornadoNoPeriodo").Value), 0, snpRelatorio("EstornadoNoPeriodo").Value))
                            .TotalRestituidoNoDiaDedG = .TotalRestituidoNoDiaDedG + (If(IsNull(snpRelatorio("RestituidoNoDia").Value), 0, snpRelatorio("RestituidoNoDia").Value))
                            .TotalRestituidoNoPeriodoDedG = .TotalRestituidoNoPeriodoDedG + (If(IsNull(snpRelatorio("RestituidoNoPeriodo").Value), 0, snpRelatorio("RestituidoNoPeriodo").Value))
                            .TotalArrecadadoLiqAnoDedG = .TotalArrecadadoLiqAnoDedG + (locArrecadadoLiqNoAno * -1)
                            .TotalEstRestNoPeriodoDedG = .TotalEstRestNoPeriodoDedG + (If(IsNull(snpRelatorio("EstornoRestituidoNoPeriodo").Value), 0, snpRelatorio("EstornoRestituidoNoPeriodo").Value))
                        End If
                    End With
                Else
                    ' Single-line layout. The description is cut to 40 characters with Mid, and it
                    ' starts at 8 plus locTamanhoCategoria instead of using the fixed category
                    ' offset.
                    If snpRelatorio("ContaRedutora").Value = 2 Then
                        supMontaLinha(locLinha, funBuscadsReceita(CInt(snpRelatorio("cdReceita").Value), CInt(snpRelatorio("cdUnidadeGestora").Value), False), 40, "E", 8 + locTamanhoCategoria)
                    Else
                        supMontaLinha(locLinha, Mid(CStr(snpRelatorio("dsNaturezaReceita").Value), 1, 40), 40, "E", 8 + locTamanhoCategoria)
                    End If
                    ' ContaRedutora = 2 rows print their collected amounts negated, but their
                    ' reversal amount unchanged. The "Mes" fields are used here instead of the
                    ' "Periodo" fields of the other layout.
                    If snpRelatorio("ContaRedutora").Value = 2 Then
                        If locMensal Then
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoDia").Value * -1, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoMes").Value * -1, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoAno").Value * -1, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("EstornadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 110 + locTamanhoCategoria)
                        Else
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoMes").Value * -1, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoAno").Value * -1, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("EstornadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                        End If
                    Else
                        If locMensal Then
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoDia").Value, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoAno").Value, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("EstornadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 110 + locTamanhoCategoria)
                        Else
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 50 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("ArrecadadoNoAno").Value, "#####,###,###,##0.00"), 20, "D", 70 + locTamanhoCategoria)
                            supMontaLinha(locLinha, Format6(snpRelatorio("EstornadoNoMes").Value, "#####,###,###,##0.00"), 20, "D", 90 + locTamanhoCategoria)
                        End If
                    End If
                    supImprimeLinha(locLinha)
                    locLinha = String6(200, " ")
                    ' In this layout the plain and G totals always add raw values. Only the R
                    ' totals take the negated values, so a ContaRedutora = 2 row with
                    ' ArrecadadoNoMes 50 adds 50 to TotalArrecadadoMes and -50 to
                    ' TotalArrecadadoMesR.
                    With Me
                        .TotalArrecadadoDia = .TotalArrecadadoDia + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                        .TotalArrecadadoMes = .TotalArrecadadoMes + (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                        .TotalArrecadadoAno = .TotalArrecadadoAno + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                        .TotalEstornadoMes = .TotalEstornadoMes + (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))
                        .TotalArrecadadoDiaG = .TotalArrecadadoDiaG + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value))
                        .TotalArrecadadoMesG = .TotalArrecadadoMesG + (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value))
                        .TotalArrecadadoAnoG = .TotalArrecadadoAnoG + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value))
                        .TotalEstornadoMesG = .TotalEstornadoMesG + (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value))
                        If snpRelatorio("ContaRedutora").Value = 2 Then
                            .TotalArrecadadoDiaR = .TotalArrecadadoDiaR + (If(IsNull(snpRelatorio("ArrecadadoNoDia").Value), 0, snpRelatorio("ArrecadadoNoDia").Value * -1))
                            .TotalArrecadadoMesR = .TotalArrecadadoMesR + (If(IsNull(snpRelatorio("ArrecadadoNoMes").Value), 0, snpRelatorio("ArrecadadoNoMes").Value * -1))
                            .TotalArrecadadoAnoR = .TotalArrecadadoAnoR + (If(IsNull(snpRelatorio("ArrecadadoNoAno").Value), 0, snpRelatorio("ArrecadadoNoAno").Value * -1))
                            .TotalEstornadoMesR = .TotalEstornadoMesR + (If(IsNull(snpRelatorio("EstornadoNoMes").Value), 0, snpRelatorio("EstornadoNoMes").Value * -1))
                        End If
                    End With
                End If
                ' The break checks run against the next row before it is printed, so each subtotal
                ' appears right after the last row of its group. At end of data they are skipped,
                ' and the closing totals after the loop take over.
                snpRelatorio.MoveNext()
                If Not snpRelatorio.EOF Then
                    If chkListarRestituicao.Value = 1 Then
                        ' A change of cdFonteRecurso closes the whole group. The collected total
                        ' prints only if the group just ended was ordinary revenue (below 2), and
                        ' the deduction and per-source net totals always print.
                        If PorFonteRecurso Then
                            If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                                If locContaRedutora < 2 Then ImprimeTotalReceitaArrecadada()
                                ImprimeTotalDeducoes()
                                ImprimeTotalLiquidoFonteRecurso()
                            ElseIf locContaRedutora <> snpRelatorio("ContaRedutora").Value Then
                                If locContaRedutora < 2 Then
                                    ImprimeTotalReceitaArrecadada()
                                Else
                                    ImprimeTotalDeducoes()
                                End If
                            End If
                        Else
                            ' These three checks are independent. Going from 1 to 3 prints only
                            ' the collected total. Going from 584 to 1 prints the deduction total,
                            ' because 584 is above 1 and differs, and then the net total, because
                            ' 1 is below 584 and 584 is above 2.
                            If snpRelatorio("ContaRedutora").Value >= 2 And locContaRedutora < 2 Then
                                ImprimeTotalReceitaArrecadada()
                            End If
                            If snpRelatorio("ContaRedutora").Value <> locContaRedutora And locContaRedutora > 1 Then
                                ImprimeTotalDeducoes()
                            End If
                            If snpRelatorio("ContaRedutora").Value < locContaRedutora And locContaRedutora > 2 Then
                                ImprimeTotalReceitaLiquida()
                            End If
                        End If
                    Else
                        ' Without the restitution listing, a fund-source change prints the source
                        ' total only when no deduction heading has been printed yet (locRedutora
                        ' still 0), then the deduction and net source totals.
                        If PorFonteRecurso Then
                            If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                                If locRedutora = 0 Then ImprimeTotalFonteRecurso()
                                ImprimeTotalDeducoes()
                                ImprimeTotalLiquidoFonteRecurso()
                            ElseIf locContaRedutora <> snpRelatorio("ContaRedutora").Value Then
                                ImprimeTotalFonteRecurso()
                            End If
                        End If
                        ' The flag is an integer, so And works bitwise: -1 And True stays true,
                        ' while 0 after the first heading makes the test false.
                        If locPrimeiraVez And snpRelatorio("ContaRedutora").Value > 1 Then ImprimeTotalReceitaArrecadada()
                    End If
                    ' The first time the next row is ContaRedutora = 2, a blank line, a heading
                    ' and another blank line are printed. The heading text is chosen by the year
                    ' of glbDtMovimento. locRedutora is then marked so the closing deduction total
                    ' is printed.
                    If locPrimeiraVez And snpRelatorio("ContaRedutora").Value = 2 Then
                        supImprimeLinha(locLinha)
                        If Year(VariaveisGlobais.glbDtMovimento) < 2007 Then
                            supMontaLinha(locLinha, "(-) Dedução da Receita para Formação do FUNDEF", 50, "E", 8)
                        Else
                            supMontaLinha(locLinha, "(-) Dedução da Receita para Formação do FUNDEB", 50, "E", 8)
                        End If
                        supImprimeLinha(locLinha)
                        locLinha = String6(200, " ")
                        supImprimeLinha(locLinha)
                        locContaRedutora = snpRelatorio("ContaRedutora").Value
                        locRedutora = -1
                        locPrimeiraVez = 0
                    End If
                    ' When the next row starts a new deduction code above 2, a heading is chosen
                    ' from paired codes (582/583, 584/585, 586/587, 588/589). Any other code above
                    ' 2 gets the generic "other deductions" heading.
                    If locContaRedutora <> snpRelatorio("ContaRedutora").Value And snpRelatorio("ContaRedutora").Value > 2 Then
                        supImprimeLinha(locLinha)
                        Select Case snpRelatorio("ContaRedutora").Value
                            Case 582, 583
                                supMontaLinha(locLinha, "(-) Dedução da Receita por Renúncia", 50, "E", 8)
                            Case 584, 585
                                supMontaLinha(locLinha, "(-) Dedução da Receita por Restituição", 50, "E", 8)
                            Case 586, 587
                                supMontaLinha(locLinha, "(-) Dedução da Receita por Desconto Concedido", 50, "E", 8)
                            Case 588, 589
                                supMontaLinha(locLinha, "(-) Dedução da Receita por Compensação", 50, "E", 8)
                            Case Else
                                supMontaLinha(locLinha, "(-) Outras Deduções da Receita", 50, "E", 8)
                        End Select
                        supImprimeLinha(locLinha)
                        locLinha = String6(200, " ")
                        supImprimeLinha(locLinha)
                        ' validar se a Receita Redutora é de FUNDEF ou Renúncia
                        locRedutora = -1
                    End If
                    ' The tracker is updated only after every break check, so all of those checks
                    ' compared the previous row's code with the next row's code.
                    locContaRedutora = snpRelatorio("ContaRedutora").Value
                End If
            Loop
            ' locRedutora is -1 once any deduction heading has printed, which adds the deduction
            ' total. The fund-source total prints only when no deductions appeared. The overall
            ' net total always closes the listing.
            If locRedutora Then ImprimeTotalDeducoes()
            If PorFonteRecurso And Not locRedutora Then ImprimeTotalFonteRecurso()
            If PorFonteRecurso Then ImprimeTotalLiquidoFonteRecurso()
            ImprimeTotalReceitaLiquida()

            ' CDate on the masked date fields raises an error if their text is not a valid date.
            ' When the additional-information call returns False, the closing comment is printed
            ' in its place.
            If Not fugImprimeInformacaoAdicionalRelatorio(cdUnidadeGestora, loccdRelatorio, 1, CDate(mskdtInicial.Text), CDate(mskdtFinal.Text), 0, 0, Nothing, 0, 1, False, 0, 0, #12/30/1899#) Then
                ImprimeComentarioFinal()
            End If

            ' The footer must be printed before supFinalizaRelatorio, which ends the report
            ' output.
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio()
        End If

        ' This restores attribute value 1 on the same printer that was set to 2 at the start. It
        ' is done only when the category column was on, because only then was the attribute
        ' changed.
        If chkCategoria.Value = 1 Then
            If Not supGravaUnicoAtributoImpressora(strNomeImpressoraPadrao, 1, 1) Then Return
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
