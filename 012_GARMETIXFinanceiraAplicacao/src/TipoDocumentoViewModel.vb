''' <summary>
''' O tipo de documento (Dominio.TipoDocumento) na tela e na consulta.
''' </summary>
Public Class TipoDocumentoViewModel

    Public Property Id As Integer
    Public Property Codigo As Integer
    Public Property Descricao As String

End Class
