''' <summary>
''' Plain holder that pairs an ElementoComumValor with an integer value.
''' </summary>
Public Class ElementosComunsAdicionaisDTO
    Public elementoComum As ElementoComumValor
    Public valorElementoComumAdicional As Integer
End Class
