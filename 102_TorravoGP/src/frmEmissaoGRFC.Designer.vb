Imports SUControls
Imports SULibrary
Imports VBLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoGRFC
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoGRFC))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.fraAtraso = New SUControls.SUFrame()
        Me.txtVlInFgts = New SUControls.SUMask()
        Me.txtVlInMulta = New SUControls.SUMask()
        Me.chkEmAtraso = New SUControls.SUCheckBox()
        Me.mskDtDissidio = New SUControls.SUMask()
        Me.mskdtEmissao = New SUControls.SUMask()
        Me.MskNrVias = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.CboTpAtividade = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlProcesso = New SUControls.SUSSPanel()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.Label1_002 = New SUControls.SULabel()
        Me.lblGrau = New SUControls.SULabel()
        Me.fraAtraso.SuspendLayout()
        CType(Me.txtVlInFgts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlInMulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDissidio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskNrVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(191, 80)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'fraAtraso
        '
        Me.fraAtraso.BackColor = System.Drawing.SystemColors.Control
        Me.fraAtraso.Controls.Add(Me.txtVlInFgts)
        Me.fraAtraso.Controls.Add(Me.txtVlInMulta)
        Me.fraAtraso.Controls.Add(Me.chkEmAtraso)
        Me.fraAtraso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAtraso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAtraso.Location = New System.Drawing.Point(36, 234)
        Me.fraAtraso.Name = "fraAtraso"
        Me.fraAtraso.Size = New System.Drawing.Size(441, 106)
        Me.fraAtraso.TabIndex = 6
        Me.fraAtraso.TabStop = False
        Me.fraAtraso.Text = "Em Atraso"
        '
        'txtVlInFgts
        '
        Me.txtVlInFgts.Caption = "Índice de Reajuste do FGTS para Depósito:"
        Me.txtVlInFgts.ConsiderNullAsZero = False
        Me.txtVlInFgts.DataType = SUControls.SUMaskDataType.Number
        Me.txtVlInFgts.Enabled = False
        Me.txtVlInFgts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlInFgts.KeyPreview = True
        Me.txtVlInFgts.Location = New System.Drawing.Point(13, 50)
        Me.txtVlInFgts.Mask = "##0,000000000000000"
        Me.txtVlInFgts.Name = "txtVlInFgts"
        Me.txtVlInFgts.Scrollbars = SUControls.SUMaskScrollbars.umLeft
        Me.txtVlInFgts.Size = New System.Drawing.Size(341, 20)
        Me.txtVlInFgts.TabIndex = 7
        '
        'txtVlInMulta
        '
        Me.txtVlInMulta.Caption = "Índice de Reajuste da Multa (Art.22):"
        Me.txtVlInMulta.ConsiderNullAsZero = False
        Me.txtVlInMulta.DataType = SUControls.SUMaskDataType.Number
        Me.txtVlInMulta.Enabled = False
        Me.txtVlInMulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlInMulta.KeyPreview = True
        Me.txtVlInMulta.Location = New System.Drawing.Point(45, 76)
        Me.txtVlInMulta.Mask = "##0,000000000000000"
        Me.txtVlInMulta.Name = "txtVlInMulta"
        Me.txtVlInMulta.Scrollbars = SUControls.SUMaskScrollbars.umLeft
        Me.txtVlInMulta.Size = New System.Drawing.Size(309, 20)
        Me.txtVlInMulta.TabIndex = 8
        '
        'chkEmAtraso
        '
        Me.chkEmAtraso.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmAtraso.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmAtraso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmAtraso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmAtraso.Location = New System.Drawing.Point(125, 26)
        Me.chkEmAtraso.Name = "chkEmAtraso"
        Me.chkEmAtraso.Size = New System.Drawing.Size(118, 18)
        Me.chkEmAtraso.TabIndex = 6
        Me.chkEmAtraso.Text = "&Em Atraso:"
        Me.chkEmAtraso.UseVisualStyleBackColor = False
        '
        'mskDtDissidio
        '
        Me.mskDtDissidio.Caption = "Data do Dissídio:"
        Me.mskDtDissidio.ConsiderNullAsZero = False
        Me.mskDtDissidio.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDtDissidio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDissidio.HelpButton = True
        Me.mskDtDissidio.KeyPreview = True
        Me.mskDtDissidio.Location = New System.Drawing.Point(99, 191)
        Me.mskDtDissidio.Mask = "DD/MM/YYYY"
        Me.mskDtDissidio.Name = "mskDtDissidio"
        Me.mskDtDissidio.Scrollbars = SUControls.SUMaskScrollbars.umLeft
        Me.mskDtDissidio.Size = New System.Drawing.Size(194, 20)
        Me.mskDtDissidio.TabIndex = 5
        Me.mskDtDissidio.Version = SUControls.SUMaskButton.msCalendar
        '
        'mskdtEmissao
        '
        Me.mskdtEmissao.Caption = "Data de Emissão:"
        Me.mskdtEmissao.ConsiderNullAsZero = False
        Me.mskdtEmissao.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEmissao.HelpButton = True
        Me.mskdtEmissao.KeyPreview = True
        Me.mskdtEmissao.Location = New System.Drawing.Point(99, 107)
        Me.mskdtEmissao.Mask = "DD/MM/YYYY"
        Me.mskdtEmissao.Name = "mskdtEmissao"
        Me.mskdtEmissao.Scrollbars = SUControls.SUMaskScrollbars.umLeft
        Me.mskdtEmissao.Size = New System.Drawing.Size(194, 20)
        Me.mskdtEmissao.TabIndex = 2
        Me.mskdtEmissao.Version = SUControls.SUMaskButton.msCalendar
        '
        'MskNrVias
        '
        Me.MskNrVias.Alignment = SUControls.SUMaskAlignment.umRightJustify
        Me.MskNrVias.Caption = "Número de vias:"
        Me.MskNrVias.ConsiderNullAsZero = False
        Me.MskNrVias.DataType = SUControls.SUMaskDataType.Number
        Me.MskNrVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrVias.KeyPreview = True
        Me.MskNrVias.Location = New System.Drawing.Point(103, 165)
        Me.MskNrVias.Mask = "#"
        Me.MskNrVias.Name = "MskNrVias"
        Me.MskNrVias.Scrollbars = SUControls.SUMaskScrollbars.umLeft
        Me.MskNrVias.Size = New System.Drawing.Size(103, 20)
        Me.MskNrVias.TabIndex = 4
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(113, 53)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.umLeft
        Me.mskdtCompetencia.Size = New System.Drawing.Size(135, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'CboTpAtividade
        '
        Me.CboTpAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTpAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTpAtividade.Location = New System.Drawing.Point(191, 135)
        Me.CboTpAtividade.Name = "CboTpAtividade"
        Me.CboTpAtividade.Size = New System.Drawing.Size(82, 21)
        Me.CboTpAtividade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboTpAtividade.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = "R"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Gera"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton1.AccessKey = "L"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(501, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(408, 351)
        Me.cmdCancela.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrow
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(53, 21)
        Me.cmdCancela.TabIndex = 12
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.Threed.Constants_Alignment.Centre
        Me.pnlProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProcesso.FloodType = VBLibrary.Threed.Constants_FloodType.NoFlood
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(22, 353)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretched
        Me.pnlProcesso.Size = New System.Drawing.Size(167, 17)
        Me.pnlProcesso.TabIndex = 13
        Me.pnlProcesso.Text = "Selecionando"
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.Centre
        Me.pnlProgresso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProgresso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProgresso.FloodColor = System.Drawing.Color.CornflowerBlue
        Me.pnlProgresso.FloodShowPct = True
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.Bar
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(188, 353)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretched
        Me.pnlProgresso.Size = New System.Drawing.Size(221, 17)
        Me.pnlProgresso.TabIndex = 14
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'Label1_002
        '
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(104, 84)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(84, 17)
        Me.Label1_002.TabIndex = 15
        Me.Label1_002.Text = "Tipo de Cálculo:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGrau
        '
        Me.lblGrau.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrau.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblGrau.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrau.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrau.Location = New System.Drawing.Point(133, 138)
        Me.lblGrau.Name = "lblGrau"
        Me.lblGrau.Size = New System.Drawing.Size(55, 13)
        Me.lblGrau.TabIndex = 11
        Me.lblGrau.Text = "Atividade:"
        Me.lblGrau.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEmissaoGRFC
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(501, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.fraAtraso)
        Me.Controls.Add(Me.mskDtDissidio)
        Me.Controls.Add(Me.mskdtEmissao)
        Me.Controls.Add(Me.MskNrVias)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.CboTpAtividade)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlProcesso)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.Label1_002)
        Me.Controls.Add(Me.lblGrau)
        Me.HelpContextID = 792000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(318, 220)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoGRFC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emissão da GRRF"
        Me.fraAtraso.ResumeLayout(False)
        CType(Me.txtVlInFgts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlInMulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDissidio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskNrVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents fraAtraso As SUControls.SUFrame
    Public WithEvents txtVlInFgts As SUControls.SUMask
    Public WithEvents txtVlInMulta As SUControls.SUMask
    Public WithEvents chkEmAtraso As SUControls.SUCheckBox
    Public WithEvents mskDtDissidio As SUControls.SUMask
    Public WithEvents mskdtEmissao As SUControls.SUMask
    Public WithEvents MskNrVias As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents CboTpAtividade As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents lblGrau As SUControls.SULabel
End Class
