''' <summary>
''' Adds no checks; its constructor only passes the file name to the base.
''' </summary>
Public Class ParticipanteLicitacaoCritica2017
    Inherits ParticipanteLicitacaoCritica
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub


End Class
