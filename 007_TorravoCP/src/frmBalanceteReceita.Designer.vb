Partial Class frmBalanceteReceita
  Inherits SUControls.SUForm

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceteReceita))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.Frame3D3 = New SUControls.SUFrame
    Me.mskcdUG = New SUControls.SUMask
    Me.fraListar = New SUControls.SUFrame
    Me.chkNaturezaReceita = New SUControls.SUCheckBox
    Me.chkListarDeducoesSTN = New SUControls.SUCheckBox
    Me.chkListarRestituicao = New SUControls.SUCheckBox
    Me.chkIntra = New SUControls.SUCheckBox
    Me.chkListaCodigoAplicacao = New SUControls.SUCheckBox
    Me.mskcdFonteRecurso = New SUControls.SUMask
    Me.chkListaFonteRecurso = New SUControls.SUCheckBox
    Me.mskcdAplicacao = New SUControls.SUMask
    Me.chkFUNDEFSeparado = New SUControls.SUCheckBox
    Me.txtTipoOpcao = New SUControls.SUMask
    Me.mskdtTrabalho = New SUControls.SUMask
    Me.fraPeriodo = New SUControls.SUFrame
    Me.mskdtMes = New SUControls.SUMask
    Me.mskdtDia = New SUControls.SUMask
    Me.SpndtMes = New VBLibrary.VB6UpDown
    Me.spndtDia = New VBLibrary.VB6UpDown
    Me.lbldtMes = New SUControls.SULabel
    Me.lbldtDia = New SUControls.SULabel
    Me.lblDsMesExtenso = New SUControls.SULabel
    Me.sbbButtonBar = New SUControls.SUButtonBar
    Me.lblDescricao = New SUControls.SULabel
    Me.Frame3D3.SuspendLayout()
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraListar.SuspendLayout()
    CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskdtTrabalho, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraPeriodo.SuspendLayout()
    CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskdtDia, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spndtDia, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    Me.SuspendLayout()
    '
    'Frame3D3
    '
    Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D3.Location = New System.Drawing.Point(4, 43)
    Me.Frame3D3.Name = "Frame3D3"
    Me.Frame3D3.Size = New System.Drawing.Size(543, 53)
    Me.Frame3D3.TabIndex = 0
    Me.Frame3D3.Text = "Unidade Gestora"
    '
    'mskcdUG
    '
    Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.maLeftJustify
    Me.mskcdUG.Caption = "Código:"
    Me.mskcdUG.ConsiderNullAsZero = False
    Me.mskcdUG.DataType = SUControls.SUMaskDataType.musLong
    Me.mskcdUG.DescriptionLength = 30
    Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUG.HelpButton = True
    Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
    Me.mskcdUG.Mask = "0000"
    Me.mskcdUG.Name = "mskcdUG"
    Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.ssbNone
    Me.mskcdUG.Size = New System.Drawing.Size(435, 19)
    Me.mskcdUG.TabIndex = 0
    Me.mskcdUG.Text = ""
    '
    'fraListar
    '
    Me.fraListar.BackColor = System.Drawing.SystemColors.Control
    Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraListar.Location = New System.Drawing.Point(3, 176)
    Me.fraListar.Name = "fraListar"
    Me.fraListar.Size = New System.Drawing.Size(545, 137)
    Me.fraListar.TabIndex = 4
    Me.fraListar.Text = "Listar"
    '
    'chkNaturezaReceita
    '
    Me.chkNaturezaReceita.BackColor = System.Drawing.SystemColors.Control
    Me.chkNaturezaReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkNaturezaReceita.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkNaturezaReceita.Location = New System.Drawing.Point(8, 114)
    Me.chkNaturezaReceita.Name = "chkNaturezaReceita"
    Me.chkNaturezaReceita.Size = New System.Drawing.Size(255, 18)
    Me.chkNaturezaReceita.TabIndex = 12
    Me.chkNaturezaReceita.Text = "Dedução da Receita por &Natureza da Receita"
    Me.chkNaturezaReceita.Visible = False
    '
    'chkListarDeducoesSTN
    '
    Me.chkListarDeducoesSTN.BackColor = System.Drawing.SystemColors.Control
    Me.chkListarDeducoesSTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListarDeducoesSTN.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListarDeducoesSTN.Location = New System.Drawing.Point(8, 92)
    Me.chkListarDeducoesSTN.Name = "chkListarDeducoesSTN"
    Me.chkListarDeducoesSTN.Size = New System.Drawing.Size(215, 18)
    Me.chkListarDeducoesSTN.TabIndex = 10
    Me.chkListarDeducoesSTN.Text = "&Deduções da Receita - STN"
    '
    'chkListarRestituicao
    '
    Me.chkListarRestituicao.BackColor = System.Drawing.SystemColors.Control
    Me.chkListarRestituicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListarRestituicao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListarRestituicao.Location = New System.Drawing.Point(288, 92)
    Me.chkListarRestituicao.Name = "chkListarRestituicao"
    Me.chkListarRestituicao.Size = New System.Drawing.Size(161, 18)
    Me.chkListarRestituicao.TabIndex = 11
    Me.chkListarRestituicao.Text = "R&estituição em Separado "
    '
    'chkIntra
    '
    Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
    Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkIntra.Location = New System.Drawing.Point(288, 68)
    Me.chkIntra.Name = "chkIntra"
    Me.chkIntra.Size = New System.Drawing.Size(183, 18)
    Me.chkIntra.TabIndex = 9
    Me.chkIntra.Text = "Receitas Intra&orçamentárias"
    '
    'chkListaCodigoAplicacao
    '
    Me.chkListaCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
    Me.chkListaCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListaCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListaCodigoAplicacao.Location = New System.Drawing.Point(8, 44)
    Me.chkListaCodigoAplicacao.Name = "chkListaCodigoAplicacao"
    Me.chkListaCodigoAplicacao.Size = New System.Drawing.Size(161, 18)
    Me.chkListaCodigoAplicacao.TabIndex = 6
    Me.chkListaCodigoAplicacao.Text = "Por Código de A&plicação"
    '
    'mskcdFonteRecurso
    '
    Me.mskcdFonteRecurso.Alignment = SUControls.SUMaskAlignment.maLeftJustify
    Me.mskcdFonteRecurso.Caption = "Código:"
    Me.mskcdFonteRecurso.ConsiderNullAsZero = False
    Me.mskcdFonteRecurso.ConsiderNumberAsString = True
    Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.musLong
    Me.mskcdFonteRecurso.DescriptionLength = 22
    Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdFonteRecurso.HelpButton = True
    Me.mskcdFonteRecurso.Location = New System.Drawing.Point(172, 20)
    Me.mskcdFonteRecurso.Mask = "####"
    Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
    Me.mskcdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.ssbNone
    Me.mskcdFonteRecurso.Size = New System.Drawing.Size(367, 19)
    Me.mskcdFonteRecurso.TabIndex = 5
    Me.mskcdFonteRecurso.Text = ""
    '
    'chkListaFonteRecurso
    '
    Me.chkListaFonteRecurso.BackColor = System.Drawing.SystemColors.Control
    Me.chkListaFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListaFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListaFonteRecurso.Location = New System.Drawing.Point(8, 20)
    Me.chkListaFonteRecurso.Name = "chkListaFonteRecurso"
    Me.chkListaFonteRecurso.Size = New System.Drawing.Size(139, 18)
    Me.chkListaFonteRecurso.TabIndex = 4
    Me.chkListaFonteRecurso.Text = "Por Fonte de &Recursos"
    '
    'mskcdAplicacao
    '
    Me.mskcdAplicacao.Alignment = SUControls.SUMaskAlignment.maLeftJustify
    Me.mskcdAplicacao.Caption = "Código:"
    Me.mskcdAplicacao.ConsiderNullAsZero = False
    Me.mskcdAplicacao.DescriptionLength = 22
    Me.mskcdAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdAplicacao.HelpButton = True
    Me.mskcdAplicacao.Location = New System.Drawing.Point(171, 44)
    Me.mskcdAplicacao.Name = "mskcdAplicacao"
    Me.mskcdAplicacao.Scrollbars = SUControls.SUMaskScrollbars.ssbNone
    Me.mskcdAplicacao.Size = New System.Drawing.Size(368, 19)
    Me.mskcdAplicacao.TabIndex = 7
    Me.mskcdAplicacao.Text = ""
    '
    'chkFUNDEFSeparado
    '
    Me.chkFUNDEFSeparado.BackColor = System.Drawing.SystemColors.Control
    Me.chkFUNDEFSeparado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkFUNDEFSeparado.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkFUNDEFSeparado.Location = New System.Drawing.Point(8, 68)
    Me.chkFUNDEFSeparado.Name = "chkFUNDEFSeparado"
    Me.chkFUNDEFSeparado.Size = New System.Drawing.Size(211, 18)
    Me.chkFUNDEFSeparado.TabIndex = 8
    Me.chkFUNDEFSeparado.Text = "Receitas &FUNDEF Separadas"
    '
    'txtTipoOpcao
    '
    Me.txtTipoOpcao.BackColor = VBLibrary.VB6Support.FromOleColor6(12640511)
    Me.txtTipoOpcao.ConsiderNullAsZero = False
    Me.txtTipoOpcao.ConsiderNumberAsString = True
    Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtTipoOpcao.Location = New System.Drawing.Point(380, 108)
    Me.txtTipoOpcao.Name = "txtTipoOpcao"
    Me.txtTipoOpcao.Required = True
    Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 21)
    Me.txtTipoOpcao.TabIndex = 16
    Me.txtTipoOpcao.TabStop = False
    Me.txtTipoOpcao.Text = "Tipo de Opcao"
    Me.txtTipoOpcao.Visible = False
    '
    'mskdtTrabalho
    '
    Me.mskdtTrabalho.BackColor = VBLibrary.VB6Support.FromOleColor6(12640511)
    Me.mskdtTrabalho.ConsiderNullAsZero = False
    Me.mskdtTrabalho.ConsiderNumberAsString = True
    Me.mskdtTrabalho.DataType = SUControls.SUMaskDataType.musDateTime
    Me.mskdtTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtTrabalho.Location = New System.Drawing.Point(388, 136)
    Me.mskdtTrabalho.Mask = "DD/MM/YYYY"
    Me.mskdtTrabalho.MaxLength = 10
    Me.mskdtTrabalho.Name = "mskdtTrabalho"
    Me.mskdtTrabalho.Required = True
    Me.mskdtTrabalho.Scrollbars = SUControls.SUMaskScrollbars.ssbNone
    Me.mskdtTrabalho.Size = New System.Drawing.Size(85, 21)
    Me.mskdtTrabalho.TabIndex = 19
    Me.mskdtTrabalho.TabStop = False
    Me.mskdtTrabalho.Text = ""
    Me.mskdtTrabalho.Visible = False
    '
    'fraPeriodo
    '
    Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
    Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraPeriodo.Location = New System.Drawing.Point(4, 98)
    Me.fraPeriodo.Name = "fraPeriodo"
    Me.fraPeriodo.Size = New System.Drawing.Size(337, 73)
    Me.fraPeriodo.TabIndex = 2
    Me.fraPeriodo.Text = "Período"
    '
    'mskdtMes
    '
    Me.mskdtMes.Alignment = SUControls.SUMaskAlignment.maLeftJustify
    Me.mskdtMes.ConsiderNullAsZero = False
    Me.mskdtMes.ConsiderNumberAsString = True
    Me.mskdtMes.DataType = SUControls.SUMaskDataType.musLong
    Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtMes.Location = New System.Drawing.Point(72, 20)
    Me.mskdtMes.Mask = "##"
    Me.mskdtMes.Name = "mskdtMes"
    Me.mskdtMes.Required = True
    Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.ssbNone
    Me.mskdtMes.Size = New System.Drawing.Size(25, 19)
    Me.mskdtMes.TabIndex = 2
    Me.mskdtMes.Text = ""
    '
    'mskdtDia
    '
    Me.mskdtDia.Alignment = SUControls.SUMaskAlignment.maLeftJustify
    Me.mskdtDia.ConsiderNullAsZero = False
    Me.mskdtDia.ConsiderNumberAsString = True
    Me.mskdtDia.DataType = SUControls.SUMaskDataType.musLong
    Me.mskdtDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtDia.Location = New System.Drawing.Point(72, 44)
    Me.mskdtDia.Mask = "##"
    Me.mskdtDia.Name = "mskdtDia"
    Me.mskdtDia.Required = True
    Me.mskdtDia.Scrollbars = SUControls.SUMaskScrollbars.ssbNone
    Me.mskdtDia.Size = New System.Drawing.Size(25, 19)
    Me.mskdtDia.TabIndex = 3
    Me.mskdtDia.Text = ""
    '
    'SpndtMes
    '
    Me.SpndtMes.Enabled = True
    Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpndtMes.Location = New System.Drawing.Point(96, 20)
    Me.SpndtMes.Name = "SpndtMes"
    Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
    Me.SpndtMes.TabIndex = 13
    Me.SpndtMes.TabStop = False
    '
    'spndtDia
    '
    Me.spndtDia.Enabled = True
    Me.spndtDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.spndtDia.Location = New System.Drawing.Point(96, 44)
    Me.spndtDia.Name = "spndtDia"
    Me.spndtDia.Size = New System.Drawing.Size(13, 19)
    Me.spndtDia.TabIndex = 14
    Me.spndtDia.TabStop = False
    '
    'lbldtMes
    '
    Me.lbldtMes.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
    Me.lbldtMes.AutoSize = False
    Me.lbldtMes.BackColor = System.Drawing.SystemColors.Control
    Me.lbldtMes.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.lbldtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldtMes.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldtMes.Location = New System.Drawing.Point(4, 20)
    Me.lbldtMes.Name = "lbldtMes"
    Me.lbldtMes.Size = New System.Drawing.Size(65, 13)
    Me.lbldtMes.TabIndex = 15
    Me.lbldtMes.Text = "Mês:"
    '
    'lbldtDia
    '
    Me.lbldtDia.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
    Me.lbldtDia.AutoSize = False
    Me.lbldtDia.BackColor = System.Drawing.SystemColors.Control
    Me.lbldtDia.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.lbldtDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldtDia.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldtDia.Location = New System.Drawing.Point(4, 44)
    Me.lbldtDia.Name = "lbldtDia"
    Me.lbldtDia.Size = New System.Drawing.Size(65, 13)
    Me.lbldtDia.TabIndex = 17
    Me.lbldtDia.Text = "Dia:"
    '
    'lblDsMesExtenso
    '
    Me.lblDsMesExtenso.AutoSize = False
    Me.lblDsMesExtenso.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
    Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDsMesExtenso.Location = New System.Drawing.Point(116, 46)
    Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
    Me.lblDsMesExtenso.Size = New System.Drawing.Size(214, 13)
    Me.lblDsMesExtenso.TabIndex = 18
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(552, 39)
    Me.sbbButtonBar.TabIndex = 22
    '
    'SUButtonBarButton1
    '
    SUButtonBarButton1.AccessKey = "I"
    SUButtonBarButton1.CausesValidation = True
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Enabled = True
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = False
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Imprime"
    SUButtonBarButton1.Visible = True
    '
    'SUButtonBarButton2
    '
    SUButtonBarButton2.AccessKey = "C"
    SUButtonBarButton2.CausesValidation = True
    SUButtonBarButton2.Default = False
    SUButtonBarButton2.Enabled = True
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
    SUButtonBarButton2.SeparatorAfter = False
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Configura"
    SUButtonBarButton2.Visible = True
    '
    'SUButtonBarButton3
    '
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.Default = True
    SUButtonBarButton3.Enabled = True
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.SeparatorAfter = False
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Limpa"
    SUButtonBarButton3.Visible = True
    '
    'lblDescricao
    '
    Me.lblDescricao.AutoSize = False
    Me.lblDescricao.BackColor = System.Drawing.SystemColors.Highlight
    Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDescricao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDescricao.Location = New System.Drawing.Point(511, 126)
    Me.lblDescricao.Name = "lblDescricao"
    Me.lblDescricao.Size = New System.Drawing.Size(28, 30)
    Me.lblDescricao.TabIndex = 23
    Me.lblDescricao.Visible = False
    '
    'frmBalanceteReceita
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(552, 315)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(343, 192)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmBalanceteReceita"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Balancete da Receita"
    Me.Controls.Add(Me.Frame3D3)
    Me.Frame3D3.Controls.Add(Me.mskcdUG)
    Me.Controls.Add(Me.fraListar)
    Me.fraListar.Controls.Add(Me.chkNaturezaReceita)
    Me.fraListar.Controls.Add(Me.chkListarDeducoesSTN)
    Me.fraListar.Controls.Add(Me.chkListarRestituicao)
    Me.fraListar.Controls.Add(Me.chkIntra)
    Me.fraListar.Controls.Add(Me.chkListaCodigoAplicacao)
    Me.fraListar.Controls.Add(Me.mskcdFonteRecurso)
    Me.fraListar.Controls.Add(Me.chkListaFonteRecurso)
    Me.fraListar.Controls.Add(Me.mskcdAplicacao)
    Me.fraListar.Controls.Add(Me.chkFUNDEFSeparado)
    Me.Controls.Add(Me.txtTipoOpcao)
    Me.Controls.Add(Me.mskdtTrabalho)
    Me.Controls.Add(Me.fraPeriodo)
    Me.fraPeriodo.Controls.Add(Me.mskdtMes)
    Me.fraPeriodo.Controls.Add(Me.mskdtDia)
    Me.fraPeriodo.Controls.Add(Me.SpndtMes)
    Me.fraPeriodo.Controls.Add(Me.spndtDia)
    Me.fraPeriodo.Controls.Add(Me.lbldtMes)
    Me.fraPeriodo.Controls.Add(Me.lbldtDia)
    Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.lblDescricao)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    Me.Frame3D3.ResumeLayout(False)
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraListar.ResumeLayout(False)
    CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskdtTrabalho, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraPeriodo.ResumeLayout(False)
    CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskdtDia, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spndtDia, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
