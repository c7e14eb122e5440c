''' <summary>
''' Simple code and description pair for a transport type.
''' </summary>
Public Class TipoMeioTransporteViewModel

    Public Property Codigo() As Int32
    Public Property Descricao() As String

End Class
