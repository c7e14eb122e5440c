<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmASGenericProgress
    Inherits System.Windows.Forms.Form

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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.LbPosicao = New System.Windows.Forms.Label()
        Me.LbTempoEstimado = New System.Windows.Forms.Label()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.LbSubinfo = New System.Windows.Forms.Label()
        Me.LbInfo = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cmdCancela)
        Me.Panel1.Controls.Add(Me.LbPosicao)
        Me.Panel1.Controls.Add(Me.LbTempoEstimado)
        Me.Panel1.Controls.Add(Me.pb)
        Me.Panel1.Controls.Add(Me.LbSubinfo)
        Me.Panel1.Controls.Add(Me.LbInfo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(472, 115)
        Me.Panel1.TabIndex = 5
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCancela.Location = New System.Drawing.Point(198, 88)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancela.TabIndex = 10
        Me.cmdCancela.Text = "Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'LbPosicao
        '
        Me.LbPosicao.Location = New System.Drawing.Point(16, 88)
        Me.LbPosicao.Name = "LbPosicao"
        Me.LbPosicao.Size = New System.Drawing.Size(160, 16)
        Me.LbPosicao.TabIndex = 9
        Me.LbPosicao.Text = "Posição: 0/0"
        Me.LbPosicao.Visible = False
        '
        'LbTempoEstimado
        '
        Me.LbTempoEstimado.Location = New System.Drawing.Point(288, 88)
        Me.LbTempoEstimado.Name = "LbTempoEstimado"
        Me.LbTempoEstimado.Size = New System.Drawing.Size(168, 16)
        Me.LbTempoEstimado.TabIndex = 8
        Me.LbTempoEstimado.Text = "Tempo Estimado: 00:00"
        Me.LbTempoEstimado.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LbTempoEstimado.Visible = False
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(16, 64)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(440, 23)
        Me.pb.TabIndex = 7
        Me.pb.Visible = False
        '
        'LbSubinfo
        '
        Me.LbSubinfo.Location = New System.Drawing.Point(16, 34)
        Me.LbSubinfo.Name = "LbSubinfo"
        Me.LbSubinfo.Size = New System.Drawing.Size(440, 26)
        Me.LbSubinfo.TabIndex = 6
        Me.LbSubinfo.Text = "Status"
        '
        'LbInfo
        '
        Me.LbInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbInfo.Location = New System.Drawing.Point(16, 8)
        Me.LbInfo.Name = "LbInfo"
        Me.LbInfo.Size = New System.Drawing.Size(440, 26)
        Me.LbInfo.TabIndex = 5
        Me.LbInfo.Text = "Info"
        '
        'frmASGenericProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 115)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmASGenericProgress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LbPosicao As System.Windows.Forms.Label
    Friend WithEvents LbTempoEstimado As System.Windows.Forms.Label
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents LbSubinfo As System.Windows.Forms.Label
    Friend WithEvents LbInfo As System.Windows.Forms.Label
    Friend WithEvents cmdCancela As SUControls.SUCommandButton
End Class
