Partial Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstExcessoArrecad))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frameFonteRecurso = New SUControls.SUFrame()
        Me.mskFonteRecursoGrupo = New SUControls.SUMask()
        Me.btnGrupoFonteRecurso = New SUControls.SUFocusButton()
        Me.btnGrupoCodigoAplicacao = New SUControls.SUFocusButton()
        Me.mskCodigoAplicacaoGrupo = New SUControls.SUMask()
        Me.lblDsFonteRecurso = New SUControls.SULabel()
        Me.lblDsCodigoAplicacao = New SUControls.SULabel()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.txtAutomatico = New SUControls.SUTextBox()
        Me.txtvlExcesso = New SUControls.SUMask()
        Me.lblAutomatico = New SUControls.SULabel()
        Me.lblValor = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.Label2 = New SUControls.SULabel()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FrameArrecAcumulada = New SUControls.SUFrame()
        Me.optArrecadacaoAcumulada_002 = New SUControls.SUOptionButton()
        Me.optArrecadacaoAcumulada_001 = New SUControls.SUOptionButton()
        Me.optArrecadacaoAcumulada_000 = New SUControls.SUOptionButton()
        Me.Label1 = New SUControls.SULabel()
        Me.frameFonteRecurso.SuspendLayout()
        CType(Me.mskFonteRecursoGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoAplicacaoGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.txtvlExcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameArrecAcumulada.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameFonteRecurso
        '
        Me.frameFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.frameFonteRecurso.Controls.Add(Me.mskFonteRecursoGrupo)
        Me.frameFonteRecurso.Controls.Add(Me.btnGrupoFonteRecurso)
        Me.frameFonteRecurso.Controls.Add(Me.btnGrupoCodigoAplicacao)
        Me.frameFonteRecurso.Controls.Add(Me.mskCodigoAplicacaoGrupo)
        Me.frameFonteRecurso.Controls.Add(Me.lblDsFonteRecurso)
        Me.frameFonteRecurso.Controls.Add(Me.lblDsCodigoAplicacao)
        Me.frameFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameFonteRecurso.Location = New System.Drawing.Point(8, 287)
        Me.frameFonteRecurso.Name = "frameFonteRecurso"
        Me.frameFonteRecurso.Size = New System.Drawing.Size(517, 73)
        Me.frameFonteRecurso.TabIndex = 7
        Me.frameFonteRecurso.TabStop = False
        Me.frameFonteRecurso.Text = "Fonte de Recurso"
        '
        'mskFonteRecursoGrupo
        '
        Me.mskFonteRecursoGrupo.Caption = "Fonte de Recurso / Grupo:"
        Me.mskFonteRecursoGrupo.ConsiderNullAsZero = False
        Me.mskFonteRecursoGrupo.DataType = SUControls.SUMaskDataType.Fonelist
        Me.mskFonteRecursoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFonteRecursoGrupo.HelpButton = True
        Me.mskFonteRecursoGrupo.KeyPreview = True
        Me.mskFonteRecursoGrupo.Location = New System.Drawing.Point(32, 16)
        Me.mskFonteRecursoGrupo.Mask = "0000"
        Me.mskFonteRecursoGrupo.Name = "mskFonteRecursoGrupo"
        Me.mskFonteRecursoGrupo.Scrollbars = SUControls.SUMaskScrollbars.both
        Me.mskFonteRecursoGrupo.Size = New System.Drawing.Size(213, 20)
        Me.mskFonteRecursoGrupo.TabIndex = 7
        Me.mskFonteRecursoGrupo.Text = "9999"
        '
        'btnGrupoFonteRecurso
        '
        Me.btnGrupoFonteRecurso.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnGrupoFonteRecurso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGrupoFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrupoFonteRecurso.Image = CType(resources.GetObject("btnGrupoFonteRecurso.Image"), System.Drawing.Image)
        Me.btnGrupoFonteRecurso.Location = New System.Drawing.Point(248, 16)
        Me.btnGrupoFonteRecurso.Name = "btnGrupoFonteRecurso"
        Me.btnGrupoFonteRecurso.Picture = CType(resources.GetObject("btnGrupoFonteRecurso.Picture"), System.Drawing.Image)
        Me.btnGrupoFonteRecurso.Size = New System.Drawing.Size(19, 19)
        Me.btnGrupoFonteRecurso.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnGrupoFonteRecurso.TabIndex = 19
        Me.btnGrupoFonteRecurso.TabStop = False
        Me.btnGrupoFonteRecurso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnGrupoFonteRecurso, "Pesquisar Grupos")
        Me.btnGrupoFonteRecurso.UseVisualStyleBackColor = False
        '
        'btnGrupoCodigoAplicacao
        '
        Me.btnGrupoCodigoAplicacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnGrupoCodigoAplicacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGrupoCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrupoCodigoAplicacao.Image = CType(resources.GetObject("btnGrupoCodigoAplicacao.Image"), System.Drawing.Image)
        Me.btnGrupoCodigoAplicacao.Location = New System.Drawing.Point(248, 40)
        Me.btnGrupoCodigoAplicacao.Name = "btnGrupoCodigoAplicacao"
        Me.btnGrupoCodigoAplicacao.Picture = CType(resources.GetObject("btnGrupoCodigoAplicacao.Picture"), System.Drawing.Image)
        Me.btnGrupoCodigoAplicacao.Size = New System.Drawing.Size(19, 19)
        Me.btnGrupoCodigoAplicacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnGrupoCodigoAplicacao.TabIndex = 20
        Me.btnGrupoCodigoAplicacao.TabStop = False
        Me.btnGrupoCodigoAplicacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnGrupoCodigoAplicacao, "Pesquisar Grupos")
        Me.btnGrupoCodigoAplicacao.UseVisualStyleBackColor = False
        '
        'mskCodigoAplicacaoGrupo
        '
        Me.mskCodigoAplicacaoGrupo.Caption = "Cód. Aplicação / Grupo:"
        Me.mskCodigoAplicacaoGrupo.ConsiderNullAsZero = False
        Me.mskCodigoAplicacaoGrupo.DataType = SUControls.SUMaskDataType.Fonelist
        Me.mskCodigoAplicacaoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAplicacaoGrupo.HelpButton = True
        Me.mskCodigoAplicacaoGrupo.KeyPreview = True
        Me.mskCodigoAplicacaoGrupo.Location = New System.Drawing.Point(44, 40)
        Me.mskCodigoAplicacaoGrupo.Mask = "0000000"
        Me.mskCodigoAplicacaoGrupo.Name = "mskCodigoAplicacaoGrupo"
        Me.mskCodigoAplicacaoGrupo.Scrollbars = SUControls.SUMaskScrollbars.both
        Me.mskCodigoAplicacaoGrupo.Size = New System.Drawing.Size(201, 20)
        Me.mskCodigoAplicacaoGrupo.TabIndex = 8
        Me.mskCodigoAplicacaoGrupo.Text = "9999999"
        '
        'lblDsFonteRecurso
        '
        Me.lblDsFonteRecurso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsFonteRecurso.Location = New System.Drawing.Point(272, 20)
        Me.lblDsFonteRecurso.Name = "lblDsFonteRecurso"
        Me.lblDsFonteRecurso.Size = New System.Drawing.Size(241, 13)
        Me.lblDsFonteRecurso.TabIndex = 22
        '
        'lblDsCodigoAplicacao
        '
        Me.lblDsCodigoAplicacao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCodigoAplicacao.Location = New System.Drawing.Point(272, 40)
        Me.lblDsCodigoAplicacao.Name = "lblDsCodigoAplicacao"
        Me.lblDsCodigoAplicacao.Size = New System.Drawing.Size(241, 13)
        Me.lblDsCodigoAplicacao.TabIndex = 21
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(517, 53)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Fonelist
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.both
        Me.mskcdUG.Size = New System.Drawing.Size(392, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.txtAutomatico)
        Me.Frame3D2.Controls.Add(Me.txtvlExcesso)
        Me.Frame3D2.Controls.Add(Me.lblAutomatico)
        Me.Frame3D2.Controls.Add(Me.lblValor)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 207)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(517, 73)
        Me.Frame3D2.TabIndex = 5
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Excesso de Arrecadação já Utilizado"
        '
        'txtAutomatico
        '
        Me.txtAutomatico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutomatico.Location = New System.Drawing.Point(106, 16)
        Me.txtAutomatico.Name = "txtAutomatico"
        Me.txtAutomatico.Size = New System.Drawing.Size(17, 20)
        Me.txtAutomatico.TabIndex = 5
        Me.txtAutomatico.Text = "S"
        '
        'txtvlExcesso
        '
        Me.txtvlExcesso.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.txtvlExcesso.ConsiderNullAsZero = False
        Me.txtvlExcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlExcesso.KeyPreview = True
        Me.txtvlExcesso.Location = New System.Drawing.Point(42, 46)
        Me.txtvlExcesso.MaxLength = 20
        Me.txtvlExcesso.Name = "txtvlExcesso"
        Me.txtvlExcesso.Required = True
        Me.txtvlExcesso.Size = New System.Drawing.Size(129, 20)
        Me.txtvlExcesso.TabIndex = 6
        Me.txtvlExcesso.Tag = "N 13,2"
        '
        'lblAutomatico
        '
        Me.lblAutomatico.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutomatico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutomatico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutomatico.Location = New System.Drawing.Point(8, 19)
        Me.lblAutomatico.Name = "lblAutomatico"
        Me.lblAutomatico.Size = New System.Drawing.Size(92, 17)
        Me.lblAutomatico.TabIndex = 24
        Me.lblAutomatico.Text = "Automático S/N ? "
        '
        'lblValor
        '
        Me.lblValor.BackColor = System.Drawing.SystemColors.Control
        Me.lblValor.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValor.Location = New System.Drawing.Point(8, 48)
        Me.lblValor.Name = "lblValor"
        Me.lblValor.Size = New System.Drawing.Size(36, 13)
        Me.lblValor.TabIndex = 16
        Me.lblValor.Text = "Valor:"
        Me.lblValor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskdtMesInicial)
        Me.Frame3D1.Controls.Add(Me.SpndtMes)
        Me.Frame3D1.Controls.Add(Me.Label2)
        Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 103)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(517, 41)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Fonelist
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(40, 15)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Required = True
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.both
        Me.mskdtMesInicial.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMesInicial.TabIndex = 1
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(60, 16)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 11
        Me.SpndtMes.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Mês:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(80, 16)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(145, 13)
        Me.lblDsMesExtenso.TabIndex = 13
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "T"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Tabela"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(528, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'FrameArrecAcumulada
        '
        Me.FrameArrecAcumulada.BackColor = System.Drawing.SystemColors.Control
        Me.FrameArrecAcumulada.Controls.Add(Me.optArrecadacaoAcumulada_002)
        Me.FrameArrecAcumulada.Controls.Add(Me.optArrecadacaoAcumulada_001)
        Me.FrameArrecAcumulada.Controls.Add(Me.optArrecadacaoAcumulada_000)
        Me.FrameArrecAcumulada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameArrecAcumulada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameArrecAcumulada.Location = New System.Drawing.Point(8, 152)
        Me.FrameArrecAcumulada.Name = "FrameArrecAcumulada"
        Me.FrameArrecAcumulada.Size = New System.Drawing.Size(517, 49)
        Me.FrameArrecAcumulada.TabIndex = 2
        Me.FrameArrecAcumulada.TabStop = False
        Me.FrameArrecAcumulada.Text = "Arrecadação Acumulada"
        '
        'optArrecadacaoAcumulada_002
        '
        Me.optArrecadacaoAcumulada_002.BackColor = System.Drawing.SystemColors.Control
        Me.optArrecadacaoAcumulada_002.Checked = True
        Me.optArrecadacaoAcumulada_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optArrecadacaoAcumulada_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optArrecadacaoAcumulada_002.Location = New System.Drawing.Point(288, 16)
        Me.optArrecadacaoAcumulada_002.Name = "optArrecadacaoAcumulada_002"
        Me.optArrecadacaoAcumulada_002.Size = New System.Drawing.Size(123, 25)
        Me.optArrecadacaoAcumulada_002.TabIndex = 4
        Me.optArrecadacaoAcumulada_002.TabStop = True
        Me.optArrecadacaoAcumulada_002.Text = "Exercício Atual"
        Me.optArrecadacaoAcumulada_002.UseVisualStyleBackColor = False
        '
        'optArrecadacaoAcumulada_001
        '
        Me.optArrecadacaoAcumulada_001.BackColor = System.Drawing.SystemColors.Control
        Me.optArrecadacaoAcumulada_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optArrecadacaoAcumulada_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optArrecadacaoAcumulada_001.Location = New System.Drawing.Point(136, 16)
        Me.optArrecadacaoAcumulada_001.Name = "optArrecadacaoAcumulada_001"
        Me.optArrecadacaoAcumulada_001.Size = New System.Drawing.Size(139, 25)
        Me.optArrecadacaoAcumulada_001.TabIndex = 3
        Me.optArrecadacaoAcumulada_001.TabStop = True
        Me.optArrecadacaoAcumulada_001.Text = "3 Exercícios Anteriores"
        Me.optArrecadacaoAcumulada_001.UseVisualStyleBackColor = False
        '
        'optArrecadacaoAcumulada_000
        '
        Me.optArrecadacaoAcumulada_000.BackColor = System.Drawing.SystemColors.Control
        Me.optArrecadacaoAcumulada_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optArrecadacaoAcumulada_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optArrecadacaoAcumulada_000.Location = New System.Drawing.Point(8, 16)
        Me.optArrecadacaoAcumulada_000.Name = "optArrecadacaoAcumulada_000"
        Me.optArrecadacaoAcumulada_000.Size = New System.Drawing.Size(131, 25)
        Me.optArrecadacaoAcumulada_000.TabIndex = 2
        Me.optArrecadacaoAcumulada_000.TabStop = True
        Me.optArrecadacaoAcumulada_000.Text = "Exercício Anterior"
        Me.optArrecadacaoAcumulada_000.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Mês Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstExcessoArrecad
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(528, 365)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameFonteRecurso)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.FrameArrecAcumulada)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(384, 119)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstExcessoArrecad"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo do Excesso de Arrecadação"
        Me.frameFonteRecurso.ResumeLayout(False)
        CType(Me.mskFonteRecursoGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoAplicacaoGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D2.PerformLayout()
        CType(Me.txtvlExcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameArrecAcumulada.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
