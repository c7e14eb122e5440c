''' <summary>
''' Retention kind: withheld for INSS (1) or for RPPS (2).
''' </summary>
Public Enum enuTipoRetencao
    INSS = 1
    RPPS = 2
End Enum
