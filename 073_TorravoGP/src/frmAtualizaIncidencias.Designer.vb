<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtualizaIncidencias
    Inherits frmBase

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim grdColuna3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim grdColuna4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtualizaIncidencias))
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.chkContabil = New SUControls.SUCheckBox()
        Me.tgrVerbas = New SUControls.SUGrid()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.chkRelatorio = New SUControls.SUCheckBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_013 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
        CType(Me.tgrVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(435, 282)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 12
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'chkContabil
        '
        Me.chkContabil.BackColor = System.Drawing.SystemColors.Control
        Me.chkContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContabil.Location = New System.Drawing.Point(40, 137)
        Me.chkContabil.Name = "chkContabil"
        Me.chkContabil.Size = New System.Drawing.Size(357, 19)
        Me.chkContabil.TabIndex = 4
        Me.chkContabil.Text = "Selecionar Somente Incidências para Integração Contábil"
        Me.chkContabil.UseVisualStyleBackColor = False
        '
        'tgrVerbas
        '
        Me.tgrVerbas.AutoRedraw = True
        Me.tgrVerbas.Editable = True
        Me.tgrVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.tgrVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrVerbas.KeyPreview = True
        grdColuna3.Alignment = SUControls.SUGridAlignment.gcEsquerda
        grdColuna3.DataType = SUControls.SUGridColumnDataType.gcInteiro
        grdColuna3.Editable = True
        grdColuna3.Field = "cdVerba"
        grdColuna3.Header = "Incidência"
        grdColuna3.HeaderAlign = SUControls.SUGridAlignment.gcEsquerda
        grdColuna3.LeaveIfEmpty = True
        grdColuna3.LeaveIfZero = True
        grdColuna3.Length = 0
        grdColuna3.Mask = "####"
        grdColuna3.Required = True
        grdColuna3.Scrollbar = SUControls.SUGridScrollBar.gsbNenhum
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        grdColuna3.VList.Add(SUGridVListItem1)
        grdColuna3.VList.Add(SUGridVListItem2)
        grdColuna3.VList.Add(SUGridVListItem3)
        grdColuna3.VListDefault = 1
        grdColuna3.VListStyle = SUControls.SUGridVListStyle.gvlLista
        grdColuna3.Width = 17
        grdColuna3.ZeroIsValid = False
        grdColuna4.Alignment = SUControls.SUGridAlignment.gcCentro
        grdColuna4.Field = "dsVerba"
        grdColuna4.Header = "Descrição"
        grdColuna4.HeaderAlign = SUControls.SUGridAlignment.gcCentro
        grdColuna4.Length = 0
        grdColuna4.Scrollbar = SUControls.SUGridScrollBar.gsbNenhum
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        grdColuna4.VList.Add(SUGridVListItem4)
        grdColuna4.VListDefault = 1
        grdColuna4.VListStyle = SUControls.SUGridVListStyle.gvlLista
        grdColuna4.Width = 50
        grdColuna4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(grdColuna3)
        SUGridLayout1.Columns.Add(grdColuna4)
        Me.tgrVerbas.Layouts.Add(SUGridLayout1)
        Me.tgrVerbas.LineInsertType = SUControls.SUGridLineInsertType.InsereLinhaAbaixo
        Me.tgrVerbas.Location = New System.Drawing.Point(40, 161)
        Me.tgrVerbas.Name = "tgrVerbas"
        Me.tgrVerbas.RemoveEmptyRowOnExit = True
        Me.tgrVerbas.Size = New System.Drawing.Size(419, 88)
        Me.tgrVerbas.TabIndex = 5
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vsa7CenterJustify
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.Solid
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(4, 283)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vs3DcontainedBackgroundPicture
        Me.pnlAviso.Size = New System.Drawing.Size(427, 21)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.Text = "Aguarde... Atualizando"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(160, 115)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.VbComboDropDownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(314, 261)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(154, 19)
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
        Me.chkRelatorio.Location = New System.Drawing.Point(34, 259)
        Me.chkRelatorio.Name = "chkRelatorio"
        Me.chkRelatorio.Size = New System.Drawing.Size(115, 19)
        Me.chkRelatorio.TabIndex = 6
        Me.chkRelatorio.Text = "Imprime Relatório:"
        Me.chkRelatorio.UseVisualStyleBackColor = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(160, 89)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.VbComboDropDownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Data Ate:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.gdMesAno
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(104, 65)
        Me.mskdtAte.Mask = "MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.gmaMesAno
        Me.mskdtAte.Size = New System.Drawing.Size(135, 20)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Version = SUControls.SUMaskButton.gmbDoisBotoes
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.gdMesAno
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(108, 43)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.gmaMesAno
        Me.mskDtDe.Size = New System.Drawing.Size(131, 20)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Version = SUControls.SUMaskButton.gmbDoisBotoes
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.VbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SUButtonBarButton2.Text = "Executa"
        SUButtonBarButton3.AccessKey = "S"
        SUButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SUButtonBarButton3.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(508, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(92, 119)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(65, 13)
        Me.Label_013.TabIndex = 10
        Me.Label_013.Text = "Sequência:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(70, 93)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(87, 13)
        Me.Label_001.TabIndex = 11
        Me.Label_001.Text = "Tipo de Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAtualizaIncidencias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(508, 309)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.chkContabil)
        Me.Controls.Add(Me.tgrVerbas)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.chkAtualiza)
        Me.Controls.Add(Me.chkRelatorio)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.Label_013)
        Me.Controls.Add(Me.Label_001)
        Me.HelpContextID = 800000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(261, 210)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtualizaIncidencias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atualiza Incidências"
        CType(Me.tgrVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents chkContabil As SUControls.SUCheckBox
    Public WithEvents tgrVerbas As SUControls.SUGrid
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents chkRelatorio As SUControls.SUCheckBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_013 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
End Class
