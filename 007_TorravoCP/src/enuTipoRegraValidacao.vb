''' <summary>
''' Whether a validation rule runs monthly (1) or yearly (2).
''' </summary>
Public Enum enuTipoRegraValidacao
    enuMensal = 1
    enuAnual = 2
End Enum
