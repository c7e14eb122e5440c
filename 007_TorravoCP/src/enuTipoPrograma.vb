''' <summary>
''' Whether a program is annual (1) or multi-year (2).
''' </summary>
Public Enum enuTipoPrograma
    enuAnual = 1
    enuPluriAnual = 2
End Enum
