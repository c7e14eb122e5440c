''' <summary>
''' Trata o tipo de de busca conforme definido nos objetivos KO apresentado 
''' Relacionados - Apresenta os NE Relacionados as unidade gestoras da seção 
''' NAO Relacionados - Apresenta os NE não Relacionados a nenhuma UG 
''' TODOS - Apresenta Todos os NE Relacionados e Não Relacionados independente da UG 
''' </summary>
''' <remarks></remarks>
Public Enum enuTipoBusca
    Todas = 1
    Relacionadas = 2
    NaoRelacionadas = 3
    ''' <summary>
    ''' Value 4 has no counterpart in enuTipoBuscaFonte, which shares values 1 to 3 with this enum.
    ''' </summary>
    AlteradoPeloUsuario = 4
    ' The singular names the SIOPE/SIOPS natures services give the same searches
    Relacionada = Relacionadas
    NaoRelacionada = NaoRelacionadas
End Enum
