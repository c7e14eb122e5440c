''' <summary>
''' Todas is 0, so it is the value of an unset variable.
''' </summary>
Public Enum TTipoView
    Todas
    Normal
    IntegracaoAF
    IntegracaoCM
    IntegracaoCP
    IntegracaoLC
    IntegracaoPP
    ''' <summary>No kind chosen: RecriaViews then takes every view.</summary>
    NaoDefinido = Todas

End Enum
