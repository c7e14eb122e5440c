Imports VBLibrary

Partial Class frmFundamentoLegal
    Inherits SUControls.SUForm
    
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFundamentoLegal))
        Dim ButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.TabFundamentoLegal = New SUControls.SUTab
        Me.TabFundamentoLegalPagina0 = New System.Windows.Forms.TabPage
        Me.fraDadosLeiAutorizativa = New SUControls.SUFrame
        Me.txtnrLei = New SUControls.SUMask
        Me.cboTipoLei = New SUControls.SUComboBox
        Me.mskdtLei2 = New SUControls.SUMask
        Me.mskdtLei = New SUControls.SUMask
        Me.mskdtInicioVigencia2 = New SUControls.SUMask
        Me.lblLei = New SUControls.SULabel
        Me.fraDadosFundamento = New SUControls.SUFrame
        Me.cboTipoCredito = New SUControls.SUComboBox
        Me.chkUtilizaLimiteCredito = New SUControls.SUCheckBox
        Me.txtVlCredito = New SUControls.SUMask
        Me.txtVlFundamento = New SUControls.SUMask
        Me.Label2 = New SUControls.SULabel
        Me.Frame3 = New SUControls.SUFrame
        Me.mskdtTerminoVigencia = New SUControls.SUMask
        Me.lblContadorDescricao = New System.Windows.Forms.Label
        Me.mskcdCodigoExclusao = New SUControls.SUMask
        Me.chkUtilizaOutrasUnidades = New SUControls.SUCheckBox
        Me.txtNrLegislativo = New SUControls.SUMask
        Me.mskDescricao = New SUControls.SUMask
        Me.cboIdFundamentoLegal = New SUControls.SUComboBox
        Me.mskNrDiarioOficial = New SUControls.SUMask
        Me.mskdtFundamentoLegal = New SUControls.SUMask
        Me.mskdtPublicacaoFundamentoLegal = New SUControls.SUMask
        Me.mskcdUG = New SUControls.SUMask
        Me.mskCdEmenta = New SUControls.SUMask
        Me.msknrFundamentoLegal = New SUControls.SUMask
        Me.mskdtInicioVigencia = New SUControls.SUMask
        Me.lblidFundamentoLegal = New SUControls.SULabel
        Me.TabFundamentoLegalPagina1 = New System.Windows.Forms.TabPage
        Me.fraArquivo = New SUControls.SUFrame
        Me.trgArquivo = New SUControls.SUGrid
        Me.fraPublicidade = New SUControls.SUFrame
        Me.trgPublicidade = New SUControls.SUGrid
        Me.fraTextoJuridico = New SUControls.SUFrame
        Me.chkIndicadorTextoOriginal = New SUControls.SUCheckBox
        Me.cboNaturezaTextoJuridico = New SUControls.SUComboBox
        Me.chkControleInterno = New SUControls.SUCheckBox
        Me.Label3 = New SUControls.SULabel
        Me.TabFundamentoLegalPagina2 = New System.Windows.Forms.TabPage
        Me.fraDadosLei = New SUControls.SUFrame
        Me.lbldtDevolucaoExecutivo = New SUControls.SULabel
        Me.mskdtEnvioLegislativo = New SUControls.SUMask
        Me.txtnrProtocoloLegislativo = New SUControls.SUMask
        Me.mskdtDevolucaoLegislativo = New SUControls.SUMask
        Me.lbldtEnvioLegislativo = New SUControls.SULabel
        Me.lblProtocoloLegislativo = New SUControls.SULabel
        Me.TabFundamentoLegalPagina3 = New System.Windows.Forms.TabPage
        Me.mskDtAnoContrato = New SUControls.SUMask
        Me.txtNrContrato = New SUControls.SUMask
        Me.TabFundamentoLegalPàgina2 = New System.Windows.Forms.TabPage
        Me.CdFile = New SUControls.SUCommonDialog
        Me.ImageList1_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New SUControls.SUImageList
        Me.TabAstDC_Prox = New SUControls.SUTabAssist
        Me.sbbButtonBar.BeginInit()
        Me.TabFundamentoLegal.BeginInit()
        Me.TabFundamentoLegal.SuspendLayout()
        Me.TabFundamentoLegalPagina0.SuspendLayout()
        Me.fraDadosLeiAutorizativa.SuspendLayout()
        Me.txtnrLei.BeginInit()
        Me.mskdtLei2.BeginInit()
        Me.mskdtLei.BeginInit()
        Me.mskdtInicioVigencia2.BeginInit()
        Me.fraDadosFundamento.SuspendLayout()
        Me.txtVlCredito.BeginInit()
        Me.txtVlFundamento.BeginInit()
        Me.Frame3.SuspendLayout()
        Me.mskdtTerminoVigencia.BeginInit()
        Me.mskcdCodigoExclusao.BeginInit()
        Me.txtNrLegislativo.BeginInit()
        Me.mskDescricao.BeginInit()
        Me.mskNrDiarioOficial.BeginInit()
        Me.mskdtFundamentoLegal.BeginInit()
        Me.mskdtPublicacaoFundamentoLegal.BeginInit()
        Me.mskcdUG.BeginInit()
        Me.mskCdEmenta.BeginInit()
        Me.msknrFundamentoLegal.BeginInit()
        Me.mskdtInicioVigencia.BeginInit()
        Me.TabFundamentoLegalPagina1.SuspendLayout()
        Me.fraArquivo.SuspendLayout()
        Me.trgArquivo.BeginInit()
        Me.fraPublicidade.SuspendLayout()
        Me.trgPublicidade.BeginInit()
        Me.fraTextoJuridico.SuspendLayout()
        Me.TabFundamentoLegalPagina2.SuspendLayout()
        Me.fraDadosLei.SuspendLayout()
        Me.mskdtEnvioLegislativo.BeginInit()
        Me.txtnrProtocoloLegislativo.BeginInit()
        Me.mskdtDevolucaoLegislativo.BeginInit()
        Me.TabFundamentoLegalPagina3.SuspendLayout()
        Me.mskDtAnoContrato.BeginInit()
        Me.txtNrContrato.BeginInit()
        Me.ImageList1.BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton1.AccessKey = "G"
        ButtonBarButton1.Default = True
        ButtonBarButton1.Enabled = False
        ButtonBarButton1.Text = "Grava"
        ButtonBarButton2.AccessKey = "E"
        ButtonBarButton2.CausesValidation = False
        ButtonBarButton2.Default = True
        ButtonBarButton2.Enabled = False
        ButtonBarButton2.Text = "Exclui"
        ButtonBarButton3.AccessKey = "I"
        ButtonBarButton3.CausesValidation = False
        ButtonBarButton3.Default = True
        ButtonBarButton3.Text = "Imprime"
        ButtonBarButton4.AccessKey = "R"
        ButtonBarButton4.CausesValidation = False
        ButtonBarButton4.Default = True
        ButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton12.Picture"), System.Drawing.Image)
        ButtonBarButton4.Text = BOTAO_RELACIONAMENTO_UGS
        ButtonBarButton5.AccessKey = "L"
        ButtonBarButton5.CausesValidation = False
        ButtonBarButton5.Default = True
        ButtonBarButton5.SeparatorAfter = True
        ButtonBarButton5.Text = "Limpa"
        ButtonBarButton6.CausesValidation = False
        ButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton14.Picture"), System.Drawing.Image)
        ButtonBarButton6.Text = "Seleciona Anexo"
        ButtonBarButton7.CausesValidation = False
        ButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton15.Picture"), System.Drawing.Image)
        ButtonBarButton7.Text = "Visualiza Anexo"
        ButtonBarButton8.CausesValidation = False
        ButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton16.Picture"), System.Drawing.Image)
        ButtonBarButton8.Text = "Exclui Anexo"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(636, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'TabFundamentoLegal
        '
        Me.TabFundamentoLegal.Controls.Add(Me.TabFundamentoLegalPagina0)
        Me.TabFundamentoLegal.Controls.Add(Me.TabFundamentoLegalPagina1)
        Me.TabFundamentoLegal.Controls.Add(Me.TabFundamentoLegalPagina2)
        Me.TabFundamentoLegal.Controls.Add(Me.TabFundamentoLegalPagina3)
        Me.TabFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabFundamentoLegal.ItemSize = New System.Drawing.Size(62, 0)
        Me.TabFundamentoLegal.Location = New System.Drawing.Point(6, 33)
        Me.TabFundamentoLegal.Multiline = True
        Me.TabFundamentoLegal.Name = "TabFundamentoLegal"
        Me.TabFundamentoLegal.SelectedIndex = 0
        Me.TabFundamentoLegal.ShowToolTips = True
        Me.TabFundamentoLegal.Size = New System.Drawing.Size(625, 510)
        Me.TabFundamentoLegal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabFundamentoLegal.Tab = 0
        Me.TabFundamentoLegal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.TabFundamentoLegal.TabIndex = 4
        Me.TabFundamentoLegal.TabMaxWidth = 0
        '
        'TabFundamentoLegalPagina0
        '
        Me.TabFundamentoLegalPagina0.BackColor = System.Drawing.SystemColors.Control
        Me.TabFundamentoLegalPagina0.Controls.Add(Me.fraDadosLeiAutorizativa)
        Me.TabFundamentoLegalPagina0.Controls.Add(Me.fraDadosFundamento)
        Me.TabFundamentoLegalPagina0.Controls.Add(Me.Frame3)
        Me.TabFundamentoLegalPagina0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabFundamentoLegalPagina0.Location = New System.Drawing.Point(4, 22)
        Me.TabFundamentoLegalPagina0.Name = "TabFundamentoLegalPagina0"
        Me.TabFundamentoLegalPagina0.Size = New System.Drawing.Size(617, 484)
        Me.TabFundamentoLegalPagina0.TabIndex = 0
        Me.TabFundamentoLegalPagina0.Text = "Dados Cadastrais"
        '
        'fraDadosLeiAutorizativa
        '
        Me.fraDadosLeiAutorizativa.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosLeiAutorizativa.Controls.Add(Me.txtnrLei)
        Me.fraDadosLeiAutorizativa.Controls.Add(Me.cboTipoLei)
        Me.fraDadosLeiAutorizativa.Controls.Add(Me.mskdtLei2)
        Me.fraDadosLeiAutorizativa.Controls.Add(Me.mskdtLei)
        Me.fraDadosLeiAutorizativa.Controls.Add(Me.mskdtInicioVigencia2)
        Me.fraDadosLeiAutorizativa.Controls.Add(Me.lblLei)
        Me.fraDadosLeiAutorizativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosLeiAutorizativa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosLeiAutorizativa.Location = New System.Drawing.Point(7, 311)
        Me.fraDadosLeiAutorizativa.Name = "fraDadosLeiAutorizativa"
        Me.fraDadosLeiAutorizativa.Size = New System.Drawing.Size(601, 99)
        Me.fraDadosLeiAutorizativa.TabIndex = 4
        Me.fraDadosLeiAutorizativa.TabStop = False
        Me.fraDadosLeiAutorizativa.Text = "Dados da Lei Autorizativa"
        '
        'txtnrLei
        '
        Me.txtnrLei.Caption = "Número:"
        Me.txtnrLei.ConsiderNullAsZero = False
        Me.txtnrLei.DescriptionLength = 25
        Me.txtnrLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrLei.HelpButton = True
        Me.txtnrLei.KeyPreview = True
        Me.txtnrLei.Location = New System.Drawing.Point(59, 19)
        Me.txtnrLei.MaxLength = 16
        Me.txtnrLei.Name = "txtnrLei"
        Me.txtnrLei.Size = New System.Drawing.Size(506, 20)
        Me.txtnrLei.TabIndex = 11
        '
        'cboTipoLei
        '
        Me.cboTipoLei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoLei.Enabled = False
        Me.cboTipoLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoLei.Location = New System.Drawing.Point(459, 68)
        Me.cboTipoLei.Name = "cboTipoLei"
        Me.cboTipoLei.Size = New System.Drawing.Size(104, 21)
        Me.cboTipoLei.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoLei.TabIndex = 16
        Me.cboTipoLei.Visible = False
        '
        'mskdtLei2
        '
        Me.mskdtLei2.Caption = "Data de Criação:"
        Me.mskdtLei2.ConsiderNullAsZero = False
        Me.mskdtLei2.Enabled = False
        Me.mskdtLei2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtLei2.KeyPreview = True
        Me.mskdtLei2.Location = New System.Drawing.Point(19, 42)
        Me.mskdtLei2.MaxLength = 32767
        Me.mskdtLei2.Name = "mskdtLei2"
        Me.mskdtLei2.Size = New System.Drawing.Size(192, 20)
        Me.mskdtLei2.TabIndex = 13
        '
        'mskdtLei
        '
        Me.mskdtLei.Caption = "Data de Publicação:"
        Me.mskdtLei.ConsiderNullAsZero = False
        Me.mskdtLei.Enabled = False
        Me.mskdtLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtLei.KeyPreview = True
        Me.mskdtLei.Location = New System.Drawing.Point(351, 42)
        Me.mskdtLei.MaxLength = 32767
        Me.mskdtLei.Name = "mskdtLei"
        Me.mskdtLei.Size = New System.Drawing.Size(212, 20)
        Me.mskdtLei.TabIndex = 15
        '
        'mskdtInicioVigencia2
        '
        Me.mskdtInicioVigencia2.Caption = "Início da Vigência:"
        Me.mskdtInicioVigencia2.ConsiderNullAsZero = False
        Me.mskdtInicioVigencia2.Enabled = False
        Me.mskdtInicioVigencia2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigencia2.KeyPreview = True
        Me.mskdtInicioVigencia2.Location = New System.Drawing.Point(7, 66)
        Me.mskdtInicioVigencia2.MaxLength = 10
        Me.mskdtInicioVigencia2.Name = "mskdtInicioVigencia2"
        Me.mskdtInicioVigencia2.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigencia2.TabIndex = 14
        '
        'lblLei
        '
        Me.lblLei.BackColor = System.Drawing.SystemColors.Control
        Me.lblLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLei.Location = New System.Drawing.Point(395, 72)
        Me.lblLei.Name = "lblLei"
        Me.lblLei.Size = New System.Drawing.Size(63, 13)
        Me.lblLei.TabIndex = 21
        Me.lblLei.Text = "Tipo da Lei:"
        Me.lblLei.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblLei.Visible = False
        '
        'fraDadosFundamento
        '
        Me.fraDadosFundamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosFundamento.Controls.Add(Me.TabAstDC_Prox)
        Me.fraDadosFundamento.Controls.Add(Me.cboTipoCredito)
        Me.fraDadosFundamento.Controls.Add(Me.chkUtilizaLimiteCredito)
        Me.fraDadosFundamento.Controls.Add(Me.txtVlCredito)
        Me.fraDadosFundamento.Controls.Add(Me.txtVlFundamento)
        Me.fraDadosFundamento.Controls.Add(Me.Label2)
        Me.fraDadosFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosFundamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosFundamento.Location = New System.Drawing.Point(7, 410)
        Me.fraDadosFundamento.Name = "fraDadosFundamento"
        Me.fraDadosFundamento.Size = New System.Drawing.Size(601, 71)
        Me.fraDadosFundamento.TabIndex = 5
        Me.fraDadosFundamento.TabStop = False
        Me.fraDadosFundamento.Text = "Outros Dados do Fundamento Legal"
        '
        'cboTipoCredito
        '
        Me.cboTipoCredito.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCredito.Location = New System.Drawing.Point(107, 19)
        Me.cboTipoCredito.Name = "cboTipoCredito"
        Me.cboTipoCredito.Size = New System.Drawing.Size(144, 21)
        Me.cboTipoCredito.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCredito.TabIndex = 17
        '
        'chkUtilizaLimiteCredito
        '
        Me.chkUtilizaLimiteCredito.BackColor = System.Drawing.SystemColors.Control
        Me.chkUtilizaLimiteCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUtilizaLimiteCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUtilizaLimiteCredito.Location = New System.Drawing.Point(321, 21)
        Me.chkUtilizaLimiteCredito.Name = "chkUtilizaLimiteCredito"
        Me.chkUtilizaLimiteCredito.Size = New System.Drawing.Size(243, 19)
        Me.chkUtilizaLimiteCredito.TabIndex = 19
        Me.chkUtilizaLimiteCredito.Text = "&Utiliza Limite de Crédito da Lei Orçamentária"
        Me.chkUtilizaLimiteCredito.UseVisualStyleBackColor = False
        '
        'txtVlCredito
        '
        Me.txtVlCredito.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlCredito.Caption = "Valor do Crédito:"
        Me.txtVlCredito.ConsiderNullAsZero = False
        Me.txtVlCredito.Enabled = False
        Me.txtVlCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlCredito.KeyPreview = True
        Me.txtVlCredito.Location = New System.Drawing.Point(321, 46)
        Me.txtVlCredito.MaxLength = 32767
        Me.txtVlCredito.Name = "txtVlCredito"
        Me.txtVlCredito.Size = New System.Drawing.Size(233, 20)
        Me.txtVlCredito.TabIndex = 20
        Me.txtVlCredito.Tag = "N 13,2"
        '
        'txtVlFundamento
        '
        Me.txtVlFundamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlFundamento.Caption = "Valor por Ementa:"
        Me.txtVlFundamento.ConsiderNullAsZero = False
        Me.txtVlFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlFundamento.KeyPreview = True
        Me.txtVlFundamento.Location = New System.Drawing.Point(15, 46)
        Me.txtVlFundamento.MaxLength = 32767
        Me.txtVlFundamento.Name = "txtVlFundamento"
        Me.txtVlFundamento.Size = New System.Drawing.Size(236, 20)
        Me.txtVlFundamento.TabIndex = 18
        Me.txtVlFundamento.Tag = "N 13,2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(23, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Tipo de Crédito:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.mskdtTerminoVigencia)
        Me.Frame3.Controls.Add(Me.lblContadorDescricao)
        Me.Frame3.Controls.Add(Me.mskcdCodigoExclusao)
        Me.Frame3.Controls.Add(Me.chkUtilizaOutrasUnidades)
        Me.Frame3.Controls.Add(Me.txtNrLegislativo)
        Me.Frame3.Controls.Add(Me.mskDescricao)
        Me.Frame3.Controls.Add(Me.cboIdFundamentoLegal)
        Me.Frame3.Controls.Add(Me.mskNrDiarioOficial)
        Me.Frame3.Controls.Add(Me.mskdtFundamentoLegal)
        Me.Frame3.Controls.Add(Me.mskdtPublicacaoFundamentoLegal)
        Me.Frame3.Controls.Add(Me.mskcdUG)
        Me.Frame3.Controls.Add(Me.mskCdEmenta)
        Me.Frame3.Controls.Add(Me.msknrFundamentoLegal)
        Me.Frame3.Controls.Add(Me.mskdtInicioVigencia)
        Me.Frame3.Controls.Add(Me.lblidFundamentoLegal)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(7, 3)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(601, 308)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Dados do Fundamento Legal"
        '
        'mskdtTerminoVigencia
        '
        Me.mskdtTerminoVigencia.Caption = "Término da Vigência:"
        Me.mskdtTerminoVigencia.ConsiderNullAsZero = False
        Me.mskdtTerminoVigencia.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtTerminoVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtTerminoVigencia.HelpButton = True
        Me.mskdtTerminoVigencia.KeyPreview = True
        Me.mskdtTerminoVigencia.Location = New System.Drawing.Point(352, 113)
        Me.mskdtTerminoVigencia.Mask = "DD/MM/YYYY"
        Me.mskdtTerminoVigencia.Name = "mskdtTerminoVigencia"
        Me.mskdtTerminoVigencia.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtTerminoVigencia.Size = New System.Drawing.Size(212, 20)
        Me.mskdtTerminoVigencia.TabIndex = 7
        Me.mskdtTerminoVigencia.Version = SUControls.SUMaskButton.Basic
        '
        'lblContadorDescricao
        '
        Me.lblContadorDescricao.Location = New System.Drawing.Point(432, 256)
        Me.lblContadorDescricao.Name = "lblContadorDescricao"
        Me.lblContadorDescricao.Size = New System.Drawing.Size(132, 14)
        Me.lblContadorDescricao.TabIndex = 25
        Me.lblContadorDescricao.Text = "Caracteres restantes: 500"
        Me.lblContadorDescricao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblContadorDescricao.Visible = False
        '
        'mskcdCodigoExclusao
        '
        Me.mskcdCodigoExclusao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCodigoExclusao.Caption = "Código Exclusão:"
        Me.mskcdCodigoExclusao.ConsiderNullAsZero = False
        Me.mskcdCodigoExclusao.ConsiderNumberAsString = True
        Me.mskcdCodigoExclusao.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdCodigoExclusao.DescriptionLength = 25
        Me.mskcdCodigoExclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCodigoExclusao.HelpButton = True
        Me.mskcdCodigoExclusao.KeyPreview = True
        Me.mskcdCodigoExclusao.Location = New System.Drawing.Point(15, 282)
        Me.mskcdCodigoExclusao.Mask = "###"
        Me.mskcdCodigoExclusao.Name = "mskcdCodigoExclusao"
        Me.mskcdCodigoExclusao.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdCodigoExclusao.Size = New System.Drawing.Size(424, 20)
        Me.mskcdCodigoExclusao.TabIndex = 13
        Me.mskcdCodigoExclusao.Visible = False
        '
        'chkUtilizaOutrasUnidades
        '
        Me.chkUtilizaOutrasUnidades.BackColor = System.Drawing.SystemColors.Control
        Me.chkUtilizaOutrasUnidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUtilizaOutrasUnidades.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUtilizaOutrasUnidades.Location = New System.Drawing.Point(107, 191)
        Me.chkUtilizaOutrasUnidades.Name = "chkUtilizaOutrasUnidades"
        Me.chkUtilizaOutrasUnidades.Size = New System.Drawing.Size(336, 19)
        Me.chkUtilizaOutrasUnidades.TabIndex = 10
        Me.chkUtilizaOutrasUnidades.Text = "&Utiliza Fundamento Legal em Outras Unidades Gestoras"
        Me.chkUtilizaOutrasUnidades.UseVisualStyleBackColor = False
        '
        'txtNrLegislativo
        '
        Me.txtNrLegislativo.Caption = "Nº no Legislativo:"
        Me.txtNrLegislativo.ConsiderNullAsZero = False
        Me.txtNrLegislativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrLegislativo.KeyPreview = True
        Me.txtNrLegislativo.Location = New System.Drawing.Point(15, 258)
        Me.txtNrLegislativo.MaxLength = 32767
        Me.txtNrLegislativo.Name = "txtNrLegislativo"
        Me.txtNrLegislativo.Size = New System.Drawing.Size(196, 20)
        Me.txtNrLegislativo.TabIndex = 12
        '
        'mskDescricao
        '
        Me.mskDescricao.Caption = "Descrição:"
        Me.mskDescricao.ConsiderNullAsZero = False
        Me.mskDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescricao.KeyPreview = True
        Me.mskDescricao.Location = New System.Drawing.Point(47, 210)
        Me.mskDescricao.MaxLength = 500
        Me.mskDescricao.MultiLine = True
        Me.mskDescricao.Name = "mskDescricao"
        Me.mskDescricao.Size = New System.Drawing.Size(517, 44)
        Me.mskDescricao.TabIndex = 11
        '
        'cboIdFundamentoLegal
        '
        Me.cboIdFundamentoLegal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdFundamentoLegal.Location = New System.Drawing.Point(107, 41)
        Me.cboIdFundamentoLegal.Name = "cboIdFundamentoLegal"
        Me.cboIdFundamentoLegal.Size = New System.Drawing.Size(181, 21)
        Me.cboIdFundamentoLegal.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboIdFundamentoLegal.TabIndex = 2
        '
        'mskNrDiarioOficial
        '
        Me.mskNrDiarioOficial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrDiarioOficial.Caption = "Nº do Diário Oficial:"
        Me.mskNrDiarioOficial.ConsiderNullAsZero = False
        Me.mskNrDiarioOficial.DataType = SUControls.SUMaskDataType.Number
        Me.mskNrDiarioOficial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiarioOficial.KeyPreview = True
        Me.mskNrDiarioOficial.Location = New System.Drawing.Point(8, 139)
        Me.mskNrDiarioOficial.Mask = "######"
        Me.mskNrDiarioOficial.Name = "mskNrDiarioOficial"
        Me.mskNrDiarioOficial.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskNrDiarioOficial.Size = New System.Drawing.Size(204, 20)
        Me.mskNrDiarioOficial.TabIndex = 8
        '
        'mskdtFundamentoLegal
        '
        Me.mskdtFundamentoLegal.Caption = "Data de Criação:"
        Me.mskdtFundamentoLegal.ConsiderNullAsZero = False
        Me.mskdtFundamentoLegal.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFundamentoLegal.HelpButton = True
        Me.mskdtFundamentoLegal.KeyPreview = True
        Me.mskdtFundamentoLegal.Location = New System.Drawing.Point(20, 89)
        Me.mskdtFundamentoLegal.Mask = "DD/MM/YYYY"
        Me.mskdtFundamentoLegal.Name = "mskdtFundamentoLegal"
        Me.mskdtFundamentoLegal.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtFundamentoLegal.Size = New System.Drawing.Size(192, 20)
        Me.mskdtFundamentoLegal.TabIndex = 4
        Me.mskdtFundamentoLegal.Version = SUControls.SUMaskButton.Basic
        '
        'mskdtPublicacaoFundamentoLegal
        '
        Me.mskdtPublicacaoFundamentoLegal.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoFundamentoLegal.ConsiderNullAsZero = False
        Me.mskdtPublicacaoFundamentoLegal.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtPublicacaoFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoFundamentoLegal.HelpButton = True
        Me.mskdtPublicacaoFundamentoLegal.KeyPreview = True
        Me.mskdtPublicacaoFundamentoLegal.Location = New System.Drawing.Point(352, 89)
        Me.mskdtPublicacaoFundamentoLegal.Mask = "DD/MM/YYYY"
        Me.mskdtPublicacaoFundamentoLegal.Name = "mskdtPublicacaoFundamentoLegal"
        Me.mskdtPublicacaoFundamentoLegal.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtPublicacaoFundamentoLegal.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoFundamentoLegal.TabIndex = 5
        Me.mskdtPublicacaoFundamentoLegal.Version = SUControls.SUMaskButton.Basic
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.DescriptionLength = 36
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(16, 165)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdUG.Size = New System.Drawing.Size(548, 20)
        Me.mskcdUG.TabIndex = 9
        '
        'mskCdEmenta
        '
        Me.mskCdEmenta.Caption = "Código da Ementa:"
        Me.mskCdEmenta.ConsiderNullAsZero = False
        Me.mskCdEmenta.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdEmenta.DescriptionLength = 37
        Me.mskCdEmenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmenta.HelpButton = True
        Me.mskCdEmenta.KeyPreview = True
        Me.mskCdEmenta.Location = New System.Drawing.Point(7, 65)
        Me.mskCdEmenta.Mask = "##"
        Me.mskCdEmenta.Name = "mskCdEmenta"
        Me.mskCdEmenta.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdEmenta.Size = New System.Drawing.Size(557, 20)
        Me.mskCdEmenta.TabIndex = 3
        '
        'msknrFundamentoLegal
        '
        Me.msknrFundamentoLegal.Caption = "Número:"
        Me.msknrFundamentoLegal.ConsiderNullAsZero = False
        Me.msknrFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoLegal.HelpButton = True
        Me.msknrFundamentoLegal.KeyPreview = True
        Me.msknrFundamentoLegal.Location = New System.Drawing.Point(59, 17)
        Me.msknrFundamentoLegal.MaxLength = 16
        Me.msknrFundamentoLegal.Name = "msknrFundamentoLegal"
        Me.msknrFundamentoLegal.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.msknrFundamentoLegal.Size = New System.Drawing.Size(248, 20)
        Me.msknrFundamentoLegal.TabIndex = 0
        '
        'mskdtInicioVigencia
        '
        Me.mskdtInicioVigencia.Caption = "Início da Vigência:"
        Me.mskdtInicioVigencia.ConsiderNullAsZero = False
        Me.mskdtInicioVigencia.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtInicioVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigencia.HelpButton = True
        Me.mskdtInicioVigencia.KeyPreview = True
        Me.mskdtInicioVigencia.Location = New System.Drawing.Point(8, 113)
        Me.mskdtInicioVigencia.Mask = "DD/MM/YYYY"
        Me.mskdtInicioVigencia.Name = "mskdtInicioVigencia"
        Me.mskdtInicioVigencia.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtInicioVigencia.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigencia.TabIndex = 6
        Me.mskdtInicioVigencia.Version = SUControls.SUMaskButton.Basic
        '
        'lblidFundamentoLegal
        '
        Me.lblidFundamentoLegal.AutoSize = True
        Me.lblidFundamentoLegal.BackColor = System.Drawing.SystemColors.Control
        Me.lblidFundamentoLegal.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblidFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidFundamentoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidFundamentoLegal.Location = New System.Drawing.Point(74, 44)
        Me.lblidFundamentoLegal.Name = "lblidFundamentoLegal"
        Me.lblidFundamentoLegal.Size = New System.Drawing.Size(31, 13)
        Me.lblidFundamentoLegal.TabIndex = 1
        Me.lblidFundamentoLegal.Text = "Tipo:"
        Me.lblidFundamentoLegal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabFundamentoLegalPagina1
        '
        Me.TabFundamentoLegalPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.TabFundamentoLegalPagina1.Controls.Add(Me.fraArquivo)
        Me.TabFundamentoLegalPagina1.Controls.Add(Me.fraPublicidade)
        Me.TabFundamentoLegalPagina1.Controls.Add(Me.fraTextoJuridico)
        Me.TabFundamentoLegalPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabFundamentoLegalPagina1.Location = New System.Drawing.Point(4, 22)
        Me.TabFundamentoLegalPagina1.Name = "TabFundamentoLegalPagina1"
        Me.TabFundamentoLegalPagina1.Size = New System.Drawing.Size(617, 484)
        Me.TabFundamentoLegalPagina1.TabIndex = 1
        Me.TabFundamentoLegalPagina1.Text = "Dados TCE/TCM"
        '
        'fraArquivo
        '
        Me.fraArquivo.BackColor = System.Drawing.SystemColors.Control
        Me.fraArquivo.Controls.Add(Me.trgArquivo)
        Me.fraArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArquivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArquivo.Location = New System.Drawing.Point(7, 318)
        Me.fraArquivo.Name = "fraArquivo"
        Me.fraArquivo.Size = New System.Drawing.Size(601, 163)
        Me.fraArquivo.TabIndex = 10
        Me.fraArquivo.TabStop = False
        Me.fraArquivo.Text = "Arquivos"
        '
        'trgArquivo
        '
        Me.trgArquivo.AllowTabs = False
        Me.trgArquivo.AutoRedraw = True
        Me.trgArquivo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgArquivo.InsertEmptyRowOnEnter = True
        Me.trgArquivo.KeyPreview = True
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.DateTime
        SUGridColumn8.Mask = "DD/MM/YYYY"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 0
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn8)
        Me.trgArquivo.Layouts.Add(SUGridLayout4)
        Me.trgArquivo.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgArquivo.Location = New System.Drawing.Point(4, 16)
        Me.trgArquivo.Name = "trgArquivo"
        Me.trgArquivo.RemoveEmptyRowOnExit = True
        Me.trgArquivo.Size = New System.Drawing.Size(590, 142)
        Me.trgArquivo.TabIndex = 9
        '
        'fraPublicidade
        '
        Me.fraPublicidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraPublicidade.Controls.Add(Me.trgPublicidade)
        Me.fraPublicidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPublicidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPublicidade.Location = New System.Drawing.Point(7, 108)
        Me.fraPublicidade.Name = "fraPublicidade"
        Me.fraPublicidade.Size = New System.Drawing.Size(601, 204)
        Me.fraPublicidade.TabIndex = 9
        Me.fraPublicidade.TabStop = False
        Me.fraPublicidade.Text = "Publicidades"
        '
        'trgPublicidade
        '
        Me.trgPublicidade.AllowTabs = False
        Me.trgPublicidade.AutoRedraw = True
        Me.trgPublicidade.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPublicidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPublicidade.InsertEmptyRowOnEnter = True
        Me.trgPublicidade.KeyPreview = True
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.DateTime
        SUGridColumn11.Mask = "DD/MM/YYYY"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 0
        SUGridColumn11.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn11)
        Me.trgPublicidade.Layouts.Add(SUGridLayout7)
        Me.trgPublicidade.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgPublicidade.Location = New System.Drawing.Point(4, 16)
        Me.trgPublicidade.Name = "trgPublicidade"
        Me.trgPublicidade.RemoveEmptyRowOnExit = True
        Me.trgPublicidade.Size = New System.Drawing.Size(590, 178)
        Me.trgPublicidade.TabIndex = 9
        '
        'fraTextoJuridico
        '
        Me.fraTextoJuridico.BackColor = System.Drawing.SystemColors.Control
        Me.fraTextoJuridico.Controls.Add(Me.chkIndicadorTextoOriginal)
        Me.fraTextoJuridico.Controls.Add(Me.cboNaturezaTextoJuridico)
        Me.fraTextoJuridico.Controls.Add(Me.chkControleInterno)
        Me.fraTextoJuridico.Controls.Add(Me.Label3)
        Me.fraTextoJuridico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTextoJuridico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTextoJuridico.Location = New System.Drawing.Point(7, 3)
        Me.fraTextoJuridico.Name = "fraTextoJuridico"
        Me.fraTextoJuridico.Size = New System.Drawing.Size(601, 99)
        Me.fraTextoJuridico.TabIndex = 6
        Me.fraTextoJuridico.TabStop = False
        Me.fraTextoJuridico.Text = "Texto Jurídico"
        '
        'chkIndicadorTextoOriginal
        '
        Me.chkIndicadorTextoOriginal.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndicadorTextoOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndicadorTextoOriginal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndicadorTextoOriginal.Location = New System.Drawing.Point(96, 70)
        Me.chkIndicadorTextoOriginal.Name = "chkIndicadorTextoOriginal"
        Me.chkIndicadorTextoOriginal.Size = New System.Drawing.Size(227, 18)
        Me.chkIndicadorTextoOriginal.TabIndex = 23
        Me.chkIndicadorTextoOriginal.Text = "I&ndicador de Texto Original"
        Me.chkIndicadorTextoOriginal.UseVisualStyleBackColor = False
        '
        'cboNaturezaTextoJuridico
        '
        Me.cboNaturezaTextoJuridico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNaturezaTextoJuridico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNaturezaTextoJuridico.Location = New System.Drawing.Point(96, 19)
        Me.cboNaturezaTextoJuridico.Name = "cboNaturezaTextoJuridico"
        Me.cboNaturezaTextoJuridico.Size = New System.Drawing.Size(351, 21)
        Me.cboNaturezaTextoJuridico.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboNaturezaTextoJuridico.TabIndex = 21
        '
        'chkControleInterno
        '
        Me.chkControleInterno.BackColor = System.Drawing.SystemColors.Control
        Me.chkControleInterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkControleInterno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkControleInterno.Location = New System.Drawing.Point(96, 46)
        Me.chkControleInterno.Name = "chkControleInterno"
        Me.chkControleInterno.Size = New System.Drawing.Size(127, 18)
        Me.chkControleInterno.TabIndex = 22
        Me.chkControleInterno.Text = "&Controle Interno"
        Me.chkControleInterno.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(7, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 17)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Natureza:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabFundamentoLegalPagina2
        '
        Me.TabFundamentoLegalPagina2.Controls.Add(Me.fraDadosLei)
        Me.TabFundamentoLegalPagina2.Location = New System.Drawing.Point(4, 22)
        Me.TabFundamentoLegalPagina2.Name = "TabFundamentoLegalPagina2"
        Me.TabFundamentoLegalPagina2.Size = New System.Drawing.Size(617, 484)
        Me.TabFundamentoLegalPagina2.TabIndex = 2
        Me.TabFundamentoLegalPagina2.Text = "Dados da Lei"
        '
        'fraDadosLei
        '
        Me.fraDadosLei.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosLei.Controls.Add(Me.lbldtDevolucaoExecutivo)
        Me.fraDadosLei.Controls.Add(Me.mskdtEnvioLegislativo)
        Me.fraDadosLei.Controls.Add(Me.txtnrProtocoloLegislativo)
        Me.fraDadosLei.Controls.Add(Me.mskdtDevolucaoLegislativo)
        Me.fraDadosLei.Controls.Add(Me.lbldtEnvioLegislativo)
        Me.fraDadosLei.Controls.Add(Me.lblProtocoloLegislativo)
        Me.fraDadosLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosLei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosLei.Location = New System.Drawing.Point(2, 3)
        Me.fraDadosLei.Name = "fraDadosLei"
        Me.fraDadosLei.Size = New System.Drawing.Size(612, 478)
        Me.fraDadosLei.TabIndex = 16
        Me.fraDadosLei.TabStop = False
        Me.fraDadosLei.Text = "Dados da Lei"
        '
        'lbldtDevolucaoExecutivo
        '
        Me.lbldtDevolucaoExecutivo.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtDevolucaoExecutivo.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtDevolucaoExecutivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtDevolucaoExecutivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtDevolucaoExecutivo.Location = New System.Drawing.Point(3, 78)
        Me.lbldtDevolucaoExecutivo.Name = "lbldtDevolucaoExecutivo"
        Me.lbldtDevolucaoExecutivo.Size = New System.Drawing.Size(171, 14)
        Me.lbldtDevolucaoExecutivo.TabIndex = 20
        Me.lbldtDevolucaoExecutivo.Text = "Data da Devolução do Legislativo:"
        Me.lbldtDevolucaoExecutivo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskdtEnvioLegislativo
        '
        Me.mskdtEnvioLegislativo.ConsiderNullAsZero = False
        Me.mskdtEnvioLegislativo.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtEnvioLegislativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEnvioLegislativo.HelpButton = True
        Me.mskdtEnvioLegislativo.KeyPreview = True
        Me.mskdtEnvioLegislativo.Location = New System.Drawing.Point(178, 30)
        Me.mskdtEnvioLegislativo.Mask = "DD/MM/YYYY"
        Me.mskdtEnvioLegislativo.Name = "mskdtEnvioLegislativo"
        Me.mskdtEnvioLegislativo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtEnvioLegislativo.Size = New System.Drawing.Size(100, 20)
        Me.mskdtEnvioLegislativo.TabIndex = 16
        Me.mskdtEnvioLegislativo.Version = SUControls.SUMaskButton.Basic
        '
        'txtnrProtocoloLegislativo
        '
        Me.txtnrProtocoloLegislativo.ConsiderNullAsZero = False
        Me.txtnrProtocoloLegislativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrProtocoloLegislativo.KeyPreview = True
        Me.txtnrProtocoloLegislativo.Location = New System.Drawing.Point(178, 54)
        Me.txtnrProtocoloLegislativo.MaxLength = 16
        Me.txtnrProtocoloLegislativo.Name = "txtnrProtocoloLegislativo"
        Me.txtnrProtocoloLegislativo.Size = New System.Drawing.Size(181, 20)
        Me.txtnrProtocoloLegislativo.TabIndex = 17
        '
        'mskdtDevolucaoLegislativo
        '
        Me.mskdtDevolucaoLegislativo.ConsiderNullAsZero = False
        Me.mskdtDevolucaoLegislativo.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtDevolucaoLegislativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDevolucaoLegislativo.HelpButton = True
        Me.mskdtDevolucaoLegislativo.KeyPreview = True
        Me.mskdtDevolucaoLegislativo.Location = New System.Drawing.Point(178, 78)
        Me.mskdtDevolucaoLegislativo.Mask = "DD/MM/YYYY"
        Me.mskdtDevolucaoLegislativo.Name = "mskdtDevolucaoLegislativo"
        Me.mskdtDevolucaoLegislativo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtDevolucaoLegislativo.Size = New System.Drawing.Size(100, 20)
        Me.mskdtDevolucaoLegislativo.TabIndex = 18
        Me.mskdtDevolucaoLegislativo.Version = SUControls.SUMaskButton.Basic
        '
        'lbldtEnvioLegislativo
        '
        Me.lbldtEnvioLegislativo.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtEnvioLegislativo.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtEnvioLegislativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtEnvioLegislativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtEnvioLegislativo.Location = New System.Drawing.Point(6, 30)
        Me.lbldtEnvioLegislativo.Name = "lbldtEnvioLegislativo"
        Me.lbldtEnvioLegislativo.Size = New System.Drawing.Size(167, 13)
        Me.lbldtEnvioLegislativo.TabIndex = 19
        Me.lbldtEnvioLegislativo.Text = "Data do Envio Legislativo:"
        Me.lbldtEnvioLegislativo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProtocoloLegislativo
        '
        Me.lblProtocoloLegislativo.BackColor = System.Drawing.SystemColors.Control
        Me.lblProtocoloLegislativo.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblProtocoloLegislativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProtocoloLegislativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProtocoloLegislativo.Location = New System.Drawing.Point(6, 54)
        Me.lblProtocoloLegislativo.Name = "lblProtocoloLegislativo"
        Me.lblProtocoloLegislativo.Size = New System.Drawing.Size(167, 13)
        Me.lblProtocoloLegislativo.TabIndex = 21
        Me.lblProtocoloLegislativo.Text = "Número do Protocolo Legislativo:"
        Me.lblProtocoloLegislativo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabFundamentoLegalPagina3
        '
        Me.TabFundamentoLegalPagina3.BackColor = System.Drawing.SystemColors.Control
        Me.TabFundamentoLegalPagina3.Controls.Add(Me.mskDtAnoContrato)
        Me.TabFundamentoLegalPagina3.Controls.Add(Me.txtNrContrato)
        Me.TabFundamentoLegalPagina3.Location = New System.Drawing.Point(4, 22)
        Me.TabFundamentoLegalPagina3.Name = "TabFundamentoLegalPagina3"
        Me.TabFundamentoLegalPagina3.Size = New System.Drawing.Size(617, 484)
        Me.TabFundamentoLegalPagina3.TabIndex = 3
        Me.TabFundamentoLegalPagina3.Text = "Dados TCE/TCM"
        '
        'mskDtAnoContrato
        '
        Me.mskDtAnoContrato.Caption = "Ano do Contrato:"
        Me.mskDtAnoContrato.ConsiderNullAsZero = False
        Me.mskDtAnoContrato.DataType = SUControls.SUMaskDataType.Number
        Me.mskDtAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoContrato.KeyPreview = True
        Me.mskDtAnoContrato.Location = New System.Drawing.Point(7, 18)
        Me.mskDtAnoContrato.Mask = "####"
        Me.mskDtAnoContrato.Name = "mskDtAnoContrato"
        Me.mskDtAnoContrato.Size = New System.Drawing.Size(130, 20)
        Me.mskDtAnoContrato.TabIndex = 35
        '
        'txtNrContrato
        '
        Me.txtNrContrato.Caption = "Contrato:"
        Me.txtNrContrato.ConsiderNullAsZero = False
        Me.txtNrContrato.ConsiderNumberAsString = True
        Me.txtNrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContrato.HelpButton = True
        Me.txtNrContrato.KeyPreview = True
        Me.txtNrContrato.Location = New System.Drawing.Point(43, 44)
        Me.txtNrContrato.MaxLength = 16
        Me.txtNrContrato.Name = "txtNrContrato"
        Me.txtNrContrato.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtNrContrato.Size = New System.Drawing.Size(296, 20)
        Me.txtNrContrato.TabIndex = 36
        '
        'TabFundamentoLegalPàgina2
        '
        Me.TabFundamentoLegalPàgina2.Location = New System.Drawing.Point(0, 0)
        Me.TabFundamentoLegalPàgina2.Name = "TabFundamentoLegalPàgina2"
        Me.TabFundamentoLegalPàgina2.Size = New System.Drawing.Size(200, 100)
        Me.TabFundamentoLegalPàgina2.TabIndex = 0
        '
        'CdFile
        '
        Me.CdFile.ColorDialog = Nothing
        Me.CdFile.DialogTitle = "Selecione um arquivo"
        Me.CdFile.Filter = "(PDF .pdf) |*.pdf|(Word .doc/.docx) |*.doc;*docx|(Excel .xls/.xlsx) |*.xls;*xlsx|(" & _
            "Text .txt) |*.txt|(RTF .rtf) |*.rtf"
        Me.CdFile.FontDialog = Nothing
        Me.CdFile.FontSize = 8.0!
        Me.CdFile.Name = "CdFile"
        Me.CdFile.Name6 = "CdFile"
        Me.CdFile.OpenFileDialog = Nothing
        Me.CdFile.ParentForm = Nothing
        Me.CdFile.PrintDialog = Nothing
        Me.CdFile.SaveFileDialog = Nothing
        '
        'ImageList1_Control
        '
        Me.ImageList1_Control.ImageStream = CType(resources.GetObject("ImageList1_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1_Control.Images.SetKeyName(0, "CssReports.png")
        Me.ImageList1_Control.Images.SetKeyName(1, "url_publicidade.png")
        '
        'ImageList1
        '
        Me.ImageList1.ImageList = Me.ImageList1_Control
        Me.ImageList1.MaskColor = System.Drawing.Color.Magenta
        Me.ImageList1.Name = "ImageList1"
        Me.ImageList1.Name6 = "ImageList1"
        Me.ImageList1.ParentForm = Nothing
        '
        'TabAstDC_Prox
        '
        Me.TabAstDC_Prox.AutoSelectNextControl = True
        Me.TabAstDC_Prox.BackColor = System.Drawing.SystemColors.ControlDark
        Me.TabAstDC_Prox.Location = New System.Drawing.Point(554, 61)
        Me.TabAstDC_Prox.Name = "TabAstDC_Prox"
        Me.TabAstDC_Prox.Size = New System.Drawing.Size(60, 13)
        Me.TabAstDC_Prox.TabIndex = 52
        Me.TabAstDC_Prox.TabObject = "ocxAbas"
        Me.TabAstDC_Prox.TabPage = 0
        '
        'frmFundamentoLegal
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(636, 543)
        Me.Controls.Add(Me.TabFundamentoLegal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(188, 117)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFundamentoLegal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Fundamento Legal"
        Me.sbbButtonBar.EndInit()
        Me.TabFundamentoLegal.EndInit()
        Me.TabFundamentoLegal.ResumeLayout(False)
        Me.TabFundamentoLegalPagina0.ResumeLayout(False)
        Me.fraDadosLeiAutorizativa.ResumeLayout(False)
        Me.txtnrLei.EndInit()
        Me.mskdtLei2.EndInit()
        Me.mskdtLei.EndInit()
        Me.mskdtInicioVigencia2.EndInit()
        Me.fraDadosFundamento.ResumeLayout(False)
        Me.fraDadosFundamento.PerformLayout()
        Me.txtVlCredito.EndInit()
        Me.txtVlFundamento.EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.mskdtTerminoVigencia.EndInit()
        Me.mskcdCodigoExclusao.EndInit()
        Me.txtNrLegislativo.EndInit()
        Me.mskDescricao.EndInit()
        Me.mskNrDiarioOficial.EndInit()
        Me.mskdtFundamentoLegal.EndInit()
        Me.mskdtPublicacaoFundamentoLegal.EndInit()
        Me.mskcdUG.EndInit()
        Me.mskCdEmenta.EndInit()
        Me.msknrFundamentoLegal.EndInit()
        Me.mskdtInicioVigencia.EndInit()
        Me.TabFundamentoLegalPagina1.ResumeLayout(False)
        Me.fraArquivo.ResumeLayout(False)
        Me.trgArquivo.EndInit()
        Me.fraPublicidade.ResumeLayout(False)
        Me.trgPublicidade.EndInit()
        Me.fraTextoJuridico.ResumeLayout(False)
        Me.TabFundamentoLegalPagina2.ResumeLayout(False)
        Me.fraDadosLei.ResumeLayout(False)
        Me.mskdtEnvioLegislativo.EndInit()
        Me.txtnrProtocoloLegislativo.EndInit()
        Me.mskdtDevolucaoLegislativo.EndInit()
        Me.TabFundamentoLegalPagina3.ResumeLayout(False)
        Me.mskDtAnoContrato.EndInit()
        Me.txtNrContrato.EndInit()
        Me.ImageList1.EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
