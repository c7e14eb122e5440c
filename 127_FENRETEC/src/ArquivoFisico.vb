''' <summary>
''' Holds one legal document's file record: its type code, number, year, file name, path and
''' contents kept as a string.
''' </summary>
Public Class ArquivoFisico
    Property idRetorno As Integer
    Property CdTipoDocumentoLegal As Integer
    Property nomeArquivo As String
    Property BytesArquivo As String
    Property NrDocumentoLegal As String
    Property DtAnoDocumentoLegal As String
    Property CaminhoArquivo As String

    Private [Async] As Object

End Class
