''' <summary>
''' Per-verba quantities, a faixa, and integral and formula totals.
''' </summary>
Public Structure VerbaCompetencia
    Dim cdVerba As Short
    Dim qtIntegral As Integer
    Dim qtMensal As Integer
    Dim faixa As Double
    Dim valorIntegral As Double
    Dim valorFormulaTotal As Double
End Structure
