<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSisprevVerbas
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'WARNING: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout14 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn101 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem183 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem184 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem185 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn102 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem186 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn103 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem187 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn104 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem188 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem189 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridLayout15 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn105 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem190 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem191 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem192 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn106 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem193 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn107 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem194 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn108 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem195 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem196 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridLayout16 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn109 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem197 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem198 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem199 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn110 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem200 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn111 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem201 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn112 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem202 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem203 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridLayout17 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn113 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem204 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem205 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem206 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn114 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem207 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn115 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem208 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn116 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem209 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem210 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.SSTab1 = New SUControls.SUSSTab
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.Frame11 = New SUControls.SUFrame
        Me.trgRemContr = New SUControls.SUGrid
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.Frame1 = New SUControls.SUFrame
        Me.TrgVencimentoBase = New SUControls.SUGrid
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.Frame2 = New SUControls.SUFrame
        Me.TrgRendimentoBruto = New SUControls.SUGrid
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage
        Me.Frame3 = New SUControls.SUFrame
        Me.TrgRemuneracao = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.Frame11.SuspendLayout()
        CType(Me.trgRemContr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.TrgVencimentoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.TrgRendimentoBruto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage3.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.TrgRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton5.AccessKey = "G"
        ButtonBarButton5.[Default] = True
        ButtonBarButton5.Text = "Grava"
        ButtonBarButton6.AccessKey = "L"
        ButtonBarButton6.CausesValidation = False
        ButtonBarButton6.[Default] = True
        ButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(685, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(0, 42)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(683, 316)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 1
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame11)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(675, 288)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Remuneração de Contrib. "
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.trgRemContr)
        Me.Frame11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(10, 12)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Size = New System.Drawing.Size(662, 251)
        Me.Frame11.TabIndex = 2
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "Remuneração da Contribuição"
        '
        'trgRemContr
        '
        Me.trgRemContr.AutoRedraw = True
        Me.trgRemContr.Editable = True
        Me.trgRemContr.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRemContr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRemContr.HelpContextID = 204000
        Me.trgRemContr.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgRemContr.InsertEmptyRowOnEnter = True
        Me.trgRemContr.KeyPreview = True
        SUGridColumn101.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn101.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn101.Editable = True
        SUGridColumn101.Field = "cdVerba"
        SUGridColumn101.Header = "Verba"
        SUGridColumn101.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn101.LeaveIfEmpty = True
        SUGridColumn101.LeaveIfZero = True
        SUGridColumn101.Length = 0
        SUGridColumn101.Mask = "####"
        SUGridColumn101.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem183.Data = "N"
        SUGridVListItem183.Text = "A"
        SUGridVListItem184.Data = "O"
        SUGridVListItem184.Text = "O"
        SUGridVListItem185.Data = "S"
        SUGridVListItem185.Text = "S"
        SUGridColumn101.VList.Add(SUGridVListItem183)
        SUGridColumn101.VList.Add(SUGridVListItem184)
        SUGridColumn101.VList.Add(SUGridVListItem185)
        SUGridColumn101.VListDefault = 1
        SUGridColumn101.VListStyle = 0
        SUGridColumn101.Width = 12
        SUGridColumn101.ZeroIsValid = False
        SUGridColumn102.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn102.Field = "dsVerba"
        SUGridColumn102.Header = "Descrição"
        SUGridColumn102.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn102.Length = 0
        SUGridColumn102.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem186.Data = "A"
        SUGridVListItem186.Text = "A"
        SUGridColumn102.VList.Add(SUGridVListItem186)
        SUGridColumn102.VListDefault = 1
        SUGridColumn102.VListStyle = 0
        SUGridColumn102.Width = 50
        SUGridColumn102.ZeroIsValid = False
        SUGridColumn103.Editable = True
        SUGridColumn103.Header = "(+/-)"
        SUGridColumn103.Length = 1
        SUGridColumn103.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem187.Data = "A"
        SUGridVListItem187.Text = "A"
        SUGridColumn103.VList.Add(SUGridVListItem187)
        SUGridColumn103.VListDefault = 1
        SUGridColumn103.VListStyle = 0
        SUGridColumn103.Width = 5
        SUGridColumn103.ZeroIsValid = False
        SUGridColumn104.Editable = True
        SUGridColumn104.Header = "Valor Mensal/Integral"
        SUGridColumn104.Length = 8
        SUGridColumn104.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem188.Data = "Integral"
        SUGridVListItem188.Text = "A"
        SUGridVListItem189.Data = "Mensal"
        SUGridVListItem189.Text = "O"
        SUGridColumn104.VList.Add(SUGridVListItem188)
        SUGridColumn104.VList.Add(SUGridVListItem189)
        SUGridColumn104.VListDefault = 1
        SUGridColumn104.VListStyle = 1
        SUGridColumn104.VListType = SUControls.SUGridVListType.PopupList
        SUGridColumn104.Width = 26
        SUGridColumn104.ZeroIsValid = False
        SUGridLayout14.Columns.Add(SUGridColumn101)
        SUGridLayout14.Columns.Add(SUGridColumn102)
        SUGridLayout14.Columns.Add(SUGridColumn103)
        SUGridLayout14.Columns.Add(SUGridColumn104)
        Me.trgRemContr.Layouts.Add(SUGridLayout14)
        Me.trgRemContr.LineInsertType = SUControls.SUGridLineInsertType.Keyboard
        Me.trgRemContr.Location = New System.Drawing.Point(16, 22)
        Me.trgRemContr.Name = "trgRemContr"
        Me.trgRemContr.RemoveEmptyRowOnExit = True
        Me.trgRemContr.Size = New System.Drawing.Size(627, 214)
        Me.trgRemContr.TabIndex = 3
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame1)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(675, 288)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Vencimento Base"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.TrgVencimentoBase)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(662, 251)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Vencimento Base"
        '
        'TrgVencimentoBase
        '
        Me.TrgVencimentoBase.AutoRedraw = True
        Me.TrgVencimentoBase.Editable = True
        Me.TrgVencimentoBase.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgVencimentoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgVencimentoBase.HelpContextID = 204000
        Me.TrgVencimentoBase.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.TrgVencimentoBase.InsertEmptyRowOnEnter = True
        Me.TrgVencimentoBase.KeyPreview = True
        SUGridColumn105.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn105.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn105.Editable = True
        SUGridColumn105.Field = "cdVerba"
        SUGridColumn105.Header = "Verba"
        SUGridColumn105.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn105.LeaveIfEmpty = True
        SUGridColumn105.LeaveIfZero = True
        SUGridColumn105.Length = 0
        SUGridColumn105.Mask = "####"
        SUGridColumn105.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem190.Data = "N"
        SUGridVListItem190.Text = "A"
        SUGridVListItem191.Data = "O"
        SUGridVListItem191.Text = "O"
        SUGridVListItem192.Data = "S"
        SUGridVListItem192.Text = "S"
        SUGridColumn105.VList.Add(SUGridVListItem190)
        SUGridColumn105.VList.Add(SUGridVListItem191)
        SUGridColumn105.VList.Add(SUGridVListItem192)
        SUGridColumn105.VListDefault = 1
        SUGridColumn105.VListStyle = 0
        SUGridColumn105.Width = 12
        SUGridColumn105.ZeroIsValid = False
        SUGridColumn106.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn106.Field = "dsVerba"
        SUGridColumn106.Header = "Descrição"
        SUGridColumn106.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn106.Length = 0
        SUGridColumn106.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem193.Data = "A"
        SUGridVListItem193.Text = "A"
        SUGridColumn106.VList.Add(SUGridVListItem193)
        SUGridColumn106.VListDefault = 1
        SUGridColumn106.VListStyle = 0
        SUGridColumn106.Width = 50
        SUGridColumn106.ZeroIsValid = False
        SUGridColumn107.Editable = True
        SUGridColumn107.Header = "(+/-)"
        SUGridColumn107.LeaveIfEmpty = True
        SUGridColumn107.Length = 1
        SUGridColumn107.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem194.Data = "A"
        SUGridVListItem194.Text = "A"
        SUGridColumn107.VList.Add(SUGridVListItem194)
        SUGridColumn107.VListDefault = 1
        SUGridColumn107.VListStyle = 0
        SUGridColumn107.Width = 5
        SUGridColumn107.ZeroIsValid = False
        SUGridColumn108.Editable = True
        SUGridColumn108.Header = "Valor Mensal/Integral"
        SUGridColumn108.Length = 8
        SUGridColumn108.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem195.Data = "Integral"
        SUGridVListItem195.Text = "A"
        SUGridVListItem196.Data = "Mensal"
        SUGridVListItem196.Text = "O"
        SUGridColumn108.VList.Add(SUGridVListItem195)
        SUGridColumn108.VList.Add(SUGridVListItem196)
        SUGridColumn108.VListDefault = 1
        SUGridColumn108.VListStyle = 1
        SUGridColumn108.VListType = SUControls.SUGridVListType.PopupList
        SUGridColumn108.Width = 26
        SUGridColumn108.ZeroIsValid = False
        SUGridLayout15.Columns.Add(SUGridColumn105)
        SUGridLayout15.Columns.Add(SUGridColumn106)
        SUGridLayout15.Columns.Add(SUGridColumn107)
        SUGridLayout15.Columns.Add(SUGridColumn108)
        Me.TrgVencimentoBase.Layouts.Add(SUGridLayout15)
        Me.TrgVencimentoBase.LineInsertType = SUControls.SUGridLineInsertType.Keyboard
        Me.TrgVencimentoBase.Location = New System.Drawing.Point(16, 22)
        Me.TrgVencimentoBase.Name = "TrgVencimentoBase"
        Me.TrgVencimentoBase.RemoveEmptyRowOnExit = True
        Me.TrgVencimentoBase.Size = New System.Drawing.Size(627, 214)
        Me.TrgVencimentoBase.TabIndex = 5
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.Frame2)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(675, 288)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Rendimento Bruto "
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.TrgRendimentoBruto)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(10, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(662, 251)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Rendimento Bruto"
        '
        'TrgRendimentoBruto
        '
        Me.TrgRendimentoBruto.AutoRedraw = True
        Me.TrgRendimentoBruto.Editable = True
        Me.TrgRendimentoBruto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgRendimentoBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgRendimentoBruto.HelpContextID = 204000
        Me.TrgRendimentoBruto.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.TrgRendimentoBruto.InsertEmptyRowOnEnter = True
        Me.TrgRendimentoBruto.KeyPreview = True
        SUGridColumn109.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn109.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn109.Editable = True
        SUGridColumn109.Field = "cdVerba"
        SUGridColumn109.Header = "Verba"
        SUGridColumn109.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn109.LeaveIfEmpty = True
        SUGridColumn109.LeaveIfZero = True
        SUGridColumn109.Length = 0
        SUGridColumn109.Mask = "####"
        SUGridColumn109.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem197.Data = "N"
        SUGridVListItem197.Text = "A"
        SUGridVListItem198.Data = "O"
        SUGridVListItem198.Text = "O"
        SUGridVListItem199.Data = "S"
        SUGridVListItem199.Text = "S"
        SUGridColumn109.VList.Add(SUGridVListItem197)
        SUGridColumn109.VList.Add(SUGridVListItem198)
        SUGridColumn109.VList.Add(SUGridVListItem199)
        SUGridColumn109.VListDefault = 1
        SUGridColumn109.VListStyle = 0
        SUGridColumn109.Width = 12
        SUGridColumn109.ZeroIsValid = False
        SUGridColumn110.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn110.Field = "dsVerba"
        SUGridColumn110.Header = "Descrição"
        SUGridColumn110.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn110.Length = 0
        SUGridColumn110.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem200.Data = "A"
        SUGridVListItem200.Text = "A"
        SUGridColumn110.VList.Add(SUGridVListItem200)
        SUGridColumn110.VListDefault = 1
        SUGridColumn110.VListStyle = 0
        SUGridColumn110.Width = 50
        SUGridColumn110.ZeroIsValid = False
        SUGridColumn111.Editable = True
        SUGridColumn111.Header = "(+/-)"
        SUGridColumn111.Length = 1
        SUGridColumn111.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem201.Data = "A"
        SUGridVListItem201.Text = "A"
        SUGridColumn111.VList.Add(SUGridVListItem201)
        SUGridColumn111.VListDefault = 1
        SUGridColumn111.VListStyle = 0
        SUGridColumn111.Width = 5
        SUGridColumn111.ZeroIsValid = False
        SUGridColumn112.Editable = True
        SUGridColumn112.Header = "Valor Mensal/Integral"
        SUGridColumn112.Length = 8
        SUGridColumn112.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem202.Data = "Integral"
        SUGridVListItem202.Text = "A"
        SUGridVListItem203.Data = "Mensal"
        SUGridVListItem203.Text = "O"
        SUGridColumn112.VList.Add(SUGridVListItem202)
        SUGridColumn112.VList.Add(SUGridVListItem203)
        SUGridColumn112.VListDefault = 1
        SUGridColumn112.VListStyle = 1
        SUGridColumn112.VListType = SUControls.SUGridVListType.PopupList
        SUGridColumn112.Width = 26
        SUGridColumn112.ZeroIsValid = False
        SUGridLayout16.Columns.Add(SUGridColumn109)
        SUGridLayout16.Columns.Add(SUGridColumn110)
        SUGridLayout16.Columns.Add(SUGridColumn111)
        SUGridLayout16.Columns.Add(SUGridColumn112)
        Me.TrgRendimentoBruto.Layouts.Add(SUGridLayout16)
        Me.TrgRendimentoBruto.LineInsertType = SUControls.SUGridLineInsertType.Keyboard
        Me.TrgRendimentoBruto.Location = New System.Drawing.Point(16, 22)
        Me.TrgRendimentoBruto.Name = "TrgRendimentoBruto"
        Me.TrgRendimentoBruto.RemoveEmptyRowOnExit = True
        Me.TrgRendimentoBruto.Size = New System.Drawing.Size(627, 214)
        Me.TrgRendimentoBruto.TabIndex = 7
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Controls.Add(Me.Frame3)
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Size = New System.Drawing.Size(675, 288)
        Me.SSTab1_TabPage3.TabIndex = 3
        Me.SSTab1_TabPage3.Text = "Remunerações"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.TrgRemuneracao)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(10, 12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(654, 251)
        Me.Frame3.TabIndex = 8
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Remunerações"
        '
        'TrgRemuneracao
        '
        Me.TrgRemuneracao.AutoRedraw = True
        Me.TrgRemuneracao.Editable = True
        Me.TrgRemuneracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgRemuneracao.HelpContextID = 204000
        Me.TrgRemuneracao.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.TrgRemuneracao.InsertEmptyRowOnEnter = True
        Me.TrgRemuneracao.KeyPreview = True
        SUGridColumn113.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn113.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn113.Editable = True
        SUGridColumn113.Field = "cdVerba"
        SUGridColumn113.Header = "Verba"
        SUGridColumn113.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn113.LeaveIfEmpty = True
        SUGridColumn113.LeaveIfZero = True
        SUGridColumn113.Length = 0
        SUGridColumn113.Mask = "####"
        SUGridColumn113.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem204.Data = "N"
        SUGridVListItem204.Text = "A"
        SUGridVListItem205.Data = "O"
        SUGridVListItem205.Text = "O"
        SUGridVListItem206.Data = "S"
        SUGridVListItem206.Text = "S"
        SUGridColumn113.VList.Add(SUGridVListItem204)
        SUGridColumn113.VList.Add(SUGridVListItem205)
        SUGridColumn113.VList.Add(SUGridVListItem206)
        SUGridColumn113.VListDefault = 1
        SUGridColumn113.VListStyle = 0
        SUGridColumn113.Width = 12
        SUGridColumn113.ZeroIsValid = False
        SUGridColumn114.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn114.Field = "dsVerba"
        SUGridColumn114.Header = "Descrição"
        SUGridColumn114.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn114.Length = 0
        SUGridColumn114.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem207.Data = "A"
        SUGridVListItem207.Text = "A"
        SUGridColumn114.VList.Add(SUGridVListItem207)
        SUGridColumn114.VListDefault = 1
        SUGridColumn114.VListStyle = 0
        SUGridColumn114.Width = 50
        SUGridColumn114.ZeroIsValid = False
        SUGridColumn115.Editable = True
        SUGridColumn115.Header = "(+/-)"
        SUGridColumn115.Length = 1
        SUGridColumn115.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem208.Data = "A"
        SUGridVListItem208.Text = "A"
        SUGridColumn115.VList.Add(SUGridVListItem208)
        SUGridColumn115.VListDefault = 1
        SUGridColumn115.VListStyle = 0
        SUGridColumn115.Width = 5
        SUGridColumn115.ZeroIsValid = False
        SUGridColumn116.Editable = True
        SUGridColumn116.Header = "Valor Mensal/Integral"
        SUGridColumn116.Length = 8
        SUGridColumn116.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem209.Data = "Integral"
        SUGridVListItem209.Text = "A"
        SUGridVListItem210.Data = "Mensal"
        SUGridVListItem210.Text = "O"
        SUGridColumn116.VList.Add(SUGridVListItem209)
        SUGridColumn116.VList.Add(SUGridVListItem210)
        SUGridColumn116.VListDefault = 1
        SUGridColumn116.VListStyle = 1
        SUGridColumn116.VListType = SUControls.SUGridVListType.PopupList
        SUGridColumn116.Width = 26
        SUGridColumn116.ZeroIsValid = False
        SUGridLayout17.Columns.Add(SUGridColumn113)
        SUGridLayout17.Columns.Add(SUGridColumn114)
        SUGridLayout17.Columns.Add(SUGridColumn115)
        SUGridLayout17.Columns.Add(SUGridColumn116)
        Me.TrgRemuneracao.Layouts.Add(SUGridLayout17)
        Me.TrgRemuneracao.LineInsertType = SUControls.SUGridLineInsertType.Keyboard
        Me.TrgRemuneracao.Location = New System.Drawing.Point(16, 22)
        Me.TrgRemuneracao.Name = "TrgRemuneracao"
        Me.TrgRemuneracao.RemoveEmptyRowOnExit = True
        Me.TrgRemuneracao.Size = New System.Drawing.Size(627, 214)
        Me.TrgRemuneracao.TabIndex = 9
        '
        'frmSisprevVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(685, 359)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.HelpContextID = 235000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(255, 270)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSisprevVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.Frame11.ResumeLayout(False)
        CType(Me.trgRemContr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.TrgVencimentoBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage2.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.TrgRendimentoBruto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage3.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.TrgRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents SSTab1 As SUControls.SUSSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Frame11 As SUControls.SUFrame
    Public WithEvents trgRemContr As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents TrgVencimentoBase As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents TrgRendimentoBruto As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents TrgRemuneracao As SUControls.SUGrid
#End Region
End Class
