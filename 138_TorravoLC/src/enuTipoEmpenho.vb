''' <summary>
''' Commitment kind: Normal (1) or Complementar (2).
''' </summary>
Public Enum enuTipoEmpenho
    Normal = 1
    Complementar = 2
End Enum
