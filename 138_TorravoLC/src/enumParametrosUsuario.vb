''' <summary>
''' User parameter keys; only UnidadeGestoraPadrao, at 1, is defined.
''' </summary>
Public Enum enumParametrosUsuario
    UnidadeGestoraPadrao = 1
End Enum
