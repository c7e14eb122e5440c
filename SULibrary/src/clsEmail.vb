Imports System.Net
Imports System.Net.Mail

''' <summary>An e-mail sent by SMTP: sender, recipients (separated by ";" or ","), subject and
''' message (plain or HTML), through the server, port, SSL and sign-in given. A failed send is
''' told through EnvioFalhou.</summary>
Public Class clsEmail

    ''' <summary>The send failed; Explicacao tells why.</summary>
    Public Event EnvioFalhou(ByRef Explicacao As String)

    Public Property De As String = ""
    Public Property Para As String = ""
    Public Property Assunto As String = ""
    Public Property Mensagem As String = ""
    Public Property EnviarComoHTML As Boolean
    Public Property ServidorSMTP As String = ""
    Public Property PortaServidorSMTP As Integer = 25
    Public Property UtilizaAutenticacao As Boolean
    Public Property Usuario As String = ""
    Public Property Senha As String = ""
    Public Property UtilizaSSL As Boolean

    ''' <summary>True for an e-mail address (as supValidaEmail).</summary>
    Public Function EhEmailValido(ByVal parEmail As String) As Boolean
        Return modSULIB.supValidaEmail(parEmail)
    End Function

    ''' <summary>Sends the message; False (and EnvioFalhou raised) when it could not be sent.</summary>
    Public Function Enviar() As Boolean
        Try
            Using correio As New MailMessage() With {.From = New MailAddress(De), .Subject = Assunto, .Body = Mensagem, .IsBodyHtml = EnviarComoHTML},
                  cliente As New SmtpClient(ServidorSMTP, PortaServidorSMTP) With {.EnableSsl = UtilizaSSL}
                For Each endereco In Para.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                    correio.To.Add(endereco.Trim())
                Next
                If UtilizaAutenticacao Then cliente.Credentials = New NetworkCredential(Usuario, Senha)
                cliente.Send(correio)
            End Using
            Return True
        Catch ex As Exception
            Dim explicacao = ex.Message
            RaiseEvent EnvioFalhou(explicacao)
            Return False
        End Try
    End Function
End Class
