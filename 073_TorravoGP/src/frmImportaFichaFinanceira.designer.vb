<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportaFichaFinanceira
    Inherits Global.Torravo.GP.frmBase

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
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
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Grid1_Layout_0 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim Grid1_Column_0_0 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Grid1_Column_0_1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Grid1_Column_0_2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportaFichaFinanceira))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.txtnmArquivoIntegracao = New SUControls.SUMask()
        Me.tgrVerbas = New SUControls.SUGrid()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.chkRelatorio = New SUControls.SUCheckBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblComum_001 = New SUControls.SULabel()
        Me.Label_013 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
        CType(Me.txtnmArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'txtnmArquivoIntegracao
        '
        Me.txtnmArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtnmArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmArquivoIntegracao.HelpButton = True
        Me.txtnmArquivoIntegracao.KeyPreview = True
        Me.txtnmArquivoIntegracao.Location = New System.Drawing.Point(128, 141)
        Me.txtnmArquivoIntegracao.MaxLength = 50
        Me.txtnmArquivoIntegracao.Name = "txtnmArquivoIntegracao"
        Me.txtnmArquivoIntegracao.Size = New System.Drawing.Size(428, 20)
        Me.txtnmArquivoIntegracao.TabIndex = 4
        '
        'tgrVerbas
        '
        Me.tgrVerbas.AutoRedraw = True
        Me.tgrVerbas.Editable = True
        Me.tgrVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrVerbas.KeyPreview = True
        Grid1_Column_0_0.DataType = SUControls.SUGridColumnDataType.TypeMask
        Grid1_Column_0_0.Editable = True
        Grid1_Column_0_0.Header = "Verba Origem"
        Grid1_Column_0_0.LeaveIfEmpty = True
        Grid1_Column_0_0.LeaveIfZero = True
        Grid1_Column_0_0.Length = 0
        Grid1_Column_0_0.Mask = "####"
        Grid1_Column_0_0.Required = True
        Grid1_Column_0_0.Scrollbar = SUControls.SUGridScrollBar.VScrollBar
        Grid1_Column_0_0.VListStyle = 0
        Grid1_Column_0_0.Width = 16
        Grid1_Column_0_0.ZeroIsValid = False
        Grid1_Column_0_1.DataType = SUControls.SUGridColumnDataType.TypeMask
        Grid1_Column_0_1.Editable = True
        Grid1_Column_0_1.Field = "cdVerba"
        Grid1_Column_0_1.Header = "Verba Destino"
        Grid1_Column_0_1.LeaveIfEmpty = True
        Grid1_Column_0_1.LeaveIfZero = True
        Grid1_Column_0_1.Length = 0
        Grid1_Column_0_1.Mask = "####"
        Grid1_Column_0_1.Required = True
        Grid1_Column_0_1.Scrollbar = SUControls.SUGridScrollBar.VScrollBar
        Grid1_Column_0_1.VListStyle = 0
        Grid1_Column_0_1.Width = 18
        Grid1_Column_0_1.ZeroIsValid = False
        Grid1_Column_0_2.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        Grid1_Column_0_2.Field = "dsVerba"
        Grid1_Column_0_2.Header = "Descrição"
        Grid1_Column_0_2.Length = 0
        Grid1_Column_0_2.Scrollbar = SUControls.SUGridScrollBar.VScrollBar
        Grid1_Column_0_2.VListStyle = 0
        Grid1_Column_0_2.Width = 40
        Grid1_Column_0_2.ZeroIsValid = False
        Grid1_Layout_0.Columns.Add(Grid1_Column_0_0)
        Grid1_Layout_0.Columns.Add(Grid1_Column_0_1)
        Grid1_Layout_0.Columns.Add(Grid1_Column_0_2)
        Me.tgrVerbas.Layouts.Add(Grid1_Layout_0)
        Me.tgrVerbas.LineInsertType = SUControls.SUGridLineInsertType.LineInsertNone
        Me.tgrVerbas.Location = New System.Drawing.Point(88, 171)
        Me.tgrVerbas.Name = "tgrVerbas"
        Me.tgrVerbas.RemoveEmptyRowOnExit = True
        Me.tgrVerbas.Size = New System.Drawing.Size(465, 88)
        Me.tgrVerbas.TabIndex = 5
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vbAlignCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vb3DNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(50, 305)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vb3DPictureBackgroundStyleTiled
        Me.pnlAviso.Size = New System.Drawing.Size(500, 21)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.Text = "Aguarde... Atualizando"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(128, 115)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Checked = True
        Me.chkAtualiza.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(346, 277)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(185, 19)
        Me.chkAtualiza.TabIndex = 7
        Me.chkAtualiza.Text = "Atualiza Ficha Financeira:"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'chkRelatorio
        '
        Me.chkRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.chkRelatorio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRelatorio.Checked = True
        Me.chkRelatorio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRelatorio.Location = New System.Drawing.Point(134, 277)
        Me.chkRelatorio.Name = "chkRelatorio"
        Me.chkRelatorio.Size = New System.Drawing.Size(137, 19)
        Me.chkRelatorio.TabIndex = 6
        Me.chkRelatorio.Text = "Imprime Relatório:"
        Me.chkRelatorio.UseVisualStyleBackColor = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(128, 89)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Data Ate:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.TypeMasked
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(72, 65)
        Me.mskdtAte.Mask = "MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.VertHorzScrollbar
        Me.mskdtAte.Size = New System.Drawing.Size(135, 20)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Version = SUControls.SUMaskButton.SUMask
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.TypeMasked
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(76, 43)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.VertHorzScrollbar
        Me.mskDtDe.Size = New System.Drawing.Size(131, 20)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Version = SUControls.SUMaskButton.SUMask
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Executa"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Cancela"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(591, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(44, 145)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(81, 17)
        Me.lblComum_001.TabIndex = 10
        Me.lblComum_001.Text = "Arquivo:"
        Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(56, 119)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(69, 13)
        Me.Label_013.TabIndex = 11
        Me.Label_013.Text = "Sq.:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(56, 93)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(69, 13)
        Me.Label_001.TabIndex = 12
        Me.Label_001.Text = "Tipo Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmImportaFichaFinanceira
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FormFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(591, 334)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtnmArquivoIntegracao)
        Me.Controls.Add(Me.tgrVerbas)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.chkAtualiza)
        Me.Controls.Add(Me.chkRelatorio)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.lblComum_001)
        Me.Controls.Add(Me.Label_013)
        Me.Controls.Add(Me.Label_001)
        Me.HelpContextID = 800000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(124, 97)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImportaFichaFinanceira"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importa Ficha Financeira"
        CType(Me.txtnmArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents txtnmArquivoIntegracao As SUControls.SUMask
    Public WithEvents tgrVerbas As SUControls.SUGrid
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents chkRelatorio As SUControls.SUCheckBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblComum_001 As SUControls.SULabel
    Public WithEvents Label_013 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel


End Class
