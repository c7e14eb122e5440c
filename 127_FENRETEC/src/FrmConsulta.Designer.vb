<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConsulta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConsulta))
        Me.dgvConsulta = New System.Windows.Forms.DataGridView()
        Me.LabelProcurar = New System.Windows.Forms.Label()
        Me.TextPesquisa = New System.Windows.Forms.TextBox()
        CType(Me.dgvConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvConsulta
        '
        Me.dgvConsulta.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvConsulta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConsulta.Location = New System.Drawing.Point(12, 33)
        Me.dgvConsulta.Name = "dgvConsulta"
        Me.dgvConsulta.Size = New System.Drawing.Size(418, 306)
        Me.dgvConsulta.TabIndex = 0
        '
        'LabelProcurar
        '
        Me.LabelProcurar.AutoSize = True
        Me.LabelProcurar.Location = New System.Drawing.Point(9, 10)
        Me.LabelProcurar.Name = "LabelProcurar"
        Me.LabelProcurar.Size = New System.Drawing.Size(50, 13)
        Me.LabelProcurar.TabIndex = 1
        Me.LabelProcurar.Text = "Procurar:"
        '
        'TextPesquisa
        '
        Me.TextPesquisa.Location = New System.Drawing.Point(65, 7)
        Me.TextPesquisa.Name = "TextPesquisa"
        Me.TextPesquisa.Size = New System.Drawing.Size(263, 20)
        Me.TextPesquisa.TabIndex = 2
        '
        'FrmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(442, 351)
        Me.Controls.Add(Me.TextPesquisa)
        Me.Controls.Add(Me.LabelProcurar)
        Me.Controls.Add(Me.dgvConsulta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConsulta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Consulta de Unidade Gestora"
        CType(Me.dgvConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvConsulta As System.Windows.Forms.DataGridView
    Friend WithEvents LabelProcurar As System.Windows.Forms.Label
    Friend WithEvents TextPesquisa As System.Windows.Forms.TextBox
End Class
