<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBloqueioFornecedor
    Inherits SUControls.SUForm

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
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDocumento = New SUControls.SUFrame()
        Me.lblDocFornecedor_0 = New SUControls.SULabel()
        Me.lblDocFornecedor_1 = New SUControls.SULabel()
        Me.lblDataBloqueio_0 = New SUControls.SULabel()
        Me.lblDataBloqueio_1 = New SUControls.SULabel()
        Me.lblUsuarioResponsavel_0 = New SUControls.SULabel()
        Me.lblUsuarioResponsavel_1 = New SUControls.SULabel()
        Me.lblFornecedor = New SUControls.SULabel()
        Me.lblDescricaoFornecedor = New SUControls.SULabel()
        Me.fraBloqueioFornecedor = New SUControls.SUFrame()
        Me.lblCaracteres = New SUControls.SULabel()
        Me.txtDescricaoBloqueio = New SUControls.SUMask()
        Me.lblCaracteresDesbloqueio = New SUControls.SULabel()
        Me.fraDesbloqueioFornecedor = New SUControls.SUFrame()
        Me.txtDescricaoDesbloqueio = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDocumento.SuspendLayout()
        Me.fraBloqueioFornecedor.SuspendLayout()
        CType(Me.txtDescricaoBloqueio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDesbloqueioFornecedor.SuspendLayout()
        CType(Me.txtDescricaoDesbloqueio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(733, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'fraDocumento
        '
        Me.fraDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.fraDocumento.Controls.Add(Me.lblDocFornecedor_0)
        Me.fraDocumento.Controls.Add(Me.lblDocFornecedor_1)
        Me.fraDocumento.Controls.Add(Me.lblDataBloqueio_0)
        Me.fraDocumento.Controls.Add(Me.lblDataBloqueio_1)
        Me.fraDocumento.Controls.Add(Me.lblUsuarioResponsavel_0)
        Me.fraDocumento.Controls.Add(Me.lblUsuarioResponsavel_1)
        Me.fraDocumento.Controls.Add(Me.lblFornecedor)
        Me.fraDocumento.Controls.Add(Me.lblDescricaoFornecedor)
        Me.fraDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDocumento.Location = New System.Drawing.Point(12, 36)
        Me.fraDocumento.Name = "fraDocumento"
        Me.fraDocumento.Size = New System.Drawing.Size(709, 95)
        Me.fraDocumento.TabIndex = 0
        Me.fraDocumento.TabStop = False
        Me.fraDocumento.Text = "Dados do Bloqueio"
        '
        'lblDocFornecedor_0
        '
        Me.lblDocFornecedor_0.BackColor = System.Drawing.SystemColors.Control
        Me.lblDocFornecedor_0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDocFornecedor_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocFornecedor_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocFornecedor_0.Location = New System.Drawing.Point(6, 48)
        Me.lblDocFornecedor_0.Name = "lblDocFornecedor_0"
        Me.lblDocFornecedor_0.Size = New System.Drawing.Size(132, 27)
        Me.lblDocFornecedor_0.TabIndex = 24
        Me.lblDocFornecedor_0.Text = "Identificação Internacional - Empresas:"
        Me.lblDocFornecedor_0.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblDocFornecedor_1
        '
        Me.lblDocFornecedor_1.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDocFornecedor_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocFornecedor_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocFornecedor_1.Location = New System.Drawing.Point(142, 62)
        Me.lblDocFornecedor_1.Name = "lblDocFornecedor_1"
        Me.lblDocFornecedor_1.Size = New System.Drawing.Size(276, 13)
        Me.lblDocFornecedor_1.TabIndex = 23
        '
        'lblDataBloqueio_0
        '
        Me.lblDataBloqueio_0.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataBloqueio_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataBloqueio_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataBloqueio_0.Location = New System.Drawing.Point(423, 30)
        Me.lblDataBloqueio_0.Name = "lblDataBloqueio_0"
        Me.lblDataBloqueio_0.Size = New System.Drawing.Size(109, 15)
        Me.lblDataBloqueio_0.TabIndex = 22
        Me.lblDataBloqueio_0.Text = "Data do Bloqueio:"
        Me.lblDataBloqueio_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDataBloqueio_1
        '
        Me.lblDataBloqueio_1.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDataBloqueio_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataBloqueio_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataBloqueio_1.Location = New System.Drawing.Point(538, 31)
        Me.lblDataBloqueio_1.Name = "lblDataBloqueio_1"
        Me.lblDataBloqueio_1.Size = New System.Drawing.Size(165, 14)
        Me.lblDataBloqueio_1.TabIndex = 21
        '
        'lblUsuarioResponsavel_0
        '
        Me.lblUsuarioResponsavel_0.BackColor = System.Drawing.SystemColors.Control
        Me.lblUsuarioResponsavel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsuarioResponsavel_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsuarioResponsavel_0.Location = New System.Drawing.Point(420, 16)
        Me.lblUsuarioResponsavel_0.Name = "lblUsuarioResponsavel_0"
        Me.lblUsuarioResponsavel_0.Size = New System.Drawing.Size(113, 14)
        Me.lblUsuarioResponsavel_0.TabIndex = 20
        Me.lblUsuarioResponsavel_0.Text = "Usuário Responsável:"
        Me.lblUsuarioResponsavel_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUsuarioResponsavel_1
        '
        Me.lblUsuarioResponsavel_1.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblUsuarioResponsavel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsuarioResponsavel_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsuarioResponsavel_1.Location = New System.Drawing.Point(538, 16)
        Me.lblUsuarioResponsavel_1.Name = "lblUsuarioResponsavel_1"
        Me.lblUsuarioResponsavel_1.Size = New System.Drawing.Size(165, 14)
        Me.lblUsuarioResponsavel_1.TabIndex = 19
        '
        'lblFornecedor
        '
        Me.lblFornecedor.BackColor = System.Drawing.SystemColors.Control
        Me.lblFornecedor.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFornecedor.Location = New System.Drawing.Point(9, 16)
        Me.lblFornecedor.Name = "lblFornecedor"
        Me.lblFornecedor.Size = New System.Drawing.Size(129, 13)
        Me.lblFornecedor.TabIndex = 10
        Me.lblFornecedor.Text = "Fornecedor:"
        Me.lblFornecedor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDescricaoFornecedor
        '
        Me.lblDescricaoFornecedor.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDescricaoFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricaoFornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricaoFornecedor.Location = New System.Drawing.Point(142, 17)
        Me.lblDescricaoFornecedor.Name = "lblDescricaoFornecedor"
        Me.lblDescricaoFornecedor.Size = New System.Drawing.Size(276, 28)
        Me.lblDescricaoFornecedor.TabIndex = 9
        '
        'fraBloqueioFornecedor
        '
        Me.fraBloqueioFornecedor.Controls.Add(Me.lblCaracteres)
        Me.fraBloqueioFornecedor.Controls.Add(Me.txtDescricaoBloqueio)
        Me.fraBloqueioFornecedor.Location = New System.Drawing.Point(12, 137)
        Me.fraBloqueioFornecedor.Name = "fraBloqueioFornecedor"
        Me.fraBloqueioFornecedor.Size = New System.Drawing.Size(709, 106)
        Me.fraBloqueioFornecedor.TabIndex = 1
        Me.fraBloqueioFornecedor.TabStop = False
        Me.fraBloqueioFornecedor.Text = "Bloqueio"
        '
        'lblCaracteres
        '
        Me.lblCaracteres.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaracteres.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaracteres.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaracteres.Location = New System.Drawing.Point(398, 87)
        Me.lblCaracteres.Name = "lblCaracteres"
        Me.lblCaracteres.Size = New System.Drawing.Size(305, 13)
        Me.lblCaracteres.TabIndex = 28
        Me.lblCaracteres.Text = "Caracteres restantes: 200"
        Me.lblCaracteres.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCaracteres.Visible = False
        '
        'txtDescricaoBloqueio
        '
        Me.txtDescricaoBloqueio.Caption = "Descrição:"
        Me.txtDescricaoBloqueio.ConsiderNullAsZero = False
        Me.txtDescricaoBloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoBloqueio.KeyPreview = True
        Me.txtDescricaoBloqueio.Location = New System.Drawing.Point(49, 19)
        Me.txtDescricaoBloqueio.MaxLength = 200
        Me.txtDescricaoBloqueio.MultiLine = True
        Me.txtDescricaoBloqueio.Name = "txtDescricaoBloqueio"
        Me.txtDescricaoBloqueio.Size = New System.Drawing.Size(652, 65)
        Me.txtDescricaoBloqueio.TabIndex = 0
        '
        'lblCaracteresDesbloqueio
        '
        Me.lblCaracteresDesbloqueio.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaracteresDesbloqueio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaracteresDesbloqueio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaracteresDesbloqueio.Location = New System.Drawing.Point(398, 87)
        Me.lblCaracteresDesbloqueio.Name = "lblCaracteresDesbloqueio"
        Me.lblCaracteresDesbloqueio.Size = New System.Drawing.Size(305, 13)
        Me.lblCaracteresDesbloqueio.TabIndex = 28
        Me.lblCaracteresDesbloqueio.Text = "Caracteres restantes: 200"
        Me.lblCaracteresDesbloqueio.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCaracteresDesbloqueio.Visible = False
        '
        'fraDesbloqueioFornecedor
        '
        Me.fraDesbloqueioFornecedor.Controls.Add(Me.lblCaracteresDesbloqueio)
        Me.fraDesbloqueioFornecedor.Controls.Add(Me.txtDescricaoDesbloqueio)
        Me.fraDesbloqueioFornecedor.Location = New System.Drawing.Point(12, 249)
        Me.fraDesbloqueioFornecedor.Name = "fraDesbloqueioFornecedor"
        Me.fraDesbloqueioFornecedor.Size = New System.Drawing.Size(709, 106)
        Me.fraDesbloqueioFornecedor.TabIndex = 2
        Me.fraDesbloqueioFornecedor.TabStop = False
        Me.fraDesbloqueioFornecedor.Text = "Desbloqueio"
        '
        'txtDescricaoDesbloqueio
        '
        Me.txtDescricaoDesbloqueio.Caption = "Descrição:"
        Me.txtDescricaoDesbloqueio.ConsiderNullAsZero = False
        Me.txtDescricaoDesbloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoDesbloqueio.KeyPreview = True
        Me.txtDescricaoDesbloqueio.Location = New System.Drawing.Point(49, 19)
        Me.txtDescricaoDesbloqueio.MaxLength = 200
        Me.txtDescricaoDesbloqueio.MultiLine = True
        Me.txtDescricaoDesbloqueio.Name = "txtDescricaoDesbloqueio"
        Me.txtDescricaoDesbloqueio.Size = New System.Drawing.Size(652, 65)
        Me.txtDescricaoDesbloqueio.TabIndex = 0
        '
        'frmBloqueioFornecedor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(733, 369)
        Me.Controls.Add(Me.fraDesbloqueioFornecedor)
        Me.Controls.Add(Me.fraBloqueioFornecedor)
        Me.Controls.Add(Me.fraDocumento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(738, 91)
        Me.MaxButton = False
        Me.Name = "frmBloqueioFornecedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bloqueio de Fornecedor"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDocumento.ResumeLayout(False)
        Me.fraBloqueioFornecedor.ResumeLayout(False)
        CType(Me.txtDescricaoBloqueio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDesbloqueioFornecedor.ResumeLayout(False)
        CType(Me.txtDescricaoDesbloqueio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraDocumento As SUControls.SUFrame
    Public WithEvents lblDataBloqueio_0 As SUControls.SULabel
    Public WithEvents lblDataBloqueio_1 As SUControls.SULabel
    Public WithEvents lblUsuarioResponsavel_0 As SUControls.SULabel
    Public WithEvents lblUsuarioResponsavel_1 As SUControls.SULabel
    Public WithEvents lblFornecedor As SUControls.SULabel
    Public WithEvents lblDescricaoFornecedor As SUControls.SULabel
    Friend WithEvents fraBloqueioFornecedor As SUControls.SUFrame
    Public WithEvents lblCaracteres As SUControls.SULabel
    Public WithEvents txtDescricaoBloqueio As SUControls.SUMask
    Public WithEvents lblCaracteresDesbloqueio As SUControls.SULabel
    Friend WithEvents fraDesbloqueioFornecedor As SUControls.SUFrame
    Public WithEvents txtDescricaoDesbloqueio As SUControls.SUMask
    Public WithEvents lblDocFornecedor_0 As SUControls.SULabel
    Public WithEvents lblDocFornecedor_1 As SUControls.SULabel
End Class
