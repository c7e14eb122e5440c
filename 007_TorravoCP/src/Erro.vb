''' <summary>
''' Carries an error's number, origin and description, with blank strings as defaults.
''' </summary>
Public Class Erro

    Public Property Numero As Integer
    Public Property Origem As String = ""
    Public Property Descricao As String = ""
    Private glfErroInterno As Erro

End Class
