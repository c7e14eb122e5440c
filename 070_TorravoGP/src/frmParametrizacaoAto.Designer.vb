<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoAto
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        'Setting ObjectIsInitializing avoid events automatically wired to run during designer time.
        ObjectIsInitializing = True
        'Required by the Windows Form Designer
        InitializeComponent()
        'Resetting ObjectIsInitializing avoid events automatically wired to run during designer time.
        ObjectIsInitializing = False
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
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinLotacao = New SUControls.SUCheckBox()
        Me.mskcdTipoDocumentoLegal = New SUControls.SUMask()
        Me.mskcdTextoPortaria = New SUControls.SUMask()
        Me.mskcdTextoGrade = New SUControls.SUMask()
        Me.mskNrCertidao = New SUControls.SUMask()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label2_000 = New SUControls.SULabel()
        Me.lbldsmascara = New SUControls.SULabel()
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTextoPortaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTextoGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCertidao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinLotacao
        '
        Me.chkinLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkinLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinLotacao.Location = New System.Drawing.Point(168, 188)
        Me.chkinLotacao.Name = "chkinLotacao"
        Me.chkinLotacao.Size = New System.Drawing.Size(139, 18)
        Me.chkinLotacao.TabIndex = 5
        Me.chkinLotacao.Text = "Por L&otação(1º Nível):"
        Me.chkinLotacao.UseVisualStyleBackColor = False
        '
        'mskcdTipoDocumentoLegal
        '
        Me.mskcdTipoDocumentoLegal.Alignment = SUControls.SUMaskAlignment.Left__Numeric__
        Me.mskcdTipoDocumentoLegal.Caption = "Tipo de Documento da Portaria:"
        Me.mskcdTipoDocumentoLegal.ConsiderNullAsZero = False
        Me.mskcdTipoDocumentoLegal.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTipoDocumentoLegal.DescriptionLength = 31
        Me.mskcdTipoDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDocumentoLegal.HelpButton = True
        Me.mskcdTipoDocumentoLegal.KeyPreview = True
        Me.mskcdTipoDocumentoLegal.Location = New System.Drawing.Point(7, 127)
        Me.mskcdTipoDocumentoLegal.Mask = "##0"
        Me.mskcdTipoDocumentoLegal.Name = "mskcdTipoDocumentoLegal"
        Me.mskcdTipoDocumentoLegal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoDocumentoLegal.Size = New System.Drawing.Size(559, 20)
        Me.mskcdTipoDocumentoLegal.TabIndex = 3
        '
        'mskcdTextoPortaria
        '
        Me.mskcdTextoPortaria.Alignment = SUControls.SUMaskAlignment.Left__Numeric__
        Me.mskcdTextoPortaria.Caption = "Texto de Emissão da Portaria:"
        Me.mskcdTextoPortaria.ConsiderNullAsZero = False
        Me.mskcdTextoPortaria.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTextoPortaria.DescriptionLength = 31
        Me.mskcdTextoPortaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTextoPortaria.HelpButton = True
        Me.mskcdTextoPortaria.KeyPreview = True
        Me.mskcdTextoPortaria.Location = New System.Drawing.Point(15, 155)
        Me.mskcdTextoPortaria.Mask = "##0"
        Me.mskcdTextoPortaria.Name = "mskcdTextoPortaria"
        Me.mskcdTextoPortaria.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTextoPortaria.Size = New System.Drawing.Size(551, 20)
        Me.mskcdTextoPortaria.TabIndex = 4
        '
        'mskcdTextoGrade
        '
        Me.mskcdTextoGrade.Alignment = SUControls.SUMaskAlignment.Left__Numeric__
        Me.mskcdTextoGrade.Caption = "Texto da Grade:"
        Me.mskcdTextoGrade.ConsiderNullAsZero = False
        Me.mskcdTextoGrade.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTextoGrade.DescriptionLength = 31
        Me.mskcdTextoGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTextoGrade.HelpButton = True
        Me.mskcdTextoGrade.KeyPreview = True
        Me.mskcdTextoGrade.Location = New System.Drawing.Point(79, 97)
        Me.mskcdTextoGrade.Mask = "##0"
        Me.mskcdTextoGrade.Name = "mskcdTextoGrade"
        Me.mskcdTextoGrade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTextoGrade.Size = New System.Drawing.Size(487, 20)
        Me.mskcdTextoGrade.TabIndex = 2
        '
        'mskNrCertidao
        '
        Me.mskNrCertidao.Alignment = SUControls.SUMaskAlignment.Left__Numeric__
        Me.mskNrCertidao.Caption = "Número da Certidão:"
        Me.mskNrCertidao.ConsiderNullAsZero = False
        Me.mskNrCertidao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrCertidao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCertidao.KeyPreview = True
        Me.mskNrCertidao.Location = New System.Drawing.Point(59, 41)
        Me.mskNrCertidao.Mask = "#######0"
        Me.mskNrCertidao.Name = "mskNrCertidao"
        Me.mskNrCertidao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrCertidao.Size = New System.Drawing.Size(169, 20)
        Me.mskNrCertidao.TabIndex = 0
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Left__Numeric__
        Me.mskCdTexto.Caption = "Texto da Certidão:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTexto.DescriptionLength = 31
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(71, 67)
        Me.mskCdTexto.Mask = "##0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTexto.Size = New System.Drawing.Size(495, 20)
        Me.mskCdTexto.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton2.AccessKey = "G"
        ButtonBarButton2.Default = True
        ButtonBarButton2.Enabled = False
        ButtonBarButton2.Text = "Grava"
        ButtonBarButton3.AccessKey = "L"
        ButtonBarButton3.CausesValidation = False
        ButtonBarButton3.Default = True
        ButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(584, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'Label2_000
        '
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(7, 188)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(153, 17)
        Me.Label2_000.TabIndex = 7
        Me.Label2_000.Text = "Máscara de Núm. do Docto:"
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsmascara
        '
        Me.lbldsmascara.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsmascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsmascara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsmascara.Location = New System.Drawing.Point(308, 188)
        Me.lbldsmascara.Name = "lbldsmascara"
        Me.lbldsmascara.Size = New System.Drawing.Size(177, 21)
        Me.lbldsmascara.TabIndex = 8
        '
        'frmParametrizacaoAto
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(584, 220)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinLotacao)
        Me.Controls.Add(Me.mskcdTipoDocumentoLegal)
        Me.Controls.Add(Me.mskcdTextoPortaria)
        Me.Controls.Add(Me.mskcdTextoGrade)
        Me.Controls.Add(Me.mskNrCertidao)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.Label2_000)
        Me.Controls.Add(Me.lbldsmascara)
        Me.HelpContextID = 329000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(245, 228)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoAto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ato Legal"
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTextoPortaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTextoGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCertidao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkinLotacao As SUControls.SUCheckBox
    Public WithEvents mskcdTipoDocumentoLegal As SUControls.SUMask
    Public WithEvents mskcdTextoPortaria As SUControls.SUMask
    Public WithEvents mskcdTextoGrade As SUControls.SUMask
    Public WithEvents mskNrCertidao As SUControls.SUMask
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label2_000 As SUControls.SULabel
    Public WithEvents lbldsmascara As SUControls.SULabel

End Class
