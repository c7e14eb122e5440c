''' <summary>
''' Identifies a plan period by key, description, and start and end years held as Integers.
''' </summary>
Public Class PPAMetafisicaRealizadaDTO

    Public Sub New()

    End Sub

    Public Property cdChavePrimaria As Integer
    Public Property dsPPA As String
    Public Property dtInicioPPA As Integer
    Public Property dtFinalPPA As Integer
End Class
