' Lays out an MDI child form that gathers report options: a management unit code, a start and end
' month with spinners, two listing checkboxes, a starting page number, and six per-category level
' fields. InitializeComponent suspends layout and begins initialization on each control, sets its
' properties, nests it in its frame, then ends initialization and resumes layout in the same
' order.
Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVariacaoPatrimonialRPPSEspecial))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame2 = New SUControls.SUFrame
        Me.mskInterferenciaPassiva = New SUControls.SUMask
        Me.mskInterferenciaAtiva = New SUControls.SUMask
        Me.mskMutacaoAtiva = New SUControls.SUMask
        Me.mskMutacaoPassiva = New SUControls.SUMask
        Me.mskExecucaoAtiva = New SUControls.SUMask
        Me.mskExecucaoPassiva = New SUControls.SUMask
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Frame1 = New SUControls.SUFrame
        Me.chkContas = New SUControls.SUCheckBox
        Me.chkMilhares = New SUControls.SUCheckBox
        Me.Frame3D1 = New SUControls.SUFrame
        Me.mskdtMesInicial = New SUControls.SUMask
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown
        Me.lblDsMesExtenso = New SUControls.SULabel
        Me.Frame3D2 = New SUControls.SUFrame
        Me.mskNrPaginaInicial = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtTipoOpcao = New SUControls.SUMask
        Me.Frame2.SuspendLayout()
        CType(Me.mskInterferenciaPassiva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInterferenciaAtiva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMutacaoAtiva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMutacaoPassiva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskExecucaoAtiva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskExecucaoPassiva, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(7, 284)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(486, 90)
        Me.Frame2.TabIndex = 6
        Me.Frame2.Text = "Desdobrar Nível Contábil até:"
        '
        'mskInterferenciaPassiva
        '
        Me.mskInterferenciaPassiva.Caption = "Interferências Passivas:"
        Me.mskInterferenciaPassiva.ConsiderNullAsZero = False
        Me.mskInterferenciaPassiva.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskInterferenciaPassiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInterferenciaPassiva.Location = New System.Drawing.Point(342, 17)
        Me.mskInterferenciaPassiva.Mask = "0"
        Me.mskInterferenciaPassiva.Name = "mskInterferenciaPassiva"
        Me.mskInterferenciaPassiva.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskInterferenciaPassiva.Size = New System.Drawing.Size(135, 19)
        Me.mskInterferenciaPassiva.TabIndex = 7
        Me.mskInterferenciaPassiva.Text = ""
        '
        'mskInterferenciaAtiva
        '
        Me.mskInterferenciaAtiva.Caption = "Interferências Ativas:"
        Me.mskInterferenciaAtiva.ConsiderNullAsZero = False
        Me.mskInterferenciaAtiva.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskInterferenciaAtiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInterferenciaAtiva.Location = New System.Drawing.Point(107, 17)
        Me.mskInterferenciaAtiva.Mask = "0"
        Me.mskInterferenciaAtiva.Name = "mskInterferenciaAtiva"
        Me.mskInterferenciaAtiva.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskInterferenciaAtiva.Size = New System.Drawing.Size(125, 19)
        Me.mskInterferenciaAtiva.TabIndex = 6
        Me.mskInterferenciaAtiva.Text = ""
        '
        'mskMutacaoAtiva
        '
        Me.mskMutacaoAtiva.Caption = "Mutações Ativas:"
        Me.mskMutacaoAtiva.ConsiderNullAsZero = False
        Me.mskMutacaoAtiva.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskMutacaoAtiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMutacaoAtiva.Location = New System.Drawing.Point(123, 40)
        Me.mskMutacaoAtiva.Mask = "0"
        Me.mskMutacaoAtiva.Name = "mskMutacaoAtiva"
        Me.mskMutacaoAtiva.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskMutacaoAtiva.Size = New System.Drawing.Size(109, 19)
        Me.mskMutacaoAtiva.TabIndex = 8
        Me.mskMutacaoAtiva.Text = ""
        '
        'mskMutacaoPassiva
        '
        Me.mskMutacaoPassiva.Caption = "Mutações Passivas:"
        Me.mskMutacaoPassiva.ConsiderNullAsZero = False
        Me.mskMutacaoPassiva.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskMutacaoPassiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMutacaoPassiva.Location = New System.Drawing.Point(358, 40)
        Me.mskMutacaoPassiva.Mask = "0"
        Me.mskMutacaoPassiva.Name = "mskMutacaoPassiva"
        Me.mskMutacaoPassiva.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskMutacaoPassiva.Size = New System.Drawing.Size(121, 19)
        Me.mskMutacaoPassiva.TabIndex = 9
        Me.mskMutacaoPassiva.Text = ""
        '
        'mskExecucaoAtiva
        '
        Me.mskExecucaoAtiva.Caption = "Independente da Execução Orçamentária:"
        Me.mskExecucaoAtiva.ConsiderNullAsZero = False
        Me.mskExecucaoAtiva.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskExecucaoAtiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskExecucaoAtiva.Location = New System.Drawing.Point(4, 62)
        Me.mskExecucaoAtiva.Mask = "0"
        Me.mskExecucaoAtiva.Name = "mskExecucaoAtiva"
        Me.mskExecucaoAtiva.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskExecucaoAtiva.Size = New System.Drawing.Size(229, 19)
        Me.mskExecucaoAtiva.TabIndex = 10
        Me.mskExecucaoAtiva.Text = ""
        '
        'mskExecucaoPassiva
        '
        Me.mskExecucaoPassiva.Caption = "Independente da Execução Orçamentária:"
        Me.mskExecucaoPassiva.ConsiderNullAsZero = False
        Me.mskExecucaoPassiva.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskExecucaoPassiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskExecucaoPassiva.Location = New System.Drawing.Point(250, 62)
        Me.mskExecucaoPassiva.Mask = "0"
        Me.mskExecucaoPassiva.Name = "mskExecucaoPassiva"
        Me.mskExecucaoPassiva.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskExecucaoPassiva.Size = New System.Drawing.Size(229, 19)
        Me.mskExecucaoPassiva.TabIndex = 11
        Me.mskExecucaoPassiva.Text = ""
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 44)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(417, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskcdUG.DescriptionLength = 27
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(7, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskcdUG.Size = New System.Drawing.Size(403, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 180)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(333, 45)
        Me.Frame1.TabIndex = 3
        Me.Frame1.Text = "Listar"
        '
        'chkContas
        '
        Me.chkContas.BackColor = System.Drawing.SystemColors.Control
        Me.chkContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContas.Location = New System.Drawing.Point(192, 20)
        Me.chkContas.Name = "chkContas"
        Me.chkContas.Size = New System.Drawing.Size(131, 18)
        Me.chkContas.TabIndex = 4
        Me.chkContas.Text = "Contas sem &Saldos"
        '
        'chkMilhares
        '
        Me.chkMilhares.BackColor = System.Drawing.SystemColors.Control
        Me.chkMilhares.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMilhares.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMilhares.Location = New System.Drawing.Point(20, 20)
        Me.chkMilhares.Name = "chkMilhares"
        Me.chkMilhares.Size = New System.Drawing.Size(135, 18)
        Me.chkMilhares.TabIndex = 3
        Me.chkMilhares.Text = "&Valores em Milhares"
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 104)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(333, 69)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.Text = "Período"
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Caption = "Mês Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.Location = New System.Drawing.Point(12, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.MaxLength = 2
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskdtMesInicial.Size = New System.Drawing.Size(85, 19)
        Me.mskdtMesInicial.TabIndex = 1
        Me.mskdtMesInicial.Text = ""
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Caption = "Mês Final:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.Location = New System.Drawing.Point(20, 44)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.MaxLength = 2
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskdtMesFinal.Size = New System.Drawing.Size(77, 19)
        Me.mskdtMesFinal.TabIndex = 2
        Me.mskdtMesFinal.Text = ""
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Enabled = True
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(96, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 13
        Me.SpndtMesInicial.TabStop = False
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Enabled = True
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(96, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 14
        Me.SpndtMesFinal.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.AutoSize = False
        Me.lblDsMesExtenso.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(116, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(189, 13)
        Me.lblDsMesExtenso.TabIndex = 17
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 232)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(333, 45)
        Me.Frame3D2.TabIndex = 5
        Me.Frame3D2.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Caption = "Inicial:"
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.SUDecimal
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(96, 20)
        Me.mskNrPaginaInicial.Mask = "####"
        Me.mskNrPaginaInicial.MaxLength = 4
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.SUBoth
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(77, 19)
        Me.mskNrPaginaInicial.TabIndex = 5
        Me.mskNrPaginaInicial.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(503, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = VBLibrary.VB6Support.FromOleColor6(12640511)
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.Location = New System.Drawing.Point(340, 156)
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Required = True
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 19)
        Me.txtTipoOpcao.TabIndex = 20
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'frmVariacaoPatrimonialRPPSEspecial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(503, 382)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(294, 114)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmVariacaoPatrimonialRPPSEspecial"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Demonstração das Variações Patrimoniais "
        Me.Controls.Add(Me.Frame2)
        Me.Frame2.Controls.Add(Me.mskInterferenciaPassiva)
        Me.Frame2.Controls.Add(Me.mskInterferenciaAtiva)
        Me.Frame2.Controls.Add(Me.mskMutacaoAtiva)
        Me.Frame2.Controls.Add(Me.mskMutacaoPassiva)
        Me.Frame2.Controls.Add(Me.mskExecucaoAtiva)
        Me.Frame2.Controls.Add(Me.mskExecucaoPassiva)
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.chkContas)
        Me.Frame1.Controls.Add(Me.chkMilhares)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.mskdtMesInicial)
        Me.Frame3D1.Controls.Add(Me.mskdtMesFinal)
        Me.Frame3D1.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D1.Controls.Add(Me.SpndtMesFinal)
        Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskNrPaginaInicial)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskInterferenciaPassiva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInterferenciaAtiva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMutacaoAtiva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMutacaoPassiva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskExecucaoAtiva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskExecucaoPassiva, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Private components As System.ComponentModel.IContainer
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskInterferenciaPassiva As SUControls.SUMask
    Public WithEvents mskInterferenciaAtiva As SUControls.SUMask
    Public WithEvents mskMutacaoAtiva As SUControls.SUMask
    Public WithEvents mskMutacaoPassiva As SUControls.SUMask
    Public WithEvents mskExecucaoAtiva As SUControls.SUMask
    Public WithEvents mskExecucaoPassiva As SUControls.SUMask
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkContas As SUControls.SUCheckBox
    Public WithEvents chkMilhares As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    ''' <summary>
    ''' Also serves as the form's CancelButton; its Limpa button skips validation, while Imprime and
    ''' Configura validate.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    ''' <summary>
    ''' Marked Required but kept hidden and out of the tab order.
    ''' </summary>
    Public WithEvents txtTipoOpcao As SUControls.SUMask
End Class
