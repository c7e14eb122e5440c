' Writes the intra-budget revenue and expense sections of a spreadsheet report. For each section a
' SQL string is built in the shared glbSQL buffer and opened as a recordset, and each record is
' written cell by cell at the shared row cursor glfLinhaXLS. Revenue records print one line each.
' Expense records come from a three-part UNION and are summed per level pair before printing. Both
' loops check a cancel flag and the page limit on every record and reprint the page header through
' ImprimeCabecalhoXLS2014. Period bounds, unit filter, the scale divisor glfValor and the section
' totals come from class-level fields that must be set before the call.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.REINF.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Runs in two halves that share the row cursor, revenue first and then expense, so the expense
    ''' header lands directly under the revenue total. Exit Sub is used only when a recordset cannot
    ''' be opened. A cancel instead jumps to finalImpressao, which closes what is open and skips
    ''' every remaining line and total.
    ''' </summary>
    Private Sub ImprimeIntraOrcamentarias()

        ' Revenue recordset. It is opened by supCreateRecordset before anything is written, so it
        ' is open whenever finalImpressao is reached.
        Dim snpReceitaIntra As SUTransacao
        ' Expense recordset. It is still Nothing when a cancel happens inside the revenue loop,
        ' which is why the close at the end tests it before calling Close.
        Dim snpDespesaIntra As SUTransacao

        ' Amounts for the current revenue line. They are refilled from each record on every pass,
        ' so no value carries from one revenue line to the next, unlike the expense accumulators,
        ' which sum across records.
        Dim glfVlPrevisaoIni As Decimal
        Dim glfVlPrevisaoAno As Decimal
        Dim glfVlArrecadadoBim As Decimal
        Dim glfVlArrecadadoAno As Decimal

        ' Reused for every percentage cell. It is zeroed before each ratio so that a zero
        ' denominator prints 0 instead of the previous line's ratio.
        Dim glfPercen As Decimal
        ' Holds the balance column value: forecast minus collected in the revenue half, and
        ' updated budget minus liquidated (plus unprocessed at year end) in the expense half.
        Dim glfVlCalculo As Decimal

        ' Receita
        SULibrary.modSULIB.glbSQL = "SELECT dbo.Funretornanivel(nr.cdnaturezareceita, 1) AS nivel1,"
        ' Nivel1 to Nivel3 split the revenue nature code into its first three levels through
        ' dbo.Funretornanivel. The loop later uses which of them are zero to choose the indent
        ' column of each line.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 2) AS nivel2,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 3) AS nivel3,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    nr.dsNaturezaReceita as dsCatEconomica,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    Sum (CASE"
        ' Each amount is a conditional SUM over the movement month, so one scan yields every
        ' period. Months up to glfDtMesFinal feed the yearly figures, and glfDtMesInicial to
        ' glfDtMesFinal feed the bimester figures. Example: with months 3 to 4, a movement in
        ' month 2 counts in vlarrecadadoano but not in vlarrecadadobim.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlreceitaprevistaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         END)                                    AS vlprevisaoinicial,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    Sum (CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlreceitaprevistaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         END)                                    AS vlprevistaano,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    Sum (CASE"
        ' The month fields go through Val before being concatenated. A text value such as "03"
        ' therefore becomes 3 inside the BETWEEN bounds.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           WHEN Month (dtmovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & " THEN vlreceitaarrecadadaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         END)                                    AS vlarrecadadobim,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    Sum (CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlreceitaarrecadadaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         END)                                    AS vlarrecadadoano"
        ' The tables are joined with commas and linked only through the WHERE conditions that
        ' follow. Removing one of those conditions turns that join into a cross product and
        ' inflates every sum.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM   receita,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    dataview_saldo_receita saldoreceita,"
        ' glbPrefixoPPA is placed in front of the ppa database name, so the hierarchy and level
        ' tables are read from the database named by that prefix followed by ppa.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    " & glbPrefixoPPA & "ppa.dbo.ppahierarquianaturezareceita hn,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    dataview_natureza_receita nr,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    " & glbPrefixoPPA & "ppa.dbo.PPANaturezaReceitaNivel nv"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where Receita.cdUnidadeGestora = saldoreceita.cdUnidadeGestora"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    AND receita.cdreceita = saldoreceita.cdreceita"
        ' Each revenue account is joined to every hierarchy row that names it, and the totals are
        ' grouped on the node in idnaturezareceitapai. One movement can therefore feed several
        ' printed lines. nrnivel <= 3 keeps only nodes of the first three levels.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    AND hn.idnaturezareceita = receita.idnaturezareceita"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    AND nr.idnaturezareceita = hn.idnaturezareceitapai"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    AND nr.idnaturezareceitanivel = nv.idnaturezareceitanivel"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    AND nv.nrnivel <= 3"
        ' Only natures whose first level is 7 or 8 enter this section.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    AND dbo.Funretornanivel(nr.cdnaturezareceita, 1) IN ( 7, 8 )"
        ' A glfCdUG of 9999 leaves every management unit in. Any other value adds a filter on that
        ' single unit; for example, "12" appends AND SaldoReceita.cdUnidadeGestora = 12.
        If Val(glfCdUG) <> 9999 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND SaldoReceita.cdUnidadeGestora = " & CStr(Val(glfCdUG))
        End If

        ' GROUP BY repeats the function calls from the SELECT list because it is given the
        ' expressions, not the column aliases. The two lists must stay in step when a level is
        ' added or removed.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " GROUP  BY dbo.Funretornanivel(nr.cdnaturezareceita, 1),"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 2),"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 3),"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    nr.dsNaturezaReceita"
        ' HAVING drops groups whose period sums are all zero, so natures with no movement in the
        ' range produce no spreadsheet line.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " HAVING Sum (CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlreceitaprevistaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "       END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   OR Sum (CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlreceitaprevistaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   OR Sum (CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             WHEN Month (dtmovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & " THEN vlreceitaarrecadadaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   OR Sum (CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             WHEN Month (dtmovimento) <= " & CStr(glfDtMesFinal) & " THEN vlreceitaarrecadadaliquida"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           END) <> 0"
        ' Sorting on the three levels places a parent, whose lower levels are 0, before its
        ' children, so the indented lines appear under their heading.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY Nivel1, Nivel2, Nivel3"

        ' When the recordset cannot be opened, the method leaves at once and writes nothing for
        ' either section.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, SULibrary.modSUSQL.glbPlataforma, snpReceitaIntra) Then Exit Sub

        ' One spreadsheet line per revenue record. MoveNext at the bottom of the loop advances to
        ' the next record.
        Do While Not snpReceitaIntra.EOF

            ' A cancel request jumps straight to finalImpressao. The revenue total, the expense
            ' header and all expense lines are then skipped.
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then GoTo finalImpressao

            ' Page-break test: the current row and the row three ahead are mapped to page numbers
            ' by integer division. Example with 50 lines per page: row 48 gives 0 and row 51 gives
            ' 1, so a new page starts first. Row 20 gives 0 and 0, so no break occurs.
            glfLinhaAtualXLS = Int(glfLinhaXLS / SULibrary.modSUEXCEL.glbnrLinhasPorPagina)
            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / SULibrary.modSUEXCEL.glbnrLinhasPorPagina)

            ' The page difference is used as a Boolean through CShort, so any non-zero difference
            ' counts as True and starts a page with its header.
            If CShort(glfLinhaProxXLS - glfLinhaAtualXLS) Then
                SULibrary.modSUEXCEL.supXLSNovaPagina(glfLinhaXLS)
                ' Cabeçalho da nova página
                ImprimeCabecalhoXLS2014()
            End If

            glfVlPrevisaoIni = 0
            glfVlPrevisaoAno = 0
            glfVlArrecadadoBim = 0
            glfVlArrecadadoAno = 0

            ' The indent column comes from the level pattern. Nivel2 and Nivel3 both 0 gives
            ' column 1, only Nivel3 0 gives column 2, and anything else gives column 3. Example:
            ' levels 7, 2, 0 print in column 2; levels 7, 2, 1 print in column 3.
            If snpReceitaIntra("Nivel2").Value = 0 And snpReceitaIntra("Nivel3").Value = 0 Then
                glfColuna = 1
            ElseIf snpReceitaIntra("Nivel3").Value = 0 Then
                glfColuna = 2
            Else
                glfColuna = 3
            End If

            ' Null sums are replaced by 0, so the divisions and subtractions below always work on
            ' numbers.
            glfVlPrevisaoIni = If(IsNull(snpReceitaIntra("vlPrevisaoInicial").Value), 0, snpReceitaIntra("vlPrevisaoInicial").Value)
            glfVlPrevisaoAno = If(IsNull(snpReceitaIntra("vlPrevistaAno").Value), 0, snpReceitaIntra("vlPrevistaAno").Value)
            glfVlArrecadadoBim = If(IsNull(snpReceitaIntra("vlArrecadadoBim").Value), 0, snpReceitaIntra("vlArrecadadoBim").Value)
            glfVlArrecadadoAno = If(IsNull(snpReceitaIntra("vlArrecadadoAno").Value), 0, snpReceitaIntra("vlArrecadadoAno").Value)

            ' The description starts at the indent column and is merged through column 3, which
            ' makes deeper levels appear indented. Only column-1 lines get full borders; every
            ' cell in the line repeats that IIf style rule.
            SULibrary.modSUEXCEL.supXLSImprimeCelula(snpReceitaIntra("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
            ' For glfColuna values 1 to 3, the nested IIf simply returns glfColuna, so the merge
            ' always starts where the description was written.
            SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, IIf(glfColuna = 1, 1, IIf(glfColuna = 2, 2, 3)), glfLinhaXLS, 3, 0, False)

            ' Money cells are divided by glfValor before writing, so all amount columns share one
            ' scale. A zero glfValor would make this division fail.
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

            ' Percent of the yearly forecast collected in the bimester. A zero forecast leaves 0
            ' instead of dividing. Example: 250 collected against a forecast of 1000 prints 25.
            glfPercen = 0
            If glfVlPrevisaoAno <> 0.0 Then
                glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
            End If

            ' Percentage cells pass format code 3 instead of glfMascaraXLS and are not divided by
            ' glfValor, because a ratio does not depend on the money scale.
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)

            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

            ' The same ratio for the year to date. Example: 600 collected of 1000 forecast prints
            ' 60.
            glfPercen = 0
            If glfVlPrevisaoAno <> 0.0 Then
                glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
            End If

            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)
            ' Balance still to collect for the year. It turns negative when collection exceeds the
            ' forecast, for example 1000 - 1100 = -100.
            glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

            ' The cursor moves before the borders are drawn, which is why the border call targets
            ' glfLinhaXLS - 1.
            SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

            ' Draws the grid on columns 3 to 10 of the line just written. Columns 1 and 2 keep the
            ' style chosen for each cell.
            SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, XL_BORDAEXTERNA.xlsSemBordas, 0, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)

            snpReceitaIntra.MoveNext()
        Loop

        ' If the cursor still sits at row 9, the revenue loop wrote nothing from that position, so
        ' the report header is printed here before the total row.
        If glfLinhaXLS = 9 Then
            ' Impressão do cabeçalho do relatório
            ImprimeCabecalhoXLS2014()
        End If

        ' The total row always starts in column 1, so every IIf style test in it selects full
        ' borders.
        glfColuna = 1
        ' The revenue total is written only when glfReceitaDespesaXLS is 3. The expense half later
        ' sets 4, which gates its own total.
        If glfReceitaDespesaXLS = 3 Then

            SULibrary.modSUEXCEL.supXLSImprimeCelula("TOTAL", glfLinhaXLS, 1, "E", 6, XL_ESTILO.xlsEstiloTodasBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
            SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

            ' Total amounts come from the class-level intra fields, not from the per-record values
            ' above. This method reads them but never adds to them, so they must hold the section
            ' totals before the call.
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlPrevisaoIntraIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlPrevisaoIntraAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlArrecadadoIntraBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

            ' Same guarded ratios as on the lines, here built from the total fields. A zero yearly
            ' forecast prints 0.
            glfPercen = 0
            If glfVlPrevisaoIntraAno <> 0.0 Then
                glfPercen = (glfVlArrecadadoIntraBim / glfVlPrevisaoIntraAno) * 100
            End If

            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)

            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlArrecadadoIntraAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

            glfPercen = 0
            If glfVlPrevisaoIntraAno <> 0.0 Then
                glfPercen = (glfVlArrecadadoIntraAno / glfVlPrevisaoIntraAno) * 100
            End If

            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)

            ' The balance for the total is computed inline: yearly forecast minus collected,
            ' scaled by glfValor.
            SULibrary.modSUEXCEL.supXLSImprimeCelula((glfVlPrevisaoIntraAno - glfVlArrecadadoIntraAno) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

            ' The total gets an outer bottom border plus the full grid across columns 1 to 10,
            ' closing the revenue block.
            SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 10, XL_BORDAEXTERNA.xlsBordaExternaEspInf, -4138, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)

            ' Skips two rows, leaving one blank line between the revenue total and whatever
            ' follows.
            SULibrary.modSUEXCEL.supXLSPulaLinha(2, glfLinhaXLS)

        End If

        '******************************************
        'DESPESA

        SULibrary.modSULIB.glbSQL = "SELECT dbo.funRetornaNivel(nd.cdNaturezaDespesa,1) AS Nivel1,"
        ' Expense levels stop at two. Nivel1 and Nivel2 come from the expense nature code, and the
        ' loop merges and prints records on that pair.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " dbo.funRetornaNivel(nd.cdNaturezaDespesa,2) AS Nivel2,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " nd.dsNaturezaDespesa AS dsCatEconomica,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END)                                    AS vlOrcadoInicial,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(CASE"
        ' Additional credits are special plus extraordinary plus supplementary minus reductions,
        ' and vlOrcadoAno adds them to the budgeted value. Example: 1000 budgeted, 300
        ' supplementary and 100 reduced give vlCredAdic 200 and vlOrcadoAno 1200.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlCreditoEspecial + vlCreditoExtraordinario + vlCreditoSuplementar - vlReducaoOrcamentaria )"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END)                                    AS vlCredAdic,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlOrcado "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                                               + vlCreditoEspecial + vlCreditoExtraordinario + vlCreditoSuplementar - vlReducaoOrcamentaria )"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END)                                    AS vlOrcadoAno,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(CASE"
        ' Committed amounts are taken net of annulments (gross minus vlAnulado), both for the
        ' bimester range and for the year to date.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN ( vlEmpenhadoBruto - vlAnulado)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END)                                    AS vlEmpenhadoBim,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoBruto - vlAnulado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END)                                    AS vlEmpenhadoAno,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlLiquidado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END)                                    AS vlLiquidadoBim,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "        ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END)                                    AS vlLiquidadoAno"
        ' vlNaoProcessado is added only when the period ends in month 12, as committed minus
        ' liquidated minus annulled. Example: 1000 committed, 700 liquidated and 50 annulled give
        ' 250. Each UNION part adds or omits this column under the same test, so the three select
        ' lists keep the same width.
        If Val(glfDtMesFinal) = 12 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", SUM(CASE"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN (vlEmpenhadoBruto - (vlLiquidado + vlAnulado))"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         ELSE 0"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      END) AS vlNaoProcessado"
        End If
        ' Every UNION part ends with a vlDespesasPagas column, which keeps the three select lists
        ' the same width and order.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ,SUM(CASE WHEN vlRetencaoMenosEstorno = 0 AND MONTH(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           THEN vlPagoMenosEstorno ELSE vlRetencaoMenosEstorno END) AS vlDespesasPagas "

        ' The joins are written in the WHERE list, as in the revenue query. Balances link to
        ' expense accounts, accounts link to their hierarchy nodes, and nodes link to their
        ' natures and level numbers.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM   Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & glbPrefixoPPA & "ppa.dbo.ppahierarquiaNaturezadespesa HN,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DATAVIEW_NATUREZA_DESPESA nd,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesaNivel NV"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND hn.idNaturezaDespesa = despesa.idNaturezaDespesa"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND nd.idNaturezaDespesa = hn.idNaturezaDespesapai"
        ' cdCategoriaNivel3 = 91 limits this part to expense accounts whose third category level
        ' is 91.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND DESPESA.cdCategoriaNivel3 = 91"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND ND.idNaturezaDespesaNivel = NV.idNaturezaDespesaNivel"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND NV.nrNivel <= 2"
        ' This month bound already limits every record in this part to months up to glfDtMesFinal.
        ' The CASE tests on the same bound therefore matter only to separate the bimester range.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND MONTH(dtMovimento) <= " & CStr(glfDtMesFinal)
        ' Same unit rule as for revenue: 9999 keeps every unit, and any other value filters on
        ' that one.
        If Val(glfCdUG) <> 9999 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & CStr(Val(glfCdUG))
        End If

        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " GROUP  BY dbo.funRetornaNivel(nd.cdNaturezaDespesa,1),"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           dbo.funRetornaNivel(nd.cdNaturezaDespesa,2),"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "           nd.dsNaturezaDespesa"
        ' Drops level pairs whose period sums are all zero, so they print no expense line.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " HAVING SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "            END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OR SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlOrcado "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                                                   + vlCreditoEspecial + vlCreditoExtraordinario + vlCreditoSuplementar - vlReducaoOrcamentaria )"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "            END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OR SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               WHEN MONTH(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN ( vlEmpenhadoBruto - vlAnulado)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "            END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OR SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoBruto - vlAnulado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "            END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OR SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               WHEN MONTH(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlLiquidado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "            END) <> 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OR SUM(CASE"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidado"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "               ELSE 0"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "            END) <> 0"
        ' The extra HAVING test for the unprocessed amount is added under the same year-end
        ' condition that added the column.
        If Val(glfDtMesFinal) = 12 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " OR SUM(CASE"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         WHEN month(MONTH(dtMovimento)) <= " & CStr(glfDtMesFinal) & " THEN (vlEmpenhadoBruto - (vlLiquidado + vlAnulado))"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         ELSE 0"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      END) <> 0"
        End If

        ' The second UNION part reads RelLRFBalancoOrcamentario and returns category-level rows.
        ' Its filters force Nivel2 to 0, so each level-1 category 3 or 4 yields one row with the
        ' same column order as the first part.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " UNION SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1, QueryCatEconomica.cdCategoriaNivel2 AS Nivel2, dsCatEconomica, "
        ' Amounts are picked by the year of glbDtMovimento and by month. vlInicial is taken only
        ' from month 1 and vlAtualizado only from month glfDtMesFinal. Example: with final month
        ' 6, vlOrcadoAno is the vlAtualizado stored for month 6, not a sum over months.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
        ' vlCredAdic is derived here as the updated value at the final month minus vlInicial
        ' summed over the whole year. Example: 1200 updated and 1000 initial give 200.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ", vlInicial,0)) AS vlCredAdic, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlLiquidadoAno "
        If Val(glfDtMesFinal) = 12 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

        ' When every unit is selected (9999) or glfInstituicao is 2, QueryEntidadeLRF is left out
        ' of FROM and out of both filters that use it; otherwise it links entities to the chosen
        ' unit. The three matching If blocks must agree, or the query lists a table it never joins
        ' or joins one it never lists.
        If Val(glfCdUG) = 9999 Or glfInstituicao = 2 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
        End If

        ' The first digit of cdCategoriaEconomica is matched to the level-1 category. For example,
        ' Val(Mid(...,1,1)) turns a code starting with 3 into 3.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = 0 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "

        If Val(glfCdUG) = 9999 Or glfInstituicao = 2 Then
            'nada
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = 0 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel1 BETWEEN 3 AND 4 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 91"
        If Val(glfCdUG) = 9999 Or glfInstituicao = 2 Then
            'nada
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & CStr(Val(glfCdUG))
        End If
        ' Only entities coded below 100 contribute to this part.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, dsCatEconomica "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " HAVING SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlEmpenhado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlRealizado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) <> 0 "
        If Val(glfDtMesFinal) = 12 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " OR SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) <> 0 "
        End If

        ' The third UNION part repeats the second but also matches the second digit of
        ' cdCategoriaEconomica. This gives group rows with Nivel2 greater than 0 beneath each
        ' category.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " UNION SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1, QueryCatEconomica.cdCategoriaNivel2 AS Nivel2, dsCatEconomica, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ", vlInicial,0)) AS vlCredAdic, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlLiquidadoAno "
        If Val(glfDtMesFinal) = 12 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

        If Val(glfCdUG) = 9999 Or glfInstituicao = 2 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
        End If

        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
        ' Example: a cdCategoriaEconomica beginning 31 matches Nivel1 3 and Nivel2 1.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "

        If Val(glfCdUG) = 9999 Or glfInstituicao = 2 Then
            'nada
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 > 0 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 0 AND QueryCatEconomica.cdCategoriaNivel1 BETWEEN 3 AND 4 "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 91"

        If Val(glfCdUG) = 9999 Or glfInstituicao = 2 Then
            'nada
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & CStr(Val(glfCdUG))
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, dsCatEconomica "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " HAVING SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlEmpenhado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlRealizado,0),0)) <> 0 OR "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) <> 0 "
        If Val(glfDtMesFinal) = 12 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " OR SUM(IIF(dtAno = " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) <> 0 "
        End If

        ' The ORDER BY applies to the whole UNION. Sorting on Nivel1 and Nivel2 puts a category
        ' row, with Nivel2 0, ahead of its groups and keeps equal pairs from the three parts next
        ' to each other, which the control break in the loop depends on.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY Nivel1,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          Nivel2,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          dsCatEconomica"

        ' If the expense recordset cannot be opened, the method leaves before writing any expense
        ' header or line.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, SULibrary.modSUSQL.glbPlataforma, snpDespesaIntra) Then Exit Sub

        ' Group key for the expense loop, compared against each following record to find where a
        ' printed line ends.
        Dim glfNivel As Decimal

        If Not snpDespesaIntra.EOF Then

            ' Nivel1 and Nivel2 are joined as text and converted to Decimal, so levels 3 and 1
            ' give the key 31 and levels 4 and 0 give 40.
            glfNivel = snpDespesaIntra("Nivel1").Value & snpDespesaIntra("Nivel2").Value
            ' Setting 4 here, and only when at least one expense row exists, is what lets the
            ' expense total after the loop print.
            glfReceitaDespesaXLS = 4

            ' A cursor still at row 9 means nothing was written from there, so the report header
            ' is printed before the expense header.
            If glfLinhaXLS = 9 Then
                ' Impressão do cabeçalho do relatório
                ImprimeCabecalhoXLS2014()
            End If

            glfColuna = 1
            ' The header layout depends on the final month. Before month 12 it has three rows and
            ' twelve columns, ending with % (j/f) and SALDO (f-j). At month 12 it has five rows
            ' and thirteen columns: NÃO PROCESSADOS (k) is added and % and SALDO move to columns
            ' 12 and 13.
            If Val(glfDtMesFinal) < 12 Then
                SULibrary.modSUEXCEL.supXLSImprimeCelula("DESPESAS INTRA-ORÇAMENTÁRIAS", glfLinhaXLS, 1, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                ' The caption is merged down three rows and across columns 1 to 3, so it sits
                ' beside the whole header block.
                SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3, 0, False)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("CRÉDITOS", glfLinhaXLS, 5, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 7, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8, 0, False)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 9, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 11, 0, False)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("SALDO", glfLinhaXLS, 12, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("ADICIONAIS", glfLinhaXLS, 5, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 6, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                ' Underlines the empenhadas and liquidadas group captions on the first header row.
                ' The cursor has already moved, hence the - 1.
                SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.xlsBordaInferior, -4138, 0, XL_BORDAINTERNA.xlsSemBordas, 0, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 7, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 9, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("%", glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(f)=(d+e)", glfLinhaXLS, 6, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(g)", glfLinhaXLS, 7, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(h)", glfLinhaXLS, 8, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(i)", glfLinhaXLS, 9, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(j)", glfLinhaXLS, 10, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(j/f)", glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(f-j)", glfLinhaXLS, 12, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                ' After three header rows the cursor is three rows past the start, so the range
                ' from glfLinhaXLS - 3 to - 1 outlines exactly the header block.
                SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 12, XL_BORDAEXTERNA.xlsBordaExternaEspInf, -4138, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)
            ElseIf Val(glfDtMesFinal) = 12 Then
                ' The year-end layout starts with a row that carries only the DESPESAS EXECUTADAS
                ' caption, merged over columns 9 to 12.
                SULibrary.modSUEXCEL.supXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 9, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 12, 0, False)

                SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, 12, XL_BORDAEXTERNA.xlsBordaInferior, -4138, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)
                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("DESPESAS INTRA-ORÇAMENTÁRIAS", glfLinhaXLS, 1, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                ' Merged from the row above down three more rows, so the caption spans every
                ' header row on columns 1 to 3.
                SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS + 3, 3, 0, False)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("CRÉDITOS", glfLinhaXLS, 5, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 7, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                ' The empenhadas caption is merged with the row above across columns 7 and 8,
                ' matching its two sub-columns below.
                SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS - 1, 7, glfLinhaXLS, 8, 0, False)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 9, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10, 0, False)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("INSCRITAS EM", glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("SALDO", glfLinhaXLS, 13, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 10, XL_BORDAEXTERNA.xlsBordaInferior, -4138, 0, XL_BORDAINTERNA.xlsSemBordas, 0, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)

                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("ADICIONAIS", glfLinhaXLS, 5, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 6, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("RESTOS A PAGAR", glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlsSemBordas, 0, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)

                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 7, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 9, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("NÃO PROCESSADOS", glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "C", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("%", glfLinhaXLS, 12, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                SULibrary.modSUEXCEL.supXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(f)=(d+e)", glfLinhaXLS, 6, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(g)", glfLinhaXLS, 7, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(h)", glfLinhaXLS, 8, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(i)", glfLinhaXLS, 9, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(j)", glfLinhaXLS, 10, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(k)", glfLinhaXLS, 11, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("((j+k)/f)", glfLinhaXLS, 12, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula("(f-(j+k))", glfLinhaXLS, 13, "C", 6, XL_ESTILO.xlsEstiloSemBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)

                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                ' This layout has five header rows, so the outline starts at glfLinhaXLS - 5 and
                ' covers thirteen columns.
                SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 5, 1, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlsBordaExternaEspInf, -4138, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)
            End If

        End If

        ' The first expense group always starts in column 1. Later groups take their column from
        ' Nivel2 when the key changes.
        glfColuna = 1

        ' The running sums are zeroed before the loop and again at every key change. They are
        ' class-level fields, so their last values remain after the method returns.
        glfVlOrcadoIni = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0
        glfVlCalculo = 0
        glfPercen = 0

        ' Control-break loop: each record is added into the running sums, and a line is printed
        ' only when the next record has a different Nivel1/Nivel2 key or no next record exists.
        Do While Not snpDespesaIntra.EOF

            ' A cancel jumps to finalImpressao and skips the unprinted group and the expense
            ' total.
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then GoTo finalImpressao

            ' Same three-rows-ahead page test as in the revenue loop; a break reprints the page
            ' header.
            glfLinhaAtualXLS = Int(glfLinhaXLS / SULibrary.modSUEXCEL.glbnrLinhasPorPagina)
            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / SULibrary.modSUEXCEL.glbnrLinhasPorPagina)

            If CShort(glfLinhaProxXLS - glfLinhaAtualXLS) Then
                SULibrary.modSUEXCEL.supXLSNovaPagina(glfLinhaXLS)
                ' Cabeçalho da nova página
                ImprimeCabecalhoXLS2014()
            End If

            ' The description is written for every record, but the cursor moves only at a key
            ' change. Records sharing a key therefore write to the same cell, and the description
            ' of the last one remains.
            SULibrary.modSUEXCEL.supXLSImprimeCelula(snpDespesaIntra("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
            SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, glfColuna, glfLinhaXLS, 3, 0, False)

            ' Adds the current record into the group sums, counting Null as 0.
            glfVlOrcadoIni += If(IsNull(snpDespesaIntra("vlOrcadoInicial").Value), 0, snpDespesaIntra("vlOrcadoInicial").Value)
            ' After the add, the value returned by funRetornaValorCorrecao for this level pair is
            ' subtracted from the initial budget, once for each record in the group.
            glfVlOrcadoIni -= funRetornaValorCorrecao(snpDespesaIntra("Nivel1").Value, snpDespesaIntra("Nivel2").Value, 0, True)
            glfVlCredAdic += If(IsNull(snpDespesaIntra("vlCredAdic").Value), 0, snpDespesaIntra("vlCredAdic").Value)
            glfVlOrcadoAno += If(IsNull(snpDespesaIntra("VlOrcadoAno").Value), 0, snpDespesaIntra("VlOrcadoAno").Value)
            glfVlEmpenhadoBim += If(IsNull(snpDespesaIntra("vlEmpenhadoBim").Value), 0, snpDespesaIntra("vlEmpenhadoBim").Value)
            glfVlEmpenhadoAno += If(IsNull(snpDespesaIntra("vlEmpenhadoAno").Value), 0, snpDespesaIntra("vlEmpenhadoAno").Value)
            glfVlLiquidadoBim += If(IsNull(snpDespesaIntra("vlLiquidadoBim").Value), 0, snpDespesaIntra("vlLiquidadoBim").Value)
            glfVlLiquidadoAno += If(IsNull(snpDespesaIntra("vlLiquidadoAno").Value), 0, snpDespesaIntra("vlLiquidadoAno").Value)
            ' vlNaoProcessado exists in the result only when the final month is 12, so it is read
            ' only under that same test.
            If Val(glfDtMesFinal) = 12 Then
                glfVlNaoProcessado += If(IsNull(snpDespesaIntra("vlNaoProcessado").Value), 0, snpDespesaIntra("vlNaoProcessado").Value)
            End If

            ' MoveNext comes before any printing so that the next record's key can be compared
            ' with the group just summed.
            snpDespesaIntra.MoveNext()

            If Not snpDespesaIntra.EOF Then
                ' On a key change, the finished group is printed on the current row. The sums are
                ' then reset, and the key and indent column are taken from the record just moved
                ' to.
                If glfNivel <> (snpDespesaIntra("Nivel1").Value & snpDespesaIntra("Nivel2").Value) Then

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

                    ' Before month 12, % is liquidated over the updated budget and SALDO is budget
                    ' minus liquidated. Example: 480 liquidated of 1200 gives 40 and 720.
                    If Val(glfDtMesFinal) < 12 Then
                        glfPercen = 0
                        If glfVlOrcadoAno <> 0 Then
                            glfPercen = (glfVlLiquidadoAno / glfVlOrcadoAno) * 100
                        End If
                        SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)

                        glfVlCalculo = (glfVlOrcadoAno - glfVlLiquidadoAno)
                        SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                    Else
                        ' At month 12 the unprocessed amount is added to the liquidated amount.
                        ' Example: (700 + 250) / 1200 gives about 79.17, and the balance is 1200 -
                        ' 950 = 250.
                        SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

                        glfPercen = 0
                        If glfVlOrcadoAno <> 0 Then
                            glfPercen = (((glfVlLiquidadoAno + glfVlNaoProcessado) / glfVlOrcadoAno)) * 100
                        End If
                        SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)

                        glfVlCalculo = (glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado))
                        SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

                    End If
                    SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                    ' The grid width follows the layout: 13 columns at month 12 and 12 otherwise,
                    ' matching the header drawn earlier.
                    SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), XL_BORDAEXTERNA.xlsSemBordas, 0, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)

                    glfVlOrcadoIni = 0
                    glfVlCredAdic = 0
                    glfVlOrcadoAno = 0
                    glfVlEmpenhadoBim = 0
                    glfVlEmpenhadoAno = 0
                    glfVlLiquidadoBim = 0
                    glfVlLiquidadoAno = 0
                    glfVlNaoProcessado = 0
                    glfVlCalculo = 0
                    glfPercen = 0

                    ' Takes the new group's key and indent. Nivel2 0 marks a category line in
                    ' column 1; any other value marks a group line in column 2.
                    glfNivel = snpDespesaIntra("Nivel1").Value & snpDespesaIntra("Nivel2").Value
                    If snpDespesaIntra("Nivel2").Value = 0 Then
                        glfColuna = 1
                    Else
                        glfColuna = 2
                    End If
                End If

            Else

                ' With no next record, the last group is printed with the same cells and formulas
                ' as on a key change, so the final line is not lost.
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

                If Val(glfDtMesFinal) < 12 Then
                    glfPercen = 0
                    If glfVlOrcadoAno <> 0 Then
                        glfPercen = (glfVlLiquidadoAno / glfVlOrcadoAno) * 100
                    End If
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)
                    glfVlCalculo = (glfVlOrcadoAno - glfVlLiquidadoAno)
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
                Else
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

                    glfPercen = 0
                    If glfVlOrcadoAno <> 0 Then
                        glfPercen = (((glfVlLiquidadoAno + glfVlNaoProcessado) / glfVlOrcadoAno)) * 100
                    End If
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)

                    glfVlCalculo = (glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado))
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

                End If
                SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)

                SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), XL_BORDAEXTERNA.xlsSemBordas, 0, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)

            End If
        Loop

        ' The expense total prints only when the expense query returned at least one row, because
        ' that is when glfReceitaDespesaXLS became 4.
        If glfReceitaDespesaXLS = 4 Then

            SULibrary.modSUEXCEL.supXLSImprimeCelula("TOTAL", glfLinhaXLS, 1, "E", 6, XL_ESTILO.xlsEstiloTodasBordas, "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", XL_FORMATO.xlsFormatoGeral, "", False, 0)
            SULibrary.modSUEXCEL.supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

            ' The totals come from class-level intra fields that this method reads but does not
            ' fill.
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlOrcadoIntraIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCredAdicIntra / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlOrcadoAnoIntra / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlEmpenhadoIntraBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlEmpenhadoIntraAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlLiquidadoIntraBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlLiquidadoIntraAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            ' Same month-12 split as on the lines, applied to the totals. Each ratio is guarded
            ' against a zero updated budget.
            If Val(glfDtMesFinal) < 12 Then
                glfPercen = 0
                If glfVlOrcadoAnoIntra <> 0 Then
                    glfPercen = (glfVlLiquidadoIntraAno / glfVlOrcadoAnoIntra) * 100
                End If
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)
                glfVlCalculo = (glfVlOrcadoAnoIntra - glfVlLiquidadoIntraAno)
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)
            Else
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlNaoProcessadoIntra / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

                glfPercen = 0
                If glfVlOrcadoAnoIntra <> 0 Then
                    glfPercen = (((glfVlLiquidadoIntraAno + glfVlNaoProcessadoIntra) / glfVlOrcadoAnoIntra)) * 100
                End If
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", 3, "", False, 0)

                glfVlCalculo = (glfVlOrcadoAnoIntra - (glfVlLiquidadoIntraAno + glfVlNaoProcessadoIntra))
                SULibrary.modSUEXCEL.supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlsEstiloTodasBordas, XL_ESTILO.xlsEstiloSemBordas), "", enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto, "", glfMascaraXLS, "", False, 0)

            End If
            ' After moving the cursor, the total row gets a bottom outer border and the full grid
            ' across 12 or 13 columns.
            SULibrary.modSUEXCEL.supXLSPulaLinha(1, glfLinhaXLS)
            SULibrary.modSUEXCEL.supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), XL_BORDAEXTERNA.xlsBordaExternaEspInf, -4138, 0, XL_BORDAINTERNA.xlsBordaGradeToda, -4138, 0, enuIndiceCores.xlsCorPreto, enuIndiceCores.xlsCorPreto)
        End If

' Reached after both sections finish or on a cancel. snpReceitaIntra is always open by this point,
' while snpDespesaIntra is Nothing after a cancel inside the revenue loop.
finalImpressao:
        snpReceitaIntra.Close()
        If snpDespesaIntra IsNot Nothing Then snpDespesaIntra.Close()

    End Sub

End Class
