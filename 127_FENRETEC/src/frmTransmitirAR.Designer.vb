Partial Class frmTransmitirAR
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
        Me.components = New System.ComponentModel.Container()
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("ListViewGroup", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransmitirAR))
        Me.LabelListaArquivos = New System.Windows.Forms.Label()
        Me.ButtonMarcarDesmarcar = New System.Windows.Forms.Button()
        Me.lstArquivos = New System.Windows.Forms.ListView()
        Me.imgStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MaskedTextBoxAno = New System.Windows.Forms.MaskedTextBox()
        Me.LabelParamCompetencia = New System.Windows.Forms.Label()
        Me.cboCompetencia = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lstResultado = New System.Windows.Forms.ListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Grava = New System.Windows.Forms.ToolStripButton()
        Me.Limpa = New System.Windows.Forms.ToolStripButton()
        Me.Descarta = New System.Windows.Forms.ToolStripButton()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelListaArquivos
        '
        Me.LabelListaArquivos.AutoSize = True
        Me.LabelListaArquivos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelListaArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelListaArquivos.Location = New System.Drawing.Point(12, 140)
        Me.LabelListaArquivos.Name = "LabelListaArquivos"
        Me.LabelListaArquivos.Size = New System.Drawing.Size(139, 17)
        Me.LabelListaArquivos.TabIndex = 26
        Me.LabelListaArquivos.Text = "Lista de Arquivos:"
        '
        'ButtonMarcarDesmarcar
        '
        Me.ButtonMarcarDesmarcar.Location = New System.Drawing.Point(3, 9)
        Me.ButtonMarcarDesmarcar.Name = "ButtonMarcarDesmarcar"
        Me.ButtonMarcarDesmarcar.Size = New System.Drawing.Size(120, 23)
        Me.ButtonMarcarDesmarcar.TabIndex = 0
        Me.ButtonMarcarDesmarcar.Text = "&Marcar Todos"
        Me.ButtonMarcarDesmarcar.UseVisualStyleBackColor = True
        '
        'lstArquivos
        '
        Me.lstArquivos.FullRowSelect = True
        Me.lstArquivos.GridLines = True
        ListViewGroup1.Header = "ListViewGroup"
        ListViewGroup1.Name = "ListViewGroup1"
        Me.lstArquivos.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1})
        Me.lstArquivos.HideSelection = False
        Me.lstArquivos.LargeImageList = Me.imgStatus
        Me.lstArquivos.Location = New System.Drawing.Point(3, 38)
        Me.lstArquivos.Name = "lstArquivos"
        Me.lstArquivos.Size = New System.Drawing.Size(475, 280)
        Me.lstArquivos.SmallImageList = Me.imgStatus
        Me.lstArquivos.TabIndex = 1
        Me.lstArquivos.TabStop = False
        Me.lstArquivos.UseCompatibleStateImageBehavior = False
        Me.lstArquivos.View = System.Windows.Forms.View.Details
        '
        'imgStatus
        '
        Me.imgStatus.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgStatus.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgStatus.TransparentColor = System.Drawing.Color.Fuchsia
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 501)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(977, 23)
        Me.ProgressBar1.TabIndex = 24
        Me.ProgressBar1.Value = 1
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.ButtonMarcarDesmarcar)
        Me.Panel5.Controls.Add(Me.lstArquivos)
        Me.Panel5.Location = New System.Drawing.Point(16, 163)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(485, 328)
        Me.Panel5.TabIndex = 23
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 36)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(216, 17)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Parâmetros de Transmissão:"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.MaskedTextBoxAno)
        Me.Panel4.Controls.Add(Me.LabelParamCompetencia)
        Me.Panel4.Controls.Add(Me.cboCompetencia)
        Me.Panel4.Location = New System.Drawing.Point(12, 58)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(980, 73)
        Me.Panel4.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(73, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Ano:"
        '
        'MaskedTextBoxAno
        '
        Me.MaskedTextBoxAno.Location = New System.Drawing.Point(110, 9)
        Me.MaskedTextBoxAno.Mask = "0000"
        Me.MaskedTextBoxAno.Name = "MaskedTextBoxAno"
        Me.MaskedTextBoxAno.Size = New System.Drawing.Size(36, 20)
        Me.MaskedTextBoxAno.TabIndex = 0
        '
        'LabelParamCompetencia
        '
        Me.LabelParamCompetencia.AutoSize = True
        Me.LabelParamCompetencia.Location = New System.Drawing.Point(52, 40)
        Me.LabelParamCompetencia.Name = "LabelParamCompetencia"
        Me.LabelParamCompetencia.Size = New System.Drawing.Size(50, 13)
        Me.LabelParamCompetencia.TabIndex = 13
        Me.LabelParamCompetencia.Text = "Bimestre:"
        '
        'cboCompetencia
        '
        Me.cboCompetencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCompetencia.FormattingEnabled = True
        Me.cboCompetencia.Items.AddRange(New Object() {"1º - Bimestre", "2º - Bimestre", "3º - Bimestre", "4º - Bimestre", "5º - Bimestre", "6º - Bimestre"})
        Me.cboCompetencia.Location = New System.Drawing.Point(110, 35)
        Me.cboCompetencia.Name = "cboCompetencia"
        Me.cboCompetencia.Size = New System.Drawing.Size(148, 24)
        Me.cboCompetencia.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(508, 140)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(132, 17)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Lista de Tarefas:"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lstResultado)
        Me.Panel2.Location = New System.Drawing.Point(511, 163)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(485, 328)
        Me.Panel2.TabIndex = 16
        '
        'lstResultado
        '
        Me.lstResultado.FormattingEnabled = True
        Me.lstResultado.HorizontalScrollbar = True
        Me.lstResultado.Location = New System.Drawing.Point(8, 38)
        Me.lstResultado.Name = "lstResultado"
        Me.lstResultado.Size = New System.Drawing.Size(472, 277)
        Me.lstResultado.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Grava, Me.Descarta, Me.Limpa})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1004, 25)
        Me.ToolStrip1.TabIndex = 27
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Grava
        '
        Me.Grava.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Grava.Image = My.Resources.Resources.save
        Me.Grava.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Grava.Name = "Grava"
        Me.Grava.Size = New System.Drawing.Size(23, 22)
        Me.Grava.Text = "ToolStripButton1"
        Me.Grava.ToolTipText = "Grava"
        '
        'Limpa
        '
        Me.Limpa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Limpa.Image = My.Resources.Resources.LargeEraser
        Me.Limpa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Limpa.Name = "Limpa"
        Me.Limpa.Size = New System.Drawing.Size(23, 22)
        Me.Limpa.Text = "ToolStripButton3"
        Me.Limpa.ToolTipText = "Limpa"
        '
        'Descarta
        '
        Me.Descarta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Descarta.Image = My.Resources.Resources.delete
        Me.Descarta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Descarta.Name = "Descarta"
        Me.Descarta.Size = New System.Drawing.Size(23, 22)
        Me.Descarta.Text = "Descarta"
        '
        'frmTransmitirAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 530)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.LabelListaArquivos)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmTransmitirAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prestação de Contas TCE/SC - Transmissão"
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelListaArquivos As System.Windows.Forms.Label
    Friend WithEvents ButtonMarcarDesmarcar As System.Windows.Forms.Button
    Friend WithEvents lstArquivos As System.Windows.Forms.ListView
    Friend WithEvents imgStatus As System.Windows.Forms.ImageList
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LabelParamCompetencia As System.Windows.Forms.Label
    Friend WithEvents cboCompetencia As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBoxAno As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Grava As System.Windows.Forms.ToolStripButton
    Friend WithEvents Limpa As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstResultado As System.Windows.Forms.ListBox
    Friend WithEvents Descarta As System.Windows.Forms.ToolStripButton
End Class
