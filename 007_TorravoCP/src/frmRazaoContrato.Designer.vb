<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRazaoContrato
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_001, Frame3D1_000})
        MyBase.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRazaoContrato))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Frame3D1_001 = New SUControls.SUFrame
        Me.mskdtFinal = New SUControls.SUMask
        Me.mskdtInicial = New SUControls.SUMask
        Me.Frame3D1_000 = New SUControls.SUFrame
        Me.spnAnoContrato = New VBLibrary.VB6UpDown
        Me.mskDtAnoContrato = New SUControls.SUMask
        Me.txtNrContrato = New SUControls.SUMask
        Me.txtNrContratoSuperior = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_001.SuspendLayout()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_000.SuspendLayout()
        CType(Me.spnAnoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContratoSuperior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(12, 47)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(417, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskcdUG.DescriptionLength = 27
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(406, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Frame3D1_001
        '
        Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_001.Controls.Add(Me.mskdtFinal)
        Me.Frame3D1_001.Controls.Add(Me.mskdtInicial)
        Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_001.Location = New System.Drawing.Point(12, 220)
        Me.Frame3D1_001.Name = "Frame3D1_001"
        Me.Frame3D1_001.Size = New System.Drawing.Size(417, 77)
        Me.Frame3D1_001.TabIndex = 4
        Me.Frame3D1_001.TabStop = False
        Me.Frame3D1_001.Text = "Período"
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.dtDate
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(44, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtFinal.Size = New System.Drawing.Size(164, 20)
        Me.mskdtFinal.TabIndex = 5
        Me.mskdtFinal.Version = SUControls.SUMaskButton.vbGetData
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.dtDate
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(40, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtInicial.Size = New System.Drawing.Size(168, 20)
        Me.mskdtInicial.TabIndex = 4
        Me.mskdtInicial.Version = SUControls.SUMaskButton.vbGetData
        '
        'Frame3D1_000
        '
        Me.Frame3D1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_000.Controls.Add(Me.spnAnoContrato)
        Me.Frame3D1_000.Controls.Add(Me.mskDtAnoContrato)
        Me.Frame3D1_000.Controls.Add(Me.txtNrContrato)
        Me.Frame3D1_000.Controls.Add(Me.txtNrContratoSuperior)
        Me.Frame3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_000.Location = New System.Drawing.Point(12, 108)
        Me.Frame3D1_000.Name = "Frame3D1_000"
        Me.Frame3D1_000.Size = New System.Drawing.Size(417, 105)
        Me.Frame3D1_000.TabIndex = 1
        Me.Frame3D1_000.TabStop = False
        Me.Frame3D1_000.Text = "Contrato"
        '
        'spnAnoContrato
        '
        Me.spnAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnAnoContrato.Location = New System.Drawing.Point(146, 20)
        Me.spnAnoContrato.Name = "spnAnoContrato"
        Me.spnAnoContrato.Size = New System.Drawing.Size(13, 19)
        Me.spnAnoContrato.TabIndex = 9
        Me.spnAnoContrato.TabStop = False
        '
        'mskDtAnoContrato
        '
        Me.mskDtAnoContrato.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskDtAnoContrato.Caption = "Ano:"
        Me.mskDtAnoContrato.ConsiderNullAsZero = False
        Me.mskDtAnoContrato.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskDtAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoContrato.KeyPreview = True
        Me.mskDtAnoContrato.Location = New System.Drawing.Point(76, 20)
        Me.mskDtAnoContrato.Mask = "####"
        Me.mskDtAnoContrato.Name = "mskDtAnoContrato"
        Me.mskDtAnoContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtAnoContrato.Size = New System.Drawing.Size(69, 20)
        Me.mskDtAnoContrato.TabIndex = 1
        '
        'txtNrContrato
        '
        Me.txtNrContrato.Caption = "Nº Contrato:"
        Me.txtNrContrato.ConsiderNullAsZero = False
        Me.txtNrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContrato.HelpButton = True
        Me.txtNrContrato.KeyPreview = True
        Me.txtNrContrato.Location = New System.Drawing.Point(40, 44)
        Me.txtNrContrato.MaxLength = 12
        Me.txtNrContrato.Name = "txtNrContrato"
        Me.txtNrContrato.Size = New System.Drawing.Size(229, 20)
        Me.txtNrContrato.StringCase = SUControls.SUMaskStringCase.sbcUpperCase
        Me.txtNrContrato.TabIndex = 2
        '
        'txtNrContratoSuperior
        '
        Me.txtNrContratoSuperior.Caption = "Termo Aditivo Nº:"
        Me.txtNrContratoSuperior.ConsiderNullAsZero = False
        Me.txtNrContratoSuperior.DataType = SUControls.SUMaskDataType.dtInteger
        Me.txtNrContratoSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContratoSuperior.KeyPreview = True
        Me.txtNrContratoSuperior.Location = New System.Drawing.Point(16, 70)
        Me.txtNrContratoSuperior.Mask = "############"
        Me.txtNrContratoSuperior.Name = "txtNrContratoSuperior"
        Me.txtNrContratoSuperior.Size = New System.Drawing.Size(249, 20)
        Me.txtNrContratoSuperior.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(441, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'frmRazaoContrato
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(441, 304)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D1_001)
        Me.Controls.Add(Me.Frame3D1_000)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(381, 90)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRazaoContrato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Razão de Contrato"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_001.ResumeLayout(False)
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_000.ResumeLayout(False)
        CType(Me.spnAnoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContratoSuperior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D1_001 As SUControls.SUFrame
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents Frame3D1_000 As SUControls.SUFrame
    Public WithEvents spnAnoContrato As VBLibrary.VB6UpDown
    Public WithEvents mskDtAnoContrato As SUControls.SUMask
    Public WithEvents txtNrContrato As SUControls.SUMask
    Public WithEvents txtNrContratoSuperior As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
