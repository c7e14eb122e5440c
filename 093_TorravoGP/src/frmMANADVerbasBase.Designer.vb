Partial Class frmMANADVerbasBase
    Inherits frmBase

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.picVerbasBaseINSS = New SUControls.SUPictureBox
        Me.ocxTabAssist1 = New SUControls.SUTabAssist
        Me.trgVerbasBaseINSS = New SUControls.SUGrid
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.picVerbasBaseIRRF = New SUControls.SUPictureBox
        Me.ocxTabAssist2 = New SUControls.SUTabAssist
        Me.trgVerbasBaseIRRF = New SUControls.SUGrid
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.picVerbasBaseTerceiros = New SUControls.SUPictureBox
        Me.ocxTabAssist3 = New SUControls.SUTabAssist
        Me.trgVerbasBaseTerceiros = New SUControls.SUGrid
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
        Me.picProvDesc = New SUControls.SUPictureBox
        Me.chkTodasVerbas = New SUControls.SUCheckBox
        Me.trgProvDesc = New SUControls.SUGrid
        Me.lstSituacao = New SUControls.SUListBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.pnlAviso = New SUControls.SUSSPanel
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picVerbasBaseINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbasBaseINSS.SuspendLayout()
        CType(Me.trgVerbasBaseINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picVerbasBaseIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbasBaseIRRF.SuspendLayout()
        CType(Me.trgVerbasBaseIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picVerbasBaseTerceiros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbasBaseTerceiros.SuspendLayout()
        CType(Me.trgVerbasBaseTerceiros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picProvDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picProvDesc.SuspendLayout()
        CType(Me.trgProvDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(0, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(753, 367)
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
        Me.picTabs_TabPage0.Controls.Add(Me.picVerbasBaseINSS)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(745, 339)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Verbas Base do INSS"
        '
        'picVerbasBaseINSS
        '
        Me.picVerbasBaseINSS.BackColor = System.Drawing.SystemColors.Control
        Me.picVerbasBaseINSS.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picVerbasBaseINSS.Controls.Add(Me.ocxTabAssist1)
        Me.picVerbasBaseINSS.Controls.Add(Me.trgVerbasBaseINSS)
        Me.picVerbasBaseINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbasBaseINSS.ForeColor = System.Drawing.SystemColors.Control
        Me.picVerbasBaseINSS.Location = New System.Drawing.Point(4, 4)
        Me.picVerbasBaseINSS.Name = "picVerbasBaseINSS"
        Me.picVerbasBaseINSS.ScaleHeight = 5052.103!
        Me.picVerbasBaseINSS.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbasBaseINSS.ScaleWidth = 10786.94!
        Me.picVerbasBaseINSS.Size = New System.Drawing.Size(714, 316)
        Me.picVerbasBaseINSS.TabIndex = 2
        Me.picVerbasBaseINSS.TabStop = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(648, 292)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 4
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'trgVerbasBaseINSS
        '
        Me.trgVerbasBaseINSS.AutoRedraw = True
        Me.trgVerbasBaseINSS.Editable = True
        Me.trgVerbasBaseINSS.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasBaseINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasBaseINSS.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.RightAlign
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SuGridColumn1.Editable = True
        SuGridColumn1.Field = "cdVerba"
        SuGridColumn1.Header = "Verba"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightAlign
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###0"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn2.Field = "dsVerba"
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 60
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "(+/-)"
        SuGridColumn3.Length = 1
        SuGridColumn3.Required = True
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.Visible = False
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 11
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgVerbasBaseINSS.Layouts.Add(SuGridLayout1)
        Me.trgVerbasBaseINSS.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentLine
        Me.trgVerbasBaseINSS.Location = New System.Drawing.Point(8, 16)
        Me.trgVerbasBaseINSS.Name = "trgVerbasBaseINSS"
        Me.trgVerbasBaseINSS.RemoveEmptyRowOnExit = True
        Me.trgVerbasBaseINSS.Size = New System.Drawing.Size(685, 286)
        Me.trgVerbasBaseINSS.TabIndex = 3
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picVerbasBaseIRRF)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(745, 339)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Verbas Base do IRRF"
        '
        'picVerbasBaseIRRF
        '
        Me.picVerbasBaseIRRF.BackColor = System.Drawing.SystemColors.Control
        Me.picVerbasBaseIRRF.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picVerbasBaseIRRF.Controls.Add(Me.ocxTabAssist2)
        Me.picVerbasBaseIRRF.Controls.Add(Me.trgVerbasBaseIRRF)
        Me.picVerbasBaseIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbasBaseIRRF.ForeColor = System.Drawing.SystemColors.Control
        Me.picVerbasBaseIRRF.Location = New System.Drawing.Point(4, 4)
        Me.picVerbasBaseIRRF.Name = "picVerbasBaseIRRF"
        Me.picVerbasBaseIRRF.ScaleHeight = 5052.103!
        Me.picVerbasBaseIRRF.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbasBaseIRRF.ScaleWidth = 10786.94!
        Me.picVerbasBaseIRRF.Size = New System.Drawing.Size(714, 316)
        Me.picVerbasBaseIRRF.TabIndex = 5
        Me.picVerbasBaseIRRF.TabStop = False
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(648, 292)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 7
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'trgVerbasBaseIRRF
        '
        Me.trgVerbasBaseIRRF.AutoRedraw = True
        Me.trgVerbasBaseIRRF.Editable = True
        Me.trgVerbasBaseIRRF.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasBaseIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasBaseIRRF.KeyPreview = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.RightAlign
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SuGridColumn4.Editable = True
        SuGridColumn4.Field = "cdVerba"
        SuGridColumn4.Header = "Verba"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.RightAlign
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.LeaveIfZero = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "###0"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 12
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn5.Field = "dsVerba"
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 60
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "(+/-)"
        SuGridColumn6.Length = 1
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.Visible = False
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 11
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        Me.trgVerbasBaseIRRF.Layouts.Add(SuGridLayout2)
        Me.trgVerbasBaseIRRF.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentLine
        Me.trgVerbasBaseIRRF.Location = New System.Drawing.Point(8, 16)
        Me.trgVerbasBaseIRRF.Name = "trgVerbasBaseIRRF"
        Me.trgVerbasBaseIRRF.RemoveEmptyRowOnExit = True
        Me.trgVerbasBaseIRRF.Size = New System.Drawing.Size(685, 286)
        Me.trgVerbasBaseIRRF.TabIndex = 6
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picVerbasBaseTerceiros)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(745, 339)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Verbas de Terceiros"
        '
        'picVerbasBaseTerceiros
        '
        Me.picVerbasBaseTerceiros.BackColor = System.Drawing.SystemColors.Control
        Me.picVerbasBaseTerceiros.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picVerbasBaseTerceiros.Controls.Add(Me.ocxTabAssist3)
        Me.picVerbasBaseTerceiros.Controls.Add(Me.trgVerbasBaseTerceiros)
        Me.picVerbasBaseTerceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbasBaseTerceiros.ForeColor = System.Drawing.SystemColors.Control
        Me.picVerbasBaseTerceiros.Location = New System.Drawing.Point(4, 4)
        Me.picVerbasBaseTerceiros.Name = "picVerbasBaseTerceiros"
        Me.picVerbasBaseTerceiros.ScaleHeight = 5052.103!
        Me.picVerbasBaseTerceiros.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbasBaseTerceiros.ScaleWidth = 10786.94!
        Me.picVerbasBaseTerceiros.Size = New System.Drawing.Size(714, 316)
        Me.picVerbasBaseTerceiros.TabIndex = 8
        Me.picVerbasBaseTerceiros.TabStop = False
        '
        'ocxTabAssist3
        '
        Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist3.Location = New System.Drawing.Point(648, 292)
        Me.ocxTabAssist3.Name = "ocxTabAssist3"
        Me.ocxTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist3.TabIndex = 10
        Me.ocxTabAssist3.TabObject = "picTabs"
        Me.ocxTabAssist3.TabPage = CType(2, Short)
        '
        'trgVerbasBaseTerceiros
        '
        Me.trgVerbasBaseTerceiros.AutoRedraw = True
        Me.trgVerbasBaseTerceiros.Editable = True
        Me.trgVerbasBaseTerceiros.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasBaseTerceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasBaseTerceiros.KeyPreview = True
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn7.Header = "Processo"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn7.Length = 1
        SuGridColumn7.Required = True
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 20
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.RightAlign
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SuGridColumn8.Editable = True
        SuGridColumn8.Field = "cdVerba"
        SuGridColumn8.Header = "Verba"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.RightAlign
        SuGridColumn8.HelpButton = True
        SuGridColumn8.LeaveIfEmpty = True
        SuGridColumn8.LeaveIfZero = True
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "###0"
        SuGridColumn8.Required = True
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 12
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn9.Field = "dsVerba"
        SuGridColumn9.Header = "Descrição"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 60
        SuGridColumn9.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn7)
        SuGridLayout3.Columns.Add(SuGridColumn8)
        SuGridLayout3.Columns.Add(SuGridColumn9)
        Me.trgVerbasBaseTerceiros.Layouts.Add(SuGridLayout3)
        Me.trgVerbasBaseTerceiros.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentLine
        Me.trgVerbasBaseTerceiros.Location = New System.Drawing.Point(8, 16)
        Me.trgVerbasBaseTerceiros.Name = "trgVerbasBaseTerceiros"
        Me.trgVerbasBaseTerceiros.RemoveEmptyRowOnExit = True
        Me.trgVerbasBaseTerceiros.Size = New System.Drawing.Size(685, 286)
        Me.trgVerbasBaseTerceiros.TabIndex = 9
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picProvDesc)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(745, 339)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Verbas de Processo"
        '
        'picProvDesc
        '
        Me.picProvDesc.BackColor = System.Drawing.SystemColors.Control
        Me.picProvDesc.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picProvDesc.Controls.Add(Me.chkTodasVerbas)
        Me.picProvDesc.Controls.Add(Me.trgProvDesc)
        Me.picProvDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picProvDesc.ForeColor = System.Drawing.SystemColors.Control
        Me.picProvDesc.Location = New System.Drawing.Point(4, 4)
        Me.picProvDesc.Name = "picProvDesc"
        Me.picProvDesc.ScaleHeight = 4940.188!
        Me.picProvDesc.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picProvDesc.ScaleWidth = 11135.42!
        Me.picProvDesc.Size = New System.Drawing.Size(737, 309)
        Me.picProvDesc.TabIndex = 11
        Me.picProvDesc.TabStop = False
        '
        'chkTodasVerbas
        '
        Me.chkTodasVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodasVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodasVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodasVerbas.Location = New System.Drawing.Point(180, 5)
        Me.chkTodasVerbas.Name = "chkTodasVerbas"
        Me.chkTodasVerbas.Size = New System.Drawing.Size(220, 18)
        Me.chkTodasVerbas.TabIndex = 12
        Me.chkTodasVerbas.Text = "&Carregar Todas Verbas Processo"
        Me.chkTodasVerbas.UseVisualStyleBackColor = False
        '
        'trgProvDesc
        '
        Me.trgProvDesc.AutoRedraw = True
        Me.trgProvDesc.Editable = True
        Me.trgProvDesc.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgProvDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgProvDesc.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgProvDesc.KeyPreview = True
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.RightAlign
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SuGridColumn10.Editable = True
        SuGridColumn10.Field = "cdVerba"
        SuGridColumn10.Header = "Verba"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.RightAlign
        SuGridColumn10.LeaveIfEmpty = True
        SuGridColumn10.LeaveIfZero = True
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "###0"
        SuGridColumn10.Required = True
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 9
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn11.Field = "dsVerba"
        SuGridColumn11.Header = "Descrição"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn11.Length = 0
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 35
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Header = "Categoria"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 8
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Participa"
        SuGridColumn13.Length = 1
        SuGridColumn13.Required = True
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "S"
        SuGridVListItem1.Text = "Sim"
        SuGridVListItem2.Data = "N"
        SuGridVListItem2.Text = "Não"
        SuGridColumn13.VList.Add(SuGridVListItem1)
        SuGridColumn13.VList.Add(SuGridVListItem2)
        SuGridColumn13.VListStyle = 17
        SuGridColumn13.VListTranslate = True
        SuGridColumn13.VListType = SUControls.SUGridVListType.Combo
        SuGridColumn13.Width = 10
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Indicação Base IRRF"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn14.Length = 1
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem3.Data = "0"
        SuGridVListItem3.Text = " "
        SuGridVListItem4.Data = "1"
        SuGridVListItem4.Text = "1-Base Salário Mensal"
        SuGridVListItem5.Data = "2"
        SuGridVListItem5.Text = "2-Base 13° Salário"
        SuGridVListItem6.Data = "3"
        SuGridVListItem6.Text = "3-Não é Base Cálculo"
        SuGridVListItem7.Data = "9"
        SuGridVListItem7.Text = "9-Outras Bases Cálculo "
        SuGridColumn14.VList.Add(SuGridVListItem3)
        SuGridColumn14.VList.Add(SuGridVListItem4)
        SuGridColumn14.VList.Add(SuGridVListItem5)
        SuGridColumn14.VList.Add(SuGridVListItem6)
        SuGridColumn14.VList.Add(SuGridVListItem7)
        SuGridColumn14.VListCycle = True
        SuGridColumn14.VListStyle = 81
        SuGridColumn14.VListTranslate = True
        SuGridColumn14.VListType = SUControls.SUGridVListType.Combo
        SuGridColumn14.Width = 20
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn15.Editable = True
        SuGridColumn15.Header = "Indicação Base INSS"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn15.Length = 1
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem8.Data = "0"
        SuGridVListItem8.Text = " "
        SuGridVListItem9.Data = "1"
        SuGridVListItem9.Text = "1-Base Salário Contribuição "
        SuGridVListItem10.Data = "2"
        SuGridVListItem10.Text = "2-Base 13° Salário"
        SuGridVListItem11.Data = "3"
        SuGridVListItem11.Text = "3-Valor Desc. Segurado"
        SuGridVListItem12.Data = "4"
        SuGridVListItem12.Text = "4-Valor Salário Família"
        SuGridVListItem13.Data = "5"
        SuGridVListItem13.Text = "5-Base Salário Maternidade"
        SuGridVListItem14.Data = "6"
        SuGridVListItem14.Text = "6-Base Exclusiva FGTS"
        SuGridVListItem15.Data = "7"
        SuGridVListItem15.Text = "7-Deduções"
        SuGridVListItem16.Data = "8"
        SuGridVListItem16.Text = "8-Não é Base"
        SuGridVListItem17.Data = "9"
        SuGridVListItem17.Text = "9-Outras Bases "
        SuGridColumn15.VList.Add(SuGridVListItem8)
        SuGridColumn15.VList.Add(SuGridVListItem9)
        SuGridColumn15.VList.Add(SuGridVListItem10)
        SuGridColumn15.VList.Add(SuGridVListItem11)
        SuGridColumn15.VList.Add(SuGridVListItem12)
        SuGridColumn15.VList.Add(SuGridVListItem13)
        SuGridColumn15.VList.Add(SuGridVListItem14)
        SuGridColumn15.VList.Add(SuGridVListItem15)
        SuGridColumn15.VList.Add(SuGridVListItem16)
        SuGridColumn15.VList.Add(SuGridVListItem17)
        SuGridColumn15.VListCycle = True
        SuGridColumn15.VListStyle = 81
        SuGridColumn15.VListTranslate = True
        SuGridColumn15.VListType = SUControls.SUGridVListType.Combo
        SuGridColumn15.Width = 30
        SuGridColumn15.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn10)
        SuGridLayout4.Columns.Add(SuGridColumn11)
        SuGridLayout4.Columns.Add(SuGridColumn12)
        SuGridLayout4.Columns.Add(SuGridColumn13)
        SuGridLayout4.Columns.Add(SuGridColumn14)
        SuGridLayout4.Columns.Add(SuGridColumn15)
        Me.trgProvDesc.Layouts.Add(SuGridLayout4)
        Me.trgProvDesc.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentLine
        Me.trgProvDesc.Location = New System.Drawing.Point(15, 30)
        Me.trgProvDesc.Name = "trgProvDesc"
        Me.trgProvDesc.RemoveEmptyRowOnExit = True
        Me.trgProvDesc.Size = New System.Drawing.Size(712, 268)
        Me.trgProvDesc.TabIndex = 13
        '
        'lstSituacao
        '
        Me.lstSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSituacao.Location = New System.Drawing.Point(343, 140)
        Me.lstSituacao.Name = "lstSituacao"
        Me.lstSituacao.Size = New System.Drawing.Size(126, 56)
        Me.lstSituacao.TabIndex = 14
        Me.lstSituacao.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(757, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.VB6AlignmentCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.VB6FloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(1, 392)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6PictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(512, 49)
        Me.pnlAviso.TabIndex = 15
        Me.pnlAviso.Text = "As empresas estão agrupadas. Esta funcionalidade também deve ser configurada nas " & _
            "demais empresas."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMANADVerbasBase
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(757, 410)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.lstSituacao)
        Me.Controls.Add(Me.pnlAviso)
        Me.HelpContextID = 250080
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(192, 222)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMANADVerbasBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização das Verbas (MANAD)"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picVerbasBaseINSS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbasBaseINSS.ResumeLayout(False)
        CType(Me.trgVerbasBaseINSS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picVerbasBaseIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbasBaseIRRF.ResumeLayout(False)
        CType(Me.trgVerbasBaseIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picVerbasBaseTerceiros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbasBaseTerceiros.ResumeLayout(False)
        CType(Me.trgVerbasBaseTerceiros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picProvDesc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picProvDesc.ResumeLayout(False)
        CType(Me.trgProvDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
