Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFichaRegistro
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFichaRegistro))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panExporta = New SUControls.SUPictureBox()
        Me.cmdCancelexporta = New SUControls.SUCommandButton()
        Me.cmdOkexporta = New SUControls.SUCommandButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.chkAcentuacao = New SUControls.SUCheckBox()
        Me.optEspecificoexp = New SUControls.SUOptionButton()
        Me.optGeralexp = New SUControls.SUOptionButton()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optIndividual = New SUControls.SUOptionButton()
        Me.optColetiva = New SUControls.SUOptionButton()
        Me.txtDados = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.picFuncionario = New SUControls.SUPictureBox()
        Me.mskNrFichaRegistro = New SUControls.SUMask()
        Me.TxtNmFuncionario = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ImageVulto = New SUControls.SUImage()
        Me.imgFuncionario2 = New SUControls.SUImage()
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panExporta.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        CType(Me.txtDados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrFichaRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageVulto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgFuncionario2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panExporta
        '
        Me.panExporta.Appearance = VBLibrary.VB6AppearanceConstants.VB6_2D
        Me.panExporta.BackColor = System.Drawing.SystemColors.Control
        Me.panExporta.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.panExporta.Controls.Add(Me.cmdCancelexporta)
        Me.panExporta.Controls.Add(Me.cmdOkexporta)
        Me.panExporta.Controls.Add(Me.Frame2)
        Me.panExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panExporta.ForeColor = System.Drawing.SystemColors.Control
        Me.panExporta.Location = New System.Drawing.Point(224, 152)
        Me.panExporta.Name = "panExporta"
        Me.panExporta.Size = New System.Drawing.Size(275, 147)
        Me.panExporta.TabIndex = 9
        Me.panExporta.Visible = False
        '
        'cmdCancelexporta
        '
        Me.cmdCancelexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelexporta.Location = New System.Drawing.Point(160, 114)
        Me.cmdCancelexporta.Name = "cmdCancelexporta"
        Me.cmdCancelexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancelexporta.TabIndex = 17
        Me.cmdCancelexporta.Text = "Cancel"
        Me.cmdCancelexporta.UseVisualStyleBackColor = False
        '
        'cmdOkexporta
        '
        Me.cmdOkexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOkexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOkexporta.Location = New System.Drawing.Point(36, 114)
        Me.cmdOkexporta.Name = "cmdOkexporta"
        Me.cmdOkexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdOkexporta.TabIndex = 16
        Me.cmdOkexporta.Text = "&Ok"
        Me.cmdOkexporta.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtNmArquivo)
        Me.Frame2.Controls.Add(Me.chkAcentuacao)
        Me.Frame2.Controls.Add(Me.optEspecificoexp)
        Me.Frame2.Controls.Add(Me.optGeralexp)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(249, 101)
        Me.Frame2.TabIndex = 10
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Arquivo"
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(4, 36)
        Me.txtNmArquivo.MaxLength = 30
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(239, 20)
        Me.txtNmArquivo.TabIndex = 12
        Me.txtNmArquivo.Text = "HistFich.txt"
        '
        'chkAcentuacao
        '
        Me.chkAcentuacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAcentuacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAcentuacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAcentuacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAcentuacao.Location = New System.Drawing.Point(4, 16)
        Me.chkAcentuacao.Name = "chkAcentuacao"
        Me.chkAcentuacao.Size = New System.Drawing.Size(103, 18)
        Me.chkAcentuacao.TabIndex = 11
        Me.chkAcentuacao.Text = "Ace&ntuação:"
        Me.chkAcentuacao.UseVisualStyleBackColor = False
        '
        'optEspecificoexp
        '
        Me.optEspecificoexp.BackColor = System.Drawing.SystemColors.Control
        Me.optEspecificoexp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEspecificoexp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEspecificoexp.Location = New System.Drawing.Point(6, 56)
        Me.optEspecificoexp.Name = "optEspecificoexp"
        Me.optEspecificoexp.Size = New System.Drawing.Size(105, 19)
        Me.optEspecificoexp.TabIndex = 13
        Me.optEspecificoexp.TabStop = True
        Me.optEspecificoexp.Text = "E&specífico"
        Me.optEspecificoexp.UseVisualStyleBackColor = False
        '
        'optGeralexp
        '
        Me.optGeralexp.BackColor = System.Drawing.SystemColors.Control
        Me.optGeralexp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeralexp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeralexp.Location = New System.Drawing.Point(6, 76)
        Me.optGeralexp.Name = "optGeralexp"
        Me.optGeralexp.Size = New System.Drawing.Size(109, 23)
        Me.optGeralexp.TabIndex = 14
        Me.optGeralexp.TabStop = True
        Me.optGeralexp.Text = "&Geral"
        Me.optGeralexp.UseVisualStyleBackColor = False
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optIndividual)
        Me.fraInformar.Controls.Add(Me.optColetiva)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(119, 37)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(333, 37)
        Me.fraInformar.TabIndex = 0
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Geração:"
        '
        'optIndividual
        '
        Me.optIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.optIndividual.Checked = True
        Me.optIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndividual.Location = New System.Drawing.Point(72, 16)
        Me.optIndividual.Name = "optIndividual"
        Me.optIndividual.Size = New System.Drawing.Size(89, 18)
        Me.optIndividual.TabIndex = 0
        Me.optIndividual.TabStop = True
        Me.optIndividual.Text = "I&ndividual"
        Me.optIndividual.UseVisualStyleBackColor = False
        '
        'optColetiva
        '
        Me.optColetiva.BackColor = System.Drawing.SystemColors.Control
        Me.optColetiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optColetiva.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optColetiva.Location = New System.Drawing.Point(200, 16)
        Me.optColetiva.Name = "optColetiva"
        Me.optColetiva.Size = New System.Drawing.Size(83, 18)
        Me.optColetiva.TabIndex = 1
        Me.optColetiva.Text = "&Coletiva"
        Me.optColetiva.UseVisualStyleBackColor = False
        '
        'txtDados
        '
        Me.txtDados.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDados.ConsiderNullAsZero = False
        Me.txtDados.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDados.KeyPreview = True
        Me.txtDados.Location = New System.Drawing.Point(8, 156)
        Me.txtDados.MaxLength = 32767
        Me.txtDados.MultiLine = True
        Me.txtDados.Name = "txtDados"
        Me.txtDados.Size = New System.Drawing.Size(731, 368)
        Me.txtDados.TabIndex = 15
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(63, 98)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(143, 20)
        Me.txtCdMatricula.TabIndex = 3
        '
        'picFuncionario
        '
        Me.picFuncionario.AutoRedraw = True
        Me.picFuncionario.AutoSize = True
        Me.picFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.picFuncionario.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.picFuncionario.DataField = "Foto"
        Me.picFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFuncionario.ForeColor = System.Drawing.SystemColors.Control
        Me.picFuncionario.Location = New System.Drawing.Point(760, 48)
        Me.picFuncionario.Name = "picFuncionario"
        Me.picFuncionario.Size = New System.Drawing.Size(79, 103)
        Me.picFuncionario.TabIndex = 8
        '
        'mskNrFichaRegistro
        '
        Me.mskNrFichaRegistro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrFichaRegistro.Caption = "Número da Ficha:"
        Me.mskNrFichaRegistro.ConsiderNullAsZero = False
        Me.mskNrFichaRegistro.DataType = SUControls.SUMaskDataType.Int
        Me.mskNrFichaRegistro.Enabled = False
        Me.mskNrFichaRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrFichaRegistro.KeyPreview = True
        Me.mskNrFichaRegistro.Location = New System.Drawing.Point(27, 120)
        Me.mskNrFichaRegistro.Mask = "######"
        Me.mskNrFichaRegistro.Name = "mskNrFichaRegistro"
        Me.mskNrFichaRegistro.Scrollbars = SUControls.SUMaskScrollbars.Tocomplete
        Me.mskNrFichaRegistro.Size = New System.Drawing.Size(148, 20)
        Me.mskNrFichaRegistro.TabIndex = 5
        '
        'TxtNmFuncionario
        '
        Me.TxtNmFuncionario.Caption = "Pessoa:"
        Me.TxtNmFuncionario.ConsiderNullAsZero = False
        Me.TxtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmFuncionario.HelpButton = True
        Me.TxtNmFuncionario.KeyPreview = True
        Me.TxtNmFuncionario.Location = New System.Drawing.Point(71, 76)
        Me.TxtNmFuncionario.MaxLength = 50
        Me.TxtNmFuncionario.Name = "TxtNmFuncionario"
        Me.TxtNmFuncionario.Scrollbars = SUControls.SUMaskScrollbars.Tocomplete
        Me.TxtNmFuncionario.Size = New System.Drawing.Size(448, 20)
        Me.TxtNmFuncionario.TabIndex = 2
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Int
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(236, 98)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Tocomplete
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.VB6_Top
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "X"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Exporta"
        SuButtonBarButton4.AccessKey = "Y"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Layout"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(747, 39)
        Me.sbbButtonBar.TabIndex = 23
        '
        'ImageVulto
        '
        Me.ImageVulto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageVulto.Image = CType(resources.GetObject("ImageVulto.Image"), System.Drawing.Image)
        Me.ImageVulto.Location = New System.Drawing.Point(594, 95)
        Me.ImageVulto.Name = "ImageVulto"
        Me.ImageVulto.Size = New System.Drawing.Size(55, 55)
        Me.ImageVulto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageVulto.TabIndex = 29
        Me.ImageVulto.TabStop = False
        Me.ImageVulto.Visible = False
        '
        'imgFuncionario2
        '
        Me.imgFuncionario2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgFuncionario2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgFuncionario2.Location = New System.Drawing.Point(655, 45)
        Me.imgFuncionario2.Name = "imgFuncionario2"
        Me.imgFuncionario2.Size = New System.Drawing.Size(84, 105)
        Me.imgFuncionario2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgFuncionario2.TabIndex = 30
        Me.imgFuncionario2.TabStop = False
        '
        'frmFichaRegistro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.VB6_FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(747, 531)
        Me.Controls.Add(Me.imgFuncionario2)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.panExporta)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.txtDados)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.picFuncionario)
        Me.Controls.Add(Me.mskNrFichaRegistro)
        Me.Controls.Add(Me.TxtNmFuncionario)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.ImageVulto)
        Me.HelpContextID = 99359
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Cadastro
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(41, 183)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFichaRegistro"
        Me.ScaleHeight = 8273.248!
        Me.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.ScaleWidth = 11205.0!
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "gpcgEEMP"
        Me.Text = "Ficha de Registro"
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panExporta.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        CType(Me.txtDados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrFichaRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageVulto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgFuncionario2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents panExporta As SUControls.SUPictureBox
    Public WithEvents cmdCancelexporta As SUControls.SUCommandButton
    Public WithEvents cmdOkexporta As SUControls.SUCommandButton
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents chkAcentuacao As SUControls.SUCheckBox
    Public WithEvents optEspecificoexp As SUControls.SUOptionButton
    Public WithEvents optGeralexp As SUControls.SUOptionButton
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optIndividual As SUControls.SUOptionButton
    Public WithEvents optColetiva As SUControls.SUOptionButton
    Public WithEvents txtDados As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents picFuncionario As SUControls.SUPictureBox
    Public WithEvents mskNrFichaRegistro As SUControls.SUMask
    Public WithEvents TxtNmFuncionario As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ImageVulto As SUControls.SUImage
    Public WithEvents imgFuncionario2 As SUControls.SUImage
End Class
