Partial Class frmTransmitir
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransmitir))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("ListViewGroup", System.Windows.Forms.HorizontalAlignment.Left)
        Me.imgStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblCompetencia = New System.Windows.Forms.Label()
        Me.LabelCompetencia = New System.Windows.Forms.Label()
        Me.LabelDescricao = New System.Windows.Forms.Label()
        Me.LabelCodigo = New System.Windows.Forms.Label()
        Me.lblDescricao = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chkControleInterno = New System.Windows.Forms.CheckBox()
        Me.MaskedTextBoxUnidadeGestora = New System.Windows.Forms.MaskedTextBox()
        Me.LabelParamCompetencia = New System.Windows.Forms.Label()
        Me.cboCompetencia = New System.Windows.Forms.ComboBox()
        Me.LabelUnidadeGestoraDescricao = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.btnFiltrar = New System.Windows.Forms.Button()
        Me.LabelUnidadeGestora = New System.Windows.Forms.Label()
        Me.chkTransacao = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdIniciarTransferencia = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.ButtonMarcarDesmarcar = New System.Windows.Forms.Button()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lstResultado = New System.Windows.Forms.ListView()
        Me.idStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.dsOperacao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.dsResultado = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.nmWebServices = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.nrBloco = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ButtonEnviarArquiTexto = New System.Windows.Forms.Button()
        Me.LabelDiretorioTrans = New System.Windows.Forms.Label()
        Me.LabelArquiTexto = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.LabelListaArquivos = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgStatus
        '
        Me.imgStatus.ImageStream = CType(resources.GetObject("imgStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStatus.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imgStatus.Images.SetKeyName(0, "Status_OK.bmp")
        Me.imgStatus.Images.SetKeyName(1, "Status_ERRO.bmp")
        Me.imgStatus.Images.SetKeyName(2, "Status_New.bmp")
        Me.imgStatus.Images.SetKeyName(3, "Status_Warning.bmp")
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.lblCompetencia)
        Me.Panel3.Controls.Add(Me.LabelCompetencia)
        Me.Panel3.Controls.Add(Me.LabelDescricao)
        Me.Panel3.Controls.Add(Me.LabelCodigo)
        Me.Panel3.Controls.Add(Me.lblDescricao)
        Me.Panel3.Controls.Add(Me.lblCodigo)
        Me.Panel3.Location = New System.Drawing.Point(974, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(15, 17)
        Me.Panel3.TabIndex = 4
        Me.Panel3.Visible = False
        '
        'lblCompetencia
        '
        Me.lblCompetencia.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblCompetencia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompetencia.Location = New System.Drawing.Point(86, 10)
        Me.lblCompetencia.Name = "lblCompetencia"
        Me.lblCompetencia.Size = New System.Drawing.Size(118, 19)
        Me.lblCompetencia.TabIndex = 6
        '
        'LabelCompetencia
        '
        Me.LabelCompetencia.AutoSize = True
        Me.LabelCompetencia.Location = New System.Drawing.Point(8, 10)
        Me.LabelCompetencia.Name = "LabelCompetencia"
        Me.LabelCompetencia.Size = New System.Drawing.Size(72, 13)
        Me.LabelCompetencia.TabIndex = 5
        Me.LabelCompetencia.Text = "Competência:"
        '
        'LabelDescricao
        '
        Me.LabelDescricao.AutoSize = True
        Me.LabelDescricao.Location = New System.Drawing.Point(8, 46)
        Me.LabelDescricao.Name = "LabelDescricao"
        Me.LabelDescricao.Size = New System.Drawing.Size(58, 13)
        Me.LabelDescricao.TabIndex = 4
        Me.LabelDescricao.Text = "Descrição:"
        '
        'LabelCodigo
        '
        Me.LabelCodigo.AutoSize = True
        Me.LabelCodigo.Location = New System.Drawing.Point(210, 13)
        Me.LabelCodigo.Name = "LabelCodigo"
        Me.LabelCodigo.Size = New System.Drawing.Size(43, 13)
        Me.LabelCodigo.TabIndex = 3
        Me.LabelCodigo.Text = "Código:"
        '
        'lblDescricao
        '
        Me.lblDescricao.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblDescricao.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricao.Location = New System.Drawing.Point(72, 43)
        Me.lblDescricao.Name = "lblDescricao"
        Me.lblDescricao.Size = New System.Drawing.Size(265, 19)
        Me.lblDescricao.TabIndex = 1
        '
        'lblCodigo
        '
        Me.lblCodigo.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblCodigo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigo.Location = New System.Drawing.Point(259, 10)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(78, 19)
        Me.lblCodigo.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(504, 240)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(132, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Lista de Tarefas:"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Controls.Add(Me.TextBox3)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.chkControleInterno)
        Me.Panel4.Controls.Add(Me.MaskedTextBoxUnidadeGestora)
        Me.Panel4.Controls.Add(Me.LabelParamCompetencia)
        Me.Panel4.Controls.Add(Me.cboCompetencia)
        Me.Panel4.Controls.Add(Me.LabelUnidadeGestoraDescricao)
        Me.Panel4.Controls.Add(Me.button1)
        Me.Panel4.Controls.Add(Me.btnFiltrar)
        Me.Panel4.Controls.Add(Me.LabelUnidadeGestora)
        Me.Panel4.Controls.Add(Me.chkTransacao)
        Me.Panel4.Location = New System.Drawing.Point(12, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(980, 73)
        Me.Panel4.TabIndex = 7
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(687, 39)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 23)
        Me.Button3.TabIndex = 17
        Me.Button3.Text = "Liberar Token"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(687, 12)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 16
        Me.TextBox3.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(793, 10)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(124, 23)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Mudar Competencia"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'chkControleInterno
        '
        Me.chkControleInterno.AutoSize = True
        Me.chkControleInterno.Location = New System.Drawing.Point(371, 10)
        Me.chkControleInterno.Name = "chkControleInterno"
        Me.chkControleInterno.Size = New System.Drawing.Size(101, 17)
        Me.chkControleInterno.TabIndex = 14
        Me.chkControleInterno.Text = "Controle Interno"
        Me.chkControleInterno.UseVisualStyleBackColor = True
        Me.chkControleInterno.Visible = False
        '
        'MaskedTextBoxUnidadeGestora
        '
        Me.MaskedTextBoxUnidadeGestora.Location = New System.Drawing.Point(110, 7)
        Me.MaskedTextBoxUnidadeGestora.Mask = "####"
        Me.MaskedTextBoxUnidadeGestora.Name = "MaskedTextBoxUnidadeGestora"
        Me.MaskedTextBoxUnidadeGestora.Size = New System.Drawing.Size(42, 20)
        Me.MaskedTextBoxUnidadeGestora.TabIndex = 1
        '
        'LabelParamCompetencia
        '
        Me.LabelParamCompetencia.AutoSize = True
        Me.LabelParamCompetencia.Location = New System.Drawing.Point(14, 43)
        Me.LabelParamCompetencia.Name = "LabelParamCompetencia"
        Me.LabelParamCompetencia.Size = New System.Drawing.Size(72, 13)
        Me.LabelParamCompetencia.TabIndex = 13
        Me.LabelParamCompetencia.Text = "Competência:"
        '
        'cboCompetencia
        '
        Me.cboCompetencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCompetencia.FormattingEnabled = True
        Me.cboCompetencia.Items.AddRange(New Object() {"1º - Bimestre", "2º - Bimestre", "3º - Bimestre", "4º - Bimestre", "5º - Bimestre", "6º - Bimestre"})
        Me.cboCompetencia.Location = New System.Drawing.Point(92, 38)
        Me.cboCompetencia.Name = "cboCompetencia"
        Me.cboCompetencia.Size = New System.Drawing.Size(137, 24)
        Me.cboCompetencia.TabIndex = 4
        '
        'LabelUnidadeGestoraDescricao
        '
        Me.LabelUnidadeGestoraDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelUnidadeGestoraDescricao.Location = New System.Drawing.Point(215, 14)
        Me.LabelUnidadeGestoraDescricao.Name = "LabelUnidadeGestoraDescricao"
        Me.LabelUnidadeGestoraDescricao.Size = New System.Drawing.Size(384, 13)
        Me.LabelUnidadeGestoraDescricao.TabIndex = 11
        Me.LabelUnidadeGestoraDescricao.Text = "Nome Unidade Gestora"
        '
        'button1
        '
        Me.button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button1.ForeColor = System.Drawing.SystemColors.Control
        Me.button1.Image = CType(resources.GetObject("button1.Image"), System.Drawing.Image)
        Me.button1.Location = New System.Drawing.Point(187, 4)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(22, 24)
        Me.button1.TabIndex = 3
        Me.button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.button1.UseCompatibleTextRendering = True
        Me.button1.UseVisualStyleBackColor = True
        '
        'btnFiltrar
        '
        Me.btnFiltrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrar.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrar.Image = My.Resources.Resources.lookup
        Me.btnFiltrar.Location = New System.Drawing.Point(158, 4)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrar.TabIndex = 2
        Me.btnFiltrar.UseVisualStyleBackColor = True
        '
        'LabelUnidadeGestora
        '
        Me.LabelUnidadeGestora.AutoSize = True
        Me.LabelUnidadeGestora.Location = New System.Drawing.Point(14, 10)
        Me.LabelUnidadeGestora.Name = "LabelUnidadeGestora"
        Me.LabelUnidadeGestora.Size = New System.Drawing.Size(90, 13)
        Me.LabelUnidadeGestora.TabIndex = 8
        Me.LabelUnidadeGestora.Text = "Unidade Gestora:"
        '
        'chkTransacao
        '
        Me.chkTransacao.AutoSize = True
        Me.chkTransacao.Checked = True
        Me.chkTransacao.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTransacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTransacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkTransacao.Location = New System.Drawing.Point(793, 43)
        Me.chkTransacao.Name = "chkTransacao"
        Me.chkTransacao.Size = New System.Drawing.Size(182, 24)
        Me.chkTransacao.TabIndex = 2
        Me.chkTransacao.Text = "Simular Transferência"
        Me.chkTransacao.UseVisualStyleBackColor = True
        Me.chkTransacao.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(216, 17)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Parâmetros de Transmissão:"
        '
        'cmdIniciarTransferencia
        '
        Me.cmdIniciarTransferencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIniciarTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIniciarTransferencia.ForeColor = System.Drawing.Color.Black
        Me.cmdIniciarTransferencia.Location = New System.Drawing.Point(12, 202)
        Me.cmdIniciarTransferencia.Name = "cmdIniciarTransferencia"
        Me.cmdIniciarTransferencia.Size = New System.Drawing.Size(485, 35)
        Me.cmdIniciarTransferencia.TabIndex = 5
        Me.cmdIniciarTransferencia.Text = "&Iniciar Transferência"
        Me.cmdIniciarTransferencia.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.ButtonMarcarDesmarcar)
        Me.Panel5.Controls.Add(Me.ListView2)
        Me.Panel5.Location = New System.Drawing.Point(12, 259)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(485, 403)
        Me.Panel5.TabIndex = 9
        '
        'ButtonMarcarDesmarcar
        '
        Me.ButtonMarcarDesmarcar.Location = New System.Drawing.Point(3, 9)
        Me.ButtonMarcarDesmarcar.Name = "ButtonMarcarDesmarcar"
        Me.ButtonMarcarDesmarcar.Size = New System.Drawing.Size(120, 23)
        Me.ButtonMarcarDesmarcar.TabIndex = 16
        Me.ButtonMarcarDesmarcar.Text = "&Marcar Todos"
        Me.ButtonMarcarDesmarcar.UseVisualStyleBackColor = True
        '
        'ListView2
        '
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        ListViewGroup1.Header = "ListViewGroup"
        ListViewGroup1.Name = "ListViewGroup1"
        Me.ListView2.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1})
        Me.ListView2.LargeImageList = Me.imgStatus
        Me.ListView2.Location = New System.Drawing.Point(3, 38)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(475, 355)
        Me.ListView2.SmallImageList = Me.imgStatus
        Me.ListView2.TabIndex = 1
        Me.ListView2.TabStop = False
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lstResultado)
        Me.Panel2.Location = New System.Drawing.Point(507, 260)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(485, 402)
        Me.Panel2.TabIndex = 2
        '
        'lstResultado
        '
        Me.lstResultado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.idStatus, Me.dsOperacao, Me.dsResultado, Me.nmWebServices, Me.nrBloco})
        Me.lstResultado.FullRowSelect = True
        Me.lstResultado.GridLines = True
        Me.lstResultado.LargeImageList = Me.imgStatus
        Me.lstResultado.Location = New System.Drawing.Point(6, 37)
        Me.lstResultado.Name = "lstResultado"
        Me.lstResultado.Size = New System.Drawing.Size(475, 355)
        Me.lstResultado.SmallImageList = Me.imgStatus
        Me.lstResultado.TabIndex = 0
        Me.lstResultado.TabStop = False
        Me.lstResultado.UseCompatibleStateImageBehavior = False
        Me.lstResultado.View = System.Windows.Forms.View.Details
        '
        'idStatus
        '
        Me.idStatus.Text = "Status"
        Me.idStatus.Width = 45
        '
        'dsOperacao
        '
        Me.dsOperacao.Text = "Operação"
        Me.dsOperacao.Width = 215
        '
        'dsResultado
        '
        Me.dsResultado.Text = "Resultado"
        Me.dsResultado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.dsResultado.Width = 0
        '
        'nmWebServices
        '
        Me.nmWebServices.Text = "WebServices"
        Me.nmWebServices.Width = 150
        '
        'nrBloco
        '
        Me.nrBloco.Text = "Bloco"
        Me.nrBloco.Width = 40
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 668)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(977, 23)
        Me.ProgressBar1.TabIndex = 10
        Me.ProgressBar1.Value = 1
        '
        'ButtonEnviarArquiTexto
        '
        Me.ButtonEnviarArquiTexto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonEnviarArquiTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonEnviarArquiTexto.ForeColor = System.Drawing.Color.Black
        Me.ButtonEnviarArquiTexto.Location = New System.Drawing.Point(507, 202)
        Me.ButtonEnviarArquiTexto.Name = "ButtonEnviarArquiTexto"
        Me.ButtonEnviarArquiTexto.Size = New System.Drawing.Size(485, 35)
        Me.ButtonEnviarArquiTexto.TabIndex = 6
        Me.ButtonEnviarArquiTexto.Text = "&Enviar Arquivos Texto"
        Me.ButtonEnviarArquiTexto.UseVisualStyleBackColor = True
        '
        'LabelDiretorioTrans
        '
        Me.LabelDiretorioTrans.AutoSize = True
        Me.LabelDiretorioTrans.Location = New System.Drawing.Point(8, 16)
        Me.LabelDiretorioTrans.Name = "LabelDiretorioTrans"
        Me.LabelDiretorioTrans.Size = New System.Drawing.Size(117, 13)
        Me.LabelDiretorioTrans.TabIndex = 7
        Me.LabelDiretorioTrans.Text = "Diretório Transferência:"
        '
        'LabelArquiTexto
        '
        Me.LabelArquiTexto.AutoSize = True
        Me.LabelArquiTexto.Location = New System.Drawing.Point(8, 43)
        Me.LabelArquiTexto.Name = "LabelArquiTexto"
        Me.LabelArquiTexto.Size = New System.Drawing.Size(123, 13)
        Me.LabelArquiTexto.TabIndex = 12
        Me.LabelArquiTexto.Text = "Diretório Arquivos Texto:"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.LabelDiretorioTrans)
        Me.Panel1.Controls.Add(Me.LabelArquiTexto)
        Me.Panel1.Location = New System.Drawing.Point(12, 119)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(980, 73)
        Me.Panel1.TabIndex = 14
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(168, 40)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(797, 21)
        Me.TextBox2.TabIndex = 15
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(168, 13)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(797, 21)
        Me.TextBox1.TabIndex = 14
        '
        'LabelListaArquivos
        '
        Me.LabelListaArquivos.AutoSize = True
        Me.LabelListaArquivos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelListaArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelListaArquivos.Location = New System.Drawing.Point(9, 239)
        Me.LabelListaArquivos.Name = "LabelListaArquivos"
        Me.LabelListaArquivos.Size = New System.Drawing.Size(139, 17)
        Me.LabelListaArquivos.TabIndex = 15
        Me.LabelListaArquivos.Text = "Lista de Arquivos:"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'frmTransmitir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1004, 699)
        Me.Controls.Add(Me.LabelListaArquivos)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButtonEnviarArquiTexto)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.cmdIniciarTransferencia)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmTransmitir"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prestação de Contas TCE-SC"
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imgStatus As System.Windows.Forms.ImageList
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblCodigo As System.Windows.Forms.Label
    Friend WithEvents lblDescricao As System.Windows.Forms.Label
    Friend WithEvents LabelCompetencia As System.Windows.Forms.Label
    Friend WithEvents LabelDescricao As System.Windows.Forms.Label
    Friend WithEvents LabelCodigo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblCompetencia As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdIniciarTransferencia As System.Windows.Forms.Button
End Class
