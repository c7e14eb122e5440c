Option Strict Off

Imports VBLibrary

Partial Class frmFundoPrevidencia

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFundoPrevidencia))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.OcxInformaçõesSobre_000 = New SUControls.SUFrame()
        Me.cmbtpPlanRP = New SUControls.SUComboBox()
        Me.chkRppsPrincipal = New SUControls.SUCheckBox()
        Me.Label17 = New SUControls.SULabel()
        Me.cboTipoPrevComplementar = New SUControls.SUComboBox()
        Me.cboTipoPlano = New SUControls.SUComboBox()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.txtnmExecutavel = New SUControls.SUMask()
        Me.chkInDeduzIRRF = New SUControls.SUCheckBox()
        Me.msknrContrato = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.mskcdVerba9 = New SUControls.SUMask()
        Me.mskcdVerba8 = New SUControls.SUMask()
        Me.mskcdVerba7 = New SUControls.SUMask()
        Me.mskcdVerba6 = New SUControls.SUMask()
        Me.mskcdVerba5 = New SUControls.SUMask()
        Me.Label11 = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdVerba3 = New SUControls.SUMask()
        Me.mskcdVerba4 = New SUControls.SUMask()
        Me.mskcdVerba2 = New SUControls.SUMask()
        Me.mskcdVerba1 = New SUControls.SUMask()
        Me.mskcdVerba0 = New SUControls.SUMask()
        Me.Label12 = New SUControls.SULabel()
        Me.cmdProximoFundoPrevidencia = New SUControls.SUFocusButton()
        Me.cmdFundoPrevidenciaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroFundoPrevidencia = New SUControls.SUFocusButton()
        Me.cmdUltimoFundoPrevidencia = New SUControls.SUFocusButton()
        Me.mskcdFundoPrevidencia = New SUControls.SUMask()
        Me.txtdsFundoPrevidencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrCNPJ = New SUControls.SUMask()
        Me.ocxFrameContribuicaoSuplementar = New SUControls.SUFrame()
        Me.txtdssuplementar2 = New SUControls.SUMask()
        Me.txtdssuplementar1 = New SUControls.SUMask()
        Me.mskcdVerba13 = New SUControls.SUMask()
        Me.mskcdVerba12 = New SUControls.SUMask()
        Me.mskcdVerba11 = New SUControls.SUMask()
        Me.mskcdVerba10 = New SUControls.SUMask()
        Me.lblTipoFundoPrevidencia = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.OcxInformaçõesSobre_000.SuspendLayout()
        CType(Me.txtnmExecutavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.mskcdVerba9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdVerba3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrameContribuicaoSuplementar.SuspendLayout()
        CType(Me.txtdssuplementar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdssuplementar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OcxInformaçõesSobre_000
        '
        Me.OcxInformaçõesSobre_000.BackColor = System.Drawing.SystemColors.Control
        Me.OcxInformaçõesSobre_000.Controls.Add(Me.cmbtpPlanRP)
        Me.OcxInformaçõesSobre_000.Controls.Add(Me.chkRppsPrincipal)
        Me.OcxInformaçõesSobre_000.Controls.Add(Me.Label17)
        Me.OcxInformaçõesSobre_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OcxInformaçõesSobre_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OcxInformaçõesSobre_000.Location = New System.Drawing.Point(4, 487)
        Me.OcxInformaçõesSobre_000.Name = "OcxInformaçõesSobre_000"
        Me.OcxInformaçõesSobre_000.Size = New System.Drawing.Size(611, 49)
        Me.OcxInformaçõesSobre_000.TabIndex = 20
        Me.OcxInformaçõesSobre_000.TabStop = False
        Me.OcxInformaçõesSobre_000.Text = "eSocial"
        '
        'cmbtpPlanRP
        '
        Me.cmbtpPlanRP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbtpPlanRP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbtpPlanRP.Location = New System.Drawing.Point(364, 16)
        Me.cmbtpPlanRP.Name = "cmbtpPlanRP"
        Me.cmbtpPlanRP.Size = New System.Drawing.Size(241, 21)
        Me.cmbtpPlanRP.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbtpPlanRP.TabIndex = 21
        '
        'chkRppsPrincipal
        '
        Me.chkRppsPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.chkRppsPrincipal.Enabled = False
        Me.chkRppsPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRppsPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRppsPrincipal.Location = New System.Drawing.Point(16, 20)
        Me.chkRppsPrincipal.Name = "chkRppsPrincipal"
        Me.chkRppsPrincipal.Size = New System.Drawing.Size(107, 18)
        Me.chkRppsPrincipal.TabIndex = 20
        Me.chkRppsPrincipal.Text = "RPPS principal"
        Me.chkRppsPrincipal.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(164, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(201, 13)
        Me.Label17.TabIndex = 44
        Me.Label17.Text = "Tipo de Plano de Segregação da Massa:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTipoPrevComplementar
        '
        Me.cboTipoPrevComplementar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoPrevComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoPrevComplementar.ItemDataValues = "Previdência\ Complementar\r0\rFAPI\r0\rFUNPRESP\r0"
        Me.cboTipoPrevComplementar.Location = New System.Drawing.Point(119, 144)
        Me.cboTipoPrevComplementar.Name = "cboTipoPrevComplementar"
        Me.cboTipoPrevComplementar.Size = New System.Drawing.Size(228, 21)
        Me.cboTipoPrevComplementar.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoPrevComplementar.TabIndex = 4
        '
        'cboTipoPlano
        '
        Me.cboTipoPlano.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoPlano.Location = New System.Drawing.Point(119, 96)
        Me.cboTipoPlano.Name = "cboTipoPlano"
        Me.cboTipoPlano.Size = New System.Drawing.Size(228, 21)
        Me.cboTipoPlano.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoPlano.TabIndex = 2
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'txtnmExecutavel
        '
        Me.txtnmExecutavel.Caption = "Nome do Executável:"
        Me.txtnmExecutavel.ConsiderNullAsZero = False
        Me.txtnmExecutavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmExecutavel.HelpButton = True
        Me.txtnmExecutavel.KeyPreview = True
        Me.txtnmExecutavel.Location = New System.Drawing.Point(7, 195)
        Me.txtnmExecutavel.MaxLength = 50
        Me.txtnmExecutavel.Name = "txtnmExecutavel"
        Me.txtnmExecutavel.Size = New System.Drawing.Size(598, 20)
        Me.txtnmExecutavel.TabIndex = 7
        Me.txtnmExecutavel.Tag = "Descrição da Fórmula"
        '
        'chkInDeduzIRRF
        '
        Me.chkInDeduzIRRF.BackColor = System.Drawing.SystemColors.Control
        Me.chkInDeduzIRRF.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInDeduzIRRF.Checked = True
        Me.chkInDeduzIRRF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInDeduzIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInDeduzIRRF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInDeduzIRRF.Location = New System.Drawing.Point(273, 171)
        Me.chkInDeduzIRRF.Name = "chkInDeduzIRRF"
        Me.chkInDeduzIRRF.Size = New System.Drawing.Size(219, 18)
        Me.chkInDeduzIRRF.TabIndex = 6
        Me.chkInDeduzIRRF.Text = "&Considera para Dedução do IRRF"
        Me.chkInDeduzIRRF.UseVisualStyleBackColor = False
        Me.chkInDeduzIRRF.Visible = False
        '
        'msknrContrato
        '
        Me.msknrContrato.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.msknrContrato.Caption = "Contrato:"
        Me.msknrContrato.ConsiderNullAsZero = False
        Me.msknrContrato.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.msknrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrContrato.KeyPreview = True
        Me.msknrContrato.Location = New System.Drawing.Point(67, 170)
        Me.msknrContrato.Mask = "###############"
        Me.msknrContrato.Name = "msknrContrato"
        Me.msknrContrato.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.msknrContrato.Size = New System.Drawing.Size(181, 20)
        Me.msknrContrato.TabIndex = 5
        Me.msknrContrato.Tag = "Código que identifica a Fórmula no Sistema"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskcdVerba9)
        Me.Frame2.Controls.Add(Me.mskcdVerba8)
        Me.Frame2.Controls.Add(Me.mskcdVerba7)
        Me.Frame2.Controls.Add(Me.mskcdVerba6)
        Me.Frame2.Controls.Add(Me.mskcdVerba5)
        Me.Frame2.Controls.Add(Me.Label11)
        Me.Frame2.Enabled = False
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(4, 304)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(611, 81)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Verbas de Desconto do Funcionário e Formadoras da Empresa"
        '
        'mskcdVerba9
        '
        Me.mskcdVerba9.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba9.Caption = "13º Salário:"
        Me.mskcdVerba9.ConsiderNullAsZero = False
        Me.mskcdVerba9.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba9.DescriptionLength = 15
        Me.mskcdVerba9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba9.HelpButton = True
        Me.mskcdVerba9.KeyPreview = True
        Me.mskcdVerba9.Location = New System.Drawing.Point(313, 56)
        Me.mskcdVerba9.Mask = "####"
        Me.mskcdVerba9.Name = "mskcdVerba9"
        Me.mskcdVerba9.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba9.Size = New System.Drawing.Size(296, 20)
        Me.mskcdVerba9.TabIndex = 17
        '
        'mskcdVerba8
        '
        Me.mskcdVerba8.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba8.Caption = "Folha+Férias:"
        Me.mskcdVerba8.ConsiderNullAsZero = False
        Me.mskcdVerba8.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba8.DescriptionLength = 15
        Me.mskcdVerba8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba8.HelpButton = True
        Me.mskcdVerba8.KeyPreview = True
        Me.mskcdVerba8.Location = New System.Drawing.Point(305, 36)
        Me.mskcdVerba8.Mask = "####"
        Me.mskcdVerba8.Name = "mskcdVerba8"
        Me.mskcdVerba8.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba8.Size = New System.Drawing.Size(304, 20)
        Me.mskcdVerba8.TabIndex = 16
        '
        'mskcdVerba7
        '
        Me.mskcdVerba7.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba7.Caption = "13º Salário:"
        Me.mskcdVerba7.ConsiderNullAsZero = False
        Me.mskcdVerba7.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba7.DescriptionLength = 15
        Me.mskcdVerba7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba7.HelpButton = True
        Me.mskcdVerba7.KeyPreview = True
        Me.mskcdVerba7.Location = New System.Drawing.Point(5, 56)
        Me.mskcdVerba7.Mask = "####"
        Me.mskcdVerba7.Name = "mskcdVerba7"
        Me.mskcdVerba7.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba7.Size = New System.Drawing.Size(296, 20)
        Me.mskcdVerba7.TabIndex = 15
        '
        'mskcdVerba6
        '
        Me.mskcdVerba6.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba6.Caption = "Férias:"
        Me.mskcdVerba6.ConsiderNullAsZero = False
        Me.mskcdVerba6.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba6.DescriptionLength = 15
        Me.mskcdVerba6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba6.HelpButton = True
        Me.mskcdVerba6.KeyPreview = True
        Me.mskcdVerba6.Location = New System.Drawing.Point(29, 36)
        Me.mskcdVerba6.Mask = "####"
        Me.mskcdVerba6.Name = "mskcdVerba6"
        Me.mskcdVerba6.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba6.Size = New System.Drawing.Size(272, 20)
        Me.mskcdVerba6.TabIndex = 14
        '
        'mskcdVerba5
        '
        Me.mskcdVerba5.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba5.Caption = "Folha:"
        Me.mskcdVerba5.ConsiderNullAsZero = False
        Me.mskcdVerba5.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba5.DescriptionLength = 15
        Me.mskcdVerba5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba5.HelpButton = True
        Me.mskcdVerba5.KeyPreview = True
        Me.mskcdVerba5.Location = New System.Drawing.Point(29, 16)
        Me.mskcdVerba5.Mask = "####"
        Me.mskcdVerba5.Name = "mskcdVerba5"
        Me.mskcdVerba5.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba5.Size = New System.Drawing.Size(272, 20)
        Me.mskcdVerba5.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(327, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(94, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Parte da Empresa:"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskcdVerba3)
        Me.Frame1.Controls.Add(Me.mskcdVerba4)
        Me.Frame1.Controls.Add(Me.mskcdVerba2)
        Me.Frame1.Controls.Add(Me.mskcdVerba1)
        Me.Frame1.Controls.Add(Me.mskcdVerba0)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Enabled = False
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 217)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(611, 81)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Verbas da Base de Cálculo"
        '
        'mskcdVerba3
        '
        Me.mskcdVerba3.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba3.Caption = "Folha+Férias:"
        Me.mskcdVerba3.ConsiderNullAsZero = False
        Me.mskcdVerba3.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba3.DescriptionLength = 15
        Me.mskcdVerba3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba3.HelpButton = True
        Me.mskcdVerba3.KeyPreview = True
        Me.mskcdVerba3.Location = New System.Drawing.Point(304, 34)
        Me.mskcdVerba3.Mask = "####"
        Me.mskcdVerba3.Name = "mskcdVerba3"
        Me.mskcdVerba3.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba3.Size = New System.Drawing.Size(304, 20)
        Me.mskcdVerba3.TabIndex = 11
        '
        'mskcdVerba4
        '
        Me.mskcdVerba4.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba4.Caption = "13º Salário:"
        Me.mskcdVerba4.ConsiderNullAsZero = False
        Me.mskcdVerba4.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba4.DescriptionLength = 15
        Me.mskcdVerba4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba4.HelpButton = True
        Me.mskcdVerba4.KeyPreview = True
        Me.mskcdVerba4.Location = New System.Drawing.Point(312, 54)
        Me.mskcdVerba4.Mask = "####"
        Me.mskcdVerba4.Name = "mskcdVerba4"
        Me.mskcdVerba4.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba4.Size = New System.Drawing.Size(296, 20)
        Me.mskcdVerba4.TabIndex = 12
        '
        'mskcdVerba2
        '
        Me.mskcdVerba2.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba2.Caption = "13º Salário:"
        Me.mskcdVerba2.ConsiderNullAsZero = False
        Me.mskcdVerba2.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba2.DescriptionLength = 15
        Me.mskcdVerba2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba2.HelpButton = True
        Me.mskcdVerba2.KeyPreview = True
        Me.mskcdVerba2.Location = New System.Drawing.Point(5, 56)
        Me.mskcdVerba2.Mask = "####"
        Me.mskcdVerba2.Name = "mskcdVerba2"
        Me.mskcdVerba2.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba2.Size = New System.Drawing.Size(296, 20)
        Me.mskcdVerba2.TabIndex = 10
        '
        'mskcdVerba1
        '
        Me.mskcdVerba1.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba1.Caption = "Férias:"
        Me.mskcdVerba1.ConsiderNullAsZero = False
        Me.mskcdVerba1.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba1.DescriptionLength = 15
        Me.mskcdVerba1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba1.HelpButton = True
        Me.mskcdVerba1.KeyPreview = True
        Me.mskcdVerba1.Location = New System.Drawing.Point(29, 36)
        Me.mskcdVerba1.Mask = "####"
        Me.mskcdVerba1.Name = "mskcdVerba1"
        Me.mskcdVerba1.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba1.Size = New System.Drawing.Size(272, 20)
        Me.mskcdVerba1.TabIndex = 9
        '
        'mskcdVerba0
        '
        Me.mskcdVerba0.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba0.Caption = "Folha:"
        Me.mskcdVerba0.ConsiderNullAsZero = False
        Me.mskcdVerba0.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba0.DescriptionLength = 15
        Me.mskcdVerba0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba0.HelpButton = True
        Me.mskcdVerba0.KeyPreview = True
        Me.mskcdVerba0.Location = New System.Drawing.Point(29, 16)
        Me.mskcdVerba0.Mask = "####"
        Me.mskcdVerba0.Name = "mskcdVerba0"
        Me.mskcdVerba0.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba0.Size = New System.Drawing.Size(272, 20)
        Me.mskcdVerba0.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(327, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(94, 13)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "Parte da Empresa:"
        '
        'cmdProximoFundoPrevidencia
        '
        Me.cmdProximoFundoPrevidencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoFundoPrevidencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoFundoPrevidencia.Image = CType(resources.GetObject("cmdProximoFundoPrevidencia.Image"), System.Drawing.Image)
        Me.cmdProximoFundoPrevidencia.Location = New System.Drawing.Point(216, 46)
        Me.cmdProximoFundoPrevidencia.Name = "cmdProximoFundoPrevidencia"
        Me.cmdProximoFundoPrevidencia.Picture = CType(resources.GetObject("cmdProximoFundoPrevidencia.Picture"), System.Drawing.Image)
        Me.cmdProximoFundoPrevidencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoFundoPrevidencia.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoFundoPrevidencia.TabIndex = 28
        Me.cmdProximoFundoPrevidencia.TabStop = False
        Me.cmdProximoFundoPrevidencia.Tag = "Mostra a próxima fórmula"
        Me.cmdProximoFundoPrevidencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoFundoPrevidencia.UseVisualStyleBackColor = False
        '
        'cmdFundoPrevidenciaAnterior
        '
        Me.cmdFundoPrevidenciaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFundoPrevidenciaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFundoPrevidenciaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFundoPrevidenciaAnterior.Image = CType(resources.GetObject("cmdFundoPrevidenciaAnterior.Image"), System.Drawing.Image)
        Me.cmdFundoPrevidenciaAnterior.Location = New System.Drawing.Point(200, 46)
        Me.cmdFundoPrevidenciaAnterior.Name = "cmdFundoPrevidenciaAnterior"
        Me.cmdFundoPrevidenciaAnterior.Picture = CType(resources.GetObject("cmdFundoPrevidenciaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFundoPrevidenciaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFundoPrevidenciaAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFundoPrevidenciaAnterior.TabIndex = 27
        Me.cmdFundoPrevidenciaAnterior.TabStop = False
        Me.cmdFundoPrevidenciaAnterior.Tag = "Mostra a fórmula anterior"
        Me.cmdFundoPrevidenciaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFundoPrevidenciaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroFundoPrevidencia
        '
        Me.cmdPrimeiroFundoPrevidencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroFundoPrevidencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroFundoPrevidencia.Image = CType(resources.GetObject("cmdPrimeiroFundoPrevidencia.Image"), System.Drawing.Image)
        Me.cmdPrimeiroFundoPrevidencia.Location = New System.Drawing.Point(184, 46)
        Me.cmdPrimeiroFundoPrevidencia.Name = "cmdPrimeiroFundoPrevidencia"
        Me.cmdPrimeiroFundoPrevidencia.Picture = CType(resources.GetObject("cmdPrimeiroFundoPrevidencia.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroFundoPrevidencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroFundoPrevidencia.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroFundoPrevidencia.TabIndex = 26
        Me.cmdPrimeiroFundoPrevidencia.TabStop = False
        Me.cmdPrimeiroFundoPrevidencia.Tag = "Mostra a primeira fórmula"
        Me.cmdPrimeiroFundoPrevidencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroFundoPrevidencia.UseVisualStyleBackColor = False
        '
        'cmdUltimoFundoPrevidencia
        '
        Me.cmdUltimoFundoPrevidencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoFundoPrevidencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoFundoPrevidencia.Image = CType(resources.GetObject("cmdUltimoFundoPrevidencia.Image"), System.Drawing.Image)
        Me.cmdUltimoFundoPrevidencia.Location = New System.Drawing.Point(233, 46)
        Me.cmdUltimoFundoPrevidencia.Name = "cmdUltimoFundoPrevidencia"
        Me.cmdUltimoFundoPrevidencia.Picture = CType(resources.GetObject("cmdUltimoFundoPrevidencia.Picture"), System.Drawing.Image)
        Me.cmdUltimoFundoPrevidencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoFundoPrevidencia.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoFundoPrevidencia.TabIndex = 25
        Me.cmdUltimoFundoPrevidencia.TabStop = False
        Me.cmdUltimoFundoPrevidencia.Tag = "Mostra a última fórmula cadastrada"
        Me.cmdUltimoFundoPrevidencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoFundoPrevidencia.UseVisualStyleBackColor = False
        '
        'mskcdFundoPrevidencia
        '
        Me.mskcdFundoPrevidencia.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdFundoPrevidencia.Caption = "Código:"
        Me.mskcdFundoPrevidencia.ConsiderNullAsZero = False
        Me.mskcdFundoPrevidencia.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundoPrevidencia.HelpButton = True
        Me.mskcdFundoPrevidencia.KeyPreview = True
        Me.mskcdFundoPrevidencia.Location = New System.Drawing.Point(75, 46)
        Me.mskcdFundoPrevidencia.Mask = "###0"
        Me.mskcdFundoPrevidencia.Name = "mskcdFundoPrevidencia"
        Me.mskcdFundoPrevidencia.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdFundoPrevidencia.Size = New System.Drawing.Size(109, 20)
        Me.mskcdFundoPrevidencia.TabIndex = 0
        Me.mskcdFundoPrevidencia.Tag = "Código que identifica a Fórmula no Sistema"
        '
        'txtdsFundoPrevidencia
        '
        Me.txtdsFundoPrevidencia.Caption = "Descrição:"
        Me.txtdsFundoPrevidencia.ConsiderNullAsZero = False
        Me.txtdsFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFundoPrevidencia.KeyPreview = True
        Me.txtdsFundoPrevidencia.Location = New System.Drawing.Point(59, 70)
        Me.txtdsFundoPrevidencia.MaxLength = 50
        Me.txtdsFundoPrevidencia.Name = "txtdsFundoPrevidencia"
        Me.txtdsFundoPrevidencia.Size = New System.Drawing.Size(391, 20)
        Me.txtdsFundoPrevidencia.TabIndex = 1
        Me.txtdsFundoPrevidencia.Tag = "Descrição da Fórmula"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(620, 39)
        Me.sbbButtonBar.TabIndex = 39
        '
        'msknrCNPJ
        '
        Me.msknrCNPJ.Caption = "CNPJ:"
        Me.msknrCNPJ.ConsiderNullAsZero = False
        Me.msknrCNPJ.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.msknrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCNPJ.KeyPreview = True
        Me.msknrCNPJ.Location = New System.Drawing.Point(79, 120)
        Me.msknrCNPJ.Mask = "0"
        Me.msknrCNPJ.Name = "msknrCNPJ"
        Me.msknrCNPJ.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.msknrCNPJ.Size = New System.Drawing.Size(169, 20)
        Me.msknrCNPJ.TabIndex = 3
        Me.msknrCNPJ.Tag = "Código que identifica a Fórmula no Sistema"
        '
        'ocxFrameContribuicaoSuplementar
        '
        Me.ocxFrameContribuicaoSuplementar.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrameContribuicaoSuplementar.Controls.Add(Me.txtdssuplementar2)
        Me.ocxFrameContribuicaoSuplementar.Controls.Add(Me.txtdssuplementar1)
        Me.ocxFrameContribuicaoSuplementar.Controls.Add(Me.mskcdVerba13)
        Me.ocxFrameContribuicaoSuplementar.Controls.Add(Me.mskcdVerba12)
        Me.ocxFrameContribuicaoSuplementar.Controls.Add(Me.mskcdVerba11)
        Me.ocxFrameContribuicaoSuplementar.Controls.Add(Me.mskcdVerba10)
        Me.ocxFrameContribuicaoSuplementar.Enabled = False
        Me.ocxFrameContribuicaoSuplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrameContribuicaoSuplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrameContribuicaoSuplementar.Location = New System.Drawing.Point(4, 392)
        Me.ocxFrameContribuicaoSuplementar.Name = "ocxFrameContribuicaoSuplementar"
        Me.ocxFrameContribuicaoSuplementar.Size = New System.Drawing.Size(611, 89)
        Me.ocxFrameContribuicaoSuplementar.TabIndex = 18
        Me.ocxFrameContribuicaoSuplementar.TabStop = False
        Me.ocxFrameContribuicaoSuplementar.Text = "Verbas de Contribuição Suplementar"
        '
        'txtdssuplementar2
        '
        Me.txtdssuplementar2.Caption = "Suplementar 2:"
        Me.txtdssuplementar2.ConsiderNullAsZero = False
        Me.txtdssuplementar2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdssuplementar2.KeyPreview = True
        Me.txtdssuplementar2.Location = New System.Drawing.Point(304, 18)
        Me.txtdssuplementar2.MaxLength = 20
        Me.txtdssuplementar2.Name = "txtdssuplementar2"
        Me.txtdssuplementar2.Size = New System.Drawing.Size(193, 20)
        Me.txtdssuplementar2.TabIndex = 46
        Me.txtdssuplementar2.Tag = ""
        '
        'txtdssuplementar1
        '
        Me.txtdssuplementar1.Caption = "Suplementar 1:"
        Me.txtdssuplementar1.ConsiderNullAsZero = False
        Me.txtdssuplementar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdssuplementar1.KeyPreview = True
        Me.txtdssuplementar1.Location = New System.Drawing.Point(4, 18)
        Me.txtdssuplementar1.MaxLength = 20
        Me.txtdssuplementar1.Name = "txtdssuplementar1"
        Me.txtdssuplementar1.Size = New System.Drawing.Size(193, 20)
        Me.txtdssuplementar1.TabIndex = 43
        Me.txtdssuplementar1.Tag = ""
        '
        'mskcdVerba13
        '
        Me.mskcdVerba13.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba13.Caption = "13º Salário:"
        Me.mskcdVerba13.ConsiderNullAsZero = False
        Me.mskcdVerba13.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba13.DescriptionLength = 14
        Me.mskcdVerba13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba13.HelpButton = True
        Me.mskcdVerba13.KeyPreview = True
        Me.mskcdVerba13.Location = New System.Drawing.Point(320, 62)
        Me.mskcdVerba13.Mask = "####"
        Me.mskcdVerba13.Name = "mskcdVerba13"
        Me.mskcdVerba13.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba13.Size = New System.Drawing.Size(285, 20)
        Me.mskcdVerba13.TabIndex = 48
        '
        'mskcdVerba12
        '
        Me.mskcdVerba12.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba12.Caption = "Folha+Férias:"
        Me.mskcdVerba12.ConsiderNullAsZero = False
        Me.mskcdVerba12.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba12.DescriptionLength = 14
        Me.mskcdVerba12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba12.HelpButton = True
        Me.mskcdVerba12.KeyPreview = True
        Me.mskcdVerba12.Location = New System.Drawing.Point(312, 42)
        Me.mskcdVerba12.Mask = "####"
        Me.mskcdVerba12.Name = "mskcdVerba12"
        Me.mskcdVerba12.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba12.Size = New System.Drawing.Size(293, 20)
        Me.mskcdVerba12.TabIndex = 47
        '
        'mskcdVerba11
        '
        Me.mskcdVerba11.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba11.Caption = "13º Salário:"
        Me.mskcdVerba11.ConsiderNullAsZero = False
        Me.mskcdVerba11.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba11.DescriptionLength = 15
        Me.mskcdVerba11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba11.HelpButton = True
        Me.mskcdVerba11.KeyPreview = True
        Me.mskcdVerba11.Location = New System.Drawing.Point(20, 62)
        Me.mskcdVerba11.Mask = "####"
        Me.mskcdVerba11.Name = "mskcdVerba11"
        Me.mskcdVerba11.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba11.Size = New System.Drawing.Size(294, 20)
        Me.mskcdVerba11.TabIndex = 45
        '
        'mskcdVerba10
        '
        Me.mskcdVerba10.Alignment = SUControls.SUMaskAlignment.sumaRight
        Me.mskcdVerba10.Caption = "Folha+Férias:"
        Me.mskcdVerba10.ConsiderNullAsZero = False
        Me.mskcdVerba10.DataType = SUControls.SUMaskDataType.sumdtNumber
        Me.mskcdVerba10.DescriptionLength = 15
        Me.mskcdVerba10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba10.HelpButton = True
        Me.mskcdVerba10.KeyPreview = True
        Me.mskcdVerba10.Location = New System.Drawing.Point(12, 42)
        Me.mskcdVerba10.Mask = "####"
        Me.mskcdVerba10.Name = "mskcdVerba10"
        Me.mskcdVerba10.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdVerba10.Size = New System.Drawing.Size(302, 20)
        Me.mskcdVerba10.TabIndex = 44
        '
        'lblTipoFundoPrevidencia
        '
        Me.lblTipoFundoPrevidencia.AutoSize = True
        Me.lblTipoFundoPrevidencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoFundoPrevidencia.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblTipoFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoFundoPrevidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoFundoPrevidencia.Location = New System.Drawing.Point(40, 147)
        Me.lblTipoFundoPrevidencia.Name = "lblTipoFundoPrevidencia"
        Me.lblTipoFundoPrevidencia.Size = New System.Drawing.Size(79, 13)
        Me.lblTipoFundoPrevidencia.TabIndex = 42
        Me.lblTipoFundoPrevidencia.Text = "Tipo de Fundo:"
        Me.lblTipoFundoPrevidencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(38, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Tipo de Plano:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmFundoPrevidencia
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(620, 554)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.OcxInformaçõesSobre_000)
        Me.Controls.Add(Me.cboTipoPrevComplementar)
        Me.Controls.Add(Me.cboTipoPlano)
        Me.Controls.Add(Me.txtnmExecutavel)
        Me.Controls.Add(Me.chkInDeduzIRRF)
        Me.Controls.Add(Me.msknrContrato)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdProximoFundoPrevidencia)
        Me.Controls.Add(Me.cmdFundoPrevidenciaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroFundoPrevidencia)
        Me.Controls.Add(Me.cmdUltimoFundoPrevidencia)
        Me.Controls.Add(Me.mskcdFundoPrevidencia)
        Me.Controls.Add(Me.txtdsFundoPrevidencia)
        Me.Controls.Add(Me.msknrCNPJ)
        Me.Controls.Add(Me.ocxFrameContribuicaoSuplementar)
        Me.Controls.Add(Me.lblTipoFundoPrevidencia)
        Me.Controls.Add(Me.Label5)
        Me.HelpContextID = 99370
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(435, 173)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFundoPrevidencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Fundo de Previdência - Verba"
        Me.OcxInformaçõesSobre_000.ResumeLayout(False)
        Me.OcxInformaçõesSobre_000.PerformLayout()
        CType(Me.txtnmExecutavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.mskcdVerba9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.mskcdVerba3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrameContribuicaoSuplementar.ResumeLayout(False)
        CType(Me.txtdssuplementar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdssuplementar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents OcxInformaçõesSobre_000 As SUControls.SUFrame
    Public WithEvents cmbtpPlanRP As SUControls.SUComboBox
    Public WithEvents chkRppsPrincipal As SUControls.SUCheckBox
    Public WithEvents Label17 As SUControls.SULabel
    Public WithEvents cboTipoPrevComplementar As SUControls.SUComboBox
    Public WithEvents cboTipoPlano As SUControls.SUComboBox
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents txtnmExecutavel As SUControls.SUMask
    Public WithEvents chkInDeduzIRRF As SUControls.SUCheckBox
    Public WithEvents msknrContrato As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskcdVerba9 As SUControls.SUMask
    Public WithEvents mskcdVerba8 As SUControls.SUMask
    Public WithEvents mskcdVerba7 As SUControls.SUMask
    Public WithEvents mskcdVerba6 As SUControls.SUMask
    Public WithEvents mskcdVerba5 As SUControls.SUMask
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdVerba3 As SUControls.SUMask
    Public WithEvents mskcdVerba4 As SUControls.SUMask
    Public WithEvents mskcdVerba2 As SUControls.SUMask
    Public WithEvents mskcdVerba1 As SUControls.SUMask
    Public WithEvents mskcdVerba0 As SUControls.SUMask
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents cmdProximoFundoPrevidencia As SUControls.SUFocusButton
    Public WithEvents cmdFundoPrevidenciaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroFundoPrevidencia As SUControls.SUFocusButton
    Public WithEvents cmdUltimoFundoPrevidencia As SUControls.SUFocusButton
    Public WithEvents mskcdFundoPrevidencia As SUControls.SUMask
    Public WithEvents txtdsFundoPrevidencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrCNPJ As SUControls.SUMask
    Public WithEvents ocxFrameContribuicaoSuplementar As SUControls.SUFrame
    Public WithEvents mskcdVerba11 As SUControls.SUMask
    Public WithEvents mskcdVerba10 As SUControls.SUMask
    Public WithEvents lblTipoFundoPrevidencia As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents mskcdVerba13 As SUControls.SUMask
    Public WithEvents mskcdVerba12 As SUControls.SUMask
    Public WithEvents txtdssuplementar2 As SUControls.SUMask
    Public WithEvents txtdssuplementar1 As SUControls.SUMask
#End Region

End Class
