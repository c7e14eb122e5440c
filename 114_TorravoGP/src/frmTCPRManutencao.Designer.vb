<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCPRManutencao
    Inherits frmBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try 
			If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
			End If
		Finally
			MyBase.Dispose(Disposing)
			
		End Try
	End Sub
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCPRManutencao))
Dim MyButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Dim MyButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Dim MyButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Me.picTabs = New SUControls.SUTab
Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
Me.picGeral = New SUControls.SUPictureBox
Me.chkBeneficiarioAuxPrev = New SUControls.SUCheckBox
Me.chkBeneficiarioIndenizacao = New SUControls.SUCheckBox
Me.cmdGuiaAtivo = New SUControls.SUCommandButton
Me.mskAgenteIntegracao = New SUControls.SUMask
Me.chkFundef = New SUControls.SUCheckBox
Me.mskcdClasse = New SUControls.SUMask
Me.txtSgConselhoClasse = New SUControls.SUMask
Me.txtNrRegistroConselho = New SUControls.SUMask
Me.mskcdRegime = New SUControls.SUMask
Me.txtNrProtocolo = New SUControls.SUMask
Me.txtNrResolucao = New SUControls.SUMask
Me.lbldsVinculoEmpregaticio = New SUControls.SULabel
Me.Label3_007 = New SUControls.SULabel
Me.lblAgenteIntegracao = New SUControls.SULabel
Me.Label3_006 = New SUControls.SULabel
Me.Label3_002 = New SUControls.SULabel
Me.Label3_004 = New SUControls.SULabel
Me.Label3_003 = New SUControls.SULabel
Me.lbldsClasse = New SUControls.SULabel
Me.lbldsRegime = New SUControls.SULabel
Me.Label3_001 = New SUControls.SULabel
Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
Me.picAposentado = New SUControls.SUPictureBox
Me.mskcdEntidadeOrigem = New SUControls.SUMask
Me.cmdGuiaPensionista = New SUControls.SUCommandButton
Me.cmdVoltaGeral = New SUControls.SUCommandButton
Me.mskPercentualProv = New SUControls.SUMask
Me.mskTipoBeneficio = New SUControls.SUMask
Me.txtNrAposentadoria = New SUControls.SUMask
Me.lblTipoBeneficio = New SUControls.SULabel
Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
Me.picPensionista = New SUControls.SUPictureBox
Me.cmdGuiaGeral = New SUControls.SUCommandButton
Me.cmdVoltaAtivo = New SUControls.SUCommandButton
Me.mskVinculoParentesco = New SUControls.SUMask
Me.mskPercentual = New SUControls.SUMask
Me.txtNrPensao = New SUControls.SUMask
Me.lblVinculoParentesco = New SUControls.SULabel
Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
Me.mskDtRescisao = New SUControls.SUMask
Me.mskDtAdmissao = New SUControls.SUMask
Me.mskSqContrato = New SUControls.SUMask
Me.cmdFuncionarioProximo = New SUControls.SUFocusButton
Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton
Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton
Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton
Me.cmdPessoaProxima = New SUControls.SUFocusButton
Me.cmdPessoaAnterior = New SUControls.SUFocusButton
Me.cmdPessoaPrimeira = New SUControls.SUFocusButton
Me.cmdPessoaUltima = New SUControls.SUFocusButton
Me.txtNmFuncionario = New SUControls.SUMask
Me.txtCdMatricula = New SUControls.SUMask
Me.sbbButtonBar = New SUControls.SUButtonBar
Me.lblDsSituacaoFuncional = New SUControls.SULabel
Me.Label3_005 = New SUControls.SULabel
Me.lblLocal = New SUControls.SULabel
Me.Label5 = New SUControls.SULabel
Me.lblFilial = New SUControls.SULabel
Me.Label3_000 = New SUControls.SULabel
Me.lblLota = New SUControls.SULabel
Me.Label1_003 = New SUControls.SULabel
Me.LabelMatricula_000 = New SUControls.SULabel
Me.LabelPessoa_053 = New SUControls.SULabel
CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs.SuspendLayout()
Me.picTabs_TabPage0.SuspendLayout()
CType(Me.picGeral, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picGeral.SuspendLayout()
CType(Me.mskAgenteIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskcdClasse, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtSgConselhoClasse, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtNrRegistroConselho, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskcdRegime, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtNrProtocolo, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtNrResolucao, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage1.SuspendLayout()
CType(Me.picAposentado, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picAposentado.SuspendLayout()
CType(Me.mskcdEntidadeOrigem, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskPercentualProv, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskTipoBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtNrAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage2.SuspendLayout()
CType(Me.picPensionista, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picPensionista.SuspendLayout()
CType(Me.mskVinculoParentesco, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtNrPensao, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'picTabs
'
Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
Me.picTabs.Location = New System.Drawing.Point(8, 148)
Me.picTabs.Multiline = True
Me.picTabs.Name = "picTabs"
Me.picTabs.SelectedIndex = 0
Me.picTabs.ShowToolTips = True
Me.picTabs.Size = New System.Drawing.Size(652, 220)
Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
Me.picTabs.Tab = 0
Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
Me.picTabs.TabIndex = 25
Me.picTabs.TabMaxWidth = 0!
'
'picTabs_TabPage0
'
Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage0.Controls.Add(Me.picGeral)
Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
Me.picTabs_TabPage0.Size = New System.Drawing.Size(644, 192)
Me.picTabs_TabPage0.TabIndex = 0
Me.picTabs_TabPage0.Text = "Dados Gerais"
'
'picGeral
'
Me.picGeral.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
Me.picGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
Me.picGeral.Controls.Add(Me.chkBeneficiarioAuxPrev)
Me.picGeral.Controls.Add(Me.chkBeneficiarioIndenizacao)
Me.picGeral.Controls.Add(Me.cmdGuiaAtivo)
Me.picGeral.Controls.Add(Me.mskAgenteIntegracao)
Me.picGeral.Controls.Add(Me.chkFundef)
Me.picGeral.Controls.Add(Me.mskcdClasse)
Me.picGeral.Controls.Add(Me.txtSgConselhoClasse)
Me.picGeral.Controls.Add(Me.txtNrRegistroConselho)
Me.picGeral.Controls.Add(Me.mskcdRegime)
Me.picGeral.Controls.Add(Me.txtNrProtocolo)
Me.picGeral.Controls.Add(Me.txtNrResolucao)
Me.picGeral.Controls.Add(Me.lbldsVinculoEmpregaticio)
Me.picGeral.Controls.Add(Me.Label3_007)
Me.picGeral.Controls.Add(Me.lblAgenteIntegracao)
Me.picGeral.Controls.Add(Me.Label3_006)
Me.picGeral.Controls.Add(Me.Label3_002)
Me.picGeral.Controls.Add(Me.Label3_004)
Me.picGeral.Controls.Add(Me.Label3_003)
Me.picGeral.Controls.Add(Me.lbldsClasse)
Me.picGeral.Controls.Add(Me.lbldsRegime)
Me.picGeral.Controls.Add(Me.Label3_001)
Me.picGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picGeral.ForeColor = System.Drawing.SystemColors.Control
Me.picGeral.Location = New System.Drawing.Point(4, 4)
Me.picGeral.Name = "picGeral"
Me.picGeral.Size = New System.Drawing.Size(623, 187)
Me.picGeral.TabIndex = 3
'
'chkBeneficiarioAuxPrev
'
Me.chkBeneficiarioAuxPrev.BackColor = System.Drawing.SystemColors.Control
Me.chkBeneficiarioAuxPrev.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
Me.chkBeneficiarioAuxPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkBeneficiarioAuxPrev.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkBeneficiarioAuxPrev.Location = New System.Drawing.Point(236, 132)
Me.chkBeneficiarioAuxPrev.Name = "chkBeneficiarioAuxPrev"
Me.chkBeneficiarioAuxPrev.Size = New System.Drawing.Size(279, 18)
Me.chkBeneficiarioAuxPrev.TabIndex = 11
Me.chkBeneficiarioAuxPrev.Text = "Servidor Ativo Beneficiário de Au&xílio Previdenciário :"
Me.chkBeneficiarioAuxPrev.UseVisualStyleBackColor = False
'
'chkBeneficiarioIndenizacao
'
Me.chkBeneficiarioIndenizacao.BackColor = System.Drawing.SystemColors.Control
Me.chkBeneficiarioIndenizacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
Me.chkBeneficiarioIndenizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkBeneficiarioIndenizacao.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkBeneficiarioIndenizacao.Location = New System.Drawing.Point(44, 132)
Me.chkBeneficiarioIndenizacao.Name = "chkBeneficiarioIndenizacao"
Me.chkBeneficiarioIndenizacao.Size = New System.Drawing.Size(175, 18)
Me.chkBeneficiarioIndenizacao.TabIndex = 10
Me.chkBeneficiarioIndenizacao.Text = "  Beneficiário de &Indenização :"
Me.chkBeneficiarioIndenizacao.UseVisualStyleBackColor = False
'
'cmdGuiaAtivo
'
Me.cmdGuiaAtivo.BackColor = System.Drawing.SystemColors.Control
Me.cmdGuiaAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdGuiaAtivo.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdGuiaAtivo.Location = New System.Drawing.Point(28, 0)
Me.cmdGuiaAtivo.Name = "cmdGuiaAtivo"
Me.cmdGuiaAtivo.Size = New System.Drawing.Size(21, 22)
Me.cmdGuiaAtivo.TabIndex = 13
Me.cmdGuiaAtivo.Text = "->"
Me.cmdGuiaAtivo.UseVisualStyleBackColor = False
'
'mskAgenteIntegracao
'
Me.mskAgenteIntegracao.ConsiderNullAsZero = False
Me.mskAgenteIntegracao.DataType = SUControls.SUMaskDataType.sungInteger
Me.mskAgenteIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskAgenteIntegracao.HelpButton = True
Me.mskAgenteIntegracao.KeyPreview = True
Me.mskAgenteIntegracao.Location = New System.Drawing.Point(205, 159)
Me.mskAgenteIntegracao.Mask = "###"
Me.mskAgenteIntegracao.Name = "mskAgenteIntegracao"
Me.mskAgenteIntegracao.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskAgenteIntegracao.Size = New System.Drawing.Size(45, 20)
Me.mskAgenteIntegracao.TabIndex = 12
'
'chkFundef
'
Me.chkFundef.BackColor = System.Drawing.SystemColors.Control
Me.chkFundef.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
Me.chkFundef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkFundef.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkFundef.Location = New System.Drawing.Point(76, 108)
Me.chkFundef.Name = "chkFundef"
Me.chkFundef.Size = New System.Drawing.Size(143, 18)
Me.chkFundef.TabIndex = 9
Me.chkFundef.Text = "  Participa do F&UNDEB:"
Me.chkFundef.UseVisualStyleBackColor = False
'
'mskcdClasse
'
Me.mskcdClasse.Alignment = SUControls.SUMaskAlignment.sumLeft
Me.mskcdClasse.ConsiderNullAsZero = False
Me.mskcdClasse.DataType = SUControls.SUMaskDataType.sungInteger
Me.mskcdClasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdClasse.HelpButton = True
Me.mskcdClasse.KeyPreview = True
Me.mskcdClasse.Location = New System.Drawing.Point(203, 6)
Me.mskcdClasse.Mask = "###"
Me.mskcdClasse.Name = "mskcdClasse"
Me.mskcdClasse.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskcdClasse.Size = New System.Drawing.Size(50, 20)
Me.mskcdClasse.TabIndex = 3
'
'txtSgConselhoClasse
'
Me.txtSgConselhoClasse.ConsiderNullAsZero = False
Me.txtSgConselhoClasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtSgConselhoClasse.KeyPreview = True
Me.txtSgConselhoClasse.Location = New System.Drawing.Point(204, 56)
Me.txtSgConselhoClasse.MaxLength = 10
Me.txtSgConselhoClasse.Name = "txtSgConselhoClasse"
Me.txtSgConselhoClasse.Size = New System.Drawing.Size(96, 20)
Me.txtSgConselhoClasse.TabIndex = 5
'
'txtNrRegistroConselho
'
Me.txtNrRegistroConselho.ConsiderNullAsZero = False
Me.txtNrRegistroConselho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNrRegistroConselho.KeyPreview = True
Me.txtNrRegistroConselho.Location = New System.Drawing.Point(309, 56)
Me.txtNrRegistroConselho.MaxLength = 15
Me.txtNrRegistroConselho.Name = "txtNrRegistroConselho"
Me.txtNrRegistroConselho.Size = New System.Drawing.Size(141, 20)
Me.txtNrRegistroConselho.TabIndex = 6
'
'mskcdRegime
'
Me.mskcdRegime.Alignment = SUControls.SUMaskAlignment.sumLeft
Me.mskcdRegime.ConsiderNullAsZero = False
Me.mskcdRegime.DataType = SUControls.SUMaskDataType.sungInteger
Me.mskcdRegime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdRegime.HelpButton = True
Me.mskcdRegime.KeyPreview = True
Me.mskcdRegime.Location = New System.Drawing.Point(204, 31)
Me.mskcdRegime.Mask = "###"
Me.mskcdRegime.Name = "mskcdRegime"
Me.mskcdRegime.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskcdRegime.Size = New System.Drawing.Size(35, 20)
Me.mskcdRegime.TabIndex = 4
'
'txtNrProtocolo
'
Me.txtNrProtocolo.ConsiderNullAsZero = False
Me.txtNrProtocolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNrProtocolo.KeyPreview = True
Me.txtNrProtocolo.Location = New System.Drawing.Point(204, 82)
Me.txtNrProtocolo.MaxLength = 9
Me.txtNrProtocolo.Name = "txtNrProtocolo"
Me.txtNrProtocolo.Size = New System.Drawing.Size(96, 20)
Me.txtNrProtocolo.TabIndex = 7
'
'txtNrResolucao
'
Me.txtNrResolucao.ConsiderNullAsZero = False
Me.txtNrResolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNrResolucao.KeyPreview = True
Me.txtNrResolucao.Location = New System.Drawing.Point(309, 82)
Me.txtNrResolucao.MaxLength = 9
Me.txtNrResolucao.Name = "txtNrResolucao"
Me.txtNrResolucao.Size = New System.Drawing.Size(96, 20)
Me.txtNrResolucao.TabIndex = 8
'
'lbldsVinculoEmpregaticio
'
Me.lbldsVinculoEmpregaticio.BackColor = System.Drawing.Color.White
Me.lbldsVinculoEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsVinculoEmpregaticio.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsVinculoEmpregaticio.Location = New System.Drawing.Point(416, 32)
Me.lbldsVinculoEmpregaticio.Name = "lbldsVinculoEmpregaticio"
Me.lbldsVinculoEmpregaticio.Size = New System.Drawing.Size(201, 23)
Me.lbldsVinculoEmpregaticio.TabIndex = 62
'
'Label3_007
'
Me.Label3_007.BackColor = System.Drawing.SystemColors.Control
Me.Label3_007.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_007.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_007.Location = New System.Drawing.Point(360, 32)
Me.Label3_007.Name = "Label3_007"
Me.Label3_007.Size = New System.Drawing.Size(54, 17)
Me.Label3_007.TabIndex = 61
Me.Label3_007.Text = "Vinc.Emp.:"
Me.Label3_007.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblAgenteIntegracao
'
Me.lblAgenteIntegracao.BackColor = System.Drawing.SystemColors.Control
Me.lblAgenteIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblAgenteIntegracao.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblAgenteIntegracao.Location = New System.Drawing.Point(252, 161)
Me.lblAgenteIntegracao.Name = "lblAgenteIntegracao"
Me.lblAgenteIntegracao.Size = New System.Drawing.Size(299, 15)
Me.lblAgenteIntegracao.TabIndex = 58
'
'Label3_006
'
Me.Label3_006.BackColor = System.Drawing.SystemColors.Control
Me.Label3_006.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_006.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_006.Location = New System.Drawing.Point(37, 161)
Me.Label3_006.Name = "Label3_006"
Me.Label3_006.Size = New System.Drawing.Size(166, 17)
Me.Label3_006.TabIndex = 59
Me.Label3_006.Text = "Código do Agente de Integração:"
Me.Label3_006.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label3_002
'
Me.Label3_002.BackColor = System.Drawing.SystemColors.Control
Me.Label3_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_002.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_002.Location = New System.Drawing.Point(32, 32)
Me.Label3_002.Name = "Label3_002"
Me.Label3_002.Size = New System.Drawing.Size(166, 17)
Me.Label3_002.TabIndex = 48
Me.Label3_002.Text = "Regime Previdenciário:"
Me.Label3_002.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label3_004
'
Me.Label3_004.BackColor = System.Drawing.SystemColors.Control
Me.Label3_004.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_004.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_004.Location = New System.Drawing.Point(26, 11)
Me.Label3_004.Name = "Label3_004"
Me.Label3_004.Size = New System.Drawing.Size(174, 17)
Me.Label3_004.TabIndex = 49
Me.Label3_004.Text = "Classe de Atividade(Prof.Educação):"
Me.Label3_004.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label3_003
'
Me.Label3_003.BackColor = System.Drawing.SystemColors.Control
Me.Label3_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_003.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_003.Location = New System.Drawing.Point(-8, 56)
Me.Label3_003.Name = "Label3_003"
Me.Label3_003.Size = New System.Drawing.Size(206, 17)
Me.Label3_003.TabIndex = 53
Me.Label3_003.Text = "Sigla/Nr.Registro do Conselho de Classe:"
Me.Label3_003.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lbldsClasse
'
Me.lbldsClasse.BackColor = System.Drawing.Color.White
Me.lbldsClasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsClasse.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsClasse.Location = New System.Drawing.Point(257, 6)
Me.lbldsClasse.Name = "lbldsClasse"
Me.lbldsClasse.Size = New System.Drawing.Size(354, 23)
Me.lbldsClasse.TabIndex = 54
'
'lbldsRegime
'
Me.lbldsRegime.BackColor = System.Drawing.Color.White
Me.lbldsRegime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsRegime.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsRegime.Location = New System.Drawing.Point(244, 31)
Me.lbldsRegime.Name = "lbldsRegime"
Me.lbldsRegime.Size = New System.Drawing.Size(105, 23)
Me.lbldsRegime.TabIndex = 55
'
'Label3_001
'
Me.Label3_001.BackColor = System.Drawing.SystemColors.Control
Me.Label3_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_001.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_001.Location = New System.Drawing.Point(-7, 83)
Me.Label3_001.Name = "Label3_001"
Me.Label3_001.Size = New System.Drawing.Size(206, 17)
Me.Label3_001.TabIndex = 52
Me.Label3_001.Text = "Nr.Protocolo/Nr.Resolução do TCE:"
Me.Label3_001.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'picTabs_TabPage1
'
Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage1.Controls.Add(Me.picAposentado)
Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
Me.picTabs_TabPage1.Size = New System.Drawing.Size(644, 192)
Me.picTabs_TabPage1.TabIndex = 1
Me.picTabs_TabPage1.Text = "Dados Ativos/Aposentados"
'
'picAposentado
'
Me.picAposentado.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
Me.picAposentado.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
Me.picAposentado.Controls.Add(Me.mskcdEntidadeOrigem)
Me.picAposentado.Controls.Add(Me.cmdGuiaPensionista)
Me.picAposentado.Controls.Add(Me.cmdVoltaGeral)
Me.picAposentado.Controls.Add(Me.mskPercentualProv)
Me.picAposentado.Controls.Add(Me.mskTipoBeneficio)
Me.picAposentado.Controls.Add(Me.txtNrAposentadoria)
Me.picAposentado.Controls.Add(Me.lblTipoBeneficio)
Me.picAposentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picAposentado.ForeColor = System.Drawing.SystemColors.Control
Me.picAposentado.Location = New System.Drawing.Point(4, 4)
Me.picAposentado.Name = "picAposentado"
Me.picAposentado.Size = New System.Drawing.Size(580, 187)
Me.picAposentado.TabIndex = 14
'
'mskcdEntidadeOrigem
'
Me.mskcdEntidadeOrigem.Alignment = SUControls.SUMaskAlignment.sumLeft
Me.mskcdEntidadeOrigem.Caption = "Entidade de Origem:"
Me.mskcdEntidadeOrigem.ConsiderNullAsZero = False
Me.mskcdEntidadeOrigem.DataType = SUControls.SUMaskDataType.sungInteger
Me.mskcdEntidadeOrigem.DescriptionLength = 20
Me.mskcdEntidadeOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdEntidadeOrigem.HelpButton = True
Me.mskcdEntidadeOrigem.KeyPreview = True
Me.mskcdEntidadeOrigem.Location = New System.Drawing.Point(163, 80)
Me.mskcdEntidadeOrigem.Mask = "#######"
Me.mskcdEntidadeOrigem.Name = "mskcdEntidadeOrigem"
Me.mskcdEntidadeOrigem.Size = New System.Drawing.Size(407, 20)
Me.mskcdEntidadeOrigem.TabIndex = 18
'
'cmdGuiaPensionista
'
Me.cmdGuiaPensionista.BackColor = System.Drawing.SystemColors.Control
Me.cmdGuiaPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdGuiaPensionista.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdGuiaPensionista.Location = New System.Drawing.Point(24, 0)
Me.cmdGuiaPensionista.Name = "cmdGuiaPensionista"
Me.cmdGuiaPensionista.Size = New System.Drawing.Size(21, 22)
Me.cmdGuiaPensionista.TabIndex = 19
Me.cmdGuiaPensionista.Text = "->"
Me.cmdGuiaPensionista.UseVisualStyleBackColor = False
'
'cmdVoltaGeral
'
Me.cmdVoltaGeral.BackColor = System.Drawing.SystemColors.Control
Me.cmdVoltaGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdVoltaGeral.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdVoltaGeral.Location = New System.Drawing.Point(0, 0)
Me.cmdVoltaGeral.Name = "cmdVoltaGeral"
Me.cmdVoltaGeral.Size = New System.Drawing.Size(21, 22)
Me.cmdVoltaGeral.TabIndex = 14
Me.cmdVoltaGeral.Text = "<-"
Me.cmdVoltaGeral.UseVisualStyleBackColor = False
'
'mskPercentualProv
'
Me.mskPercentualProv.Alignment = SUControls.SUMaskAlignment.sumLeft
Me.mskPercentualProv.Caption = "Percentual do Provento (%):"
Me.mskPercentualProv.ConsiderNullAsZero = False
Me.mskPercentualProv.DataType = SUControls.SUMaskDataType.sungInteger
Me.mskPercentualProv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskPercentualProv.KeyPreview = True
Me.mskPercentualProv.Location = New System.Drawing.Point(127, 52)
Me.mskPercentualProv.Mask = "##0,00"
Me.mskPercentualProv.Name = "mskPercentualProv"
Me.mskPercentualProv.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskPercentualProv.Size = New System.Drawing.Size(193, 20)
Me.mskPercentualProv.TabIndex = 17
'
'mskTipoBeneficio
'
Me.mskTipoBeneficio.Caption = "Tipo de Benefício:"
Me.mskTipoBeneficio.ConsiderNullAsZero = False
Me.mskTipoBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskTipoBeneficio.HelpButton = True
Me.mskTipoBeneficio.KeyPreview = True
Me.mskTipoBeneficio.Location = New System.Drawing.Point(171, 29)
Me.mskTipoBeneficio.MaxLength = 32767
Me.mskTipoBeneficio.Name = "mskTipoBeneficio"
Me.mskTipoBeneficio.Size = New System.Drawing.Size(151, 20)
Me.mskTipoBeneficio.TabIndex = 16
'
'txtNrAposentadoria
'
Me.txtNrAposentadoria.Caption = "Número Aposentadoria/Licença/Prisão ou Ausência:"
Me.txtNrAposentadoria.ConsiderNullAsZero = False
Me.txtNrAposentadoria.Enabled = False
Me.txtNrAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNrAposentadoria.KeyPreview = True
Me.txtNrAposentadoria.Location = New System.Drawing.Point(7, 6)
Me.txtNrAposentadoria.MaxLength = 12
Me.txtNrAposentadoria.Name = "txtNrAposentadoria"
Me.txtNrAposentadoria.Size = New System.Drawing.Size(356, 20)
Me.txtNrAposentadoria.TabIndex = 15
'
'lblTipoBeneficio
'
Me.lblTipoBeneficio.BackColor = System.Drawing.SystemColors.Control
Me.lblTipoBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblTipoBeneficio.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblTipoBeneficio.Location = New System.Drawing.Point(327, 32)
Me.lblTipoBeneficio.Name = "lblTipoBeneficio"
Me.lblTipoBeneficio.Size = New System.Drawing.Size(248, 15)
Me.lblTipoBeneficio.TabIndex = 47
'
'picTabs_TabPage2
'
Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage2.Controls.Add(Me.picPensionista)
Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
Me.picTabs_TabPage2.Size = New System.Drawing.Size(644, 192)
Me.picTabs_TabPage2.TabIndex = 2
Me.picTabs_TabPage2.Text = "Dados Pensionistas"
'
'picPensionista
'
Me.picPensionista.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
Me.picPensionista.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
Me.picPensionista.Controls.Add(Me.cmdGuiaGeral)
Me.picPensionista.Controls.Add(Me.cmdVoltaAtivo)
Me.picPensionista.Controls.Add(Me.mskVinculoParentesco)
Me.picPensionista.Controls.Add(Me.mskPercentual)
Me.picPensionista.Controls.Add(Me.txtNrPensao)
Me.picPensionista.Controls.Add(Me.lblVinculoParentesco)
Me.picPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picPensionista.ForeColor = System.Drawing.SystemColors.Control
Me.picPensionista.Location = New System.Drawing.Point(4, 4)
Me.picPensionista.Name = "picPensionista"
Me.picPensionista.Size = New System.Drawing.Size(620, 187)
Me.picPensionista.TabIndex = 20
'
'cmdGuiaGeral
'
Me.cmdGuiaGeral.BackColor = System.Drawing.SystemColors.Control
Me.cmdGuiaGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdGuiaGeral.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdGuiaGeral.Location = New System.Drawing.Point(24, 0)
Me.cmdGuiaGeral.Name = "cmdGuiaGeral"
Me.cmdGuiaGeral.Size = New System.Drawing.Size(21, 22)
Me.cmdGuiaGeral.TabIndex = 24
Me.cmdGuiaGeral.Text = "->"
Me.cmdGuiaGeral.UseVisualStyleBackColor = False
'
'cmdVoltaAtivo
'
Me.cmdVoltaAtivo.BackColor = System.Drawing.SystemColors.Control
Me.cmdVoltaAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdVoltaAtivo.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdVoltaAtivo.Location = New System.Drawing.Point(0, 0)
Me.cmdVoltaAtivo.Name = "cmdVoltaAtivo"
Me.cmdVoltaAtivo.Size = New System.Drawing.Size(21, 22)
Me.cmdVoltaAtivo.TabIndex = 20
Me.cmdVoltaAtivo.Text = "<-"
Me.cmdVoltaAtivo.UseVisualStyleBackColor = False
'
'mskVinculoParentesco
'
Me.mskVinculoParentesco.Caption = "Vínculo de Parentesco:"
Me.mskVinculoParentesco.ConsiderNullAsZero = False
Me.mskVinculoParentesco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskVinculoParentesco.HelpButton = True
Me.mskVinculoParentesco.KeyPreview = True
Me.mskVinculoParentesco.Location = New System.Drawing.Point(147, 53)
Me.mskVinculoParentesco.MaxLength = 32767
Me.mskVinculoParentesco.Name = "mskVinculoParentesco"
Me.mskVinculoParentesco.Size = New System.Drawing.Size(175, 20)
Me.mskVinculoParentesco.TabIndex = 23
'
'mskPercentual
'
Me.mskPercentual.Alignment = SUControls.SUMaskAlignment.sumLeft
Me.mskPercentual.Caption = "Percetual do Benefício(%):"
Me.mskPercentual.ConsiderNullAsZero = False
Me.mskPercentual.DataType = SUControls.SUMaskDataType.sungInteger
Me.mskPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskPercentual.KeyPreview = True
Me.mskPercentual.Location = New System.Drawing.Point(130, 30)
Me.mskPercentual.Mask = "##0,00"
Me.mskPercentual.Name = "mskPercentual"
Me.mskPercentual.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskPercentual.Size = New System.Drawing.Size(189, 20)
Me.mskPercentual.TabIndex = 22
'
'txtNrPensao
'
Me.txtNrPensao.Caption = "Número da Pensão:"
Me.txtNrPensao.ConsiderNullAsZero = False
Me.txtNrPensao.Enabled = False
Me.txtNrPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNrPensao.KeyPreview = True
Me.txtNrPensao.Location = New System.Drawing.Point(162, 6)
Me.txtNrPensao.MaxLength = 12
Me.txtNrPensao.Name = "txtNrPensao"
Me.txtNrPensao.Size = New System.Drawing.Size(200, 20)
Me.txtNrPensao.TabIndex = 21
'
'lblVinculoParentesco
'
Me.lblVinculoParentesco.BackColor = System.Drawing.SystemColors.Control
Me.lblVinculoParentesco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblVinculoParentesco.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblVinculoParentesco.Location = New System.Drawing.Point(327, 56)
Me.lblVinculoParentesco.Name = "lblVinculoParentesco"
Me.lblVinculoParentesco.Size = New System.Drawing.Size(248, 15)
Me.lblVinculoParentesco.TabIndex = 28
'
'CmdBotaoConsultaEspecifica
'
Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(249, 64)
Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.CmdBotaoConsultaEspecifica.TabIndex = 26
Me.CmdBotaoConsultaEspecifica.TabStop = False
Me.CmdBotaoConsultaEspecifica.Text = "?"
Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
'
'mskDtRescisao
'
Me.mskDtRescisao.Caption = "Data de Rescisão:"
Me.mskDtRescisao.ConsiderNullAsZero = False
Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.sungDateTime
Me.mskDtRescisao.Enabled = False
Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskDtRescisao.KeyPreview = True
Me.mskDtRescisao.Location = New System.Drawing.Point(484, 89)
Me.mskDtRescisao.Mask = "DD/MM/YYYY"
Me.mskDtRescisao.Name = "mskDtRescisao"
Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskDtRescisao.Size = New System.Drawing.Size(181, 20)
Me.mskDtRescisao.TabIndex = 44
Me.mskDtRescisao.TabStop = False
'
'mskDtAdmissao
'
Me.mskDtAdmissao.ConsiderNullAsZero = False
Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.sungDateTime
Me.mskDtAdmissao.Enabled = False
Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskDtAdmissao.KeyPreview = True
Me.mskDtAdmissao.Location = New System.Drawing.Point(580, 65)
Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
Me.mskDtAdmissao.Name = "mskDtAdmissao"
Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskDtAdmissao.Size = New System.Drawing.Size(85, 20)
Me.mskDtAdmissao.TabIndex = 45
Me.mskDtAdmissao.TabStop = False
'
'mskSqContrato
'
Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.sumLeft
Me.mskSqContrato.ConsiderNullAsZero = False
Me.mskSqContrato.DataType = SUControls.SUMaskDataType.sungInteger
Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskSqContrato.HelpButton = True
Me.mskSqContrato.KeyPreview = True
Me.mskSqContrato.Location = New System.Drawing.Point(288, 64)
Me.mskSqContrato.Mask = "##"
Me.mskSqContrato.Name = "mskSqContrato"
Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
Me.mskSqContrato.TabIndex = 2
'
'cmdFuncionarioProximo
'
Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(216, 64)
Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
Me.cmdFuncionarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdFuncionarioProximo.TabIndex = 30
Me.cmdFuncionarioProximo.TabStop = False
Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
'
'cmdFuncionarioAnterior
'
Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(199, 64)
Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
Me.cmdFuncionarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdFuncionarioAnterior.TabIndex = 31
Me.cmdFuncionarioAnterior.TabStop = False
Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
'
'cmdFuncionarioPrimeiro
'
Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(182, 64)
Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
Me.cmdFuncionarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdFuncionarioPrimeiro.TabIndex = 32
Me.cmdFuncionarioPrimeiro.TabStop = False
Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
'
'cmdFuncionarioUltimo
'
Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(232, 64)
Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
Me.cmdFuncionarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdFuncionarioUltimo.TabIndex = 33
Me.cmdFuncionarioUltimo.TabStop = False
Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
'
'cmdPessoaProxima
'
Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdPessoaProxima.Image = CType(resources.GetObject("cmdPessoaProxima.Image"), System.Drawing.Image)
Me.cmdPessoaProxima.Location = New System.Drawing.Point(541, 41)
Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
Me.cmdPessoaProxima.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdPessoaProxima.TabIndex = 39
Me.cmdPessoaProxima.TabStop = False
Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdPessoaProxima.UseVisualStyleBackColor = False
'
'cmdPessoaAnterior
'
Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
Me.cmdPessoaAnterior.Location = New System.Drawing.Point(524, 41)
Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
Me.cmdPessoaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdPessoaAnterior.TabIndex = 38
Me.cmdPessoaAnterior.TabStop = False
Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
'
'cmdPessoaPrimeira
'
Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdPessoaPrimeira.Image = CType(resources.GetObject("cmdPessoaPrimeira.Image"), System.Drawing.Image)
Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(507, 41)
Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
Me.cmdPessoaPrimeira.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdPessoaPrimeira.TabIndex = 37
Me.cmdPessoaPrimeira.TabStop = False
Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
'
'cmdPessoaUltima
'
Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdPessoaUltima.Image = CType(resources.GetObject("cmdPessoaUltima.Image"), System.Drawing.Image)
Me.cmdPessoaUltima.Location = New System.Drawing.Point(557, 41)
Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
Me.cmdPessoaUltima.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
Me.cmdPessoaUltima.TabIndex = 36
Me.cmdPessoaUltima.TabStop = False
Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdPessoaUltima.UseVisualStyleBackColor = False
'
'txtNmFuncionario
'
Me.txtNmFuncionario.ConsiderNullAsZero = False
Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNmFuncionario.HelpButton = True
Me.txtNmFuncionario.KeyPreview = True
Me.txtNmFuncionario.Location = New System.Drawing.Point(99, 41)
Me.txtNmFuncionario.MaxLength = 30
Me.txtNmFuncionario.Name = "txtNmFuncionario"
Me.txtNmFuncionario.Size = New System.Drawing.Size(408, 20)
Me.txtNmFuncionario.TabIndex = 0
'
'txtCdMatricula
'
Me.txtCdMatricula.ConsiderNullAsZero = False
Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtCdMatricula.HelpButton = True
Me.txtCdMatricula.KeyPreview = True
Me.txtCdMatricula.Location = New System.Drawing.Point(99, 64)
Me.txtCdMatricula.MaxLength = 8
Me.txtCdMatricula.Name = "txtCdMatricula"
Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
Me.txtCdMatricula.TabIndex = 1
'
'sbbButtonBar
'
Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
MyButton10.AccessKey = "G"
MyButton10.Default = True
MyButton10.Text = "Grava"
MyButton11.AccessKey = "E"
MyButton11.CausesValidation = False
MyButton11.Default = True
MyButton11.Text = "Exclui"
MyButton12.AccessKey = "L"
MyButton12.CausesValidation = False
MyButton12.Default = True
MyButton12.Text = "Limpa"
Me.sbbButtonBar.Buttons.Add(MyButton10)
Me.sbbButtonBar.Buttons.Add(MyButton11)
Me.sbbButtonBar.Buttons.Add(MyButton12)
Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.sbbButtonBar.KeyPreview = True
Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
Me.sbbButtonBar.Name = "sbbButtonBar"
Me.sbbButtonBar.Size = New System.Drawing.Size(667, 39)
Me.sbbButtonBar.TabIndex = 60
'
'lblDsSituacaoFuncional
'
Me.lblDsSituacaoFuncional.BackColor = System.Drawing.SystemColors.Control
Me.lblDsSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblDsSituacaoFuncional.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblDsSituacaoFuncional.Location = New System.Drawing.Point(551, 126)
Me.lblDsSituacaoFuncional.Name = "lblDsSituacaoFuncional"
Me.lblDsSituacaoFuncional.Size = New System.Drawing.Size(81, 15)
Me.lblDsSituacaoFuncional.TabIndex = 51
'
'Label3_005
'
Me.Label3_005.BackColor = System.Drawing.SystemColors.Control
Me.Label3_005.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_005.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_005.Location = New System.Drawing.Point(420, 126)
Me.Label3_005.Name = "Label3_005"
Me.Label3_005.Size = New System.Drawing.Size(125, 17)
Me.Label3_005.TabIndex = 50
Me.Label3_005.Text = "Situação Funcional:"
Me.Label3_005.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblLocal
'
Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblLocal.Location = New System.Drawing.Point(99, 106)
Me.lblLocal.Name = "lblLocal"
Me.lblLocal.Size = New System.Drawing.Size(349, 15)
Me.lblLocal.TabIndex = 35
'
'Label5
'
Me.Label5.BackColor = System.Drawing.SystemColors.Control
Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label5.Location = New System.Drawing.Point(28, 96)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(66, 17)
Me.Label5.TabIndex = 40
Me.Label5.Text = "Filial/Local:"
Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblFilial
'
Me.lblFilial.BackColor = System.Drawing.SystemColors.Control
Me.lblFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblFilial.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblFilial.Location = New System.Drawing.Point(99, 91)
Me.lblFilial.Name = "lblFilial"
Me.lblFilial.Size = New System.Drawing.Size(357, 15)
Me.lblFilial.TabIndex = 41
'
'Label3_000
'
Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3_000.Location = New System.Drawing.Point(41, 126)
Me.Label3_000.Name = "Label3_000"
Me.Label3_000.Size = New System.Drawing.Size(55, 17)
Me.Label3_000.TabIndex = 42
Me.Label3_000.Text = "Lotação:"
Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblLota
'
Me.lblLota.BackColor = System.Drawing.SystemColors.Control
Me.lblLota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblLota.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblLota.Location = New System.Drawing.Point(99, 128)
Me.lblLota.Name = "lblLota"
Me.lblLota.Size = New System.Drawing.Size(262, 15)
Me.lblLota.TabIndex = 43
'
'Label1_003
'
Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1_003.Location = New System.Drawing.Point(476, 66)
Me.Label1_003.Name = "Label1_003"
Me.Label1_003.Size = New System.Drawing.Size(96, 17)
Me.Label1_003.TabIndex = 46
Me.Label1_003.Text = "Data de Admissão:"
Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'LabelMatricula_000
'
Me.LabelMatricula_000.AutoSize = True
Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
Me.LabelMatricula_000.Location = New System.Drawing.Point(3, 68)
Me.LabelMatricula_000.Name = "LabelMatricula_000"
Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
Me.LabelMatricula_000.TabIndex = 29
Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'LabelPessoa_053
'
Me.LabelPessoa_053.AutoSize = True
Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
Me.LabelPessoa_053.Location = New System.Drawing.Point(56, 44)
Me.LabelPessoa_053.Name = "LabelPessoa_053"
Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
Me.LabelPessoa_053.TabIndex = 34
Me.LabelPessoa_053.Text = "Pessoa:"
Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'frmTCPRManutencao
'
Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
Me.CancelButton = Me.sbbButtonBar
Me.ClientSize = New System.Drawing.Size(667, 399)
Me.Controls.Add(Me.sbbButtonBar)
Me.Controls.Add(Me.picTabs)
Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
Me.Controls.Add(Me.mskDtRescisao)
Me.Controls.Add(Me.mskDtAdmissao)
Me.Controls.Add(Me.mskSqContrato)
Me.Controls.Add(Me.cmdFuncionarioProximo)
Me.Controls.Add(Me.cmdFuncionarioAnterior)
Me.Controls.Add(Me.cmdFuncionarioPrimeiro)
Me.Controls.Add(Me.cmdFuncionarioUltimo)
Me.Controls.Add(Me.cmdPessoaProxima)
Me.Controls.Add(Me.cmdPessoaAnterior)
Me.Controls.Add(Me.cmdPessoaPrimeira)
Me.Controls.Add(Me.cmdPessoaUltima)
Me.Controls.Add(Me.txtNmFuncionario)
Me.Controls.Add(Me.txtCdMatricula)
Me.Controls.Add(Me.lblDsSituacaoFuncional)
Me.Controls.Add(Me.Label3_005)
Me.Controls.Add(Me.lblLocal)
Me.Controls.Add(Me.Label5)
Me.Controls.Add(Me.lblFilial)
Me.Controls.Add(Me.Label3_000)
Me.Controls.Add(Me.lblLota)
Me.Controls.Add(Me.Label1_003)
Me.Controls.Add(Me.LabelMatricula_000)
Me.Controls.Add(Me.LabelPessoa_053)
Me.HelpContextID = 321000
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(290, 165)
Me.MaxButton = False
Me.MDIChild = True
Me.Name = "frmTCPRManutencao"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Manutenção Cadastral"
CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs.ResumeLayout(false)
Me.picTabs_TabPage0.ResumeLayout(false)
CType(Me.picGeral, System.ComponentModel.ISupportInitialize).EndInit()
Me.picGeral.ResumeLayout(false)
CType(Me.mskAgenteIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskcdClasse, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtSgConselhoClasse, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtNrRegistroConselho, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskcdRegime, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtNrProtocolo, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtNrResolucao, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage1.ResumeLayout(false)
CType(Me.picAposentado, System.ComponentModel.ISupportInitialize).EndInit()
Me.picAposentado.ResumeLayout(false)
CType(Me.mskcdEntidadeOrigem, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskPercentualProv, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskTipoBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtNrAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage2.ResumeLayout(false)
CType(Me.picPensionista, System.ComponentModel.ISupportInitialize).EndInit()
Me.picPensionista.ResumeLayout(false)
CType(Me.mskVinculoParentesco, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskPercentual, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtNrPensao, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
	Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents picGeral As SUControls.SUPictureBox
	Public WithEvents chkBeneficiarioAuxPrev As SUControls.SUCheckBox
	Public WithEvents chkBeneficiarioIndenizacao As SUControls.SUCheckBox
	Public WithEvents cmdGuiaAtivo As SUControls.SUCommandButton
	Public WithEvents mskAgenteIntegracao As SUControls.SUMask
	Public WithEvents chkFundef As SUControls.SUCheckBox
	Public WithEvents mskcdClasse As SUControls.SUMask
	Public WithEvents txtSgConselhoClasse As SUControls.SUMask
	Public WithEvents txtNrRegistroConselho As SUControls.SUMask
	Public WithEvents mskcdRegime As SUControls.SUMask
	Public WithEvents txtNrProtocolo As SUControls.SUMask
	Public WithEvents txtNrResolucao As SUControls.SUMask
	Public WithEvents lbldsVinculoEmpregaticio As SUControls.SULabel
	Public WithEvents Label3_007 As SUControls.SULabel
	Public WithEvents lblAgenteIntegracao As SUControls.SULabel
	Public WithEvents Label3_006 As SUControls.SULabel
	Public WithEvents Label3_002 As SUControls.SULabel
	Public WithEvents Label3_004 As SUControls.SULabel
	Public WithEvents Label3_003 As SUControls.SULabel
	Public WithEvents lbldsClasse As SUControls.SULabel
	Public WithEvents lbldsRegime As SUControls.SULabel
	Public WithEvents Label3_001 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents picAposentado As SUControls.SUPictureBox
	Public WithEvents mskcdEntidadeOrigem As SUControls.SUMask
	Public WithEvents cmdGuiaPensionista As SUControls.SUCommandButton
	Public WithEvents cmdVoltaGeral As SUControls.SUCommandButton
	Public WithEvents mskPercentualProv As SUControls.SUMask
	Public WithEvents mskTipoBeneficio As SUControls.SUMask
	Public WithEvents txtNrAposentadoria As SUControls.SUMask
	Public WithEvents lblTipoBeneficio As SUControls.SULabel
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents picPensionista As SUControls.SUPictureBox
	Public WithEvents cmdGuiaGeral As SUControls.SUCommandButton
	Public WithEvents cmdVoltaAtivo As SUControls.SUCommandButton
	Public WithEvents mskVinculoParentesco As SUControls.SUMask
	Public WithEvents mskPercentual As SUControls.SUMask
	Public WithEvents txtNrPensao As SUControls.SUMask
	Public WithEvents lblVinculoParentesco As SUControls.SULabel
	Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
	Public WithEvents mskDtRescisao As SUControls.SUMask
	Public WithEvents mskDtAdmissao As SUControls.SUMask
	Public WithEvents mskSqContrato As SUControls.SUMask
	Public WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
	Public WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
	Public WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
	Public WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
	Public WithEvents cmdPessoaProxima As SUControls.SUFocusButton
	Public WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
	Public WithEvents cmdPessoaPrimeira As SUControls.SUFocusButton
	Public WithEvents cmdPessoaUltima As SUControls.SUFocusButton
	Public WithEvents txtNmFuncionario As SUControls.SUMask
	Public WithEvents txtCdMatricula As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents lblDsSituacaoFuncional As SUControls.SULabel
	Public WithEvents Label3_005 As SUControls.SULabel
	Public WithEvents lblLocal As SUControls.SULabel
	Public WithEvents Label5 As SUControls.SULabel
	Public WithEvents lblFilial As SUControls.SULabel
	Public WithEvents Label3_000 As SUControls.SULabel
	Public WithEvents lblLota As SUControls.SULabel
	Public WithEvents Label1_003 As SUControls.SULabel
	Public WithEvents LabelMatricula_000 As SUControls.SULabel
	Public WithEvents LabelPessoa_053 As SUControls.SULabel
#End Region 
End Class
