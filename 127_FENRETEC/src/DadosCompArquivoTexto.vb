''' <summary>
''' Holds process, document-type, attachment-file, contract-instrument and amendment values as
''' auto-implemented properties, grouped in a region labelled for database-table fields; there is no
''' logic or validation, so callers set and read every value directly.
''' </summary>
Public Class DadosCompArquivoTexto

#Region "PropertiesDbTable"
    Public Property numeroProcesso() As Integer
    Public Property anoProcesso() As Integer
    Public Property tipoDocumento() As Short
    Public Property descricaoTipoDocumento() As String
    Public Property nomeArquivoAnexo() As String
    Public Property UGProcesso() As Short
    Public Property UGInstrumentoContratual() As Short
    Public Property NumeroInstrumentoContratual() As Integer
    Public Property AnoInstrumentoContratual() As Integer
    Public Property TermoAditivo() As Integer
#End Region 'PropertiesDbTable


End Class
