#Region "Imports"

Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports VBLibrary

#Region "IMPORTS CONTABILIDADE PUBLICA"
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dados.DAO
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.ModuloRelatorios

#End Region

#End Region

Partial Public Module modAnexo8_RREO

#Region "Declarações"

    '23/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos. 
    'A receita recebida somente ao longo do exercício a este título (Fundeb), diferenciando o valor anual do valor acumulado até o trimestre, visto que somente o valor acumulado até o trimestre passará o percentual de 60%(linhas 1.1, 1.1.1, 1.1.2, 1.1.3).


    'DECLARAÇÕES LOCAIS
    Private Const EXERCICIO As Short = 2015
    ''' <summary>
    ''' Passed as a fixed Short. Changing it changes which report this module's configuration refers
    ''' to.
    ''' </summary>
    Private Const loccdRelatorio As Short = 532
    ''' <summary>
    ''' This is a Module, so every field from here on is shared by the whole process. Values persist
    ''' between report runs, and two runs at the same time would overwrite each other's totals.
    ''' </summary>
    Private locMilhares As Short                    'Formatação de Valores
    ''' <summary>
    ''' Double, while the money fields are Decimal. In Visual Basic, Decimal times Double gives a
    ''' Double, so a result built from this percentage must be converted back before it is stored in
    ''' a Decimal total.
    ''' </summary>
    Private locPercenMaior15 As Double              'Percentual informado no mapa, usado para apuração das despesas (>= 15)
    ''' <summary>
    ''' Same Double rule as locPercenMaior15. Both percentages are read as given, with no range
    ''' check in this module.
    ''' </summary>
    Private locPercenOutros As Double               'Percentual informado no mapa, usado para apuração das despesas (Outros)

    Private Const cAnexo08MDE_dsLinha12 As String = "12 - RESULTADO LÍQUIDO DAS TRANSFERÊNCIAS DO FUNDEB(11.1-10)"

    ''' <summary>
    ''' These recordsets are shared module fields. A run that leaves one open hands the open
    ''' recordset to the next code that uses it.
    ''' </summary>
    Private snpRelatorio As VBLibrary.DAORecordset
    Private snpCorrecao As VBLibrary.DAORecordset
    Private glfTipoPlanilha As Short        '23/05/2016 - MPFOMES-7336 - Controle do tipo de planilha. Tradicional/Nova Estrutura RREO 2014/Nova Estrutura RREO 2015/Nova Estrutura RREO 2016
    Private glfGeracao As enuAnexosTipoGeracao


    Private locVlPrevIni As Decimal
    Private locVlPrevAtu As Decimal
    Private locVlRealBim As Decimal
    Private locVlRealAte As Decimal

    Private locVlDotIni As Decimal
    Private locVlDotAtu As Decimal
    Private locVlLiqBim As Decimal
    Private locVlLiqAte As Decimal
    Private locVlEmpenhadoAte As Decimal

    Private locVlTotalPrevIni As Decimal
    Private locVlTotalPrevAtu As Decimal
    Private locVlTotalRealBim As Decimal
    Private locVlTotalRealAte As Decimal

    Private locVlTotalDotIni As Decimal
    Private locVlTotalDotAtu As Decimal
    Private locVlTotalLiqBim As Decimal
    Private locVlTotalLiqAte As Decimal

    Private locVlRepasseBim As Decimal      'Repasses recebidos no bimestre
    Private locVlRepasseAte As Decimal      'Repasses recebidos até o bimestre

    '23/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos. 
    'A receita recebida somente ao longo do exercício a este título (Fundeb), diferenciando o valor anual do valor acumulado até o trimestre, visto que somente o valor acumulado até o trimestre passará o percentual de 60%(linhas 1.1, 1.1.1, 1.1.2, 1.1.3).

    Private locVlCalculoI As Decimal        'Valor Calculo I, usado para o valor de Apuração
    Private locVlCalculoISalEducacao As Decimal
    Private locVlCalculoII As Decimal       'Valor Calculo II
    Private locVlCalculoIISalEducacao As Decimal
    Private locVlAplFinSalSaude As Decimal  'Valor Saldo de Aplicação Financeira SUS
    Private locVlCalculoIII As Decimal      'Valor Calculo III

    Private locLinha3Ini As Decimal
    Private locLinha3Atu As Decimal
    Private locLinha3Bim As Decimal
    Private locLinha3Ate As Decimal

    Private locLinha10Ini As Decimal
    Private locLinha10Atu As Decimal
    Private locLinha10Bim As Decimal
    Private locLinha10Ate As Decimal

    Private locLinha11Ini As Decimal
    Private locLinha11Atu As Decimal
    Private locLinha11Bim As Decimal
    Private locLinha11Ate As Decimal

    '23/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos. 
    'A receita recebida somente ao longo do exercício a este título (Fundeb), diferenciando o valor anual do valor acumulado até o trimestre, visto que somente o valor acumulado até o trimestre passará o percentual de 60%(linhas 1.1, 1.1.1, 1.1.2, 1.1.3).

    Private locLinha111Ini As Decimal
    Private locLinha111Atu As Decimal
    Private locLinha111Bim As Decimal
    Private locLinha111Ate As Decimal

    Private locLinha112Ini As Decimal
    Private locLinha112Atu As Decimal
    Private locLinha112Bim As Decimal
    Private locLinha112Ate As Decimal

    Private locLinha113Ini As Decimal
    Private locLinha113Atu As Decimal
    Private locLinha113Bim As Decimal
    Private locLinha113Ate As Decimal

    Private locLinha13Ini As Decimal
    Private locLinha13Atu As Decimal
    Private locLinha13Bim As Decimal
    Private locLinha13Ate As Decimal
    Private locLinha13NaoLiq As Decimal
    Private locLinha13EmpAte As Decimal

    Private locLinha14Ini As Decimal
    Private locLinha14Atu As Decimal
    Private locLinha14Bim As Decimal
    Private locLinha14Ate As Decimal
    Private locLinha14NaoLiq As Decimal
    Private locLinha14EmpAte As Decimal

    Private locVlPagoFUNDEB As Decimal      'Variavel para a media dos dois ultimos meses do exercicio anterior

    '23/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos. 
    'A receita recebida somente ao longo do exercício a este título (Fundeb), diferenciando o valor anual do valor acumulado até o trimestre, visto que somente o valor acumulado até o trimestre passará o percentual de 60%(linhas 1.1, 1.1.1, 1.1.2, 1.1.3).

    Private locLinha23Ini As Decimal
    Private locLinha23Atu As Decimal
    Private locLinha23Bim As Decimal
    Private locLinha23Ate As Decimal
    Private locLinha23NaoLiq As Decimal
    Private locLinha23EmpAte As Decimal

    Private locLinha24Ini As Decimal
    Private locLinha24Atu As Decimal
    Private locLinha24Bim As Decimal
    Private locLinha24Ate As Decimal
    Private locLinha24NaoLiq As Decimal
    Private locLinha24EmpAte As Decimal

    Private locLinha29Ini As Decimal
    Private locLinha29Atu As Decimal
    Private locLinha29Bim As Decimal
    Private locLinha29Ate As Decimal
    Private locLinha29NaoLiq As Decimal
    Private locLinha29EmpAte As Decimal

    Private locLinha44Ini As Decimal
    Private locLinha44Atu As Decimal
    Private locLinha44Bim As Decimal
    Private locLinha44Ate As Decimal
    Private locLinha44NaoLiq As Decimal
    Private locLinha44EmpAte As Decimal

    Private locLinha47 As Decimal
    Private locLinha481Pago As Decimal
    Private locLinha482Pago As Decimal
    Private locLinha492Pago As Decimal      'Valor pago em cada exercício anterior, até o bimestre

    '23/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos. 
    'A receita recebida somente ao longo do exercício a este título (Fundeb), diferenciando o valor anual do valor acumulado até o trimestre, visto que somente o valor acumulado até o trimestre passará o percentual de 60%(linhas 1.1, 1.1.1, 1.1.2, 1.1.3).

    Private locLinha30 As Decimal           'Saldo de Restos a Pagar não Processado e Empenhado
    Private locVlNaoLiq As Decimal          'Valor Não Liquidado
    Private locvlPago As Decimal            'Valor Pago até o Bimestre
    Private locVlCancelado As Decimal       'Valor Cancelado
    Private locvlAnulado As Decimal         'Valor Anulado até o bimestre
    Private locvlEmpenhado As Decimal       'Pagamentos de Restos a Pagar não Processados de exercícios encerrados, empenhados nos exercícios anteriores ao da elaboração deste RREO, cujas fontes de recursos tenham sido vedadas ou destinadas a outra finalidade

    '23/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos. 
    'A receita recebida somente ao longo do exercício a este título (Fundeb), diferenciando o valor anual do valor acumulado até o trimestre, visto que somente o valor acumulado até o trimestre passará o percentual de 60%(linhas 1.1, 1.1.1, 1.1.2, 1.1.3).


    Private locLinha16 As Decimal           'Empenhos Cancelados de restos a pagar não processados
    ''' <summary>
    ''' locLinha16 and its _1 and _2 variants are kept as separate fields. The split by salário
    ''' educação is stored alongside the full value, not derived from it in this module.
    ''' </summary>
    Private locLinha16_1 As Decimal           'Empenhos Cancelados de restos a pagar não processados - Não inclui despesa com salário educação (6.0)
    Private locLinha16_2 As Decimal           'Empenhos Cancelados de restos a pagar não processados - Somente despesa com salário educação (6.0)
    Private locLinha17 As Decimal           'Empenhos Cancelados de restos a pagar processados
    ''' <summary>
    ''' Same split as locLinha16_1 and locLinha16_2, applied to processed restos a pagar.
    ''' </summary>
    Private locLinha17_1 As Decimal           'Empenhos Cancelados de restos a pagar processados - Não inclui despesa com salário educação (6.0)
    Private locLinha17_2 As Decimal           'Empenhos Cancelados de restos a pagar processados - Somente despesa com salário educação (6.0)
    Private locLinha21 As Decimal           'Despesas Anuladas até o bimestre na educação
    Private locLinha34 As Decimal           'Valores para cancelamento de empenhos de exercícios anteriores - restos a pagar

    Private locvlPago_FUNDEB As Decimal      'Valor pago até o Bimestre, Restos a Pagar
    Private locVlCancelado_FUNDEB As Decimal  'Valor cancelado ate maio Restos a Pagar
    Private locvlAnulado_FUNDEB As Decimal    'Valor anulado ate maio Restos a Pagar
    Private locvlEmpenhado_FUNDEB As Decimal  'Valor empenhado ate maio Restos a Pagar

    Private locVlPrevIniITR As Decimal      'Valor Receita prevista                                     Tradicional - Receita
    Private locVlPrevAtuITR As Decimal      'Valor Receita prevista atualizada                          Tradicional - Receita
    Private locVlRealBimITR As Decimal      'Valor Receita realizada até o bimestre                     Tradicional - Receita
    Private locVlRealAteITR As Decimal      'Valor Receita realizada até o bimestre - exercício anterior    Tradicional - Receita

    '30/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos.

    '21/03/2017 - MPFOMES-12327
    Private locclsGastosEnsino As clsGastosEnsino

    Private snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    Private locnrSaltoLinhas As Short
    Private locnrMargemSuperior As Short
    Private locnrMargemEsquerda As Short

    'Declarações Públicas
    Public glfAnexo8ReceitasEnsino As SULibrary.clsContainer        'Container com as informações das Receitas de Ensino
    Public glfAnexo8DespesasFundeb As SULibrary.clsContainer        'Container com as informações das Despesas com Ensino - Fundeb
    Public glfAnexo8DedIndicFundeb As SULibrary.clsContainer        'Container com as informações das Deduções e Indicador do Fundeb
    Public glfAnexo8ExercSubsequente As SULibrary.clsContainer      'Container com as informações das Despesas do Exercício Subsequente com ensino de recursos que não transitam pelo Fundeb
    Public glfAnexo8ManutencaoReceita As SULibrary.clsContainer     'Container com as informações de Manutenção de Ensino - Receita
    Public glfAnexo8ManutencaoDespesa As SULibrary.clsContainer     'Container com as informações de Manutenção de Ensino - Despesa
    Public glfAnexo8DeducoesConstit As SULibrary.clsContainer       'Container com as informações de Deduções de Receita para fins de limite da Manutenção de Ensino
    Public glfAnexo8OutrasControle As SULibrary.clsContainer        'Container com as informações Outras Despesas custeadas pelo superávit
    Public glfAnexo8RestosAPagar As SULibrary.clsContainer      'Container com as informações dos Restos a Pagar
    Public glfAnexo8FluxoFinanceiro As SULibrary.clsContainer       'Container com as informações Fluxo financeiro

    '23/05/2016 - MPFOMES-7336
    'Declarações Locais - Texto Excel

    Private glfQuadro As enumQuadrosAnexo8
    ''' <summary>
    ''' Shared across runs like every field here, so it keeps the position left by the previous
    ''' report unless it is set again before writing.
    ''' </summary>
    Private locLinhaXLS As Integer
    Private locMascaraXLS As Short
    ''' <summary>
    ''' Created once with the module, so every run writes into the same 19-character instance.
    ''' </summary>
    Private locMascara As New VB6FixedString(19)
    Private locFonteXLS As Short
    Private glfMesInicial As String = ""
    Private glfMesFinal As String = ""
    Private glfCdUG As String = ""
    ''' <summary>
    ''' Created once with the module and reused on every run, so data it holds from one report stays
    ''' there for the next.
    ''' </summary>
    Private locPrevisao As New objPrevisaoOrcamento

    '23/05/2016 - MPFOMES-7336
    'Nova estrutura do RREO do Municipio a partir de 2014.
    'Mudanças para o exercício de 2015: 
    'O campo'PROPOSTA DE ALTERAÇÃO DA LDO' não faz parte do cálculo do anexo 8 de 2015. 
    'Mudanças referentes ao Unificação do Fundeb, que passará de 20% para 40% em 7 anos. 
    'A receita recebida somente ao longo do exercício a este título (Fundeb), diferenciando o valor anual do valor acumulado até o trimestre, visto que somente o valor acumulado até o trimestre passará o percentual de 60%(linhas 1.1, 1.1.1, 1.1.2, 1.1.3).

    Private locdsComentario1 As String = ""
    Private locdsComentario2 As String = ""
    Private locdsComentario3 As String = ""
    Private locidImprimeRodape As String = ""


    Private glfTotalReceita As Decimal
    Private glfLiquidadas25 As Decimal
    Private glfRestos25 As Decimal
    Private glfTotalReceitaRecebidaFundeb As Decimal
    Private glfTotalReceitaRecebidaFundebLiquida As Decimal
    Private glfLiquidadas60 As Decimal
    Private glfRestos60 As Decimal
    Private glfModeloGeracao As Short
    Private glfTotalDespesaFundeb As Decimal
    Private glfPercentualMinimoFundebMagisterio As Decimal
    Private glfTotalDespesaLimite As Decimal
    Private glfPercentualAplicacao As Decimal

    Private glfValorAplicado15 As Decimal
    Private glfPercentualAplicado15 As Decimal
    Private glfValorAplicado25 As Decimal
    Private glfPercentualAplicado25 As Decimal
    Private glfValorAplicado50 As Decimal
    Private glfPercentualAplicado50 As Decimal
    Private glfValorAplicado70 As Decimal
    Private glfPercentualAplicado70 As Decimal
    Private glfValorRecursosRecebidosFundebAnoAnteriorNaoUtilizados As Decimal
    Private glfRestosInscritosExercicioSemDisponibilidadeFundeb60PorCento As Decimal
    Private glfRestosInscritosExercicioSemDisponibilidadeFundeb40PorCento As Decimal
    Private glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb60PorCento As Decimal
    Private glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb40PorCento As Decimal
    Private glfDespesasCustedasSaldoFundebExercicioAnteriorAtePrimeiroTrimestreExercicioAtual As Decimal
    Private glfDespesasComplementacaoFundebExercicio As Decimal
    Private glfDespesasSuperavitFinanceiroExercicioAnteriorOutrosrecursosImpostos As Decimal
    Private glfRestosInscritosExercicioSemDisponibilidade As Decimal
    Private glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoAtualizada As Decimal
    Private glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoEmpenhado As Decimal
    Private glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoLiquidado As Decimal
    Private glfDespesasOperacoesCreditoDotacaoAtualizada As Decimal
    Private glfDespesasOperacoesCreditoEmpenhado As Decimal
    Private glfDespesasOperacoesCreditoLiquidado As Decimal
    Private glfRestosDespesasMDERecursosImpostosVinculadosEnsinoCanceladoExercicio As Decimal
    Private glfRestosDespesasMDERecursosImpostosVinculadosEnsinoAteBimestre As Decimal
    Private glfRestosDespesasMDERecursosFundebCanceladoExercicio As Decimal
    Private glfPagamentosAteBimestreRestosFundeb As Decimal
    Private glfPagamentosAteBimestreRestosSalarioEducacao As Decimal
    Private glfCancelamentosRPExercicioAtual As Decimal

    'Recursos do Fundeb aplicados na modalidade de Educação de Jovens e Adultos: por local de aplicação Em outras instituições de ensino
    Private glfDespesasCusteadasRecursosFUNDEB As SULibrary.clsContainer
    'Recursos do Fundeb aplicados na modalidade de Educação de Jovens e Adultos: por limite mínimo constitucional
    Private glfDespesasLimiteMinimoConstitucional As SULibrary.clsContainer

    Private glfReceitaAplicacaoRecursosAteBimestreSalarioEducacao As Decimal

    ''' <summary>
    ''' Created once, when the module is first used, and never rebuilt by InitContainerAnexo8 or
    ''' cleared by DestroyConteinerAnexo8. Whatever each run passes to it through
    ''' LoadFieldsFromContainer stays on this same instance for the rest of the process. Keep that
    ''' in mind when a second report is generated in the same session.
    ''' </summary>
    Public glfContainerIA As SULibrary.clsContainer = New SULibrary.clsContainer

    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned. The related Obter property then
    ''' returns Nothing to its caller.
    ''' </summary>
    Private glfRestosAPagarInscritos As SULibrary.clsContainer

    Private glfRecursosRecebidosExerciciosAnteriores As SULibrary.clsContainer

    Private glfDisponibilidadeFinanceira As SULibrary.clsContainer

    Private glfReceitaRecebidaFUNDEB As SULibrary.clsContainer

    Private glfReceitasAdicionaisFinanciamentoEnsino As SULibrary.clsContainer

    Private glfIndicadorAplicacaoSuperavit As SULibrary.clsContainer


#End Region

#Region "Proprieades"
    ''' <summary>
    ''' Every Decimal property here only reads a module field. The fields start at 0 and neither
    ''' InitContainerAnexo8 nor DestroyConteinerAnexo8 resets them. A second report in the same
    ''' process therefore reads the first run's values for any total it does not recompute.
    ''' </summary>
    Public ReadOnly Property ObterValorReceitaTotal As Decimal
        Get
            Return glfTotalReceita
        End Get
    End Property

    Public ReadOnly Property ObterValorLiquidada25 As Decimal
        Get
            Return glfLiquidadas25
        End Get
    End Property

    Public ReadOnly Property ObterValorRestosAPagar25 As Decimal
        Get
            Return glfRestos25
        End Get
    End Property

    Public ReadOnly Property ObterValorReceitaTotalFundeb As Decimal
        Get
            Return glfTotalReceitaRecebidaFundeb
        End Get
    End Property

    Public ReadOnly Property ObterValorLiquidada60 As Decimal
        Get
            Return glfLiquidadas60
        End Get
    End Property

    Public ReadOnly Property ObterValorRestosAPagar60 As Decimal
        Get
            Return glfRestos60
        End Get
    End Property

    Public ReadOnly Property ObterValorReceitaTotalFundebLiquida As Decimal
        Get
            Return glfTotalReceitaRecebidaFundebLiquida
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalDespesaFundeb As Decimal
        Get
            Return glfTotalDespesaFundeb
        End Get
    End Property

    Public ReadOnly Property ObterValorPercentualMinimoFundebMagisterio As Decimal
        Get
            Return glfPercentualMinimoFundebMagisterio
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalDespesaLimite As Decimal
        Get
            Return glfTotalDespesaLimite
        End Get
    End Property

    Public ReadOnly Property ObterValorPercentualAplicacao As Decimal
        Get
            Return glfPercentualAplicacao
        End Get
    End Property


    Public ReadOnly Property ObterValorRestosInscritosExercicioSemDisponibilidade As Decimal
        Get
            Return glfRestosInscritosExercicioSemDisponibilidade
        End Get
    End Property

    Public ReadOnly Property ObterValorRestosInscritosExercicioSemDisponibilidadeFundeb60PorCento As Decimal
        Get
            Return glfRestosInscritosExercicioSemDisponibilidadeFundeb60PorCento
        End Get
    End Property

    Public ReadOnly Property ObterValorRestosInscritosExercicioSemDisponibilidadeFundeb40PorCento As Decimal
        Get
            Return glfRestosInscritosExercicioSemDisponibilidadeFundeb40PorCento
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb60PorCento As Decimal
        Get
            Return glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb60PorCento
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb40PorCento As Decimal
        Get
            Return glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb40PorCento
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasCustedasSaldoFundebExercicioAnteriorAtePrimeiroTrimestreExercicioAtual As Decimal
        Get
            Return glfDespesasCustedasSaldoFundebExercicioAnteriorAtePrimeiroTrimestreExercicioAtual
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasComplementacaoFundebExercicio As Decimal
        Get
            Return glfDespesasComplementacaoFundebExercicio
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasSuperavitFinanceiroExercicioAnteriorOutrosrecursosImpostos As Decimal
        Get
            Return glfDespesasSuperavitFinanceiroExercicioAnteriorOutrosrecursosImpostos
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoAtualizada As Decimal
        Get
            Return glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoAtualizada
        End Get
    End Property

    ''' <summary>
    ''' Despite "Dotacao" in the name, this returns the empenhado total, not the updated dotação.
    ''' The updated dotação comes from
    ''' ObterValorDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoAtualizada.
    ''' </summary>
    Public ReadOnly Property ObterValorDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoEmpenhado As Decimal
        Get
            Return glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoEmpenhado
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoLiquidado As Decimal
        Get
            Return glfDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoLiquidado
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasOperacoesCreditoDotacaoAtualizada As Decimal
        Get
            Return glfDespesasOperacoesCreditoDotacaoAtualizada
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasOperacoesCreditoEmpenhado As Decimal
        Get
            Return glfDespesasOperacoesCreditoEmpenhado
        End Get
    End Property

    Public ReadOnly Property ObterValorDespesasOperacoesCreditoLiquidado As Decimal
        Get
            Return glfDespesasOperacoesCreditoLiquidado
        End Get
    End Property

    Public ReadOnly Property ObterValorRestosDespesasMDERecursosImpostosVinculadosEnsinoCanceladoExercicio As Decimal
        Get
            Return glfRestosDespesasMDERecursosImpostosVinculadosEnsinoCanceladoExercicio
        End Get
    End Property

    Public ReadOnly Property ObterValorRestosDespesasMDERecursosImpostosVinculadosEnsinoAteBimestre As Decimal
        Get
            Return glfRestosDespesasMDERecursosImpostosVinculadosEnsinoAteBimestre
        End Get
    End Property

    Public ReadOnly Property ObterValorRestosDespesasMDERecursosFundebCanceladoExercicio As Decimal
        Get
            Return glfRestosDespesasMDERecursosFundebCanceladoExercicio
        End Get
    End Property

    Public ReadOnly Property ObterValorPagamentosAteBimestreRestosFundeb As Decimal
        Get
            Return glfPagamentosAteBimestreRestosFundeb
        End Get
    End Property

    Public ReadOnly Property ObterValorPagamentosAteBimestreRestosSalarioEducacao As Decimal
        Get
            Return glfPagamentosAteBimestreRestosSalarioEducacao
        End Get
    End Property

    Public ReadOnly Property ObterValorReceitaAplicacaoRecursosAteBimestreSalarioEducacao As Decimal
        Get
            Return glfReceitaAplicacaoRecursosAteBimestreSalarioEducacao
        End Get
    End Property

    Public ReadOnly Property ObterValorCancelamentosRPExercicioAtual As Decimal
        Get
            Return glfCancelamentosRPExercicioAtual
        End Get
    End Property

    Public ReadOnly Property ObterValorRecursosRecebidosFundebAnoAnteriorNaoUtilizados As Decimal
        Get
            Return glfValorRecursosRecebidosFundebAnoAnteriorNaoUtilizados
        End Get
    End Property

    Public ReadOnly Property ObterValorAplicado25 As Decimal
        Get
            Return glfValorAplicado25
        End Get
    End Property

    Public ReadOnly Property ObterPercentualAplicado25 As Decimal
        Get
            Return glfPercentualAplicado25
        End Get
    End Property

    Public ReadOnly Property ObterValorAplicado70 As Decimal
        Get
            Return glfValorAplicado70
        End Get
    End Property

    Public ReadOnly Property ObterPercentualAplicado70 As Decimal
        Get
            Return glfPercentualAplicado70
        End Get
    End Property


    Public ReadOnly Property ObterValorAplicado50 As Decimal
        Get
            Return glfValorAplicado50
        End Get
    End Property

    Public ReadOnly Property ObterPercentualAplicado50 As Decimal
        Get
            Return glfPercentualAplicado50
        End Get
    End Property

    Public ReadOnly Property ObterValorAplicado15 As Decimal
        Get
            Return glfValorAplicado15
        End Get
    End Property

    Public ReadOnly Property ObterPercentualAplicado15 As Decimal
        Get
            Return glfPercentualAplicado15
        End Get
    End Property

    ''' <summary>
    ''' This and the container properties after it return Nothing until their backing field is
    ''' assigned. InitContainerAnexo8 does not create these containers, so callers must handle a
    ''' Nothing result.
    ''' </summary>
    Public ReadOnly Property ObterDespesasCusteadasRecursosFUNDEB As SULibrary.clsContainer
        Get
            Return glfDespesasCusteadasRecursosFUNDEB
        End Get
    End Property

    Public ReadOnly Property ObterDespesasLimiteMinimoConstitucional As SULibrary.clsContainer
        Get
            Return glfDespesasLimiteMinimoConstitucional
        End Get
    End Property

    Public ReadOnly Property ObterRestosAPagarInscritos As SULibrary.clsContainer
        Get
            Return glfRestosAPagarInscritos
        End Get
    End Property

    Public ReadOnly Property ObterRecursosRecebidosExerciciosAnteriores As SULibrary.clsContainer
        Get
            Return glfRecursosRecebidosExerciciosAnteriores
        End Get
    End Property

    Public ReadOnly Property ObterDisponibilidadeFinanceira As SULibrary.clsContainer
        Get
            Return glfDisponibilidadeFinanceira
        End Get
    End Property
    Public ReadOnly Property ObterReceitaRecebidaFUNDEB As SULibrary.clsContainer
        Get
            Return glfReceitaRecebidaFUNDEB
        End Get
    End Property

    Public ReadOnly Property ObterReceitasAdicionaisFinanciamentoEnsino As SULibrary.clsContainer
        Get
            Return glfReceitasAdicionaisFinanciamentoEnsino
        End Get
    End Property

    Public ReadOnly Property ObterIndicadorAplicacaoSuperavit As SULibrary.clsContainer
        Get
            Return glfIndicadorAplicacaoSuperavit
        End Get
    End Property
