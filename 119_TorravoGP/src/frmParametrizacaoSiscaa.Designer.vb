<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoSiscaa
    Inherits GP.frmBase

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
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.frmResponsavel = New SUControls.SUFrame()
        Me.mskResponsavelInformacao = New SUControls.SUMask()
        Me.mskResponsavelGeracao = New SUControls.SUMask()
        Me.mskcdSituacaoContrato = New SUControls.SUMask()
        Me.Label1_000 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.TgrComplPensao = New SUControls.SUGrid()
        Me.lblDsVinculo = New SUControls.SULabel()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.tgrComplAposentadoria = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        Me.frmResponsavel.SuspendLayout()
        CType(Me.mskResponsavelInformacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskResponsavelGeracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSituacaoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.TgrComplPensao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.tgrComplAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 44)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(594, 282)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 1
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.ocxTabAssist1)
        Me.picTabs_TabPage0.Controls.Add(Me.frmResponsavel)
        Me.picTabs_TabPage0.Controls.Add(Me.mskcdSituacaoContrato)
        Me.picTabs_TabPage0.Controls.Add(Me.Label1_000)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(586, 254)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Parametrização"
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(500, 204)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 9
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'frmResponsavel
        '
        Me.frmResponsavel.BackColor = System.Drawing.SystemColors.Control
        Me.frmResponsavel.Controls.Add(Me.mskResponsavelInformacao)
        Me.frmResponsavel.Controls.Add(Me.mskResponsavelGeracao)
        Me.frmResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmResponsavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmResponsavel.Location = New System.Drawing.Point(12, 36)
        Me.frmResponsavel.Name = "frmResponsavel"
        Me.frmResponsavel.Size = New System.Drawing.Size(459, 83)
        Me.frmResponsavel.TabIndex = 3
        Me.frmResponsavel.TabStop = False
        Me.frmResponsavel.Text = "Nome Responsável"
        '
        'mskResponsavelInformacao
        '
        Me.mskResponsavelInformacao.Caption = "Pela &Informação:"
        Me.mskResponsavelInformacao.ConsiderNullAsZero = False
        Me.mskResponsavelInformacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskResponsavelInformacao.HelpContextID = 400101
        Me.mskResponsavelInformacao.KeyPreview = True
        Me.mskResponsavelInformacao.Location = New System.Drawing.Point(32, 20)
        Me.mskResponsavelInformacao.MaxLength = 40
        Me.mskResponsavelInformacao.Name = "mskResponsavelInformacao"
        Me.mskResponsavelInformacao.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarsHorizontal
        Me.mskResponsavelInformacao.Size = New System.Drawing.Size(403, 20)
        Me.mskResponsavelInformacao.StringCase = SUControls.SUMaskStringCase.suStringCaseUpperCase
        Me.mskResponsavelInformacao.TabIndex = 4
        '
        'mskResponsavelGeracao
        '
        Me.mskResponsavelGeracao.Caption = "Pela &Geração:"
        Me.mskResponsavelGeracao.ConsiderNullAsZero = False
        Me.mskResponsavelGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskResponsavelGeracao.HelpContextID = 400102
        Me.mskResponsavelGeracao.KeyPreview = True
        Me.mskResponsavelGeracao.Location = New System.Drawing.Point(44, 52)
        Me.mskResponsavelGeracao.MaxLength = 40
        Me.mskResponsavelGeracao.Name = "mskResponsavelGeracao"
        Me.mskResponsavelGeracao.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarsHorizontal
        Me.mskResponsavelGeracao.Size = New System.Drawing.Size(392, 20)
        Me.mskResponsavelGeracao.StringCase = SUControls.SUMaskStringCase.suStringCaseUpperCase
        Me.mskResponsavelGeracao.TabIndex = 5
        '
        'mskcdSituacaoContrato
        '
        Me.mskcdSituacaoContrato.BackColor = System.Drawing.SystemColors.Control
        Me.mskcdSituacaoContrato.Caption = "&Situação Contrato:"
        Me.mskcdSituacaoContrato.ConsiderNullAsZero = False
        Me.mskcdSituacaoContrato.DataType = SUControls.SUMaskDataType.suDataTypeNumeric
        Me.mskcdSituacaoContrato.DescriptionLength = 35
        Me.mskcdSituacaoContrato.Enabled = False
        Me.mskcdSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSituacaoContrato.HelpButton = True
        Me.mskcdSituacaoContrato.HelpContextID = 400103
        Me.mskcdSituacaoContrato.KeyPreview = True
        Me.mskcdSituacaoContrato.Location = New System.Drawing.Point(4, 140)
        Me.mskcdSituacaoContrato.Locked6 = True
        Me.mskcdSituacaoContrato.Mask = "###0"
        Me.mskcdSituacaoContrato.Name = "mskcdSituacaoContrato"
        Me.mskcdSituacaoContrato.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarsHorizontal
        Me.mskcdSituacaoContrato.Size = New System.Drawing.Size(551, 20)
        Me.mskcdSituacaoContrato.TabIndex = 7
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(202, 59)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(311, 24)
        Me.Label1_000.TabIndex = 6
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.ocxTabAssist2)
        Me.picTabs_TabPage1.Controls.Add(Me.TgrComplPensao)
        Me.picTabs_TabPage1.Controls.Add(Me.lblDsVinculo)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(586, 254)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Verbas Complemento Pensão"
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(504, 196)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 12
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'TgrComplPensao
        '
        Me.TgrComplPensao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TgrComplPensao.AutoRedraw = True
        Me.TgrComplPensao.Editable = True
        Me.TgrComplPensao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrComplPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrComplPensao.HelpContextID = 204000
        Me.TgrComplPensao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suGridAlignRight
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suNumberColumn
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HelpContextID = 400104
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suGridAlignLeft
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 41
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn1)
        SUGridLayout3.Columns.Add(SUGridColumn2)
        Me.TgrComplPensao.Layouts.Add(SUGridLayout3)
        Me.TgrComplPensao.LineInsertType = SUControls.SUGridLineInsertType.suGridInsertLineAbove
        Me.TgrComplPensao.Location = New System.Drawing.Point(3, 3)
        Me.TgrComplPensao.Name = "TgrComplPensao"
        Me.TgrComplPensao.Size = New System.Drawing.Size(580, 250)
        Me.TgrComplPensao.TabIndex = 11
        '
        'lblDsVinculo
        '
        Me.lblDsVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsVinculo.Location = New System.Drawing.Point(202, 59)
        Me.lblDsVinculo.Name = "lblDsVinculo"
        Me.lblDsVinculo.Size = New System.Drawing.Size(311, 24)
        Me.lblDsVinculo.TabIndex = 13
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.tgrComplAposentadoria)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(586, 254)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Verbas Complemento Aposentadoria"
        '
        'tgrComplAposentadoria
        '
        Me.tgrComplAposentadoria.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tgrComplAposentadoria.AutoRedraw = True
        Me.tgrComplAposentadoria.Editable = True
        Me.tgrComplAposentadoria.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrComplAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrComplAposentadoria.HelpContextID = 204000
        Me.tgrComplAposentadoria.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suGridAlignRight
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suNumberColumn
        SUGridColumn3.Editable = True
        SUGridColumn3.Field = "cdVerba"
        SUGridColumn3.Header = "Verba"
        SUGridColumn3.HelpContextID = 400105
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 4
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 12
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.suGridAlignLeft
        SUGridColumn4.Field = "dsVerba"
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 40
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn3)
        SUGridLayout4.Columns.Add(SUGridColumn4)
        Me.tgrComplAposentadoria.Layouts.Add(SUGridLayout4)
        Me.tgrComplAposentadoria.LineInsertType = SUControls.SUGridLineInsertType.suGridInsertLineAbove
        Me.tgrComplAposentadoria.Location = New System.Drawing.Point(3, 3)
        Me.tgrComplAposentadoria.Name = "tgrComplAposentadoria"
        Me.tgrComplAposentadoria.Size = New System.Drawing.Size(580, 250)
        Me.tgrComplAposentadoria.TabIndex = 15
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(602, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmParametrizacaoSiscaa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(602, 331)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 400000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(290, 130)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoSiscaa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        Me.frmResponsavel.ResumeLayout(False)
        CType(Me.mskResponsavelInformacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskResponsavelGeracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSituacaoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.TgrComplPensao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.tgrComplAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents frmResponsavel As SUControls.SUFrame
    Public WithEvents mskResponsavelInformacao As SUControls.SUMask
    Public WithEvents mskResponsavelGeracao As SUControls.SUMask
    Public WithEvents mskcdSituacaoContrato As SUControls.SUMask
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents TgrComplPensao As SUControls.SUGrid
    Public WithEvents lblDsVinculo As SUControls.SULabel
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents tgrComplAposentadoria As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
