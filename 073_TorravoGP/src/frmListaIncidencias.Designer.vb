<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListaIncidencias
    Inherits Torravo.GP.frmBase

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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaIncidencias))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.chkContabil = New SUControls.SUCheckBox()
        Me.tgrVerbas = New SUControls.SUGrid()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cboSqCalculo = New SUControls.SUComboBox()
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
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(446, 282)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 10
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
        Me.tgrVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrVerbas.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.alCentro
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn1.Editable = True
        SuGridColumn1.Field = "cdVerba"
        SuGridColumn1.Header = "Incidência"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.alCentro
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.SUScrollBarNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "A"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.Abrev
        SuGridColumn1.Width = 17
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.alEsquerda
        SuGridColumn2.Field = "dsVerba"
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.alEsquerda
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.SUScrollBarNone
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.Abrev
        SuGridColumn2.Width = 50
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.tgrVerbas.Layouts.Add(SuGridLayout1)
        Me.tgrVerbas.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertAfter
        Me.tgrVerbas.Location = New System.Drawing.Point(40, 161)
        Me.tgrVerbas.Name = "tgrVerbas"
        Me.tgrVerbas.RemoveEmptyRowOnExit = True
        Me.tgrVerbas.Size = New System.Drawing.Size(419, 88)
        Me.tgrVerbas.TabIndex = 5
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssAlignCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodingNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(4, 283)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureInImageLeft
        Me.pnlAviso.Size = New System.Drawing.Size(439, 21)
        Me.pnlAviso.TabIndex = 6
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
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(160, 89)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Data Ate:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(104, 65)
        Me.mskdtAte.Mask = "MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarNone
        Me.mskdtAte.Size = New System.Drawing.Size(135, 20)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Version = SUControls.SUMaskButton.vrLupa
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(108, 43)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarNone
        Me.mskDtDe.Size = New System.Drawing.Size(131, 20)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Version = SUControls.SUMaskButton.vrLupa
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(508, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(86, 119)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(69, 13)
        Me.Label_013.TabIndex = 8
        Me.Label_013.Text = "Sequência:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(63, 93)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(92, 13)
        Me.Label_001.TabIndex = 9
        Me.Label_001.Text = "Tipo de Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmListaIncidencias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(508, 309)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.chkContabil)
        Me.Controls.Add(Me.tgrVerbas)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.Label_013)
        Me.Controls.Add(Me.Label_001)
        Me.HelpContextID = 231000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(211, 291)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmListaIncidencias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lista Incidências Contábeis-Diferença"
        CType(Me.tgrVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents chkContabil As SUControls.SUCheckBox
    Public WithEvents tgrVerbas As SUControls.SUGrid
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_013 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
End Class
