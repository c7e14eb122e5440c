''' <summary>
''' Plain data holder for a string code and an integer ID_Nivel.
''' </summary>
Public Class FonteDestinacaoViewModel

    Public Property Codigo As String
    Public Property ID_Nivel As Integer

End Class
