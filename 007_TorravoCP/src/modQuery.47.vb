' Builds four AUDESP reporting views, dropping and re-creating each through supCreateRecordset
' against the movement database, with glbDatabaseMvto, glbDatabaseMvtoODBC and glbPlataforma as
' settings and the module-wide glbSQL as the shared statement buffer. Each view recodes the month
' of its totals from idBcteFinanceiro: 'n' keeps the real month, 'm' and 'p' become 13, 'f'
' becomes 14, anything else -1. Rows recoded to 14 are dropped and replaced by the month-14 rows
' of a base view or query read by name (SaldoVencimentoEmpenho, SALDOCONTACONTABIL,
' saldodisponibilidadefinanceira, saldoidentificadorReceita). No AUDESP view reads another, so the
' four functions can run in any order.
Imports SULibrary

Partial Public Module modQuery

    ''' <summary>
    ''' Recreates SaldoVencimentoEmpenhoAUDESP and returns True only when the create statement
    ''' succeeds, otherwise False; with no As clause the result is an Object holding a Boolean.
    ''' </summary>
    Private Function funCriaViewSaldoVencimentoEmpenhoAUDESP()
        funCriaViewSaldoVencimentoEmpenhoAUDESP = False

        ' The drop comes first because a create fails while a view of that name exists; its result
        ' is ignored, so a first run with nothing to drop still goes on to the create.
        glbSQL = "drop view SaldoVencimentoEmpenhoAUDESP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        End If

        glbSQL = "create view SaldoVencimentoEmpenhoAUDESP as "
        glbSQL &= "select * from ( "
        glbSQL &= "select mve.cdUnidadeGestora "
        glbSQL &= ", mve.inVencimento "
        glbSQL &= ", mve.dtAnoEmissao "
        glbSQL &= ", mve.nrEmpenho "
        glbSQL &= ", mve.nrSequenciaSubempenho "
        glbSQL &= ", mve.nrSequenciaLiquidacao "
        ' The coalesce makes movements with no MOVIMENTO match (the left join yields null) or a
        ' null flag count as 'n' and keep their own month: a null flag with dtMesMovimento 5 gives
        ' 5, while flag 'f' gives 14 and is dropped later.
        glbSQL &= ", case when coalesce(m.idBcteFinanceiro,'n') = 'n' then mve.dtMesMovimento  "
        glbSQL &= "when m.idBcteFinanceiro = 'm' then 13  "
        glbSQL &= "when m.idBcteFinanceiro = 'p' then 13 "
        glbSQL &= "when m.idBcteFinanceiro = 'f' then 14 "
        glbSQL &= "else -1 "
        glbSQL &= "end dtMesMovimentoAUDESP   "
        glbSQL &= ", mve.dtVencimento "
        ' The sums and the where filter test lowercase 'c' and 'd' while the labels are produced
        ' as 'C' and 'D', so matching depends on the database comparing these strings without
        ' regard to case.
        glbSQL &= ", sum(case when Naturezalancamento = 'c' then mve.vlMovimento else 0 end ) vlCredito "
        glbSQL &= ", sum(case when Naturezalancamento = 'd' then mve.vlMovimento else 0 end ) vlDebito "
        glbSQL &= "from ( "
        glbSQL &= " "
        ' Every MovimentoVencimentoEmpenho row is emitted twice, once here with debit combinations
        ' labelled 'D' and once in the next branch with credit combinations labelled 'C'; an
        ' unmatched copy gets 'x' and is filtered out. Example: idTipoMovimento 2 with
        ' inVencimento 1 is 'D' here and 'x' below, so it reaches only vlDebito; idTipoMovimento 5
        ' with inVencimento 1 matches neither branch and vanishes.
        glbSQL &= "SELECT MovimentoVencimentoEmpenho.cdUnidadeGestora "
        glbSQL &= ", MovimentoVencimentoEmpenho.dtAnoEmissao "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrEmpenho "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrSequenciaSubempenho "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrSequencia "
        glbSQL &= ", MovimentoVencimentoEmpenho.inVencimento "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrSequenciaLiquidacao "
        glbSQL &= ", MovimentoVencimentoEmpenho.dtVencimento "
        glbSQL &= ", MovimentoVencimentoEmpenho.vlMovimento "
        ' ano is a one-row derived table holding the latest year found in MOVIMENTO, cross-joined
        ' onto every row; with latest year Y, a movement from Y-1 gets month 0 and one from March
        ' of Y gets 3.
        glbSQL &= ", CASE WHEN YEAR(dtMovimento)< ano.glbexercicio THEN 0  "
        glbSQL &= "  ELSE MONTH(MovimentoVencimentoEmpenho.dtMovimento) "
        glbSQL &= "END AS dtMesMovimento "
        glbSQL &= ", case when  "
        glbSQL &= "     ( "
        glbSQL &= "        (idTipoMovimento = 2 AND (inVencimento = 1 OR inVencimento = 4)) "
        glbSQL &= "      OR (idTipoMovimento = 1 AND (inVencimento = 2 OR inVencimento = 3)) "
        glbSQL &= "      OR (idTipoMovimento = 3 AND (inVencimento = 1 OR inVencimento = 4)) "
        glbSQL &= "      OR (idTipoMovimento = 4 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL &= "      OR (idTipoMovimento = 6 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL &= "     ) then 'D' "
        glbSQL &= "  else 'x' "
        glbSQL &= "end Naturezalancamento "
        glbSQL &= "FROM MovimentoVencimentoEmpenho , (select MAX(YEAR(dtmovimento)) glbexercicio from MOVIMENTO ) ano "
        glbSQL &= "union all SELECT MovimentoVencimentoEmpenho.cdUnidadeGestora "
        glbSQL &= ", MovimentoVencimentoEmpenho.dtAnoEmissao "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrEmpenho "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrSequenciaSubempenho "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrSequencia "
        glbSQL &= ", MovimentoVencimentoEmpenho.inVencimento "
        glbSQL &= ", MovimentoVencimentoEmpenho.nrSequenciaLiquidacao "
        glbSQL &= ", MovimentoVencimentoEmpenho.dtVencimento "
        glbSQL &= ", MovimentoVencimentoEmpenho.vlMovimento "
        glbSQL &= ", CASE WHEN YEAR(dtMovimento)< ano.glbexercicio THEN 0  "
        glbSQL &= "  ELSE MONTH(MovimentoVencimentoEmpenho.dtMovimento) "
        glbSQL &= "END AS dtMesMovimento "
        glbSQL &= ", case when  "
        glbSQL &= "     ( "
        glbSQL &= "          (idTipoMovimento = 1 AND (inVencimento = 1 Or inVencimento = 4)) "
        glbSQL &= "        OR (idTipoMovimento = 2 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL &= "        OR (idTipoMovimento = 3 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL &= "        OR (idTipoMovimento = 4 AND (inVencimento = 1 Or inVencimento = 4)) "
        glbSQL &= "        OR (idTipoMovimento = 5 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL &= "     ) then 'C' "
        glbSQL &= "  else 'x' "
        glbSQL &= "end Naturezalancamento "
        glbSQL &= "FROM MovimentoVencimentoEmpenho , (select MAX(YEAR(dtmovimento)) glbexercicio from MOVIMENTO ) ano "
        glbSQL &= ") mve "
        ' Joining on unit plus nrSequencia supplies idBcteFinanceiro for the month recode without
        ' removing any movement that has no match.
        glbSQL &= "left join MOVIMENTO m "
        glbSQL &= "on m.cdUnidadeGestora = mve.cdUnidadeGestora  "
        glbSQL &= "and m.nrSequencia = mve.nrSequencia "
        glbSQL &= "where               "
        glbSQL &= "Naturezalancamento in ('c','d') "
        glbSQL &= "group by mve.cdUnidadeGestora "
        glbSQL &= ", mve.inVencimento "
        glbSQL &= ", mve.dtAnoEmissao "
        glbSQL &= ", mve.nrEmpenho "
        glbSQL &= ", mve.nrSequenciaSubempenho "
        glbSQL &= ", mve.nrSequenciaLiquidacao "
        ' The GROUP BY repeats the full CASE rather than the alias, and it must stay identical to
        ' the select expression for the query to remain valid.
        glbSQL &= ", case when coalesce(m.idBcteFinanceiro,'n') = 'n' then mve.dtMesMovimento  "
        glbSQL &= "when m.idBcteFinanceiro = 'm' then 13  "
        glbSQL &= "when m.idBcteFinanceiro = 'p' then 13 "
        glbSQL &= "when m.idBcteFinanceiro = 'f' then 14 "
        glbSQL &= "else -1 "
        glbSQL &= "end  "
        glbSQL &= ", mve.dtVencimento "
        glbSQL &= ") SaldoVencimentoEmpenhoAudesp "
        ' Recoded month 14 is excluded and replaced by the month-14 rows of
        ' SaldoVencimentoEmpenho; union all matches columns by position, so the list below must
        ' keep the outer order, including vlCredito before vlDebito.
        glbSQL &= "where dtMesMovimentoAUDESP <> 14 "
        glbSQL &= "union all select cdUnidadeGestora  ,inVencimento  ,dtAnoEmissao  ,nrEmpenho  ,nrSequenciaSubempenho  ,nrSequenciaLiquidacao  ,dtMesMovimento   ,dtVencimento  ,vlCredito  ,vlDebito "
        glbSQL &= "from SaldoVencimentoEmpenho where dtMesMovimento = 14 "

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        Else
            funCriaViewSaldoVencimentoEmpenhoAUDESP = True
        End If

    End Function

    ''' <summary>
    ''' Recreates SALDOCONTACONTABILAUDESP from QuerySaldoContaContabil; the return value is set to
    ''' True after the create call regardless of what that call reports.
    ''' </summary>
    Private Function funCriaViewSaldoContaContabilAUDESP()
        funCriaViewSaldoContaContabilAUDESP = False

        glbSQL = "drop view SALDOCONTACONTABILAUDESP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        End If

        glbSQL = "create view SALDOCONTACONTABILAUDESP as "
        glbSQL &= " select * from ( "
        glbSQL &= " select "
        glbSQL &= " cdUnidadeGestora "
        glbSQL &= " , cdContaContabil "
        glbSQL &= " , dtMesMovimentoAUDESP "
        glbSQL &= " , sum(vlDebito) vlDebito "
        glbSQL &= " , sum(vlCredito) vlCredito "
        glbSQL &= " from ( "
        glbSQL &= " select "
        glbSQL &= "  cdUnidadeGestora "
        glbSQL &= " , cdContaContabil "
        ' There is no coalesce here, so a null idBcteFinanceiro falls to -1 instead of keeping its
        ' month as in the vencimento view.
        glbSQL &= " , case when idBcteFinanceiro = 'n' then dtMesMovimento "
        glbSQL &= "     when idBcteFinanceiro = 'm' then 13 "
        glbSQL &= "     when idBcteFinanceiro = 'p' then 13 "
        glbSQL &= "     when idBcteFinanceiro = 'f' then 14 "
        glbSQL &= "     else -1 "
        glbSQL &= "  end dtMesMovimentoAUDESP "
        ' Gross debit and credit are summed per unit, account and recoded month, so the 'm' and
        ' 'p' rows of one account merge into a single month-13 row.
        glbSQL &= " , (vlDebitoBruto) vlDebito "
        glbSQL &= " , (vlCreditoBruto) vlCredito "
        glbSQL &= " from QuerySaldoContaContabil "
        glbSQL &= " ) QuerySaldoContaContabilAUDESP "
        glbSQL &= " group by "
        glbSQL &= " cdUnidadeGestora "
        glbSQL &= " , cdContaContabil "
        glbSQL &= " , dtMesMovimentoAUDESP "
        glbSQL &= " ) SALDOCONTACONTABILAudesp "
        ' The replacement month-14 rows come from SALDOCONTACONTABIL and line up by position with
        ' the five outer columns.
        glbSQL &= " where dtMesMovimentoAUDESP <> 14 "
        glbSQL &= " union all select cdUnidadeGestora, cdContaContabil, dtMesMovimento, vlDebito, vlCredito "
        glbSQL &= " from SALDOCONTACONTABIL where dtmesmovimento = 14 "

        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        End If

        funCriaViewSaldoContaContabilAUDESP = True
    End Function

    ''' <summary>
    ''' Recreates saldodisponibilidadefinanceiraAUDESP and returns True only when the create
    ''' succeeds.
    ''' </summary>
    Private Function funCriaViewSaldoDisponibilidadeFinanceiraAUDESP()
        funCriaViewSaldoDisponibilidadeFinanceiraAUDESP = False
        glbSQL = "drop view saldodisponibilidadefinanceiraAUDESP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        End If

        glbSQL = "create view saldodisponibilidadefinanceiraAUDESP as "
        glbSQL &= "select * from ( "
        glbSQL &= "select cdUnidadeGestora    "
        glbSQL &= ", cdContaContabil    "
        glbSQL &= ", case when idBcteFinanceiro = 'n' then dtMesMovimento   "
        glbSQL &= "when idBcteFinanceiro = 'm' then 13  "
        glbSQL &= "when idBcteFinanceiro = 'p' then 13 "
        glbSQL &= "when idBcteFinanceiro = 'f' then 14 "
        glbSQL &= "else -1 "
        glbSQL &= "end dtMesMovimentoAUDESP   "
        glbSQL &= ", cdFonteRecurso  "
        glbSQL &= ", cdAplicacao  "
        ' Totals are signed by cdTipoMovimento: types in the first lists add, 462 and 448 subtract
        ' from debit, 463 subtracts from credit, and any other type adds 0 to that side; type 462
        ' with locTempVlMovimento 50 gives vlDebito -50.
        glbSQL &= ", sum(case when mov.cdTipoMovimento IN (402,403,404,453,460,464,472,412,414,447,446,467,475 )  then locTempVlMovimento "
        glbSQL &= "when mov.cdTipoMovimento IN (462,448)  then locTempVlMovimento * -1 "
        glbSQL &= "else 0 "
        glbSQL &= "end) vlDebito "
        glbSQL &= ", sum(case when mov.cdTipoMovimento IN (405,406,407,408,445,461,465,474,411,413,466,454,473)  then locTempVlMovimento "
        glbSQL &= "when mov.cdTipoMovimento IN (463)  then locTempVlMovimento * -1 "
        glbSQL &= "else 0 "
        glbSQL &= "end) vlCredito "
        glbSQL &= "from ( "
        glbSQL &= "select MovDuplicadoNoReservado.cdUnidadeGestora  "
        glbSQL &= ", MovDuplicadoNoReservado.cdContaContabil  "
        glbSQL &= ", MovDuplicadoNoReservado.cdTipoMovimento  "
        ' Types 460 to 463 go to month 0 whatever their date; every other type uses the calendar
        ' month of dtMovimento.
        glbSQL &= ", case when MovDuplicadoNoReservado.cdTipoMovimento in(460,461,462,463) then 0  "
        glbSQL &= "   else month(MovDuplicadoNoReservado.dtMovimento) "
        glbSQL &= "end dtMesMovimento "
        ' Reserv 2 rows carry the reserved part under a shifted source code: a code below 91 gets
        ' 90 added, so source 5 becomes 95 while 95 stays 95.
        glbSQL &= ", case when MovDuplicadoNoReservado.Reserv = 1   "
        glbSQL &= "     then MovDuplicadoNoReservado.cdFonteRecurso  "
        glbSQL &= "   else case when MovDuplicadoNoReservado.cdFonteRecurso < 91  "
        glbSQL &= "             then MovDuplicadoNoReservado.cdFonteRecurso + 90  "
        glbSQL &= "         else MovDuplicadoNoReservado.cdFonteRecurso  "
        glbSQL &= "     end  "
        glbSQL &= "end cdFonteRecurso  "
        glbSQL &= ", MovDuplicadoNoReservado.cdAplicacao  "
        glbSQL &= ", MovDuplicadoNoReservado.idBcteFinanceiro "
        ' For vlMovimento 1000 and vlReservado 300, the Reserv 1 row carries 700 under the
        ' original source and the Reserv 2 row carries 300 under the shifted one, 1000 in total;
        ' with vlReservado 0 or 1000 only the Reserv 1 row exists and it carries the full 1000.
        glbSQL &= ", case  "
        glbSQL &= "   when MovDuplicadoNoReservado.Reserv = 1  and ( MovDuplicadoNoReservado.vlReservado <> 0 and MovDuplicadoNoReservado.vlReservado <> MovDuplicadoNoReservado.vlMovimento) then MovDuplicadoNoReservado.vlMovimento - MovDuplicadoNoReservado.vlReservado  "
        glbSQL &= "   when MovDuplicadoNoReservado.Reserv = 1 then MovDuplicadoNoReservado.vlMovimento  "
        glbSQL &= "   else  "
        glbSQL &= "     MovDuplicadoNoReservado.vlReservado  "
        glbSQL &= "end locTempVlMovimento "
        glbSQL &= "from "
        glbSQL &= "( "
        ' Only accounts with idContaCorrente = 1 are kept, and each movement is repeated once per
        ' matching row here, so several rows for one account would repeat its amounts.
        glbSQL &= "select * "
        glbSQL &= " FROM QUERYCONTACONTABIL  "
        glbSQL &= "where idContaCorrente = 1 "
        glbSQL &= ") ctb   "
        glbSQL &= "join ( "
        glbSQL &= "select "
        glbSQL &= "    Reserv  "
        glbSQL &= "  , movInicial.* "
        glbSQL &= "from Movimento movInicial "
        ' The two-row table of 1 and 2 duplicates movements: Reserv 1 joins every movement, Reserv
        ' 2 only those whose vlReservado is nonzero and differs from vlMovimento.
        glbSQL &= "join ( "
        glbSQL &= "           select 1 Reserv "
        glbSQL &= "    union all select 2 Reserv "
        glbSQL &= "   )reservado "
        glbSQL &= "  on reservado.Reserv = 1 "
        glbSQL &= "  or (reservado.Reserv = 2 and ( movInicial.vlReservado <> 0 and movInicial.vlReservado <> movInicial.vlMovimento)) "
        glbSQL &= ")MovDuplicadoNoReservado "
        glbSQL &= "on ctb.cdContaContabil = MovDuplicadoNoReservado.cdcontacontabil "
        glbSQL &= ")mov "
        ' Grouping uses the raw month and idBcteFinanceiro and the recode comes after, so 'm' and
        ' 'p' groups of the same account, source and month remain separate month-13 rows instead
        ' of being summed.
        glbSQL &= "group by "
        glbSQL &= "cdUnidadeGestora  "
        glbSQL &= ", cdContacontabil    "
        glbSQL &= ", dtMesMovimento  "
        glbSQL &= ", cdFonteRecurso  "
        glbSQL &= ", cdAplicacao  "
        glbSQL &= ", Mov.idBcteFinanceiro "
        glbSQL &= ") saldodisponibilidadefinanceiraAudesp "
        ' The month-14 rows come from saldodisponibilidadefinanceira, aligned by position with the
        ' seven outer columns.
        glbSQL &= "where dtMesMovimentoAUDESP <> 14 "
        glbSQL &= "union all select cdUnidadeGestora  ,cdContaContabil  ,dtMesMovimento   ,cdFonteRecurso   ,cdAplicacao   ,vlDebito   ,vlCredito "
        glbSQL &= "FROM saldodisponibilidadefinanceira WHERE DTMESMOVimento = 14 "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        Else
            funCriaViewSaldoDisponibilidadeFinanceiraAUDESP = True
        End If

    End Function

    ''' <summary>
    ''' Recreates saldoidentificadorReceitaAUDESP from revenue-identifier movements and returns True
    ''' only when the create succeeds.
    ''' </summary>
    Private Function funCriaViewSaldoIdentificadorReceitaAUDESP()
        funCriaViewSaldoIdentificadorReceitaAUDESP = False

        glbSQL = "drop view saldoidentificadorReceitaAUDESP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        End If
        glbSQL = "create view saldoidentificadorReceitaAUDESP as "
        glbSQL &= "select * from ( "
        glbSQL &= "select  "
        glbSQL &= "cdUnidadeGestora  "
        glbSQL &= ", cdContaContabil    "
        glbSQL &= ", dtMesMovimentoAUDESP  "
        glbSQL &= ", cdCategoriaEconomica  "
        glbSQL &= ", cdReceita    "
        glbSQL &= ", sum(vlDebito)  vlDebito "
        glbSQL &= ", sum(vlCredito) vlCredito "
        glbSQL &= "from ( "
        glbSQL &= "select  "
        glbSQL &= "mov.cdUnidadeGestora    "
        glbSQL &= ", mov.cdContaContabil   "
        glbSQL &= ", mov.cdCategoriaEconomica    "
        glbSQL &= ", mov.cdReceita   "
        glbSQL &= ", case when idBcteFinanceiro = 'n' then dtMesMovimento   "
        glbSQL &= "   when idBcteFinanceiro = 'm' then 13  "
        glbSQL &= "   when idBcteFinanceiro = 'p' then 13 "
        glbSQL &= "   when idBcteFinanceiro = 'f' then 14 "
        glbSQL &= "   else -1 "
        glbSQL &= "end dtMesMovimentoAUDESP   "
        glbSQL &= ", MovimentoDebito vlDebito "
        glbSQL &= ", MovimentoCredito vlCredito "
        glbSQL &= "from ( "
        ' Each MovimentoIdentificadorReceita row is joined to its Movimento by unit and
        ' nrSequencia; types 460, 464, 472 and 475 add to debit and 461, 465, 473 and 474 to
        ' credit, while any other type still forms a group with zero in both sums.
        glbSQL &= " SELECT SUM(case when mi.cdTipoMovimento IN (460,464,472,475) then  mi.vlMovimento else  0 end )as MovimentoDebito "
        glbSQL &= "    , SUM(case when mi.cdTipoMovimento IN (461,465,473,474) then  mi.vlMovimento else  0 end )as MovimentoCredito "
        glbSQL &= "    , mi.cdUnidadeGestora "
        ' The account is the debit account for debit types and the credit account for every other
        ' type, so each posting feeds exactly one account.
        glbSQL &= "    , case when mi.cdTipoMovimento IN (460,464,472,475) then  mi.cdContaDebito  "
        glbSQL &= "         else  mi.cdContaCredito  "
        glbSQL &= "     end As cdContaContabil "
        glbSQL &= "    , mi.cdReceita "
        ' Types 460 and 461 go to month 0; otherwise a 'p' movement whose dtMesEmissaoEmpenho is
        ' 13 gets 13, and all others take the calendar month.
        glbSQL &= "    , case when mi.cdTipoMovimento IN (460,461) then  0  "
        glbSQL &= "         when m.idBcteFinanceiro = 'p' and m.dtMesEmissaoEmpenho = 13 then  13  "
        glbSQL &= "         else  month(mi.dtMovimento) "
        glbSQL &= "     end as dtMesMovimento "
        glbSQL &= "    , mi.cdCategoriaEconomica "
        glbSQL &= "    , m.idBcteFinanceiro  "
        glbSQL &= "   FROM MovimentoIdentificadorReceita MI, Movimento M "
        glbSQL &= "  WHERE  "
        glbSQL &= "     MI.cdUnidadeGestora = M.cdUnidadeGestora  "
        glbSQL &= "  AND MI.nrSequencia      = M.nrSequencia "
        glbSQL &= "GROUP BY  "
        glbSQL &= "     mi.cdUnidadeGestora "
        glbSQL &= "    , case when mi.cdTipoMovimento IN (460,464,472,475) then  mi.cdContaDebito  "
        glbSQL &= "         else  mi.cdContaCredito  "
        glbSQL &= "     end  "
        glbSQL &= "    , mi.cdReceita "
        glbSQL &= "    , case when mi.cdTipoMovimento IN (460,461) then  0  "
        glbSQL &= "         when m.idBcteFinanceiro = 'p' and m.dtMesEmissaoEmpenho = 13 then  13  "
        glbSQL &= "         else  month(mi.dtMovimento) "
        glbSQL &= "     end  "
        glbSQL &= "    , mi.cdCategoriaEconomica "
        glbSQL &= "    , m.idBcteFinanceiro  "
        glbSQL &= ")mov "
        ' The outer grouping leaves out idBcteFinanceiro, so 'm' and 'p' groups sharing a key
        ' merge into one month-13 row here, unlike in saldodisponibilidadefinanceiraAUDESP.
        glbSQL &= ")QuerySaldoContaContabilAUDESP  "
        glbSQL &= "group by "
        glbSQL &= "cdUnidadeGestora  "
        glbSQL &= ", cdContaContabil    "
        glbSQL &= ", dtMesMovimentoAUDESP  "
        glbSQL &= ", cdCategoriaEconomica  "
        glbSQL &= ", cdReceita    "
        glbSQL &= ")saldoidentificadorReceitaAudesp "
        ' Month-14 rows are replaced by those of saldoidentificadorReceita, matched by position
        ' with the seven outer columns.
        glbSQL &= "where dtMesMovimentoAUDESP <> 14 "
        glbSQL &= "union all select cdUnidadeGestora  ,cdContaContabil  ,dtMesMovimento   ,cdCategoriaEconomica   ,cdReceita  ,vlDebito   ,vlCredito "
        glbSQL &= "from saldoidentificadorReceita where dtmesmovimento = 14 "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsConsulta, glbPlataforma) Then

        Else
            funCriaViewSaldoIdentificadorReceitaAUDESP = True
        End If
    End Function

End Module
