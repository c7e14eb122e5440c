''' <summary>
''' Tie marker holding the lot, the item number and the tie situation code.
''' </summary>
Public Structure TypEmpatados
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim idSitEmpate As Short

End Structure
