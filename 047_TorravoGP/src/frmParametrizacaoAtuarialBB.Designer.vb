Partial Class frmParametrizacaoAtuarialBB
    Inherits Torravo.GP.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.PicGeral = New SUControls.SUPictureBox()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.cboMeses = New SUControls.SUComboBox()
        Me.Label4 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picInativo = New SUControls.SUPictureBox()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.frmEmpAgrupadas = New SUControls.SUFrame()
        Me.TgrInativo = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picAtivo = New SUControls.SUPictureBox()
        Me.ocxTabAssist3 = New SUControls.SUTabAssist()
        Me.fraCargoPRO = New SUControls.SUFrame()
        Me.tgrPRO = New SUControls.SUGrid()
        Me.fraCargoNOR = New SUControls.SUFrame()
        Me.tgrNOR = New SUControls.SUGrid()
        Me.optCargoPRO = New SUControls.SUOptionButton()
        Me.optCargoNOR = New SUControls.SUOptionButton()
        Me.optVerba = New SUControls.SUOptionButton()
        Me.fraVerba = New SUControls.SUFrame()
        Me.tgrAtivo = New SUControls.SUGrid()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.PicPensionista = New SUControls.SUPictureBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.tgrPensionista = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.PicGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicGeral.SuspendLayout()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picInativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picInativo.SuspendLayout()
        Me.frmEmpAgrupadas.SuspendLayout()
        CType(Me.TgrInativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picAtivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picAtivo.SuspendLayout()
        Me.fraCargoPRO.SuspendLayout()
        CType(Me.tgrPRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCargoNOR.SuspendLayout()
        CType(Me.tgrNOR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba.SuspendLayout()
        CType(Me.tgrAtivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.PicPensionista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicPensionista.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.tgrPensionista, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.picTabs.Location = New System.Drawing.Point(8, 43)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(594, 297)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 1
        Me.picTabs.TabMaxWidth = 0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.PicGeral)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(586, 269)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Dados Gerais"
        '
        'PicGeral
        '
        Me.PicGeral.BackColor = System.Drawing.SystemColors.Control
        Me.PicGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.PicGeral.Controls.Add(Me.ocxTabAssist1)
        Me.PicGeral.Controls.Add(Me.cboMeses)
        Me.PicGeral.Controls.Add(Me.Label4)
        Me.PicGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicGeral.ForeColor = System.Drawing.SystemColors.Control
        Me.PicGeral.Location = New System.Drawing.Point(4, 4)
        Me.PicGeral.Name = "PicGeral"
        Me.PicGeral.ScaleHeight = 3590.776!
        Me.PicGeral.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicGeral.ScaleWidth = 8685.578!
        Me.PicGeral.Size = New System.Drawing.Size(575, 224)
        Me.PicGeral.TabIndex = 2
        Me.PicGeral.TabStop = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(328, 132)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 4
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'cboMeses
        '
        Me.cboMeses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMeses.HelpContextID = 225010
        Me.cboMeses.Location = New System.Drawing.Point(250, 95)
        Me.cboMeses.Name = "cboMeses"
        Me.cboMeses.Size = New System.Drawing.Size(116, 21)
        Me.cboMeses.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMeses.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(121, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Mês Data base:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picInativo)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(586, 269)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Inativos"
        '
        'picInativo
        '
        Me.picInativo.BackColor = System.Drawing.SystemColors.Control
        Me.picInativo.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.picInativo.Controls.Add(Me.ocxTabAssist2)
        Me.picInativo.Controls.Add(Me.frmEmpAgrupadas)
        Me.picInativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picInativo.ForeColor = System.Drawing.SystemColors.Control
        Me.picInativo.Location = New System.Drawing.Point(4, 4)
        Me.picInativo.Name = "picInativo"
        Me.picInativo.ScaleHeight = 4257.887!
        Me.picInativo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picInativo.ScaleWidth = 8670.525!
        Me.picInativo.Size = New System.Drawing.Size(574, 266)
        Me.picInativo.TabIndex = 6
        Me.picInativo.TabStop = False
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(520, 252)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 9
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'frmEmpAgrupadas
        '
        Me.frmEmpAgrupadas.BackColor = System.Drawing.SystemColors.Control
        Me.frmEmpAgrupadas.Controls.Add(Me.TgrInativo)
        Me.frmEmpAgrupadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEmpAgrupadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEmpAgrupadas.Location = New System.Drawing.Point(4, 15)
        Me.frmEmpAgrupadas.Name = "frmEmpAgrupadas"
        Me.frmEmpAgrupadas.Size = New System.Drawing.Size(565, 246)
        Me.frmEmpAgrupadas.TabIndex = 7
        Me.frmEmpAgrupadas.TabStop = False
        Me.frmEmpAgrupadas.Text = "Verbas para Valor Mensal"
        '
        'TgrInativo
        '
        Me.TgrInativo.AutoRedraw = True
        Me.TgrInativo.Editable = True
        Me.TgrInativo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrInativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrInativo.HelpContextID = 225050
        Me.TgrInativo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 41
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn3.Length = 1
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem5.Data = "A"
        SUGridVListItem5.Text = "A"
        SUGridVListItem6.Data = "O"
        SUGridVListItem6.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 5
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor Mensal/Integral"
        SUGridColumn4.Length = 0
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "O"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem7)
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 26
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.TgrInativo.Layouts.Add(SUGridLayout1)
        Me.TgrInativo.LineInsertType = SUControls.SUGridLineInsertType.iEnd
        Me.TgrInativo.Location = New System.Drawing.Point(15, 25)
        Me.TgrInativo.Name = "TgrInativo"
        Me.TgrInativo.RemoveEmptyRowOnExit = True
        Me.TgrInativo.Size = New System.Drawing.Size(533, 214)
        Me.TgrInativo.TabIndex = 8
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picAtivo)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(586, 269)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Ativos"
        '
        'picAtivo
        '
        Me.picAtivo.BackColor = System.Drawing.SystemColors.Control
        Me.picAtivo.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.picAtivo.Controls.Add(Me.ocxTabAssist3)
        Me.picAtivo.Controls.Add(Me.fraCargoPRO)
        Me.picAtivo.Controls.Add(Me.fraCargoNOR)
        Me.picAtivo.Controls.Add(Me.optCargoPRO)
        Me.picAtivo.Controls.Add(Me.optCargoNOR)
        Me.picAtivo.Controls.Add(Me.optVerba)
        Me.picAtivo.Controls.Add(Me.fraVerba)
        Me.picAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAtivo.ForeColor = System.Drawing.SystemColors.Control
        Me.picAtivo.Location = New System.Drawing.Point(4, 4)
        Me.picAtivo.Name = "picAtivo"
        Me.picAtivo.ScaleHeight = 4273.773!
        Me.picAtivo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picAtivo.ScaleWidth = 8685.578!
        Me.picAtivo.Size = New System.Drawing.Size(575, 267)
        Me.picAtivo.TabIndex = 10
        Me.picAtivo.TabStop = False
        '
        'ocxTabAssist3
        '
        Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist3.Location = New System.Drawing.Point(524, 252)
        Me.ocxTabAssist3.Name = "ocxTabAssist3"
        Me.ocxTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist3.TabIndex = 20
        Me.ocxTabAssist3.TabObject = "picTabs"
        Me.ocxTabAssist3.TabPage = CType(2, Short)
        '
        'fraCargoPRO
        '
        Me.fraCargoPRO.BackColor = System.Drawing.SystemColors.Control
        Me.fraCargoPRO.Controls.Add(Me.tgrPRO)
        Me.fraCargoPRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCargoPRO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCargoPRO.Location = New System.Drawing.Point(290, 35)
        Me.fraCargoPRO.Name = "fraCargoPRO"
        Me.fraCargoPRO.Size = New System.Drawing.Size(511, 226)
        Me.fraCargoPRO.TabIndex = 14
        Me.fraCargoPRO.TabStop = False
        Me.fraCargoPRO.Text = "Cargos para Tipo Aposentadoria PRO"
        '
        'tgrPRO
        '
        Me.tgrPRO.AutoRedraw = True
        Me.tgrPRO.Editable = True
        Me.tgrPRO.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPRO.HelpContextID = 225060
        Me.tgrPRO.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn5.Editable = True
        SUGridColumn5.Field = "cdVerba"
        SUGridColumn5.Header = "Cargo"
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 4
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem9.Data = "N"
        SUGridVListItem9.Text = "A"
        SUGridVListItem10.Data = "O"
        SUGridVListItem10.Text = "O"
        SUGridVListItem11.Data = "S"
        SUGridVListItem11.Text = "S"
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VList.Add(SUGridVListItem10)
        SUGridColumn5.VList.Add(SUGridVListItem11)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 16
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn6.Field = "dsCargo"
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem12.Data = "A"
        SUGridVListItem12.Text = "A"
        SUGridColumn6.VList.Add(SUGridVListItem12)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 40
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        Me.tgrPRO.Layouts.Add(SUGridLayout2)
        Me.tgrPRO.LineInsertType = SUControls.SUGridLineInsertType.iEnd
        Me.tgrPRO.Location = New System.Drawing.Point(30, 20)
        Me.tgrPRO.Name = "tgrPRO"
        Me.tgrPRO.RemoveEmptyRowOnExit = True
        Me.tgrPRO.Size = New System.Drawing.Size(453, 196)
        Me.tgrPRO.TabIndex = 15
        '
        'fraCargoNOR
        '
        Me.fraCargoNOR.BackColor = System.Drawing.SystemColors.Control
        Me.fraCargoNOR.Controls.Add(Me.tgrNOR)
        Me.fraCargoNOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCargoNOR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCargoNOR.Location = New System.Drawing.Point(40, 36)
        Me.fraCargoNOR.Name = "fraCargoNOR"
        Me.fraCargoNOR.Size = New System.Drawing.Size(510, 221)
        Me.fraCargoNOR.TabIndex = 18
        Me.fraCargoNOR.TabStop = False
        Me.fraCargoNOR.Text = "Cargos para Tipo Aposentadoria NOR"
        '
        'tgrNOR
        '
        Me.tgrNOR.AutoRedraw = True
        Me.tgrNOR.Editable = True
        Me.tgrNOR.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrNOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrNOR.HelpContextID = 225060
        Me.tgrNOR.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn7.Editable = True
        SUGridColumn7.Field = "cdVerba"
        SUGridColumn7.Header = "Cargo"
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = 4
        SUGridColumn7.Mask = "####"
        SUGridColumn7.Required = True
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem13.Data = "N"
        SUGridVListItem13.Text = "A"
        SUGridVListItem14.Data = "O"
        SUGridVListItem14.Text = "O"
        SUGridVListItem15.Data = "S"
        SUGridVListItem15.Text = "S"
        SUGridColumn7.VList.Add(SUGridVListItem13)
        SUGridColumn7.VList.Add(SUGridVListItem14)
        SUGridColumn7.VList.Add(SUGridVListItem15)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 16
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn8.Field = "dsCargo"
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem16.Data = "A"
        SUGridVListItem16.Text = "A"
        SUGridColumn8.VList.Add(SUGridVListItem16)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 40
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn7)
        SUGridLayout3.Columns.Add(SUGridColumn8)
        Me.tgrNOR.Layouts.Add(SUGridLayout3)
        Me.tgrNOR.LineInsertType = SUControls.SUGridLineInsertType.iEnd
        Me.tgrNOR.Location = New System.Drawing.Point(30, 20)
        Me.tgrNOR.Name = "tgrNOR"
        Me.tgrNOR.RemoveEmptyRowOnExit = True
        Me.tgrNOR.Size = New System.Drawing.Size(453, 196)
        Me.tgrNOR.TabIndex = 19
        '
        'optCargoPRO
        '
        Me.optCargoPRO.BackColor = System.Drawing.SystemColors.Control
        Me.optCargoPRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCargoPRO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCargoPRO.HelpContextID = 225320
        Me.optCargoPRO.Location = New System.Drawing.Point(395, 10)
        Me.optCargoPRO.Name = "optCargoPRO"
        Me.optCargoPRO.Size = New System.Drawing.Size(103, 18)
        Me.optCargoPRO.TabIndex = 13
        Me.optCargoPRO.Text = "&Cargo(PR&O)"
        Me.optCargoPRO.UseVisualStyleBackColor = False
        '
        'optCargoNOR
        '
        Me.optCargoNOR.BackColor = System.Drawing.SystemColors.Control
        Me.optCargoNOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCargoNOR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCargoNOR.HelpContextID = 225310
        Me.optCargoNOR.Location = New System.Drawing.Point(235, 10)
        Me.optCargoNOR.Name = "optCargoNOR"
        Me.optCargoNOR.Size = New System.Drawing.Size(103, 18)
        Me.optCargoNOR.TabIndex = 12
        Me.optCargoNOR.Text = "Cargo(&NOR)"
        Me.optCargoNOR.UseVisualStyleBackColor = False
        '
        'optVerba
        '
        Me.optVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optVerba.Checked = True
        Me.optVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVerba.HelpContextID = 225300
        Me.optVerba.Location = New System.Drawing.Point(95, 10)
        Me.optVerba.Name = "optVerba"
        Me.optVerba.Size = New System.Drawing.Size(68, 18)
        Me.optVerba.TabIndex = 11
        Me.optVerba.TabStop = True
        Me.optVerba.Text = "&Verba"
        Me.optVerba.UseVisualStyleBackColor = False
        '
        'fraVerba
        '
        Me.fraVerba.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba.Controls.Add(Me.tgrAtivo)
        Me.fraVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba.Location = New System.Drawing.Point(5, 35)
        Me.fraVerba.Name = "fraVerba"
        Me.fraVerba.Size = New System.Drawing.Size(565, 226)
        Me.fraVerba.TabIndex = 16
        Me.fraVerba.TabStop = False
        Me.fraVerba.Text = "Verbas para Remuneração Mensal"
        '
        'tgrAtivo
        '
        Me.tgrAtivo.AutoRedraw = True
        Me.tgrAtivo.Editable = True
        Me.tgrAtivo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrAtivo.HelpContextID = 225060
        Me.tgrAtivo.KeyPreview = True
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn9.Editable = True
        SUGridColumn9.Field = "cdVerba"
        SUGridColumn9.Header = "Verba"
        SUGridColumn9.LeaveIfEmpty = True
        SUGridColumn9.LeaveIfZero = True
        SUGridColumn9.Length = 4
        SUGridColumn9.Mask = "####"
        SUGridColumn9.Required = True
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem17.Data = "N"
        SUGridVListItem17.Text = "A"
        SUGridVListItem18.Data = "O"
        SUGridVListItem18.Text = "O"
        SUGridVListItem19.Data = "S"
        SUGridVListItem19.Text = "S"
        SUGridColumn9.VList.Add(SUGridVListItem17)
        SUGridColumn9.VList.Add(SUGridVListItem18)
        SUGridColumn9.VList.Add(SUGridVListItem19)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 12
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn10.Field = "dsVerba"
        SUGridColumn10.Header = "Descrição"
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem20.Data = "A"
        SUGridVListItem20.Text = "A"
        SUGridColumn10.VList.Add(SUGridVListItem20)
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 40
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "(+/-)"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn11.Length = 1
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem21.Data = "A"
        SUGridVListItem21.Text = "A"
        SUGridColumn11.VList.Add(SUGridVListItem21)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 5
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Valor Mensal/Integral"
        SUGridColumn12.Length = 0
        SUGridColumn12.Required = True
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem22.Data = "A"
        SUGridVListItem22.Text = "A"
        SUGridVListItem23.Data = "O"
        SUGridVListItem23.Text = "O"
        SUGridColumn12.VList.Add(SUGridVListItem22)
        SUGridColumn12.VList.Add(SUGridVListItem23)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 22
        SUGridColumn12.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn9)
        SUGridLayout4.Columns.Add(SUGridColumn10)
        SUGridLayout4.Columns.Add(SUGridColumn11)
        SUGridLayout4.Columns.Add(SUGridColumn12)
        Me.tgrAtivo.Layouts.Add(SUGridLayout4)
        Me.tgrAtivo.LineInsertType = SUControls.SUGridLineInsertType.iEnd
        Me.tgrAtivo.Location = New System.Drawing.Point(10, 25)
        Me.tgrAtivo.Name = "tgrAtivo"
        Me.tgrAtivo.RemoveEmptyRowOnExit = True
        Me.tgrAtivo.Size = New System.Drawing.Size(533, 196)
        Me.tgrAtivo.TabIndex = 17
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.PicPensionista)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(586, 269)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Pensionistas"
        '
        'PicPensionista
        '
        Me.PicPensionista.BackColor = System.Drawing.SystemColors.Control
        Me.PicPensionista.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.PicPensionista.Controls.Add(Me.Frame1)
        Me.PicPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicPensionista.ForeColor = System.Drawing.SystemColors.Control
        Me.PicPensionista.Location = New System.Drawing.Point(4, 4)
        Me.PicPensionista.Name = "PicPensionista"
        Me.PicPensionista.ScaleHeight = 4257.887!
        Me.PicPensionista.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicPensionista.ScaleWidth = 8670.525!
        Me.PicPensionista.Size = New System.Drawing.Size(574, 266)
        Me.PicPensionista.TabIndex = 21
        Me.PicPensionista.TabStop = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.tgrPensionista)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 15)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(565, 246)
        Me.Frame1.TabIndex = 22
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Verbas para Valor Mensal"
        '
        'tgrPensionista
        '
        Me.tgrPensionista.AutoRedraw = True
        Me.tgrPensionista.Editable = True
        Me.tgrPensionista.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPensionista.HelpContextID = 225050
        Me.tgrPensionista.KeyPreview = True
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn13.Editable = True
        SUGridColumn13.Field = "cdVerba"
        SUGridColumn13.Header = "Verba"
        SUGridColumn13.LeaveIfEmpty = True
        SUGridColumn13.LeaveIfZero = True
        SUGridColumn13.Length = 4
        SUGridColumn13.Mask = "####"
        SUGridColumn13.Required = True
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem24.Data = "N"
        SUGridVListItem24.Text = "A"
        SUGridVListItem25.Data = "O"
        SUGridVListItem25.Text = "O"
        SUGridVListItem26.Data = "S"
        SUGridVListItem26.Text = "S"
        SUGridColumn13.VList.Add(SUGridVListItem24)
        SUGridColumn13.VList.Add(SUGridVListItem25)
        SUGridColumn13.VList.Add(SUGridVListItem26)
        SUGridColumn13.VListDefault = 1
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 12
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn14.Field = "dsVerba"
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.Length = 0
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem27.Data = "A"
        SUGridVListItem27.Text = "A"
        SUGridColumn14.VList.Add(SUGridVListItem27)
        SUGridColumn14.VListDefault = 1
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 41
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "(+/-)"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn15.Length = 1
        SUGridColumn15.Required = True
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem28.Data = "A"
        SUGridVListItem28.Text = "A"
        SUGridVListItem29.Data = "O"
        SUGridVListItem29.Text = "O"
        SUGridColumn15.VList.Add(SUGridVListItem28)
        SUGridColumn15.VList.Add(SUGridVListItem29)
        SUGridColumn15.VListDefault = 1
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 5
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Editable = True
        SUGridColumn16.Header = "Valor Mensal/Integral"
        SUGridColumn16.Length = 0
        SUGridColumn16.Required = True
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridVListItem30.Data = "A"
        SUGridVListItem30.Text = "O"
        SUGridVListItem31.Data = "O"
        SUGridVListItem31.Text = "O"
        SUGridColumn16.VList.Add(SUGridVListItem30)
        SUGridColumn16.VList.Add(SUGridVListItem31)
        SUGridColumn16.VListDefault = 1
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 26
        SUGridColumn16.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn13)
        SUGridLayout5.Columns.Add(SUGridColumn14)
        SUGridLayout5.Columns.Add(SUGridColumn15)
        SUGridLayout5.Columns.Add(SUGridColumn16)
        Me.tgrPensionista.Layouts.Add(SUGridLayout5)
        Me.tgrPensionista.LineInsertType = SUControls.SUGridLineInsertType.iEnd
        Me.tgrPensionista.Location = New System.Drawing.Point(15, 25)
        Me.tgrPensionista.Name = "tgrPensionista"
        Me.tgrPensionista.RemoveEmptyRowOnExit = True
        Me.tgrPensionista.Size = New System.Drawing.Size(533, 214)
        Me.tgrPensionista.TabIndex = 23
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(605, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmParametrizacaoAtuarialBB
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(605, 345)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 225000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(52, 121)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoAtuarialBB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.PicGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicGeral.ResumeLayout(False)
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picInativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picInativo.ResumeLayout(False)
        Me.frmEmpAgrupadas.ResumeLayout(False)
        CType(Me.TgrInativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picAtivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picAtivo.ResumeLayout(False)
        Me.fraCargoPRO.ResumeLayout(False)
        CType(Me.tgrPRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCargoNOR.ResumeLayout(False)
        CType(Me.tgrNOR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba.ResumeLayout(False)
        CType(Me.tgrAtivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.PicPensionista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicPensionista.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.tgrPensionista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
