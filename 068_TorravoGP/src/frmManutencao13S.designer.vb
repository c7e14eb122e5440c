<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencao13S
    Inherits Torravo.GP.frmBase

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
    
    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.txtauxilio = New SUControls.SUTextBox
        Me.mskdt13s = New SUControls.SUMask
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.mskNrAvosTrabalhados = New SUControls.SUMask
        Me.mskNrAvosAbonados = New SUControls.SUMask
        Me.mskNrAvosComplemento = New SUControls.SUMask
        Me.mskNrAvosPerdidos = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskdt13s, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAvosTrabalhados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAvosAbonados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAvosComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAvosPerdidos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtauxilio
        '
        Me.txtauxilio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtauxilio.Location = New System.Drawing.Point(120, 219)
        Me.txtauxilio.Name = "txtauxilio"
        Me.txtauxilio.Size = New System.Drawing.Size(103, 20)
        Me.txtauxilio.TabIndex = 18
        '
        'mskdt13s
        '
        Me.mskdt13s.Alignment = SUControls.SUMaskAlignment.Middle_Right
        Me.mskdt13s.Caption = "Mês/Ano de Início do Período:"
        Me.mskdt13s.ConsiderNullAsZero = False
        Me.mskdt13s.DataType = SUControls.SUMaskDataType.DateMask
        Me.mskdt13s.Enabled = False
        Me.mskdt13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdt13s.KeyPreview = True
        Me.mskdt13s.Location = New System.Drawing.Point(52, 99)
        Me.mskdt13s.Mask = "MM/YYYY"
        Me.mskdt13s.Name = "mskdt13s"
        Me.mskdt13s.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdt13s.Size = New System.Drawing.Size(221, 20)
        Me.mskdt13s.TabIndex = 5
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Middle_Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.NumericMask
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(220, 71)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(66, 45)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Middle_Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(59, 71)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'mskNrAvosTrabalhados
        '
        Me.mskNrAvosTrabalhados.Alignment = SUControls.SUMaskAlignment.Middle_Right
        Me.mskNrAvosTrabalhados.Caption = "Avos Trabalhados:"
        Me.mskNrAvosTrabalhados.ConsiderNullAsZero = False
        Me.mskNrAvosTrabalhados.DataType = SUControls.SUMaskDataType.NumericMask
        Me.mskNrAvosTrabalhados.Enabled = False
        Me.mskNrAvosTrabalhados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAvosTrabalhados.KeyPreview = True
        Me.mskNrAvosTrabalhados.Location = New System.Drawing.Point(108, 126)
        Me.mskNrAvosTrabalhados.Mask = "#0"
        Me.mskNrAvosTrabalhados.Name = "mskNrAvosTrabalhados"
        Me.mskNrAvosTrabalhados.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskNrAvosTrabalhados.Size = New System.Drawing.Size(121, 20)
        Me.mskNrAvosTrabalhados.TabIndex = 10
        '
        'mskNrAvosAbonados
        '
        Me.mskNrAvosAbonados.Alignment = SUControls.SUMaskAlignment.Middle_Right
        Me.mskNrAvosAbonados.Caption = "Avos Abonados:"
        Me.mskNrAvosAbonados.ConsiderNullAsZero = False
        Me.mskNrAvosAbonados.DataType = SUControls.SUMaskDataType.NumericMask
        Me.mskNrAvosAbonados.Enabled = False
        Me.mskNrAvosAbonados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAvosAbonados.KeyPreview = True
        Me.mskNrAvosAbonados.Location = New System.Drawing.Point(300, 152)
        Me.mskNrAvosAbonados.Mask = "#0"
        Me.mskNrAvosAbonados.Name = "mskNrAvosAbonados"
        Me.mskNrAvosAbonados.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskNrAvosAbonados.Size = New System.Drawing.Size(109, 20)
        Me.mskNrAvosAbonados.TabIndex = 4
        '
        'mskNrAvosComplemento
        '
        Me.mskNrAvosComplemento.Alignment = SUControls.SUMaskAlignment.Middle_Right
        Me.mskNrAvosComplemento.Caption = "Avos Complemento:"
        Me.mskNrAvosComplemento.ConsiderNullAsZero = False
        Me.mskNrAvosComplemento.DataType = SUControls.SUMaskDataType.NumericMask
        Me.mskNrAvosComplemento.Enabled = False
        Me.mskNrAvosComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAvosComplemento.KeyPreview = True
        Me.mskNrAvosComplemento.Location = New System.Drawing.Point(285, 128)
        Me.mskNrAvosComplemento.Mask = "#0"
        Me.mskNrAvosComplemento.Name = "mskNrAvosComplemento"
        Me.mskNrAvosComplemento.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskNrAvosComplemento.Size = New System.Drawing.Size(125, 20)
        Me.mskNrAvosComplemento.TabIndex = 3
        '
        'mskNrAvosPerdidos
        '
        Me.mskNrAvosPerdidos.Alignment = SUControls.SUMaskAlignment.Middle_Right
        Me.mskNrAvosPerdidos.Caption = "Avos Perdidos:"
        Me.mskNrAvosPerdidos.ConsiderNullAsZero = False
        Me.mskNrAvosPerdidos.DataType = SUControls.SUMaskDataType.NumericMask
        Me.mskNrAvosPerdidos.Enabled = False
        Me.mskNrAvosPerdidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAvosPerdidos.KeyPreview = True
        Me.mskNrAvosPerdidos.Location = New System.Drawing.Point(128, 152)
        Me.mskNrAvosPerdidos.Mask = "#0"
        Me.mskNrAvosPerdidos.Name = "mskNrAvosPerdidos"
        Me.mskNrAvosPerdidos.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskNrAvosPerdidos.Size = New System.Drawing.Size(101, 20)
        Me.mskNrAvosPerdidos.TabIndex = 12
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBarButton1.AccessKey = "G"
        SbbButtonBarButton1.Default = True
        SbbButtonBarButton1.Enabled = False
        SbbButtonBarButton1.Text = "Grava"
        SbbButtonBarButton2.AccessKey = "L"
        SbbButtonBarButton2.CausesValidation = False
        SbbButtonBarButton2.Default = True
        SbbButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(582, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'frmManutencao13S
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(582, 185)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtauxilio)
        Me.Controls.Add(Me.mskdt13s)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskNrAvosTrabalhados)
        Me.Controls.Add(Me.mskNrAvosAbonados)
        Me.Controls.Add(Me.mskNrAvosComplemento)
        Me.Controls.Add(Me.mskNrAvosPerdidos)
        Me.HelpContextID = 99820
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(302, 352)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmManutencao13S"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Manutenção de 13º Salário"
        CType(Me.mskdt13s, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAvosTrabalhados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAvosAbonados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAvosComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAvosPerdidos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txtauxilio As SUControls.SUTextBox
    Public WithEvents mskdt13s As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskNrAvosTrabalhados As SUControls.SUMask
    Public WithEvents mskNrAvosAbonados As SUControls.SUMask
    Public WithEvents mskNrAvosComplemento As SUControls.SUMask
    Public WithEvents mskNrAvosPerdidos As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
