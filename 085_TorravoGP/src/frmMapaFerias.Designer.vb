<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapaFerias
    Inherits frmBase

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents OptDataPagamento As SUControls.SUOptionButton
    Public WithEvents OptDtInicioProgramacao As SUControls.SUOptionButton
    Public WithEvents MskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents fraTpFerias As SUControls.SUFrame
    Public WithEvents mskCdTipoFerias As SUControls.SUMask
    Public WithEvents chkSaltaPagMatricula As SUControls.SUCheckBox
    Public WithEvents chkImpTodasDeAte As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents optPeriodoFechado As SUControls.SUOptionButton
    Public WithEvents optPeriodoAberto As SUControls.SUOptionButton
    Public WithEvents optTodosPeriodos As SUControls.SUOptionButton
    Public WithEvents CboInSituacao As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label2 As SUControls.SULabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapaFerias))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.OptDataPagamento = New SUControls.SUOptionButton()
        Me.OptDtInicioProgramacao = New SUControls.SUOptionButton()
        Me.MskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.fraTpFerias = New SUControls.SUFrame()
        Me.mskCdTipoFerias = New SUControls.SUMask()
        Me.chkSaltaPagMatricula = New SUControls.SUCheckBox()
        Me.chkImpTodasDeAte = New SUControls.SUCheckBox()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.optPeriodoFechado = New SUControls.SUOptionButton()
        Me.optPeriodoAberto = New SUControls.SUOptionButton()
        Me.optTodosPeriodos = New SUControls.SUOptionButton()
        Me.CboInSituacao = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label2 = New SUControls.SULabel()
        Me.Frame3D1.SuspendLayout()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTpFerias.SuspendLayout()
        CType(Me.mskCdTipoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.OptDataPagamento)
        Me.Frame3D1.Controls.Add(Me.OptDtInicioProgramacao)
        Me.Frame3D1.Controls.Add(Me.MskDtAte)
        Me.Frame3D1.Controls.Add(Me.mskDtDe)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(12, 38)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(408, 77)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'OptDataPagamento
        '
        Me.OptDataPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.OptDataPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDataPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDataPagamento.Location = New System.Drawing.Point(260, 18)
        Me.OptDataPagamento.Name = "OptDataPagamento"
        Me.OptDataPagamento.Size = New System.Drawing.Size(131, 19)
        Me.OptDataPagamento.TabIndex = 15
        Me.OptDataPagamento.TabStop = True
        Me.OptDataPagamento.Text = "Data de Pagamento"
        Me.OptDataPagamento.UseVisualStyleBackColor = False
        '
        'OptDtInicioProgramacao
        '
        Me.OptDtInicioProgramacao.BackColor = System.Drawing.SystemColors.Control
        Me.OptDtInicioProgramacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDtInicioProgramacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDtInicioProgramacao.Location = New System.Drawing.Point(10, 18)
        Me.OptDtInicioProgramacao.Name = "OptDtInicioProgramacao"
        Me.OptDtInicioProgramacao.Size = New System.Drawing.Size(179, 19)
        Me.OptDtInicioProgramacao.TabIndex = 14
        Me.OptDtInicioProgramacao.TabStop = True
        Me.OptDtInicioProgramacao.Text = "Data de ínicio da Programação"
        Me.OptDtInicioProgramacao.UseVisualStyleBackColor = False
        '
        'MskDtAte
        '
        Me.MskDtAte.Caption = "Até:"
        Me.MskDtAte.ConsiderNullAsZero = False
        Me.MskDtAte.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtAte.Enabled = False
        Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtAte.KeyPreview = True
        Me.MskDtAte.Location = New System.Drawing.Point(258, 46)
        Me.MskDtAte.Mask = "DD/MM/YYYY"
        Me.MskDtAte.Name = "MskDtAte"
        Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.MskDtAte.Size = New System.Drawing.Size(110, 20)
        Me.MskDtAte.TabIndex = 3
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(9, 46)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskDtDe.Size = New System.Drawing.Size(110, 20)
        Me.mskDtDe.TabIndex = 2
        '
        'fraTpFerias
        '
        Me.fraTpFerias.BackColor = System.Drawing.SystemColors.Control
        Me.fraTpFerias.Controls.Add(Me.mskCdTipoFerias)
        Me.fraTpFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTpFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTpFerias.Location = New System.Drawing.Point(12, 118)
        Me.fraTpFerias.Name = "fraTpFerias"
        Me.fraTpFerias.Size = New System.Drawing.Size(408, 57)
        Me.fraTpFerias.TabIndex = 4
        Me.fraTpFerias.TabStop = False
        Me.fraTpFerias.Text = "Tipo de Férias"
        '
        'mskCdTipoFerias
        '
        Me.mskCdTipoFerias.Caption = "Código do Tipo de Férias:"
        Me.mskCdTipoFerias.ConsiderNullAsZero = False
        Me.mskCdTipoFerias.DataType = SUControls.SUMaskDataType.InteiroSemSinal
        Me.mskCdTipoFerias.DescriptionLength = 19
        Me.mskCdTipoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoFerias.HelpButton = True
        Me.mskCdTipoFerias.KeyPreview = True
        Me.mskCdTipoFerias.Location = New System.Drawing.Point(12, 24)
        Me.mskCdTipoFerias.Mask = "#0"
        Me.mskCdTipoFerias.Name = "mskCdTipoFerias"
        Me.mskCdTipoFerias.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskCdTipoFerias.Size = New System.Drawing.Size(389, 20)
        Me.mskCdTipoFerias.TabIndex = 5
        '
        'chkSaltaPagMatricula
        '
        Me.chkSaltaPagMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaltaPagMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaltaPagMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaltaPagMatricula.Location = New System.Drawing.Point(12, 305)
        Me.chkSaltaPagMatricula.Name = "chkSaltaPagMatricula"
        Me.chkSaltaPagMatricula.Size = New System.Drawing.Size(224, 18)
        Me.chkSaltaPagMatricula.TabIndex = 13
        Me.chkSaltaPagMatricula.Text = "Saltar página por &Matrícula"
        Me.chkSaltaPagMatricula.UseVisualStyleBackColor = False
        '
        'chkImpTodasDeAte
        '
        Me.chkImpTodasDeAte.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpTodasDeAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpTodasDeAte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpTodasDeAte.Location = New System.Drawing.Point(12, 285)
        Me.chkImpTodasDeAte.Name = "chkImpTodasDeAte"
        Me.chkImpTodasDeAte.Size = New System.Drawing.Size(224, 18)
        Me.chkImpTodasDeAte.TabIndex = 12
        Me.chkImpTodasDeAte.Text = "Imprimir períodos na &data informada"
        Me.chkImpTodasDeAte.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.optPeriodoFechado)
        Me.Frame3D2.Controls.Add(Me.optPeriodoAberto)
        Me.Frame3D2.Controls.Add(Me.optTodosPeriodos)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(12, 182)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(408, 48)
        Me.Frame3D2.TabIndex = 6
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Situação do Período"
        '
        'optPeriodoFechado
        '
        Me.optPeriodoFechado.BackColor = System.Drawing.SystemColors.Control
        Me.optPeriodoFechado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPeriodoFechado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPeriodoFechado.Location = New System.Drawing.Point(304, 16)
        Me.optPeriodoFechado.Name = "optPeriodoFechado"
        Me.optPeriodoFechado.Size = New System.Drawing.Size(75, 19)
        Me.optPeriodoFechado.TabIndex = 9
        Me.optPeriodoFechado.TabStop = True
        Me.optPeriodoFechado.Text = "&Fechado"
        Me.optPeriodoFechado.UseVisualStyleBackColor = False
        '
        'optPeriodoAberto
        '
        Me.optPeriodoAberto.BackColor = System.Drawing.SystemColors.Control
        Me.optPeriodoAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPeriodoAberto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPeriodoAberto.Location = New System.Drawing.Point(168, 16)
        Me.optPeriodoAberto.Name = "optPeriodoAberto"
        Me.optPeriodoAberto.Size = New System.Drawing.Size(69, 19)
        Me.optPeriodoAberto.TabIndex = 8
        Me.optPeriodoAberto.TabStop = True
        Me.optPeriodoAberto.Text = "&Aberto"
        Me.optPeriodoAberto.UseVisualStyleBackColor = False
        '
        'optTodosPeriodos
        '
        Me.optTodosPeriodos.BackColor = System.Drawing.SystemColors.Control
        Me.optTodosPeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodosPeriodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodosPeriodos.Location = New System.Drawing.Point(8, 18)
        Me.optTodosPeriodos.Name = "optTodosPeriodos"
        Me.optTodosPeriodos.Size = New System.Drawing.Size(63, 19)
        Me.optTodosPeriodos.TabIndex = 7
        Me.optTodosPeriodos.TabStop = True
        Me.optTodosPeriodos.Text = "&Todos"
        Me.optTodosPeriodos.UseVisualStyleBackColor = False
        '
        'CboInSituacao
        '
        Me.CboInSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboInSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboInSituacao.Location = New System.Drawing.Point(74, 250)
        Me.CboInSituacao.Name = "CboInSituacao"
        Me.CboInSituacao.Size = New System.Drawing.Size(131, 21)
        Me.CboInSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CboInSituacao.TabIndex = 11
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(427, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(14, 254)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 15)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Situação:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMapaFerias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(427, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraTpFerias)
        Me.Controls.Add(Me.chkSaltaPagMatricula)
        Me.Controls.Add(Me.chkImpTodasDeAte)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.CboInSituacao)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 971000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(382, 351)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMapaFerias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mapa de Férias"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTpFerias.ResumeLayout(False)
        CType(Me.mskCdTipoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
