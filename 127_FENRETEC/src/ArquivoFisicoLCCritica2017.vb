''' <summary>
''' Reuses the physical-attachment checks unchanged for the 2017 layout.
''' </summary>
Public Class ArquivoFisicoLCCritica2017
    Inherits ArquivoFisicoLCCritica

    Sub New(ByVal pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub


End Class
