' Carries SMTP server settings: host, port, authentication flags, credentials, sender address and
' a flag to skip validations. It is a plain container, and its full constructor copies each
' argument into the matching property. Nothing here validates or uses the values.
Imports FluentValidation
Imports FluentValidation.Results

Public Class ConfiguracaoServidorSMTPViewModel

    Public Property Servidor As String
    Public Property cdPorta As Short
    Public Property UsaAutenticacao As Boolean
    Public Property Usuario As String
    Public Property Senha As String
    ''' <summary>
    ''' The constructor fills this from its parameter UsaAutenticacaoSSL, whose spelling differs, so
    ''' renaming either one means updating the assignment.
    ''' </summary>
    Public Property UsaAutenticacaoSLL As Boolean
    Public Property EmailRemetente As String
    Public Property IgnoraValidacoes As Boolean

    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode

    Public Sub New()
    End Sub

    ''' <summary>
    ''' ValidationResult and CascadeMode are left unset by both constructors.
    ''' </summary>
    Public Sub New(ByVal Servidor As String, ByVal cdPorta As Short, ByVal UsaAutenticacao As Boolean, ByVal Usuario As String, ByVal Senha As String, ByVal UsaAutenticacaoSSL As Boolean, EmailRemetente As String, IgnoraValidacoes As Boolean)
        Me.Servidor = Servidor
        Me.cdPorta = cdPorta
        Me.UsaAutenticacao = UsaAutenticacao
        Me.Usuario = Usuario
        Me.Senha = Senha
        Me.UsaAutenticacaoSLL = UsaAutenticacaoSSL
        Me.EmailRemetente = EmailRemetente
        Me.IgnoraValidacoes = IgnoraValidacoes
    End Sub

End Class
