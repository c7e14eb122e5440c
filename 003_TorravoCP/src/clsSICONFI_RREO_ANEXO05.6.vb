' Builds the pension block of the consolidated-debt spreadsheet. It queries cumulative
' credit-minus-debit balances for the pension management units in glfUGRPPS, prints the gross debt
' and its group rows, then works out deductions, net debt and net fiscal debt and prints each of
' them. TrataRPPS runs several queries in sequence and shares their results through class-level
' fields. The first recordset, snfDividaConsolidada, is scanned three times and rewound between
' scans, while the cash, investment and recognized-liability totals come from further queries.
' Every amount is kept in three cumulative columns: previous-year balance, up to the previous
' bimester and up to the current bimester. Each print step advances glfLinhaXLS, so the order of
' the print calls fixes the row layout.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO05
    Private Sub TrataRPPS()
        ' Running totals for the investment accounts (subject group 2) read at the investment
        ' step. As procedure locals they start at zero on every call, and they are added into the
        ' deduction.
        Dim wSaldoAnoAnterior As Decimal
        Dim wBimestreAnterior As Decimal
        Dim wSaldoNoBimestre As Decimal
        ' Running totals for recognized liabilities, built from idTipo 4 mappings plus monthly
        ' values kept in RelLRFDividaConsol. They are subtracted from the net debt to give line
        ' XI.
        Dim wTotalSaldoAnoAnterior As Decimal
        Dim wTotalBimestreAnterior As Decimal
        Dim wTotalSaldoNoBimestre As Decimal

        '*---------------*
        '| Previdencia   |
        '*---------------*

        glfDividaAnoAnterior = 0
        ' These four fields carry the pension debt through the whole procedure. The total row adds
        ' into them, then deductions and recognized liabilities are subtracted, so they must start
        ' at zero here or figures from an earlier call would remain in them.
        glfDividaAteBimestreAnterior = 0
        glfDividaAteNoBimestre = 0
        glfDividaNoBimestre = 0
        '--------------------------------------------------------------------------------------------------------------
        '| Inicializa variaveis somas
        '--------------------------------------------------------------------------------------------------------------

        glbSQL = "SELECT 0 as idTipo,"
        ' The first SELECT yields a single total row with idTipo 0 and idNivel 0, so the ORDER BY
        ' puts it ahead of the group rows. It sums only accounts mapped to idTipo 1 for idPoder 9
        ' within the pension units.
        glbSQL = glbSQL & "  0 as idNivel,"
        ' When glfGeracaoRelatorio is false, the label column carries a numeric code instead of
        ' text. Every label below follows the same switch, giving codes 10, 20, 998 and 999 here
        ' and 30 to 80 for the printed rows later.
        glbSQL = glbSQL & "      " & If(glfGeracaoRelatorio, funSQLAjustaString("DÍVIDA CONSOLIDADA PREVIDENCIÁRIA(VII)"), 0) & " as dsGrupoDivida,"
        glbSQL = glbSQL & "      COALESCE(Sum (CASE"
        ' Rows with month 0 form the SaldoAnoAnterior column. COALESCE turns an empty sum into 0,
        ' so the printing code can divide the value without a null check.
        glbSQL = glbSQL & "             WHEN dtMesMovimento = 0 THEN vlCredito - vlDebito"
        glbSQL = glbSQL & "             ELSE 0"
        glbSQL = glbSQL & "           END),0) AS SaldoAnoAnterior,"
        ' Sums are cumulative from month 0, not per period. For example, initial month 5 and final
        ' month 6 give BimestreAnterior over months 0 to 4 and NoBimestre over months 0 to 6. With
        ' initial month 1 no earlier month exists, so a literal 0 is emitted.
        If Val(glfDtMesInicial) = 1 Then
            glbSQL = glbSQL & "0 as BimestreAnterior, "
        Else
            glbSQL = glbSQL & " COALESCE(SUM(CASE"
            glbSQL = glbSQL & "                 WHEN dtMesMovimento < " & Val(glfDtMesInicial) & " THEN vlCredito - vlDebito"
            glbSQL = glbSQL & "                 ELSE 0"
            glbSQL = glbSQL & "              END),0) as BimestreAnterior, "
        End If
        ' With Audesp in use and a December end, months 13 and 14 are also included in the closing
        ' column. The same test is repeated for every month filter below.
        If glbUsaAudesp AndAlso Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & " COALESCE(SUM(CASE"
            glbSQL = glbSQL & "                 WHEN dtMesMovimento <= 14 THEN vlCredito - vlDebito"
            glbSQL = glbSQL & "                 ELSE 0"
            glbSQL = glbSQL & "              END),0) as NoBimestre "
        Else
            glbSQL = glbSQL & " COALESCE(SUM(CASE"
            glbSQL = glbSQL & "                 WHEN dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN vlCredito - vlDebito"
            glbSQL = glbSQL & "                 ELSE 0"
            glbSQL = glbSQL & "              END),0) as NoBimestre "
        End If
        glbSQL = glbSQL & " FROM SaldoContaContabil"
        ' The INNER JOIN keeps only balances of accounts mapped in RelLRFDividaConsol. Because
        ' this SELECT has no GROUP BY, it still returns one row, of zeros through COALESCE, when
        ' nothing matches.
        glbSQL = glbSQL & " INNER JOIN RelLRFDividaConsol ON RelLRFDividaConsol.cdContaContabil = SaldoContaContabil.cdContaContabil"
        glbSQL = glbSQL & " WHERE idPoder = 9"
        ' glfUGRPPS is spliced in as a ready-made list inside IN (...), so it must hold at least
        ' one unit code for the SQL to be valid.
        glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN (" & glfUGRPPS & ") "
        glbSQL = glbSQL & " AND idTipo = 1"
        glbSQL = glbSQL & " AND relLRFDividaConsol.cdContaContabil > 0 "
        If glbUsaAudesp AndAlso Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & " AND dtMesMovimento <= 14"
        Else
            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
        End If
        ' UNION stacks the total row on the four fixed group rows, so both SELECTs must list the
        ' same columns in the same order.
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " SELECT DividaConsolidada.idTipo,"
        glbSQL = glbSQL & "        DividaConsolidada.idNivel,"
        glbSQL = glbSQL & "        DividaConsolidada.dsGrupoDivida,"
        glbSQL = glbSQL & "        COALESCE(Sum (CASE"
        glbSQL = glbSQL & "                         WHEN dtMesMovimento = 0 THEN vlCredito - vlDebito"
        glbSQL = glbSQL & "                         ELSE 0"
        glbSQL = glbSQL & "                      END), 0) AS SaldoAnoAnterior,"
        If Val(glfDtMesInicial) = 1 Then
            glbSQL = glbSQL & "0 as BimestreAnterior, "
        Else
            glbSQL = glbSQL & " COALESCE(SUM(CASE"
            glbSQL = glbSQL & "                 WHEN dtMesMovimento < " & Val(glfDtMesInicial) & " THEN vlCredito - vlDebito"
            glbSQL = glbSQL & "                 ELSE 0"
            glbSQL = glbSQL & "              END),0) as BimestreAnterior, "
        End If
        If glbUsaAudesp AndAlso Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & " COALESCE(SUM(CASE"
            glbSQL = glbSQL & "                 WHEN dtMesMovimento <= 14 THEN vlCredito - vlDebito"
            glbSQL = glbSQL & "                 ELSE 0"
            glbSQL = glbSQL & "              END),0) as NoBimestre "
        Else
            glbSQL = glbSQL & " COALESCE(SUM(CASE"
            glbSQL = glbSQL & "                 WHEN dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN vlCredito - vlDebito"
            glbSQL = glbSQL & "                 ELSE 0"
            glbSQL = glbSQL & "              END),0) as NoBimestre "
        End If
        ' This derived table lists the four groups that always appear: idTipo 1 with levels 1 and
        ' 2, and idTipo 2 with levels 1 and 2. Building it inline means each group row is returned
        ' even when no account is mapped to it or no balance exists.
        glbSQL = glbSQL & " FROM   (SELECT 1                  AS idtipo,"
        glbSQL = glbSQL & "                1                  AS idnivel,"
        glbSQL = glbSQL & "               " & If(glfGeracaoRelatorio, funSQLAjustaString("Passivo Atuarial"), 10) & " AS dsGrupoDivida"
        glbSQL = glbSQL & "         UNION"
        glbSQL = glbSQL & "         SELECT 1                AS idTipo,"
        glbSQL = glbSQL & "                2                AS idNivel,"
        glbSQL = glbSQL & "               " & If(glfGeracaoRelatorio, funSQLAjustaString("Demais Dívidas"), 20) & " AS dsGrupoDivida"
        glbSQL = glbSQL & "         UNION"
        glbSQL = glbSQL & "         SELECT 2                AS idTipo,"
        glbSQL = glbSQL & "                1                AS idNivel,"
        glbSQL = glbSQL & "               " & If(glfGeracaoRelatorio, funSQLAjustaString("Haveres Financeiros"), 998) & " AS dsGrupoDivida"
        glbSQL = glbSQL & "         UNION"
        glbSQL = glbSQL & "         SELECT 2                AS idTipo,"
        glbSQL = glbSQL & "                2                AS idNivel,"
        glbSQL = glbSQL & "               " & If(glfGeracaoRelatorio, funSQLAjustaString("Outras Disponibilidades Financeiras"), 999) & " AS dsGrupoDivida       ) DividaConsolidada"
        ' The LEFT JOINs keep the fixed group rows. The mapping is matched on idTipo and idNivel
        ' for idPoder 9, and a group with no matching balance gets zeros through COALESCE.
        glbSQL = glbSQL & " LEFT JOIN RelLRFDividaConsol"
        glbSQL = glbSQL & "           ON ( RelLRFDividaConsol.idtipo = DividaConsolidada.idtipo"
        glbSQL = glbSQL & "                AND RelLRFDividaConsol.idNivel = DividaConsolidada.idnivel"
        glbSQL = glbSQL & "                AND relLRFDividaConsol.cdContaContabil > 0"
        glbSQL = glbSQL & "                AND idPoder = 9)"
        glbSQL = glbSQL & " LEFT JOIN SaldoContaContabil"
        glbSQL = glbSQL & "           ON RelLRFDividaConsol.cdContaContabil = SaldoContaContabil.cdContaContabil"
        glbSQL = glbSQL & "              AND SaldoContaContabil.cdUnidadeGestora IN (" & glfUGRPPS & ") "
        ' The month limit sits in the ON clause rather than in a WHERE, so filtering out later
        ' months does not drop the group row kept by the LEFT JOIN.
        If glbUsaAudesp AndAlso Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & " AND dtMesMovimento <= 14"
        Else
            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
        End If
        ' Grouping by the three derived columns gives one row per group. Ordering by idTipo then
        ' idNivel yields 0/0, 1/1, 1/2, 2/1 and 2/2, which lets the printing loop print the total
        ' before its groups.
        glbSQL = glbSQL & " GROUP  BY DividaConsolidada.idTipo,"
        glbSQL = glbSQL & "        DividaConsolidada.idNivel,"
        glbSQL = glbSQL & "       DividaConsolidada.dsGrupoDivida"
        glbSQL = glbSQL & " ORDER  BY idTipo,"
        glbSQL = glbSQL & "           idNivel"
        ' The recordset is kept in snfDividaConsolidada for the later scans. If it cannot be
        ' opened, nothing in this block is printed and the debt fields stay at zero.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, snfDividaConsolidada) Then
            '--------------------------------------------------------------------------------------------------------------
            '| Inicio
            '--------------------------------------------------------------------------------------------------------------
            glfQuadroXLS = 4

            ' The first scan prints only the total and idTipo 1 rows. The idTipo 2 rows are
            ' skipped here and read in the later scans for the deductions.
            Do While Not snfDividaConsolidada.EOF
                If snfDividaConsolidada!idTipo.Value = 0 Or snfDividaConsolidada!idTipo.Value = 1 Then
                    ' Only the total row feeds the debt accumulators, so the idTipo 1 rows are
                    ' printed as a breakdown but not added a second time.
                    If snfDividaConsolidada!idTipo.Value = 0 Then
                        glfDividaAnoAnterior += If(IsNull(snfDividaConsolidada!SaldoAnoAnterior.Value), 0, snfDividaConsolidada!SaldoAnoAnterior.Value)
                        glfDividaAteBimestreAnterior += If(IsNull(snfDividaConsolidada!BimestreAnterior.Value), 0, snfDividaConsolidada!BimestreAnterior.Value)
                        ' In the first bimester, the 'up to previous bimester' figure is the
                        ' previous-year balance itself. The same override follows each
                        ' accumulation and subtraction below, keeping those two columns equal when
                        ' glfBimestre is 1.
                        If glfBimestre = 1 Then
                            glfDividaAteBimestreAnterior = glfDividaAnoAnterior
                        End If

                        glfDividaAteNoBimestre += If(IsNull(snfDividaConsolidada!NoBimestre.Value), 0, snfDividaConsolidada!NoBimestre.Value)
                        ' The section header is printed once, on reaching the total row. That row
                        ' comes first by the ORDER BY, so the header appears above all values.
                        ImprimeCabecalhoPrevidencia()
                    End If
                    ' The label column sets the indentation: the total row starts in column 2 and
                    ' the group rows in column 3.
                    Dim bPula As Short
                    If snfDividaConsolidada!idTipo.Value = 0 Then
                        bPula = 2
                    Else
                        bPula = 3
                    End If

                    subXLSImprimeCelula(snfDividaConsolidada!dsGrupoDivida.Value, glfLinhaXLS, bPula, "E", glfFonteXLS)
                    ' Amounts are divided by glfMilhares and printed in columns 5, 6 and 7, for
                    ' previous year, previous bimester and current bimester.
                    subXLSImprimeCelula(snfDividaConsolidada!SaldoAnoAnterior.Value / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    ' With initial month 1 the query returns 0 for BimestreAnterior, so column 6
                    ' shows the previous-year balance instead.
                    If Val(glfDtMesInicial) = 1 Then
                        subXLSImprimeCelula(snfDividaConsolidada!SaldoAnoAnterior.Value / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    Else
                        subXLSImprimeCelula(snfDividaConsolidada!BimestreAnterior.Value / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    End If
                    subXLSImprimeCelula(snfDividaConsolidada!NoBimestre.Value / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    ' glfLinhaXLS is advanced before the borders are drawn, so the border call
                    ' uses glfLinhaXLS - 1, the row just written, across columns 4 to 7.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7)
                End If
                snfDividaConsolidada.MoveNext()
            Loop

            ' Rewinding lets the same recordset be scanned again for the cash and financial-asset
            ' groups. MoveFirst is called only when RecordCount is nonzero.
            If snfDividaConsolidada.RecordCount Then snfDividaConsolidada.MoveFirst()

            ' Movement within the period is the cumulative closing figure minus the cumulative
            ' figure up to the previous bimester. For example, 1,500 - 1,200 = 300.
            glfDividaNoBimestre = glfDividaAteNoBimestre - glfDividaAteBimestreAnterior

            '--------------------------------------------------------------------------------------------------------------
            '| Deducoes
            '--------------------------------------------------------------------------------------------------------------
            glbSQL = "SELECT SUM(iif(dtMesMovimento = 0, vlDebito - vlCredito,0)) as SaldoAnoAnterior, "
            ' The cash query sums debit minus credit, the opposite sign of the debt query, and
            ' builds the same three cumulative columns.
            If Val(glfDtMesInicial) = 1 Then
                glbSQL = glbSQL & " 0 as BimestreAnterior, "
            Else
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento < " & Val(glfDtMesInicial) & ", vlDebito - vlCredito,0)) as BimestreAnterior, "
            End If
            If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= 14, vlDebito - vlCredito,0)) as NoBimestre "
            Else
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ", vlDebito - vlCredito,0)) as NoBimestre "
            End If

            ' This condition chooses the balance tables. SaldoContaContabil with
            ' QueryContaContabil is used for state RS, ES or PA; when a non-type-1 institution's
            ' glfCdUG is in glfUGRPPS; for movement years before 2006; from 2006 with PA, Audesp
            ' or Sigap; or from 2008 for SC. Otherwise the RPPS tables are read. The same
            ' condition is repeated for the investment and liability queries.
            If glbUFPrefeitura = "RS" Or glbUFPrefeitura = "ES" Or glbUFPrefeitura = "PA" _
                    Or (Not glbTipoInstituicao = 1 And InInt(glfCdUG, glfUGRPPS)) _
                    Or (Year(VariaveisGlobais.glbDtMovimento) < 2006) Or ((Year(VariaveisGlobais.glbDtMovimento) >= 2006) And (glbUFPrefeitura = "PA" Or glbUsaAudesp Or glbUsaSigap)) _
                    Or (Year(VariaveisGlobais.glbDtMovimento) >= 2008 And glbUFPrefeitura = "SC") Then
                glbSQL = glbSQL & " FROM SaldoContaContabil, QueryContaContabil "
                glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = QueryContaContabil.cdContaContabil "
                glbSQL = glbSQL & " AND  QUERYCONTACONTABIL.CDCONTACONTABIL IN ("
                glbSQL = glbSQL & " SELECT QC.CDCONTACONTABIL "
                glbSQL = glbSQL & " FROM DATAVIEW_GRUPO_ASSUNTO GA,QUERYCONTACONTABIL QC"
                ' Cash accounts are selected through subject groups 1, 13 and 17 in
                ' DATAVIEW_GRUPO_ASSUNTO. The investment query below uses group 2 in the same way.
                glbSQL = glbSQL & " WHERE GA.CDCONTACONTABIL = QC.CDCONTACONTABIL AND GA.CDGRUPOASSUNTO IN (" & 1 & "," & 13 & "," & 17 & ")) "
                If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                    glbSQL = glbSQL & " AND dtMesMovimento <= 14"
                Else
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
                End If

                ' For a specific unit (any value other than 9999), balances are limited to that
                ' unit. Accounts must be linked to it, or linked to 9999 and created under
                ' glbCdUgCriacao. The pension-unit filter that follows applies in both cases.
                If glfCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & glfCdUG
                    glbSQL = glbSQL & " AND (cdUGVinculada = " & glfCdUG & " OR (cdUGVinculada = 9999 "
                    glbSQL = glbSQL & " AND QueryContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
                End If
                glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN (" & glfUGRPPS & ")"
            Else
                ' This branch adds no unit filter, so every row in the RPPS tables within the
                ' month limit and subject groups is summed.
                glbSQL = glbSQL & " FROM RPPSSaldoContaContabil, RPPSContaContabil "
                glbSQL = glbSQL & " WHERE RPPSSaldoContaContabil.cdContaContabil = RPPSContaContabil.cdContaContabil "
                glbSQL = glbSQL & " AND  RPPSContaContabil.CDCONTACONTABIL IN ("
                glbSQL = glbSQL & " SELECT QC.CDCONTACONTABIL "
                glbSQL = glbSQL & " FROM DATAVIEW_GRUPO_ASSUNTO GA,RPPSContaContabil QC"
                glbSQL = glbSQL & " WHERE GA.CDCONTACONTABIL = QC.CDCONTACONTABIL AND GA.CDGRUPOASSUNTO IN (" & 1 & "," & 13 & "," & 17 & ")) "
                If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                    glbSQL = glbSQL & " AND dtMesMovimento <= 14"
                Else
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
                End If
            End If

            ' The cash total is read from snfDisponibilidade. The nested blocks below run only if
            ' each of their queries opens.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, snfDisponibilidade) Then
                ' Deductions start at zero and are assigned only when the available resources
                ' cover the processed unpaid commitments, so a shortfall leaves the deduction at
                ' zero.
                glfDeducaoAnoAnterior = 0
                glfDeducaoAteBimestreAnterior = 0
                glfDeducaoAteNoBimestre = 0

                glfDispAnoAnterior = 0
                glfDispAteBimestreAnterior = 0
                glfDispAteNoBimestre = 0

                ' The second scan takes the idTipo 2, idNivel 2 group from the first query. Its
                ' sums are credit minus debit, so they are negated below to match the
                ' debit-minus-credit cash query.
                Do While Not snfDividaConsolidada.EOF
                    If snfDividaConsolidada!idTipo.Value = 2 And snfDividaConsolidada!idNivel.Value = 2 Then
                        glfDispAnoAnterior = glfDispAnoAnterior + If(IsNull(snfDividaConsolidada!SaldoAnoAnterior.Value), 0, snfDividaConsolidada!SaldoAnoAnterior.Value)
                        glfDispAteBimestreAnterior = glfDispAteBimestreAnterior + If(IsNull(snfDividaConsolidada!BimestreAnterior.Value), 0, snfDividaConsolidada!BimestreAnterior.Value)
                        If glfBimestre = 1 Then
                            glfDispAteBimestreAnterior = glfDispAnoAnterior
                        End If
                        glfDispAteNoBimestre = glfDispAteNoBimestre + If(IsNull(snfDividaConsolidada!NoBimestre.Value), 0, snfDividaConsolidada!NoBimestre.Value)
                    End If
                    snfDividaConsolidada.MoveNext()
                Loop
                If snfDividaConsolidada.RecordCount Then snfDividaConsolidada.MoveFirst()

                ' Negation example: a group sum of -800 becomes 800 before the cash balance from
                ' snfDisponibilidade is added.
                glfDispAnoAnterior = glfDispAnoAnterior * -1
                glfDispAteBimestreAnterior = glfDispAteBimestreAnterior * -1
                If glfBimestre = 1 Then
                    glfDispAteBimestreAnterior = glfDispAnoAnterior
                End If
                glfDispAteNoBimestre = glfDispAteNoBimestre * -1

                ' SUM without GROUP BY returns one row even when nothing matches, with NULL sums
                ' that IsNull maps to 0. The EOF check guards the read anyway.
                If Not snfDisponibilidade.EOF Then
                    glfDispAnoAnterior = glfDispAnoAnterior + If(IsNull(snfDisponibilidade!SaldoAnoAnterior.Value), 0, snfDisponibilidade!SaldoAnoAnterior.Value)
                    glfDispAteBimestreAnterior = glfDispAteBimestreAnterior + If(IsNull(snfDisponibilidade!BimestreAnterior.Value), 0, snfDisponibilidade!BimestreAnterior.Value)
                    If glfBimestre = 1 Then
                        glfDispAteBimestreAnterior = glfDispAnoAnterior
                    End If
                    glfDispAteNoBimestre = glfDispAteNoBimestre + If(IsNull(snfDisponibilidade!NoBimestre.Value), 0, snfDisponibilidade!NoBimestre.Value)
                End If

                ' Investments use the same columns and table choice as the cash query but select
                ' subject group 2. The result is then read from glbSnapShot.
                glbSQL = "SELECT SUM(iif(dtMesMovimento = 0, vlDebito - vlCredito,0)) as SaldoAnoAnterior, "

                If Val(glfDtMesInicial) = 1 Then
                    glbSQL = glbSQL & "0 as BimestreAnterior, "
                Else
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento < " & Val(glfDtMesInicial) & ", vlDebito - vlCredito,0)) as BimestreAnterior, "
                End If
                If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= 14, vlDebito - vlCredito,0)) as NoBimestre "
                Else
                    glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ", vlDebito - vlCredito,0)) as NoBimestre "
                End If

                If glbUFPrefeitura = "RS" Or glbUFPrefeitura = "ES" Or glbUFPrefeitura = "PA" _
                        Or (Not glbTipoInstituicao = 1 And InInt(glfCdUG, glfUGRPPS)) _
                        Or (Year(VariaveisGlobais.glbDtMovimento) < 2006) Or ((Year(VariaveisGlobais.glbDtMovimento) >= 2006) And (glbUFPrefeitura = "PA" Or glbUsaAudesp Or glbUsaSigap)) _
                        Or (Year(VariaveisGlobais.glbDtMovimento) >= 2008 And glbUFPrefeitura = "SC") Then
                    glbSQL = glbSQL & " FROM SaldoContaContabil, QueryContaContabil "
                    glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = QueryContaContabil.cdContaContabil "
                    glbSQL = glbSQL & " AND  QUERYCONTACONTABIL.CDCONTACONTABIL IN ("
                    glbSQL = glbSQL & " SELECT QC.CDCONTACONTABIL "
                    glbSQL = glbSQL & " FROM DATAVIEW_GRUPO_ASSUNTO GA,QUERYCONTACONTABIL QC"
                    glbSQL = glbSQL & " WHERE GA.CDCONTACONTABIL = QC.CDCONTACONTABIL AND GA.CDGRUPOASSUNTO IN (" & 2 & ")) "
                    If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                        glbSQL = glbSQL & " AND dtMesMovimento <= 14"
                    Else
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
                    End If
                    If glfCdUG <> 9999 Then
                        glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & glfCdUG
                        glbSQL = glbSQL & " AND (cdUGVinculada = " & glfCdUG & " OR (cdUGVinculada = 9999 "
                        glbSQL = glbSQL & " AND QueryContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
                    End If
                    glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN (" & glfUGRPPS & ") "
                Else
                    glbSQL = glbSQL & " FROM RPPSSaldoContaContabil, RPPSContaContabil "
                    glbSQL = glbSQL & " WHERE RPPSSaldoContaContabil.cdContaContabil = RPPSContaContabil.cdContaContabil "
                    glbSQL = glbSQL & " AND  RPPSContaContabil.CDCONTACONTABIL IN ("
                    glbSQL = glbSQL & " SELECT QC.CDCONTACONTABIL "
                    glbSQL = glbSQL & " FROM DATAVIEW_GRUPO_ASSUNTO GA,RPPSContaContabil QC"
                    glbSQL = glbSQL & " WHERE GA.CDCONTACONTABIL = QC.CDCONTACONTABIL AND GA.CDGRUPOASSUNTO IN (" & 2 & ")) "
                    If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                        glbSQL = glbSQL & " AND dtMesMovimento <= 14"
                    Else
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
                    End If
                End If
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                    Do While Not glbSnapShot.EOF
                        ' Totals accumulate over every returned row, so a result with more than
                        ' one row would still be added up.
                        wSaldoAnoAnterior = wSaldoAnoAnterior + If(IsNull(glbSnapShot!SaldoAnoAnterior.Value), 0, glbSnapShot!SaldoAnoAnterior.Value)
                        wBimestreAnterior = wBimestreAnterior + If(IsNull(glbSnapShot!BimestreAnterior.Value), 0, glbSnapShot!BimestreAnterior.Value)
                        If glfBimestre = 1 Then
                            wBimestreAnterior = wSaldoAnoAnterior
                        End If
                        wSaldoNoBimestre = wSaldoNoBimestre + If(IsNull(glbSnapShot!NoBimestre.Value), 0, glbSnapShot!NoBimestre.Value)

                        glbSnapShot.MoveNext()
                    Loop
                    ' The recordset is closed before the next supCreateRecordset call, because the
                    ' recognized-liability query is also read through glbSnapShot.
                    glbSnapShot.Close()

                    glfAplicacoesAnoAnterior = 0
                    glfAplicacoesAteBimestreAnterior = 0
                    glfAplicacoesAteNoBimestre = 0

                    ' The third scan picks the idTipo 2, idNivel 1 group. The recordset was
                    ' rewound after the second scan, and no further scan follows this one.
                    Do While Not snfDividaConsolidada.EOF
                        If snfDividaConsolidada!idTipo.Value = 2 And snfDividaConsolidada!idNivel.Value = 1 Then
                            glfAplicacoesAnoAnterior = glfAplicacoesAnoAnterior + If(IsNull(snfDividaConsolidada!SaldoAnoAnterior.Value), 0, snfDividaConsolidada!SaldoAnoAnterior.Value)
                            glfAplicacoesAteBimestreAnterior = glfAplicacoesAteBimestreAnterior + If(IsNull(snfDividaConsolidada!BimestreAnterior.Value), 0, snfDividaConsolidada!BimestreAnterior.Value)
                            If glfBimestre = 1 Then
                                glfAplicacoesAteBimestreAnterior = glfAplicacoesAnoAnterior
                            End If
                            glfAplicacoesAteNoBimestre = glfAplicacoesAteNoBimestre + If(IsNull(snfDividaConsolidada!NoBimestre.Value), 0, snfDividaConsolidada!NoBimestre.Value)
                        End If
                        snfDividaConsolidada.MoveNext()
                    Loop
                    ' As with the cash group, negation puts the credit-minus-debit group sum onto
                    ' the debit-minus-credit sign of the other resources.
                    glfAplicacoesAnoAnterior = glfAplicacoesAnoAnterior * -1
                    glfAplicacoesAteBimestreAnterior = glfAplicacoesAteBimestreAnterior * -1
                    If glfBimestre = 1 Then
                        glfAplicacoesAteBimestreAnterior = glfAplicacoesAnoAnterior
                    End If
                    glfAplicacoesAteNoBimestre = glfAplicacoesAteNoBimestre * -1

                    glfRestosAnoAnterior = 0
                    glfRestosAteBimestreAnterior = 0
                    glfRestosAteNoBimestre = 0

                    ' The three glfRestos fields are zeroed, read right after this call, and
                    ' printed as the processed unpaid commitments row.
                    subCalculaRestosAPagarProcessados(True)
                    ' The deduction is resources minus processed unpaid commitments and is never
                    ' negative. Example: cash 500, other financial assets 200, investments 300 and
                    ' commitments 600 give 1,000 - 600 = 400. With commitments of 1,200 the test
                    ' fails and the deduction stays 0.
                    If glfDispAnoAnterior + glfAplicacoesAnoAnterior + wSaldoAnoAnterior >= glfRestosAnoAnterior Then
                        glfDeducaoAnoAnterior = glfDispAnoAnterior + glfAplicacoesAnoAnterior + wSaldoAnoAnterior - glfRestosAnoAnterior
                    End If

                    If glfDispAteBimestreAnterior + glfAplicacoesAteBimestreAnterior + wBimestreAnterior >= glfRestosAteBimestreAnterior Then
                        glfDeducaoAteBimestreAnterior = glfDispAteBimestreAnterior + glfAplicacoesAteBimestreAnterior + wBimestreAnterior - glfRestosAteBimestreAnterior
                    End If
                    If glfDispAteNoBimestre + glfAplicacoesAteNoBimestre + wSaldoNoBimestre >= glfRestosAteNoBimestre Then
                        glfDeducaoAteNoBimestre = glfDispAteNoBimestre + glfAplicacoesAteNoBimestre + wSaldoNoBimestre - glfRestosAteNoBimestre
                    End If

                    ' The DEDUÇÕES(VIII) row is printed before its detail rows, merged across
                    ' columns 2 to 4.
                    subXLSImprimeCelula(If(glfGeracaoRelatorio, "DEDUÇÕES(VIII)", 30), glfLinhaXLS, 2, "E", glfFonteXLS)
                    subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4)
                    subXLSImprimeCelula(glfDeducaoAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfDeducaoAteBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfDeducaoAteNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7)

                    ' The net pension debt IX = VII - VIII is formed in place in the glfDivida
                    ' fields, which then carry on to line XI.
                    glfDividaAnoAnterior -= glfDeducaoAnoAnterior
                    glfDividaAteBimestreAnterior -= glfDeducaoAteBimestreAnterior

                    If glfBimestre = 1 Then
                        glfDividaAteBimestreAnterior = glfDividaAnoAnterior
                    End If

                    glfDividaAteNoBimestre -= glfDeducaoAteNoBimestre

                    glfDividaNoBimestre = glfDividaAteNoBimestre - glfDeducaoAteBimestreAnterior

                    ' The deduction's detail rows follow, indented to column 3, in the order cash,
                    ' investments, other financial assets and processed unpaid commitments. Each
                    ' row uses the same print, advance and border sequence.
                    subXLSImprimeCelula(If(glfGeracaoRelatorio, "Disponibilidade de Caixa Bruta", 40), glfLinhaXLS, 3, "E", glfFonteXLS)

                    subXLSImprimeCelula(glfDispAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfDispAteBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfDispAteNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7)

                    subXLSImprimeCelula(If(glfGeracaoRelatorio, "Investimentos", 50), glfLinhaXLS, 3, "E", glfFonteXLS)

                    subXLSImprimeCelula(wSaldoAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(wBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(wSaldoNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7)

                    subXLSImprimeCelula(If(glfGeracaoRelatorio, "Demais Haveres Financeiros", 60), glfLinhaXLS, 3, "E", glfFonteXLS)

                    subXLSImprimeCelula(glfAplicacoesAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfAplicacoesAteBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfAplicacoesAteNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7)

                    subXLSImprimeCelula(If(glfGeracaoRelatorio, "(-)Restos a Pagar Processados", 70), glfLinhaXLS, 3, "E", glfFonteXLS)

                    subXLSImprimeCelula(glfRestosAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfRestosAteBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfRestosAteNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSPulaLinha(1, glfLinhaXLS)

                    subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7)

                    ' The net-debt title is split across two rows and, unlike the group labels, is
                    ' always printed as text. The amounts go only on the second row.
                    subXLSImprimeCelula("DÍVIDA CONSOLIDADA LÍQUIDA ", glfLinhaXLS, 2, "E", glfFonteXLS)
                    subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4)

                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula("PREVIDENCIÁRIA(IX)=(VII-VIII)", glfLinhaXLS, 2, "E", glfFonteXLS)
                    subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4)

                    subXLSImprimeCelula(glfDividaAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfDividaAteBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfDividaAteNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)

                    subXLSPulaLinha(1, glfLinhaXLS)
                    ' The line has already moved past both title rows, so glfLinhaXLS - 2 to
                    ' glfLinhaXLS - 1 boxes the two-row block in columns 4 to 7.
                    subXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 7)

                    ' The recognized-liability totals are reset right before their query.
                    wTotalSaldoAnoAnterior = 0
                    wTotalBimestreAnterior = 0
                    wTotalSaldoNoBimestre = 0

                    ' Liability balances use credit minus debit, like the debt query, over
                    ' mappings with idTipo 4, idNivel 1 to 22 and idPoder 9.
                    glbSQL = "SELECT SUM(iif(dtMesMovimento = 0,vlCredito - vlDebito,0)) as SaldoAnoAnterior, "

                    If Val(glfDtMesInicial) = 1 Then
                        glbSQL = glbSQL & " 0 as BimestreAnterior, "
                    Else
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento < " & Val(glfDtMesInicial) & ", vlCredito - vlDebito,0)) as BimestreAnterior, "
                    End If
                    If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= 14, vlCredito - vlDebito,0)) as NoBimestre "
                    Else
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ", vlCredito - vlDebito,0)) as NoBimestre "
                    End If

                    ' This uses the same table choice as for cash and investments. The
                    ' SaldoContaContabil branch applies the pension-unit filter, while the RPPS
                    ' branch does not filter by unit.
                    If glbUFPrefeitura = "RS" Or glbUFPrefeitura = "ES" Or glbUFPrefeitura = "PA" _
                            Or (Not glbTipoInstituicao = 1 And InInt(glfCdUG, glfUGRPPS)) _
                            Or (Year(VariaveisGlobais.glbDtMovimento) < 2006) Or ((Year(VariaveisGlobais.glbDtMovimento) >= 2006) And (glbUFPrefeitura = "PA" Or glbUsaAudesp Or glbUsaSigap)) _
                            Or (Year(VariaveisGlobais.glbDtMovimento) >= 2008 And glbUFPrefeitura = "SC") Then
                        glbSQL = glbSQL & " FROM SaldoContaContabil, RelLRFDividaConsol "
                        glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil "
                        If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                            glbSQL = glbSQL & " AND dtMesMovimento <= 14"
                        Else
                            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
                        End If
                        glbSQL = glbSQL & " AND idTipo = 4 AND relLRFDividaConsol.cdContaContabil > 0 "
                        glbSQL = glbSQL & " AND idNivel BETWEEN 1 AND 22 AND idPoder = 9 "
                        glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN (" & glfUGRPPS & ") "
                    Else
                        glbSQL = glbSQL & " FROM RPPSSaldoContaContabil, RelLRFDividaConsol "
                        glbSQL = glbSQL & " WHERE RPPSSaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil "
                        If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                            glbSQL = glbSQL & " AND dtMesMovimento <= 14"
                        Else
                            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
                        End If
                        glbSQL = glbSQL & " AND idTipo = 4 AND relLRFDividaConsol.cdContaContabil > 0 "
                        glbSQL = glbSQL & " AND idNivel BETWEEN 1 AND 22 AND idPoder = 9 "
                    End If
                    ' The second SELECT adds values stored directly in RelLRFDividaConsol by month
                    ' (dtMes, vlMes), using the same cumulative columns. The loop below sums both
                    ' result rows.
                    glbSQL = glbSQL & " UNION SELECT SUM(IIF(dtMes = 0, vlMes, 0)) AS SaldoAnoAnterior, "
                    If Val(glfDtMesInicial) = 1 Then
                        glbSQL = glbSQL & " 0 as BimestreAnterior, "
                    Else
                        glbSQL = glbSQL & " SUM(IIF(dtMes < " & Val(glfDtMesInicial) & ", vlMes,0)) as BimestreAnterior, "
                    End If
                    glbSQL = glbSQL & " SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlMes, 0)) AS NoBimestre "


                    glbSQL = glbSQL & " FROM RelLRFDividaConsol "
                    glbSQL = glbSQL & " WHERE idTipo = 4 AND idNivel BETWEEN 1 AND 22 "
                    glbSQL = glbSQL & " AND idPoder = 9"

                    ' Each row of the UNION adds into the wTotal fields, so balance-based and
                    ' directly stored amounts end up in one figure.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                        Do While Not glbSnapShot.EOF
                            wTotalSaldoAnoAnterior = wTotalSaldoAnoAnterior + If(IsNull(glbSnapShot!SaldoAnoAnterior.Value), 0, glbSnapShot!SaldoAnoAnterior.Value)
                            wTotalBimestreAnterior = wTotalBimestreAnterior + If(IsNull(glbSnapShot!BimestreAnterior.Value), 0, glbSnapShot!BimestreAnterior.Value)
                            If glfBimestre = 1 Then
                                wTotalBimestreAnterior = wTotalSaldoAnoAnterior
                            End If
                            wTotalSaldoNoBimestre = wTotalSaldoNoBimestre + If(IsNull(glbSnapShot!NoBimestre.Value), 0, glbSnapShot!NoBimestre.Value)

                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()

                        ' The net fiscal pension debt XI = IX - X takes the liabilities off the
                        ' already-net debt. For example, IX of 2,000 and X of 350 give 1,650.
                        glfDividaAnoAnterior -= wTotalSaldoAnoAnterior
                        glfDividaAteBimestreAnterior -= wTotalBimestreAnterior
                        If glfBimestre = 1 Then
                            glfDividaAteBimestreAnterior = glfDividaAnoAnterior
                        End If
                        glfDividaAteNoBimestre -= wTotalSaldoNoBimestre

                        ' This row and line XI get a top border across columns 2 to 7 with an
                        ' explicit edge and weight, unlike the plain borders above.
                        subXLSImprimeCelula(If(glfGeracaoRelatorio, "PASSIVOS RECONHECIDOS(X)", 80), glfLinhaXLS, 2, "E", glfFonteXLS)
                        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4)

                        subXLSImprimeCelula(wTotalSaldoAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSImprimeCelula(wTotalBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSImprimeCelula(wTotalSaldoNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSPulaLinha(1, glfLinhaXLS)
                        subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.xlEdgeTop, -4138)

                        ' By this point the glfDivida fields have had both the deductions and the
                        ' liabilities subtracted, so these are the section's final figures.
                        subXLSImprimeCelula("DÍVIDA FISCAL LÍQUIDA PREVIDENCIÁRIA(XI)=(IX-X)", glfLinhaXLS, 2, "E", glfFonteXLS)
                        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4)

                        subXLSImprimeCelula(glfDividaAnoAnterior / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSImprimeCelula(glfDividaAteBimestreAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSImprimeCelula(glfDividaAteNoBimestre / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)


                        subXLSPulaLinha(1, glfLinhaXLS)
                        subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.xlEdgeTop, -4138)
                    End If
                End If
            End If

        End If

    End Sub

End Class
