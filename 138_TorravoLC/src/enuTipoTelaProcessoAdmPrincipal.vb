''' <summary>
''' Four modes 0 to 3 for the main process screen; an unset variable reads as DispensaPorLimite.
''' </summary>
Public Enum enuTipoTelaProcessoAdmPrincipal
    DispensaPorLimite = 0
    CopiaProcesso = 1
    Botao = 2
    OutrosProcessos = 3
End Enum
