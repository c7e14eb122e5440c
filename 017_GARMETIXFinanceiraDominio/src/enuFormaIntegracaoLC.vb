''' <summary>
''' LC integration mode: 1 not used, 2 used over the network.
''' </summary>
Public Enum enuFormaIntegracaoLC
    enuFormaIntegracaoLC_NaoUtiliza = 1
    enuFormaIntegracaoLC_UtilizaEmRede = 2
End Enum
