<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaDoctosEmpenho
    Inherits SUControls.SUForm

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdUG = New SUControls.SUMask()
        Me.mskCdFonteRecurso = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.Label17 = New SUControls.SULabel()
        Me.lblVlPago = New SUControls.SULabel()
        Me.lblLiquidado = New SUControls.SULabel()
        Me.lblVlLiquidado = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.lblVlEmpenhado = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.lblVlAnulado = New SUControls.SULabel()
        Me.txtNrDocumento = New SUControls.SUMask()
        Me.cboTipoDocumento = New SUControls.SUComboBox()
        Me.mskCdFornecedor = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblAnoEmpenho = New SUControls.SULabel()
        Me.lblAno = New SUControls.SULabel()
        Me.lblDtPagtoDocumento = New SUControls.SULabel()
        Me.lblData = New SUControls.SULabel()
        Me.lblDtVenctoDocumento = New SUControls.SULabel()
        Me.Label15 = New SUControls.SULabel()
        Me.lblVlDocumento = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.lblDtEmissaoDocto = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.lblTipoEmpenho = New SUControls.SULabel()
        Me.lblNrEmpenho = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblNrProcCompra = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.lblDotacao = New SUControls.SULabel()
        Me.lblOrgao = New SUControls.SULabel()
        Me.lblUnidade = New SUControls.SULabel()
        Me.lblDsOrgao = New SUControls.SULabel()
        Me.lblDsUnidade = New SUControls.SULabel()
        Me.lblDsDotacao = New SUControls.SULabel()
        Me.lblDtEmissaoEmpenho = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.txtNrDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.taLeftJustify
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.supDTText
        Me.mskcdUG.DescriptionLength = 35
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(14, 43)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suHaBoth
        Me.mskcdUG.Size = New System.Drawing.Size(565, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'mskCdFonteRecurso
        '
        Me.mskCdFonteRecurso.Alignment = SUControls.SUMaskAlignment.taLeftJustify
        Me.mskCdFonteRecurso.Caption = "Fonte de Recursos:"
        Me.mskCdFonteRecurso.ConsiderNullAsZero = False
        Me.mskCdFonteRecurso.ConsiderNumberAsString = True
        Me.mskCdFonteRecurso.DataType = SUControls.SUMaskDataType.supDTText
        Me.mskCdFonteRecurso.DescriptionLength = 35
        Me.mskCdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFonteRecurso.HelpButton = True
        Me.mskCdFonteRecurso.KeyPreview = True
        Me.mskCdFonteRecurso.Location = New System.Drawing.Point(2, 145)
        Me.mskCdFonteRecurso.Mask = "0"
        Me.mskCdFonteRecurso.Name = "mskCdFonteRecurso"
        Me.mskCdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.suHaBoth
        Me.mskCdFonteRecurso.Size = New System.Drawing.Size(577, 20)
        Me.mskCdFonteRecurso.TabIndex = 4
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.Label17)
        Me.Frame3D1.Controls.Add(Me.lblVlPago)
        Me.Frame3D1.Controls.Add(Me.lblLiquidado)
        Me.Frame3D1.Controls.Add(Me.lblVlLiquidado)
        Me.Frame3D1.Controls.Add(Me.Label12)
        Me.Frame3D1.Controls.Add(Me.lblVlEmpenhado)
        Me.Frame3D1.Controls.Add(Me.Label13)
        Me.Frame3D1.Controls.Add(Me.lblVlAnulado)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(34, 247)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(217, 101)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Valores do Empenho"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(36, 80)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(35, 13)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "Pago:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlPago
        '
        Me.lblVlPago.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlPago.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPago.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPago.Location = New System.Drawing.Point(72, 80)
        Me.lblVlPago.Name = "lblVlPago"
        Me.lblVlPago.Size = New System.Drawing.Size(137, 13)
        Me.lblVlPago.TabIndex = 15
        Me.lblVlPago.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLiquidado
        '
        Me.lblLiquidado.BackColor = System.Drawing.SystemColors.Control
        Me.lblLiquidado.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLiquidado.Location = New System.Drawing.Point(15, 60)
        Me.lblLiquidado.Name = "lblLiquidado"
        Me.lblLiquidado.Size = New System.Drawing.Size(56, 13)
        Me.lblLiquidado.TabIndex = 17
        Me.lblLiquidado.Text = "Liquidado:"
        Me.lblLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlLiquidado
        '
        Me.lblVlLiquidado.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlLiquidado.Location = New System.Drawing.Point(72, 60)
        Me.lblVlLiquidado.Name = "lblVlLiquidado"
        Me.lblVlLiquidado.Size = New System.Drawing.Size(137, 13)
        Me.lblVlLiquidado.TabIndex = 6
        Me.lblVlLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(4, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(67, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Empenhado:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlEmpenhado
        '
        Me.lblVlEmpenhado.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlEmpenhado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlEmpenhado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlEmpenhado.Location = New System.Drawing.Point(72, 20)
        Me.lblVlEmpenhado.Name = "lblVlEmpenhado"
        Me.lblVlEmpenhado.Size = New System.Drawing.Size(137, 13)
        Me.lblVlEmpenhado.TabIndex = 8
        Me.lblVlEmpenhado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(22, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Anulado:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAnulado
        '
        Me.lblVlAnulado.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlAnulado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAnulado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAnulado.Location = New System.Drawing.Point(72, 40)
        Me.lblVlAnulado.Name = "lblVlAnulado"
        Me.lblVlAnulado.Size = New System.Drawing.Size(137, 13)
        Me.lblVlAnulado.TabIndex = 10
        Me.lblVlAnulado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNrDocumento
        '
        Me.txtNrDocumento.Caption = "Nº do Documento:"
        Me.txtNrDocumento.ConsiderNullAsZero = False
        Me.txtNrDocumento.ConsiderNumberAsString = True
        Me.txtNrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDocumento.HelpButton = True
        Me.txtNrDocumento.KeyPreview = True
        Me.txtNrDocumento.Location = New System.Drawing.Point(10, 119)
        Me.txtNrDocumento.MaxLength = 12
        Me.txtNrDocumento.Name = "txtNrDocumento"
        Me.txtNrDocumento.Size = New System.Drawing.Size(216, 21)
        Me.txtNrDocumento.TabIndex = 3
        '
        'cboTipoDocumento
        '
        Me.cboTipoDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoDocumento.Location = New System.Drawing.Point(106, 91)
        Me.cboTipoDocumento.Name = "cboTipoDocumento"
        Me.cboTipoDocumento.Size = New System.Drawing.Size(106, 21)
        Me.cboTipoDocumento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoDocumento.TabIndex = 2
        '
        'mskCdFornecedor
        '
        Me.mskCdFornecedor.Alignment = SUControls.SUMaskAlignment.taLeftJustify
        Me.mskCdFornecedor.Caption = "Credor:"
        Me.mskCdFornecedor.ConsiderNullAsZero = False
        Me.mskCdFornecedor.ConsiderNumberAsString = True
        Me.mskCdFornecedor.DataType = SUControls.SUMaskDataType.supDTText
        Me.mskCdFornecedor.DescriptionLength = 35
        Me.mskCdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFornecedor.HelpButton = True
        Me.mskCdFornecedor.KeyPreview = True
        Me.mskCdFornecedor.Location = New System.Drawing.Point(62, 67)
        Me.mskCdFornecedor.Mask = "#####"
        Me.mskCdFornecedor.Name = "mskCdFornecedor"
        Me.mskCdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.suHaBoth
        Me.mskCdFornecedor.Size = New System.Drawing.Size(517, 20)
        Me.mskCdFornecedor.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(603, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'lblAnoEmpenho
        '
        Me.lblAnoEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblAnoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnoEmpenho.Location = New System.Drawing.Point(236, 171)
        Me.lblAnoEmpenho.Name = "lblAnoEmpenho"
        Me.lblAnoEmpenho.Size = New System.Drawing.Size(41, 13)
        Me.lblAnoEmpenho.TabIndex = 18
        '
        'lblAno
        '
        Me.lblAno.BackColor = System.Drawing.SystemColors.Control
        Me.lblAno.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAno.Location = New System.Drawing.Point(206, 171)
        Me.lblAno.Name = "lblAno"
        Me.lblAno.Size = New System.Drawing.Size(29, 13)
        Me.lblAno.TabIndex = 19
        Me.lblAno.Text = "Ano:"
        Me.lblAno.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtPagtoDocumento
        '
        Me.lblDtPagtoDocumento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDtPagtoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtPagtoDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtPagtoDocumento.Location = New System.Drawing.Point(376, 311)
        Me.lblDtPagtoDocumento.Name = "lblDtPagtoDocumento"
        Me.lblDtPagtoDocumento.Size = New System.Drawing.Size(65, 13)
        Me.lblDtPagtoDocumento.TabIndex = 28
        '
        'lblData
        '
        Me.lblData.BackColor = System.Drawing.SystemColors.Control
        Me.lblData.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblData.Location = New System.Drawing.Point(262, 311)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(113, 13)
        Me.lblData.TabIndex = 29
        Me.lblData.Text = "Data de Pagto:"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtVenctoDocumento
        '
        Me.lblDtVenctoDocumento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDtVenctoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtVenctoDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtVenctoDocumento.Location = New System.Drawing.Point(376, 291)
        Me.lblDtVenctoDocumento.Name = "lblDtVenctoDocumento"
        Me.lblDtVenctoDocumento.Size = New System.Drawing.Size(65, 13)
        Me.lblDtVenctoDocumento.TabIndex = 30
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(290, 291)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(85, 13)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "Data de Vencto:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlDocumento
        '
        Me.lblVlDocumento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlDocumento.Location = New System.Drawing.Point(376, 331)
        Me.lblVlDocumento.Name = "lblVlDocumento"
        Me.lblVlDocumento.Size = New System.Drawing.Size(141, 13)
        Me.lblVlDocumento.TabIndex = 32
        Me.lblVlDocumento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(338, 331)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(37, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Valor:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtEmissaoDocto
        '
        Me.lblDtEmissaoDocto.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDtEmissaoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtEmissaoDocto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtEmissaoDocto.Location = New System.Drawing.Point(376, 271)
        Me.lblDtEmissaoDocto.Name = "lblDtEmissaoDocto"
        Me.lblDtEmissaoDocto.Size = New System.Drawing.Size(65, 13)
        Me.lblDtEmissaoDocto.TabIndex = 34
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(285, 271)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Data de Emissão:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoEmpenho
        '
        Me.lblTipoEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoEmpenho.Location = New System.Drawing.Point(304, 171)
        Me.lblTipoEmpenho.Name = "lblTipoEmpenho"
        Me.lblTipoEmpenho.Size = New System.Drawing.Size(129, 13)
        Me.lblTipoEmpenho.TabIndex = 35
        '
        'lblNrEmpenho
        '
        Me.lblNrEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNrEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNrEmpenho.Location = New System.Drawing.Point(106, 171)
        Me.lblNrEmpenho.Name = "lblNrEmpenho"
        Me.lblNrEmpenho.Size = New System.Drawing.Size(85, 13)
        Me.lblNrEmpenho.TabIndex = 37
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(34, 171)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "Empenho:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(1, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Tipo de Documento:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNrProcCompra
        '
        Me.lblNrProcCompra.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNrProcCompra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNrProcCompra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNrProcCompra.Location = New System.Drawing.Point(376, 251)
        Me.lblNrProcCompra.Name = "lblNrProcCompra"
        Me.lblNrProcCompra.Size = New System.Drawing.Size(197, 13)
        Me.lblNrProcCompra.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(301, 251)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Proc. Compra:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDotacao
        '
        Me.lblDotacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDotacao.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblDotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDotacao.Location = New System.Drawing.Point(42, 231)
        Me.lblDotacao.Name = "lblDotacao"
        Me.lblDotacao.Size = New System.Drawing.Size(57, 13)
        Me.lblDotacao.TabIndex = 21
        Me.lblDotacao.Text = "Dotação:"
        Me.lblDotacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOrgao
        '
        Me.lblOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrgao.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrgao.Location = New System.Drawing.Point(46, 191)
        Me.lblOrgao.Name = "lblOrgao"
        Me.lblOrgao.Size = New System.Drawing.Size(53, 13)
        Me.lblOrgao.TabIndex = 23
        Me.lblOrgao.Text = "Órgão:"
        Me.lblOrgao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidade
        '
        Me.lblUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidade.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidade.Location = New System.Drawing.Point(53, 211)
        Me.lblUnidade.Name = "lblUnidade"
        Me.lblUnidade.Size = New System.Drawing.Size(52, 13)
        Me.lblUnidade.TabIndex = 24
        Me.lblUnidade.Text = "Unidade:"
        Me.lblUnidade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsOrgao
        '
        Me.lblDsOrgao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsOrgao.Location = New System.Drawing.Point(106, 191)
        Me.lblDsOrgao.Name = "lblDsOrgao"
        Me.lblDsOrgao.Size = New System.Drawing.Size(351, 13)
        Me.lblDsOrgao.TabIndex = 25
        '
        'lblDsUnidade
        '
        Me.lblDsUnidade.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsUnidade.Location = New System.Drawing.Point(106, 211)
        Me.lblDsUnidade.Name = "lblDsUnidade"
        Me.lblDsUnidade.Size = New System.Drawing.Size(351, 13)
        Me.lblDsUnidade.TabIndex = 26
        '
        'lblDsDotacao
        '
        Me.lblDsDotacao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDsDotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsDotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsDotacao.Location = New System.Drawing.Point(106, 231)
        Me.lblDsDotacao.Name = "lblDsDotacao"
        Me.lblDsDotacao.Size = New System.Drawing.Size(481, 13)
        Me.lblDsDotacao.TabIndex = 27
        '
        'lblDtEmissaoEmpenho
        '
        Me.lblDtEmissaoEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDtEmissaoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtEmissaoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtEmissaoEmpenho.Location = New System.Drawing.Point(512, 171)
        Me.lblDtEmissaoEmpenho.Name = "lblDtEmissaoEmpenho"
        Me.lblDtEmissaoEmpenho.Size = New System.Drawing.Size(73, 13)
        Me.lblDtEmissaoEmpenho.TabIndex = 22
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(460, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 17)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Emissão:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConsultaDoctosEmpenho
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(603, 352)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.mskCdFonteRecurso)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.txtNrDocumento)
        Me.Controls.Add(Me.cboTipoDocumento)
        Me.Controls.Add(Me.mskCdFornecedor)
        Me.Controls.Add(Me.lblAnoEmpenho)
        Me.Controls.Add(Me.lblAno)
        Me.Controls.Add(Me.lblDtPagtoDocumento)
        Me.Controls.Add(Me.lblData)
        Me.Controls.Add(Me.lblDtVenctoDocumento)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.lblVlDocumento)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblDtEmissaoDocto)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblTipoEmpenho)
        Me.Controls.Add(Me.lblNrEmpenho)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblNrProcCompra)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblDotacao)
        Me.Controls.Add(Me.lblOrgao)
        Me.Controls.Add(Me.lblUnidade)
        Me.Controls.Add(Me.lblDsOrgao)
        Me.Controls.Add(Me.lblDsUnidade)
        Me.Controls.Add(Me.lblDsDotacao)
        Me.Controls.Add(Me.lblDtEmissaoEmpenho)
        Me.Controls.Add(Me.Label7)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(280, 177)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaDoctosEmpenho"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Documentos de Empenho"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.txtNrDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskCdFonteRecurso As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents Label17 As SUControls.SULabel
    Public WithEvents lblVlPago As SUControls.SULabel
    Public WithEvents lblLiquidado As SUControls.SULabel
    Public WithEvents lblVlLiquidado As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents lblVlEmpenhado As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents lblVlAnulado As SUControls.SULabel
    Public WithEvents txtNrDocumento As SUControls.SUMask
    Public WithEvents cboTipoDocumento As SUControls.SUComboBox
    Public WithEvents mskCdFornecedor As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblAnoEmpenho As SUControls.SULabel
    Public WithEvents lblAno As SUControls.SULabel
    Public WithEvents lblDtPagtoDocumento As SUControls.SULabel
    Public WithEvents lblData As SUControls.SULabel
    Public WithEvents lblDtVenctoDocumento As SUControls.SULabel
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents lblVlDocumento As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents lblDtEmissaoDocto As SUControls.SULabel
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents lblTipoEmpenho As SUControls.SULabel
    Public WithEvents lblNrEmpenho As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblNrProcCompra As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents lblDotacao As SUControls.SULabel
    Public WithEvents lblOrgao As SUControls.SULabel
    Public WithEvents lblUnidade As SUControls.SULabel
    Public WithEvents lblDsOrgao As SUControls.SULabel
    Public WithEvents lblDsUnidade As SUControls.SULabel
    Public WithEvents lblDsDotacao As SUControls.SULabel
    Public WithEvents lblDtEmissaoEmpenho As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
End Class
