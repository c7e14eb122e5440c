<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDORVOLIXManutencao
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpara lista de componentes.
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDORVOLIXManutencao))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picAdmissao = New SUControls.SUPictureBox()
        Me.chkinNaoFavoravel = New SUControls.SUCheckBox()
        Me.chkInAptidao = New SUControls.SUCheckBox()
        Me.chkInQuitacaoEleitoral = New SUControls.SUCheckBox()
        Me.txtnrCertidao = New SUControls.SUMask()
        Me.txtCausaMortis = New SUControls.SUMask()
        Me.mskdtFalecimento = New SUControls.SUMask()
        Me.mskLaudoSaude = New SUControls.SUMask()
        Me.mskDeclaracaoBens = New SUControls.SUMask()
        Me.Label3_004 = New SUControls.SULabel()
        Me.Label3_001 = New SUControls.SULabel()
        Me.Label3_002 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picAposentadoria = New SUControls.SUPictureBox()
        Me.chkInIncapacidade = New SUControls.SUCheckBox()
        Me.mskEnquadramentoDoenca = New SUControls.SUMask()
        Me.mskNexoCausal = New SUControls.SUMask()
        Me.mskNrProcessoAdm = New SUControls.SUMask()
        Me.mskcdCausaInvalidez = New SUControls.SUMask()
        Me.lblCauzaInvalidez = New SUControls.SULabel()
        Me.Label3_003 = New SUControls.SULabel()
        Me.lblDsVinculo = New SUControls.SULabel()
        Me.mskDtRescisao = New SUControls.SUMask()
        Me.mskDtAdmissao = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton()
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton()
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton()
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton()
        Me.cmdPessoaProxima = New SUControls.SUFocusButton()
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton()
        Me.cmdPessoaPrimeira = New SUControls.SUFocusButton()
        Me.cmdPessoaUltima = New SUControls.SUFocusButton()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblDsSituacaoFuncional = New SUControls.SULabel()
        Me.Label3_005 = New SUControls.SULabel()
        Me.lblLocal = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lblFilial = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        Me.lblLota = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picAdmissao.SuspendLayout()
        CType(Me.txtnrCertidao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCausaMortis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFalecimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLaudoSaude, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDeclaracaoBens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picAposentadoria.SuspendLayout()
        CType(Me.mskEnquadramentoDoenca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNexoCausal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoAdm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCausaInvalidez, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(251, 64)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 46
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 156)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(738, 270)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 37
        Me.picTabs.TabMaxWidth = 0.0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picAdmissao)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(730, 242)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Admissão"
        '
        'picAdmissao
        '
        Me.picAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.picAdmissao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picAdmissao.Controls.Add(Me.chkinNaoFavoravel)
        Me.picAdmissao.Controls.Add(Me.chkInAptidao)
        Me.picAdmissao.Controls.Add(Me.chkInQuitacaoEleitoral)
        Me.picAdmissao.Controls.Add(Me.txtnrCertidao)
        Me.picAdmissao.Controls.Add(Me.txtCausaMortis)
        Me.picAdmissao.Controls.Add(Me.mskdtFalecimento)
        Me.picAdmissao.Controls.Add(Me.mskLaudoSaude)
        Me.picAdmissao.Controls.Add(Me.mskDeclaracaoBens)
        Me.picAdmissao.Controls.Add(Me.Label3_004)
        Me.picAdmissao.Controls.Add(Me.Label3_001)
        Me.picAdmissao.Controls.Add(Me.Label3_002)
        Me.picAdmissao.Controls.Add(Me.Label1_000)
        Me.picAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAdmissao.ForeColor = System.Drawing.SystemColors.Control
        Me.picAdmissao.Location = New System.Drawing.Point(4, 4)
        Me.picAdmissao.Name = "picAdmissao"
        Me.picAdmissao.ScaleHeight = 3751.347!
        Me.picAdmissao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picAdmissao.ScaleWidth = 10513.48!
        Me.picAdmissao.Size = New System.Drawing.Size(702, 240)
        Me.picAdmissao.TabIndex = 3
        Me.picAdmissao.TabStop = False
        '
        'chkinNaoFavoravel
        '
        Me.chkinNaoFavoravel.BackColor = System.Drawing.SystemColors.Control
        Me.chkinNaoFavoravel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinNaoFavoravel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinNaoFavoravel.HelpContextID = 533090
        Me.chkinNaoFavoravel.Location = New System.Drawing.Point(486, 188)
        Me.chkinNaoFavoravel.Name = "chkinNaoFavoravel"
        Me.chkinNaoFavoravel.Size = New System.Drawing.Size(98, 18)
        Me.chkinNaoFavoravel.TabIndex = 10
        Me.chkinNaoFavoravel.Text = "Não &favorável"
        Me.chkinNaoFavoravel.UseVisualStyleBackColor = False
        '
        'chkInAptidao
        '
        Me.chkInAptidao.BackColor = System.Drawing.SystemColors.Control
        Me.chkInAptidao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInAptidao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInAptidao.HelpContextID = 533090
        Me.chkInAptidao.Location = New System.Drawing.Point(170, 188)
        Me.chkInAptidao.Name = "chkInAptidao"
        Me.chkInAptidao.Size = New System.Drawing.Size(98, 18)
        Me.chkInAptidao.TabIndex = 8
        Me.chkInAptidao.Text = "&Não está Apta"
        Me.chkInAptidao.UseVisualStyleBackColor = False
        '
        'chkInQuitacaoEleitoral
        '
        Me.chkInQuitacaoEleitoral.BackColor = System.Drawing.SystemColors.Control
        Me.chkInQuitacaoEleitoral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInQuitacaoEleitoral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInQuitacaoEleitoral.HelpContextID = 533100
        Me.chkInQuitacaoEleitoral.Location = New System.Drawing.Point(170, 208)
        Me.chkInQuitacaoEleitoral.Name = "chkInQuitacaoEleitoral"
        Me.chkInQuitacaoEleitoral.Size = New System.Drawing.Size(98, 18)
        Me.chkInQuitacaoEleitoral.TabIndex = 9
        Me.chkInQuitacaoEleitoral.Text = "Nã&o está Apta"
        Me.chkInQuitacaoEleitoral.UseVisualStyleBackColor = False
        '
        'txtnrCertidao
        '
        Me.txtnrCertidao.Caption = "Número da Certidão de Óbito:"
        Me.txtnrCertidao.ConsiderNullAsZero = False
        Me.txtnrCertidao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrCertidao.HelpContextID = 533040
        Me.txtnrCertidao.KeyPreview = True
        Me.txtnrCertidao.Location = New System.Drawing.Point(22, 4)
        Me.txtnrCertidao.MaxLength = 16
        Me.txtnrCertidao.Name = "txtnrCertidao"
        Me.txtnrCertidao.Size = New System.Drawing.Size(275, 21)
        Me.txtnrCertidao.TabIndex = 3
        '
        'txtCausaMortis
        '
        Me.txtCausaMortis.Caption = "Descrição da Causa Mortis:"
        Me.txtCausaMortis.ConsiderNullAsZero = False
        Me.txtCausaMortis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCausaMortis.HelpContextID = 533050
        Me.txtCausaMortis.KeyPreview = True
        Me.txtCausaMortis.Location = New System.Drawing.Point(30, 28)
        Me.txtCausaMortis.MaxLength = 255
        Me.txtCausaMortis.MultiLine = True
        Me.txtCausaMortis.Name = "txtCausaMortis"
        Me.txtCausaMortis.Size = New System.Drawing.Size(441, 85)
        Me.txtCausaMortis.TabIndex = 4
        '
        'mskdtFalecimento
        '
        Me.mskdtFalecimento.Caption = "Data do Falecimento:"
        Me.mskdtFalecimento.ConsiderNullAsZero = False
        Me.mskdtFalecimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFalecimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFalecimento.HelpContextID = 533060
        Me.mskdtFalecimento.KeyPreview = True
        Me.mskdtFalecimento.Location = New System.Drawing.Point(58, 116)
        Me.mskdtFalecimento.Mask = "DD/MM/YYYY"
        Me.mskdtFalecimento.Name = "mskdtFalecimento"
        Me.mskdtFalecimento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtFalecimento.Size = New System.Drawing.Size(197, 21)
        Me.mskdtFalecimento.TabIndex = 5
        '
        'mskLaudoSaude
        '
        Me.mskLaudoSaude.Caption = "Data do Laudo da Saúde:"
        Me.mskLaudoSaude.ConsiderNullAsZero = False
        Me.mskLaudoSaude.DataType = SUControls.SUMaskDataType.Date
        Me.mskLaudoSaude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLaudoSaude.HelpContextID = 533070
        Me.mskLaudoSaude.KeyPreview = True
        Me.mskLaudoSaude.Location = New System.Drawing.Point(38, 140)
        Me.mskLaudoSaude.Mask = "DD/MM/YYYY"
        Me.mskLaudoSaude.Name = "mskLaudoSaude"
        Me.mskLaudoSaude.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskLaudoSaude.Size = New System.Drawing.Size(217, 21)
        Me.mskLaudoSaude.TabIndex = 6
        '
        'mskDeclaracaoBens
        '
        Me.mskDeclaracaoBens.Caption = "Data da Declaração de Bens:"
        Me.mskDeclaracaoBens.ConsiderNullAsZero = False
        Me.mskDeclaracaoBens.DataType = SUControls.SUMaskDataType.Date
        Me.mskDeclaracaoBens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDeclaracaoBens.HelpContextID = 533080
        Me.mskDeclaracaoBens.KeyPreview = True
        Me.mskDeclaracaoBens.Location = New System.Drawing.Point(18, 164)
        Me.mskDeclaracaoBens.Mask = "DD/MM/YYYY"
        Me.mskDeclaracaoBens.Name = "mskDeclaracaoBens"
        Me.mskDeclaracaoBens.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDeclaracaoBens.Size = New System.Drawing.Size(237, 21)
        Me.mskDeclaracaoBens.TabIndex = 7
        '
        'Label3_004
        '
        Me.Label3_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_004.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_004.Location = New System.Drawing.Point(276, 190)
        Me.Label3_004.Name = "Label3_004"
        Me.Label3_004.Size = New System.Drawing.Size(203, 17)
        Me.Label3_004.TabIndex = 47
        Me.Label3_004.Text = "Indicativo do parecer do controle interno:"
        Me.Label3_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3_001
        '
        Me.Label3_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_001.Location = New System.Drawing.Point(52, 190)
        Me.Label3_001.Name = "Label3_001"
        Me.Label3_001.Size = New System.Drawing.Size(110, 17)
        Me.Label3_001.TabIndex = 43
        Me.Label3_001.Text = "Indicativo de Aptidão:"
        Me.Label3_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3_002
        '
        Me.Label3_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_002.Location = New System.Drawing.Point(0, 210)
        Me.Label3_002.Name = "Label3_002"
        Me.Label3_002.Size = New System.Drawing.Size(162, 17)
        Me.Label3_002.TabIndex = 42
        Me.Label3_002.Text = "Indicativo de Quitação Eleitoral:"
        Me.Label3_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(202, 59)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(311, 24)
        Me.Label1_000.TabIndex = 41
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picAposentadoria)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(730, 242)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Aposentadoria"
        '
        'picAposentadoria
        '
        Me.picAposentadoria.BackColor = System.Drawing.SystemColors.Control
        Me.picAposentadoria.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picAposentadoria.Controls.Add(Me.chkInIncapacidade)
        Me.picAposentadoria.Controls.Add(Me.mskEnquadramentoDoenca)
        Me.picAposentadoria.Controls.Add(Me.mskNexoCausal)
        Me.picAposentadoria.Controls.Add(Me.mskNrProcessoAdm)
        Me.picAposentadoria.Controls.Add(Me.mskcdCausaInvalidez)
        Me.picAposentadoria.Controls.Add(Me.lblCauzaInvalidez)
        Me.picAposentadoria.Controls.Add(Me.Label3_003)
        Me.picAposentadoria.Controls.Add(Me.lblDsVinculo)
        Me.picAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAposentadoria.ForeColor = System.Drawing.SystemColors.Control
        Me.picAposentadoria.Location = New System.Drawing.Point(4, 4)
        Me.picAposentadoria.Name = "picAposentadoria"
        Me.picAposentadoria.ScaleHeight = 3558.998!
        Me.picAposentadoria.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picAposentadoria.ScaleWidth = 10513.48!
        Me.picAposentadoria.Size = New System.Drawing.Size(702, 228)
        Me.picAposentadoria.TabIndex = 11
        Me.picAposentadoria.TabStop = False
        '
        'chkInIncapacidade
        '
        Me.chkInIncapacidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkInIncapacidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInIncapacidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInIncapacidade.HelpContextID = 533150
        Me.chkInIncapacidade.Location = New System.Drawing.Point(228, 196)
        Me.chkInIncapacidade.Name = "chkInIncapacidade"
        Me.chkInIncapacidade.Size = New System.Drawing.Size(98, 18)
        Me.chkInIncapacidade.TabIndex = 15
        Me.chkInIncapacidade.Text = "&Não esta Apta"
        Me.chkInIncapacidade.UseVisualStyleBackColor = False
        '
        'mskEnquadramentoDoenca
        '
        Me.mskEnquadramentoDoenca.Caption = "Dispositivo Legal que Enquadra a Doença:"
        Me.mskEnquadramentoDoenca.ConsiderNullAsZero = False
        Me.mskEnquadramentoDoenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEnquadramentoDoenca.HelpContextID = 533120
        Me.mskEnquadramentoDoenca.KeyPreview = True
        Me.mskEnquadramentoDoenca.Location = New System.Drawing.Point(16, 39)
        Me.mskEnquadramentoDoenca.MaxLength = 100
        Me.mskEnquadramentoDoenca.MultiLine = True
        Me.mskEnquadramentoDoenca.Name = "mskEnquadramentoDoenca"
        Me.mskEnquadramentoDoenca.Size = New System.Drawing.Size(513, 57)
        Me.mskEnquadramentoDoenca.TabIndex = 12
        '
        'mskNexoCausal
        '
        Me.mskNexoCausal.Caption = "Nexo Causal:"
        Me.mskNexoCausal.ConsiderNullAsZero = False
        Me.mskNexoCausal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNexoCausal.HelpContextID = 533130
        Me.mskNexoCausal.KeyPreview = True
        Me.mskNexoCausal.Location = New System.Drawing.Point(156, 104)
        Me.mskNexoCausal.MaxLength = 100
        Me.mskNexoCausal.MultiLine = True
        Me.mskNexoCausal.Name = "mskNexoCausal"
        Me.mskNexoCausal.Size = New System.Drawing.Size(373, 57)
        Me.mskNexoCausal.TabIndex = 13
        '
        'mskNrProcessoAdm
        '
        Me.mskNrProcessoAdm.Caption = "Número do Processo Administrativo:"
        Me.mskNrProcessoAdm.ConsiderNullAsZero = False
        Me.mskNrProcessoAdm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoAdm.HelpContextID = 533140
        Me.mskNrProcessoAdm.KeyPreview = True
        Me.mskNrProcessoAdm.Location = New System.Drawing.Point(48, 168)
        Me.mskNrProcessoAdm.MaxLength = 16
        Me.mskNrProcessoAdm.Name = "mskNrProcessoAdm"
        Me.mskNrProcessoAdm.Size = New System.Drawing.Size(373, 21)
        Me.mskNrProcessoAdm.TabIndex = 14
        '
        'mskcdCausaInvalidez
        '
        Me.mskcdCausaInvalidez.Caption = "Causa de Invalidez:"
        Me.mskcdCausaInvalidez.ConsiderNullAsZero = False
        Me.mskcdCausaInvalidez.DataType = SUControls.SUMaskDataType.Char
        Me.mskcdCausaInvalidez.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCausaInvalidez.HelpButton = True
        Me.mskcdCausaInvalidez.HelpContextID = 533110
        Me.mskcdCausaInvalidez.KeyPreview = True
        Me.mskcdCausaInvalidez.Location = New System.Drawing.Point(5, 12)
        Me.mskcdCausaInvalidez.Mask = "##"
        Me.mskcdCausaInvalidez.Name = "mskcdCausaInvalidez"
        Me.mskcdCausaInvalidez.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdCausaInvalidez.Size = New System.Drawing.Size(152, 20)
        Me.mskcdCausaInvalidez.TabIndex = 11
        '
        'lblCauzaInvalidez
        '
        Me.lblCauzaInvalidez.BackColor = System.Drawing.SystemColors.Control
        Me.lblCauzaInvalidez.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblCauzaInvalidez.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCauzaInvalidez.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCauzaInvalidez.Location = New System.Drawing.Point(160, 13)
        Me.lblCauzaInvalidez.Name = "lblCauzaInvalidez"
        Me.lblCauzaInvalidez.Size = New System.Drawing.Size(470, 17)
        Me.lblCauzaInvalidez.TabIndex = 45
        '
        'Label3_003
        '
        Me.Label3_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_003.Location = New System.Drawing.Point(12, 196)
        Me.Label3_003.Name = "Label3_003"
        Me.Label3_003.Size = New System.Drawing.Size(210, 17)
        Me.Label3_003.TabIndex = 44
        Me.Label3_003.Text = "Indicativo de Incapacidade para o Trabalho:"
        Me.Label3_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsVinculo
        '
        Me.lblDsVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsVinculo.Location = New System.Drawing.Point(202, 59)
        Me.lblDsVinculo.Name = "lblDsVinculo"
        Me.lblDsVinculo.Size = New System.Drawing.Size(311, 24)
        Me.lblDsVinculo.TabIndex = 39
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.Caption = "Data Rescisão:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtRescisao.Enabled = False
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.HelpContextID = 127150
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(466, 89)
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtRescisao.Size = New System.Drawing.Size(165, 20)
        Me.mskDtRescisao.TabIndex = 17
        Me.mskDtRescisao.TabStop = False
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.HelpContextID = 127150
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(549, 65)
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtAdmissao.Size = New System.Drawing.Size(81, 20)
        Me.mskDtAdmissao.TabIndex = 18
        Me.mskDtAdmissao.TabStop = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Char
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.HelpContextID = 533030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(288, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.HelpContextID = 20700
        Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(217, 64)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 21
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.HelpContextID = 20710
        Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(200, 64)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 22
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.HelpContextID = 20720
        Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(183, 64)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 23
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.HelpContextID = 20730
        Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(233, 64)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 24
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'cmdPessoaProxima
        '
        Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaProxima.HelpContextID = 10760
        Me.cmdPessoaProxima.Image = CType(resources.GetObject("cmdPessoaProxima.Image"), System.Drawing.Image)
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(541, 41)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaProxima.TabIndex = 31
        Me.cmdPessoaProxima.TabStop = False
        Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaProxima.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.HelpContextID = 10770
        Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(524, 41)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 30
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPessoaPrimeira
        '
        Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaPrimeira.HelpContextID = 10780
        Me.cmdPessoaPrimeira.Image = CType(resources.GetObject("cmdPessoaPrimeira.Image"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(507, 41)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaPrimeira.TabIndex = 29
        Me.cmdPessoaPrimeira.TabStop = False
        Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
        '
        'cmdPessoaUltima
        '
        Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaUltima.HelpContextID = 10790
        Me.cmdPessoaUltima.Image = CType(resources.GetObject("cmdPessoaUltima.Image"), System.Drawing.Image)
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(557, 41)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaUltima.TabIndex = 28
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 533010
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
        Me.txtCdMatricula.HelpContextID = 533020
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
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(747, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'lblDsSituacaoFuncional
        '
        Me.lblDsSituacaoFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsSituacaoFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsSituacaoFuncional.Location = New System.Drawing.Point(551, 126)
        Me.lblDsSituacaoFuncional.Name = "lblDsSituacaoFuncional"
        Me.lblDsSituacaoFuncional.Size = New System.Drawing.Size(81, 15)
        Me.lblDsSituacaoFuncional.TabIndex = 20
        '
        'Label3_005
        '
        Me.Label3_005.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_005.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_005.Location = New System.Drawing.Point(421, 126)
        Me.Label3_005.Name = "Label3_005"
        Me.Label3_005.Size = New System.Drawing.Size(125, 17)
        Me.Label3_005.TabIndex = 27
        Me.Label3_005.Text = "Situação Funcional:"
        Me.Label3_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label3_005.Visible = False
        '
        'lblLocal
        '
        Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocal.Location = New System.Drawing.Point(99, 106)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(357, 15)
        Me.lblLocal.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(24, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 17)
        Me.Label5.TabIndex = 33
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
        Me.lblFilial.TabIndex = 34
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(41, 126)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(55, 17)
        Me.Label3_000.TabIndex = 35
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
        Me.lblLota.TabIndex = 36
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(460, 66)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(85, 17)
        Me.Label1_003.TabIndex = 32
        Me.Label1_003.Text = "Data Admissão:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(2, 68)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula_000.TabIndex = 19
        Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(56, 44)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 25
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDORVOLIXManutencao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(747, 427)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.picTabs)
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
        Me.HelpContextID = 533000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(16, 88)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDORVOLIXManutencao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Cadastral"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picAdmissao.ResumeLayout(False)
        CType(Me.txtnrCertidao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCausaMortis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFalecimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLaudoSaude, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDeclaracaoBens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picAposentadoria.ResumeLayout(False)
        CType(Me.mskEnquadramentoDoenca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNexoCausal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoAdm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCausaInvalidez, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picAdmissao As SUControls.SUPictureBox
    Public WithEvents chkinNaoFavoravel As SUControls.SUCheckBox
    Public WithEvents chkInAptidao As SUControls.SUCheckBox
    Public WithEvents chkInQuitacaoEleitoral As SUControls.SUCheckBox
    Public WithEvents txtnrCertidao As SUControls.SUMask
    Public WithEvents txtCausaMortis As SUControls.SUMask
    Public WithEvents mskdtFalecimento As SUControls.SUMask
    Public WithEvents mskLaudoSaude As SUControls.SUMask
    Public WithEvents mskDeclaracaoBens As SUControls.SUMask
    Public WithEvents Label3_004 As SUControls.SULabel
    Public WithEvents Label3_001 As SUControls.SULabel
    Public WithEvents Label3_002 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picAposentadoria As SUControls.SUPictureBox
    Public WithEvents chkInIncapacidade As SUControls.SUCheckBox
    Public WithEvents mskEnquadramentoDoenca As SUControls.SUMask
    Public WithEvents mskNexoCausal As SUControls.SUMask
    Public WithEvents mskNrProcessoAdm As SUControls.SUMask
    Public WithEvents mskcdCausaInvalidez As SUControls.SUMask
    Public WithEvents lblCauzaInvalidez As SUControls.SULabel
    Public WithEvents Label3_003 As SUControls.SULabel
    Public WithEvents lblDsVinculo As SUControls.SULabel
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
End Class
