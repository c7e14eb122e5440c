''' <summary>
''' Base for loaders that fill in an event subtype `T` passed by reference through `Carregar`.
''' </summary>
Public MustInherit Class EventoEspecializadoDao(Of T As Evento)
    Protected Sub New()

    End Sub

    Public MustOverride Sub Carregar(ByRef evento As T)
End Class
