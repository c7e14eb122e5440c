' Writes the expense block of an Excel report from the snfDespesa recordset, group by group. For
' each group it zeroes the shared accumulators glfVlPrevista, glfVlBimestre, glfVlPeriodo and
' glfVlAnterior. It then scans every row, adding Orcado and the three vlLiquidado columns for rows
' whose Nivel1, Nivel2 or Nivel4 codes match, and rewinds the recordset for the next group.
' Subtotal groups print their own sums in thousands into columns 4 to 7, draw a border and may
' start a new page. Detail groups hand the filled accumulators to ImprimeDetalheXLS. The
' glfVlTotalDespesa fields collect a grand total from groups X, XV, XVI and XVII, and a December
' final month hands the whole job to ImprimeDespesaXLS2007.
Option Explicit On

Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO06
    Private Sub ImprimeDespesaXLS()


        ' The header is printed before the month test, so it is written in both paths, including
        ' the one handed to ImprimeDespesaXLS2007.
        ImprimeCabecalhoXLS()

        ' The accumulators are cleared before the branch, so ImprimeDespesaXLS2007 also starts
        ' from zero. The two NaoProc accumulators are cleared only here and are not read again in
        ' this routine.
        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0

        ' Val turns the stored month text into a number, so "12" gives 12. A December final month
        ' uses the separate ImprimeDespesaXLS2007 layout and skips everything below.
        If Val(glfDtMesFinal) = 12 Then
            ImprimeDespesaXLS2007()
            Exit Sub
        End If

        ' Top-level group labels go in column 1 and are merged across columns 1 to 3, which leaves
        ' columns 4 to 7 free for the amounts.
        subXLSImprimeCelula("DESPESAS CORRENTES(VIII)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

        ' Group VIII takes every row with Nivel1 = 3, whatever its Nivel2. A null amount counts as
        ' 0, so a row with no budget still adds its liquidated values.
        Do While Not (snfDespesa.EOF)
            If (snfDespesa("Nivel1").Value = 3) Then
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If

            snfDespesa.MoveNext()
        Loop
        ' The rewind makes the next group's scan start again at the first row. Because every group
        ' re-reads the whole recordset, the work grows with groups times rows. The rewind is
        ' skipped when there are no rows.
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ' Amounts are divided by glfMilhares before printing. For example, with glfMilhares = 1000
        ' a sum of 2,500,000 prints as 2500, formatted by glfMascaraXLS.
        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        ' After the line advances, the row just filled is glfLinhaXLS - 1, which is why the border
        ' call targets that row across columns 3 to 7.
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        ' This compares the page index of the current row with that of the row three lines ahead.
        ' With 50 lines per page and row 48, Int(48/50)=0 and Int(51/50)=1, so a new page and
        ' header are started. At row 40 both give 0 and nothing happens.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)

        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then

            subXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS()

        End If

        ' The accumulators must be cleared before each group's scan, because every loop only adds
        ' to them.
        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0


        ' Detail labels are indented to column 2 and merged over columns 2 to 3. Their amounts are
        ' written by ImprimeDetalheXLS, not by this routine.
        subXLSImprimeCelula("Pessoal e Encargos Sociais", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)


        Do While Not (snfDespesa.EOF)
            ' Nivel2 = 1 within Nivel1 = 3 is the personnel group. Group X below reuses this code.
            If (snfDespesa("Nivel1").Value = 3) And (snfDespesa("Nivel2").Value = 1) Then
                ''Pessoal e Encargos Sociais
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If

            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ' ImprimeDetalheXLS is called while the accumulators still hold this group's sums. After
        ' it, the header is printed again if glbSaltouPagina is set.
        ImprimeDetalheXLS()
        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If


        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0


        subXLSImprimeCelula("Juros e Encargos da Dívida(IX)", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)


        Do While Not (snfDespesa.EOF)
            ' Nivel2 = 2 marks the debt-interest rows (IX). These are the rows that group X leaves
            ' out.
            If (snfDespesa("Nivel1").Value = 3) And (snfDespesa("Nivel2").Value = 2) Then
                ''Juros e Encargos da Dívida(IX)
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If
        ImprimeDetalheXLS()

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0


        subXLSImprimeCelula("Outras Despesas Correntes", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)


        Do While Not (snfDespesa.EOF)
            ' Nivel2 = 3 collects the other current expenses.
            If (snfDespesa("Nivel1").Value = 3) And (snfDespesa("Nivel2").Value = 3) Then
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()


        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0


        subXLSImprimeCelula("DESPESAS PRIMÁRIAS CORRENTES(X)=(VIII-IX)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)


        Do While Not (snfDespesa.EOF)
            ' X is built by summing Nivel2 1 and 3 directly rather than by subtracting. If Nivel2
            ' 1, 2 and 3 hold 100, 20 and 50, X is 150, the same as VIII (170) minus IX (20),
            ' provided the Nivel1 = 3 rows carry no other Nivel2 codes.
            If (snfDespesa("Nivel1").Value = 3) And ((snfDespesa("Nivel2").Value = 1) Or (snfDespesa("Nivel2").Value = 3)) Then
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ' The grand totals are assigned here, not added to, so this group starts them over on each
        ' call. Groups XV, XVI and XVII add to them later, so this step must come first.
        glfVlTotalDespesaOrcada = glfVlPrevista
        glfVlTotalDespesaBimestre = glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlAnterior
        ' Unlike the detail groups, this subtotal prints its four amounts itself, in the same
        ' column layout as group VIII.
        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSPulaLinha(1, glfLinhaXLS)
        ' This applies the same border and three-line page-break check that follows every subtotal
        ' line.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)

        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then

            subXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS()

        End If

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0


        subXLSImprimeCelula("DESPESAS DE CAPITAL(XI)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

        Do While Not (snfDespesa.EOF)
            ' Group XI takes every row with Nivel1 = 4. The capital detail groups below split
            ' these rows by Nivel2 and Nivel4.
            If (snfDespesa("Nivel1").Value = 4) Then
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If

            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)

        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then

            subXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS()

        End If

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        subXLSImprimeCelula("Investimentos", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
        Do While Not (snfDespesa.EOF)
            ' Nivel2 = 4 within capital rows is Investimentos. It is one of the two parts that
            ' make up group XV.
            If (snfDespesa("Nivel1").Value = 4) And (snfDespesa("Nivel2").Value = 4) Then ''Investimentos
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()



        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        subXLSImprimeCelula("Inversões Financeiras", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
        Do While Not (snfDespesa.EOF)
            ' Nivel2 = 5 covers all financial-inversion rows. The three sub-items that follow
            ' split this same set by Nivel4.
            If (snfDespesa("Nivel1").Value = 4) And (snfDespesa("Nivel2").Value = 5) Then ''Inversões Financeiras
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))

            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()


        'Concessão de Empréstimos(XII)

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        ' The sub-item labels sit in column 3 with no merge, which places them one level deeper
        ' than the Nivel2 groups.
        subXLSImprimeCelula("Concessão de Empréstimos(XII)", glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        Do While Not (snfDespesa.EOF)
            ' This sub-item takes only the Nivel4 = 66 rows within Nivel2 = 5. Group XV excludes
            ' the same code.
            If (snfDespesa("Nivel1").Value = 4) And (snfDespesa("Nivel2").Value = 5) And (snfDespesa("Nivel4").Value = 66) Then
                'Concessão de Empréstimos(XII)
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        subXLSImprimeCelula("Aquisição Título de Capital Integralizado(XIII)", glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        Do While Not (snfDespesa.EOF)
            ' This sub-item takes the Nivel4 = 64 rows within Nivel2 = 5, and group XV also
            ' excludes them.
            If (snfDespesa("Nivel1").Value = 4) And (snfDespesa("Nivel2").Value = 5) And (snfDespesa("Nivel4").Value = 64) Then
                ''Aquisição Título de Capital Integralizado(64)
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()

        ' The header is printed again only when glbSaltouPagina reports a page skip.
        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        subXLSImprimeCelula("Demais Inversões Financeiras", glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        Do While Not (snfDespesa.EOF)
            ' This is the remainder of Nivel2 = 5 after codes 64 and 66. Together with the two
            ' sub-items above, it covers every Nivel2 = 5 row exactly once. Adding a new excluded
            ' Nivel4 code means changing this test and the one in group XV to match.
            If (snfDespesa("Nivel1").Value = 4) And (snfDespesa("Nivel2").Value = 5) And ((snfDespesa("Nivel4").Value <> 64) And (snfDespesa("Nivel4").Value <> 66)) Then

                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))

            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ImprimeDetalheXLS()

        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        subXLSImprimeCelula("Amortização da Dívida(XIV)", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
        Do While Not (snfDespesa.EOF)
            ' Nivel2 = 6 is debt amortization (XIV), which group XV leaves out.
            If (snfDespesa("Nivel1").Value = 4) And (snfDespesa("Nivel2").Value = 6) Then ''Amortização da Dívida(XIV)
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If
        ImprimeDetalheXLS()

        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        subXLSImprimeCelula("DESPESAS PRIMÁRIAS DE CAPITAL(XV)=(XI-XII-XIII-XIV)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

        Do While Not (snfDespesa.EOF)
            ' XV is summed directly as Investimentos plus the Nivel2 = 5 rows other than Nivel4 64
            ' and 66. For example, if Nivel2 4 = 300, code 66 = 40, code 64 = 10, other Nivel2 5 =
            ' 50 and Nivel2 6 = 100, then XI = 500 and XV = 350, which equals 500 - 40 - 10 - 100.
            If (snfDespesa("Nivel1").Value = 4) And ((snfDespesa("Nivel2").Value = 4) Or (snfDespesa("Nivel2").Value = 5 And (snfDespesa("Nivel4").Value <> 66 And snfDespesa("Nivel4").Value <> 64))) Then
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If
            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If


        ' XV is added to the grand total that group X started, rather than replacing it.
        glfVlTotalDespesaOrcada = glfVlTotalDespesaOrcada + glfVlPrevista
        glfVlTotalDespesaBimestre = glfVlTotalDespesaBimestre + glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlTotalDespesaPeriodo + glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlTotalDespesaAnterior + glfVlAnterior

        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSPulaLinha(1, glfLinhaXLS)
        ' This draws the subtotal border and checks for a page break, as after every other
        ' subtotal line.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)

        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then

            subXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS()

        End If

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        subXLSImprimeCelula("RESERVA DE CONTINGÊNCIA(XVI)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

        Do While Not (snfDespesa.EOF)
            ' The contingency reserve is taken from the rows with Nivel1 = 9.
            If (snfDespesa("Nivel1").Value = 9) Then
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If

            snfDespesa.MoveNext()
        Loop
        If snfDespesa.RecordCount <> 0 Then
            snfDespesa.MoveFirst()
        End If

        ' The reserve is added to the grand total. After this step the total holds X + XV + XVI.
        glfVlTotalDespesaOrcada = glfVlTotalDespesaOrcada + glfVlPrevista
        glfVlTotalDespesaBimestre = glfVlTotalDespesaBimestre + glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlTotalDespesaPeriodo + glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlTotalDespesaAnterior + glfVlAnterior

        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSPulaLinha(1, glfLinhaXLS)
        ' The border and page-break check repeat the pattern used after every subtotal.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)


        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)

        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then

            subXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS()

        End If

        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0

        subXLSImprimeCelula("RESERVA DO RPPS(XVII)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

        Do While Not (snfDespesa.EOF)
            ' The RPPS reserve is taken from the rows with Nivel1 = 7. This scan ends with no
            ' rewind, so the recordset is left at end-of-file when the routine returns.
            If (snfDespesa("Nivel1").Value = 7) Then
                glfVlPrevista = glfVlPrevista + (If(IsNull(snfDespesa("Orcado").Value), 0, snfDespesa("Orcado").Value))
                glfVlBimestre = glfVlBimestre + (If(IsNull(snfDespesa("vlLiquidadoBim").Value), 0, snfDespesa("vlLiquidadoBim").Value))
                glfVlPeriodo = glfVlPeriodo + (If(IsNull(snfDespesa("vlLiquidadoPeriodo").Value), 0, snfDespesa("vlLiquidadoPeriodo").Value))
                glfVlAnterior = glfVlAnterior + (If(IsNull(snfDespesa("vlLiquidadoAnt").Value), 0, snfDespesa("vlLiquidadoAnt").Value))
            End If

            snfDespesa.MoveNext()
        Loop
        ' The last addition makes the grand totals equal X + XV + XVI + XVII. They stay in the
        ' glfVlTotalDespesa fields after this routine ends.
        glfVlTotalDespesaOrcada = glfVlTotalDespesaOrcada + glfVlPrevista
        glfVlTotalDespesaBimestre = glfVlTotalDespesaBimestre + glfVlBimestre
        glfVlTotalDespesaPeriodo = glfVlTotalDespesaPeriodo + glfVlPeriodo
        glfVlTotalDespesaAnterior = glfVlTotalDespesaAnterior + glfVlAnterior

        ' The RPPS amounts are printed in thousands in the same columns 4 to 7 as the other
        ' subtotal lines.
        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        ' A final page-break check runs, so anything written after this section starts on a page
        ' with at least three rows free.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)

        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then

            subXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS()

        End If


    End Sub

End Class
