' Maps a legal-text file record to its layout field by field, carrying the return id, text type,
' text number, file name and file nature across unchanged, with no formatting or validation.
Namespace Conversor
Public Class ArquivoTextoConversor
    Implements IConversor(Of ArquivoTexto, Layout.ArquivoTextoLayout)

    Public Function Converter(Item As ArquivoTexto) As Layout.ArquivoTextoLayout Implements IConversor(Of ArquivoTexto, Layout.ArquivoTextoLayout).Converter
        Dim retorno As New Layout.ArquivoTextoLayout
        retorno.idRetorno = Item.idRetorno
        retorno.tipoTextoJuridico = Item.tipoTextoJuridico
        retorno.numeroTextoJuridico = Item.numeroTextoJuridico
        retorno.nomeArquivo = Item.nomeArquivo
        retorno.naturezaArquivoTexto = Item.naturezaArquivoTexto
        Return retorno
    End Function
End Class
End Namespace
