''' <summary>
''' A opção sim/não (Dominio.OpcaoSimNao) na tela e na consulta.
''' </summary>
Public Class OpcaoSimNaoViewModel

    Public Property Id As Integer
    Public Property Codigo As String
    Public Property Descricao As String

End Class
