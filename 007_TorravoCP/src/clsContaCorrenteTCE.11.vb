' Builds the SQL Server SELECT strings that load opening balances for the per-account TCE
' sub-ledgers, and resolves revenue-nature mappings held in in-memory containers. Each query
' builder has the same shape: an inner query sums movements for one management unit and one
' accounting account, and an outer query nets debits against credits and drops rows whose balance
' is zero. The builders read shared globals: glbDtMovimento and glbExercicio select the next
' year's database or plan date, glbPrefixoSqlNovo and glbPrefixoPPA prefix other databases, and
' glbUFPrefeitura switches on state-specific rules. Option Strict Off lets Integer values be
' assigned to string fields and concatenated into SQL without explicit conversions.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsContaCorrenteTCE
    ''' <summary>
    ''' Returns the SQL for one account's code-97 balance, taken from MovimentoCC_TCE rows recorded
    ''' under code 104. parCamposValores must supply the aggregate columns vlDebitos, vlCreditos,
    ''' vlSaldo, vlDebitosVencimentos, vlCreditosVencimentos and vlSaldoVencimentos, because the
    ''' outer query reads those names. Every value is concatenated into the SQL text as given.
    ''' </summary>
    Public Shared Function funMontaSQLImplantacaoSaldoCC97(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer, ByVal parCamposValores As String, ByVal paridSuperavitFinanceiro As String) As String
        Dim strSQL As String = ""

        ' The account's group is tested as of one year after glbDtMovimento. Revenue, expense and
        ' deduction accounts take their resource source from the account itself. Every other
        ' account derives the source from the movement's destination. Or does not short-circuit,
        ' so all three group checks always run.
        If fugVerificaGrupoAssunto(parcdContaContabil, enuCodigoGruposAssuntoPlano.Receita, VB6Methods.CDate6(DateAdd(DateInterval.Year, 1, glbDtMovimento))) Or fugVerificaGrupoAssunto(parcdContaContabil, enuCodigoGruposAssuntoPlano.Despesa, VB6Methods.CDate6(DateAdd(DateInterval.Year, 1, glbDtMovimento))) Or fugVerificaGrupoAssunto(parcdContaContabil, enuCodigoGruposAssuntoPlano.Deducoes, VB6Methods.CDate6(DateAdd(DateInterval.Year, 1, glbDtMovimento))) Then
            strSQL = "SELECT a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " cdContaCorrenteTCE, "
            strSQL = strSQL & " a.cdFonteRecurso, "
            ' The outer query turns gross totals into a single net side. For example, debits 150
            ' and credits 100 become vlDebitos 50 and vlCreditos 0, while vlSaldo passes through
            ' unchanged.
            strSQL = strSQL & " CASE WHEN vlDebitos > vlCreditos THEN vlDebitos - vlCreditos ELSE 0 END As vlDebitos,"
            strSQL = strSQL & " CASE WHEN vlCreditos > vlDebitos THEN vlCreditos - vlDebitos ELSE 0 END AS vlCreditos,"
            strSQL = strSQL & " vlSaldo,"
            strSQL = strSQL & " CASE WHEN vlDebitosVencimentos  > vlCreditosVencimentos THEN vlDebitosVencimentos - vlCreditosVencimentos Else 0 END AS vlDebitosVencimentos,"
            strSQL = strSQL & " CASE When vlCreditosVencimentos > vlDebitosVencimentos THEN vlCreditosVencimentos - vlDebitosVencimentos Else 0 END AS vlCreditosVencimentos,"
            strSQL = strSQL & " vlSaldoVencimentos FROM ("
            strSQL = strSQL & "SELECT a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            ' The literal relabels the code-104 source rows as code 97 in the result.
            strSQL = strSQL & " 97 cdContaCorrenteTCE, "
            strSQL = strSQL & " DATAVIEW_CONTA_CONTABIL.cdFonteRecurso, "
            strSQL = strSQL & parCamposValores
            ' + binds tighter than &, so the year is incremented before it is appended. A movement
            ' year Y therefore reads the view from database CPE(Y+1), the following exercise.
            strSQL = strSQL & " FROM MovimentoCC_TCE a INNER JOIN " & glbPrefixoSqlNovo & "CPE" & Year(glbDtMovimento) + 1 & ".dbo.DATAVIEW_CONTA_CONTABIL "
            strSQL = strSQL & " ON a.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
            strSQL = strSQL & " WHERE a.cdUnidadeGestora = " & parCdUnidadeGestora
            strSQL = strSQL & "   AND a.cdContaContabil = " & parcdContaContabil
            strSQL = strSQL & "   AND a.cdContaCorrenteTCE = 104 "
            ' Only "F" or "P" restrict the surplus flag. Any other value, including an empty
            ' string, includes movements of every surplus type.
            If paridSuperavitFinanceiro = "F" Or paridSuperavitFinanceiro = "P" Then
                strSQL = strSQL & " And a.idSuperavitFinanceiro = '" & paridSuperavitFinanceiro & "'"
            End If
            strSQL = strSQL & " GROUP BY a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " a.cdContaCorrenteTCE, "
            strSQL = strSQL & " DATAVIEW_CONTA_CONTABIL.cdFonteRecurso "
            strSQL = strSQL & ") a "
            ' Grouping can produce rows whose debits and credits cancel out. This filter removes
            ' them so that zero balances are not implanted.
            strSQL = strSQL & " WHERE a.vlSaldo <> 0"
        Else
            strSQL = "SELECT a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " cdContaCorrenteTCE, "
            strSQL = strSQL & " a.cdFonteRecurso, "
            strSQL = strSQL & " CASE WHEN vlDebitos > vlCreditos THEN vlDebitos - vlCreditos ELSE 0 END As vlDebitos,"
            strSQL = strSQL & " CASE WHEN vlCreditos > vlDebitos THEN vlCreditos - vlDebitos ELSE 0 END AS vlCreditos,"
            strSQL = strSQL & " vlSaldo,"
            strSQL = strSQL & " CASE WHEN vlDebitosVencimentos  > vlCreditosVencimentos THEN vlDebitosVencimentos - vlCreditosVencimentos Else 0 END AS vlDebitosVencimentos,"
            strSQL = strSQL & " CASE When vlCreditosVencimentos > vlDebitosVencimentos THEN vlCreditosVencimentos - vlDebitosVencimentos Else 0 END AS vlCreditosVencimentos,"
            strSQL = strSQL & " vlSaldoVencimentos FROM ("
            strSQL = strSQL & "SELECT a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " 97 cdContaCorrenteTCE, "
            ' The source is looked up in the next year's destination view. The correlated subquery
            ' must return a single value, which the count check below guarantees.
            strSQL = strSQL & " (SELECT DISTINCT CD_FONTE_RECURSO_SISTEMA "
            strSQL = strSQL & "         FROM " & glbPrefixoSqlNovo & "CPE" & Year(glbDtMovimento) + 1 & ".dbo.DATAVIEW_FONTE_DESTINACAO_RELACIONADA "
            strSQL = strSQL & "         WHERE DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ID_FONTE_DESTINACAO = a.ID_FONTEDESTINACAO) AS cdFonteRecurso, "
            strSQL = strSQL & parCamposValores
            strSQL = strSQL & " FROM MovimentoCC_TCE a "
            strSQL = strSQL & " WHERE a.cdUnidadeGestora = " & parCdUnidadeGestora
            strSQL = strSQL & "   AND a.cdContaContabil = " & parcdContaContabil
            strSQL = strSQL & "   AND a.cdContaCorrenteTCE = 104 "
            ' Destinations that map to zero sources, or to several, are excluded entirely. The
            ' source subquery would otherwise have no unique answer, so these movements are not
            ' carried into the balance.
            strSQL = strSQL & "   AND (SELECT COUNT(DISTINCT CD_FONTE_RECURSO_SISTEMA) "
            strSQL = strSQL & "               FROM " & glbPrefixoSqlNovo & "CPE" & Year(glbDtMovimento) + 1 & ".dbo.DATAVIEW_FONTE_DESTINACAO_RELACIONADA "
            strSQL = strSQL & "               WHERE DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ID_FONTE_DESTINACAO = a.ID_FONTEDESTINACAO) = 1 "
            If paridSuperavitFinanceiro = "F" Or paridSuperavitFinanceiro = "P" Then
                strSQL = strSQL & " And a.idSuperavitFinanceiro = '" & paridSuperavitFinanceiro & "'"
            End If
            strSQL = strSQL & " GROUP BY a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " a.cdContaCorrenteTCE, "
            ' Grouping by the destination id gives one row per destination. Each row resolves to
            ' its one mapped source.
            strSQL = strSQL & " a.ID_FONTEDESTINACAO "
            strSQL = strSQL & ") a "
            strSQL = strSQL & " WHERE a.vlSaldo <> 0"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the SQL for one account's balance, built directly from plain Movimento rows rather
    ''' than from parameterised value columns. The result carries a fixed source of 0 and zero
    ''' due-date amounts. It applies no surplus-flag filter. Unlike the other builders, this one is
    ''' an instance method.
    ''' </summary>
    Private Function FunMontaSQLImplantacaoSaldoCC101_2020(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer) As String
        Dim strSQL = ""
        strSQL = "SELECT a.cdUnidadeGestora, " &
            " a.cdContaContabil, " &
            " cdContaCorrenteTCE, " &
            " a.cdFonteRecurso, " &
            " CASE WHEN vlDebitos > vlCreditos THEN vlDebitos - vlCreditos ELSE 0 END As vlDebitos, " &
            " CASE WHEN vlCreditos > vlDebitos THEN vlCreditos - vlDebitos ELSE 0 END AS vlCreditos, " &
            " vlSaldo, " &
            " CASE WHEN vlDebitosVencimentos  > vlCreditosVencimentos THEN vlDebitosVencimentos - vlCreditosVencimentos Else 0 END AS vlDebitosVencimentos, " &
            " CASE WHEN vlCreditosVencimentos > vlDebitosVencimentos THEN vlCreditosVencimentos - vlDebitosVencimentos Else 0 END AS vlCreditosVencimentos, " &
            " vlSaldoVencimentos FROM ("

        strSQL += "SELECT a.cdUnidadeGestora, " &
            "       a.cdContaContabil, " &
            $"     {enumCC_MSC.enumCC_MSC_Poder_Orgao.GetHashCode()} cdContaCorrenteTCE, " &
            " 		0 AS cdFonteRecurso, " &
            " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (460,463,464) " &
            "                   THEN A.vlMovimento " &
            "                   ELSE 0 END), 0) AS vlDebitos, " &
            " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (461,462,465) " &
            "                   THEN A.vlMovimento " &
            "                   ELSE 0 END), 0) AS vlCreditos, " &
            " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (460,463,464) " &
            "                   THEN A.vlMovimento * - 1 " &
            "                   ELSE A.vlMovimento END), 0) AS vlSaldo, " &
            " 0 AS vlDebitosVencimentos, " &
            " 0 AS vlCreditosVencimentos, " &
            " 0 AS vlSaldoVencimentos " &
            " FROM Movimento a " &
            $" WHERE a.cdUnidadeGestora = {parCdUnidadeGestora}" &
            $"   AND a.cdContaContabil = {parcdContaContabil}" &
            $"   AND a.cdTipoMovimento IN (460,461,462,463,464,465)" &
            " GROUP BY a.cdUnidadeGestora, " &
            " a.cdContaContabil " &
            ") a " &
            " WHERE a.vlSaldo <> 0"
        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the SQL for a code-97 balance of the 2020 layout. The surplus flag chooses the path.
    ''' "F" reads MovimentoCC_TCE using the caller's value columns. Any other value reads plain
    ''' Movimento, using the same debit and credit types as the builder above and filtering on that
    ''' flag.
    ''' </summary>
    Public Shared Function funMontaSQLImplantacaoSaldoCC97_2020(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer, ByVal parCamposValores As String, ByVal paridSuperavitFinanceiro As String) As String
        Dim strSQL = ""

        If paridSuperavitFinanceiro = "F" Then
            strSQL = "SELECT a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " cdContaCorrenteTCE, "
            strSQL = strSQL & " a.cdFonteRecurso, "
            strSQL = strSQL & " CASE WHEN vlDebitos > vlCreditos THEN vlDebitos - vlCreditos ELSE 0 END As vlDebitos,"
            strSQL = strSQL & " CASE WHEN vlCreditos > vlDebitos THEN vlCreditos - vlDebitos ELSE 0 END AS vlCreditos,"
            strSQL = strSQL & " vlSaldo,"
            strSQL = strSQL & " CASE WHEN vlDebitosVencimentos  > vlCreditosVencimentos THEN vlDebitosVencimentos - vlCreditosVencimentos Else 0 END AS vlDebitosVencimentos,"
            strSQL = strSQL & " CASE WHEN vlCreditosVencimentos > vlDebitosVencimentos THEN vlCreditosVencimentos - vlDebitosVencimentos Else 0 END AS vlCreditosVencimentos,"
            strSQL = strSQL & " vlSaldoVencimentos FROM ("
            ' The special case applies only when the municipality's state is PR and the account
            ' belongs to the revenue-deduction forecast group on the last day of the following
            ' exercise. That date string is built from glbExercicio + 1.
            If glbUFPrefeitura = "PR" AndAlso fugVerificaGrupoAssunto(parcdContaContabil, enuCodigoGruposAssuntoPlano.PrevisaoDeducaoReceita, $"31/12/{glbExercicio + 1}") Then
                strSQL += "SELECT a.cdUnidadeGestora, " &
                          "       a.cdContaContabil, " &
                          "       97 cdContaCorrenteTCE, " &
                          "       94 cdFonteRecurso, " &
                          parCamposValores &
                          " FROM MovimentoCC_TCE a " &
                          $" WHERE a.cdUnidadeGestora = {parCdUnidadeGestora}" &
                          $"   AND a.cdContaContabil = {parcdContaContabil}" &
                          $"   AND a.idSuperavitFinanceiro = {funSQLAjustaString_SQLSemConversao(paridSuperavitFinanceiro)}" &
                          " GROUP BY a.cdUnidadeGestora, " &
                          "          a.cdContaContabil "
            Else
                ' This path matches the CC97 derivation of the source from the destination,
                ' including the rule that a destination must map to exactly one source. Unlike
                ' CC97, it does not restrict rows to code 104.
                strSQL = strSQL & "SELECT a.cdUnidadeGestora, "
                strSQL = strSQL & " a.cdContaContabil, "
                strSQL = strSQL & " 97 cdContaCorrenteTCE, "
                strSQL = strSQL & " (SELECT DISTINCT CD_FONTE_RECURSO_SISTEMA "
                strSQL = strSQL & "         FROM " & glbPrefixoSqlNovo & "CPE" & Year(glbDtMovimento) + 1 & ".dbo.DATAVIEW_FONTE_DESTINACAO_RELACIONADA "
                strSQL = strSQL & "         WHERE DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ID_FONTE_DESTINACAO = a.ID_FONTEDESTINACAO) AS cdFonteRecurso, "
                strSQL = strSQL & parCamposValores
                strSQL = strSQL & " FROM MovimentoCC_TCE a "
                strSQL = strSQL & " WHERE a.cdUnidadeGestora = " & parCdUnidadeGestora
                strSQL = strSQL & "   AND a.cdContaContabil = " & parcdContaContabil
                strSQL = strSQL & "   AND (SELECT COUNT(DISTINCT CD_FONTE_RECURSO_SISTEMA) "
                strSQL = strSQL & "               FROM " & glbPrefixoSqlNovo & "CPE" & Year(glbDtMovimento) + 1 & ".dbo.DATAVIEW_FONTE_DESTINACAO_RELACIONADA "
                strSQL = strSQL & "               WHERE DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ID_FONTE_DESTINACAO = a.ID_FONTEDESTINACAO) = 1 "
                ' At this point the flag is always "F", because this branch is reached only under
                ' that condition.
                strSQL = strSQL & " And a.idSuperavitFinanceiro = '" & paridSuperavitFinanceiro & "'"
                strSQL = strSQL & " GROUP BY a.cdUnidadeGestora, "
                strSQL = strSQL & " a.cdContaContabil, "
                strSQL = strSQL & " a.cdContaCorrenteTCE, "
                strSQL = strSQL & " a.ID_FONTEDESTINACAO "
            End If
            strSQL = strSQL & ") a "
            strSQL = strSQL & " WHERE a.vlSaldo <> 0"
        Else
            strSQL = "SELECT a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " cdContaCorrenteTCE, "
            strSQL = strSQL & " a.cdFonteRecurso, "
            strSQL = strSQL & " CASE WHEN vlDebitos > vlCreditos THEN vlDebitos - vlCreditos ELSE 0 END As vlDebitos,"
            strSQL = strSQL & " CASE WHEN vlCreditos > vlDebitos THEN vlCreditos - vlDebitos ELSE 0 END AS vlCreditos,"
            strSQL = strSQL & " vlSaldo,"
            strSQL = strSQL & " CASE WHEN vlDebitosVencimentos  > vlCreditosVencimentos THEN vlDebitosVencimentos - vlCreditosVencimentos Else 0 END AS vlDebitosVencimentos,"
            strSQL = strSQL & " CASE WHEN vlCreditosVencimentos > vlDebitosVencimentos THEN vlCreditosVencimentos - vlDebitosVencimentos Else 0 END AS vlCreditosVencimentos,"
            strSQL = strSQL & " vlSaldoVencimentos FROM ("
            strSQL = strSQL & "SELECT a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil, "
            strSQL = strSQL & " 97 cdContaCorrenteTCE, "
            strSQL = strSQL & " 0 AS cdFonteRecurso, "
            strSQL = strSQL & " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (460,463,464) "
            strSQL = strSQL & "                   THEN A.vlMovimento "
            strSQL = strSQL & "                   ELSE 0 END), 0) AS vlDebitos, "
            strSQL = strSQL & " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (461,462,465) "
            strSQL = strSQL & "                   THEN A.vlMovimento "
            strSQL = strSQL & "                   ELSE 0 END), 0) AS vlCreditos, "
            strSQL = strSQL & " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (460,463,464) "
            strSQL = strSQL & "                   THEN A.vlMovimento * - 1 "
            strSQL = strSQL & "                   ELSE A.vlMovimento END), 0) AS vlSaldo, "
            strSQL = strSQL & " 0 AS vlDebitosVencimentos, "
            strSQL = strSQL & " 0 AS vlCreditosVencimentos, "
            strSQL = strSQL & " 0 AS vlSaldoVencimentos "
            strSQL = strSQL & " FROM Movimento a "
            strSQL = strSQL & " WHERE a.cdUnidadeGestora = " & parCdUnidadeGestora
            strSQL = strSQL & "   AND a.cdContaContabil = " & parcdContaContabil
            ' This branch applies the surplus filter with whatever value was passed. A value that
            ' matches no rows yields an empty result.
            strSQL = strSQL & "   AND a.idSuperavitFinanceiro = " & funSQLAjustaString_SQLSemConversao(paridSuperavitFinanceiro)
            strSQL = strSQL & "   AND a.cdTipoMovimento IN (460,461,462,463,464,465)"
            strSQL = strSQL & " GROUP BY a.cdUnidadeGestora, "
            strSQL = strSQL & " a.cdContaContabil "
            strSQL = strSQL & ") a "
            strSQL = strSQL & " WHERE a.vlSaldo <> 0"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the SQL for one account's balance broken down by source, application, bank, agency
    ''' and bank account. The movements come from Movimento, enriched by the current database's
    ''' account and current-account views.
    ''' </summary>
    Public Shared Function funMontaSQLImplantacaoSaldoCC05RO_2020(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer) As String
        Dim strSQL As String
        strSQL = "SELECT a.cdUnidadeGestora, " &
        " a.cdContaContabil, " &
        " cdContaCorrenteTCE, " &
        " a.cdFonteRecurso, " &
        " a.cdAplicacao, " &
        " a.cdBanco, " &
        " a.cdAgencia, " &
        " a.cdContaCorrente, " &
        " CASE WHEN vlDebitos > vlCreditos THEN vlDebitos - vlCreditos ELSE 0 END As vlDebitos, " &
        " CASE WHEN vlCreditos > vlDebitos THEN vlCreditos - vlDebitos ELSE 0 END AS vlCreditos, " &
        " vlSaldo, " &
        " CASE WHEN vlDebitosVencimentos  > vlCreditosVencimentos THEN vlDebitosVencimentos - vlCreditosVencimentos Else 0 END AS vlDebitosVencimentos, " &
        " CASE WHEN vlCreditosVencimentos > vlDebitosVencimentos THEN vlCreditosVencimentos - vlDebitosVencimentos Else 0 END AS vlCreditosVencimentos, " &
        " vlSaldoVencimentos FROM ("
        ' The sub-ledger code comes from GetHashCode on the enum member, in the same way as in the
        ' code-101 builder.
        strSQL += "SELECT a.cdUnidadeGestora, " &
            "       a.cdContaContabil, " &
            $"     {enumCC_MSC.enumCC_MSC_DescontoOutrosRecebiveis_SemDescontoSent.GetHashCode()} cdContaCorrenteTCE, " &
            " 		 CASE WHEN COALESCE(a.cdFonteRecurso,0) > 0 THEN a.cdFonteRecurso " &
            "      ELSE dcc.cdFonteRecurso END cdFonteRecurso, " &
            " 		 CASE WHEN COALESCE(a.cdAplicacao,0) > 0 THEN a.cdAplicacao " &
            "      ELSE dcc.cdAplicacao END cdAplicacao, " &
            "       cc.cdBanco, " &
            " 		 CAST(cc.cdAgencia AS varchar) + CASE WHEN cc.dgAgencia <> '' OR cc.dgAgencia <> ' ' THEN '-' + cc.dgAgencia ELSE '' END cdAgencia," &
            " 		 CAST(cc.cdContaCorrente AS varchar) + CASE WHEN cc.dgContaCorrente <> '' OR cc.dgContaCorrente <> ' ' THEN '-' + cc.dgContaCorrente ELSE '' END cdContaCorrente," &
            " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (460,463,464) " &
            "                   THEN A.vlMovimento " &
            "                   ELSE 0 END), 0) AS vlDebitos, " &
            " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (461,462,465) " &
            "                   THEN A.vlMovimento " &
            "                   ELSE 0 END), 0) AS vlCreditos, " &
            " COALESCE(SUM(CASE WHEN A.cdTipoMovimento IN (460,463,464) " &
            "                   THEN A.vlMovimento * - 1 " &
            "                   ELSE A.vlMovimento END), 0) AS vlSaldo, " &
            " 0 AS vlDebitosVencimentos, " &
            " 0 AS vlCreditosVencimentos, " &
            " 0 AS vlSaldoVencimentos " &
            " FROM Movimento a INNER JOIN DATAVIEW_CONTA_CONTABIL dcc " &
            " ON a.cdContaContabil = dcc.cdContaContabil " &
            " INNER JOIN DATAVIEW_CONTA_CORRENTE cc " &
            " ON a.cdContaContabil = cc.cdContaContabil " &
            $" WHERE a.cdUnidadeGestora = {parCdUnidadeGestora}" &
            $"   AND a.cdContaContabil = {parcdContaContabil}" &
            $"   AND a.cdTipoMovimento IN (460,461,462,463,464,465)" &
            " GROUP BY a.cdUnidadeGestora, " &
            " a.cdContaContabil, " &
            " CASE WHEN COALESCE(a.cdFonteRecurso,0) > 0 THEN a.cdFonteRecurso " &
            "      ELSE dcc.cdFonteRecurso END, " &
            " CASE WHEN COALESCE(a.cdAplicacao,0) > 0 THEN a.cdAplicacao " &
            "      ELSE dcc.cdAplicacao END, " &
            " cc.cdBanco, " &
            " CAST(cc.cdAgencia AS varchar) + CASE WHEN cc.dgAgencia <> '' OR cc.dgAgencia <> ' ' THEN '-' + cc.dgAgencia ELSE '' END," &
            " CAST(cc.cdContaCorrente AS varchar) + CASE WHEN cc.dgContaCorrente <> '' OR cc.dgContaCorrente <> ' ' THEN '-' + cc.dgContaCorrente ELSE '' END " &
            ") a " &
            " WHERE a.vlSaldo <> 0"
        Return strSQL
    End Function

    ''' <summary>
    ''' Maps a revenue nature to its target nature using the de-para container. When the nature
    ''' itself has no mapping, the function walks its ancestors in the PPA hierarchy. It returns 0
    ''' when neither the nature nor any ancestor is mapped.
    ''' </summary>
    Private Shared Function funBuscaDeParaNaturezaReceita(ByVal parDeParaNatReceita As clsContainer, ByVal parNaturezaReceitaDE As Integer) As Integer
        Dim vRsTemp As DAORecordset
        Dim vIdNaturezaReceitaPARA As Integer = 0

        ' The container is repositioned to its first row before it is searched for the nature.
        parDeParaNatReceita.MoveFirst()
        If parDeParaNatReceita.Locate("idNaturezaReceitaDE", parNaturezaReceitaDE) Then
            vIdNaturezaReceitaPARA = parDeParaNatReceita.FieldByName("idNaturezaReceitaPARA").AsInteger
        End If

        ' A located mapping whose target is 0 is treated the same as no mapping, so the ancestor
        ' search also runs in that case.
        If vIdNaturezaReceitaPARA = 0 Then
            ' The query lists every parent recorded for this nature in the hierarchy, ordered by
            ' the parent's code from highest to lowest. The first parent found in the container
            ' therefore decides the result.
            If supCreateRecordset("         SELECT HNR.idNaturezaReceitaPai, DNRPai.cdNaturezaReceita" &
                                  "  FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO DNR," &
                                  "       " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR," &
                                  "       DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO DNRPai" &
                                  " WHERE HNR.idNaturezaReceita = DNR.idNaturezaReceita" &
                                  "   AND HNR.idNaturezaReceitaPai = DNRPai.idNaturezaReceita" &
                                  "   AND DNR.idNaturezaReceita = " & parNaturezaReceitaDE &
                                  "   ORDER BY DNRPai.cdNaturezaReceita DESC", 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, TipoBloqueio.Pessimista, vRsTemp) Then
                ' The loop stops at the first parent that has a mapping. If none match, the loop
                ' ends at EOF and the result stays 0.
                Do While Not vRsTemp.EOF
                    If parDeParaNatReceita.Locate("idNaturezaReceitaDE", vRsTemp.Fields("idNaturezaReceitaPai").Value) Then
                        vIdNaturezaReceitaPARA = parDeParaNatReceita.FieldByName("idNaturezaReceitaPARA").AsInteger
                        Exit Do
                    End If
                    vRsTemp.MoveNext()
                Loop
                ' The recordset is closed only when supCreateRecordset succeeded. When the query
                ' fails, the function returns whatever value the direct lookup produced.
                vRsTemp.Close()
            End If
        End If
        ' A return value of 0 means the nature has no mapping.
        Return vIdNaturezaReceitaPARA
    End Function

    ''' <summary>
    ''' Appends one row to the container, recording a revenue nature together with the account and
    ''' sub-ledger code it was found under.
    ''' </summary>
    Private Shared Function funInsereNaturezaNaoRelacionada( _
                                                        ByVal parIDNaturezaReceita As Integer, _
                                                        ByVal parCdContaCorrenteTCE As Integer, _
                                                        ByVal parcdContaContabil As Integer, _
                                                        ByVal parNatReceitaNaoRelacionada As SULibrary.clsContainer) As Boolean
        ' Insert has to run before the field assignments, which write into the newly added row.
        parNatReceitaNaoRelacionada.Insert()

        ' The Integer id is written through AsString, which Option Strict Off allows as an
        ' implicit conversion.
        parNatReceitaNaoRelacionada.FieldByName("idNaturezaReceita").AsString = parIDNaturezaReceita
        parNatReceitaNaoRelacionada.FieldByName("cdContaContabil").AsInteger = parcdContaContabil
        parNatReceitaNaoRelacionada.FieldByName("cdContaCorrenteTCE").AsInteger = parCdContaCorrenteTCE

        ' The function always returns True, so callers cannot use the result to detect a failed
        ' insert.
        Return True
    End Function

End Class
