' Builds and runs three bank-balance report queries and turns each result row into a
' RelatoriodeSaldosBancariosDTO. The constructor sets two flags once, and every later call reads
' them to decide joins, ordering and which DTO fields get filled. Each public function follows the
' same path. It derives its date window from day, month and year, where day 99 means the whole
' month. It then appends SELECT, join, filter and ORDER BY fragments conditionally and loads the
' text through clsContainer.LoadFromSQL. Finally it walks the rows, skipping those its flags
' exclude. Filter values and unit lists are concatenated directly into the SQL text, so callers
' must pass them already shaped as SQL fragments.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Public Class RelatoriodeSaldosBancariosDAO

    ''' <summary>
    ''' True for GND and MOD, false for NENHUM. When true and the caller groups by fonte de recurso,
    ''' aplicação code and name are copied into the DTO and added to ORDER BY.
    ''' </summary>
    Private glfUsaCodigoAplicacao As Boolean
    ''' <summary>
    ''' When true, the Normal query groups movements by their own cdFonteRecurso and joins the fonte
    ''' by that value. Both queries otherwise join the fonte through the account's cdFonteRecurso.
    ''' </summary>
    Private glfUtilizaMultiplasFontes As Boolean

    Sub New(ByVal paridUtilizaAplicacao As enuidAplicacao, ByVal parUtilizaMultiplasFontes As Boolean)
        ' There is no Case Else, so any other enuidAplicacao value leaves glfUsaCodigoAplicacao at
        ' its default False.
        Select Case paridUtilizaAplicacao
            Case enuidAplicacao.GND
                glfUsaCodigoAplicacao = True
            Case enuidAplicacao.MOD
                glfUsaCodigoAplicacao = True
            Case enuidAplicacao.NENHUM
                glfUsaCodigoAplicacao = False
        End Select

        glfUtilizaMultiplasFontes = parUtilizaMultiplasFontes

    End Sub

    ''' <summary>
    ''' Returns running balances per account per day. The inner subquery T pairs each day from
    ''' FC_DiasCorridos with every account in group 13 or parinGruposBancos. It sums that account's
    ''' signed movements up to each day. The outer query then attaches the account description,
    ''' fonte, aplicação and conta corrente. With day 99 this yields one row per account for each
    ''' day of the window; with a specific day it yields one row per account.
    ''' </summary>
    Public Function ObterSaldosBancariosNormal(parConsolidado As Boolean,
    parinGrupoUnidadeGestora As String,
    parnrDia As Short,
    parnrMes As Short,
    parAno As Short,
    parDtMovimento As Date,
    parContaSemSaldo As Boolean,
    parAgrupaporFontedeRecurso As Boolean,
    parFiltroFontedeRecurso As String,
    parFiltroCodigoAplicacao As String,
    parinGruposBancos As String,
    parUtilizaGrupoFonte As Boolean,
    parUtilizaGrupoCodigoAplicacao As Boolean) As List(Of RelatoriodeSaldosBancariosDTO)

        Dim rcsContasContabeis As New clsContainer
        Dim rvstSQL As AutoStringBuilder
        Dim rvdtDataInicio As Date
        Dim rvdtDataFim As Date
        Dim rvdtDataArray As Date
        Dim rvlista As New System.Collections.Generic.List(Of RelatoriodeSaldosBancariosDTO)

        ' Day 99 selects month mode. The window starts on the 1st, and the end is parDtMovimento
        ' when its month equals parnrMes, otherwise the month's last day. Only month numbers are
        ' compared, not years. The strings are built day-first and converted to Date implicitly,
        ' so they rely on a culture that reads day/month/year.
        If parnrDia = 99 Then
            rvdtDataInicio = "01/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
            If parnrMes = Month(parDtMovimento) Then
                rvdtDataFim = parDtMovimento
            Else
                rvdtDataFim = fugRetornaUltimoDiaMes(rvdtDataInicio)
            End If
            ' rvdtDataArray is the first day of the FC_DiasCorridos series. In month mode it is
            ' the 1st, so every day up to rvdtDataFim gets a row. For a specific day it equals
            ' rvdtDataFim, so the series has that single day, e.g. day 15 of month 3 gives one
            ' day, the 15th.
            rvdtDataArray = "01/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
        Else
            rvdtDataInicio = "01/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
            rvdtDataFim = Format6(parnrDia, "00", 0, 0) & "/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
            rvdtDataArray = rvdtDataFim
        End If

        ' cdFonteRecurso and dsFonteRecurso come from the joined fonte only when the account also
        ' belongs to grupo assunto 6. The COALESCE to -1 turns "no such row" into a failed test.
        ' Other accounts get -1 and the label 'SEM FONTE DE RECURSOS', and the loop later stores
        ' that -1 in the DTO.
        rvstSQL = "SELECT ContaContabil.cdContaContabil, " &
            "T.data, "
        rvstSQL += " dsConta as dsContaContabil, " &
            "cdGrupoAssunto, ContaContabil.cdUGVinculada, "
        rvstSQL += " ContaContabil.cdUnidadeGestora, ContaContabil.cdUGCriacao, " &
            "dsGrupoAssunto, "
        rvstSQL += " CASE WHEN COALESCE((SELECT cdGrupoAssunto "
        rvstSQL += "           FROM DATAVIEW_GRUPO_ASSUNTO DGA "
        rvstSQL += "           WHERE DGA.cdContaContabil = ContaContabil.cdContaContabil And DGA.cdGrupoAssunto = 6), -1)  > -1 THEN fr.cdFonteRecurso "
        rvstSQL += "      ELSE -1 "
        rvstSQL += " END cdFonteRecurso, "
        rvstSQL += " CASE WHEN COALESCE((SELECT cdGrupoAssunto "
        rvstSQL += "           FROM DATAVIEW_GRUPO_ASSUNTO DGA "
        rvstSQL += "           WHERE DGA.cdContaContabil = ContaContabil.cdContaContabil And DGA.cdGrupoAssunto = 6), -1)  > -1 THEN fr.dsFonteRecurso "
        rvstSQL += "      ELSE 'SEM FONTE DE RECURSOS' "
        rvstSQL += " END dsFonteRecurso "

        rvstSQL += "  ,CA.cdAplicacao "
        rvstSQL += "  ,CA.nmAplicacao "

        rvstSQL += "  ,CC.cdBanco "
        rvstSQL += "  ,CC.cdContaCorrente "
        rvstSQL += "  ,CC.dgContaCorrente "
        rvstSQL += "  ,CC.cdContaCorrente "
        rvstSQL += "  ,CC.dgContaCorrente "
        ' With parContaSemSaldo the subquery is LEFT JOINed, so accounts with no T row return NULL
        ' sums. COALESCE turns them into 0 for the zero checks and the DTO.
        rvstSQL += "  ,COALESCE(vlSaldoAnterior, 0) vlSaldoAnterior "
        rvstSQL += "  ,COALESCE(vlSaldoAtual, 0) vlSaldoAtual "

        ' These two columns exist only under this exact pair of conditions, and the reading loop
        ' checks the same pair before accessing them. Change both places together or the field
        ' lookup will miss.
        If parFiltroFontedeRecurso <> "" Then
            If parUtilizaGrupoFonte Then
                rvstSQL += "  ,QGFR_FR.cdGrupoFonteRecurso cdGrupoFonteRecurso"
                rvstSQL += "  ,QGFR.dsGrupoFonteRecurso dsGrupoFonteRecurso"
            End If
        End If

        rvstSQL += " FROM DATAVIEW_CONTA_CONTABIL ContaContabil "
        rvstSQL += " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA On GA.cdContaContabil = ContaContabil.cdContaContabil "


        ' LEFT JOIN keeps accounts that have no movement rows in T, and for them T.data is NULL.
        ' INNER JOIN drops them before any zero check runs.
        rvstSQL += If(parContaSemSaldo = True, " LEFT JOIN ", " INNER JOIN ")
        rvstSQL += " (Select cc.cdContaContabil, "
        If glfUtilizaMultiplasFontes Then
            rvstSQL += "     mv.cdFonteRecurso, "
        End If
        rvstSQL += "         dc.data, "
        ' Only types 460 to 465 count, and 461, 462 and 465 are negated by the second IIF.
        ' Anterior takes movements strictly before the series day; atual includes the day itself.
        ' For example, a 460 of 100 on an earlier day plus a 461 of 30 on the day give anterior
        ' 100 and atual 70. Types 500 to 504 are joined but add 0 here.
        rvstSQL +=
            "         SUM(IIF(dtMovimento  < dc.Data And mv.cdTipoMovimento In (460,461,462,463,464,465), vlMovimento, 0) * IIF(cdTipoMovimento In (461,462,465), -1, 1)) vlSaldoAnterior, "
        rvstSQL +=
            "         SUM(IIF(dtMovimento <= dc.Data And mv.cdTipoMovimento In (460,461,462,463,464,465), vlMovimento, 0) * IIF(cdTipoMovimento In (461,462,465), -1, 1)) vlSaldoAtual "


        ' The comma makes a cross join, so every account meets every series day. The join
        ' condition only caps movements at rvdtDataFim; the per-day cutoff lives inside the SUMs
        ' above.
        rvstSQL += "    FROM " & glbPrefixoPPA & "PPA.dbo.FC_DiasCorridos(" & funSQLAjustaData(rvdtDataArray) & "," & funSQLAjustaData(rvdtDataFim) & ") dc, "
        rvstSQL += "         DATAVIEW_CONTA_CONTABIL cc "
        rvstSQL += "         INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA  On GA.cdContaContabil = cc.cdContaContabil "
        ' Group 13 is always added before the caller's groups. parinGruposBancos follows a comma
        ' directly, so it must be a non-empty comma-separated list of codes.
        rvstSQL += "                                              And GA.cdGrupoAssunto In ( " & 13 & "," & parinGruposBancos & " ) "

        ' For UF "PR" from exercício 2020 on, movements are read from MovimentoCC_TCE restricted
        ' to cdContaCorrenteTCE 97. The trailing And joins that restriction to the type condition
        ' appended next.
        If glbUFPrefeitura = "PR" AndAlso glbExercicio >= 2020 Then
            rvstSQL += "         LEFT JOIN MovimentoCC_TCE mv On mv.cdContaCorrenteTCE = 97 And  "
        Else
            rvstSQL += "         LEFT JOIN Movimento mv On "
        End If

        rvstSQL += " mv.cdTipoMovimento In (460,461,462,463,464,465,500,501,502,503,504)  "
        rvstSQL += "                                And mv.cdContaContabil = cc.cdContaContabil "
        rvstSQL += "                                And mv.dtMovimento <= " & funSQLAjustaData(rvdtDataFim)
        ' parinGrupoUnidadeGestora follows IN directly, so it must already include its
        ' parentheses, e.g. "(1,2)". Consolidated runs skip the unit restriction on movements
        ' entirely.
        If Not parConsolidado Then
            rvstSQL += "  And mv.cdUnidadeGestora In " & parinGrupoUnidadeGestora
        End If
        ' Adding mv.cdFonteRecurso splits T into one row per account, fonte and day. That is why
        ' the fonte join below switches to T.cdFonteRecurso when the flag is on.
        rvstSQL += "   GROUP BY cc.cdContaContabil, "
        If glfUtilizaMultiplasFontes Then
            rvstSQL += " mv.cdFonteRecurso, "
        End If
        rvstSQL += " dc.data) T On T.cdContaContabil = ContaContabil.cdContaContabil "

        If glfUtilizaMultiplasFontes Then
            rvstSQL += "  LEFT JOIN QueryFonteRecurso FR On FR.cdFonteRecurso = T.cdFonteRecurso "
        Else
            rvstSQL += "  LEFT JOIN QueryFonteRecurso FR On FR.cdFonteRecurso = ContaContabil.cdFonteRecurso "
        End If

        ' The grupo-de-fonte join uses the account's own fonte, even when multiple fontes are
        ' active and FR comes from the movement's fonte.
        If parFiltroFontedeRecurso <> "" Then
            If parUtilizaGrupoFonte Then
                rvstSQL += "  LEFT JOIN QueryGrupoFonteRecurso_FonteRecurso QGFR_FR On QGFR_FR.cdFonteRecurso = ContaContabil.cdFonteRecurso "
                rvstSQL += " LEFT JOIN QueryGrupoFonteRecurso QGFR On QGFR.cdGrupoFonteRecurso = QGFR_FR.cdGrupoFonteRecurso "
            End If
        End If
        rvstSQL += "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA On CA.idCodigoAplicacao = ContaContabil.cdAplicacao "
        rvstSQL += "  LEFT JOIN " & glbPrefixoSql & "CPC.dbo.ContaCorrente CC On CC.cdContaContabil = ContaContabil.cdContaContabil  "

        ' The outer GA join is unrestricted, so the group filter is repeated here. Without it,
        ' accounts in other groups would appear with NULL balances under LEFT JOIN.
        rvstSQL += " WHERE GA.cdGrupoAssunto In ( " & 13 & "," & parinGruposBancos & " ) "

        ' Non-consolidated runs keep accounts linked to a listed unit. They also keep accounts
        ' with cdUGVinculada 9999 whose cdUnidadeGestora equals Val(glbCdUgCriacao).
        If Not parConsolidado Then
            rvstSQL += " And (ContaContabil.cdUGVinculada In " & parinGrupoUnidadeGestora
            rvstSQL += "  Or (ContaContabil.cdUGVinculada = 9999 "
            rvstSQL += " And ContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & ")) "
        End If

        rvstSQL += " And idTipoConta = 'A' "

        ' For a specific day, zero rows are removed in SQL. In month mode every day is returned
        ' and the loop removes zero days individually. The same loop check also repeats the SQL
        ' test for single days.
        If parContaSemSaldo = False AndAlso parnrDia <> 99 Then
            rvstSQL += " AND (COALESCE(vlSaldoAnterior, 0) <> 0 OR COALESCE(vlSaldoAtual, 0) <> 0) "
        End If

        ' In grupo mode a row must pass two tests: the account's fonte must belong to the group,
        ' and the FR fonte must be one of the group's members. Otherwise FR.cdFonteRecurso must
        ' equal the filter. The filter text is inserted unquoted, so it must be a numeric literal.
        If parFiltroFontedeRecurso <> "" Then
            If parUtilizaGrupoFonte Then
                rvstSQL += $" AND QGFR_FR.cdGrupoFonteRecurso =  {parFiltroFontedeRecurso} "


                rvstSQL += " AND FR.cdFonteRecurso IN (SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso "
                rvstSQL += "                                  FROM QueryGrupoFonteRecurso_FonteRecurso "
                rvstSQL += "                                 WHERE cdGrupoFonteRecurso = " & parFiltroFontedeRecurso & ") "
            Else
                rvstSQL += " AND FR.cdFonteRecurso = " & parFiltroFontedeRecurso & " "
            End If
        End If

        ' Grupo mode expands the grupo in three steps. It takes the member ids, then their
        ' cdAplicacao values, then every idCodigoAplicacao sharing any of those cdAplicacao
        ' values. A grupo therefore also matches ids it does not list directly.
        If parFiltroCodigoAplicacao <> "" Then
            If parUtilizaGrupoCodigoAplicacao Then
                rvstSQL += " AND CA.idCodigoAplicacao IN ("
                rvstSQL += "                                   SELECT CA2.idCodigoAplicacao "
                rvstSQL += $"                                     FROM {glbPrefixoPPA}PPA.dbo.PPACodigoAplicacao CA2 "
                rvstSQL += "                                    WHERE CA2.cdAplicacao in ( "
                rvstSQL += $"                                                          SELECT CA3.cdAplicacao from {glbPrefixoPPA}PPA.dbo.PPACodigoAplicacao CA3 "
                rvstSQL += "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                rvstSQL += "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao  "
                rvstSQL += "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao  "
                rvstSQL += $"                                                                                              WHERE cdGrupoCodigoAplicacao = {parFiltroCodigoAplicacao}  "
                rvstSQL += "                                                                                            )"
                rvstSQL += "                                                             )  "
                rvstSQL += "                             ) "
            Else
                rvstSQL += " AND CA.cdAplicacao = " & parFiltroCodigoAplicacao & " "
            End If
        End If


        ' Every later ORDER BY piece after the first key starts with a comma. The first key is
        ' either the grupo-fonte columns, cdFonteRecurso, or cdGrupoAssunto, and it must not start
        ' with one.
        rvstSQL += "  ORDER BY T.data , "

        If parFiltroFontedeRecurso <> "" Then
            If parUtilizaGrupoFonte Then
                rvstSQL += "  cdGrupoFonteRecurso,  "
                rvstSQL += "  dsGrupoFonteRecurso,  "
            End If
        End If

        If parAgrupaporFontedeRecurso = True Then
            rvstSQL += "  cdFonteRecurso  "
            rvstSQL += " ,fr.dsFonteRecurso  "
        Else
            rvstSQL += " cdGrupoAssunto  "
        End If

        ' Aplicação columns join the sort only when both the constructor flag and fonte grouping
        ' are on. That matches the condition under which the loop copies them.
        If glfUsaCodigoAplicacao = True Then
            If parAgrupaporFontedeRecurso = True Then
                rvstSQL += " ,CA.cdAplicacao  "
                rvstSQL += " ,CA.nmAplicacao  "
            End If
        End If

        rvstSQL += " ,ContaContabil.cdContaContabil "

        ' Without fonte grouping, the fonte is the last tie-breaker after the account. This keeps
        ' the multiple-fontes rows of one account and day adjacent.
        If Not parAgrupaporFontedeRecurso Then
            rvstSQL += "    ,fr.cdFonteRecurso  "
        End If

        ' A failed load returns the empty list, so callers cannot tell a failure from "no
        ' accounts".
        If Not rcsContasContabeis.LoadFromSQL(rvstSQL, glbDatabaseMvtoODBC, 0, False) Then Return rvlista

        Do Until rcsContasContabeis.EOF = True
            ' When empty-balance accounts are excluded, a row whose anterior and atual are both 0
            ' is skipped. In month mode this removes individual zero days while keeping the
            ' account's other days.
            If parContaSemSaldo = False AndAlso rcsContasContabeis.Fields("vlSaldoAnterior").AsCurrency = 0 AndAlso rcsContasContabeis.Fields("vlSaldoAtual").AsCurrency = 0 Then
                rcsContasContabeis.MoveNext()
            Else
                Dim rvSaldosBancarios As New RelatoriodeSaldosBancariosDTO

                With rcsContasContabeis
                    rvSaldosBancarios.Data = .Fields("Data").AsDate

                    ' Without fonte grouping these keys stay 0 and "0". Every row then falls into
                    ' one grouping bucket for consumers that group on them.
                    rvSaldosBancarios.cdFonteRecAgrupamento = 0
                    rvSaldosBancarios.cdAplicacao = "0"

                    If parAgrupaporFontedeRecurso Then
                        rvSaldosBancarios.cdFonteRecAgrupamento = .Fields("cdFonteRecurso").AsInteger
                        If glfUsaCodigoAplicacao Then
                            rvSaldosBancarios.cdAplicacao = .Fields("cdAplicacao").AsString
                            rvSaldosBancarios.nmAplicacao = .Fields("nmAplicacao").AsString
                        End If
                    End If

                    rvSaldosBancarios.cdFonteRecurso = .Fields("cdFonteRecurso").AsInteger
                    rvSaldosBancarios.dsFonteRecurso = .Fields("dsFonteRecurso").AsString
                    If parFiltroFontedeRecurso <> "" Then
                        If parUtilizaGrupoFonte Then
                            rvSaldosBancarios.cdGrupoFonteRecurso = .Fields("cdGrupoFonteRecurso").AsInteger
                            rvSaldosBancarios.dsGrupoFonteRecurso = .Fields("dsGrupoFonteRecurso").AsString
                        End If
                    End If
                    rvSaldosBancarios.cdGrupoAssunto = .Fields("cdGrupoAssunto").AsInteger
                    rvSaldosBancarios.dsGrupoAssunto = .Fields("dsGrupoAssunto").AsString
                    rvSaldosBancarios.cdContacontabil = .Fields("cdContaContabil").AsInteger
                    rvSaldosBancarios.dsContaContabil = .Fields("dsContaContabil").AsString
                    rvSaldosBancarios.cdContaCorrente = .Fields("cdContaCorrente").AsString
                    rvSaldosBancarios.cdBanco = .Fields("cdBanco").AsInteger
                    rvSaldosBancarios.dgContaCorrente = .Fields("dgContaCorrente").AsString
                    rvSaldosBancarios.vlSaldoAnterior = .Fields("vlSaldoAnterior").AsCurrency
                    rvSaldosBancarios.vlSaldoAtual = .Fields("vlSaldoAtual").AsCurrency

                    ' Group 13 is always part of the query, and its rows are flagged with
                    ' inGrupoCaixa. Rows from the caller's groups keep the DTO default.
                    If .Fields("cdGrupoAssunto").AsShort = 13 Then
                        rvSaldosBancarios.inGrupoCaixa = True
                    End If
                End With

                rvlista.Add(rvSaldosBancarios)
                rcsContasContabeis.MoveNext()
            End If

        Loop
        Return rvlista
    End Function

    ''' <summary>
    ''' Compares, for one date, the accounting balance from DATAVIEW_SALDO_CONTA_CONTABIL with the
    ''' sum of that day's movements of types 500 and 505. It returns both values and their
    ''' difference per account. Unlike the Normal report, there is no day series: every row carries
    ''' the same computed date.
    ''' </summary>
    Public Function ObterSaldosBancariosExtrato(parConsolidado As Boolean,
    parinGrupoUnidadeGestora As String,
    parnrDia As Short,
    parnrMes As Short,
    parAno As Short,
    parDtMovimento As Date,
    parContaSemSaldo As Boolean,
    parAgrupaporFontedeRecurso As Boolean,
    parFiltroFontedeRecurso As String,
    parFiltroCodigoAplicacao As String,
    parinGruposBancos As String,
    parUtilizaGrupoFonte As Boolean,
    parUtilizaGrupoCodigoAplicacao As Boolean) As List(Of RelatoriodeSaldosBancariosDTO)

        Dim rvdtDataInicio As Date
        Dim rcsContasContabeis As New clsContainer
        Dim rvstSQL As AutoStringBuilder
        Dim rvdtData As Date
        Dim rvlista As New System.Collections.Generic.List(Of RelatoriodeSaldosBancariosDTO)

        ' Day 99 uses parDtMovimento when its month equals parnrMes, otherwise the month's last
        ' day. A specific day builds that date directly. rvdtDataInicio is only needed to find the
        ' month end.
        If parnrDia = 99 Then
            If parnrMes = Month(parDtMovimento) Then
                rvdtData = parDtMovimento
            Else
                rvdtDataInicio = "01/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
                rvdtData = fugRetornaUltimoDiaMes(rvdtDataInicio)
            End If
        Else
            rvdtData = Format6(parnrDia, "00", 0, 0) & "/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
        End If

        rvstSQL = " SELECT QueryContaContabil.cdContaContabil "
        rvstSQL += " ,dsContaContabil "
        rvstSQL += " ,cdGrupoAssunto, dsGrupoAssunto "
        rvstSQL += " ,QueryContaContabil.cdUGVinculada "
        rvstSQL += " ,QueryContaContabil.cdUnidadeGestora "
        rvstSQL += " ,QueryContaContabil.cdUGCriacao "
        rvstSQL += " ,CC.cdBanco "
        rvstSQL += " ,CC.cdContaCorrente "
        rvstSQL += " ,CC.dgContaCorrente "

        ' Fonte and aplicação columns are selected only when grouping by fonte, and the GROUP BY
        ' further down adds the matching fr and CA columns under the same flag.
        If parAgrupaporFontedeRecurso Then
            rvstSQL += " ,CASE WHEN COALESCE((SELECT cdGrupoAssunto "
            rvstSQL += "           FROM DATAVIEW_GRUPO_ASSUNTO DGA "
            rvstSQL += "           WHERE DGA.cdContaContabil = QueryContaContabil.cdContaContabil And DGA.cdGrupoAssunto = 6), -1)  > -1 THEN fr.cdFonteRecurso "
            rvstSQL += "      ELSE -1 "
            rvstSQL += " END cdFonteRecurso "

            rvstSQL += " ,CASE WHEN COALESCE((SELECT cdGrupoAssunto "
            rvstSQL += "           FROM DATAVIEW_GRUPO_ASSUNTO DGA "
            rvstSQL += "           WHERE DGA.cdContaContabil = QueryContaContabil.cdContaContabil And DGA.cdGrupoAssunto = 6), -1)  > -1 THEN fr.dsFonteRecurso "
            rvstSQL += "      ELSE 'SEM FONTE DE RECURSOS' "
            rvstSQL += " END dsFonteRecurso "

            rvstSQL += " ,CA.cdAplicacao  "
            rvstSQL += " ,CA.nmAplicacao  "

        End If
        ' The union subquery gives each account up to two kinds of rows, balance rows and
        ' statement rows, and these SUMs merge them. For example, balance 1000 and statement 950
        ' give Saldo 1000 and SaldoExtrato 950.
        rvstSQL += " ,SUM(COALESCE(scc.Saldo, 0)) Saldo "
        rvstSQL += " ,SUM(COALESCE(scc.vlMovimento, 0)) SaldoExtrato "

        If parFiltroFontedeRecurso <> "" Then
            If parUtilizaGrupoFonte Then
                rvstSQL += "  ,QGFR_FR.cdGrupoFonteRecurso cdGrupoFonteRecurso"
                rvstSQL += "  ,QGFR.dsGrupoFonteRecurso dsGrupoFonteRecurso"
            End If
        End If

        rvstSQL += " FROM QueryContaContabil "
        rvstSQL += If(parContaSemSaldo = True, " LEFT JOIN ", " INNER JOIN ")
        ' The first branch sums vlSaldoMenosEstorno over every month up to parnrMes and sets
        ' vlMovimento to 0. The comparison is on the month number only, with no year term in this
        ' branch.
        rvstSQL += " (SELECT scc.cdContaContabil, "
        rvstSQL += "         CC.cdFonteRecurso, "
        rvstSQL += "         0 as vlMovimento, "
        rvstSQL += "         SUM(vlSaldoMenosEstorno) as Saldo "
        rvstSQL += "  FROM   DATAVIEW_SALDO_CONTA_CONTABIL scc"
        rvstSQL += "         INNER JOIN DATAVIEW_CONTA_CONTABIL CC ON CC.cdContaContabil = scc.cdContaContabil "
        rvstSQL += "         INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA  ON GA.cdContaContabil = scc.cdContaContabil "
        rvstSQL += "                                              AND GA.cdGrupoAssunto In ( " & 13 & "," & parinGruposBancos & " ) "
        rvstSQL += "  WHERE  scc.dtMesMovimento <= " & parnrMes
        If Not parConsolidado Then
            rvstSQL += "    AND scc.cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If
        rvstSQL += "  GROUP BY scc.cdContaContabil, CC.cdFonteRecurso "

        ' UNION ALL keeps duplicate rows. An account whose balance and statement rows look
        ' identical still contributes both to the outer SUMs.
        rvstSQL += "  UNION ALL "

        ' The second branch takes only movements of types 500 and 505 dated exactly rvdtData, with
        ' Saldo 0. Unlike the Normal query, it always reads Movimento regardless of UF or
        ' exercício.
        rvstSQL += "  SELECT mv.cdContaContabil, "
        rvstSQL += "         CC.cdFonteRecurso, "
        rvstSQL += "         SUM(mv.vlMovimento) as vlMovimento, "
        rvstSQL += "         0 as Saldo "
        rvstSQL += "  FROM   Movimento mv "
        rvstSQL += "         INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA  ON GA.cdContaContabil = mv.cdContaContabil "
        rvstSQL += "                                              AND GA.cdGrupoAssunto In ( " & 13 & "," & parinGruposBancos & " ) "
        rvstSQL += "         INNER JOIN DATAVIEW_CONTA_CONTABIL CC ON CC.cdContaContabil = mv.cdContaContabil "
        rvstSQL += "  WHERE  mv.dtMovimento = " & funSQLAjustaData(rvdtData)
        If Not parConsolidado Then
            rvstSQL += "  And mv.cdUnidadeGestora In " & parinGrupoUnidadeGestora
        End If
        rvstSQL += "      And mv.cdTipoMovimento IN (500,505) "
        rvstSQL += "  GROUP BY mv.cdContaContabil, CC.cdFonteRecurso "
        rvstSQL += " ) scc ON scc.cdContaContabil = QueryContaContabil.cdContaContabil "
        rvstSQL += " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA On GA.cdContaContabil = QueryContaContabil.cdContaContabil "
        If glfUtilizaMultiplasFontes Then
            rvstSQL += "  LEFT JOIN QueryFonteRecurso FR On FR.cdFonteRecurso = scc.cdFonteRecurso "
        Else
            rvstSQL += "  LEFT JOIN QueryFonteRecurso FR On FR.cdFonteRecurso = QueryContaContabil.cdFonteRecurso "
        End If


        If parFiltroFontedeRecurso <> "" Then
            If parUtilizaGrupoFonte Then
                rvstSQL += "  LEFT JOIN QueryGrupoFonteRecurso_FonteRecurso QGFR_FR On QGFR_FR.cdFonteRecurso = QueryContaContabil.cdFonteRecurso "
                rvstSQL += " LEFT JOIN QueryGrupoFonteRecurso QGFR On QGFR.cdGrupoFonteRecurso = QGFR_FR.cdGrupoFonteRecurso "
            End If
        End If

        rvstSQL += " LEFT JOIN " & glbPrefixoSql & "CPC.dbo.ContaCorrente CC On CC.cdContaContabil = QueryContaContabil.cdContaContabil "
        rvstSQL += " LEFT JOIN DATAVIEW_CONTA_CONTABIL Conta On Conta.cdContaContabil = QueryContaContabil.cdContaContabil "
        rvstSQL += " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA On CA.idCodigoAplicacao = Conta.cdAplicacao "

        ' The outer filter uses only parinGruposBancos, without the implicit 13 the subqueries
        ' add. Group-13 accounts therefore appear here only when the caller's list contains 13.
        rvstSQL += "WHERE GA.cdGrupoAssunto In (" & parinGruposBancos & ") "
        rvstSQL += "  AND idContaContabil = 'A' "

        If Not parConsolidado Then
            rvstSQL += " AND (QueryContaContabil.cdUGVinculada IN " & parinGrupoUnidadeGestora
            rvstSQL += "  OR (QueryContaContabil.cdUGVinculada = 9999 "
            rvstSQL += " AND QueryContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & ")) "
        End If

        If parFiltroFontedeRecurso <> "" Then
            If parUtilizaGrupoFonte Then
                rvstSQL += $" AND QGFR_FR.cdGrupoFonteRecurso =  {parFiltroFontedeRecurso} "

                rvstSQL += " AND FR.cdFonteRecurso IN (SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso "
                rvstSQL += "                                  FROM QueryGrupoFonteRecurso_FonteRecurso "
                rvstSQL += "                                 WHERE cdGrupoFonteRecurso = " & parFiltroFontedeRecurso & ") "
            Else
                rvstSQL += " AND FR.cdFonteRecurso = " & parFiltroFontedeRecurso & " "
            End If
        End If
        If parFiltroCodigoAplicacao <> "" Then
            If parUtilizaGrupoCodigoAplicacao Then
                rvstSQL += " AND CA.idCodigoAplicacao IN ("
                rvstSQL += "                                   SELECT CA2.idCodigoAplicacao "
                rvstSQL += "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA2 "
                rvstSQL += "                                    WHERE CA2.cdAplicacao in ( "
                rvstSQL += "                                                          SELECT CA3.cdAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA3 "
                rvstSQL += "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                rvstSQL += "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao "
                rvstSQL += "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao "
                rvstSQL += "                                                                                              WHERE cdGrupoCodigoAplicacao = " & parFiltroCodigoAplicacao & "  "
                rvstSQL += "                                                                                            )"
                rvstSQL += "                                                             )  "
                rvstSQL += "                             ) "
            Else
                rvstSQL += " AND CA.cdAplicacao = " & parFiltroCodigoAplicacao & " "
            End If
        End If


        ' The GROUP BY must list every non-aggregated selected column. Any column added to the
        ' select list under a flag needs a matching entry here under the same flag.
        rvstSQL += " GROUP BY QueryContaContabil.cdContaContabil "
        rvstSQL += "         ,dsContaContabil "
        rvstSQL += "         ,cdGrupoAssunto, dsGrupoAssunto "
        rvstSQL += "         ,QueryContaContabil.cdUGVinculada "
        rvstSQL += "         ,QueryContaContabil.cdUnidadeGestora "
        rvstSQL += "         ,QueryContaContabil.cdUGCriacao "
        rvstSQL += "         ,CC.cdBanco "
        rvstSQL += "         ,CC.cdContaCorrente "
        rvstSQL += "         ,CC.dgContaCorrente "

        If parAgrupaporFontedeRecurso Then
            If parFiltroFontedeRecurso <> "" Then
                If parUtilizaGrupoFonte Then
                    rvstSQL += "  ,QGFR_FR.cdGrupoFonteRecurso"
                    rvstSQL += "  ,QGFR.dsGrupoFonteRecurso"
                End If
            End If
            rvstSQL += " ,fr.cdFonteRecurso "
            rvstSQL += " ,fr.dsFonteRecurso "
            rvstSQL += " ,CA.cdAplicacao "
            rvstSQL += " ,CA.nmAplicacao "
        End If

        ' HAVING drops accounts whose accounting Saldo is zero even if their statement movement is
        ' not. The loop check below can only remove more rows, never restore these.
        If parContaSemSaldo = False Then
            rvstSQL += " HAVING SUM(COALESCE(scc.Saldo, 0)) <> 0 "
        End If

        rvstSQL += " ORDER BY "

        If parAgrupaporFontedeRecurso Then
            rvstSQL += " fr.cdFonteRecurso "
            rvstSQL += " ,fr.dsFonteRecurso "
        Else
            rvstSQL += " cdGrupoAssunto "
        End If

        If glfUsaCodigoAplicacao = True And parAgrupaporFontedeRecurso Then
            rvstSQL += " ,CA.cdAplicacao "
            rvstSQL += " ,CA.nmAplicacao "
        End If

        rvstSQL += " ,QueryContaContabil.cdContaContabil "

        If Not rcsContasContabeis.LoadFromSQL(rvstSQL, glbDatabaseMvtoODBC, 0, False) Then Return rvlista

        Do Until rcsContasContabeis.EOF = True
            ' Plain And evaluates all three operands. The row is skipped only when empty accounts
            ' are excluded and both values are 0.
            If parContaSemSaldo = False And rcsContasContabeis.Fields("SaldoExtrato").AsCurrency = 0 And rcsContasContabeis.Fields("Saldo").AsCurrency = 0 Then
                rcsContasContabeis.MoveNext()
            Else
                Dim rvSaldosBancarios As New RelatoriodeSaldosBancariosDTO

                With rcsContasContabeis
                    ' The date comes from the computed rvdtData, not from the query, which selects
                    ' no date column.
                    rvSaldosBancarios.Data = rvdtData

                    rvSaldosBancarios.cdFonteRecAgrupamento = 0
                    rvSaldosBancarios.cdAplicacao = "0"

                    If parAgrupaporFontedeRecurso Then
                        rvSaldosBancarios.cdFonteRecAgrupamento = .Fields("cdFonteRecurso").AsInteger
                        If glfUsaCodigoAplicacao Then
                            rvSaldosBancarios.cdAplicacao = .Fields("cdAplicacao").AsString
                            rvSaldosBancarios.nmAplicacao = .Fields("nmAplicacao").AsString
                        End If
                    End If

                    rvSaldosBancarios.cdFonteRecurso = .Fields("cdFonteRecurso").AsInteger
                    rvSaldosBancarios.dsFonteRecurso = .Fields("dsFonteRecurso").AsString
                    If parFiltroFontedeRecurso <> "" Then
                        If parUtilizaGrupoFonte Then
                            rvSaldosBancarios.cdGrupoFonteRecurso = .Fields("cdGrupoFonteRecurso").AsInteger
                            rvSaldosBancarios.dsGrupoFonteRecurso = .Fields("dsGrupoFonteRecurso").AsString
                        End If
                    End If
                    rvSaldosBancarios.cdGrupoAssunto = .Fields("cdGrupoAssunto").AsInteger
                    rvSaldosBancarios.dsGrupoAssunto = .Fields("dsGrupoAssunto").AsString
                    rvSaldosBancarios.cdContacontabil = .Fields("cdContaContabil").AsInteger
                    rvSaldosBancarios.dsContaContabil = .Fields("dsContaContabil").AsString
                    rvSaldosBancarios.cdBanco = .Fields("cdBanco").AsInteger
                    rvSaldosBancarios.cdContaCorrente = .Fields("cdContaCorrente").AsString
                    rvSaldosBancarios.dgContaCorrente = .Fields("dgContaCorrente").AsString
                    rvSaldosBancarios.vlSaldonoBanco = .Fields("SaldoExtrato").AsCurrency
                    rvSaldosBancarios.vlSaldoContabil = .Fields("Saldo").AsCurrency
                    ' The difference is bank minus books. With SaldoExtrato 950 and Saldo 1000 it
                    ' is -50, so a negative value means the books exceed the statement.
                    rvSaldosBancarios.vlDifBancoContabil = rvSaldosBancarios.vlSaldonoBanco - rvSaldosBancarios.vlSaldoContabil
                    If .Fields("cdGrupoAssunto").AsShort = 13 Then
                        rvSaldosBancarios.inGrupoCaixa = True
                    End If
                End With

                rvlista.Add(rvSaldosBancarios)
                rcsContasContabeis.MoveNext()
            End If

        Loop

        Return rvlista
    End Function

    ''' <summary>
    ''' For each account and each day of the window, derives the conciliated balance. It also splits
    ''' statement-related movements into conciliated, later-conciliated and non-conciliated buckets.
    ''' It then computes vlAConciliar and vlConciliado and filters rows by the include flags. The
    ''' window and day series are built exactly as in the Normal report.
    ''' </summary>
    Public Function ObterSaldosBancariosConciliados(parConsolidado As Boolean,
    parinGrupoUnidadeGestora As String,
    parnrDia As Short,
    parnrMes As Short,
    parAno As Short,
    parDtMovimento As Date,
    parContaSemSaldo As Boolean,
    parIncluirConciliados As Boolean,
    parIncluirNaoConciliados As Boolean,
    parIncluirSaldodoExtrato As Boolean,
    parListaSaldoAnterior As Boolean,
    parinGruposBancos As String) As List(Of RelatoriodeSaldosBancariosDTO)

        Dim rcsContasContabeis As New clsContainer
        Dim rvstSQL As AutoStringBuilder
        Dim rvdtDataInicio As Date
        Dim rvdtDataFim As Date
        Dim rvdtDataArray As Date
        Dim rvlista As New System.Collections.Generic.List(Of RelatoriodeSaldosBancariosDTO)

        If parnrDia = 99 Then
            rvdtDataInicio = "01/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
            If parnrMes = Month(parDtMovimento) Then
                rvdtDataFim = parDtMovimento
            Else
                rvdtDataFim = fugRetornaUltimoDiaMes(rvdtDataInicio)
            End If
            rvdtDataArray = "01/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
        Else
            rvdtDataInicio = "01/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
            rvdtDataFim = Format6(parnrDia, "00", 0, 0) & "/" & Format6(parnrMes, "00", 0, 0) & "/" & parAno
            rvdtDataArray = rvdtDataFim
        End If

        rvstSQL = "SELECT ContaContabil.cdContaContabil, " &
            "T.data, "
        rvstSQL += " dsConta as dsContaContabil, " &
            "cdGrupoAssunto, ContaContabil.cdUGVinculada, "
        rvstSQL += " ContaContabil.cdUnidadeGestora, ContaContabil.cdUGCriacao, " &
            "dsGrupoAssunto "

        rvstSQL += "  ,CC.cdBanco "
        rvstSQL += "  ,CC.cdContaCorrente "
        rvstSQL += "  ,CC.dgContaCorrente "

        ' TemMovto holds the nrSequencia of some movement up to the end date, or 0 when none
        ' exists. It is read only as a "has movement" test in the final filter.
        rvstSQL += "  ,COALESCE((SELECT TOP 1 movimento.nrSequencia "
        rvstSQL += "             FROM Movimento "
        rvstSQL += "             WHERE movimento.cdContaContabil = ContaContabil.cdContaContabil "
        rvstSQL += $"              AND dtMovimento <= {funSQLAjustaData(rvdtDataFim)}"
        If Not parConsolidado Then rvstSQL += "           AND movimento.cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        rvstSQL += "             ) ,0) As TemMovto   "

        rvstSQL += "  ,COALESCE(vlSaldoDebAnterior, 0) vlSaldoDebAnterior "
        rvstSQL += "  ,COALESCE(vlSaldoCredAnterior, 0) vlSaldoCredAnterior "
        rvstSQL += "  ,COALESCE(vlSaldoDebAtual, 0) vlSaldoDebAtual"
        rvstSQL += "  ,COALESCE(vlSaldoCredAtual, 0) vlSaldoCredAtual"
        rvstSQL += "  ,COALESCE(vlTotalDebData, 0) vlTotalDebData"
        rvstSQL += "  ,COALESCE(vlTotalCredData, 0) vlTotalCredData"
        rvstSQL += "  ,COALESCE(vlTotalDebDataAnt, 0) vlTotalDebDataAnt"
        rvstSQL += "  ,COALESCE(vlTotalCredDataAnt, 0) vlTotalCredDataAnt"
        rvstSQL += "  ,COALESCE(vlSaldoExtrato, 0) vlSaldoExtrato"
        rvstSQL += "  ,COALESCE(vl501504, 0) vl501504"
        rvstSQL += "  ,COALESCE(vl501504_DC, 0) vl501504_DC"
        rvstSQL += "  ,COALESCE(vl501504_NaoConciliado, 0) vl501504_NaoConciliado"
        rvstSQL += "  ,COALESCE(vl502503, 0) vl502503"
        rvstSQL += "  ,COALESCE(vl502503_DC, 0) vl502503_DC"
        rvstSQL += "  ,COALESCE(vl502503_NaoConciliado, 0) vl502503_NaoConciliado"

        rvstSQL += " FROM DATAVIEW_CONTA_CONTABIL ContaContabil "
        rvstSQL += " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA On GA.cdContaContabil = ContaContabil.cdContaContabil "


        rvstSQL += If(parContaSemSaldo = True, " LEFT JOIN ", " INNER JOIN ")
        rvstSQL += " (Select cc.cdContaContabil, "
        rvstSQL += "         dc.data, "

        ' The "Anterior" sums compare only month numbers, so they cover earlier months regardless
        ' of year. Types 460, 463 and 464 feed the Deb columns; 461, 462 and 465 feed the Cred
        ' columns.
        rvstSQL +=
            "         SUM(IIF(Month(dtMovimento) < Month(dc.Data) And mv.cdTipoMovimento In (460,463,464), vlMovimento, 0) ) vlSaldoDebAnterior, "
        rvstSQL +=
            "         SUM(IIF(Month(dtMovimento) < Month(dc.Data) And mv.cdTipoMovimento In (461,462,465), vlMovimento, 0) ) vlSaldoCredAnterior, "
        ' These two sums use the fixed window rvdtDataInicio to rvdtDataFim, not the series day.
        ' Every day of an account therefore gets the same values.
        rvstSQL += $"        SUM(IIF(dtMovimento >= {funSQLAjustaData(rvdtDataInicio)} And dtMovimento <= {funSQLAjustaData(rvdtDataFim)} And mv.cdTipoMovimento In (464,880), vlMovimento, 0) ) vlSaldoDebAtual, "
        rvstSQL += $"        SUM(IIF(dtMovimento >= {funSQLAjustaData(rvdtDataInicio)} And dtMovimento <= {funSQLAjustaData(rvdtDataFim)} And mv.cdTipoMovimento In (465,881), vlMovimento, 0) ) vlSaldoCredAtual, "
        ' These four sums are cumulative per series day: DataAnt stops before the day, Data
        ' includes it.
        rvstSQL += "        SUM(IIF(dtMovimento < dc.data And mv.cdTipoMovimento In (460,463,464), vlMovimento, 0) ) vlTotalDebDataAnt, "
        rvstSQL += "        SUM(IIF(dtMovimento < dc.data And mv.cdTipoMovimento In (461,462,465), vlMovimento, 0) ) vlTotalCredDataAnt, "
        rvstSQL += "        SUM(IIF(dtMovimento <= dc.data And mv.cdTipoMovimento In (460,463,464), vlMovimento, 0) ) vlTotalDebData, "
        rvstSQL += "        SUM(IIF(dtMovimento <= dc.data And mv.cdTipoMovimento In (461,462,465), vlMovimento, 0) ) vlTotalCredData, "

        ' vlSaldoExtrato matches the conciliation day and month to the series day itself. The
        ' 501/504 and 502/503 sums compare against parnrDia instead.
        rvstSQL += "         SUM(IIF(mv.cdTipoMovimento IN (500,505) And mv.dtDiaConciliacao = DAY(dc.data) And mv.dtMesConciliacao = MONTH(dc.data), vlMovimento, 0)) vlSaldoExtrato, "
        rvstSQL += $"         SUM(IIF(mv.cdTipoMovimento In (501,504) And mv.dtDiaConciliacao = {parnrDia} And mv.dtMesConciliacao = MONTH(dc.data), vlMovimento, 0)) vl501504, "
        ' The _DC buckets hold 464/880 or 465/881 movements marked 'S' whose conciliation falls
        ' after parnrDia in the same month, or in a later month. The _NaoConciliado buckets take
        ' those types with any flag other than 'S'. Under SQL comparison rules, a NULL flag lands
        ' in neither bucket.
        rvstSQL += $"         SUM(IIF(mv.cdTipoMovimento In (464,880) And mv.idMovConciliado = 'S' AND (mv.dtDiaConciliacao > {parnrDia} AND mv.dtMesConciliacao = MONTH(dc.data) OR mv.dtMesConciliacao > MONTH(dc.data)), vlMovimento, 0)) vl501504_DC, "
        rvstSQL += "         SUM(IIF(mv.cdTipoMovimento In (464,880) AND mv.idMovConciliado <> 'S', vlMovimento, 0)) vl501504_NaoConciliado, "
        rvstSQL += $"         SUM(IIF(mv.cdTipoMovimento In (502,503) AND mv.dtDiaConciliacao = {parnrDia} AND mv.dtMesConciliacao = MONTH(dc.data), vlMovimento, 0)) vl502503, "
        rvstSQL += $"         SUM(IIF(mv.cdTipoMovimento In (465,881) AND mv.idMovConciliado = 'S' AND (mv.dtDiaConciliacao > {parnrDia} AND mv.dtMesConciliacao = MONTH(dc.data) OR mv.dtMesConciliacao > MONTH(dc.data)), vlMovimento, 0)) vl502503_DC, "
        rvstSQL += "         SUM(IIF(mv.cdTipoMovimento In (465,881) AND mv.idMovConciliado <> 'S', vlMovimento, 0)) vl502503_NaoConciliado "

        rvstSQL += "  FROM " & glbPrefixoPPA & "PPA.dbo.FC_DiasCorridos(" & funSQLAjustaData(rvdtDataArray) & "," & funSQLAjustaData(rvdtDataFim) & ") dc, "
        rvstSQL += "  DATAVIEW_CONTA_CONTABIL cc "
        rvstSQL += "  INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = cc.cdContaContabil "
        rvstSQL += "                                      AND GA.cdGrupoAssunto In ( " & 13 & "," & parinGruposBancos & " ) "
        ' This list adds 505, 880 and 881 to the Normal query's types, because the conciliation
        ' buckets above read them.
        rvstSQL += "  LEFT JOIN Movimento mv ON mv.cdTipoMovimento In (460,461,462,463,464,465,500,501,502,503,504,505,880,881) "
        rvstSQL += "                        AND mv.cdContaContabil = cc.cdContaContabil "
        rvstSQL += "                        AND mv.dtMovimento <= " & funSQLAjustaData(rvdtDataFim)
        If parConsolidado = False Then
            rvstSQL += "  AND mv.cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If

        rvstSQL += "  GROUP BY cc.cdContaContabil, "
        rvstSQL += "           dc.data) AS T ON T.cdContaContabil = ContaContabil.cdContaContabil "

        rvstSQL += "  LEFT JOIN " & glbPrefixoSql & "CPC.dbo.ContaCorrente CC On CC.cdContaContabil = ContaContabil.cdContaContabil  "
        rvstSQL += " WHERE GA.cdGrupoAssunto In ( " & 13 & "," & parinGruposBancos & " ) "
        If Not parConsolidado Then
            rvstSQL += " And (ContaContabil.cdUGVinculada In " & parinGrupoUnidadeGestora
            rvstSQL += "  Or (ContaContabil.cdUGVinculada = 9999 "
            rvstSQL += " And ContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & ")) "
        End If

        rvstSQL += " And idTipoConta = 'A' "

        rvstSQL += "  ORDER BY T.data "

        rvstSQL += " ,cdGrupoAssunto  "
        rvstSQL += " ,ContaContabil.cdContaContabil "

        If Not rcsContasContabeis.LoadFromSQL(rvstSQL, glbDatabaseMvtoODBC, 0, False) Then Return rvlista

        ' There is no parContaSemSaldo check in this loop. Zero rows are handled by the filter
        ' after the record is built.
        Do Until rcsContasContabeis.EOF = True

            Dim rvRegistro As New RelatoriodeSaldosBancariosDTO

            With rcsContasContabeis
                rvRegistro.Data = .Fields("Data").AsDate

                rvRegistro.cdFonteRecAgrupamento = 0
                rvRegistro.cdAplicacao = "0"
                rvRegistro.cdFonteRecurso = 0
                rvRegistro.cdGrupoAssunto = .Fields("cdGrupoAssunto").AsInteger
                rvRegistro.dsGrupoAssunto = .Fields("dsGrupoAssunto").AsString
                rvRegistro.cdContacontabil = .Fields("cdContaContabil").AsInteger
                rvRegistro.dsContaContabil = .Fields("dsContaContabil").AsString
                rvRegistro.cdBanco = .Fields("cdBanco").AsInteger
                rvRegistro.cdContaCorrente = .Fields("cdContaCorrente").AsString
                rvRegistro.dgContaCorrente = .Fields("dgContaCorrente").AsString

                ' Debits minus credits strictly before the series day.
                rvRegistro.vlSaldoAnteriorConc = .Fields("vlTotalDebDataAnt").AsCurrency - .Fields("vlTotalCredDataAnt").AsCurrency

                ' parListaSaldoAnterior takes the cumulative balance through the series day.
                ' Otherwise it uses the prior-month balance plus the window's 464/880 debits minus
                ' its 465/881 credits, which is the same for every day.
                If parListaSaldoAnterior Then
                    rvRegistro.vlSaldoAtualConc = .Fields("vlTotalDebData").AsCurrency - .Fields("vlTotalCredData").AsCurrency
                Else
                    rvRegistro.vlSaldoAtualConc = (.Fields("vlSaldoDebAnterior").AsCurrency - .Fields("vlSaldoCredAnterior").AsCurrency) - .Fields("vlSaldoCredAtual").AsCurrency + .Fields("vlSaldoDebAtual").AsCurrency
                End If


                ' When the statement is excluded, it counts as 0 in vlAConciliar.
                Dim rvSaldodoExtrato As Decimal = If(parIncluirSaldodoExtrato, .Fields("vlSaldoExtrato").AsCurrency, 0)

                Dim rvSomaCrerditosExtrato As Decimal = .Fields("vl501504").AsCurrency + .Fields("vl501504_DC").AsCurrency +
                                            .Fields("vl501504_NaoConciliado").AsCurrency

                Dim rvSomaDebitosExtrato As Decimal = .Fields("vl502503").AsCurrency + .Fields("vl502503_DC").AsCurrency +
                                            .Fields("vl502503_NaoConciliado").AsCurrency

                ' This simplifies to extrato + créditos − débitos, so vlConciliado is the atual
                ' balance minus that. For example, atual 1000, extrato 800, créditos 150 and
                ' débitos 50 give vlAConciliar 900 and vlConciliado 100.
                rvRegistro.vlAConciliar = rvRegistro.vlSaldoAtualConc - ((rvRegistro.vlSaldoAtualConc - rvSaldodoExtrato) - (rvSomaCrerditosExtrato - rvSomaDebitosExtrato))
                rvRegistro.vlConciliado = rvRegistro.vlSaldoAtualConc - rvRegistro.vlAConciliar

                If .Fields("cdGrupoAssunto").AsShort = 13 Then
                    rvRegistro.inGrupoCaixa = True
                End If
            End With

            If rvRegistro.vlSaldoAtualConc = 0 And rvRegistro.vlSaldoAnteriorConc = 0 And
                rcsContasContabeis.Fields("TemMovto").AsInteger = 0 Then ' não enviar zerado caso não tenha somente conciliados não tiver movimentos na data e não seja só conciliado e for também para não conciliados 
                rvRegistro = Nothing
                rcsContasContabeis.MoveNext()
            ElseIf parIncluirConciliados And Not parIncluirNaoConciliados And rvRegistro.vlSaldoAtualConc - rvRegistro.vlAConciliar = 0 Then
                rvRegistro = Nothing
                rcsContasContabeis.MoveNext()
            ElseIf Not parIncluirConciliados And parIncluirNaoConciliados And rvRegistro.vlAConciliar = 0 Then
                rvRegistro = Nothing
                rcsContasContabeis.MoveNext()
            Else
                rvlista.Add(rvRegistro)
                ' Every branch calls MoveNext, so each row is visited exactly once whether it is
                ' kept or discarded.
                rcsContasContabeis.MoveNext()
            End If

        Loop

        Return rvlista
    End Function

End Class
