<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFigura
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFigura))
        Me.picFigura = New SUControls.SUPictureBox
        Me.Label1 = New SUControls.SULabel
        CType(Me.picFigura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picFigura
        '
        Me.picFigura.AutoRedraw = True
        Me.picFigura.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFigura.AutoSize = True
        Me.picFigura.BackColor = System.Drawing.SystemColors.Control
        Me.picFigura.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFigura.BorderStyle = VBLibrary.VB6BorderStyleConstants._Fixed3D
        Me.picFigura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFigura.Location = New System.Drawing.Point(160, 76)
        Me.picFigura.Name = "picFigura"
        Me.picFigura.Picture = CType(resources.GetObject("picFigura.Picture"), System.Drawing.Image)
        Me.picFigura.Size = New System.Drawing.Size(163, 57)
        Me.picFigura.TabIndex = 0
        Me.picFigura.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(84, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(333, 45)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Este form conterá somente o PictureBox abaixo p/ ser usado na impressão das nota" & _
            "s, onde será carregado neste objeto as figuras a serem impressas. IMPNOTA.BAS"
        '
        'frmFigura
        '
        Me.ClientSize = New System.Drawing.Size(491, 268)
        Me.Location = New System.Drawing.Point(65, 69)
        Me.Name = "frmFigura"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants._0_Manual
        Me.Text = "Figura"
        Me.Controls.Add(Me.picFigura)
        Me.Controls.Add(Me.Label1)
        CType(Me.picFigura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents picFigura As SUControls.SUPictureBox
    Public WithEvents Label1 As SUControls.SULabel
End Class
