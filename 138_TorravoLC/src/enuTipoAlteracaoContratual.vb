''' <summary>
''' Contract change kind: Aditivo (1) or Apostila (2).
''' </summary>
Public Enum enuTipoAlteracaoContratual
    Aditivo = 1
    Apostila = 2
End Enum
