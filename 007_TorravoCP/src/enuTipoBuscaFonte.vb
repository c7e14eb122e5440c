''' <summary>
''' The same 1 to 3 search codes as enuTipoBusca's Todas, Relacionadas and NaoRelacionadas, under
''' prefixed names.
''' </summary>
Public Enum enuTipoBuscaFonte
    enuTipoBusca_Todas = 1
    enuTipoBusca_Relacionadas = 2
    enuTipoBusca_NaoRelacionadas = 3
End Enum
