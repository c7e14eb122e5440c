' Writes the expense section of a spreadsheet report, one row per expense group, from the shared
' recordset snfDespesa. Each block follows the same steps. It zeroes seven shared accumulators and
' writes the row label. It then scans every record, summing the value columns of rows whose
' Nivel1, Nivel2 and Nivel4 codes match that block, and rewinds the recordset for the next block.
' The block either writes the sums itself or leaves them in the shared accumulators for
' ImprimeDetalheXLS2015. Four of the totals also feed the grand-total fields glfVlTotal*, and the
' row cursor glfLinhaXLS, the page-break checks and the December-only columns are shared by every
' block.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT

Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Builds every expense row in a fixed top-to-bottom order. The current expense totals (VIII,
    ''' IX, X), the capital groups (XI to XV) and the two reserves (XVI, XVII) each get their own
    ''' block. Because each block scans the whole recordset again, the number of passes grows with
    ''' the number of blocks, not with the number of groups a row belongs to.
    ''' </summary>
    Private Sub ImprimeDespesaXLS2015()
        ' The column header goes out before any row, so the first label lands below it on the row
        ' held in glfLinhaXLS.
        Call ImprimeCabecalhoXLS2015()

        ' The accumulators are shared fields, not locals. Each block must zero all seven before
        ' its scan, or it would carry the previous block's sums forward.
        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' Top-level group labels start in column 1 and are merged across columns 1 to 3. Subgroups
        ' use columns 2 to 3, and the third level sits in column 3 alone.
        Call subXLSImprimeCelula("DESPESAS CORRENTES(VIII)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        ' Every block walks the recordset from its current position to EOF. This relies on the
        ' rewind at the end of the previous block having left the cursor on the first row.
        While Not snfDespesa.EOF

            ' Nivel1 = 3 takes every current-expense row regardless of its lower levels. This row
            ' is therefore the sum of the Nivel2 1, 2 and 3 blocks that follow, provided no other
            ' Nivel2 codes occur under 3.
            If snfDespesa("Nivel1").Value = 3 Then
                ' A null column counts as 0, so a record missing one value still adds its other
                ' values. Both IIf branches are evaluated, which is harmless here because each is
                ' only a field read.
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                ' Val turns glfDtMesFinal into a number. The two columns that are not yet
                ' processed are summed only when it is 12, and any other value leaves them at
                ' zero.
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            ' Without this step the While loop would never reach EOF.
            Call snfDespesa.MoveNext()
        End While
        ' The rewind prepares the next block's scan. It is skipped when there are no rows, since
        ' the loop never moved the cursor then.
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        ' Values are divided by glfMilhares before they are written. For example, if glfMilhares
        ' were 1000, a sum of 2,500,000 would be written as 2500, with glfMascaraXLS as the number
        ' format.
        Call subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' Two extra columns appear only when the final month is 12. The second of them is column
        ' number glfIdPessoalEncargosSociais, the same field that supplies a subgroup label below.
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If

        ' After the row advance, the row just filled is addressed as glfLinhaXLS - 1.
        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' Borders run from column 3 to column 8, or to column glfIdPessoalEncargosSociais when the
        ' two December columns were written, so the box matches the columns in use.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8))

        ' A page break is forced when the row three ahead falls on a later page than the current
        ' one. For example, with 50 rows per page, row 48 gives Int(48/50) = 0 and Int(51/50) = 1,
        ' so a break happens. Row 40 gives 0 and Int(43/50) = 0, so it does not.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If (glfLinhaProxXLS - glfLinhaAtualXLS <> 0) Then
            ' The header is reprinted after the page break so the new page opens with column
            ' titles before the next label.
            Call subXLSNovaPagina(glfLinhaXLS)
            Call ImprimeCabecalhoXLS2015()
        End If
        '-------------------------

        glfVlPrevista = 0
        ' The totals from VIII are discarded here because that row is already written and nothing
        ' later reads them.
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' When glfGeracaoRelatorio is true the descriptive text is written; otherwise the value of
        ' glfIdPessoalEncargosSociais is written in the label cell instead.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Pessoal e Encargos Sociais", glfIdPessoalEncargosSociais), glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel1 3 with Nivel2 1 selects one subgroup of the current expenses. Its rows also
            ' feed the X block further down.
            If snfDespesa("Nivel1").Value = 3 And snfDespesa("Nivel2").Value = 1 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        ' ImprimeDetalheXLS2015 takes no arguments. The seven shared accumulators, still holding
        ' this block's sums, are the only values this method hands it.
        Call ImprimeDetalheXLS2015()
        ' If glbSaltouPagina is nonzero after the detail row, ImprimeCabecalho is called before
        ' the next label is written.
        If glbSaltouPagina <> 0 Then
            Call ImprimeCabecalho()
        End If
        '------------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' Outside report-generation mode this label cell receives the literal number 20 rather
        ' than a field value.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Juros e Encargos da Dívida(IX)", 20), glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Rows with Nivel2 = 2 are counted here and nowhere else in the current expense
            ' section. This is why the X row below, which takes Nivel2 1 and 3, differs from VIII
            ' by exactly this block's sums.
            If snfDespesa("Nivel1").Value = 3 And snfDespesa("Nivel2").Value = 2 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        ' Unlike the neighbouring subgroup rows, this detail row is not followed by a
        ' glbSaltouPagina check.
        Call ImprimeDetalheXLS2015()

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' The fallback value here is glfIdOutrasDespesasCorrentes, written in place of the text
        ' when glfGeracaoRelatorio is false.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Outras Despesas Correntes", glfIdOutrasDespesasCorrentes), glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel2 = 3 under Nivel1 3 completes the three current subgroups printed under VIII.
            If snfDespesa("Nivel1").Value = 3 And snfDespesa("Nivel2").Value = 3 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call ImprimeDetalheXLS2015()
        '-------------------------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        ' X is computed by its own scan rather than by subtracting the printed IX from VIII. It
        ' takes Nivel2 1 and 3 directly.
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        Call subXLSImprimeCelula("DESPESAS PRIMÁRIAS CORRENTES(X)=(VIII-IX)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' For example, rows of (Nivel2 1, 300), (Nivel2 2, 40) and (Nivel2 3, 160) give 460
            ' here. VIII would show 500 and IX would show 40.
            If snfDespesa("Nivel1").Value = 3 And (snfDespesa("Nivel2").Value = 1 Or snfDespesa("Nivel2").Value = 3) Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        'TOTAL DESPESA CORRENTE
        glfVlTotalDespesaOrcada = glfVlPrevista
        ' The grand totals are set, not added to, from the X sums, which resets whatever they held
        ' before this method ran. Later blocks only add to them, so this block must stay ahead of
        ' XV, XVI and XVII.
        glfVlTotalDespesaEmpenhadoPeriodo = glfvlEmpenhadoPeriodo
        glfVlTotalDespesaEmpenhadoAnterior = glfvlEmpenhadoAnterior
        glfVlTotalDespesaLiquidadoPeriodo = glfvlLiquidadoPeriodo
        glfVlTotalDespesaLiquidadoAnterior = glfvlLiquidadoAnterior
        ' These two are copied without the December guard used later. Outside month 12 the
        ' accumulators were never increased and are 0, so this still leaves the totals at 0.
        glfVlTotalNaoProcAtu = glfVlNaoProcAtu
        glfVlTotalNaoProcAnt = glfVlNaoProcAnt

        Call subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If

        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8))

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If (glfLinhaProxXLS - glfLinhaAtualXLS <> 0) Then
            Call subXLSNovaPagina(glfLinhaXLS)
            Call ImprimeCabecalhoXLS2015()
        End If
        '---------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' XI reuses the shared accumulators after the reset, so nothing from the current expense
        ' blocks is included in it.
        Call subXLSImprimeCelula("DESPESAS DE CAPITAL(XI)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel1 = 4 takes every capital row, including Nivel2 4, 5 and 6 and all Nivel4
            ' codes.
            If snfDespesa("Nivel1").Value = 4 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If

        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8))

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If (glfLinhaProxXLS - glfLinhaAtualXLS <> 0) Then
            Call subXLSNovaPagina(glfLinhaXLS)
            Call ImprimeCabecalhoXLS2015()
        End If
        '----------------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' In non-generation mode this cell receives the value of glfIdDespesasPrimariasCorrentes.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Investimentos", glfIdDespesasPrimariasCorrentes), glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel2 = 4 under capital is counted again inside XV below, so its rows reach the
            ' grand total through XV.
            If snfDespesa("Nivel1").Value = 4 And snfDespesa("Nivel2").Value = 4 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call ImprimeDetalheXLS2015()

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' This label is fixed text, so it ignores glfGeracaoRelatorio.
        Call subXLSImprimeCelula("Inversões Financeiras", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel2 = 5 covers all three third-level rows that follow (Nivel4 66, 64 and the
            ' rest). Together those rows sum to this row when Nivel4 holds only those kinds of
            ' code.
            If snfDespesa("Nivel1").Value = 4 And snfDespesa("Nivel2").Value = 5 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call ImprimeDetalheXLS2015()

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' Third-level rows write their label in column 3 only, so no merge call follows.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Concessão de Empréstimos(XII)", glfIdDespesasDeCapital), glfLinhaXLS, 3, "E", glfFonteXLS)

        While Not snfDespesa.EOF

            ' Only rows whose Nivel4 is 66 within Nivel2 5 are counted, and the XV block excludes
            ' exactly these rows.
            If snfDespesa("Nivel1").Value = 4 And snfDespesa("Nivel2").Value = 5 And snfDespesa("Nivel4").Value = 66 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call ImprimeDetalheXLS2015()

        '-----------------
        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' The fallback for this label is the value of glfIdContribuicoes.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Aquisição Título de Capital Integralizado(XIII)", glfIdContribuicoes), glfLinhaXLS, 3, "E", glfFonteXLS)

        While Not snfDespesa.EOF

            ' Nivel4 = 64 is the second code that XV excludes.
            If snfDespesa("Nivel1").Value = 4 And snfDespesa("Nivel2").Value = 5 And snfDespesa("Nivel4").Value = 64 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call ImprimeDetalheXLS2015()
        If glbSaltouPagina <> 0 Then
            Call ImprimeCabecalho()
        End If
        '-----------------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' The label fallback here is the literal 70.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Demais Inversões Financeiras", 70), glfLinhaXLS, 3, "E", glfFonteXLS)

        While Not snfDespesa.EOF

            ' This filter is the complement of the two rows above within Nivel2 5. For example,
            ' inversion rows of 10 (Nivel4 66), 5 (Nivel4 64) and 35 (other codes) give 35 here.
            If snfDespesa("Nivel1").Value = 4 And snfDespesa("Nivel2").Value = 5 And (snfDespesa("Nivel4").Value <> 64 And snfDespesa("Nivel4").Value <> 66) Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call ImprimeDetalheXLS2015()
        If glbSaltouPagina <> 0 Then
            Call ImprimeCabecalho()
        End If
        '-----------------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' This is a second-level row, so it returns to column 2 and merges columns 2 to 3. The
        ' fallback label is 80.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "Amortização da Dívida(XIV)", 80), glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel2 = 6 rows are summed only for this row. They never enter XV or the grand
            ' totals.
            If snfDespesa("Nivel1").Value = 4 And snfDespesa("Nivel2").Value = 6 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        Call ImprimeDetalheXLS2015()
        If glbSaltouPagina <> 0 Then
            Call ImprimeCabecalho()
        End If
        '------------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' XV is rebuilt by its own filter rather than from the printed XI to XIV rows.
        Call subXLSImprimeCelula("DESPESAS PRIMÁRIAS DE CAPITAL(XV)=(XI-XII-XIII-XIV)", glfLinhaXLS, 1, "E", glfFonteXLS)

        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' XV takes the Investimentos rows plus the Nivel2 5 rows whose Nivel4 is neither 64
            ' nor 66. With Investimentos at 100 and the inversion split from the example above
            ' (10, 5, 35), XV is 100 + 35 = 135.
            If snfDespesa("Nivel1").Value = 4 And (snfDespesa("Nivel2").Value = 4 Or (snfDespesa("Nivel2").Value = 5 And (snfDespesa("Nivel4").Value <> 66 And snfDespesa("Nivel4").Value <> 64))) Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        ' From here on the grand totals grow by addition. They now hold X plus XV.
        glfVlTotalDespesaOrcada += glfVlPrevista
        glfVlTotalDespesaEmpenhadoPeriodo += glfvlEmpenhadoPeriodo
        glfVlTotalDespesaEmpenhadoAnterior += glfvlEmpenhadoAnterior
        glfVlTotalDespesaLiquidadoPeriodo += glfvlLiquidadoPeriodo
        glfVlTotalDespesaLiquidadoAnterior += glfvlLiquidadoAnterior
        ' Unlike the assignment after X, these additions are guarded. The outcome is the same,
        ' because the December accumulators stay 0 in other months.
        If Val(glfDtMesFinal) = 12 Then
            glfVlTotalNaoProcAtu += glfVlNaoProcAtu
            glfVlTotalNaoProcAnt += glfVlNaoProcAnt
        End If
        Call subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8))

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If (glfLinhaProxXLS - glfLinhaAtualXLS <> 0) Then
            Call subXLSNovaPagina(glfLinhaXLS)
            Call ImprimeCabecalhoXLS2015()
        End If
        '------------------------

        glfVlPrevista = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' The fallback label for this top-level row is the literal 90.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "RESERVA DE CONTINGÊNCIA(XVI)", 90), glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel1 = 9 is scanned only here, so those rows reach the grand totals through this
            ' block alone.
            If snfDespesa("Nivel1").Value = 9 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While
        If (snfDespesa.RecordCount <> 0) Then Call snfDespesa.MoveFirst()

        ' After this step the grand totals hold X + XV + XVI.
        glfVlTotalDespesaOrcada += glfVlPrevista
        glfVlTotalDespesaEmpenhadoPeriodo += glfvlEmpenhadoPeriodo
        glfVlTotalDespesaEmpenhadoAnterior += glfvlEmpenhadoAnterior
        glfVlTotalDespesaLiquidadoPeriodo += glfvlLiquidadoPeriodo
        glfVlTotalDespesaLiquidadoAnterior += glfvlLiquidadoAnterior
        If Val(glfDtMesFinal) = 12 Then
            glfVlTotalNaoProcAtu += glfVlNaoProcAtu
            glfVlTotalNaoProcAnt += glfVlNaoProcAnt
        End If
        Call subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If

        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8))

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If (glfLinhaProxXLS - glfLinhaAtualXLS <> 0) Then
            Call subXLSNovaPagina(glfLinhaXLS)
            Call ImprimeCabecalhoXLS2015()
        End If
        '-------------------

        glfVlPrevista = 0
        ' The RPPS block is the last one to feed the grand totals.
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        glfvlEmpenhadoPeriodo = 0
        glfvlEmpenhadoAnterior = 0
        glfvlLiquidadoPeriodo = 0
        glfvlLiquidadoAnterior = 0

        ' The fallback label for this top-level row is the literal 100.
        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "RESERVA DO RPPS(XVII)", 100), glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        While Not snfDespesa.EOF

            ' Nivel1 = 7 rows are summed only in this block.
            If snfDespesa("Nivel1").Value = 7 Then
                glfVlPrevista += IIf(modRotinas.IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value)
                glfvlEmpenhadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoPeriodo").Value), 0, snfDespesa("vlEmpenhadoPeriodo").Value)
                glfvlEmpenhadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlEmpenhadoAnt").Value), 0, snfDespesa("vlEmpenhadoAnt").Value)
                glfvlLiquidadoPeriodo += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value)
                glfvlLiquidadoAnterior += IIf(modRotinas.IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value)
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcAtu += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAtu").Value), 0, snfDespesa("vlNaoProcessadoAtu").Value)
                    glfVlNaoProcAnt += IIf(modRotinas.IsNull(snfDespesa("vlNaoProcessadoAnt").Value), 0, snfDespesa("vlNaoProcessadoAnt").Value)
                End If
            End If

            Call snfDespesa.MoveNext()
        End While

        ' This loop is not followed by a MoveFirst, so snfDespesa is still at EOF here. Any later
        ' reader has to rewind the recordset before scanning it.
        glfVlTotalDespesaOrcada += glfVlPrevista
        glfVlTotalDespesaEmpenhadoPeriodo += glfvlEmpenhadoPeriodo
        glfVlTotalDespesaEmpenhadoAnterior += glfvlEmpenhadoAnterior
        glfVlTotalDespesaLiquidadoPeriodo += glfvlLiquidadoPeriodo
        ' The grand totals end as X + XV + XVI + XVII for every column. The two December totals
        ' receive additions only when the final month is 12.
        glfVlTotalDespesaLiquidadoAnterior += glfvlLiquidadoAnterior
        If Val(glfDtMesFinal) = 12 Then
            glfVlTotalNaoProcAtu += glfVlNaoProcAtu
            glfVlTotalNaoProcAnt += glfVlNaoProcAnt
        End If

        ' This final row is written directly with the same scaling and number format as the other
        ' top-level rows, rather than through ImprimeDetalheXLS2015.
        Call subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfvlLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If

        ' The borders and page check after this last row leave glfLinhaXLS on a fresh row. If
        ' three more rows would cross a page, they also leave a new header in place for whatever
        ' is written next.
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8))

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If (glfLinhaProxXLS - glfLinhaAtualXLS <> 0) Then
            Call subXLSNovaPagina(glfLinhaXLS)
            Call ImprimeCabecalhoXLS2015()
        End If

    End Sub

End Class
