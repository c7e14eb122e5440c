<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBloqueiaCampo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucBloqueiaCampo))
        Me.imgCadeado = New SUControls.SUImage()
        CType(Me.imgCadeado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgCadeado
        '
        Me.imgCadeado.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgCadeado.Image = CType(resources.GetObject("imgCadeado.Image"), System.Drawing.Image)
        Me.imgCadeado.Location = New System.Drawing.Point(2, 2)
        Me.imgCadeado.Name = "imgCadeado"
        Me.imgCadeado.Size = New System.Drawing.Size(15, 16)
        Me.imgCadeado.TabIndex = 59
        Me.imgCadeado.TabStop = False
        '
        'ucBloqueiaCampo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.imgCadeado)
        Me.Name = "ucBloqueiaCampo"
        Me.Size = New System.Drawing.Size(19, 21)
        CType(Me.imgCadeado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgCadeado As SUControls.SUImage

End Class
