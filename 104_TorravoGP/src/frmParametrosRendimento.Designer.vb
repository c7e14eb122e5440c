<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosRendimento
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmSubTopico = New SUControls.SUFrame()
        Me.cboTipoFormatacao = New SUControls.SUComboBox()
        Me.chkResequenceia = New SUControls.SUCheckBox()
        Me.chkIRRF = New SUControls.SUCheckBox()
        Me.chkImpressao = New SUControls.SUCheckBox()
        Me.txtnaSubTopico = New SUControls.SUMask()
        Me.txtdsSubTopico = New SUControls.SUMask()
        Me.mskcdSubTopico = New SUControls.SUMask()
        Me.lblTipoFormatacao = New SUControls.SULabel()
        Me.frmTopico = New SUControls.SUFrame()
        Me.txtnaTopico = New SUControls.SUMask()
        Me.mskcdTopico = New SUControls.SUMask()
        Me.txtdsTopico = New SUControls.SUMask()
        Me.frmVerbas = New SUControls.SUFrame()
        Me.mskMes = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.mskAnoBase = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdOperadora = New SUControls.SUMask()
        Me.frmSubTopico.SuspendLayout()
        CType(Me.txtnaSubTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsSubTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSubTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmTopico.SuspendLayout()
        CType(Me.txtnaTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTopico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmVerbas.SuspendLayout()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmSubTopico
        '
        Me.frmSubTopico.BackColor = System.Drawing.SystemColors.Control
        Me.frmSubTopico.Controls.Add(Me.cboTipoFormatacao)
        Me.frmSubTopico.Controls.Add(Me.chkResequenceia)
        Me.frmSubTopico.Controls.Add(Me.chkIRRF)
        Me.frmSubTopico.Controls.Add(Me.chkImpressao)
        Me.frmSubTopico.Controls.Add(Me.txtnaSubTopico)
        Me.frmSubTopico.Controls.Add(Me.txtdsSubTopico)
        Me.frmSubTopico.Controls.Add(Me.mskcdSubTopico)
        Me.frmSubTopico.Controls.Add(Me.lblTipoFormatacao)
        Me.frmSubTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSubTopico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSubTopico.Location = New System.Drawing.Point(4, 135)
        Me.frmSubTopico.Name = "frmSubTopico"
        Me.frmSubTopico.Size = New System.Drawing.Size(721, 97)
        Me.frmSubTopico.TabIndex = 4
        Me.frmSubTopico.TabStop = False
        Me.frmSubTopico.Text = "SubTópico"
        '
        'cboTipoFormatacao
        '
        Me.cboTipoFormatacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFormatacao.Location = New System.Drawing.Point(92, 72)
        Me.cboTipoFormatacao.Name = "cboTipoFormatacao"
        Me.cboTipoFormatacao.Size = New System.Drawing.Size(622, 21)
        Me.cboTipoFormatacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoFormatacao.TabIndex = 7
        '
        'chkResequenceia
        '
        Me.chkResequenceia.BackColor = System.Drawing.SystemColors.Control
        Me.chkResequenceia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResequenceia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResequenceia.Location = New System.Drawing.Point(606, 15)
        Me.chkResequenceia.Name = "chkResequenceia"
        Me.chkResequenceia.Size = New System.Drawing.Size(115, 18)
        Me.chkResequenceia.TabIndex = 8
        Me.chkResequenceia.Text = "&Resequencia"
        Me.chkResequenceia.UseVisualStyleBackColor = False
        Me.chkResequenceia.Visible = False
        '
        'chkIRRF
        '
        Me.chkIRRF.BackColor = System.Drawing.SystemColors.Control
        Me.chkIRRF.Checked = True
        Me.chkIRRF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIRRF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIRRF.Location = New System.Drawing.Point(606, 53)
        Me.chkIRRF.Name = "chkIRRF"
        Me.chkIRRF.Size = New System.Drawing.Size(115, 18)
        Me.chkIRRF.TabIndex = 10
        Me.chkIRRF.Text = "&DIRF"
        Me.chkIRRF.UseVisualStyleBackColor = False
        '
        'chkImpressao
        '
        Me.chkImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpressao.Location = New System.Drawing.Point(606, 34)
        Me.chkImpressao.Name = "chkImpressao"
        Me.chkImpressao.Size = New System.Drawing.Size(115, 18)
        Me.chkImpressao.TabIndex = 9
        Me.chkImpressao.Text = "&Comprovante"
        Me.chkImpressao.UseVisualStyleBackColor = False
        '
        'txtnaSubTopico
        '
        Me.txtnaSubTopico.Caption = "Descrição Abreviada:"
        Me.txtnaSubTopico.ConsiderNullAsZero = False
        Me.txtnaSubTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnaSubTopico.KeyPreview = True
        Me.txtnaSubTopico.Location = New System.Drawing.Point(147, 12)
        Me.txtnaSubTopico.MaxLength = 20
        Me.txtnaSubTopico.Name = "txtnaSubTopico"
        Me.txtnaSubTopico.Size = New System.Drawing.Size(397, 20)
        Me.txtnaSubTopico.TabIndex = 5
        '
        'txtdsSubTopico
        '
        Me.txtdsSubTopico.Caption = "Descrição:"
        Me.txtdsSubTopico.ConsiderNullAsZero = False
        Me.txtdsSubTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsSubTopico.KeyPreview = True
        Me.txtdsSubTopico.Location = New System.Drawing.Point(32, 36)
        Me.txtdsSubTopico.MaxLength = 120
        Me.txtdsSubTopico.MultiLine = True
        Me.txtdsSubTopico.Name = "txtdsSubTopico"
        Me.txtdsSubTopico.Size = New System.Drawing.Size(517, 33)
        Me.txtdsSubTopico.TabIndex = 6
        '
        'mskcdSubTopico
        '
        Me.mskcdSubTopico.Alignment = SUControls.SUMaskAlignment.far
        Me.mskcdSubTopico.Caption = "Código:"
        Me.mskcdSubTopico.ConsiderNullAsZero = False
        Me.mskcdSubTopico.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdSubTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSubTopico.HelpButton = True
        Me.mskcdSubTopico.KeyPreview = True
        Me.mskcdSubTopico.Location = New System.Drawing.Point(48, 13)
        Me.mskcdSubTopico.Mask = "##"
        Me.mskcdSubTopico.Name = "mskcdSubTopico"
        Me.mskcdSubTopico.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdSubTopico.Size = New System.Drawing.Size(86, 20)
        Me.mskcdSubTopico.TabIndex = 4
        '
        'lblTipoFormatacao
        '
        Me.lblTipoFormatacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoFormatacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoFormatacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoFormatacao.Location = New System.Drawing.Point(1, 74)
        Me.lblTipoFormatacao.Name = "lblTipoFormatacao"
        Me.lblTipoFormatacao.Size = New System.Drawing.Size(89, 17)
        Me.lblTipoFormatacao.TabIndex = 24
        Me.lblTipoFormatacao.Text = "Tipo de Registro:"
        Me.lblTipoFormatacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTopico
        '
        Me.frmTopico.BackColor = System.Drawing.SystemColors.Control
        Me.frmTopico.Controls.Add(Me.txtnaTopico)
        Me.frmTopico.Controls.Add(Me.mskcdTopico)
        Me.frmTopico.Controls.Add(Me.txtdsTopico)
        Me.frmTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTopico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTopico.Location = New System.Drawing.Point(4, 59)
        Me.frmTopico.Name = "frmTopico"
        Me.frmTopico.Size = New System.Drawing.Size(721, 73)
        Me.frmTopico.TabIndex = 1
        Me.frmTopico.TabStop = False
        Me.frmTopico.Text = "Tópico"
        '
        'txtnaTopico
        '
        Me.txtnaTopico.Caption = "Descrição Abreviada:"
        Me.txtnaTopico.ConsiderNullAsZero = False
        Me.txtnaTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnaTopico.KeyPreview = True
        Me.txtnaTopico.Location = New System.Drawing.Point(232, 12)
        Me.txtnaTopico.MaxLength = 20
        Me.txtnaTopico.Name = "txtnaTopico"
        Me.txtnaTopico.Size = New System.Drawing.Size(469, 20)
        Me.txtnaTopico.TabIndex = 2
        '
        'mskcdTopico
        '
        Me.mskcdTopico.Alignment = SUControls.SUMaskAlignment.far
        Me.mskcdTopico.Caption = "Código:"
        Me.mskcdTopico.ConsiderNullAsZero = False
        Me.mskcdTopico.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTopico.HelpButton = True
        Me.mskcdTopico.KeyPreview = True
        Me.mskcdTopico.Location = New System.Drawing.Point(47, 12)
        Me.mskcdTopico.Mask = "#"
        Me.mskcdTopico.Name = "mskcdTopico"
        Me.mskcdTopico.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTopico.Size = New System.Drawing.Size(78, 20)
        Me.mskcdTopico.TabIndex = 1
        '
        'txtdsTopico
        '
        Me.txtdsTopico.Caption = "Descrição:"
        Me.txtdsTopico.ConsiderNullAsZero = False
        Me.txtdsTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTopico.KeyPreview = True
        Me.txtdsTopico.Location = New System.Drawing.Point(31, 36)
        Me.txtdsTopico.MaxLength = 120
        Me.txtdsTopico.MultiLine = True
        Me.txtdsTopico.Name = "txtdsTopico"
        Me.txtdsTopico.Size = New System.Drawing.Size(686, 33)
        Me.txtdsTopico.TabIndex = 3
        '
        'frmVerbas
        '
        Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.frmVerbas.Controls.Add(Me.mskMes)
        Me.frmVerbas.Controls.Add(Me.tgrnrCampo)
        Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmVerbas.Location = New System.Drawing.Point(4, 236)
        Me.frmVerbas.Name = "frmVerbas"
        Me.frmVerbas.Size = New System.Drawing.Size(720, 136)
        Me.frmVerbas.TabIndex = 11
        Me.frmVerbas.TabStop = False
        Me.frmVerbas.Text = "Verbas"
        '
        'mskMes
        '
        Me.mskMes.Alignment = SUControls.SUMaskAlignment.far
        Me.mskMes.Caption = "Mês:"
        Me.mskMes.ConsiderNullAsZero = False
        Me.mskMes.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskMes.DescriptionLength = 25
        Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMes.HelpButton = True
        Me.mskMes.KeyPreview = True
        Me.mskMes.Location = New System.Drawing.Point(51, 11)
        Me.mskMes.Mask = "#0"
        Me.mskMes.Name = "mskMes"
        Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskMes.Size = New System.Drawing.Size(354, 20)
        Me.mskMes.TabIndex = 11
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.far
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Código"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.none
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 13
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.near
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.none
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 90
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.near
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.none
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 5
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Belove
        Me.tgrnrCampo.Location = New System.Drawing.Point(22, 34)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(687, 88)
        Me.tgrnrCampo.TabIndex = 12
        '
        'mskAnoBase
        '
        Me.mskAnoBase.Alignment = SUControls.SUMaskAlignment.far
        Me.mskAnoBase.Caption = "Ano Base:"
        Me.mskAnoBase.ConsiderNullAsZero = False
        Me.mskAnoBase.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoBase.KeyPreview = True
        Me.mskAnoBase.Location = New System.Drawing.Point(35, 39)
        Me.mskAnoBase.Mask = "####"
        Me.mskAnoBase.Name = "mskAnoBase"
        Me.mskAnoBase.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskAnoBase.Size = New System.Drawing.Size(101, 20)
        Me.mskAnoBase.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(738, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'mskcdOperadora
        '
        Me.mskcdOperadora.Alignment = SUControls.SUMaskAlignment.far
        Me.mskcdOperadora.Caption = "Operadora:"
        Me.mskcdOperadora.ConsiderNullAsZero = False
        Me.mskcdOperadora.DescriptionLength = 35
        Me.mskcdOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOperadora.HelpButton = True
        Me.mskcdOperadora.HelpContextID = 30010
        Me.mskcdOperadora.KeyPreview = True
        Me.mskcdOperadora.Location = New System.Drawing.Point(16, 384)
        Me.mskcdOperadora.MaxLength = 8
        Me.mskcdOperadora.Name = "mskcdOperadora"
        Me.mskcdOperadora.Size = New System.Drawing.Size(517, 20)
        Me.mskcdOperadora.TabIndex = 25
        '
        'frmParametrosRendimento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(738, 415)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmSubTopico)
        Me.Controls.Add(Me.frmTopico)
        Me.Controls.Add(Me.frmVerbas)
        Me.Controls.Add(Me.mskAnoBase)
        Me.Controls.Add(Me.mskcdOperadora)
        Me.HelpContextID = 172000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(117, 255)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrosRendimento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Verba da DIRF/Comprovante"
        Me.frmSubTopico.ResumeLayout(False)
        CType(Me.txtnaSubTopico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsSubTopico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSubTopico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmTopico.ResumeLayout(False)
        CType(Me.txtnaTopico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTopico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmVerbas.ResumeLayout(False)
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents frmSubTopico As SUControls.SUFrame
    Public WithEvents cboTipoFormatacao As SUControls.SUComboBox
    Public WithEvents chkResequenceia As SUControls.SUCheckBox
    Public WithEvents chkIRRF As SUControls.SUCheckBox
    Public WithEvents chkImpressao As SUControls.SUCheckBox
    Public WithEvents txtnaSubTopico As SUControls.SUMask
    Public WithEvents txtdsSubTopico As SUControls.SUMask
    Public WithEvents mskcdSubTopico As SUControls.SUMask
    Public WithEvents lblTipoFormatacao As SUControls.SULabel
    Public WithEvents frmTopico As SUControls.SUFrame
    Public WithEvents txtnaTopico As SUControls.SUMask
    Public WithEvents mskcdTopico As SUControls.SUMask
    Public WithEvents txtdsTopico As SUControls.SUMask
    Public WithEvents frmVerbas As SUControls.SUFrame
    Public WithEvents mskMes As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents mskAnoBase As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdOperadora As SUControls.SUMask

End Class
