' Makes sure the ValoresEmpenhoExtra table has one row per unit, year and commitment number found
' in Movimento, then adds the totals from those movements to each row. An INSERT first adds
' zero-valued rows for keys that are missing, so the UPDATE that follows has a row to join for
' every key. Both statements are built in the shared glbSQL string and run one after the other
' through supCreateRecordset against the movement database. The same filter on Movimento is
' repeated in both statements, and locTipoInstituicao picks its form.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Module modRecuperacaoSaldos

    Private Function RecuperaValoresEmpenhoExtraNovo() As Boolean
        ' Stays False unless both statements succeed.
        Dim functionReturnValue As Boolean = False

    '-- Insere nova linha
    glbSQL = "INSERT INTO ValoresEmpenhoExtra "
    glbSQL = glbSQL + " (T.cdUnidadeGestora, T.dtAnoEmissao, T.nrEmpenho, T.vlEmpenhado, T.vlEmissaoCheque, T.vlAnulado, T.vlPago, T.vlDesconto, T.vlComprovado, T.vlEmissaoOP) "
    ' The new rows start with every amount set to zero, so the UPDATE below can add to them.
    glbSQL = glbSQL + " SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho, 0, 0, 0, 0, 0, 0, 0 "
    glbSQL = glbSQL + "   "
    glbSQL = glbSQL + " FROM (SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho"
    glbSQL = glbSQL + " FROM Movimento"
    ' When locTipoInstituicao is 1, only units whose idFormaContabilizacao is 1 are kept. Each
    ' branch ends with WHERE or AND, so the shared conditions below always follow a valid keyword.
    If locTipoInstituicao = 1 Then
        glbSQL = glbSQL + "    INNER JOIN UnidadeGestora "
        glbSQL = glbSQL + "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        glbSQL = glbSQL + "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
        glbSQL = glbSQL + "    AND "
    Else
        glbSQL = glbSQL + "    WHERE "
    End If
    ' Only movement types 450 to 454 count. Rows are left out if their commitment number is
    ' '000000', their year is not positive, their idEmpenho is not 2 or their unit code is 8000 or
    ' higher.
    glbSQL = glbSQL + " Movimento.cdTipoMovimento IN (450,451,452,453,454)"
    glbSQL = glbSQL + " AND Movimento.nrEmpenho <> '000000'"
    glbSQL = glbSQL + " AND Movimento.dtAnoEmissao > 0"
    glbSQL = glbSQL + " AND Movimento.idEmpenho = 2"
    glbSQL = glbSQL + "       AND Movimento.cdUnidadeGestora < 8000"
    glbSQL = glbSQL + " GROUP BY Movimento.cdUnidadeGestora , "
    glbSQL = glbSQL + "       Movimento.dtAnoEmissao,"
    glbSQL = glbSQL + "       Movimento.nrEmpenho) T "
    ' Keys that already exist are skipped, so running this again adds no duplicate rows.
    glbSQL = glbSQL + " WHERE NOT EXISTS (SELECT 1 FROM ValoresEmpenhoExtra"
    glbSQL = glbSQL + " WHERE T.cdUnidadeGestora = ValoresEmpenhoExtra.cdUnidadeGestora"
    glbSQL = glbSQL + " AND T.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
    glbSQL = glbSQL + " AND T.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho)"
    ' The UPDATE runs only after the INSERT succeeds.
    If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

        '-- Atualiza com o total em movimento
        glbSQL = "UPDATE ValoresEmpenhoExtra "
        glbSQL = glbSQL + " SET "
        ' The sums are added to the amounts already stored in the row rather than replacing them.
        glbSQL = glbSQL + "   vlEmpenhado = ValoresEmpenhoExtra.vlEmpenhado + T.vlEmpenhado,"
        glbSQL = glbSQL + "   vlEmissaoCheque = ValoresEmpenhoExtra.vlEmissaoCheque + T.vlEmissaoCheque,"
        glbSQL = glbSQL + "   vlAnulado = ValoresEmpenhoExtra.vlAnulado + T.vlAnulado,"
        glbSQL = glbSQL + "   vlPago = ValoresEmpenhoExtra.vlPago + T.vlPago"
        glbSQL = glbSQL + "   "
        glbSQL = glbSQL + " FROM (SELECT ValoresEmpenhoExtra.cdUnidadeGestora, ValoresEmpenhoExtra.dtAnoEmissao, ValoresEmpenhoExtra.nrEmpenho, "
        glbSQL = glbSQL + "   SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 450 "
        glbSQL = glbSQL + "                     THEN vlMovimento "
        glbSQL = glbSQL + "                     ELSE 0  "
        glbSQL = glbSQL + "              END),0) ) AS vlEmpenhado,"

        ' The issued amount adds types 450 and 452 and subtracts 451. For example, 450 of 100, 452
        ' of 20 and 451 of 30 give 90.
        glbSQL = glbSQL + "   SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (450,452) "
        glbSQL = glbSQL + "                     THEN vlMovimento "
        glbSQL = glbSQL + "                  WHEN Movimento.cdTipoMovimento = 451"
        glbSQL = glbSQL + "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL + "                  ELSE 0  "
        glbSQL = glbSQL + "              END),0) ) AS vlEmissaoCheque,"

        ' The cancelled amount adds 451 and subtracts 452. For example, 451 of 30 and 452 of 20
        ' give 10.
        glbSQL = glbSQL + "   SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 451 "
        glbSQL = glbSQL + "                     THEN vlMovimento "
        glbSQL = glbSQL + "                  WHEN Movimento.cdTipoMovimento = 452"
        glbSQL = glbSQL + "                     THEN vlMovimento * -1  "
        glbSQL = glbSQL + "                     ELSE 0  "
        glbSQL = glbSQL + "              END),0) ) AS vlAnulado,"

        ' The paid amount adds 453 and subtracts 454. For example, 453 of 50 and 454 of 5 give 45.
        glbSQL = glbSQL + "   SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (453,472)"
        glbSQL = glbSQL + "                     THEN vlMovimento "
        glbSQL = glbSQL + "                  WHEN Movimento.cdTipoMovimento IN (454,473)"
        glbSQL = glbSQL + "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL + "                   ELSE 0  "
        glbSQL = glbSQL + "              END),0) ) AS vlPago"
        glbSQL = glbSQL + " FROM ValoresEmpenhoExtra INNER JOIN Movimento"
        glbSQL = glbSQL + " ON ValoresEmpenhoExtra.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL + " AND ValoresEmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL = glbSQL + " AND ValoresEmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
        ' This repeats the INSERT's filter, so the sums cover the same movements that created the
        ' rows.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL + "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL + "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL + "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL + "    AND "
        Else
            glbSQL = glbSQL + "    WHERE "
        End If
        glbSQL = glbSQL + " Movimento.cdTipoMovimento IN (450,451,452,453,454)"
        glbSQL = glbSQL + " AND Movimento.nrEmpenho <> '000000'"
        glbSQL = glbSQL + " AND Movimento.dtAnoEmissao > 0"
        glbSQL = glbSQL + " AND Movimento.idEmpenho = 2"
        glbSQL = glbSQL + "       AND Movimento.cdUnidadeGestora < 8000"
        glbSQL = glbSQL + " GROUP BY ValoresEmpenhoExtra.cdUnidadeGestora , "
        glbSQL = glbSQL + "       ValoresEmpenhoExtra.dtAnoEmissao,"
        ' The grouped sums in T are joined back to ValoresEmpenhoExtra on the full three-part key,
        ' so each row gets only its own totals.
        glbSQL = glbSQL + "       ValoresEmpenhoExtra.nrEmpenho) T INNER JOIN ValoresEmpenhoExtra"
        glbSQL = glbSQL + " ON T.cdUnidadeGestora = ValoresEmpenhoExtra.cdUnidadeGestora"
        glbSQL = glbSQL + " AND T.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
        glbSQL = glbSQL + " AND T.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho"
        If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
            functionReturnValue = True
        End If
    End If

        RecuperaValoresEmpenhoExtraNovo = functionReturnValue
    End Function

End Module
