''' <summary>
''' Search screen argument layout: CLP or LCP, each short or complete.
''' </summary>
Public Enum enuTipoTelaArgumentoPesquisa
    TipoTelaArgumentoPesquisa_CLP = 1
    TipoTelaArgumentoPesquisa_LCP = 2
    TipoTelaArgumentoPesquisa_CLP_Completo = 3
    TipoTelaArgumentoPesquisa_LCP_Completo = 4
End Enum