#End Region

#Region "Containers Cálculo"

    ''' <summary>
    ''' Builds the column layout of the ten public report tables. Each call replaces every table
    ''' with a new, empty instance, so a reference taken before the call still points to the old
    ''' table and its rows. Field names are plain strings, so a renamed or misspelled column here is
    ''' not caught by the compiler and has to match, letter for letter, wherever the column is read
    ''' or written.
    ''' </summary>
    Public Sub InitContainerAnexo8()

        ' Written with the SULibrary prefix; the bare clsContainer below resolves to the same type
        ' through Imports SULibrary, matching the field declarations.
        glfAnexo8ReceitasEnsino = New SULibrary.clsContainer
        glfAnexo8DespesasFundeb = New clsContainer
        glfAnexo8DedIndicFundeb = New clsContainer
        glfAnexo8ExercSubsequente = New clsContainer
        glfAnexo8ManutencaoReceita = New clsContainer
        glfAnexo8ManutencaoDespesa = New clsContainer
        glfAnexo8DeducoesConstit = New clsContainer
        glfAnexo8OutrasControle = New clsContainer
        glfAnexo8RestosAPagar = New clsContainer
        glfAnexo8FluxoFinanceiro = New clsContainer

        'Receitas Totais de Impostos vinculados à educação
        glfAnexo8ReceitasEnsino.AddField("nrLinha", enuContainerDataType.tpNumber)                  'Número da Linha
        ' Every table begins with nrLinha and dsLinha. The tables differ only in the currency
        ' columns that follow.
        glfAnexo8ReceitasEnsino.AddField("dsLinha", enuContainerDataType.tpString)                  'Descrição da Linha
        glfAnexo8ReceitasEnsino.AddField("vlPrevInicial", enuContainerDataType.tpCurrency)          'Valor da Previsão Inicial
        glfAnexo8ReceitasEnsino.AddField("vlPrevAtualizada", enuContainerDataType.tpCurrency)       'Valor da Previsão Atualizada
        glfAnexo8ReceitasEnsino.AddField("vlRealizadaBim", enuContainerDataType.tpCurrency)         'Valor Realizada Bimestre
        glfAnexo8ReceitasEnsino.AddField("vlRealizadaPerc", enuContainerDataType.tpCurrency)        'Valor Realizada Percentual
        ' Runs after the last AddField of its table and before the next table is defined. A column
        ' added to the table later in this method would come after this call.
        glfContainerIA.LoadFieldsFromContainer(glfAnexo8ReceitasEnsino)

        'Despesas com Ensino Custeadas com Impostos
        glfAnexo8DespesasFundeb.AddField("nrLinha", enuContainerDataType.tpNumber)                  'Número da Linha
        glfAnexo8DespesasFundeb.AddField("dsLinha", enuContainerDataType.tpString)                  'Descrição da Linha
        glfAnexo8DespesasFundeb.AddField("vlDotInicial", enuContainerDataType.tpCurrency)           'Valor do Dotação Inicial
        glfAnexo8DespesasFundeb.AddField("vlDotAtualizada", enuContainerDataType.tpCurrency)        'Valor do Dotação Atualizada
        glfAnexo8DespesasFundeb.AddField("vlEmpBimestre", enuContainerDataType.tpCurrency)          'Valor do Empenho Bimestre
        glfAnexo8DespesasFundeb.AddField("vlEmpPercentual", enuContainerDataType.tpCurrency)        'Percentual Empenho Bimestre
        glfAnexo8DespesasFundeb.AddField("vlLiqBimestre", enuContainerDataType.tpCurrency)          'Valor Liquidação Bimestre
        glfAnexo8DespesasFundeb.AddField("vlLiqPercentual", enuContainerDataType.tpCurrency)        'Percentual Liquidação Bimestre
        ' Only the three despesa-style tables have this column. A row written to a receita or
        ' single-value table has no place for restos inscritos.
        glfAnexo8DespesasFundeb.AddField("vlInscRestosNP", enuContainerDataType.tpCurrency)         'Valor Inscrito como Restos a Pagar Não Processados
        glfContainerIA.LoadFieldsFromContainer(glfAnexo8DespesasFundeb)

        'Deduções e Indicador do FUNDEB
        glfAnexo8DedIndicFundeb.AddField("nrLinha", enuContainerDataType.tpNumber)                  'Número da Linha
        glfAnexo8DedIndicFundeb.AddField("dsLinha", enuContainerDataType.tpString)                  'Descrição da Linha
        ' No LoadFieldsFromContainer call follows this table, so glfContainerIA never receives its
        ' vlValor layout. Adding the call would change what glfContainerIA holds.
        glfAnexo8DedIndicFundeb.AddField("vlValor", enuContainerDataType.tpCurrency)                'Valor

        'Despesa de Exercícios Subsequentes
        glfAnexo8ExercSubsequente.AddField("nrLinha", enuContainerDataType.tpNumber)                'Número da Linha
        glfAnexo8ExercSubsequente.AddField("dsLinha", enuContainerDataType.tpString)                'Descrição da Linha
        glfAnexo8ExercSubsequente.AddField("vlValor", enuContainerDataType.tpCurrency)              'Valor
        glfContainerIA.LoadFieldsFromContainer(glfAnexo8ExercSubsequente)

        'Manutenção - Receitas
        glfAnexo8ManutencaoReceita.AddField("nrLinha", enuContainerDataType.tpNumber)               'Número da Linha
        glfAnexo8ManutencaoReceita.AddField("dsLinha", enuContainerDataType.tpString)               'Descrição da Linha
        glfAnexo8ManutencaoReceita.AddField("vlPrevInicial", enuContainerDataType.tpCurrency)       'Valor da Previsão Inicial
        glfAnexo8ManutencaoReceita.AddField("vlPrevAtualizada", enuContainerDataType.tpCurrency)    'Valor da Previsão Atualizada
        glfAnexo8ManutencaoReceita.AddField("vlRealizadaBim", enuContainerDataType.tpCurrency)      'Valor Realizada Bimestre
        ' No LoadFieldsFromContainer call follows this table either, so only the despesa side of
        ' Manutenção reaches glfContainerIA.
        glfAnexo8ManutencaoReceita.AddField("vlRealizadaPerc", enuContainerDataType.tpCurrency)     'Valor Realizada Percentual

        'Manutenção - Despesa
        glfAnexo8ManutencaoDespesa.AddField("nrLinha", enuContainerDataType.tpNumber)               'Número da Linha
        glfAnexo8ManutencaoDespesa.AddField("dsLinha", enuContainerDataType.tpString)               'Descrição da Linha
        glfAnexo8ManutencaoDespesa.AddField("vlDotInicial", enuContainerDataType.tpCurrency)        'Valor do Dotação Inicial
        glfAnexo8ManutencaoDespesa.AddField("vlDotAtualizada", enuContainerDataType.tpCurrency)     'Valor do Dotação Atualizada
        glfAnexo8ManutencaoDespesa.AddField("vlEmpBimestre", enuContainerDataType.tpCurrency)       'Valor do Empenho Bimestre
        glfAnexo8ManutencaoDespesa.AddField("vlEmpPercentual", enuContainerDataType.tpCurrency)     'Percentual Empenho Bimestre
        glfAnexo8ManutencaoDespesa.AddField("vlLiqBimestre", enuContainerDataType.tpCurrency)       'Valor Liquidação Bimestre
        glfAnexo8ManutencaoDespesa.AddField("vlLiqPercentual", enuContainerDataType.tpCurrency)     'Percentual Liquidação Bimestre
        glfAnexo8ManutencaoDespesa.AddField("vlInscRestosNP", enuContainerDataType.tpCurrency)      'Valor Inscrito como Restos a Pagar Não Processados
        glfContainerIA.LoadFieldsFromContainer(glfAnexo8ManutencaoDespesa)

        'Deduções de Receita para fins de limite da Manutenção de Ensino
        glfAnexo8DeducoesConstit.AddField("nrLinha", enuContainerDataType.tpNumber)                 'Número da Linha
        glfAnexo8DeducoesConstit.AddField("dsLinha", enuContainerDataType.tpString)                 'Descrição da Linha
        ' Like the deductions and indicator table above, this one is not passed to glfContainerIA.
        glfAnexo8DeducoesConstit.AddField("vlValor", enuContainerDataType.tpCurrency)               'Valor

        'Outras Despesas custeadas pelo superávit
        glfAnexo8OutrasControle.AddField("nrLinha", enuContainerDataType.tpNumber)                  'Número da Linha
        glfAnexo8OutrasControle.AddField("dsLinha", enuContainerDataType.tpString)                  'Descrição da Linha
        glfAnexo8OutrasControle.AddField("vlDotInicial", enuContainerDataType.tpCurrency)           'Valor do Dotação Inicial
        glfAnexo8OutrasControle.AddField("vlDotAtualizada", enuContainerDataType.tpCurrency)        'Valor do Dotação Atualizada
        glfAnexo8OutrasControle.AddField("vlEmpBimestre", enuContainerDataType.tpCurrency)          'Valor do Empenho Bimestre
        glfAnexo8OutrasControle.AddField("vlEmpPercentual", enuContainerDataType.tpCurrency)        'Percentual Empenho Bimestre
        glfAnexo8OutrasControle.AddField("vlLiqBimestre", enuContainerDataType.tpCurrency)          'Valor Liquidação Bimestre
        glfAnexo8OutrasControle.AddField("vlLiqPercentual", enuContainerDataType.tpCurrency)        'Percentual Liquidação Bimestre
        glfAnexo8OutrasControle.AddField("vlInscRestosNP", enuContainerDataType.tpCurrency)         'Valor Inscrito como Restos a Pagar Não Processados
        glfContainerIA.LoadFieldsFromContainer(glfAnexo8OutrasControle)

        'Cancelamento de Empenhos (Restos a Pagar)
        glfAnexo8RestosAPagar.AddField("nrLinha", enuContainerDataType.tpNumber)                    'Número da Linha
        glfAnexo8RestosAPagar.AddField("dsLinha", enuContainerDataType.tpString)                    'Descrição da Linha
        ' vlSaldo and vlCancelado are separate columns, so one row holds both the remaining
        ' balance and the amount cancelled for the same line.
        glfAnexo8RestosAPagar.AddField("vlSaldo", enuContainerDataType.tpCurrency)                  'Valor
        glfAnexo8RestosAPagar.AddField("vlCancelado", enuContainerDataType.tpCurrency)              'Valor Cancelado
        glfContainerIA.LoadFieldsFromContainer(glfAnexo8RestosAPagar)

        'Fluxo Financeiro
        glfAnexo8FluxoFinanceiro.AddField("nrLinha", enuContainerDataType.tpNumber)                 'Número da Linha
        glfAnexo8FluxoFinanceiro.AddField("dsLinha", enuContainerDataType.tpString)                 'Descrição da Linha
        glfAnexo8FluxoFinanceiro.AddField("vlValor", enuContainerDataType.tpCurrency)               'Valor
        ' The second currency column, so each Fluxo Financeiro row carries a vlValor and a
        ' vlFundeb amount side by side instead of using separate rows.
        glfAnexo8FluxoFinanceiro.AddField("vlFundeb", enuContainerDataType.tpCurrency)              'Valor
        glfContainerIA.LoadFieldsFromContainer(glfAnexo8FluxoFinanceiro)

    End Sub

    ''' <summary>
    ''' Releases only the ten public tables built by InitContainerAnexo8. After this call, using any
    ''' of them throws a NullReferenceException until InitContainerAnexo8 runs again.
    ''' glfContainerIA, the private containers behind the Obter properties and all Decimal totals
    ''' keep their current values.
    ''' </summary>
    Public Sub DestroyConteinerAnexo8()

        glfAnexo8ReceitasEnsino = Nothing
        glfAnexo8DespesasFundeb = Nothing
        glfAnexo8DedIndicFundeb = Nothing
        glfAnexo8ExercSubsequente = Nothing
        glfAnexo8ManutencaoReceita = Nothing
        glfAnexo8ManutencaoDespesa = Nothing
        glfAnexo8DeducoesConstit = Nothing
        glfAnexo8OutrasControle = Nothing
        glfAnexo8RestosAPagar = Nothing
        glfAnexo8FluxoFinanceiro = Nothing

    End Sub

#End Region

End Module
