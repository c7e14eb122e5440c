<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJustificativaOCP
    Inherits SUControls.SUForm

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDocumento = New SUControls.SUFrame()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.lblNumeroLiquidacao = New SUControls.SULabel()
        Me.lblUnidadeGestora = New SUControls.SULabel()
        Me.lblDocumento = New SUControls.SULabel()
        Me.lblNumeroDocumento = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.lblCaracteres = New SUControls.SULabel()
        Me.mskAnoProcessoAdmin = New SUControls.SUMask()
        Me.mskNumeroProcessoAdmin = New SUControls.SUMask()
        Me.mskJustificativa = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDocumento.SuspendLayout()
        Me.SuFrame1.SuspendLayout()
        CType(Me.mskAnoProcessoAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroProcessoAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(767, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'fraDocumento
        '
        Me.fraDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.fraDocumento.Controls.Add(Me.SuLabel1)
        Me.fraDocumento.Controls.Add(Me.lblNumeroLiquidacao)
        Me.fraDocumento.Controls.Add(Me.lblUnidadeGestora)
        Me.fraDocumento.Controls.Add(Me.lblDocumento)
        Me.fraDocumento.Controls.Add(Me.lblNumeroDocumento)
        Me.fraDocumento.Controls.Add(Me.Label10)
        Me.fraDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDocumento.Location = New System.Drawing.Point(4, 45)
        Me.fraDocumento.Name = "fraDocumento"
        Me.fraDocumento.Size = New System.Drawing.Size(758, 53)
        Me.fraDocumento.TabIndex = 0
        Me.fraDocumento.TabStop = False
        Me.fraDocumento.Text = "Dados do Lançamento"
        '
        'SuLabel1
        '
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(220, 31)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(72, 13)
        Me.SuLabel1.TabIndex = 24
        Me.SuLabel1.Text = "Liquidação:"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumeroLiquidacao
        '
        Me.lblNumeroLiquidacao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNumeroLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroLiquidacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumeroLiquidacao.Location = New System.Drawing.Point(298, 31)
        Me.lblNumeroLiquidacao.Name = "lblNumeroLiquidacao"
        Me.lblNumeroLiquidacao.Size = New System.Drawing.Size(105, 13)
        Me.lblNumeroLiquidacao.TabIndex = 23
        '
        'lblUnidadeGestora
        '
        Me.lblUnidadeGestora.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeGestora.Location = New System.Drawing.Point(109, 16)
        Me.lblUnidadeGestora.Name = "lblUnidadeGestora"
        Me.lblUnidadeGestora.Size = New System.Drawing.Size(294, 13)
        Me.lblUnidadeGestora.TabIndex = 11
        '
        'lblDocumento
        '
        Me.lblDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.lblDocumento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocumento.Location = New System.Drawing.Point(31, 31)
        Me.lblDocumento.Name = "lblDocumento"
        Me.lblDocumento.Size = New System.Drawing.Size(72, 13)
        Me.lblDocumento.TabIndex = 10
        Me.lblDocumento.Text = "Documento:"
        Me.lblDocumento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumeroDocumento
        '
        Me.lblNumeroDocumento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNumeroDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumeroDocumento.Location = New System.Drawing.Point(109, 31)
        Me.lblNumeroDocumento.Name = "lblNumeroDocumento"
        Me.lblNumeroDocumento.Size = New System.Drawing.Size(105, 13)
        Me.lblNumeroDocumento.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Unidade Gestora:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuFrame1
        '
        Me.SuFrame1.Controls.Add(Me.lblCaracteres)
        Me.SuFrame1.Controls.Add(Me.mskAnoProcessoAdmin)
        Me.SuFrame1.Controls.Add(Me.mskNumeroProcessoAdmin)
        Me.SuFrame1.Controls.Add(Me.mskJustificativa)
        Me.SuFrame1.Location = New System.Drawing.Point(4, 104)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(758, 114)
        Me.SuFrame1.TabIndex = 1
        Me.SuFrame1.TabStop = False
        '
        'lblCaracteres
        '
        Me.lblCaracteres.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaracteres.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaracteres.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaracteres.Location = New System.Drawing.Point(478, 88)
        Me.lblCaracteres.Name = "lblCaracteres"
        Me.lblCaracteres.Size = New System.Drawing.Size(273, 20)
        Me.lblCaracteres.TabIndex = 29
        Me.lblCaracteres.Text = "Caracteres restantes: 1000"
        Me.lblCaracteres.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCaracteres.Visible = False
        '
        'mskAnoProcessoAdmin
        '
        Me.mskAnoProcessoAdmin.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskAnoProcessoAdmin.Caption = "Ano Processo Administrativo:"
        Me.mskAnoProcessoAdmin.ConsiderNullAsZero = False
        Me.mskAnoProcessoAdmin.ConsiderNumberAsString = True
        Me.mskAnoProcessoAdmin.DataType = SUControls.SUMaskDataType.vbNumberField
        Me.mskAnoProcessoAdmin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoProcessoAdmin.KeyPreview = True
        Me.mskAnoProcessoAdmin.Location = New System.Drawing.Point(272, 88)
        Me.mskAnoProcessoAdmin.Mask = "YYYY"
        Me.mskAnoProcessoAdmin.Name = "mskAnoProcessoAdmin"
        Me.mskAnoProcessoAdmin.Size = New System.Drawing.Size(199, 20)
        Me.mskAnoProcessoAdmin.TabIndex = 2
        '
        'mskNumeroProcessoAdmin
        '
        Me.mskNumeroProcessoAdmin.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskNumeroProcessoAdmin.Caption = "Processo Administrativo:"
        Me.mskNumeroProcessoAdmin.ConsiderNullAsZero = False
        Me.mskNumeroProcessoAdmin.ConsiderNumberAsString = True
        Me.mskNumeroProcessoAdmin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroProcessoAdmin.KeyPreview = True
        Me.mskNumeroProcessoAdmin.Location = New System.Drawing.Point(12, 88)
        Me.mskNumeroProcessoAdmin.MaxLength = 16
        Me.mskNumeroProcessoAdmin.Name = "mskNumeroProcessoAdmin"
        Me.mskNumeroProcessoAdmin.Size = New System.Drawing.Size(252, 20)
        Me.mskNumeroProcessoAdmin.TabIndex = 1
        '
        'mskJustificativa
        '
        Me.mskJustificativa.Caption = "Justificativa:"
        Me.mskJustificativa.ConsiderNullAsZero = False
        Me.mskJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskJustificativa.KeyPreview = True
        Me.mskJustificativa.Location = New System.Drawing.Point(68, 14)
        Me.mskJustificativa.MaxLength = 1000
        Me.mskJustificativa.MultiLine = True
        Me.mskJustificativa.Name = "mskJustificativa"
        Me.mskJustificativa.Size = New System.Drawing.Size(683, 69)
        Me.mskJustificativa.TabIndex = 0
        '
        'frmJustificativaOCP
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(767, 223)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.fraDocumento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(180, 65)
        Me.MaxButton = False
        Me.Name = "frmJustificativaOCP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Justificativa da Quebra de Ordem Cronológica"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDocumento.ResumeLayout(False)
        Me.SuFrame1.ResumeLayout(False)
        CType(Me.mskAnoProcessoAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroProcessoAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraDocumento As SUControls.SUFrame
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents lblNumeroLiquidacao As SUControls.SULabel
    Public WithEvents lblUnidadeGestora As SUControls.SULabel
    Public WithEvents lblDocumento As SUControls.SULabel
    Public WithEvents lblNumeroDocumento As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Friend WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents lblCaracteres As SUControls.SULabel
    Public WithEvents mskAnoProcessoAdmin As SUControls.SUMask
    Public WithEvents mskNumeroProcessoAdmin As SUControls.SUMask
    Public WithEvents mskJustificativa As SUControls.SUMask
End Class
