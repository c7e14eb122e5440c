' Builds the three in-memory tables for the compliance check on minimum health spending (ASPS).
' The first table holds the total health expense, the deductions that are not counted toward the
' limit and the applied value. The second holds the minimum required value, and the third holds
' the difference, the shortfall and the applied percentage. One routine runs its SQL queries in
' sequence, each nested inside the success of the one before, so a failed query skips every later
' row and leaves the later module-level results unassigned. It expects the expense totals in the
' module-level variables suffixed Quadro2 and the realised revenue in
' glfTotalReceitasRealizadas_Quadro1 and glfReceitaApuracaoSaude to be filled already, and it
' writes its own results back to module-level variables. The final month glfnrMesFinal sets the
' cumulative month filter in every query and decides which column carries the computed values:
' committed at month 12, liquidated otherwise.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports System.Data.SqlClient
Imports SULibrary


Partial Public Module modAnexo12Receitas

    '//Padr=o para cumprimento do limito que diz que o municipio deve gastar no minimo 15% das receitas de impostos municipais.

    ' Cumprimento das Despesas Mínimas em ASPS

    Public Sub subAlimentaContainerApuracaoCumprimentoLimiteMinimoASPS_Quadro3(Optional ByVal parDatabaseMvtoODBC As VBLibrary.DAODatabase = Nothing)

        ' Reused for each query in turn, so every block rebuilds it from scratch with "=" before
        ' appending with "&=".
        Dim strSQL As String = ""

        ' Any exception inside the block shows a translated error message in the Catch, so the
        ' containers and module-level results stay as far as they had been filled.
        Try

            ' Quadro 3 - conteudo
            ' -Apresentação do cálculo das Despesas em ASPS não Computadas
            ' (art. 24 da Lei Complementar nº 141/2012)
            ' -Refere-se a todas as Receitas dos Impostos, não apenas as que foram vinculadas à apuração do limite

            glfDespesaSaudeNaoComp = New SULibrary.clsContainer
            ' Para nova coluna da tabela
            glfDespesaSaudeNaoComp.AddField("Nrlinha", SULibrary.enuContainerDataType.INTEGER)
            ' The three containers share this column layout. The second container keeps only the
            ' committed value column, because its rows carry a single amount.
            glfDespesaSaudeNaoComp.AddField("idGrupo", SULibrary.enuContainerDataType.INTEGER)

            ' Two boolean flags mark title rows and total rows. Total rows are set below by
            ' assigning -1, which is Visual Basic's True.
            glfDespesaSaudeNaoComp.AddField("idTitulo", SULibrary.enuContainerDataType.BOOLEAN)
            glfDespesaSaudeNaoComp.AddField("idTotalGeral", SULibrary.enuContainerDataType.BOOLEAN)
            glfDespesaSaudeNaoComp.AddField("dsLinha", SULibrary.enuContainerDataType.STRING)
            glfDespesaSaudeNaoComp.AddField("vlDespesaEmpenhada_h", SULibrary.enuContainerDataType.CURRENCY)
            glfDespesaSaudeNaoComp.AddField("vlDespesaLiquidada_I", SULibrary.enuContainerDataType.CURRENCY)
            glfDespesaSaudeNaoComp.AddField("vlDespesaPaga", SULibrary.enuContainerDataType.CURRENCY)
            ' Clears any rows left from an earlier call, so the table always starts empty and the
            ' row numbers below start again at 1.
            glfDespesaSaudeNaoComp.DeleteAll()

            ' Running row number for the first table. It is incremented just before each Insert,
            ' so the rows are numbered 1 to 5 in the order they are created.
            Dim nrLinhaQuadro3 As Int16 = 0

            ' Minimum required value table. It gets two rows, the 15% floor and the percentage
            ' from the municipal law, and the larger of the two becomes the minimum.
            glfDespesaMinimaASPS = New SULibrary.clsContainer
            ' Para nova coluna da tabela
            glfDespesaMinimaASPS.AddField("Nrlinha", SULibrary.enuContainerDataType.INTEGER)
            glfDespesaMinimaASPS.AddField("idGrupo", SULibrary.enuContainerDataType.INTEGER)

            glfDespesaMinimaASPS.AddField("idTitulo", SULibrary.enuContainerDataType.BOOLEAN)
            glfDespesaMinimaASPS.AddField("idTotalGeral", SULibrary.enuContainerDataType.BOOLEAN)
            glfDespesaMinimaASPS.AddField("dsLinha", SULibrary.enuContainerDataType.STRING)
            glfDespesaMinimaASPS.AddField("vlDespesaEmpenhada_h", SULibrary.enuContainerDataType.CURRENCY)
            glfDespesaMinimaASPS.DeleteAll()

            Dim nrLinhaQuadro3B As Int16 = 0

            ' Third table, for the difference (XVIII), the shortfall (XIX) and the percentage row.
            ' It has the same layout as the first table.
            glfDespesaSaudeNaoComp2 = New SULibrary.clsContainer
            ' Para nova coluna da tabela
            glfDespesaSaudeNaoComp2.AddField("Nrlinha", SULibrary.enuContainerDataType.INTEGER)
            glfDespesaSaudeNaoComp2.AddField("idGrupo", SULibrary.enuContainerDataType.INTEGER)

            glfDespesaSaudeNaoComp2.AddField("idTitulo", SULibrary.enuContainerDataType.BOOLEAN)
            glfDespesaSaudeNaoComp2.AddField("idTotalGeral", SULibrary.enuContainerDataType.BOOLEAN)
            glfDespesaSaudeNaoComp2.AddField("dsLinha", SULibrary.enuContainerDataType.STRING)
            glfDespesaSaudeNaoComp2.AddField("vlDespesaEmpenhada_h", SULibrary.enuContainerDataType.CURRENCY)
            glfDespesaSaudeNaoComp2.AddField("vlDespesaLiquidada_I", SULibrary.enuContainerDataType.CURRENCY)
            glfDespesaSaudeNaoComp2.AddField("vlDespesaPaga", SULibrary.enuContainerDataType.CURRENCY)
            glfDespesaSaudeNaoComp2.DeleteAll()

            Dim nrLinhaQuadro3C As Int16 = 0

            ' Inscritos indevidamente no exercício ou cancelados sem disponibilidade de caixa no final do exercício
            ' de referência
            ' Esse registro retorna a partir de 2016
            ' RELLRFEmpenhoLimNaoCumprido
            ' Ao longo do exercício, a partir da inserção do empelho na provisão contabil, vai somando na coluna VlProvisaoLimNaoCumprido

            strSQL = "SELECT"
            ' The outer query subtracts over both branches of the UNION. For example, committed
            ' 500,000 and liquidated 420,000 in the first branch, plus 30,000 of consortium
            ' accounts in the second, gives 500,000 - 420,000 - 30,000 = 50,000 of unprocessed
            ' payables. COALESCE turns an empty result into 0.
            strSQL &= "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlRPNaoProcessados"
            strSQL &= " FROM"
            strSQL &= "   (SELECT"
            strSQL &= "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
            strSQL &= "      SUM(DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno) as vlLiquidado"
            strSQL &= "    FROM"
            ' Pre-aggregates the balance view per commitment key (unit, issue year, commitment,
            ' sub-commitment, codes), so the join to the health list works on one row per
            ' commitment rather than one per movement.
            strSQL &= " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            strSQL &= "                       cdDespesa, cdDespesaSecundaria, idConsorcioPublico,"
            strSQL &= "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
            strSQL &= "                       SUM(vlprestacaocontas) vlprestacaocontas,"
            strSQL &= "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
            strSQL &= " FROM DATAVIEW_SALDO_DESPESA "
            ' The month filter is cumulative: every movement up to the final month is included,
            ' not just that month.
            strSQL &= " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
            ' Consortium rows are excluded here. Consortium spending enters through the second
            ' branch of the UNION instead, using its reported accounts in place of liquidation.
            strSQL &= " And DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> -1 "

            ' Unit filter only when the report is not consolidated and a unit list exists. The
            ' list is appended exactly as stored, so here it must already carry its parentheses,
            ' unlike the later queries, which add them when missing.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                strSQL &= " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            strSQL &= " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            strSQL &= "           cdDespesa , cdDespesaSecundaria, idConsorcioPublico"
            strSQL &= "   ) AS DATAVIEW_SALDO_DESPESA"

            ' Dataview_Saldo_Despesa nao tem consorcio Publico (-1)
            strSQL &= "      INNER JOIN (SELECT"
            strSQL &= "                    RELLRFGASTOSSAUDE.cdReduzido,"
            strSQL &= "                    RELLRFGASTOSSAUDE.idNivel"
            strSQL &= "                  FROM"
            strSQL &= "                    RELLRFGASTOSSAUDE"
            strSQL &= "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            strSQL &= "                     AND RELLRFGASTOSSAUDE.idNivel = 1) AS RELLRFGASTOSSAUDE"
            ' An expense counts as health spending when either its primary or its secondary
            ' expense code is in the health list with type 2 and level 1.
            strSQL &= "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "

            ' UNION ALL keeps both result rows even when their values are equal, so the outer SUM
            ' adds the consortium amount correctly.
            strSQL &= "    UNION ALL"

            strSQL &= "    SELECT"
            strSQL &= "      0         AS vlEmpenhado,"
            strSQL &= "      Sum (CASE"
            ' Only consortium reports from months up to the final month are counted, using the
            ' same cumulative rule as the first branch.
            strSQL &= "             WHEN RELLRFConsorcioPublico.NrMes <= " & glfnrMesFinal & " THEN RELLRFConsorcioPublico.vlPrestacaoConta"
            strSQL &= "             ELSE 0"
            strSQL &= "           END) AS vlLiquidado"
            strSQL &= "    FROM "
            ' When filtering by unit, wraps the consortium table in a subquery. The trailing "as "
            ' joins with the name appended on the next line, so the subquery keeps the table's
            ' name as its alias and the join conditions below work unchanged.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                strSQL &= " (SELECT * FROM RELLRFConsorcioPublico WHERE RELLRFConsorcioPublico.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora & ") as "
            End If
            strSQL &= "    RELLRFConsorcioPublico "
            strSQL &= "      INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesas"
            ' 1) Faz um match com Despesa_DespesaSecundaria filtrando os gastos em ASPS
            strSQL &= "        ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora"
            strSQL &= "           AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa"
            ' 2) A tabela de ASPS não tem a informação de Despesas Secundária. Portanto, ao juntar com DespesasSecundária,este
            ' 2) Faz um match com Despesa_Secundaria para filtrar os gasto em ASPS
            strSQL &= "      INNER JOIN (SELECT"
            strSQL &= "                    RELLRFGASTOSSAUDE.cdReduzido,"
            strSQL &= "                    RELLRFGASTOSSAUDE.idNivel"
            strSQL &= "                  FROM"
            strSQL &= "                    RELLRFGASTOSSAUDE"
            strSQL &= "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            strSQL &= "                     AND RELLRFGASTOSSAUDE.idNivel = 1) AS RELLRFGASTOSSAUDE "
            ' The consortium table has no secondary expense code, so the health list is matched on
            ' cdDespesa only.
            strSQL &= "        ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
            strSQL &= ") AS ValoresRPNaoProcessados "

            ' Contem os valores 
            Dim ctRPNaoProcessados As New SULibrary.clsContainer
            ' The whole rest of the calculation runs only if this query succeeds. On failure the
            ' containers stay empty apart from their field definitions.
            If funExecRecordSetContainer(strSQL, ctRPNaoProcessados, parDatabaseMvtoODBC, CType(2, enuBancoFinanceira)) Then

                ' Consulta o Saldo das Contas. Sinal Liquido.
                strSQL = "SELECT"
                ' Net debit minus credit over the accounts listed in the health table with type 10
                ' and level 1. COALESCE gives 0 when none of these accounts has a balance.
                strSQL &= "   COALESCE(Sum(DATAVIEW_SALDO_CONTA_CONTABIL.vlDebitoLiquido - DATAVIEW_SALDO_CONTA_CONTABIL.vlCreditoLiquido), 0)"
                strSQL &= "   AS vlSaldo"
                strSQL &= " FROM"
                strSQL &= "   DATAVIEW_SALDO_CONTA_CONTABIL"
                strSQL &= " WHERE  DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil IN (SELECT"
                strSQL &= "                                                            RELLRFGASTOSSAUDE.cdReduzido AS cdContaContabil"
                strSQL &= "                                                          FROM"
                strSQL &= "                                                            RELLRFGASTOSSAUDE"
                strSQL &= "                                                          WHERE  RELLRFGASTOSSAUDE.idTipo = 10 AND RELLRFGASTOSSAUDE.idNivel = 1 ) "
                strSQL &= "   "

                Dim ctRestosAPagarNProcInscIndevidInfoVlSaldo As New SULibrary.clsContainer

                If funExecRecordSetContainer(strSQL, ctRestosAPagarNProcInscIndevidInfoVlSaldo, parDatabaseMvtoODBC, CType(2, enuBancoFinanceira)) Then

                    ' Kept as a plain Decimal because the container is released straight away. The
                    ' value is used only in the line XIII rule further down.
                    Dim vlSaldoIndevidamenteInscRPNaoProcExer As Decimal = ctRestosAPagarNProcInscIndevidInfoVlSaldo.FieldByName("vlSaldo").AsCurrency
                    ctRestosAPagarNProcInscIndevidInfoVlSaldo = Nothing

                    nrLinhaQuadro3 += 1

                    ' First row of the table: the total health expense (XII), taken directly from
                    ' the totals computed for the second table.
                    glfDespesaSaudeNaoComp.Insert()
                    glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3
                    glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                    ' Acrescentado em 21/08/2019
                    ' Tipo de Registro
                    ' 0 - Subtotais ou Totais de Linha;
                    ' 1 - Totais de Coluna.

                    glfDespesaSaudeNaoComp.FieldByName("idTotalGeral").AsInteger = -1
                    ' idTotalGeral was set to -1 just above, which flags this row as a total.
                    glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "Total das Despesas com ASPS (XII) = (XI)"
                    ' MoveFirst and then MoveLast both land on the row just inserted, because it
                    ' is the only row so far. The values below are therefore written into line
                    ' XII.
                    glfDespesaSaudeNaoComp.MoveFirst()

                    ' Filtra os Registros e Joga o Acumulado da Linha
                    Dim ctDespesasComSaudeQuadro2TotalSubTitulo = New SULibrary.clsContainer
                    ' Limpa os Dados
                    ctDespesasComSaudeQuadro2TotalSubTitulo.DeleteAll()
                    ctDespesasComSaudeQuadro2TotalSubTitulo.DeleteFields()

                    ' Carrega a partir dos dados gravados no Container Base, 
                    ' filtrando os acumulados do Grupo
                    ctDespesasComSaudeQuadro2TotalSubTitulo.LoadFromContainer(glfDespesaSaudeNaoComp, "", False)
                    ctDespesasComSaudeQuadro2TotalSubTitulo.FilterApplyWhere("idGrupo=1")

                    Dim vlDespesasEmpenhadas_DespesasComSaude_Quadro2 As Decimal
                    Dim vlDespesasLiquidadas_DespesasComSaude_Quadro2 As Decimal
                    Dim vlDespesasPagas_DespesasComSaude_Quadro2 As Decimal

                    ' Joga os acumulados das despesas empenhadas e liquidadas na lista do Quadro 2 para o limite de saude
                    ' (2) Despesa Com Ações de Serviço Público de Saúde em Valores Não Computados para o Cumprimento do Limite Mínimo 
                    ' ao Final do Exercício Corrente. (Linha XII)
                    glfDespesaSaudeNaoComp.MoveLast()

                    ' Copies the three column totals of the second table, which must already be
                    ' filled when this routine is called.
                    glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = glfTotalDespesasEmpenhadas_DespesasComSaude_Quadro2
                    glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = glfTotalDespesasLiquidadas_DespesasComSaude_Quadro2
                    glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency = glfTotalDespesasPagas_DespesasComSaude_Quadro2

                    ' Local copies of line XII are needed because later Inserts move the current
                    ' record away from this row. They are used again in the XVI subtraction.
                    vlDespesasEmpenhadas_DespesasComSaude_Quadro2 = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                    vlDespesasLiquidadas_DespesasComSaude_Quadro2 = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency
                    vlDespesasPagas_DespesasComSaude_Quadro2 = glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency

                    ' INSERIR LINHA QUE REPRESENTA O CALCULO:
                    ' (XIII) (-) Restos a Pagar Não Processados Inscritos Indevidamente no Exercício sem Disponibilidade Financeira (XIII)
                    nrLinhaQuadro3 += 1
                    ' Line XIII. Its values are set only by the month-12 rule below, so in any
                    ' other month the row keeps the container's default values.
                    glfDespesaSaudeNaoComp.Insert()
                    glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3
                    glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                    glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "(-) Restos a Pagar Não Processados Inscritos Indevidamente no Exercício sem Disponibilidade Financeira (XIII)" & modFuncoesGerais.funNumeroSobrescrito(1)

                    ' Despesas inscritas mas nao liquidadas de rp tem que ser fixadas apenas no exerci­cio corrente 
                    ' (ultimo bimestre ou dezembro). Na auditoria não ha diferença entre as colunas de empenhadas e liquidadas nesta linha. 
                    ' Logo a situação de não cumprimento da aplicacao implica em não provimento financeiro do empenho. 
                    If glfnrMesFinal = 12 And vlSaldoIndevidamenteInscRPNaoProcExer > 0 Then
                        ' The deduction applies only when the unprocessed payables exceed the cash
                        ' balance. For example, payables of 50,000 and a balance of 30,000 give
                        ' 20,000. With a balance of 60,000 the difference is negative and nothing
                        ' is assigned.
                        If ctRPNaoProcessados.FieldByName("vlRPNaoProcessados").AsCurrency - vlSaldoIndevidamenteInscRPNaoProcExer > 0 Then
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = ctRPNaoProcessados.FieldByName("vlRPNaoProcessados").AsCurrency - vlSaldoIndevidamenteInscRPNaoProcExer
                        End If
                    End If

                    ' Line XIII's committed value is kept in a module-level variable. Its three
                    ' columns are also copied locally for the XVI calculation.
                    glfInscritosIndevidamenteNoExercicioSemDisponibilidadeFinanceira = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                    Dim vlDespesasEmpenhadas_RPInscIndevid As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                    Dim vlDespesasLiquidadas_RPInscIndevid As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency
                    Dim vlDespesasPagas_RPInscIndevid As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency

                    ctRPNaoProcessados = Nothing

                    ' (14) Despesas Custeadas com Recursos Vinculados à Parcela do Percentual Mínimo que não foi Aplicada em ASPS em
                    ' Exercícios Anteriores (XIV)

                    strSQL = "  SELECT COALESCE(SUM(EC.vlEmpenhadoLiquido), 0) AS vlEmpenhado, "
                    strSQL &= "        COALESCE(SUM(EC.vlLiquidadoMenosEstorno), 0) AS vlLiquidado, "
                    strSQL &= "        COALESCE(SUM(EC.vlPagoMenosEstorno), 0) AS vlPago "
                    strSQL &= "   FROM RelLRFEmpenhoLimNaoCumprido C "
                    strSQL &= "  INNER JOIN DATAVIEW_SALDO_DESPESA_Despesa_Secundaria EC ON EC.cdUnidadeGestora = C.cdUnidadeGestora "
                    strSQL &= "                                                         AND EC.dtAnoEmissao = C.dtAnoEmissao "
                    strSQL &= "                                                         AND EC.nrEmpenho = C.nrEmpenho "

                    ' Same cumulative month rule as the first query.
                    strSQL &= String.Format(" WHERE MONTH(EC.dtmovimento) <= {0} ", glfnrMesFinal)

                    ' Here the unit list gets parentheses added when it lacks them. InStr returns
                    ' 0 when the character is absent, so "1,2" becomes "(1,2)" and "(1,2)" is left
                    ' as it is.
                    If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                        strSQL = strSQL & "    AND " & " C.cdunidadeGestora" & " IN "
                        If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then strSQL = strSQL & "("
                        strSQL = strSQL & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                        If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then strSQL = strSQL & ")"
                    End If

                    Dim ctDespesasCustOrcExerAnt As New SULibrary.clsContainer
                    ' Line XIV and everything after it depend on this query succeeding.
                    If funExecRecordSetContainer(strSQL, ctDespesasCustOrcExerAnt, parDatabaseMvtoODBC, CType(2, enuBancoFinanceira)) Then
                        nrLinhaQuadro3 += 1
                        glfDespesaSaudeNaoComp.Insert()
                        glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3
                        glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                        glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "(-) Despesas Custeadas com Recursos Vinculados à Parcela do Percentual Mínimo que não foi Aplicada em ASPS em Exercícios Anteriores (XIV)" & modFuncoesGerais.funNumeroSobrescrito(3)
                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = ctDespesasCustOrcExerAnt.FieldByName("vlEmpenhado").AsCurrency
                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = ctDespesasCustOrcExerAnt.FieldByName("vlLiquidado").AsCurrency
                        glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency = ctDespesasCustOrcExerAnt.FieldByName("vlPago").AsCurrency

                        Dim vlDespesasEmpenhadas_Custeadas As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                        Dim vlDespesasLiquidadas_Custeadas As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency
                        Dim vlDespesasPagas_Custeadas As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency

                        ctDespesasCustOrcExerAnt = Nothing

                        '        (3) Despesas Custeadas com Disponibilidade de Caixa Vinculada aos Restos a Pagar Cancelados (XV)
                        strSQL = "  SELECT COALESCE(SUM(EC.vlEmpenhadoLiquido), 0) AS vlEmpenhado, "
                        strSQL &= "        COALESCE(SUM(EC.vlLiquidadoMenosEstorno), 0) AS vlLiquidado, "
                        strSQL &= "        COALESCE(SUM(EC.vlPagoMenosEstorno), 0) AS vlPago "
                        ' Line XV uses the same query shape as XIV, but over the cancelled
                        ' payables registered in RelLRFRAPCanceladosADC.
                        strSQL &= "   FROM RelLRFRAPCanceladosADC C "
                        strSQL &= "  INNER JOIN DATAVIEW_SALDO_DESPESA_Despesa_Secundaria EC ON EC.cdUnidadeGestora = C.cdUnidadeGestora "
                        strSQL &= "                                                         AND EC.dtAnoEmissao = C.dtAnoEmissao "
                        strSQL &= "                                                         AND EC.nrEmpenho = C.nrEmpenho "

                        strSQL &= String.Format(" WHERE MONTH(EC.dtmovimento) <= {0} ", glfnrMesFinal)

                        If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                            strSQL = strSQL & "    AND " & " C.cdunidadeGestora" & " IN "
                            If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then strSQL = strSQL & "("
                            strSQL = strSQL & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                            If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then strSQL = strSQL & ")"
                        End If

                        '        (3) Despesas Custeadas com Disponibilidade de Caixa Vinculada aos Restos a Pagar Cancelados (XV)

                        Dim ctDespADCCustOrcExerAnt As New SULibrary.clsContainer
                        ' On success, adds row XV. The rows from XVI onward are built only inside
                        ' this block.
                        If funExecRecordSetContainer(strSQL, ctDespADCCustOrcExerAnt, parDatabaseMvtoODBC, CType(2, enuBancoFinanceira)) Then
                            nrLinhaQuadro3 += 1
                            glfDespesaSaudeNaoComp.Insert()
                            glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3
                            glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                            glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "(-) Despesas Custeadas com Disponibilidade de Caixa Vinculada aos Restos a Pagar Cancelados (XV)" & modFuncoesGerais.funNumeroSobrescrito(2)
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = ctDespADCCustOrcExerAnt.FieldByName("vlEmpenhado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = ctDespADCCustOrcExerAnt.FieldByName("vlLiquidado").AsCurrency
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency = ctDespADCCustOrcExerAnt.FieldByName("vlPago").AsCurrency

                            Dim vlDespesasEmpenhadas_CusteadasRPCanceladosADC As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency
                            Dim vlDespesasLiquidadas_CusteadasRPCanceladosADC As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency
                            Dim vlDespesasPagas_CusteadasRPCanceladosADC As Decimal = glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency

                            ctDespADCCustOrcExerAnt = Nothing

                            ' (4) Linha 16

                            ' (16) VALOR APLICADO EM ASPS (XVI) = (XII - XIII - XIV - XV)

                            nrLinhaQuadro3 += 1
                            ' Line XVI is computed column by column from the local copies, not
                            ' read from the container. For example, 1,000,000 - 20,000 - 5,000 -
                            ' 3,000 = 972,000 applied.
                            glfDespesaSaudeNaoComp.Insert()

                            glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3

                            glfDespesaSaudeNaoComp.FieldByName("idGrupo").AsInteger = 1
                            ' Acrescentado em 21/08/2019
                            ' Tipo de Registro
                            ' 0 - Subtotais ou Totais de Linha;
                            ' 1 - Totais de Coluna.

                            glfDespesaSaudeNaoComp.FieldByName("idTotalGeral").AsInteger = -1
                            glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString = "(=) VALOR APLICADO EM ASPS (XVI) = (XII - XIII - XIV - XV)"
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency = (vlDespesasEmpenhadas_DespesasComSaude_Quadro2 - vlDespesasEmpenhadas_RPInscIndevid - vlDespesasEmpenhadas_Custeadas - vlDespesasEmpenhadas_CusteadasRPCanceladosADC)
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency = (vlDespesasLiquidadas_DespesasComSaude_Quadro2 - vlDespesasLiquidadas_RPInscIndevid - vlDespesasLiquidadas_Custeadas - vlDespesasLiquidadas_CusteadasRPCanceladosADC)
                            glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency = (vlDespesasPagas_DespesasComSaude_Quadro2 - vlDespesasPagas_RPInscIndevid - vlDespesasPagas_Custeadas - vlDespesasPagas_CusteadasRPCanceladosADC)

                            nrLinhaQuadro3B = 1
                            ' First row of the minimum table: the floor of 15% of the realised
                            ' revenue.
                            glfDespesaMinimaASPS.Insert()
                            glfDespesaMinimaASPS.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3B

                            glfDespesaMinimaASPS.FieldByName("idGrupo").AsInteger = 1
                            ' Acrescentado em 21/08/2019
                            ' Tipo de Registro
                            ' 0 - Subtotais ou Totais de Linha;
                            ' 1 - Totais de Coluna.

                            glfDespesaMinimaASPS.FieldByName("idTotalGeral").AsInteger = -1
                            glfDespesaMinimaASPS.FieldByName("dsLinha").AsString = "Despesa Mínima a ser Aplicada em ASPS (XVII) = (III) x 15% (LC 141/2012)"

                            ' 25/05/2020
                            ' Ocorre um divergencia quando o valor representado no byte de movimento de renúncia nao está trancado e existe uma 
                            ' renuncia criada. O Relatório fica com um valor da renuncia e o Banco com um valor diferente da renuncia. SEMper campo/byte renuncia como zero ...
                            ' Corrigido de 0,15 para 15

                            glfDespesaMinimaASPS.FieldByName("vlDespesaEmpenhada_h").AsCurrency = (glfTotalReceitasRealizadas_Quadro1 / 100) * 15

                            ' For example, revenue of 6,000,000 gives 6,000,000 / 100 x 15 =
                            ' 900,000. The value is read back to compare it with the percentage
                            ' from the municipal law.
                            Dim vlDespMinASPS_15Porcento As Decimal = glfDespesaMinimaASPS.FieldByName("vlDespesaEmpenhada_h").AsCurrency

                            Dim vlDespesaMinimaASPS_Previsto As Decimal

                            ' 25/05/2020
                            ' Usar a Despesa minima estipulada na Loa 
                            ' Caso a LÖA nao tenha previsto, usar o percentual da IECP

                            strSQL = "SELECT VlMovimento FROM RelLRFGastosSaude"
                            ' Looks up the municipal-law percentage stored in the health table
                            ' under the current fiscal year as code, with type 4.
                            strSQL &= " WHERE  cdReduzido = " & glbExercicio
                            strSQL &= "   AND idtipo = 4"

                            Dim ctRs As VBLibrary.DAORecordset

                            ' A failed lookup leaves the routine right away, so the minimum, the
                            ' difference rows and their module-level results are not produced.
                            If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, ctRs) Then Exit Sub

                            ' With no row found, the percentage stays at the Decimal default of 0,
                            ' so the municipal-law line becomes 0 and the 15% floor wins.
                            If Not ctRs.EOF Then vlDespesaMinimaASPS_Previsto = CDec(ctRs("vlMovimento").Value)

                            ctRs.Close()

                            nrLinhaQuadro3B = nrLinhaQuadro3B + 1
                            glfDespesaMinimaASPS.Insert()
                            glfDespesaMinimaASPS.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3B

                            glfDespesaMinimaASPS.FieldByName("idGrupo").AsInteger = 1
                            ' Acrescentado em 21/08/2019
                            ' Tipo de Registro
                            ' 0 - Subtotais ou Totais de Linha;
                            ' 1 - Totais de Coluna.

                            glfDespesaMinimaASPS.FieldByName("idTotalGeral").AsInteger = -1
                            glfDespesaMinimaASPS.FieldByName("dsLinha").AsString = "Despesa Mínima a ser Aplicada em ASPS (XVII) = (III) x % (Lei Orgânica Municipal)"

                            ' The stored value is treated as a percentage. For example, 18 on
                            ' revenue of 6,000,000 gives 1,080,000.
                            glfDespesaMinimaASPS.FieldByName("vlDespesaEmpenhada_h").AsCurrency = (glfTotalReceitasRealizadas_Quadro1 / 100) * vlDespesaMinimaASPS_Previsto

                            Dim vlDespMinASPS_Lei_OrgMunicipal As Decimal = glfDespesaMinimaASPS.FieldByName("vlDespesaEmpenhada_h").AsCurrency

                            ' The required minimum (XVII) is the larger of the two values. With
                            ' the numbers above, 1,080,000 beats 900,000. On a tie the
                            ' municipal-law value is taken, which is the same amount.
                            If vlDespMinASPS_15Porcento > vlDespMinASPS_Lei_OrgMunicipal Then
                                glfDespesaMinimaAplicadaASPS_XVII = vlDespMinASPS_15Porcento
                            Else
                                glfDespesaMinimaAplicadaASPS_XVII = vlDespMinASPS_Lei_OrgMunicipal
                            End If

                            nrLinhaQuadro3C = 1
                            ' Line XVIII. Its values are read from glfDespesaSaudeNaoComp, whose
                            ' current record is still the XVI row inserted last.
                            glfDespesaSaudeNaoComp2.Insert()
                            glfDespesaSaudeNaoComp2.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3C

                            glfDespesaSaudeNaoComp2.FieldByName("idGrupo").AsInteger = 1
                            ' Acrescentado em 21/08/2019
                            ' Tipo de Registro
                            ' 0 - Subtotais ou Totais de Linha;
                            ' 1 - Totais de Coluna.

                            glfDespesaSaudeNaoComp2.FieldByName("idTotalGeral").AsInteger = -1
                            glfDespesaSaudeNaoComp2.FieldByName("dsLinha").AsString = "Diferença entre o Valor Aplicado e a Despesa Mínima a ser Aplicada (XVIII) = (XVI (d ou e) - XVII)1"

                            Dim vlDespesaSaudeNaoComp2 As Decimal

                            ' Campo de Empenho
                            If glfnrMesFinal = 12 Then

                                ' At month 12 the committed and paid columns are compared with the
                                ' minimum, and the liquidated column is zeroed. For example,
                                ' 972,000 - 1,080,000 = -108,000.
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaEmpenhada_h").AsCurrency = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency - glfDespesaMinimaAplicadaASPS_XVII
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaLiquidada_I").AsCurrency = 0
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency - glfDespesaMinimaAplicadaASPS_XVII

                                vlDespesaSaudeNaoComp2 = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency - glfDespesaMinimaAplicadaASPS_XVII
                            Else

                                ' In other months the liquidated and paid columns are used, the
                                ' committed column is zeroed, and the difference is taken from the
                                ' liquidated value.
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaEmpenhada_h").AsCurrency = 0
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaLiquidada_I").AsCurrency = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency - glfDespesaMinimaAplicadaASPS_XVII
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency - glfDespesaMinimaAplicadaASPS_XVII

                                vlDespesaSaudeNaoComp2 = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency - glfDespesaMinimaAplicadaASPS_XVII

                            End If

                            ' (6) Limite não Cumprido (XIX) = (XVIII) (Quando valor for inferior a zero)

                            nrLinhaQuadro3C = nrLinhaQuadro3C + 1
                            glfDespesaSaudeNaoComp2.Insert()
                            glfDespesaSaudeNaoComp2.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3C

                            glfDespesaSaudeNaoComp2.FieldByName("idGrupo").AsInteger = 1
                            ' Acrescentado em 21/08/2019
                            ' Tipo de Registro
                            ' 0 - Subtotais ou Totais de Linha;
                            ' 1 - Totais de Coluna.

                            glfDespesaSaudeNaoComp2.FieldByName("idTotalGeral").AsInteger = -1
                            glfDespesaSaudeNaoComp2.FieldByName("dsLinha").AsString = "Limite não Cumprido (XIX) = (XVIII) (Quando valor for inferior a zero)"

                            ' Line XIX shows the shortfall as a positive amount, and only when the
                            ' difference is negative. It always goes into the committed column,
                            ' whatever the month. With -108,000 it shows 108,000.
                            If vlDespesaSaudeNaoComp2 < 0 Then

                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaEmpenhada_h").AsCurrency = -vlDespesaSaudeNaoComp2
                            End If

                            ' The shortfall is kept in a module-level variable. With no shortfall
                            ' it holds whatever the row's committed column has by default.
                            glfTotalLimiteNaoCumprido_XIX = glfDespesaSaudeNaoComp2.FieldByName("vlDespesaEmpenhada_h").AsCurrency

                            ' (15) PERCENTUAL DA RECEITA  DE IMPOSTOS E TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS APLICADO EM ASPS  (XVI / III)*100 (mínimo de 15% 
                            ' conforme LC n° 141/2012 ou % da Lei Orgânica Municipal)
                            nrLinhaQuadro3C = nrLinhaQuadro3C + 1
                            glfDespesaSaudeNaoComp2.Insert()
                            glfDespesaSaudeNaoComp2.FieldByName("nrLinha").AsInteger = nrLinhaQuadro3C

                            glfDespesaSaudeNaoComp2.FieldByName("idGrupo").AsInteger = 1
                            ' Acrescentado em 21/08/2019
                            ' Tipo de Registro
                            ' 0 - Subtotais ou Totais de Linha;
                            ' 1 - Totais de Coluna.

                            glfDespesaSaudeNaoComp2.FieldByName("idTotalGeral").AsInteger = -1
                            glfDespesaSaudeNaoComp2.FieldByName("dsLinha").AsString = "PERCENTUAL DA RECEITA  DE IMPOSTOS E TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS APLICADO EM ASPS  (XVI / III)*100 (mínimo de 15% conforme LC n° 141/2012 ou % da Lei Orgânica Municipal)"

                            ' 2017
                            glfPercentualLimiteConstitucional = funRetornaPercentualMinimoSaude()

                            ' The minimum percentage is placed in the same column the difference
                            ' row used: committed at month 12, liquidated otherwise.
                            If glfnrMesFinal = 12 Then
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaEmpenhada_h").AsCurrency = glfPercentualLimiteConstitucional
                            Else
                                glfDespesaSaudeNaoComp2.FieldByName("vlDespesaLiquidada_I").AsCurrency = glfPercentualLimiteConstitucional
                            End If

                            ' Toogle somente 1 seta (ultimo bimestre) descarta os campos do pass=?vel preenchimento

                            glfPercAplicado = 0

                            ' Module-level applied value and applied percentage, taken from the
                            ' XVI row. The column follows the same month-12 rule. The required
                            ' minimum is set to 15 in both branches.
                            If glfnrMesFinal = 12 Then
                                glfAplicadoAteBimestre = glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency

                                glfMinimoAAplicar = 15

                                ' Division guard: with zero revenue the percentage stays 0. For
                                ' example, 972,000 / 6,000,000 x 100 = 16.2, rounded to two
                                ' decimals.
                                If glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency <> 0 Then
                                    glfPercAplicado = modFuncoesGerais.funArredondarPerc(Convert.ToDouble(((glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency / glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) * 100)), 2)
                                End If
                            Else
                                ' Campo de Liquidacao
                                glfAplicadoAteBimestre = glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency

                                glfMinimoAAplicar = 15

                                If glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency <> 0 Then
                                    glfPercAplicado = modFuncoesGerais.funArredondarPerc(Convert.ToDouble(((glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency / glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) * 100)), 2)
                                End If
                            End If

                            ' Only the XML and IA generation modes rebuild the output container
                            ' for this section.
                            If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML OrElse glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then

                                ' 2022
                                subGerarContainer_Quadro3()
                            End If

                        End If

                    End If

                End If ' If funExecRecordSetContainer(strSQL, ctRestosAPagarNProcInscIndevidInfoVlSaldo) Then

            End If

            ' Releases the unprocessed payables container, including on paths where the first
            ' query failed before it was released inside the block.
            ctRPNaoProcessados = Nothing

        Catch excErro As Exception

            ' Shows the error and leaves the routine. Any rows and module-level values already set
            ' are not rolled back.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Sub
        End Try

    End Sub

End Module
