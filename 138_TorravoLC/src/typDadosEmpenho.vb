''' <summary>
''' Identifies a commitment by its year, number and reduced body code.
''' </summary>
Public Structure typDadosEmpenho
    Dim dtAnoEmpenho As Short
    Dim nrEmpenho As Integer
    Dim cdOrgaoReduzido As Integer
End Structure
