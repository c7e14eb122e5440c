Partial Class frmExportaImporta
	Inherits frmBase

  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim cdsGrid1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
    Dim cdsGrid2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim cdsGrid3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim cdsGrid4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim cdsGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim cdsGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim cdsGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim cdsGrid5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim cdsButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim cdsButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportaImporta))
    Dim cdsButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim cdsButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim cdsButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.cmdCancelaProcesso = New SUControls.SUCommandButton
    Me.pnlAviso = New SUControls.SUSSPanel
    Me.trgEstrangeira = New SUControls.SUGrid
    Me.cboEstrangeira = New SUControls.SUComboBox
    Me.cmdAchaArquivo = New SUControls.SUCommonDialog
    Me.txtNmArquivo = New SUControls.SUMask
    Me.frageracao = New SUControls.SUFrame
    Me.optImporta = New SUControls.SUOptionButton
    Me.optExporta = New SUControls.SUOptionButton
    Me.mskCdProcesso = New SUControls.SUMask
    Me.sbbButtonBar = New SUControls.SUButtonBar
    Me.Label1 = New SUControls.SULabel
    Me.lbldsProcesso = New SUControls.SULabel
    CType(Me.trgEstrangeira, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.frageracao.SuspendLayout()
    CType(Me.mskCdProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdCancelaProcesso
    '
    Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancelaProcesso.HelpContextID = 195007
    Me.cmdCancelaProcesso.Location = New System.Drawing.Point(484, 244)
    Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
    Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
    Me.cmdCancelaProcesso.TabIndex = 2
    Me.cmdCancelaProcesso.Text = "Cancela"
    Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
    Me.cmdCancelaProcesso.Visible = False
    '
    'pnlAviso
    '
    Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
    Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.BorderStyleFixedSingle
    Me.pnlAviso.FloodType = 0
    Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlAviso.Location = New System.Drawing.Point(96, 244)
    Me.pnlAviso.Name = "pnlAviso"
    Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
    Me.pnlAviso.Size = New System.Drawing.Size(387, 21)
    Me.pnlAviso.TabIndex = 3
    Me.pnlAviso.Text = "Aguarde... Processando "
    Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.pnlAviso.Visible = False
    '
    'trgEstrangeira
    '
    Me.trgEstrangeira.AutoRedraw = True
    Me.trgEstrangeira.Editable = True
    Me.trgEstrangeira.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgEstrangeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgEstrangeira.HelpContextID = 227005
    Me.trgEstrangeira.KeyPreview = True
    cdsGrid2.Alignment = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid2.Header = "Código Origem"
    cdsGrid2.HeaderAlign = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid2.Length = 10
    cdsGrid2.Scrollbar = SUControls.SUGridScrollBar.cfNone
    cdsGrid2.VListStyle = 0
    cdsGrid2.Width = 14
    cdsGrid2.ZeroIsValid = False
    cdsGrid3.Alignment = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid3.Header = "Conteúdo Origem"
    cdsGrid3.HeaderAlign = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid3.Length = 0
    cdsGrid3.Scrollbar = SUControls.SUGridScrollBar.cfNone
    cdsGrid3.VListStyle = 0
    cdsGrid3.Width = 34
    cdsGrid3.ZeroIsValid = False
    cdsGrid4.Alignment = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid4.Editable = True
    cdsGrid4.Header = "Código Destino"
    cdsGrid4.HeaderAlign = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid4.LeaveIfEmpty = True
    cdsGrid4.LeaveIfZero = True
    cdsGrid4.Length = 0
    cdsGrid4.Required = True
    cdsGrid4.Scrollbar = SUControls.SUGridScrollBar.cfNone
    cdsGridVListItem1.Data = "A"
    cdsGridVListItem1.Text = "A"
    cdsGridVListItem2.Data = "O"
    cdsGridVListItem2.Text = "O"
    cdsGridVListItem3.Data = "S"
    cdsGridVListItem3.Text = "S"
    cdsGrid4.VList.Add(cdsGridVListItem1)
    cdsGrid4.VList.Add(cdsGridVListItem2)
    cdsGrid4.VList.Add(cdsGridVListItem3)
    cdsGrid4.VListDefault = 1
    cdsGrid4.VListStyle = 0
    cdsGrid4.ZeroIsValid = False
    cdsGrid5.Alignment = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid5.Header = "Conteúdo Destino"
    cdsGrid5.HeaderAlign = SUControls.SUGridAlignment.cfLeftCenter
    cdsGrid5.Length = 0
    cdsGrid5.Scrollbar = SUControls.SUGridScrollBar.cfNone
    cdsGrid5.VListStyle = 0
    cdsGrid5.Width = 24
    cdsGrid5.ZeroIsValid = False
    cdsGrid1.Columns.Add(cdsGrid2)
    cdsGrid1.Columns.Add(cdsGrid3)
    cdsGrid1.Columns.Add(cdsGrid4)
    cdsGrid1.Columns.Add(cdsGrid5)
    Me.trgEstrangeira.Layouts.Add(cdsGrid1)
    Me.trgEstrangeira.LineInsertType = SUControls.SUGridLineInsertType.cfEndOnly
    Me.trgEstrangeira.Location = New System.Drawing.Point(4, 154)
    Me.trgEstrangeira.Name = "trgEstrangeira"
    Me.trgEstrangeira.RemoveEmptyRowOnExit = True
    Me.trgEstrangeira.Size = New System.Drawing.Size(623, 196)
    Me.trgEstrangeira.TabIndex = 4
    '
    'cboEstrangeira
    '
    Me.cboEstrangeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboEstrangeira.HelpContextID = 227004
    Me.cboEstrangeira.Location = New System.Drawing.Point(99, 126)
    Me.cboEstrangeira.Name = "cboEstrangeira"
    Me.cboEstrangeira.Size = New System.Drawing.Size(302, 21)
    Me.cboEstrangeira.TabIndex = 5
    '
    'cmdAchaArquivo
    '
    Me.cmdAchaArquivo.ColorDialog = Nothing
    Me.cmdAchaArquivo.DefaultExt = "*.txt"
    Me.cmdAchaArquivo.FontDialog = Nothing
    Me.cmdAchaArquivo.FontSize = 8.0!
    Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
    Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
    Me.cmdAchaArquivo.OpenFileDialog = Nothing
    Me.cmdAchaArquivo.ParentForm = Me
    Me.cmdAchaArquivo.PrintDialog = Nothing
    Me.cmdAchaArquivo.SaveFileDialog = Nothing
    '
    'txtNmArquivo
    '
    Me.txtNmArquivo.Caption = "Arquivo Origem:"
    Me.txtNmArquivo.ConsiderNullAsZero = False
    Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNmArquivo.HelpButton = True
    Me.txtNmArquivo.HelpContextID = 227003
    Me.txtNmArquivo.KeyPreview = True
    Me.txtNmArquivo.Location = New System.Drawing.Point(15, 103)
    Me.txtNmArquivo.MaxLength = 255
    Me.txtNmArquivo.Name = "txtNmArquivo"
    Me.txtNmArquivo.Size = New System.Drawing.Size(388, 20)
    Me.txtNmArquivo.TabIndex = 1
    '
    'frageracao
    '
    Me.frageracao.BackColor = System.Drawing.SystemColors.Control
    Me.frageracao.Controls.Add(Me.optImporta)
    Me.frageracao.Controls.Add(Me.optExporta)
    Me.frageracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frageracao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frageracao.Location = New System.Drawing.Point(7, 39)
    Me.frageracao.Name = "frageracao"
    Me.frageracao.Size = New System.Drawing.Size(392, 38)
    Me.frageracao.TabIndex = 6
    Me.frageracao.TabStop = False
    Me.frageracao.Text = "Processo"
    '
    'optImporta
    '
    Me.optImporta.BackColor = System.Drawing.SystemColors.Control
    Me.optImporta.Checked = True
    Me.optImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optImporta.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optImporta.HelpContextID = 227001
    Me.optImporta.Location = New System.Drawing.Point(78, 16)
    Me.optImporta.Name = "optImporta"
    Me.optImporta.Size = New System.Drawing.Size(80, 18)
    Me.optImporta.TabIndex = 6
    Me.optImporta.TabStop = True
    Me.optImporta.Text = "Importa"
    Me.optImporta.UseVisualStyleBackColor = False
    '
    'optExporta
    '
    Me.optExporta.BackColor = System.Drawing.SystemColors.Control
    Me.optExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optExporta.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optExporta.HelpContextID = 227001
    Me.optExporta.Location = New System.Drawing.Point(216, 15)
    Me.optExporta.Name = "optExporta"
    Me.optExporta.Size = New System.Drawing.Size(100, 18)
    Me.optExporta.TabIndex = 11
    Me.optExporta.Text = "Exporta"
    Me.optExporta.UseVisualStyleBackColor = False
    '
    'mskCdProcesso
    '
    Me.mskCdProcesso.Caption = "Processo:"
    Me.mskCdProcesso.ConsiderNullAsZero = False
    Me.mskCdProcesso.DataType = SUControls.SUMaskDataType.Integer
    Me.mskCdProcesso.Enabled = False
    Me.mskCdProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdProcesso.HelpButton = True
    Me.mskCdProcesso.HelpContextID = 227002
    Me.mskCdProcesso.KeyPreview = True
    Me.mskCdProcesso.Location = New System.Drawing.Point(43, 81)
    Me.mskCdProcesso.Mask = "#"
    Me.mskCdProcesso.Name = "mskCdProcesso"
    Me.mskCdProcesso.Scrollbars = SUControls.SUMaskScrollbars.Right
    Me.mskCdProcesso.Size = New System.Drawing.Size(114, 20)
    Me.mskCdProcesso.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    cdsButtonBarButton1.AccessKey = "G"
    cdsButtonBarButton1.Default = True
    cdsButtonBarButton1.Enabled = False
    cdsButtonBarButton1.Text = "Grava"
    cdsButtonBarButton1.Visible = False
    cdsButtonBarButton2.AccessKey = "I"
    cdsButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
    cdsButtonBarButton2.Text = "Importa"
    cdsButtonBarButton3.AccessKey = "E"
    cdsButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
    cdsButtonBarButton3.Text = "Exporta"
    cdsButtonBarButton4.AccessKey = "S"
    cdsButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
    cdsButtonBarButton4.Text = "Seleciona"
    cdsButtonBarButton5.AccessKey = "L"
    cdsButtonBarButton5.CausesValidation = False
    cdsButtonBarButton5.Default = True
    cdsButtonBarButton5.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(cdsButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(cdsButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(cdsButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(cdsButtonBarButton4)
    Me.sbbButtonBar.Buttons.Add(cdsButtonBarButton5)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
    Me.sbbButtonBar.TabIndex = 8
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(12, 130)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(88, 17)
    Me.Label1.TabIndex = 9
    Me.Label1.Text = "Integridade:"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lbldsProcesso
    '
    Me.lbldsProcesso.BackColor = System.Drawing.SystemColors.Control
    Me.lbldsProcesso.Enabled = False
    Me.lbldsProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsProcesso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsProcesso.Location = New System.Drawing.Point(157, 83)
    Me.lbldsProcesso.Name = "lbldsProcesso"
    Me.lbldsProcesso.Size = New System.Drawing.Size(242, 15)
    Me.lbldsProcesso.TabIndex = 7
    '
    'frmExportaImporta
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(628, 350)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.cmdCancelaProcesso)
    Me.Controls.Add(Me.pnlAviso)
    Me.Controls.Add(Me.trgEstrangeira)
    Me.Controls.Add(Me.cboEstrangeira)
    Me.Controls.Add(Me.txtNmArquivo)
    Me.Controls.Add(Me.frageracao)
    Me.Controls.Add(Me.mskCdProcesso)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.lbldsProcesso)
    Me.HelpContextID = 227000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(90, 99)
    Me.MDIChild = True
    Me.Name = "frmExportaImporta"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Tag = "frmExportaImporta"
    Me.Text = "Exporta/Importa"
    CType(Me.trgEstrangeira, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.frageracao.ResumeLayout(False)
    CType(Me.mskCdProcesso, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
  Public WithEvents pnlAviso As SUControls.SUSSPanel
  Public WithEvents trgEstrangeira As SUControls.SUGrid
  Public WithEvents cboEstrangeira As SUControls.SUComboBox
  Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
  Public WithEvents txtNmArquivo As SUControls.SUMask
  Public WithEvents frageracao As SUControls.SUFrame
  Public WithEvents optImporta As SUControls.SUOptionButton
  Public WithEvents optExporta As SUControls.SUOptionButton
  Public WithEvents mskCdProcesso As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents Label1 As SUControls.SULabel
  Public WithEvents lbldsProcesso As SUControls.SULabel

End Class
