Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteraDataAdmissao
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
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
        Me.mskDtAdmissaoNova = New SUControls.SUMask()
        Me.mskDtAdmissao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtInclusao = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        CType(Me.mskDtAdmissaoNova, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInclusao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtAdmissaoNova
        '
        Me.mskDtAdmissaoNova.Caption = "Nova Data de Admissão:"
        Me.mskDtAdmissaoNova.ConsiderNullAsZero = False
        Me.mskDtAdmissaoNova.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtAdmissaoNova.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissaoNova.KeyPreview = True
        Me.mskDtAdmissaoNova.Location = New System.Drawing.Point(21, 114)
        Me.mskDtAdmissaoNova.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissaoNova.Name = "mskDtAdmissaoNova"
        Me.mskDtAdmissaoNova.Scrollbars = SUControls.SUMaskScrollbars.MaskIsValue
        Me.mskDtAdmissaoNova.Size = New System.Drawing.Size(209, 20)
        Me.mskDtAdmissaoNova.TabIndex = 12
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.Caption = "Data de Admissão:"
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtAdmissao.Enabled = False
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(49, 90)
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.MaskIsValue
        Me.mskDtAdmissao.Size = New System.Drawing.Size(181, 20)
        Me.mskDtAdmissao.TabIndex = 0
        Me.mskDtAdmissao.TabStop = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(665, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'mskDtInclusao
        '
        Me.mskDtInclusao.Caption = "Data de Inclusão:"
        Me.mskDtInclusao.ConsiderNullAsZero = False
        Me.mskDtInclusao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtInclusao.Enabled = False
        Me.mskDtInclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInclusao.KeyPreview = True
        Me.mskDtInclusao.Location = New System.Drawing.Point(285, 90)
        Me.mskDtInclusao.Mask = "MM/YYYY"
        Me.mskDtInclusao.Name = "mskDtInclusao"
        Me.mskDtInclusao.Scrollbars = SUControls.SUMaskScrollbars.MaskIsValue
        Me.mskDtInclusao.Size = New System.Drawing.Size(150, 20)
        Me.mskDtInclusao.TabIndex = 14
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(253, 66)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.MaskIsValue
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 11
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(101, 42)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(462, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(93, 66)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 6
        '
        'frmAlteraDataAdmissao
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(665, 137)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtAdmissaoNova)
        Me.Controls.Add(Me.mskDtAdmissao)
        Me.Controls.Add(Me.mskDtInclusao)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 778000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(90, 704)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAlteraDataAdmissao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção da Data de Admissão"
        CType(Me.mskDtAdmissaoNova, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInclusao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskDtAdmissaoNova As SUControls.SUMask
    Public WithEvents mskDtAdmissao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtInclusao As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
End Class
