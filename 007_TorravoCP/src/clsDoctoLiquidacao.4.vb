' Builds the SQL text that lists an empenho's movements, choosing tables and movement-type filters
' by TipoLiquidacaoEnum. Normal and EmpenhoExtra give one SELECT over Movimento, joined to Empenho
' or EmpenhoExtra. RestosAPagar opens an outer SELECT and unions its Movimento part with more
' branches inside a derived table named Restos; one set of branches is used when parUFPrefeitura
' is not "PR" and another when it is. The optional empenho-number filter and the ORDER BY are
' appended last, after that wrapping, so they act on the combined rows. Parameter values are
' concatenated straight into the text, and the caller runs the returned string.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsDoctoLiquidacao

    ''' <summary>
    ''' Returns the query as a string and runs nothing itself. parAnoEmissao limits only the
    ''' Movimento part. parDtMovimento is used only through Year() in the RestosAPagar branches.
    ''' parnrEmpenho and parnrSubEmpenho are optional narrowing filters.
    ''' </summary>
    Public Function funObterSQLEmpenhos(parTipoLiquidacao As TipoLiquidacaoEnum, parUFPrefeitura As String,
                                 parCdUg As Integer, parDtMovimento As Date, parAnoEmissao As Integer, parIdEmpenho As Integer,
                                 parnrEmpenho As String, parnrSubEmpenho As Short) As String

        Dim vsSQLEmpenhos As New AutoStringBuilder

        ' For RestosAPagar the text opens "SELECT * FROM (" and adds dtAnoEmissao as the first
        ' output column. The parenthesis is closed at " ) Restos " further down. Without it, the
        ' later WHERE nrEmpenho and ORDER BY would bind to the last union branch only.
        If parTipoLiquidacao = TipoLiquidacaoEnum.RestosAPagar Then
            vsSQLEmpenhos = "SELECT * FROM (SELECT Movimento.dtAnoEmissao,  "
        Else
            vsSQLEmpenhos = "SELECT "
        End If

        ' In the other two modes the select list starts here, without dtAnoEmissao. That is why
        ' ORDER BY dtAnoEmissao is added only for RestosAPagar.
        vsSQLEmpenhos &= " Movimento.nrEmpenho, Movimento.nrSequenciaSubempenho, Movimento.nrSequencia, Movimento.nrSequenciaSistema, "
        ' idEstorno is turned into the text 'Sim' or 'Não'. It is 'Sim' when the flag is 1 or the
        ' movement type is one of 441, 451, 825. This text is also the first sort key.
        vsSQLEmpenhos &= " Movimento.dtMovimento, Movimento.vlMovimento, CASE WHEN Movimento.idEstorno = 1 OR cdTipoMovimento IN ( 441, 451, 825 ) THEN 'Sim' ELSE 'Não' END idEstorno, "
        ' Constant columns fill the positions that the RestosAPagar union branches compute. Every
        ' SELECT in the union then has the same eleven columns in the same order.
        vsSQLEmpenhos &= " 'N' RestosAnosAnteriores, 0 LiquidadoMvto , 0 SaldoLiquidado "
        vsSQLEmpenhos &= " FROM Movimento"

        ' EmpenhoExtra movements join the EmpenhoExtra table and every other mode joins Empenho.
        ' The inner join only keeps movements that have a matching header row with the same year,
        ' number and unidade gestora.
        vsSQLEmpenhos &= " INNER JOIN " & If(parTipoLiquidacao = TipoLiquidacaoEnum.EmpenhoExtra, "EmpenhoExtra Emp", "Empenho Emp")
        vsSQLEmpenhos &= "              ON Movimento.dtAnoEmissao = Emp.dtAnoEmissao"
        vsSQLEmpenhos &= "                  AND Movimento.nrEmpenho = Emp.nrEmpenho"
        vsSQLEmpenhos &= "                  AND Movimento.cdUnidadeGestora = Emp.cdUnidadeGestora"


        vsSQLEmpenhos &= " WHERE Movimento.idEmpenho = " & parIdEmpenho
        vsSQLEmpenhos &= " AND Movimento.cdUnidadeGestora = " & parCdUg
        vsSQLEmpenhos &= " AND Movimento.dtAnoEmissao = " & parAnoEmissao
        ' Each mode keeps its own set of movement types. Normal keeps a plain IN list.
        ' RestosAPagar keeps type and historico pairs. EmpenhoExtra keeps 450 and 451. Any other
        ' enum value adds no type filter at all.
        If parTipoLiquidacao = TipoLiquidacaoEnum.Normal Then
            vsSQLEmpenhos &= " AND Movimento.cdTipoMovimento IN (440, 441 ,443, 444, 825, 828)"
        ElseIf parTipoLiquidacao = TipoLiquidacaoEnum.RestosAPagar Then
            vsSQLEmpenhos &= " AND ((Movimento.cdTipoMovimento = 443 AND Movimento.cdHistoricoSistema = 534)"
            vsSQLEmpenhos &= " OR (Movimento.cdTipoMovimento = 440 AND Movimento.cdHistoricoSistema = 540)"
            vsSQLEmpenhos &= " OR (Movimento.cdTipoMovimento = 444 AND Movimento.cdHistoricoSistema = 535)"

            vsSQLEmpenhos &= " OR (Movimento.cdTipoMovimento = 441 AND Movimento.cdHistoricoSistema = 541))"
        ElseIf parTipoLiquidacao = TipoLiquidacaoEnum.EmpenhoExtra Then
            vsSQLEmpenhos &= "    AND cdTipoMovimento IN (450, 451)"
        End If
        ' Everything from here to " ) Restos " exists only for RestosAPagar. It adds movements
        ' from earlier years to the current-year rows selected above.
        If parTipoLiquidacao = TipoLiquidacaoEnum.RestosAPagar Then
            vsSQLEmpenhos &= " UNION "
            If parUFPrefeitura <> "PR" Then
                ' Outside "PR", this first added branch takes MovimentoRestos rows and marks them
                ' 'S'. Each is joined back to its Movimento row through nrSequencia =
                ' nrSequenciaSistema, and that Movimento row's idEstorno feeds the 'Sim'/'Não'
                ' column.
                vsSQLEmpenhos &= " SELECT MR.dtAnoEmissao,MR.nrEmpenho ,MR.nrSequenciaSubempenho ,MR.nrSequencia ,MR.nrSequenciaSistema ,"
                vsSQLEmpenhos &= "        MR.dtMovimento ,MR.vlMovimento ,CASE WHEN M.idEstorno = 1 or MR.cdTipoMovimento IN ( 441, 451, 825 )  THEN 'Sim' ELSE 'Não' END idEstorno ,"
                vsSQLEmpenhos &= "        'S' RestosAnosAnteriores ,0 LiquidadoMvto ,"
                vsSQLEmpenhos &= "         0 SaldoLiquidado"
                vsSQLEmpenhos &= "    FROM MovimentoRestos MR"
                vsSQLEmpenhos &= "    INNER JOIN Movimento M on MR.cdUnidadeGestora = M.cdUnidadeGestora AND"
                vsSQLEmpenhos &= "                              MR.nrSequencia = M.nrSequenciaSistema AND"
                vsSQLEmpenhos &= "                              MR.nrEmpenho = M.nrEmpenho AND"
                vsSQLEmpenhos &= "                              MR.dtAnoEmissao = M.dtAnoEmissao AND"
                vsSQLEmpenhos &= "                              MR.nrSequenciaSubempenho = M.nrSequenciaSubempenho"
                vsSQLEmpenhos &= " Where MR.idEmpenho = 1"
                vsSQLEmpenhos &= " AND MR.cdUnidadeGestora = " & parCdUg
                ' This branch uses <= the movement year, so rows from the movement year itself are
                ' included. The later branches use a strict <.
                vsSQLEmpenhos &= " AND MR.dtAnoEmissao <= " & Year(parDtMovimento) & " AND "
                vsSQLEmpenhos &= " ((MR.cdTipoMovimento = 443 AND MR.cdHistoricoSistema = 534)OR"
                vsSQLEmpenhos &= "  (MR.cdTipoMovimento = 440 AND MR.cdHistoricoSistema = 540)OR"
                vsSQLEmpenhos &= "  (MR.cdTipoMovimento = 440 AND MR.cdHistoricoSistema = 440)OR"
                vsSQLEmpenhos &= "  (MR.cdTipoMovimento = 444 AND MR.cdHistoricoSistema = 535)OR"
                vsSQLEmpenhos &= "  (MR.cdTipoMovimento = 441 AND MR.cdHistoricoSistema = 541))"
                vsSQLEmpenhos &= " UNION "
                vsSQLEmpenhos &= " SELECT dtAnoEmissao,"
                vsSQLEmpenhos &= "    nrEmpenho,"
                vsSQLEmpenhos &= "    nrSequenciaSubempenho,"
                vsSQLEmpenhos &= "    nrSequencia,"
                vsSQLEmpenhos &= "    nrSequenciaSistema,"
                vsSQLEmpenhos &= "    dtMovimento,"
                vsSQLEmpenhos &= "    vlMovimento,"
                vsSQLEmpenhos &= "    idEstorno,"
                vsSQLEmpenhos &= "    RestosAnosAnteriores,"
                vsSQLEmpenhos &= "    LiquidadoMvto,"
                vsSQLEmpenhos &= "    SaldoLiquidado "
                vsSQLEmpenhos &= "FROM ("
                ' The inner query computes SaldoLiquidado for each MovimentoRestos row. The outer
                ' query keeps a row only when that saldo is zero or less.
                vsSQLEmpenhos &= " SELECT VALEMP.dtAnoEmissao ,VALEMP.nrEmpenho ,VALEMP.nrSequenciaSubempenho ,"
                vsSQLEmpenhos &= "        MR.nrSequencia, MR.nrSequenciaSistema, MR.dtMovimento ,"
                ' Types 440, 442 and 443 keep their sign and every other type is negated. For
                ' example, vlMovimento 100 stays 100 for type 440 and becomes -100 for type 444.
                vsSQLEmpenhos &= "        CASE WHEN MR.cdTipoMovimento IN (440,442,443) THEN MR.vlMovimento ELSE MR.vlMovimento*-1 END vlMovimento,"
                vsSQLEmpenhos &= "        'Não' idEstorno ,"
                vsSQLEmpenhos &= "        'S' RestosAnosAnteriores,"
                vsSQLEmpenhos &= "        0 AS LiquidadoMvto,"
                ' SaldoLiquidado is vlLiquidado minus the signed movement, plus the summed 445/455
                ' rows of MovimentoRestos. A 445/455 row counts only when a Principal row exists
                ' with the same unidade gestora, year and empenho, and with nrSequenciaSistema
                ' equal to MR.nrSequencia. Example: vlLiquidado 500, a type-440 movement of 500
                ' and no such rows gives 0, so the row is kept. A movement of 300 instead gives
                ' 200, so the row is dropped.
                vsSQLEmpenhos &= "        ((VALEMP.vlLiquidado) -"
                vsSQLEmpenhos &= "         (CASE WHEN MR.cdTipoMovimento IN (440,442,443) THEN MR.vlMovimento ELSE MR.vlMovimento*-1 END) +"
                ' COALESCE turns a missing sum into 0, so a movement with no matching 445/455 rows
                ' still yields a number.
                vsSQLEmpenhos &= " COALESCE("
                vsSQLEmpenhos &= "("
                vsSQLEmpenhos &= "SELECT SUM(vlMovimento)"
                vsSQLEmpenhos &= "  FROM MOVIMENTORESTOS Retencao"
                vsSQLEmpenhos &= "  WHERE cdTipoMovimento = 445"
                vsSQLEmpenhos &= "    AND cdHistoricoSistema = 455"
                vsSQLEmpenhos &= "    AND cdHistoricoSistema = 455"
                vsSQLEmpenhos &= "    AND EXISTS ("
                vsSQLEmpenhos &= "         SELECT TOP 1 1 "
                vsSQLEmpenhos &= "           FROM MOVIMENTORESTOS Principal"
                vsSQLEmpenhos &= "          WHERE Principal.cdUnidadeGestora = Retencao.cdUnidadeGestora"
                vsSQLEmpenhos &= "            AND Principal.dtAnoEmissao = Retencao.dtAnoEmissao"
                vsSQLEmpenhos &= "            AND Principal.nrEmpenho = Retencao.nrEmpenho"
                vsSQLEmpenhos &= "            AND Principal.nrSequenciaSistema = MR.nrSequencia"
                vsSQLEmpenhos &= "            AND Principal.cdUnidadeGestora = MR.cdUnidadeGestora"
                vsSQLEmpenhos &= "            AND Principal.nrEmpenho = MR.nrEmpenho"
                vsSQLEmpenhos &= "            AND Principal.dtAnoEmissao = MR.dtAnoEmissao)"
                vsSQLEmpenhos &= ")"
                vsSQLEmpenhos &= ",0)"
                vsSQLEmpenhos &= "        ) AS SaldoLiquidado"
                vsSQLEmpenhos &= " FROM ValoresEmpenho VALEMP "
                vsSQLEmpenhos &= " INNER JOIN Empenho Emp ON VALEMP.dtAnoEmissao = Emp.dtAnoEmissao AND"
                vsSQLEmpenhos &= "                           VALEMP.nrEmpenho = Emp.nrEmpenho AND"
                vsSQLEmpenhos &= "                           VALEMP.cdUnidadeGestora = Emp.cdUnidadeGestora"
                vsSQLEmpenhos &= " INNER JOIN MOVIMENTORESTOS MR ON VALEMP.cdUnidadeGestora = MR.cdUnidadeGestora"
                vsSQLEmpenhos &= " AND VALEMP.dtAnoEmissao = MR.dtAnoEmissao"
                vsSQLEmpenhos &= " AND VALEMP.nrEmpenho = MR.nrEmpenho"
                vsSQLEmpenhos &= " AND VALEMP.nrSequenciaSubempenho = MR.nrSequenciaSubempenho"

                ' Types 440 to 444 are accepted only for empenhos issued before the movement year.
                ' The pairs 443/534 and 444/535 are accepted for any year.
                vsSQLEmpenhos &= " AND ( ( MR.cdTipoMovimento BETWEEN 440 AND 444 AND MR.dtAnoEmissao < " & Year(parDtMovimento) & " ) OR"
                vsSQLEmpenhos &= "       ( MR.cdTipoMovimento = 443 AND MR.cdHistoricoSistema = 534 ) OR"
                vsSQLEmpenhos &= "       ( MR.cdTipoMovimento = 444 AND MR.cdHistoricoSistema = 535 ))"

                vsSQLEmpenhos &= " AND MR.idEmpenho = " & parIdEmpenho
                vsSQLEmpenhos &= " AND Emp.cdUnidadeGestora = " & parCdUg
                vsSQLEmpenhos &= " AND vlEmpenhado > 0"

                vsSQLEmpenhos &= " WHERE VALEMP.dtAnoEmissao < " & Year(parDtMovimento)
                vsSQLEmpenhos &= ") Emp "
                vsSQLEmpenhos &= "WHERE Emp.SaldoLiquidado <= 0 "
                vsSQLEmpenhos &= " UNION "
                ' This last non-"PR" branch returns the Movimento rows of earlier-year empenhos
                ' and marks them 'N'. Its idEstorno uses only the flag, not the type list used in
                ' the first SELECT.
                vsSQLEmpenhos &= " SELECT VALEMP.dtAnoEmissao ,VALEMP.nrEmpenho ,VALEMP.nrSequenciaSubempenho ,"
                vsSQLEmpenhos &= " M.nrSequencia ,M.nrSequenciaSistema, M.dtMovimento ,"
                vsSQLEmpenhos &= " M.vlMovimento ,"
                vsSQLEmpenhos &= " CASE"
                vsSQLEmpenhos &= "  WHEN M.idEstorno = 1 THEN 'Sim'"
                vsSQLEmpenhos &= "     Else 'Não'"
                vsSQLEmpenhos &= " END idEstorno,"
                vsSQLEmpenhos &= " 'N' RestosAnosAnteriores,"
                vsSQLEmpenhos &= " 0 AS LiquidadoMvto,"
                vsSQLEmpenhos &= " 0 AS SaldoLiquidado"
                vsSQLEmpenhos &= " FROM ValoresEmpenho VALEMP "
                vsSQLEmpenhos &= " INNER JOIN Empenho Emp ON VALEMP.dtAnoEmissao = Emp.dtAnoEmissao AND"
                vsSQLEmpenhos &= "                           VALEMP.nrEmpenho = Emp.nrEmpenho AND"
                vsSQLEmpenhos &= "                           VALEMP.cdUnidadeGestora = Emp.cdUnidadeGestora"
                vsSQLEmpenhos &= " INNER JOIN MOVIMENTO M ON VALEMP.cdUnidadeGestora = M.cdUnidadeGestora"
                vsSQLEmpenhos &= " AND VALEMP.dtAnoEmissao = M.dtAnoEmissao"
                vsSQLEmpenhos &= " AND VALEMP.nrEmpenho = M.nrEmpenho"
                vsSQLEmpenhos &= " AND VALEMP.nrSequenciaSubempenho = M.nrSequenciaSubempenho"

                vsSQLEmpenhos &= " AND ( ( M.cdTipoMovimento BETWEEN 440 AND 444 AND M.dtAnoEmissao < " & Year(parDtMovimento) & " ) OR"
                vsSQLEmpenhos &= "       ( M.cdTipoMovimento = 443 AND M.cdHistoricoSistema = 534 ) OR"
                vsSQLEmpenhos &= "       ( M.cdTipoMovimento = 444 AND M.cdHistoricoSistema = 535 ))"

                vsSQLEmpenhos &= " AND M.idEmpenho = " & parIdEmpenho
                vsSQLEmpenhos &= " AND Emp.cdUnidadeGestora = " & parCdUg
                vsSQLEmpenhos &= " AND VALEMP.vlEmpenhado > 0"
                vsSQLEmpenhos &= " WHERE VALEMP.dtAnoEmissao < " & Year(parDtMovimento)

                ' A ValoresEmpenho row whose subempenho number is above zero is dropped when
                ' Movimento already holds a row for the same unidade gestora, year, empenho and
                ' that subempenho number. Rows with subempenho 0 always pass this test.
                vsSQLEmpenhos &= " AND NOT EXISTS (SELECT TOP 1 1 FROM MOVIMENTO M2"
                vsSQLEmpenhos &= " Where VALEMP.cdUnidadeGestora = M2.cdUnidadeGestora"
                vsSQLEmpenhos &= " AND VALEMP.dtAnoEmissao = M2.dtAnoEmissao"
                vsSQLEmpenhos &= " AND VALEMP.nrSequenciaSubempenho = M2.nrSequenciaSubempenho"
                vsSQLEmpenhos &= " AND Emp.cdUnidadeGestora = " & parCdUg
                vsSQLEmpenhos &= " AND VALEMP.nrEmpenho = M2.nrEmpenho"
                vsSQLEmpenhos &= " AND M2.nrSequenciaSubempenho > 0)"


                ' The GROUP BY lists every selected column that is not constant. Rows repeated by
                ' the joins therefore collapse into one before the union.
                vsSQLEmpenhos &= " GROUP BY VALEMP.dtAnoEmissao ,VALEMP.nrEmpenho ,VALEMP.nrSequenciaSubempenho ,"
                vsSQLEmpenhos &= " M.nrSequencia , M.nrSequenciaSistema, M.dtMovimento, VALEMP.vlLiquidado, M.vlMovimento, M.idEstorno"
            Else
                ' For "PR" there is a single branch with one row per empenho at subempenho 0. That
                ' row uses the emission date and the total vlLiquidado, with nrSequencia fixed at
                ' 0.
                vsSQLEmpenhos &= " SELECT "
                vsSQLEmpenhos &= " ValoresEmpenho.dtAnoEmissao,"
                vsSQLEmpenhos &= " ValoresEmpenho.nrEmpenho,"
                vsSQLEmpenhos &= " ValoresEmpenho.nrSequenciaSubempenho,"
                vsSQLEmpenhos &= " 0 nrSequencia,"
                vsSQLEmpenhos &= " 0 nrSequenciaSistema,"
                vsSQLEmpenhos &= " Empenho.dtEmissaoEmpenho dtMovimento,"
                vsSQLEmpenhos &= " ValoresEmpenho.vlLiquidado as vlMovimento,"
                vsSQLEmpenhos &= " 'Não' idEstorno,"
                vsSQLEmpenhos &= " 'S' RestosAnosAnteriores, "
                ' LiquidadoMvto is the signed sum of the matching movements: types 440, 442, 443
                ' and 464 add, and any other type subtracts. Example: 600 of type 440 and 100 of
                ' type 441 give 500.
                vsSQLEmpenhos &= " COALESCE((SELECT SUM(IIF((cdTipoMovimento = 440 OR cdTipoMovimento = 442"
                vsSQLEmpenhos &= " OR cdTipoMovimento = 443 OR cdTipoMovimento = 464), vlMovimento, - vlMovimento)) AS MovimentoPeriodo"
                vsSQLEmpenhos &= " FROM Movimento"
                vsSQLEmpenhos &= " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                vsSQLEmpenhos &= " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                vsSQLEmpenhos &= " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
                vsSQLEmpenhos &= " AND ((cdTipoMovimento BETWEEN 440 AND 444"
                vsSQLEmpenhos &= " AND Movimento.dtAnoEmissao < " & Year(parDtMovimento) & ")"
                vsSQLEmpenhos &= " OR (cdTipoMovimento = 443 AND cdHistoricoSistema = 534)"
                vsSQLEmpenhos &= " OR (cdTipoMovimento = 444 AND cdHistoricoSistema = 535))"
                vsSQLEmpenhos &= " AND Movimento.idEmpenho = " & parIdEmpenho & " ), 0) AS LiquidadoMvto,"
                ' SaldoLiquidado repeats that sum and subtracts it from vlLiquidado. With
                ' vlLiquidado 1000 and the 500 above, it is 500.
                vsSQLEmpenhos &= " ValoresEmpenho.vlLiquidado - "
                vsSQLEmpenhos &= " COALESCE((SELECT SUM(IIF((cdTipoMovimento = 440 OR cdTipoMovimento = 442"
                vsSQLEmpenhos &= " OR cdTipoMovimento = 443 OR cdTipoMovimento = 464), vlMovimento, - vlMovimento)) AS MovimentoPeriodo"
                vsSQLEmpenhos &= " FROM Movimento"
                vsSQLEmpenhos &= " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                vsSQLEmpenhos &= " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                vsSQLEmpenhos &= " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
                vsSQLEmpenhos &= " AND ((cdTipoMovimento BETWEEN 440 AND 444"
                vsSQLEmpenhos &= " AND Movimento.dtAnoEmissao < " & Year(parDtMovimento) & ")"
                vsSQLEmpenhos &= " OR (cdTipoMovimento = 443 AND cdHistoricoSistema = 534)"
                vsSQLEmpenhos &= " OR (cdTipoMovimento = 444 AND cdHistoricoSistema = 535))"
                vsSQLEmpenhos &= " AND Movimento.idEmpenho = " & parIdEmpenho & " ), 0) AS SaldoLiquidado"
                vsSQLEmpenhos &= " FROM ValoresEmpenho, Empenho"
                vsSQLEmpenhos &= " WHERE ValoresEmpenho.dtAnoEmissao < " & Year(parDtMovimento)
                vsSQLEmpenhos &= " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
                vsSQLEmpenhos &= " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
                vsSQLEmpenhos &= " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                vsSQLEmpenhos &= " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
                vsSQLEmpenhos &= " AND Empenho.cdUnidadeGestora = " & parCdUg
                vsSQLEmpenhos &= " AND vlEmpenhado > 0"
                ' The same expression is repeated in the WHERE clause, so an empenho is listed
                ' only while its saldo is above zero. With vlLiquidado 500 and a sum of 500, it is
                ' left out.
                vsSQLEmpenhos &= " AND ValoresEmpenho.vlLiquidado - "
                vsSQLEmpenhos &= " COALESCE((SELECT SUM(IIF((cdTipoMovimento = 440 OR cdTipoMovimento = 442"
                vsSQLEmpenhos &= " OR cdTipoMovimento = 443 OR cdTipoMovimento = 464), vlMovimento, - vlMovimento)) AS MovimentoPeriodo"
                vsSQLEmpenhos &= " FROM Movimento"
                vsSQLEmpenhos &= " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                vsSQLEmpenhos &= " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                vsSQLEmpenhos &= " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
                vsSQLEmpenhos &= " AND ((cdTipoMovimento BETWEEN 440 AND 444"
                vsSQLEmpenhos &= " AND Movimento.dtAnoEmissao < " & Year(parDtMovimento) & ")"
                vsSQLEmpenhos &= " OR (cdTipoMovimento = 443 AND cdHistoricoSistema = 534)"
                vsSQLEmpenhos &= " OR (cdTipoMovimento = 444 AND cdHistoricoSistema = 535))"
                vsSQLEmpenhos &= " AND Movimento.idEmpenho = " & parIdEmpenho & " ), 0) > 0"
            End If

            ' This closes the derived table opened at the first SELECT. From here on, column names
            ' refer to its output columns without a table prefix.
            vsSQLEmpenhos &= ") Restos "
        End If

        ' A blank or all-space number adds no empenho filter, and then the subempenho filter is
        ' skipped too.
        If Trim(parnrEmpenho) <> "" Then
            If parTipoLiquidacao = TipoLiquidacaoEnum.RestosAPagar Then
                ' The prefix comes from String6 with a count of 6 minus Len6 of the trimmed number
                ' and the character "0". Single quotes in the number are doubled so they stay
                ' inside the SQL literal. In RestosAPagar this is the first condition on the
                ' wrapped rows, so it opens with WHERE.
                vsSQLEmpenhos &= " WHERE nrEmpenho = '" & String6(6 - Len6(Trim(parnrEmpenho)), "0") & Replace(Trim(parnrEmpenho), "'", "''") & "'"

            Else
                ' In the other modes a WHERE clause already exists, so the filter is appended with
                ' AND on the Movimento column.
                vsSQLEmpenhos &= " AND Movimento.nrEmpenho = '" & String6(6 - Len6(Trim(parnrEmpenho)), "0") & Replace(Trim(parnrEmpenho), "'", "''") & "'"
            End If

            ' A subempenho of zero or less means every subempenho of the empenho. Only Normal
            ' qualifies the column with "Movimento."; RestosAPagar refers to the derived table's
            ' column.
            If parnrSubEmpenho > 0 Then
                vsSQLEmpenhos &= " AND " & If(parTipoLiquidacao = TipoLiquidacaoEnum.Normal, "Movimento.", "") & "nrSequenciaSubEmpenho = " & CInt(parnrSubEmpenho)
            End If
        End If
        ' Rows sort by the 'Sim'/'Não' text first and then by the empenho keys. dtAnoEmissao sits
        ' between them only where the select list contains it.
        vsSQLEmpenhos &= " ORDER BY idEstorno "
        If parTipoLiquidacao = TipoLiquidacaoEnum.RestosAPagar Then

            vsSQLEmpenhos &= " ,dtAnoEmissao "
        End If

        vsSQLEmpenhos &= ",nrEmpenho, nrSequenciaSubempenho, nrSequencia"

        ' The builder is handed back through the function name as the finished query text.
        funObterSQLEmpenhos = vsSQLEmpenhos

    End Function

End Class
