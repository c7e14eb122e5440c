''' <summary>
''' Um setor da gestão de documentos.
''' </summary>
Public Class IntegracaoGestaoDocumentosSetorViewModel

    Public Property Codigo As Integer
    Public Property Nome As String

End Class
