<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVisualizarRetorno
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
        Me.txtResultado = New System.Windows.Forms.TextBox()
        Me.dgvRetorno = New System.Windows.Forms.DataGridView()
        Me.LabelEndereco = New System.Windows.Forms.Label()
        Me.TextBoxEndereco = New System.Windows.Forms.TextBox()
        CType(Me.dgvRetorno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtResultado
        '
        Me.txtResultado.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultado.Location = New System.Drawing.Point(12, 12)
        Me.txtResultado.Multiline = True
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.ReadOnly = True
        Me.txtResultado.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResultado.Size = New System.Drawing.Size(984, 46)
        Me.txtResultado.TabIndex = 0
        '
        'dgvRetorno
        '
        Me.dgvRetorno.AllowUserToAddRows = False
        Me.dgvRetorno.AllowUserToDeleteRows = False
        Me.dgvRetorno.BackgroundColor = System.Drawing.SystemColors.ControlLight
        Me.dgvRetorno.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRetorno.Location = New System.Drawing.Point(12, 64)
        Me.dgvRetorno.Name = "dgvRetorno"
        Me.dgvRetorno.ReadOnly = True
        Me.dgvRetorno.Size = New System.Drawing.Size(984, 627)
        Me.dgvRetorno.TabIndex = 2
        '
        'LabelEndereco
        '
        Me.LabelEndereco.AutoSize = True
        Me.LabelEndereco.Location = New System.Drawing.Point(30, 29)
        Me.LabelEndereco.Name = "LabelEndereco"
        Me.LabelEndereco.Size = New System.Drawing.Size(84, 13)
        Me.LabelEndereco.TabIndex = 3
        Me.LabelEndereco.Text = "Endereço XML :"
        '
        'TextBoxEndereco
        '
        Me.TextBoxEndereco.Location = New System.Drawing.Point(120, 26)
        Me.TextBoxEndereco.Name = "TextBoxEndereco"
        Me.TextBoxEndereco.ReadOnly = True
        Me.TextBoxEndereco.Size = New System.Drawing.Size(843, 20)
        Me.TextBoxEndereco.TabIndex = 4
        '
        'frmVisualizarRetorno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(1008, 703)
        Me.Controls.Add(Me.TextBoxEndereco)
        Me.Controls.Add(Me.LabelEndereco)
        Me.Controls.Add(Me.dgvRetorno)
        Me.Controls.Add(Me.txtResultado)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVisualizarRetorno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TCE-SC - Retorno WebService"
        CType(Me.dgvRetorno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Friend WithEvents dgvRetorno As System.Windows.Forms.DataGridView
    Friend WithEvents LabelEndereco As System.Windows.Forms.Label
    Friend WithEvents TextBoxEndereco As System.Windows.Forms.TextBox

End Class
