''' <summary>
''' Carries three integer fields together as a plain data holder.
''' </summary>
Public Class FonteDestinacaoDTO

    Public FonteDestinacao As Integer
    Public FonteRecurso As Integer
    Public DetalhamentoFonteRecurso As Integer
End Class
