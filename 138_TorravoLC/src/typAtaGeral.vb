''' <summary>
''' One general minutes entry of a process: key fields, order, title and notes.
''' </summary>
Public Structure typAtaGeral
    Dim DtAnoProcesso As Short
    Dim cdTipoProcesso As Integer
    Dim NrProcesso As Integer
    Dim nrOrdem As Integer

    Dim dsTitulo As String
    Dim dsObservacao As String
End Structure
