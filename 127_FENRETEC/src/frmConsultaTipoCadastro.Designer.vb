<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaTipoCadastro
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaTipoCadastro))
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
        Me.Panel1.Size = New System.Drawing.Size(439, 42)
        Me.Panel1.TabIndex = 8
        '
        'txtPesquisa
        '
        Me.txtPesquisa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPesquisa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPesquisa.Location = New System.Drawing.Point(120, 10)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(305, 20)
        Me.txtPesquisa.TabIndex = 7
        '
        'LabelProcurar
        '
        Me.LabelProcurar.AutoSize = True
        Me.LabelProcurar.Location = New System.Drawing.Point(7, 13)
        Me.LabelProcurar.Name = "LabelProcurar"
        Me.LabelProcurar.Size = New System.Drawing.Size(107, 13)
        Me.LabelProcurar.TabIndex = 6
        Me.LabelProcurar.Text = "Procurar (Descrição):"
        '
        'dgvConsulta
        '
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
        Me.dgvConsulta.Size = New System.Drawing.Size(415, 275)
        Me.dgvConsulta.TabIndex = 7
        '
        'CODIGO_TIPO_CADASTRO
        '
        Me.CODIGO_TIPO_CADASTRO.DataPropertyName = "CODIGO_TIPO_CADASTRO"
        Me.CODIGO_TIPO_CADASTRO.HeaderText = "Código"
        Me.CODIGO_TIPO_CADASTRO.Name = "CODIGO_TIPO_CADASTRO"
        Me.CODIGO_TIPO_CADASTRO.ReadOnly = True
        Me.CODIGO_TIPO_CADASTRO.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CODIGO_TIPO_CADASTRO.Width = 60
        '
        'DESCRICAO_TIPO_CADASTRO
        '
        Me.DESCRICAO_TIPO_CADASTRO.DataPropertyName = "DESCRICAO_TIPO_CADASTRO"
        Me.DESCRICAO_TIPO_CADASTRO.HeaderText = "Descrição"
        Me.DESCRICAO_TIPO_CADASTRO.Name = "DESCRICAO_TIPO_CADASTRO"
        Me.DESCRICAO_TIPO_CADASTRO.ReadOnly = True
        Me.DESCRICAO_TIPO_CADASTRO.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DESCRICAO_TIPO_CADASTRO.Width = 350
        '
        'CODIGO_TRIBUTO
        '
        Me.CODIGO_TRIBUTO.DataPropertyName = "CODIGO_TRIBUTO"
        Me.CODIGO_TRIBUTO.HeaderText = "CODIGO_TRIBUTO"
        Me.CODIGO_TRIBUTO.Name = "CODIGO_TRIBUTO"
        Me.CODIGO_TRIBUTO.ReadOnly = True
        Me.CODIGO_TRIBUTO.Visible = False
        '
        'DESCRICAO_TRIBUTO
        '
        Me.DESCRICAO_TRIBUTO.DataPropertyName = "DESCRICAO_TRIBUTO"
        Me.DESCRICAO_TRIBUTO.HeaderText = "DESCRICAO_TRIBUTO"
        Me.DESCRICAO_TRIBUTO.Name = "DESCRICAO_TRIBUTO"
        Me.DESCRICAO_TRIBUTO.ReadOnly = True
        Me.DESCRICAO_TRIBUTO.Visible = False
        '
        'frmConsultaTipoCadastro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 335)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgvConsulta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmConsultaTipoCadastro"
        Me.Text = "Consulta Tipo de Cadastro"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtPesquisa As System.Windows.Forms.TextBox
    Friend WithEvents LabelProcurar As System.Windows.Forms.Label
    Friend WithEvents dgvConsulta As System.Windows.Forms.DataGridView
    Friend WithEvents CODIGO_TIPO_CADASTRO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESCRICAO_TIPO_CADASTRO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CODIGO_TRIBUTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESCRICAO_TRIBUTO As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
