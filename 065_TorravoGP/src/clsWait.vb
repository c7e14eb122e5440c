''' <summary>
''' Wraps a clsJanelaProgresso progress window. The parameterless constructor only sets
''' CreatedByLazy and shows nothing. The full constructor shows the window at once, passing False as
''' its final argument, and records whether a progress bar was requested. The message, maximum,
''' increment and cancel members all forward to that same window. Once Finalize has run, the window
''' reference is Nothing, so these members no longer work.
''' </summary>
Public Class clsWait
    ''' <summary>
    ''' The window object is created for every instance, including those built by the parameterless
    ''' constructor that never shows it.
    ''' </summary>
    Private _frmWait As New clsJanelaProgresso
    Private _CreatedByLazy As Boolean
    Private _BarraProgressoVisivel As Boolean
    Private _TitleEmpty As Boolean

    Public Sub New()
        _CreatedByLazy = True
    End Sub

    Public Sub New(ByVal aOwner As System.Windows.Forms.IWin32Window, _
                   ByVal aTitle As String, _
                   ByVal aMessage As String, _
                   Optional ByVal aShowCancelButton As Boolean = False, _
                   Optional ByVal aProgressType As frmWaitProgressType = frmWaitProgressType.wptNone, _
                   Optional ByVal aProcessMessage As String = "", _
                   Optional ByVal aSubProcessMessage As String = "", _
                   Optional ByVal aProcessMax As Integer = 0, _
                   Optional ByVal aSubProcessMax As Integer = 0, _
                   Optional ByVal aImage As frmWaitProgressImage = frmWaitProgressImage.wpiNone)

        _frmWait.Show(aOwner, aTitle, aMessage, aShowCancelButton, aProgressType, aProcessMessage, aSubProcessMessage, aProcessMax, aSubProcessMax, aImage, False)

        ' This is True for any progress type other than wptNone.
        _BarraProgressoVisivel = aProgressType <> frmWaitProgressType.wptNone

    End Sub

    Public Shadows Sub Finalize()
        _frmWait.Dispose()
        _frmWait = Nothing
    End Sub

    Public ReadOnly Property CreatedByLazy() As Boolean
        Get
            Return _CreatedByLazy
        End Get
    End Property

    Public ReadOnly Property FrmWait() As clsJanelaProgresso
        Get
            Return _frmWait
        End Get
    End Property

    Public ReadOnly Property BarraProgressoVisivel() As Boolean
        Get
            Return _BarraProgressoVisivel
        End Get
    End Property

    ''' <summary>
    ''' TitleEmpty is only stored here; nothing in this class reads it.
    ''' </summary>
    Public Property TitleEmpty() As Boolean
        Get
            Return _TitleEmpty
        End Get
        Set(ByVal value As Boolean)
            _TitleEmpty = value
        End Set
    End Property

    Public ReadOnly Property Cancelado() As Boolean
        Get
            ' This reads the window's Canceled flag, which the user sets through the cancel button
            ' when the constructor was asked to show one.
            Return _frmWait.Canceled
        End Get
    End Property

    Public WriteOnly Property Message() As String
        Set(ByVal value As String)
            _frmWait.SetMessage(value)
        End Set
    End Property

    Public WriteOnly Property MaxProcessValue() As Integer
        Set(ByVal value As Integer)
            _frmWait.SetProcessMax(value)
        End Set
    End Property

    Public Sub IncrementProcess()
        _frmWait.IncrementProcess()
    End Sub
End Class
