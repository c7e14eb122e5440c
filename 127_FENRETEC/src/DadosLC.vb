''' <summary>
''' Carries one path string per instance, unlike the shared, process-wide properties used elsewhere.
''' </summary>
Public Class DadosLC
    Public Property CaminhoGeracao As String
End Class
