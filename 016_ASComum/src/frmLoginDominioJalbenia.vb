''' <summary>
''' Login dialog whose controller is created in the constructor. OK and the Enter key both run the
''' controller's validation. DialogResult becomes OK only when that validation returns without
''' throwing, which is the result Autenticacao checks for.
''' </summary>
Public Class frmLoginDominioJalbenia

    Private _controller As clsLoginDominioJalbeniaController

    Public Sub New()

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada InitializeComponent().
        _controller = New clsLoginDominioJalbeniaController(Me)

    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click

        Try
            _controller.ValidaUsuario()
            ' If ValidaUsuario throws, this line is skipped, the exception is shown, and the
            ' dialog stays open for another try.
            DialogResult = DialogResult.OK
        Catch
            ExibeException(Nothing)
        End Try

    End Sub

    Private Sub frmLogin_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles Me.KeyDown

        If keyCode = Keys.Enter Then
            cmdOK_Click()
        End If

    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        Dim verticalMargin As Integer = 5

        MyBase.OnPaint(e)

        ' Draws a separator line across the full width, 5 pixels above the OK button.
        e.Graphics.DrawLine(New Pen(SystemColors.ControlDark), 0, cmdOK.Location.Y - verticalMargin, Size.Width, cmdOK.Location.Y - verticalMargin)

    End Sub

End Class
