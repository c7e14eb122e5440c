''' <summary>
''' Minimal id, code and description record for an appropriation entry.
''' </summary>
Public Class IntegracaoGPApropriacaoViewModel
    Public Property Id() As Int32
    Public Property Codigo() As Int32
    Public Property Descricao() As String

End Class
