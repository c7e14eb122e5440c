<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmASToolTip
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WebBrowser = New VBLibrary.VB6WebBrowser()
        Me.SuspendLayout()
        '
        'WebBrowser
        '
        Me.WebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(656, 560)
        Me.WebBrowser.TabIndex = 0
        '
        'frmASToolTip
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbSizableToolWindow
        Me.ClientSize = New System.Drawing.Size(356, 222)
        Me.Controls.Add(Me.WebBrowser)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(362, 204)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmASToolTip"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ToolTip"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents WebBrowser As VBLibrary.VB6WebBrowser
End Class
