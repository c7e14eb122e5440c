<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalanceteDespesaSecundaria
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
	Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
	Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
	Public WithEvents mskCdOrgao As SUControls.SUMask
	Public WithEvents mskCdUnidade As SUControls.SUMask
	Public WithEvents mskcdDepartamento As SUControls.SUMask
	Public WithEvents lblmskDepartamento As SUControls.SULabel
	Public WithEvents lbldsDepartamento As SUControls.SULabel
	Public WithEvents lblDsOrgao As SUControls.SULabel
	Public WithEvents lblDsUnidade As SUControls.SULabel
	Public WithEvents Frame3D1 As SUControls.SUFrame
	Public WithEvents mskDtMes As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
	Public WithEvents lblDsMesExtenso As SUControls.SULabel
	Public WithEvents Label1 As SUControls.SULabel
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  Do not modify it
	'using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceteDespesaSecundaria))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.fraOrgaoUnidade = New SUControls.SUFrame
        Me.mskCdOrgao = New SUControls.SUMask
        Me.mskCdUnidade = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.lblmskDepartamento = New SUControls.SULabel
        Me.lbldsDepartamento = New SUControls.SULabel
        Me.lblDsOrgao = New SUControls.SULabel
        Me.lblDsUnidade = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.mskDtMes = New SUControls.SUMask
        Me.SpndtMes = New VBLibrary.VB6UpDown
        Me.lblDsMesExtenso = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 44)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(533, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdUG.DescriptionLength = 35
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdUG.Size = New System.Drawing.Size(491, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lbldsDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsUnidade)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 152)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(533, 93)
        Me.fraOrgaoUnidade.TabIndex = 2
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(84, 20)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskCdOrgao.Size = New System.Drawing.Size(80, 20)
        Me.mskCdOrgao.TabIndex = 2
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 44)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskCdUnidade.Size = New System.Drawing.Size(168, 20)
        Me.mskCdUnidade.TabIndex = 3
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 68)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdDepartamento.Size = New System.Drawing.Size(53, 20)
        Me.mskcdDepartamento.TabIndex = 4
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(18, 68)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 15
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsDepartamento
        '
        Me.lbldsDepartamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDepartamento.Location = New System.Drawing.Point(180, 68)
        Me.lbldsDepartamento.Name = "lbldsDepartamento"
        Me.lbldsDepartamento.Size = New System.Drawing.Size(345, 13)
        Me.lbldsDepartamento.TabIndex = 14
        '
        'lblDsOrgao
        '
        Me.lblDsOrgao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsOrgao.Location = New System.Drawing.Point(168, 20)
        Me.lblDsOrgao.Name = "lblDsOrgao"
        Me.lblDsOrgao.Size = New System.Drawing.Size(357, 13)
        Me.lblDsOrgao.TabIndex = 12
        '
        'lblDsUnidade
        '
        Me.lblDsUnidade.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsUnidade.Location = New System.Drawing.Point(176, 44)
        Me.lblDsUnidade.Name = "lblDsUnidade"
        Me.lblDsUnidade.Size = New System.Drawing.Size(349, 13)
        Me.lblDsUnidade.TabIndex = 13
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskDtMes)
        Me.Frame3D1.Controls.Add(Me.SpndtMes)
        Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 104)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(533, 41)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskDtMes
        '
        Me.mskDtMes.ConsiderNullAsZero = False
        Me.mskDtMes.DataType = SUControls.SUMaskDataType.Int
        Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMes.KeyPreview = True
        Me.mskDtMes.Location = New System.Drawing.Point(52, 16)
        Me.mskDtMes.Mask = "##"
        Me.mskDtMes.Name = "mskDtMes"
        Me.mskDtMes.Required = True
        Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskDtMes.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMes.TabIndex = 1
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(72, 16)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 9
        Me.SpndtMes.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(92, 20)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(213, 13)
        Me.lblDsMesExtenso.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(19, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Mês:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(544, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'frmBalanceteDespesaSecundaria
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(544, 252)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(395, 89)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBalanceteDespesaSecundaria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Balancete do Desdobramento da Despesa"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
