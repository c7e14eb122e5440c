<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDORVOLIXResponsavel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        LabelMatricula = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelMatricula_000})
        LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})
        Label10 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label10_001})
        MyBase.ObjectIsInitializing = False
    End Sub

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtDsComplLogradouro = New SUControls.SUMask()
        Me.mskcdCep = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.txtCdCidadeLogradouro = New SUControls.SUMask()
        Me.mskNrEndereco = New SUControls.SUMask()
        Me.mskNrCpf = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDsEndereco = New SUControls.SUMask()
        Me.mskBairro = New SUControls.SUMask()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.lblNmBairro = New SUControls.SULabel()
        Me.lblNmCidadeLogradouro = New SUControls.SULabel()
        Me.lblNmPais = New SUControls.SULabel()
        Me.Label10_001 = New SUControls.SULabel()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.HelpContextID = 534030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(192, 72)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 534010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(103, 44)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(388, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 534020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(103, 72)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'txtDsComplLogradouro
        '
        Me.txtDsComplLogradouro.Caption = "Complemento:"
        Me.txtDsComplLogradouro.ConsiderNullAsZero = False
        Me.txtDsComplLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsComplLogradouro.HelpContextID = 534090
        Me.txtDsComplLogradouro.KeyPreview = True
        Me.txtDsComplLogradouro.Location = New System.Drawing.Point(27, 205)
        Me.txtDsComplLogradouro.MaxLength = 15
        Me.txtDsComplLogradouro.Name = "txtDsComplLogradouro"
        Me.txtDsComplLogradouro.Size = New System.Drawing.Size(203, 20)
        Me.txtDsComplLogradouro.TabIndex = 8
        '
        'mskcdCep
        '
        Me.mskcdCep.Caption = "CEP:"
        Me.mskcdCep.ConsiderNullAsZero = False
        Me.mskcdCep.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCep.HelpContextID = 534110
        Me.mskcdCep.KeyPreview = True
        Me.mskcdCep.Location = New System.Drawing.Point(511, 204)
        Me.mskcdCep.Mask = "00000-000"
        Me.mskcdCep.Name = "mskcdCep"
        Me.mskcdCep.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdCep.Size = New System.Drawing.Size(109, 20)
        Me.mskcdCep.TabIndex = 10
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.ConsiderNullAsZero = False
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.HelpContextID = 534060
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(35, 152)
        Me.mskCdLogradouro.Mask = "#####0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdLogradouro.Size = New System.Drawing.Size(140, 20)
        Me.mskCdLogradouro.TabIndex = 5
        '
        'txtCdCidadeLogradouro
        '
        Me.txtCdCidadeLogradouro.Caption = "Cidade:"
        Me.txtCdCidadeLogradouro.ConsiderNullAsZero = False
        Me.txtCdCidadeLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCidadeLogradouro.HelpButton = True
        Me.txtCdCidadeLogradouro.HelpContextID = 534050
        Me.txtCdCidadeLogradouro.KeyPreview = True
        Me.txtCdCidadeLogradouro.Location = New System.Drawing.Point(59, 126)
        Me.txtCdCidadeLogradouro.MaxLength = 7
        Me.txtCdCidadeLogradouro.Name = "txtCdCidadeLogradouro"
        Me.txtCdCidadeLogradouro.Size = New System.Drawing.Size(109, 20)
        Me.txtCdCidadeLogradouro.TabIndex = 4
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Caption = "Número:"
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.HelpContextID = 534080
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(496, 180)
        Me.mskNrEndereco.Mask = "####0"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrEndereco.Size = New System.Drawing.Size(96, 20)
        Me.mskNrEndereco.TabIndex = 7
        '
        'mskNrCpf
        '
        Me.mskNrCpf.Caption = "CPF:"
        Me.mskNrCpf.ConsiderNullAsZero = False
        Me.mskNrCpf.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCpf.HelpContextID = 534040
        Me.mskNrCpf.KeyPreview = True
        Me.mskNrCpf.Location = New System.Drawing.Point(71, 99)
        Me.mskNrCpf.Mask = "000.000.000-00"
        Me.mskNrCpf.Name = "mskNrCpf"
        Me.mskNrCpf.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrCpf.Size = New System.Drawing.Size(132, 21)
        Me.mskNrCpf.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(625, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'mskDsEndereco
        '
        Me.mskDsEndereco.Caption = "Endereço:"
        Me.mskDsEndereco.ConsiderNullAsZero = False
        Me.mskDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsEndereco.HelpContextID = 534070
        Me.mskDsEndereco.KeyPreview = True
        Me.mskDsEndereco.Location = New System.Drawing.Point(44, 180)
        Me.mskDsEndereco.MaxLength = 65
        Me.mskDsEndereco.Name = "mskDsEndereco"
        Me.mskDsEndereco.Size = New System.Drawing.Size(449, 20)
        Me.mskDsEndereco.TabIndex = 6
        '
        'mskBairro
        '
        Me.mskBairro.Caption = "Bairro:"
        Me.mskBairro.ConsiderNullAsZero = False
        Me.mskBairro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskBairro.HelpButton = True
        Me.mskBairro.HelpContextID = 534100
        Me.mskBairro.KeyPreview = True
        Me.mskBairro.Location = New System.Drawing.Point(236, 205)
        Me.mskBairro.Mask = "###"
        Me.mskBairro.Name = "mskBairro"
        Me.mskBairro.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskBairro.Size = New System.Drawing.Size(88, 20)
        Me.mskBairro.TabIndex = 9
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(3, 74)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula_000.TabIndex = 11
        Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(55, 47)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 13
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmBairro
        '
        Me.lblNmBairro.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmBairro.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNmBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmBairro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmBairro.Location = New System.Drawing.Point(328, 208)
        Me.lblNmBairro.Name = "lblNmBairro"
        Me.lblNmBairro.Size = New System.Drawing.Size(181, 18)
        Me.lblNmBairro.TabIndex = 16
        '
        'lblNmCidadeLogradouro
        '
        Me.lblNmCidadeLogradouro.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmCidadeLogradouro.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNmCidadeLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmCidadeLogradouro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmCidadeLogradouro.Location = New System.Drawing.Point(185, 128)
        Me.lblNmCidadeLogradouro.Name = "lblNmCidadeLogradouro"
        Me.lblNmCidadeLogradouro.Size = New System.Drawing.Size(208, 15)
        Me.lblNmCidadeLogradouro.TabIndex = 14
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(483, 126)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(149, 16)
        Me.lblNmPais.TabIndex = 15
        '
        'Label10_001
        '
        Me.Label10_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label10_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10_001.Location = New System.Drawing.Point(417, 126)
        Me.Label10_001.Name = "Label10_001"
        Me.Label10_001.Size = New System.Drawing.Size(61, 17)
        Me.Label10_001.TabIndex = 17
        Me.Label10_001.Text = "País/UF:"
        Me.Label10_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDORVOLIXResponsavel
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(625, 230)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.txtDsComplLogradouro)
        Me.Controls.Add(Me.mskcdCep)
        Me.Controls.Add(Me.mskCdLogradouro)
        Me.Controls.Add(Me.txtCdCidadeLogradouro)
        Me.Controls.Add(Me.mskNrEndereco)
        Me.Controls.Add(Me.mskNrCpf)
        Me.Controls.Add(Me.mskDsEndereco)
        Me.Controls.Add(Me.mskBairro)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.Add(Me.lblNmBairro)
        Me.Controls.Add(Me.lblNmCidadeLogradouro)
        Me.Controls.Add(Me.lblNmPais)
        Me.Controls.Add(Me.Label10_001)
        Me.HelpContextID = 534000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(208, 187)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDORVOLIXResponsavel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Responsável"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskBairro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtDsComplLogradouro As SUControls.SUMask
    Public WithEvents mskcdCep As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents txtCdCidadeLogradouro As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents mskNrCpf As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDsEndereco As SUControls.SUMask
    Public WithEvents mskBairro As SUControls.SUMask
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents lblNmBairro As SUControls.SULabel
    Public WithEvents lblNmCidadeLogradouro As SUControls.SULabel
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label10_001 As SUControls.SULabel
End Class
