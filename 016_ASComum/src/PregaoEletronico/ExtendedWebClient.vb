' WebClient subclass that puts a timeout, in milliseconds, on each request it creates, because
' GetWebRequest runs for every upload or download.
Imports System.Net

Namespace PregaoEletronico
Public Class ExtendedWebClient
    Inherits WebClient

    Private _timeout As Integer
    Public Sub New(timeout As Integer)
        Me._timeout = timeout
    End Sub

    Protected Overrides Function GetWebRequest(address As System.Uri) As System.Net.WebRequest
        Dim w As WebRequest = MyBase.GetWebRequest(address)
        w.Timeout = _timeout
        Return w
    End Function

End Class
End Namespace
