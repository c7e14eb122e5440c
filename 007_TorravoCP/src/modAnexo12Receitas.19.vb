' Builds the global container glfDespesaSaudeNaoComp, the rows of health expenses left out of the
' computed total, from a chain of SQL queries run through funExecRecordSetContainer. Each query
' runs only inside the success branch of the previous one, so one failed query stops every later
' row. Subtotals are made by copying the container into a scratch clsContainer, filtering it by
' idGrupo and summing. The last row of glfDespesaSaude and the current row of
' glfReceitaApuracaoSaude must already be loaded before this runs. The routine ends by setting
' glfPercAplicado, glfAplicadoAteBimestre and glfMinimoAAplicar and then calling
' subRecalculaPercentuaisDespesaSaudeNaoComp.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.clsContainer
Imports VBLibrary
Imports VBLibrary.DAODatabase
Imports SULibrary.ControlesSU
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports System.Math
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Module modAnexo12Receitas
    ''' <summary>
    ''' parDatabaseMvtoODBC is passed unchanged to every funExecRecordSetContainer call, so all
    ''' queries go to the same database. Rows are appended in a fixed order: 1 inactive staff and
    ''' pensioners, 2 non-universal access, 3 other-resources heading, 4 to 6 its sources, 7 other
    ''' actions, 8 restos a pagar, 9 cancelled restos a pagar, 10 unapplied minimum, 11 total (V)
    ''' and 12 total (VI). Later steps depend on those positions.
    ''' </summary>
    Public Sub subAlimentaContainerDespesasSaudeNaoComp(Optional ByVal parDatabaseMvtoODBC As DAODatabase = Nothing)
        'Variáveis
        Dim intNrLinha As Short
        Dim objContainer As clsContainer
        Dim ssql As String = ""
        Try
            ' A new container replaces the previous global one, so rows from an earlier run never
            ' mix with this run's rows.
            glfDespesaSaudeNaoComp = New clsContainer
            ' These field names must match the FieldByName calls below. The scratch containers
            ' copy this layout with LoadFromContainer and LoadFieldsFromContainer, so a field
            ' added here also appears in the subtotal and (VI) steps.
            glfDespesaSaudeNaoComp.AddField("Nrlinha", enuContainerDataType.encDT_Integer)
            glfDespesaSaudeNaoComp.AddField("idGrupo", enuContainerDataType.encDT_Integer)
            glfDespesaSaudeNaoComp.AddField("idTitulo", enuContainerDataType.encDT_Boolean)
            glfDespesaSaudeNaoComp.AddField("idTotalGeral", enuContainerDataType.encDT_Boolean)
            glfDespesaSaudeNaoComp.AddField("dsLinha", enuContainerDataType.encDT_String)
            glfDespesaSaudeNaoComp.AddField("vlOrcado", enuContainerDataType.encDT_Currency)
            glfDespesaSaudeNaoComp.AddField("vlOrcadoAtualizado", enuContainerDataType.encDT_Currency)
            glfDespesaSaudeNaoComp.AddField("vlDespesaEmpenhada_h", enuContainerDataType.encDT_Currency)
            ' PercHF and PercIG are not written anywhere in this routine.
            glfDespesaSaudeNaoComp.AddField("PercHF", enuContainerDataType.encDT_Currency)
            glfDespesaSaudeNaoComp.AddField("vlDespesaLiquidada_I", enuContainerDataType.encDT_Currency)
            glfDespesaSaudeNaoComp.AddField("PercIG", enuContainerDataType.encDT_Currency)
            glfDespesaSaudeNaoComp.AddField("vlInscricaoRP", enuContainerDataType.encDT_Currency)
            ' Clears any records before the first Insert, so the container holds only what this
            ' run adds.
            glfDespesaSaudeNaoComp.DeleteAll()

            intNrLinha = 0

            ' Row 1 amounts come from expense balances whose main or secondary expense code is
            ' listed in RELLRFGASTOSSAUDE with idTipo 2 and idNivel 1, plus public-consortium
            ' accountings for those codes. The outer SELECT aggregates without a GROUP BY, so it
            ' returns exactly one row even when nothing matches. COALESCE then turns the empty
            ' sums into 0.
            ssql = ""
            ssql += "SELECT"
            ssql += "   COALESCE(Sum (vlOrcado), 0)                  AS vlOrcado,"
            ssql += "   COALESCE(Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
            ssql += "   COALESCE(Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
            ssql += "   COALESCE(Sum (vlLiquidado), 0)               AS vlLiquidado,"
            ' vlInscricaoRP is summed row by row across both union branches. For example, a
            ' balance branch with committed 1000 and liquidated 600 gives 400. A consortium branch
            ' with liquidated 100 and committed 0 gives -100. The total is 300.
            ssql += "   COALESCE(Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
            ssql += " FROM"
            ssql += "   (SELECT"
            ssql += "      SUM (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
            ssql += "      SUM (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
            ssql += "      SUM (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
            ' For balances flagged idConsorcioPublico = -1, the liquidated amount is taken from
            ' vlPrestacaoContas instead of vlLiquidadoMenosEstorno.
            ssql += "      SUM(CASE WHEN DATAVIEW_SALDO_DESPESA.idConsorcioPublico = -1"
            ssql += "                 THEN DATAVIEW_SALDO_DESPESA.vlPrestacaoContas"
            ssql += "               ELSE DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno END) as vlLiquidado"
            ssql += "    FROM "
            ' This inner grouping collapses the view to one row per unit, issue year, commitment,
            ' sub-commitment, nature and expense codes before the join. Each value column is
            ' summed over the selected months.
            ssql += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            ssql += "                       cdDespesa, cdDespesaSecundaria, idConsorcioPublico,"
            ssql += "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
            ssql += "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
            ssql += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
            ssql += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
            ssql += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
            ssql += " FROM DATAVIEW_SALDO_DESPESA "
            ' Only movements up to glfnrMesFinal are included, and only the month is compared. The
            ' number is concatenated straight into the SQL text, so 6 gives MONTH(...) <= 6.
            ssql += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
            ' The unit filter applies only when the group is not consolidated and its list is not
            ' blank. In these queries the list is appended directly after IN, so it must already
            ' carry its own parentheses, such as (1, 2), or the SQL will not parse.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                ssql += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ssql += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            ssql += "           cdDespesa , cdDespesaSecundaria, idConsorcioPublico"
            ssql += "   ) AS DATAVIEW_SALDO_DESPESA"
            ssql += "      INNER JOIN (SELECT"
            ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
            ssql += "                    RELLRFGASTOSSAUDE.idNivel"
            ssql += "                  FROM"
            ssql += "                    RELLRFGASTOSSAUDE"
            ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            ssql += "                     AND RELLRFGASTOSSAUDE.idNivel = 1) AS RELLRFGASTOSSAUDE"
            ' A balance row matches when either its main or its secondary expense code is among
            ' the listed reduced codes.
            ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido IN (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
            ssql += "    WHERE  dbo.Funretornanivel (DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, 4) IN (1, 3)"
            ' UNION ALL adds the consortium accountings as one extra row with zero budget and zero
            ' commitment. They therefore raise only vlLiquidado, and through it they lower
            ' vlInscricaoRP.
            ssql += "    UNION ALL"
            ssql += "    SELECT"
            ssql += "      0         AS vlOrcado,"
            ssql += "      0         AS vlOrcadoAtualizado,"
            ssql += "      0         AS vlEmpenhado,"
            ssql += "      Sum (CASE"
            ' Months after glfnrMesFinal are not filtered out but summed as 0, so this branch
            ' still yields its single aggregate row.
            ssql += "             WHEN RELLRFConsorcioPublico.NrMes <= " & glfnrMesFinal & " THEN RELLRFConsorcioPublico.vlPrestacaoConta"
            ssql += "             ELSE 0"
            ssql += "           END) AS vlLiquidado"
            ssql += "    FROM"
            ' When filtering, the table name is replaced by a filtered subquery. The fixed text
            ' RELLRFConsorcioPublico that follows completes the "as", so the joins below keep
            ' using the same name in both cases.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                ssql += " (SELECT * FROM RELLRFConsorcioPublico WHERE RELLRFConsorcioPublico.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora & ") as "
            End If
            ssql += "    RELLRFConsorcioPublico "
            ssql += "      INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesas"
            ssql += "        ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora"
            ssql += "           AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa"
            ssql += "      INNER JOIN (SELECT"
            ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
            ssql += "                    RELLRFGASTOSSAUDE.idNivel"
            ssql += "                  FROM"
            ssql += "                    RELLRFGASTOSSAUDE"
            ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            ssql += "                     AND RELLRFGASTOSSAUDE.idNivel = 1) AS RELLRFGASTOSSAUDE"
            ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
            ssql += "    WHERE  dbo.Funretornanivel (Despesas.cdNaturezaDespesa, 4) IN (1,3) "
            ssql += " ) AS DespesasSaudeNaoComputadas "

            ' A fresh scratch container is created before every query. Each is released once its
            ' values have been copied into glfDespesaSaudeNaoComp.
            objContainer = New clsContainer
            ' Everything that follows is nested in this success branch. If the call returns False,
            ' the routine skips to the end with the container still empty, and no message is shown
            ' here.
            If funExecRecordSetContainer(ssql, objContainer, parDatabaseMvtoODBC, ) Then
                intNrLinha += 1
                glfDespesaSaudeNaoComp.Insert()
                glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                ' Rows 1 to 7 are flagged through idTitulo. The restos a pagar, cancelled,
                ' unapplied and total rows further down do not set it.
                glfDespesaSaudeNaoComp.FieldByName("idTitulo").AsInteger = True
                glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "DESPESAS COM INATIVOS E PENSIONISTAS"
                ' The query columns vlEmpenhado and vlLiquidado are stored as vlDespesaEmpenhada_h
                ' and vlDespesaLiquidada_I.
                glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainer.FieldByName("vlOrcado").AsCurrency
                glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainer.FieldByName("vlOrcadoAtualizado").AsCurrency
                glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlEmpenhado").AsCurrency
                glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainer.FieldByName("vlLiquidado").AsCurrency
                glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainer.FieldByName("vlInscricaoRP").AsCurrency
                objContainer = Nothing

                ' Row 2 uses the same query shape with idNivel 5. Unlike row 1, neither branch
                ' applies the Funretornanivel filter on the expense nature.
                ssql = ""
                ssql += "SELECT"
                ssql += "   COALESCE(Sum (vlOrcado), 0)                  AS vlOrcado,"
                ssql += "   COALESCE(Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
                ssql += "   COALESCE(Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
                ssql += "   COALESCE(Sum (vlLiquidado), 0)               AS vlLiquidado,"
                ssql += "   COALESCE(Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
                ssql += " FROM"
                ssql += "   (SELECT"
                ssql += "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
                ssql += "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
                ssql += "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
                ssql += "      SUM(CASE WHEN DATAVIEW_SALDO_DESPESA.idConsorcioPublico = -1"
                ssql += "                 THEN DATAVIEW_SALDO_DESPESA.vlPrestacaoContas"
                ssql += "               ELSE DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno END) as vlLiquidado"
                ssql += "    FROM "
                ssql += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
                ssql += "                       cdDespesa, cdDespesaSecundaria, idConsorcioPublico,"
                ssql += "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
                ssql += "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
                ssql += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
                ssql += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
                ssql += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
                ssql += " FROM DATAVIEW_SALDO_DESPESA "
                ssql += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
                If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                    ssql += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ssql += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
                ssql += "           cdDespesa , cdDespesaSecundaria, idConsorcioPublico"
                ssql += "   ) AS DATAVIEW_SALDO_DESPESA"
                ssql += "      INNER JOIN (SELECT"
                ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
                ssql += "                    RELLRFGASTOSSAUDE.idNivel"
                ssql += "                  FROM"
                ssql += "                    RELLRFGASTOSSAUDE"
                ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
                ssql += "                     AND RELLRFGASTOSSAUDE.idNivel = 5) AS RELLRFGASTOSSAUDE"
                ' Same either-code match as in row 1, here against the idNivel 5 codes.
                ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
                ssql += "    UNION ALL"
                ssql += "    SELECT"
                ssql += "      0         AS vlOrcado,"
                ssql += "      0         AS vlOrcadoAtualizado,"
                ssql += "      0         AS vlEmpenhado,"
                ssql += "      Sum (CASE"
                ssql += "             WHEN RELLRFConsorcioPublico.NrMes <= " & glfnrMesFinal & " THEN RELLRFConsorcioPublico.vlPrestacaoConta"
                ssql += "             ELSE 0"
                ssql += "           END) AS vlLiquidado "
                ssql += "    FROM"
                If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                    ssql += " (SELECT * FROM RELLRFConsorcioPublico WHERE RELLRFConsorcioPublico.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora & ") as "
                End If
                ssql += "    RELLRFConsorcioPublico "
                ssql += "      INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesas"
                ssql += "        ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora"
                ssql += "           AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa"
                ssql += "      INNER JOIN (SELECT"
                ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
                ssql += "                    RELLRFGASTOSSAUDE.idNivel"
                ssql += "                  FROM"
                ssql += "                    RELLRFGASTOSSAUDE"
                ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
                ssql += "                     AND RELLRFGASTOSSAUDE.idNivel = 5) AS RELLRFGASTOSSAUDE"
                ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
                ssql += " ) AS ValoresDespesa "

                objContainer = New clsContainer
                ' Nested inside row 1's success branch, so row 2 exists only if both queries
                ' succeeded.
                If funExecRecordSetContainer(ssql, objContainer, parDatabaseMvtoODBC, ) Then
                    intNrLinha += 1
                    glfDespesaSaudeNaoComp.Insert()
                    glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                    glfDespesaSaudeNaoComp.FieldByName("idTitulo").AsInteger = True
                    glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                    glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "DESPESA COM ASSISTÊNCIA À SAÚDE QUE NÃO ATENDE AO PRINCÍPIO DE ACESSO UNIVERSAL"
                    glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainer.FieldByName("vlOrcado").AsCurrency
                    glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainer.FieldByName("vlOrcadoAtualizado").AsCurrency
                    glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlEmpenhado").AsCurrency
                    glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainer.FieldByName("vlLiquidado").AsCurrency
                    glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainer.FieldByName("vlInscricaoRP").AsCurrency
                    objContainer = Nothing

                    ' Row 3 is a heading with no values yet. It is filled later with the sums of
                    ' the group 2 rows that follow, which relies on it being the third insert.
                    intNrLinha += 1
                    glfDespesaSaudeNaoComp.Insert()
                    glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                    glfDespesaSaudeNaoComp.FieldByName("idTitulo").AsInteger = True
                    glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                    glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "DESPESAS CUSTEADAS COM OUTROS RECURSOS"

                    ' A single query returns amounts for idNivel 2, 3, 4 and 6 at once, one result
                    ' row per level. A level with no matching data produces no row at all, which
                    ' is why each lookup below is guarded.
                    ssql = ""
                    ssql += "SELECT"
                    ' idNivel is selected so that each level's row can be found with LocateWhere
                    ' after the query.
                    ssql += "   idNivel,"
                    ssql += "   COALESCE(Sum (vlOrcado), 0)                  AS vlOrcado,"
                    ssql += "   COALESCE(Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
                    ssql += "   COALESCE(Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
                    ssql += "   COALESCE(Sum (vlLiquidado), 0)               AS vlLiquidado,"
                    ssql += "   COALESCE(Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
                    ssql += " FROM"
                    ssql += "   (SELECT"
                    ssql += "      RELLRFGASTOSSAUDE.idNivel, "
                    ssql += "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
                    ssql += "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
                    ssql += "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
                    ssql += "      SUM(CASE WHEN DATAVIEW_SALDO_DESPESA.idConsorcioPublico = -1"
                    ssql += "                 THEN DATAVIEW_SALDO_DESPESA.vlPrestacaoContas "
                    ssql += "               ELSE DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno END) as vlLiquidado"
                    ssql += "    FROM "
                    ssql += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
                    ssql += "                       cdDespesa, cdDespesaSecundaria, idConsorcioPublico,"
                    ssql += "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
                    ssql += "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
                    ssql += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
                    ssql += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
                    ssql += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
                    ssql += " FROM DATAVIEW_SALDO_DESPESA "
                    ssql += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
                    If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                        ssql += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    ssql += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
                    ssql += "           cdDespesa , cdDespesaSecundaria, idConsorcioPublico"
                    ssql += "   ) AS DATAVIEW_SALDO_DESPESA"
                    ssql += "      INNER JOIN (SELECT"
                    ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
                    ssql += "                    RELLRFGASTOSSAUDE.idNivel"
                    ssql += "                  FROM"
                    ssql += "                    RELLRFGASTOSSAUDE"
                    ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
                    ' The balance side is grouped by level right after this join, so each level's
                    ' codes are totalled separately.
                    ssql += "                     AND RELLRFGASTOSSAUDE.idNivel IN (2, 3, 4, 6)) AS RELLRFGASTOSSAUDE"
                    ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
                    ' Grouping per level inside each branch, and again outside, merges the balance
                    ' and consortium rows of the same level. For example, a balance liquidated of
                    ' 500 and a consortium accounting of 50 for idNivel 2 give 550.
                    ssql += "    GROUP BY "
                    ssql += "       RELLRFGASTOSSAUDE.idNivel "
                    ssql += "    UNION ALL"
                    ssql += "    SELECT"
                    ssql += "      RELLRFGASTOSSAUDE.idNivel,"
                    ssql += "      0         AS vlOrcado,"
                    ssql += "      0         AS vlOrcadoAtualizado,"
                    ssql += "      0         AS vlEmpenhado,"
                    ssql += "      Sum (CASE"
                    ssql += "             WHEN RELLRFConsorcioPublico.NrMes <= " & glfnrMesFinal & " THEN RELLRFConsorcioPublico.vlPrestacaoConta"
                    ssql += "             ELSE 0"
                    ssql += "           END) AS vlLiquidado "
                    ssql += "    FROM"
                    If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                        ssql += " (SELECT * FROM RELLRFConsorcioPublico WHERE RELLRFConsorcioPublico.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora & ") as "
                    End If
                    ssql += "    RELLRFConsorcioPublico "
                    ssql += "      INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesas"
                    ssql += "        ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora"
                    ssql += "           AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa"
                    ssql += "      INNER JOIN (SELECT"
                    ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
                    ssql += "                    RELLRFGASTOSSAUDE.idNivel"
                    ssql += "                  FROM"
                    ssql += "                    RELLRFGASTOSSAUDE"
                    ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
                    ssql += "                     AND RELLRFGASTOSSAUDE.idNivel IN (2, 3, 4, 6)) AS RELLRFGASTOSSAUDE"
                    ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
                    ssql += "    GROUP BY "
                    ssql += "       RELLRFGASTOSSAUDE.idNivel "
                    ssql += " ) AS ValoresDespesa "
                    ' The outer GROUP BY idNivel is what folds the two union branches into one row
                    ' per level.
                    ssql += "  GROUP BY idNivel"

                    objContainer = New clsContainer
                    ' Rows 4 to 7 all read from this one result, which objContainer keeps until
                    ' row 7 is written.
                    If funExecRecordSetContainer(ssql, objContainer, parDatabaseMvtoODBC, ) Then
                        intNrLinha += 1
                        glfDespesaSaudeNaoComp.Insert()
                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                        glfDespesaSaudeNaoComp.FieldByName("idTitulo").AsInteger = True
                        ' Rows 4 to 6 carry idGrupo 2, so they can be summed into heading row 3
                        ' and kept out of the idGrupo 1 total.
                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 2
                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "  Recursos de Transferência do Sistema Único de Saúde - SUS"
                        ' LocateWhere positions objContainer on the matching level. When the level
                        ' is absent, the amounts are left unset and the row keeps only its text.
                        If objContainer.LocateWhere("idNivel=2", True) Then
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainer.FieldByName("vlOrcado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainer.FieldByName("vlOrcadoAtualizado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlEmpenhado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainer.FieldByName("vlLiquidado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainer.FieldByName("vlInscricaoRP").AsCurrency
                        End If

                        ' Same pattern for idNivel 3.
                        intNrLinha += 1
                        glfDespesaSaudeNaoComp.Insert()
                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                        glfDespesaSaudeNaoComp.FieldByName("idTitulo").AsInteger = True
                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 2
                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "  Recursos de Operações de Crédito"
                        If objContainer.LocateWhere("idNivel=3", True) Then
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainer.FieldByName("vlOrcado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainer.FieldByName("vlOrcadoAtualizado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlEmpenhado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainer.FieldByName("vlLiquidado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainer.FieldByName("vlInscricaoRP").AsCurrency
                        End If

                        ' Same pattern for idNivel 4.
                        intNrLinha += 1
                        glfDespesaSaudeNaoComp.Insert()
                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                        glfDespesaSaudeNaoComp.FieldByName("idTitulo").AsInteger = True
                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 2
                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "  Outros Recursos"
                        If objContainer.LocateWhere("idNivel=4", True) Then
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainer.FieldByName("vlOrcado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainer.FieldByName("vlOrcadoAtualizado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlEmpenhado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainer.FieldByName("vlLiquidado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainer.FieldByName("vlInscricaoRP").AsCurrency
                        End If

                        ' The container is copied whole into objContainerAux and then filtered to
                        ' idGrupo 2. The Sum calls below therefore add only rows 4 to 6; for
                        ' example, vlOrcado of 10, 20 and 30 gives 60.
                        glfDespesaSaudeNaoComp.MoveFirst()
                        Dim objContainerAux As New clsContainer
                        objContainerAux.DeleteAll()
                        objContainerAux.DeleteFields()
                        objContainerAux.LoadFromContainer(glfDespesaSaudeNaoComp)
                        objContainerAux.FilterApplyWhere("idGrupo=2")

                        'Atualiza grupo 2
                        glfDespesaSaudeNaoComp.Index = 3
                        ' After Index is set to 3, these writes target row 3, the DESPESAS
                        ' CUSTEADAS COM OUTROS RECURSOS heading. This works only while that
                        ' heading remains the third row inserted.
                        glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainerAux.FieldByName("vlOrcado").Sum
                        glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainerAux.FieldByName("vlOrcadoAtualizado").Sum
                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainerAux.FieldByName("vlDespesaEmpenhada_h").Sum
                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainerAux.FieldByName("vlDespesaLiquidada_I").Sum
                        glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainerAux.FieldByName("vlInscricaoRP").Sum

                        'Inclui saldo de outras acoes e servicos
                        objContainerAux = Nothing

                        ' Row 7 reuses the per-level result still held in objContainer, which is
                        ' why objContainer is released only after this row.
                        intNrLinha += 1
                        glfDespesaSaudeNaoComp.Insert()
                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                        glfDespesaSaudeNaoComp.FieldByName("idTitulo").AsInteger = True
                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "OUTRAS AÇÕES E SERVIÇOS NÃO COMPUTADOS"
                        ' Row 7 is in idGrupo 1, so its idNivel 6 amounts go straight into total
                        ' (V).
                        If objContainer.LocateWhere("idNivel=6", True) Then
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainer.FieldByName("vlOrcado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainer.FieldByName("vlOrcadoAtualizado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlEmpenhado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainer.FieldByName("vlLiquidado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainer.FieldByName("vlInscricaoRP").AsCurrency
                        End If
                        objContainer = Nothing

                        ' Restos a pagar query: the committed amount minus the liquidated amount
                        ' over every health level except 1, with the same consortium branch. It
                        ' returns a single total, vlRPNaoProcessados.
                        ssql = ""
                        ssql += "SELECT"
                        ' Aggregated without a GROUP BY and wrapped in Coalesce, so one row with
                        ' at least 0 always comes back.
                        ssql += "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlRPNaoProcessados"
                        ssql += " FROM"
                        ssql += "   (SELECT"
                        ssql += "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
                        ssql += "      SUM(CASE WHEN DATAVIEW_SALDO_DESPESA.idConsorcioPublico = -1"
                        ssql += "                THEN DATAVIEW_SALDO_DESPESA.vlPrestacaoContas"
                        ssql += "               ELSE DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno END) as vlLiquidado"
                        ssql += "    FROM"
                        ssql += " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
                        ssql += "                       cdDespesa, cdDespesaSecundaria, idConsorcioPublico,"
                        ssql += "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
                        ssql += "                       SUM(vlprestacaocontas) vlprestacaocontas,"
                        ssql += "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
                        ssql += " FROM DATAVIEW_SALDO_DESPESA "
                        ssql += " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
                        If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                            ssql += " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If

                        ssql += " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
                        ssql += "           cdDespesa , cdDespesaSecundaria, idConsorcioPublico"
                        ssql += "   ) AS DATAVIEW_SALDO_DESPESA"
                        ssql += "      INNER JOIN (SELECT"
                        ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
                        ssql += "                    RELLRFGASTOSSAUDE.idNivel"
                        ssql += "                  FROM"
                        ssql += "                    RELLRFGASTOSSAUDE"
                        ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
                        ' idNivel <> 1 takes every level other than 1, including 5 and 6, not only
                        ' the levels shown in rows 4 to 7.
                        ssql += "                     AND RELLRFGASTOSSAUDE.idNivel <> 1) AS RELLRFGASTOSSAUDE"
                        ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
                        ssql += "    UNION ALL"
                        ssql += "    SELECT"
                        ' This branch selects exactly two columns to match the two in the balance
                        ' branch, because UNION ALL needs matching column counts.
                        ssql += "      0         AS vlEmpenhado,"
                        ssql += "      Sum (CASE"
                        ssql += "             WHEN RELLRFConsorcioPublico.NrMes <= " & glfnrMesFinal & " THEN RELLRFConsorcioPublico.vlPrestacaoConta"
                        ssql += "             ELSE 0"
                        ssql += "           END) AS vlLiquidado"
                        ssql += "    FROM "
                        If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                            ssql += " (SELECT * FROM RELLRFConsorcioPublico WHERE RELLRFConsorcioPublico.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora & ") as "
                        End If
                        ssql += "    RELLRFConsorcioPublico "
                        ssql += "      INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesas"
                        ssql += "        ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora"
                        ssql += "           AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa"
                        ssql += "      INNER JOIN (SELECT"
                        ssql += "                    RELLRFGASTOSSAUDE.cdReduzido,"
                        ssql += "                    RELLRFGASTOSSAUDE.idNivel"
                        ssql += "                  FROM"
                        ssql += "                    RELLRFGASTOSSAUDE"
                        ssql += "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
                        ssql += "                     AND RELLRFGASTOSSAUDE.idNivel <> 1) AS RELLRFGASTOSSAUDE"
                        ssql += "        ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
                        ssql += ") AS ValoresRPNaoProcessados "

                        objContainer = New clsContainer
                        ' Nested so that the restos a pagar total is still available when the
                        ' account balance is read below.
                        If funExecRecordSetContainer(ssql, objContainer, parDatabaseMvtoODBC, ) Then

                            ' This reads the balance of the accounting accounts listed with idTipo
                            ' 10 in RELLRFGASTOSSAUDE, as debits minus credits. The query has no
                            ' month or unit-group filter.
                            ssql = ""
                            ssql += "SELECT"
                            ssql += "   COALESCE(Sum(DATAVIEW_SALDO_CONTA_CONTABIL.vlDebitoLiquido - DATAVIEW_SALDO_CONTA_CONTABIL.vlCreditoLiquido), 0)"
                            ssql += "   AS vlSaldo"
                            ssql += " FROM"
                            ssql += "   DATAVIEW_SALDO_CONTA_CONTABIL"
                            ssql += " WHERE  DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil IN (SELECT"
                            ssql += "                                                            RELLRFGASTOSSAUDE.cdReduzido AS cdContaContabil"
                            ssql += "                                                          FROM"
                            ssql += "                                                            RELLRFGASTOSSAUDE"
                            ssql += "                                                          WHERE  RELLRFGASTOSSAUDE.idTipo = 10) "
                            ssql += "   "

                            Dim objContainerDeducao As New clsContainer
                            If funExecRecordSetContainer(ssql, objContainerDeducao, parDatabaseMvtoODBC, ) Then

                                ' The balance is kept in a local Decimal because
                                ' objContainerDeducao is released on the next line.
                                Dim curSaldoContaContaibil As Decimal = objContainerDeducao.FieldByName("vlSaldo").AsCurrency
                                objContainerDeducao = Nothing

                                'Inclui a linha de restos a pagar
                                intNrLinha += 1
                                ' Row 8 always gets its text and group. It gets a value only in
                                ' the case handled below.
                                glfDespesaSaudeNaoComp.Insert()
                                glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                                glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                                glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "RESTOS A PAGAR NÃO PROCESSADOS INSCRITOS INDEVIDAMENTE NO EXERCÍCIO SEM DISPONIBILIDADE FINANCEIRA" & funNumeroSobrescrito(1)

                                'trata para o bimestre é o ultimo mes
                                If glfnrMesFinal = 12 And curSaldoContaContaibil > 0 Then

                                    ' Row 8 is filled only for month 12 with a positive account
                                    ' balance, and only when the difference stays positive. For
                                    ' example, restos a pagar of 1000 with a balance of 300 give
                                    ' 700, while 1000 with 1200 leave the field unset. In every
                                    ' other month the row has no value.
                                    If objContainer.FieldByName("vlRPNaoProcessados").AsCurrency - curSaldoContaContaibil > 0 Then
                                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlRPNaoProcessados").AsCurrency - curSaldoContaContaibil
                                    End If

                                End If
                                ' Releases the restos a pagar result, since objContainer is reused
                                ' for the next query.
                                objContainer = Nothing

                                ' Row 9 totals the commitments listed in RelLRFRAPCanceladosADC,
                                ' using this year's movements up to glfnrMesFinal and joining on
                                ' unit, issue year and commitment number.
                                ssql = ""
                                ssql += "SELECT"
                                ' Both CASE branches reduce to the net commitment. Before month
                                ' 11, gross 100, annulled 20 and reversed annulment 5 give 85.
                                ' From month 11, liquidated 60 and reversed liquidation 10 give 50
                                ' + (85 - 50) = 85 as well.
                                ssql += "   COALESCE(Sum(CASE WHEN Month(DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtMovimento) < 11 "
                                ssql += "       THEN "
                                ssql += "          (vlEmpenhadoBruto - ( vlAnulado - vlEstornoAnulado ))"
                                ssql += "       ELSE"
                                ssql += "         "
                                ssql += "       ( vlLiquidado - vlEstornoLiquidado ) +"
                                ssql += "         "
                                ssql += "       ( (vlEmpenhadoBruto - (vlAnulado - vlEstornoAnulado) ) - (vlLiquidado - vlEstornoLiquidado) )"
                                ssql += "       END"
                                ssql += "       ), 0) AS vlDespesasCusteadasTemp"
                                ssql += " FROM"
                                ssql += "   (SELECT"
                                ssql += "      cdunidadegestora, dtanoemissao, nrempenho"
                                ssql += "    FROM"
                                ssql += "      RelLRFRAPCanceladosADC"
                                ' In this query the unit list is wrapped in parentheses only when
                                ' it lacks them, so 1,2 becomes (1,2) and (1,2) is used as is.
                                ' Each parenthesis is checked on its own.
                                If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                                    ssql += "    WHERE  RelLRFRAPCanceladosADC.cdunidadeGestora IN "
                                    If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                                        ssql += "("
                                    End If
                                    ssql += glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                                    If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                                        ssql += ")"
                                    End If
                                End If
                                ssql += "   ) AS RelLRFRAPCanceladosADC"
                                ssql += "   INNER JOIN (SELECT"
                                ssql += "                 *"
                                ssql += "               FROM"
                                ssql += "                 DATAVIEW_MOVIMENTO"
                                ' Movements are limited to the year returned by
                                ' dbo.Fc_dtanomovimento(), to idEmpenho = 1 and to commitment
                                ' numbers that cast to a non-zero integer.
                                ssql += "               WHERE  DATAVIEW_MOVIMENTO.dtAnoEmissao = dbo.Fc_dtanomovimento()"
                                ssql += "                  AND DATAVIEW_MOVIMENTO.idEmpenho = 1"
                                ssql += "                  AND Cast(DATAVIEW_MOVIMENTO.nrEmpenho AS INT) <> 0"
                                ssql += "                  AND Month(DATAVIEW_MOVIMENTO.dtMovimento) <= " & glfnrMesFinal
                                ' The same unit filter is repeated on the movement side, so both
                                ' sides of the join are restricted to the group.
                                If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                                    ssql += "                  AND DATAVIEW_MOVIMENTO.cdUnidadeGestora IN "
                                    If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                                        ssql += "("
                                    End If
                                    ssql += glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                                    If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                                        ssql += ")"
                                    End If
                                End If
                                ssql += "              ) AS DATAVIEW_MOVIMENTO_EMPENHO_ORC"
                                ssql += "     ON DATAVIEW_MOVIMENTO_EMPENHO_ORC.cdUnidadeGestora = RelLRFRAPCanceladosADC.cdUnidadeGestora"
                                ssql += "        AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtAnoEmissao = RelLRFRAPCanceladosADC.dtAnoEmissao"
                                ssql += "        AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.nrEmpenho = RelLRFRAPCanceladosADC.nrEmpenho   "

                                objContainer = New clsContainer
                                ' Aggregated without a GROUP BY, so success yields one row, with 0
                                ' when no commitments match.
                                If funExecRecordSetContainer(ssql, objContainer, parDatabaseMvtoODBC, ) Then

                                    intNrLinha += 1
                                    glfDespesaSaudeNaoComp.Insert()
                                    glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                                    glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                                    glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "DESPESAS CUSTEADAS COM DISPONIBILIDADE DE CAIXA VINCULADA AOS RESTOS A PAGAR CANCELADOS" & funNumeroSobrescrito(2)
                                    ' Only the committed column is filled for row 9. Its budget
                                    ' and liquidated columns stay unset and add nothing to total
                                    ' (V).
                                    glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlDespesasCusteadasTemp").AsCurrency

                                    objContainer = Nothing

                                    ' Row 10 repeats the row 9 calculation over the commitments
                                    ' listed in RelLRFEmpenhoLimNaoCumprido, with the same year,
                                    ' month and unit filters.
                                    ssql = ""
                                    ssql += "SELECT"
                                    ssql += "   COALESCE("
                                    ssql += "    SUM(CASE"
                                    ssql += "    WHEN Month(DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtMovimento) < 11 THEN (vlEmpenhadoBruto - (vlAnulado - vlEstornoAnulado) )"
                                    ssql += "    ELSE"
                                    ssql += "     "
                                    ssql += "     ( vlLiquidado - vlEstornoLiquidado ) +"
                                    ssql += "     "
                                    ssql += "     ( ( vlEmpenhadoBruto - ( vlAnulado - vlEstornoAnulado ) ) - ( vlLiquidado - vlEstornoLiquidado ) )"
                                    ssql += "       END), 0) AS vlDespesasCusteadasTemp"
                                    ssql += " FROM"
                                    ssql += "   (SELECT"
                                    ssql += "      *"
                                    ssql += "    FROM"
                                    ssql += "      RelLRFEmpenhoLimNaoCumprido"
                                    If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                                        ssql += "    WHERE  RelLRFEmpenhoLimNaoCumprido.cdunidadeGestora IN "
                                        If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                                            ssql += "("
                                        End If
                                        ssql += glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                                        If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                                            ssql += ")"
                                        End If
                                    End If
                                    ssql += "   ) AS RelLRFEmpenhoLimNaoCumprido"
                                    ssql += "   INNER JOIN (SELECT"
                                    ssql += "                 *"
                                    ssql += "               FROM"
                                    ssql += "                 DATAVIEW_MOVIMENTO"
                                    ssql += "               WHERE  DATAVIEW_MOVIMENTO.dtAnoEmissao = dbo.Fc_dtanomovimento()"
                                    ssql += "                  AND DATAVIEW_MOVIMENTO.idEmpenho = 1"
                                    ssql += "                  AND Cast(DATAVIEW_MOVIMENTO.nrEmpenho AS INT) <> 0"
                                    ssql += "                  AND Month(DATAVIEW_MOVIMENTO.dtMovimento) <= " & glfnrMesFinal
                                    If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                                        ssql += "                  AND DATAVIEW_MOVIMENTO.cdUnidadeGestora IN "
                                        If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                                            ssql += "("
                                        End If
                                        ssql += glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                                        If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                                            ssql += ")"
                                        End If
                                    End If
                                    ssql += "              ) AS DATAVIEW_MOVIMENTO_EMPENHO_ORC"
                                    ssql += "     ON DATAVIEW_MOVIMENTO_EMPENHO_ORC.cdUnidadeGestora = RelLRFEmpenhoLimNaoCumprido.cdUnidadeGestora"
                                    ssql += "        AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.dtAnoEmissao = RelLRFEmpenhoLimNaoCumprido.dtAnoEmissao"
                                    ssql += "        AND DATAVIEW_MOVIMENTO_EMPENHO_ORC.nrEmpenho = RelLRFEmpenhoLimNaoCumprido.nrEmpenho   "

                                    objContainer = New clsContainer
                                    ' Rows 11 and 12 and the final percentage are produced only if
                                    ' this last query also succeeds.
                                    If funExecRecordSetContainer(ssql, objContainer, parDatabaseMvtoODBC, ) Then
                                        intNrLinha += 1
                                        glfDespesaSaudeNaoComp.Insert()
                                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "DESPESAS CUSTEADAS COM RECURSOS VINCULADOS À PARCELA DO PERCENTUAL MÍNIMO QUE NÃO FOI APLICADA EM AÇÕES E SERVIÇOS DE SAÚDE EM EXERCÍCIOS ANTERIORES" & funNumeroSobrescrito(3)
                                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainer.FieldByName("vlDespesasCusteadasTemp").AsCurrency
                                        objContainer = Nothing

                                        'Total nao computados 
                                        intNrLinha += 1
                                        ' Row 11 (V) is inserted with idGrupo 1 before the copy is
                                        ' made. It is therefore inside the idGrupo 1 filter below
                                        ' while none of its amount fields have been written yet.
                                        glfDespesaSaudeNaoComp.Insert()
                                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                                        ' idTotalGeral marks rows 11 and 12 as totals.
                                        glfDespesaSaudeNaoComp.FieldByName("idTotalGeral").AsInteger = True
                                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "TOTAL DAS DESPESAS COM NÃO COMPUTADAS (V)"

                                        glfDespesaSaudeNaoComp.MoveFirst()
                                        objContainerAux = New clsContainer
                                        objContainerAux.DeleteAll()
                                        objContainerAux.DeleteFields()
                                        objContainerAux.LoadFromContainer(glfDespesaSaudeNaoComp)
                                        ' Filtering to idGrupo 1 takes rows 1, 2, 3 and 7 to 11
                                        ' and leaves out rows 4 to 6. Their amounts already sit in
                                        ' heading row 3, so they are not counted twice.
                                        objContainerAux.FilterApplyWhere("idGrupo=1")

                                        'Atualiza total nao computadas
                                        glfDespesaSaudeNaoComp.MoveLast()
                                        ' MoveLast puts the cursor back on row 11, the newest
                                        ' insert, before the sums are written into it.
                                        glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainerAux.FieldByName("vlOrcado").Sum
                                        glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainerAux.FieldByName("vlOrcadoAtualizado").Sum
                                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainerAux.FieldByName("vlDespesaEmpenhada_h").Sum
                                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainerAux.FieldByName("vlDespesaLiquidada_I").Sum
                                        glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainerAux.FieldByName("vlInscricaoRP").Sum
                                        ' The filtered copy is dropped, and the variable is reused
                                        ' for the (VI) calculation.
                                        objContainerAux = Nothing

                                        'Atualiza a linha (VI) do gridDespesasSaude()
                                        glfDespesaSaude.MoveLast()
                                        ' (VI) = (IV - V). IV is read from the last row of
                                        ' glfDespesaSaude, which must already hold that total, and
                                        ' V from row 11, which is still the current row here.
                                        objContainerAux = New clsContainer
                                        objContainerAux.DeleteAll()
                                        objContainerAux.DeleteFields()
                                        ' LoadFieldsFromContainer copies only the layout, so the
                                        ' single row inserted next holds just the differences.
                                        objContainerAux.LoadFieldsFromContainer(glfDespesaSaudeNaoComp)
                                        objContainerAux.Insert()

                                        objContainerAux.FieldByName("vlOrcado").AsCurrency = glfDespesaSaude.FieldByName("vlOrcado").AsCurrency - glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency
                                        ' The IV columns in glfDespesaSaude carry the suffixes _E,
                                        ' _F and _G, while vlOrcado and vlInscricaoRP keep the
                                        ' same names on both sides. For example, committed 5000 in
                                        ' IV and 800 in V give 4200.
                                        objContainerAux.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency - glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency
                                        objContainerAux.FieldByName("vlDespesaEmpenhada_h").AsCurrency = glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency - glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                                        objContainerAux.FieldByName("vlDespesaLiquidada_I").AsCurrency = glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency - glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency
                                        objContainerAux.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency - glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency

                                        ' Row 12 is the last insert, so it is the current row when
                                        ' vlDespesaEmpenhada_h and vlDespesaLiquidada_I are read
                                        ' back below.
                                        intNrLinha += 1
                                        glfDespesaSaudeNaoComp.Insert()
                                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = intNrLinha
                                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                                        glfDespesaSaudeNaoComp.FieldByName("idTotalGeral").AsInteger = True
                                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "TOTAL DAS DESPESAS COM AÇÕES E SERVIÇOS PÚBLICOS DE SAÚDE (VI) = (IV - V)"
                                        glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency = objContainerAux.FieldByName("vlOrcado").AsCurrency
                                        glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency = objContainerAux.FieldByName("vlOrcadoAtualizado").AsCurrency
                                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = objContainerAux.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = objContainerAux.FieldByName("vlDespesaLiquidada_I").AsCurrency
                                        'Efetua o calculo do Aplicado Até o Bimestre
                                        glfPercAplicado = 0
                                        ' In month 12 the applied amount is the committed column;
                                        ' in any other month it is the liquidated column.
                                        ' glfMinimoAAplicar is 15 in both cases.
                                        If glfnrMesFinal = 12 Then
                                            glfAplicadoAteBimestre = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                                            glfMinimoAAplicar = 15
                                            If glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency <> 0 Then
                                                ' Percentage of the revenue base, rounded to 2
                                                ' places by funArredondarPerc; 4200 over 25000 gives
                                                ' 16.8. A zero revenue skips the division and leaves
                                                ' glfPercAplicado at 0.
                                                glfPercAplicado = funArredondarPerc(((glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency / glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) * 100), 2)
                                            End If
                                        Else
                                            glfAplicadoAteBimestre = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency
                                            glfMinimoAAplicar = 15
                                            If glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency <> 0 Then
                                                glfPercAplicado = funArredondarPerc(((glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency / glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) * 100), 2)
                                            End If
                                        End If
                                        ' vlInscricaoRP is copied after the percentage step. This
                                        ' order does not change the result, because the
                                        ' calculation above reads only the committed and
                                        ' liquidated columns.
                                        glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency = objContainerAux.FieldByName("vlInscricaoRP").AsCurrency
                                        objContainerAux = Nothing

                                        ' Reached only after every query has succeeded and all
                                        ' twelve rows exist.
                                        subRecalculaPercentuaisDespesaSaudeNaoComp()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' A failed query falls through to here, and the rows added up to that point remain in
            ' glfDespesaSaudeNaoComp.
            objContainer = Nothing
        Catch ex As Exception
            ' Any exception is shown as a translated critical message box and is not rethrown, so
            ' the caller cannot tell a partial container from a complete one.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub
End Module
