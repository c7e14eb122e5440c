<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContabilizaConvenioContrato
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Me.ocxFrame1 = New SUControls.SUFrame()
        Me.mskDtMovimento = New SUControls.SUMask()
        Me.mskcdHistorico = New SUControls.SUMask()
        Me.txtComplHistorico = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.lblvlACompensar = New SUControls.SULabel()
        Me.fraContrato = New SUControls.SUFrame()
        Me.mskcdContrato = New SUControls.SUMask()
        Me.mskDtAno = New SUControls.SUMask()
        Me.spnAno = New VBLibrary.VB6UpDown()
        Me.txtNrContratoSuperior = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ocxFrame1.SuspendLayout()
        CType(Me.mskDtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtComplHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContrato.SuspendLayout()
        CType(Me.mskcdContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContratoSuperior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.mskDtMovimento)
        Me.ocxFrame1.Controls.Add(Me.mskcdHistorico)
        Me.ocxFrame1.Controls.Add(Me.txtComplHistorico)
        Me.ocxFrame1.Controls.Add(Me.Label3)
        Me.ocxFrame1.Controls.Add(Me.lblvlACompensar)
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(4, 83)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(611, 140)
        Me.ocxFrame1.TabIndex = 3
        Me.ocxFrame1.TabStop = False
        '
        'mskDtMovimento
        '
        Me.mskDtMovimento.Caption = "Data de Movimento:"
        Me.mskDtMovimento.ConsiderNullAsZero = False
        Me.mskDtMovimento.DataType = SUControls.SUMaskDataType.MaskDate
        Me.mskDtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMovimento.HelpButton = True
        Me.mskDtMovimento.KeyPreview = True
        Me.mskDtMovimento.Location = New System.Drawing.Point(5, 13)
        Me.mskDtMovimento.Mask = "DD/MM/YYYY"
        Me.mskDtMovimento.Name = "mskDtMovimento"
        Me.mskDtMovimento.Scrollbars = SUControls.SUMaskScrollbars.ScrollBoth
        Me.mskDtMovimento.Size = New System.Drawing.Size(204, 20)
        Me.mskDtMovimento.TabIndex = 3
        Me.mskDtMovimento.Version = SUControls.SUMaskButton.SearchButton
        '
        'mskcdHistorico
        '
        Me.mskcdHistorico.Caption = "Histórico:"
        Me.mskcdHistorico.ConsiderNullAsZero = False
        Me.mskcdHistorico.ConsiderNumberAsString = True
        Me.mskcdHistorico.DataType = SUControls.SUMaskDataType.MaskInteger
        Me.mskcdHistorico.DescriptionLength = 25
        Me.mskcdHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdHistorico.HelpButton = True
        Me.mskcdHistorico.KeyPreview = True
        Me.mskcdHistorico.Location = New System.Drawing.Point(56, 54)
        Me.mskcdHistorico.Mask = "###"
        Me.mskcdHistorico.Name = "mskcdHistorico"
        Me.mskcdHistorico.Scrollbars = SUControls.SUMaskScrollbars.ScrollBoth
        Me.mskcdHistorico.Size = New System.Drawing.Size(401, 20)
        Me.mskcdHistorico.TabIndex = 4
        '
        'txtComplHistorico
        '
        Me.txtComplHistorico.Caption = "Complemento:"
        Me.txtComplHistorico.ConsiderNullAsZero = False
        Me.txtComplHistorico.ConsiderNumberAsString = True
        Me.txtComplHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComplHistorico.KeyPreview = True
        Me.txtComplHistorico.Location = New System.Drawing.Point(32, 76)
        Me.txtComplHistorico.MaxLength = 5000
        Me.txtComplHistorico.MultiLine = True
        Me.txtComplHistorico.Name = "txtComplHistorico"
        Me.txtComplHistorico.Size = New System.Drawing.Size(568, 57)
        Me.txtComplHistorico.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(73, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Valor:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlACompensar
        '
        Me.lblvlACompensar.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblvlACompensar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlACompensar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlACompensar.Location = New System.Drawing.Point(109, 37)
        Me.lblvlACompensar.Name = "lblvlACompensar"
        Me.lblvlACompensar.Size = New System.Drawing.Size(108, 13)
        Me.lblvlACompensar.TabIndex = 10
        '
        'fraContrato
        '
        Me.fraContrato.BackColor = System.Drawing.SystemColors.Control
        Me.fraContrato.Controls.Add(Me.mskcdContrato)
        Me.fraContrato.Controls.Add(Me.mskDtAno)
        Me.fraContrato.Controls.Add(Me.spnAno)
        Me.fraContrato.Controls.Add(Me.txtNrContratoSuperior)
        Me.fraContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContrato.Location = New System.Drawing.Point(4, 37)
        Me.fraContrato.Name = "fraContrato"
        Me.fraContrato.Size = New System.Drawing.Size(611, 46)
        Me.fraContrato.TabIndex = 0
        Me.fraContrato.TabStop = False
        Me.fraContrato.Text = "Dados do Contrato"
        '
        'mskcdContrato
        '
        Me.mskcdContrato.Caption = "Número do Contrato:"
        Me.mskcdContrato.ConsiderNullAsZero = False
        Me.mskcdContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContrato.HelpButton = True
        Me.mskcdContrato.KeyPreview = True
        Me.mskcdContrato.Location = New System.Drawing.Point(165, 16)
        Me.mskcdContrato.MaxLength = 12
        Me.mskcdContrato.Name = "mskcdContrato"
        Me.mskcdContrato.Scrollbars = SUControls.SUMaskScrollbars.ScrollBoth
        Me.mskcdContrato.Size = New System.Drawing.Size(212, 20)
        Me.mskcdContrato.TabIndex = 1
        '
        'mskDtAno
        '
        Me.mskDtAno.Caption = "Ano do Contrato:"
        Me.mskDtAno.ConsiderNullAsZero = False
        Me.mskDtAno.DataType = SUControls.SUMaskDataType.MaskInteger
        Me.mskDtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAno.KeyPreview = True
        Me.mskDtAno.Location = New System.Drawing.Point(9, 16)
        Me.mskDtAno.Mask = "####"
        Me.mskDtAno.Name = "mskDtAno"
        Me.mskDtAno.Scrollbars = SUControls.SUMaskScrollbars.ScrollBoth
        Me.mskDtAno.Size = New System.Drawing.Size(125, 20)
        Me.mskDtAno.TabIndex = 0
        '
        'spnAno
        '
        Me.spnAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnAno.Location = New System.Drawing.Point(135, 16)
        Me.spnAno.Name = "spnAno"
        Me.spnAno.Size = New System.Drawing.Size(13, 19)
        Me.spnAno.TabIndex = 8
        Me.spnAno.TabStop = False
        '
        'txtNrContratoSuperior
        '
        Me.txtNrContratoSuperior.Caption = "Termo Aditivo:"
        Me.txtNrContratoSuperior.ConsiderNullAsZero = False
        Me.txtNrContratoSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContratoSuperior.HelpButton = True
        Me.txtNrContratoSuperior.KeyPreview = True
        Me.txtNrContratoSuperior.Location = New System.Drawing.Point(392, 16)
        Me.txtNrContratoSuperior.MaxLength = 12
        Me.txtNrContratoSuperior.Name = "txtNrContratoSuperior"
        Me.txtNrContratoSuperior.Size = New System.Drawing.Size(171, 20)
        Me.txtNrContratoSuperior.TabIndex = 2
        Me.txtNrContratoSuperior.Visible = False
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
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(619, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmContabilizaConvenioContrato
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(619, 226)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFrame1)
        Me.Controls.Add(Me.fraContrato)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmContabilizaConvenioContrato"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lançamento em Contas de Controle"
        Me.ocxFrame1.ResumeLayout(False)
        CType(Me.mskDtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtComplHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContrato.ResumeLayout(False)
        CType(Me.mskcdContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContratoSuperior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents mskDtMovimento As SUControls.SUMask
    Public WithEvents mskcdHistorico As SUControls.SUMask
    Public WithEvents txtComplHistorico As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblvlACompensar As SUControls.SULabel
    Public WithEvents fraContrato As SUControls.SUFrame
    Public WithEvents mskcdContrato As SUControls.SUMask
    Public WithEvents mskDtAno As SUControls.SUMask
    Public WithEvents spnAno As VBLibrary.VB6UpDown
    Public WithEvents txtNrContratoSuperior As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
