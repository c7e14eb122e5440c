' Builds the 2018 layout of the RREO Annex 6 statement of primary and nominal results by adding
' report rows one at a time. The routine follows a fixed pattern: subTotaliza... and
' subSubtrair... calls leave totals in shared glf fields, and the next subInsereLinha... call
' turns those fields into a row with a given id, so most inserts depend on the calls just before
' them. Local running totals derive the primary revenue, primary expenditure and result lines from
' those figures. Two queries on RelLRFResultadoNominal supply the targets, a
' clsSICONFI_RGF_ANEXO02 instance supplies the debt figures, and the last rows add the period
' text, final text, note, signature and optional footer.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO06

#Region "Relatório - Anexo 6 - Demonstrativo dos Resultados Primário e Nominal - RREO 2018"

    ''' <summary>
    ''' Emits every row in report order: receitas, then despesas, then the result, target, interest,
    ''' debt and adjustment rows. All later sections sit inside the two nested query branches. If
    ''' the first target query does not succeed, the report stops after the primary result row. If
    ''' the second one fails, it stops after the nominal result row.
    ''' </summary>
    Private Sub MontaContainerRelatorio_2018()

        'Variáveis de trabalho
        Dim vlMetaFixada As Decimal

        'Variáveis com apoio para fórmulas
        Dim dsComentario2 As String = ""

        ' Label prefixes that indent sub-items: three spaces for second-level rows and five for
        ' third-level rows.
        Dim esp3 As String = Space(3)
        Dim esp5 As String = Space(5)

        ' Running values for line I. They are copied from the current-revenue total and then
        ' lowered by II and III to give IV. The Bimestre value is kept in step with the others,
        ' but the insert calls only take the planned, period and previous-year values.
        Dim vlPrevistaAcimaLinha, vlBimestreAcimaLinha, vlPeriodoAcimaLinha, vlAnteriorAcimaLinha As Decimal

        ' Running values for line V. They are lowered in turn by VI, VII, VIII, IX and X to give
        ' XI.
        Dim vlPrevistaCapital, vlBimestreCapital, vlPeriodoCapital, vlAnteriorCapital As Decimal

        ' Accumulators for XXIII. As Decimal locals they start at zero, and XV, XXI and XXII are
        ' each added once.
        Dim vlPrevistaPrimaria, vlLiquidadoPeriodoPrimaria, vlEmpenhadoPeriodoPrimaria, vlPagoPeriodoPrimaria As Decimal
        Dim vlRPProcessadosPagoPrimaria, vlRPNaoProcessadosLiquidadoPrimaria, vlRPNaoProcessadosPagoPrimaria As Decimal
        Dim vlPeriodoPrimaria As Decimal

        Dim vlResultadoPrimarioAcimaLinhaIII As Decimal

        '-- Resultado Nominal - Acima da Linha
        Dim xResultadoNominalAbaixoLinha As Decimal

        '-- Juros e Encargos Ativos e Passivos
        Dim vlMetasJurosEncargosAtivos, vlMetasJurosEncargosPassivos As Decimal

        'Valores para Cálculo com Deduções
        '-- Resultado Nominal - Abaixo da Linha
        Dim xResultadoNominalAbaixoLinhaComDeducao As Decimal

        '-- Variação Saldo RPP
        Dim vlMetasVariacaoRPP As Decimal

        '-- Receita de Alienação de Investimentos Permanentes
        Dim vlAlienacaoInvestimentoRPPS_III As Decimal

        '-- Passivos Reconhecidos na DC
        Dim vlPassivosDC_IV As Decimal

        '-- Resultado Nominal Ajustado - Abaixo da Linha
        Dim vlResultadoNominalAjustadoComDeducao As Decimal

        '-- Resultado Primário Ajustado - Abaixo da Linha
        Dim vlResultadoPrimarioAjustadoComDeducao As Decimal

        '-- Saldo de Exercícios Anteriores
        Dim xDespesaRetencao As Decimal

        ' Container that fugImprimeInformacaoAdicionalRelatorio fills with the explanatory note
        ' and signature near the end.
        Dim clsContainerComentario As New SULibrary.clsContainer
        Dim xReceitaRetencao As Decimal
        ' Supplies the consolidated debt, deductions, cash, payables and other financial assets
        ' used for lines XXVIII to XXXI.
        Dim clsAnexo2 As New clsSICONFI_RGF_ANEXO02


        '****************************************************************************************************
        '*    Carrega a estrutura do Relatório RREO - Anexo 6 - Resultados Primário e Nominal
        '****************************************************************************************************

        '-------------------------RECEITAS-----------------------------'

        subTotalizaReceitasNivelUm(1)
        subInsereLinhaReceitas("RECEITAS CORRENTES(I)", 1, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        vlPrevistaAcimaLinha = glfVlPrevista
        vlBimestreAcimaLinha = glfVlBimestre
        vlPeriodoAcimaLinha = glfVlPeriodo
        vlAnteriorAcimaLinha = glfVlAnterior

        subTotalizaReceitasNivelDois(1, 1)
        subInsereLinhaReceitas(esp3 & "Impostos, Taxas e Contribuições de Melhoria", 5, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        'Introduzidos nas 3 impostos abaixo os idOutrasDespesasCorrentes, idDespesasPrimariasDeCapital, idReservaDeContigencia e idPessoalEncargosSociais no lugar dos idReceitas

        'IPTU
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 1, 1)
        subInsereLinhaReceitas(esp5 & "IPTU", glfIdPessoalEncargosSociais, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        'ISS
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 2, 3)
        ' ISS is the sum of two six-level codes. The second call carries the True flag, so both
        ' codes end up in the one row.
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 2, 4, True)
        subInsereLinhaReceitas(esp5 & "ISS", 20, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        'ITBI
        subTotalizaReceitasNivelSeis(1, 1, 1, 8, 1, 4)
        subInsereLinhaReceitas(esp5 & "ITBI", glfIdOutrasDespesasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        'IRRF
        subTotalizaReceitasNivelSeis(1, 1, 1, 3, 3, 1)
        subTotalizaReceitasNivelSeis(1, 1, 1, 3, 3, 4, True)
        subInsereLinhaReceitas(esp5 & "IRRF", glfIdDespesasPrimariasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Rebuilds group 1.1 and removes the six codes already shown as IPTU, ISS, ITBI and IRRF,
        ' so the remainder row does not count them twice.
        subTotalizaReceitasNivelDois(1, 1)
        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 1, 1) 'IPTU
        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 2, 3) 'ISS
        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 2, 4) 'ISS
        subSubtrairReceitasNivelSeis(1, 1, 1, 8, 1, 4) 'ITBI
        subSubtrairReceitasNivelSeis(1, 1, 1, 3, 3, 1) 'IRRF
        subSubtrairReceitasNivelSeis(1, 1, 1, 3, 3, 4) 'IRRF

        subInsereLinhaReceitas(esp5 & "Outros Impostos, Taxas, e Contribuições de Melhoria", glfIdDespesasDeCapital, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        subTotalizaReceitasNivelDois(1, 2) ' Contribuições
        subInsereLinhaReceitas(esp3 & "Contribuições", glfIdContribuicoes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        subTotalizaReceitasNivelDois(1, 3) ' Receita Patrimonial
        subInsereLinhaReceitas(esp3 & "Receita Patrimonial", 80, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Line II combines five 1.3.2.1.0 codes with 1.3.2.9.0.1 into one figure.
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 1)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 2, True)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 3, True)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 4, True)
        subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 5, True)

        subTotalizaReceitasNivelSeis(1, 3, 2, 9, 0, 1, True)
        subInsereLinhaReceitas(esp5 & "Aplicações Financeiras (II)", 90, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        vlPeriodoAcimaLinha -= glfVlPeriodo
        vlPrevistaAcimaLinha -= glfVlPrevista
        vlBimestreAcimaLinha -= glfVlBimestre
        vlAnteriorAcimaLinha -= glfVlAnterior

        ' Outras Receitas Patrimoniais is group 1.3 rebuilt, minus the same six codes that formed
        ' II.
        subTotalizaReceitasNivelDois(1, 3)

        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 1)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 2)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 3)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 4)
        subSubtrairReceitasNivelSeis(1, 3, 2, 1, 0, 5)

        subSubtrairReceitasNivelSeis(1, 3, 2, 9, 0, 1)
        subInsereLinhaReceitas(esp5 & "Outras Receitas Patrimoniais", 95, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        subTotalizaReceitasNivelDois(1, 7) 'Transferências Correntes
        subInsereLinhaReceitas(esp3 & "Transferências Correntes", glfIdTransferenciasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 2)
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 3, True)
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 4, True)

        ' From here on, each totalize call sits after the insert of the previous row, so it
        ' prepares the figures for the next insert. Example: the 1.7.2.8.1.1 total is what the
        ' ICMS row shows. Moving a call past its insert would shift every value by one row.
        subInsereLinhaReceitas(esp5 & "Cota-Parte do FPM", 100, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 1)

        subInsereLinhaReceitas(esp5 & "Cota-Parte do ICMS", 110, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 2)

        subInsereLinhaReceitas(esp5 & "Cota-Parte do IPVA", glfIdDespesasPrimariasDeCapital, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 5)

        subInsereLinhaReceitas(esp5 & "Cota-Parte do ITR", glfIdReservaDeContigencia, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        subTotalizaReceitasNivelSeis(1, 7, 1, 8, 6, 1)

        subInsereLinhaReceitas(esp5 & "Transferências da LC 87/1996", 134, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 3)

        subInsereLinhaReceitas(esp5 & "Transferências da LC 61/1989", 136, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        subTotalizaReceitasNivelCinco(1, 7, 5, 8, 1)

        subInsereLinhaReceitas(esp5 & "Transferências do FUNDEB", 138, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Outras Transferências Correntes is group 1.7 minus the nine codes shown in the rows
        ' above it.
        subTotalizaReceitasNivelDois(1, 7)

        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 2)
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 3)
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 4)

        subSubtrairReceitasNivelSeis(1, 7, 2, 8, 1, 1)
        subSubtrairReceitasNivelSeis(1, 7, 2, 8, 1, 2)

        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 1, 5)
        subSubtrairReceitasNivelSeis(1, 7, 1, 8, 6, 1)

        subSubtrairReceitasNivelSeis(1, 7, 2, 8, 1, 3)
        subSubtrairReceitasNivelCinco(1, 7, 5, 8, 1)
        subInsereLinhaReceitas(esp5 & "Outras Transferências Correntes", glfIdDespesaPrimariaTotal, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        'Demais Receitas Correntes
        subTotalizaReceitasNivelDois(1, 4)
        subTotalizaReceitasNivelDois(1, 5, True)
        subTotalizaReceitasNivelDois(1, 6, True)
        subTotalizaReceitasNivelDois(1, 9, True)
        ' Demais Receitas Correntes combines groups 1.4, 1.5, 1.6 and 1.9.
        subInsereLinhaReceitas(esp3 & "Demais Receitas Correntes", glfDemaisReceitasCorrentes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Line III is built from five codes in groups 1.6 and 1.9.
        subTotalizaReceitasNivelSeis(1, 6, 4, 0, 1, 1)
        subTotalizaReceitasNivelSeis(1, 6, 4, 0, 3, 1, True)
        subTotalizaReceitasNivelSeis(1, 9, 2, 2, 1, 2, True)
        subTotalizaReceitasNivelSeis(1, 9, 9, 0, 11, 1, True)
        subTotalizaReceitasNivelSeis(1, 9, 9, 0, 99, 2, True)

        'Outras Receitas Financeiras (III)
        subInsereLinhaReceitas(esp5 & "Outras Receitas Financeiras (III)", 150, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Removes III from the running values, completing IV = I - II - III. Example: 1000 - 50 -
        ' 30 gives 920 for the period column.
        vlPeriodoAcimaLinha -= glfVlPeriodo
        vlPrevistaAcimaLinha -= glfVlPrevista
        vlBimestreAcimaLinha -= glfVlBimestre
        vlAnteriorAcimaLinha -= glfVlAnterior

        ' Receitas Correntes Restantes is the Demais group rebuilt, minus the five III codes.
        subTotalizaReceitasNivelDois(1, 4)
        subTotalizaReceitasNivelDois(1, 5, True)
        subTotalizaReceitasNivelDois(1, 6, True)
        subTotalizaReceitasNivelDois(1, 9, True)

        subSubtrairReceitasNivelSeis(1, 6, 4, 0, 1, 1)
        subSubtrairReceitasNivelSeis(1, 6, 4, 0, 3, 1)
        subSubtrairReceitasNivelSeis(1, 9, 2, 2, 1, 2)
        subSubtrairReceitasNivelSeis(1, 9, 9, 0, 11, 1)
        subSubtrairReceitasNivelSeis(1, 9, 9, 0, 99, 2)

        'Receitas Correntes Restantes
        subInsereLinhaReceitas(esp5 & "Receitas Correntes Restantes", 160, glfVlPrevista, glfVlPeriodo, glfVlAnterior)


        '------------------RECEITAS PRIMÁRIAS CORRENTES(IV) = (I - II - III)------------------'

        subInsereLinhaReceitas("RECEITAS PRIMÁRIAS CORRENTES (IV) = (I - II - III)", glfReceitasPrimariasCorrentes,
                               vlPrevistaAcimaLinha, vlPeriodoAcimaLinha, vlAnteriorAcimaLinha)

        '------------------------RECEITAS DE CAPITAL(V)------------------------------'

        'De Operação de Crédito
        subTotalizaReceitasNivelDois(2, 1)
        subTotalizaReceitasNivelDois(2, 3, True)
        subTotalizaReceitasNivelDois(2, 2, True) 'Alienação de Bens
        subTotalizaReceitasNivelDois(2, 4, True)
        subTotalizaReceitasNivelDois(2, 9, True)

        ' Line V combines capital groups 2.1, 2.2, 2.3, 2.4 and 2.9.
        subInsereLinhaReceitas("RECEITAS DE CAPITAL (V)", glfIdReceitasDeCapital, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Copies V before any sub-row overwrites the glf fields.
        vlPrevistaCapital = glfVlPrevista
        vlBimestreCapital = glfVlBimestre
        vlPeriodoCapital = glfVlPeriodo
        vlAnteriorCapital = glfVlAnterior

        '----Operações de Crédito(VI)
        subTotalizaReceitasNivelDois(2, 1)
        subInsereLinhaReceitas(esp3 & "Operações de Crédito (VI)", glfIdJurosEncargosAtivos, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Removes VI from the running capital values. VII, VIII, IX and X are removed the same way
        ' below.
        vlPrevistaCapital -= glfVlPrevista
        vlBimestreCapital -= glfVlBimestre
        vlPeriodoCapital -= glfVlPeriodo
        vlAnteriorCapital -= glfVlAnterior

        '----Amortização de Empréstimos(VII)
        subTotalizaReceitasNivelDois(2, 3)
        subInsereLinhaReceitas(esp3 & "Amortização de Empréstimos (VII)", 180, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        vlPrevistaCapital -= glfVlPrevista
        vlBimestreCapital -= glfVlBimestre
        vlPeriodoCapital -= glfVlPeriodo
        vlAnteriorCapital -= glfVlAnterior

        '----Alienação de Bens
        subTotalizaReceitasNivelDois(2, 2)
        ' Alienação de Bens shows group 2.2 as a whole. VIII and IX are its two codes that get
        ' deducted.
        subInsereLinhaReceitas(esp3 & "Alienação de Bens", 190, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        '----Investimentos(VIII)--------------------------------
        subTotalizaReceitasNivelSeis(2, 2, 1, 8, 1, 1)
        subInsereLinhaReceitas(esp5 & "Receitas de Alienação de Investimentos Temporários (VIII)", glfIdDividaConsolidada, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Removes VIII.
        vlPrevistaCapital -= glfVlPrevista
        vlBimestreCapital -= glfVlBimestre
        vlPeriodoCapital -= glfVlPeriodo
        vlAnteriorCapital -= glfVlAnterior

        '----Investimento(IX)-----------------------------------
        subTotalizaReceitasNivelSeis(2, 2, 1, 8, 1, 2)
        subInsereLinhaReceitas(esp5 & "Receitas de Alienação de Investimentos Permanentes (IX)", glfIdDeducoes, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Removes IX. This is the last deduction from inside group 2.2.
        vlPrevistaCapital -= glfVlPrevista
        vlBimestreCapital -= glfVlBimestre
        vlPeriodoCapital -= glfVlPeriodo
        vlAnteriorCapital -= glfVlAnterior

        '-----Alienação de Bens
        subTotalizaReceitasNivelDois(2, 2)
        subSubtrairReceitasNivelSeis(2, 2, 1, 8, 1, 1)
        subSubtrairReceitasNivelSeis(2, 2, 1, 8, 1, 2)
        subInsereLinhaReceitas(esp5 & "Outras Alienações de Bens", 220, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        subTotalizaReceitasNivelDois(2, 4) 'Transferências de Capital
        subInsereLinhaReceitas(esp3 & "Transferências de Capital", 230, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Also writes the three Transferências de Capital values straight into glfQuadroXLS at
        ' glfLinhaXLS, columns 4, 5 and 6.
        subInsereContainer(glfQuadroXLS, glfVlPrevista, glfLinhaXLS, 4)
        subInsereContainer(glfQuadroXLS, glfVlPeriodo, glfLinhaXLS, 5)
        subInsereContainer(glfQuadroXLS, glfVlAnterior, glfLinhaXLS, 6)
        ' Convênios combines four five-level codes of group 2.4, with glfIdPessoalEncargosSociais
        ' as the fifth argument.
        subTotalizaReceitasNivelCinco(2, 4, 1, 8, glfIdPessoalEncargosSociais)
        subTotalizaReceitasNivelCinco(2, 4, 2, 8, glfIdPessoalEncargosSociais, True)
        subTotalizaReceitasNivelCinco(2, 4, 3, 8, glfIdPessoalEncargosSociais, True)
        subTotalizaReceitasNivelCinco(2, 4, 4, 8, glfIdPessoalEncargosSociais, True)

        subInsereLinhaReceitas(esp5 & "Convênios", 240, glfVlPrevista, glfVlPeriodo, glfVlAnterior)
        ' Outras Transferências de Capital is group 2.4 minus those four codes.
        subTotalizaReceitasNivelDois(2, 4)

        subSubtrairReceitasNivelCinco(2, 4, 1, 8, glfIdPessoalEncargosSociais)
        subSubtrairReceitasNivelCinco(2, 4, 2, 8, glfIdPessoalEncargosSociais)
        subSubtrairReceitasNivelCinco(2, 4, 3, 8, glfIdPessoalEncargosSociais)
        subSubtrairReceitasNivelCinco(2, 4, 4, 8, glfIdPessoalEncargosSociais)

        subInsereLinhaReceitas(esp5 & "Outras Transferências de Capital", 250, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        'Outras Receitas de Capital(X)
        subTotalizaReceitasNivelDois(2, 9)
        subInsereLinhaReceitas(esp3 & "Outras Receitas de Capital", 260, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        '----Operações de Crédito
        subTotalizaReceitasNivelTres(2, 9, 2)
        subTotalizaReceitasNivelTres(2, 9, 3, True)
        subTotalizaReceitasNivelTres(2, 9, 4, True)

        ' Line X combines subgroups 2.9.2, 2.9.3 and 2.9.4.
        subInsereLinhaReceitas(esp5 & "Outras Receitas de Capital Não Primárias (X)", 270, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        ' Removes X, completing XI. Example: V 300 - VI 100 - VII 20 - VIII 10 - IX 5 - X 15 gives
        ' 150.
        vlPrevistaCapital -= glfVlPrevista
        vlBimestreCapital -= glfVlBimestre
        vlPeriodoCapital -= glfVlPeriodo
        vlAnteriorCapital -= glfVlAnterior

        ' The primary part of group 2.9 is 2.9.1 plus 2.9.9. It is shown only and not deducted.
        subTotalizaReceitasNivelTres(2, 9, 1)
        subTotalizaReceitasNivelTres(2, 9, 9, True)
        subInsereLinhaReceitas(esp5 & "Outras Receitas de Capital Primárias", 280, glfVlPrevista, glfVlPeriodo, glfVlAnterior)

        '------------RECEITAS PRIMÁRIAS DE CAPITAL(XI=V-VI-VII-VIII-IX-X)-------------
        subInsereLinhaReceitas("RECEITAS PRIMÁRIAS DE CAPITAL (XI) = (V - VI - VII - VIII - IX - X)", glfIdReceitasPrimariasDeCapital, vlPrevistaCapital, vlPeriodoCapital, vlAnteriorCapital)

        '--------------RECEITA PRIMÁRIA TOTAL(XII=IV+XI)-----------------------
        subInsereLinhaReceitas("RECEITA PRIMÁRIA TOTAL (XII) = (IV + XI)", glfIdReceitaPrimariaTotal, vlPrevistaAcimaLinha + vlPrevistaCapital, vlPeriodoAcimaLinha + vlPeriodoCapital, vlAnteriorAcimaLinha + vlAnteriorCapital)

        ' Keeps the period column of XII for line XXIV. Example: IV 920 + XI 150 gives 1070.
        vlPeriodoPrimaria = vlPeriodoAcimaLinha + vlPeriodoCapital

        '------------------------DESPESAS------------------------'

        '----Despesas Correntes(XIII) 
        subTotalizaDespesasNivelDois(3, 1)
        ' Line XIII combines expenditure groups 3.1, 3.2 and 3.3.
        subTotalizaDespesasNivelDois(3, 2, True)
        subTotalizaDespesasNivelDois(3, 3, True)
        subInsereLinhaDespesas("DESPESAS CORRENTES (XIII)", 5, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        subTotalizaDespesasNivelDois(3, 1)
        subInsereLinhaDespesas(esp3 & "Pessoal e Encargos Sociais", glfIdPessoalEncargosSociais, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        '----Juros e Encargos da Dívida(XIV)
        subTotalizaDespesasNivelDois(3, 2)
        subInsereLinhaDespesas(esp3 & "Juros e Encargos da Dívida (XIV) ", 20, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        subTotalizaDespesasNivelDois(3, 3)
        subInsereLinhaDespesas(esp3 & "Outras Despesas Correntes", glfIdOutrasDespesasCorrentes, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)


        '----------DESPESAS PRIMÁRIAS CORRENTES(XV=XIII-XIV)----------'
        subTotalizaDespesasNivelDois(3, 1)
        ' XV is rebuilt from 3.1 and 3.3 only, leaving out 3.2 (XIV). This gives XIII - XIV
        ' without a subtraction call.
        subTotalizaDespesasNivelDois(3, 3, True)

        subInsereLinhaDespesas("DESPESAS PRIMÁRIAS CORRENTES (XV) = (XIII - XIV) ", glfIdDespesasPrimariasCorrentes, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo,
                              glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        ' Adds XV to the XXIII accumulators, one per column.
        vlPrevistaPrimaria += glfVlPrevista
        vlLiquidadoPeriodoPrimaria += glfvlLiquidadoPeriodo
        vlEmpenhadoPeriodoPrimaria += glfvlEmpenhadoPeriodo
        vlPagoPeriodoPrimaria += glfvlPagoPeriodo
        vlRPProcessadosPagoPrimaria += glfvlRPProcessadoPago
        vlRPNaoProcessadosLiquidadoPrimaria += glfvlRPNaoProcLiquidado
        vlRPNaoProcessadosPagoPrimaria += glfvlRPNaoProcPago

        '----Despesas de Capital(XVI)--------------------------------------------'
        subTotalizaDespesasNivelDois(4, 4)
        ' Line XVI combines groups 4.4, 4.5 and 4.6.
        subTotalizaDespesasNivelDois(4, 5, True)
        subTotalizaDespesasNivelDois(4, 6, True)

        subInsereLinhaDespesas("DESPESAS DE CAPITAL (XVI)", glfIdDespesasDeCapital, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        subTotalizaDespesasNivelDois(4, 4)
        subInsereLinhaDespesas(esp3 & "Investimentos", glfIdContribuicoes, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        '----Inversões Financeiras
        subTotalizaDespesasNivelDois(4, 5)
        subInsereLinhaDespesas(esp3 & "Inversões Financeiras", 70, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        ' Each of XVII, XVIII and XIX is built from a four-level call plus a flagged five-level
        ' call for the same last code (66, 64, 63).
        subTotalizaDespesasNivelQuatro(4, 5, -1, 66, False) 'Concessao de Emprestimo e Financiamento
        subTotalizaDespesasNivelCinco(4, 5, 90, 92, 66, True)
        subInsereLinhaDespesas(esp5 & "Concessão de Empréstimos e Financiamentos (XVII)", 80, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        subTotalizaDespesasNivelQuatro(4, 5, -1, 64, False) 'Aquisição de Título de Capital
        subTotalizaDespesasNivelCinco(4, 5, 90, 92, 64, True)
        subInsereLinhaDespesas(esp5 & "Aquisição de Título de Capital já Integralizado (XVIII)", 90, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        subTotalizaDespesasNivelQuatro(4, 5, -1, 63, False) 'Aquisição de Título de Crédito
        subTotalizaDespesasNivelCinco(4, 5, 90, 92, 63, True)
        subInsereLinhaDespesas(esp5 & "Aquisição de Título de Crédito (XIX)", 95, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)
        ' Demais Inversões Financeiras is group 4.5 minus the three code pairs used for XVII to
        ' XIX.
        subTotalizaDespesasNivelDois(4, 5)

        subSubtrairDespesasNivelQuatro(4, 5, -1, 66, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 66, True)

        subSubtrairDespesasNivelQuatro(4, 5, -1, 64, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 64, True)

        subSubtrairDespesasNivelQuatro(4, 5, -1, 63, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 63, True)

        subInsereLinhaDespesas(esp5 & "Demais Inversões Financeiras", 100, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        '----Amortização da Dívida(XX)
        subTotalizaDespesasNivelDois(4, 6)
        subInsereLinhaDespesas(esp3 & "Amortização da Dívida (XX)", 110, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo, glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        ' XXI rebuilds XVI, then removes the three inversion pairs and group 4.6 (XX). The result
        ' is XVI - XVII - XVIII - XIX - XX.
        subTotalizaDespesasNivelDois(4, 4)
        subTotalizaDespesasNivelDois(4, 5, True)
        subTotalizaDespesasNivelDois(4, 6, True)

        subSubtrairDespesasNivelQuatro(4, 5, -1, 66, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 66, True)
        subSubtrairDespesasNivelQuatro(4, 5, -1, 64, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 64, True)
        subSubtrairDespesasNivelQuatro(4, 5, -1, 63, True)
        subSubtrairDespesasNivelCinco(4, 5, 90, 92, 63, True)
        subSubtrairDespesasNivelDois(4, 6, True)
        subInsereLinhaDespesas("DESPESAS PRIMÁRIAS DE CAPITAL (XXI) = (XVI - XVII - XVIII - XIX - XX)", glfIdDespesasPrimariasDeCapital, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo,
                              glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        ' Adds XXI to the accumulators.
        vlPrevistaPrimaria += glfVlPrevista
        vlLiquidadoPeriodoPrimaria += glfvlLiquidadoPeriodo
        vlEmpenhadoPeriodoPrimaria += glfvlEmpenhadoPeriodo
        vlPagoPeriodoPrimaria += glfvlPagoPeriodo
        vlRPProcessadosPagoPrimaria += glfvlRPProcessadoPago
        vlRPNaoProcessadosLiquidadoPrimaria += glfvlRPNaoProcLiquidado
        vlRPNaoProcessadosPagoPrimaria += glfvlRPNaoProcPago

        'RESERVA DE CONTINGÊNCIA

        subTotalizaDespesasNivelDois(9, 9)
        subInsereLinhaDespesas("RESERVA DE CONTINGÊNCIA (XXII)", glfIdReservaDeContigencia, glfVlPrevista, glfvlEmpenhadoPeriodo, glfvlLiquidadoPeriodo, glfvlPagoPeriodo,
                               glfvlRPProcessadoPago, glfvlRPNaoProcLiquidado, glfvlRPNaoProcPago)

        ' The contingency reserve is added as well, so XXIII = XV + XXI + XXII.
        vlPrevistaPrimaria += glfVlPrevista
        vlLiquidadoPeriodoPrimaria += glfvlLiquidadoPeriodo
        vlEmpenhadoPeriodoPrimaria += glfvlEmpenhadoPeriodo
        vlPagoPeriodoPrimaria += glfvlPagoPeriodo
        vlRPProcessadosPagoPrimaria += glfvlRPProcessadoPago
        vlRPNaoProcessadosLiquidadoPrimaria += glfvlRPNaoProcLiquidado
        vlRPNaoProcessadosPagoPrimaria += glfvlRPNaoProcPago

        '--------DESPESA PRIMÁRIA TOTAL(XXIII=XV+XXI+XXII)-------------------
        subInsereLinhaDespesas("DESPESA PRIMÁRIA TOTAL (XXIII) = (XV + XXI + XXII)", glfIdDespesaPrimariaTotal,
                               vlPrevistaPrimaria, vlEmpenhadoPeriodoPrimaria, vlLiquidadoPeriodoPrimaria,
                               vlPagoPeriodoPrimaria, vlRPProcessadosPagoPrimaria, vlRPNaoProcessadosLiquidadoPrimaria, vlRPNaoProcessadosPagoPrimaria)


        '---------RESULTADO PRIMÁRIO - ACIMA DA LINHA (XXIV)-----------

        ' Subtrair do resultado somente a parte de Pagamento de Obrigações que diminuem e que foram pagas.
        vlResultadoPrimarioAcimaLinhaIII = vlPeriodoPrimaria - (vlPagoPeriodoPrimaria + vlRPProcessadosPagoPrimaria + vlRPNaoProcessadosPagoPrimaria)
        ' XXIV is the period revenue of XII minus the three paid columns of XXIII. Example: 1070 -
        ' (800 + 60 + 40) gives 170.
        subInsereLinhaMetas("RESULTADO PRIMÁRIO - Acima da Linha (XXIV) = [XIIa - (XXIIIa +XXIIIb + XXIIIc)]", 150, vlResultadoPrimarioAcimaLinhaIII, 0)
        ' Stores the primary result in the class field, beside its row.
        glfResultadoPrimarioAteBim = vlResultadoPrimarioAcimaLinhaIII


        '---------META FIXADA NO ANEXO DE METAS FISCAIS DA LDO----------
        glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal"
        glbSQL = glbSQL & " WHERE idNivel = 98"

        ' VB's Not is bitwise, so this comparison holds when the call returns True (or -1).
        ' Everything after the target row depends on it.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardReadOnly, glbPlataforma)) = 0 Then

            ' The first vlMes row is used. An empty result gives a target of zero.
            If Not glbSnapShot.EOF Then
                vlMetaFixada = glbSnapShot("VlMes").Value
            Else
                vlMetaFixada = 0
            End If

            ' The target goes into the class field and also into row 160.
            glfResultadoPrimarioMetaFixada = vlMetaFixada
            subInsereLinhaMetas("Meta fixada no Anexo de Metas Fiscais da LDO para o exercício de referência", 160, glfResultadoPrimarioMetaFixada)



            '-----JUROS E ENCARGOS ATIVOS (XXV)-------
            subTotalizaContabilNivelCinco(4, 4, 1, 1, 1)
            ' Line XXV combines these accounting codes under 4.4. The row shows the absolute value
            ' of glfVlSaldoAtual, so the sign of the balance is dropped.
            subTotalizaContabilNivelCinco(4, 4, 1, 1, 3, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 1, 4, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 1, 5, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 2, 1, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 3, 1, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 3, 3, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 3, 4, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 3, 5, True)
            subTotalizaContabilNivelCinco(4, 4, 1, 4, 1, True)
            subTotalizaContabilNivelCinco(4, 4, 2, 1, 1, True)
            subTotalizaContabilNivelCinco(4, 4, 2, 1, 3, True)
            subTotalizaContabilNivelCinco(4, 4, 2, 1, 4, True)
            subTotalizaContabilNivelCinco(4, 4, 2, 1, 5, True)
            subTotalizaContabilNivelCinco(4, 4, 2, 2, 1, True)
            subTotalizaContabilNivelCinco(4, 4, 5, 1, 1, True)
            subTotalizaContabilNivelCinco(4, 4, 5, 2, 1, True)
            subInsereLinhaMetas("JUROS E ENCARGOS ATIVOS (XXV)", glfIdJurosEncargosAtivos, VB6Methods.Abs6(glfVlSaldoAtual))
            ' Kept for line XXVII and again for line XXXVII.
            vlMetasJurosEncargosAtivos = VB6Methods.Abs6(glfVlSaldoAtual)

            '-----JUROS E ENCARGOS PASSIVOS (XXVI)-------
            subTotalizaContabilNivelCinco(3, 4, 1, 1, 1)
            ' Line XXVI combines accounting codes under 3.4, including six-level codes of 3.4.3.
            ' It is also taken as an absolute value.
            subTotalizaContabilNivelCinco(3, 4, 1, 1, 3, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 1, 4, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 1, 5, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 2, 1, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 3, 1, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 4, 1, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 8, 1, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 8, 3, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 8, 4, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 8, 5, True)
            subTotalizaContabilNivelCinco(3, 4, 1, 9, 1, True)
            subTotalizaContabilNivelCinco(3, 4, 2, 1, 1, True)
            subTotalizaContabilNivelCinco(3, 4, 2, 1, 3, True)
            subTotalizaContabilNivelCinco(3, 4, 2, 1, 4, True)
            subTotalizaContabilNivelCinco(3, 4, 2, 1, 5, True)
            subTotalizaContabilNivelCinco(3, 4, 2, 2, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 1, 1, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 1, 3, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 1, 4, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 1, 5, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 2, 1, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 4, 1, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 9, 1, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 9, 3, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 9, 4, 1, True)
            subTotalizaContabilNivelSeis(3, 4, 3, 9, 5, 1, True)
            subInsereLinhaMetas("JUROS E ENCARGOS PASSIVOS (XXVI)", glfIdJurosEncargosPassivos, VB6Methods.Abs6(glfVlSaldoAtual))
            vlMetasJurosEncargosPassivos = VB6Methods.Abs6(glfVlSaldoAtual)

            '------ RESULTADO NOMINAL - Acima da Linha (XXVII) =  XXIV + (XXV - XXVI)  -------
            xResultadoNominalAbaixoLinha = vlResultadoPrimarioAcimaLinhaIII + vlMetasJurosEncargosAtivos - vlMetasJurosEncargosPassivos
            ' Holds XXVII = XXIV + XXV - XXVI. Example: 170 + 10 - 40 gives 140.
            subInsereLinhaMetas("RESULTADO NOMINAL - Acima da Linha (XXVII) =  XXIV + (XXV - XXVI)", 180, xResultadoNominalAbaixoLinha)


            glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal"
            glbSQL = glbSQL & " WHERE idNivel = 99"

            ' Same query and branch rule as above, for level 99, the nominal target. The debt
            ' section and all later rows run only inside this branch.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardReadOnly, glbPlataforma)) = 0 Then

                If Not glbSnapShot.EOF Then
                    vlMetaFixada = glbSnapShot("VlMes").Value
                Else
                    vlMetaFixada = 0
                End If

                ' The nominal result field is set only here, so it stays unchanged if this query
                ' fails.
                glfResultadoNominalAteBim = xResultadoNominalAbaixoLinha
                glfResultadoNominalMetaFixada = vlMetaFixada
                subInsereLinhaMetas("Meta fixada no Anexo de Metas Fiscais da LDO para o exercício de referência", 190, glfResultadoNominalMetaFixada)

                ' ----------------------- Bloco de Instruções - Dívida Consolidada  ----------------------

                'DC
                Dim vlDividaConsolidada As Decimal
                Dim vlDividaConsolidadaPeriodo As Decimal
                Dim vlDividaConsolidadaCaixa As Decimal
                Dim vlDividaConsolidadaCaixaPeriodo As Decimal
                'Restos a Pagar
                Dim vlRPProcessados As Decimal
                Dim vlRPProcessadosPeriodo As Decimal
                'DemaisHaveres
                Dim vlDemaisHaveres As Decimal
                Dim vlDemaisHaveresPeriodo As Decimal
                'Disponibilidade de Caixa
                Dim vlDividaConsolidadaLiquidaCaixa As Decimal
                Dim vlDividaConsolidadaLiquidaCaixaPeriodo As Decimal

                Dim vlDeducoes As Decimal
                Dim vlDeducoesPeriodo As Decimal

                'Dívida Consolidada Líquida
                Dim vlDividaConsolidadaLiquidaComDeducao As Decimal
                Dim vlDividaConsolidadaLiquidaComDeducaoPeriodo As Decimal


                ' The Annex 2 object must be initialised with the unit, the RPPS unit, the month
                ' range and the generation mode, and then loaded, before any of the ObterValor
                ' calls below.
                clsAnexo2.InicializaVariaveis(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, False, True, glfGeracaoRelatorio)
                clsAnexo2.CarregarDados()

                'DC
                vlDividaConsolidada = clsAnexo2.ObterValorDC(1)
                ' Every debt row passes the figure for argument 3 as its first value and the one
                ' for argument 1 as its second. This holds even though the Periodo suffix is on
                ' the argument-3 variable here and on the argument-1 variable for cash, payables
                ' and other assets.
                vlDividaConsolidadaPeriodo = clsAnexo2.ObterValorDC(3)
                subInsereLinhaDC("DÍVIDA CONSOLIDADA (XXVIII)", glfIdDividaConsolidada, vlDividaConsolidadaPeriodo, vlDividaConsolidada)

                ' Gross cash, net cash, processed payables and other financial assets are each
                ' read for both arguments, 3 and 1.
                vlDividaConsolidadaCaixa = clsAnexo2.ObterValorDisponibilidadeCaixaBruta(3)
                vlDividaConsolidadaCaixaPeriodo = clsAnexo2.ObterValorDisponibilidadeCaixaBruta(1)

                vlDividaConsolidadaLiquidaCaixa = clsAnexo2.ObterValorDisponibilidadeCaixa(3)
                vlDividaConsolidadaLiquidaCaixaPeriodo = clsAnexo2.ObterValorDisponibilidadeCaixa(1)

                vlRPProcessados = clsAnexo2.ObterValorRestosAPagar(3)
                vlRPProcessadosPeriodo = clsAnexo2.ObterValorRestosAPagar(1)

                vlDemaisHaveres = clsAnexo2.ObterValorDemaisHaveresFinanceiros(3)
                vlDemaisHaveresPeriodo = clsAnexo2.ObterValorDemaisHaveresFinanceiros(1)
                vlDeducoes = clsAnexo2.ObterValorDeducoes(1)
                vlDeducoesPeriodo = clsAnexo2.ObterValorDeducoes(3)
                ' The deductions row is inserted before its component rows: cash, gross cash,
                ' payables and other assets.
                subInsereLinhaDC("DEDUÇÕES (XXIX)", glfIdDeducoes, vlDeducoesPeriodo, vlDeducoes)

                subInsereLinhaDC(esp3 & "Disponibilidade de Caixa", 220, vlDividaConsolidadaLiquidaCaixa, vlDividaConsolidadaLiquidaCaixaPeriodo)
                subInsereLinhaDC(esp5 & "Disponibilidade de Caixa Bruta", 225, vlDividaConsolidadaCaixa, vlDividaConsolidadaCaixaPeriodo)
                subInsereLinhaDC(esp5 & "(-) Restos a Pagar Processados (XXX)", 230, vlRPProcessados, vlRPProcessadosPeriodo)

                '----DEMAIS HAVERES FINANCEIROS
                subInsereLinhaDC(esp3 & "Demais Haveres Financeiros", 240, vlDemaisHaveres, vlDemaisHaveresPeriodo)

                ' -- Cálculo da Dívida Consolidada Líquida considerando a DC menos as Deduções
                vlDividaConsolidadaLiquidaComDeducao = clsAnexo2.ObterValorDividaConsolidadaLiquida(1)
                vlDividaConsolidadaLiquidaComDeducaoPeriodo = clsAnexo2.ObterValorDividaConsolidadaLiquida(3)

                ' XXXI comes straight from Annex 2 for both arguments.
                subInsereLinhaDC("DÍVIDA CONSOLIDADA LÍQUIDA (XXXI) = (XXVIII - XXIX)", 250, vlDividaConsolidadaLiquidaComDeducaoPeriodo, vlDividaConsolidadaLiquidaComDeducao)

                ' -- Resultado Nominal Abaixo da Linha
                '-- RESULTADO NOMINAL - Abaixo da Linha (XXXII) = (XXXIa - XXXIb) 

                xResultadoNominalAbaixoLinhaComDeducao = vlDividaConsolidadaLiquidaComDeducao - vlDividaConsolidadaLiquidaComDeducaoPeriodo

                ' XXXII is the argument-1 net debt minus the argument-3 net debt. Example: 500 -
                ' 450 gives 50.
                subInsereLinhaMetas("RESULTADO NOMINAL - Abaixo da Linha (XXXII) = (XXXIa - XXXIb)", 260, xResultadoNominalAbaixoLinhaComDeducao)

                ' Novo Script de Metas
                '-- VARIAÇÃO SALDO RPP = (XXXIII) = (XXXa - XXXb)
                ' Variação RPP

                vlMetasVariacaoRPP = vlRPProcessadosPeriodo - vlRPProcessados

                ' XXXIII is the argument-1 payables minus the argument-3 payables. Example: 80 -
                ' 60 gives 20. The row reuses glfIdReceitaPrimariaTotal as its id.
                subInsereLinhaMetas("VARIAÇÃO SALDO RPP = (XXXIII) = (XXXa - XXXb)", glfIdReceitaPrimariaTotal, vlMetasVariacaoRPP)


                ' Novo Script de Metas
                '-- RECEITA DE ALIENAÇÃO DE INVESTIMENTOS PERMANENTES (IX)

                subTotalizaReceitasNivelSeis(2, 2, 1, 8, 1, 2) '(IX)
                ' Totalizes the IX code again because the glf fields have been overwritten since
                ' the IX row. Only the period value is used here.
                subInsereLinhaMetas("RECEITA DE ALIENAÇÃO DE INVESTIMENTOS PERMANENTES (IX)", 310, glfVlPeriodo)

                vlAlienacaoInvestimentoRPPS_III = glfVlPeriodo


                ' Novo Script de Metas
                '-- PASSIVOS RECONHECIDOS NA DC (XXXIV)

                subTotalizaContabilNivelCinco(8, 9, 3, 1, 3)
                ' Line XXXIV combines two five-level accounting codes and one four-level code,
                ' taken as an absolute value.
                subTotalizaContabilNivelCinco(8, 9, 3, 2, 3, True)
                subTotalizaContabilNivelQuatro(8, 5, 3, 7, True)

                subInsereLinhaMetas("PASSIVOS RECONHECIDOS NA DC (XXXIV)", 320, VB6Methods.Abs6(glfVlSaldoAtual))
                vlPassivosDC_IV = VB6Methods.Abs6(glfVlSaldoAtual)

                '--- Como não terá lançamentos de Outros Passivos, será inserido um valor ZERO
                subInsereLinhaMetas("OUTROS PASSIVOS (XXXV)", 330)

                'RESULTADO NOMINAL AJUSTADO (Abaixo da Linha) = (Resultado Nominal (Abaixo da Linha) - VARIAÇÃO DO SALDO DE RPP - RECEITA DE ALIENAÇÃO DE INVESTIMENTOS PERMANENTES) + 
                '   (PASSIVOS RECONHECIDOS NA DC)
                vlResultadoNominalAjustadoComDeducao = (xResultadoNominalAbaixoLinhaComDeducao - vlMetasVariacaoRPP - vlAlienacaoInvestimentoRPPS_III + vlPassivosDC_IV)
                ' XXXV is not added into the formula because no value is supplied for it. Example:
                ' 50 - 20 - 5 + 15 gives 40.
                subInsereLinhaMetas("RESULTADO NOMINAL AJUSTADO - Abaixo da Linha (XXXVI) = (XXXII - XXXIII - IX + XXXIV + XXXV)", 340, vlResultadoNominalAjustadoComDeducao)

                ' Novo Script de Metas
                '--- Resultado Primário Ajustado - Abaixo da Linha 
                vlResultadoPrimarioAjustadoComDeducao = (vlResultadoNominalAjustadoComDeducao - (vlMetasJurosEncargosAtivos - vlMetasJurosEncargosPassivos))
                ' XXXVII removes the net interest from XXXVI. Example: 40 - (10 - 40) gives 70.
                subInsereLinhaMetas("RESULTADO PRIMÁRIO - Abaixo da Linha (XXXVII) = XXXVI - (XXV - XXVI)", 350, vlResultadoPrimarioAjustadoComDeducao)


                '-- Saldo de Exercícios Anteriores
                subTotalizaReceitasNivelTres(9, 9, 9)
                ' Starts from zero and adds the planned value of group 9.9.9 revenue.
                xReceitaRetencao += glfVlPrevista

                '-- Buscar do Exercício Anterior
                subTotalizaContabilNivelSeis(5, 2, 2, 1, 3, 1, False)
                ' The balance of this six-level accounting code is kept on its own, because row
                ' 380 shows it separately.
                xDespesaRetencao = glfVlSaldoAtual
                xReceitaRetencao += xDespesaRetencao
                ' Row 360 shows the planned 9.9.9 revenue plus that balance.
                subInsereLinhaMetas("SALDO DE EXERCÍCIOS ANTERIORES", 360, xReceitaRetencao)

                'Dotação do Exercício Atual
                subTotalizaReceitasNivelTres(9, 9, 9)
                ' Totalizes 9.9.9 again so the row reads its planned value, the first part of the
                ' 360 sum.
                subInsereLinhaMetas(esp3 & "Recursos Arrecadados em Exercícios Anteriores - RPPS", 370, glfVlPrevista)

                ' The second part of the 360 sum: the accounting balance read above.
                subInsereLinhaMetas(esp3 & "Superávit Financeiro Utilizado para Abertura e Reabertura de Créditos Adicionais", 380, xDespesaRetencao)

                subTotalizarDespesasFixadaRPPS()

                ' This row reads glfVlPrevista as left by subTotalizarDespesasFixadaRPPS.
                subInsereLinhaMetas("RESERVA ORÇAMENTÁRIA DO RPPS", 390, glfVlPrevista)

                subInsereLinhaMetas(ObterInformacoesRodape(), 400)

                Dim dtMesIni As Date = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
                Dim dtMesFinal As Date = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))

                ' When the period text contains "Bimestre", the label runs from month 1 to the
                ' final month of the movement year and names the last two months. Example: a final
                ' month of 4 names months 1 to 4 and the bimester of months 3 and 4.
                If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") Then
                    dsComentario2 = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) _
                                             & "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" _
                                             & Trim(funMesExtenso(Val(glfDtMesFinal)))
                Else
                    ' A single-month period shows only that month and the year.
                    If glfDtMesInicial = glfDtMesFinal Then
                        dsComentario2 = Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(VariaveisGlobais.glbDtMovimento)
                    Else
                        ' Otherwise the label still starts at month 1, then names the selected
                        ' initial and final months after "/Meses".
                        dsComentario2 = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) _
                                             & "/Meses " & Trim(funMesExtenso(Val(glfDtMesInicial))) & "-" _
                                             & Trim(funMesExtenso(Val(glfDtMesFinal)))
                    End If
                End If

                subInsereLinhaMetas(dsComentario2, 480)

                glbSQL = "SELECT * FROM ParametrosRelatorio "
                glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

                ' Same branch rule as the target queries, here against the glbDatabaseCP database
                ' for this report code.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ForwardReadOnly, glbPlataforma)) = 0 Then
                    If Not glbSnapShot.EOF Then
                        ' Row 420 gets dsTextoFinal only when it is not null and not blank after
                        ' trimming.
                        If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                            subInsereLinhaMetas(Trim(glbSnapShot("dsTextoFinal").Value), 420)
                        End If
                    End If
                    glbSnapShot.Close()
                    ' ---------------------------------------------------------
                    'Inclusão da Nota Explicativa e Assinatura

                    clsContainerComentario.AddField("NotaExplicativa", enuContainerDataType.Text)
                    ' Both fields must exist before the call below fills them and FieldByName
                    ' reads them.
                    clsContainerComentario.AddField("Assinatura", enuContainerDataType.Text)

                    ' Asks for the extra report text for this unit and report code, from the first
                    ' day of the initial month to the last day of the final month, with output
                    ' sent to the container.
                    fugImprimeInformacaoAdicionalRelatorio(Me.glfCdUG, Me.glfCdRelatorio, enuTipoSaidaRelatorio.Container, VB6Methods.CDate6("01/" & Me.glfDtMesInicial & "/" & glbExercicio),
                fugRetornaUltimoDiaMes(CDate("01/" & Me.glfDtMesFinal & "/" & glbExercicio)), 0, 0, clsContainerComentario)

                    ' Note and signature go into rows 430 and 440.
                    subInsereLinhaMetas(clsContainerComentario.FieldByName("NotaExplicativa").AsString, 430)
                    subInsereLinhaMetas(clsContainerComentario.FieldByName("Assinatura").AsString, 440)


                    clsContainerComentario = Nothing
                    ' ---------------------------------------------------------

                    If Me.glfIdImprimeRodape = "S" Then
                        ' The three footer comments are emitted only when glfIdImprimeRodape is
                        ' "S".
                        subInsereLinhaMetas(Me.glfDsComentario1, 450)
                        subInsereLinhaMetas(Me.glfDsComentario2, 460)
                        subInsereLinhaMetas(Me.glfDsComentario3, 470)
                    End If

                    'Anexo 2
                    clsAnexo2 = Nothing

                    clsContainerComentario = Nothing
                End If

            End If

        End If

    End Sub

#End Region

End Class
