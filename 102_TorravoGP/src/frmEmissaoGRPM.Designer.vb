Imports VBLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoGRPM
    Inherits frmBase

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    'UserForm representa substituições para limpar a lista de componentes.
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

    Public WithEvents Frame3D12 As SUControls.SUFrame
    Public WithEvents chkEmiteEmpregado As SUControls.SUCheckBox
    Public WithEvents chkEmiteEmpregador As SUControls.SUCheckBox
    Public WithEvents chkCarimbo As SUControls.SUCheckBox
    Public WithEvents chkUnica As SUControls.SUCheckBox
    Public WithEvents optSeparado As SUControls.SUOptionButton
    Public WithEvents optUnica As SUControls.SUOptionButton
    Public WithEvents MskNrVias As SUControls.SUMask
    Public WithEvents mskcdFundo As SUControls.SUMask
    Public WithEvents Label17 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Frame3D13 As SUControls.SUFrame
    Public WithEvents txtVlSobreCarga As SUControls.SUMask
    Public WithEvents txtVlMulta As SUControls.SUMask
    Public WithEvents txtVlJuros As SUControls.SUMask
    Public WithEvents mskAliquotaSupl As SUControls.SUMask
    Public WithEvents lblCriterio As SUControls.SULabel
    Public WithEvents Label19 As SUControls.SULabel
    Public WithEvents Frame3D11 As SUControls.SUFrame
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoGRPM))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D12 = New SUControls.SUFrame()
        Me.chkEmiteEmpregado = New SUControls.SUCheckBox()
        Me.chkEmiteEmpregador = New SUControls.SUCheckBox()
        Me.chkCarimbo = New SUControls.SUCheckBox()
        Me.chkUnica = New SUControls.SUCheckBox()
        Me.optSeparado = New SUControls.SUOptionButton()
        Me.optUnica = New SUControls.SUOptionButton()
        Me.MskNrVias = New SUControls.SUMask()
        Me.mskcdFundo = New SUControls.SUMask()
        Me.Label17 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.Frame3D13 = New SUControls.SUFrame()
        Me.txtVlSobreCarga = New SUControls.SUMask()
        Me.txtVlMulta = New SUControls.SUMask()
        Me.txtVlJuros = New SUControls.SUMask()
        Me.mskAliquotaSupl = New SUControls.SUMask()
        Me.lblCriterio = New SUControls.SULabel()
        Me.Label19 = New SUControls.SULabel()
        Me.Frame3D11 = New SUControls.SUFrame()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label12 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D12.SuspendLayout()
        CType(Me.MskNrVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFundo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D13.SuspendLayout()
        CType(Me.txtVlSobreCarga, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlMulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlJuros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAliquotaSupl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D11.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D12
        '
        Me.Frame3D12.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D12.Controls.Add(Me.chkEmiteEmpregado)
        Me.Frame3D12.Controls.Add(Me.chkEmiteEmpregador)
        Me.Frame3D12.Controls.Add(Me.chkCarimbo)
        Me.Frame3D12.Controls.Add(Me.chkUnica)
        Me.Frame3D12.Controls.Add(Me.optSeparado)
        Me.Frame3D12.Controls.Add(Me.optUnica)
        Me.Frame3D12.Controls.Add(Me.MskNrVias)
        Me.Frame3D12.Controls.Add(Me.mskcdFundo)
        Me.Frame3D12.Controls.Add(Me.Label17)
        Me.Frame3D12.Controls.Add(Me.Label11)
        Me.Frame3D12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D12.Location = New System.Drawing.Point(4, 192)
        Me.Frame3D12.Name = "Frame3D12"
        Me.Frame3D12.Size = New System.Drawing.Size(613, 165)
        Me.Frame3D12.TabIndex = 6
        Me.Frame3D12.TabStop = False
        Me.Frame3D12.Text = "Específico"
        '
        'chkEmiteEmpregado
        '
        Me.chkEmiteEmpregado.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmiteEmpregado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmiteEmpregado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmiteEmpregado.Location = New System.Drawing.Point(166, 95)
        Me.chkEmiteEmpregado.Name = "chkEmiteEmpregado"
        Me.chkEmiteEmpregado.Size = New System.Drawing.Size(140, 18)
        Me.chkEmiteEmpregado.TabIndex = 10
        Me.chkEmiteEmpregado.Text = "SELLENOR&M do Empregado"
        Me.chkEmiteEmpregado.UseVisualStyleBackColor = False
        '
        'chkEmiteEmpregador
        '
        Me.chkEmiteEmpregador.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmiteEmpregador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmiteEmpregador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmiteEmpregador.Location = New System.Drawing.Point(166, 75)
        Me.chkEmiteEmpregador.Name = "chkEmiteEmpregador"
        Me.chkEmiteEmpregador.Size = New System.Drawing.Size(161, 18)
        Me.chkEmiteEmpregador.TabIndex = 9
        Me.chkEmiteEmpregador.Text = "GRPM do &Empregador"
        Me.chkEmiteEmpregador.UseVisualStyleBackColor = False
        '
        'chkCarimbo
        '
        Me.chkCarimbo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCarimbo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCarimbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCarimbo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCarimbo.Location = New System.Drawing.Point(70, 36)
        Me.chkCarimbo.Name = "chkCarimbo"
        Me.chkCarimbo.Size = New System.Drawing.Size(110, 18)
        Me.chkCarimbo.TabIndex = 7
        Me.chkCarimbo.Text = "&Carimbo:"
        Me.chkCarimbo.UseVisualStyleBackColor = False
        '
        'chkUnica
        '
        Me.chkUnica.BackColor = System.Drawing.SystemColors.Control
        Me.chkUnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUnica.Location = New System.Drawing.Point(166, 55)
        Me.chkUnica.Name = "chkUnica"
        Me.chkUnica.Size = New System.Drawing.Size(194, 18)
        Me.chkUnica.TabIndex = 8
        Me.chkUnica.Text = "Únic&a (Empregador + Empregado)"
        Me.chkUnica.UseVisualStyleBackColor = False
        '
        'optSeparado
        '
        Me.optSeparado.BackColor = System.Drawing.SystemColors.Control
        Me.optSeparado.Checked = True
        Me.optSeparado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSeparado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSeparado.Location = New System.Drawing.Point(165, 144)
        Me.optSeparado.Name = "optSeparado"
        Me.optSeparado.Size = New System.Drawing.Size(111, 18)
        Me.optSeparado.TabIndex = 12
        Me.optSeparado.TabStop = True
        Me.optSeparado.Text = "Em sepa&rado"
        Me.optSeparado.UseVisualStyleBackColor = False
        '
        'optUnica
        '
        Me.optUnica.BackColor = System.Drawing.SystemColors.Control
        Me.optUnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUnica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUnica.Location = New System.Drawing.Point(276, 144)
        Me.optUnica.Name = "optUnica"
        Me.optUnica.Size = New System.Drawing.Size(71, 18)
        Me.optUnica.TabIndex = 13
        Me.optUnica.Text = "Ú&nica"
        Me.optUnica.UseVisualStyleBackColor = False
        '
        'MskNrVias
        '
        Me.MskNrVias.Caption = "Número de vias:"
        Me.MskNrVias.ConsiderNullAsZero = False
        Me.MskNrVias.DataType = SUControls.SUMaskDataType.sNumeric
        Me.MskNrVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrVias.KeyPreview = True
        Me.MskNrVias.Location = New System.Drawing.Point(78, 13)
        Me.MskNrVias.Mask = "#"
        Me.MskNrVias.Name = "MskNrVias"
        Me.MskNrVias.Scrollbars = SUControls.SUMaskScrollbars.smBoth
        Me.MskNrVias.Size = New System.Drawing.Size(103, 20)
        Me.MskNrVias.TabIndex = 6
        '
        'mskcdFundo
        '
        Me.mskcdFundo.Alignment = SUControls.SUMaskAlignment.smLeft
        Me.mskcdFundo.Caption = "Tipo de  Fundo de Previdência:"
        Me.mskcdFundo.DataType = SUControls.SUMaskDataType.sNumeric
        Me.mskcdFundo.DescriptionLength = 30
        Me.mskcdFundo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundo.HelpButton = True
        Me.mskcdFundo.KeyPreview = True
        Me.mskcdFundo.Location = New System.Drawing.Point(6, 120)
        Me.mskcdFundo.Mask = "0000"
        Me.mskcdFundo.Name = "mskcdFundo"
        Me.mskcdFundo.Scrollbars = SUControls.SUMaskScrollbars.smBoth
        Me.mskcdFundo.Size = New System.Drawing.Size(567, 20)
        Me.mskcdFundo.TabIndex = 11
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(-3, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(160, 17)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "Emissão por Tipo de Fundo:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(76, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 17)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Emissão:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D13
        '
        Me.Frame3D13.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D13.Controls.Add(Me.txtVlSobreCarga)
        Me.Frame3D13.Controls.Add(Me.txtVlMulta)
        Me.Frame3D13.Controls.Add(Me.txtVlJuros)
        Me.Frame3D13.Controls.Add(Me.mskAliquotaSupl)
        Me.Frame3D13.Controls.Add(Me.lblCriterio)
        Me.Frame3D13.Controls.Add(Me.Label19)
        Me.Frame3D13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D13.Location = New System.Drawing.Point(4, 95)
        Me.Frame3D13.Name = "Frame3D13"
        Me.Frame3D13.Size = New System.Drawing.Size(613, 96)
        Me.Frame3D13.TabIndex = 2
        Me.Frame3D13.TabStop = False
        Me.Frame3D13.Text = "Pagamento"
        '
        'txtVlSobreCarga
        '
        Me.txtVlSobreCarga.Alignment = SUControls.SUMaskAlignment.smLeft
        Me.txtVlSobreCarga.Caption = "Sobrecarga de Custeio em %:"
        Me.txtVlSobreCarga.ConsiderNullAsZero = False
        Me.txtVlSobreCarga.DataType = SUControls.SUMaskDataType.sNumeric
        Me.txtVlSobreCarga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlSobreCarga.KeyPreview = True
        Me.txtVlSobreCarga.Location = New System.Drawing.Point(316, 32)
        Me.txtVlSobreCarga.Mask = "#0,000000"
        Me.txtVlSobreCarga.Name = "txtVlSobreCarga"
        Me.txtVlSobreCarga.Scrollbars = SUControls.SUMaskScrollbars.smBoth
        Me.txtVlSobreCarga.Size = New System.Drawing.Size(257, 21)
        Me.txtVlSobreCarga.TabIndex = 3
        '
        'txtVlMulta
        '
        Me.txtVlMulta.Alignment = SUControls.SUMaskAlignment.smLeft
        Me.txtVlMulta.Caption = "Multa em %:"
        Me.txtVlMulta.ConsiderNullAsZero = False
        Me.txtVlMulta.DataType = SUControls.SUMaskDataType.sNumeric
        Me.txtVlMulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlMulta.KeyPreview = True
        Me.txtVlMulta.Location = New System.Drawing.Point(51, 36)
        Me.txtVlMulta.Mask = "#0,000000"
        Me.txtVlMulta.Name = "txtVlMulta"
        Me.txtVlMulta.Scrollbars = SUControls.SUMaskScrollbars.smBoth
        Me.txtVlMulta.Size = New System.Drawing.Size(177, 21)
        Me.txtVlMulta.TabIndex = 2
        '
        'txtVlJuros
        '
        Me.txtVlJuros.Alignment = SUControls.SUMaskAlignment.smLeft
        Me.txtVlJuros.Caption = "Juros em %:"
        Me.txtVlJuros.ConsiderNullAsZero = False
        Me.txtVlJuros.DataType = SUControls.SUMaskDataType.sNumeric
        Me.txtVlJuros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlJuros.KeyPreview = True
        Me.txtVlJuros.Location = New System.Drawing.Point(55, 64)
        Me.txtVlJuros.Mask = "#0,000000"
        Me.txtVlJuros.Name = "txtVlJuros"
        Me.txtVlJuros.Scrollbars = SUControls.SUMaskScrollbars.smBoth
        Me.txtVlJuros.Size = New System.Drawing.Size(173, 21)
        Me.txtVlJuros.TabIndex = 4
        '
        'mskAliquotaSupl
        '
        Me.mskAliquotaSupl.Alignment = SUControls.SUMaskAlignment.smLeft
        Me.mskAliquotaSupl.Caption = "Alíquota Suplementar em %:"
        Me.mskAliquotaSupl.ConsiderNullAsZero = False
        Me.mskAliquotaSupl.DataType = SUControls.SUMaskDataType.sNumeric
        Me.mskAliquotaSupl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAliquotaSupl.KeyPreview = True
        Me.mskAliquotaSupl.Location = New System.Drawing.Point(320, 64)
        Me.mskAliquotaSupl.Mask = "#0,000000"
        Me.mskAliquotaSupl.Name = "mskAliquotaSupl"
        Me.mskAliquotaSupl.Scrollbars = SUControls.SUMaskScrollbars.smBoth
        Me.mskAliquotaSupl.Size = New System.Drawing.Size(253, 21)
        Me.mskAliquotaSupl.TabIndex = 5
        '
        'lblCriterio
        '
        Me.lblCriterio.BackColor = System.Drawing.Color.White
        Me.lblCriterio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriterio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCriterio.Location = New System.Drawing.Point(119, 16)
        Me.lblCriterio.Name = "lblCriterio"
        Me.lblCriterio.Size = New System.Drawing.Size(369, 13)
        Me.lblCriterio.TabIndex = 21
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(2, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(116, 17)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "Critério de Pagamento:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D11
        '
        Me.Frame3D11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D11.Controls.Add(Me.cboTipoCalculo)
        Me.Frame3D11.Controls.Add(Me.mskdtCompetencia)
        Me.Frame3D11.Controls.Add(Me.Label12)
        Me.Frame3D11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D11.Location = New System.Drawing.Point(4, 43)
        Me.Frame3D11.Name = "Frame3D11"
        Me.Frame3D11.Size = New System.Drawing.Size(613, 49)
        Me.Frame3D11.TabIndex = 0
        Me.Frame3D11.TabStop = False
        Me.Frame3D11.Text = "Competência"
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(408, 18)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.sDate
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(76, 20)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.smBoth
        Me.mskdtCompetencia.Size = New System.Drawing.Size(95, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(312, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(86, 17)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Tipo de Cálculo:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(624, 39)
        Me.sbbButtonBar.TabIndex = 18
        '
        'frmEmissaoGRPM
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(624, 376)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D12)
        Me.Controls.Add(Me.Frame3D13)
        Me.Controls.Add(Me.Frame3D11)
        Me.HelpContextID = 540000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(109, 147)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoGRPM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emissão da GRPM"
        Me.Frame3D12.ResumeLayout(False)
        CType(Me.MskNrVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFundo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D13.ResumeLayout(False)
        CType(Me.txtVlSobreCarga, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlMulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlJuros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAliquotaSupl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D11.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
