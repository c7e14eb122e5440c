Partial Public Class asGrid

    ''' <summary>
    ''' Builds the control's children; New(container) and the forms that host the grid start here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
