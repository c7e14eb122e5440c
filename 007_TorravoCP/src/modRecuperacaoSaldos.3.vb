' Recomputes stored revenue balances and removes account-balance rows that belong to other
' management units. Each function builds a T-SQL batch in the shared glbSQL string and hands it to
' supCreateRecordset against the movement database. RecuperaSaldoReceitaNovo rewrites seventeen
' SaldoReceita columns from sums over Movimento in one UPDATE. funExecutaAcerto8890 runs a
' two-cursor batch of DELETEs on SaldoContaContabil. Both overwrite glbSQL completely before use,
' so its previous content never leaks into a batch. Each reports success only when
' supCreateRecordset returns True.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modRecuperacaoSaldos

    ''' <summary>
    ''' Recalculates the planned, deduction, collected and launched amounts of every SaldoReceita
    ''' row that has qualifying movements. It uses a single UPDATE ... FROM statement, so the
    ''' database does all the summing and nothing is read back into VB.
    ''' </summary>
    Private Function RecuperaSaldoReceitaNovo() As Boolean

        ' Starts as False so that any outcome other than supCreateRecordset returning True is
        ' reported as failure.
        RecuperaSaldoReceitaNovo = False

        ' The UPDATE target is bound to SaldoReceita through the join with the derived table T at
        ' the end of the statement, which is T-SQL's UPDATE ... FROM form.
        glbSQL = "UPDATE SaldoReceita SET "

        ' Each SET copies the aggregate of the same name from T, so every alias in the inner
        ' SELECT must match one of these assignments exactly.
        glbSQL = glbSQL & "  vlReceitaPrevista = T.vlReceitaPrevista,"
        glbSQL = glbSQL & "  vlPrevDedRenuncia = T.vlPrevDedRenuncia,"
        glbSQL = glbSQL & "  vlPrevDedRestituicao = T.vlPrevDedRestituicao,      "
        glbSQL = glbSQL & "  vlPrevDedDescontoConcedido = T.vlPrevDedDescontoConcedido,"
        glbSQL = glbSQL & "  vlPrevDedCompensacao = T.vlPrevDedCompensacao,      "
        glbSQL = glbSQL & "  vlPrevDedOutrasDeducoes = T.vlPrevDedOutrasDeducoes,   "
        glbSQL = glbSQL & "  vlPrevDedFUNDEB = T.vlPrevDedFUNDEB,           "
        glbSQL = glbSQL & "  vlPrevDedRetificacao = T.vlPrevDedRetificacao,      "
        glbSQL = glbSQL & "  vlReceitaArrecadada = T.vlReceitaArrecadada,       "
        glbSQL = glbSQL & "  vlReceitaLancada = T.vlReceitaLancada,          "
        glbSQL = glbSQL & "  vlDedRenuncia = T.vlDedRenuncia,             "
        glbSQL = glbSQL & "  vlDedRestituicao = T.vlDedRestituicao,          "
        glbSQL = glbSQL & "  vlDedDescontoConcedido = T.vlDedDescontoConcedido,    "
        glbSQL = glbSQL & "  vlDedCompensacao = T.vlDedCompensacao,          "
        glbSQL = glbSQL & "  vlDedOutrasDeducoes = T.vlDedOutrasDeducoes,       "
        glbSQL = glbSQL & "  vlDedFUNDEB = T.vlDedFUNDEB,               "
        glbSQL = glbSQL & "  vlDedRetificacao = T.vlDedRetificacao   "
        ' The derived table joins each balance row to its movements and groups by the three
        ' SaldoReceita key columns, which are the same columns the outer join matches on.
        glbSQL = glbSQL & " FROM (SELECT SaldoReceita.cdUnidadeGestora, SaldoReceita.cdReceita, SaldoReceita.dtMesMovimento, "

        ' Type 470 adds vlMovimento and type 471 subtracts it, but the sign flips for history
        ' codes 582–609 and 760–787. For example, a type 470 movement of 50 with history 600
        ' contributes -50, with history 700 it contributes +50, and a type 471 movement of 50 with
        ' history 600 contributes +50.
        glbSQL = glbSQL & "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 470 "
        glbSQL = glbSQL & "              THEN CASE WHEN (Movimento.cdHistoricoSistema >= 582 AND Movimento.cdHistoricoSistema <= 609)"
        glbSQL = glbSQL & "                    OR (Movimento.cdHistoricoSistema >= 760 And Movimento.cdHistoricoSistema <= 787)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                    ELSE vlMovimento END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento = 471"
        glbSQL = glbSQL & "              THEN CASE WHEN (Movimento.cdHistoricoSistema >= 582 AND Movimento.cdHistoricoSistema <= 609)"
        glbSQL = glbSQL & "                    OR (Movimento.cdHistoricoSistema >= 760 And Movimento.cdHistoricoSistema <= 787)"
        glbSQL = glbSQL & "                    THEN vlMovimento  "
        glbSQL = glbSQL & "                    ELSE vlMovimento * -1 END"
        ' This CASE has no ELSE, so any movement type other than 470 or 471 yields NULL. COALESCE
        ' turns that into 0, so a group made only of such movements sums to 0 instead of writing
        ' NULL into the column.
        glbSQL = glbSQL & "          END),0) ) AS vlReceitaPrevista,"
        glbSQL = glbSQL & " "
        ' The seven planned-deduction columns share one pattern. For types 470/471, one history
        ' code from each range adds and its neighbour subtracts; for types 472–475, only the code
        ' from the 582–609 range counts. For example, a type 473 movement of 30 with history 760
        ' adds 0 here, while with history 596 it adds 30.
        glbSQL = glbSQL & "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (470,471)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema IN (596,760)"
        glbSQL = glbSQL & "                    THEN vlMovimento "
        glbSQL = glbSQL & "                    WHEN Movimento.cdHistoricoSistema IN (597,761)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1"
        glbSQL = glbSQL & "                    ELSE 0 END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento IN (472,473,474,475)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema = 596"
        glbSQL = glbSQL & "                     THEN vlMovimento  "
        glbSQL = glbSQL & "                     WHEN Movimento.cdHistoricoSistema = 597"
        glbSQL = glbSQL & "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                     ELSE 0 END"
        glbSQL = glbSQL & "          END),0) ) AS vlPrevDedRenuncia,"
        glbSQL = glbSQL & "          "
        ' Restitution uses 598/762 to add and 599/763 to subtract for types 470/471, and only
        ' 598/599 for types 472–475.
        glbSQL = glbSQL & "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (470,471)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema IN (598,762)"
        glbSQL = glbSQL & "                    THEN vlMovimento "
        glbSQL = glbSQL & "                    WHEN Movimento.cdHistoricoSistema IN (599,763)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1"
        glbSQL = glbSQL & "                    ELSE 0 END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento IN (472,473,474,475)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema = 598"
        glbSQL = glbSQL & "                     THEN vlMovimento  "
        glbSQL = glbSQL & "                     WHEN Movimento.cdHistoricoSistema = 599"
        glbSQL = glbSQL & "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                     ELSE 0 END"
        glbSQL = glbSQL & "          END),0) ) AS vlPrevDedRestituicao,"
        glbSQL = glbSQL & "          "
        ' Granted discount uses 600/764 and 601/765 for types 470/471, and only 600/601 for types
        ' 472–475.
        glbSQL = glbSQL & "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (470,471)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema IN (600,764)"
        glbSQL = glbSQL & "                    THEN vlMovimento "
        glbSQL = glbSQL & "                    WHEN Movimento.cdHistoricoSistema IN (601,765)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1"
        glbSQL = glbSQL & "                    ELSE 0 END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento IN (472,473,474,475)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema = 600"
        glbSQL = glbSQL & "                     THEN vlMovimento  "
        glbSQL = glbSQL & "                     WHEN Movimento.cdHistoricoSistema = 601"
        glbSQL = glbSQL & "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                     ELSE 0 END"
        glbSQL = glbSQL & "          END),0) ) AS vlPrevDedDescontoConcedido,"
        glbSQL = glbSQL & "          "
        ' Compensation pairs 602/603 with 768/769, so the second range does not advance in the
        ' same order as the first.
        glbSQL = glbSQL & "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (470,471)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema IN (602,768)"
        glbSQL = glbSQL & "                    THEN vlMovimento "
        glbSQL = glbSQL & "                    WHEN Movimento.cdHistoricoSistema IN (603,769)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1"
        glbSQL = glbSQL & "                    ELSE 0 END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento IN (472,473,474,475)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema = 602"
        glbSQL = glbSQL & "                     THEN vlMovimento  "
        glbSQL = glbSQL & "                     WHEN Movimento.cdHistoricoSistema = 603"
        glbSQL = glbSQL & "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                     ELSE 0 END"
        glbSQL = glbSQL & "          END),0) ) AS vlPrevDedCompensacao,                 "
        glbSQL = glbSQL & "  "
        ' Other deductions pair 604/605 with 772/773 for types 470/471.
        glbSQL = glbSQL & "     SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (470,471)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema IN (604,772)"
        glbSQL = glbSQL & "                    THEN vlMovimento "
        glbSQL = glbSQL & "                    WHEN Movimento.cdHistoricoSistema IN (605,773)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1"
        glbSQL = glbSQL & "                    ELSE 0 END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento IN (472,473,474,475)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema = 604"
        glbSQL = glbSQL & "                     THEN vlMovimento  "
        glbSQL = glbSQL & "                     WHEN Movimento.cdHistoricoSistema = 605"
        glbSQL = glbSQL & "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                     ELSE 0 END"
        glbSQL = glbSQL & "          END),0) ) AS vlPrevDedOutrasDeducoes,   "
        glbSQL = glbSQL & "          "
        ' FUNDEB pairs 606/607 with 766/767, which are the codes between those used for discount
        ' and compensation.
        glbSQL = glbSQL & "     SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (470,471)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema IN (606,766)"
        glbSQL = glbSQL & "                    THEN vlMovimento "
        glbSQL = glbSQL & "                    WHEN Movimento.cdHistoricoSistema IN (607,767)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1"
        glbSQL = glbSQL & "                    ELSE 0 END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento IN (472,473,474,475)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema = 606"
        glbSQL = glbSQL & "                     THEN vlMovimento  "
        glbSQL = glbSQL & "                     WHEN Movimento.cdHistoricoSistema = 607"
        glbSQL = glbSQL & "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                     ELSE 0 END"
        glbSQL = glbSQL & "          END),0) ) AS vlPrevDedFUNDEB,             "
        glbSQL = glbSQL & " "
        ' Rectification pairs 608/609 with 770/771, and 608/609 alone apply to types 472–475.
        glbSQL = glbSQL & "     SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (470,471)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema IN (608,770)"
        glbSQL = glbSQL & "                    THEN vlMovimento "
        glbSQL = glbSQL & "                    WHEN Movimento.cdHistoricoSistema IN (609,771)"
        glbSQL = glbSQL & "                    THEN vlMovimento * -1"
        glbSQL = glbSQL & "                    ELSE 0 END "
        glbSQL = glbSQL & "              WHEN Movimento.cdTipoMovimento IN (472,473,474,475)"
        glbSQL = glbSQL & "              THEN CASE WHEN Movimento.cdHistoricoSistema = 608"
        glbSQL = glbSQL & "                     THEN vlMovimento  "
        glbSQL = glbSQL & "                     WHEN Movimento.cdHistoricoSistema = 609"
        glbSQL = glbSQL & "                     THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                     ELSE 0 END"
        glbSQL = glbSQL & "          END),0) ) AS vlPrevDedRetificacao,   "
        glbSQL = glbSQL & " "
        ' Collected revenue depends on the movement type only, with no check on the history code.
        ' A type 472 movement of 200 and a type 474 movement of 20 give 180. A type 472 movement
        ' with history 582 is therefore counted here and also in vlDedRenuncia.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,475,453)"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (473,474,454)"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlReceitaArrecadada,    "
        glbSQL = glbSQL & "                   "
        ' Launched revenue nets type 476 against type 477, so a 476 of 90 and a 477 of 15 give 75.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento = 476"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento = 477"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlReceitaLancada,"
        glbSQL = glbSQL & "                   "
        ' The realised-deduction columns consider only types 472–475. An even history code from
        ' 582 to 594 adds and the odd code just after it subtracts. For example, a type 475
        ' movement of 40 with history 583 contributes -40, and any other code contributes 0.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 582"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 583"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlDedRenuncia,    "
        glbSQL = glbSQL & "                    "
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 584"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 585"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlDedRestituicao,                        "
        glbSQL = glbSQL & "      "
        ' Discount granted nets history 586 against 587.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 586"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 587"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlDedDescontoConcedido,    "
        glbSQL = glbSQL & "                   "
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 588"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 589"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlDedCompensacao, "
        glbSQL = glbSQL & "                   "
        ' Other deductions net history 590 against 591.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 590"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 591"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlDedOutrasDeducoes, "
        glbSQL = glbSQL & " "
        ' FUNDEB deductions net history 592 against 593.
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 592"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 593"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlDedFUNDEB,   "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "     SUM(COALESCE(CASE WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 594"
        glbSQL = glbSQL & "                       THEN vlMovimento "
        glbSQL = glbSQL & "                   WHEN Movimento.cdTipoMovimento IN (472,473,474,475) AND Movimento.cdHistoricoSistema = 595"
        glbSQL = glbSQL & "                        THEN vlMovimento * -1 "
        ' The last aggregate has no trailing comma because the FROM clause follows it directly.
        glbSQL = glbSQL & "                   ELSE 0 END,0) ) AS vlDedRetificacao  "
        glbSQL = glbSQL & "                                                       "
        ' The inner join drops balance rows without movements from T, and the outer join then
        ' leaves those rows unchanged.
        glbSQL = glbSQL & " FROM SaldoReceita INNER JOIN Movimento"
        glbSQL = glbSQL & " ON SaldoReceita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " AND SaldoReceita.cdReceita = Movimento.cdReceita"
        ' dtMesMovimento is compared with Month(dtMovimento), a value from 1 to 12, so balance
        ' rows only join when that column holds a month number.
        glbSQL = glbSQL & " AND SaldoReceita.dtMesMovimento = Month(Movimento.dtMovimento)"
        ' When locTipoInstituicao is 1, only units with idFormaContabilizacao 1 are summed. This
        ' branch ends with AND and the other with WHERE, so the shared conditions below continue a
        ' valid clause either way.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "    AND "
        Else
            ' Without the UnidadeGestora join, movements of every unit pass, subject only to the
            ' conditions that follow.
            glbSQL = glbSQL & "    WHERE "
        End If
        ' The row filter allows only types 453, 454 and 470–477, so the CASE branches above never
        ' see other types. Revenue code 0 and unit codes of 8000 or more are excluded before any
        ' summing.
        glbSQL = glbSQL & " Movimento.cdReceita > 0 "
        glbSQL = glbSQL & "       AND Movimento.cdUnidadeGestora < 8000"
        glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 453 OR Movimento.cdTipoMovimento = 454 "
        glbSQL = glbSQL & " OR (Movimento.cdTipoMovimento >= 470 AND Movimento.cdTipoMovimento <= 477))"
        ' Grouping by the SaldoReceita key rather than the Movimento columns keeps one T row per
        ' balance row, even when several movements fall in the same month.
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdUnidadeGestora , "
        glbSQL = glbSQL & "      SaldoReceita.cdReceita,"
        ' Because T is inner-joined back to SaldoReceita, the statement only updates existing rows
        ' and never inserts a balance for a month that has no row yet.
        glbSQL = glbSQL & "      SaldoReceita.dtMesMovimento) T INNER JOIN SaldoReceita"
        glbSQL = glbSQL & " ON T.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND T.cdReceita = SaldoReceita.cdReceita"
        glbSQL = glbSQL & " AND T.dtMesMovimento = SaldoReceita.dtMesMovimento"

        ' The whole UPDATE is sent as one command through supCreateRecordset using the movement
        ' database and platform globals; True from that call is the only path to a True result.
        If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
            RecuperaSaldoReceitaNovo = True
        End If
    End Function


    ''' <summary>
    ''' Deletes SaldoContaContabil rows for analytic accounts in two passes within a single
    ''' server-side batch. It returns -1 when supCreateRecordset reports True and 0 otherwise.
    ''' </summary>
    Public Function funExecutaAcerto8890() As Short
        ' 0 is the failure value that is kept whenever the batch call does not return True.
        funExecutaAcerto8890 = 0

        ' Every line of the batch ends with vbCrLf because the embedded "--" comments run to the
        ' end of the line. Without the breaks, everything after the first comment would be
        ' commented out.
        glbSQL = "DECLARE                                                                                                     " & vbCrLf
        glbSQL = glbSQL & "@loccodContaContabil INT,                                                                          " & vbCrLf
        glbSQL = glbSQL & "@loccdUG INT                                                                                       " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        ' The first cursor lists each distinct pair of analytic account and owning unit, limited
        ' to units with idFormaContabilizacao 2 and codes below 9998.
        glbSQL = glbSQL & "DECLARE MOVTO_CURSOR CURSOR FOR                                                                    " & vbCrLf
        glbSQL = glbSQL & "SELECT distinct QueryContaContabil.cdContaContabil, QueryContaContabil.cdunidadegestora            " & vbCrLf
        glbSQL = glbSQL & "FROM QueryContaContabil, UnidadeGestora                                                            " & vbCrLf
        ' The comma join is turned into an inner join by the equality on cdUnidadeGestora two
        ' lines below. Without that condition, every account would be paired with every unit.
        glbSQL = glbSQL & "WHERE idContaContabil = 'A' And UnidadeGestora.idFormaContabilizacao = 2                           " & vbCrLf
        glbSQL = glbSQL & "And UnidadeGestora.cdUnidadeGestora < 9998                                                         " & vbCrLf
        glbSQL = glbSQL & "and (QueryContaContabil.cdUnidadegestora = UnidadeGestora.cdUnidadeGestora)                        " & vbCrLf
        glbSQL = glbSQL & "order by QueryContaContabil.cdContaContabil                                                        " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "--abre a consulta                                                                                  " & vbCrLf
        glbSQL = glbSQL & "OPEN MOVTO_CURSOR                                                                                  " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "--MOVE PARA O PRIMEIRO REGISTRO                                                                    " & vbCrLf
        glbSQL = glbSQL & "FETCH NEXT FROM MOVTO_CURSOR                                                                       " & vbCrLf
        glbSQL = glbSQL & "--OBRIGATORIAMENTE devem estar na mesma ordem de retorna das colunas na consulta acima             " & vbCrLf
        glbSQL = glbSQL & "INTO @loccodContaContabil, @loccdUG                                                                " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        ' @@FETCH_STATUS stays 0 only while FETCH returns a row, so the loop runs once per cursor
        ' row and stops when the rows run out or a fetch fails.
        glbSQL = glbSQL & "WHILE @@FETCH_STATUS = 0                                                                           " & vbCrLf
        glbSQL = glbSQL & "  BEGIN                                                                                            " & vbCrLf
        ' For a fetched pair such as account 100 in unit 5, this removes the balances of account
        ' 100 in every unit except 5, so the account's balances stay only with the unit listed for
        ' it.
        glbSQL = glbSQL & "  DELETE FROM SaldoContaContabil WHERE cdContaContabil = @loccodContaContabil           " & vbCrLf
        glbSQL = glbSQL & "    AND cdUnidadeGestora <> @loccdUG                                                               " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "  FETCH NEXT FROM MOVTO_CURSOR                                                                     " & vbCrLf
        glbSQL = glbSQL & "  INTO @loccodContaContabil, @loccdUG                                                              " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "  END --FIM DO LOOP MOVIMENTO                                                                      " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "--Destrói consulta de movimentos                                                                   " & vbCrLf
        ' Closing and deallocating here frees the name MOVTO_CURSOR. The second DECLARE below
        ' reuses that name and would fail while the first cursor still exists.
        glbSQL = glbSQL & "CLOSE MOVTO_CURSOR                                                                                 " & vbCrLf
        glbSQL = glbSQL & "DEALLOCATE MOVTO_CURSOR                                                                            " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        ' The second cursor has no DISTINCT, so an account can be fetched several times. After the
        ' first delete, later passes for the same account find no rows left to remove.
        glbSQL = glbSQL & "DECLARE MOVTO_CURSOR CURSOR FOR                                                                    " & vbCrLf
        glbSQL = glbSQL & "SELECT cdContaContabil, QueryContaContabil.cdUnidadeGestora                                        " & vbCrLf
        glbSQL = glbSQL & "FROM QueryContaContabil, UnidadeGestora                                                            " & vbCrLf
        glbSQL = glbSQL & "WHERE idContaContabil = 'A'                                                                        " & vbCrLf
        glbSQL = glbSQL & "And UnidadeGestora.idFormaContabilizacao = 1                                                       " & vbCrLf
        glbSQL = glbSQL & "And UnidadeGestora.cdUnidadeGestora < 9998                                                         " & vbCrLf
        glbSQL = glbSQL & "and QueryContaContabil.cdUnidadegestora = UnidadeGestora.cdUnidadeGestora                          " & vbCrLf
        ' Only accounts of form-1 units whose cdUGVinculada points to a unit below 9998 with a
        ' form other than 1 are selected.
        glbSQL = glbSQL & "AND (cdUGVinculada IN                                                                              " & vbCrLf
        glbSQL = glbSQL & "(SELECT cdUnidadeGestora                                                                           " & vbCrLf
        glbSQL = glbSQL & "FROM UnidadeGestora WHERE cdUnidadeGestora < 9998 AND idFormaContabilizacao <> 1))                 " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "--abre a consulta                                                                                  " & vbCrLf
        glbSQL = glbSQL & "OPEN MOVTO_CURSOR                                                                                  " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "--MOVE PARA O PRIMEIRO REGISTRO                                                                    " & vbCrLf
        glbSQL = glbSQL & "FETCH NEXT FROM MOVTO_CURSOR                                                                       " & vbCrLf
        glbSQL = glbSQL & "--OBRIGATORIAMENTE devem estar na mesma ordem de retorna das colunas na consulta acima             " & vbCrLf
        glbSQL = glbSQL & "INTO @loccodContaContabil, @loccdUG                                                                " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "WHILE @@FETCH_STATUS = 0                                                                           " & vbCrLf
        glbSQL = glbSQL & "  BEGIN                                                                                            " & vbCrLf
        ' This delete ignores the fetched unit and removes the account's balances in every form-1
        ' unit below 9998. For example, fetching account 100 from unit 5 also clears account 100
        ' in any other form-1 unit.
        glbSQL = glbSQL & "  DELETE FROM SaldoContaContabil WHERE cdContaContabil = @loccodContaContabil           " & vbCrLf
        glbSQL = glbSQL & "    AND cdUnidadeGestora IN (SELECT cdUnidadeGestora                                               " & vbCrLf
        glbSQL = glbSQL & "  FROM UnidadeGestora WHERE cdUnidadeGestora < 9998 AND idFormaContabilizacao = 1)      " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "  FETCH NEXT FROM MOVTO_CURSOR                                                                     " & vbCrLf
        glbSQL = glbSQL & "  INTO @loccodContaContabil, @loccdUG                                                              " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "  END --FIM DO LOOP MOVIMENTO                                                                      " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "                                                                                                   " & vbCrLf
        glbSQL = glbSQL & "--Destrói consulta de movimentos                                                                   " & vbCrLf
        glbSQL = glbSQL & "CLOSE MOVTO_CURSOR                                                                                 " & vbCrLf
        glbSQL = glbSQL & "DEALLOCATE MOVTO_CURSOR                                                                            " & vbCrLf
        ' Both cursor passes run in the same command, so the second pass starts only after the
        ' first loop has finished its deletes.
        If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
            ' -1 is the integer value VB uses for True, which gives callers a True-like result in
            ' a Short return.
            funExecutaAcerto8890 = -1
            Exit Function
        End If
    End Function

End Module
