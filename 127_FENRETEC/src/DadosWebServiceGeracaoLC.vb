''' <summary>
''' Every property is Shared, so each value is one process-wide setting that all callers read and
''' overwrite.
''' </summary>
Public MustInherit Class DadosWebServiceGeracaoLC
    Public Shared Property codigoUG As Integer
    Public Shared Property caminhoGeracao As String
    Public Shared Property unidadeGestoraTCE As Integer
End Class
