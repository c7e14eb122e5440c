' Builds a fiscal-results statement in three sections: receipt rows, then expense rows, then rows
' for results, targets and debt. Every row is inserted by a subInsere... helper, which reads
' totals left in shared glf fields by the totalizing and subtracting helpers. Each parent total is
' loaded, shown, and then has the detail codes already shown subtracted from it, which produces an
' "Outras" or "Demais" remainder row. Local accumulators carry the primary receipt and primary
' expense totals into the primary result, which then combines with debt figures from a
' clsSICONFI_RGF_ANEXO02 instance to give the nominal and adjusted results. Branches on
' glbExercicio add codes from 2022 and renumber row labels from 2020.
Partial Public Class clsSICONFI_RREO_ANEXO06

    Private Sub MontaContainerRelatorio_2019()


        ' vlMeta first holds a target read from RelLRFResultadoNominal. Later it is reused for the
        ' period value of receipt IX, and that value is what the adjusted nominal result subtracts
        ' as "- IX".
        Dim vlMeta As Decimal

        ' These four start as the RECEITAS CORRENTES (I) totals, and rows II and III are then
        ' taken out of them, leaving IV = I - II - III in each column. For example, prevista 1000
        ' minus II 50 minus III 30 gives 920 on row IV. Only the prevista, periodo and anterior
        ' values are printed.
        Dim vlPrevista As Decimal
        Dim vlBimestre As Decimal
        Dim vlPeriodo As Decimal
        Dim vlAnterior As Decimal

        ' Like every Decimal local, this starts at zero, so the three add blocks below (after XV,
        ' XXI and XXII) give XXIII = XV + XXI + XXII with no explicit initialization.
        Dim vlDespesaPrimariaTotalPrevista As Decimal

        ' Both deductions come from the RGF Anexo02 object: index 3 gives the period value and
        ' index 1 the earlier one.
        Dim vlDeducoesPeriodo As Decimal
        Dim vlDeducoesAnoAnterior As Decimal

        ' Set to primary receipt total (XII, period column) minus the paid expense amounts
        ' gathered in the accumulators. It also feeds the nominal results below.
        Dim vlResultadoPrimarioPeriodo As Decimal

        Dim vlResultadoNominalPeriodo As Decimal

        ' These start as RECEITAS DE CAPITAL (V). Rows VI, VII, VIII, IX and X are each subtracted
        ' right after being inserted, which leaves XI. The Alienação de Bens row itself is never
        ' subtracted; only its sub-rows VIII and IX are.
        Dim vlReceitasPrimariasCapitalPrev As Decimal
        Dim vlReceitasPrimariasCapitalBim As Decimal
        Dim vlReceitasPrimariasCapitalPer As Decimal
        Dim vlReceitasPrimariasCapitalAnt As Decimal

        ' These expense accumulators each sum one value column across rows XV, XXI and XXII.
        ' vlTotalDespesasRPNaoProcNaoLiquidados collects glfvlRPNaoProcPago, the last of the seven
        ' columns.
        Dim vlTotalDespesasEmpenhado As Decimal
        Dim vlTotalDespesasLiquidado As Decimal
        Dim vlTotalDespesasPago As Decimal
        Dim vlTotalDespesasRPProcessados As Decimal
        Dim vlTotalDespesasRPNaoProcLiquidados As Decimal
        Dim vlTotalDespesasRPNaoProcNaoLiquidados As Decimal

        ' Holds the period column of XII, kept for the primary result once the expense section has
        ' overwritten the shared glf totals.
        Dim vlReceitaPrimariaTotalPer As Decimal

        ' Three and five spaces, put in front of labels to indent sub-rows at two depths under
        ' their totals.
        Dim locDigito1 As String = Space(3)
        Dim locDigito2 As String = Space(5)

        ' Seven entries, indexes 0 to 6. Each loop below places one entry in the last position of
        ' its code patterns, so every pattern line inside a loop runs seven times.
        Dim vETmp(6) As Short
        Dim i As Integer

        ' Gets NotaExplicativa and Assinatura fields near the end.
        ' fugImprimeInformacaoAdicionalRelatorio receives the container, and both fields are then
        ' read back from it into rows.
        Dim oContainerMetas As New SULibrary.clsContainer

        ' The absolute accounting balance shown as PASSIVOS RECONHECIDOS NA DC (XXXIV), later
        ' added into the adjusted nominal result.
        Dim locTotalPassivosReconhecidosNaDC As Decimal


        ' Serves here only as a data source. InicializaVariaveis and CarregarDados must run before
        ' its indexer or any of its ObterValor... methods is read.
        Dim locObjRelSICONFI_RGF_ANEXO02 As New clsSICONFI_RGF_ANEXO02

        Dim locValorDividaConsolidadaPeriodo As Decimal
        Dim locValorDividaConsolidadaAnterior As Decimal


        Dim locValorDisponibilidadeCaixaBrutaPeriodo As Decimal
        Dim locValorDisponibilidadeCaixaBrutaAnterior As Decimal

        Dim locValorDisponibilidadeCaixaPeriodo As Decimal
        Dim locValorDisponibilidadeCaixaAnterior As Decimal


        Dim locValorRestosPagarPeriodo As Decimal
        Dim locValorRestosPagarAnterior As Decimal

        ' Filled only from 2022. In earlier years both stay zero and their row is not inserted.
        Dim locValorDepositosRestituiveisPeriodo As Decimal
        Dim locValorDepositosRestituiveisAnterior As Decimal

        '------------------------
        Dim locValorDemaisHaveresFinanceirosAnterior As Decimal

        ' Starts at zero. It gets glfVlPrevista from the 9,9,9 receipt total plus the accounting
        ' balance held in locSaldoExercicioAnteriorBrutoPeriodo, and the sum is shown as SALDO DE
        ' EXERCÍCIOS ANTERIORES.
        Dim locSaldoExercicioAnteriorBrutoBim As Decimal
        Dim locSaldoExercicioAnteriorBrutoPeriodo As Decimal

        Dim locValorDemaisHaveresFinanceirosPeriodo As Decimal
        ' The index-1 net consolidated debt. The Periodo variable below holds index 3, and their
        ' difference is the nominal result below the line.
        Dim locValorDividaConsolidadaLiquida As Decimal
        Dim locValorDividaConsolidadaLiquidaPeriodo As Decimal

        ' Net debt at index 1 minus net debt at index 3. It is row XXXII and the first term of the
        ' adjusted nominal result.
        Dim locValorResultadoNominalAteBim As Decimal

        ' Restos a pagar at index 1 minus index 3, shown as row XXXIII and subtracted in the
        ' adjusted nominal result.
        Dim locValorVariacaoRPPAnterior As Decimal

        Dim locDataInicial As Date
        Dim locDataFinal As Date

        Dim locDescricaoPeriodo As String = ""


        ' Built once up front. Its Obter method is called only in the 2022-and-later branch of the
        ' adjustments.
        Dim locAjusteMetodologicoServico As New GARMETIX.Financeira.Aplicacao.AjusteMetodologicoServico(False)
        Dim locAjusteMetodologico As GARMETIX.Financeira.Aplicacao.AjusteMetodologicoViewModel

        ' These stay at zero unless the 2022 service returns an object. A missing record therefore
        ' enters the adjusted formula as zero.
        Dim precatoriosbim As Decimal
        Dim ajustesrrpsbim As Decimal
        Dim outrosajustesbim As Decimal

        ' The Ativo and Passivo values are absolute balances used in both the nominal result above
        ' the line and the primary result below it. locSubTotalizaVariacaoAjuste first holds the
        ' adjusted nominal result and is then reused for the primary result below the line.
        Dim locSubTotalizaVariacaoPassivo As Decimal
        Dim locSubTotalizaVariacaoAjuste As Decimal
        Dim locSubTotalizaVariacaoAtivo As Decimal

        ' The absolute balance left by PreencherLinhaAjusteMetodologico, added in the adjusted
        ' nominal result after XXXIV.
        Dim locAjusteMetodologicoAnoAnterior As Decimal

        ' Fills the seven pattern endings used by every loop below. Changing them changes which
        ' codes each loop totals or subtracts.
        vETmp(0) = 2
        vETmp(1) = 4
        vETmp(2) = 5
        vETmp(3) = 6
        vETmp(4) = 7
        vETmp(5) = 8
        vETmp(6) = 9


        ' The shared index is zeroed and the line list reloaded before each section's inserts. The
        ' section letter is "R" here, and later "D" and "M".
        locIndice = 0
        locListaAnexo06Linha = locAnexo06LinhaSrv.ObterTodos(glbExercicio, "R", False, glbDataBasePAODBC)

        ' RECEITAS CORRENTES (I) is built from a level-one total opened with False. The loop then
        ' extends it with True, adding the seven patterns that begin with 2.
        subTotalizaReceitasNivelUm(1, False)


        For i = LBound(vETmp) To UBound(vETmp)
            subTotalizaReceitasPorNivel(New String() {2, "X", "X", "X", "XX", "X", vETmp(i)}, True)
        Next i

        ' Row inserts receive prevista, periodo and anterior. The bimester total is not passed to
        ' any receipt row.
        subInsereLinhaReceitas("RECEITAS CORRENTES(I)", 1, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        '**********************************************************
        vlPrevista = glfVlPrevista
        ' The snapshot is taken while the glf fields still hold row I. The next totalizing call
        ' overwrites them.
        vlBimestre = glfVlBimestre
        vlPeriodo = glfVlPeriodo
        vlAnterior = glfVlAnterior


        ' Each row group opens with a False call and adds to it with True calls; the row inserted
        ' next then reads the glf totals. This group loads the Impostos total for its row.
        subTotalizaReceitasNivelDois(1, 1, False)
        subInsereLinhaReceitas(locDigito1 & "Impostos, Taxas e Contribuições de Melhoria", 5, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' IPTU group. From 2022 one more level-five code is added; its fifth position comes from
        ' glfIdDespesasDeCapital as it stands.
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 1, 1, False)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 1, 1, 2, glfIdDespesasDeCapital, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "IPTU", glfIdPessoalEncargosSociais, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        ' ISS group: two level-six codes, plus two more from 2022.
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 2, 3, False)
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 2, 4, True)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelSeis(1, 1, 1, 4, 51, 1, True)
            subTotalizaReceitasNivelSeis(1, 1, 1, 4, 51, 2, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "ISS", 20, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' ITBI group: one level-six code, plus a level-five code from 2022.
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 1, 4, False)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 1, 1, 2, 53, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "ITBI", glfIdOutrasDespesasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' IRRF group: two level-six codes, with no year branch.
        subTotalizaReceitasNivelSeis(1, 1, 1, 3, 3, 1, False)
        subTotalizaReceitasNivelSeis(1, 1, 1, 3, 3, 4, True)
        subInsereLinhaReceitas(locDigito2 & "IRRF", glfIdDespesasPrimariasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' The Impostos total is reloaded, and every code used by the IPTU, ISS, ITBI and IRRF
        ' rows, 2022 ones included, is subtracted. For example, 400 - 100 - 150 - 40 - 60 leaves
        ' 50 for the remainder row. The list must mirror the four groups above, or a code would
        ' appear in two rows.
        subTotalizaReceitasNivelDois(1, 1, False)

        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 1, 1)
        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 2, 3)
        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 2, 4)
        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 1, 4)
        subSubtrairReceitasNivelSeis(1, 1, 1, 3, 3, 1)
        subSubtrairReceitasNivelSeis(1, 1, 1, 3, 3, 4)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 1, 1, 2, glfIdDespesasDeCapital)
            subSubtrairReceitasNivelSeis(1, 1, 1, 4, 51, 1)
            subSubtrairReceitasNivelSeis(1, 1, 1, 4, 51, 2)
            subSubtrairReceitasNivelCinco(1, 1, 1, 2, 53)
        End If

        ' Inserted while the glf fields hold the remainder built just above.
        subInsereLinhaReceitas(locDigito2 & "Outros Impostos, Taxas, e Contribuições de Melhoria", glfIdDespesasDeCapital, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        '**************************************************** INICIO TOTALIZAÇÃO **************************
        subTotalizaReceitasNivelDois(1, 2, False)
        ' Contribuições is one level-two total with no breakdown, so it needs no remainder row.
        subInsereLinhaReceitas(locDigito1 & "Contribuições", glfIdContribuicoes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '**************************************************** INICIO TOTALIZAÇÃO **************************

        subTotalizaReceitasNivelDois(1, 3, False)
        ' Receita Patrimonial total. Its Aplicações Financeiras sub-row is row II of the primary
        ' calculation.
        subInsereLinhaReceitas(locDigito1 & "Receita Patrimonial", 80, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Row II sums six level-six codes. From 2022 it adds six level-five codes, and the
        ' remainder below subtracts the same twelve.
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 1, False)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 2, True)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 3, True)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 4, True)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 5, True)
        subTotalizaReceitasNivelSeis(1, 3, 2, 9, 0, 1, True)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 3, 2, 1, 1, True)
            subTotalizaReceitasNivelCinco(1, 3, 2, 1, 2, True)
            subTotalizaReceitasNivelCinco(1, 3, 2, 1, 3, True)
            subTotalizaReceitasNivelCinco(1, 3, 2, 1, 4, True)
            subTotalizaReceitasNivelCinco(1, 3, 2, 1, 5, True)
            subTotalizaReceitasNivelCinco(1, 3, 2, 9, 99, True)
        End If

        subInsereLinhaReceitas(locDigito2 & "Aplicações Financeiras (II)", 90, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        '**************************************************** INICIO SUBTRAIR **************************

        vlPrevista = (vlPrevista - glfVlPrevista)
        vlBimestre = (vlBimestre - glfVlBimestre)
        vlPeriodo = (vlPeriodo - glfVlPeriodo)
        vlAnterior = (vlAnterior - glfVlAnterior)

        ' Reloads Receita Patrimonial and subtracts the row II codes, leaving Outras Receitas
        ' Patrimoniais. For example, 120 - 50 = 70.
        subTotalizaReceitasNivelDois(1, 3, False)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 1)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 2)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 3)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 4)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 5)
        subSubtrairReceitasNivelSeis(1, 3, 2, 9, 0, 1)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 3, 2, 1, 1)
            subSubtrairReceitasNivelCinco(1, 3, 2, 1, 2)
            subSubtrairReceitasNivelCinco(1, 3, 2, 1, 3)
            subSubtrairReceitasNivelCinco(1, 3, 2, 1, 4)
            subSubtrairReceitasNivelCinco(1, 3, 2, 1, 5)
            subSubtrairReceitasNivelCinco(1, 3, 2, 9, 99)
        End If
        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        subInsereLinhaReceitas(locDigito2 & "Outras Receitas Patrimoniais", 95, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        '**************************************************** INICIO TOTALIZAÇÃO **************************

        subTotalizaReceitasNivelDois(1, 7, False)
        '**************************************************** FIM TOTALIZAÇÃO **************************

        '*********************************** A Receita ***************************************

        subInsereLinhaReceitas(locDigito1 & "Transferências Correntes", glfIdTransferenciasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        '*************************************************************************************

        '*********************************** B Receita ***************************************
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 2, False)
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 3, True)
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 4, True)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelSeis(1, 7, 1, 1, 51, 1, True)
            subTotalizaReceitasNivelSeis(1, 7, 1, 1, 51, 2, True)
            subTotalizaReceitasNivelSeis(1, 7, 1, 1, 51, 3, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "Cota-Parte do FPM", 100, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '*************************************************************************************

        '*********************************** C Receita ***************************************
        subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 1, False)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 7, 2, 1, glfIdDespesasDeCapital, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "Cota-Parte do ICMS", 110, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '*************************************************************************************

        '*********************************** D Receita ***************************************
        subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 2, False)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 7, 2, 1, 51, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "Cota-Parte do IPVA", glfIdDespesasPrimariasDeCapital, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '*************************************************************************************

        '*********************************** E Receita ***************************************
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 5, False)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 7, 1, 1, 52, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "Cota-Parte do ITR", glfIdReservaDeContigencia, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '*************************************************************************************

        '*********************************** E Receita ***************************************
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 6, 1, False)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 7, 1, 9, 51, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "Transferências da LC 87/1996", 134, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '*************************************************************************************

        '*********************************** E Receita ***************************************
        subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 3, False)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 7, 2, 1, 52, True)
        End If
        subInsereLinhaReceitas(locDigito2 & "Transferências da LC 61/1989", 136, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        'ajustes TCE
        If glbExercicio >= 2022 Then
            ' From 2022 the FUNDEB row sums one level-six code, two level-four codes and another
            ' level-six code. Earlier years use a single level-five code.
            subTotalizaReceitasNivelSeis(1, 7, 5, 8, 1, 1, False)
            SubTotalizaReceitasNivelQuatro(1, 7, 1, 5, True)
            SubTotalizaReceitasNivelQuatro(1, 7, 5, 1, True)
            subTotalizaReceitasNivelSeis(1, 7, 1, 8, 9, 1, True)
        Else
            ' Before 2022, this level-five code is the FUNDEB row's only source.
            subTotalizaReceitasNivelCinco(1, 7, 5, 8, 1, False)
        End If
        subInsereLinhaReceitas(locDigito2 & "Transferências do FUNDEB", 138, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        '**************************************************** INICIO SUBTRAIR **************************
        subTotalizaReceitasNivelDois(1, 7, False)
        ' Reloads the 1,7 total and subtracts every code of the FPM, ICMS, IPVA, ITR, LC and
        ' FUNDEB groups, following the same year branches. What is left is Outras Transferências
        ' Correntes.
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 2)
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 3)
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 4)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelSeis(1, 7, 1, 1, 51, 1)
            subSubtrairReceitasNivelSeis(1, 7, 1, 1, 51, 2)
            subSubtrairReceitasNivelSeis(1, 7, 1, 1, 51, 3)
        End If
        subSubtrairReceitasNivelSeis(1, 7, 2, 8, 1, 1)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 7, 2, 1, glfIdDespesasDeCapital)
        End If
        subSubtrairReceitasNivelSeis(1, 7, 2, 8, 1, 2)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 7, 2, 1, 51)
        End If
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 5)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 7, 1, 1, 52)
        End If
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 6, 1)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 7, 1, 9, 51)
        End If
        subSubtrairReceitasNivelSeis(1, 7, 2, 8, 1, 3)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 7, 2, 1, 52)
        End If
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelSeis(1, 7, 5, 8, 1, 1)
            SubSubtrairReceitasNivelQuatro(1, 7, 1, 5)
            SubSubtrairReceitasNivelQuatro(1, 7, 5, 1)
            subSubtrairReceitasNivelSeis(1, 7, 1, 8, 9, 1)
        Else
            subSubtrairReceitasNivelCinco(1, 7, 5, 8, 1)
        End If
        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        '************************************************************************************************************************
        '*************************************** fim do primeira sub linha A,B,C,D e E *******************************************
        '************************************************************************************************************************
        subInsereLinhaReceitas(locDigito2 & "Outras Transferências Correntes", glfIdDespesaPrimariaTotal, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        '**************************************************** INICIO TOTALIZAÇÃO **************************
        subTotalizaReceitasNivelDois(1, 4, False)
        ' Together with the False call just above, this sums the 1,4, 1,5, 1,6 and 1,9 level-two
        ' totals. The loop then adds the seven patterns, giving Demais Receitas Correntes.
        subTotalizaReceitasNivelDois(1, 5, True)
        subTotalizaReceitasNivelDois(1, 6, True)
        subTotalizaReceitasNivelDois(1, 9, True)
        For i = LBound(vETmp) To UBound(vETmp)
            subTotalizaReceitasPorNivel(New String() {2, "X", "X", "X", "XX", "X", vETmp(i)}, True)
        Next i
        '**************************************************** FIM DA TOTALIZAÇÃO. ****************************************************

        subInsereLinhaReceitas(locDigito1 & "Demais Receitas Correntes", glfDemaisReceitasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        '**************************************************** INICIO SOMA **************************
        subTotalizaReceitasNivelSeis(1, 6, 4, 0, 1, 1, False)
        subTotalizaReceitasNivelSeis(1, 6, 4, 0, 3, 1, True)
        subTotalizaReceitasNivelSeis(1, 9, 2, 2, 1, 2, True)
        subTotalizaReceitasNivelSeis(1, 9, 9, 0, 11, 1, True)
        subTotalizaReceitasNivelSeis(1, 9, 9, 0, 99, 2, True)
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(1, 6, 4, 1, 1, True)
            subTotalizaReceitasNivelCinco(1, 6, 4, 1, 3, True)
            subTotalizaReceitasNivelSeis(1, 9, 2, 2, 6, 4, True)
            SubTotalizaReceitasNivelQuatro(1, 9, 4, 4, True)
            subTotalizaReceitasNivelCinco(1, 9, 9, 9, 11, True)
            subTotalizaReceitasNivelSeis(1, 9, 9, 9, 99, 3, True)
        End If
        '**************************************************** FIM DA SOMA  **************************************************
        For i = LBound(vETmp) To UBound(vETmp)
            subTotalizaReceitasPorNivel(New String() {2, 1, "X", "X", "XX", "X", vETmp(i)}, True)
            subTotalizaReceitasPorNivel(New String() {2, 3, "X", "X", "XX", "X", vETmp(i)}, True)
            subTotalizaReceitasPorNivel(New String() {2, 9, 2, "X", "XX", "X", vETmp(i)}, True)
            subTotalizaReceitasPorNivel(New String() {2, 9, 3, "X", "XX", "X", vETmp(i)}, True)
            subTotalizaReceitasPorNivel(New String() {2, 9, 4, "X", "XX", "X", vETmp(i)}, True)
        Next i
        '**************************************************** FIM DA TOTALIZAÇÃO. ****************************************************

        '************************************************************************************************************************
        '************************** Outras Receitas Financeiras (III) ***************************************************************
        '************************************************************************************************************************
        subInsereLinhaReceitas(locDigito2 & "Outras Receitas Financeiras (III)", 150, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '**************************************************** INICIO SUBTRAIR **************************
        vlPrevista = (vlPrevista - glfVlPrevista)
        vlBimestre = (vlBimestre - glfVlBimestre)
        vlPeriodo = (vlPeriodo - glfVlPeriodo)
        vlAnterior = (vlAnterior - glfVlAnterior)

        ' Reloads Demais Receitas Correntes and subtracts the codes summed into III. The loop
        ' below then adds, with True, patterns beginning with 2,2, 2,4, 2,9,1 and 2,9,9, which
        ' differ from those summed into III.
        subTotalizaReceitasNivelDois(1, 4, False)
        subTotalizaReceitasNivelDois(1, 5, True)
        subTotalizaReceitasNivelDois(1, 6, True)
        subTotalizaReceitasNivelDois(1, 9, True)
        subSubtrairReceitasNivelSeis(1, 6, 4, 0, 1, 1)
        subSubtrairReceitasNivelSeis(1, 6, 4, 0, 3, 1)
        subSubtrairReceitasNivelSeis(1, 9, 2, 2, 1, 2)
        subSubtrairReceitasNivelSeis(1, 9, 9, 0, 11, 1)
        subSubtrairReceitasNivelSeis(1, 9, 9, 0, 99, 2)
        If glbExercicio >= 2022 Then
            subSubtrairReceitasNivelCinco(1, 6, 4, 1, 1)
            subSubtrairReceitasNivelCinco(1, 6, 4, 1, 3)
            subSubtrairReceitasNivelSeis(1, 9, 2, 2, 6, 4)
            SubSubtrairReceitasNivelQuatro(1, 9, 4, 4)
            subSubtrairReceitasNivelCinco(1, 9, 9, 9, 11)
            subSubtrairReceitasNivelSeis(1, 9, 9, 9, 99, 3)
        End If


        For i = LBound(vETmp) To UBound(vETmp)
            subTotalizaReceitasPorNivel(New String() {2, 2, "X", "X", "XX", "X", vETmp(i)}, True)
            subTotalizaReceitasPorNivel(New String() {2, 4, "X", "X", "XX", "X", vETmp(i)}, True)
            subTotalizaReceitasPorNivel(New String() {2, 9, 1, "X", "XX", "X", vETmp(i)}, True)
            subTotalizaReceitasPorNivel(New String() {2, 9, 9, "X", "XX", "X", vETmp(i)}, True)
        Next i
        '**************************************************** FIM DA SUBTRAÇÃO ***************************

        subInsereLinhaReceitas(locDigito2 & "Receitas Correntes Restantes", 160, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Row IV uses the local running values rather than the glf fields. Example: 1000 - 50 - 30
        ' = 920.
        subInsereLinhaReceitas("RECEITAS PRIMÁRIAS CORRENTES (IV) = (I - II - III)", glfReceitasPrimariasCorrentes, vlPrevista, vlPeriodo, vlAnterior)

        '**************************************************** INICIO TOTALIZAÇÃO **************************
        subTotalizaReceitasNivelDois(2, 1, False)
        ' With the False 2,1 call above, this loads the capital level-two totals 2,1, 2,3, 2,2,
        ' 2,4 and 2,9. The loop then subtracts the matching seven patterns from each, and the
        ' result is row V.
        subTotalizaReceitasNivelDois(2, 3, True)
        subTotalizaReceitasNivelDois(2, 2, True)
        subTotalizaReceitasNivelDois(2, 4, True)
        subTotalizaReceitasNivelDois(2, 9, True)
        '**************************************************** FIM DA TOTALIZAÇÃO. ****************************************************

        '**************************************************** INICIO SUBTRAÇÃO. ****************************************************
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 1, "X", "X", "XX", "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 3, "X", "X", "XX", "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 2, "X", "X", "XX", "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 4, "X", "X", "XX", "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 9, "X", "X", "XX", "X", vETmp(i)})
        Next i
        '*************************************** RECEITAS DE CAPITAL (V) ***************************
        subInsereLinhaReceitas("RECEITAS DE CAPITAL (V)", glfIdReceitasDeCapital, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        '********************************************** Operações de Crédito (VI) ***************************************************
        vlReceitasPrimariasCapitalPrev = glfVlPrevista
        vlReceitasPrimariasCapitalBim = glfVlBimestre
        vlReceitasPrimariasCapitalPer = glfVlPeriodo
        vlReceitasPrimariasCapitalAnt = glfVlAnterior

        ' Row VI is the 2,1 total less its seven patterns.
        subTotalizaReceitasNivelDois(2, 1, False)
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 1, "X", "X", "XX", "X", vETmp(i)})
        Next i

        subInsereLinhaReceitas(locDigito1 & "Operações de Crédito (VI)", glfIdJurosEncargosAtivos, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Subtracts VI. For example, V of 300 minus VI of 100 leaves 200 in the period column.
        vlReceitasPrimariasCapitalPrev = (vlReceitasPrimariasCapitalPrev - glfVlPrevista)
        vlReceitasPrimariasCapitalBim = (vlReceitasPrimariasCapitalBim - glfVlBimestre)
        vlReceitasPrimariasCapitalPer = (vlReceitasPrimariasCapitalPer - glfVlPeriodo)
        vlReceitasPrimariasCapitalAnt = (vlReceitasPrimariasCapitalAnt - glfVlAnterior)
        '**************************************************** INICIO SUBTRAÇÃO. ****************************************************
        subTotalizaReceitasNivelDois(2, 3, False)
        ' Row VII is the 2,3 total, less its seven patterns.
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 3, "X", "X", "XX", "X", vETmp(i)})
        Next i
        '*************************************** Amortização de Empréstimos (VII) ***********************************************
        subInsereLinhaReceitas(locDigito1 & "Amortização de Empréstimos (VII)", 180, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Subtracts VII from the capital running values.
        vlReceitasPrimariasCapitalPrev = (vlReceitasPrimariasCapitalPrev - glfVlPrevista)
        vlReceitasPrimariasCapitalBim = (vlReceitasPrimariasCapitalBim - glfVlBimestre)
        vlReceitasPrimariasCapitalPer = (vlReceitasPrimariasCapitalPer - glfVlPeriodo)
        vlReceitasPrimariasCapitalAnt = (vlReceitasPrimariasCapitalAnt - glfVlAnterior)
        '**************************************************** INICIO SUBTRAÇÃO. ****************************************************
        subTotalizaReceitasNivelDois(2, 2, False)
        ' Alienação de Bens is the 2,2 total less its patterns. It is shown, but only its sub-rows
        ' VIII and IX are taken out of the capital running values.
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 2, "X", "X", "XX", "X", vETmp(i)})
        Next i
        '*************************************** Alienação de Bens ***********************************************************
        subInsereLinhaReceitas(locDigito1 & "Alienação de Bens", 190, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Row VIII starts from one level-six code. From 2022 it adds a level-five code and
        ' subtracts six-element patterns. In 2020 and 2021 it subtracts seven-element patterns,
        ' and before 2020 nothing is subtracted.
        subTotalizaReceitasNivelSeis(2, 2, 1, 8, 1, 1, False) 'tcemg
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(2, 2, 1, 1, 1, True)
            For i = LBound(vETmp) To UBound(vETmp)
                subSubtrairReceitasPorNivel(New String() {2, 2, 1, 1, 1, vETmp(i)})
            Next i
        Else
            If glbExercicio >= 2020 Then
                For i = LBound(vETmp) To UBound(vETmp)
                    subSubtrairReceitasPorNivel(New String() {2, 2, 1, 8, 1, 1, vETmp(i)})
                Next i
            End If
        End If

        subInsereLinhaReceitas(locDigito2 & "Receitas de Alienação de Investimentos Temporários (VIII)", glfIdDividaConsolidada, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Subtracts VIII from the capital running values.
        vlReceitasPrimariasCapitalPrev = (vlReceitasPrimariasCapitalPrev - glfVlPrevista)
        vlReceitasPrimariasCapitalBim = (vlReceitasPrimariasCapitalBim - glfVlBimestre)
        vlReceitasPrimariasCapitalPer = (vlReceitasPrimariasCapitalPer - glfVlPeriodo)
        vlReceitasPrimariasCapitalAnt = (vlReceitasPrimariasCapitalAnt - glfVlAnterior)

        'tcemg
        subTotalizaReceitasNivelSeis(2, 2, 1, 8, 1, 2, False)
        ' Row IX follows the same year branches as VIII, with a 2 in place of the 1 in the last
        ' fixed position.
        If glbExercicio >= 2022 Then
            subTotalizaReceitasNivelCinco(2, 2, 1, 1, 2, True)
            For i = LBound(vETmp) To UBound(vETmp)
                subSubtrairReceitasPorNivel(New String() {2, 2, 1, 1, 2, vETmp(i)})
            Next i
        Else
            If glbExercicio >= 2020 Then
                For i = LBound(vETmp) To UBound(vETmp)
                    subSubtrairReceitasPorNivel(New String() {2, 2, 1, 8, 1, 2, vETmp(i)})
                Next i
            End If
        End If

        subInsereLinhaReceitas(locDigito2 & "Receitas de Alienação de Investimentos Permanentes (IX)", glfIdDeducoes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        '**************************************************** INICIO SUBTRAIR *****************************
        vlReceitasPrimariasCapitalPrev = (vlReceitasPrimariasCapitalPrev - glfVlPrevista)
        vlReceitasPrimariasCapitalBim = (vlReceitasPrimariasCapitalBim - glfVlBimestre)
        vlReceitasPrimariasCapitalPer = (vlReceitasPrimariasCapitalPer - glfVlPeriodo)
        vlReceitasPrimariasCapitalAnt = (vlReceitasPrimariasCapitalAnt - glfVlAnterior)

        ' Reloads 2,2 and subtracts the VIII and IX codes ending in 1 and 3. From 2022 it also
        ' subtracts two five-element codes, then the patterns, leaving Outras Alienações de Bens.
        subTotalizaReceitasNivelDois(2, 2, False)
        subSubtrairReceitasPorNivel(New String() {2, 2, 1, 8, 1, 1, 1})
        subSubtrairReceitasPorNivel(New String() {2, 2, 1, 8, 1, 1, 3})
        subSubtrairReceitasPorNivel(New String() {2, 2, 1, 8, 1, 2, 1})
        subSubtrairReceitasPorNivel(New String() {2, 2, 1, 8, 1, 2, 3})

        If glbExercicio >= 2022 Then
            subSubtrairReceitasPorNivel(New String() {2, 2, 1, 1, 1})
            subSubtrairReceitasPorNivel(New String() {2, 2, 1, 1, 2})
        End If

        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 2, "X", "X", "XX", "X", vETmp(i)})
        Next i


        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        subInsereLinhaReceitas(locDigito2 & "Outras Alienações de Bens", 220, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Transferências de Capital is the 2,4 total less its seven patterns.
        subTotalizaReceitasNivelDois(2, 4, False)
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 4, "X", "X", "XX", "X", vETmp(i)})
        Next i

        subInsereLinhaReceitas(locDigito1 & "Transferências de Capital", 230, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Right after the row insert, while the glf fields still hold these transfer totals, the
        ' same three values are written to columns 4, 5 and 6 at glfLinhaXLS. No other row in this
        ' routine does this.
        subInsereContainer(glfQuadroXLS, glfVlPrevista, glfLinhaXLS, 4)
        subInsereContainer(glfQuadroXLS, glfVlPeriodo, glfLinhaXLS, 5)
        subInsereContainer(glfQuadroXLS, glfVlAnterior, glfLinhaXLS, 6)

        ' Convênios sums four level-five codes; the fifth position of the first three comes from
        ' glfIdPessoalEncargosSociais as it stands. From 2022 it adds three level-four codes and
        ' two level-five codes, and the loop subtracts patterns built on the first four codes.
        subTotalizaReceitasNivelCinco(2, 4, 1, 8, glfIdPessoalEncargosSociais, False)
        subTotalizaReceitasNivelCinco(2, 4, 2, 8, glfIdPessoalEncargosSociais, True)
        subTotalizaReceitasNivelCinco(2, 4, 3, 8, glfIdPessoalEncargosSociais, True)
        subTotalizaReceitasNivelCinco(2, 4, 4, 8, 1, True)
        If glbExercicio >= 2022 Then
            SubTotalizaReceitasNivelQuatro(2, 4, 1, 4, True)
            SubTotalizaReceitasNivelQuatro(2, 4, 2, 2, True)
            SubTotalizaReceitasNivelQuatro(2, 4, 3, 2, True)
            subTotalizaReceitasNivelCinco(2, 4, 4, 1, glfIdDespesasDeCapital, True)
            subTotalizaReceitasNivelCinco(2, 4, 4, 1, 51, True)
        End If

        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 4, 1, 8, glfIdPessoalEncargosSociais, "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 4, 2, 8, glfIdPessoalEncargosSociais, "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 4, 3, 8, glfIdPessoalEncargosSociais, "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 4, 4, 8, 1, "X", vETmp(i)})
        Next i
        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        subInsereLinhaReceitas(locDigito2 & "Convênios", 240, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Outras Transferências de Capital reloads 2,4 and subtracts the Convênios codes with last
        ' positions 1 and 3. From 2022 it also subtracts the extra codes, and the pattern loop
        ' then runs.
        subTotalizaReceitasNivelDois(2, 4, False)
        '**************************************************** INICIO SUBTRAÇÃO. ****************************************************
        subSubtrairReceitasPorNivel(New String() {2, 4, 1, 8, glfIdPessoalEncargosSociais, "X", 1})
        subSubtrairReceitasPorNivel(New String() {2, 4, 1, 8, glfIdPessoalEncargosSociais, "X", 3})
        subSubtrairReceitasPorNivel(New String() {2, 4, 2, 8, glfIdPessoalEncargosSociais, "X", 1})
        subSubtrairReceitasPorNivel(New String() {2, 4, 2, 8, glfIdPessoalEncargosSociais, "X", 3})
        subSubtrairReceitasPorNivel(New String() {2, 4, 3, 8, glfIdPessoalEncargosSociais, "X", 1})
        subSubtrairReceitasPorNivel(New String() {2, 4, 3, 8, glfIdPessoalEncargosSociais, "X", 3})

        subSubtrairReceitasPorNivel(New String() {2, 4, 4, 8, 1, "X", 1})

        subSubtrairReceitasPorNivel(New String() {2, 4, 4, 8, 1, "X", 3})

        If glbExercicio >= 2022 Then
            subSubtrairReceitasPorNivel(New String() {2, 4, 1, 4})
            subSubtrairReceitasPorNivel(New String() {2, 4, 2, 2})
            subSubtrairReceitasPorNivel(New String() {2, 4, 3, 2})
            subSubtrairReceitasPorNivel(New String() {2, 4, 4, 1, glfIdDespesasDeCapital})
            subSubtrairReceitasPorNivel(New String() {2, 4, 4, 1, 51})
        End If
        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 4, "X", "X", "XX", "X", vETmp(i)})
        Next i
        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        subInsereLinhaReceitas(locDigito2 & "Outras Transferências de Capital", 250, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Outras Receitas de Capital is the 2,9 total less its seven patterns.
        subTotalizaReceitasNivelDois(2, 9, False)
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 9, "X", "X", "XX", "X", vETmp(i)})
        Next i

        subInsereLinhaReceitas(locDigito1 & "Outras Receitas de Capital", 260, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Row X sums the 2,9,2, 2,9,3 and 2,9,4 level-three totals, less their patterns.
        subTotalizaReceitasNivelTres(2, 9, 2, False)
        subTotalizaReceitasNivelTres(2, 9, 3, True)
        subTotalizaReceitasNivelTres(2, 9, 4, True)
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 9, 2, "X", "XX", "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 9, 3, "X", "XX", "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 9, 4, "X", "XX", "X", vETmp(i)})

        Next i

        '**************************************************** FIM DA SUBTRAÇÃO ***************************

        subInsereLinhaReceitas(locDigito2 & "Outras Receitas de Capital Não Primárias (X)", 270, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Subtracts X, which completes XI = V - VI - VII - VIII - IX - X. Example: 300 - 100 - 20
        ' - 10 - 5 - 15 = 150.
        vlReceitasPrimariasCapitalPrev = (vlReceitasPrimariasCapitalPrev - glfVlPrevista)
        vlReceitasPrimariasCapitalBim = (vlReceitasPrimariasCapitalBim - glfVlBimestre)
        vlReceitasPrimariasCapitalPer = (vlReceitasPrimariasCapitalPer - glfVlPeriodo)
        vlReceitasPrimariasCapitalAnt = (vlReceitasPrimariasCapitalAnt - glfVlAnterior)

        ' Outras Receitas de Capital Primárias sums 2,9,1 and 2,9,9, less their patterns.
        subTotalizaReceitasNivelTres(2, 9, 1, False)
        subTotalizaReceitasNivelTres(2, 9, 9, True)
        '**************************************************** INICIO SUBTRAÇÃO. ****************************************************
        For i = LBound(vETmp) To UBound(vETmp)
            subSubtrairReceitasPorNivel(New String() {2, 9, 1, "X", "XX", "X", vETmp(i)})
            subSubtrairReceitasPorNivel(New String() {2, 9, 9, "X", "XX", "X", vETmp(i)})
        Next i
        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        '*************************************** Outras Receitas de Capital Primárias ********************************
        subInsereLinhaReceitas(locDigito2 & "Outras Receitas de Capital Primárias", 280, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        '*************************************** RECEITAS PRIMÁRIAS DE CAPITAL (XI) = (V - VI - VII - VIII - IX - X) ********************************
        subInsereLinhaReceitas("RECEITAS PRIMÁRIAS DE CAPITAL (XI) = (V - VI - VII - VIII - IX - X)", glfIdReceitasPrimariasDeCapital, vlReceitasPrimariasCapitalPrev, vlReceitasPrimariasCapitalPer, vlReceitasPrimariasCapitalAnt)
        '*************************************** RECEITA PRIMÁRIA TOTAL (XII) = (IV + XI)********************************
        subInsereLinhaReceitas("RECEITA PRIMÁRIA TOTAL (XII) = (IV + XI)", glfIdReceitaPrimariaTotal, (vlPrevista + vlReceitasPrimariasCapitalPrev), (vlPeriodo + vlReceitasPrimariasCapitalPer), (vlAnterior + vlReceitasPrimariasCapitalAnt))
        ' XII, inserted just above, is IV plus XI in each column; for example 920 + 150 = 1070 in
        ' the period column. The period value is kept because the expense section overwrites the
        ' glf fields.
        vlReceitaPrimariaTotalPer = (vlPeriodo + vlReceitasPrimariasCapitalPer)

        'LISTA DESPESA
        locIndice = 0
        ' Switches the line list to the "D" set before any expense row is inserted.
        locListaAnexo06Linha = locAnexo06LinhaSrv.ObterTodos(glbExercicio, "D", False, glbDataBasePAODBC)

        '*************************************** DESPESAS CORRENTES (XIII)********************************
        subTotalizaDespesasNivelDois(3, 1, False)
        ' XIII sums the 3,1, 3,2 and 3,3 totals, then removes one level-four item under 3,3 whose
        ' third position comes from glfIdDespesasPrimariasCorrentes.
        subTotalizaDespesasNivelDois(3, 2, True)
        subTotalizaDespesasNivelDois(3, 3, True)
        subSubtrairDespesasNivelQuatro(3, 3, glfIdDespesasPrimariasCorrentes, 81, True)

        ' Expense rows take seven values: prevista, then empenhado, liquidado and pago for the
        ' period, then processed RP paid, unprocessed RP liquidated and unprocessed RP paid.
        subInsereLinhaDespesas("DESPESAS CORRENTES (XIII)", 5, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        '**************************************************** INICIO TOTALIZAÇÃO **************************
        subTotalizaDespesasNivelDois(3, 1, False)
        '**************************************************** FIM DA TOTALIZAÇÃO. ****************************************************
        subInsereLinhaDespesas(locDigito1 & "Pessoal e Encargos Sociais", glfIdPessoalEncargosSociais, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        ' Row XIV is the 3,2 total on its own.
        subTotalizaDespesasNivelDois(3, 2, False)
        subInsereLinhaDespesas(locDigito1 & "Juros e Encargos da Dívida (XIV) ", 20, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)



        ' Outras Despesas Correntes excludes the same level-four item as XIII. This keeps XIII
        ' equal to the sum of its three sub-rows.
        subTotalizaDespesasNivelDois(3, 3, False)
        subSubtrairDespesasNivelQuatro(3, 3, glfIdDespesasPrimariasCorrentes, 81, True)
        subInsereLinhaDespesas(locDigito1 & "Outras Despesas Correntes", glfIdOutrasDespesasCorrentes, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        '*************************************** DESPESAS PRIMÁRIAS CORRENTES (XV) = (XIII - XIV) ********************************
        subTotalizaDespesasNivelDois(3, 1, False)
        ' XV repeats XIII without 3,2, so it equals XIII - XIV. Example: 800 - 20 = 780.
        subTotalizaDespesasNivelDois(3, 3, True)
        subSubtrairDespesasNivelQuatro(3, 3, glfIdDespesasPrimariasCorrentes, 81, True)
        subInsereLinhaDespesas("DESPESAS PRIMÁRIAS CORRENTES (XV) = (XIII - XIV) ", glfIdDespesasPrimariasCorrentes, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        ' Adds each XV column into the XXIII accumulators before the next totalizing call
        ' overwrites the glf fields.
        vlDespesaPrimariaTotalPrevista = (vlDespesaPrimariaTotalPrevista + glfVlPrevista)
        vlTotalDespesasLiquidado = (vlTotalDespesasLiquidado + glfvlLiquidadoPeriodo)
        vlTotalDespesasEmpenhado = (vlTotalDespesasEmpenhado + glfvlEmpenhadoPeriodo)
        vlTotalDespesasPago = (vlTotalDespesasPago + glfvlPagoPeriodo)
        vlTotalDespesasRPProcessados = (vlTotalDespesasRPProcessados + glfvlRPProcessadoPago)
        vlTotalDespesasRPNaoProcLiquidados = (vlTotalDespesasRPNaoProcLiquidados + glfvlRPNaoProcLiquidado)
        vlTotalDespesasRPNaoProcNaoLiquidados = (vlTotalDespesasRPNaoProcNaoLiquidados + glfvlRPNaoProcPago)

        '*************************************** DESPESAS DE CAPITAL (XVI) ********************************
        subTotalizaDespesasNivelDois(4, 4, False)
        ' XVI sums the 4,4, 4,5 and 4,6 totals, with nothing excluded.
        subTotalizaDespesasNivelDois(4, 5, True)
        subTotalizaDespesasNivelDois(4, 6, True)

        subInsereLinhaDespesas("DESPESAS DE CAPITAL (XVI)", glfIdDespesasDeCapital, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        ' Investimentos is the 4,4 total.
        subTotalizaDespesasNivelDois(4, 4, False)
        subInsereLinhaDespesas(locDigito1 & "Investimentos", glfIdContribuicoes, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)


        ' Inversões Financeiras is the 4,5 total, later split into XVII, XVIII, XIX and a
        ' remainder.
        subTotalizaDespesasNivelDois(4, 5, False)
        subInsereLinhaDespesas(locDigito1 & "Inversões Financeiras", 70, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        '********************************************** Concessão de Empréstimos e Financiamentos (XVII) ***************************************************
        subTotalizaDespesasNivelQuatro(4, 5, -1, 66, False)
        ' XVII pairs a level-four call ending in 66 with a level-five call ending in 66. XVIII and
        ' XIX below use the same pair with 64 and 63.
        subTotalizaDespesasNivelCinco(4, 5, 90, 92, 66, True)

        subInsereLinhaDespesas(locDigito2 & "Concessão de Empréstimos e Financiamentos (XVII)", 80, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)


        subTotalizaDespesasNivelQuatro(4, 5, -1, 64, False)
        subTotalizaDespesasNivelCinco(4, 5, 90, 92, 64, True)
        subInsereLinhaDespesas(locDigito2 & "Aquisição de Título de Capital já Integralizado (XVIII)", 90, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        subTotalizaDespesasNivelQuatro(4, 5, -1, 63, False)
        subTotalizaDespesasNivelCinco(4, 5, 90, 92, 63, True)
        subInsereLinhaDespesas(locDigito2 & "Aquisição de Título de Crédito (XIX)", 95, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        '**************************************************** INICIO SUBTRAÇÃO ***************************
        subTotalizaDespesasNivelDois(4, 5, False)
        ' Reloads 4,5 and subtracts all six calls behind XVII, XVIII and XIX, leaving Demais
        ' Inversões Financeiras.
        subSubtrairDespesasNivelQuatro(4, 5, -1, 63, True)
        subSubtrairDespesasNivelQuatro(4, 5, -1, 64, True)
        subSubtrairDespesasNivelQuatro(4, 5, -1, 66, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 63, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 64, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 66, True)
        '**************************************************** FIM DA SUBTRAÇÃO ***************************
        subInsereLinhaDespesas(locDigito2 & "Demais Inversões Financeiras", 100, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        '************************************************************************************************************************
        '*************************************** Amortização da Dívida (XX) ****************************************************
        '************************************************************************************************************************
        subTotalizaDespesasNivelDois(4, 6, False)
        ' Row XX is the 4,6 total. It is taken out of XXI below.
        subInsereLinhaDespesas(locDigito1 & "Amortização da Dívida (XX)", 110, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        '**************************************************** INICIO TOTALIZAÇÃO **************************
        subTotalizaDespesasNivelDois(4, 4, False)
        ' XXI rebuilds XVI and removes the six XVII to XIX calls; the 4,6 removal just above the
        ' row takes out XX. Example: 300 - 10 - 5 - 5 - 60 = 220.
        subTotalizaDespesasNivelDois(4, 5, True)
        subTotalizaDespesasNivelDois(4, 6, True)
        subSubtrairDespesasNivelQuatro(4, 5, -1, 66, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 66, True)
        subSubtrairDespesasNivelQuatro(4, 5, -1, 64, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 64, True)
        subSubtrairDespesasNivelQuatro(4, 5, -1, 63, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 63, True)
        '**************************************************** FIM DA TOTALIZAÇÃO. ****************************************************
        '*************************************** DESPESAS PRIMÁRIAS DE CAPITAL (XXI) = (XVI - XVII - XVIII - XIX - XX) ********************************
        subSubtrairDespesasNivelDois(4, 6, True)
        ' Row XXI is inserted after the 4,6 subtraction, so XX is already out of its values.
        subInsereLinhaDespesas("DESPESAS PRIMÁRIAS DE CAPITAL (XXI) = (XVI - XVII - XVIII - XIX - XX)", glfIdDespesasPrimariasDeCapital, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        ' Adds each XXI column into the XXIII accumulators.
        vlDespesaPrimariaTotalPrevista = (vlDespesaPrimariaTotalPrevista + glfVlPrevista)
        vlTotalDespesasLiquidado = (vlTotalDespesasLiquidado + glfvlLiquidadoPeriodo)
        vlTotalDespesasEmpenhado = (vlTotalDespesasEmpenhado + glfvlEmpenhadoPeriodo)
        vlTotalDespesasPago = (vlTotalDespesasPago + glfvlPagoPeriodo)
        vlTotalDespesasRPProcessados = (vlTotalDespesasRPProcessados + glfvlRPProcessadoPago)
        vlTotalDespesasRPNaoProcLiquidados = (vlTotalDespesasRPNaoProcLiquidados + glfvlRPNaoProcLiquidado)
        vlTotalDespesasRPNaoProcNaoLiquidados = (vlTotalDespesasRPNaoProcNaoLiquidados + glfvlRPNaoProcPago)
        '********************************************** RESERVA DE CONTINGÊNCIA (XXII) ***************************************************
        subTotalizaDespesasNivelDois(9, 9, False)
        ' XXII is the 9,9 total, added into the accumulators right after its row.
        subInsereLinhaDespesas("RESERVA DE CONTINGÊNCIA (XXII)", glfIdReservaDeContigencia, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        vlDespesaPrimariaTotalPrevista = (vlDespesaPrimariaTotalPrevista + glfVlPrevista)
        vlTotalDespesasLiquidado = (vlTotalDespesasLiquidado + glfvlLiquidadoPeriodo)
        vlTotalDespesasEmpenhado = (vlTotalDespesasEmpenhado + glfvlEmpenhadoPeriodo)
        vlTotalDespesasPago = (vlTotalDespesasPago + glfvlPagoPeriodo)
        vlTotalDespesasRPProcessados = (vlTotalDespesasRPProcessados + glfvlRPProcessadoPago)
        vlTotalDespesasRPNaoProcLiquidados = (vlTotalDespesasRPNaoProcLiquidados + glfvlRPNaoProcLiquidado)
        vlTotalDespesasRPNaoProcNaoLiquidados = (vlTotalDespesasRPNaoProcNaoLiquidados + glfvlRPNaoProcPago)

        '************************************************************************************************************************
        '*************************************** Despesas Primarias Total ********************************************************
        '************************************************************************************************************************
        subInsereLinhaDespesas("DESPESA PRIMÁRIA TOTAL (XXIII) = (XV + XXI + XXII)", glfIdDespesaPrimariaTotal, vlDespesaPrimariaTotalPrevista, vlTotalDespesasEmpenhado, vlTotalDespesasLiquidado, vlTotalDespesasPago, vlTotalDespesasRPProcessados, vlTotalDespesasRPNaoProcLiquidados, vlTotalDespesasRPNaoProcNaoLiquidados)

        '----------------------------------
        locIndice = 0
        ' Switches the line list to the "M" set. XXIII above was inserted from the accumulators,
        ' not from glf fields.
        locListaAnexo06Linha = locAnexo06LinhaSrv.ObterTodos(glbExercicio, "M", False, glbDataBasePAODBC)

        ' Primary result above the line is XII (period) less paid expenses, processed RP paid, and
        ' the accumulator filled from the unprocessed RP paid column. Example: 1070 - (700 + 50 +
        ' 30) = 290.
        vlResultadoPrimarioPeriodo = vlReceitaPrimariaTotalPer - (vlTotalDespesasPago + vlTotalDespesasRPProcessados + vlTotalDespesasRPNaoProcNaoLiquidados)


        ' Result rows take one value and pass zero as the second.
        subInsereLinhaMetas("RESULTADO PRIMÁRIO - Acima da Linha (XXIV) = [XIIa - (XXIIIa +XXIIIb + XXIIIc)]", 150, vlResultadoPrimarioPeriodo, 0)

        ' Publishes the primary result through a shared field.
        glfResultadoPrimarioAteBim = vlResultadoPrimarioPeriodo

        ' Target for the primary result: the idNivel 98 row of RelLRFResultadoNominal.
        glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal"
        glbSQL = glbSQL & " WHERE idNivel = 98"

        ' The body runs only when supCreateRecordset returns False. Every later row is nested
        ' inside, so any other outcome ends the statement after row XXIV.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Aberto, glbPlataforma) = False Then
            If glbSnapShot.EOF = False Then
                ' Reads the "VlMes" field of the first row. An empty result gives a target of
                ' zero.
                vlMeta = glbSnapShot("VlMes").Value
            Else
                vlMeta = 0
            End If
            glbSnapShot.Close()

            'Resultado Primário Meta Fixada
            glfResultadoPrimarioMetaFixada = vlMeta


            ' Shows the target saved in glfResultadoPrimarioMetaFixada.
            subInsereLinhaMetas("Meta fixada no Anexo de Metas Fiscais da LDO para o exercício de referência", 160, glfResultadoPrimarioMetaFixada, 0)

            '**************************************************** FIM DO PRIMARIO TOTAL **************************

            '************************************************ juros e encargos
            PreencherLinhaJurosEncargosVariacoesMonetarias()
            'pode receber linha negativa
            locSubTotalizaVariacaoAtivo = Math.Abs(glfVlSaldoAtual)

            ' glfVlSaldoAtual is read right after each call because the next call overwrites it.
            ' Taking Math.Abs makes the sign of the stored balance irrelevant.
            PreencherLinhaJurosEncargosVariacoesMonetariasPassivos()
            'pode retornar uma linha positiva
            locSubTotalizaVariacaoPassivo = Math.Abs(glfVlSaldoAtual)


            ' Nominal result above the line adds the asset variation to the primary result and
            ' subtracts the liability variation. Example: 290 + 15 - 40 = 265.
            vlResultadoNominalPeriodo = vlResultadoPrimarioPeriodo + locSubTotalizaVariacaoAtivo - locSubTotalizaVariacaoPassivo


            ' Inserted before the next query, so it does not depend on the idNivel 99 lookup.
            subInsereLinhaMetas("RESULTADO NOMINAL - Acima da Linha (XXVII) =  XXIV + (XXV - XXVI)", 180, vlResultadoNominalPeriodo, 0)


            ' Second target lookup, idNivel 99. It is nested again, so the rest runs only when
            ' this call also returns False.
            glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal"
            glbSQL = glbSQL & " WHERE idNivel = 99"
            '
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Aberto, glbPlataforma) = False Then
                If glbSnapShot.EOF = False Then
                    ' An empty result gives a target of zero.
                    vlMeta = glbSnapShot("VlMes").Value
                Else
                    vlMeta = 0
                End If
                glbSnapShot.Close()

                ' Publishes the nominal result above the line, taken from the local value rather
                ' than a row.
                glfResultadoNominalAteBim = vlResultadoNominalPeriodo

                'Resultado Nominal - Meta Fixada
                glfResultadoNominalMetaFixada = vlMeta


                'ALI-466
                subInsereLinhaMetas("Meta fixada no Anexo de Metas Fiscais da LDO para o exercício de referência", 190, glfResultadoNominalMetaFixada, 0)


                'ALI-465
                locObjRelSICONFI_RGF_ANEXO02.InicializaVariaveis(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, False, True, glfGeracaoRelatorio)
                ' Must follow InicializaVariaveis. The reads below assume the other report's data
                ' is loaded.
                locObjRelSICONFI_RGF_ANEXO02.CarregarDados()
                ' Throughout this block, index 1 feeds the ...Anterior variables and index 3 the
                ' ...Periodo ones.
                locValorDividaConsolidadaAnterior = locObjRelSICONFI_RGF_ANEXO02(1)
                locValorDividaConsolidadaPeriodo = locObjRelSICONFI_RGF_ANEXO02(3)

                ' subInsereLinhaDC takes the period value before the earlier one, the reverse of
                ' the variable declaration order.
                subInsereLinhaDC("DÍVIDA CONSOLIDADA (XXVIII)", glfIdDividaConsolidada, locValorDividaConsolidadaPeriodo, locValorDividaConsolidadaAnterior)

                ' Gross and net cash availability are read separately, for the two DC sub-rows.
                locValorDisponibilidadeCaixaBrutaPeriodo = locObjRelSICONFI_RGF_ANEXO02.ObterValorDisponibilidadeCaixaBruta(3)
                locValorDisponibilidadeCaixaBrutaAnterior = locObjRelSICONFI_RGF_ANEXO02.ObterValorDisponibilidadeCaixaBruta(1)

                locValorDisponibilidadeCaixaPeriodo = locObjRelSICONFI_RGF_ANEXO02.ObterValorDisponibilidadeCaixa(3)
                locValorDisponibilidadeCaixaAnterior = locObjRelSICONFI_RGF_ANEXO02.ObterValorDisponibilidadeCaixa(1)


                '**************************************Obtem Valor dos Restos a Pagar... Periodo e Anterior**********************************
                locValorRestosPagarPeriodo = locObjRelSICONFI_RGF_ANEXO02.ObterValorRestosAPagar(3)
                ' Besides its DC row, the earlier restos a pagar value is one side of the RPP
                ' variation below.
                locValorRestosPagarAnterior = locObjRelSICONFI_RGF_ANEXO02.ObterValorRestosAPagar(1)

                '*********************************************************************************************
                If glbExercicio >= 2022 Then
                    ' Deposit values are read only from 2022, matching the year check on their
                    ' row.
                    locValorDepositosRestituiveisPeriodo = locObjRelSICONFI_RGF_ANEXO02.ObterValorDepositosRestituiveisValorVinculados(3)
                    locValorDepositosRestituiveisAnterior = locObjRelSICONFI_RGF_ANEXO02.ObterValorDepositosRestituiveisValorVinculados(1)
                End If
                '*********************************************************************************************
                locValorDemaisHaveresFinanceirosPeriodo = locObjRelSICONFI_RGF_ANEXO02.ObterValorDemaisHaveresFinanceiros(3)
                ' Demais Haveres Financeiros for both columns.
                locValorDemaisHaveresFinanceirosAnterior = locObjRelSICONFI_RGF_ANEXO02.ObterValorDemaisHaveresFinanceiros(1)

                '************************************************************************************
                vlDeducoesAnoAnterior = locObjRelSICONFI_RGF_ANEXO02.ObterValorDeducoes(1)
                ' Deductions, shown as row XXIX.
                vlDeducoesPeriodo = locObjRelSICONFI_RGF_ANEXO02.ObterValorDeducoes(3)

                ' Deductions are listed before their own components (cash availability and other
                ' assets).
                subInsereLinhaDC("DEDUÇÕES (XXIX)", glfIdDeducoes, vlDeducoesPeriodo, vlDeducoesAnoAnterior)

                subInsereLinhaDC(locDigito1 & "Disponibilidade de Caixa", 220, locValorDisponibilidadeCaixaPeriodo, locValorDisponibilidadeCaixaAnterior)
                subInsereLinhaDC(locDigito2 & "Disponibilidade de Caixa Bruta", 225, locValorDisponibilidadeCaixaBrutaPeriodo, locValorDisponibilidadeCaixaBrutaAnterior)
                ' The label shows "(-)", but the value is passed as read.
                subInsereLinhaDC(locDigito2 & "(-) Restos a Pagar Processados (XXX)", 230, locValorRestosPagarPeriodo, locValorRestosPagarAnterior)

                If glbExercicio >= 2022 Then
                    ' Row exists only from 2022.
                    subInsereLinhaDC(locDigito2 & "(-) Depósitos Restituíveis e Valores Vinculados", 235, locValorDepositosRestituiveisPeriodo, locValorDepositosRestituiveisAnterior)
                End If

                subInsereLinhaDC(locDigito1 & "Demais Haveres Financeiros", 240, locValorDemaisHaveresFinanceirosPeriodo, locValorDemaisHaveresFinanceirosAnterior)

                ' Net consolidated debt comes from the other object rather than from the values
                ' shown above it.
                locValorDividaConsolidadaLiquida = locObjRelSICONFI_RGF_ANEXO02.ObterValorDividaConsolidadaLiquida(1)

                locValorDividaConsolidadaLiquidaPeriodo = locObjRelSICONFI_RGF_ANEXO02.ObterValorDividaConsolidadaLiquida(3)

                ' Row XXXI, period value first.
                subInsereLinhaDC("DÍVIDA CONSOLIDADA LÍQUIDA (XXXI) = (XXVIII - XXIX)", 250, locValorDividaConsolidadaLiquidaPeriodo, locValorDividaConsolidadaLiquida)


                'ALI-467

                locValorResultadoNominalAteBim = locValorDividaConsolidadaLiquida - locValorDividaConsolidadaLiquidaPeriodo

                ' Nominal result below the line is the index-1 net debt minus the index-3 net
                ' debt. Example: 500 - 450 = 50.
                subInsereLinhaMetas("RESULTADO NOMINAL - Abaixo da Linha (XXXII) = (XXXIa - XXXIb)", 260, locValorResultadoNominalAteBim, 0)


                '''''''''''''''''''''''''''''''''''
                'ALI-467
                locValorVariacaoRPPAnterior = locValorRestosPagarAnterior - locValorRestosPagarPeriodo

                'VARIAÇÃO SALDO RPP = (XXXIII) = (XXXa - XXXb)
                subInsereLinhaMetas("VARIAÇÃO SALDO RPP = (XXXIII) = (XXXa - XXXb)", glfIdReceitaPrimariaTotal, locValorVariacaoRPPAnterior, 0)

                ' The XXXIII row above uses the earlier restos a pagar minus the period value,
                ' e.g. 120 - 100 = 20. Here the IX code is totalized again; from 2022 a second
                ' call with -1 and False follows.
                subTotalizaReceitasNivelSeis(2, 2, 1, 8, 1, 2, False)
                If glbExercicio >= 2022 Then
                    subTotalizaReceitasNivelSeis(2, 2, 1, 1, 2, -1, False)
                End If
                subInsereLinhaMetas("RECEITA DE ALIENAÇÃO DE INVESTIMENTOS PERMANENTES (IX)", 310, glfVlPeriodo, 0)
                ' Stores the period value of IX in vlMeta, which the adjusted result later
                ' subtracts.
                vlMeta = glfVlPeriodo
                'pago
                subTotalizaContabilNivelCinco(8, 9, 3, 1, 3, False, False)
                ' These accounting totals continue into the level-four call below and, from 2022,
                ' two more level-five calls. The resulting glfVlSaldoAtual feeds XXXIV.
                subTotalizaContabilNivelCinco(8, 9, 3, 2, 3, True, False)

                'Montar CMDF
                subTotalizaContabilNivelQuatro(8, 5, 3, 7, True, False)

                If glbExercicio >= 2022 Then
                    subTotalizaContabilNivelCinco(8, 6, 3, 2, 1, True, False)
                    subTotalizaContabilNivelCinco(8, 6, 3, 2, 2, True, False)
                End If

                ' The absolute balance is shown, so a negative stored balance appears positive.
                subInsereLinhaMetas("PASSIVOS RECONHECIDOS NA DC (XXXIV)", 320, Math.Abs(glfVlSaldoAtual), 0)

                locTotalPassivosReconhecidosNaDC = Math.Abs(glfVlSaldoAtual)

                ' glfVlSaldoAtual now holds the methodological adjustment and is read before any
                ' later call can overwrite it.
                PreencherLinhaAjusteMetodologico()
                locAjusteMetodologicoAnoAnterior = Math.Abs(glfVlSaldoAtual)


                If glbExercicio >= 2022 Then

                    ' Looks up the adjustment record for the bimester computed from glfDtMesFinal.
                    ' A Nothing result leaves all three values at zero.
                    locAjusteMetodologico = locAjusteMetodologicoServico.Obter(SubRetornaBimestre(glfDtMesFinal), glbDatabaseMvtoODBC)

                    If locAjusteMetodologico IsNot Nothing Then
                        precatoriosbim = locAjusteMetodologico.PagamentoPrecatorios
                        ajustesrrpsbim = locAjusteMetodologico.AjustesRPPS
                        outrosajustesbim = locAjusteMetodologico.OutrosAjustes
                    End If

                    ' The three 2022 rows show the looked-up values, or zeros.
                    subInsereLinhaMetas("PAGAMENTO DE PRECATÓRIOS INTEGRANTES DA DC (XXXVI)", 328, precatoriosbim, 0)
                    subInsereLinhaMetas("AJUSTES RELATIVOS AO RPPS (XXXVII)", 329, ajustesrrpsbim, 0)
                    subInsereLinhaMetas("OUTROS AJUSTES(XXXVIII)", 330, outrosajustesbim, 0)

                    ' Example: 50 - 20 - 10 + 5 + 3 - 8 + 2 + 1 = 23, following XXXII - XXXIII -
                    ' IX + XXXIV + XXXV - XXXVI + XXXVII + XXXVIII.
                    locSubTotalizaVariacaoAjuste = locValorResultadoNominalAteBim - locValorVariacaoRPPAnterior - vlMeta + locTotalPassivosReconhecidosNaDC + locAjusteMetodologicoAnoAnterior - precatoriosbim + ajustesrrpsbim + outrosajustesbim

                Else

                    ' Before 2022 the adjustment rows show zero. The RPPS row exists only from
                    ' 2020, which shifts the numbering of the later labels.
                    subInsereLinhaMetas("PAGAMENTO DE PRECATÓRIOS INTEGRANTES DA DC (XXXVI)", 328, 0, 0)

                    If glbExercicio >= 2020 Then
                        subInsereLinhaMetas("AJUSTES RELATIVOS AO RPPS (XXXVII)", 329, 0, 0)
                        subInsereLinhaMetas("OUTROS AJUSTES (XXXVIII)", 330, 0, 0)
                    Else
                        subInsereLinhaMetas("OUTROS AJUSTES (XXXVII)", 330, 0, 0)
                    End If

                    ' Same formula without the three adjustments. Example: 50 - 20 - 10 + 5 + 3 =
                    ' 28.
                    locSubTotalizaVariacaoAjuste = locValorResultadoNominalAteBim - locValorVariacaoRPPAnterior - vlMeta + locTotalPassivosReconhecidosNaDC + locAjusteMetodologicoAnoAnterior
                End If

                ' Only the label differs by year; the value is the same either way.
                If glbExercicio >= 2020 Then
                    subInsereLinhaMetas("RESULTADO NOMINAL AJUSTADO - Abaixo da Linha (XXXIX) = (XXXII - XXXIII - IX + XXXIV + XXXV - XXXVI + XXXVII + XXXVIII)", 340, locSubTotalizaVariacaoAjuste, 0)
                Else
                    subInsereLinhaMetas("RESULTADO NOMINAL AJUSTADO - Abaixo da Linha (XXXVIII) = (XXXII - XXXIII - IX + XXXIV + XXXV - XXXVI + XXXVII)", 340, locSubTotalizaVariacaoAjuste, 0)
                End If

                ' Primary result below the line removes the net variation from the adjusted
                ' figure. Example: 23 - (15 - 40) = 48.
                locSubTotalizaVariacaoAjuste = locSubTotalizaVariacaoAjuste - (locSubTotalizaVariacaoAtivo - locSubTotalizaVariacaoPassivo)

                If glbExercicio >= 2020 Then
                    ' Label numbering follows the 2020 split, as for the row above.
                    subInsereLinhaMetas("RESULTADO PRIMÁRIO - Abaixo da Linha (XL) = XXXIX - (XXV - XXVI)", 350, locSubTotalizaVariacaoAjuste, 0)
                Else
                    subInsereLinhaMetas("RESULTADO PRIMÁRIO - Abaixo da Linha (XXXIX) = XXXVIII - (XXV - XXVI)", 350, locSubTotalizaVariacaoAjuste, 0)
                End If


                ' The 9,9,9 receipt total's prevista is added to an accumulator that starts at
                ' zero.
                subTotalizaReceitasNivelTres(9, 9, 9, False)
                locSaldoExercicioAnteriorBrutoBim = locSaldoExercicioAnteriorBrutoBim + glfVlPrevista

                ' The accounting balance is kept separately, because the credit row below shows it
                ' on its own.
                subTotalizaContabilNivelSeis(5, 2, 2, 1, 3, 1, False, False)
                locSaldoExercicioAnteriorBrutoPeriodo = glfVlSaldoAtual
                locSaldoExercicioAnteriorBrutoBim = locSaldoExercicioAnteriorBrutoBim + locSaldoExercicioAnteriorBrutoPeriodo

                ' Sum of the receipt prevista and the accounting balance. Example: 40 + 60 = 100.
                subInsereLinhaMetas("SALDO DE EXERCÍCIOS ANTERIORES", 360, locSaldoExercicioAnteriorBrutoBim, 0)

                ' Recomputed before the RPPS row reads glfVlPrevista, since the accounting call
                ' has run since the previous read.
                subTotalizaReceitasNivelTres(9, 9, 9, False)

                subInsereLinhaMetas(locDigito1 & "Recursos Arrecadados em Exercícios Anteriores - RPPS", 370, glfVlPrevista, 0)
                ' Shows only the accounting-balance part of the saldo.
                subInsereLinhaMetas(locDigito1 & "Superávit Financeiro Utilizado para Abertura e Reabertura de Créditos Adicionais", 380, locSaldoExercicioAnteriorBrutoPeriodo, 0)

                ' glfVlPrevista is read for the RPPS reserve row right after this call.
                subTotalizarDespesasFixadaRPPS()

                subInsereLinhaMetas("RESERVA ORÇAMENTÁRIA DO RPPS", 390, glfVlPrevista, 0)

                ' Footer text row with no values.
                subInsereLinhaMetas(ObterInformacoesRodape(), 400, 0, 0)

                ' Dates are built as "01/month/year" text, so parsing depends on a day-first date
                ' format.
                locDataInicial = CDate("01/" & glfDtMesInicial & "/" & glbExercicio)
                locDataFinal = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))


                ' Any position InStr finds counts as True. When the period text contains
                ' "Bimestre" and glfDtMesFinal is 4, the text joins months 1 to 4 with the year of
                ' glbDtMovimento and "Bimestre" months 3-4.
                If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") Then
                    locDescricaoPeriodo = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal)))
                Else
                    If glfDtMesInicial = glfDtMesFinal Then
                        ' With one month, only that month and the year of glbDtMovimento are
                        ' shown.
                        locDescricaoPeriodo = Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(glbDtMovimento)
                    Else
                        ' Ranges run from month 1 to the final month, then "Meses" with the start
                        ' and final months.
                        locDescricaoPeriodo = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento) & "/Meses " & Trim(funMesExtenso(Val(glfDtMesInicial))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal)))
                    End If
                End If

                ' Period description row with no values.
                subInsereLinhaMetas(locDescricaoPeriodo, 480, 0, 0)

                ' Report parameters are selected by glfCdRelatorio, concatenated into the SQL
                ' text.
                glbSQL = "SELECT * FROM ParametrosRelatorio "
                glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

                'Notas Explicativas
                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Aberto, glbPlataforma) = False Then

                    If glbSnapShot.EOF = False Then
                        ' dsTextoFinal becomes a row only when it is not null and not blank after
                        ' trimming.
                        If IsNull(glbSnapShot("dsTextoFinal").Value) = False And Len(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                            subInsereLinhaMetas(Trim(glbSnapShot("dsTextoFinal").Value), 420, 0, 0)
                        End If
                    End If

                    ' The recordset is closed before the notes are fetched into the container.
                    glbSnapShot.Close()

                    ' Both fields exist before the call that fills the container, so the
                    ' FieldByName reads below find them.
                    oContainerMetas.AddField("NotaExplicativa", enuContainerDataType.SUSTring)
                    oContainerMetas.AddField("Assinatura", enuContainerDataType.SUSTring)

                    fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.Tela, CDate("01/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio)), 0, 0, oContainerMetas, 0, enuOrientacao.Retrato, False, 0, 0, #1/1/1900#)



                    ' Note and signature rows are inserted even when the returned text is empty.
                    subInsereLinhaMetas(oContainerMetas.FieldByName("NotaExplicativa").AsString, 430, 0, 0)
                    subInsereLinhaMetas(oContainerMetas.FieldByName("Assinatura").AsString, 440, 0, 0)


                    ' The three comment rows are added only when glfIdImprimeRodape is "S".
                    If glfIdImprimeRodape = "S" Then
                        subInsereLinhaMetas(glfDsComentario1, 450, 0, 0)
                        subInsereLinhaMetas(glfDsComentario2, 460, 0, 0)
                        subInsereLinhaMetas(glfDsComentario3, 470, 0, 0)
                    End If
                End If
            End If
        End If

    End Sub

End Class
