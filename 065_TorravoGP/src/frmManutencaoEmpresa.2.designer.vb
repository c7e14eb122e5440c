Partial Class frmManutencaoEmpresa
    Inherits frmBase

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoEmpresa))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.pnlAviso = New SUControls.SUPictureBox()
        Me.lblPnlAviso = New SUControls.SULabel()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.picCadastro = New SUControls.SUPictureBox()
        Me.txtNmAtividadeEconomicaPreponderante = New SUControls.SUMask()
        Me.mskCdAtividadeEconomicaPreponderante = New SUControls.SUMask()
        Me.cboInOptanteSimples = New SUControls.SUComboBox()
        Me.chkinPequenoPorte = New SUControls.SUCheckBox()
        Me.MskNrHabitantes = New SUControls.SUMask()
        Me.txtNmAtividadeEconomica = New SUControls.SUMask()
        Me.txtNmEmpresa = New SUControls.SUMask()
        Me.cboTpEmpresa = New SUControls.SUComboBox()
        Me.cboTpInscricao = New SUControls.SUComboBox()
        Me.mskCdAtividadeSecundaria = New SUControls.SUMask()
        Me.mskNrInscricao = New SUControls.SUMask()
        Me.txtNaEmpresa = New SUControls.SUMask()
        Me.mskCdAtividadeEconomica = New SUControls.SUMask()
        Me.Label6 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.picDadosGerais = New SUControls.SUPictureBox()
        Me.ckCtlrUnicoMatricula = New SUControls.SUCheckBox()
        Me.chkinPermiteFaltaAfastFerias = New SUControls.SUCheckBox()
        Me.fraBloqueio = New SUControls.SUFrame()
        Me.lblCompdtBloqueio = New SUControls.SULabel()
        Me.lbldtBloqueio = New SUControls.SULabel()
        Me.lbldtNBCASP = New SUControls.SULabel()
        Me.lblCompNBCASP = New SUControls.SULabel()
        Me.chkPermitirProgFeriasRetroativa = New SUControls.SUCheckBox()
        Me.ChkinPermitePagtoFeriasAposIni = New SUControls.SUCheckBox()
        Me.cboControlaVagas = New SUControls.SUComboBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.cboFichaRegistroPreenchimento = New SUControls.SUComboBox()
        Me.optGeral = New SUControls.SUOptionButton()
        Me.optFilial = New SUControls.SUOptionButton()
        Me.MsknrRegistroFichaInicial = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.CboInCentralizaEmpresa = New SUControls.SUComboBox()
        Me.chkinPensaoCLT = New SUControls.SUCheckBox()
        Me.txtdsCustomizado = New SUControls.SUMask()
        Me.mskcdEventoOcorExame = New SUControls.SUMask()
        Me.frmDV = New SUControls.SUFrame()
        Me.chkModuloResto = New SUControls.SUCheckBox()
        Me.chkResto = New SUControls.SUCheckBox()
        Me.txtdsPesosCalculoDigito = New SUControls.SUMask()
        Me.OptModulo11 = New SUControls.SUOptionButton()
        Me.OptModulo10 = New SUControls.SUOptionButton()
        Me.Frame3 = New SUControls.SUFrame()
        Me.OptDevolucaoDesconto = New SUControls.SUOptionButton()
        Me.OptPelaDiferenca = New SUControls.SUOptionButton()
        Me.MskcdEventoExame = New SUControls.SUMask()
        Me.chkinAdtoLiquido = New SUControls.SUCheckBox()
        Me.chkProvisao = New SUControls.SUCheckBox()
        Me.mskcdEvento = New SUControls.SUMask()
        Me.cboRegimeIr = New SUControls.SUComboBox()
        Me.mskIndicadorFuncional = New SUControls.SUMask()
        Me.txtCdNaturezaJuridica = New SUControls.SUMask()
        Me.mskCdFilialRecFGTS = New SUControls.SUMask()
        Me.CmdGravaRenumera = New SUControls.SUCommandButton()
        Me.lblContolaVagas = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.picLogotipo = New SUControls.SUPictureBox()
        Me.cmdExclui = New SUControls.SUCommandButton()
        Me.CmdConsultaFoto = New SUControls.SUFocusButton()
        Me.Panel3D1 = New SUControls.SUPictureBox()
        Me.imgLogotipo = New SUControls.SUImage()
        Me.lblNmMunicipio = New SUControls.SULabel()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picInformacoesComplementaresEsocial = New SUControls.SUPictureBox()
        Me.OcxInformacoesEnteFederativo = New SUControls.SUFrame()
        Me.cmbEhEFR = New SUControls.SUComboBox()
        Me.cmbEsocialPoder = New SUControls.SUComboBox()
        Me.mskEsocialSubteto = New SUControls.SUMask()
        Me.mskInscricaoEFR = New SUControls.SUMask()
        Me.lblEhEnte = New SUControls.SULabel()
        Me.Label17 = New SUControls.SULabel()
        Me.Frame5 = New SUControls.SUFrame()
        Me.cmbEsocialClassificacaoTributaria = New SUControls.SUComboBox()
        Me.cmbEsocialCooperativa = New SUControls.SUComboBox()
        Me.cmbEsocialConstrutora = New SUControls.SUComboBox()
        Me.cmbEsocialDesoneracaoFolha = New SUControls.SUComboBox()
        Me.cmbEsocialRegistroEletronico = New SUControls.SUComboBox()
        Me.Label7 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.Frame4 = New SUControls.SUFrame()
        Me.cmbEsocialIsenta = New SUControls.SUComboBox()
        Me.cmbEsocialSiglaMinisterio = New SUControls.SUComboBox()
        Me.mskEsocialNumCertificado = New SUControls.SUMask()
        Me.mskEsocialNumProtocoloRenovacao = New SUControls.SUMask()
        Me.mskEsocialNumPagina = New SUControls.SUMask()
        Me.mskEsocialDataEmissao = New SUControls.SUMask()
        Me.mskEsocialDataValidade = New SUControls.SUMask()
        Me.mskEsocialDataRenovacao = New SUControls.SUMask()
        Me.mskEsocialDataPublicacao = New SUControls.SUMask()
        Me.Label14 = New SUControls.SULabel()
        Me.Label15 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAviso.SuspendLayout()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picCadastro.SuspendLayout()
        CType(Me.txtNmAtividadeEconomicaPreponderante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAtividadeEconomicaPreponderante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskNrHabitantes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmAtividadeEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAtividadeSecundaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNaEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAtividadeEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picDadosGerais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDadosGerais.SuspendLayout()
        Me.fraBloqueio.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.MsknrRegistroFichaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCustomizado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEventoOcorExame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmDV.SuspendLayout()
        CType(Me.txtdsPesosCalculoDigito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.MskcdEventoExame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdNaturezaJuridica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFilialRecFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picLogotipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picLogotipo.SuspendLayout()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.imgLogotipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picInformacoesComplementaresEsocial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picInformacoesComplementaresEsocial.SuspendLayout()
        Me.OcxInformacoesEnteFederativo.SuspendLayout()
        CType(Me.mskEsocialSubteto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInscricaoEFR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.mskEsocialNumCertificado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEsocialNumProtocoloRenovacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEsocialNumPagina, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEsocialDataEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEsocialDataValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEsocialDataRenovacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEsocialDataPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAviso.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.pnlAviso.Controls.Add(Me.lblPnlAviso)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(160, 18)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(419, 21)
        Me.pnlAviso.TabIndex = 63
        Me.pnlAviso.Visible = False
        '
        'lblPnlAviso
        '
        Me.lblPnlAviso.AutoSize = True
        Me.lblPnlAviso.Location = New System.Drawing.Point(3, 2)
        Me.lblPnlAviso.Name = "lblPnlAviso"
        Me.lblPnlAviso.Size = New System.Drawing.Size(0, 13)
        Me.lblPnlAviso.TabIndex = 0
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(8, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(765, 522)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 53
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.picTabs_TabPage0.Controls.Add(Me.picCadastro)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(757, 494)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Cadastro"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(652, 456)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist1.TabIndex = 11
        Me.SuTabAssist1.TabObject = "picTabs"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'picCadastro
        '
        Me.picCadastro.BackColor = System.Drawing.SystemColors.Control
        Me.picCadastro.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.picCadastro.Controls.Add(Me.txtNmAtividadeEconomicaPreponderante)
        Me.picCadastro.Controls.Add(Me.mskCdAtividadeEconomicaPreponderante)
        Me.picCadastro.Controls.Add(Me.cboInOptanteSimples)
        Me.picCadastro.Controls.Add(Me.chkinPequenoPorte)
        Me.picCadastro.Controls.Add(Me.MskNrHabitantes)
        Me.picCadastro.Controls.Add(Me.txtNmAtividadeEconomica)
        Me.picCadastro.Controls.Add(Me.txtNmEmpresa)
        Me.picCadastro.Controls.Add(Me.cboTpEmpresa)
        Me.picCadastro.Controls.Add(Me.cboTpInscricao)
        Me.picCadastro.Controls.Add(Me.mskCdAtividadeSecundaria)
        Me.picCadastro.Controls.Add(Me.mskNrInscricao)
        Me.picCadastro.Controls.Add(Me.txtNaEmpresa)
        Me.picCadastro.Controls.Add(Me.mskCdAtividadeEconomica)
        Me.picCadastro.Controls.Add(Me.Label6)
        Me.picCadastro.Controls.Add(Me.Label5)
        Me.picCadastro.Controls.Add(Me.Label12)
        Me.picCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCadastro.ForeColor = System.Drawing.SystemColors.Control
        Me.picCadastro.Location = New System.Drawing.Point(4, 4)
        Me.picCadastro.Name = "picCadastro"
        Me.picCadastro.ScaleHeight = 5922.026!
        Me.picCadastro.ScaleMode = CType(0, VBLibrary.VBRUN.ScaleModeConstants)
        Me.picCadastro.ScaleWidth = 10001.91!
        Me.picCadastro.Size = New System.Drawing.Size(705, 416)
        Me.picCadastro.TabIndex = 0
        '
        'txtNmAtividadeEconomicaPreponderante
        '
        Me.txtNmAtividadeEconomicaPreponderante.Caption = "Nome da Atividade Econômica Preponderante:"
        Me.txtNmAtividadeEconomicaPreponderante.ConsiderNullAsZero = False
        Me.txtNmAtividadeEconomicaPreponderante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmAtividadeEconomicaPreponderante.KeyPreview = True
        Me.txtNmAtividadeEconomicaPreponderante.Location = New System.Drawing.Point(22, 182)
        Me.txtNmAtividadeEconomicaPreponderante.MaxLength = 45
        Me.txtNmAtividadeEconomicaPreponderante.Name = "txtNmAtividadeEconomicaPreponderante"
        Me.txtNmAtividadeEconomicaPreponderante.Size = New System.Drawing.Size(605, 20)
        Me.txtNmAtividadeEconomicaPreponderante.TabIndex = 54
        '
        'mskCdAtividadeEconomicaPreponderante
        '
        Me.mskCdAtividadeEconomicaPreponderante.Caption = "CNAE Preponderante:"
        Me.mskCdAtividadeEconomicaPreponderante.ConsiderNullAsZero = False
        Me.mskCdAtividadeEconomicaPreponderante.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskCdAtividadeEconomicaPreponderante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAtividadeEconomicaPreponderante.KeyPreview = True
        Me.mskCdAtividadeEconomicaPreponderante.Location = New System.Drawing.Point(138, 156)
        Me.mskCdAtividadeEconomicaPreponderante.Mask = "#######"
        Me.mskCdAtividadeEconomicaPreponderante.Name = "mskCdAtividadeEconomicaPreponderante"
        Me.mskCdAtividadeEconomicaPreponderante.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskCdAtividadeEconomicaPreponderante.Size = New System.Drawing.Size(179, 20)
        Me.mskCdAtividadeEconomicaPreponderante.TabIndex = 53
        '
        'cboInOptanteSimples
        '
        Me.cboInOptanteSimples.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInOptanteSimples.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInOptanteSimples.Location = New System.Drawing.Point(254, 346)
        Me.cboInOptanteSimples.Name = "cboInOptanteSimples"
        Me.cboInOptanteSimples.Size = New System.Drawing.Size(66, 21)
        Me.cboInOptanteSimples.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboInOptanteSimples.TabIndex = 10
        '
        'chkinPequenoPorte
        '
        Me.chkinPequenoPorte.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPequenoPorte.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPequenoPorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPequenoPorte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPequenoPorte.Location = New System.Drawing.Point(99, 314)
        Me.chkinPequenoPorte.Name = "chkinPequenoPorte"
        Me.chkinPequenoPorte.Size = New System.Drawing.Size(169, 32)
        Me.chkinPequenoPorte.TabIndex = 9
        Me.chkinPequenoPorte.Text = "&Empresa de Pequeno Porte:"
        Me.chkinPequenoPorte.UseVisualStyleBackColor = False
        '
        'MskNrHabitantes
        '
        Me.MskNrHabitantes.Caption = "Número de Habitantes:"
        Me.MskNrHabitantes.ConsiderNullAsZero = False
        Me.MskNrHabitantes.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.MskNrHabitantes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrHabitantes.KeyPreview = True
        Me.MskNrHabitantes.Location = New System.Drawing.Point(134, 292)
        Me.MskNrHabitantes.Mask = "########"
        Me.MskNrHabitantes.Name = "MskNrHabitantes"
        Me.MskNrHabitantes.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.MskNrHabitantes.Size = New System.Drawing.Size(185, 20)
        Me.MskNrHabitantes.TabIndex = 8
        '
        'txtNmAtividadeEconomica
        '
        Me.txtNmAtividadeEconomica.Caption = "Nome da Atividade Econômica:"
        Me.txtNmAtividadeEconomica.ConsiderNullAsZero = False
        Me.txtNmAtividadeEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmAtividadeEconomica.KeyPreview = True
        Me.txtNmAtividadeEconomica.Location = New System.Drawing.Point(94, 234)
        Me.txtNmAtividadeEconomica.MaxLength = 45
        Me.txtNmAtividadeEconomica.Name = "txtNmAtividadeEconomica"
        Me.txtNmAtividadeEconomica.Size = New System.Drawing.Size(533, 20)
        Me.txtNmAtividadeEconomica.TabIndex = 6
        '
        'txtNmEmpresa
        '
        Me.txtNmEmpresa.Caption = "Nome:"
        Me.txtNmEmpresa.ConsiderNullAsZero = False
        Me.txtNmEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmEmpresa.KeyPreview = True
        Me.txtNmEmpresa.Location = New System.Drawing.Point(214, 19)
        Me.txtNmEmpresa.MaxLength = 45
        Me.txtNmEmpresa.Name = "txtNmEmpresa"
        Me.txtNmEmpresa.Size = New System.Drawing.Size(413, 20)
        Me.txtNmEmpresa.TabIndex = 0
        '
        'cboTpEmpresa
        '
        Me.cboTpEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpEmpresa.Location = New System.Drawing.Point(254, 129)
        Me.cboTpEmpresa.Name = "cboTpEmpresa"
        Me.cboTpEmpresa.Size = New System.Drawing.Size(138, 21)
        Me.cboTpEmpresa.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboTpEmpresa.TabIndex = 4
        '
        'cboTpInscricao
        '
        Me.cboTpInscricao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpInscricao.Location = New System.Drawing.Point(254, 75)
        Me.cboTpInscricao.Name = "cboTpInscricao"
        Me.cboTpInscricao.Size = New System.Drawing.Size(140, 21)
        Me.cboTpInscricao.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboTpInscricao.TabIndex = 2
        '
        'mskCdAtividadeSecundaria
        '
        Me.mskCdAtividadeSecundaria.Caption = "Atividade Secundária:"
        Me.mskCdAtividadeSecundaria.ConsiderNullAsZero = False
        Me.mskCdAtividadeSecundaria.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskCdAtividadeSecundaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAtividadeSecundaria.KeyPreview = True
        Me.mskCdAtividadeSecundaria.Location = New System.Drawing.Point(142, 262)
        Me.mskCdAtividadeSecundaria.Mask = "#####"
        Me.mskCdAtividadeSecundaria.Name = "mskCdAtividadeSecundaria"
        Me.mskCdAtividadeSecundaria.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskCdAtividadeSecundaria.Size = New System.Drawing.Size(177, 20)
        Me.mskCdAtividadeSecundaria.TabIndex = 7
        '
        'mskNrInscricao
        '
        Me.mskNrInscricao.Caption = "Inscrição:"
        Me.mskNrInscricao.ConsiderNullAsZero = False
        Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricao.KeyPreview = True
        Me.mskNrInscricao.Location = New System.Drawing.Point(198, 103)
        Me.mskNrInscricao.Mask = "0"
        Me.mskNrInscricao.Name = "mskNrInscricao"
        Me.mskNrInscricao.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskNrInscricao.Size = New System.Drawing.Size(197, 20)
        Me.mskNrInscricao.TabIndex = 3
        '
        'txtNaEmpresa
        '
        Me.txtNaEmpresa.Caption = "Nome Abreviado:"
        Me.txtNaEmpresa.ConsiderNullAsZero = False
        Me.txtNaEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNaEmpresa.KeyPreview = True
        Me.txtNaEmpresa.Location = New System.Drawing.Point(162, 49)
        Me.txtNaEmpresa.MaxLength = 27
        Me.txtNaEmpresa.Name = "txtNaEmpresa"
        Me.txtNaEmpresa.Size = New System.Drawing.Size(317, 20)
        Me.txtNaEmpresa.TabIndex = 1
        '
        'mskCdAtividadeEconomica
        '
        Me.mskCdAtividadeEconomica.Caption = "CNAE:"
        Me.mskCdAtividadeEconomica.ConsiderNullAsZero = False
        Me.mskCdAtividadeEconomica.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskCdAtividadeEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAtividadeEconomica.KeyPreview = True
        Me.mskCdAtividadeEconomica.Location = New System.Drawing.Point(214, 208)
        Me.mskCdAtividadeEconomica.Mask = "#######"
        Me.mskCdAtividadeEconomica.Name = "mskCdAtividadeEconomica"
        Me.mskCdAtividadeEconomica.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskCdAtividadeEconomica.Size = New System.Drawing.Size(103, 20)
        Me.mskCdAtividadeEconomica.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(90, 349)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(161, 13)
        Me.Label6.TabIndex = 52
        Me.Label6.Text = "Código do Optante pelo Simples:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(161, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Tipo de Empresa:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(159, 79)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 13)
        Me.Label12.TabIndex = 51
        Me.Label12.Text = "Tipo de Inscrição:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.picTabs_TabPage1.Controls.Add(Me.picDadosGerais)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(757, 494)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Dados Gerais"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(687, 461)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist2.TabIndex = 39
        Me.SuTabAssist2.TabObject = "picTabs"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'picDadosGerais
        '
        Me.picDadosGerais.BackColor = System.Drawing.SystemColors.Control
        Me.picDadosGerais.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.picDadosGerais.Controls.Add(Me.ckCtlrUnicoMatricula)
        Me.picDadosGerais.Controls.Add(Me.chkinPermiteFaltaAfastFerias)
        Me.picDadosGerais.Controls.Add(Me.fraBloqueio)
        Me.picDadosGerais.Controls.Add(Me.chkPermitirProgFeriasRetroativa)
        Me.picDadosGerais.Controls.Add(Me.ChkinPermitePagtoFeriasAposIni)
        Me.picDadosGerais.Controls.Add(Me.cboControlaVagas)
        Me.picDadosGerais.Controls.Add(Me.Frame1)
        Me.picDadosGerais.Controls.Add(Me.CboInCentralizaEmpresa)
        Me.picDadosGerais.Controls.Add(Me.chkinPensaoCLT)
        Me.picDadosGerais.Controls.Add(Me.txtdsCustomizado)
        Me.picDadosGerais.Controls.Add(Me.mskcdEventoOcorExame)
        Me.picDadosGerais.Controls.Add(Me.frmDV)
        Me.picDadosGerais.Controls.Add(Me.Frame3)
        Me.picDadosGerais.Controls.Add(Me.MskcdEventoExame)
        Me.picDadosGerais.Controls.Add(Me.chkinAdtoLiquido)
        Me.picDadosGerais.Controls.Add(Me.chkProvisao)
        Me.picDadosGerais.Controls.Add(Me.mskcdEvento)
        Me.picDadosGerais.Controls.Add(Me.cboRegimeIr)
        Me.picDadosGerais.Controls.Add(Me.mskIndicadorFuncional)
        Me.picDadosGerais.Controls.Add(Me.txtCdNaturezaJuridica)
        Me.picDadosGerais.Controls.Add(Me.mskCdFilialRecFGTS)
        Me.picDadosGerais.Controls.Add(Me.CmdGravaRenumera)
        Me.picDadosGerais.Controls.Add(Me.lblContolaVagas)
        Me.picDadosGerais.Controls.Add(Me.Label10)
        Me.picDadosGerais.Controls.Add(Me.Label4)
        Me.picDadosGerais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDadosGerais.ForeColor = System.Drawing.SystemColors.Control
        Me.picDadosGerais.Location = New System.Drawing.Point(4, 4)
        Me.picDadosGerais.Name = "picDadosGerais"
        Me.picDadosGerais.ScaleHeight = 7324.121!
        Me.picDadosGerais.ScaleMode = CType(0, VBLibrary.VBRUN.ScaleModeConstants)
        Me.picDadosGerais.ScaleWidth = 10002.03!
        Me.picDadosGerais.Size = New System.Drawing.Size(705, 500)
        Me.picDadosGerais.TabIndex = 11
        Me.picDadosGerais.TabStop = False
        '
        'ckCtlrUnicoMatricula
        '
        Me.ckCtlrUnicoMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.ckCtlrUnicoMatricula.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCtlrUnicoMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCtlrUnicoMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckCtlrUnicoMatricula.Location = New System.Drawing.Point(5, 246)
        Me.ckCtlrUnicoMatricula.Name = "ckCtlrUnicoMatricula"
        Me.ckCtlrUnicoMatricula.Size = New System.Drawing.Size(282, 18)
        Me.ckCtlrUnicoMatricula.TabIndex = 29
        Me.ckCtlrUnicoMatricula.Text = "Controle Único de Matrícula para Todas as Empresas:"
        Me.ckCtlrUnicoMatricula.UseVisualStyleBackColor = False
        '
        'chkinPermiteFaltaAfastFerias
        '
        Me.chkinPermiteFaltaAfastFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPermiteFaltaAfastFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPermiteFaltaAfastFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPermiteFaltaAfastFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPermiteFaltaAfastFerias.Location = New System.Drawing.Point(203, 364)
        Me.chkinPermiteFaltaAfastFerias.Name = "chkinPermiteFaltaAfastFerias"
        Me.chkinPermiteFaltaAfastFerias.Size = New System.Drawing.Size(485, 22)
        Me.chkinPermiteFaltaAfastFerias.TabIndex = 37
        Me.chkinPermiteFaltaAfastFerias.Text = "Permitir o Lançamento de Falta/Afastamento Concomi&tante ao Período de Concessão " &
    "de Férias:"
        Me.chkinPermiteFaltaAfastFerias.UseVisualStyleBackColor = False
        Me.chkinPermiteFaltaAfastFerias.Visible = False
        '
        'fraBloqueio
        '
        Me.fraBloqueio.BackColor = System.Drawing.SystemColors.Control
        Me.fraBloqueio.Controls.Add(Me.lblCompdtBloqueio)
        Me.fraBloqueio.Controls.Add(Me.lbldtBloqueio)
        Me.fraBloqueio.Controls.Add(Me.lbldtNBCASP)
        Me.fraBloqueio.Controls.Add(Me.lblCompNBCASP)
        Me.fraBloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBloqueio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBloqueio.Location = New System.Drawing.Point(10, 385)
        Me.fraBloqueio.Name = "fraBloqueio"
        Me.fraBloqueio.Size = New System.Drawing.Size(321, 69)
        Me.fraBloqueio.TabIndex = 65
        Me.fraBloqueio.TabStop = False
        Me.fraBloqueio.Text = "Controle de manutenção dos dados históricos"
        '
        'lblCompdtBloqueio
        '
        Me.lblCompdtBloqueio.AutoSize = True
        Me.lblCompdtBloqueio.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompdtBloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompdtBloqueio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompdtBloqueio.Location = New System.Drawing.Point(32, 21)
        Me.lblCompdtBloqueio.Name = "lblCompdtBloqueio"
        Me.lblCompdtBloqueio.Size = New System.Drawing.Size(179, 13)
        Me.lblCompdtBloqueio.TabIndex = 69
        Me.lblCompdtBloqueio.Text = "Data de Bloqueio para Manutenção:"
        '
        'lbldtBloqueio
        '
        Me.lbldtBloqueio.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldtBloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtBloqueio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtBloqueio.Location = New System.Drawing.Point(216, 19)
        Me.lbldtBloqueio.Name = "lbldtBloqueio"
        Me.lbldtBloqueio.Size = New System.Drawing.Size(56, 12)
        Me.lbldtBloqueio.TabIndex = 68
        '
        'lbldtNBCASP
        '
        Me.lbldtNBCASP.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldtNBCASP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtNBCASP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtNBCASP.Location = New System.Drawing.Point(216, 42)
        Me.lbldtNBCASP.Name = "lbldtNBCASP"
        Me.lbldtNBCASP.Size = New System.Drawing.Size(55, 12)
        Me.lbldtNBCASP.TabIndex = 67
        '
        'lblCompNBCASP
        '
        Me.lblCompNBCASP.AutoSize = True
        Me.lblCompNBCASP.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompNBCASP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompNBCASP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompNBCASP.Location = New System.Drawing.Point(8, 42)
        Me.lblCompNBCASP.Name = "lblCompNBCASP"
        Me.lblCompNBCASP.Size = New System.Drawing.Size(203, 13)
        Me.lblCompNBCASP.TabIndex = 66
        Me.lblCompNBCASP.Text = "Competência de Referência da NBCASP:"
        '
        'chkPermitirProgFeriasRetroativa
        '
        Me.chkPermitirProgFeriasRetroativa.BackColor = System.Drawing.SystemColors.Control
        Me.chkPermitirProgFeriasRetroativa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPermitirProgFeriasRetroativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPermitirProgFeriasRetroativa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPermitirProgFeriasRetroativa.Location = New System.Drawing.Point(270, 264)
        Me.chkPermitirProgFeriasRetroativa.Name = "chkPermitirProgFeriasRetroativa"
        Me.chkPermitirProgFeriasRetroativa.Size = New System.Drawing.Size(430, 18)
        Me.chkPermitirProgFeriasRetroativa.TabIndex = 31
        Me.chkPermitirProgFeriasRetroativa.Text = "Permitir Programação de &Férias Retroativa e com Pagamento na Competência Atual:"
        Me.chkPermitirProgFeriasRetroativa.UseVisualStyleBackColor = False
        '
        'ChkinPermitePagtoFeriasAposIni
        '
        Me.ChkinPermitePagtoFeriasAposIni.BackColor = System.Drawing.SystemColors.Control
        Me.ChkinPermitePagtoFeriasAposIni.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkinPermitePagtoFeriasAposIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkinPermitePagtoFeriasAposIni.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkinPermitePagtoFeriasAposIni.Location = New System.Drawing.Point(153, 343)
        Me.ChkinPermitePagtoFeriasAposIni.Name = "ChkinPermitePagtoFeriasAposIni"
        Me.ChkinPermitePagtoFeriasAposIni.Size = New System.Drawing.Size(535, 22)
        Me.ChkinPermitePagtoFeriasAposIni.TabIndex = 36
        Me.ChkinPermitePagtoFeriasAposIni.Text = "Permitir Progra&mação de Férias com Mês/Ano de Pagamento Maior que Mês/Ano de Iní" &
    "cio da Concessão:"
        Me.ChkinPermitePagtoFeriasAposIni.UseVisualStyleBackColor = False
        '
        'cboControlaVagas
        '
        Me.cboControlaVagas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboControlaVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboControlaVagas.Location = New System.Drawing.Point(542, 365)
        Me.cboControlaVagas.Name = "cboControlaVagas"
        Me.cboControlaVagas.Size = New System.Drawing.Size(146, 21)
        Me.cboControlaVagas.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboControlaVagas.TabIndex = 38
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cboFichaRegistroPreenchimento)
        Me.Frame1.Controls.Add(Me.optGeral)
        Me.Frame1.Controls.Add(Me.optFilial)
        Me.Frame1.Controls.Add(Me.MsknrRegistroFichaInicial)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(350, 121)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(340, 84)
        Me.Frame1.TabIndex = 20
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Geração da Ficha de Registro"
        '
        'cboFichaRegistroPreenchimento
        '
        Me.cboFichaRegistroPreenchimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFichaRegistroPreenchimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFichaRegistroPreenchimento.Location = New System.Drawing.Point(216, 36)
        Me.cboFichaRegistroPreenchimento.Name = "cboFichaRegistroPreenchimento"
        Me.cboFichaRegistroPreenchimento.Size = New System.Drawing.Size(111, 21)
        Me.cboFichaRegistroPreenchimento.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFichaRegistroPreenchimento.TabIndex = 22
        '
        'optGeral
        '
        Me.optGeral.BackColor = System.Drawing.SystemColors.Control
        Me.optGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeral.Location = New System.Drawing.Point(186, 18)
        Me.optGeral.Name = "optGeral"
        Me.optGeral.Size = New System.Drawing.Size(69, 18)
        Me.optGeral.TabIndex = 21
        Me.optGeral.TabStop = True
        Me.optGeral.Text = "G&eral"
        Me.optGeral.UseVisualStyleBackColor = False
        '
        'optFilial
        '
        Me.optFilial.BackColor = System.Drawing.SystemColors.Control
        Me.optFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFilial.Location = New System.Drawing.Point(100, 18)
        Me.optFilial.Name = "optFilial"
        Me.optFilial.Size = New System.Drawing.Size(65, 18)
        Me.optFilial.TabIndex = 20
        Me.optFilial.TabStop = True
        Me.optFilial.Text = "F&ilial"
        Me.optFilial.UseVisualStyleBackColor = False
        '
        'MsknrRegistroFichaInicial
        '
        Me.MsknrRegistroFichaInicial.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.MsknrRegistroFichaInicial.Caption = "Número Inicial da Ficha de Registro:"
        Me.MsknrRegistroFichaInicial.ConsiderNullAsZero = False
        Me.MsknrRegistroFichaInicial.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.MsknrRegistroFichaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsknrRegistroFichaInicial.KeyPreview = True
        Me.MsknrRegistroFichaInicial.Location = New System.Drawing.Point(36, 60)
        Me.MsknrRegistroFichaInicial.Mask = "#########0"
        Me.MsknrRegistroFichaInicial.Name = "MsknrRegistroFichaInicial"
        Me.MsknrRegistroFichaInicial.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.MsknrRegistroFichaInicial.Size = New System.Drawing.Size(289, 20)
        Me.MsknrRegistroFichaInicial.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(74, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Forma de Preenchimento :"
        '
        'CboInCentralizaEmpresa
        '
        Me.CboInCentralizaEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboInCentralizaEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboInCentralizaEmpresa.Location = New System.Drawing.Point(261, 1)
        Me.CboInCentralizaEmpresa.Name = "CboInCentralizaEmpresa"
        Me.CboInCentralizaEmpresa.Size = New System.Drawing.Size(161, 21)
        Me.CboInCentralizaEmpresa.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.CboInCentralizaEmpresa.TabIndex = 11
        '
        'chkinPensaoCLT
        '
        Me.chkinPensaoCLT.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPensaoCLT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPensaoCLT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPensaoCLT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPensaoCLT.Location = New System.Drawing.Point(6, 263)
        Me.chkinPensaoCLT.Name = "chkinPensaoCLT"
        Me.chkinPensaoCLT.Size = New System.Drawing.Size(261, 18)
        Me.chkinPensaoCLT.TabIndex = 30
        Me.chkinPensaoCLT.Text = "Calcular a Pensão &Judicial pela Regra da C.L.T.:"
        Me.chkinPensaoCLT.UseVisualStyleBackColor = False
        '
        'txtdsCustomizado
        '
        Me.txtdsCustomizado.Caption = "Nome do Módulo Customizado:"
        Me.txtdsCustomizado.ConsiderNullAsZero = False
        Me.txtdsCustomizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCustomizado.KeyPreview = True
        Me.txtdsCustomizado.Location = New System.Drawing.Point(400, 292)
        Me.txtdsCustomizado.MaxLength = 20
        Me.txtdsCustomizado.Name = "txtdsCustomizado"
        Me.txtdsCustomizado.Size = New System.Drawing.Size(276, 20)
        Me.txtdsCustomizado.TabIndex = 33
        '
        'mskcdEventoOcorExame
        '
        Me.mskcdEventoOcorExame.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.mskcdEventoOcorExame.Caption = "Código de Ocorrência do Exame Médico:"
        Me.mskcdEventoOcorExame.ConsiderNullAsZero = False
        Me.mskcdEventoOcorExame.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskcdEventoOcorExame.DescriptionLength = 30
        Me.mskcdEventoOcorExame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEventoOcorExame.HelpButton = True
        Me.mskcdEventoOcorExame.KeyPreview = True
        Me.mskcdEventoOcorExame.Location = New System.Drawing.Point(57, 103)
        Me.mskcdEventoOcorExame.Mask = "####"
        Me.mskcdEventoOcorExame.Name = "mskcdEventoOcorExame"
        Me.mskcdEventoOcorExame.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskcdEventoOcorExame.Size = New System.Drawing.Size(622, 20)
        Me.mskcdEventoOcorExame.TabIndex = 17
        '
        'frmDV
        '
        Me.frmDV.BackColor = System.Drawing.SystemColors.Control
        Me.frmDV.Controls.Add(Me.chkModuloResto)
        Me.frmDV.Controls.Add(Me.chkResto)
        Me.frmDV.Controls.Add(Me.txtdsPesosCalculoDigito)
        Me.frmDV.Controls.Add(Me.OptModulo11)
        Me.frmDV.Controls.Add(Me.OptModulo10)
        Me.frmDV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmDV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmDV.Location = New System.Drawing.Point(12, 204)
        Me.frmDV.Name = "frmDV"
        Me.frmDV.Size = New System.Drawing.Size(678, 37)
        Me.frmDV.TabIndex = 24
        Me.frmDV.TabStop = False
        Me.frmDV.Text = "Cálculo do Dígito da Matrícula "
        '
        'chkModuloResto
        '
        Me.chkModuloResto.BackColor = System.Drawing.SystemColors.Control
        Me.chkModuloResto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkModuloResto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkModuloResto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkModuloResto.Location = New System.Drawing.Point(370, 14)
        Me.chkModuloResto.Name = "chkModuloResto"
        Me.chkModuloResto.Size = New System.Drawing.Size(139, 18)
        Me.chkModuloResto.TabIndex = 27
        Me.chkModuloResto.Text = "DV = Mód&ulo - Resto"
        Me.chkModuloResto.UseVisualStyleBackColor = False
        '
        'chkResto
        '
        Me.chkResto.BackColor = System.Drawing.SystemColors.Control
        Me.chkResto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResto.Location = New System.Drawing.Point(582, 14)
        Me.chkResto.Name = "chkResto"
        Me.chkResto.Size = New System.Drawing.Size(89, 18)
        Me.chkResto.TabIndex = 28
        Me.chkResto.Text = "DV = Res&to"
        Me.chkResto.UseVisualStyleBackColor = False
        '
        'txtdsPesosCalculoDigito
        '
        Me.txtdsPesosCalculoDigito.Caption = "Pesos:"
        Me.txtdsPesosCalculoDigito.ConsiderNullAsZero = False
        Me.txtdsPesosCalculoDigito.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.txtdsPesosCalculoDigito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsPesosCalculoDigito.KeyPreview = True
        Me.txtdsPesosCalculoDigito.Location = New System.Drawing.Point(188, 12)
        Me.txtdsPesosCalculoDigito.Mask = "#########0,0"
        Me.txtdsPesosCalculoDigito.Name = "txtdsPesosCalculoDigito"
        Me.txtdsPesosCalculoDigito.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.txtdsPesosCalculoDigito.Size = New System.Drawing.Size(125, 20)
        Me.txtdsPesosCalculoDigito.TabIndex = 26
        '
        'OptModulo11
        '
        Me.OptModulo11.AutoSize = True
        Me.OptModulo11.BackColor = System.Drawing.SystemColors.Control
        Me.OptModulo11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptModulo11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptModulo11.Location = New System.Drawing.Point(14, 16)
        Me.OptModulo11.Name = "OptModulo11"
        Me.OptModulo11.Size = New System.Drawing.Size(75, 17)
        Me.OptModulo11.TabIndex = 24
        Me.OptModulo11.TabStop = True
        Me.OptModulo11.Text = "&Módulo 11"
        Me.OptModulo11.UseVisualStyleBackColor = False
        '
        'OptModulo10
        '
        Me.OptModulo10.BackColor = System.Drawing.SystemColors.Control
        Me.OptModulo10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptModulo10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptModulo10.Location = New System.Drawing.Point(100, 16)
        Me.OptModulo10.Name = "OptModulo10"
        Me.OptModulo10.Size = New System.Drawing.Size(92, 18)
        Me.OptModulo10.TabIndex = 25
        Me.OptModulo10.Text = "Módulo &10"
        Me.OptModulo10.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptDevolucaoDesconto)
        Me.Frame3.Controls.Add(Me.OptPelaDiferenca)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(12, 121)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(327, 84)
        Me.Frame3.TabIndex = 18
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Desconto IRRF/INSS para Outras Matrículas da Pessoa "
        '
        'OptDevolucaoDesconto
        '
        Me.OptDevolucaoDesconto.BackColor = System.Drawing.SystemColors.Control
        Me.OptDevolucaoDesconto.Enabled = False
        Me.OptDevolucaoDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDevolucaoDesconto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDevolucaoDesconto.Location = New System.Drawing.Point(88, 58)
        Me.OptDevolucaoDesconto.Name = "OptDevolucaoDesconto"
        Me.OptDevolucaoDesconto.Size = New System.Drawing.Size(153, 18)
        Me.OptDevolucaoDesconto.TabIndex = 19
        Me.OptDevolucaoDesconto.TabStop = True
        Me.OptDevolucaoDesconto.Text = "De&volução/Desconto "
        Me.OptDevolucaoDesconto.UseVisualStyleBackColor = False
        '
        'OptPelaDiferenca
        '
        Me.OptPelaDiferenca.BackColor = System.Drawing.SystemColors.Control
        Me.OptPelaDiferenca.Enabled = False
        Me.OptPelaDiferenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptPelaDiferenca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPelaDiferenca.Location = New System.Drawing.Point(90, 30)
        Me.OptPelaDiferenca.Name = "OptPelaDiferenca"
        Me.OptPelaDiferenca.Size = New System.Drawing.Size(137, 18)
        Me.OptPelaDiferenca.TabIndex = 18
        Me.OptPelaDiferenca.TabStop = True
        Me.OptPelaDiferenca.Text = "Pela Diferenç&a"
        Me.OptPelaDiferenca.UseVisualStyleBackColor = False
        '
        'MskcdEventoExame
        '
        Me.MskcdEventoExame.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.MskcdEventoExame.Caption = "Código do Evento do Exame Médico:"
        Me.MskcdEventoExame.ConsiderNullAsZero = False
        Me.MskcdEventoExame.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.MskcdEventoExame.DescriptionLength = 30
        Me.MskcdEventoExame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskcdEventoExame.HelpButton = True
        Me.MskcdEventoExame.KeyPreview = True
        Me.MskcdEventoExame.Location = New System.Drawing.Point(77, 83)
        Me.MskcdEventoExame.Mask = "####"
        Me.MskcdEventoExame.Name = "MskcdEventoExame"
        Me.MskcdEventoExame.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.MskcdEventoExame.Size = New System.Drawing.Size(602, 20)
        Me.MskcdEventoExame.TabIndex = 16
        '
        'chkinAdtoLiquido
        '
        Me.chkinAdtoLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAdtoLiquido.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinAdtoLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAdtoLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAdtoLiquido.Location = New System.Drawing.Point(15, 283)
        Me.chkinAdtoLiquido.Name = "chkinAdtoLiquido"
        Me.chkinAdtoLiquido.Size = New System.Drawing.Size(251, 18)
        Me.chkinAdtoLiquido.TabIndex = 32
        Me.chkinAdtoLiquido.Text = "Calcula o Adiantamento so&bre o Valor Líquido:"
        Me.chkinAdtoLiquido.UseVisualStyleBackColor = False
        '
        'chkProvisao
        '
        Me.chkProvisao.BackColor = System.Drawing.SystemColors.Control
        Me.chkProvisao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProvisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProvisao.Location = New System.Drawing.Point(143, 302)
        Me.chkProvisao.Name = "chkProvisao"
        Me.chkProvisao.Size = New System.Drawing.Size(123, 18)
        Me.chkProvisao.TabIndex = 34
        Me.chkProvisao.Text = "Calcula a &Provisão:"
        Me.chkProvisao.UseVisualStyleBackColor = False
        '
        'mskcdEvento
        '
        Me.mskcdEvento.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.mskcdEvento.Caption = "Código do Evento da Escolaridade:"
        Me.mskcdEvento.ConsiderNullAsZero = False
        Me.mskcdEvento.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskcdEvento.DescriptionLength = 30
        Me.mskcdEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEvento.HelpButton = True
        Me.mskcdEvento.KeyPreview = True
        Me.mskcdEvento.Location = New System.Drawing.Point(85, 63)
        Me.mskcdEvento.Mask = "####"
        Me.mskcdEvento.Name = "mskcdEvento"
        Me.mskcdEvento.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskcdEvento.Size = New System.Drawing.Size(594, 20)
        Me.mskcdEvento.TabIndex = 15
        '
        'cboRegimeIr
        '
        Me.cboRegimeIr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegimeIr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRegimeIr.Location = New System.Drawing.Point(506, 40)
        Me.cboRegimeIr.Name = "cboRegimeIr"
        Me.cboRegimeIr.Size = New System.Drawing.Size(161, 21)
        Me.cboRegimeIr.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboRegimeIr.TabIndex = 14
        '
        'mskIndicadorFuncional
        '
        Me.mskIndicadorFuncional.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.mskIndicadorFuncional.Caption = "Indicador Funcional para Feriados:"
        Me.mskIndicadorFuncional.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskIndicadorFuncional.DescriptionLength = 30
        Me.mskIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIndicadorFuncional.HelpButton = True
        Me.mskIndicadorFuncional.KeyPreview = True
        Me.mskIndicadorFuncional.Location = New System.Drawing.Point(70, 321)
        Me.mskIndicadorFuncional.Mask = "####"
        Me.mskIndicadorFuncional.Name = "mskIndicadorFuncional"
        Me.mskIndicadorFuncional.Size = New System.Drawing.Size(599, 20)
        Me.mskIndicadorFuncional.TabIndex = 35
        '
        'txtCdNaturezaJuridica
        '
        Me.txtCdNaturezaJuridica.Caption = "Código da Natureza Jurídica:"
        Me.txtCdNaturezaJuridica.ConsiderNullAsZero = False
        Me.txtCdNaturezaJuridica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdNaturezaJuridica.KeyPreview = True
        Me.txtCdNaturezaJuridica.Location = New System.Drawing.Point(113, 43)
        Me.txtCdNaturezaJuridica.MaxLength = 32767
        Me.txtCdNaturezaJuridica.Name = "txtCdNaturezaJuridica"
        Me.txtCdNaturezaJuridica.Size = New System.Drawing.Size(209, 20)
        Me.txtCdNaturezaJuridica.TabIndex = 13
        '
        'mskCdFilialRecFGTS
        '
        Me.mskCdFilialRecFGTS.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.mskCdFilialRecFGTS.Caption = "Filial Centralizadora:"
        Me.mskCdFilialRecFGTS.ConsiderNullAsZero = False
        Me.mskCdFilialRecFGTS.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskCdFilialRecFGTS.DescriptionLength = 30
        Me.mskCdFilialRecFGTS.Enabled = False
        Me.mskCdFilialRecFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFilialRecFGTS.HelpButton = True
        Me.mskCdFilialRecFGTS.KeyPreview = True
        Me.mskCdFilialRecFGTS.Location = New System.Drawing.Point(157, 23)
        Me.mskCdFilialRecFGTS.Mask = "####"
        Me.mskCdFilialRecFGTS.Name = "mskCdFilialRecFGTS"
        Me.mskCdFilialRecFGTS.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskCdFilialRecFGTS.Size = New System.Drawing.Size(522, 20)
        Me.mskCdFilialRecFGTS.TabIndex = 12
        '
        'CmdGravaRenumera
        '
        Me.CmdGravaRenumera.BackColor = System.Drawing.SystemColors.Control
        Me.CmdGravaRenumera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGravaRenumera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdGravaRenumera.Location = New System.Drawing.Point(16, 316)
        Me.CmdGravaRenumera.Name = "CmdGravaRenumera"
        Me.CmdGravaRenumera.Size = New System.Drawing.Size(78, 40)
        Me.CmdGravaRenumera.TabIndex = 64
        Me.CmdGravaRenumera.Text = "CmdGravaRenumera"
        Me.CmdGravaRenumera.UseVisualStyleBackColor = False
        Me.CmdGravaRenumera.Visible = False
        '
        'lblContolaVagas
        '
        Me.lblContolaVagas.AutoSize = True
        Me.lblContolaVagas.BackColor = System.Drawing.SystemColors.Control
        Me.lblContolaVagas.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblContolaVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContolaVagas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContolaVagas.Location = New System.Drawing.Point(173, 367)
        Me.lblContolaVagas.Name = "lblContolaVagas"
        Me.lblContolaVagas.Size = New System.Drawing.Size(363, 13)
        Me.lblContolaVagas.TabIndex = 37
        Me.lblContolaVagas.Text = "Controle de Inclusão de Funcionários conforme Limite do Quadro de Vagas:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(57, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(203, 13)
        Me.Label10.TabIndex = 46
        Me.Label10.Text = "Centralização do Recolhimento do FGTS:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(411, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "Regime de IRRF:"
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.SuTabAssist3)
        Me.picTabs_TabPage2.Controls.Add(Me.picLogotipo)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(757, 494)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Logotipo"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(681, 465)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist3.TabIndex = 42
        Me.SuTabAssist3.TabObject = "picTabs"
        Me.SuTabAssist3.TabPage = CType(2, Short)
        '
        'picLogotipo
        '
        Me.picLogotipo.AutoRedraw = True
        Me.picLogotipo.BackColor = System.Drawing.SystemColors.Control
        Me.picLogotipo.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.picLogotipo.Controls.Add(Me.cmdExclui)
        Me.picLogotipo.Controls.Add(Me.CmdConsultaFoto)
        Me.picLogotipo.Controls.Add(Me.Panel3D1)
        Me.picLogotipo.Controls.Add(Me.lblNmMunicipio)
        Me.picLogotipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picLogotipo.ForeColor = System.Drawing.SystemColors.Control
        Me.picLogotipo.Location = New System.Drawing.Point(4, 4)
        Me.picLogotipo.Name = "picLogotipo"
        Me.picLogotipo.ScaleHeight = 4312.081!
        Me.picLogotipo.ScaleMode = CType(0, VBLibrary.VBRUN.ScaleModeConstants)
        Me.picLogotipo.ScaleWidth = 9333.644!
        Me.picLogotipo.Size = New System.Drawing.Size(665, 329)
        Me.picLogotipo.TabIndex = 41
        '
        'cmdExclui
        '
        Me.cmdExclui.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExclui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExclui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExclui.Location = New System.Drawing.Point(520, 16)
        Me.cmdExclui.Name = "cmdExclui"
        Me.cmdExclui.Size = New System.Drawing.Size(105, 21)
        Me.cmdExclui.TabIndex = 41
        Me.cmdExclui.Text = "&Excluir Logotipo"
        Me.cmdExclui.UseVisualStyleBackColor = False
        '
        'CmdConsultaFoto
        '
        Me.CmdConsultaFoto.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdConsultaFoto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdConsultaFoto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConsultaFoto.Image = CType(resources.GetObject("CmdConsultaFoto.Image"), System.Drawing.Image)
        Me.CmdConsultaFoto.Location = New System.Drawing.Point(160, 12)
        Me.CmdConsultaFoto.Name = "CmdConsultaFoto"
        Me.CmdConsultaFoto.Picture = CType(resources.GetObject("CmdConsultaFoto.Picture"), System.Drawing.Image)
        Me.CmdConsultaFoto.Size = New System.Drawing.Size(20, 21)
        Me.CmdConsultaFoto.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.CmdConsultaFoto.TabIndex = 40
        Me.CmdConsultaFoto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdConsultaFoto.UseVisualStyleBackColor = False
        '
        'Panel3D1
        '
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.Panel3D1.Controls.Add(Me.imgLogotipo)
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.Location = New System.Drawing.Point(16, 40)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(612, 272)
        Me.Panel3D1.TabIndex = 61
        '
        'imgLogotipo
        '
        Me.imgLogotipo.Appearance = CType(0, VBLibrary.VB6AppearanceConstants)
        Me.imgLogotipo.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.imgLogotipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgLogotipo.Location = New System.Drawing.Point(2, 2)
        Me.imgLogotipo.Name = "imgLogotipo"
        Me.imgLogotipo.Size = New System.Drawing.Size(607, 268)
        Me.imgLogotipo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgLogotipo.TabIndex = 0
        Me.imgLogotipo.TabStop = False
        '
        'lblNmMunicipio
        '
        Me.lblNmMunicipio.AutoSize = True
        Me.lblNmMunicipio.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmMunicipio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmMunicipio.Location = New System.Drawing.Point(16, 16)
        Me.lblNmMunicipio.Name = "lblNmMunicipio"
        Me.lblNmMunicipio.Size = New System.Drawing.Size(138, 13)
        Me.lblNmMunicipio.TabIndex = 60
        Me.lblNmMunicipio.Text = "Busca Arquivo do Logotipo:"
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picInformacoesComplementaresEsocial)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(757, 494)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Informações Complementares"
        '
        'picInformacoesComplementaresEsocial
        '
        Me.picInformacoesComplementaresEsocial.BackColor = System.Drawing.SystemColors.Control
        Me.picInformacoesComplementaresEsocial.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.picInformacoesComplementaresEsocial.Controls.Add(Me.OcxInformacoesEnteFederativo)
        Me.picInformacoesComplementaresEsocial.Controls.Add(Me.Frame5)
        Me.picInformacoesComplementaresEsocial.Controls.Add(Me.Frame4)
        Me.picInformacoesComplementaresEsocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picInformacoesComplementaresEsocial.ForeColor = System.Drawing.SystemColors.Control
        Me.picInformacoesComplementaresEsocial.Location = New System.Drawing.Point(4, 4)
        Me.picInformacoesComplementaresEsocial.Name = "picInformacoesComplementaresEsocial"
        Me.picInformacoesComplementaresEsocial.Size = New System.Drawing.Size(753, 484)
        Me.picInformacoesComplementaresEsocial.TabIndex = 70
        '
        'OcxInformacoesEnteFederativo
        '
        Me.OcxInformacoesEnteFederativo.BackColor = System.Drawing.SystemColors.Control
        Me.OcxInformacoesEnteFederativo.Controls.Add(Me.cmbEhEFR)
        Me.OcxInformacoesEnteFederativo.Controls.Add(Me.cmbEsocialPoder)
        Me.OcxInformacoesEnteFederativo.Controls.Add(Me.mskEsocialSubteto)
        Me.OcxInformacoesEnteFederativo.Controls.Add(Me.mskInscricaoEFR)
        Me.OcxInformacoesEnteFederativo.Controls.Add(Me.lblEhEnte)
        Me.OcxInformacoesEnteFederativo.Controls.Add(Me.Label17)
        Me.OcxInformacoesEnteFederativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OcxInformacoesEnteFederativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OcxInformacoesEnteFederativo.Location = New System.Drawing.Point(8, 364)
        Me.OcxInformacoesEnteFederativo.Name = "OcxInformacoesEnteFederativo"
        Me.OcxInformacoesEnteFederativo.Size = New System.Drawing.Size(737, 103)
        Me.OcxInformacoesEnteFederativo.TabIndex = 94
        Me.OcxInformacoesEnteFederativo.TabStop = False
        Me.OcxInformacoesEnteFederativo.Text = "Informações Relativas a Órgão Públicos"
        '
        'cmbEhEFR
        '
        Me.cmbEhEFR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEhEFR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEhEFR.Location = New System.Drawing.Point(196, 76)
        Me.cmbEhEFR.Name = "cmbEhEFR"
        Me.cmbEhEFR.Size = New System.Drawing.Size(97, 21)
        Me.cmbEhEFR.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEhEFR.TabIndex = 99
        '
        'cmbEsocialPoder
        '
        Me.cmbEsocialPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialPoder.Location = New System.Drawing.Point(196, 24)
        Me.cmbEsocialPoder.Name = "cmbEsocialPoder"
        Me.cmbEsocialPoder.Size = New System.Drawing.Size(321, 21)
        Me.cmbEsocialPoder.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialPoder.TabIndex = 94
        '
        'mskEsocialSubteto
        '
        Me.mskEsocialSubteto.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.mskEsocialSubteto.Caption = "Subteto:"
        Me.mskEsocialSubteto.ConsiderNullAsZero = False
        Me.mskEsocialSubteto.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskEsocialSubteto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialSubteto.KeyPreview = True
        Me.mskEsocialSubteto.Location = New System.Drawing.Point(148, 50)
        Me.mskEsocialSubteto.Mask = "##########0,00"
        Me.mskEsocialSubteto.Name = "mskEsocialSubteto"
        Me.mskEsocialSubteto.Size = New System.Drawing.Size(157, 21)
        Me.mskEsocialSubteto.TabIndex = 95
        Me.mskEsocialSubteto.ThousandDelimiter = True
        '
        'mskInscricaoEFR
        '
        Me.mskInscricaoEFR.Caption = "CNPJ do EFR:"
        Me.mskInscricaoEFR.ConsiderNullAsZero = False
        Me.mskInscricaoEFR.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskInscricaoEFR.Enabled = False
        Me.mskInscricaoEFR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInscricaoEFR.KeyPreview = True
        Me.mskInscricaoEFR.Location = New System.Drawing.Point(296, 77)
        Me.mskInscricaoEFR.Mask = "##.###.###/####-##"
        Me.mskInscricaoEFR.Name = "mskInscricaoEFR"
        Me.mskInscricaoEFR.Scrollbars = SUControls.SUMaskScrollbars.psmNone
        Me.mskInscricaoEFR.Size = New System.Drawing.Size(221, 20)
        Me.mskInscricaoEFR.TabIndex = 100
        '
        'lblEhEnte
        '
        Me.lblEhEnte.AutoSize = True
        Me.lblEhEnte.BackColor = System.Drawing.SystemColors.Control
        Me.lblEhEnte.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblEhEnte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEhEnte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEhEnte.Location = New System.Drawing.Point(5, 80)
        Me.lblEhEnte.Name = "lblEhEnte"
        Me.lblEhEnte.Size = New System.Drawing.Size(190, 13)
        Me.lblEhEnte.TabIndex = 101
        Me.lblEhEnte.Text = "É Ente Federativo Responsável (EFR):"
        Me.lblEhEnte.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(157, 27)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(38, 13)
        Me.Label17.TabIndex = 98
        Me.Label17.Text = "Poder:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.cmbEsocialClassificacaoTributaria)
        Me.Frame5.Controls.Add(Me.cmbEsocialCooperativa)
        Me.Frame5.Controls.Add(Me.cmbEsocialConstrutora)
        Me.Frame5.Controls.Add(Me.cmbEsocialDesoneracaoFolha)
        Me.Frame5.Controls.Add(Me.cmbEsocialRegistroEletronico)
        Me.Frame5.Controls.Add(Me.Label7)
        Me.Frame5.Controls.Add(Me.Label8)
        Me.Frame5.Controls.Add(Me.Label9)
        Me.Frame5.Controls.Add(Me.Label11)
        Me.Frame5.Controls.Add(Me.Label13)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 4)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(737, 153)
        Me.Frame5.TabIndex = 72
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Informações da Empresa"
        '
        'cmbEsocialClassificacaoTributaria
        '
        Me.cmbEsocialClassificacaoTributaria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialClassificacaoTributaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialClassificacaoTributaria.Location = New System.Drawing.Point(196, 16)
        Me.cmbEsocialClassificacaoTributaria.Name = "cmbEsocialClassificacaoTributaria"
        Me.cmbEsocialClassificacaoTributaria.Size = New System.Drawing.Size(533, 21)
        Me.cmbEsocialClassificacaoTributaria.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialClassificacaoTributaria.TabIndex = 72
        '
        'cmbEsocialCooperativa
        '
        Me.cmbEsocialCooperativa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialCooperativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialCooperativa.Location = New System.Drawing.Point(196, 43)
        Me.cmbEsocialCooperativa.Name = "cmbEsocialCooperativa"
        Me.cmbEsocialCooperativa.Size = New System.Drawing.Size(533, 21)
        Me.cmbEsocialCooperativa.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialCooperativa.TabIndex = 73
        '
        'cmbEsocialConstrutora
        '
        Me.cmbEsocialConstrutora.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialConstrutora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialConstrutora.Location = New System.Drawing.Point(196, 70)
        Me.cmbEsocialConstrutora.Name = "cmbEsocialConstrutora"
        Me.cmbEsocialConstrutora.Size = New System.Drawing.Size(533, 21)
        Me.cmbEsocialConstrutora.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialConstrutora.TabIndex = 74
        '
        'cmbEsocialDesoneracaoFolha
        '
        Me.cmbEsocialDesoneracaoFolha.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialDesoneracaoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialDesoneracaoFolha.Location = New System.Drawing.Point(196, 97)
        Me.cmbEsocialDesoneracaoFolha.Name = "cmbEsocialDesoneracaoFolha"
        Me.cmbEsocialDesoneracaoFolha.Size = New System.Drawing.Size(533, 21)
        Me.cmbEsocialDesoneracaoFolha.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialDesoneracaoFolha.TabIndex = 75
        '
        'cmbEsocialRegistroEletronico
        '
        Me.cmbEsocialRegistroEletronico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialRegistroEletronico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialRegistroEletronico.Location = New System.Drawing.Point(196, 124)
        Me.cmbEsocialRegistroEletronico.Name = "cmbEsocialRegistroEletronico"
        Me.cmbEsocialRegistroEletronico.Size = New System.Drawing.Size(533, 21)
        Me.cmbEsocialRegistroEletronico.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialRegistroEletronico.TabIndex = 76
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(14, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(181, 13)
        Me.Label7.TabIndex = 91
        Me.Label7.Text = "Classificação Tributária:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(14, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(181, 13)
        Me.Label8.TabIndex = 89
        Me.Label8.Text = "Cooperativa:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(14, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(181, 13)
        Me.Label9.TabIndex = 87
        Me.Label9.Text = "Construtora:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(14, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(181, 13)
        Me.Label11.TabIndex = 85
        Me.Label11.Text = "Desoneração da Folha:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(14, 127)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(181, 13)
        Me.Label13.TabIndex = 83
        Me.Label13.Text = "Registro Eletrônico:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.cmbEsocialIsenta)
        Me.Frame4.Controls.Add(Me.cmbEsocialSiglaMinisterio)
        Me.Frame4.Controls.Add(Me.mskEsocialNumCertificado)
        Me.Frame4.Controls.Add(Me.mskEsocialNumProtocoloRenovacao)
        Me.Frame4.Controls.Add(Me.mskEsocialNumPagina)
        Me.Frame4.Controls.Add(Me.mskEsocialDataEmissao)
        Me.Frame4.Controls.Add(Me.mskEsocialDataValidade)
        Me.Frame4.Controls.Add(Me.mskEsocialDataRenovacao)
        Me.Frame4.Controls.Add(Me.mskEsocialDataPublicacao)
        Me.Frame4.Controls.Add(Me.Label14)
        Me.Frame4.Controls.Add(Me.Label15)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(8, 158)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(737, 204)
        Me.Frame4.TabIndex = 78
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Informações de Isenção"
        '
        'cmbEsocialIsenta
        '
        Me.cmbEsocialIsenta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialIsenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialIsenta.Location = New System.Drawing.Point(196, 16)
        Me.cmbEsocialIsenta.Name = "cmbEsocialIsenta"
        Me.cmbEsocialIsenta.Size = New System.Drawing.Size(345, 21)
        Me.cmbEsocialIsenta.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialIsenta.TabIndex = 78
        '
        'cmbEsocialSiglaMinisterio
        '
        Me.cmbEsocialSiglaMinisterio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEsocialSiglaMinisterio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEsocialSiglaMinisterio.Location = New System.Drawing.Point(196, 44)
        Me.cmbEsocialSiglaMinisterio.Name = "cmbEsocialSiglaMinisterio"
        Me.cmbEsocialSiglaMinisterio.Size = New System.Drawing.Size(345, 21)
        Me.cmbEsocialSiglaMinisterio.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbEsocialSiglaMinisterio.TabIndex = 80
        '
        'mskEsocialNumCertificado
        '
        Me.mskEsocialNumCertificado.Caption = "Número do Certificado:"
        Me.mskEsocialNumCertificado.ConsiderNullAsZero = False
        Me.mskEsocialNumCertificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialNumCertificado.KeyPreview = True
        Me.mskEsocialNumCertificado.Location = New System.Drawing.Point(80, 72)
        Me.mskEsocialNumCertificado.MaxLength = 40
        Me.mskEsocialNumCertificado.Name = "mskEsocialNumCertificado"
        Me.mskEsocialNumCertificado.Size = New System.Drawing.Size(461, 20)
        Me.mskEsocialNumCertificado.TabIndex = 82
        '
        'mskEsocialNumProtocoloRenovacao
        '
        Me.mskEsocialNumProtocoloRenovacao.Caption = "Número do Protocolo de Renovação:"
        Me.mskEsocialNumProtocoloRenovacao.ConsiderNullAsZero = False
        Me.mskEsocialNumProtocoloRenovacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialNumProtocoloRenovacao.KeyPreview = True
        Me.mskEsocialNumProtocoloRenovacao.Location = New System.Drawing.Point(8, 124)
        Me.mskEsocialNumProtocoloRenovacao.MaxLength = 40
        Me.mskEsocialNumProtocoloRenovacao.Name = "mskEsocialNumProtocoloRenovacao"
        Me.mskEsocialNumProtocoloRenovacao.Size = New System.Drawing.Size(533, 20)
        Me.mskEsocialNumProtocoloRenovacao.TabIndex = 88
        '
        'mskEsocialNumPagina
        '
        Me.mskEsocialNumPagina.Alignment = SUControls.SUMaskAlignment.amRightJustify
        Me.mskEsocialNumPagina.Caption = "Número da Página do DOU:"
        Me.mskEsocialNumPagina.ConsiderNullAsZero = False
        Me.mskEsocialNumPagina.DataType = SUControls.SUMaskDataType.psmNumeric
        Me.mskEsocialNumPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialNumPagina.KeyPreview = True
        Me.mskEsocialNumPagina.Location = New System.Drawing.Point(314, 178)
        Me.mskEsocialNumPagina.Mask = "#####"
        Me.mskEsocialNumPagina.Name = "mskEsocialNumPagina"
        Me.mskEsocialNumPagina.Size = New System.Drawing.Size(226, 20)
        Me.mskEsocialNumPagina.TabIndex = 93
        '
        'mskEsocialDataEmissao
        '
        Me.mskEsocialDataEmissao.Caption = "Data de Emissão:"
        Me.mskEsocialDataEmissao.ConsiderNullAsZero = False
        Me.mskEsocialDataEmissao.DataType = SUControls.SUMaskDataType.psmDate
        Me.mskEsocialDataEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialDataEmissao.HelpButton = True
        Me.mskEsocialDataEmissao.KeyPreview = True
        Me.mskEsocialDataEmissao.Location = New System.Drawing.Point(104, 99)
        Me.mskEsocialDataEmissao.Mask = "DD/MM/YYYY"
        Me.mskEsocialDataEmissao.Name = "mskEsocialDataEmissao"
        Me.mskEsocialDataEmissao.Size = New System.Drawing.Size(197, 20)
        Me.mskEsocialDataEmissao.TabIndex = 84
        Me.mskEsocialDataEmissao.Version = SUControls.SUMaskButton.psmSimple
        '
        'mskEsocialDataValidade
        '
        Me.mskEsocialDataValidade.Caption = "Data de Vencimento:"
        Me.mskEsocialDataValidade.ConsiderNullAsZero = False
        Me.mskEsocialDataValidade.DataType = SUControls.SUMaskDataType.psmDate
        Me.mskEsocialDataValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialDataValidade.HelpButton = True
        Me.mskEsocialDataValidade.KeyPreview = True
        Me.mskEsocialDataValidade.Location = New System.Drawing.Point(347, 98)
        Me.mskEsocialDataValidade.Mask = "DD/MM/YYYY"
        Me.mskEsocialDataValidade.Name = "mskEsocialDataValidade"
        Me.mskEsocialDataValidade.Size = New System.Drawing.Size(213, 20)
        Me.mskEsocialDataValidade.TabIndex = 86
        Me.mskEsocialDataValidade.Version = SUControls.SUMaskButton.psmSimple
        '
        'mskEsocialDataRenovacao
        '
        Me.mskEsocialDataRenovacao.Caption = "Data de Renovação:"
        Me.mskEsocialDataRenovacao.ConsiderNullAsZero = False
        Me.mskEsocialDataRenovacao.DataType = SUControls.SUMaskDataType.psmDate
        Me.mskEsocialDataRenovacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialDataRenovacao.HelpButton = True
        Me.mskEsocialDataRenovacao.KeyPreview = True
        Me.mskEsocialDataRenovacao.Location = New System.Drawing.Point(88, 150)
        Me.mskEsocialDataRenovacao.Mask = "DD/MM/YYYY"
        Me.mskEsocialDataRenovacao.Name = "mskEsocialDataRenovacao"
        Me.mskEsocialDataRenovacao.Size = New System.Drawing.Size(213, 20)
        Me.mskEsocialDataRenovacao.TabIndex = 90
        Me.mskEsocialDataRenovacao.Version = SUControls.SUMaskButton.psmSimple
        '
        'mskEsocialDataPublicacao
        '
        Me.mskEsocialDataPublicacao.Caption = "Data de Publicação no DOU:"
        Me.mskEsocialDataPublicacao.ConsiderNullAsZero = False
        Me.mskEsocialDataPublicacao.DataType = SUControls.SUMaskDataType.psmDate
        Me.mskEsocialDataPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEsocialDataPublicacao.HelpButton = True
        Me.mskEsocialDataPublicacao.KeyPreview = True
        Me.mskEsocialDataPublicacao.Location = New System.Drawing.Point(48, 177)
        Me.mskEsocialDataPublicacao.Mask = "DD/MM/YYYY"
        Me.mskEsocialDataPublicacao.Name = "mskEsocialDataPublicacao"
        Me.mskEsocialDataPublicacao.Size = New System.Drawing.Size(253, 20)
        Me.mskEsocialDataPublicacao.TabIndex = 92
        Me.mskEsocialDataPublicacao.Version = SUControls.SUMaskButton.psmSimple
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(14, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(181, 13)
        Me.Label14.TabIndex = 79
        Me.Label14.Text = "Isenta:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(14, 47)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(181, 17)
        Me.Label15.TabIndex = 77
        Me.Label15.Text = "Sigla do Ministério:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "R"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Text = "Renumerar"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.PositioningBar = False
        Me.sbbButtonBar.Size = New System.Drawing.Size(781, 39)
        Me.sbbButtonBar.TabIndex = 54
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 45
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 44
        '
        'frmManutencaoEmpresa
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(781, 572)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 99195
        Me.HelpFile = Global.Torravo.GP.frmBase.HelpFiles.GP_Principal
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(176, 52)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmManutencaoEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção da Empresa"
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAviso.ResumeLayout(False)
        Me.pnlAviso.PerformLayout()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picCadastro.ResumeLayout(False)
        Me.picCadastro.PerformLayout()
        CType(Me.txtNmAtividadeEconomicaPreponderante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAtividadeEconomicaPreponderante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskNrHabitantes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmAtividadeEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAtividadeSecundaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNaEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAtividadeEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picDadosGerais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDadosGerais.ResumeLayout(False)
        Me.picDadosGerais.PerformLayout()
        Me.fraBloqueio.ResumeLayout(False)
        Me.fraBloqueio.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.MsknrRegistroFichaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCustomizado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEventoOcorExame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmDV.ResumeLayout(False)
        Me.frmDV.PerformLayout()
        CType(Me.txtdsPesosCalculoDigito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.MskcdEventoExame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdNaturezaJuridica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFilialRecFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picLogotipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picLogotipo.ResumeLayout(False)
        Me.picLogotipo.PerformLayout()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1.ResumeLayout(False)
        Me.Panel3D1.PerformLayout()
        CType(Me.imgLogotipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picInformacoesComplementaresEsocial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picInformacoesComplementaresEsocial.ResumeLayout(False)
        Me.OcxInformacoesEnteFederativo.ResumeLayout(False)
        Me.OcxInformacoesEnteFederativo.PerformLayout()
        CType(Me.mskEsocialSubteto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInscricaoEFR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        CType(Me.mskEsocialNumCertificado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEsocialNumProtocoloRenovacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEsocialNumPagina, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEsocialDataEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEsocialDataValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEsocialDataRenovacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEsocialDataPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
