''' <summary>
''' Empty class whose constructor does nothing; it holds no state.
''' </summary>
Public Class clsServicoSaldoReceitaDAO 

    Public Sub New()

    End Sub

End Class
