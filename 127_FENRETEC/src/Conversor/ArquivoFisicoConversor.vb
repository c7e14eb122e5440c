' Copies a physical file's name and bytes into the layout object used for sending, with no other
' field set and no check on the content.
Namespace Conversor
Public Class ArquivoFisicoConversor
    Implements IConversor(Of ArquivoFisico, Layout.ArquivoFisicoLayout)

    Public Function Converter(Item As ArquivoFisico) As Layout.ArquivoFisicoLayout Implements IConversor(Of ArquivoFisico, Layout.ArquivoFisicoLayout).Converter

        Dim arquivoLayout As New Layout.ArquivoFisicoLayout
        arquivoLayout.nomeArquivo = Item.nomeArquivo
        arquivoLayout.arquivo = Item.BytesArquivo
        Return arquivoLayout
    End Function

End Class
End Namespace
