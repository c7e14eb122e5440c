''' <summary>
''' Form whose Form_Load moves it to -10000, -10000, off the visible screen.
''' </summary>
Friend Class frmSomenteSelecaoDLL

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load()
        Me.Top = -10000
        Me.Left = -10000

    End Sub

End Class
