<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMANADContabilista
    Inherits Torravo.GP.frmBase
#Region "Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Label9 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents cmdContabilistaAnterior As SUControls.SUFocusButton
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picCadastroEmpresa As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents msknrInscricaoCPF As SUControls.SUMask
    Public WithEvents msknrInscConselho As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents msknrInscricaoCNPJ As SUControls.SUMask
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picEnderecoEmpresa As SUControls.SUPictureBox
    Public WithEvents txtdsEndereco As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents msknrCaixaPostal As SUControls.SUMask
    Public WithEvents txtCdMunicipio As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents txtNrFoneFax As SUControls.SUMask
    Public WithEvents txtNrTelefone As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents txtdsComplemento As SUControls.SUMask
    Public WithEvents mskCdCep As SUControls.SUMask
    Public WithEvents txtEmail As SUControls.SUMask
    Public WithEvents mskCaixaEnderecamento As SUControls.SUMask
    Public WithEvents lblNmBairro As SUControls.SULabel
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label9_001 As SUControls.SULabel
    Public WithEvents lblnmMunicipio As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents cmdUltimoContabilista As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraContabilista As SUControls.SUFocusButton
    Public WithEvents cmdProximaContabilista As SUControls.SUFocusButton
    Public WithEvents mskCdContabilista As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmContabilista As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    'IMPORTANT: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.Label9 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.Label9_001})
        Me.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMANADContabilista))
    Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.cmdContabilistaAnterior = New SUControls.SUFocusButton()
    Me.picTabs = New SUControls.SUTab()
    Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
    Me.picCadastroEmpresa = New SUControls.SUPictureBox()
    Me.ocxTabAssist1 = New SUControls.SUTabAssist()
    Me.msknrInscricaoCPF = New SUControls.SUMask()
    Me.msknrInscConselho = New SUControls.SUMask()
    Me.mskDtDe = New SUControls.SUMask()
    Me.mskDtAte = New SUControls.SUMask()
    Me.msknrInscricaoCNPJ = New SUControls.SUMask()
    Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
    Me.picEnderecoEmpresa = New SUControls.SUPictureBox()
    Me.txtdsEndereco = New SUControls.SUMask()
    Me.MskCdBairro = New SUControls.SUMask()
    Me.msknrCaixaPostal = New SUControls.SUMask()
    Me.txtCdMunicipio = New SUControls.SUMask()
    Me.mskNrEndereco = New SUControls.SUMask()
    Me.txtNrFoneFax = New SUControls.SUMask()
    Me.txtNrTelefone = New SUControls.SUMask()
    Me.mskCdLogradouro = New SUControls.SUMask()
    Me.txtdsComplemento = New SUControls.SUMask()
    Me.mskCdCep = New SUControls.SUMask()
    Me.txtEmail = New SUControls.SUMask()
    Me.mskCaixaEnderecamento = New SUControls.SUMask()
    Me.lblNmBairro = New SUControls.SULabel()
    Me.lblNmPais = New SUControls.SULabel()
    Me.Label9_001 = New SUControls.SULabel()
    Me.lblnmMunicipio = New SUControls.SULabel()
    Me.Label6 = New SUControls.SULabel()
    Me.cmdUltimoContabilista = New SUControls.SUFocusButton()
    Me.cmdPrimeiraContabilista = New SUControls.SUFocusButton()
    Me.cmdProximaContabilista = New SUControls.SUFocusButton()
    Me.mskCdContabilista = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.txtnmContabilista = New SUControls.SUMask()
    Me.Label3 = New SUControls.SULabel()
    CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picTabs.SuspendLayout()
    Me.picTabs_TabPage0.SuspendLayout()
    CType(Me.picCadastroEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picCadastroEmpresa.SuspendLayout()
    CType(Me.msknrInscricaoCPF, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrInscConselho, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrInscricaoCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picTabs_TabPage1.SuspendLayout()
    CType(Me.picEnderecoEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picEnderecoEmpresa.SuspendLayout()
    CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrCaixaPostal, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCaixaEnderecamento, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdContabilista, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtnmContabilista, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdContabilistaAnterior
    '
    Me.cmdContabilistaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdContabilistaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdContabilistaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdContabilistaAnterior.Image = CType(resources.GetObject("cmdContabilistaAnterior.Image"), System.Drawing.Image)
    Me.cmdContabilistaAnterior.Location = New System.Drawing.Point(134, 41)
    Me.cmdContabilistaAnterior.Name = "cmdContabilistaAnterior"
    Me.cmdContabilistaAnterior.Picture = CType(resources.GetObject("cmdContabilistaAnterior.Picture"), System.Drawing.Image)
    Me.cmdContabilistaAnterior.Size = New System.Drawing.Size(17, 19)
    Me.cmdContabilistaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdContabilistaAnterior.TabIndex = 5
    Me.cmdContabilistaAnterior.TabStop = False
    Me.cmdContabilistaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdContabilistaAnterior.UseVisualStyleBackColor = False
    '
    'picTabs
    '
    Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
    Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
    Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
    Me.picTabs.Location = New System.Drawing.Point(4, 67)
    Me.picTabs.Multiline = True
    Me.picTabs.Name = "picTabs"
    Me.picTabs.SelectedIndex = 0
    Me.picTabs.ShowToolTips = True
    Me.picTabs.Size = New System.Drawing.Size(621, 329)
    Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.picTabs.Tab = CType(0, Short)
    Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
    Me.picTabs.TabIndex = 8
    Me.picTabs.TabMaxWidth = 0!
    Me.picTabs.TabStop = False
    '
    'picTabs_TabPage0
    '
    Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
    Me.picTabs_TabPage0.Controls.Add(Me.picCadastroEmpresa)
    Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
    Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
    Me.picTabs_TabPage0.Size = New System.Drawing.Size(613, 301)
    Me.picTabs_TabPage0.TabIndex = 0
    Me.picTabs_TabPage0.Text = "Cadastro"
    '
    'picCadastroEmpresa
    '
    Me.picCadastroEmpresa.BackColor = System.Drawing.SystemColors.Control
    Me.picCadastroEmpresa.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
    Me.picCadastroEmpresa.Controls.Add(Me.ocxTabAssist1)
    Me.picCadastroEmpresa.Controls.Add(Me.msknrInscricaoCPF)
    Me.picCadastroEmpresa.Controls.Add(Me.msknrInscConselho)
    Me.picCadastroEmpresa.Controls.Add(Me.mskDtDe)
    Me.picCadastroEmpresa.Controls.Add(Me.mskDtAte)
    Me.picCadastroEmpresa.Controls.Add(Me.msknrInscricaoCNPJ)
    Me.picCadastroEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picCadastroEmpresa.ForeColor = System.Drawing.SystemColors.Control
    Me.picCadastroEmpresa.Location = New System.Drawing.Point(4, 4)
    Me.picCadastroEmpresa.Name = "picCadastroEmpresa"
    Me.picCadastroEmpresa.ScaleHeight = 4517.383!
    Me.picCadastroEmpresa.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
    Me.picCadastroEmpresa.ScaleWidth = 8640.423!
    Me.picCadastroEmpresa.Size = New System.Drawing.Size(572, 299)
    Me.picCadastroEmpresa.TabIndex = 9
    Me.picCadastroEmpresa.TabStop = False
    '
    'ocxTabAssist1
    '
    Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
    Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ocxTabAssist1.Location = New System.Drawing.Point(272, 128)
    Me.ocxTabAssist1.Name = "ocxTabAssist1"
    Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
    Me.ocxTabAssist1.TabIndex = 15
    Me.ocxTabAssist1.TabObject = "picTabs"
    Me.ocxTabAssist1.TabPage = CType(0, Short)
    '
    'msknrInscricaoCPF
    '
    Me.msknrInscricaoCPF.Alignment = SUControls.SUMaskAlignment.Small
    Me.msknrInscricaoCPF.Caption = "Número da In&scrição do CPF:"
    Me.msknrInscricaoCPF.ConsiderNullAsZero = False
    Me.msknrInscricaoCPF.DataType = SUControls.SUMaskDataType.Integer
    Me.msknrInscricaoCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrInscricaoCPF.KeyPreview = True
    Me.msknrInscricaoCPF.Location = New System.Drawing.Point(36, 76)
    Me.msknrInscricaoCPF.Mask = "0"
    Me.msknrInscricaoCPF.Name = "msknrInscricaoCPF"
    Me.msknrInscricaoCPF.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.msknrInscricaoCPF.Size = New System.Drawing.Size(280, 20)
    Me.msknrInscricaoCPF.TabIndex = 13
    '
    'msknrInscConselho
    '
    Me.msknrInscConselho.Alignment = SUControls.SUMaskAlignment.Small
    Me.msknrInscConselho.Caption = "Inscrição do Conselho &Regional:"
    Me.msknrInscConselho.ConsiderNullAsZero = False
    Me.msknrInscConselho.DataType = SUControls.SUMaskDataType.Integer
    Me.msknrInscConselho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrInscConselho.KeyPreview = True
    Me.msknrInscConselho.Location = New System.Drawing.Point(24, 104)
    Me.msknrInscConselho.Mask = "##########"
    Me.msknrInscConselho.Name = "msknrInscConselho"
    Me.msknrInscConselho.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.msknrInscConselho.Size = New System.Drawing.Size(255, 20)
    Me.msknrInscConselho.TabIndex = 14
    '
    'mskDtDe
    '
    Me.mskDtDe.Caption = "Início da Prestação do Serviço:"
    Me.mskDtDe.ConsiderNullAsZero = False
    Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
    Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtDe.KeyPreview = True
    Me.mskDtDe.Location = New System.Drawing.Point(33, 18)
    Me.mskDtDe.Mask = "DD/MM/YYYY"
    Me.mskDtDe.Name = "mskDtDe"
    Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskDtDe.Size = New System.Drawing.Size(241, 20)
    Me.mskDtDe.TabIndex = 10
    '
    'mskDtAte
    '
    Me.mskDtAte.Caption = "&Fim da Prestação do Serviço:"
    Me.mskDtAte.ConsiderNullAsZero = False
    Me.mskDtAte.DataType = SUControls.SUMaskDataType.Date
    Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtAte.KeyPreview = True
    Me.mskDtAte.Location = New System.Drawing.Point(284, 19)
    Me.mskDtAte.Mask = "DD/MM/YYYY"
    Me.mskDtAte.Name = "mskDtAte"
    Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskDtAte.Size = New System.Drawing.Size(245, 20)
    Me.mskDtAte.TabIndex = 11
    '
    'msknrInscricaoCNPJ
    '
    Me.msknrInscricaoCNPJ.Alignment = SUControls.SUMaskAlignment.Small
    Me.msknrInscricaoCNPJ.Caption = "Número da Inscrição do CNP&J:"
    Me.msknrInscricaoCNPJ.ConsiderNullAsZero = False
    Me.msknrInscricaoCNPJ.DataType = SUControls.SUMaskDataType.Integer
    Me.msknrInscricaoCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrInscricaoCNPJ.KeyPreview = True
    Me.msknrInscricaoCNPJ.Location = New System.Drawing.Point(32, 48)
    Me.msknrInscricaoCNPJ.Mask = "0"
    Me.msknrInscricaoCNPJ.Name = "msknrInscricaoCNPJ"
    Me.msknrInscricaoCNPJ.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.msknrInscricaoCNPJ.Size = New System.Drawing.Size(284, 20)
    Me.msknrInscricaoCNPJ.TabIndex = 12
    '
    'picTabs_TabPage1
    '
    Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.picTabs_TabPage1.Controls.Add(Me.picEnderecoEmpresa)
    Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
    Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
    Me.picTabs_TabPage1.Size = New System.Drawing.Size(613, 301)
    Me.picTabs_TabPage1.TabIndex = 1
    Me.picTabs_TabPage1.Text = "Endereço"
    '
    'picEnderecoEmpresa
    '
    Me.picEnderecoEmpresa.BackColor = System.Drawing.SystemColors.Control
    Me.picEnderecoEmpresa.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
    Me.picEnderecoEmpresa.Controls.Add(Me.txtdsEndereco)
    Me.picEnderecoEmpresa.Controls.Add(Me.MskCdBairro)
    Me.picEnderecoEmpresa.Controls.Add(Me.msknrCaixaPostal)
    Me.picEnderecoEmpresa.Controls.Add(Me.txtCdMunicipio)
    Me.picEnderecoEmpresa.Controls.Add(Me.mskNrEndereco)
    Me.picEnderecoEmpresa.Controls.Add(Me.txtNrFoneFax)
    Me.picEnderecoEmpresa.Controls.Add(Me.txtNrTelefone)
    Me.picEnderecoEmpresa.Controls.Add(Me.mskCdLogradouro)
    Me.picEnderecoEmpresa.Controls.Add(Me.txtdsComplemento)
    Me.picEnderecoEmpresa.Controls.Add(Me.mskCdCep)
    Me.picEnderecoEmpresa.Controls.Add(Me.txtEmail)
    Me.picEnderecoEmpresa.Controls.Add(Me.mskCaixaEnderecamento)
    Me.picEnderecoEmpresa.Controls.Add(Me.lblNmBairro)
    Me.picEnderecoEmpresa.Controls.Add(Me.lblNmPais)
    Me.picEnderecoEmpresa.Controls.Add(Me.Label9_001)
    Me.picEnderecoEmpresa.Controls.Add(Me.lblnmMunicipio)
    Me.picEnderecoEmpresa.Controls.Add(Me.Label6)
    Me.picEnderecoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picEnderecoEmpresa.ForeColor = System.Drawing.SystemColors.Control
    Me.picEnderecoEmpresa.Location = New System.Drawing.Point(4, 4)
    Me.picEnderecoEmpresa.Name = "picEnderecoEmpresa"
    Me.picEnderecoEmpresa.ScaleHeight = 4750.296!
    Me.picEnderecoEmpresa.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
    Me.picEnderecoEmpresa.ScaleWidth = 8640.423!
    Me.picEnderecoEmpresa.Size = New System.Drawing.Size(572, 297)
    Me.picEnderecoEmpresa.TabIndex = 16
    Me.picEnderecoEmpresa.TabStop = False
    '
    'txtdsEndereco
    '
    Me.txtdsEndereco.ConsiderNullAsZero = False
    Me.txtdsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdsEndereco.KeyPreview = True
    Me.txtdsEndereco.Location = New System.Drawing.Point(144, 76)
    Me.txtdsEndereco.MaxLength = 40
    Me.txtdsEndereco.Name = "txtdsEndereco"
    Me.txtdsEndereco.Size = New System.Drawing.Size(251, 20)
    Me.txtdsEndereco.TabIndex = 23
    '
    'MskCdBairro
    '
    Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Small
    Me.MskCdBairro.Caption = "&Bairro:"
    Me.MskCdBairro.ConsiderNullAsZero = False
    Me.MskCdBairro.DataType = SUControls.SUMaskDataType.Integer
    Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.MskCdBairro.HelpButton = True
    Me.MskCdBairro.KeyPreview = True
    Me.MskCdBairro.Location = New System.Drawing.Point(100, 148)
    Me.MskCdBairro.Mask = "####0"
    Me.MskCdBairro.Name = "MskCdBairro"
    Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.MskCdBairro.Size = New System.Drawing.Size(94, 20)
    Me.MskCdBairro.TabIndex = 26
    '
    'msknrCaixaPostal
    '
    Me.msknrCaixaPostal.Alignment = SUControls.SUMaskAlignment.Small
    Me.msknrCaixaPostal.Caption = "Cai&xa Postal:"
    Me.msknrCaixaPostal.ConsiderNullAsZero = False
    Me.msknrCaixaPostal.DataType = SUControls.SUMaskDataType.Integer
    Me.msknrCaixaPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrCaixaPostal.KeyPreview = True
    Me.msknrCaixaPostal.Location = New System.Drawing.Point(228, 171)
    Me.msknrCaixaPostal.Mask = "########"
    Me.msknrCaixaPostal.Name = "msknrCaixaPostal"
    Me.msknrCaixaPostal.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.msknrCaixaPostal.Size = New System.Drawing.Size(153, 20)
    Me.msknrCaixaPostal.TabIndex = 29
    '
    'txtCdMunicipio
    '
    Me.txtCdMunicipio.Caption = "Ci&dade:"
    Me.txtCdMunicipio.ConsiderNullAsZero = False
    Me.txtCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCdMunicipio.HelpButton = True
    Me.txtCdMunicipio.KeyPreview = True
    Me.txtCdMunicipio.Location = New System.Drawing.Point(92, 8)
    Me.txtCdMunicipio.MaxLength = 5
    Me.txtCdMunicipio.Name = "txtCdMunicipio"
    Me.txtCdMunicipio.Size = New System.Drawing.Size(153, 20)
    Me.txtCdMunicipio.TabIndex = 17
    '
    'mskNrEndereco
    '
    Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.Small
    Me.mskNrEndereco.Caption = "Núm&ero:"
    Me.mskNrEndereco.ConsiderNullAsZero = False
    Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Integer
    Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskNrEndereco.KeyPreview = True
    Me.mskNrEndereco.Location = New System.Drawing.Point(88, 100)
    Me.mskNrEndereco.Mask = "##########"
    Me.mskNrEndereco.Name = "mskNrEndereco"
    Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskNrEndereco.Size = New System.Drawing.Size(147, 20)
    Me.mskNrEndereco.TabIndex = 24
    '
    'txtNrFoneFax
    '
    Me.txtNrFoneFax.Caption = "F&ax:"
    Me.txtNrFoneFax.ConsiderNullAsZero = False
    Me.txtNrFoneFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNrFoneFax.KeyPreview = True
    Me.txtNrFoneFax.Location = New System.Drawing.Point(296, 220)
    Me.txtNrFoneFax.MaxLength = 14
    Me.txtNrFoneFax.Name = "txtNrFoneFax"
    Me.txtNrFoneFax.Size = New System.Drawing.Size(169, 20)
    Me.txtNrFoneFax.TabIndex = 32
    '
    'txtNrTelefone
    '
    Me.txtNrTelefone.Caption = "Número de Te&lefone:"
    Me.txtNrTelefone.ConsiderNullAsZero = False
    Me.txtNrTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNrTelefone.KeyPreview = True
    Me.txtNrTelefone.Location = New System.Drawing.Point(28, 220)
    Me.txtNrTelefone.MaxLength = 14
    Me.txtNrTelefone.Name = "txtNrTelefone"
    Me.txtNrTelefone.Size = New System.Drawing.Size(247, 20)
    Me.txtNrTelefone.TabIndex = 31
    '
    'mskCdLogradouro
    '
    Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.Small
    Me.mskCdLogradouro.Caption = "Lo&gradouro:"
    Me.mskCdLogradouro.ConsiderNullAsZero = False
    Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.Integer
    Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdLogradouro.HelpButton = True
    Me.mskCdLogradouro.KeyPreview = True
    Me.mskCdLogradouro.Location = New System.Drawing.Point(72, 52)
    Me.mskCdLogradouro.Mask = "###0"
    Me.mskCdLogradouro.Name = "mskCdLogradouro"
    Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskCdLogradouro.Size = New System.Drawing.Size(130, 20)
    Me.mskCdLogradouro.TabIndex = 21
    '
    'txtdsComplemento
    '
    Me.txtdsComplemento.Caption = "Complemen&to:"
    Me.txtdsComplemento.ConsiderNullAsZero = False
    Me.txtdsComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdsComplemento.KeyPreview = True
    Me.txtdsComplemento.Location = New System.Drawing.Point(60, 124)
    Me.txtdsComplemento.MaxLength = 20
    Me.txtdsComplemento.Name = "txtdsComplemento"
    Me.txtdsComplemento.Size = New System.Drawing.Size(253, 20)
    Me.txtdsComplemento.TabIndex = 25
    '
    'mskCdCep
    '
    Me.mskCdCep.Caption = "CE&P:"
    Me.mskCdCep.ConsiderNullAsZero = False
    Me.mskCdCep.DataType = SUControls.SUMaskDataType.Integer
    Me.mskCdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdCep.KeyPreview = True
    Me.mskCdCep.Location = New System.Drawing.Point(104, 171)
    Me.mskCdCep.Mask = "00000-000"
    Me.mskCdCep.Name = "mskCdCep"
    Me.mskCdCep.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskCdCep.Size = New System.Drawing.Size(117, 20)
    Me.mskCdCep.TabIndex = 28
    '
    'txtEmail
    '
    Me.txtEmail.Caption = "E-&mail:"
    Me.txtEmail.ConsiderNullAsZero = False
    Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtEmail.KeyPreview = True
    Me.txtEmail.Location = New System.Drawing.Point(95, 244)
    Me.txtEmail.MaxLength = 50
    Me.txtEmail.Name = "txtEmail"
    Me.txtEmail.Size = New System.Drawing.Size(437, 20)
    Me.txtEmail.TabIndex = 33
    '
    'mskCaixaEnderecamento
    '
    Me.mskCaixaEnderecamento.Alignment = SUControls.SUMaskAlignment.Small
    Me.mskCaixaEnderecamento.Caption = "Código de Endereçament&o:"
    Me.mskCaixaEnderecamento.ConsiderNullAsZero = False
    Me.mskCaixaEnderecamento.DataType = SUControls.SUMaskDataType.Integer
    Me.mskCaixaEnderecamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCaixaEnderecamento.KeyPreview = True
    Me.mskCaixaEnderecamento.Location = New System.Drawing.Point(0, 196)
    Me.mskCaixaEnderecamento.Mask = "########"
    Me.mskCaixaEnderecamento.Name = "mskCaixaEnderecamento"
    Me.mskCaixaEnderecamento.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskCaixaEnderecamento.Size = New System.Drawing.Size(221, 20)
    Me.mskCaixaEnderecamento.TabIndex = 30
    '
    'lblNmBairro
    '
    Me.lblNmBairro.BackColor = System.Drawing.SystemColors.Control
    Me.lblNmBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNmBairro.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblNmBairro.Location = New System.Drawing.Point(196, 152)
    Me.lblNmBairro.Name = "lblNmBairro"
    Me.lblNmBairro.Size = New System.Drawing.Size(366, 16)
    Me.lblNmBairro.TabIndex = 27
    '
    'lblNmPais
    '
    Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
    Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblNmPais.Location = New System.Drawing.Point(144, 32)
    Me.lblNmPais.Name = "lblNmPais"
    Me.lblNmPais.Size = New System.Drawing.Size(421, 16)
    Me.lblNmPais.TabIndex = 19
    '
    'Label9_001
    '
    Me.Label9_001.BackColor = System.Drawing.SystemColors.Control
    Me.Label9_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label9_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label9_001.Location = New System.Drawing.Point(-1, 33)
    Me.Label9_001.Name = "Label9_001"
    Me.Label9_001.Size = New System.Drawing.Size(137, 17)
    Me.Label9_001.TabIndex = 20
    Me.Label9_001.Text = "País/UF/Sigla:"
    Me.Label9_001.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblnmMunicipio
    '
    Me.lblnmMunicipio.BackColor = System.Drawing.SystemColors.Control
    Me.lblnmMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblnmMunicipio.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblnmMunicipio.Location = New System.Drawing.Point(248, 12)
    Me.lblnmMunicipio.Name = "lblnmMunicipio"
    Me.lblnmMunicipio.Size = New System.Drawing.Size(318, 16)
    Me.lblnmMunicipio.TabIndex = 18
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.SystemColors.Control
    Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label6.Location = New System.Drawing.Point(-2, 78)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(137, 16)
    Me.Label6.TabIndex = 22
    Me.Label6.Text = "Endere&ço:"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cmdUltimoContabilista
    '
    Me.cmdUltimoContabilista.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUltimoContabilista.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUltimoContabilista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUltimoContabilista.Image = CType(resources.GetObject("cmdUltimoContabilista.Image"), System.Drawing.Image)
    Me.cmdUltimoContabilista.Location = New System.Drawing.Point(168, 41)
    Me.cmdUltimoContabilista.Name = "cmdUltimoContabilista"
    Me.cmdUltimoContabilista.Picture = CType(resources.GetObject("cmdUltimoContabilista.Picture"), System.Drawing.Image)
    Me.cmdUltimoContabilista.Size = New System.Drawing.Size(17, 19)
    Me.cmdUltimoContabilista.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdUltimoContabilista.TabIndex = 7
    Me.cmdUltimoContabilista.TabStop = False
    Me.cmdUltimoContabilista.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUltimoContabilista.UseVisualStyleBackColor = False
    '
    'cmdPrimeiraContabilista
    '
    Me.cmdPrimeiraContabilista.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdPrimeiraContabilista.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPrimeiraContabilista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrimeiraContabilista.Image = CType(resources.GetObject("cmdPrimeiraContabilista.Image"), System.Drawing.Image)
    Me.cmdPrimeiraContabilista.Location = New System.Drawing.Point(117, 41)
    Me.cmdPrimeiraContabilista.Name = "cmdPrimeiraContabilista"
    Me.cmdPrimeiraContabilista.Picture = CType(resources.GetObject("cmdPrimeiraContabilista.Picture"), System.Drawing.Image)
    Me.cmdPrimeiraContabilista.Size = New System.Drawing.Size(17, 19)
    Me.cmdPrimeiraContabilista.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdPrimeiraContabilista.TabIndex = 4
    Me.cmdPrimeiraContabilista.TabStop = False
    Me.cmdPrimeiraContabilista.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdPrimeiraContabilista.UseVisualStyleBackColor = False
    '
    'cmdProximaContabilista
    '
    Me.cmdProximaContabilista.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdProximaContabilista.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdProximaContabilista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProximaContabilista.Image = CType(resources.GetObject("cmdProximaContabilista.Image"), System.Drawing.Image)
    Me.cmdProximaContabilista.Location = New System.Drawing.Point(151, 41)
    Me.cmdProximaContabilista.Name = "cmdProximaContabilista"
    Me.cmdProximaContabilista.Picture = CType(resources.GetObject("cmdProximaContabilista.Picture"), System.Drawing.Image)
    Me.cmdProximaContabilista.Size = New System.Drawing.Size(17, 19)
    Me.cmdProximaContabilista.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdProximaContabilista.TabIndex = 6
    Me.cmdProximaContabilista.TabStop = False
    Me.cmdProximaContabilista.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdProximaContabilista.UseVisualStyleBackColor = False
    '
    'mskCdContabilista
    '
    Me.mskCdContabilista.Alignment = SUControls.SUMaskAlignment.Small
    Me.mskCdContabilista.Caption = "Cód&igo:"
    Me.mskCdContabilista.ConsiderNullAsZero = False
    Me.mskCdContabilista.DataType = SUControls.SUMaskDataType.Integer
    Me.mskCdContabilista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdContabilista.HelpButton = True
    Me.mskCdContabilista.KeyPreview = True
    Me.mskCdContabilista.Location = New System.Drawing.Point(6, 41)
    Me.mskCdContabilista.Mask = "####"
    Me.mskCdContabilista.Name = "mskCdContabilista"
    Me.mskCdContabilista.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskCdContabilista.Size = New System.Drawing.Size(110, 20)
    Me.mskCdContabilista.TabIndex = 3
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    sbbButtonBar_Button1.AccessKey = "G"
    sbbButtonBar_Button1.[Default] = True
    sbbButtonBar_Button1.Enabled = False
    sbbButtonBar_Button1.Text = "Grava"
    sbbButtonBar_Button2.AccessKey = "E"
    sbbButtonBar_Button2.CausesValidation = False
    sbbButtonBar_Button2.[Default] = True
    sbbButtonBar_Button2.Enabled = False
    sbbButtonBar_Button2.Text = "Exclui"
    sbbButtonBar_Button3.AccessKey = "L"
    sbbButtonBar_Button3.CausesValidation = False
    sbbButtonBar_Button3.[Default] = True
    sbbButtonBar_Button3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
    Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
    Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(629, 39)
    Me.sbbButtonBar.TabIndex = 0
    '
    'txtnmContabilista
    '
    Me.txtnmContabilista.Caption = "Nome do Cont&abilista:"
    Me.txtnmContabilista.ConsiderNullAsZero = False
    Me.txtnmContabilista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtnmContabilista.KeyPreview = True
    Me.txtnmContabilista.Location = New System.Drawing.Point(186, 40)
    Me.txtnmContabilista.MaxLength = 45
    Me.txtnmContabilista.Name = "txtnmContabilista"
    Me.txtnmContabilista.Size = New System.Drawing.Size(439, 20)
    Me.txtnmContabilista.TabIndex = 2
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(0, 11)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(59, 17)
    Me.Label3.TabIndex = 1
    '
    'frmMANADContabilista
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(629, 401)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.cmdContabilistaAnterior)
    Me.Controls.Add(Me.picTabs)
    Me.Controls.Add(Me.cmdUltimoContabilista)
    Me.Controls.Add(Me.cmdPrimeiraContabilista)
    Me.Controls.Add(Me.cmdProximaContabilista)
    Me.Controls.Add(Me.mskCdContabilista)
    Me.Controls.Add(Me.txtnmContabilista)
    Me.Controls.Add(Me.Label3)
    Me.HelpContextID = 139530
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(73, 95)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmMANADContabilista"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Cadastro do Contabilista"
    CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picTabs.ResumeLayout(False)
    Me.picTabs_TabPage0.ResumeLayout(False)
    CType(Me.picCadastroEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picCadastroEmpresa.ResumeLayout(False)
    CType(Me.msknrInscricaoCPF, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrInscConselho, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrInscricaoCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picTabs_TabPage1.ResumeLayout(False)
    CType(Me.picEnderecoEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picEnderecoEmpresa.ResumeLayout(False)
    CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrCaixaPostal, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCaixaEnderecamento, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdContabilista, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtnmContabilista, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
#End Region
End Class
