''' <summary>Where a text report goes.</summary>
Public Enum enuTipoSaidaImpressao
    Impressora = 1
    Video = 2
    Arquivo = 3
    ''' <summary>A file for a PDF (the text is written to the file named; no PDF renderer is here).</summary>
    Arquivo_PDF = 4
End Enum

''' <summary>The settings of a text report handed to supInicializaRelatorio and supFinalizaRelatorio
''' (their parForm): its output, the file's folder and name, the margins, whether the file is
''' opened when done.</summary>
Public Class clsConfiguracaoRelatorio
    Public Property SaidaPadrao As enuTipoSaidaImpressao = enuTipoSaidaImpressao.Video
    Public Property EnderecoArquivo As String = ""
    Public Property NomeArquivo As String = ""
    Public Property EspacosMargemEsquerda As Integer
    Public Property LinhasMargemSuperior As Integer
    Public Property AbrirDocumentoPDFAposGerar As Boolean = True
End Class
