''' <summary>
''' A handler sets CancelaExecucao to True to stop the operation and can explain why in
''' Mensagem.
''' </summary>
Public Class RazaoCredorCamposEventArgs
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
    ''' Construtor da classe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        '
        CancelaExecucao = False
        ' Mensagem starts as an empty string, not Nothing, so readers can test it without a
        ' null check.
        Mensagem = ""
        '
    End Sub
End Class
