''' <summary>
''' One reservation change: year, expense, source, application, amount and an alteration text flag.
''' </summary>
Public Structure glbAlteraReserva
    Dim dtAnoExercicio As Short
    Dim cdDespesa As String
    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim vlDespesa As Decimal
    Dim inAlteracao As String
End Structure
