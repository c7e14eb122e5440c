' Declares the check (conferência) counterpart of ISiconfi_RREO_Anexo08Servico, plus
' Ajustar_Linha. It repeats that service's seventeen Obter_ functions with the same signatures,
' each turning a list of Siconfi_RREO_Anexo08ViewModel into one clsContainer. It declares nothing
' that builds the list from months and no Calcular_ function, so the caller supplies the list. The
' containers it returns have the type those Calcular_ functions take.
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao.ConstantesRegrasSiconfi_RREO_Anexo08

''' <summary>
''' The contract of Siconfi_RREO_Anexo08_Conferencia_Servico, as its members implement it.
''' </summary>
Public Interface ISiconfi_RREO_Anexo08_Conferencia_Servico

    ''' <summary>
    ''' The name and signature match ISiconfi_RREO_Anexo08Servico. One class could therefore
    ''' implement both interfaces with a single method carrying two Implements clauses.
    ''' </summary>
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
    ''' Takes the line as both a Short number and a String code, with the container of lines, and
    ''' returns a container. The signature does not say whether the given container is changed, so a
    ''' caller relies on the result.
    ''' </summary>
    Function Ajustar_Linha(parnrLinha As Short, parcdLinha As String, parLinhas As clsContainer) As clsContainer

End Interface
