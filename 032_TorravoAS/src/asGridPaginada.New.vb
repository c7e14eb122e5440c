Partial Public Class asGridPaginada

    ''' <summary>
    ''' Builds the control's children and its control array (InitializeComponents); the forms that
    ''' host the grid start here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

End Class
