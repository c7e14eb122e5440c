<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaLC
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

    'OBSERVAÇÃO: os procedimentos a seguir são exigidos pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dgvConsulta = New System.Windows.Forms.DataGridView()
        Me.IConsultaLCBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtPesquisa = New System.Windows.Forms.TextBox()
        Me.LabelProcurar = New System.Windows.Forms.Label()
        Me.CodigoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescricaoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cdUGTCE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IConsultaLCBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvConsulta
        '
        Me.dgvConsulta.AllowUserToAddRows = False
        Me.dgvConsulta.AllowUserToDeleteRows = False
        Me.dgvConsulta.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvConsulta.AutoGenerateColumns = False
        Me.dgvConsulta.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvConsulta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConsulta.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CodigoDataGridViewTextBoxColumn, Me.DescricaoDataGridViewTextBoxColumn, Me.cdUGTCE})
        Me.dgvConsulta.DataSource = Me.IConsultaLCBindingSource
        Me.dgvConsulta.Location = New System.Drawing.Point(13, 51)
        Me.dgvConsulta.Name = "dgvConsulta"
        Me.dgvConsulta.ReadOnly = True
        Me.dgvConsulta.Size = New System.Drawing.Size(628, 261)
        Me.dgvConsulta.TabIndex = 3
        '
        'IConsultaLCBindingSource
        '
        Me.IConsultaLCBindingSource.DataSource = GetType(FENRETEC.IConsultaLC)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtPesquisa)
        Me.Panel1.Controls.Add(Me.LabelProcurar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(655, 42)
        Me.Panel1.TabIndex = 6
        '
        'txtPesquisa
        '
        Me.txtPesquisa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPesquisa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPesquisa.Location = New System.Drawing.Point(120, 10)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(521, 20)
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
        'CodigoDataGridViewTextBoxColumn
        '
        Me.CodigoDataGridViewTextBoxColumn.DataPropertyName = "Codigo"
        Me.CodigoDataGridViewTextBoxColumn.HeaderText = "Código"
        Me.CodigoDataGridViewTextBoxColumn.Name = "CodigoDataGridViewTextBoxColumn"
        Me.CodigoDataGridViewTextBoxColumn.ReadOnly = True
        '
        'DescricaoDataGridViewTextBoxColumn
        '
        Me.DescricaoDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DescricaoDataGridViewTextBoxColumn.DataPropertyName = "Descricao"
        Me.DescricaoDataGridViewTextBoxColumn.HeaderText = "Descrição"
        Me.DescricaoDataGridViewTextBoxColumn.Name = "DescricaoDataGridViewTextBoxColumn"
        Me.DescricaoDataGridViewTextBoxColumn.ReadOnly = True
        '
        'cdUGTCE
        '
        Me.cdUGTCE.DataPropertyName = "cdUGTCE"
        Me.cdUGTCE.HeaderText = "Código da UG no TCE"
        Me.cdUGTCE.Name = "cdUGTCE"
        Me.cdUGTCE.ReadOnly = True
        Me.cdUGTCE.Width = 140
        '
        'frmConsultaLC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 324)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgvConsulta)
        Me.Name = "frmConsultaLC"
        Me.Text = "Consulta Unidade Gestora"
        CType(Me.dgvConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IConsultaLCBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvConsulta As System.Windows.Forms.DataGridView
    Friend WithEvents IConsultaLCBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtPesquisa As System.Windows.Forms.TextBox
    Friend WithEvents LabelProcurar As System.Windows.Forms.Label
    Friend WithEvents CodigoDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescricaoDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cdUGTCE As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
