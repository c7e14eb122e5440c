' Rebuilds the supplier balances in SaldoFornecedor, sets each cheque or bordero document's total
' from its items, and carries prior-year values into valoresempenho. Each function builds its SQL
' in the shared glbSQL and runs it through supCreateRecordset against the movement database. A
' failed insert or update makes the function return False, usually by jumping to ExitProcedure.
' When locTipoInstituicao is 1, the queries keep only units whose
' UnidadeGestora.idFormaContabilizacao is 1. The year of glbDtMovimento separates current-year
' commitments from earlier ones.
Imports Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais


Partial Public Module modRecuperacaoSaldos


    ''' <summary>
    ''' Adds the open balance of every earlier-year commitment, from both the regular and the Extra
    ''' tables, into vlEmpenhadoExtra of the month-1 SaldoFornecedor row for its unit and supplier.
    ''' The work goes row by row: a lookup, then an insert or an update for each commitment row.
    ''' </summary>
    Private Function RecuperaSaldoExtraFornecedor() As Boolean
        Dim flgRetorno As Boolean = False


        ' Empenhado is the net open amount. For example, 1000 committed with 200 annulled gives
        ' 800.
        glbSQL = "SELECT ValoresEmpenho.cdUnidadeGestora, cdFornecedor, " &
                 "vlEmpenhado - vlAnulado as Empenhado "
        ' In this branch both ValoresEmpenho and Empenho are tied to the unit through
        ' UnidadeGestora, so only units with idFormaContabilizacao = 1 take part.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & "FROM ValoresEmpenho, Empenho, UnidadeGestora "
            glbSQL = glbSQL & "WHERE ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & " AND idFormaContabilizacao = 1"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"

        Else
            glbSQL = glbSQL & "FROM ValoresEmpenho, Empenho "
            glbSQL = glbSQL & "WHERE ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao "
        End If
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho "
        ' The strict "<" keeps only commitments issued before the movement year.
        ' nrSequenciaSubempenho = 0 keeps only the main commitment line, not its sub-commitments.
        glbSQL = glbSQL & " AND Empenho.dtAnoEmissao < " & Year(glbDtMovimento) & " And ValoresEmpenho.nrSequenciaSubempenho = 0 "

        ' UNION ALL keeps duplicate rows, so two rows for the same unit and supplier are both
        ' added by the loop below.
        glbSQL = glbSQL & " UNION ALL SELECT ValoresEmpenhoExtra.cdUnidadeGestora, cdFornecedor, " &
                 "vlEmpenhado - vlAnulado as Empenhado "
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & "FROM ValoresEmpenhoExtra, EmpenhoExtra, UnidadeGestora "
            glbSQL = glbSQL & "WHERE ValoresEmpenhoExtra.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " AND idFormaContabilizacao = 1 "
            glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " AND ValoresEmpenhoExtra.dtAnoEmissao = EmpenhoExtra.dtAnoEmissao "

        Else
            glbSQL = glbSQL & "FROM ValoresEmpenhoExtra, EmpenhoExtra "
            glbSQL = glbSQL & "WHERE ValoresEmpenhoExtra.dtAnoEmissao = EmpenhoExtra.dtAnoEmissao "
        End If
        glbSQL = glbSQL & " AND ValoresEmpenhoExtra.nrEmpenho = EmpenhoExtra.nrEmpenho "
        glbSQL = glbSQL & " AND EmpenhoExtra.dtAnoEmissao < " & Year(glbDtMovimento)

        ' Reads a snapshot of every row to carry. If it cannot be opened, the function returns
        ' False without writing anything.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.conSnapshot, glbPlataforma, snpMovimento) Then
            GoTo ExitProcedure
        End If

        While Not (snpMovimento.EOF())
            ' Month 1 holds the carried-over balance, so the lookup checks only that month for
            ' this unit and supplier.
            glbSQL = "Select 1 From SaldoFornecedor Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value &
                     " And cdFornecedor = " & snpMovimento("cdFornecedor").Value & " And dtMesMovimento = 1"
            ' On failure the outer recordset is closed before leaving, so no cursor stays open.
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.conSnapshot, glbPlataforma, snpMovimentacao) Then
                snpMovimento.Close()
                GoTo ExitProcedure
            End If

            ' No month-1 row exists yet, so one is created with every amount at zero except
            ' vlEmpenhadoExtra.
            If snpMovimentacao.EOF Then
                glbSQL = "INSERT INTO SaldoFornecedor ("
                glbSQL = glbSQL & "cdUnidadeGestora, "
                glbSQL = glbSQL & "cdFornecedor, "
                glbSQL = glbSQL & "dtMesMovimento, "
                glbSQL = glbSQL & "vlEmpenhado, "
                glbSQL = glbSQL & "VlLiquidado, "
                glbSQL = glbSQL & "vlPago, "
                glbSQL = glbSQL & "vlEmpenhadoExtra, "
                glbSQL = glbSQL & "vlPagoExtra) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpMovimento("cdUnidadeGestora").Value
                glbSQL = glbSQL & ", " & snpMovimento("cdFornecedor").Value
                glbSQL = glbSQL & ", 1 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento("Empenhado").Value)
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ")"
            Else
                ' The amount is added to what is already there. Rows of 800 and 300 for the same
                ' key raise vlEmpenhadoExtra by 1100 in total.
                glbSQL = "UPDATE SaldoFornecedor SET "
                glbSQL = glbSQL & "vlEmpenhadoExtra = vlEmpenhadoExtra + " & supConverteNumeroFormatoAmericano(snpMovimento("Empenhado").Value)
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " And cdFornecedor = " & snpMovimento("cdFornecedor").Value
                glbSQL = glbSQL & " AND dtMesMovimento = 1"
            End If
            ' The lookup recordset is closed before the write runs, because the next row reuses
            ' snpMovimentacao.
            snpMovimentacao.Close()
            ' The insert or update runs as an update, with no recordset handed back to this code.
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.conUpdate, glbPlataforma) Then
                snpMovimento.Close()
                GoTo ExitProcedure
            End If

            snpMovimento.MoveNext()
        End While


        snpMovimento.Close()
        ' True is set only after every source row has been written.
        flgRetorno = True

ExitProcedure:
        Return flgRetorno

    End Function

    ''' <summary>
    ''' Rebuilds the monthly supplier totals in two set-based statements. First it inserts zeroed
    ''' rows for each missing unit, supplier and month combination. Then it overwrites the five
    ''' amounts with sums from Movimento. The insert must come first, because the update reaches
    ''' rows only through an inner join on SaldoFornecedor; a movement whose key has no row would be
    ''' dropped.
    ''' </summary>
    Private Function RecuperaSaldoFornecedorNovo() As Boolean

        Dim flgRetorno As Boolean = False

        glbSQL = "INSERT INTO SaldoFornecedor ("
        glbSQL = glbSQL & " cdUnidadeGestora, "
        glbSQL = glbSQL & " cdFornecedor, "
        glbSQL = glbSQL & " dtMesMovimento, "
        glbSQL = glbSQL & " vlEmpenhado, "
        glbSQL = glbSQL & " VlLiquidado, "
        glbSQL = glbSQL & " vlPago, "
        glbSQL = glbSQL & " vlEmpenhadoExtra, "
        glbSQL = glbSQL & " vlPagoExtra) "
        ' The row's month comes from MONTH(dtMovimento). DISTINCT, together with the NOT EXISTS
        ' below, means a key is inserted at most once, and running this again adds no duplicates.
        glbSQL = glbSQL & " SELECT DISTINCT Movimento.cdUnidadeGestora, cdFornecedor, MONTH(dtMovimento), 0,0,0,0,0 "
        glbSQL = glbSQL & " FROM Movimento "

        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "    AND "
        Else
            glbSQL = glbSQL & "    WHERE "
        End If

        ' Listed types count only for commitments of the current year. Types 472 and 473 count
        ' only when nrEmpenho is not '000000', and 453 and 454 count for any year. Movements with
        ' cdFornecedor 0 or less never get a row.
        glbSQL = glbSQL & " ((Movimento.cdTipoMovimento IN (430,431,432,433,434,440,441,442,443,444,445,446,450,451,452) AND Movimento.dtAnoEmissao = " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & " OR (Movimento.cdTipoMovimento IN (472,473) AND Movimento.nrEmpenho <> '000000')"
        glbSQL = glbSQL & " OR (Movimento.cdTipoMovimento IN (453,454) )) "
        glbSQL = glbSQL & " AND Movimento.cdFornecedor > 0 "
        glbSQL = glbSQL & " AND NOT EXISTS (SELECT 1 FROM SaldoFornecedor "
        glbSQL = glbSQL & " WHERE SaldoFornecedor.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " AND SaldoFornecedor.cdFornecedor = Movimento.cdFornecedor "
        glbSQL = glbSQL & " AND SaldoFornecedor.dtMesMovimento = MONTH(Movimento.dtMovimento)) "

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.conUpdate, glbPlataforma) Then
            GoTo ExitProcedure
        End If

        ' The five columns are replaced, not added to, for every row that T matches. Rows with no
        ' qualifying movement keep their current values.
        glbSQL = "UPDATE SaldoFornecedor SET "
        glbSQL = glbSQL & "  vlEmpenhado = T.vlEmpenhado,"
        glbSQL = glbSQL & "  VlLiquidado = T.VlLiquidado,"
        glbSQL = glbSQL & "  vlPago = T.vlPago,"
        glbSQL = glbSQL & "  vlEmpenhadoExtra = T.vlEmpenhadoExtra,"
        glbSQL = glbSQL & "  vlPagoExtra = T.vlPagoExtra"
        glbSQL = glbSQL & "  "
        glbSQL = glbSQL & " FROM (SELECT SaldoFornecedor.cdUnidadeGestora, SaldoFornecedor.cdFornecedor, SaldoFornecedor.dtMesMovimento, "
        ' Types 430, 431, 432, 829 and 862, and 434 of the current year, add to vlEmpenhado. Type
        ' 433 of the current year and type 826 subtract. For example, a 430 of 1000 and a 433 of
        ' 200 in the same month give 800. COALESCE turns a null vlMovimento into 0 so SUM does not
        ' lose it.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN cdTipoMovimento IN (430,431,432,829,862) OR (cdTipoMovimento = 434 AND dtAnoEmissao = " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN (cdTipoMovimento =433 AND dtAnoEmissao=" & Year(glbDtMovimento) & ") OR cdTipoMovimento = 826"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlEmpenhado,      "
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN cdTipoMovimento IN (440,442,443,828) "
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN cdTipoMovimento IN (441,444,825)"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlLiquidado,      "
        ' vlPago counts 445 and 446, and 472 and 473 with idEmpenho = 1, and only for commitments
        ' of the current year.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN (cdTipoMovimento in (445) OR (cdTipoMovimento=472 AND idEmpenho = 1)) AND dtAnoEmissao = " & Year(glbDtMovimento)
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN (cdTipoMovimento in (446) OR (cdTipoMovimento=473 AND idEmpenho = 1)) AND dtAnoEmissao = " & Year(glbDtMovimento)
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlPago,      "
        ' vlEmpenhadoExtra adds types 450 and 452 and subtracts 451.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN cdTipoMovimento IN (450,452) OR (cdTipoMovimento =433 AND dtAnoEmissao < " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN cdTipoMovimento =451  OR (cdTipoMovimento =434 AND dtAnoEmissao < " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlEmpenhadoExtra,      "
        ' vlPagoExtra adds 453 unless cdHistoricoPadrao is 576 or 577, and subtracts 454. A 472 or
        ' 473 row with non-null idEmpenho and dtAnoEmissao that fails the vlPago test lands here
        ' instead, so it is counted exactly once.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN (cdTipoMovimento =453 AND Movimento.cdHistoricoPadrao NOT IN ( 576, 577 )) OR (cdTipoMovimento=445 AND dtAnoEmissao < " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN cdTipoMovimento =454 OR (cdTipoMovimento=446 AND dtAnoEmissao < " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   WHEN cdTipoMovimento = 472 AND NOT (idEmpenho = 1 AND dtAnoEmissao = " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN cdTipoMovimento = 473 AND NOT (idEmpenho = 1 AND dtAnoEmissao = " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & "                       THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlPagoExtra      "
        ' Movements are matched to a balance row by unit, supplier and the month of dtMovimento,
        ' and then summed per row.
        glbSQL = glbSQL & " FROM SaldoFornecedor INNER JOIN Movimento"
        glbSQL = glbSQL & " ON SaldoFornecedor.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " AND SaldoFornecedor.cdFornecedor = Movimento.cdFornecedor"
        glbSQL = glbSQL & " AND SaldoFornecedor.dtMesMovimento = Month(Movimento.dtMovimento)"

        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "    AND "
        Else
            glbSQL = glbSQL & "    WHERE "
        End If

        ' This list adds types 825, 826, 828, 829 and 862 to the insert's list. A movement of
        ' those types counts only if its key already has a row. Units 8000 and above are left out
        ' here, so rows inserted for them keep their zeros.
        glbSQL = glbSQL & " ((Movimento.cdTipoMovimento IN (430,431,432,433,434,440,441,442,443,444,445,446,450,451,452,825,826,828,829,862) AND Movimento.dtAnoEmissao = " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & " OR (Movimento.cdTipoMovimento IN (472,473) AND Movimento.nrEmpenho <> '000000')"
        glbSQL = glbSQL & " OR (Movimento.cdTipoMovimento IN (453,454) )) "
        glbSQL = glbSQL & "       AND Movimento.cdUnidadeGestora < 8000"
        glbSQL = glbSQL & " AND Movimento.cdFornecedor > 0 "
        glbSQL = glbSQL & " GROUP BY SaldoFornecedor.cdUnidadeGestora , "
        glbSQL = glbSQL & "      SaldoFornecedor.cdFornecedor,"
        ' The totals in T are joined back to SaldoFornecedor on all three keys, so each row
        ' receives only its own month's sums.
        glbSQL = glbSQL & "      SaldoFornecedor.dtMesMovimento) T INNER JOIN SaldoFornecedor"
        glbSQL = glbSQL & " ON T.cdUnidadeGestora = SaldoFornecedor.cdUnidadeGestora"
        glbSQL = glbSQL & " AND T.cdFornecedor = SaldoFornecedor.cdFornecedor"
        glbSQL = glbSQL & " AND T.dtMesMovimento = SaldoFornecedor.dtMesMovimento"

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.conUpdate, glbPlataforma) Then
            GoTo ExitProcedure
        End If

        flgRetorno = True


