' Declares the report-calculation contract in three stages.
' ObterValores_Siconfi_RREO_Anexo08_Sem_MSC loads view-model rows for a month range. Each Obter_
' method reads that list and returns one SULibrary.clsContainer.
' Calcular_Disponibilidade_Financeira then combines six of those containers with an exercise year.
' The list is the only input the Obter_ methods receive, so a caller loads it once and passes it
' to each.
Imports GARMETIX.Financeira.Aplicacao
Imports System.Collections.Generic

Public Interface ISiconfi_RREO_Anexo08_Sem_MSC_Servico

    ''' <summary>
    ''' Produces the list that every other Obter_ method consumes. The period is passed only as two
    ''' Int16 month numbers, with no year parameter.
    ''' </summary>
    Function ObterValores_Siconfi_RREO_Anexo08_Sem_MSC(parMesInicial As Int16, parMesFinal As Int16) As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)
    ''' <summary>
    ''' Each Obter_ method from here down has this same signature: it reads the list from
    ''' ObterValores_Siconfi_RREO_Anexo08_Sem_MSC and returns a single container, with no database
    ''' or period argument of its own.
    ''' </summary>
    Function Obter_Receita_Resultante_de_Impostos(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Receita_Recebida_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Recursos_Recebidos_Exercicios_Anteriores(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Despesas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Despesas_Custeadas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Indicador_Constituicao_Federal(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Indicador_Maximo(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Indicador_Aplicacao_Superavit(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Despesas_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Restos_APagar_Inscritos(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Receitas_Adicionais_Financiamento_Ensino(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Despesas_Custeadas_Receitas_Adicionais(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Total_Geral_Despesas_Educacao(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Disponibilidade_Financeira_Auxiliar(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer
    Function Obter_Disponibilidade_Financeira(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer

    ''' <summary>
    ''' The six container parameters are named after the outputs of
    ''' Obter_Disponibilidade_Financeira, Obter_Disponibilidade_Financeira_Auxiliar,
    ''' Obter_Receita_Recebida_do_FUNDEB, Obter_Receitas_Adicionais_Financiamento_Ensino,
    ''' Obter_Despesas_Recursos_do_FUNDEB and Obter_Restos_APagar_Inscritos, so a caller runs those
    ''' six first. This is the only member that takes an exercise year.
    ''' </summary>
    Function Calcular_Disponibilidade_Financeira(parExercicio As Int16, parDisponibilidadeFinanceira As SULibrary.clsContainer, parDisponibilidadeFinanceiraAuxiliar As SULibrary.clsContainer, parReceitaRecebidaFUNDEB As SULibrary.clsContainer, parReceitasAdicionaisFinanciamentoEnsino As SULibrary.clsContainer, parDespesasRecursosFUNDEB As SULibrary.clsContainer, parRestosAPagarInscritos As SULibrary.clsContainer) As SULibrary.clsContainer

End Interface
