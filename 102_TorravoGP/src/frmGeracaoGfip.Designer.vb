<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeracaoGfip
    Inherits Torravo.GP.frmBase

    Public WithEvents fraGeracaoSEFIP As SUControls.SUFrameNoBorder
    Public WithEvents fraTipo As SUControls.SUFrame
    Public WithEvents mskNrRetificadora As SUControls.SUMask
    Public WithEvents optTipoSEFIP1 As SUControls.SUOptionButton
    Public WithEvents optTipoSEFIP0 As SUControls.SUOptionButton
    Public WithEvents fraCompetencia As SUControls.SUFrame
    Public WithEvents chkCompetencia13 As SUControls.SUCheckBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents fraEspecifico As SUControls.SUFrame
    Public WithEvents chkVerifica13Anual As SUControls.SUCheckBox
    Public WithEvents fraRecolhimentoPrevidencia As SUControls.SUFrame
    Public WithEvents CboinRecolhimentoPrevSocial As SUControls.SUComboBox
    Public WithEvents MskDtRecPrevSocial As SUControls.SUMask
    Public WithEvents Label5_002 As SUControls.SULabel
    Public WithEvents fraRecolhimentoFGTS As SUControls.SUFrame
    Public WithEvents CboInRecolhimentoFgts As SUControls.SUComboBox
    Public WithEvents cboInParcelamento As SUControls.SUComboBox
    Public WithEvents MskDtRecFGTS As SUControls.SUMask
    Public WithEvents Label5_001 As SUControls.SULabel
    Public WithEvents Label5_003 As SUControls.SULabel
    Public WithEvents MskCdRecolhimento As SUControls.SUMask
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents lblmsgAgrupada As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar


    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoGfip))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraGeracaoSEFIP = New SUControls.SUFrameNoBorder
        Me.fraTipo = New SUControls.SUFrame
        Me.mskNrRetificadora = New SUControls.SUMask
        Me.optTipoSEFIP1 = New SUControls.SUOptionButton
        Me.optTipoSEFIP0 = New SUControls.SUOptionButton
        Me.fraCompetencia = New SUControls.SUFrame
        Me.chkCompetencia13 = New SUControls.SUCheckBox
        Me.mskdtCompetencia = New SUControls.SUMask
        Me.fraEspecifico = New SUControls.SUFrame
        Me.chkVerifica13Anual = New SUControls.SUCheckBox
        Me.fraRecolhimentoPrevidencia = New SUControls.SUFrame
        Me.CboinRecolhimentoPrevSocial = New SUControls.SUComboBox
        Me.MskDtRecPrevSocial = New SUControls.SUMask
        Me.Label5_002 = New SUControls.SULabel
        Me.fraRecolhimentoFGTS = New SUControls.SUFrame
        Me.CboInRecolhimentoFgts = New SUControls.SUComboBox
        Me.cboInParcelamento = New SUControls.SUComboBox
        Me.MskDtRecFGTS = New SUControls.SUMask
        Me.Label5_001 = New SUControls.SULabel
        Me.Label5_003 = New SUControls.SULabel
        Me.MskCdRecolhimento = New SUControls.SUMask
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.pnlProcesso = New SUControls.SUSSPanel
        Me.pnlProgresso = New SUControls.SUSSPanel
        Me.lblmsgAgrupada = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraGeracaoSEFIP.SuspendLayout()
        Me.fraTipo.SuspendLayout()
        CType(Me.mskNrRetificadora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCompetencia.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEspecifico.SuspendLayout()
        Me.fraRecolhimentoPrevidencia.SuspendLayout()
        CType(Me.MskDtRecPrevSocial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraRecolhimentoFGTS.SuspendLayout()
        CType(Me.MskDtRecFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdRecolhimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraGeracaoSEFIP
        '
        Me.fraGeracaoSEFIP.BackColor = System.Drawing.SystemColors.Control
        Me.fraGeracaoSEFIP.Controls.Add(Me.fraTipo)
        Me.fraGeracaoSEFIP.Controls.Add(Me.fraCompetencia)
        Me.fraGeracaoSEFIP.Controls.Add(Me.fraEspecifico)
        Me.fraGeracaoSEFIP.Controls.Add(Me.fraRecolhimentoPrevidencia)
        Me.fraGeracaoSEFIP.Controls.Add(Me.fraRecolhimentoFGTS)
        Me.fraGeracaoSEFIP.Controls.Add(Me.MskCdRecolhimento)
        Me.fraGeracaoSEFIP.Controls.Add(Me.cmdCancela)
        Me.fraGeracaoSEFIP.Controls.Add(Me.pnlProcesso)
        Me.fraGeracaoSEFIP.Controls.Add(Me.pnlProgresso)
        Me.fraGeracaoSEFIP.Controls.Add(Me.lblmsgAgrupada)
        Me.fraGeracaoSEFIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGeracaoSEFIP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGeracaoSEFIP.Location = New System.Drawing.Point(2, 42)
        Me.fraGeracaoSEFIP.Name = "fraGeracaoSEFIP"
        Me.fraGeracaoSEFIP.Size = New System.Drawing.Size(627, 349)
        Me.fraGeracaoSEFIP.TabIndex = 1
        '
        'fraTipo
        '
        Me.fraTipo.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipo.Controls.Add(Me.mskNrRetificadora)
        Me.fraTipo.Controls.Add(Me.optTipoSEFIP1)
        Me.fraTipo.Controls.Add(Me.optTipoSEFIP0)
        Me.fraTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipo.Location = New System.Drawing.Point(9, 82)
        Me.fraTipo.Name = "fraTipo"
        Me.fraTipo.Size = New System.Drawing.Size(608, 47)
        Me.fraTipo.TabIndex = 6
        Me.fraTipo.TabStop = False
        Me.fraTipo.Text = "Tipo"
        '
        'mskNrRetificadora
        '
        Me.mskNrRetificadora.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskNrRetificadora.Caption = "Número da Retificadora:"
        Me.mskNrRetificadora.ConsiderNullAsZero = False
        Me.mskNrRetificadora.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskNrRetificadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrRetificadora.HelpButton = True
        Me.mskNrRetificadora.KeyPreview = True
        Me.mskNrRetificadora.Location = New System.Drawing.Point(420, 18)
        Me.mskNrRetificadora.Mask = "0"
        Me.mskNrRetificadora.Name = "mskNrRetificadora"
        Me.mskNrRetificadora.Size = New System.Drawing.Size(161, 20)
        Me.mskNrRetificadora.TabIndex = 9
        '
        'optTipoSEFIP1
        '
        Me.optTipoSEFIP1.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoSEFIP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoSEFIP1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoSEFIP1.Location = New System.Drawing.Point(230, 22)
        Me.optTipoSEFIP1.Name = "optTipoSEFIP1"
        Me.optTipoSEFIP1.Size = New System.Drawing.Size(125, 18)
        Me.optTipoSEFIP1.TabIndex = 8
        Me.optTipoSEFIP1.TabStop = True
        Me.optTipoSEFIP1.Text = "SEFIP &Retificadora"
        Me.optTipoSEFIP1.UseVisualStyleBackColor = False
        '
        'optTipoSEFIP0
        '
        Me.optTipoSEFIP0.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoSEFIP0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoSEFIP0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoSEFIP0.Location = New System.Drawing.Point(52, 22)
        Me.optTipoSEFIP0.Name = "optTipoSEFIP0"
        Me.optTipoSEFIP0.Size = New System.Drawing.Size(101, 18)
        Me.optTipoSEFIP0.TabIndex = 7
        Me.optTipoSEFIP0.TabStop = True
        Me.optTipoSEFIP0.Text = "SEFIP &Normal"
        Me.optTipoSEFIP0.UseVisualStyleBackColor = False
        '
        'fraCompetencia
        '
        Me.fraCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraCompetencia.Controls.Add(Me.chkCompetencia13)
        Me.fraCompetencia.Controls.Add(Me.mskdtCompetencia)
        Me.fraCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCompetencia.Location = New System.Drawing.Point(9, 34)
        Me.fraCompetencia.Name = "fraCompetencia"
        Me.fraCompetencia.Size = New System.Drawing.Size(608, 47)
        Me.fraCompetencia.TabIndex = 3
        Me.fraCompetencia.TabStop = False
        Me.fraCompetencia.Text = "Competência"
        '
        'chkCompetencia13
        '
        Me.chkCompetencia13.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompetencia13.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCompetencia13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompetencia13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompetencia13.Location = New System.Drawing.Point(234, 18)
        Me.chkCompetencia13.Name = "chkCompetencia13"
        Me.chkCompetencia13.Size = New System.Drawing.Size(118, 19)
        Me.chkCompetencia13.TabIndex = 5
        Me.chkCompetencia13.Text = "Competência 1&3:"
        Me.chkCompetencia13.UseVisualStyleBackColor = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(40, 19)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskdtCompetencia.Size = New System.Drawing.Size(155, 20)
        Me.mskdtCompetencia.TabIndex = 4
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.Version20
        '
        'fraEspecifico
        '
        Me.fraEspecifico.BackColor = System.Drawing.SystemColors.Control
        Me.fraEspecifico.Controls.Add(Me.chkVerifica13Anual)
        Me.fraEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEspecifico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEspecifico.Location = New System.Drawing.Point(9, 261)
        Me.fraEspecifico.Name = "fraEspecifico"
        Me.fraEspecifico.Size = New System.Drawing.Size(608, 38)
        Me.fraEspecifico.TabIndex = 17
        Me.fraEspecifico.TabStop = False
        Me.fraEspecifico.Text = "Específico"
        '
        'chkVerifica13Anual
        '
        Me.chkVerifica13Anual.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerifica13Anual.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerifica13Anual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerifica13Anual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerifica13Anual.Location = New System.Drawing.Point(26, 16)
        Me.chkVerifica13Anual.Name = "chkVerifica13Anual"
        Me.chkVerifica13Anual.Size = New System.Drawing.Size(201, 18)
        Me.chkVerifica13Anual.TabIndex = 18
        Me.chkVerifica13Anual.Text = "Verifica 13º todos os meses do ano:"
        Me.chkVerifica13Anual.UseVisualStyleBackColor = False
        '
        'fraRecolhimentoPrevidencia
        '
        Me.fraRecolhimentoPrevidencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecolhimentoPrevidencia.Controls.Add(Me.CboinRecolhimentoPrevSocial)
        Me.fraRecolhimentoPrevidencia.Controls.Add(Me.MskDtRecPrevSocial)
        Me.fraRecolhimentoPrevidencia.Controls.Add(Me.Label5_002)
        Me.fraRecolhimentoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecolhimentoPrevidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecolhimentoPrevidencia.Location = New System.Drawing.Point(9, 218)
        Me.fraRecolhimentoPrevidencia.Name = "fraRecolhimentoPrevidencia"
        Me.fraRecolhimentoPrevidencia.Size = New System.Drawing.Size(607, 44)
        Me.fraRecolhimentoPrevidencia.TabIndex = 14
        Me.fraRecolhimentoPrevidencia.TabStop = False
        Me.fraRecolhimentoPrevidencia.Text = "Recolhimento da Previdência Social"
        '
        'CboinRecolhimentoPrevSocial
        '
        Me.CboinRecolhimentoPrevSocial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboinRecolhimentoPrevSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboinRecolhimentoPrevSocial.Location = New System.Drawing.Point(72, 17)
        Me.CboinRecolhimentoPrevSocial.Name = "CboinRecolhimentoPrevSocial"
        Me.CboinRecolhimentoPrevSocial.Size = New System.Drawing.Size(117, 21)
        Me.CboinRecolhimentoPrevSocial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CboinRecolhimentoPrevSocial.TabIndex = 15
        '
        'MskDtRecPrevSocial
        '
        Me.MskDtRecPrevSocial.Caption = "Data do Recolhimento em atraso:"
        Me.MskDtRecPrevSocial.ConsiderNullAsZero = False
        Me.MskDtRecPrevSocial.DataType = SUControls.SUMaskDataType.suDate
        Me.MskDtRecPrevSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtRecPrevSocial.HelpButton = True
        Me.MskDtRecPrevSocial.KeyPreview = True
        Me.MskDtRecPrevSocial.Location = New System.Drawing.Point(331, 17)
        Me.MskDtRecPrevSocial.Mask = "DD/MM/YYYY"
        Me.MskDtRecPrevSocial.Name = "MskDtRecPrevSocial"
        Me.MskDtRecPrevSocial.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.MskDtRecPrevSocial.Size = New System.Drawing.Size(268, 20)
        Me.MskDtRecPrevSocial.TabIndex = 16
        Me.MskDtRecPrevSocial.Version = SUControls.SUMaskButton.Version20
        '
        'Label5_002
        '
        Me.Label5_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label5_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5_002.Location = New System.Drawing.Point(6, 19)
        Me.Label5_002.Name = "Label5_002"
        Me.Label5_002.Size = New System.Drawing.Size(63, 17)
        Me.Label5_002.TabIndex = 23
        Me.Label5_002.Text = "Situação:"
        Me.Label5_002.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fraRecolhimentoFGTS
        '
        Me.fraRecolhimentoFGTS.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecolhimentoFGTS.Controls.Add(Me.CboInRecolhimentoFgts)
        Me.fraRecolhimentoFGTS.Controls.Add(Me.cboInParcelamento)
        Me.fraRecolhimentoFGTS.Controls.Add(Me.MskDtRecFGTS)
        Me.fraRecolhimentoFGTS.Controls.Add(Me.Label5_001)
        Me.fraRecolhimentoFGTS.Controls.Add(Me.Label5_003)
        Me.fraRecolhimentoFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecolhimentoFGTS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecolhimentoFGTS.Location = New System.Drawing.Point(8, 144)
        Me.fraRecolhimentoFGTS.Name = "fraRecolhimentoFGTS"
        Me.fraRecolhimentoFGTS.Size = New System.Drawing.Size(608, 74)
        Me.fraRecolhimentoFGTS.TabIndex = 10
        Me.fraRecolhimentoFGTS.TabStop = False
        Me.fraRecolhimentoFGTS.Text = "Recolhimento do FGTS"
        '
        'CboInRecolhimentoFgts
        '
        Me.CboInRecolhimentoFgts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboInRecolhimentoFgts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboInRecolhimentoFgts.Location = New System.Drawing.Point(70, 18)
        Me.CboInRecolhimentoFgts.Name = "CboInRecolhimentoFgts"
        Me.CboInRecolhimentoFgts.Size = New System.Drawing.Size(202, 21)
        Me.CboInRecolhimentoFgts.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CboInRecolhimentoFgts.TabIndex = 11
        '
        'cboInParcelamento
        '
        Me.cboInParcelamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInParcelamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInParcelamento.Location = New System.Drawing.Point(429, 18)
        Me.cboInParcelamento.Name = "cboInParcelamento"
        Me.cboInParcelamento.Size = New System.Drawing.Size(174, 21)
        Me.cboInParcelamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboInParcelamento.TabIndex = 12
        '
        'MskDtRecFGTS
        '
        Me.MskDtRecFGTS.Caption = "Data de Recolhimento em atraso:"
        Me.MskDtRecFGTS.ConsiderNullAsZero = False
        Me.MskDtRecFGTS.DataType = SUControls.SUMaskDataType.suDate
        Me.MskDtRecFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtRecFGTS.HelpButton = True
        Me.MskDtRecFGTS.KeyPreview = True
        Me.MskDtRecFGTS.Location = New System.Drawing.Point(4, 48)
        Me.MskDtRecFGTS.Mask = "DD/MM/YYYY"
        Me.MskDtRecFGTS.Name = "MskDtRecFGTS"
        Me.MskDtRecFGTS.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.MskDtRecFGTS.Size = New System.Drawing.Size(268, 20)
        Me.MskDtRecFGTS.TabIndex = 13
        Me.MskDtRecFGTS.Version = SUControls.SUMaskButton.Version20
        '
        'Label5_001
        '
        Me.Label5_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label5_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5_001.Location = New System.Drawing.Point(17, 18)
        Me.Label5_001.Name = "Label5_001"
        Me.Label5_001.Size = New System.Drawing.Size(52, 21)
        Me.Label5_001.TabIndex = 25
        Me.Label5_001.Text = "Situação:"
        Me.Label5_001.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5_003
        '
        Me.Label5_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label5_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5_003.Location = New System.Drawing.Point(275, 18)
        Me.Label5_003.Name = "Label5_003"
        Me.Label5_003.Size = New System.Drawing.Size(153, 21)
        Me.Label5_003.TabIndex = 24
        Me.Label5_003.Text = "Modalidade de Parcelamento:"
        Me.Label5_003.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MskCdRecolhimento
        '
        Me.MskCdRecolhimento.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.MskCdRecolhimento.Caption = "Recolhimento:"
        Me.MskCdRecolhimento.ConsiderNullAsZero = False
        Me.MskCdRecolhimento.DataType = SUControls.SUMaskDataType.suInteger
        Me.MskCdRecolhimento.DescriptionLength = 40
        Me.MskCdRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdRecolhimento.HelpButton = True
        Me.MskCdRecolhimento.KeyPreview = True
        Me.MskCdRecolhimento.Location = New System.Drawing.Point(7, 12)
        Me.MskCdRecolhimento.Mask = "000"
        Me.MskCdRecolhimento.Name = "MskCdRecolhimento"
        Me.MskCdRecolhimento.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.MskCdRecolhimento.Size = New System.Drawing.Size(569, 20)
        Me.MskCdRecolhimento.TabIndex = 2
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(556, 305)
        Me.cmdCancela.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrow
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(53, 19)
        Me.cmdCancela.TabIndex = 21
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlProcesso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(18, 306)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbFill3D
        Me.pnlProcesso.Size = New System.Drawing.Size(205, 17)
        Me.pnlProcesso.TabIndex = 19
        Me.pnlProcesso.Text = "Selecionando"
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProgresso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProgresso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlProgresso.FloodColor = System.Drawing.Color.CornflowerBlue
        Me.pnlProgresso.FloodShowPct = True
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.ssLeftToRight
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(222, 306)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbFill3D
        Me.pnlProgresso.Size = New System.Drawing.Size(329, 17)
        Me.pnlProgresso.TabIndex = 20
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.Color.Magenta
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(97, 330)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(426, 13)
        Me.lblmsgAgrupada.TabIndex = 22
        Me.lblmsgAgrupada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "A"
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Atualiza"
        SuButtonBarButton4.AccessKey = "E"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Text = "Exclui"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(632, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmGeracaoGfip
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 393)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraGeracaoSEFIP)
        Me.HelpContextID = 165000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(143, 416)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeracaoGfip"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo SEFIP"
        Me.fraGeracaoSEFIP.ResumeLayout(False)
        Me.fraTipo.ResumeLayout(False)
        CType(Me.mskNrRetificadora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCompetencia.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEspecifico.ResumeLayout(False)
        Me.fraRecolhimentoPrevidencia.ResumeLayout(False)
        CType(Me.MskDtRecPrevSocial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraRecolhimentoFGTS.ResumeLayout(False)
        CType(Me.MskDtRecFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdRecolhimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
