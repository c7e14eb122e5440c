' Assembles, as one text string, a SQL query that returns the rows of a balance-sheet style annex.
' Each row carries an ordering key idOrdem, an account code cut to 15 characters, a description, a
' plan level, a balance-nature flag and a balance. funMontarSQL first settles the closing month
' and the management-unit list, then appends UNION ALL blocks keyed 1 to 10, choosing variants
' from its parameters and from the shared globals glbUsaPCASP, glbExercicio and glbPrefixoPPA.
' funExercicioEncerrado decides whether the PCASP year-result row is added. InitDatabase only
' forwards an INI path to the held globals object.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary

''' <summary>
''' ProgId, from System.Runtime.InteropServices, fixes the COM name under which the class is
''' registered, so COM clients that create it by that name reach this class.
''' </summary>
<ProgId("CPRel.clsSICONFI_DCA_ANEXOIAB"), VB6ObjectAttribute("CPRel.clsSICONFI_DCA_ANEXOIAB")>
<VB6Annotation(GlobalClass:=True)> _
Public Class clsSICONFI_DCA_ANEXOIAB
    ''' <summary>
    ''' Created together with the instance and used only by InitDatabase, which hands it the INI
    ''' path.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals
    ''' <summary>
    ''' Declared without a return type and never given a result, so its value is Nothing; callers
    ''' depend only on the side effect of passing parINI on to InitDatabaseGlobal.
    ''' </summary>
    Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI)
    End Function

    ''' <summary>
    ''' Returns the complete query text. pardtMesFinal is the last month to include, counted
    ''' cumulatively from the start of the year. parConsolidado True drops every filter on the unit
    ''' list, so all units are summed. parInUnidadeGestora is pasted verbatim into IN clauses, so it
    ''' must be a list of codes valid in SQL, with or without parentheses. parGeracaoArquivo True
    ''' switches the 8.1.1 and 8.1.2 blocks to the level-based filter. If building fails, the error
    ''' is shown and Nothing is returned.
    ''' </summary>
    Function funMontarSQL(ByVal pardtMesFinal As Int16, ByVal parConsolidado As Boolean, ByVal parInUnidadeGestora As String, ByVal parGeracaoArquivo As Boolean) As String
        Dim locSQLString As String = ""
        Dim locMes As Integer
        Dim locInUnidadeGestora As String = ""
        Try

            ' VB's And evaluates both sides, so fugExercicioEncerradoUG runs for every month, not
            ' only for December. When it reports the units' year as closed and the month is 12,
            ' the bound moves to 14. The cumulative month filters then also pick up the periods
            ' stored as months 13 and 14.
            If pardtMesFinal = 12 And fugExercicioEncerradoUG(parInUnidadeGestora, "") = True Then
                locMes = 14 'Deve Pegar a Soma de 13 e 14
            Else
                ' Any other month is used as given, so 6 yields filters such as dtmesmovimento <=
                ' 6, covering January through June together. A month of 12 with an open year stays
                ' 12 and leaves out periods 13 and 14.
                locMes = pardtMesFinal
            End If

            ' Normalises the unit list for the IN clauses: "101,102" becomes "(101,102)", while
            ' "(101,102)" or " (101)" is kept unchanged, because the test trims but the stored
            ' value is the original text.
            If Left(Trim(parInUnidadeGestora), 1) = "(" Then
                locInUnidadeGestora = parInUnidadeGestora
            Else
                locInUnidadeGestora = "(" & parInUnidadeGestora & ")"
            End If

            'Contas Contábeis
            locSQLString = ""
            ' Outer projection over all blocks: codes are cut to 15 characters and a missing
            ' balance becomes 0. This matters for blocks whose left joins or empty aggregates
            ' yield NULL.
            locSQLString = locSQLString & " select res.idOrdem, LEFT(res.cdnivelcontabil,15) cdNivelConta, res.dsConta, res.nrNivel, res.idNaturezaSaldo, coalesce(res.vlSaldo,0) vlSaldo"
            locSQLString = locSQLString & " from ("
            ' Block 1 lists accounts whose code starts with 1 and that belong to subject group 18.
            ' Each balance is debit minus credit, summed over the account's own saldo rows and
            ' those of its hierarchy children.
            locSQLString = locSQLString & " SELECT 1 as idOrdem, c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo"
            locSQLString = locSQLString & " , sum(vldebito-s.vlcredito) vlsaldo"
            locSQLString = locSQLString & " FROM DATAVIEW_CONTA_CONTABIL C"
            locSQLString = locSQLString & " left join " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
            ' Left join with an OR condition: a saldo row counts for the account when it belongs
            ' to the account itself or to any account listed as its child in
            ' dataview_hierarquia_plano_conta. Accounts without matching rows still come out with
            ' a NULL sum, which becomes 0 and is then dropped by the outer nonzero rule for
            ' idOrdem 1.
            locSQLString = locSQLString & " left join (select * from saldocontacontabil where 1=1 "
            ' This pattern is used for every unit filter in the query: it is appended only when
            ' parConsolidado is False, so a consolidated run sums the rows of all units.
            If parConsolidado = False Then
                locSQLString = locSQLString & " AND saldocontacontabil.cdUnidadeGestora IN " & locInUnidadeGestora & ""
            End If
            ' The month bound is cumulative and sits inside the derived table, so it limits which
            ' saldo rows join rather than which accounts appear.
            locSQLString = locSQLString & " and dtmesmovimento <= " & locMes & ") s on s.cdcontacontabil = c.cdcontacontabil"
            locSQLString = locSQLString & " or s.cdcontacontabil in (select cdcontacontabil from dataview_hierarquia_plano_conta x where x.cdcontacontabilpai = c.cdcontacontabil)"
            locSQLString = locSQLString & " left join dataview_grupo_assunto ga on ga.cdcontacontabil = c.cdcontacontabil"
            locSQLString = locSQLString & " Where 1 = 1"
            ' Only accounts of subject group 18 are listed; the group number is written as a
            ' literal into the text.
            locSQLString = locSQLString & " and ga.cdgrupoassunto in (" & 18 & ")"
            ' Compares the first character of the level code with the number 1.
            locSQLString = locSQLString & " and LEFT(c.cdnivelcontabil,1) = 1"
            ' Without PCASP, accounts whose idOrigemConta is 3 are left out; with PCASP they stay
            ' in.
            If glbUsaPCASP = False Then
                locSQLString = locSQLString & " and c.idOrigemConta <> 3"
            End If
            locSQLString = locSQLString & " group by c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo"
            locSQLString = locSQLString & " UNION ALL "
            ' Block 2 lists parent accounts whose children hold saldo rows, where the children
            ' belong to subject groups 65 or 66. The parent's balance is the children's debit
            ' minus credit.
            locSQLString = locSQLString & " SELECT 2 AS idOrdem "
            locSQLString = locSQLString & " ,c.cdnivelcontabil "
            locSQLString = locSQLString & " ,c.dsconta "
            locSQLString = locSQLString & " ,i.nrnivel "
            locSQLString = locSQLString & " ,c.idNaturezaSaldo "
            locSQLString = locSQLString & " ,sum(vldebito - vlcredito) vlsaldo "
            ' Comma-separated tables with the join conditions in WHERE act as inner joins, so a
            ' parent appears only when at least one child has saldo rows that pass every
            ' condition.
            locSQLString = locSQLString & " FROM DATAVIEW_CONTA_CONTABIL C, dataview_hierarquia_plano_conta X, saldocontacontabil, "
            locSQLString = locSQLString & "   " & glbPrefixoPPA & "ppa.dbo.PPAPlanoContaNivel i "
            locSQLString = locSQLString & " Where c.cdContaContabil = x.cdContaContabilPai "
            locSQLString = locSQLString & " AND X.cdContaContabil = SaldoContaContabil.cdContaContabil  "
            If parConsolidado = False Then
                locSQLString = locSQLString & " AND saldocontacontabil.cdUnidadeGestora IN  " & locInUnidadeGestora
            End If
            If parGeracaoArquivo Or locMes > 12 Then

                ' Requires levels 1 to 3 of the code to read 8, 1 and 1, level 4 to be one of 0,
                ' 1, 2, 3 or 9, and the plan level to be 3 or 4. This branch adds no
                ' dtmesmovimento bound, so the children's saldo rows of every stored month count.
                locSQLString = locSQLString & " AND (dbo.funRetornaNivel(c.cdNivelContabil,1) = 8"
                locSQLString = locSQLString & " AND  dbo.funRetornaNivel(c.cdNivelContabil,2) = 1"
                locSQLString = locSQLString & " AND  dbo.funRetornaNivel(c.cdNivelContabil,3) = 1"
                locSQLString = locSQLString & " AND  dbo.funRetornaNivel(c.cdNivelContabil,4) IN (0,1,2,3,9))"
                locSQLString = locSQLString & " AND I.nrNivel IN (3, 4)"
            Else
                ' funSQLAjustaString turns the prefix into the literal compared with the first
                ' seven characters of the code. The month bound comes with it only in this branch.
                locSQLString = locSQLString & " and LEFT(c.cdnivelcontabil,7) = " & funSQLAjustaString("8.1.1.0")
                locSQLString = locSQLString & "  and SaldoContaContabil.dtmesmovimento <= " & locMes & " "

            End If
            ' Ties the PPA level row to the account's plan version and level; that row is also
            ' what supplies nrNivel.
            locSQLString = locSQLString & " AND i.idplanocontavigencia = c.idplanocontavigencia "
            locSQLString = locSQLString & " AND i.idplanocontanivel = c.idplanocontanivel "
            locSQLString = locSQLString & " AND x.cdcontacontabil in (select cdcontacontabil from dataview_grupo_assunto ga"
            ' Restricts the children, not the parents, to subject groups 65 and 66.
            locSQLString = locSQLString & "                                  where ga.cdgrupoassunto in (" & 65 & "," & 66 & "))"
            locSQLString = locSQLString & " GROUP BY c.cdnivelcontabil "
            locSQLString = locSQLString & " ,c.dsconta "
            locSQLString = locSQLString & " ,i.nrnivel "
            locSQLString = locSQLString & " ,c.idNaturezaSaldo "
            ' Parents whose children net to zero are removed here. This is needed because the
            ' outer filter exempts idOrdem 2 from its own nonzero test.
            locSQLString = locSQLString & " Having Sum(vldebito - vlcredito) <> 0 "
            locSQLString = locSQLString & " UNION ALL "
            ' Block 3 lists accounts whose code starts with 2 and that belong to group 18. Their
            ' balances are built in the derived table saldo and then rolled up to parent accounts
            ' further down.
            locSQLString = locSQLString & " select 3 as idOrdem, c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo, sum(saldo.vlsaldo) as vlSaldo from ("
            ' First part of saldo: per-account debit minus credit of group-18 accounts up to the
            ' month bound, keeping only accounts with a nonzero result.
            locSQLString = locSQLString & "    select sc.cdcontacontabil, sum(sc.vlDebito-sc.vlCredito) as vlSaldo from saldocontacontabil sc"
            locSQLString = locSQLString & "    left join DATAVIEW_CONTA_CONTABIL cc on cc.cdcontacontabil = sc.cdcontacontabil and LEFT(cc.cdnivelcontabil,1) = 2"
            locSQLString = locSQLString & "    Where 1 = 1"
            If parConsolidado = False Then
                locSQLString = locSQLString & "    AND sc.cdUnidadeGestora IN " & locInUnidadeGestora
            End If
            locSQLString = locSQLString & "    and dtmesmovimento <= " & locMes
            locSQLString = locSQLString & "    and SC.cdcontacontabil in (select ga.cdcontacontabil from dataview_grupo_assunto ga where ga.cdgrupoassunto = " & 18 & ")"
            locSQLString = locSQLString & "    group by sc.cdcontacontabil"
            locSQLString = locSQLString & "    Having Sum(sc.vlDebito - sc.vlCredito) <> 0"
            If glbUsaPCASP Then
                'VPA - VPD ( 2.3.7.0.0.00.00 - Efeitos da Mudança de Critério Contábil )
                '-----------------------------------------------------------
                locSQLString = locSQLString & "    UNION ALL"
                locSQLString = locSQLString & "    SELECT c.cdContaContabil, sum(s.vlVPA-s.vlVPD) * -1 as vlsaldo FROM DATAVIEW_CONTA_CONTABIL C"
                locSQLString = locSQLString & "    left join ("
                ' VPD is debit minus credit over accounts starting with 3, and VPA is credit minus
                ' debit over accounts starting with 4. Both are limited to group 18, the month
                ' bound and, when not consolidated, the unit list.
                locSQLString = locSQLString & "       select SUM(case when left(c.cdnivelcontabil,1) = 3 then vldebito-vlcredito else 0 end) as vlVPD"
                locSQLString = locSQLString & "       , SUM(case when left(c.cdnivelcontabil,1) = 4 then vlcredito-vldebito else 0 end) as vlVPA"
                locSQLString = locSQLString & "       from saldocontacontabil s"
                locSQLString = locSQLString & "       left join dataview_conta_contabil c on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "       Where s.dtMesMovimento <= " & locMes
                If parConsolidado = False Then
                    locSQLString = locSQLString & "       and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "       and s.cdcontacontabil in (select ga.cdcontacontabil from dataview_grupo_assunto ga where ga.cdgrupoassunto = " & 18 & ")"
                locSQLString = locSQLString & "       and left(c.cdnivelcontabil,1) in (3,4)"
                locSQLString = locSQLString & "    ) s on 1=1"
                locSQLString = locSQLString & "    Where 1 = 1"
                locSQLString = locSQLString & "    and LEFT(c.cdnivelcontabil,7) = '2.3.7.0'"
                locSQLString = locSQLString & "    group by c.cdContaContabil"
                locSQLString = locSQLString & "    having sum(s.vlVPA-s.vlVPD) <> 0"
            Else
                '-----------------------------------------------------------

                locSQLString = locSQLString & " UNION ALL "
                ' Without PCASP, the 2.4.0 accounts receive (VPA budget + VPA accounting) - (VPD
                ' budget + VPD accounting). These values come from the two-row derived table dad,
                ' which is cross joined below.
                locSQLString = locSQLString & " SELECT c.cdContaContabil, SUM((dad.vlVPAOrc+dad.vlVPACtb)-(dad.vlVPDOrc+dad.vlVPDCtb)) as vlSaldo "
                locSQLString = locSQLString & " FROM DATAVIEW_CONTA_CONTABIL C "
                locSQLString = locSQLString & " LEFT JOIN ( "
                'Variações Patrimoniais Aumentativas - VPA
                '-----------------------------------------
                locSQLString = locSQLString & "          select sum(vlSaldoOrc) as vlVPAOrc, sum(vlSaldoCtb) as vlVPACtb, 0 as vlVPDOrc, 0 as vlVPDCtb from ("
                ' Budget part of the VPA row: net committed expense from dataview_saldo_despesa.
                ' It is counted only for units that have a nonzero balance in accounts 5.1.2,
                ' 5.1.3 or 5.2 up to the month.
                locSQLString = locSQLString & "             select SUM(vlempenhadoliquido) as vlSaldoOrc, 0 as vlSaldoCtb"
                locSQLString = locSQLString & "             from dataview_saldo_despesa sd"
                locSQLString = locSQLString & "             Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and sd.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                ' The unit subquery returns units whose gross debit minus gross credit in those
                ' accounts is nonzero. A unit with no such balance contributes no expense here,
                ' even if it has committed expense.
                locSQLString = locSQLString & "             and sd.cdUnidadeGestora in (SELECT s.cdUnidadeGestora"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '5.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '5.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '5.2')"
                locSQLString = locSQLString & "             group by s.cdUnidadeGestora having SUM(vldebitobruto-s.vlcreditobruto) <> 0)"
                ' Expense rows are cut by the calendar month of dtmovimento, whereas the
                ' accounting rows use the dtmesmovimento column.
                locSQLString = locSQLString & "             and month(sd.dtmovimento) <= " & locMes
                locSQLString = locSQLString & "             Union All"
                ' Accounting part of the VPA row: gross debit minus gross credit over the same 5.x
                ' accounts.
                locSQLString = locSQLString & "                 SELECT 0 as vlSaldoOrc, SUM(vldebitobruto-s.vlcreditobruto) as vlSaldoCtb"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '5.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '5.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '5.2')"
                ' Aggregates the two parts into one row. The having clause removes that row when
                ' the accounting part sums to zero or NULL, and in that case the budget part
                ' counts for nothing as well.
                locSQLString = locSQLString & "          ) a having sum(vlSaldoCtb) <> 0"
                locSQLString = locSQLString & "          Union All"
                'Variações Patrimoniais Diminutivas - VPD
                '-----------------------------------------
                locSQLString = locSQLString & "          select 0 as vlVPAOrc, 0 as vlVPACtb, sum(vlSaldoOrc) as vlVPDOrc, sum(vlSaldoCtb) as vlVPDCtb from ("
                ' Budget part of the VPD row: revenue collected, taken from saldoreceita. It is
                ' counted only for units with a nonzero balance in accounts 6.1.2, 6.1.3 or 6.2.
                locSQLString = locSQLString & "             select SUM(vlReceitaArrecadada) as vlSaldoOrc, 0 as vlSaldoCtb "
                locSQLString = locSQLString & "             from saldoreceita sd"
                locSQLString = locSQLString & "             Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and sd.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "            and sd.cdUnidadeGestora in ( SELECT s.cdUnidadeGestora"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '6.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '6.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '6.2')"
                locSQLString = locSQLString & "             group by s.cdUnidadeGestora having SUM(vldebitobruto-s.vlcreditobruto) <> 0)"
                locSQLString = locSQLString & "             and sd.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "             Union All"
                ' Accounting part of the VPD row: gross debit minus gross credit over the 6.x
                ' accounts, negated so that credits in excess of debits give a positive figure.
                locSQLString = locSQLString & "                 SELECT 0 as vlSaldoOrc, SUM(vldebitobruto-s.vlcreditobruto) * -1 as vlSaldoCtb"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '6.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '6.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '6.2')"
                locSQLString = locSQLString & "          ) b having sum(vlSaldoCtb) <> 0"
                ' dad holds at most two rows, one per side, each with zeros in the other side's
                ' columns; the cross join and SUM combine them. For example, VPA 1,000 + 200 and
                ' VPD 800 + 100 give 1,200 - 900 = 300. If both rows were removed, the join leaves
                ' NULLs and the having clause drops the account.
                locSQLString = locSQLString & " ) dad on 1 = 1"
                ''----------------------------------------------------------------------------------------
                locSQLString = locSQLString & " Where 1 = 1"
                ' Only accounts whose code starts with 2.4.0 receive this computed figure.
                locSQLString = locSQLString & " and LEFT(c.cdnivelcontabil,5) = " & funSQLAjustaString("2.4.0")
                locSQLString = locSQLString & " group by c.cdContaContabil"
                locSQLString = locSQLString & " having SUM((dad.vlVPAOrc+dad.vlVPACtb)-(dad.vlVPDOrc+dad.vlVPDCtb)) <> 0 "
            End If
            ' Closes saldo. Each of its rows is then attributed to parent accounts through the PPA
            ' hierarchy table.
            locSQLString = locSQLString & "    ) saldo"
            ' The second condition requires h.cdContaContabil to equal the saldo account, so each
            ' hierarchy row of that account passes its balance to h's parent. For example, an
            ' account with balance 50 and hierarchy rows naming parents P1 and P2 adds 50 to both
            ' P1 and P2.
            locSQLString = locSQLString & " inner join " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaPlanoConta h on (h.cdContaContabil = saldo.cdContaContabil or h.cdcontacontabilpai = saldo.cdcontacontabil) and (h.cdcontacontabil = saldo.cdcontacontabil)"
            ' c is the parent taken from the hierarchy row, so the grouping below totals per
            ' parent.
            locSQLString = locSQLString & " left join DATAVIEW_CONTA_CONTABIL c on c.cdContaContabil = h.cdContaContabilPai"
            locSQLString = locSQLString & " left join  " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
            locSQLString = locSQLString & " left join dataview_grupo_assunto ga on ga.cdcontacontabil = c.cdcontacontabil"
            locSQLString = locSQLString & " Where 1 = 1"
            locSQLString = locSQLString & " and ga.cdgrupoassunto in (" & 18 & ")"
            ' The parent must start with 2 and be in group 18; balances rolled into parents
            ' outside these are dropped.
            locSQLString = locSQLString & " and LEFT(c.cdnivelcontabil,1) = 2"
            If glbUsaPCASP = False Then
                locSQLString = locSQLString & " and c.idOrigemConta <> 3"
            End If
            locSQLString = locSQLString & " group by c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo"
            ' Removes parents that net to zero; the outer filter then repeats the nonzero test for
            ' idOrdem 3.
            locSQLString = locSQLString & " Having Sum(saldo.vlsaldo) <> 0"
            ' The PCASP branch adds an optional year-result row 5, the 8.1.2 block 6, asset rows 7
            ' and 8 and liability rows 9 and 10, the last four built from MOVIMENTO. The non-PCASP
            ' branch adds only a row 5.
            If glbUsaPCASP Then
                'VPA - VPD ( RESULTADO DO EXERCICIO )
                '------------------------------------
                If funExercicioEncerrado() = False Then
                    locSQLString = locSQLString & "    UNION ALL"
                    locSQLString = locSQLString & "    SELECT 5 as idOrdem, '' as cdNivelContabil, 'APURAÇÃO DO RESULTADO DO EXERCÍCIO ', 1 as nrNivel, 0 idNaturezaSaldo, sum(s.vlVPA-s.vlVPD) * -1 as vlsaldo FROM DATAVIEW_CONTA_CONTABIL C"
                    locSQLString = locSQLString & "    left join ("
                    locSQLString = locSQLString & "       select SUM(case when left(c.cdnivelcontabil,1) = 3 then vldebito-vlcredito else 0 end) as vlVPD"
                    locSQLString = locSQLString & "       , SUM(case when left(c.cdnivelcontabil,1) = 4 then vlcredito-vldebito else 0 end) as vlVPA"
                    locSQLString = locSQLString & "       from saldocontacontabil s"
                    locSQLString = locSQLString & "       left join dataview_conta_contabil c on c.cdcontacontabil = s.cdcontacontabil"
                    locSQLString = locSQLString & "       Where s.dtMesMovimento <= " & locMes
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "       and s.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "       and s.cdcontacontabil in (select ga.cdcontacontabil from dataview_grupo_assunto ga where ga.cdgrupoassunto = " & 18 & ")"
                    locSQLString = locSQLString & "       and left(c.cdnivelcontabil,1) in (3,4)"
                    locSQLString = locSQLString & "    ) s on 1=1"
                    locSQLString = locSQLString & "    Where 1 = 1"
                    locSQLString = locSQLString & "    and LEFT(c.cdnivelcontabil,12) = '2.3.7.1.1.01'"
                    locSQLString = locSQLString & "    having sum(s.vlVPA-s.vlVPD) <> 0"
                End If
                '-----------------------------------------------------------------
                locSQLString = locSQLString & " UNION ALL "
                locSQLString = locSQLString & " SELECT 6 AS idOrdem "
                locSQLString = locSQLString & " ,c.cdnivelcontabil "
                locSQLString = locSQLString & " ,c.dsconta "
                locSQLString = locSQLString & " ,i.nrnivel "
                locSQLString = locSQLString & " ,c.idNaturezaSaldo "
                locSQLString = locSQLString & " ,sum(vldebito - vlcredito) vlsaldo "
                locSQLString = locSQLString & " FROM DATAVIEW_CONTA_CONTABIL C, dataview_hierarquia_plano_conta X, saldocontacontabil, "
                locSQLString = locSQLString & "   " & glbPrefixoPPA & "ppa.dbo.PPAPlanoContaNivel i "
                locSQLString = locSQLString & " Where c.cdContaContabil = x.cdContaContabilPai "
                locSQLString = locSQLString & " AND x.cdcontacontabil in (select cdcontacontabil from dataview_grupo_assunto ga"
                locSQLString = locSQLString & "                                  where ga.cdgrupoassunto in (" & 65 & "," & 66 & "))"
                locSQLString = locSQLString & " AND X.cdContaContabil = SaldoContaContabil.cdContaContabil  "
                If parConsolidado = False Then
                    locSQLString = locSQLString & " AND saldocontacontabil.cdUnidadeGestora IN  " & locInUnidadeGestora
                End If
                ' Makes the same choice as in block 2: file generation or a bound past 12 uses the
                ' level test, with no month bound on the saldo rows.
                If parGeracaoArquivo Or locMes > 12 Then

                    locSQLString = locSQLString & " AND (dbo.funRetornaNivel(c.cdNivelContabil,1) = 8"
                    locSQLString = locSQLString & " AND  dbo.funRetornaNivel(c.cdNivelContabil,2) = 1"
                    locSQLString = locSQLString & " AND  dbo.funRetornaNivel(c.cdNivelContabil,3) = 2"
                    locSQLString = locSQLString & " AND  dbo.funRetornaNivel(c.cdNivelContabil,4) IN (0,1,2,3,9))"
                    locSQLString = locSQLString & " AND I.nrNivel IN (3, 4)"
                Else
                    locSQLString = locSQLString & " and LEFT(c.cdnivelcontabil,7) = " & funSQLAjustaString("8.1.2.0")
                    locSQLString = locSQLString & "  and SaldoContaContabil.dtmesmovimento <= " & locMes & " "

                End If
                locSQLString = locSQLString & " AND i.idplanocontavigencia = c.idplanocontavigencia "
                locSQLString = locSQLString & " AND i.idplanocontanivel = c.idplanocontanivel "
                locSQLString = locSQLString & " GROUP BY c.cdnivelcontabil "
                locSQLString = locSQLString & " ,c.dsconta "
                locSQLString = locSQLString & " ,i.nrnivel "
                locSQLString = locSQLString & " ,c.idNaturezaSaldo "
                locSQLString = locSQLString & " Having Sum(vldebito - vlcredito) <> 0 "
                'A PARTIR DE 2020 INCLUIU O MOVIMENTO DE EXTRA PARA CONTAR A SOMA DO ATIVO FINANCEIRO / PERMANENTE VIA MOVIMENTO
                'voltou a usar a RESOLUÇÃO CFC Nº 1.438/12 - que dispõe sobre NBC TSP Estrutura Conceitual
                If glbExercicio >= 2020 Then
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " SELECT 7 as idOrdem, '' as cdnivelcontabil, '1.1.0.0.0.00.00 - Ativo Circulante - Financeiro' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    ' Sign rule for the asset rows: movement types 460 and 464 add, while 461 and
                    ' 465 subtract. For example, a 460 of 1,000 and a 461 of 300 give 700.
                    locSQLString = locSQLString & "   , SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,3) = '1.1'"
                    ' IDSUPERAVITFINANCEIRO 'F' feeds the idOrdem 7 rows and 'P' feeds the idOrdem
                    ' 8 rows; the code is otherwise identical.
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'F'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    ' Compares the month of the movement date with the bound, so a bound of 14
                    ' takes the whole year.
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " SELECT 7 as idOrdem, '' as cdnivelcontabil, '1.2.0.0.0.00.00 - Ativo Não Circulante - Financeiro' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & "   , SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,3) = '1.2'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'F'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " SELECT 8 as idOrdem, '' as cdnivelcontabil, '1.1.0.0.0.00.00 - Ativo Circulante - Permanente' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & "   , SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,3) = '1.1'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'P'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " SELECT 8 as idOrdem, '' as cdnivelcontabil, '1.2.0.0.0.00.00 - Ativo Não Circulante - Permanente' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & "   , SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,3) = '1.2'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'P'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    ' This trailing UNION ALL joins onto the liability SELECT appended next.
                    locSQLString = locSQLString & " UNION ALL "
                Else
                    locSQLString = locSQLString & " UNION ALL "
                    ' Before 2020, one row covers all accounts starting with 1 for the 'F' flag
                    ' and another row covers them for 'P', using the same sign rule.
                    locSQLString = locSQLString & " SELECT 7 as idOrdem, '' as cdnivelcontabil, 'Ativo Financeiro' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & "   , SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,1) = '1'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'F'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " SELECT 8 as idOrdem, '' as cdnivelcontabil, 'Ativo Permanente' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & "   , SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,1) = '1'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'P'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " UNION ALL "
                End If
                ' Up to 2016, the financial liability is one row that combines movements, the
                ' year's unliquidated commitments and carried-over unliquidated commitments. From
                ' 2017 on, it is two movement-only rows, one for 2.1 and one for 2.2.
                If glbExercicio <= 2016 Then
                    'Obtendo o saldo do Passivo Financeiro Até 2016
                    locSQLString = locSQLString & " SELECT 9 as idOrdem, '' as cdnivelcontabil, 'Passivo Financeiro' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    ' The outer total is negated. The movement part is also negated inside, so it
                    ' ends with its own sign, while the two commitment parts end negative. For
                    ' example, a movement CASE sum of 400, open commitments of 150 and
                    ' carried-over commitments of 50 give -(-400 + 150 + 50) = 200.
                    locSQLString = locSQLString & " , SUM(dad.vlSaldo) * -1 as vlSaldo FROM ("
                    ' Here types 460, 463 and 464 add and types 461, 462 and 465 subtract, over
                    ' 2.1 and 2.2 accounts flagged 'F'.
                    locSQLString = locSQLString & " SELECT SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,463,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) * -1 AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
                    locSQLString = locSQLString & "         AND (left(C.CDNIVELCONTABIL,3) = '2.1' OR left(C.CDNIVELCONTABIL,3) = '2.2' )"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'F'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " UNION ALL "
                    ' Committed minus liquidated expense of the current year, up to the month.
                    locSQLString = locSQLString & " select SUM(vlempenhadoliquido-vlliquidadomenosestorno) as vlSaldo"
                    locSQLString = locSQLString & " from dataview_saldo_despesa sd"
                    locSQLString = locSQLString & " Where 1 = 1"
                    locSQLString = locSQLString & " and month(sd.dtmovimento) <= " & locMes
                    If parConsolidado = False Then
                        locSQLString = locSQLString & " AND sd.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " select SUM(vlempenhadoliquido-vlliquidadomenosestorno)as vlSaldo"
                    locSQLString = locSQLString & " from dataview_saldo_empenho_restos s"
                    locSQLString = locSQLString & " Where 1 = 1"
                    ' Carried-over commitments include every earlier year in full, plus the
                    ' current year up to the month. For example, year 2015 with bound 6 takes all
                    ' 2014 rows and the 2015 rows from January to June.
                    locSQLString = locSQLString & " and (s.dtAnoMovimento < " & glbExercicio
                    locSQLString = locSQLString & "  or (s.dtAnoMovimento = " & glbExercicio & " and month(s.dtmovimento) <= " & locMes & "))"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & " AND s.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If

                    ' Closes dad without a UNION ALL; the idOrdem 10 block that follows supplies
                    ' its own.
                    locSQLString = locSQLString & " ) dad "
                Else
                    ' From 2017 on, the 2.1 financial liability is computed with types 461, 462
                    ' and 465 adding and 460, 463 and 464 subtracting. The inner SELECT is wrapped
                    ' in dad1 so that the outer row holds exactly one aggregate value.
                    locSQLString = locSQLString & " SELECT 9 as idOrdem, '' as cdnivelcontabil, '2.1.0.0.0.00.00 - Passivo Circulante - Financeiro' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & " , SUM(dad1.vlSaldo) as vlSaldo FROM ("
                    locSQLString = locSQLString & " SELECT SUM(CASE WHEN CDTIPOMOVIMENTO IN (461,462,465) THEN A.VLMOVIMENTO ELSE A.VLMOVIMENTO*-1 END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
                    locSQLString = locSQLString & "         AND left(C.CDNIVELCONTABIL,3) = '2.1' "
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'F'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " ) dad1 "
                    locSQLString = locSQLString & " UNION ALL "
                    ' Repeats the same computation for 2.2 accounts, in a second idOrdem 9 row.
                    locSQLString = locSQLString & " SELECT 9 as idOrdem, '' as cdnivelcontabil, '2.2.0.0.0.00.00 - Passivo Não Circulante - Financeiro' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & " , SUM(dad2.vlSaldo) as vlSaldo FROM ("
                    locSQLString = locSQLString & " SELECT SUM(CASE WHEN CDTIPOMOVIMENTO IN (461,462,465) THEN A.VLMOVIMENTO ELSE A.VLMOVIMENTO*-1 END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
                    locSQLString = locSQLString & "         AND left(C.CDNIVELCONTABIL,3) = '2.2' "
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'F'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " ) dad2 "
                End If
                'A PARTIR DE 2020 INCLUIU O MOVIMENTO DE EXTRA PARA CONTAR A SOMA DO PASSIVO FINANCEIRO / PERMANENTE VIA MOVIMENTO
                'voltou a usar a RESOLUÇÃO CFC Nº 1.438/12 - que dispõe sobre NBC TSP Estrutura Conceitual
                If glbExercicio >= 2020 Then
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " SELECT 10 as idOrdem"
                    locSQLString = locSQLString & "      , '' as cdnivelcontabil"
                    locSQLString = locSQLString & "      , '2.1.0.0.0.00.00 - Passivo Circulante - Permanente' as dsConta"
                    locSQLString = locSQLString & "      , 1 as nrnivel"
                    locSQLString = locSQLString & "      , 0 idNaturezaSaldo"
                    ' Types 461 and 465 add, while 460 and 464 subtract.
                    locSQLString = locSQLString & "      , SUM(CASE WHEN CDTIPOMOVIMENTO IN (461,462,465) THEN A.VLMOVIMENTO ELSE A.VLMOVIMENTO*-1 END) vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,3) = '2.1'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'P'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                    locSQLString = locSQLString & " UNION ALL "
                    locSQLString = locSQLString & " SELECT 10 as idOrdem"
                    locSQLString = locSQLString & "      , '' as cdnivelcontabil"
                    locSQLString = locSQLString & "      , '2.2.0.0.0.00.00 - Passivo Não Circulante - Permanente' as dsConta"
                    locSQLString = locSQLString & "      , 1 as nrnivel"
                    locSQLString = locSQLString & "      , 0 idNaturezaSaldo"
                    locSQLString = locSQLString & "      , SUM(CASE WHEN CDTIPOMOVIMENTO IN (461,462,465) THEN A.VLMOVIMENTO ELSE A.VLMOVIMENTO*-1 END) vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,3) = '2.2'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'P'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                Else
                    locSQLString = locSQLString & " UNION ALL "
                    ' Before 2020, one 'P' row covers accounts starting with 2, excluding 2.3.
                    ' Here 460 and 464 add and 461 and 465 subtract, which is the reverse of the
                    ' sign used for the split rows from 2020 on.
                    locSQLString = locSQLString & " SELECT 10 as idOrdem, '' as cdnivelcontabil, 'Passivo Permanente' as dsConta, 1 as nrnivel, 0 idNaturezaSaldo"
                    locSQLString = locSQLString & "   , SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END) AS vlSaldo"
                    locSQLString = locSQLString & "   FROM MOVIMENTO A"
                    locSQLString = locSQLString & "   LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdcontaContabil = a.cdcontaContabil"
                    locSQLString = locSQLString & "   WHERE A.CDTIPOMOVIMENTO IN (460,461,464,465) "
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,1) = '2'"
                    locSQLString = locSQLString & "         AND left(c.CDNIVELCONTABIL,3) <> '2.3'"
                    locSQLString = locSQLString & "         AND A.IDSUPERAVITFINANCEIRO = 'P'"
                    If parConsolidado = False Then
                        locSQLString = locSQLString & "         AND A.cdUnidadeGestora IN " & locInUnidadeGestora
                    End If
                    locSQLString = locSQLString & "         AND MONTH(A.dtMovimento) <= " & locMes
                End If
            Else
                'VPA - VPD ( RESULTADO DO EXERCICIO ) - 2016
                '-------------------------------------------
                locSQLString = locSQLString & " UNION ALL "
                ' Non-PCASP year-result row: it uses the same two-row dad computation as the 2.4.0
                ' accounts and is shown as idOrdem 5 with an empty code.
                locSQLString = locSQLString & " SELECT 5 as idOrdem, '' as cdNivelContabil, 'APURAÇÃO DO RESULTADO DO EXERCÍCIO' as dsConta, 1 as nrNivel, 0 idNaturezaSaldo "
                locSQLString = locSQLString & "  , SUM((dad.vlVPAOrc+dad.vlVPACtb)-(dad.vlVPDOrc+dad.vlVPDCtb)) as vlSaldo "
                locSQLString = locSQLString & " FROM DATAVIEW_CONTA_CONTABIL C "
                locSQLString = locSQLString & " LEFT JOIN ( "
                'Variações Patrimoniais Aumentativas - VPA
                '-----------------------------------------
                locSQLString = locSQLString & "          select sum(vlSaldoOrc) as vlVPAOrc, sum(vlSaldoCtb) as vlVPACtb, 0 as vlVPDOrc, 0 as vlVPDCtb from ("
                locSQLString = locSQLString & "             select SUM(vlempenhadoliquido) as vlSaldoOrc, 0 as vlSaldoCtb"
                locSQLString = locSQLString & "             from dataview_saldo_despesa sd"
                locSQLString = locSQLString & "             Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and sd.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and sd.cdUnidadeGestora in (SELECT s.cdUnidadeGestora"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '5.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '5.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '5.2')"
                locSQLString = locSQLString & "             group by s.cdUnidadeGestora having SUM(vldebitobruto-s.vlcreditobruto) <> 0)"
                locSQLString = locSQLString & "             and month(sd.dtmovimento) <= " & locMes
                locSQLString = locSQLString & "             UNION All"
                locSQLString = locSQLString & "                 SELECT 0 as vlSaldoOrc, SUM(vldebitobruto-s.vlcreditobruto) as vlSaldoCtb"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '5.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '5.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '5.2')"
                locSQLString = locSQLString & "          ) a having sum(vlSaldoCtb) <> 0"
                locSQLString = locSQLString & "          UNION ALL"
                'Variações Patrimoniais Diminutivas - VPD
                '-----------------------------------------
                locSQLString = locSQLString & "          select 0 as vlVPAOrc, 0 as vlVPACtb, sum(vlSaldoOrc) as vlVPDOrc, sum(vlSaldoCtb) as vlVPDCtb from ("
                locSQLString = locSQLString & "             select SUM(vlReceitaArrecadada) as vlSaldoOrc, 0 as vlSaldoCtb "
                locSQLString = locSQLString & "             from saldoreceita sd"
                locSQLString = locSQLString & "             Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and sd.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "            and sd.cdUnidadeGestora in ( SELECT s.cdUnidadeGestora"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '6.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '6.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '6.2')"
                locSQLString = locSQLString & "             group by s.cdUnidadeGestora having SUM(vldebitobruto-s.vlcreditobruto) <> 0)"
                locSQLString = locSQLString & "             and sd.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "             UNION ALL"
                locSQLString = locSQLString & "                 SELECT 0 as vlSaldoOrc, SUM(vldebitobruto-s.vlcreditobruto) * -1 as vlSaldoCtb"
                locSQLString = locSQLString & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL s"
                locSQLString = locSQLString & "                 LEFT JOIN DATAVIEW_CONTA_CONTABIL C on c.cdcontacontabil = s.cdcontacontabil"
                locSQLString = locSQLString & "                 Where 1 = 1"
                If parConsolidado = False Then
                    locSQLString = locSQLString & "             and s.cdUnidadeGestora IN " & locInUnidadeGestora
                End If
                locSQLString = locSQLString & "             and s.dtmesmovimento <= " & locMes
                locSQLString = locSQLString & "                 and (LEFT(c.cdnivelcontabil,5) = '6.1.2'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,5) = '6.1.3'"
                locSQLString = locSQLString & "                 or LEFT(c.cdnivelcontabil,3) = '6.2')"
                locSQLString = locSQLString & "          ) b having sum(vlSaldoCtb) <> 0"
                locSQLString = locSQLString & " ) dad on 1 = 1"
                locSQLString = locSQLString & " Where 1 = 1"
                ' Only accounts with prefix 2.4.3.1.0 join the computation. With no such account
                ' there are no C rows, the aggregate is NULL, and the having clause drops the row.
                locSQLString = locSQLString & " and LEFT(c.cdnivelcontabil,9) = " & funSQLAjustaString("2.4.3.1.0")
                locSQLString = locSQLString & " having SUM((dad.vlVPAOrc+dad.vlVPACtb)-(dad.vlVPDOrc+dad.vlVPDCtb)) <> 0 "
            End If
            ' Appended in every configuration, joining onto the last block of either branch.
            locSQLString = locSQLString & " UNION ALL "
            'SELECT do passivo financeiro para pessoas.
            locSQLString = locSQLString & " SELECT 9 as idOrdem, c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo"
            locSQLString = locSQLString & " , sum(vldebito-s.vlcredito) vlsaldo"
            locSQLString = locSQLString & " FROM DATAVIEW_CONTA_CONTABIL C"
            locSQLString = locSQLString & " left join " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
            locSQLString = locSQLString & " left join (select * from saldocontacontabil where 1=1 "
            If parConsolidado = False Then
                locSQLString = locSQLString & " AND saldocontacontabil.cdUnidadeGestora IN " & locInUnidadeGestora
            End If
            locSQLString = locSQLString & " and dtmesmovimento <= " & locMes & ") s on s.cdcontacontabil = c.cdcontacontabil"
            locSQLString = locSQLString & " or s.cdcontacontabil in (select cdcontacontabil from dataview_hierarquia_plano_conta x where x.cdcontacontabilpai = c.cdcontacontabil)"
            locSQLString = locSQLString & " Where 1 = 1"
            locSQLString = locSQLString & " and ( LEFT(c.cdnivelcontabil,7) = '6.3.1.1' OR LEFT(c.cdnivelcontabil,9) = '6.3.1.7.1')"
            If glbUsaPCASP = False Then
                locSQLString = locSQLString & " and c.idOrigemConta <> 3"
            End If
            locSQLString = locSQLString & " group by c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo"
            ' Ends the union. Every block must supply the same six columns in the same order for
            ' the UNION ALL to be accepted.
            locSQLString = locSQLString & " ) res"
            locSQLString = locSQLString & " Where 1=1 "
            ' Rows deeper than level 7 are removed. A NULL level, which is possible where the left
            ' join to the level table finds nothing, also fails this test.
            locSQLString = locSQLString & "   and res.nrNivel <= 7"
            ' Only idOrdem 1 and 3 must be nonzero. For example, an idOrdem 7 row with no
            ' movements sums to NULL, passes this filter and is shown as 0 through the coalesce
            ' above. A block-1 account with a 0 balance, by contrast, is dropped.
            locSQLString = locSQLString & "   and ((res.idOrdem in (1,3) and res.vlSaldo <> 0) or res.idOrdem not in (1,3))"
            ' Sorts by block, then by code; rows with an empty code come first within their block.
            locSQLString = locSQLString & " order by res.idOrdem, res.cdnivelcontabil"

            locSQLString = locSQLString & ""

            ' Assigned only when every step has succeeded; after an exception the String result
            ' stays Nothing.
            funMontarSQL = locSQLString

        Catch eRESTGERAL As Exception
            ' Passes the translated error and 16 to supSMsgBox and swallows the exception, so the
            ' caller receives Nothing instead of an exception.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when supCreateRecordset reports success for a read-only query on units
    ''' with codes below 8000 against the movement database. Otherwise it returns the default False.
    ''' </summary>
    Private Function funExercicioEncerrado() As Boolean
        Dim objRecordSet As DAORecordset
        If supCreateRecordset("SELECT cdUnidadeGestora " & _
                        " FROM UNIDADEGESTORA " & _
                        " where cdUnidadeGestora < 8000", True, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SS_RS_SOMENTE_LEITURA, glbPlataforma, objRecordSet) Then
            ' Moves to the first record before the True result is set. No column of that record is
            ' read.
            objRecordSet.MoveFirst()
            funExercicioEncerrado = True
        End If
    End Function


End Class
