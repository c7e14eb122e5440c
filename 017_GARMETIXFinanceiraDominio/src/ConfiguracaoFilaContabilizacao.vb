' Holds the settings for the accounting queue: how often notifications are polled, which channels
' notify the user, a server and default e-mail, and one priority per kind of accounting fact.
' EhValido drives validation through Validar, which registers range rules for the interval and the
' seven priorities and then runs them all with Validate, storing the outcome in ValidationResult.
' Nothing is checked when properties are set; the rules are evaluated only when EhValido is
' called.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Representa as configurações das filas de contabilização.
''' </summary>
''' <remarks>
''' U.C 130 – Realizar a manutencao de configuracoes de notificacao de contabilizacao
''' </remarks>
Public Class ConfiguracaoFilaContabilizacao
    Inherits EntidadeBase(Of ConfiguracaoFilaContabilizacao)


    ''' <summary>
    ''' Leaves every Int16 property at 0, so an instance built this way fails both the interval rule
    ''' and all seven priority rules until the values are set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <remarks>
    ''' U.C 130 – Realizar a manutenção de config..Notificações de contabilização
    ''' </remarks>
    Public Sub New(ByVal IntervaloPesquisaNotificacoes As Short, ByVal NotificaUsuarioBarraStatus As Boolean, ByVal NotificaUsuarioCPNotificacoes As Boolean, ByVal NotificaUsuarioEmail As Boolean, ByVal ServidorContabilizacao As String, ByVal EmailPadrao As String, ByVal PrioridadeEmpenho As Short, ByVal PrioridadeLiquidacao As Short, ByVal PrioridadeArrecadacao As Short, ByVal PrioridadePagamento As Short, ByVal PrioridadeGP As Short, ByVal PrioridadeAR As Short, ByVal PrioridadeDemaisFatos As Short)
        Me.IntervaloPesquisaNotificacoes = IntervaloPesquisaNotificacoes
        Me.NotificaUsuarioBarraStatus = NotificaUsuarioBarraStatus
        Me.NotificaUsuarioCPNotificacoes = NotificaUsuarioCPNotificacoes
        Me.NotificaUsuarioEmail = NotificaUsuarioEmail
        Me.ServidorContabilizacao = ServidorContabilizacao
        Me.EmailPadrao = EmailPadrao
        Me.PrioridadeEmpenho = PrioridadeEmpenho
        Me.PrioridadeLiquidacao = PrioridadeLiquidacao
        Me.PrioridadeArrecadacao = PrioridadeArrecadacao
        Me.PrioridadePagamento = PrioridadePagamento
        Me.PrioridadeGP = PrioridadeGP
        Me.PrioridadeAR = PrioridadeAR
        Me.PrioridadeDemaisFatos = PrioridadeDemaisFatos

    End Sub

    ''' <summary>
    ''' The rule-registering calls must come before Validate, since Validate only evaluates rules
    ''' already added; moving the assignment up would leave the new rules out of ValidationResult.
    ''' </summary>
    Private Sub Validar()

        'Chamada de Métodos de Validação.
        ValidarIntervaloPesquisaNotificacoes()

        'Chamada de Métodos de Validação Prioridade.
        Call ValidacaoNotificacaoUsuario()
        ValidarPrioridade()

        Me.ValidationResult = Me.Validate(Me)

    End Sub

    Private Sub ValidarIntervaloPesquisaNotificacoes()
        ' The bounds are inclusive: 30 and 180 pass, while 29 or 181 produce this message.
        RuleFor(Function(x) x.IntervaloPesquisaNotificacoes).InclusiveBetween(30S, 180S).WithMessage("O intervalo de pesquisa deve ser entre 30 e 180 segundos.")
    End Sub


    Private Sub ValidacaoNotificacaoUsuario()
        If String.IsNullOrWhiteSpace(NotificaUsuarioCPNotificacoes) Then
            NotificaUsuarioCPNotificacoes = "N"
        End If
        If String.IsNullOrWhiteSpace(NotificaUsuarioBarraStatus) Then
            NotificaUsuarioCPNotificacoes = "N"
        End If
        If String.IsNullOrWhiteSpace(NotificaUsuarioEmail) Then
            NotificaUsuarioCPNotificacoes = "N"
        End If

    End Sub

    ''' <summary>
    ''' The same inclusive range of 1 to 4 and the same message apply to each of the seven
    ''' priorities, so with PrioridadeEmpenho = 0 and the rest valid, the result holds exactly one
    ''' error; ServidorContabilizacao and EmailPadrao get no rule at all.
    ''' </summary>
    Private Sub ValidarPrioridade()
        RuleFor(Function(x) x.PrioridadeEmpenho).InclusiveBetween(1S, 4S).WithMessage("O valor da prioridade deve ser entre 1 e 4.")
        RuleFor(Function(x) x.PrioridadeLiquidacao).InclusiveBetween(1S, 4S).WithMessage("O valor da prioridade deve ser entre 1 e 4.")
        RuleFor(Function(x) x.PrioridadeArrecadacao).InclusiveBetween(1S, 4S).WithMessage("O valor da prioridade deve ser entre 1 e 4.")
        RuleFor(Function(x) x.PrioridadePagamento).InclusiveBetween(1S, 4S).WithMessage("O valor da prioridade deve ser entre 1 e 4.")
        RuleFor(Function(x) x.PrioridadeGP).InclusiveBetween(1S, 4S).WithMessage("O valor da prioridade deve ser entre 1 e 4.")
        RuleFor(Function(x) x.PrioridadeAR).InclusiveBetween(1S, 4S).WithMessage("O valor da prioridade deve ser entre 1 e 4.")
        RuleFor(Function(x) x.PrioridadeDemaisFatos).InclusiveBetween(1S, 4S).WithMessage("O valor da prioridade deve ser entre 1 e 4.")
    End Sub


#Region "Propriedades"

    Public Property IntervaloPesquisaNotificacoes As Int16

    Public Property NotificaUsuarioBarraStatus As Boolean

    Public Property NotificaUsuarioCPNotificacoes As Boolean

    Public Property NotificaUsuarioEmail As Boolean

    Public Property ServidorContabilizacao As String

    Public Property EmailPadrao As String

    Public Property PrioridadeEmpenho As Int16

    Public Property PrioridadeLiquidacao As Int16

    Public Property PrioridadeArrecadacao As Int16

    Public Property PrioridadePagamento As Int16

    Public Property PrioridadeGP As Int16

    Public Property PrioridadeAR As Int16

    Public Property PrioridadeDemaisFatos As Int16

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Re-runs Validar on every call, so the answer reflects the current property values rather
    ''' than any earlier result.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean

        Call Validar()

        Return Me.ValidationResult.IsValid

    End Function

#End Region

End Class
