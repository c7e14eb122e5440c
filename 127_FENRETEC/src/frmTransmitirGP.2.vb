Imports Torravo.AdmDados.Common

Imports JALTENOR.AR.Dominio
Imports JALTENOR.AR.Transmissao

Imports JALTENOR.AR.Repositorio
Imports JALTENOR.AR.Aplicacao

Imports SULibrary.SUProgramacao

Partial Public Class frmTransmitirGP

    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("ListViewGroup", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransmitirGP))
        Me.LabelListaArquivos = New System.Windows.Forms.Label()
        Me.ButtonMarcarDesmarcar = New System.Windows.Forms.Button()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.imgStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.lstResultado = New System.Windows.Forms.ListView()
        Me.idStatus = New System.Windows.Forms.ColumnHeader()
        Me.dsOperacao = New System.Windows.Forms.ColumnHeader()
        Me.dsResultado = New System.Windows.Forms.ColumnHeader()
        Me.nmWebServices = New System.Windows.Forms.ColumnHeader()
        Me.nrBloco = New System.Windows.Forms.ColumnHeader()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdIniciarTransferencia = New System.Windows.Forms.Button()
        Me.lblCompetencia = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelCompetencia = New System.Windows.Forms.Label()
        Me.LabelDescricao = New System.Windows.Forms.Label()
        Me.LabelCodigo = New System.Windows.Forms.Label()
        Me.lblDescricao = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.mskdtAteRetroativo = New System.Windows.Forms.MaskedTextBox()
        Me.mskdtDeRetroativo = New System.Windows.Forms.MaskedTextBox()
        Me.chkAdicionarPeriodoRetroativo = New System.Windows.Forms.CheckBox()
        Me.cboUG = New System.Windows.Forms.ComboBox()
        Me.ckCargaInicialCargos = New System.Windows.Forms.CheckBox()
        Me.ckCargaInicialConcurso = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MaskedTextBoxAno = New System.Windows.Forms.MaskedTextBox()
        Me.ckCargaInicial = New System.Windows.Forms.CheckBox()
        Me.LabelParamCompetencia = New System.Windows.Forms.Label()
        Me.cboCompetencia = New System.Windows.Forms.ComboBox()
        Me.LabelUnidadeGestora = New System.Windows.Forms.Label()
        Me.chkTransacao = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkBimestre1 = New System.Windows.Forms.CheckBox()
        Me.chkBimestre2 = New System.Windows.Forms.CheckBox()
        Me.chkBimestre3 = New System.Windows.Forms.CheckBox()
        Me.chkBimestre4 = New System.Windows.Forms.CheckBox()
        Me.chkBimestre5 = New System.Windows.Forms.CheckBox()
        Me.chkBimestre6 = New System.Windows.Forms.CheckBox()
        Me.lblBimestreGerar = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelListaArquivos
        '
        Me.LabelListaArquivos.AutoSize = True
        Me.LabelListaArquivos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelListaArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelListaArquivos.Location = New System.Drawing.Point(13, 232)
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
        'imgStatus
        '
        Me.imgStatus.ImageStream = CType(resources.GetObject("imgStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStatus.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imgStatus.Images.SetKeyName(0, "Status_OK.bmp")
        Me.imgStatus.Images.SetKeyName(1, "Status_ERRO.bmp")
        Me.imgStatus.Images.SetKeyName(2, "Status_New.bmp")
        Me.imgStatus.Images.SetKeyName(3, "Status_Warning.bmp")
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
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 661)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(977, 23)
        Me.ProgressBar1.TabIndex = 24
        Me.ProgressBar1.Value = 1
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.ButtonMarcarDesmarcar)
        Me.Panel5.Controls.Add(Me.ListView2)
        Me.Panel5.Location = New System.Drawing.Point(16, 252)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(485, 403)
        Me.Panel5.TabIndex = 23
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'cmdIniciarTransferencia
        '
        Me.cmdIniciarTransferencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIniciarTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIniciarTransferencia.ForeColor = System.Drawing.Color.Black
        Me.cmdIniciarTransferencia.Location = New System.Drawing.Point(17, 195)
        Me.cmdIniciarTransferencia.Name = "cmdIniciarTransferencia"
        Me.cmdIniciarTransferencia.Size = New System.Drawing.Size(485, 35)
        Me.cmdIniciarTransferencia.TabIndex = 18
        Me.cmdIniciarTransferencia.Text = "&Iniciar Transferência"
        Me.cmdIniciarTransferencia.UseVisualStyleBackColor = True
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
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(216, 17)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Parâmetros de Transmissão:"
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
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.mskdtAteRetroativo)
        Me.Panel4.Controls.Add(Me.mskdtDeRetroativo)
        Me.Panel4.Controls.Add(Me.chkAdicionarPeriodoRetroativo)
        Me.Panel4.Controls.Add(Me.cboUG)
        Me.Panel4.Controls.Add(Me.ckCargaInicialCargos)
        Me.Panel4.Controls.Add(Me.ckCargaInicialConcurso)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.MaskedTextBoxAno)
        Me.Panel4.Controls.Add(Me.ckCargaInicial)
        Me.Panel4.Controls.Add(Me.LabelParamCompetencia)
        Me.Panel4.Controls.Add(Me.cboCompetencia)
        Me.Panel4.Controls.Add(Me.LabelUnidadeGestora)
        Me.Panel4.Controls.Add(Me.chkTransacao)
        Me.Panel4.Location = New System.Drawing.Point(13, 32)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(980, 111)
        Me.Panel4.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(346, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "até:"
        '
        'mskdtAteRetroativo
        '
        Me.mskdtAteRetroativo.Location = New System.Drawing.Point(377, 68)
        Me.mskdtAteRetroativo.Mask = "00/0000"
        Me.mskdtAteRetroativo.Name = "mskdtAteRetroativo"
        Me.mskdtAteRetroativo.Size = New System.Drawing.Size(58, 20)
        Me.mskdtAteRetroativo.TabIndex = 30
        Me.mskdtAteRetroativo.ValidatingType = GetType(System.DateTime)
        '
        'mskdtDeRetroativo
        '
        Me.mskdtDeRetroativo.Location = New System.Drawing.Point(281, 68)
        Me.mskdtDeRetroativo.Mask = "00/0000"
        Me.mskdtDeRetroativo.Name = "mskdtDeRetroativo"
        Me.mskdtDeRetroativo.Size = New System.Drawing.Size(59, 20)
        Me.mskdtDeRetroativo.TabIndex = 29
        Me.mskdtDeRetroativo.ValidatingType = GetType(System.DateTime)
        '
        'chkAdicionarPeriodoRetroativo
        '
        Me.chkAdicionarPeriodoRetroativo.AutoSize = True
        Me.chkAdicionarPeriodoRetroativo.Location = New System.Drawing.Point(100, 71)
        Me.chkAdicionarPeriodoRetroativo.Name = "chkAdicionarPeriodoRetroativo"
        Me.chkAdicionarPeriodoRetroativo.Size = New System.Drawing.Size(175, 17)
        Me.chkAdicionarPeriodoRetroativo.TabIndex = 28
        Me.chkAdicionarPeriodoRetroativo.Text = "Adicionar período retroativo de:"
        Me.chkAdicionarPeriodoRetroativo.UseVisualStyleBackColor = True
        '
        'cboUG
        '
        Me.cboUG.FormattingEnabled = True
        Me.cboUG.Location = New System.Drawing.Point(100, 13)
        Me.cboUG.Name = "cboUG"
        Me.cboUG.Size = New System.Drawing.Size(97, 21)
        Me.cboUG.TabIndex = 0
        '
        'ckCargaInicialCargos
        '
        Me.ckCargaInicialCargos.AutoSize = True
        Me.ckCargaInicialCargos.Checked = True
        Me.ckCargaInicialCargos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckCargaInicialCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCargaInicialCargos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ckCargaInicialCargos.Location = New System.Drawing.Point(714, 43)
        Me.ckCargaInicialCargos.Name = "ckCargaInicialCargos"
        Me.ckCargaInicialCargos.Size = New System.Drawing.Size(180, 24)
        Me.ckCargaInicialCargos.TabIndex = 18
        Me.ckCargaInicialCargos.Text = "Carga Inicial (Cargos)"
        Me.ckCargaInicialCargos.UseVisualStyleBackColor = True
        Me.ckCargaInicialCargos.Visible = False
        '
        'ckCargaInicialConcurso
        '
        Me.ckCargaInicialConcurso.AutoSize = True
        Me.ckCargaInicialConcurso.Checked = True
        Me.ckCargaInicialConcurso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckCargaInicialConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCargaInicialConcurso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ckCargaInicialConcurso.Location = New System.Drawing.Point(499, 43)
        Me.ckCargaInicialConcurso.Name = "ckCargaInicialConcurso"
        Me.ckCargaInicialConcurso.Size = New System.Drawing.Size(197, 24)
        Me.ckCargaInicialConcurso.TabIndex = 17
        Me.ckCargaInicialConcurso.Text = "Carga Inicial (Concurso)"
        Me.ckCargaInicialConcurso.UseVisualStyleBackColor = True
        Me.ckCargaInicialConcurso.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(69, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Ano:"
        '
        'MaskedTextBoxAno
        '
        Me.MaskedTextBoxAno.Location = New System.Drawing.Point(100, 43)
        Me.MaskedTextBoxAno.Mask = "0000"
        Me.MaskedTextBoxAno.Name = "MaskedTextBoxAno"
        Me.MaskedTextBoxAno.Size = New System.Drawing.Size(97, 20)
        Me.MaskedTextBoxAno.TabIndex = 2
        '
        'ckCargaInicial
        '
        Me.ckCargaInicial.AutoSize = True
        Me.ckCargaInicial.Checked = True
        Me.ckCargaInicial.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCargaInicial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ckCargaInicial.Location = New System.Drawing.Point(499, 13)
        Me.ckCargaInicial.Name = "ckCargaInicial"
        Me.ckCargaInicial.Size = New System.Drawing.Size(187, 24)
        Me.ckCargaInicial.TabIndex = 14
        Me.ckCargaInicial.Text = "Carga Inicial (Servidor)"
        Me.ckCargaInicial.UseVisualStyleBackColor = True
        Me.ckCargaInicial.Visible = False
        '
        'LabelParamCompetencia
        '
        Me.LabelParamCompetencia.AutoSize = True
        Me.LabelParamCompetencia.Location = New System.Drawing.Point(229, 46)
        Me.LabelParamCompetencia.Name = "LabelParamCompetencia"
        Me.LabelParamCompetencia.Size = New System.Drawing.Size(77, 13)
        Me.LabelParamCompetencia.TabIndex = 13
        Me.LabelParamCompetencia.Text = "Bimestre Atual:"
        '
        'cboCompetencia
        '
        Me.cboCompetencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCompetencia.FormattingEnabled = True
        Me.cboCompetencia.Items.AddRange(New Object() {"1º - Bimestre", "2º - Bimestre", "3º - Bimestre", "4º - Bimestre", "5º - Bimestre", "6º - Bimestre"})
        Me.cboCompetencia.Location = New System.Drawing.Point(318, 38)
        Me.cboCompetencia.Name = "cboCompetencia"
        Me.cboCompetencia.Size = New System.Drawing.Size(148, 24)
        Me.cboCompetencia.TabIndex = 4
        '
        'LabelUnidadeGestora
        '
        Me.LabelUnidadeGestora.AutoSize = True
        Me.LabelUnidadeGestora.Location = New System.Drawing.Point(4, 16)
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
        Me.chkTransacao.Location = New System.Drawing.Point(714, 14)
        Me.chkTransacao.Name = "chkTransacao"
        Me.chkTransacao.Size = New System.Drawing.Size(182, 24)
        Me.chkTransacao.TabIndex = 2
        Me.chkTransacao.Text = "Simular Transferência"
        Me.chkTransacao.UseVisualStyleBackColor = True
        Me.chkTransacao.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(508, 233)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(132, 17)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Lista de Tarefas:"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lstResultado)
        Me.Panel2.Location = New System.Drawing.Point(511, 253)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(485, 402)
        Me.Panel2.TabIndex = 16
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
        Me.Panel3.Location = New System.Drawing.Point(1003, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(10, 24)
        Me.Panel3.TabIndex = 17
        Me.Panel3.Visible = False
        '
        'chkBimestre1
        '
        Me.chkBimestre1.AutoSize = True
        Me.chkBimestre1.Location = New System.Drawing.Point(36, 170)
        Me.chkBimestre1.Name = "chkBimestre1"
        Me.chkBimestre1.Size = New System.Drawing.Size(79, 17)
        Me.chkBimestre1.TabIndex = 27
        Me.chkBimestre1.Text = "1º Bimestre"
        Me.chkBimestre1.UseVisualStyleBackColor = True
        '
        'chkBimestre2
        '
        Me.chkBimestre2.AutoSize = True
        Me.chkBimestre2.Location = New System.Drawing.Point(160, 170)
        Me.chkBimestre2.Name = "chkBimestre2"
        Me.chkBimestre2.Size = New System.Drawing.Size(79, 17)
        Me.chkBimestre2.TabIndex = 28
        Me.chkBimestre2.Text = "2º Bimestre"
        Me.chkBimestre2.UseVisualStyleBackColor = True
        '
        'chkBimestre3
        '
        Me.chkBimestre3.AutoSize = True
        Me.chkBimestre3.Location = New System.Drawing.Point(301, 170)
        Me.chkBimestre3.Name = "chkBimestre3"
        Me.chkBimestre3.Size = New System.Drawing.Size(79, 17)
        Me.chkBimestre3.TabIndex = 29
        Me.chkBimestre3.Text = "3º Bimestre"
        Me.chkBimestre3.UseVisualStyleBackColor = True
        '
        'chkBimestre4
        '
        Me.chkBimestre4.AutoSize = True
        Me.chkBimestre4.Location = New System.Drawing.Point(446, 170)
        Me.chkBimestre4.Name = "chkBimestre4"
        Me.chkBimestre4.Size = New System.Drawing.Size(79, 17)
        Me.chkBimestre4.TabIndex = 30
        Me.chkBimestre4.Text = "4º Bimestre"
        Me.chkBimestre4.UseVisualStyleBackColor = True
        '
        'chkBimestre5
        '
        Me.chkBimestre5.AutoSize = True
        Me.chkBimestre5.Location = New System.Drawing.Point(583, 170)
        Me.chkBimestre5.Name = "chkBimestre5"
        Me.chkBimestre5.Size = New System.Drawing.Size(79, 17)
        Me.chkBimestre5.TabIndex = 31
        Me.chkBimestre5.Text = "5º Bimestre"
        Me.chkBimestre5.UseVisualStyleBackColor = True
        '
        'chkBimestre6
        '
        Me.chkBimestre6.AutoSize = True
        Me.chkBimestre6.Location = New System.Drawing.Point(712, 170)
        Me.chkBimestre6.Name = "chkBimestre6"
        Me.chkBimestre6.Size = New System.Drawing.Size(79, 17)
        Me.chkBimestre6.TabIndex = 32
        Me.chkBimestre6.Text = "6º Bimestre"
        Me.chkBimestre6.UseVisualStyleBackColor = True
        '
        'lblBimestreGerar
        '
        Me.lblBimestreGerar.AutoSize = True
        Me.lblBimestreGerar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblBimestreGerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblBimestreGerar.Location = New System.Drawing.Point(9, 146)
        Me.lblBimestreGerar.Name = "lblBimestreGerar"
        Me.lblBimestreGerar.Size = New System.Drawing.Size(137, 17)
        Me.lblBimestreGerar.TabIndex = 33
        Me.lblBimestreGerar.Text = "Bimestre a Gerar:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(814, 164)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(182, 23)
        Me.Button2.TabIndex = 34
        Me.Button2.Text = "Mudar Competencia (TESTE)"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(562, 195)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(181, 23)
        Me.Button1.TabIndex = 35
        Me.Button1.Text = "Teste Contratacao"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(759, 195)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(181, 23)
        Me.Button3.TabIndex = 36
        Me.Button3.Text = "Arquivo Físico"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(759, 226)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(181, 23)
        Me.Button4.TabIndex = 37
        Me.Button4.Text = "Cancela Token"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(852, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Versão Teste :01"
        Me.Label2.Visible = False
        '
        'frmTransmitirGP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 700)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.lblBimestreGerar)
        Me.Controls.Add(Me.chkBimestre6)
        Me.Controls.Add(Me.chkBimestre5)
        Me.Controls.Add(Me.chkBimestre4)
        Me.Controls.Add(Me.chkBimestre3)
        Me.Controls.Add(Me.chkBimestre2)
        Me.Controls.Add(Me.chkBimestre1)
        Me.Controls.Add(Me.LabelListaArquivos)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.cmdIniciarTransferencia)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmTransmitirGP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prestação de Contas TCE-SC"
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
