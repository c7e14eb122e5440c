<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPParametrizacao
#Region "Disposer generated code"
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
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picInativo As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents chkVinculo As SUControls.SUCheckBox
    Public WithEvents frmEmpAgrupadas As SUControls.SUFrame
    Public WithEvents TgrInativo As SUControls.SUGrid
    Public WithEvents mskcdVinculo As SUControls.SUMask
    Public WithEvents label16 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picAtivo As SUControls.SUPictureBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents tgrAtivo As SUControls.SUGrid
#End Region
    'Requerido p/ Designer
    Private components As System.ComponentModel.IContainer
    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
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
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picInativo = New SUControls.SUPictureBox()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.chkVinculo = New SUControls.SUCheckBox()
        Me.frmEmpAgrupadas = New SUControls.SUFrame()
        Me.TgrInativo = New SUControls.SUGrid()
        Me.mskcdVinculo = New SUControls.SUMask()
        Me.label16 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picAtivo = New SUControls.SUPictureBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.tgrAtivo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picInativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picInativo.SuspendLayout()
        Me.frmEmpAgrupadas.SuspendLayout()
        CType(Me.TgrInativo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picAtivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picAtivo.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.tgrAtivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(5, 51)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(594, 282)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 1
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picInativo)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(586, 254)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Inativos"
        '
        'picInativo
        '
        Me.picInativo.BackColor = System.Drawing.SystemColors.Control
        Me.picInativo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6None
        Me.picInativo.Controls.Add(Me.ocxTabAssist1)
        Me.picInativo.Controls.Add(Me.chkVinculo)
        Me.picInativo.Controls.Add(Me.frmEmpAgrupadas)
        Me.picInativo.Controls.Add(Me.mskcdVinculo)
        Me.picInativo.Controls.Add(Me.label16)
        Me.picInativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picInativo.ForeColor = System.Drawing.SystemColors.Control
        Me.picInativo.Location = New System.Drawing.Point(4, 4)
        Me.picInativo.Name = "picInativo"
        Me.picInativo.ScaleHeight = 3783.138!
        Me.picInativo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picInativo.ScaleWidth = 8670.525!
        Me.picInativo.Size = New System.Drawing.Size(574, 236)
        Me.picInativo.TabIndex = 4
        Me.picInativo.TabStop = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(516, 212)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 9
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'chkVinculo
        '
        Me.chkVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVinculo.HelpContextID = 204300
        Me.chkVinculo.Location = New System.Drawing.Point(154, 20)
        Me.chkVinculo.Name = "chkVinculo"
        Me.chkVinculo.Size = New System.Drawing.Size(130, 18)
        Me.chkVinculo.TabIndex = 4
        Me.chkVinculo.Text = "&Vínculo Empresa"
        Me.chkVinculo.UseVisualStyleBackColor = False
        '
        'frmEmpAgrupadas
        '
        Me.frmEmpAgrupadas.BackColor = System.Drawing.SystemColors.Control
        Me.frmEmpAgrupadas.Controls.Add(Me.TgrInativo)
        Me.frmEmpAgrupadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEmpAgrupadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEmpAgrupadas.Location = New System.Drawing.Point(4, 101)
        Me.frmEmpAgrupadas.Name = "frmEmpAgrupadas"
        Me.frmEmpAgrupadas.Size = New System.Drawing.Size(565, 119)
        Me.frmEmpAgrupadas.TabIndex = 7
        Me.frmEmpAgrupadas.TabStop = False
        Me.frmEmpAgrupadas.Text = "Verbas para Benefício Mensal"
        '
        'TgrInativo
        '
        Me.TgrInativo.AutoRedraw = True
        Me.TgrInativo.Editable = True
        Me.TgrInativo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrInativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrInativo.HelpContextID = 204000
        Me.TgrInativo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.CDN_NUMERICO
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Grid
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
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Grid
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 41
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 1
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Grid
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
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Grid
        SUGridVListItem7.Data = "M"
        SUGridVListItem7.Text = "Mensal"
        SUGridVListItem8.Data = "I"
        SUGridVListItem8.Text = "Integral"
        SUGridColumn4.VList.Add(SUGridVListItem7)
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 17
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.CustomList
        SUGridColumn4.Width = 26
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.TgrInativo.Layouts.Add(SUGridLayout1)
        Me.TgrInativo.LineInsertType = SUControls.SUGridLineInsertType.Sequence
        Me.TgrInativo.Location = New System.Drawing.Point(18, 17)
        Me.TgrInativo.Name = "TgrInativo"
        Me.TgrInativo.Size = New System.Drawing.Size(533, 88)
        Me.TgrInativo.TabIndex = 8
        '
        'mskcdVinculo
        '
        Me.mskcdVinculo.Caption = "Vinculo Empresa:"
        Me.mskcdVinculo.ConsiderNullAsZero = False
        Me.mskcdVinculo.DataType = SUControls.SUMaskDataType.CDN_NUMERICO
        Me.mskcdVinculo.DescriptionLength = 30
        Me.mskcdVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVinculo.HelpButton = True
        Me.mskcdVinculo.HelpContextID = 204100
        Me.mskcdVinculo.KeyPreview = True
        Me.mskcdVinculo.Location = New System.Drawing.Point(60, 56)
        Me.mskcdVinculo.Mask = "##"
        Me.mskcdVinculo.Name = "mskcdVinculo"
        Me.mskcdVinculo.Scrollbars = SUControls.SUMaskScrollbars.SUMask
        Me.mskcdVinculo.Size = New System.Drawing.Size(495, 20)
        Me.mskcdVinculo.TabIndex = 5
        '
        'label16
        '
        Me.label16.BackColor = System.Drawing.SystemColors.Control
        Me.label16.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label16.Location = New System.Drawing.Point(89, 20)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(60, 15)
        Me.label16.TabIndex = 3
        Me.label16.Text = "Considera:"
        Me.label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picAtivo)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(586, 254)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Ativos"
        '
        'picAtivo
        '
        Me.picAtivo.BackColor = System.Drawing.SystemColors.Control
        Me.picAtivo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6None
        Me.picAtivo.Controls.Add(Me.Frame1)
        Me.picAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAtivo.ForeColor = System.Drawing.SystemColors.Control
        Me.picAtivo.Location = New System.Drawing.Point(4, 4)
        Me.picAtivo.Name = "picAtivo"
        Me.picAtivo.ScaleHeight = 3911.381!
        Me.picAtivo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picAtivo.ScaleWidth = 8685.578!
        Me.picAtivo.Size = New System.Drawing.Size(575, 244)
        Me.picAtivo.TabIndex = 10
        Me.picAtivo.TabStop = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.tgrAtivo)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(5, 24)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(565, 211)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Verbas para Salário Mensal"
        '
        'tgrAtivo
        '
        Me.tgrAtivo.AutoRedraw = True
        Me.tgrAtivo.Editable = True
        Me.tgrAtivo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrAtivo.HelpContextID = 204000
        Me.tgrAtivo.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.CDN_NUMERICO
        SUGridColumn5.Editable = True
        SUGridColumn5.Field = "cdVerba"
        SUGridColumn5.Header = "Verba"
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 4
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Grid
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
        SUGridColumn5.Width = 12
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Field = "dsVerba"
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Grid
        SUGridVListItem12.Data = "A"
        SUGridVListItem12.Text = "A"
        SUGridColumn6.VList.Add(SUGridVListItem12)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 40
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "(+/-)"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.Length = 1
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Grid
        SUGridVListItem13.Data = "A"
        SUGridVListItem13.Text = "A"
        SUGridColumn7.VList.Add(SUGridVListItem13)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 5
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Valor Mensal/Integral"
        SUGridColumn8.Length = 0
        SUGridColumn8.Required = True
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Grid
        SUGridVListItem14.Data = "M"
        SUGridVListItem14.Text = "Mensal"
        SUGridVListItem15.Data = "I"
        SUGridVListItem15.Text = "Integral"
        SUGridColumn8.VList.Add(SUGridVListItem14)
        SUGridColumn8.VList.Add(SUGridVListItem15)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = 17
        SUGridColumn8.VListTranslate = True
        SUGridColumn8.VListType = SUControls.SUGridVListType.CustomList
        SUGridColumn8.Width = 22
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        Me.tgrAtivo.Layouts.Add(SUGridLayout2)
        Me.tgrAtivo.LineInsertType = SUControls.SUGridLineInsertType.Sequence
        Me.tgrAtivo.Location = New System.Drawing.Point(16, 21)
        Me.tgrAtivo.Name = "tgrAtivo"
        Me.tgrAtivo.Size = New System.Drawing.Size(533, 160)
        Me.tgrAtivo.TabIndex = 12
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
        'frmTCSPParametrizacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(605, 345)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 204000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(170, 272)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPParametrizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picInativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picInativo.ResumeLayout(False)
        Me.frmEmpAgrupadas.ResumeLayout(False)
        CType(Me.TgrInativo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picAtivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picAtivo.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.tgrAtivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
