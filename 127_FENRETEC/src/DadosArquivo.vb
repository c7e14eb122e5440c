''' <summary>
''' Pairs a file's physical path with its name, which the two-argument constructor sets together.
''' </summary>
Public Class DadosArquivo
    Property EnderecoFisico As String
    Property Nome As String

    Public Sub New()

    End Sub
    Public Sub New(ByVal parEndereco As String, ByVal parNome As String)
        Me.EnderecoFisico = parEndereco
        Me.Nome = parNome
    End Sub
End Class
