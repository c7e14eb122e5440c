<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnexoTCUIncisoXVI
    Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_000, optOpcao_001, optOpcao_002})
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnexoTCUIncisoXVI))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskdtMesFinal = New SUControls.SUMask()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Controls.Add(Me.Label4)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(457, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(321, 13)
        Me.lbldsUnidadeGestora.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Código:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.SpndtMesFinal)
        Me.Frame3D2.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D2.Controls.Add(Me.mskdtMesFinal)
        Me.Frame3D2.Controls.Add(Me.mskdtMesInicial)
        Me.Frame3D2.Controls.Add(Me.Label3)
        Me.Frame3D2.Controls.Add(Me.Label2)
        Me.Frame3D2.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 103)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(253, 69)
        Me.Frame3D2.TabIndex = 1
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Período"
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(99, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 10
        Me.SpndtMesFinal.TabStop = False
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(99, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 11
        Me.SpndtMesInicial.TabStop = False
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(76, 44)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMesFinal.TabIndex = 2
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(76, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesInicial.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMesInicial.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(20, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Mês Final:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Mês Inicial:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(116, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(129, 13)
        Me.lblDsMesExtenso.TabIndex = 15
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcao_000)
        Me.Frame3D1.Controls.Add(Me.optOpcao_001)
        Me.Frame3D1.Controls.Add(Me.optOpcao_002)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(276, 103)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(189, 93)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(40, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(91, 18)
        Me.optOpcao_000.TabIndex = 3
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "&Empenhado"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(40, 44)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(79, 18)
        Me.optOpcao_001.TabIndex = 4
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Li&quidado"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(40, 68)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(59, 18)
        Me.optOpcao_002.TabIndex = 5
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "&Pago"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Mês Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAnexoTCUIncisoXVI
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(486, 206)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(381, 278)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAnexoTCUIncisoXVI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo das Receitas e Despesas - Inciso XVI"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
#End Region
End Class
