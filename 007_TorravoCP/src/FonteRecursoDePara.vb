''' <summary>
''' Pairs one source code (De) with the code that replaces it (Para) in the ES mapping list.
''' </summary>
Public Class FonteRecursoDePara
    Public Property De As Integer
    Public Property Para As Integer

    Public Sub New()

    End Sub

End Class
