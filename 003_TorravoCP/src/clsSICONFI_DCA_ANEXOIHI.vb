' Builds the text of one SQL SELECT that returns ordered report rows. Each row has an order key
' idOrdem, a code, a description, a level, a balance-nature flag and a value, with balances summed
' up to a chosen month. The sums cover either a comma-separated list of unidades gestoras or, when
' consolidated, all of them. funMontarSQL checks the list through funValidarListaUnidadeGestora
' and derives the month, then picks one of two query shapes from the global glbUsaPCASP:
' ledger-account and vlVPQ helper parts, or revenue, expense and ledger parts under a fixed month.
' InitDatabase only forwards a configuration path to a private clsIAGlobals instance and shares no
' other state with the query builder.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary

''' <summary>
''' ProgId fixes the name COM clients use to create this class; the two VBLibrary attributes repeat
''' that name and mark the class as global, with an effect defined in that library.
''' </summary>
<ProgId("CPRel.clsSICONFI_DCA_ANEXOIHI")>
<VB6Annotation(GlobalClass:=True)>
<VB6Object("CPRel.clsSICONFI_DCA_ANEXOIHI")>
Public Class clsSICONFI_DCA_ANEXOIHI

    ''' <summary>
    ''' Created with the object and used only by InitDatabase; funMontarSQL never reads it and
    ''' relies instead on globals such as glbUsaPCASP and glbPrefixoPPA.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Passes the configuration path parINI to InitDatabaseGlobal with fixed values for the other
    ''' three arguments (False, enumSistema.Nenhum, True); nothing is assigned to the function name,
    ''' so callers get Nothing back.
    ''' </summary>
    Public Function InitDatabase(parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)
    End Function

    ''' <summary>
    ''' Returns the finished SQL text and runs nothing against the database. pardtMesFinal is the
    ''' last month to include, parConsolidado drops every unidade gestora filter, and
    ''' parInUnidadeGestora is the raw comma-separated list spliced into the IN clauses. parListar
    ''' reaches only the DesincorporacaoAtivo helper. If anything throws, including the list check,
    ''' the Catch shows a message and the function returns Nothing, because the assignment to
    ''' funMontarSQL is never reached.
    ''' </summary>
    Function funMontarSQL(pardtMesFinal As Short, parConsolidado As Boolean, parInUnidadeGestora As String, parGeracaoArquivo As Boolean, parListar As Boolean) As String
        Dim strSql As String = ""
        Try
            ' The list is checked only when it will be used; with parConsolidado True it may be
            ' empty, since no IN clause is written. A rejected list raises ArgumentException,
            ' which the Catch below turns into a message box.
            If parConsolidado = False Then
                funValidarListaUnidadeGestora(parInUnidadeGestora)
            End If

            ' Month used in the balance filters. Example: pardtMesFinal 12 with
            ' fugExercicioEncerradoUG returning True gives 14, and pardtMesFinal 5 gives 5. Each
            ' part narrows the value again, so in the glbUsaPCASP branch 14 never reaches the SQL
            ' directly.
            Dim dtMesFinal As Integer
            ' And does not short-circuit in VB, so fugExercicioEncerradoUG runs for every month,
            ' not only 12. Val reads only the leading number of the list: for 10,20 the check
            ' receives 10, and a list that starts with a quote gives 0.
            If pardtMesFinal = 12 And fugExercicioEncerradoUG(Val(parInUnidadeGestora), "") Then
                dtMesFinal = 14
            Else
                dtMesFinal = pardtMesFinal
            End If

            strSql = ""
            ' Query built from the ledger balance table saldocontacontabil. Seven parts, tagged by
            ' idOrdem 1 to 7, are combined with UNION ALL inside the derived table res and then
            ' filtered and ordered as one set. Every part must keep the same six columns in the
            ' same order, since UNION ALL matches columns by position.
            If glbUsaPCASP = True Then
                ' coalesce turns a null sum into 0 in the output; cdnivelcontabil is renamed
                ' cdNivelConta here, and that is the column name callers see.
                strSql = strSql & " select res.idOrdem, cdnivelcontabil cdNivelConta, res.dsConta, res.nrNivel, res.idNaturezaSaldo, coalesce(res.vlSaldo,0) vlSaldo"
                strSql = strSql & " from ("
                ' Parts 1 and 2: accounts in grupo assunto 59 get idOrdem 1 and those in 58 get
                ' idOrdem 2. Each row is one account with its signed debit-minus-credit total.
                ' Example: debits 700 and credits 250 give vlsaldo 450.
                strSql = strSql & " SELECT case when ga.cdgrupoassunto IN (59) then 1 when ga.cdgrupoassunto IN (58) then 2 end  AS idOrdem, c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo "
                strSql = strSql & " , sum(s.vldebito-s.vlcredito) vlsaldo"
                strSql = strSql & " FROM DATAVIEW_CONTA_CONTABIL C"
                ' glbPrefixoPPA is prepended to the ppa database name. The left join supplies
                ' nrnivel, the account's depth in the plan, which the outer query limits to 7 or
                ' less; an account with no level row gets a null nrnivel and is dropped by that
                ' filter.
                strSql = strSql & " left join " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
                ' Balances are filtered inside this derived table so the left join still keeps
                ' accounts with no movement. where 1=1 lets each optional AND clause be appended
                ' without tracking which condition comes first.
                strSql = strSql & " left join (select * from saldocontacontabil where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " AND cdUnidadeGestora IN (" & parInUnidadeGestora & ")"
                End If
                ' A month of 14 is capped to 13 for the balance table, and months 1 to 13 pass
                ' through unchanged. Example: 12 on a UG for which fugExercicioEncerradoUG is True
                ' becomes 14, which gives the filter dtmesmovimento <= 13.
                strSql = strSql & " AND dtmesmovimento <= " & If(dtMesFinal = 14, 13, dtMesFinal) & ") s on s.cdcontacontabil = c.cdcontacontabil"
                ' The OR makes each account collect its own balances plus those of every account
                ' listed under it in dataview_hierarquia_plano_conta. A parent row therefore shows
                ' the total of its subtree rather than only its direct postings.
                strSql = strSql & " or s.cdcontacontabil in (select cdcontacontabil from dataview_hierarquia_plano_conta x where x.cdcontacontabilpai = c.cdcontacontabil)"
                strSql = strSql & " left join dataview_grupo_assunto ga on ga.cdcontacontabil = c.cdcontacontabil"
                strSql = strSql & " Where 1 = 1"
                ' Filtering the left-joined grupo assunto table in WHERE discards accounts that
                ' belong to neither group, so only accounts in 59 or 58 reach this part.
                strSql = strSql & " and ga.cdgrupoassunto in (59,58)"
                If glbUsaPCASP = False Then
                    strSql = strSql & " and c.idOrigemConta <> 3"
                End If
                ' The CASE expression is repeated because SQL Server cannot group by the idOrdem
                ' alias; it must stay identical to the one in the SELECT.
                strSql = strSql & " group by case when ga.cdgrupoassunto IN (59) then 1 when ga.cdgrupoassunto IN (58) then 2 end, c.cdnivelcontabil, c.dsconta, i.nrnivel, c.idNaturezaSaldo "
                ' Accounts whose movement nets to zero, or that have no balance rows at all, are
                ' left out of parts 1 and 2.
                strSql = strSql & " having sum(s.vldebito - s.vlcredito) <> 0 "
                strSql = strSql & " UNION ALL "
                ' Part 3: one labelled line per account under the 2.3.7.1.0 prefix, with the code
                ' emptied and the value vlVPD minus vlVPA taken from a one-row subquery.
                strSql = strSql & " SELECT 3 as idOrdem, '' as cdnivelcontabil, 'Resultado Patrimonial do Período' dsconta, i.nrnivel, 0 idNaturezaSaldo"
                strSql = strSql & " , sum(vlVPD-s.vlVPA) vlsaldo"
                strSql = strSql & " FROM DATAVIEW_CONTA_CONTABIL C"
                strSql = strSql & " left join " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
                ' This derived table has no grouping, so it yields exactly one row; joining it on
                ' 1=1 attaches the same two totals to each matching account.
                strSql = strSql & " left join ("
                ' vlVPA sums debit minus credit of accounts whose code starts with 3, and vlVPD
                ' sums those starting with 4 with the sign flipped. Example: class 3 nets -500 and
                ' class 4 nets 300, so vlVPA = -500, vlVPD = -300 and vlsaldo = -300 - (-500) =
                ' 200.
                strSql = strSql & "     select SUM(case when left(c.cdnivelcontabil,1) = 3 then vldebito-vlcredito else 0 end) as vlVPA"
                strSql = strSql & "     , SUM(case when left(c.cdnivelcontabil,1) = 4 then vldebito-vlcredito else 0 end) * -1 as vlVPD"
                strSql = strSql & "     from saldocontacontabil s"
                strSql = strSql & "     left join dataview_conta_contabil c on c.cdcontacontabil = s.cdcontacontabil"
                strSql = strSql & "     Where s.dtMesMovimento <= " & If(dtMesFinal = 14, 13, dtMesFinal)
                If parConsolidado = False Then
                    strSql = strSql & "   AND s.cdUnidadeGestora IN (" & parInUnidadeGestora & ")"
                End If
                ' Only accounts in grupo assunto 18 feed these totals, and the month and unidade
                ' gestora filters match those of parts 1 and 2.
                strSql = strSql & "     and s.cdcontacontabil in (select ga.cdcontacontabil from dataview_grupo_assunto ga where ga.cdgrupoassunto = 18)"
                strSql = strSql & "     and left(c.cdnivelcontabil,1) in (3,4)"
                strSql = strSql & " ) s on 1=1"
                strSql = strSql & " Where 1 = 1"
                ' funSQLAjustaString supplies the literal that is compared with the first nine
                ' characters of the code, which is exactly the length of 2.3.7.1.0.
                strSql = strSql & " and LEFT(c.cdnivelcontabil,9) = " & funSQLAjustaString("2.3.7.1.0")
                strSql = strSql & " group by c.cdnivelcontabil, c.dsconta, i.nrnivel"
                strSql = strSql & " UNION ALL "
                ' Parts 4 to 7 each wrap a helper-built subquery and read its vlVPQ column. The
                ' code is empty and idNaturezaSaldo is 0, and the level is fixed at 1, so the
                ' outer level filter always keeps these rows.
                strSql = strSql & " select 4 as idOrdem, '' as cdnivelcontabil, 'Incorporação de Ativos' as dsconta, 1 as nrNivel, 0 idNaturezaSaldo, res.vlVPQ as vlSaldo "
                strSql = strSql & " from ( "
                ' The helper gets the requested month whenever dtMesFinal was raised past 12, and
                ' dtMesFinal otherwise. Example: 12 with fugExercicioEncerradoUG True makes
                ' dtMesFinal 14, so the helper receives 12; a month of 6 passes as 6. CShort
                ' converts the Integer to the helper's Short parameter.
                strSql = strSql & fugMontaSQL_VPQ_IncorporacaoAtivoPorMes(parConsolidado, parInUnidadeGestora, "", CShort(If(dtMesFinal > 12, pardtMesFinal, dtMesFinal)), False, "1", False, False)
                strSql = strSql & " ) res "
                strSql = strSql & " UNION ALL "
                strSql = strSql & " select 5 as idOrdem, '' as cdnivelcontabil, 'Desincorporação de Passivos' as dsconta, 1 as nrNivel, 0 idNaturezaSaldo, res.vlVPQ as vlSaldo "
                strSql = strSql & " from ( "
                strSql = strSql & fugMontaSQL_VPQ_DesincorporacaoPassivoPorMes(parConsolidado, parInUnidadeGestora, "", CShort(If(dtMesFinal > 12, pardtMesFinal, dtMesFinal)), False, "1", False, False)
                strSql = strSql & " ) res "
                strSql = strSql & " UNION ALL "
                strSql = strSql & " select 6 as idOrdem, '' as cdnivelcontabil, 'Incorporação de Passivos' as dsconta, 1 as nrNivel, 0 idNaturezaSaldo, res.vlVPQ as vlSaldo "
                strSql = strSql & " from ( "
                strSql = strSql & fugMontaSQL_VPQ_IncorporacaoPassivoPorMes(parConsolidado, parInUnidadeGestora, "", CShort(If(dtMesFinal > 12, pardtMesFinal, dtMesFinal)), False, "1", False, False)
                strSql = strSql & " ) res "
                strSql = strSql & " UNION ALL "
                strSql = strSql & " select 7 as idOrdem, '' as cdnivelcontabil, 'Desincorporação de Ativos' as dsconta, 1 as nrNivel, 0 idNaturezaSaldo, res.vlVPQ as vlSaldo "
                strSql = strSql & " from ( "
                ' Unlike the other three helpers, this one also receives parListar and True ahead
                ' of the shared trailing arguments.
                strSql = strSql & fugMontaSQL_VPQ_DesincorporacaoAtivoPorMes(parConsolidado, parInUnidadeGestora, "", CShort(If(dtMesFinal > 12, pardtMesFinal, dtMesFinal)), False, parListar, True, "1", False, False)
                strSql = strSql & " ) res "
                ' Closes the union. The outer query keeps rows of level 7 or less and sorts by
                ' part, then by code, so the parts appear in idOrdem order 1 to 7.
                strSql = strSql & " ) res"
                strSql = strSql & " Where 1=1 "
                strSql = strSql & "   and res.nrNivel <= 7"
                strSql = strSql & " order by res.idOrdem, res.cdnivelcontabil"
            Else
                ' Branch without glbUsaPCASP: every month filter below uses 13, whatever
                ' pardtMesFinal was and whatever the earlier check returned. The parts carry
                ' idOrdem values 1 to 13 and 15, with 2 used three times, and the outer query
                ' sorts on that number.
                dtMesFinal = 13
                ' The outer select forces an empty code and an idNaturezaSaldo of 0, so the column
                ' list matches the other branch; the codes returned by the parts serve only for
                ' ordering.
                strSql = strSql & " select RES.IDORDEM"
                strSql = strSql & " , '' as cdnivelconta"
                strSql = strSql & " , RES.DSCONTA, RES.NRNIVEL, 0 idNaturezaSaldo, COALESCE(RES.VLSALDO,0) as vlSaldo"
                strSql = strSql & "  from ("
                ' Part 1: revenue natures whose code starts with 1 or 2, one row per nature at
                ' levels 1 and 2, valued as arrecadada plus all seven deduction columns. Example:
                ' arrecadada 1000, vlDedRenuncia -30 and vlDedFUNDEB -200, with the other
                ' deductions 0, give 770.
                strSql = strSql & "     SELECT 1 as idOrdem, c.CDNATUREZARECEITA, c.DSNATUREZARECEITA as dsConta, i.nrnivel, SUM(vlreceitaarrecadada+vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                ' A RECEITA row joins when its nature is the current one or any child listed in
                ' ppaHIERARQUIANATUREZARECEITA, so each nature row totals the revenue items found
                ' under it.
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                ' Every revenue part repeats this balance filter: the unidade gestora list when
                ' not consolidated, and movement months up to 13.
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 2"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (1,2)"
                strSql = strSql & "     group by c.CDNATUREZARECEITA, c.DSNATUREZARECEITA, i.nrnivel"
                strSql = strSql & "    Union All"
                ' Part 2 gives three single rows with idOrdem 2, each an aggregate without GROUP
                ' BY over level-1 natures starting with 1 or 2: all deductions, FUNDEB deductions
                ' alone, and all deductions except FUNDEB. The first therefore equals the sum of
                ' the other two, and a new deduction column must be added to both the first and
                ' the third to keep that.
                strSql = strSql & "     SELECT 2 as idOrdem, '' as CDNATUREZARECEITA, 'DEDUÇÕES DA RECEITA' as dsConta, 1 as nrnivel, SUM(vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                ' Restricting to level 1 keeps one total over the top natures, each of which
                ' includes the children found through the hierarchy join.
                strSql = strSql & "     AND I.NRNIVEL <= 1"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (1,2)"
                strSql = strSql & "    Union All"
                strSql = strSql & "     SELECT 2 as idOrdem, '' as CDNATUREZARECEITA, 'DEDUÇÕES DO FUNDEB' as dsConta, 2 as nrnivel, SUM(vlDedFUNDEB) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 1"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (1,2)"
                strSql = strSql & "    Union All"
                strSql = strSql & "     SELECT 2 as idOrdem, '' as CDNATUREZARECEITA, 'DEMAIS DEDUÇÕES DA RECEITA' as dsConta, 2 as nrnivel, SUM(vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 1"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (1,2)"
                strSql = strSql & "    Union All"
                ' Part 3 follows part 1 for natures starting with 7; part 4 below does the same
                ' for 8.
                strSql = strSql & "     SELECT 3 as idOrdem, c.CDNATUREZARECEITA, c.DSNATUREZARECEITA as dsConta, i.nrnivel, SUM(vlreceitaarrecadada+vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 2"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (7)"
                strSql = strSql & "     group by c.CDNATUREZARECEITA, c.DSNATUREZARECEITA, i.nrnivel"
                strSql = strSql & "    Union All"
                strSql = strSql & "     SELECT 4 as idOrdem, c.CDNATUREZARECEITA, c.DSNATUREZARECEITA as dsConta, i.nrnivel, SUM(vlreceitaarrecadada+vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 2"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (8)"
                strSql = strSql & "     group by c.CDNATUREZARECEITA, c.DSNATUREZARECEITA, i.nrnivel"
                strSql = strSql & "    Union All"
                ' Part 5: one row totalling every deduction on level-1 natures starting with 7 or
                ' 8, with the same formula as the first line of part 2.
                strSql = strSql & "     SELECT 5 as idOrdem, '' as CDNATUREZARECEITA, 'DEDUÇÕES DA RECEITA INTRA-ORÇAMENTÁRIAS' as dsConta, 1 as nrnivel, SUM(vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 1"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (7,8)"
                strSql = strSql & "    Union All"
                ' Parts 6 and 7 split part 5: all deductions for natures starting with 7, then for
                ' those starting with 8, each as a single row at level 2. Part 5 equals part 6
                ' plus part 7.
                strSql = strSql & "     SELECT 6 as idOrdem, '' as CDNATUREZARECEITA, 'CORRENTE' as dsConta, 2 as nrnivel, SUM(vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 1"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (7)"
                strSql = strSql & "    Union All"
                strSql = strSql & "     SELECT 7 as idOrdem, '' as CDNATUREZARECEITA, 'CAPITAL' as dsConta, 2 as nrnivel, SUM(vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlSaldo"
                strSql = strSql & "     FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "     left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "     left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "      R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "     left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <= " & dtMesFinal
                strSql = strSql & "     ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     AND I.NRNIVEL <= 1"
                strSql = strSql & "     AND LEFT(C.CDNATUREZARECEITA,1) IN (8)"
                strSql = strSql & "     Union All"
                ' Part 8: ledger accounts under 6.1.2, 6.1.3 or 6.2 at level 5 or less, using
                ' gross debits and credits from DATAVIEW_SALDO_CONTA_CONTABIL. The -1 makes credit
                ' balances positive. Example: debit 100 and credit 400 give (100 - 400) * -1 =
                ' 300.
                strSql = strSql & "     SELECT 8 as idOrdem, c.cdnivelcontabil, c.dsconta, i.nrnivel"
                strSql = strSql & "     , sum(vldebitobruto-s.vlcreditobruto) * -1 vlsaldo"
                strSql = strSql & "     FROM DATAVIEW_CONTA_CONTABIL C"
                strSql = strSql & "     left join  " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
                strSql = strSql & "     left join (select * from DATAVIEW_SALDO_CONTA_CONTABIL where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <=  " & dtMesFinal & ") s on s.cdcontacontabil = c.cdcontacontabil"
                ' Same subtree rule as the ledger parts of the other branch: each account also
                ' collects the balances of accounts listed under it in the hierarchy view.
                strSql = strSql & "     or s.cdcontacontabil in (select cdcontacontabil from dataview_hierarquia_plano_conta x where x.cdcontacontabilpai = c.cdcontacontabil)"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     and (LEFT(c.cdnivelcontabil,5) = '6.1.2'"
                strSql = strSql & "     or LEFT(c.cdnivelcontabil,5) = '6.1.3'"
                strSql = strSql & "     or LEFT(c.cdnivelcontabil,3) = '6.2')"
                ' Accounts with idOrigemConta 3 are excluded here and in every other ledger part
                ' of this branch.
                strSql = strSql & "     and c.idOrigemConta <> 3"
                strSql = strSql & "     and i.nrnivel <= 5"
                strSql = strSql & "     group by c.cdnivelcontabil, c.dsconta, i.nrnivel"
                strSql = strSql & "    Union All"
                ' Part 9 is a fixed heading row with no source table and the constant value 0.
                strSql = strSql & "     SELECT 9 as idOrdem, '' AS cdnivelcontabil, 'DESPESAS (EXCETO INTRA-ORÇAMENTÁRIAS)' as dsConta, 0 as nrnivel, 0 as vlSaldo"
                strSql = strSql & "     Union All"
                ' Part 10: expense natures at levels 1 and 2 whose code does not start with 9,
                ' valued as net empenhado. The inner union reads balances twice, once through
                ' despesa (child natures included through the hierarchy) and once through
                ' despesasecundaria (own nature only). The outer GROUP BY then adds the two for
                ' each nature.
                strSql = strSql & "     SELECT 10 as idOrdem, des.cdnaturezadespesa, des.dsnaturezadespesa as dsconta, des.nrnivel"
                strSql = strSql & "     , sum(vlEmpenhado) vlEmpenhado"
                strSql = strSql & "     FROM ("
                strSql = strSql & "        SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "        , sum(vlempenhadoliquido) vlEmpenhado"
                strSql = strSql & "        FROM DATAVIEW_NATUREZA_despesa C"
                strSql = strSql & "        left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
                strSql = strSql & "        left join despesa R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa OR"
                strSql = strSql & "         R.IDNATUREZAdespesa in (select IDNATUREZAdespesa from  " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZAdespesa x where x.IDNATUREZAdespesaPAI = c.IDNATUREZAdespesa)"
                strSql = strSql & "        left join (select * from dataview_saldo_despesa where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                ' Expense balances are filtered by the calendar month of dtmovimento rather than
                ' by a month column. funRetornaNivel(cdnaturezadespesa,3) must differ from 91
                ' here, while part 12 takes the rows where it equals 91, so the two parts split
                ' the balances on that value.
                strSql = strSql & "     and month(dtmovimento) <= " & dtMesFinal
                strSql = strSql & "        and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(cdnaturezadespesa,3) <> 91"
                strSql = strSql & "        ) s on s.cddespesa = R.cddespesa"
                strSql = strSql & "        Where 1 = 1"
                strSql = strSql & "        group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "        Union All"
                strSql = strSql & "        SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "        , sum(vlempenhadoliquido) vlEmpenhado"
                strSql = strSql & "        FROM DATAVIEW_NATUREZA_despesa C"
                strSql = strSql & "        left join  " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
                ' despesasecundaria has no hierarchy join, so only items registered directly on a
                ' nature count in this half.
                strSql = strSql & "        left join despesasecundaria R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa"
                strSql = strSql & "        left join (select * from dataview_saldo_despesa where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "        and month(dtMovimento) <= " & dtMesFinal
                strSql = strSql & "        and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(cdnaturezadespesa,3) <> 91"
                strSql = strSql & "        ) s on s.cddespesasecundaria = R.cddespesasecundaria"
                strSql = strSql & "        Where 1 = 1"
                strSql = strSql & "        group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "     ) des"
                strSql = strSql & "     Where des.nrNivel <= 2"
                strSql = strSql & "     and left(des.cdnaturezadespesa,1) <> 9"
                strSql = strSql & "     GROUP BY des.cdnaturezadespesa, des.dsnaturezadespesa, des.nrnivel"
                strSql = strSql & "    Union All"
                ' Part 11: fixed heading row like part 9, placed before the expense lines of part
                ' 12.
                strSql = strSql & "     SELECT 11 as idOrdem, '' AS cdnivelcontabil, 'DESPESAS (INTRA-ORÇAMENTÁRIAS)' as dsConta, 0 as nrnivel, 0 as vlSaldo"
                strSql = strSql & "     Union All"
                ' Part 12 repeats part 10 with the opposite test on funRetornaNivel and keeps only
                ' the balances where it returns 91.
                strSql = strSql & "     SELECT 12 as idOrdem, des.cdnaturezadespesa, des.dsnaturezadespesa as dsconta, des.nrnivel"
                strSql = strSql & "     , sum(vlEmpenhado) vlEmpenhado"
                strSql = strSql & "     FROM ("
                strSql = strSql & "        SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "        , sum(vlempenhadoliquido) vlEmpenhado"
                strSql = strSql & "        FROM DATAVIEW_NATUREZA_despesa C"
                strSql = strSql & "        left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
                strSql = strSql & "        left join despesa R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa OR"
                strSql = strSql & "         R.IDNATUREZAdespesa in (select IDNATUREZAdespesa from  " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZAdespesa x where x.IDNATUREZAdespesaPAI = c.IDNATUREZAdespesa)"
                strSql = strSql & "        left join (select * from dataview_saldo_despesa where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "        and month(dtMovimento) <=  " & dtMesFinal
                strSql = strSql & "        and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(cdnaturezadespesa,3) = 91"
                strSql = strSql & "        ) s on s.cddespesa = R.cddespesa"
                strSql = strSql & "        Where 1 = 1"
                strSql = strSql & "        group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "        Union All"
                strSql = strSql & "        SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "        , sum(vlempenhadoliquido) vlEmpenhado"
                strSql = strSql & "        FROM DATAVIEW_NATUREZA_despesa C"
                strSql = strSql & "        left join  " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
                strSql = strSql & "        left join despesasecundaria R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa"
                strSql = strSql & "        left join (select * from dataview_saldo_despesa where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "        and month(dtMovimento) <=  " & dtMesFinal
                strSql = strSql & "        and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(cdnaturezadespesa,3) = 91"
                strSql = strSql & "        ) s on s.cddespesasecundaria = R.cddespesasecundaria"
                strSql = strSql & "        Where 1 = 1"
                strSql = strSql & "        group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "     ) des"
                strSql = strSql & "     Where des.nrNivel <= 2"
                strSql = strSql & "     and left(des.cdnaturezadespesa,1) <> 9"
                strSql = strSql & "     GROUP BY des.cdnaturezadespesa, des.dsnaturezadespesa, des.nrnivel"
                strSql = strSql & "    Union All"
                ' Part 13 follows part 8 for accounts under 5.1.2, 5.1.3 or 5.2, but without the
                ' sign flip, so debit balances are positive.
                strSql = strSql & "     SELECT 13 as idOrdem, c.cdnivelcontabil, c.dsconta, i.nrnivel"
                strSql = strSql & "     , sum(vldebitobruto-s.vlcreditobruto) vlsaldo"
                strSql = strSql & "     FROM DATAVIEW_CONTA_CONTABIL C"
                strSql = strSql & "     left join  " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
                strSql = strSql & "     left join (select * from DATAVIEW_SALDO_CONTA_CONTABIL where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "     and dtmesmovimento <=  " & dtMesFinal & " ) s on s.cdcontacontabil = c.cdcontacontabil"
                strSql = strSql & "     or s.cdcontacontabil in (select cdcontacontabil from dataview_hierarquia_plano_conta x where x.cdcontacontabilpai = c.cdcontacontabil)"
                strSql = strSql & "     Where 1 = 1"
                strSql = strSql & "     and (LEFT(c.cdnivelcontabil,5) = '5.1.2'"
                strSql = strSql & "     or LEFT(c.cdnivelcontabil,5) = '5.1.3'"
                strSql = strSql & "     or LEFT(c.cdnivelcontabil,3) = '5.2')"
                strSql = strSql & "     and c.idOrigemConta <> 3"
                strSql = strSql & "     and i.nrnivel <= 5"
                strSql = strSql & "     group by c.cdnivelcontabil, c.dsconta, i.nrnivel"
                strSql = strSql & "     Union All"
                ' Part 15: one row holding vlVPA minus vlVPD, where each side is the sum of two
                ' sub-totals. Example: revenue 1000 and ledger 200 give vlVPA 1200, empenhado 900
                ' and ledger 100 give vlVPD 1000, and the row shows 200.
                strSql = strSql & "    select 15 as idOrdem, '' as cdNivelContabil, 'RESULTADO PATRIMONIAL' as dsConta, 1 as nrNivel"
                strSql = strSql & "    , coalesce(sum(res.vlVPA - res.vlVPD),0)"
                strSql = strSql & "    from ("
                ' Each side is one row with the other side's column set to 0, so the outer sum
                ' subtracts the totals correctly.
                strSql = strSql & "       select coalesce(sum(dad.vlSaldo),0) as vlVPA, 0 as vlVPD"
                strSql = strSql & "       from ("
                ' The revenue side uses arrecadada only, without the deduction columns added in
                ' parts 1 and 3, over level-1 natures starting with 1, 2, 7 or 8.
                strSql = strSql & "          SELECT SUM(vlreceitaarrecadada) as vlSaldo"
                strSql = strSql & "          FROM DATAVIEW_NATUREZA_RECEITA C"
                strSql = strSql & "          left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
                strSql = strSql & "          left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
                strSql = strSql & "           R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
                strSql = strSql & "          left join (select * from saldoreceita where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "          and dtMesMovimento <= " & dtMesFinal
                strSql = strSql & "          ) s on s.CDRECEITA = R.CDRECEITA"
                strSql = strSql & "          Where 1 = 1"
                strSql = strSql & "          AND I.NRNIVEL <= 1"
                strSql = strSql & "          AND LEFT(C.CDNATUREZARECEITA,1) IN (1,2,7,8)"
                strSql = strSql & "          Union All"
                strSql = strSql & "          SELECT sum(vldebitobruto-s.vlcreditobruto) * -1 vlsaldo"
                strSql = strSql & "          FROM DATAVIEW_CONTA_CONTABIL C"
                strSql = strSql & "          left join  " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
                strSql = strSql & "          left join (select * from DATAVIEW_SALDO_CONTA_CONTABIL where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "          and dtmesmovimento <=  " & dtMesFinal & " ) s on s.cdcontacontabil = c.cdcontacontabil"
                strSql = strSql & "          or s.cdcontacontabil in (select cdcontacontabil from dataview_hierarquia_plano_conta x where x.cdcontacontabilpai = c.cdcontacontabil)"
                strSql = strSql & "          Where 1 = 1"
                strSql = strSql & "          and (LEFT(c.cdnivelcontabil,7) = '6.1.2.0'"
                strSql = strSql & "          or LEFT(c.cdnivelcontabil,7) = '6.1.3.0'"
                strSql = strSql & "          or LEFT(c.cdnivelcontabil,5) = '6.2.0')"
                strSql = strSql & "          and c.idOrigemConta <> 3"
                strSql = strSql & "       ) dad"
                strSql = strSql & "       Union All"
                strSql = strSql & "       select 0 as vlVPA, coalesce(sum(dad.vlSaldo),0) as vlVPD"
                strSql = strSql & "       from ("
                ' Expense side: net empenhado of level-1 natures not starting with 9, read through
                ' both despesa and despesasecundaria. There is no funRetornaNivel test here, so
                ' balances with and without the value 91 are both included.
                strSql = strSql & "          SELECT sum(vlEmpenhado) as vlSaldo"
                strSql = strSql & "          FROM ("
                strSql = strSql & "             SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "             , sum(vlempenhadoliquido) vlEmpenhado"
                strSql = strSql & "             FROM DATAVIEW_NATUREZA_despesa C"
                strSql = strSql & "             left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
                strSql = strSql & "             left join despesa R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa OR"
                strSql = strSql & "             R.IDNATUREZAdespesa in (select IDNATUREZAdespesa from  " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZAdespesa x where x.IDNATUREZAdespesaPAI = c.IDNATUREZAdespesa)"
                strSql = strSql & "             left join (select * from dataview_saldo_despesa where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "             and month(dtMovimento) <=  " & dtMesFinal
                strSql = strSql & "             ) s on s.cddespesa = R.cddespesa"
                strSql = strSql & "             Where 1 = 1"
                strSql = strSql & "             group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "             Union All"
                strSql = strSql & "             SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "             , sum(vlempenhadoliquido) vlEmpenhado"
                strSql = strSql & "             FROM DATAVIEW_NATUREZA_despesa C"
                strSql = strSql & "             left join  " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
                strSql = strSql & "             left join despesasecundaria R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa"
                strSql = strSql & "             left join (select * from dataview_saldo_despesa where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "             and month(dtMovimento) <=  " & dtMesFinal
                strSql = strSql & "             ) s on s.cddespesasecundaria = R.cddespesasecundaria"
                strSql = strSql & "             Where 1 = 1"
                strSql = strSql & "             group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
                strSql = strSql & "          ) des"
                strSql = strSql & "          Where des.nrNivel <= 1"
                strSql = strSql & "          and left(des.cdnaturezadespesa,1) <> 9"
                strSql = strSql & "          Union All"
                strSql = strSql & "          SELECT sum(vldebitobruto-s.vlcreditobruto) as vlsaldo"
                strSql = strSql & "          FROM DATAVIEW_CONTA_CONTABIL C"
                strSql = strSql & "          left join  " & glbPrefixoPPA & "ppa.dbo.ppaplanocontanivel i on i.idplanocontavigencia = c.idplanocontavigencia and i.idplanocontanivel = c.idplanocontanivel"
                strSql = strSql & "          left join (select * from DATAVIEW_SALDO_CONTA_CONTABIL where 1=1"
                If parConsolidado = False Then
                    strSql = strSql & " and cdunidadegestora IN (" & parInUnidadeGestora & ")"
                End If
                strSql = strSql & "          and dtmesmovimento <=  " & dtMesFinal & " ) s on s.cdcontacontabil = c.cdcontacontabil"
                strSql = strSql & "          or s.cdcontacontabil in (select cdcontacontabil from dataview_hierarquia_plano_conta x where x.cdcontacontabilpai = c.cdcontacontabil)"
                strSql = strSql & "          Where 1 = 1"
                strSql = strSql & "          and (LEFT(c.cdnivelcontabil,7) = '5.1.2.0'"
                strSql = strSql & "          or LEFT(c.cdnivelcontabil,7) = '5.1.3.0'"
                strSql = strSql & "          or LEFT(c.cdnivelcontabil,5) = '5.2.0')"
                strSql = strSql & "          and c.idOrigemConta <> 3"
                strSql = strSql & "       ) dad"
                strSql = strSql & "     ) res"
                strSql = strSql & " ) res"
                ' Rows whose value is zero are removed, and so are rows whose value is null,
                ' because null <> 0 is not true in SQL. The coalesce in the outer select does not
                ' help here, since this test reads the inner column.
                strSql = strSql & " where RES.VLSALDO <> 0 "
                ' UNION ALL takes column names from its first part, so cdnaturezareceita names the
                ' code column of every part, ledger and expense parts included. Ordering by it
                ' after idOrdem sorts codes as text within each part, with empty codes first.
                strSql = strSql & " order by res.idordem, res.cdnaturezareceita"
            End If

            strSql = strSql & ""

            ' Reached only when no exception occurred; this is the function's only assignment to
            ' its result.
            funMontarSQL = strSql

        Catch ex As Exception
            ' Err holds the caught exception in VB.NET, so the translated message reflects the
            ' actual failure; after the box, the function ends with its default Nothing result.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Accepts a comma-separated list in which each item, after trimming, is digits only,
    ''' optionally wrapped in one pair of single quotes. Examples: '001', '002' and 10,20 pass; 12a,
    ''' -1, an item of just '' and a trailing comma such as 10, fail. Any failure throws
    ''' ArgumentException naming funMontarSQL's parameter.
    ''' </summary>
    Private Sub funValidarListaUnidadeGestora(parLista As String)
        If String.IsNullOrEmpty(parLista) Then
            Throw New ArgumentException("Unidade gestora inválida.", "parInUnidadeGestora")
        End If
        ' Split keeps empty items, so consecutive or trailing commas produce an empty string that
        ' the check below rejects.
        For Each strItem As String In parLista.Split(","c)
            Dim strCodigo As String = strItem.Trim()
            ' Only one outer pair of quotes is removed, and only when both ends have one; a lone
            ' quote leaves the item unchanged, and it then fails the digit test.
            If strCodigo.Length >= 2 AndAlso strCodigo.StartsWith("'") AndAlso strCodigo.EndsWith("'") Then
                strCodigo = strCodigo.Substring(1, strCodigo.Length - 2)
            End If
            ' The Like pattern matches any item with at least one non-digit character, so a match
            ' means rejection; an item with an inner space, such as 1 2, also fails.
            If strCodigo.Length = 0 OrElse strCodigo Like "*[!0-9]*" Then
                Throw New ArgumentException("Unidade gestora inválida.", "parInUnidadeGestora")
            End If
        Next
    End Sub

End Class
