' Holds the settings for the accounting queue: a polling interval, three notification-channel
' flags, a server name, a default email and seven Short priorities. It is a plain data container
' with no behaviour. The parameterless constructor leaves every value at its default. The full
' constructor copies each argument into the property of the same name. The ValidationResult and
' CascadeMode properties only carry FluentValidation objects; no rule is defined or run here.
Imports FluentValidation
Imports FluentValidation.Results

Public Class ConfiguracaoFilaContabilizacaoViewModel

    ''' <summary>
    ''' Properties declared without an access modifier are Public in a VB class, just like the ones
    ''' marked Public below.
    ''' </summary>
    Property IntervaloPesquisaNotificacoes As Short
    Property NotificaUsuarioBarraStatus As Boolean
    Property NotificaUsuarioCPNotificacoes As Boolean
    Property NotificaUsuarioEmail As Boolean
    Property ServidorContabilizacao As String
    Property EmailPadrao As String
    ''' <summary>
    ''' None of the seven priorities is checked for range or uniqueness here, so two kinds may hold
    ''' the same value.
    ''' </summary>
    Property PrioridadeEmpenho As Short
    Property PrioridadeLiquidacao As Short
    Property PrioridadeArrecadacao As Short
    Property PrioridadePagamento As Short
    Property PrioridadeGP As Short
    Property PrioridadeAR As Short
    Property PrioridadeDemaisFatos As Short

    ''' <summary>
    ''' Neither constructor sets this, so it stays Nothing until a caller assigns it.
    ''' </summary>
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode

    ''' <summary>
    ''' This leaves the Short values at 0, the Booleans False and the strings Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Arguments bind by position, and seven of them are consecutive Shorts, so swapping two
    ''' priorities at a call site still compiles.
    ''' </summary>
    Public Sub New(ByVal IntervaloPesquisaNotificacoes As Short, ByVal NotificaUsuarioBarraStatus As Boolean, NotificaUsuarioCPNotificacoes As Boolean, NotificaUsuarioEmail As Boolean, ByVal ServidorContabilizacao As String, ByVal EmailPadrao As String, ByVal PrioridadeEmpenho As Short, ByVal PrioridadeLiquidacao As Short, ByVal PrioridadeArrecadacao As Short, ByVal PrioridadePagamento As Short, ByVal PrioridadeGP As Short, ByVal PrioridadeAR As Short, ByVal PrioridadeDemaisFatos As Short)
        ' Me is required because each parameter shadows the property of the same name; without it,
        ' the value would be assigned to the parameter.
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

End Class
