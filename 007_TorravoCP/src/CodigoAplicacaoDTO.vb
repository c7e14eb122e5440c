''' <summary>
''' Plain data holder for one application code, with its formatted text, name and fiscal year, as
''' filled by CodigoAplicacaoSRV.
''' </summary>
Public Class CodigoAplicacaoDTO

    Public cdAplicacao As Integer
    Public cdCodigoAplicacao As Integer
    Public cdCodigoAplicacaoFormatado As String = ""
    Public nmAplicacao As String = ""
    Public cdCodigoFormatado_nmAplicacao As String = ""
    Public dtAnoExercicio As Short = 0
End Class
