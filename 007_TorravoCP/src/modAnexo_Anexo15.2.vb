' Loads the data sources for a report built from accounting balances. Two queries come from one
' SQL template stored in locSQLAn15 and filled in twice: once for subject group 58 into
' locclsFonte_VPA, and once for subject group 59 into locclsFonte_VPD. Each query sums
' current-period and previous-year balances per account. Depending on the options, the two
' containers then get rewritten descriptions, are copied into locclsFonte_Quadros and tagged from
' glfclsDadosQuadrosAnx15, or are padded to equal length. The four VPQ containers are then loaded
' from SQL produced by separate builder functions.
Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports Microsoft.Office.Interop.Excel
Imports GARMETIX.Financeira.Utils
Imports CP.Cripto
Imports JALVIVIK.Xbrl.App
Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo_Anexo15

    ''' <summary>
    ''' All containers are cleared first, so a failed or skipped load leaves them empty, not stale.
    ''' When parCarregaAnalitico is True, the VPA/VPD/Quadros block is skipped entirely and only the
    ''' four VPQ sources are reloaded.
    ''' </summary>
    Sub sugGeraDadosAnx15(ByVal parConsolidado As Boolean,
                               ByVal parinGrupoUG As String,
                               ByVal parinGrupoUGAnt As String,
                               ByVal parDataInicial As Date,
                               ByVal parDataFinal As Date,
                               ByVal parListarValAnoAntAnual As String,
                               ByVal parChkDesincorp As Boolean,
                               ByVal parchkListarIntreOFS As Boolean,
                               ByVal parTpModelo As EnumModeloAnx15,
                               ByVal parChkMilhares As Boolean,
                               ByVal parchkContasSemMovto As Boolean,
                               ByVal parCarregaAnalitico As Boolean,
                               ByVal parModeloIPC05 As Boolean)

        Dim stSQL As String

        ' Bounds of the comparison period that feeds the vlSaldoAnterior column.
        Dim dtInicioAnoAnterior As Date
        Dim dtFimAnoAnterior As Date

        ' With "1" the comparison is the whole calendar year before glbExercicio. Any other value
        ' shifts the chosen period back one year, so a March-to-May period is compared with
        ' March-to-May of the prior year.
        If parListarValAnoAntAnual = "1" Then
            dtInicioAnoAnterior = CDate6("01/01/" & (glbExercicio - 1))
            dtFimAnoAnterior = CDate6("31/12/" & (glbExercicio - 1))
        Else
            dtInicioAnoAnterior = DateAdd6("yyyy", -1, parDataInicial)
            dtFimAnoAnterior = DateAdd6("yyyy", -1, parDataFinal)
        End If

        ' Reset every output container before any load. An early Exit Sub below depends on this to
        ' leave the remaining sources empty.
        locclsFonte_VPA.DeleteAll()
        locclsFonte_VPD.DeleteAll()
        locclsFonte_Quadros.DeleteAll()

        'VPQ
        locclsFonte_VPQ_DP.DeleteAll()
        locclsFonte_VPQ_DA.DeleteAll()
        locclsFonte_VPQ_IA.DeleteAll()
        locclsFonte_VPQ_IP.DeleteAll()


        ' The synthetic account tables are built only in the non-analytical mode.
        If parCarregaAnalitico = False Then

            ' The template is kept in the module-level locSQLAn15 and copied into stSQL for each
            ' query. Because the copy is edited, not the template, the same text can be filled in
            ' for both 58 and 59.
            locSQLAn15 = ""
            locSQLAn15 += "  SELECT cdNivelContabil  "
            locSQLAn15 += "     ,nrNivel  "
            ' Nivel1 and Nivel2 are pieces 1 and 2 of the level code. The Sintetico branch matches
            ' them against CdNivel1/cdNivel2 of the table configuration.
            locSQLAn15 += "     ," & glbPrefixoPPA & "PPA.DBO.funRetornaNivel(cdNivelContabil,1) AS Nivel1 "
            locSQLAn15 += "     ," & glbPrefixoPPA & "PPA.DBO.funRetornaNivel(cdNivelContabil,2) AS Nivel2 "
            locSQLAn15 += "     ,cdContaContabil  "
            ' The description is looked up per grouped account with a correlated subquery, not
            ' joined, so it adds no rows to the sum.
            locSQLAn15 += ",    (SELECT dsConta FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC WHERE CC.cdContaContabil = T.cdContaContabil) as dsConta "
            locSQLAn15 += "     ,SUM(vlSaldo) AS vlSaldo  "
            locSQLAn15 += "     ,SUM(vlSaldoAnterior) AS vlSaldoAnterior  "
            ' The derived table T is a UNION ALL of three branches. The first has current-period
            ' balances in vlSaldo, the second has previous-year balances in vlSaldoAnterior, and
            ' the third has a zero row for every account in the group. The outer GROUP BY merges
            ' them into one row per account.
            locSQLAn15 += " FROM (  "
            'Valor Patrimonial Ativo
            locSQLAn15 += "     SELECT VPA.cdNivelContabil AS cdNivelContabil  "
            locSQLAn15 += "         ,VPA.nrNivel AS nrNivel  "
            locSQLAn15 += "         ,VPA.cdContaContabil AS cdContaContabil  "
            locSQLAn15 += "         ,CASE   "
            ' {chkMilhares} becomes 1 or 1000. With 1000 the sum is divided and floored, so
            ' 12345.67 gives 12 and -12345.67 gives -13, because FLOOR rounds toward negative
            ' infinity.
            locSQLAn15 += "             WHEN {chkMilhares} = 1  "
            locSQLAn15 += "                 THEN SUM(VPA.VlSaldoLiquido)  "
            locSQLAn15 += "             ELSE FLOOR(SUM(VPA.VlSaldoLiquido) / {chkMilhares})  "
            locSQLAn15 += "             END AS vlSaldo  "
            locSQLAn15 += "         ,0 AS vlSaldoAnterior  "
            locSQLAn15 += "         ,SUM(vlDebitoBruto) as VlDebito "
            locSQLAn15 += "         ,SUM(vlCreditoBruto) as VlCredito "
            locSQLAn15 += "     FROM (  "
            locSQLAn15 += "         SELECT DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora  "
            locSQLAn15 += "             ,DATAVIEW_CONTA_CONTABIL.cdNivelContabil  "
            locSQLAn15 += "             ,PPAPlanoContaNivel.nrNivel  "
            locSQLAn15 += "             ,DATAVIEW_CONTA_CONTABIL.cdContaContabil  "
            locSQLAn15 += "             ,DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento  "
            ' {CalculoSaldo} sets the sign of the balance. It is credit minus debit for group 58
            ' and debit minus credit for group 59.
            locSQLAn15 += "             ,{CalculoSaldo} AS VlSaldoLiquido  "
            locSQLAn15 += "             ,DATAVIEW_SALDO_CONTA_CONTABIL.vlDebitoBruto, DATAVIEW_SALDO_CONTA_CONTABIL.vlCreditoBruto "
            locSQLAn15 += "             ,DATAVIEW_SALDO_CONTA_CONTABIL.nrsequenciasistema  "
            locSQLAn15 += "         FROM DATAVIEW_SALDO_CONTA_CONTABIL  "
            ' Balance rows are joined through the hierarchy view and then to the account named in
            ' cdContaContabilPai. As a result, each movement is summed under every parent account
            ' the hierarchy lists for it.
            locSQLAn15 += "         INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA AS PPAHierarquiaPlanoConta ON DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabil  "
            locSQLAn15 += "             AND idBcteFinanceiro <> " & funSQLAjustaString("F")
            ' Unless intra-OFS listing is requested, rows where piece 5 of the level code equals 2
            ' are dropped at the join.
            If parchkListarIntreOFS = False Then
                locSQLAn15 += " AND " & glbPrefixoPPA & "PPA.DBO.funRetornaNivel(cdNivelContabil,5) <> 2"
            End If
            locSQLAn15 += "         INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO AS DATAVIEW_CONTA_CONTABIL ON PPAHierarquiaPlanoConta.cdContaContabilPai = DATAVIEW_CONTA_CONTABIL.cdContaContabil  "
            locSQLAn15 += "         INNER JOIN (  "
            locSQLAn15 += "             SELECT *  "
            locSQLAn15 += "             FROM DATAVIEW_GRUPO_ASSUNTO  "
            locSQLAn15 += "             WHERE cdGrupoAssunto = {cdGrupoAssunto} "
            locSQLAn15 += "             ) AS DATAVIEW_GRUPO_ASSUNTO ON DATAVIEW_GRUPO_ASSUNTO.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil  "
            locSQLAn15 += "         INNER JOIN (  "
            locSQLAn15 += "             SELECT *  "
            locSQLAn15 += "             FROM DATAVIEW_PLANO_CONTA_NIVEL AS PPAPlanoContaNivel  "
            locSQLAn15 += "             ) AS PPAPlanoContaNivel ON PPAPlanoContaNivel.idPlanoContaNivel = DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel  "
            locSQLAn15 += "         ) VPA  "
            ' Current-period rows are limited to the dates chosen on the form and to the units in
            ' {inUG}.
            locSQLAn15 += "     WHERE VPA.dtmovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
            locSQLAn15 += "         AND VPA.cdUnidadeGestora IN {inUG} "
            ' Only levels up to the unfolding depth, and only level codes starting with 3. or 4.,
            ' are kept.
            locSQLAn15 += "         AND VPA.nrNivel <= {inNivelDesdobramento}  "
            locSQLAn15 += "         AND (  "
            locSQLAn15 += "             VPA.cdNivelContabil LIKE '3.%' OR VPA.cdNivelContabil LIKE '4.%'  "
            locSQLAn15 += "             )  "
            ' Movements whose sequence number appears in movimento with historic code 858 for the
            ' same unit are left out of the sums.
            locSQLAn15 += "         AND VPA.nrsequenciasistema NOT IN (  "
            locSQLAn15 += "             SELECT nrSequencia  "
            locSQLAn15 += "             FROM movimento  "
            locSQLAn15 += "             WHERE cdHistoricosistema = 858  "
            locSQLAn15 += "                 AND cdunidadegestora = VPA.cdUnidadeGestora  "
            locSQLAn15 += "             )  "
            locSQLAn15 += "     GROUP BY VPA.cdNivelContabil  "
            locSQLAn15 += "         ,VPA.nrNivel  "
            locSQLAn15 += "         ,VPA.cdContaContabil  "
            locSQLAn15 += "       "
            locSQLAn15 += "     UNION ALL  "
            'Valor Patrimonial do Exercício Anterior
            locSQLAn15 += "     SELECT VPA.cdNivelContabil AS cdNivelContabil  "
            locSQLAn15 += "         ,VPA.nrNivel AS nrNivel  "
            locSQLAn15 += "         ,VPA.cdContaContabil AS cdContaContabil  "
            locSQLAn15 += "         ,0 AS vlSaldo  "
            locSQLAn15 += "         ,CASE   "
            locSQLAn15 += "             WHEN {chkMilhares} = 1  "
            locSQLAn15 += "                 THEN SUM(VPA.VlSaldoLiquido)  "
            locSQLAn15 += "             ELSE FLOOR(SUM(VPA.VlSaldoLiquido) / {chkMilhares})  "
            locSQLAn15 += "             END AS vlSaldoAnterior  "
            locSQLAn15 += "         ,SUM(vlDebitoBruto) as VlDebito "
            locSQLAn15 += "         ,SUM(vlCreditoBruto) as VlCredito "
            locSQLAn15 += "     FROM (  "
            locSQLAn15 += "         SELECT DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora  "
            locSQLAn15 += "             ,DATAVIEW_CONTA_CONTABIL.cdNivelContabil  "
            locSQLAn15 += "             ,PPAPlanoContaNivel.nrNivel  "
            locSQLAn15 += "             ,DATAVIEW_CONTA_CONTABIL.cdContaContabil  "
            locSQLAn15 += "             ,DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento  "
            locSQLAn15 += "             ,{CalculoSaldo} AS VlSaldoLiquido  "
            locSQLAn15 += "             ,DATAVIEW_SALDO_CONTA_CONTABIL.vlDebitoBruto, DATAVIEW_SALDO_CONTA_CONTABIL.vlCreditoBruto "
            locSQLAn15 += "             ,DATAVIEW_SALDO_CONTA_CONTABIL.nrsequenciasistema  "
            locSQLAn15 += "         FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_CONTA_CONTABIL DATAVIEW_SALDO_CONTA_CONTABIL "
            locSQLAn15 += "         INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_HIERARQUIA_PLANO_CONTA AS PPAHierarquiaPlanoConta ON DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabil  "
            locSQLAn15 += "             AND idBcteFinanceiro <> " & funSQLAjustaString("F")
            If parchkListarIntreOFS = False Then
                locSQLAn15 += " AND " & glbPrefixoPPA & "PPA.DBO.funRetornaNivel(cdNivelContabil,5) <> 2"
            End If
            locSQLAn15 += "         INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DATAVIEW_CONTA_CONTABIL ON PPAHierarquiaPlanoConta.cdContaContabilPai = DATAVIEW_CONTA_CONTABIL.cdContaContabil  "
            locSQLAn15 += "         INNER JOIN (  "
            locSQLAn15 += "             SELECT *  "
            locSQLAn15 += "             FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO  "
            locSQLAn15 += "             WHERE cdGrupoAssunto = {cdGrupoAssunto} "
            locSQLAn15 += "             ) AS DATAVIEW_GRUPO_ASSUNTO ON DATAVIEW_GRUPO_ASSUNTO.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil  "
            locSQLAn15 += "         INNER JOIN (  "
            locSQLAn15 += "             SELECT *  "
            locSQLAn15 += "             FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_PLANO_CONTA_NIVEL AS PPAPlanoContaNivel  "
            locSQLAn15 += "             ) AS PPAPlanoContaNivel ON PPAPlanoContaNivel.idPlanoContaNivel = DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel  "
            locSQLAn15 += "         ) VPA  "
            ' The previous-year branch uses its own unit list {inUGAnoAnt}, so units can differ
            ' between the two exercises.
            locSQLAn15 += "     WHERE VPA.cdUnidadeGestora IN {inUGAnoAnt} "
            locSQLAn15 += "         AND VPA.nrNivel <= {inNivelDesdobramento} "
            locSQLAn15 += "         AND (  "
            locSQLAn15 += "             VPA.cdNivelContabil LIKE '3.%' OR VPA.cdNivelContabil LIKE '4.%' "
            locSQLAn15 += "             )  "
            ' The previous-year dates come from the calculation at the top of the method, not from
            ' parDataInicial/parDataFinal.
            locSQLAn15 += supFormataString(" AND VPA.dtMovimento BETWEEN {0} AND {1} ", funSQLAjustaData(dtInicioAnoAnterior), funSQLAjustaData(dtFimAnoAnterior))
            locSQLAn15 += "         AND VPA.nrsequenciasistema NOT IN (  "
            locSQLAn15 += "             SELECT nrSequencia  "
            locSQLAn15 += "             FROM {dsDataBaseExercicioAnterior}.dbo.movimento "
            locSQLAn15 += "             WHERE cdHistoricosistema = 858 "
            locSQLAn15 += "                 AND cdunidadegestora = VPA.cdUnidadeGestora "
            locSQLAn15 += "             )  "
            locSQLAn15 += "     GROUP BY VPA.cdNivelContabil "
            locSQLAn15 += "         ,VPA.nrNivel "
            locSQLAn15 += "         ,VPA.cdContaContabil "
            ' The third branch lists every account of the group up to the depth, with all values
            ' 0. Accounts without any balance still appear, unless the outer filter below removes
            ' them.
            locSQLAn15 += "   UNION ALL "
            locSQLAn15 += "   SELECT DATAVIEW_CONTA_CONTABIL.cdNivelContabil "
            locSQLAn15 += "      ,PPAPlanoContaNivel.nrNivel "
            locSQLAn15 += "      ,DATAVIEW_CONTA_CONTABIL.cdContaContabil "
            locSQLAn15 += "      ,0 AS vlSaldo "
            locSQLAn15 += "      ,0 AS vlSaldoAnterior "
            locSQLAn15 += "      ,0 AS VlDebito "
            locSQLAn15 += "      ,0 AS VlCredito "
            locSQLAn15 += "   FROM DATAVIEW_CONTA_CONTABIL "
            locSQLAn15 += "   INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA AS PPAHierarquiaPlanoConta ON DATAVIEW_CONTA_CONTABIL.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabil "
            locSQLAn15 += "   INNER JOIN (SELECT * "
            locSQLAn15 += "      FROM DATAVIEW_GRUPO_ASSUNTO "
            locSQLAn15 += "      WHERE cdGrupoAssunto = {cdGrupoAssunto} "
            locSQLAn15 += "      ) AS DATAVIEW_GRUPO_ASSUNTO ON DATAVIEW_GRUPO_ASSUNTO.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
            locSQLAn15 += "   INNER JOIN ( "
            locSQLAn15 += "      SELECT * "
            locSQLAn15 += "      FROM DATAVIEW_PLANO_CONTA_NIVEL AS PPAPlanoContaNivel "
            locSQLAn15 += "      ) AS PPAPlanoContaNivel ON PPAPlanoContaNivel.idPlanoContaNivel = DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel "
            locSQLAn15 += "   WHERE nrnivel <= {inNivelDesdobramento}"
            locSQLAn15 += "     ) T  "
            ' Rows are filtered before the outer grouping. Zero-filled accounts are therefore
            ' dropped when parchkContasSemMovto is False, and only accounts with some gross debit
            ' or credit remain.
            If parchkContasSemMovto = False Then
                locSQLAn15 += " WHERE vlDebito <> 0 OR vlCredito <> 0"
            End If
            locSQLAn15 += " GROUP BY cdNivelContabil "
            locSQLAn15 += "     ,nrNivel "
            locSQLAn15 += "     ,cdContaContabil "
            ' Rows are ordered by level code, then account, so they come out in plan order and do
            ' not depend on which branch produced them.
            locSQLAn15 += " ORDER BY cdNivelContabil "
            locSQLAn15 += "     ,cdContaContabil "

            ' When no depth has been set, 3 is used. The assignment persists in the module-level
            ' locCdNivel for later calls.
            If locCdNivel = 0 Then locCdNivel = 3

            ' First fill-in, for group 58 with the credit-minus-debit sign, loaded into
            ' locclsFonte_VPA.
            stSQL = locSQLAn15
            stSQL = Replace(stSQL, "{inNivelDesdobramento}", CStr(locCdNivel))
            stSQL = Replace(stSQL, "{chkMilhares}", If(parChkMilhares, 1000, 1))
            stSQL = Replace(stSQL, "{cdGrupoAssunto}", "58")
            stSQL = Replace(stSQL, "{CalculoSaldo}", "DATAVIEW_SALDO_CONTA_CONTABIL.vlCreditoLiquido - DATAVIEW_SALDO_CONTA_CONTABIL.vlDebitoLiquido")
            ' Consolidated mode takes every unit with a code below 9998 in each exercise's own
            ' UnidadeGestora table.
            If parConsolidado = True Then
                stSQL = Replace(stSQL, "{inUG}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
                stSQL = Replace(stSQL, "{inUGAnoAnt}", "(select cdUnidadegestora from {dsDataBaseExercicioAnterior}.dbo.UnidadeGestora where cdUnidadeGestora < 9998)")

            Else
                ' Otherwise parinGrupoUG is inserted verbatim after IN, so it must already be a
                ' parenthesised list. An empty parinGrupoUGAnt reuses the current list for the
                ' previous year.
                stSQL = Replace(stSQL, "{inUG}", parinGrupoUG)
                If parinGrupoUGAnt = "" Then
                    stSQL = Replace(stSQL, "{inUGAnoAnt}", parinGrupoUG)
                Else
                    stSQL = Replace(stSQL, "{inUGAnoAnt}", parinGrupoUGAnt)
                End If
            End If
            ' This must run after the {inUGAnoAnt} replacement, because the consolidated subquery
            ' inserted there itself contains {dsDataBaseExercicioAnterior}.
            stSQL = Replace(stSQL, "{dsDataBaseExercicioAnterior}", locDataBasePrefixoSQL)

            locclsFonte_VPA.Name = "fonte_VPA"
            ' On a failed load the method ends here. VPD, Quadros and the VPQ sources stay empty
            ' from the DeleteAll calls.
            If Not locclsFonte_VPA.LoadFromSQL(stSQL, glbDatabaseMvtoODBC) Then Exit Sub

            ' Second fill-in from the untouched template, for group 59 with the debit-minus-credit
            ' sign, loaded into locclsFonte_VPD.
            stSQL = locSQLAn15
            stSQL = Replace(stSQL, "{inNivelDesdobramento}", CStr(locCdNivel))
            stSQL = Replace(stSQL, "{chkMilhares}", If(parChkMilhares, 1000, 1))
            stSQL = Replace(stSQL, "{cdGrupoAssunto}", "59")
            stSQL = Replace(stSQL, "{CalculoSaldo}", "DATAVIEW_SALDO_CONTA_CONTABIL.vlDebitoLiquido - DATAVIEW_SALDO_CONTA_CONTABIL.vlCreditoLiquido")
            If parConsolidado = True Then
                stSQL = Replace(stSQL, "{inUG}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
                stSQL = Replace(stSQL, "{inUGAnoAnt}", "(select cdUnidadegestora from {dsDataBaseExercicioAnterior}.dbo.UnidadeGestora where cdUnidadeGestora < 9998)")

            Else
                stSQL = Replace(stSQL, "{inUG}", parinGrupoUG)
                If parinGrupoUGAnt = "" Then
                    stSQL = Replace(stSQL, "{inUGAnoAnt}", parinGrupoUG)
                Else
                    stSQL = Replace(stSQL, "{inUGAnoAnt}", parinGrupoUGAnt)
                End If
            End If
            stSQL = Replace(stSQL, "{dsDataBaseExercicioAnterior}", locDataBasePrefixoSQL)

            locclsFonte_VPD.Name = "fonte_VPD"
            If Not locclsFonte_VPD.LoadFromSQL(stSQL, glbDatabaseMvtoODBC) Then Exit Sub

            ' If the VPD load produced no field definitions, the columns used below are created
            ' here. This lets the padding and copying code address them by name.
            If locclsFonte_VPD.FieldCount = 0 Then
                locclsFonte_VPD.AddField("cdNivelContabil", enuContainerDataType.ctnString)
                locclsFonte_VPD.AddField("cdContaContabil", enuContainerDataType.ctnInteger)
                locclsFonte_VPD.AddField("nrNivel", enuContainerDataType.ctnInteger)
                locclsFonte_VPD.AddField("Nivel1", enuContainerDataType.ctnInteger)
                locclsFonte_VPD.AddField("Nivel2", enuContainerDataType.ctnInteger)
                locclsFonte_VPD.AddField("dsConta", enuContainerDataType.ctnString)
            End If

            ' IPC05 layout: for levels up to 3, dsConta is replaced with the value returned by
            ' funGetDescricaoConta for the level code and current description. Both cursors are
            ' rewound afterwards.
            If parModeloIPC05 Then
                locclsFonte_VPA.MoveFirst()
                locclsFonte_VPD.MoveFirst()

                While (locclsFonte_VPA.EOF = False)
                    If locclsFonte_VPA.FieldByName("nrNivel").AsInteger <= 3 Then
                        locclsFonte_VPA.FieldByName("dsConta").AsString = funGetDescricaoConta(locclsFonte_VPA.FieldByName("cdNivelContabil").AsString, locclsFonte_VPA.FieldByName("dsConta").AsString)
                    End If
                    locclsFonte_VPA.MoveNext()
                End While

                While (locclsFonte_VPD.EOF = False)
                    If locclsFonte_VPD.FieldByName("nrNivel").AsInteger <= 3 Then
                        locclsFonte_VPD.FieldByName("dsConta").AsString = funGetDescricaoConta(locclsFonte_VPD.FieldByName("cdNivelContabil").AsString, locclsFonte_VPD.FieldByName("dsConta").AsString)
                    End If
                    locclsFonte_VPD.MoveNext()
                End While

                locclsFonte_VPA.MoveFirst()
                locclsFonte_VPD.MoveFirst()
            End If

            ' Synthetic model: locclsFonte_Quadros receives the VPA rows followed by the VPD rows.
            ' It then gets four extra columns that are filled from the table configuration.
            If parTpModelo = EnumModeloAnx15.Sintetico Then

                locclsFonte_Quadros.Name = "QUADROS"
                locclsFonte_Quadros.LoadFromContainer(locclsFonte_VPA)
                ' The VPD rows are added with the third LoadFromContainer argument set to True.
                locclsFonte_Quadros.LoadFromContainer(locclsFonte_VPD, , True)

                locclsFonte_Quadros.AddField("idOpcao", enuContainerDataType.ctnInteger)
                locclsFonte_Quadros.AddField("DsTitulo", enuContainerDataType.ctnString)
                locclsFonte_Quadros.AddField("Excluido", enuContainerDataType.ctnInteger)
                locclsFonte_Quadros.AddField("dsQuadro", enuContainerDataType.ctnString)

                ' The two source containers keep only levels 1 and 2. Quadros keeps levels 3 and
                ' above for IPC05, or every level except 1 otherwise.
                locclsFonte_VPA.FilterApplyWhere("nrNivel < 3")
                locclsFonte_VPD.FilterApplyWhere("nrNivel < 3")

                If parModeloIPC05 Then
                    locclsFonte_Quadros.FilterApplyWhere("nrNivel > 2")
                Else
                    locclsFonte_Quadros.FilterApplyWhere("nrNivel <> 1")
                End If

                ' For each configuration row, every Quadros row is scanned. A row whose
                ' Nivel1/Nivel2 match takes that configuration's option, title and table name. If
                ' several configuration rows match, the last one wins, and rows with no match keep
                ' the new columns unset.
                glfclsDadosQuadrosAnx15.MoveFirst()

                While glfclsDadosQuadrosAnx15.EOF = False

                    locclsFonte_Quadros.MoveFirst()

                    While locclsFonte_Quadros.EOF = False

                        ' The comparison is on the string forms of the level pieces, so both sides
                        ' must be formatted the same way.
                        If locclsFonte_Quadros.FieldByName("Nivel1").AsString = glfclsDadosQuadrosAnx15.FieldByName("CdNivel1").AsString AndAlso
                            locclsFonte_Quadros.FieldByName("Nivel2").AsString = glfclsDadosQuadrosAnx15.FieldByName("cdNivel2").AsString Then

                            locclsFonte_Quadros.FieldByName("idOpcao").AsInteger = glfclsDadosQuadrosAnx15.FieldByName("idOpcao").AsInteger
                            locclsFonte_Quadros.FieldByName("dsTitulo").AsString = glfclsDadosQuadrosAnx15.FieldByName("dsDescricao").AsString

                            If parModeloIPC05 Then
                                ' For IPC05 the title is taken again from dsDescricao with "Anexo"
                                ' replaced by "Nota", overwriting the value set just above.
                                locclsFonte_Quadros.FieldByName("dsTitulo").AsString = glfclsDadosQuadrosAnx15.FieldByName("dsDescricao").AsString.Replace("Anexo", "Nota")
                            End If

                            locclsFonte_Quadros.FieldByName("dsQuadro").AsString = glfclsDadosQuadrosAnx15.FieldByName("dsQuadro").AsString

                            ' Excluido is 0 only when idSelecionado is -1. Any other value,
                            ' including 0, marks the row as excluded.
                            If glfclsDadosQuadrosAnx15.FieldByName("idSelecionado").Value = -1 Then
                                locclsFonte_Quadros.FieldByName("Excluido").AsInteger = 0
                            Else
                                locclsFonte_Quadros.FieldByName("Excluido").AsInteger = 1
                            End If

                        End If

                        locclsFonte_Quadros.MoveNext()

                    End While

                    glfclsDadosQuadrosAnx15.MoveNext()

                End While

            End If

            ' Outside IPC05, the shorter of VPA and VPD is padded with blank rows so both have the
            ' same Count. For example, 10 VPA rows and 7 VPD rows add 3 blank rows to VPD.
            If parModeloIPC05 = False Then
                If locclsFonte_VPA.Count < locclsFonte_VPD.Count Then
                    ' Each padding row has null text fields and zero numeric fields.
                    For locCount = 1 To locclsFonte_VPD.Count - locclsFonte_VPA.Count
                        locclsFonte_VPA.Insert()
                        locclsFonte_VPA.FieldByName("cdNivelContabil").AsString = Nothing
                        locclsFonte_VPA.FieldByName("cdContaContabil").AsInteger = 0
                        locclsFonte_VPA.FieldByName("nrNivel").AsInteger = 0
                        locclsFonte_VPA.FieldByName("Nivel1").AsInteger = 0
                        locclsFonte_VPA.FieldByName("Nivel2").AsInteger = 0
                        locclsFonte_VPA.FieldByName("dsConta").AsString = Nothing
                    Next
                End If

                If locclsFonte_VPD.Count < locclsFonte_VPA.Count Then
                    For locCount = 1 To locclsFonte_VPA.Count - locclsFonte_VPD.Count
                        locclsFonte_VPD.Insert()
                        locclsFonte_VPD.FieldByName("cdNivelContabil").AsString = Nothing
                        locclsFonte_VPD.FieldByName("cdContaContabil").AsInteger = 0
                        locclsFonte_VPD.FieldByName("nrNivel").AsInteger = 0
                        locclsFonte_VPD.FieldByName("Nivel1").AsInteger = 0
                        locclsFonte_VPD.FieldByName("Nivel2").AsInteger = 0
                        locclsFonte_VPD.FieldByName("dsConta").AsString = Nothing
                    Next
                End If
            End If

        End If

        'Incorporação de Ativo

        locclsFonte_VPQ_IA.Name = "Fonte_VPQ_IA"
        locclsFonte_VPQ_IA.LoadFromSQL(fugMontaSQL_VPQ_IncorporacaoAtivo(parConsolidado, parinGrupoUG, parinGrupoUGAnt, parDataInicial, parDataFinal, parChkMilhares, parListarValAnoAntAnual, True, parCarregaAnalitico), glbDatabaseMvtoODBC)

        'Desincorporação de Ativo

        locclsFonte_VPQ_DA.Name = "Fonte_VPQ_DA"
        ' Only the asset disposal query receives the disposal and intra-OFS options.
        locclsFonte_VPQ_DA.LoadFromSQL(fugMontaSQL_VPQ_DesincorporacaoAtivo(parConsolidado, parinGrupoUG, parinGrupoUGAnt, parDataInicial, parDataFinal, parChkMilhares, parChkDesincorp, parchkListarIntreOFS, parListarValAnoAntAnual, True, parCarregaAnalitico), glbDatabaseMvtoODBC)

        'Incorporação de Passivo

        locclsFonte_VPQ_IP.Name = "Fonte_VPQ_IP"
        locclsFonte_VPQ_IP.LoadFromSQL(fugMontaSQL_VPQ_IncorporacaoPassivo(parConsolidado, parinGrupoUG, parinGrupoUGAnt, parDataInicial, parDataFinal, parChkMilhares, parListarValAnoAntAnual, True, parCarregaAnalitico), glbDatabaseMvtoODBC)

        'Desincorporação de Passivo

        locclsFonte_VPQ_DP.Name = "Fonte_VPQ_DP"
        locclsFonte_VPQ_DP.LoadFromSQL(fugMontaSQL_VPQ_DesincorporacaoPassivo(parConsolidado, parinGrupoUG, parinGrupoUGAnt, parDataInicial, parDataFinal, parChkMilhares, parListarValAnoAntAnual, True, parCarregaAnalitico), glbDatabaseMvtoODBC)

    End Sub

End Module
