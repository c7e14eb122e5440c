''' <summary>
''' Unilateral is 0, so a variable never assigned reads as enuUnilateral.
''' </summary>
Public Enum enuTipoMovimentacao
    enuUnilateral = 0
    enuBilateral = 1
    ' Other names callers give these members
    Unilateral = enuUnilateral
    Bilateral = enuBilateral
End Enum
