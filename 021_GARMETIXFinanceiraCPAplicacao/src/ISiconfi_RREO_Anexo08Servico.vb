' Declares the service that builds the Siconfi RREO Anexo 08 figures in three stages.
' ObterValores_Siconfi_RREO_Anexo08 turns a month range into a list of
' Siconfi_RREO_Anexo08ViewModel. Each Obter_ function takes that same list type and returns one
' clsContainer. Each Calcular_ function takes clsContainer values, the type every Obter_ function
' returns, and returns another. A caller therefore needs the list before any Obter_ call, and
' needs the Obter_ results before the Calcular_ calls that take them.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

''' <summary>
''' The contract of Siconfi_RREO_Anexo08Servico, as its members implement it.
''' </summary>
Public Interface ISiconfi_RREO_Anexo08Servico

    ''' <summary>
    ''' This is the only function that takes a month range. The Obter_ functions below work on the
    ''' list it returns, not on months.
    ''' </summary>
    Function ObterValores_Siconfi_RREO_Anexo08(parMesInicial As Int16, parMesFinal As Int16) As List(Of Siconfi_RREO_Anexo08ViewModel)
    Function Obter_Receita_Resultante_de_Impostos(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Receita_Recebida_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Recursos_Recebidos_Exercicios_Anteriores(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Despesas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Despesas_Custeadas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Indicador_Constituicao_Federal(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Indicador_Maximo(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Indicador_Aplicacao_Superavit(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Despesas_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Restos_APagar_Inscritos(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Receitas_Adicionais_Financiamento_Ensino(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Despesas_Custeadas_Receitas_Adicionais(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Total_Geral_Despesas_Educacao(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Disponibilidade_Financeira_Auxiliar(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    Function Obter_Disponibilidade_Financeira(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer
    ''' <summary>
    ''' Arguments are matched by position, and every one is a clsContainer, so the compiler cannot
    ''' catch two swapped containers. Only the parameter names tie each argument to the Obter_
    ''' function of the same name.
    ''' </summary>
    Function Calcular_Receita_Resultante_de_Impostos(parReceitaResultanteImpostos As clsContainer) As clsContainer
    Function Calcular_Receita_Recebida_do_FUNDEB(PARReceitaResultanteImpostos As clsContainer, parReceitaRecebidaFUNDEB As clsContainer) As clsContainer
    Function Calcular_Recursos_Recebidos_Exercicios_Anteriores(parReceitaRecebidaFUNDEB As clsContainer, parRecursosRecebidosExerciciosAnteriores As clsContainer) As clsContainer
    ''' <summary>
    ''' This function and Calcular_Indicador_Maximo take the final month last, as Int16. That is the
    ''' type of the range given to ObterValores_Siconfi_RREO_Anexo08, so the same month can be
    ''' passed through.
    ''' </summary>
    Function Calcular_Indicador_Constituicao_Federal(parReceitaRecebidaFUNDEB As clsContainer, parDespesasCusteadasRecursosFUNDEB As clsContainer, parIndicadorConstituicaoFederal As clsContainer, parMesFinal As Int16) As clsContainer
    Function Calcular_Indicador_Maximo(parReceitaRecebidaFUNDEB As clsContainer, parDespesasCusteadasRecursosFUNDEB As clsContainer, parIndicadorMaximo As clsContainer, parMesFinal As Int16) As clsContainer
    Function Calcular_Indicador_Aplicado_Superavit(parIndicadorAplicadoSUperavit As clsContainer) As clsContainer
    ''' <summary>
    ''' Here the final month comes first, unlike the two indicator functions, and six containers
    ''' follow it.
    ''' </summary>
    Function Calcular_Despesas_Limite_Minimo_Constitucional(pardtMesFinal As Int16, parReceitaRecebidaFUNDEB As clsContainer, parDespesasCusteadasRecursosFUNDEB As clsContainer, parIndicadorAplicacaoSuperavit As clsContainer, parDespesasAcoesTipicasExcetoFUNDEB As clsContainer, parDespesasLimiteMinimoConstitucional As clsContainer, parRestosAPagarInscritos As clsContainer) As clsContainer
    Function Calcular_Limite_Minimo_Constitucional(parReceitaResultanteImpostos As clsContainer, parDespesasLimiteMinimoConstitucional As clsContainer, parLimiteMinimoConstitucional As clsContainer) As clsContainer
    ''' <summary>
    ''' Takes a single container, named after Obter_Restos_APagar_Inscritos, and no month.
    ''' </summary>
    Function Calcular_Restos_A_Pagar_Saldo_final(parRestosAPagarInscritos As clsContainer) As clsContainer
    ''' <summary>
    ''' This is the only Calcular_ function that takes a fiscal year rather than a month. It
    ''' combines the results of Obter_Disponibilidade_Financeira and
    ''' Obter_Disponibilidade_Financeira_Auxiliar, both read from the same list.
    ''' </summary>
    Function Calcular_Disponibilidade_Financeira(parExercicio As Int16, parDisponibilidadeFinanceira As clsContainer, parDisponibilidadeFinanceiraAuxiliar As clsContainer) As clsContainer

End Interface
