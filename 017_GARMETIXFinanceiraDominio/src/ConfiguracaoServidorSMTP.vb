' Holds the SMTP server settings used for e-mail notifications and checks them before use.
' EhValido calls Validar, which adds the sender, server, port and credential rules unless
' IgnoraValidacoes is set, then runs Validate and keeps the outcome in ValidationResult.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Representa as configurações de um servidor SMTP.
''' </summary>
''' <remarks>
''' U.C 130 – Realizar a manutencao de configuracoes de notificacao de contabilizacao
''' </remarks>
Public Class ConfiguracaoServidorSMTP
    Inherits EntidadeBase(Of ConfiguracaoServidorSMTP)

    Public Sub New()

    End Sub

    Public Sub New(ByVal Servidor As String,
                   ByVal cdPorta As Short,
                   ByVal UsaAutenticacao As Boolean,
                   ByVal Usuario As String,
                   ByVal Senha As String,
                   ByVal UsaAutenticacaoSSL As Boolean,
                   ByVal EmailRemetente As String,
                   ByVal IgnoraValidacoes As Boolean)

        Me.Servidor = Servidor
        Me.cdPorta = cdPorta
        Me.UsaAutenticacao = UsaAutenticacao
        Me.Usuario = Usuario
        Me.Senha = Senha
        ' The SSL flag from the parameter is stored in the property named UsaAutenticacaoSLL.
        Me.UsaAutenticacaoSLL = UsaAutenticacaoSSL
        Me.EmailRemetente = EmailRemetente
        Me.IgnoraValidacoes = IgnoraValidacoes

    End Sub

#Region "Propriedades"
    Public Property Servidor As String
    Public Property cdPorta As Short

    Public Property UsaAutenticacao As Boolean
    Public Property Usuario As String
    Public Property Senha As String
    Public Property UsaAutenticacaoSLL As Boolean

    Public Property EmailRemetente As String
    Public Property IgnoraValidacoes As Boolean

#End Region

#Region "Métodos Privados"
    Private Sub Validar()

        ' With IgnoraValidacoes set, none of the four rule groups is added before Validate runs.
        If Not Me.IgnoraValidacoes Then
            'Remetente padrão.
            ValidarRemetentePadrao()

            'Servidor SMTP.
            ValidarServidorSMTP()

            'Porta do servidor SMTP.
            ValidarPortaServidorSMTP()

            'Usuário e senha.
            ValidarUsuarioSenha()
        End If

        Me.ValidationResult = Me.Validate(Me)

    End Sub

    Private Sub ValidarRemetentePadrao()
        ' EmailAddress only tests values that are present, so a null sender is not rejected by
        ' this rule.
        RuleFor(Function(x) x.EmailRemetente).EmailAddress().WithMessage("Não foi informado um e-mail válido para o Remetente nas configurações do e-mail (Parâmetros do Sistema, aba E-mail).")
    End Sub

    Private Sub ValidarServidorSMTP()
        RuleFor(Function(x) x.Servidor).NotEmpty().WithMessage("Não foi informado o Servidor SMTP nas configurações do e-mail (Parâmetros do Sistema, aba E-mail).")
    End Sub

    Private Sub ValidarPortaServidorSMTP()
        ' Only zero is rejected, which is also the default of a Short, so the parameterless
        ' constructor fails here; any other value, including a negative one, passes.
        RuleFor(Function(x) x.cdPorta).NotEqual(0S).WithMessage("Não foi informado o número da Porta nas configurações do e-mail (Parâmetros do Sistema, aba E-mail).")
    End Sub

    Private Sub ValidarUsuarioSenha()
        ' User name and password are required only when UsaAutenticacao is True; without
        ' authentication both may be empty.
        If Me.UsaAutenticacao Then
            RuleFor(Function(x) x.Usuario).NotEmpty().WithMessage("Não foi informado o Usuário nas configurações do e-mail (Parâmetros do Sistema, aba E-mail).")
            RuleFor(Function(x) x.Senha).NotEmpty().WithMessage("Não foi informado a Senha nas configurações do e-mail (Parâmetros do Sistema, aba E-mail).")
        End If
    End Sub

#End Region

#Region "Métodos Públicos"
    Public Overrides Function EhValido() As Boolean

        Call Validar()

        Return Me.ValidationResult.IsValid

    End Function

#End Region

End Class
