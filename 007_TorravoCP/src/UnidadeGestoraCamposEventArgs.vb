Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Besides cancelling and a message, this carries the Unidade Gestora the event is about.
''' </summary>
Public Class UnidadeGestoraCamposEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Indica se deve cancelar a operação.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CancelaExecucao As Boolean
    ''' <summary>
    ''' Define a mensagem de alerta do Evento.
    ''' </summary>
    ''' <value>Mensagem de alerta</value>
    ''' <returns>Mensagem de alerta</returns>
    ''' <remarks></remarks>
    Public Property Mensagem As String
    ''' <summary>
    ''' Unidade Gestora.
    ''' </summary>
    ''' <value>Unidade Gestora</value>
    ''' <returns>Unidade Gestora</returns>
    ''' <remarks></remarks>
    Public Property UnidadeGestora As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel
    ''' <summary>
    ''' Construtor da classe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(parUnidadeGestora As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel)
        MyBase.New()
        '
        CancelaExecucao = False
        ' Mensagem starts as an empty string, not Nothing, so readers can test it without a
        ' null check.
        Mensagem = ""
        ' The reference is stored as given, with no check for Nothing. Handlers see the
        ' caller's own object.
        UnidadeGestora = parUnidadeGestora
        '
    End Sub
End Class
