''' <summary>
''' One extra-budgetary resource line: UG, account, description and amount.
''' </summary>
Public Structure glbExtraOrcamentario
    Dim cdUgEO As Integer
    Dim cdContaEO As Integer
    Dim dsRecursoEO As String
    Dim vlRecursoEO As Decimal

End Structure
