''' <summary>
''' Plain creditor address fields whose strings start empty rather than Nothing.
''' </summary>
Public Class EnderecoCredorDTO
    Public nmLogradouro As String = ""
    Public nmCidade As String = ""
    Public cdCEP As Integer
    Public sgUF As String = ""
    Public nmBairro As String = ""
End Class
