''' <summary>
''' One history entry of a budget reservation; the year is a String here, not a Short as in
''' glbOrcamentario.
''' </summary>
Public Structure glbOrcamentarioHistorico
    Dim dtAnoExercicio As String
    Dim cdReserva As Integer
    Dim dsReserva As String
    Dim dtReserva As String
    Dim nrItem As Integer
    Dim dsOperacao As String
    Dim cdDespesa As String
    Dim cdFonteRecurso As String
    Dim dsDespesa As String
    Dim vlDespesa As Decimal
    Dim nrRequisicao As Integer
End Structure
