<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicencaPremio
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicencaPremio))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdAfastamento = New SUControls.SUMask()
        Me.chkImprimeAto = New SUControls.SUCheckBox()
        Me.mskDtBase = New SUControls.SUMask()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.mskDtComunicacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3_000 = New SUControls.SULabel()
        CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtComunicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdAfastamento
        '
        Me.mskcdAfastamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAfastamento.Caption = "Código do Afastamento da Licença Prêmio:"
        Me.mskcdAfastamento.ConsiderNullAsZero = False
        Me.mskcdAfastamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAfastamento.DescriptionLength = 20
        Me.mskcdAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAfastamento.HelpButton = True
        Me.mskcdAfastamento.KeyPreview = True
        Me.mskcdAfastamento.Location = New System.Drawing.Point(6, 139)
        Me.mskcdAfastamento.Mask = "##0"
        Me.mskcdAfastamento.Name = "mskcdAfastamento"
        Me.mskcdAfastamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdAfastamento.Size = New System.Drawing.Size(491, 20)
        Me.mskcdAfastamento.TabIndex = 3
        '
        'chkImprimeAto
        '
        Me.chkImprimeAto.AutoSize = True
        Me.chkImprimeAto.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeAto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeAto.Location = New System.Drawing.Point(218, 169)
        Me.chkImprimeAto.Name = "chkImprimeAto"
        Me.chkImprimeAto.Size = New System.Drawing.Size(110, 17)
        Me.chkImprimeAto.TabIndex = 4
        Me.chkImprimeAto.Text = "Imprime &Ato Legal"
        Me.chkImprimeAto.UseVisualStyleBackColor = False
        '
        'mskDtBase
        '
        Me.mskDtBase.Caption = "Data de Referência:"
        Me.mskDtBase.ConsiderNullAsZero = False
        Me.mskDtBase.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtBase.Enabled = False
        Me.mskDtBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtBase.KeyPreview = True
        Me.mskDtBase.Location = New System.Drawing.Point(114, 47)
        Me.mskDtBase.Mask = "MM/YYYY"
        Me.mskDtBase.Name = "mskDtBase"
        Me.mskDtBase.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtBase.Size = New System.Drawing.Size(165, 20)
        Me.mskDtBase.TabIndex = 0
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTexto.Caption = "Texto:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTexto.DescriptionLength = 20
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(178, 109)
        Me.mskCdTexto.Mask = "##0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTexto.Size = New System.Drawing.Size(319, 20)
        Me.mskCdTexto.TabIndex = 2
        '
        'mskDtComunicacao
        '
        Me.mskDtComunicacao.ConsiderNullAsZero = False
        Me.mskDtComunicacao.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtComunicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComunicacao.KeyPreview = True
        Me.mskDtComunicacao.Location = New System.Drawing.Point(216, 77)
        Me.mskDtComunicacao.Mask = "DD/MM/YYYY"
        Me.mskDtComunicacao.Name = "mskDtComunicacao"
        Me.mskDtComunicacao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtComunicacao.Size = New System.Drawing.Size(83, 21)
        Me.mskDtComunicacao.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(550, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'Label3_000
        '
        Me.Label3_000.AutoSize = True
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(99, 80)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(116, 13)
        Me.Label3_000.TabIndex = 8
        Me.Label3_000.Text = "Data da Comunicação:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLicencaPremio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(550, 195)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdAfastamento)
        Me.Controls.Add(Me.chkImprimeAto)
        Me.Controls.Add(Me.mskDtBase)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.mskDtComunicacao)
        Me.Controls.Add(Me.Label3_000)
        Me.HelpContextID = 468000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(216, 459)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLicencaPremio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Comunicação de Licença Prêmio"
        CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtComunicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents mskcdAfastamento As SUControls.SUMask
    Public WithEvents chkImprimeAto As SUControls.SUCheckBox
    Public WithEvents mskDtBase As SUControls.SUMask
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents mskDtComunicacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3_000 As SUControls.SULabel
End Class
