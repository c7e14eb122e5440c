<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntidadeExternaFPagto
    Inherits frmBase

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
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntidadeExternaFPagto))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.optPessoaFisica = New SUControls.SUOptionButton()
        Me.optJuridica = New SUControls.SUOptionButton()
        Me.txtnmForma = New SUControls.SUMask()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.mskcdVerbaDescontoContribuicaoINSS = New SUControls.SUMask()
        Me.picINSS = New SUControls.SUPictureBox()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.txtVlAliquotaRat = New SUControls.SUMask()
        Me.txtVlDesconto = New SUControls.SUMask()
        Me.txtVlAliquotaINSS = New SUControls.SUMask()
        Me.mskAliquotaBaseINSS = New SUControls.SUMask()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picIRRF = New SUControls.SUPictureBox()
        Me.mskcdVerbaDescontoIRRF = New SUControls.SUMask()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.mskcdIRFis = New SUControls.SUMask()
        Me.mskcdIR = New SUControls.SUMask()
        Me.mskcdDirf = New SUControls.SUMask()
        Me.chkinDescontaIRRF = New SUControls.SUCheckBox()
        Me.mskAliquotaBaseIRRF = New SUControls.SUMask()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.mskVlTxExpediente = New SUControls.SUMask()
        Me.mskcdVerbaDescontoTaxaExpediente = New SUControls.SUMask()
        Me.txtVlAliquotaCsll = New SUControls.SUMask()
        Me.txtVlAliquotaCofins = New SUControls.SUMask()
        Me.mskcdVerbaDescontoCSLL = New SUControls.SUMask()
        Me.txtVlAliquotaIrpj = New SUControls.SUMask()
        Me.mskcdVerbaDescontoOutrasEntidades = New SUControls.SUMask()
        Me.txtVlAliquotaPis = New SUControls.SUMask()
        Me.mskcdVerbaDescontoCOFINS = New SUControls.SUMask()
        Me.txtVlAliquotaISS = New SUControls.SUMask()
        Me.mskvlAliquotaOutrasEntidades = New SUControls.SUMask()
        Me.mskcdVerbaDescontoISS = New SUControls.SUMask()
        Me.mskcdVerbaDescontoIRPJ = New SUControls.SUMask()
        Me.mskcdVerbaDescontoPIS = New SUControls.SUMask()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdForma = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label4 = New SUControls.SULabel()
        Me.mskcdVerbaPagamentoTerceiro = New SUControls.SUMask()
        CType(Me.txtnmForma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.mskcdVerbaDescontoContribuicaoINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picINSS.SuspendLayout()
        CType(Me.txtVlAliquotaRat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAliquotaINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAliquotaBaseINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picIRRF.SuspendLayout()
        CType(Me.mskcdVerbaDescontoIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIRFis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDirf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAliquotaBaseIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.mskVlTxExpediente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDescontoTaxaExpediente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAliquotaCsll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAliquotaCofins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDescontoCSLL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAliquotaIrpj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDescontoOutrasEntidades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAliquotaPis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDescontoCOFINS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAliquotaISS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlAliquotaOutrasEntidades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDescontoISS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDescontoIRPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDescontoPIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdForma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaPagamentoTerceiro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optPessoaFisica
        '
        Me.optPessoaFisica.BackColor = System.Drawing.SystemColors.Control
        Me.optPessoaFisica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPessoaFisica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPessoaFisica.Location = New System.Drawing.Point(83, 74)
        Me.optPessoaFisica.Name = "optPessoaFisica"
        Me.optPessoaFisica.Size = New System.Drawing.Size(93, 18)
        Me.optPessoaFisica.TabIndex = 8
        Me.optPessoaFisica.TabStop = True
        Me.optPessoaFisica.Text = "&Pessoa &Física"
        Me.optPessoaFisica.UseVisualStyleBackColor = False
        '
        'optJuridica
        '
        Me.optJuridica.BackColor = System.Drawing.SystemColors.Control
        Me.optJuridica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optJuridica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optJuridica.Location = New System.Drawing.Point(176, 74)
        Me.optJuridica.Name = "optJuridica"
        Me.optJuridica.Size = New System.Drawing.Size(101, 18)
        Me.optJuridica.TabIndex = 9
        Me.optJuridica.Text = "Pessoa &Jurídica"
        Me.optJuridica.UseVisualStyleBackColor = False
        '
        'txtnmForma
        '
        Me.txtnmForma.Caption = "Descrição:"
        Me.txtnmForma.ConsiderNullAsZero = False
        Me.txtnmForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmForma.KeyPreview = True
        Me.txtnmForma.Location = New System.Drawing.Point(180, 44)
        Me.txtnmForma.MaxLength = 35
        Me.txtnmForma.Name = "txtnmForma"
        Me.txtnmForma.Size = New System.Drawing.Size(317, 20)
        Me.txtnmForma.TabIndex = 7
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.HelpContextID = 223000
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(3, 99)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(735, 249)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 10
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.mskcdVerbaDescontoContribuicaoINSS)
        Me.picTabs_TabPage0.Controls.Add(Me.picINSS)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(727, 221)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "INSS"
        '
        'mskcdVerbaDescontoContribuicaoINSS
        '
        Me.mskcdVerbaDescontoContribuicaoINSS.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoContribuicaoINSS.Caption = "Verba Desconto de Contribuição INSS:"
        Me.mskcdVerbaDescontoContribuicaoINSS.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoContribuicaoINSS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoContribuicaoINSS.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoContribuicaoINSS.DescriptionLength = 22
        Me.mskcdVerbaDescontoContribuicaoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoContribuicaoINSS.HelpButton = True
        Me.mskcdVerbaDescontoContribuicaoINSS.KeyPreview = True
        Me.mskcdVerbaDescontoContribuicaoINSS.Location = New System.Drawing.Point(217, 30)
        Me.mskcdVerbaDescontoContribuicaoINSS.Mask = "###0"
        Me.mskcdVerbaDescontoContribuicaoINSS.Name = "mskcdVerbaDescontoContribuicaoINSS"
        Me.mskcdVerbaDescontoContribuicaoINSS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoContribuicaoINSS.Size = New System.Drawing.Size(507, 20)
        Me.mskcdVerbaDescontoContribuicaoINSS.TabIndex = 13
        '
        'picINSS
        '
        Me.picINSS.BackColor = System.Drawing.SystemColors.Control
        Me.picINSS.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picINSS.Controls.Add(Me.ocxTabAssist1)
        Me.picINSS.Controls.Add(Me.txtVlAliquotaRat)
        Me.picINSS.Controls.Add(Me.txtVlDesconto)
        Me.picINSS.Controls.Add(Me.txtVlAliquotaINSS)
        Me.picINSS.Controls.Add(Me.mskAliquotaBaseINSS)
        Me.picINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picINSS.ForeColor = System.Drawing.SystemColors.Control
        Me.picINSS.Location = New System.Drawing.Point(4, 4)
        Me.picINSS.Name = "picINSS"
        Me.picINSS.ScaleHeight = 3016.436!
        Me.picINSS.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picINSS.ScaleWidth = 3109.49!
        Me.picINSS.Size = New System.Drawing.Size(210, 211)
        Me.picINSS.TabIndex = 11
        Me.picINSS.TabStop = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(148, 195)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 17
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'txtVlAliquotaRat
        '
        Me.txtVlAliquotaRat.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlAliquotaRat.Caption = "% RAT:"
        Me.txtVlAliquotaRat.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlAliquotaRat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAliquotaRat.KeyPreview = True
        Me.txtVlAliquotaRat.Location = New System.Drawing.Point(106, 98)
        Me.txtVlAliquotaRat.Mask = "##0,00"
        Me.txtVlAliquotaRat.Name = "txtVlAliquotaRat"
        Me.txtVlAliquotaRat.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlAliquotaRat.Size = New System.Drawing.Size(101, 20)
        Me.txtVlAliquotaRat.TabIndex = 15
        '
        'txtVlDesconto
        '
        Me.txtVlDesconto.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlDesconto.Caption = "% Desconto de Contribuição:"
        Me.txtVlDesconto.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDesconto.KeyPreview = True
        Me.txtVlDesconto.Location = New System.Drawing.Point(2, 26)
        Me.txtVlDesconto.Mask = "##0,00"
        Me.txtVlDesconto.Name = "txtVlDesconto"
        Me.txtVlDesconto.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlDesconto.Size = New System.Drawing.Size(205, 20)
        Me.txtVlDesconto.TabIndex = 12
        '
        'txtVlAliquotaINSS
        '
        Me.txtVlAliquotaINSS.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlAliquotaINSS.Caption = "% INSS da Empresa:"
        Me.txtVlAliquotaINSS.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlAliquotaINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAliquotaINSS.KeyPreview = True
        Me.txtVlAliquotaINSS.Location = New System.Drawing.Point(42, 62)
        Me.txtVlAliquotaINSS.Mask = "##0,00"
        Me.txtVlAliquotaINSS.Name = "txtVlAliquotaINSS"
        Me.txtVlAliquotaINSS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlAliquotaINSS.Size = New System.Drawing.Size(165, 20)
        Me.txtVlAliquotaINSS.TabIndex = 14
        '
        'mskAliquotaBaseINSS
        '
        Me.mskAliquotaBaseINSS.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskAliquotaBaseINSS.Caption = "% INSS:"
        Me.mskAliquotaBaseINSS.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskAliquotaBaseINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAliquotaBaseINSS.KeyPreview = True
        Me.mskAliquotaBaseINSS.Location = New System.Drawing.Point(102, 134)
        Me.mskAliquotaBaseINSS.Mask = "##0,00"
        Me.mskAliquotaBaseINSS.Name = "mskAliquotaBaseINSS"
        Me.mskAliquotaBaseINSS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskAliquotaBaseINSS.Size = New System.Drawing.Size(105, 20)
        Me.mskAliquotaBaseINSS.TabIndex = 16
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picIRRF)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(727, 221)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "IRRF"
        '
        'picIRRF
        '
        Me.picIRRF.BackColor = System.Drawing.SystemColors.Control
        Me.picIRRF.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picIRRF.Controls.Add(Me.mskcdVerbaDescontoIRRF)
        Me.picIRRF.Controls.Add(Me.ocxTabAssist2)
        Me.picIRRF.Controls.Add(Me.mskcdIRFis)
        Me.picIRRF.Controls.Add(Me.mskcdIR)
        Me.picIRRF.Controls.Add(Me.mskcdDirf)
        Me.picIRRF.Controls.Add(Me.chkinDescontaIRRF)
        Me.picIRRF.Controls.Add(Me.mskAliquotaBaseIRRF)
        Me.picIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picIRRF.ForeColor = System.Drawing.SystemColors.Control
        Me.picIRRF.HelpContextID = 223000
        Me.picIRRF.Location = New System.Drawing.Point(4, 4)
        Me.picIRRF.Name = "picIRRF"
        Me.picIRRF.ScaleHeight = 3236.157!
        Me.picIRRF.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picIRRF.ScaleWidth = 10661.1!
        Me.picIRRF.Size = New System.Drawing.Size(720, 214)
        Me.picIRRF.TabIndex = 18
        Me.picIRRF.TabStop = False
        '
        'mskcdVerbaDescontoIRRF
        '
        Me.mskcdVerbaDescontoIRRF.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoIRRF.Caption = "Verba Desconto do IRRF:"
        Me.mskcdVerbaDescontoIRRF.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoIRRF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoIRRF.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoIRRF.DescriptionLength = 27
        Me.mskcdVerbaDescontoIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoIRRF.HelpButton = True
        Me.mskcdVerbaDescontoIRRF.KeyPreview = True
        Me.mskcdVerbaDescontoIRRF.Location = New System.Drawing.Point(104, 183)
        Me.mskcdVerbaDescontoIRRF.Mask = "###0"
        Me.mskcdVerbaDescontoIRRF.Name = "mskcdVerbaDescontoIRRF"
        Me.mskcdVerbaDescontoIRRF.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoIRRF.Size = New System.Drawing.Size(506, 20)
        Me.mskcdVerbaDescontoIRRF.TabIndex = 24
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(658, 198)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 25
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'mskcdIRFis
        '
        Me.mskcdIRFis.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdIRFis.Caption = "Código da Tabela de IRRF da Pessoa Física:"
        Me.mskcdIRFis.ConsiderNullAsZero = False
        Me.mskcdIRFis.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdIRFis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIRFis.HelpButton = True
        Me.mskcdIRFis.KeyPreview = True
        Me.mskcdIRFis.Location = New System.Drawing.Point(12, 120)
        Me.mskcdIRFis.Mask = "###0"
        Me.mskcdIRFis.Name = "mskcdIRFis"
        Me.mskcdIRFis.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdIRFis.Size = New System.Drawing.Size(292, 20)
        Me.mskcdIRFis.TabIndex = 22
        '
        'mskcdIR
        '
        Me.mskcdIR.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdIR.Caption = "Código da Tabela de IRRF da Pessoa Jurídica:"
        Me.mskcdIR.ConsiderNullAsZero = False
        Me.mskcdIR.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdIR.DescriptionLength = 27
        Me.mskcdIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIR.HelpButton = True
        Me.mskcdIR.KeyPreview = True
        Me.mskcdIR.Location = New System.Drawing.Point(4, 90)
        Me.mskcdIR.Mask = "###0"
        Me.mskcdIR.Name = "mskcdIR"
        Me.mskcdIR.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdIR.Size = New System.Drawing.Size(606, 20)
        Me.mskcdIR.TabIndex = 21
        '
        'mskcdDirf
        '
        Me.mskcdDirf.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdDirf.Caption = "Código de Retenção do IRRF:"
        Me.mskcdDirf.ConsiderNullAsZero = False
        Me.mskcdDirf.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdDirf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDirf.KeyPreview = True
        Me.mskcdDirf.Location = New System.Drawing.Point(84, 59)
        Me.mskcdDirf.Mask = "###0"
        Me.mskcdDirf.Name = "mskcdDirf"
        Me.mskcdDirf.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdDirf.Size = New System.Drawing.Size(202, 20)
        Me.mskcdDirf.TabIndex = 20
        '
        'chkinDescontaIRRF
        '
        Me.chkinDescontaIRRF.AutoSize = True
        Me.chkinDescontaIRRF.BackColor = System.Drawing.SystemColors.Control
        Me.chkinDescontaIRRF.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinDescontaIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinDescontaIRRF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinDescontaIRRF.Location = New System.Drawing.Point(147, 32)
        Me.chkinDescontaIRRF.Name = "chkinDescontaIRRF"
        Me.chkinDescontaIRRF.Size = New System.Drawing.Size(103, 17)
        Me.chkinDescontaIRRF.TabIndex = 19
        Me.chkinDescontaIRRF.Text = "&Desconta IRRF:"
        Me.chkinDescontaIRRF.UseVisualStyleBackColor = False
        '
        'mskAliquotaBaseIRRF
        '
        Me.mskAliquotaBaseIRRF.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskAliquotaBaseIRRF.Caption = "% IRRF:"
        Me.mskAliquotaBaseIRRF.ConsiderNullAsZero = False
        Me.mskAliquotaBaseIRRF.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskAliquotaBaseIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAliquotaBaseIRRF.KeyPreview = True
        Me.mskAliquotaBaseIRRF.Location = New System.Drawing.Point(188, 152)
        Me.mskAliquotaBaseIRRF.Mask = "##0,00"
        Me.mskAliquotaBaseIRRF.Name = "mskAliquotaBaseIRRF"
        Me.mskAliquotaBaseIRRF.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskAliquotaBaseIRRF.Size = New System.Drawing.Size(98, 20)
        Me.mskAliquotaBaseIRRF.TabIndex = 23
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.mskVlTxExpediente)
        Me.picTabs_TabPage2.Controls.Add(Me.mskcdVerbaDescontoTaxaExpediente)
        Me.picTabs_TabPage2.Controls.Add(Me.txtVlAliquotaCsll)
        Me.picTabs_TabPage2.Controls.Add(Me.txtVlAliquotaCofins)
        Me.picTabs_TabPage2.Controls.Add(Me.mskcdVerbaDescontoCSLL)
        Me.picTabs_TabPage2.Controls.Add(Me.txtVlAliquotaIrpj)
        Me.picTabs_TabPage2.Controls.Add(Me.mskcdVerbaDescontoOutrasEntidades)
        Me.picTabs_TabPage2.Controls.Add(Me.txtVlAliquotaPis)
        Me.picTabs_TabPage2.Controls.Add(Me.mskcdVerbaDescontoCOFINS)
        Me.picTabs_TabPage2.Controls.Add(Me.txtVlAliquotaISS)
        Me.picTabs_TabPage2.Controls.Add(Me.mskvlAliquotaOutrasEntidades)
        Me.picTabs_TabPage2.Controls.Add(Me.mskcdVerbaDescontoISS)
        Me.picTabs_TabPage2.Controls.Add(Me.mskcdVerbaDescontoIRPJ)
        Me.picTabs_TabPage2.Controls.Add(Me.mskcdVerbaDescontoPIS)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(727, 221)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Outros Impostos"
        '
        'mskVlTxExpediente
        '
        Me.mskVlTxExpediente.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskVlTxExpediente.Caption = "Taxa de Expediente:"
        Me.mskVlTxExpediente.ConsiderNullAsZero = False
        Me.mskVlTxExpediente.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskVlTxExpediente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlTxExpediente.KeyPreview = True
        Me.mskVlTxExpediente.Location = New System.Drawing.Point(4, 196)
        Me.mskVlTxExpediente.Mask = "####0,00"
        Me.mskVlTxExpediente.Name = "mskVlTxExpediente"
        Me.mskVlTxExpediente.Size = New System.Drawing.Size(165, 20)
        Me.mskVlTxExpediente.TabIndex = 39
        Me.mskVlTxExpediente.ThousandDelimiter = True
        '
        'mskcdVerbaDescontoTaxaExpediente
        '
        Me.mskcdVerbaDescontoTaxaExpediente.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoTaxaExpediente.Caption = "Verba Desc. Taxa de Expediente:"
        Me.mskcdVerbaDescontoTaxaExpediente.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoTaxaExpediente.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoTaxaExpediente.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoTaxaExpediente.DescriptionLength = 28
        Me.mskcdVerbaDescontoTaxaExpediente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoTaxaExpediente.HelpButton = True
        Me.mskcdVerbaDescontoTaxaExpediente.KeyPreview = True
        Me.mskcdVerbaDescontoTaxaExpediente.Location = New System.Drawing.Point(179, 196)
        Me.mskcdVerbaDescontoTaxaExpediente.Mask = "###0"
        Me.mskcdVerbaDescontoTaxaExpediente.Name = "mskcdVerbaDescontoTaxaExpediente"
        Me.mskcdVerbaDescontoTaxaExpediente.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoTaxaExpediente.Size = New System.Drawing.Size(547, 20)
        Me.mskcdVerbaDescontoTaxaExpediente.TabIndex = 40
        '
        'txtVlAliquotaCsll
        '
        Me.txtVlAliquotaCsll.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlAliquotaCsll.Caption = "% CSLL:"
        Me.txtVlAliquotaCsll.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlAliquotaCsll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAliquotaCsll.KeyPreview = True
        Me.txtVlAliquotaCsll.Location = New System.Drawing.Point(64, 134)
        Me.txtVlAliquotaCsll.Mask = "##0,00"
        Me.txtVlAliquotaCsll.Name = "txtVlAliquotaCsll"
        Me.txtVlAliquotaCsll.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlAliquotaCsll.Size = New System.Drawing.Size(105, 20)
        Me.txtVlAliquotaCsll.TabIndex = 35
        '
        'txtVlAliquotaCofins
        '
        Me.txtVlAliquotaCofins.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlAliquotaCofins.Caption = "% COFINS:"
        Me.txtVlAliquotaCofins.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlAliquotaCofins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAliquotaCofins.KeyPreview = True
        Me.txtVlAliquotaCofins.Location = New System.Drawing.Point(48, 103)
        Me.txtVlAliquotaCofins.Mask = "##0,00"
        Me.txtVlAliquotaCofins.Name = "txtVlAliquotaCofins"
        Me.txtVlAliquotaCofins.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlAliquotaCofins.Size = New System.Drawing.Size(121, 20)
        Me.txtVlAliquotaCofins.TabIndex = 33
        '
        'mskcdVerbaDescontoCSLL
        '
        Me.mskcdVerbaDescontoCSLL.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoCSLL.Caption = "Verba Desconto do CSLL:"
        Me.mskcdVerbaDescontoCSLL.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoCSLL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoCSLL.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoCSLL.DescriptionLength = 28
        Me.mskcdVerbaDescontoCSLL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoCSLL.HelpButton = True
        Me.mskcdVerbaDescontoCSLL.KeyPreview = True
        Me.mskcdVerbaDescontoCSLL.Location = New System.Drawing.Point(215, 134)
        Me.mskcdVerbaDescontoCSLL.Mask = "###0"
        Me.mskcdVerbaDescontoCSLL.Name = "mskcdVerbaDescontoCSLL"
        Me.mskcdVerbaDescontoCSLL.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoCSLL.Size = New System.Drawing.Size(511, 20)
        Me.mskcdVerbaDescontoCSLL.TabIndex = 36
        '
        'txtVlAliquotaIrpj
        '
        Me.txtVlAliquotaIrpj.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlAliquotaIrpj.Caption = "% IRPJ:"
        Me.txtVlAliquotaIrpj.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlAliquotaIrpj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAliquotaIrpj.KeyPreview = True
        Me.txtVlAliquotaIrpj.Location = New System.Drawing.Point(64, 72)
        Me.txtVlAliquotaIrpj.Mask = "##0,00"
        Me.txtVlAliquotaIrpj.Name = "txtVlAliquotaIrpj"
        Me.txtVlAliquotaIrpj.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlAliquotaIrpj.Size = New System.Drawing.Size(105, 20)
        Me.txtVlAliquotaIrpj.TabIndex = 31
        '
        'mskcdVerbaDescontoOutrasEntidades
        '
        Me.mskcdVerbaDescontoOutrasEntidades.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoOutrasEntidades.Caption = "Verba Desc. de Outras Entidades:"
        Me.mskcdVerbaDescontoOutrasEntidades.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoOutrasEntidades.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoOutrasEntidades.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoOutrasEntidades.DescriptionLength = 28
        Me.mskcdVerbaDescontoOutrasEntidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoOutrasEntidades.HelpButton = True
        Me.mskcdVerbaDescontoOutrasEntidades.KeyPreview = True
        Me.mskcdVerbaDescontoOutrasEntidades.Location = New System.Drawing.Point(175, 165)
        Me.mskcdVerbaDescontoOutrasEntidades.Mask = "###0"
        Me.mskcdVerbaDescontoOutrasEntidades.Name = "mskcdVerbaDescontoOutrasEntidades"
        Me.mskcdVerbaDescontoOutrasEntidades.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoOutrasEntidades.Size = New System.Drawing.Size(551, 20)
        Me.mskcdVerbaDescontoOutrasEntidades.TabIndex = 38
        '
        'txtVlAliquotaPis
        '
        Me.txtVlAliquotaPis.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlAliquotaPis.Caption = "% PIS:"
        Me.txtVlAliquotaPis.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlAliquotaPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAliquotaPis.KeyPreview = True
        Me.txtVlAliquotaPis.Location = New System.Drawing.Point(72, 41)
        Me.txtVlAliquotaPis.Mask = "##0,00"
        Me.txtVlAliquotaPis.Name = "txtVlAliquotaPis"
        Me.txtVlAliquotaPis.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlAliquotaPis.Size = New System.Drawing.Size(97, 20)
        Me.txtVlAliquotaPis.TabIndex = 29
        '
        'mskcdVerbaDescontoCOFINS
        '
        Me.mskcdVerbaDescontoCOFINS.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoCOFINS.Caption = "Verba Desconto do COFINS:"
        Me.mskcdVerbaDescontoCOFINS.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoCOFINS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoCOFINS.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoCOFINS.DescriptionLength = 28
        Me.mskcdVerbaDescontoCOFINS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoCOFINS.HelpButton = True
        Me.mskcdVerbaDescontoCOFINS.KeyPreview = True
        Me.mskcdVerbaDescontoCOFINS.Location = New System.Drawing.Point(199, 103)
        Me.mskcdVerbaDescontoCOFINS.Mask = "###0"
        Me.mskcdVerbaDescontoCOFINS.Name = "mskcdVerbaDescontoCOFINS"
        Me.mskcdVerbaDescontoCOFINS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoCOFINS.Size = New System.Drawing.Size(527, 20)
        Me.mskcdVerbaDescontoCOFINS.TabIndex = 34
        '
        'txtVlAliquotaISS
        '
        Me.txtVlAliquotaISS.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtVlAliquotaISS.Caption = "% ISS:"
        Me.txtVlAliquotaISS.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlAliquotaISS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAliquotaISS.KeyPreview = True
        Me.txtVlAliquotaISS.Location = New System.Drawing.Point(72, 10)
        Me.txtVlAliquotaISS.Mask = "##0,00"
        Me.txtVlAliquotaISS.Name = "txtVlAliquotaISS"
        Me.txtVlAliquotaISS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.txtVlAliquotaISS.Size = New System.Drawing.Size(97, 20)
        Me.txtVlAliquotaISS.TabIndex = 27
        '
        'mskvlAliquotaOutrasEntidades
        '
        Me.mskvlAliquotaOutrasEntidades.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskvlAliquotaOutrasEntidades.Caption = "% Outras Entidades:"
        Me.mskvlAliquotaOutrasEntidades.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskvlAliquotaOutrasEntidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlAliquotaOutrasEntidades.KeyPreview = True
        Me.mskvlAliquotaOutrasEntidades.Location = New System.Drawing.Point(8, 165)
        Me.mskvlAliquotaOutrasEntidades.Mask = "##0,00"
        Me.mskvlAliquotaOutrasEntidades.Name = "mskvlAliquotaOutrasEntidades"
        Me.mskvlAliquotaOutrasEntidades.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskvlAliquotaOutrasEntidades.Size = New System.Drawing.Size(161, 20)
        Me.mskvlAliquotaOutrasEntidades.TabIndex = 37
        '
        'mskcdVerbaDescontoISS
        '
        Me.mskcdVerbaDescontoISS.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoISS.Caption = "Verba Desconto do ISS:"
        Me.mskcdVerbaDescontoISS.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoISS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoISS.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoISS.DescriptionLength = 28
        Me.mskcdVerbaDescontoISS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoISS.HelpButton = True
        Me.mskcdVerbaDescontoISS.KeyPreview = True
        Me.mskcdVerbaDescontoISS.Location = New System.Drawing.Point(223, 10)
        Me.mskcdVerbaDescontoISS.Mask = "###0"
        Me.mskcdVerbaDescontoISS.Name = "mskcdVerbaDescontoISS"
        Me.mskcdVerbaDescontoISS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoISS.Size = New System.Drawing.Size(503, 20)
        Me.mskcdVerbaDescontoISS.TabIndex = 28
        '
        'mskcdVerbaDescontoIRPJ
        '
        Me.mskcdVerbaDescontoIRPJ.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoIRPJ.Caption = "Verba Desconto do IRPJ:"
        Me.mskcdVerbaDescontoIRPJ.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoIRPJ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoIRPJ.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoIRPJ.DescriptionLength = 28
        Me.mskcdVerbaDescontoIRPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoIRPJ.HelpButton = True
        Me.mskcdVerbaDescontoIRPJ.KeyPreview = True
        Me.mskcdVerbaDescontoIRPJ.Location = New System.Drawing.Point(215, 72)
        Me.mskcdVerbaDescontoIRPJ.Mask = "###0"
        Me.mskcdVerbaDescontoIRPJ.Name = "mskcdVerbaDescontoIRPJ"
        Me.mskcdVerbaDescontoIRPJ.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoIRPJ.Size = New System.Drawing.Size(511, 20)
        Me.mskcdVerbaDescontoIRPJ.TabIndex = 32
        '
        'mskcdVerbaDescontoPIS
        '
        Me.mskcdVerbaDescontoPIS.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaDescontoPIS.Caption = "Verba Desconto do PIS:"
        Me.mskcdVerbaDescontoPIS.ConsiderNullAsZero = False
        Me.mskcdVerbaDescontoPIS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaDescontoPIS.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaDescontoPIS.DescriptionLength = 28
        Me.mskcdVerbaDescontoPIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDescontoPIS.HelpButton = True
        Me.mskcdVerbaDescontoPIS.KeyPreview = True
        Me.mskcdVerbaDescontoPIS.Location = New System.Drawing.Point(223, 41)
        Me.mskcdVerbaDescontoPIS.Mask = "###0"
        Me.mskcdVerbaDescontoPIS.Name = "mskcdVerbaDescontoPIS"
        Me.mskcdVerbaDescontoPIS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaDescontoPIS.Size = New System.Drawing.Size(503, 20)
        Me.mskcdVerbaDescontoPIS.TabIndex = 30
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.HelpContextID = 223000
        Me.cmdProximoForma.Image = CType(resources.GetObject("cmdProximoForma.Image"), System.Drawing.Image)
        Me.cmdProximoForma.Location = New System.Drawing.Point(142, 44)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"), System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoForma.TabIndex = 5
        Me.cmdProximoForma.TabStop = False
        Me.cmdProximoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoForma.UseVisualStyleBackColor = False
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.HelpContextID = 223000
        Me.cmdFormaAnterior.Image = CType(resources.GetObject("cmdFormaAnterior.Image"), System.Drawing.Image)
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(125, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFormaAnterior.TabIndex = 4
        Me.cmdFormaAnterior.TabStop = False
        Me.cmdFormaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFormaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.HelpContextID = 223000
        Me.cmdPrimeiroForma.Image = CType(resources.GetObject("cmdPrimeiroForma.Image"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(108, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroForma.TabIndex = 3
        Me.cmdPrimeiroForma.TabStop = False
        Me.cmdPrimeiroForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroForma.UseVisualStyleBackColor = False
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.HelpContextID = 223000
        Me.cmdUltimoForma.Image = CType(resources.GetObject("cmdUltimoForma.Image"), System.Drawing.Image)
        Me.cmdUltimoForma.Location = New System.Drawing.Point(159, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoForma.TabIndex = 6
        Me.cmdUltimoForma.TabStop = False
        Me.cmdUltimoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoForma.UseVisualStyleBackColor = False
        '
        'mskcdForma
        '
        Me.mskcdForma.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdForma.Caption = "Código:"
        Me.mskcdForma.ConsiderNullAsZero = False
        Me.mskcdForma.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdForma.HelpButton = True
        Me.mskcdForma.KeyPreview = True
        Me.mskcdForma.Location = New System.Drawing.Point(12, 44)
        Me.mskcdForma.Mask = "###0"
        Me.mskcdForma.Name = "mskcdForma"
        Me.mskcdForma.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdForma.Size = New System.Drawing.Size(96, 20)
        Me.mskcdForma.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.HelpContextID = 223000
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(738, 39)
        Me.sbbButtonBar.TabIndex = 100
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Razão Social:"
        '
        'mskcdVerbaPagamentoTerceiro
        '
        Me.mskcdVerbaPagamentoTerceiro.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdVerbaPagamentoTerceiro.Caption = "Verba de Pagamento de Terceiro:"
        Me.mskcdVerbaPagamentoTerceiro.ConsiderNullAsZero = False
        Me.mskcdVerbaPagamentoTerceiro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mskcdVerbaPagamentoTerceiro.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdVerbaPagamentoTerceiro.DescriptionLength = 19
        Me.mskcdVerbaPagamentoTerceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaPagamentoTerceiro.HelpButton = True
        Me.mskcdVerbaPagamentoTerceiro.KeyPreview = True
        Me.mskcdVerbaPagamentoTerceiro.Location = New System.Drawing.Point(288, 72)
        Me.mskcdVerbaPagamentoTerceiro.Mask = "###0"
        Me.mskcdVerbaPagamentoTerceiro.Name = "mskcdVerbaPagamentoTerceiro"
        Me.mskcdVerbaPagamentoTerceiro.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaPagamentoTerceiro.Size = New System.Drawing.Size(443, 20)
        Me.mskcdVerbaPagamentoTerceiro.TabIndex = 10
        '
        'frmEntidadeExternaFPagto
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(738, 353)
        Me.Controls.Add(Me.mskcdVerbaPagamentoTerceiro)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.optPessoaFisica)
        Me.Controls.Add(Me.optJuridica)
        Me.Controls.Add(Me.txtnmForma)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdForma)
        Me.Controls.Add(Me.Label4)
        Me.HelpContextID = 980000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(128, 141)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEntidadeExternaFPagto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Forma de Pagamento"
        CType(Me.txtnmForma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.mskcdVerbaDescontoContribuicaoINSS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picINSS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picINSS.ResumeLayout(False)
        CType(Me.txtVlAliquotaRat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAliquotaINSS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAliquotaBaseINSS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picIRRF.ResumeLayout(False)
        Me.picIRRF.PerformLayout()
        CType(Me.mskcdVerbaDescontoIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIRFis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDirf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAliquotaBaseIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.mskVlTxExpediente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDescontoTaxaExpediente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAliquotaCsll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAliquotaCofins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDescontoCSLL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAliquotaIrpj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDescontoOutrasEntidades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAliquotaPis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDescontoCOFINS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAliquotaISS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlAliquotaOutrasEntidades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDescontoISS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDescontoIRPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDescontoPIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdForma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaPagamentoTerceiro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents optPessoaFisica As SUControls.SUOptionButton
    Public WithEvents optJuridica As SUControls.SUOptionButton
    Public WithEvents txtnmForma As SUControls.SUMask
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picINSS As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents txtVlAliquotaRat As SUControls.SUMask
    Public WithEvents txtVlDesconto As SUControls.SUMask
    Public WithEvents txtVlAliquotaINSS As SUControls.SUMask
    Public WithEvents mskAliquotaBaseINSS As SUControls.SUMask
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picIRRF As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents mskcdIRFis As SUControls.SUMask
    Public WithEvents mskcdIR As SUControls.SUMask
    Public WithEvents mskcdDirf As SUControls.SUMask
    Public WithEvents chkinDescontaIRRF As SUControls.SUCheckBox
    Public WithEvents mskAliquotaBaseIRRF As SUControls.SUMask
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents mskVlTxExpediente As SUControls.SUMask
    Public WithEvents txtVlAliquotaCsll As SUControls.SUMask
    Public WithEvents txtVlAliquotaCofins As SUControls.SUMask
    Public WithEvents txtVlAliquotaIrpj As SUControls.SUMask
    Public WithEvents txtVlAliquotaPis As SUControls.SUMask
    Public WithEvents txtVlAliquotaISS As SUControls.SUMask
    Public WithEvents mskvlAliquotaOutrasEntidades As SUControls.SUMask
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents mskcdForma As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents mskcdVerbaDescontoContribuicaoINSS As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoIRRF As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoISS As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoTaxaExpediente As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoOutrasEntidades As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoCSLL As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoCOFINS As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoIRPJ As SUControls.SUMask
    Public WithEvents mskcdVerbaDescontoPIS As SUControls.SUMask
    Public WithEvents mskcdVerbaPagamentoTerceiro As SUControls.SUMask
End Class
