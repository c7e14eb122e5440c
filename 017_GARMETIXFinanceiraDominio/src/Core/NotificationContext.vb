Imports System.Collections.ObjectModel

Namespace Core

    ''' <summary>
    ''' Junta as mensagens das consistências de uma operação; quem chama verifica HasNotifications
    ''' ao final e repassa Notifications.
    ''' </summary>
    Public Class NotificationContext

        Private ReadOnly _notifications As New List(Of String)

        Public ReadOnly Property Notifications As ReadOnlyCollection(Of String)
            Get
                Return _notifications.AsReadOnly()
            End Get
        End Property

        Public ReadOnly Property HasNotifications As Boolean
            Get
                Return _notifications.Count > 0
            End Get
        End Property

        Public Sub AddNotification(mensagem As String)
            _notifications.Add(mensagem)
        End Sub

    End Class

End Namespace
