''' <summary>
''' Pairs a registration code with a cancellation justification; the constructor sets both, which
''' stay publicly writable.
''' </summary>
Public Class CancelarJson

    Sub New(codigoRegistro As String, justificativa As String)
        Me.codigoRegistro = codigoRegistro
        Me.justificativa = justificativa
    End Sub

    Public Property codigoRegistro As String

    Public Property justificativa As String

End Class
