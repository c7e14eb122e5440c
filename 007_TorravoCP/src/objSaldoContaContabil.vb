' Reads and updates monthly balance rows of the SaldoContaContabil table, and builds
' balance-report queries over the accounting views. Each Obter function resolves a group of
' management units and assembles one SQL statement. That statement sums previous balance, debits,
' credits and current balance per account over a date window, rolls those sums up through the
' account hierarchy, and returns them in a clsContainer, or Nothing with a message. The record
' functions work through the instance fields: the caller sets unit, account and month (and
' values), then calls funLeRegistro_SaldoContaContabil to read totals, or
' funAtualizaRegistro_SaldoContaContabil to validate, check inversion, pick INSERT or additive
' UPDATE through the private existence check, and clear the fields. Every failure path rolls back
' an open global transaction and releases recording before it shows a message box.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Public Class objSaldoContaContabil

    ''' <summary>
    ''' Recordset opened by funLeRegistro_SaldoContaContabil and closed at its end or in its error
    ''' handler; it is instance state, so two reads on the same object cannot overlap.
    ''' </summary>
    Private snpClasse As DAORecordset
    ''' <summary>
    ''' Holds Err.Number, captured before the handler runs On Error Resume Next (which resets Err),
    ''' so the message can still report the original error after the rollback calls.
    ''' </summary>
    Private c_var_Erro

    ''' <summary>
    ''' Copy of the debit and credit values read by funLeRegistro_SaldoContaContabil, created afresh
    ''' on each read only when glbUtilizaLogCompleto is set.
    ''' </summary>
    Private log_clsSaldoContaContabil As objSaldoContaContabil

    ''' <summary>
    ''' SQL buffer shared by the read, update and existence-check functions; each Obter function
    ''' declares its own local locSQL that shadows this one.
    ''' </summary>
    Private locSQL As String = ""
    '
    'Estrutura da Tabela ==========================================================================
    '
    Private c_bol_ExisteRegistro As Boolean
    ''' <summary>
    ''' Unit, account and month together form the key in every WHERE clause against
    ''' SaldoContaContabil below.
    ''' </summary>
    Private c_int_cdUnidadeGestora As Short
    Private c_str_DescricaoLog As String = ""
    ''' <summary>
    ''' Zero means "not set": every record function rejects it before building SQL.
    ''' </summary>
    Private c_lng_cdContaContabil As Integer
    ''' <summary>
    ''' Accepted range is 0 to 12, or 0 to 14 when the Audesp/PCASP checks apply; only the upper
    ''' bound is tested.
    ''' </summary>
    Private c_int_dtMesMovimento As Short
    ''' <summary>
    ''' Debit and credit are inputs for the update (added to the stored values) and outputs of the
    ''' read.
    ''' </summary>
    Private c_cur_vlDebito As Decimal
    Private c_cur_vlCredito As Decimal
    Private c_cur_vlSaldo As Decimal
    '==============================================================================================
    Private c_bol_VerificaSaldoNoMes As Boolean
    ''' <summary>
    ''' Filled only by the update, when the inversion check fails and the caller asked to keep
    ''' going.
    ''' </summary>
    Private c_bol_ContaPermiteInversao As Boolean
    Private c_bol_OcorreuInversao As Boolean

    ''' <summary>
    ''' Balance lines for accounts flagged 'F' in idSuperavitFinanceiro, with each account's sums
    ''' also credited to its ancestors; returns Nothing when the load fails, and also sets
    ''' parMensagem when an exception is raised.
    ''' </summary>
    Public Function ObterSaldoAtivoFinanceiro(parCodigoUnidadeGestora As Integer, pardtInicial As Date,
    pardtFinal As Date, parConsideraMovIntraOFSS As Boolean, parNivelAnalitico As Boolean, ByRef parMensagem As String) As clsContainer

        Dim locSQL As String = ""
        Dim snpBalanco As clsContainer
        ' The group object decides the unit filter: its Consolidado flag and inGrupoUnidadeGestora
        ' list are read after funLeRegistro_GrupoUnidadeGestora fills it.
        Dim clsGrupoUnidadeGestora = New objGrupoUnidadeGestora()

        Try
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCodigoUnidadeGestora
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            snpBalanco = New clsContainer

            ' Outer level: sums the per-account figures by parent account and labels each balance
            ' 'C' when negative, else 'D'; a sum of -500 gives 'C', and 0 or 250 give 'D'.
            locSQL = "SELECT DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta,"
            locSQL &= " SUM(vlSaldoAnterior) vlSaldoAnterior,"
            locSQL &= " CASE WHEN SUM(vlSaldoAnterior) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAnterior,"
            locSQL &= " SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
            locSQL &= " SUM(vlSaldoAtual) vlSaldoAtual,"
            locSQL &= " CASE WHEN SUM(VLSALDOATUAL) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAtual"
            ' Inner level: one row per account, splitting vlSaldoBruto and the gross debit/credit
            ' columns into four windows by date and month.
            locSQL &= " FROM (SELECT cdContaContabil,"
            ' Opening rows (month 0) always count toward the previous balance, whatever their
            ' date, together with every row dated before the start.
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO = 0 OR DTMOVIMENTO < #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOANTERIOR,"
            ' Debits and credits only count rows of a real month (above 0) inside the window, so
            ' opening rows never appear as movement.
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLDEBITOBRUTO ELSE 0 END) VLDEBITO,"
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLCREDITOBRUTO ELSE 0 END) VLCREDITO,"
            ' Current balance takes every row up to the final date, including month-0 rows.
            locSQL &= " SUM(CASE WHEN DTMOVIMENTO <= #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOATUAL"
            locSQL &= " FROM DATAVIEW_SALDO_CONTA_CONTABIL"
            ' Rows before January 1 of the start year are excluded entirely. For a start in April,
            ' the previous balance is therefore the month-0 rows plus movement from January
            ' through March.
            locSQL &= " WHERE DTMOVIMENTO BETWEEN #01/01/" & Year(pardtInicial) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "#"
            ' Only 'F' rows enter; ObterSaldoAtivoPermanente is the same query with 'P'.
            locSQL &= " AND idSuperavitFinanceiro = 'F' "
            ' Keeps only rows whose level code gives 1 from dbo.funRetornaNivel at position 1.
            locSQL &= " AND dbo.funRetornaNivel(cdNivelContabil,1) = 1"
            ' Unless intra-OFSS movement is wanted, rows whose level code gives '2' at position 5
            ' are removed.
            If Not parConsideraMovIntraOFSS Then
                locSQL &= " AND dbo.funRetornaNivel(DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil , 5) <> '2'"
            End If
            ' A consolidated group applies no unit filter; otherwise the group's list text is
            ' appended verbatim after IN, so it has to already be a parenthesised SQL list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                locSQL &= " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' The hierarchy join repeats each account row once per parent listed for it, and the
            ' later GROUP BY on the parent gives synthetic accounts the sums of the accounts below
            ' them.
            locSQL &= " GROUP BY cdContaContabil) ATIVOFINANCEIRO INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA"
            locSQL &= " ON ATIVOFINANCEIRO.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABIL"
            locSQL &= " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DATAVIEW_CONTA_CONTABIL"
            locSQL &= " ON DATAVIEW_CONTA_CONTABIL.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABILPAI"
            ' Without the analytic level, rows whose parent has idTipoConta 'A' are dropped,
            ' leaving only the synthetic levels.
            If Not parNivelAnalitico Then
                locSQL &= " WHERE idTipoConta <> 'A' "
            End If
            locSQL &= " GROUP BY DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta"
            ' Lines whose four totals are all zero or NULL are left out.
            locSQL &= " HAVING COALESCE(SUM(vlSaldoAnterior),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlDebito),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlCredito),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlSaldoAtual),0) <> 0"
            ' Column 2 is cdNivelContabil, so lines come out in plan-code order.
            locSQL &= " ORDER BY 2"

            ' A failed load falls through to the Nothing return below without setting parMensagem.
            If snpBalanco.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                Return snpBalanco
            End If

            snpBalanco = Nothing
        Catch ex As Exception
            ' Only an exception sets the message; the function then returns Nothing.
            parMensagem = "Ocorreu erro ao obter os dados da Saldo do Ativo Financeiro."
        End Try
    End Function
    ''' <summary>
    ''' Same query as ObterSaldoAtivoFinanceiro except that rows must be flagged 'P'; the return and
    ''' error handling are identical.
    ''' </summary>
    Public Function ObterSaldoAtivoPermanente(parCodigoUnidadeGestora As Integer, pardtInicial As Date, pardtFinal As Date, parConsideraMovIntraOFSS As Boolean, parNivelAnalitico As Boolean, ByRef parMensagem As String) As clsContainer

        Dim locSQL As String = ""
        Dim snpBalanco As clsContainer
        Dim clsGrupoUnidadeGestora = New objGrupoUnidadeGestora()

        Try
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCodigoUnidadeGestora
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            snpBalanco = New clsContainer

            locSQL = "SELECT DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta,"
            locSQL &= " SUM(vlSaldoAnterior) vlSaldoAnterior,"
            locSQL &= " CASE WHEN SUM(vlSaldoAnterior) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAnterior,"
            locSQL &= " SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
            locSQL &= " SUM(vlSaldoAtual) vlSaldoAtual,"
            locSQL &= " CASE WHEN SUM(VLSALDOATUAL) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAtual"
            locSQL &= " FROM (SELECT CDCONTACONTABIL,"
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO = 0 OR DTMOVIMENTO < #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOANTERIOR,"
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLDEBITOBRUTO ELSE 0 END) VLDEBITO,"
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLCREDITOBRUTO ELSE 0 END) VLCREDITO,"
            locSQL &= " SUM(CASE WHEN DTMOVIMENTO <= #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOATUAL"
            locSQL &= " FROM DATAVIEW_SALDO_CONTA_CONTABIL"
            locSQL &= " WHERE DTMOVIMENTO BETWEEN #01/01/" & Year(pardtInicial) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "#"
            ' 'P' is the only difference from the 'F' version.
            locSQL &= " AND idSuperavitFinanceiro = 'P' "
            locSQL &= " AND dbo.funRetornaNivel(cdNivelContabil,1) = 1"
            If Not parConsideraMovIntraOFSS Then
                locSQL &= " AND dbo.funRetornaNivel(DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil , 5) <> '2'"
            End If
            If Not clsGrupoUnidadeGestora.Consolidado Then
                locSQL &= " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            locSQL &= " GROUP BY CDCONTACONTABIL) ATIVOFINANCEIRO INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA"
            locSQL &= " ON ATIVOFINANCEIRO.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABIL"
            locSQL &= " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DATAVIEW_CONTA_CONTABIL"
            locSQL &= " ON DATAVIEW_CONTA_CONTABIL.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABILPAI"
            If Not parNivelAnalitico Then
                locSQL &= " WHERE idTipoConta <> 'A' "
            End If
            locSQL &= " GROUP BY DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta"
            locSQL &= " HAVING COALESCE(SUM(vlSaldoAnterior),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlDebito),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlCredito),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlSaldoAtual),0) <> 0"
            locSQL &= " ORDER BY 2"

            ' A failed load returns Nothing and leaves parMensagem unchanged.
            If snpBalanco.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                Return snpBalanco
            End If

            snpBalanco = Nothing
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao obter os dados da Saldo do Ativo Financeiro."
        End Try
    End Function

    Public Function ObterSaldoPassivoFinanceiro(parCodigoUnidadeGestora As Integer, pardtInicial As Date,
    pardtFinal As Date, parConsideraMovIntraOFSS As Boolean, parNivelAnalitico As Boolean, ByRef parMensagem As String) As clsContainer

        Dim locSQL As String = ""
        Dim snpBalanco As clsContainer
        Dim clsGrupoUnidadeGestora = New objGrupoUnidadeGestora()
        Dim locNivel6317x As String = ""

        Try
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCodigoUnidadeGestora
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            snpBalanco = New clsContainer

            ' Verifica se existe conta contábil 6317X utilizada no Razão.
            ' O processamento deverá utilizar a conta 6317X com nível de menor código.
            locNivel6317x = "0"
            ' Looks for any account whose first nine characters are 6.3.1.7.0 or 6.3.1.7.1.
            locSQL = "SELECT TOP 1 left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) AS cdNivel6317X FROM DATAVIEW_CONTA_CONTABIL"
            locSQL &= " WHERE left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) IN ('6.3.1.7.0', '6.3.1.7.1')"
            ' Descending order makes 6.3.1.7.1 win when both exist; 6.3.1.7.0 is taken only when
            ' it is the only one present.
            locSQL &= " ORDER BY left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) DESC"

            ' If this lookup fails, the main query is never run and the function returns Nothing;
            ' an empty result just leaves "0".
            If snpBalanco.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                If snpBalanco.Count > 0 Then
                    locNivel6317x = snpBalanco.FieldByName("cdNivel6317X").AsString
                End If
                ' The container is replaced because it already holds the lookup row.
                snpBalanco = Nothing
                snpBalanco = New clsContainer

                locSQL = "SELECT DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta,"
                locSQL &= " SUM(vlSaldoAnterior) vlSaldoAnterior,"
                locSQL &= " CASE WHEN SUM(vlSaldoAnterior) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAnterior,"
                locSQL &= " SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
                locSQL &= " SUM(vlSaldoAtual) vlSaldoAtual,"
                locSQL &= " CASE WHEN SUM(VLSALDOATUAL) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAtual"
                locSQL &= " FROM (SELECT CDCONTACONTABIL,"
                locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO = 0 OR DTMOVIMENTO < #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOANTERIOR,"
                locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLDEBITOBRUTO ELSE 0 END) VLDEBITO,"
                locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLCREDITOBRUTO ELSE 0 END) VLCREDITO,"
                locSQL &= " SUM(CASE WHEN DTMOVIMENTO <= #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOATUAL"
                locSQL &= " FROM DATAVIEW_SALDO_CONTA_CONTABIL"
                locSQL &= " WHERE DTMOVIMENTO BETWEEN #01/01/" & Year(pardtInicial) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "#"
                locSQL &= " AND (( idSuperavitFinanceiro = 'F'"
                locSQL &= " AND dbo.funRetornaNivel(cdNivelContabil,1)= 2)"
                locSQL &= " OR  cdnivelcontabil like '6.2.2.1.3.01%'"
                locSQL &= " OR  cdnivelcontabil like '6.3.1.1%'"
                locSQL &= " OR  cdnivelcontabil like '" & locNivel6317x & "%')"
                ' Codes under 2.3 are removed even when they match the other conditions.
                locSQL &= " AND cdnivelcontabil not like '2.3%'"
                If Not parConsideraMovIntraOFSS Then
                    locSQL &= " AND dbo.funRetornaNivel(DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil , 5) <> '2'"
                End If
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    locSQL &= " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                locSQL &= " GROUP BY CDCONTACONTABIL) ATIVOFINANCEIRO INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA"
                locSQL &= " ON ATIVOFINANCEIRO.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABIL"
                locSQL &= " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DATAVIEW_CONTA_CONTABIL"
                locSQL &= " ON DATAVIEW_CONTA_CONTABIL.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABILPAI"
                ' Parents are kept when they are in group 2, or when they sit in one of the
                ' branches and funRetornaNivel at the given position returns more than zero.
                locSQL &= " WHERE (dbo.funRetornaNivel(cdNivelContabil, 1) = 2"
                locSQL &= " OR (cdnivelcontabil LIKE '6.2.2.1.3.01%' AND dbo.Funretornanivel (cdnivelcontabil, 6)> 0)"
                locSQL &= " OR (cdnivelcontabil LIKE '6.3.1.1%' AND dbo.Funretornanivel (cdnivelcontabil, 4)> 0)"
                ' Position 4 is used for the 6.3.1.7.0 branch and 5 for any other value, including
                ' the "0" fallback.
                locSQL &= " OR (cdnivelcontabil LIKE '" & locNivel6317x & "%' AND dbo.Funretornanivel (cdnivelcontabil, " & If(locNivel6317x = "6.3.1.7.0", 4, 5) & ")> 0))"
                If Not parNivelAnalitico Then
                    ' When the analytic level is off, analytic parents are hidden only in group 2.
                    ' Elsewhere the CASE yields '', so analytic accounts in the control branches
                    ' stay.
                    locSQL &= " AND idTipoConta <> CASE WHEN dbo.funRetornaNivel(cdNivelContabil, 1) = 2 THEN 'A' ELSE '' END "
                End If
                locSQL &= " GROUP BY DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta"
                locSQL &= " HAVING COALESCE(SUM(vlSaldoAnterior),0) <> 0 OR"
                locSQL &= "        COALESCE(SUM(vlDebito),0) <> 0 OR"
                locSQL &= "        COALESCE(SUM(vlCredito),0) <> 0 OR"
                locSQL &= "        COALESCE(SUM(vlSaldoAtual),0) <> 0"
                locSQL &= " ORDER BY 2"

                ' As above, a failed load falls to the Nothing return.
                If snpBalanco.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                    Return snpBalanco
                End If

            End If

            snpBalanco = Nothing
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao obter os dados da Saldo do Passivo Financeiro."
        End Try
    End Function

    Public Function ObterTotalSaldoPassivoFinanceiro(parCodigoUnidadeGestora As Integer, pardtInicial As Date,
    pardtFinal As Date, parConsideraMovIntraOFSS As Boolean, parNivelAnalitico As Boolean, ByRef parMensagem As String) As clsContainer

        Dim locSQL As String = ""
        Dim snpBalanco As clsContainer
        Dim clsGrupoUnidadeGestora = New objGrupoUnidadeGestora()
        Dim locNivel6317x As String = ""

        Try
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCodigoUnidadeGestora
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            snpBalanco = New clsContainer

            ' Verifica se existe conta contábil 6317X utilizada no Razão.
            ' O processamento deverá utilizar a conta 6317X com nível de menor código.
            locNivel6317x = "0"
            locSQL = "SELECT TOP 1 left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) AS cdNivel6317X FROM DATAVIEW_CONTA_CONTABIL"
            locSQL &= " WHERE left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) IN ('6.3.1.7.0', '6.3.1.7.1')"
            locSQL &= " ORDER BY left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) DESC"

            If snpBalanco.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                If snpBalanco.Count > 0 Then
                    locNivel6317x = snpBalanco.FieldByName("cdNivel6317X").AsString
                End If
                snpBalanco = Nothing
                snpBalanco = New clsContainer

                ' There is no outer GROUP BY, so the result is one row of four sums, which are
                ' NULL when nothing matches.
                locSQL = "SELECT "
                locSQL &= " SUM(vlSaldoAnterior) vlSaldoAnterior,"
                locSQL &= " SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
                locSQL &= " SUM(vlSaldoAtual) vlSaldoAtual"
                locSQL &= " FROM (SELECT CDCONTACONTABIL,"
                locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO = 0 OR DTMOVIMENTO < #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOANTERIOR,"
                locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLDEBITOBRUTO ELSE 0 END) VLDEBITO,"
                locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLCREDITOBRUTO ELSE 0 END) VLCREDITO,"
                locSQL &= " SUM(CASE WHEN DTMOVIMENTO <= #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOATUAL"
                locSQL &= " FROM DATAVIEW_SALDO_CONTA_CONTABIL"
                locSQL &= " WHERE DTMOVIMENTO BETWEEN #01/01/" & Year(pardtInicial) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "#"
                locSQL &= " AND (( idSuperavitFinanceiro = 'F'"
                locSQL &= " AND dbo.funRetornaNivel(cdNivelContabil,1)= 2)"
                locSQL &= " OR  cdnivelcontabil like '6.2.2.1.3.01%'"
                locSQL &= " OR  cdnivelcontabil like '6.3.1.1%'"
                locSQL &= " OR  cdnivelcontabil like '" & locNivel6317x & "%')"
                locSQL &= " AND cdnivelcontabil not like '2.3%'"
                If Not parConsideraMovIntraOFSS Then
                    locSQL &= " AND dbo.funRetornaNivel(DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil , 5) <> '2'"
                End If
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    locSQL &= " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                locSQL &= " GROUP BY CDCONTACONTABIL) ATIVOFINANCEIRO INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA"
                locSQL &= " ON ATIVOFINANCEIRO.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABIL"
                locSQL &= " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DATAVIEW_CONTA_CONTABIL"
                locSQL &= " ON DATAVIEW_CONTA_CONTABIL.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABILPAI"
                locSQL &= " WHERE (dbo.funRetornaNivel(cdNivelContabil, 1) = 2"
                locSQL &= " OR (cdnivelcontabil LIKE '6.2.2.1.3.01%' AND dbo.Funretornanivel (cdnivelcontabil, 6)> 0)"
                locSQL &= " OR (cdnivelcontabil LIKE '6.3.1.1%' AND dbo.Funretornanivel (cdnivelcontabil, 4)> 0)"
                locSQL &= " OR (cdnivelcontabil LIKE '" & locNivel6317x & "%' AND dbo.Funretornanivel (cdnivelcontabil, " & If(locNivel6317x = "6.3.1.7.0", 4, 5) & ")> 0))"
                ' Only analytic parents are summed, so an amount is not counted again at each
                ' synthetic ancestor it rolls up to.
                locSQL &= " And idTipoConta = 'A'"

                If snpBalanco.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                    Return snpBalanco
                End If
            End If
            snpBalanco = Nothing
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao obter os dados do Total do Saldo do Passivo Financeiro."
        End Try
    End Function
    ''' <summary>
    ''' Balance lines for 'P' accounts in group 2, excluding codes under 2.3, rolled up by parent
    ''' like the other Obter functions.
    ''' </summary>
    Public Function ObterSaldoPassivoPermanente(parCodigoUnidadeGestora As Integer, pardtInicial As Date, pardtFinal As Date, parConsideraMovIntraOFSS As Boolean, parNivelAnalitico As Boolean, ByRef parMensagem As String) As clsContainer

        Dim locSQL As String = ""
        Dim snpBalanco As clsContainer
        Dim clsGrupoUnidadeGestora = New objGrupoUnidadeGestora()

        Try
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCodigoUnidadeGestora
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            snpBalanco = New clsContainer

            locSQL = "SELECT DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta,"
            locSQL &= " SUM(vlSaldoAnterior) vlSaldoAnterior,"
            locSQL &= " CASE WHEN SUM(vlSaldoAnterior) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAnterior,"
            locSQL &= " SUM(vlDebito) vlDebito, SUM(vlCredito) vlCredito,"
            locSQL &= " SUM(vlSaldoAtual) vlSaldoAtual,"
            locSQL &= " CASE WHEN SUM(VLSALDOATUAL) < 0 THEN 'C' ELSE 'D' END AS inDCSaldoAtual"
            locSQL &= " FROM (SELECT CDCONTACONTABIL,"
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO = 0 OR DTMOVIMENTO < #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOANTERIOR,"
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLDEBITOBRUTO ELSE 0 END) VLDEBITO,"
            locSQL &= " SUM(CASE WHEN DTMESMOVIMENTO > 0 AND DTMOVIMENTO BETWEEN #" & VB6Methods.Format6(pardtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN VLCREDITOBRUTO ELSE 0 END) VLCREDITO,"
            locSQL &= " SUM(CASE WHEN DTMOVIMENTO <= #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "# THEN vlSaldoBruto ELSE 0 END) VLSALDOATUAL"
            locSQL &= " FROM DATAVIEW_SALDO_CONTA_CONTABIL"
            locSQL &= " WHERE DTMOVIMENTO BETWEEN #01/01/" & Year(pardtInicial) & "# AND #" & VB6Methods.Format6(pardtFinal, "mm/dd/yyyy", 0, 0) & "#"
            locSQL &= " AND ( idSuperavitFinanceiro = 'P'"
            locSQL &= " AND dbo.funRetornaNivel(cdNivelContabil,1)= 2)"
            ' The 2.3 exclusion matches the liability queries above.
            locSQL &= " AND cdnivelcontabil not like '2.3%'"
            If Not parConsideraMovIntraOFSS Then
                locSQL &= " AND dbo.funRetornaNivel(DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil , 5) <> '2'"
            End If
            If Not clsGrupoUnidadeGestora.Consolidado Then
                locSQL &= " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            locSQL &= " GROUP BY CDCONTACONTABIL) ATIVOFINANCEIRO INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA"
            locSQL &= " ON ATIVOFINANCEIRO.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABIL"
            locSQL &= " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DATAVIEW_CONTA_CONTABIL"
            locSQL &= " ON DATAVIEW_CONTA_CONTABIL.CDCONTACONTABIL = DATAVIEW_HIERARQUIA_PLANO_CONTA.CDCONTACONTABILPAI"
            ' This filter is appended right after the ON condition, so it becomes an extra AND of
            ' the inner join; for an inner join that gives the same rows as a WHERE.
            If Not parNivelAnalitico Then
                locSQL &= " AND idTipoConta <> 'A' "
            End If
            locSQL &= " GROUP BY DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta, idTipoConta"
            locSQL &= " HAVING COALESCE(SUM(vlSaldoAnterior),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlDebito),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlCredito),0) <> 0 OR"
            locSQL &= "        COALESCE(SUM(vlSaldoAtual),0) <> 0"
            locSQL &= " ORDER BY 2"

            ' A failed load leaves parMensagem unchanged and returns Nothing.
            If snpBalanco.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
                Return snpBalanco
            End If

            snpBalanco = Nothing
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao obter os dados da Saldo do Passivo Financeiro."
        End Try
    End Function

    ''' <summary>
    ''' Set by funAtualizaRegistro_SaldoContaContabil from the flag returned by the inversion check,
    ''' and only when the check fails while parMantemExecucao is True.
    ''' </summary>
    Public Property ContaPermiteInversao() As Boolean
        Get
            ContaPermiteInversao = c_bol_ContaPermiteInversao
        End Get
        Set(parValue As Boolean)
            c_bol_ContaPermiteInversao = parValue
        End Set
    End Property

    ''' <summary>
    ''' Set to True on that same path; this class never resets it, so the caller must clear it
    ''' between updates.
    ''' </summary>
    Public Property OcorreuInversao() As Boolean
        Get
            OcorreuInversao = c_bol_OcorreuInversao
        End Get
        Set(parValue As Boolean)
            c_bol_OcorreuInversao = parValue
        End Set
    End Property

    ''' <summary>
    ''' Chooses between the single-month and cumulative queries in funLeRegistro_SaldoContaContabil.
    ''' </summary>
    Public Property VerificaSaldoNoMes() As Boolean
        Get
            VerificaSaldoNoMes = c_bol_VerificaSaldoNoMes
        End Get
        Set(parValue As Boolean)
            c_bol_VerificaSaldoNoMes = parValue
        End Set
    End Property

    ''' <summary>
    ''' Written by both the public read and the private existence check; the update relies on the
    ''' latter to choose INSERT or UPDATE.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(parValue As Boolean)
            c_bol_ExisteRegistro = parValue
        End Set
    End Property

    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
        Set(parValue As Short)
            c_int_cdUnidadeGestora = parValue
        End Set
    End Property

    Public Property DescricaoLog() As String
        Get
            DescricaoLog = c_str_DescricaoLog
        End Get
        Set(parValue As String)
            c_str_DescricaoLog = parValue
        End Set
    End Property

    Public Property cdContaContabil() As Integer
        Get
            cdContaContabil = c_lng_cdContaContabil
        End Get
        Set(parValue As Integer)
            c_lng_cdContaContabil = parValue
        End Set
    End Property

    ''' <summary>
    ''' Month number 0 to 12 (or 14); in the Obter queries, month 0 marks the rows treated as
    ''' opening balance.
    ''' </summary>
    Public Property dtMesMovimento() As Short
        Get
            dtMesMovimento = c_int_dtMesMovimento
        End Get
        Set(parValue As Short)
            c_int_dtMesMovimento = parValue
        End Set
    End Property

    Public Property vlDebito() As Decimal
        Get
            vlDebito = c_cur_vlDebito
        End Get
        Set(parValue As Decimal)
            c_cur_vlDebito = parValue
        End Set
    End Property

    Public Property vlCredito() As Decimal
        Get
            vlCredito = c_cur_vlCredito
        End Get
        Set(parValue As Decimal)
            c_cur_vlCredito = parValue
        End Set
    End Property

    Public Property vlSaldo() As Decimal
        Get
            vlSaldo = c_cur_vlSaldo
        End Get
        Set(parValue As Decimal)
            c_cur_vlSaldo = parValue
        End Set
    End Property
    ''' <summary>
    ''' Reads debit, credit and balance for the key in the fields into those same fields, and
    ''' returns True unless validation fails, the recordset cannot be opened, an error is raised, or
    ''' no row exists and parMensagem is True.
    ''' </summary>
    Public Function funLeRegistro_SaldoContaContabil(Optional ByVal parMensagem As Boolean = False) As Boolean
        On Error GoTo Trata_Erro

        'VALIDAÇÃO DAS CHAVES ====================================================================
        '-----------------------------------------------------------------------
        If c_lng_cdContaContabil = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdContaContabil é obrigatório (funLeRegistro_SaldoContaContabil)!", vbCritical)
            Exit Function
        Else
            ' The 0 to 14 range applies only when Audesp is in use and the movement year is at or
            ' past the year tested here. For example, month 13 passes there but fails the 0 to 12
            ' check otherwise.
            If glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) >= 2007 Then
                If c_int_dtMesMovimento > 14 Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        Call sugRollback()
                        Call supSubLiberaGravacao()
                    End If
                    supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 0 à 14 e foi fornecido como " & c_int_dtMesMovimento & " (funLeRegistro_SaldoContaContabil)!", vbCritical)
                    Exit Function
                End If
            Else
                If c_int_dtMesMovimento > 12 Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        Call sugRollback()
                        Call supSubLiberaGravacao()
                    End If
                    supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 0 à 12 e foi fornecido como " & c_int_dtMesMovimento & " (funLeRegistro_SaldoContaContabil)!", vbCritical)
                    Exit Function
                End If
            End If
        End If

        'SOMA TODOS OS DEBITOS E CREDITOS ANTERIORES, DEPENDENDO DO FILTRO I.É. SOMENTE NO MES CASO PARÂMETRO VERIFICASALDONOMES ESTEJA TRUE =
        '------------------------------------------------------------------------------------------
        If c_bol_VerificaSaldoNoMes Then
            ' Single-month mode: the balance is debit minus credit for exactly dtMesMovimento.
            locSQL = "SELECT cdUnidadeGestora, cdContaContabil, dtMesMovimento, vlDebito, vlCredito, "
            locSQL &= " sum(vlDebito - vlCredito) As Saldo "
            locSQL &= " FROM SaldoContaContabil"
            locSQL &= " WHERE "
            locSQL &= " cdUnidadeGestora = " & c_int_cdUnidadeGestora & " AND "
            locSQL &= " cdContaContabil = " & c_lng_cdContaContabil & " AND "
            locSQL &= " dtMesMovimento = " & c_int_dtMesMovimento & "  "
            locSQL &= " GROUP BY cdUnidadeGestora , cdContaContabil, dtMesMovimento, "
            locSQL &= " vlDebito, vlCredito"
        Else
            ' Cumulative mode: every month from 0 through dtMesMovimento; month 3 covers rows 0,
            ' 1, 2 and 3.
            locSQL = "SELECT vlDebito, vlCredito, "
            locSQL &= " sum(vlDebito - vlCredito) As Saldo "
            locSQL &= " FROM SaldoContaContabil"
            locSQL &= " WHERE "
            locSQL &= " cdUnidadeGestora = " & c_int_cdUnidadeGestora & " AND "
            locSQL &= " cdContaContabil = " & c_lng_cdContaContabil & " AND "
            locSQL &= " dtMesMovimento <= " & c_int_dtMesMovimento & "  "
            locSQL &= " GROUP BY vlDebito, vlCredito"
        End If

        ' The recordset option depends on whether a transaction is open. On failure, recording is
        ' released and the function returns False without a message here.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SnapShot, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        Else
            '----------------------------------------------------------------------------------
            'RESULTADO DO QUERY DA SOMA DO SALDO (DEBITOS, CREDITOS E O CALCULO DO SALDO)
            If Not snpClasse.EOF Then
                ' Only the first row is read; a NULL column keeps whatever value the field already
                ' had.
                If Not IsNull(snpClasse!vlDebito.Value) Then
                    c_cur_vlDebito = snpClasse!vlDebito.Value
                End If
                If Not IsNull(snpClasse!vlCredito.Value) Then
                    c_cur_vlCredito = snpClasse!vlCredito.Value
                End If
                If Not IsNull(snpClasse!saldo.Value) Then
                    ' The balance is the computed debit-minus-credit sum; debit 300 and credit 120
                    ' give 180.
                    c_cur_vlSaldo = snpClasse!saldo.Value
                End If

                ' The log copy captures the values just read, not the balance.
                If glbUtilizaLogCompleto Then
                    log_clsSaldoContaContabil = New objSaldoContaContabil
                    With log_clsSaldoContaContabil
                        .vlDebito = c_cur_vlDebito
                        .vlCredito = c_cur_vlCredito
                    End With
                End If

                c_bol_ExisteRegistro = True
            Else
                ' No row: all values are zeroed so a later update starts from clean figures.
                c_cur_vlDebito = 0
                c_cur_vlCredito = 0
                c_cur_vlSaldo = 0
                c_bol_ExisteRegistro = False
                ' Only when the caller asked for a message is the missing row treated as a
                ' failure; otherwise the read returns True with ExisteRegistro False.
                If parMensagem Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        Call sugRollback()
                        Call supSubLiberaGravacao()
                    End If
                    supSMsgBox("Saldo da Conta contábil " & c_lng_cdContaContabil & If(c_bol_VerificaSaldoNoMes, " no mês " & c_int_dtMesMovimento, "") & " não cadastrado !", vbInformation)
                    Exit Function
                End If

            End If
        End If

        ' Reached on both the found and silent not-found paths.
        snpClasse.Close()

        funLeRegistro_SaldoContaContabil = True

        Exit Function

Trata_Erro:
        ' Error path: rollback, a message listing the key fields, then False.
        c_var_Erro = Err.Number

        On Error Resume Next

        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        ' supRetornaErroTraduzido turns the captured error number into the text shown after the
        ' key fields.
        supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistro_SaldoContaContabil" & vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & vbCrLf & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & "cdContaContabil = " & c_lng_cdContaContabil & vbCrLf & "dtMesMovimento = " & c_int_dtMesMovimento & vbCrLf & vbCrLf & supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        On Error Resume Next

        snpClasse.Close()

        Exit Function

    End Function

    ''' <summary>
    ''' Adds the instance's debit and credit to the row for its key, creating the row when missing.
    ''' It validates first and may run the inversion check. It returns True only after the SQL runs,
    ''' and then clears the key and values.
    ''' </summary>
    Public Function funAtualizaRegistro_SaldoContaContabil(Optional ByVal parConsistirInversaoSaldo As Boolean = True, Optional pardtMovimento As Date = #1/1/1900#, Optional parMantemExecucao As Boolean = False, Optional ByVal parlocDataBaseMvtoNovo As DAODatabase = Nothing, Optional parlocDataBaseMvtoNovoODBC As DAODatabase = Nothing, Optional parExecucaoDLL As Boolean = False, Optional ByRef parMensagemErro As String = "", Optional ByVal paridSistema As Short = 1) As Boolean

        Dim locTipoConta As Short
        Dim locValor As Decimal
        Dim locExisteRegistro As Boolean

        On Error GoTo Trata_Erro

        'VALIDAÇÃO DAS CHAVES ====================================================================
        '-----------------------------------------------------------------------
        If c_lng_cdContaContabil = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdContaContabil é obrigatório (funAtualizaRegistro_SaldoContaContabil)!", vbCritical)
            Exit Function
        Else
            ' Unlike the read, this range test uses Audesp or PCASP and no year condition.
            If glbUsaAudesp Or glbUsaPCASP Then
                If c_int_dtMesMovimento > 14 Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        Call sugRollback()
                        Call supSubLiberaGravacao()
                    End If
                    supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 0 à 14 e foi fornecido como " & c_int_dtMesMovimento & " (funAtualizaRegistro_SaldoContaContabil)!", vbCritical)
                    Exit Function
                End If
            Else
                If c_int_dtMesMovimento > 12 Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        Call sugRollback()
                        Call supSubLiberaGravacao()
                    End If
                    supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 0 à 12 e foi fornecido como " & c_int_dtMesMovimento & " (funAtualizaRegistro_SaldoContaContabil)!", vbCritical)
                    Exit Function
                End If
            End If
        End If

        ' At least one of debit or credit must be non-zero, since an update with both zero would
        ' change nothing.
        If c_cur_vlDebito = 0 And c_cur_vlCredito = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            supSMsgBox("Não foi repassado nenhum valor para ser atualizado (funAtualizaRegistro_SaldoContaContabil)!", vbCritical)
            Exit Function
        End If

        ' Only one side is checked: debit when positive, otherwise credit when positive. Negative
        ' values give type 0 and skip the check.
        If parConsistirInversaoSaldo Then
            '3 - Verifica se a conta impede inversão de SaldoContaContabil mantendo consistência dos dados
            locTipoConta = 0
            If c_cur_vlDebito > 0 Then
                locTipoConta = 1
                locValor = c_cur_vlDebito
            ElseIf c_cur_vlCredito > 0 Then
                locTipoConta = 2
                locValor = c_cur_vlCredito
            End If
            If locTipoConta > 0 Then
                ' The check receives the unit, account, side (1 debit, 2 credit) and amount;
                ' parMensagemErro is passed through so it can report its own message.
                If Not objInversaoSaldo.fugVerificaInversaoSaldo(c_int_cdUnidadeGestora, c_lng_cdContaContabil, locTipoConta, locValor, parMantemExecucao, locExisteRegistro, parExecucaoDLL, parMensagemErro, paridSistema, False, 0D) Then
                    ' Keeping execution records the outcome in the two flags and carries on with
                    ' the write.
                    If parMantemExecucao Then
                        c_bol_ContaPermiteInversao = locExisteRegistro
                        c_bol_OcorreuInversao = True
                    Else
                        ' Otherwise it stops with False, rolling back only when paridSistema is
                        ' neither 2 nor 99, so those callers keep their transaction.
                        If paridSistema <> 2 And paridSistema <> 99 Then
                            If glbInTransacao Then
                                Call sugRollback()
                                Call supSubLiberaGravacao()
                            End If
                        End If
                        Exit Function
                    End If

                End If
            End If
        End If

        ' The existence check sets c_bol_ExisteRegistro, which decides INSERT versus UPDATE below.
        If Not funLeRegistroInterno_SaldoContaContabil(parlocDataBaseMvtoNovo, parlocDataBaseMvtoNovoODBC) Then
            supSMsgBox("Erro na leitura da tabela SaldoContaContabil (funAtualizaRegistro_SaldoContaContabil)!", vbCritical)
            Exit Function
        End If

        If Not c_bol_ExisteRegistro Then
            ' New row: debit and credit are stored as given, formatted with a decimal point for
            ' SQL.
            locSQL = "INSERT INTO SaldoContaContabil ("
            locSQL &= " cdUnidadeGestora , "
            locSQL &= " cdContaContabil , "
            locSQL &= " dtMesMovimento , "
            locSQL &= " vlDebito , "
            locSQL &= " vlCredito "
            locSQL &= ") VALUES ("
            locSQL &= c_int_cdUnidadeGestora & " , "
            locSQL &= c_lng_cdContaContabil & " , "
            locSQL &= c_int_dtMesMovimento & " , "
            locSQL &= supConverteNumeroFormatoAmericano(c_cur_vlDebito) & " , "
            locSQL &= supConverteNumeroFormatoAmericano(c_cur_vlCredito) & " "
            locSQL &= ")"
        Else
            ' Existing row: values are added, not replaced; a stored debit of 1000 with an update
            ' of 250 becomes 1250.
            locSQL = "UPDATE SaldoContaContabil"
            locSQL &= " SET"
            locSQL &= " vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(c_cur_vlDebito) & ","
            locSQL &= " vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(c_cur_vlCredito)
            locSQL &= " WHERE "
            locSQL &= " cdUnidadeGestora = " & c_int_cdUnidadeGestora & " AND "
            locSQL &= " cdContaContabil = " & c_lng_cdContaContabil & " AND "
            locSQL &= " dtMesMovimento = " & c_int_dtMesMovimento & "  "
        End If

        ' A supplied ODBC database replaces the global one, matching the existence check.
        If Not supExecutaSQL(locSQL, 512, If(parlocDataBaseMvtoNovoODBC Is Nothing, glbDatabaseMvtoODBC, parlocDataBaseMvtoNovoODBC)) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' Clears the key and values after a successful write, so each further update needs the
        ' fields set again; a zero account would now fail validation.
        c_int_cdUnidadeGestora = Nothing
        c_lng_cdContaContabil = Nothing
        c_int_dtMesMovimento = Nothing
        c_cur_vlDebito = 0
        c_cur_vlCredito = 0
        c_cur_vlSaldo = 0
        c_bol_ExisteRegistro = False

        funAtualizaRegistro_SaldoContaContabil = True

        Exit Function

Trata_Erro:
        ' Error path: rollback, a message listing key and values, then False.
        c_var_Erro = Err.Number

        On Error Resume Next

        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        supSMsgBox("O seguinte erro aconteceu na Function: funAtualizaRegistro_SaldoContaContabil" & vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & vbCrLf & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & "cdContaContabil = " & c_lng_cdContaContabil & vbCrLf & "dtMesMovimento = " & c_int_dtMesMovimento & vbCrLf & "vlDebito = " & c_cur_vlDebito & vbCrLf & "vlCredito = " & c_cur_vlCredito & vbCrLf & vbCrLf & supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        Exit Function

    End Function
    ''' <summary>
    ''' Sets c_bol_ExisteRegistro by asking whether any row exists for the current key; it returns
    ''' False only on a zero account or an error.
    ''' </summary>
    Private Function funLeRegistroInterno_SaldoContaContabil(Optional ByVal parlocDataBaseMvtoNovo As DAODatabase = Nothing, Optional ByVal parlocDataBaseMvtoNovoODBC As DAODatabase = Nothing) As Boolean

        On Error GoTo Trata_Erro

        If c_lng_cdContaContabil = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdContaContabil é obrigatório (funLeRegistroInterno_SaldoContaContabil)!", vbCritical)
            Exit Function
        End If

        ' SELECT TOP 1 1 only tests presence; no values are read.
        locSQL = "SELECT TOP 1 1 "
        locSQL &= " FROM SaldoContaContabil"
        locSQL &= " WHERE "
        locSQL &= " cdUnidadeGestora = " & c_int_cdUnidadeGestora & " AND "
        locSQL &= " cdContaContabil = " & c_lng_cdContaContabil & " AND "
        locSQL &= " dtMesMovimento = " & c_int_dtMesMovimento

        ' Uses the supplied ODBC database when given, so the test runs against the same database
        ' the update will write to.
        c_bol_ExisteRegistro = supExisteSQL(locSQL, 512, If(parlocDataBaseMvtoNovoODBC Is Nothing, glbDatabaseMvtoODBC, parlocDataBaseMvtoNovoODBC))

        funLeRegistroInterno_SaldoContaContabil = True

        Exit Function

Trata_Erro:
        c_var_Erro = Err.Number

        On Error Resume Next

        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistroInterno_SaldoContaContabil" & vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & vbCrLf & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & "cdContaContabil = " & c_lng_cdContaContabil & vbCrLf & "dtMesMovimento = " & c_int_dtMesMovimento & vbCrLf & vbCrLf & supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        On Error Resume Next

        Exit Function
    End Function

End Class
