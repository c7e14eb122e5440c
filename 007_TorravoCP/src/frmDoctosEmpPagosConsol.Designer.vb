<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDoctosEmpPagosConsol
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    Public optTipoRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optCategoriaEmpenho As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDoctosEmpPagosConsol))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Label11 = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optTipoRelatorio_001 = New SUControls.SUOptionButton()
        Me.optTipoRelatorio_000 = New SUControls.SUOptionButton()
        Me.fraCategoriaEmpenho = New SUControls.SUFrame()
        Me.optCategoriaEmpenho_000 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_002 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_001 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_003 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_004 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_005 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_006 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_007 = New SUControls.SUOptionButton()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.mskDtMes = New SUControls.SUMask()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskDtFinal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblMes = New SUControls.SULabel()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.lblDataInicial = New SUControls.SULabel()
        Me.lblDataFinal = New SUControls.SULabel()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG,System.ComponentModel.ISupportInitialize).BeginInit
        Me.Frame3D1.SuspendLayout()
        Me.fraCategoriaEmpenho.SuspendLayout()
        CType(Me.SpndtMes,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskDtMes,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskdtInicial,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskDtFinal,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.Label11)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(12, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(417, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = false
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = false
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.SUText
        Me.mskcdUG.DescriptionLength = 27
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdUG.HelpButton = true
        Me.mskcdUG.KeyPreview = true
        Me.mskcdUG.Location = New System.Drawing.Point(52, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskcdUG.Size = New System.Drawing.Size(359, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(0, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Código:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optTipoRelatorio_001)
        Me.Frame3D1.Controls.Add(Me.optTipoRelatorio_000)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(12, 103)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(297, 41)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = false
        Me.Frame3D1.Text = "Opção"
        '
        'optTipoRelatorio_001
        '
        Me.optTipoRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optTipoRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoRelatorio_001.Location = New System.Drawing.Point(152, 20)
        Me.optTipoRelatorio_001.Name = "optTipoRelatorio_001"
        Me.optTipoRelatorio_001.Size = New System.Drawing.Size(135, 18)
        Me.optTipoRelatorio_001.TabIndex = 2
        Me.optTipoRelatorio_001.TabStop = true
        Me.optTipoRelatorio_001.Text = "Por &Data"
        Me.optTipoRelatorio_001.UseVisualStyleBackColor = false
        '
        'optTipoRelatorio_000
        '
        Me.optTipoRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optTipoRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoRelatorio_000.Location = New System.Drawing.Point(12, 20)
        Me.optTipoRelatorio_000.Name = "optTipoRelatorio_000"
        Me.optTipoRelatorio_000.Size = New System.Drawing.Size(143, 18)
        Me.optTipoRelatorio_000.TabIndex = 1
        Me.optTipoRelatorio_000.TabStop = true
        Me.optTipoRelatorio_000.Text = "Por &Mês"
        Me.optTipoRelatorio_000.UseVisualStyleBackColor = false
        '
        'fraCategoriaEmpenho
        '
        Me.fraCategoriaEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_000)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_002)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_001)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_003)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_004)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_005)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_006)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_007)
        Me.fraCategoriaEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraCategoriaEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCategoriaEmpenho.Location = New System.Drawing.Point(12, 203)
        Me.fraCategoriaEmpenho.Name = "fraCategoriaEmpenho"
        Me.fraCategoriaEmpenho.Size = New System.Drawing.Size(297, 97)
        Me.fraCategoriaEmpenho.TabIndex = 7
        Me.fraCategoriaEmpenho.TabStop = false
        Me.fraCategoriaEmpenho.Text = "Categoria de Empenho"
        '
        'optCategoriaEmpenho_000
        '
        Me.optCategoriaEmpenho_000.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_000.Location = New System.Drawing.Point(12, 24)
        Me.optCategoriaEmpenho_000.Name = "optCategoriaEmpenho_000"
        Me.optCategoriaEmpenho_000.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_000.TabIndex = 7
        Me.optCategoriaEmpenho_000.TabStop = true
        Me.optCategoriaEmpenho_000.Text = "&1-Comum"
        Me.optCategoriaEmpenho_000.UseVisualStyleBackColor = false
        '
        'optCategoriaEmpenho_002
        '
        Me.optCategoriaEmpenho_002.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_002.Location = New System.Drawing.Point(12, 56)
        Me.optCategoriaEmpenho_002.Name = "optCategoriaEmpenho_002"
        Me.optCategoriaEmpenho_002.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_002.TabIndex = 9
        Me.optCategoriaEmpenho_002.TabStop = true
        Me.optCategoriaEmpenho_002.Text = "&3-Subvenção"
        Me.optCategoriaEmpenho_002.UseVisualStyleBackColor = false
        '
        'optCategoriaEmpenho_001
        '
        Me.optCategoriaEmpenho_001.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_001.Location = New System.Drawing.Point(12, 40)
        Me.optCategoriaEmpenho_001.Name = "optCategoriaEmpenho_001"
        Me.optCategoriaEmpenho_001.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_001.TabIndex = 8
        Me.optCategoriaEmpenho_001.TabStop = true
        Me.optCategoriaEmpenho_001.Text = "&2-Adiantamento"
        Me.optCategoriaEmpenho_001.UseVisualStyleBackColor = false
        '
        'optCategoriaEmpenho_003
        '
        Me.optCategoriaEmpenho_003.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_003.Location = New System.Drawing.Point(12, 72)
        Me.optCategoriaEmpenho_003.Name = "optCategoriaEmpenho_003"
        Me.optCategoriaEmpenho_003.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_003.TabIndex = 10
        Me.optCategoriaEmpenho_003.TabStop = true
        Me.optCategoriaEmpenho_003.Text = "&4-Auxílio"
        Me.optCategoriaEmpenho_003.UseVisualStyleBackColor = false
        '
        'optCategoriaEmpenho_004
        '
        Me.optCategoriaEmpenho_004.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_004.Location = New System.Drawing.Point(157, 24)
        Me.optCategoriaEmpenho_004.Name = "optCategoriaEmpenho_004"
        Me.optCategoriaEmpenho_004.Size = New System.Drawing.Size(135, 18)
        Me.optCategoriaEmpenho_004.TabIndex = 11
        Me.optCategoriaEmpenho_004.TabStop = true
        Me.optCategoriaEmpenho_004.Text = "&5-Contribuição"
        Me.optCategoriaEmpenho_004.UseVisualStyleBackColor = false
        '
        'optCategoriaEmpenho_005
        '
        Me.optCategoriaEmpenho_005.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_005.Location = New System.Drawing.Point(157, 40)
        Me.optCategoriaEmpenho_005.Name = "optCategoriaEmpenho_005"
        Me.optCategoriaEmpenho_005.Size = New System.Drawing.Size(135, 18)
        Me.optCategoriaEmpenho_005.TabIndex = 12
        Me.optCategoriaEmpenho_005.TabStop = true
        Me.optCategoriaEmpenho_005.Text = "&6-Deleg.Rec.Enc."
        Me.optCategoriaEmpenho_005.UseVisualStyleBackColor = false
        '
        'optCategoriaEmpenho_006
        '
        Me.optCategoriaEmpenho_006.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_006.Location = New System.Drawing.Point(157, 56)
        Me.optCategoriaEmpenho_006.Name = "optCategoriaEmpenho_006"
        Me.optCategoriaEmpenho_006.Size = New System.Drawing.Size(131, 18)
        Me.optCategoriaEmpenho_006.TabIndex = 13
        Me.optCategoriaEmpenho_006.TabStop = true
        Me.optCategoriaEmpenho_006.Text = "&9-Outros"
        Me.optCategoriaEmpenho_006.UseVisualStyleBackColor = false
        '
        'optCategoriaEmpenho_007
        '
        Me.optCategoriaEmpenho_007.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCategoriaEmpenho_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_007.Location = New System.Drawing.Point(157, 72)
        Me.optCategoriaEmpenho_007.Name = "optCategoriaEmpenho_007"
        Me.optCategoriaEmpenho_007.Size = New System.Drawing.Size(131, 18)
        Me.optCategoriaEmpenho_007.TabIndex = 14
        Me.optCategoriaEmpenho_007.TabStop = true
        Me.optCategoriaEmpenho_007.Text = "&Todas as categorias"
        Me.optCategoriaEmpenho_007.UseVisualStyleBackColor = false
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(101, 164)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 18
        Me.SpndtMes.TabStop = false
        '
        'mskDtMes
        '
        Me.mskDtMes.ConsiderNullAsZero = false
        Me.mskDtMes.ConsiderNumberAsString = true
        Me.mskDtMes.DataType = SUControls.SUMaskDataType.SUText
        Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDtMes.KeyPreview = true
        Me.mskDtMes.Location = New System.Drawing.Point(81, 163)
        Me.mskDtMes.Mask = "##"
        Me.mskDtMes.Name = "mskDtMes"
        Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskDtMes.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMes.TabIndex = 3
        '
        'mskdtInicial
        '
        Me.mskdtInicial.ConsiderNullAsZero = false
        Me.mskdtInicial.ConsiderNumberAsString = true
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.SUDateTime
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskdtInicial.HelpButton = true
        Me.mskdtInicial.KeyPreview = true
        Me.mskdtInicial.Location = New System.Drawing.Point(81, 152)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskdtInicial.Size = New System.Drawing.Size(104, 20)
        Me.mskdtInicial.TabIndex = 4
        Me.mskdtInicial.Version = SUControls.SUMaskButton.SUCalendar
        Me.mskdtInicial.Visible = false
        '
        'mskDtFinal
        '
        Me.mskDtFinal.ConsiderNullAsZero = false
        Me.mskDtFinal.ConsiderNumberAsString = true
        Me.mskDtFinal.DataType = SUControls.SUMaskDataType.SUDateTime
        Me.mskDtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDtFinal.HelpButton = true
        Me.mskDtFinal.KeyPreview = true
        Me.mskDtFinal.Location = New System.Drawing.Point(81, 176)
        Me.mskDtFinal.Mask = "DD/MM/YYYY"
        Me.mskDtFinal.Name = "mskDtFinal"
        Me.mskDtFinal.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskDtFinal.Size = New System.Drawing.Size(104, 20)
        Me.mskDtFinal.TabIndex = 6
        Me.mskDtFinal.Version = SUControls.SUMaskButton.SUCalendar
        Me.mskDtFinal.Visible = false
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = true
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"),System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = false
        SuButtonBarButton3.Default = true
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(439, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'lblMes
        '
        Me.lblMes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes.Location = New System.Drawing.Point(33, 167)
        Me.lblMes.Name = "lblMes"
        Me.lblMes.Size = New System.Drawing.Size(45, 13)
        Me.lblMes.TabIndex = 23
        Me.lblMes.Text = "Mês:"
        Me.lblMes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(108, 167)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(129, 13)
        Me.lblDsMesExtenso.TabIndex = 22
        '
        'lblDataInicial
        '
        Me.lblDataInicial.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataInicial.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDataInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDataInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataInicial.Location = New System.Drawing.Point(9, 156)
        Me.lblDataInicial.Name = "lblDataInicial"
        Me.lblDataInicial.Size = New System.Drawing.Size(69, 13)
        Me.lblDataInicial.TabIndex = 21
        Me.lblDataInicial.Text = "Data Inicial:"
        Me.lblDataInicial.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDataInicial.Visible = false
        '
        'lblDataFinal
        '
        Me.lblDataFinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataFinal.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDataFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataFinal.Location = New System.Drawing.Point(12, 180)
        Me.lblDataFinal.Name = "lblDataFinal"
        Me.lblDataFinal.Size = New System.Drawing.Size(66, 13)
        Me.lblDataFinal.TabIndex = 20
        Me.lblDataFinal.Text = "Data Final:"
        Me.lblDataFinal.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDataFinal.Visible = false
        '
        'frmDoctosEmpPagosConsol
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(439, 310)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraCategoriaEmpenho)
        Me.Controls.Add(Me.SpndtMes)
        Me.Controls.Add(Me.mskDtMes)
        Me.Controls.Add(Me.mskdtInicial)
        Me.Controls.Add(Me.mskDtFinal)
        Me.Controls.Add(Me.lblMes)
        Me.Controls.Add(Me.lblDsMesExtenso)
        Me.Controls.Add(Me.lblDataInicial)
        Me.Controls.Add(Me.lblDataFinal)
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(344, 144)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmDoctosEmpPagosConsol"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Documentos de Empenhos Pagos - Consolidado"
        Me.Frame3D4.ResumeLayout(false)
        CType(Me.mskcdUG,System.ComponentModel.ISupportInitialize).EndInit
        Me.Frame3D1.ResumeLayout(false)
        Me.fraCategoriaEmpenho.ResumeLayout(false)
        CType(Me.SpndtMes,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDtMes,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskdtInicial,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDtFinal,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optTipoRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optTipoRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents fraCategoriaEmpenho As SUControls.SUFrame
    Public WithEvents optCategoriaEmpenho_000 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_002 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_001 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_003 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_004 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_005 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_006 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_007 As SUControls.SUOptionButton
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents mskDtMes As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskDtFinal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblMes As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents lblDataInicial As SUControls.SULabel
    Public WithEvents lblDataFinal As SUControls.SULabel
End Class
