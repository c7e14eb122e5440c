<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaTipoCadastroTributo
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaTipoCadastroTributo))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtPesquisa = New System.Windows.Forms.TextBox()
        Me.LabelProcurar = New System.Windows.Forms.Label()
        Me.dgvConsulta = New System.Windows.Forms.DataGridView()
        Me.CODIGO_TIPO_CADASTRO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESCRICAO_TIPO_CADASTRO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CODIGO_TRIBUTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESCRICAO_TRIBUTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtPesquisa)
        Me.Panel1.Controls.Add(Me.LabelProcurar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(555, 42)
        Me.Panel1.TabIndex = 8
        '
        'txtPesquisa
        '
        Me.txtPesquisa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPesquisa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPesquisa.Location = New System.Drawing.Point(120, 10)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(421, 20)
        Me.txtPesquisa.TabIndex = 7
        '
        'LabelProcurar
        '
        Me.LabelProcurar.AutoSize = True
        Me.LabelProcurar.Location = New System.Drawing.Point(26, 13)
        Me.LabelProcurar.Name = "LabelProcurar"
        Me.LabelProcurar.Size = New System.Drawing.Size(92, 13)
        Me.LabelProcurar.TabIndex = 6
        Me.LabelProcurar.Text = "Procurar (Tributo):"
        '
        'dgvConsulta
        '
        Me.dgvConsulta.AllowDrop = True
        Me.dgvConsulta.AllowUserToAddRows = False
        Me.dgvConsulta.AllowUserToDeleteRows = False
        Me.dgvConsulta.AllowUserToResizeRows = False
        Me.dgvConsulta.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvConsulta.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvConsulta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConsulta.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CODIGO_TIPO_CADASTRO, Me.DESCRICAO_TIPO_CADASTRO, Me.CODIGO_TRIBUTO, Me.DESCRICAO_TRIBUTO})
        Me.dgvConsulta.Location = New System.Drawing.Point(12, 48)
        Me.dgvConsulta.Name = "dgvConsulta"
        Me.dgvConsulta.ReadOnly = True
        Me.dgvConsulta.RowHeadersVisible = False
        Me.dgvConsulta.Size = New System.Drawing.Size(531, 275)
        Me.dgvConsulta.TabIndex = 7
        '
        'CODIGO_TIPO_CADASTRO
        '
        Me.CODIGO_TIPO_CADASTRO.DataPropertyName = "CODIGO_TIPO_CADASTRO"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CODIGO_TIPO_CADASTRO.DefaultCellStyle = DataGridViewCellStyle1
        Me.CODIGO_TIPO_CADASTRO.HeaderText = "Tipo Cadastro"
        Me.CODIGO_TIPO_CADASTRO.Name = "CODIGO_TIPO_CADASTRO"
        Me.CODIGO_TIPO_CADASTRO.ReadOnly = True
        Me.CODIGO_TIPO_CADASTRO.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'DESCRICAO_TIPO_CADASTRO
        '
        Me.DESCRICAO_TIPO_CADASTRO.DataPropertyName = "DESCRICAO_TIPO_CADASTRO"
        Me.DESCRICAO_TIPO_CADASTRO.HeaderText = "Descr. Tipo Cad."
        Me.DESCRICAO_TIPO_CADASTRO.Name = "DESCRICAO_TIPO_CADASTRO"
        Me.DESCRICAO_TIPO_CADASTRO.ReadOnly = True
        Me.DESCRICAO_TIPO_CADASTRO.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DESCRICAO_TIPO_CADASTRO.Width = 120
        '
        'CODIGO_TRIBUTO
        '
        Me.CODIGO_TRIBUTO.DataPropertyName = "CODIGO_TRIBUTO"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CODIGO_TRIBUTO.DefaultCellStyle = DataGridViewCellStyle2
        Me.CODIGO_TRIBUTO.HeaderText = "Cód. Tributo"
        Me.CODIGO_TRIBUTO.Name = "CODIGO_TRIBUTO"
        Me.CODIGO_TRIBUTO.ReadOnly = True
        Me.CODIGO_TRIBUTO.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CODIGO_TRIBUTO.Width = 90
        '
        'DESCRICAO_TRIBUTO
        '
        Me.DESCRICAO_TRIBUTO.DataPropertyName = "DESCRICAO_TRIBUTO"
        Me.DESCRICAO_TRIBUTO.HeaderText = "Descr. Tributo"
        Me.DESCRICAO_TRIBUTO.Name = "DESCRICAO_TRIBUTO"
        Me.DESCRICAO_TRIBUTO.ReadOnly = True
        Me.DESCRICAO_TRIBUTO.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DESCRICAO_TRIBUTO.Width = 210
        '
        'frmConsultaTipoCadastroTributo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 335)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgvConsulta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmConsultaTipoCadastroTributo"
        Me.Text = "Consulta Tipo de Cadastro/Tributo"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtPesquisa As System.Windows.Forms.TextBox
    Friend WithEvents LabelProcurar As System.Windows.Forms.Label
    Friend WithEvents dgvConsulta As System.Windows.Forms.DataGridView
    Friend WithEvents CODIGO_TIPO_CADASTRO As DataGridViewTextBoxColumn
    Friend WithEvents DESCRICAO_TIPO_CADASTRO As DataGridViewTextBoxColumn
    Friend WithEvents CODIGO_TRIBUTO As DataGridViewTextBoxColumn
    Friend WithEvents DESCRICAO_TRIBUTO As DataGridViewTextBoxColumn
End Class
