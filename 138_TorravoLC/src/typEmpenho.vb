''' <summary>
''' A commitment's year, number and body, plus its expense, source and application codes.
''' </summary>
Public Structure typEmpenho
    Dim dtAnoEmpenho As Short
    Dim nrEmpenho As Integer
    Dim cdOrgaoReduzido As Integer
    ' Despesas
    Dim cdDespesa As Integer
    Dim cdFonteRecurso As Integer
    Dim cdAplicacao As Integer
End Structure