ExitProcedure:
        Return flgRetorno

    End Function
    ''' <summary>
    ''' Sets every ChequeBordero.VlDocumento to the sum of vlEmpenho over its items, matched by
    ''' unit, account, document type and document number. COALESCE gives 0 to a document with no
    ''' items.
    ''' </summary>
    Private Function RecuperaValorChequeBordero() As Boolean

        RecuperaValorChequeBordero = False

        glbSQL = "UPDATE ChequeBordero SET "
        glbSQL = glbSQL & "VlDocumento = COALESCE((SELECT SUM(vlEmpenho) FROM ItensChequeBordero "
        glbSQL = glbSQL & " WHERE ChequeBordero.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ChequeBordero.cdContaContabil = ItensChequeBordero.cdContaContabil"
        glbSQL = glbSQL & " AND ChequeBordero.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
        glbSQL = glbSQL & " AND ChequeBordero.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto),0)"

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.conUpdate, glbPlataforma) Then
            snpDoctoPagamento.Close()
            Exit Function
        End If

        RecuperaValorChequeBordero = True

    End Function
    Private Function RecuperaValorRestosAPrestar() As Boolean
        ' Builds the previous exercise's database prefix. It drops the last three characters of
        ' glbPrefixoSql, then appends the last two digits of glbExercicio - 1 (for a four-digit
        ' exercise), "_CPE", the full previous exercise and ".dbo.".
        Dim strBDExercicioAnterior As String = Mid(glbPrefixoSql, 1, VB6Methods.Len6(glbPrefixoSql) - 3) & Mid(CStr(glbExercicio - 1), VB6Methods.Len6(glbExercicio) - 1, 2) & "_CPE" & (glbExercicio - 1) & ".dbo."
        RecuperaValorRestosAPrestar = False
        ' A probe that succeeds only if the previous exercise's valoresempenho can be read.
        glbSQL = " Select TOP 1 1 FROM " & strBDExercicioAnterior & "valoresempenho"
        ' Not of a True result is False, which equals 0, so the update runs only when the probe
        ' succeeded. If the probe fails, nothing changes and the function still returns True.
        If (Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.conSnapshot, glbPlataforma)) = 0 Then
            glbSQL = "UPDATE valoresempenho"
            ' The new value is last year's vlrestosaprestar plus last year's vlpago when no
            ' dtprestacaocontas was recorded. For example, 100 and 50 with no date give 150; with
            ' a date they give 100.
            glbSQL = glbSQL & " SET    vlrestosaprestar = ve.vlrestosaprestar + CASE WHEN ve.dtprestacaocontas IS NULL THEN ve.vlpago ELSE 0 END"
            glbSQL = glbSQL & " FROM   " & strBDExercicioAnterior & "valoresempenho ve"
            ' Rows are matched on commitment number, unit, year and sub-commitment sequence.
            ' Current rows with no prior-year counterpart keep their value.
            glbSQL = glbSQL & " Where valoresempenho.nrEmpenho = ve.nrEmpenho"
            glbSQL = glbSQL & " AND valoresempenho.cdunidadegestora = ve.cdunidadegestora"
            glbSQL = glbSQL & " AND valoresempenho.dtanoemissao = ve.dtanoemissao"
            glbSQL = glbSQL & " AND valoresempenho.nrsequenciasubempenho = ve.nrsequenciasubempenho "
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.conUpdate, glbPlataforma) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If
        End If
        RecuperaValorRestosAPrestar = True
    End Function
End Module
