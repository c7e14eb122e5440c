''' <summary>
''' Wraps a frmWait window so callers can drive a progress display without checking whether one
''' exists. If the shared ModoSilencioso flag is True when an instance is built, no form is created
''' and every member becomes a no-op or returns a neutral value (False, Nothing or wptNone). Dispose
''' releases the form and clears the reference, so calls made afterwards fall back to the same
''' neutral behaviour.
''' </summary>
Public Class clsJanelaProgresso
    Implements IDisposable

    ''' <summary>
    ''' Read only in the constructor, so changing it affects instances created afterwards, not ones
    ''' that already exist.
    ''' </summary>
    Public Shared Property ModoSilencioso As Boolean

    Private _form As frmWait

    Public Sub New()
        If Not ModoSilencioso Then _form = New frmWait
    End Sub

    Public ReadOnly Property Canceled As Boolean
        Get
            ' With no form there is nothing to cancel, so this reports False.
            If (_form Is Nothing) Then Return False
            Return _form.Canceled
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If _form IsNot Nothing Then
            _form.Dispose()
            ' Clearing the field makes a second Dispose call harmless and turns every later call
            ' on this instance into a no-op.
            _form = Nothing
        End If
    End Sub

    Public Sub Close()
        ' When the form asks for an OK button before closing, it is not closed here; ExibirBotaoOK
        ' is called instead. With no form the nullable condition counts as False, and the Else
        ' branch's null-conditional call does nothing.
        If _form?.ExibirBotaoOKAntesFechar Then
            _form?.ExibirBotaoOK()
        Else
            _form?.Close()
        End If
    End Sub

    Public Sub Show(aOwner As System.Windows.Forms.IWin32Window, ByVal aTitle As String, ByVal aMessage As String, Optional ByVal aShowCancelButton As Boolean = False, Optional ByVal aProgressType As frmWaitProgressType = frmWaitProgressType.wptNone, Optional ByVal aProcessMessage As String = "", Optional ByVal aSubProcessMessage As String = "", Optional ByVal aProcessMax As Integer = 0, Optional ByVal aSubProcessMax As Integer = 0, Optional ByVal aImage As frmWaitProgressImage = frmWaitProgressImage.wpiNone, Optional ByVal ExibirBotaoOKAntesFechar As Boolean = False)
        _form?.Show(aOwner, aTitle, aMessage, aShowCancelButton, aProgressType, aProcessMessage, aSubProcessMessage, aProcessMax, aSubProcessMax, aImage, ExibirBotaoOKAntesFechar)
    End Sub

    Public Sub Redesign(Optional ByVal aMessage As String = "", Optional ByVal aShowCancelButton As Boolean = False, Optional ByVal aProgressType As frmWaitProgressType = frmWaitProgressType.wptNone, Optional ByVal aProcessMessage As String = "", Optional ByVal aSubProcessMessage As String = "", Optional ByVal aProcessMax As Integer = 0, Optional ByVal aSubProcessMax As Integer = 0)
        _form?.Redesign(aMessage, aShowCancelButton, aProgressType, aProcessMessage, aSubProcessMessage, aProcessMax, aSubProcessMax)
    End Sub

    Public Sub SetTitle(ByVal aText As String)
        _form?.SetTitle(aText)
    End Sub

    Public Sub SetMessage(ByVal aText As String)
        _form?.SetMessage(aText)
    End Sub

    Public Sub SetProcessMessage(ByVal aText As String)
        _form?.SetProcessMessage(aText)
    End Sub

    Public Sub SetSubProcessMessage(ByVal aText As String)
        _form?.SetSubProcessMessage(aText)
    End Sub

    Public Function GetSubProcessMessage() As String
        ' Returns Nothing, not an empty string, when there is no form.
        Return _form?.GetSubProcessMessage()
    End Function

    Public Sub SetProcessMax(ByVal aMax As Integer)
        _form?.SetProcessMax(aMax)
    End Sub

    Public Sub SetSubProcessMax(ByVal aMax As Integer)
        _form?.SetSubProcessMax(aMax)
    End Sub

    Public Sub IncrementProcess()
        _form?.IncrementProcess()
    End Sub

    Public Sub IncrementSubProcess()
        _form?.IncrementSubProcess()
    End Sub

    Public ReadOnly Property ProgressType As frmWaitProgressType
        Get
            ' Same value as Show's default progress type, so callers get a sensible answer when no
            ' form exists.
            If (_form Is Nothing) Then Return frmWaitProgressType.wptNone
            Return _form.ProgressType
        End Get
    End Property

End Class
