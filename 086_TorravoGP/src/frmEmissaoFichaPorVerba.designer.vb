Partial Class frmEmissaoFichaPorVerba
    Inherits frmBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoFichaPorVerba))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.chkSomarFormadorascomRetificacao = New SUControls.SUCheckBox()
        Me.chkQuebrarPorVerba = New SUControls.SUCheckBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.cboClassificacao = New SUControls.SUComboBox()
        Me.mskcdTipoCalculo = New SUControls.SUMask()
        Me.chkTotalizar = New SUControls.SUCheckBox()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label4_000 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.trgVerbas = New SUControls.SUGrid()
        CType(Me.mskcdTipoCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkSomarFormadorascomRetificacao
        '
        Me.chkSomarFormadorascomRetificacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomarFormadorascomRetificacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSomarFormadorascomRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomarFormadorascomRetificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomarFormadorascomRetificacao.HelpContextID = 567001
        Me.chkSomarFormadorascomRetificacao.Location = New System.Drawing.Point(4, 275)
        Me.chkSomarFormadorascomRetificacao.Name = "chkSomarFormadorascomRetificacao"
        Me.chkSomarFormadorascomRetificacao.Size = New System.Drawing.Size(207, 23)
        Me.chkSomarFormadorascomRetificacao.TabIndex = 7
        Me.chkSomarFormadorascomRetificacao.Text = "Somar formadoras com &retificação:"
        Me.chkSomarFormadorascomRetificacao.UseVisualStyleBackColor = False
        '
        'chkQuebrarPorVerba
        '
        Me.chkQuebrarPorVerba.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuebrarPorVerba.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkQuebrarPorVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuebrarPorVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuebrarPorVerba.HelpContextID = 11494
        Me.chkQuebrarPorVerba.Location = New System.Drawing.Point(4, 256)
        Me.chkQuebrarPorVerba.Name = "chkQuebrarPorVerba"
        Me.chkQuebrarPorVerba.Size = New System.Drawing.Size(207, 23)
        Me.chkQuebrarPorVerba.TabIndex = 6
        Me.chkQuebrarPorVerba.Text = "&Quebrar página por Verba:"
        Me.chkQuebrarPorVerba.UseVisualStyleBackColor = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.HelpContextID = 112553
        Me.cboSqCalculo.Location = New System.Drawing.Point(164, 119)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(75, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'cboClassificacao
        '
        Me.cboClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassificacao.HelpContextID = 112554
        Me.cboClassificacao.Location = New System.Drawing.Point(164, 300)
        Me.cboClassificacao.Name = "cboClassificacao"
        Me.cboClassificacao.Size = New System.Drawing.Size(155, 21)
        Me.cboClassificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboClassificacao.TabIndex = 8
        '
        'mskcdTipoCalculo
        '
        Me.mskcdTipoCalculo.Alignment = SUControls.SUMaskAlignment.sumAlignRight
        Me.mskcdTipoCalculo.Caption = "Tipo de Cálculo:"
        Me.mskcdTipoCalculo.ConsiderNullAsZero = False
        Me.mskcdTipoCalculo.DataType = SUControls.SUMaskDataType.sumIntegerPositive
        Me.mskcdTipoCalculo.DescriptionLength = 20
        Me.mskcdTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoCalculo.HelpButton = True
        Me.mskcdTipoCalculo.HelpContextID = 11495
        Me.mskcdTipoCalculo.KeyPreview = True
        Me.mskcdTipoCalculo.Location = New System.Drawing.Point(76, 95)
        Me.mskcdTipoCalculo.Mask = "##0"
        Me.mskcdTipoCalculo.Name = "mskcdTipoCalculo"
        Me.mskcdTipoCalculo.Scrollbars = SUControls.SUMaskScrollbars.sumNone
        Me.mskcdTipoCalculo.Size = New System.Drawing.Size(361, 20)
        Me.mskcdTipoCalculo.TabIndex = 2
        '
        'chkTotalizar
        '
        Me.chkTotalizar.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotalizar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTotalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotalizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotalizar.HelpContextID = 11494
        Me.chkTotalizar.Location = New System.Drawing.Point(4, 237)
        Me.chkTotalizar.Name = "chkTotalizar"
        Me.chkTotalizar.Size = New System.Drawing.Size(207, 23)
        Me.chkTotalizar.TabIndex = 5
        Me.chkTotalizar.Text = "&Totalizar por Empregado:"
        Me.chkTotalizar.UseVisualStyleBackColor = False
        '
        'mskDtAte
        '
        Me.mskDtAte.Alignment = SUControls.SUMaskAlignment.sumAlignRight
        Me.mskDtAte.Caption = "Data até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.HelpContextID = 11493
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(111, 71)
        Me.mskDtAte.Mask = "MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.sumNone
        Me.mskDtAte.Size = New System.Drawing.Size(99, 20)
        Me.mskDtAte.TabIndex = 1
        '
        'mskDtDe
        '
        Me.mskDtDe.Alignment = SUControls.SUMaskAlignment.sumAlignRight
        Me.mskDtDe.Caption = "Data de:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpContextID = 11492
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(111, 47)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.sumNone
        Me.mskDtDe.Size = New System.Drawing.Size(99, 20)
        Me.mskDtDe.TabIndex = 0
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Centre
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(48, 328)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundCentered
        Me.pnlAviso.Size = New System.Drawing.Size(373, 19)
        Me.pnlAviso.TabIndex = 11
        Me.pnlAviso.Text = "Aguarde... Gerando Relatório"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(463, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'Label4_000
        '
        Me.Label4_000.AutoSize = True
        Me.Label4_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label4_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_000.Location = New System.Drawing.Point(31, 124)
        Me.Label4_000.Name = "Label4_000"
        Me.Label4_000.Size = New System.Drawing.Size(132, 13)
        Me.Label4_000.TabIndex = 9
        Me.Label4_000.Text = "Sequência de Habilitação:"
        Me.Label4_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(36, 305)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Classificação:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.sumRight
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sdtString
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Verba"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 4
        SuGridColumn1.Mask = "###0"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sumDisabled
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N 4"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.sumVLDefault
        SuGridColumn1.Width = 8
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.sumLeft
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sumLeft
        SuGridColumn2.Length = 25
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sumDisabled
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.sumVLDefault
        SuGridColumn2.Width = 24
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgVerbas.Layouts.Add(SuGridLayout1)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.sumLast
        Me.trgVerbas.Location = New System.Drawing.Point(97, 146)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(291, 88)
        Me.trgVerbas.TabIndex = 4
        '
        'frmEmissaoFichaPorVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(463, 352)
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkSomarFormadorascomRetificacao)
        Me.Controls.Add(Me.chkQuebrarPorVerba)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.cboClassificacao)
        Me.Controls.Add(Me.mskcdTipoCalculo)
        Me.Controls.Add(Me.chkTotalizar)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.Label4_000)
        Me.Controls.Add(Me.Label5)
        Me.HelpContextID = 11490
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(302, 443)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoFichaPorVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosER"
        Me.Text = "Resumo por Verba (Folha e Ficha)"
        CType(Me.mskcdTipoCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Public WithEvents chkSomarFormadorascomRetificacao As SUControls.SUCheckBox
    Public WithEvents chkQuebrarPorVerba As SUControls.SUCheckBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboClassificacao As SUControls.SUComboBox
    Public WithEvents mskcdTipoCalculo As SUControls.SUMask
    Public WithEvents chkTotalizar As SUControls.SUCheckBox
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label4_000 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents trgVerbas As SUControls.SUGrid
End Class
