<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDependentesPessoa
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'O método a seguir é necessário pelo Windows Form Designer
        'Não o modifique usando o editor de códigos.
        InitializeComponents()

    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        'Adicionar qualquer inicialização depois que a chamada InitializeComponent() for feita.     
        InitializeComponent()
        ObjectIsInitializing = False

    End Sub
    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDependentesPessoa))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.cmdO = New SUControls.SUCommandButton()
        Me.pnlPastas_001 = New SUControls.SUPictureBox()
        Me.lstDadosPessoa = New SUControls.SUListBox()
        Me.Panel3D1_000 = New SUControls.SUPictureBox()
        Me.imgFuncionario = New SUControls.SUImage()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlPastas_002 = New SUControls.SUPictureBox()
        Me.lstDadosDependente = New SUControls.SUListBox()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskcdGrauDependencia = New SUControls.SUMask()
        Me.chkinTrabalha = New SUControls.SUCheckBox()
        Me.chkInEstuda = New SUControls.SUCheckBox()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.mskdtInicio = New SUControls.SUMask()
        Me.cboMotivoFinal = New SUControls.SUComboBox()
        Me.cboMotivoInicio = New SUControls.SUComboBox()
        Me.DataCtl_002 = New SUControls.SUData()
        Me.Panel3D1_001 = New SUControls.SUPictureBox()
        Me.imgDependente = New SUControls.SUImage()
        Me.Label1_002 = New SUControls.SULabel()
        Me.lblDsGrauDependencia = New SUControls.SULabel()
        Me.Label1_004 = New SUControls.SULabel()
        Me.Label1_001 = New SUControls.SULabel()
        Me.Label7_001 = New SUControls.SULabel()
        Me.Label7_000 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.cmdPrimeiroDependente = New SUControls.SUFocusButton()
        Me.cmdProximoDependente = New SUControls.SUFocusButton()
        Me.cmdDependenteAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoDependente = New SUControls.SUFocusButton()
        Me.txtNmDependente = New SUControls.SUMask()
        Me.mskCdDependente = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ImageVulto = New SUControls.SUImage()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.Label1_010 = New SUControls.SULabel()
        Me.chkInDoencaIncapacitante = New SUControls.SUCheckBox()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.pnlPastas_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPastas_001.SuspendLayout()
        CType(Me.Panel3D1_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1_000.SuspendLayout()
        CType(Me.imgFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.pnlPastas_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPastas_002.SuspendLayout()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataCtl_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel3D1_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1_001.SuspendLayout()
        CType(Me.imgDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageVulto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(3, 87)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(689, 333)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 28
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.cmdO)
        Me.picTabs_TabPage0.Controls.Add(Me.pnlPastas_001)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(681, 305)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Titular"
        '
        'cmdO
        '
        Me.cmdO.BackColor = System.Drawing.SystemColors.Control
        Me.cmdO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdO.HelpContextID = 20680
        Me.cmdO.Location = New System.Drawing.Point(12, 280)
        Me.cmdO.Name = "cmdO"
        Me.cmdO.Size = New System.Drawing.Size(25, 22)
        Me.cmdO.TabIndex = 29
        Me.cmdO.TabStop = False
        Me.cmdO.Text = "&O"
        Me.cmdO.UseVisualStyleBackColor = False
        Me.cmdO.Visible = False
        '
        'pnlPastas_001
        '
        Me.pnlPastas_001.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPastas_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.pnlPastas_001.Controls.Add(Me.lstDadosPessoa)
        Me.pnlPastas_001.Controls.Add(Me.Panel3D1_000)
        Me.pnlPastas_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPastas_001.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlPastas_001.Location = New System.Drawing.Point(4, 4)
        Me.pnlPastas_001.Name = "pnlPastas_001"
        Me.pnlPastas_001.Size = New System.Drawing.Size(679, 301)
        Me.pnlPastas_001.TabIndex = 15
        '
        'lstDadosPessoa
        '
        Me.lstDadosPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDadosPessoa.Location = New System.Drawing.Point(16, 8)
        Me.lstDadosPessoa.Name = "lstDadosPessoa"
        Me.lstDadosPessoa.Size = New System.Drawing.Size(542, 277)
        Me.lstDadosPessoa.TabIndex = 35
        '
        'Panel3D1_000
        '
        Me.Panel3D1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.Panel3D1_000.Controls.Add(Me.imgFuncionario)
        Me.Panel3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1_000.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1_000.Location = New System.Drawing.Point(564, 4)
        Me.Panel3D1_000.Name = "Panel3D1_000"
        Me.Panel3D1_000.Size = New System.Drawing.Size(104, 129)
        Me.Panel3D1_000.TabIndex = 15
        '
        'imgFuncionario
        '
        Me.imgFuncionario.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.imgFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgFuncionario.Location = New System.Drawing.Point(1, 1)
        Me.imgFuncionario.Name = "imgFuncionario"
        Me.imgFuncionario.Size = New System.Drawing.Size(101, 126)
        Me.imgFuncionario.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgFuncionario.TabIndex = 0
        Me.imgFuncionario.TabStop = False
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.pnlPastas_002)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(681, 305)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Dependente"
        '
        'pnlPastas_002
        '
        Me.pnlPastas_002.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPastas_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.pnlPastas_002.Controls.Add(Me.chkInDoencaIncapacitante)
        Me.pnlPastas_002.Controls.Add(Me.lstDadosDependente)
        Me.pnlPastas_002.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.pnlPastas_002.Controls.Add(Me.mskcdGrauDependencia)
        Me.pnlPastas_002.Controls.Add(Me.chkinTrabalha)
        Me.pnlPastas_002.Controls.Add(Me.chkInEstuda)
        Me.pnlPastas_002.Controls.Add(Me.mskdtFinal)
        Me.pnlPastas_002.Controls.Add(Me.mskdtInicio)
        Me.pnlPastas_002.Controls.Add(Me.cboMotivoFinal)
        Me.pnlPastas_002.Controls.Add(Me.cboMotivoInicio)
        Me.pnlPastas_002.Controls.Add(Me.DataCtl_002)
        Me.pnlPastas_002.Controls.Add(Me.Panel3D1_001)
        Me.pnlPastas_002.Controls.Add(Me.Label1_002)
        Me.pnlPastas_002.Controls.Add(Me.lblDsGrauDependencia)
        Me.pnlPastas_002.Controls.Add(Me.Label1_004)
        Me.pnlPastas_002.Controls.Add(Me.Label1_001)
        Me.pnlPastas_002.Controls.Add(Me.Label7_001)
        Me.pnlPastas_002.Controls.Add(Me.Label7_000)
        Me.pnlPastas_002.Controls.Add(Me.Label1_000)
        Me.pnlPastas_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPastas_002.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlPastas_002.Location = New System.Drawing.Point(4, 4)
        Me.pnlPastas_002.Name = "pnlPastas_002"
        Me.pnlPastas_002.Size = New System.Drawing.Size(679, 249)
        Me.pnlPastas_002.TabIndex = 3
        '
        'lstDadosDependente
        '
        Me.lstDadosDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDadosDependente.Location = New System.Drawing.Point(16, 100)
        Me.lstDadosDependente.Name = "lstDadosDependente"
        Me.lstDadosDependente.Size = New System.Drawing.Size(541, 121)
        Me.lstDadosDependente.TabIndex = 36
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(491, 83)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 11)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 11
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskcdGrauDependencia
        '
        Me.mskcdGrauDependencia.ConsiderNullAsZero = False
        Me.mskcdGrauDependencia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrauDependencia.HelpButton = True
        Me.mskcdGrauDependencia.KeyPreview = True
        Me.mskcdGrauDependencia.Location = New System.Drawing.Point(152, 4)
        Me.mskcdGrauDependencia.Mask = "##"
        Me.mskcdGrauDependencia.Name = "mskcdGrauDependencia"
        Me.mskcdGrauDependencia.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskcdGrauDependencia.Size = New System.Drawing.Size(43, 20)
        Me.mskcdGrauDependencia.TabIndex = 3
        '
        'chkinTrabalha
        '
        Me.chkinTrabalha.AutoSize = True
        Me.chkinTrabalha.BackColor = System.Drawing.SystemColors.Control
        Me.chkinTrabalha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinTrabalha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinTrabalha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinTrabalha.Location = New System.Drawing.Point(174, 80)
        Me.chkinTrabalha.Name = "chkinTrabalha"
        Me.chkinTrabalha.Size = New System.Drawing.Size(71, 17)
        Me.chkinTrabalha.TabIndex = 9
        Me.chkinTrabalha.Text = "Tra&balha:"
        Me.chkinTrabalha.UseVisualStyleBackColor = False
        '
        'chkInEstuda
        '
        Me.chkInEstuda.AutoSize = True
        Me.chkInEstuda.BackColor = System.Drawing.SystemColors.Control
        Me.chkInEstuda.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInEstuda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInEstuda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInEstuda.Location = New System.Drawing.Point(108, 80)
        Me.chkInEstuda.Name = "chkInEstuda"
        Me.chkInEstuda.Size = New System.Drawing.Size(62, 17)
        Me.chkInEstuda.TabIndex = 8
        Me.chkInEstuda.Text = "E&studa:"
        Me.chkInEstuda.UseVisualStyleBackColor = False
        '
        'mskdtFinal
        '
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(492, 56)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskdtFinal.Size = New System.Drawing.Size(83, 20)
        Me.mskdtFinal.TabIndex = 7
        '
        'mskdtInicio
        '
        Me.mskdtInicio.ConsiderNullAsZero = False
        Me.mskdtInicio.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio.KeyPreview = True
        Me.mskdtInicio.Location = New System.Drawing.Point(492, 28)
        Me.mskdtInicio.Mask = "DD/MM/YYYY"
        Me.mskdtInicio.Name = "mskdtInicio"
        Me.mskdtInicio.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskdtInicio.Size = New System.Drawing.Size(83, 20)
        Me.mskdtInicio.TabIndex = 5
        '
        'cboMotivoFinal
        '
        Me.cboMotivoFinal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotivoFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMotivoFinal.Location = New System.Drawing.Point(151, 54)
        Me.cboMotivoFinal.Name = "cboMotivoFinal"
        Me.cboMotivoFinal.Size = New System.Drawing.Size(255, 21)
        Me.cboMotivoFinal.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMotivoFinal.TabIndex = 6
        '
        'cboMotivoInicio
        '
        Me.cboMotivoInicio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotivoInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMotivoInicio.Location = New System.Drawing.Point(151, 28)
        Me.cboMotivoInicio.Name = "cboMotivoInicio"
        Me.cboMotivoInicio.Size = New System.Drawing.Size(255, 21)
        Me.cboMotivoInicio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMotivoInicio.TabIndex = 4
        '
        'DataCtl_002
        '
        Me.DataCtl_002.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
        Me.DataCtl_002.Caption = "Titles"
        Me.DataCtl_002.Connect = "Access 2000;"
        Me.DataCtl_002.Location = New System.Drawing.Point(414, 226)
        Me.DataCtl_002.MinimumSize = New System.Drawing.Size(100, 24)
        Me.DataCtl_002.Name = "DataCtl_002"
        Me.DataCtl_002.RecordPointer = 0
        Me.DataCtl_002.RecordSource = "select * from foto"
        Me.DataCtl_002.RefreshPending = True
        Me.DataCtl_002.Size = New System.Drawing.Size(100, 29)
        Me.DataCtl_002.TabIndex = 37
        Me.DataCtl_002.ToolTipText = ""
        Me.DataCtl_002.Visible = False
        '
        'Panel3D1_001
        '
        Me.Panel3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.Panel3D1_001.Controls.Add(Me.imgDependente)
        Me.Panel3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1_001.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1_001.Location = New System.Drawing.Point(564, 100)
        Me.Panel3D1_001.Name = "Panel3D1_001"
        Me.Panel3D1_001.Size = New System.Drawing.Size(104, 125)
        Me.Panel3D1_001.TabIndex = 12
        '
        'imgDependente
        '
        Me.imgDependente.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.imgDependente.DataSource = Me.DataCtl_002
        Me.imgDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgDependente.Location = New System.Drawing.Point(0, 0)
        Me.imgDependente.Name = "imgDependente"
        Me.imgDependente.Size = New System.Drawing.Size(101, 122)
        Me.imgDependente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgDependente.TabIndex = 0
        Me.imgDependente.TabStop = False
        '
        'Label1_002
        '
        Me.Label1_002.AutoSize = True
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(413, 82)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(55, 13)
        Me.Label1_002.TabIndex = 13
        Me.Label1_002.Text = "Contratos:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsGrauDependencia
        '
        Me.lblDsGrauDependencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsGrauDependencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsGrauDependencia.Location = New System.Drawing.Point(206, 5)
        Me.lblDsGrauDependencia.Name = "lblDsGrauDependencia"
        Me.lblDsGrauDependencia.Size = New System.Drawing.Size(329, 19)
        Me.lblDsGrauDependencia.TabIndex = 26
        '
        'Label1_004
        '
        Me.Label1_004.AutoSize = True
        Me.Label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_004.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_004.Location = New System.Drawing.Point(17, 6)
        Me.Label1_004.Name = "Label1_004"
        Me.Label1_004.Size = New System.Drawing.Size(132, 13)
        Me.Label1_004.TabIndex = 30
        Me.Label1_004.Text = "Relação de Dependência:"
        Me.Label1_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_001
        '
        Me.Label1_001.AutoSize = True
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(417, 59)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(73, 13)
        Me.Label1_001.TabIndex = 31
        Me.Label1_001.Text = "Data do Final:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7_001
        '
        Me.Label7_001.AutoSize = True
        Me.Label7_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_001.Location = New System.Drawing.Point(9, 57)
        Me.Label7_001.Name = "Label7_001"
        Me.Label7_001.Size = New System.Drawing.Size(140, 13)
        Me.Label7_001.TabIndex = 32
        Me.Label7_001.Text = "Motivo do Final da Relação:"
        Me.Label7_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7_000
        '
        Me.Label7_000.AutoSize = True
        Me.Label7_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_000.Location = New System.Drawing.Point(4, 32)
        Me.Label7_000.Name = "Label7_000"
        Me.Label7_000.Size = New System.Drawing.Size(145, 13)
        Me.Label7_000.TabIndex = 33
        Me.Label7_000.Text = "Motivo do Início da Relação:"
        Me.Label7_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.AutoSize = True
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(412, 32)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(78, 13)
        Me.Label1_000.TabIndex = 14
        Me.Label1_000.Text = "Data do Início:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(73, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(543, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'cmdPrimeiroDependente
        '
        Me.cmdPrimeiroDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroDependente.Image = CType(resources.GetObject("cmdPrimeiroDependente.Image"), System.Drawing.Image)
        Me.cmdPrimeiroDependente.Location = New System.Drawing.Point(122, 65)
        Me.cmdPrimeiroDependente.Name = "cmdPrimeiroDependente"
        Me.cmdPrimeiroDependente.Picture = CType(resources.GetObject("cmdPrimeiroDependente.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroDependente.TabIndex = 16
        Me.cmdPrimeiroDependente.TabStop = False
        Me.cmdPrimeiroDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroDependente.UseVisualStyleBackColor = False
        '
        'cmdProximoDependente
        '
        Me.cmdProximoDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoDependente.Image = CType(resources.GetObject("cmdProximoDependente.Image"), System.Drawing.Image)
        Me.cmdProximoDependente.Location = New System.Drawing.Point(156, 65)
        Me.cmdProximoDependente.Name = "cmdProximoDependente"
        Me.cmdProximoDependente.Picture = CType(resources.GetObject("cmdProximoDependente.Picture"), System.Drawing.Image)
        Me.cmdProximoDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoDependente.TabIndex = 18
        Me.cmdProximoDependente.TabStop = False
        Me.cmdProximoDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoDependente.UseVisualStyleBackColor = False
        '
        'cmdDependenteAnterior
        '
        Me.cmdDependenteAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDependenteAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDependenteAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDependenteAnterior.Image = CType(resources.GetObject("cmdDependenteAnterior.Image"), System.Drawing.Image)
        Me.cmdDependenteAnterior.Location = New System.Drawing.Point(139, 65)
        Me.cmdDependenteAnterior.Name = "cmdDependenteAnterior"
        Me.cmdDependenteAnterior.Picture = CType(resources.GetObject("cmdDependenteAnterior.Picture"), System.Drawing.Image)
        Me.cmdDependenteAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdDependenteAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDependenteAnterior.TabIndex = 17
        Me.cmdDependenteAnterior.TabStop = False
        Me.cmdDependenteAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDependenteAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimoDependente
        '
        Me.cmdUltimoDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoDependente.Image = CType(resources.GetObject("cmdUltimoDependente.Image"), System.Drawing.Image)
        Me.cmdUltimoDependente.Location = New System.Drawing.Point(173, 65)
        Me.cmdUltimoDependente.Name = "cmdUltimoDependente"
        Me.cmdUltimoDependente.Picture = CType(resources.GetObject("cmdUltimoDependente.Picture"), System.Drawing.Image)
        Me.cmdUltimoDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoDependente.TabIndex = 19
        Me.cmdUltimoDependente.TabStop = False
        Me.cmdUltimoDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoDependente.UseVisualStyleBackColor = False
        '
        'txtNmDependente
        '
        Me.txtNmDependente.ConsiderNullAsZero = False
        Me.txtNmDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmDependente.HelpButton = True
        Me.txtNmDependente.KeyPreview = True
        Me.txtNmDependente.Location = New System.Drawing.Point(197, 65)
        Me.txtNmDependente.MaxLength = 60
        Me.txtNmDependente.Name = "txtNmDependente"
        Me.txtNmDependente.Size = New System.Drawing.Size(419, 20)
        Me.txtNmDependente.TabIndex = 2
        '
        'mskCdDependente
        '
        Me.mskCdDependente.ConsiderNullAsZero = False
        Me.mskCdDependente.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDependente.HelpButton = True
        Me.mskCdDependente.KeyPreview = True
        Me.mskCdDependente.Location = New System.Drawing.Point(73, 65)
        Me.mskCdDependente.Mask = "###"
        Me.mskCdDependente.Name = "mskCdDependente"
        Me.mskCdDependente.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskCdDependente.Size = New System.Drawing.Size(49, 20)
        Me.mskCdDependente.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(697, 39)
        Me.sbbButtonBar.TabIndex = 25
        '
        'ImageVulto
        '
        Me.ImageVulto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageVulto.Image = CType(resources.GetObject("ImageVulto.Image"), System.Drawing.Image)
        Me.ImageVulto.Location = New System.Drawing.Point(618, 40)
        Me.ImageVulto.Name = "ImageVulto"
        Me.ImageVulto.Size = New System.Drawing.Size(30, 22)
        Me.ImageVulto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageVulto.TabIndex = 29
        Me.ImageVulto.TabStop = False
        Me.ImageVulto.Visible = False
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(30, 44)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(39, 13)
        Me.LabelPessoa_053.TabIndex = 22
        Me.LabelPessoa_053.Text = "Titular:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_010
        '
        Me.Label1_010.AutoSize = True
        Me.Label1_010.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_010.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_010.Location = New System.Drawing.Point(0, 67)
        Me.Label1_010.Name = "Label1_010"
        Me.Label1_010.Size = New System.Drawing.Size(69, 13)
        Me.Label1_010.TabIndex = 20
        Me.Label1_010.Text = "Dependente:"
        Me.Label1_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkInDoencaIncapacitante
        '
        Me.chkInDoencaIncapacitante.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInDoencaIncapacitante.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkInDoencaIncapacitante.Location = New System.Drawing.Point(269, 80)
        Me.chkInDoencaIncapacitante.Name = "chkInDoencaIncapacitante"
        Me.chkInDoencaIncapacitante.Size = New System.Drawing.Size(136, 17)
        Me.chkInDoencaIncapacitante.TabIndex = 38
        Me.chkInDoencaIncapacitante.Text = "Doença Incapacitante:"
        Me.chkInDoencaIncapacitante.UseVisualStyleBackColor = True
        '
        'frmDependentesPessoa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(697, 424)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.cmdPrimeiroDependente)
        Me.Controls.Add(Me.cmdProximoDependente)
        Me.Controls.Add(Me.cmdDependenteAnterior)
        Me.Controls.Add(Me.cmdUltimoDependente)
        Me.Controls.Add(Me.txtNmDependente)
        Me.Controls.Add(Me.mskCdDependente)
        Me.Controls.Add(Me.ImageVulto)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.Add(Me.Label1_010)
        Me.HelpContextID = 30000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(195, 231)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDependentesPessoa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registro de Dependente"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.pnlPastas_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPastas_001.ResumeLayout(False)
        CType(Me.Panel3D1_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1_000.ResumeLayout(False)
        CType(Me.imgFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.pnlPastas_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPastas_002.ResumeLayout(False)
        Me.pnlPastas_002.PerformLayout()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataCtl_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel3D1_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1_001.ResumeLayout(False)
        CType(Me.imgDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageVulto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmdO As SUControls.SUCommandButton
    Public WithEvents pnlPastas_001 As SUControls.SUPictureBox
    Public WithEvents lstDadosPessoa As SUControls.SUListBox
    Public WithEvents Panel3D1_000 As SUControls.SUPictureBox
    Public WithEvents imgFuncionario As SUControls.SUImage
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents pnlPastas_002 As SUControls.SUPictureBox
    Public WithEvents lstDadosDependente As SUControls.SUListBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskcdGrauDependencia As SUControls.SUMask
    Public WithEvents chkinTrabalha As SUControls.SUCheckBox
    Public WithEvents chkInEstuda As SUControls.SUCheckBox
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskdtInicio As SUControls.SUMask
    Public WithEvents cboMotivoFinal As SUControls.SUComboBox
    Public WithEvents cboMotivoInicio As SUControls.SUComboBox
    Public WithEvents DataCtl_002 As SUControls.SUData
    Public WithEvents Panel3D1_001 As SUControls.SUPictureBox
    Public WithEvents imgDependente As SUControls.SUImage
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents lblDsGrauDependencia As SUControls.SULabel
    Public WithEvents Label1_004 As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label7_001 As SUControls.SULabel
    Public WithEvents Label7_000 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents cmdPrimeiroDependente As SUControls.SUFocusButton
    Public WithEvents cmdProximoDependente As SUControls.SUFocusButton
    Public WithEvents cmdDependenteAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoDependente As SUControls.SUFocusButton
    Public WithEvents txtNmDependente As SUControls.SUMask
    Public WithEvents mskCdDependente As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ImageVulto As SUControls.SUImage
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents Label1_010 As SUControls.SULabel
    Friend WithEvents chkInDoencaIncapacitante As SUControls.SUCheckBox
End Class
