' Builds, without running it, the SQL text that lists the liquidation movements of one empenho, or
' of one of its subempenhos. The query is SELECT * over a derived table M made of SELECTs joined
' by UNION, so every part must return the same number of columns in the same order, and the column
' names come from the first part. The caller passes the chosen type together with the three type
' enum values. The function only compares parTipoLiquidacao with those values to choose columns
' and movement-type filters. For the Restos type, further UNION parts add movements from earlier
' years, and a different query is used when parUFPrefeitura is "PR".
Imports VBLibrary

Partial Public Class clsDoctoLiquidacao

    ''' <summary>
    ''' parSequencia of 0, the default, or any negative value adds no nrSequencia filter, while a
    ''' positive value limits each part to that one sequence. parPrefixoSQL and parExercicio only
    ''' form the database name used by the adjustment check: prefix P with exercicio 5 gives
    ''' PCPE5.dbo.DOCUMENTO_LIQUIDACAO.
    ''' </summary>
    Public Function ObterSQLLiquidacoes(parTipoLiquidacao As Integer, parEnumTipoDoctoLiqRestos As Integer, parEnumTipoDoctoLiqExtraOrcam As Integer, parEnumTipoDoctoLiqOrcamentario As Integer, parUFPrefeitura As String, parCdUg As Integer,
                                            parDtMovimento As Date, parAnoEmissao As Integer, parIdEmpenho As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer,
                                            parPrefixoSQL As String, parExercicio As Integer, parSubempenho As Boolean, Optional parSequencia As Integer = 0) As String

        ' Opens the outer SELECT * FROM (, which is closed with the alias M at the end. idEstorno
        ' becomes the text 'Sim' when the flag is 1 or the movement type is 441, 451 or 825, and
        ' 'Não' otherwise. Because 'Não' sorts before 'Sim', the final ORDER BY lists non-reversal
        ' rows first.
        Dim SQL As AutoStringBuilder = "SELECT * " &
                "FROM (SELECT Movimento.nrSequencia, Movimento.nrSequenciaSubempenho
                    , Movimento.dtMovimento, Movimento.vlMovimento
                    , CASE WHEN idEstorno = 1 OR cdTipoMovimento in( 441, 451 ,825)  THEN 'Sim' Else 'Não' END idEstorno "

        ' Orçamentário and extra-orçamentário share one set of nine columns. Any other type value
        ' is handled only by the Restos check below.
        If parTipoLiquidacao = parEnumTipoDoctoLiqOrcamentario OrElse parTipoLiquidacao = parEnumTipoDoctoLiqExtraOrcam Then

            ' inExisteDoctoAjuste is 0 when the exercise database has no DOCUMENTO_LIQUIDACAO row
            ' with the same unit, year, empenho, subempenho and sequence as the movement, and -1
            ' when such a row exists.
            SQL &= " ,CASE WHEN " &
                   "   NOT EXISTS (SELECT TOP 1 B.nrSequenciaSistema FROM " & parPrefixoSQL & "CPE" & parExercicio & ".dbo.DOCUMENTO_LIQUIDACAO B" &
                   "       WHERE B.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora" &
                   "         AND B.dtAnoEmissao = MOVIMENTO.dtAnoEmissao" &
                   "         AND B.nrEmpenho = MOVIMENTO.nrEmpenho" &
                   "         AND B.nrSequenciaSubempenho = MOVIMENTO.nrSequenciaSubempenho" &
                   "         AND B.nrSequencia = MOVIMENTO.nrSequencia) THEN 0" &
                   " ELSE -1 END As inExisteDoctoAjuste" &
                   " , nrSequenciaSistema, 0 inMovtoRestos, 'N' RestosAnosAnteriores"

        ElseIf parTipoLiquidacao = parEnumTipoDoctoLiqRestos Then
            ' The Restos column set has twelve columns and ends with a constant LiquidadoMvto of
            ' 0. Every later Restos UNION part must match this count and order, because UNION
            ' pairs columns by position and keeps these names.
            SQL &= ", Movimento.nrSequenciaSistema, Movimento.inMovimentoRestos As inMovtoRestos, 'N' RestosAnosAnteriores, Movimento.nrEmpenho 
                       , Movimento.dtAnoEmissao, Emp.dtEmissaoEmpenho, 0 LiquidadoMvto "
        End If

        SQL &= " FROM Movimento"

        ' The inner join supplies dtEmissaoEmpenho for Restos. It also drops any movement that has
        ' no matching Empenho row.
        SQL &= " INNER JOIN Empenho Emp" &
               "       ON Movimento.dtAnoEmissao = Emp.dtAnoEmissao" &
               "          AND Movimento.nrEmpenho = Emp.nrEmpenho" &
               "          AND Movimento.cdUnidadeGestora = Emp.cdUnidadeGestora"

        ' Numeric arguments are concatenated directly into the text. The empenho number is trimmed
        ' and its single quotes are doubled so that the literal stays closed: 12'3 becomes 12''3,
        ' after the String6 part built from Len6 of the trimmed text.
        SQL &= " WHERE idEmpenho = " & parIdEmpenho &
               " AND Movimento.cdUnidadeGestora = " & parCdUg &
               " AND Movimento.dtAnoEmissao = " & parAnoEmissao &
               " AND Movimento.nrEmpenho = '" & String6(6 - Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

        ' In subempenho mode this part takes type 440 rows of that one subempenho. Otherwise it
        ' takes type 443 rows of every subempenho of the empenho. Restos additionally requires
        ' history 540 or 534 respectively.
        If parSubempenho Then

            SQL &= " AND Movimento.NrSequenciaSubempenho = " & parNrSubEmpenho

            SQL &= " AND Movimento.cdTipoMovimento = 440"

            If parTipoLiquidacao = parEnumTipoDoctoLiqRestos Then
                SQL &= " AND Movimento.cdHistoricoSistema = 540"
            End If
        Else
            SQL &= " AND Movimento.cdTipoMovimento = 443"

            If parTipoLiquidacao = parEnumTipoDoctoLiqRestos Then
                SQL &= " AND Movimento.cdHistoricoSistema = 534"
            End If
        End If

        ' This is the same optional single-sequence filter that each later part repeats.
        If parSequencia > 0 Then
            SQL &= " AND Movimento.nrSequencia = " & parSequencia
        End If

        ' UNION, not UNION ALL, is used here, so a row that several parts produce with identical
        ' values appears only once.
        SQL &= " UNION "

        ' The second part must give the same column count as the first: nine columns for
        ' orçamentário and extra-orçamentário, twelve for Restos.
        SQL &= "SELECT A.nrSequencia, A.nrSequenciaSubempenho, A.dtMovimento, A.vlMovimento
                        , CASE WHEN idEstorno = 1 OR cdTipoMovimento in( 441, 451 ,825)  THEN 'Sim' Else 'Não' END idEstorno"

        If parTipoLiquidacao = parEnumTipoDoctoLiqOrcamentario OrElse parTipoLiquidacao = parEnumTipoDoctoLiqExtraOrcam Then

            ' For type 825 rows, nrSequenciaSistema is resolved in two hops. Suppose
            ' A.nrSequenciaSistema is 10, and the Movimento row with nrSequencia 10 holds
            ' nrSequenciaSistema 7. The row with nrSequencia 7 holds nrSequenciaSistema 3, so the
            ' result is 3. Other types keep their own value.
            SQL &= " ,CASE WHEN  " &
                   "   NOT EXISTS (SELECT TOP 1 B.nrSequenciaSistema FROM " & parPrefixoSQL & "CPE" & parExercicio & ".dbo.DOCUMENTO_LIQUIDACAO B" &
                   "       WHERE B.cdUnidadeGestora = A.cdUnidadeGestora" &
                   "         AND B.dtAnoEmissao = A.dtAnoEmissao" &
                   "         AND B.nrEmpenho = A.nrEmpenho" &
                   "         AND B.nrSequenciaSubempenho = A.nrSequenciaSubempenho" &
                   "         AND B.nrSequencia = A.nrSequencia) THEN 0" &
                   " ELSE -1 END As inExisteDoctoAjuste" &
                   " ,CASE WHEN cdTipoMovimento = 825 THEN (SELECT nrSequenciaSistema FROM Movimento C" &
                   " Where C.cdUnidadeGestora = A.cdUnidadeGestora" &
                   " AND C.nrSequencia = (SELECT nrSequenciaSistema FROM Movimento B" &
                   " Where B.cdUnidadeGestora = A.cdUnidadeGestora" &
                   " AND B.nrSequencia = A.nrSequenciaSistema )" &
                   " ) ELSE nrSequenciaSistema END As nrSequenciaSistema " &
                   ", 0 inMovtoRestos, 'N' RestosAnosAnteriores "
        Else
            ' This branch covers every type other than orçamentário and extra-orçamentário, and
            ' mirrors the twelve Restos columns of the first part.
            SQL &= ", A.nrSequenciaSistema, A.inMovimentoRestos as inMovtoRestos, 'N' RestosAnosAnteriores, A.nrEmpenho"
            SQL &= ", A.dtAnoEmissao, Emp.dtEmissaoEmpenho, 0 LiquidadoMvto "
        End If

        SQL &= " FROM Movimento A"

        SQL &= " INNER JOIN Empenho Emp " &
               "       ON A.dtAnoEmissao = Emp.dtAnoEmissao" &
               "       AND A.nrEmpenho = Emp.nrEmpenho" &
               "       AND A.cdUnidadeGestora = Emp.cdUnidadeGestora"

        SQL &= " WHERE A.idEmpenho = " & parIdEmpenho &
               " AND A.cdUnidadeGestora = " & parCdUg &
               " AND A.dtAnoEmissao = " & parAnoEmissao &
               " AND A.nrEmpenho = '" & String6(6 - Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

        ' Unlike the first part, this part adds no subempenho-0 or movement-type condition when
        ' parSubempenho is False. Movement types are filtered below by type.
        If parSubempenho Then
            SQL &= " AND A.NrSequenciaSubempenho = " & parNrSubEmpenho
        End If

        ' nrSequencia is left unqualified here, whereas the other parts qualify it with their
        ' alias.
        If parSequencia > 0 Then
            SQL &= " AND nrSequencia = " & parSequencia
        End If

        ' Orçamentário takes 441 for a subempenho or 444 otherwise, and in both cases also types
        ' 825 and 828. Extra-orçamentário gets no movement-type condition in this part.
        If parTipoLiquidacao = parEnumTipoDoctoLiqOrcamentario Then

            ' Liquidação Orçamentário

            If parSubempenho Then
                SQL &= " AND (A.cdTipoMovimento = 441"
            Else
                SQL &= " AND (A.cdTipoMovimento = 444"
            End If

            SQL &= " OR (A.cdTipoMovimento in (825,828)"
            SQL &= "))"

        ElseIf parTipoLiquidacao = parEnumTipoDoctoLiqRestos Then

            ' Liquidação Restos

            If parSubempenho Then
                ' Restos uses the same pairs that the non-PR part below accepts, 441 with 541 and
                ' 444 with 535.
                SQL &= " AND A.cdTipoMovimento = 441 AND A.cdHistoricoSistema = 541"
            Else
                SQL &= " AND A.cdTipoMovimento = 444 AND A.cdHistoricoSistema = 535"
            End If
        End If

        ' Restos appends parts for amounts carried over from earlier years. Their last column is
        ' named MovimentoPeriodo or LiquidadoMvto, but it surfaces as LiquidadoMvto from the first
        ' part.
        If parTipoLiquidacao = parEnumTipoDoctoLiqRestos Then

            SQL &= " UNION "

            ' Outside PR, three detailed parts are added. For PR, one summarised row is added per
            ' qualifying ValoresEmpenho entry.
            If (parUFPrefeitura <> "PR") Then

                ' This part reads entries from MovimentoRestos and links each one to the Movimento
                ' row whose nrSequenciaSistema equals MR.nrSequencia. The reversal flag is taken
                ' from that Movimento row, not from MR.
                SQL &= " SELECT "
                SQL &= "    MR.nrSequencia, "
                SQL &= "    MR.nrSequenciaSubempenho, "
                SQL &= "    MR.dtMovimento, "
                SQL &= "    MR.vlMovimento, "
                SQL &= "    CASE WHEN M.idEstorno = 1 THEN 'Sim' ELSE 'Não' END idEstorno, "
                SQL &= "    MR.nrSequenciaSistema, "
                SQL &= "    0 inMovimentoRestos, "
                SQL &= "    'S' RestosAnosAnteriores, "
                SQL &= "    MR.nrEmpenho, "
                SQL &= "    MR.dtAnoEmissao, "
                SQL &= "    Emp.dtEmissaoEmpenho, "
                SQL &= "    0 MovimentoPeriodo "
                SQL &= "FROM MovimentoRestos MR"
                SQL &= "    INNER JOIN Movimento M on MR.cdUnidadeGestora = M.cdUnidadeGestora AND"
                SQL &= "                              MR.nrSequencia = M.nrSequenciaSistema AND"
                SQL &= "                              MR.nrEmpenho = M.nrEmpenho AND"
                SQL &= "                              MR.dtAnoEmissao = M.dtAnoEmissao AND"
                SQL &= "                              MR.nrSequenciaSubempenho = M.nrSequenciaSubempenho"
                SQL &= "    INNER JOIN Empenho Emp"
                SQL &= "          ON M.dtAnoEmissao = Emp.dtAnoEmissao"
                SQL &= "             AND M.nrEmpenho = Emp.nrEmpenho"
                SQL &= "             AND M.cdUnidadeGestora = Emp.cdUnidadeGestora"

                ' MR.idEmpenho is compared with the constant 1 here, not with parIdEmpenho. The
                ' year bound is <=, so entries from the movement year itself are included.
                SQL &= " Where MR.idEmpenho = 1"
                SQL &= " AND MR.cdUnidadeGestora = " & parCdUg
                SQL &= " AND MR.dtAnoEmissao <= " & Year(parDtMovimento)
                SQL &= " AND MR.cdUnidadeGestora = " & parCdUg
                SQL &= " AND MR.nrEmpenho = '" & String6(6 - Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

                ' Without subempenho mode, only subempenho 0 entries are taken from
                ' MovimentoRestos.
                If parSubempenho Then
                    SQL &= " AND MR.NrSequenciaSubempenho = " & parNrSubEmpenho
                Else
                    SQL &= " AND MR.NrSequenciaSubempenho = 0"
                End If
                If parSequencia > 0 Then
                    SQL &= " AND MR.nrSequencia = " & parSequencia
                End If
                ' These are the only five type and history combinations accepted. Type 440 is
                ' accepted with history 540 or 440.
                SQL &= " AND ((MR.cdTipoMovimento = 443 AND MR.cdHistoricoSistema = 534)OR"
                SQL &= "  (MR.cdTipoMovimento = 440 AND MR.cdHistoricoSistema = 540)OR"
                SQL &= "  (MR.cdTipoMovimento = 440 AND MR.cdHistoricoSistema = 440)OR"
                SQL &= "  (MR.cdTipoMovimento = 444 AND MR.cdHistoricoSistema = 535)OR"
                SQL &= "  (MR.cdTipoMovimento = 441 AND MR.cdHistoricoSistema = 541))"

                SQL &= " UNION "

                ' The second part selects from a derived table, so that the computed
                ' SaldoLiquidado can be filtered in an outer WHERE.
                SQL &= " SELECT "
                SQL &= "    nrSequencia,"
                SQL &= "    nrSequenciaSubempenho,"
                SQL &= "    dtMovimento,"
                SQL &= "    vlMovimento,"
                SQL &= "    idEstorno,"
                SQL &= "    nrSequenciaSistema,"
                SQL &= "    0 inMovimentoRestos, "
                SQL &= "    RestosAnosAnteriores,"
                SQL &= "    nrEmpenho,"
                SQL &= "    dtAnoEmissao, "
                SQL &= "    dtEmissaoEmpenho,"
                SQL &= "    0 MovimentoPeriodo "
                SQL &= "FROM ("

                SQL &= " SELECT VALEMP.dtAnoEmissao ,VALEMP.nrEmpenho ,VALEMP.nrSequenciaSubempenho ,"
                SQL &= "        MR.nrSequencia, MR.nrSequenciaSistema, MR.dtMovimento,"
                ' Types 440, 442 and 443 keep their sign, and every other type is negated. A type
                ' 441 entry of 200 therefore shows as -200.
                SQL &= "        CASE WHEN MR.cdTipoMovimento IN (440,442,443) THEN MR.vlMovimento ELSE MR.vlMovimento * -1 END vlMovimento,"
                SQL &= "        'Não' idEstorno ,"
                SQL &= "        Emp.dtEmissaoEmpenho ,'S' RestosAnosAnteriores,"
                SQL &= "        0 AS LiquidadoMvto,"

                ' SaldoLiquidado equals vlLiquidado minus the signed entry plus retentions. For
                ' example, vlLiquidado 1000 with a 441 entry of 200 and retentions of 50 gives
                ' 1000 - (-200) + 50 = 1250. A 443 entry of 300 with no retentions gives 700.
                SQL &= "        (VALEMP.vlLiquidado - "
                SQL &= "        (CASE WHEN MR.cdTipoMovimento IN (440,442,443) THEN MR.vlMovimento ELSE MR.vlMovimento * -1 END) + "

                ' The retention sum covers type 445 with history 455, where a MovimentoRestos row
                ' of the same unit, year and empenho has nrSequenciaSistema equal to this entry's
                ' nrSequencia. COALESCE turns "no such rows" into 0.
                SQL &= " COALESCE("
                SQL &= "("
                SQL &= "SELECT SUM(vlMovimento)"
                SQL &= "  FROM MOVIMENTORESTOS Retencao"
                SQL &= "  WHERE cdTipoMovimento = 445"
                SQL &= "    AND cdHistoricoSistema = 455"
                SQL &= "    AND cdHistoricoSistema = 455"
                SQL &= "    AND EXISTS ("
                SQL &= "         SELECT TOP 1 1 "
                SQL &= "           FROM MOVIMENTORESTOS Principal"
                SQL &= "          WHERE Principal.cdUnidadeGestora = Retencao.cdUnidadeGestora"
                SQL &= "            AND Principal.dtAnoEmissao = Retencao.dtAnoEmissao"
                SQL &= "            AND Principal.nrEmpenho = Retencao.nrEmpenho"
                SQL &= "            AND Principal.nrSequenciaSistema = MR.nrSequencia"
                SQL &= "            AND Principal.cdUnidadeGestora = MR.cdUnidadeGestora"
                SQL &= "            AND Principal.nrEmpenho = MR.nrEmpenho"
                SQL &= "            AND Principal.dtAnoEmissao = MR.dtAnoEmissao)"
                SQL &= ")"
                SQL &= ",0)"

                SQL &= ") AS SaldoLiquidado"

                SQL &= " FROM ValoresEmpenho VALEMP "
                SQL &= " INNER JOIN Empenho Emp ON VALEMP.dtAnoEmissao = Emp.dtAnoEmissao And"
                SQL &= "                           VALEMP.nrEmpenho = Emp.nrEmpenho And"
                SQL &= "                           VALEMP.cdUnidadeGestora = Emp.cdUnidadeGestora"
                SQL &= " INNER JOIN MOVIMENTORESTOS MR ON VALEMP.cdUnidadeGestora = MR.cdUnidadeGestora"
                SQL &= " And VALEMP.dtAnoEmissao = MR.dtAnoEmissao"
                SQL &= " And VALEMP.nrEmpenho = MR.nrEmpenho"
                ' A MovimentoRestos row joins when it is of type 440 to 444 from an empenho year
                ' before the movement year, or when it is one of the 443/534 or 444/535 pairs from
                ' any year.
                SQL &= " And ( ( MR.cdTipoMovimento BETWEEN 440 And 444 And MR.dtAnoEmissao < " & Year(parDtMovimento) & " ) Or"

                SQL &= "       ( MR.cdTipoMovimento = 443 And MR.cdHistoricoSistema = 534 ) Or"
                SQL &= "       ( MR.cdTipoMovimento = 444 And MR.cdHistoricoSistema = 535 ))"
                SQL &= " And MR.idEmpenho = " & parIdEmpenho
                SQL &= " And VALEMP.cdUnidadeGestora = " & parCdUg
                SQL &= " And vlEmpenhado > 0"
                ' Only empenhos issued before the year of parDtMovimento qualify, and only with a
                ' positive vlEmpenhado.
                SQL &= " And VALEMP.dtAnoEmissao < " & Year(parDtMovimento)
                SQL &= " And VALEMP.cdUnidadeGestora = " & parCdUg
                SQL &= " And VALEMP.nrEmpenho = '" & String6(6 - Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

                If parSubempenho Then
                    SQL &= " AND VALEMP.NrSequenciaSubempenho = " & parNrSubEmpenho
                Else
                    SQL &= " AND VALEMP.NrSequenciaSubempenho = 0"
                End If
                If parSequencia > 0 Then
                    SQL &= " AND MR.nrSequencia = " & parSequencia
                End If
                SQL &= ") Emp "
                ' The alias Emp is reused for the derived table. Entries whose SaldoLiquidado
                ' would be negative are dropped, and zero is kept.
                SQL &= "WHERE Emp.SaldoLiquidado >= 0 "
                SQL &= " UNION "

                ' The third part takes current Movimento rows that belong to empenhos from earlier
                ' years. They are flagged 'N' for RestosAnosAnteriores.
                SQL &= " SELECT "
                SQL &= "     M.nrSequencia,"
                SQL &= "     VALEMP.nrSequenciaSubempenho,"
                SQL &= "     M.dtMovimento,"
                SQL &= "     M.vlMovimento, "
                SQL &= "     CASE WHEN M.idEstorno = 1 THEN 'Sim' Else 'Não' END idEstorno, "
                SQL &= "     M.nrSequenciaSistema,"
                SQL &= "     M.inMovimentoRestos,"
                SQL &= "     'N' RestosAnosAnteriores,"
                SQL &= "     VALEMP.nrEmpenho,"
                SQL &= "     VALEMP.dtAnoEmissao, "
                SQL &= "     Emp.dtEmissaoEmpenho, "
                SQL &= "     0 MovimentoPeriodo "
                SQL &= " FROM ValoresEmpenho VALEMP "
                SQL &= " INNER JOIN Empenho Emp ON VALEMP.dtAnoEmissao = Emp.dtAnoEmissao AND"
                SQL &= "                           VALEMP.nrEmpenho = Emp.nrEmpenho AND"
                SQL &= "                           VALEMP.cdUnidadeGestora = Emp.cdUnidadeGestora"
                SQL &= " INNER JOIN MOVIMENTO M ON VALEMP.cdUnidadeGestora = M.cdUnidadeGestora"
                SQL &= " AND VALEMP.dtAnoEmissao = M.dtAnoEmissao"
                SQL &= " AND VALEMP.nrEmpenho = M.nrEmpenho"
                SQL &= " AND VALEMP.nrSequenciaSubempenho = M.nrSequenciaSubempenho"
                SQL &= " AND ( ( M.cdTipoMovimento BETWEEN 440 AND 444 AND M.dtAnoEmissao < " & Year(parDtMovimento) & " ) OR"
                SQL &= "       ( M.cdTipoMovimento = 443 AND M.cdHistoricoSistema = 534 ) OR"
                SQL &= "       ( M.cdTipoMovimento = 444 AND M.cdHistoricoSistema = 535 ))"
                SQL &= " AND M.idEmpenho = " & parIdEmpenho
                SQL &= " AND Emp.cdUnidadeGestora = " & parCdUg
                SQL &= " AND VALEMP.vlEmpenhado > 0"
                SQL &= " WHERE VALEMP.dtAnoEmissao < " & Year(parDtMovimento)
                SQL &= " AND VALEMP.cdUnidadeGestora = " & parCdUg
                SQL &= " AND VALEMP.nrEmpenho = '" & String6(6 - Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

                If parSubempenho Then
                    SQL &= " AND VALEMP.NrSequenciaSubempenho = " & parNrSubEmpenho
                Else
                    SQL &= " AND VALEMP.NrSequenciaSubempenho = 0"
                End If
                If parSequencia > 0 Then
                    SQL &= " AND M.nrSequencia = " & parSequencia
                End If
                ' The exclusion only matters for a positive subempenho. It drops that
                ' ValoresEmpenho row when any Movimento row exists for it. With subempenho 0, the
                ' condition M2.nrSequenciaSubempenho > 0 can never hold, so nothing is excluded.
                SQL &= " AND NOT EXISTS (SELECT TOP 1 1 FROM MOVIMENTO M2"
                SQL &= " Where VALEMP.cdUnidadeGestora = M2.cdUnidadeGestora"
                SQL &= " AND VALEMP.dtAnoEmissao = M2.dtAnoEmissao"
                SQL &= " AND VALEMP.nrEmpenho = M2.nrEmpenho"
                SQL &= " AND VALEMP.nrSequenciaSubempenho = M2.nrSequenciaSubempenho"
                SQL &= " AND M2.nrSequenciaSubempenho > 0)"
                ' Grouping on every output column collapses rows that the joins repeat, so each
                ' movement appears once.
                SQL &= " GROUP BY VALEMP.dtAnoEmissao ,VALEMP.nrEmpenho ,VALEMP.nrSequenciaSubempenho ,"
                SQL &= " M.nrSequencia , M.nrSequenciaSistema, M.dtMovimento, M.vlMovimento, M.idEstorno, M.inMovimentoRestos, Emp.dtEmissaoEmpenho "

            Else
                ' For PR, one row is produced per ValoresEmpenho entry. It has sequence 0, the
                ' empenho issue date as dtMovimento, and the whole vlLiquidado as vlMovimento.
                SQL &= " SELECT "
                SQL &= " 0 nrSequencia, nrSequenciaSubempenho, Empenho.dtEmissaoEmpenho dtMovimento, ValoresEmpenho.vlLiquidado vlMovimento, 'Não' idEstorno,"
                SQL &= " 0 nrSequenciaSistema, 0 inMovimentoRestos, 'S' RestosAnosAnteriores, Empenho.nrEmpenho, "
                SQL &= " ValoresEmpenho.dtAnoEmissao, Empenho.dtEmissaoEmpenho, "
                ' LiquidadoMvto is a signed sum of the selected movements: types 440, 442, 443 and
                ' 464 count as positive, and the rest as negative. A 443 of 200 and a 444 of 50
                ' give 150.
                SQL &= " COALESCE((SELECT SUM(IIF((cdTipoMovimento = 440 OR cdTipoMovimento = 442"
                SQL &= " OR cdTipoMovimento = 443 OR cdTipoMovimento = 464), vlMovimento, - vlMovimento)) AS MovimentoPeriodo"
                SQL &= " FROM Movimento"
                SQL &= " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                SQL &= " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                SQL &= " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
                SQL &= " AND ((cdTipoMovimento BETWEEN 440 AND 444"
                SQL &= " AND Movimento.dtAnoEmissao < " & Year(parDtMovimento) & ")"
                SQL &= " OR (cdTipoMovimento = 443 AND cdHistoricoSistema = 534)"
                SQL &= " OR (cdTipoMovimento = 444 AND cdHistoricoSistema = 535))"
                SQL &= " AND Movimento.idEmpenho = " & parIdEmpenho & " ), 0) AS LiquidadoMvto"
                SQL &= " FROM ValoresEmpenho, Empenho"
                ' Unlike the other Restos parts, this one also requires the empenho year to equal
                ' parAnoEmissao.
                SQL &= " WHERE ValoresEmpenho.dtAnoEmissao < " & Year(parDtMovimento)
                SQL &= " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
                SQL &= " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
                SQL &= " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                SQL &= " AND Empenho.cdUnidadeGestora = " & parCdUg
                SQL &= " AND vlEmpenhado > 0"
                SQL &= " AND ValoresEmpenho.dtAnoEmissao = " & parAnoEmissao
                SQL &= " AND ValoresEmpenho.nrEmpenho = '" & String6(6 - Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

                If parSubempenho Then
                    SQL &= " AND ValoresEmpenho.NrSequenciaSubempenho = " & parNrSubEmpenho
                Else
                    SQL &= " AND ValoresEmpenho.NrSequenciaSubempenho = 0"
                End If

                ' The row is kept only while vlLiquidado exceeds that same signed sum. With
                ' vlLiquidado 500 and a sum of 150, the remainder is 350 and the row is kept. With
                ' a sum of 500 the remainder is 0, and the row is dropped.
                SQL &= " AND ValoresEmpenho.vlLiquidado - "
                SQL &= " COALESCE((SELECT SUM(IIF((cdTipoMovimento = 440 OR cdTipoMovimento = 442"
                SQL &= " OR cdTipoMovimento = 443 OR cdTipoMovimento = 464), vlMovimento, - vlMovimento)) AS MovimentoPeriodo"
                SQL &= " FROM Movimento"
                SQL &= " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                SQL &= " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                SQL &= " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
                SQL &= " AND ((cdTipoMovimento BETWEEN 440 AND 444"
                SQL &= " AND Movimento.dtAnoEmissao < " & Year(parDtMovimento) & ")"
                SQL &= " OR (cdTipoMovimento = 443 AND cdHistoricoSistema = 534)"
                SQL &= " OR (cdTipoMovimento = 444 AND cdHistoricoSistema = 535))"
                SQL &= " AND Movimento.idEmpenho = " & parIdEmpenho & " ), 0) > 0"
            End If
        End If

        ' This closes the derived table opened at the start, so the ORDER BY sorts the combined
        ' result of all parts.
        SQL &= ") M ORDER BY idEstorno, nrSequencia"

        ' Restos rows can come from several empenho years, so the system sequence, year and number
        ' are added as extra sort keys.
        If parTipoLiquidacao = parEnumTipoDoctoLiqRestos Then
            SQL &= ", nrSequenciaSistema, dtAnoEmissao, nrEmpenho "
        End If

        Return SQL


    End Function

End Class
