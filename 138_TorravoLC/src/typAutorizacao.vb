''' <summary>
''' One authorization line: material, expected date and quantity as text. After these come the
''' commitment's management unit, year, number, type and expense.
''' </summary>
Public Structure typAutorizacao

    Dim Autorizacao As String
    Dim cdMaterial As String
    Dim Material As String
    Dim dtPrevista As String
    Dim quantidade As String

    'Empenho (dotação orçamentária)
    Dim cdUnidadeGestora As Short
    Dim anoempenho As Short
    Dim nrEmpenho As Integer
    Dim tpEmpenho As String
    Dim cdUgDespesa As Short
    Dim cdDespesa As Integer
End Structure
