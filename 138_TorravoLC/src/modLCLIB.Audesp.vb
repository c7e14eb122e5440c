Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCLIB

    ''' <summary>
    ''' The flag a yes/no combo of the Audesp screens stands for: its items are "Sim", "Não" and
    ''' (some) "Não se Aplica", stored as "S", "N" and "A" (as the execution screen stores them);
    ''' Nothing when no item is chosen.
    ''' </summary>
    Public Function fugRetornaValorComboSimNao(ByVal parListIndex As Integer) As String
        Select Case parListIndex
            Case 0 : Return "S"
            Case 1 : Return "N"
            Case 2 : Return "A"
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The item of a yes/no combo that a stored flag selects ("S" 0, "N" 1, "A" 2); -1 (none) for an
    ''' empty or unknown flag.
    ''' </summary>
    Public Function fugRetornaIndexComboSimNao(ByVal parValor As String) As Integer
        Select Case Trim(parValor)
            Case "S" : Return 0
            Case "N" : Return 1
            Case "A" : Return 2
            Case Else : Return -1
        End Select
    End Function

    ''' <summary>
    ''' The index of the last visible page of a tab control (-1 when none is visible).
    ''' </summary>
    Public Function fugRetornaIndiceUltimaAbaVisivel(ByVal parTab As Object) As Short
        For i As Short = CShort(parTab.Tabs - 1) To 0 Step -1
            If parTab.TabVisible(i) Then Return i
        Next
        Return -1
    End Function

End Module
