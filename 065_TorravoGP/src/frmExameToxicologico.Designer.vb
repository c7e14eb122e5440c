<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExameToxicologico
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        LabelMatricula = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelMatricula_000})
        LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_000})
        lblDetalhes = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblDetalhes_004, lblDetalhes_003, lblDetalhes_002, lblDetalhes_001, lblDetalhes_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form substitui Dispose para limpar a lista de componentes.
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
    Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblDetalhes As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraPessoa = New SUControls.SUFrame
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.LabelMatricula_000 = New SUControls.SULabel
        Me.LabelPessoa_000 = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskCdExame = New SUControls.SUMask
        Me.mskdtExame = New SUControls.SUMask
        Me.mskCRM = New SUControls.SUMask
        Me.mskUFCRM = New SUControls.SUMask
        Me.mskCNPJLaboratorio = New SUControls.SUMask
        Me.lblDetalhes_004 = New SUControls.SULabel
        Me.lblDetalhes_003 = New SUControls.SULabel
        Me.lblDetalhes_002 = New SUControls.SULabel
        Me.lblDetalhes_001 = New SUControls.SULabel
        Me.lblDetalhes_000 = New SUControls.SULabel
        Me.fraPessoa.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdExame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtExame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCRM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUFCRM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCNPJLaboratorio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPessoa
        '
        Me.fraPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.fraPessoa.Controls.Add(Me.mskSqContrato)
        Me.fraPessoa.Controls.Add(Me.txtNmFuncionario)
        Me.fraPessoa.Controls.Add(Me.txtCdMatricula)
        Me.fraPessoa.Controls.Add(Me.LabelMatricula_000)
        Me.fraPessoa.Controls.Add(Me.LabelPessoa_000)
        Me.fraPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPessoa.Location = New System.Drawing.Point(8, 40)
        Me.fraPessoa.Name = "fraPessoa"
        Me.fraPessoa.Size = New System.Drawing.Size(567, 73)
        Me.fraPessoa.TabIndex = 0
        Me.fraPessoa.TabStop = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(200, 40)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(20, 20)
        Me.mskSqContrato.TabIndex = 6
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Enabled = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(132, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(419, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Enabled = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(132, 40)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(66, 20)
        Me.txtCdMatricula.TabIndex = 11
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.b6Transparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(15, 40)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula_000.TabIndex = 9
        Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_000
        '
        Me.LabelPessoa_000.AutoSize = True
        Me.LabelPessoa_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_000.BackStyle = VBLibrary.VB6BackStyleConstants.b6Transparent
        Me.LabelPessoa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_000.Location = New System.Drawing.Point(82, 20)
        Me.LabelPessoa_000.Name = "LabelPessoa_000"
        Me.LabelPessoa_000.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_000.TabIndex = 10
        Me.LabelPessoa_000.Text = "Pessoa:"
        Me.LabelPessoa_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBar_Button1.AccessKey = "G"
        sbbButtonBar_Button1.Default = True
        sbbButtonBar_Button1.Enabled = False
        sbbButtonBar_Button1.Text = "Grava"
        sbbButtonBar_Button2.AccessKey = "E"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Default = True
        sbbButtonBar_Button2.Enabled = False
        sbbButtonBar_Button2.Text = "Exclui"
        sbbButtonBar_Button3.AccessKey = "L"
        sbbButtonBar_Button3.CausesValidation = False
        sbbButtonBar_Button3.Default = True
        sbbButtonBar_Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(583, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'mskCdExame
        '
        Me.mskCdExame.ConsiderNullAsZero = False
        Me.mskCdExame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdExame.HelpButton = True
        Me.mskCdExame.KeyPreview = True
        Me.mskCdExame.Location = New System.Drawing.Point(200, 126)
        Me.mskCdExame.MaxLength = 17
        Me.mskCdExame.Name = "mskCdExame"
        Me.mskCdExame.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
        Me.mskCdExame.Size = New System.Drawing.Size(168, 20)
        Me.mskCdExame.TabIndex = 1
        '
        'mskdtExame
        '
        Me.mskdtExame.ConsiderNullAsZero = False
        Me.mskdtExame.DataType = SUControls.SUMaskDataType.dtDate
        Me.mskdtExame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtExame.HelpButton = True
        Me.mskdtExame.KeyPreview = True
        Me.mskdtExame.Location = New System.Drawing.Point(200, 150)
        Me.mskdtExame.Mask = "DD/MM/YYYY"
        Me.mskdtExame.Name = "mskdtExame"
        Me.mskdtExame.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
        Me.mskdtExame.Size = New System.Drawing.Size(104, 20)
        Me.mskdtExame.TabIndex = 2
        Me.mskdtExame.Version = SUControls.SUMaskButton.msCalendar
        '
        'mskCRM
        '
        Me.mskCRM.ConsiderNullAsZero = False
        Me.mskCRM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCRM.KeyPreview = True
        Me.mskCRM.Location = New System.Drawing.Point(200, 174)
        Me.mskCRM.MaxLength = 10
        Me.mskCRM.Name = "mskCRM"
        Me.mskCRM.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
        Me.mskCRM.Size = New System.Drawing.Size(95, 20)
        Me.mskCRM.TabIndex = 3
        '
        'mskUFCRM
        '
        Me.mskUFCRM.ConsiderNullAsZero = False
        Me.mskUFCRM.DescriptionLength = 28
        Me.mskUFCRM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUFCRM.HelpButton = True
        Me.mskUFCRM.KeyPreview = True
        Me.mskUFCRM.Location = New System.Drawing.Point(200, 198)
        Me.mskUFCRM.MaxLength = 2
        Me.mskUFCRM.Name = "mskUFCRM"
        Me.mskUFCRM.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
        Me.mskUFCRM.Size = New System.Drawing.Size(360, 20)
        Me.mskUFCRM.TabIndex = 4
        '
        'mskCNPJLaboratorio
        '
        Me.mskCNPJLaboratorio.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskCNPJLaboratorio.ConsiderNullAsZero = False
        Me.mskCNPJLaboratorio.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskCNPJLaboratorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJLaboratorio.KeyPreview = True
        Me.mskCNPJLaboratorio.Location = New System.Drawing.Point(200, 222)
        Me.mskCNPJLaboratorio.Mask = "00.000.000/0000-00"
        Me.mskCNPJLaboratorio.Name = "mskCNPJLaboratorio"
        Me.mskCNPJLaboratorio.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
        Me.mskCNPJLaboratorio.Size = New System.Drawing.Size(112, 20)
        Me.mskCNPJLaboratorio.TabIndex = 5
        '
        'lblDetalhes_004
        '
        Me.lblDetalhes_004.AutoSize = True
        Me.lblDetalhes_004.BackColor = System.Drawing.SystemColors.Control
        Me.lblDetalhes_004.BackStyle = VBLibrary.VB6BackStyleConstants.b6Transparent
        Me.lblDetalhes_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalhes_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDetalhes_004.Location = New System.Drawing.Point(96, 224)
        Me.lblDetalhes_004.Name = "lblDetalhes_004"
        Me.lblDetalhes_004.Size = New System.Drawing.Size(108, 13)
        Me.lblDetalhes_004.TabIndex = 16
        Me.lblDetalhes_004.Text = "CNPJ do Laboratório:"
        Me.lblDetalhes_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDetalhes_003
        '
        Me.lblDetalhes_003.AutoSize = True
        Me.lblDetalhes_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblDetalhes_003.BackStyle = VBLibrary.VB6BackStyleConstants.b6Transparent
        Me.lblDetalhes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalhes_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDetalhes_003.Location = New System.Drawing.Point(138, 200)
        Me.lblDetalhes_003.Name = "lblDetalhes_003"
        Me.lblDetalhes_003.Size = New System.Drawing.Size(66, 13)
        Me.lblDetalhes_003.TabIndex = 15
        Me.lblDetalhes_003.Text = "UF do CRM:"
        Me.lblDetalhes_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDetalhes_002
        '
        Me.lblDetalhes_002.AutoSize = True
        Me.lblDetalhes_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblDetalhes_002.BackStyle = VBLibrary.VB6BackStyleConstants.b6Transparent
        Me.lblDetalhes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalhes_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDetalhes_002.Location = New System.Drawing.Point(117, 176)
        Me.lblDetalhes_002.Name = "lblDetalhes_002"
        Me.lblDetalhes_002.Size = New System.Drawing.Size(87, 13)
        Me.lblDetalhes_002.TabIndex = 14
        Me.lblDetalhes_002.Text = "CRM do Médico:"
        Me.lblDetalhes_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDetalhes_001
        '
        Me.lblDetalhes_001.AutoSize = True
        Me.lblDetalhes_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDetalhes_001.BackStyle = VBLibrary.VB6BackStyleConstants.b6Transparent
        Me.lblDetalhes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalhes_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDetalhes_001.Location = New System.Drawing.Point(83, 152)
        Me.lblDetalhes_001.Name = "lblDetalhes_001"
        Me.lblDetalhes_001.Size = New System.Drawing.Size(121, 13)
        Me.lblDetalhes_001.TabIndex = 13
        Me.lblDetalhes_001.Text = "Data do Exame Médico:"
        Me.lblDetalhes_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDetalhes_000
        '
        Me.lblDetalhes_000.AutoSize = True
        Me.lblDetalhes_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDetalhes_000.BackStyle = VBLibrary.VB6BackStyleConstants.b6Transparent
        Me.lblDetalhes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalhes_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDetalhes_000.Location = New System.Drawing.Point(48, 128)
        Me.lblDetalhes_000.Name = "lblDetalhes_000"
        Me.lblDetalhes_000.Size = New System.Drawing.Size(156, 13)
        Me.lblDetalhes_000.TabIndex = 12
        Me.lblDetalhes_000.Text = "Código do Exame Toxicológico:"
        Me.lblDetalhes_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmExameToxicologico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(583, 253)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraPessoa)
        Me.Controls.Add(Me.mskCdExame)
        Me.Controls.Add(Me.mskdtExame)
        Me.Controls.Add(Me.mskCRM)
        Me.Controls.Add(Me.mskUFCRM)
        Me.Controls.Add(Me.mskCNPJLaboratorio)
        Me.Controls.Add(Me.lblDetalhes_004)
        Me.Controls.Add(Me.lblDetalhes_003)
        Me.Controls.Add(Me.lblDetalhes_002)
        Me.Controls.Add(Me.lblDetalhes_001)
        Me.Controls.Add(Me.lblDetalhes_000)
        Me.HelpContextID = 20000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Cadastro
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(217, 84)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmExameToxicologico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "gpcgEEMP"
        Me.Text = "Exame Toxicológico"
        Me.fraPessoa.ResumeLayout(False)
        Me.fraPessoa.PerformLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdExame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtExame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCRM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUFCRM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCNPJLaboratorio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraPessoa As SUControls.SUFrame
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_000 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdExame As SUControls.SUMask
    Public WithEvents mskdtExame As SUControls.SUMask
    Public WithEvents mskCRM As SUControls.SUMask
    Public WithEvents mskUFCRM As SUControls.SUMask
    Public WithEvents mskCNPJLaboratorio As SUControls.SUMask
    Public WithEvents lblDetalhes_004 As SUControls.SULabel
    Public WithEvents lblDetalhes_003 As SUControls.SULabel
    Public WithEvents lblDetalhes_002 As SUControls.SULabel
    Public WithEvents lblDetalhes_001 As SUControls.SULabel
    Public WithEvents lblDetalhes_000 As SUControls.SULabel
End Class
