Imports System.Collections.ObjectModel

Namespace Core

    ''' <summary>
    ''' Raised when an operation's consistency checks left notifications (NotificationContext): the
    ''' message lists them, one a line, and Notifications keeps them.
    ''' </summary>
    Public Class DomainException
        Inherits Exception

        Public ReadOnly Property Notifications As ReadOnlyCollection(Of String)

        Public Sub New(ByVal notifications As ReadOnlyCollection(Of String))
            MyBase.New(String.Join(Environment.NewLine, notifications))
            Me.Notifications = notifications
        End Sub

    End Class

End Namespace
