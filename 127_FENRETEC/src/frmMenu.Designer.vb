<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.picConsultar = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.picTransmitir = New System.Windows.Forms.PictureBox()
        CType(Me.picConsultar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTransmitir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picConsultar
        '
        Me.picConsultar.Image = CType(resources.GetObject("picConsultar.Image"), System.Drawing.Image)
        Me.picConsultar.Location = New System.Drawing.Point(11, 11)
        Me.picConsultar.Name = "picConsultar"
        Me.picConsultar.Size = New System.Drawing.Size(697, 485)
        Me.picConsultar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picConsultar.TabIndex = 0
        Me.picConsultar.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(42, 124)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(253, 253)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'picTransmitir
        '
        Me.picTransmitir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picTransmitir.Image = CType(resources.GetObject("picTransmitir.Image"), System.Drawing.Image)
        Me.picTransmitir.Location = New System.Drawing.Point(385, 124)
        Me.picTransmitir.Name = "picTransmitir"
        Me.picTransmitir.Size = New System.Drawing.Size(280, 240)
        Me.picTransmitir.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTransmitir.TabIndex = 2
        Me.picTransmitir.TabStop = False
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(717, 504)
        Me.Controls.Add(Me.picTransmitir)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.picConsultar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TCE-SC WebServices - Testes de Tecnologia :: Console"
        CType(Me.picConsultar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTransmitir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picConsultar As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents picTransmitir As System.Windows.Forms.PictureBox
End Class
