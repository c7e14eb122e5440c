''' <summary>
''' A reduced budget line per lot and item, with codes held as strings and quantity and value as
''' Decimal.
''' </summary>
Public Structure glbOrcamentario1
    Dim dtAnoExercicio As Short
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim cdProduto As Integer
    Dim cdDespesa As String
    Dim qtdeItem As Decimal
    Dim vlDespesa As Decimal

    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim dsMaterial As String
    Dim dsUnidade As String
    Dim dsDespesa As String
End Structure
