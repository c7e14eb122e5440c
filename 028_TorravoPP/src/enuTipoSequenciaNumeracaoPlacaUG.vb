''' <summary>
''' Plate numbering sequence choices: AdmDireta is 1, Propria is 2.
''' </summary>
Public Enum enuTipoSequenciaNumeracaoPlacaUG
    AdmDireta = 1
    Propria = 2
End Enum
