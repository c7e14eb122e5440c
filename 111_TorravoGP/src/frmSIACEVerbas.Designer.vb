<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSIACEVerbas
        Inherits frmBase

    'O Form substitui o método Dispose para limpar a lista de componentes.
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
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem36 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem37 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem38 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem39 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem40 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem41 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem42 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTabVerbas = New SUControls.SUSSTab()
        Me.SSTabVerbas_TabPage0 = New System.Windows.Forms.TabPage()
        Me.tgrPre = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage1 = New System.Windows.Forms.TabPage()
        Me.tgrVic = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage2 = New System.Windows.Forms.TabPage()
        Me.tgrSec = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage3 = New System.Windows.Forms.TabPage()
        Me.tgrOut = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas.SuspendLayout()
        Me.SSTabVerbas_TabPage0.SuspendLayout()
        CType(Me.tgrPre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage1.SuspendLayout()
        CType(Me.tgrVic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage2.SuspendLayout()
        CType(Me.tgrSec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage3.SuspendLayout()
        CType(Me.tgrOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTabVerbas
        '
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage0)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage1)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage2)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage3)
        Me.SSTabVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabVerbas.Location = New System.Drawing.Point(8, 40)
        Me.SSTabVerbas.Multiline = True
        Me.SSTabVerbas.Name = "SSTabVerbas"
        Me.SSTabVerbas.SelectedIndex = 0
        Me.SSTabVerbas.ShowToolTips = True
        Me.SSTabVerbas.Size = New System.Drawing.Size(569, 281)
        Me.SSTabVerbas.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabVerbas.Tab = CType(3, Short)
        Me.SSTabVerbas.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabVerbas.TabIndex = 1
        Me.SSTabVerbas.TabMaxWidth = 0!
        Me.SSTabVerbas.TabStop = False
        '
        'SSTabVerbas_TabPage0
        '
        Me.SSTabVerbas_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage0.Controls.Add(Me.tgrPre)
        Me.SSTabVerbas_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage0.Name = "SSTabVerbas_TabPage0"
        Me.SSTabVerbas_TabPage0.Size = New System.Drawing.Size(561, 253)
        Me.SSTabVerbas_TabPage0.TabIndex = 0
        Me.SSTabVerbas_TabPage0.Text = "Prefeito"
        '
        'tgrPre
        '
        Me.tgrPre.AutoRedraw = True
        Me.tgrPre.Editable = True
        Me.tgrPre.FillStyle = 0
        Me.tgrPre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPre.HelpContextID = 204000
        Me.tgrPre.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.GRID_CDTYPE_Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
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
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 33
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem5.Data = "+"
        SUGridVListItem5.Text = "A"
        SUGridVListItem6.Data = "-"
        SUGridVListItem6.Text = ""
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 1
        SUGridColumn3.VListType = SUControls.SUGridVListType.List
        SUGridColumn3.Width = 5
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor Mensal/Integral"
        SUGridColumn4.Length = 0
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem7.Data = "M"
        SUGridVListItem7.Text = "A"
        SUGridVListItem8.Data = "I"
        SUGridVListItem8.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem7)
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 1
        SUGridColumn4.VListType = SUControls.SUGridVListType.List
        SUGridColumn4.Width = 18
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Função"
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem9.Data = "1 - Subsídio do Mês"
        SUGridVListItem9.Text = ""
        SUGridVListItem10.Data = "2 - Diferença de Valor"
        SUGridVListItem10.Text = ""
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VList.Add(SUGridVListItem10)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 1
        SUGridColumn5.VListType = SUControls.SUGridVListType.List
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        Me.tgrPre.Layouts.Add(SUGridLayout1)
        Me.tgrPre.LineInsertType = SUControls.SUGridLineInsertType.Below
        Me.tgrPre.Location = New System.Drawing.Point(8, 12)
        Me.tgrPre.Name = "tgrPre"
        Me.tgrPre.RemoveEmptyRowOnExit = True
        Me.tgrPre.Size = New System.Drawing.Size(549, 232)
        Me.tgrPre.TabIndex = 0
        '
        'SSTabVerbas_TabPage1
        '
        Me.SSTabVerbas_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage1.Controls.Add(Me.tgrVic)
        Me.SSTabVerbas_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage1.Name = "SSTabVerbas_TabPage1"
        Me.SSTabVerbas_TabPage1.Size = New System.Drawing.Size(561, 253)
        Me.SSTabVerbas_TabPage1.TabIndex = 1
        Me.SSTabVerbas_TabPage1.Text = "Vice-Prefeito"
        '
        'tgrVic
        '
        Me.tgrVic.AutoRedraw = True
        Me.tgrVic.Editable = True
        Me.tgrVic.FillStyle = 0
        Me.tgrVic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrVic.HelpContextID = 204000
        Me.tgrVic.KeyPreview = True
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.GRID_CDTYPE_Integer
        SUGridColumn6.Editable = True
        SUGridColumn6.Field = "cdVerba"
        SUGridColumn6.Header = "Verba"
        SUGridColumn6.HelpButton = True
        SUGridColumn6.LeaveIfEmpty = True
        SUGridColumn6.LeaveIfZero = True
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "####"
        SUGridColumn6.Required = True
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem11.Data = "N"
        SUGridVListItem11.Text = "A"
        SUGridVListItem12.Data = "O"
        SUGridVListItem12.Text = "O"
        SUGridVListItem13.Data = "S"
        SUGridVListItem13.Text = "S"
        SUGridColumn6.VList.Add(SUGridVListItem11)
        SUGridColumn6.VList.Add(SUGridVListItem12)
        SUGridColumn6.VList.Add(SUGridVListItem13)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 10
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn7.Field = "dsVerba"
        SUGridColumn7.Header = "Descrição"
        SUGridColumn7.Length = 0
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem14.Data = "A"
        SUGridVListItem14.Text = "A"
        SUGridColumn7.VList.Add(SUGridVListItem14)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 33
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "(+/-)"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn8.Length = 1
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem15.Data = "+"
        SUGridVListItem15.Text = "A"
        SUGridVListItem16.Data = "-"
        SUGridVListItem16.Text = ""
        SUGridColumn8.VList.Add(SUGridVListItem15)
        SUGridColumn8.VList.Add(SUGridVListItem16)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = 1
        SUGridColumn8.VListType = SUControls.SUGridVListType.List
        SUGridColumn8.Width = 5
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Valor Mensal/Integral"
        SUGridColumn9.Length = 0
        SUGridColumn9.Required = True
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem17.Data = "M"
        SUGridVListItem17.Text = "A"
        SUGridVListItem18.Data = "I"
        SUGridVListItem18.Text = "O"
        SUGridColumn9.VList.Add(SUGridVListItem17)
        SUGridColumn9.VList.Add(SUGridVListItem18)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = 1
        SUGridColumn9.VListType = SUControls.SUGridVListType.List
        SUGridColumn9.Width = 18
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Função"
        SUGridColumn10.Mask = "&&&&&"
        SUGridColumn10.Required = True
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem19.Data = "1 - Subsídio do Mês"
        SUGridVListItem19.Text = ""
        SUGridVListItem20.Data = "2 - Diferença de Valor"
        SUGridVListItem20.Text = ""
        SUGridColumn10.VList.Add(SUGridVListItem19)
        SUGridColumn10.VList.Add(SUGridVListItem20)
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = 1
        SUGridColumn10.VListType = SUControls.SUGridVListType.List
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        Me.tgrVic.Layouts.Add(SUGridLayout2)
        Me.tgrVic.LineInsertType = SUControls.SUGridLineInsertType.Below
        Me.tgrVic.Location = New System.Drawing.Point(8, 12)
        Me.tgrVic.Name = "tgrVic"
        Me.tgrVic.RemoveEmptyRowOnExit = True
        Me.tgrVic.Size = New System.Drawing.Size(549, 232)
        Me.tgrVic.TabIndex = 3
        '
        'SSTabVerbas_TabPage2
        '
        Me.SSTabVerbas_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage2.Controls.Add(Me.tgrSec)
        Me.SSTabVerbas_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage2.Name = "SSTabVerbas_TabPage2"
        Me.SSTabVerbas_TabPage2.Size = New System.Drawing.Size(561, 253)
        Me.SSTabVerbas_TabPage2.TabIndex = 2
        Me.SSTabVerbas_TabPage2.Text = "Secretários"
        '
        'tgrSec
        '
        Me.tgrSec.AutoRedraw = True
        Me.tgrSec.Editable = True
        Me.tgrSec.FillStyle = 0
        Me.tgrSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSec.HelpContextID = 204000
        Me.tgrSec.KeyPreview = True
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.GRID_CDTYPE_Integer
        SUGridColumn11.Editable = True
        SUGridColumn11.Field = "cdVerba"
        SUGridColumn11.Header = "Verba"
        SUGridColumn11.HelpButton = True
        SUGridColumn11.LeaveIfEmpty = True
        SUGridColumn11.LeaveIfZero = True
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "####"
        SUGridColumn11.Required = True
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem21.Data = "N"
        SUGridVListItem21.Text = "A"
        SUGridVListItem22.Data = "O"
        SUGridVListItem22.Text = "O"
        SUGridVListItem23.Data = "S"
        SUGridVListItem23.Text = "S"
        SUGridColumn11.VList.Add(SUGridVListItem21)
        SUGridColumn11.VList.Add(SUGridVListItem22)
        SUGridColumn11.VList.Add(SUGridVListItem23)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 10
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn12.Field = "dsVerba"
        SUGridColumn12.Header = "Descrição"
        SUGridColumn12.Length = 0
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem24.Data = "A"
        SUGridVListItem24.Text = "A"
        SUGridColumn12.VList.Add(SUGridVListItem24)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 33
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "(+/-)"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn13.Length = 1
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem25.Data = "+"
        SUGridVListItem25.Text = "A"
        SUGridVListItem26.Data = "-"
        SUGridVListItem26.Text = ""
        SUGridColumn13.VList.Add(SUGridVListItem25)
        SUGridColumn13.VList.Add(SUGridVListItem26)
        SUGridColumn13.VListDefault = 1
        SUGridColumn13.VListStyle = 1
        SUGridColumn13.VListType = SUControls.SUGridVListType.List
        SUGridColumn13.Width = 5
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Valor Mensal/Integral"
        SUGridColumn14.Length = 0
        SUGridColumn14.Required = True
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem27.Data = "M"
        SUGridVListItem27.Text = "A"
        SUGridVListItem28.Data = "I"
        SUGridVListItem28.Text = "O"
        SUGridColumn14.VList.Add(SUGridVListItem27)
        SUGridColumn14.VList.Add(SUGridVListItem28)
        SUGridColumn14.VListDefault = 1
        SUGridColumn14.VListStyle = 1
        SUGridColumn14.VListType = SUControls.SUGridVListType.List
        SUGridColumn14.Width = 18
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Função"
        SUGridColumn15.Mask = "&&&&&"
        SUGridColumn15.Required = True
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem29.Data = "1 - Subsídio do Mês"
        SUGridVListItem29.Text = ""
        SUGridVListItem30.Data = "2 - Outros Pagamentos"
        SUGridVListItem30.Text = ""
        SUGridVListItem31.Data = "3 - Diferença de Valor"
        SUGridVListItem31.Text = ""
        SUGridColumn15.VList.Add(SUGridVListItem29)
        SUGridColumn15.VList.Add(SUGridVListItem30)
        SUGridColumn15.VList.Add(SUGridVListItem31)
        SUGridColumn15.VListDefault = 1
        SUGridColumn15.VListStyle = 1
        SUGridColumn15.VListType = SUControls.SUGridVListType.List
        SUGridColumn15.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn11)
        SUGridLayout3.Columns.Add(SUGridColumn12)
        SUGridLayout3.Columns.Add(SUGridColumn13)
        SUGridLayout3.Columns.Add(SUGridColumn14)
        SUGridLayout3.Columns.Add(SUGridColumn15)
        Me.tgrSec.Layouts.Add(SUGridLayout3)
        Me.tgrSec.LineInsertType = SUControls.SUGridLineInsertType.Below
        Me.tgrSec.Location = New System.Drawing.Point(8, 12)
        Me.tgrSec.Name = "tgrSec"
        Me.tgrSec.RemoveEmptyRowOnExit = True
        Me.tgrSec.Size = New System.Drawing.Size(549, 232)
        Me.tgrSec.TabIndex = 4
        '
        'SSTabVerbas_TabPage3
        '
        Me.SSTabVerbas_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage3.Controls.Add(Me.tgrOut)
        Me.SSTabVerbas_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage3.Name = "SSTabVerbas_TabPage3"
        Me.SSTabVerbas_TabPage3.Size = New System.Drawing.Size(561, 253)
        Me.SSTabVerbas_TabPage3.TabIndex = 3
        Me.SSTabVerbas_TabPage3.Text = "Outros Agentes"
        '
        'tgrOut
        '
        Me.tgrOut.AutoRedraw = True
        Me.tgrOut.Editable = True
        Me.tgrOut.FillStyle = 0
        Me.tgrOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrOut.HelpContextID = 204000
        Me.tgrOut.KeyPreview = True
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.GRID_CDTYPE_Integer
        SUGridColumn16.Editable = True
        SUGridColumn16.Field = "cdVerba"
        SUGridColumn16.Header = "Verba"
        SUGridColumn16.HelpButton = True
        SUGridColumn16.LeaveIfEmpty = True
        SUGridColumn16.LeaveIfZero = True
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = "####"
        SUGridColumn16.Required = True
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem32.Data = "N"
        SUGridVListItem32.Text = "A"
        SUGridVListItem33.Data = "O"
        SUGridVListItem33.Text = "O"
        SUGridVListItem34.Data = "S"
        SUGridVListItem34.Text = "S"
        SUGridColumn16.VList.Add(SUGridVListItem32)
        SUGridColumn16.VList.Add(SUGridVListItem33)
        SUGridColumn16.VList.Add(SUGridVListItem34)
        SUGridColumn16.VListDefault = 1
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 10
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn17.Field = "dsVerba"
        SUGridColumn17.Header = "Descrição"
        SUGridColumn17.Length = 0
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem35.Data = "A"
        SUGridVListItem35.Text = "A"
        SUGridColumn17.VList.Add(SUGridVListItem35)
        SUGridColumn17.VListDefault = 1
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 33
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "(+/-)"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn18.Length = 1
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem36.Data = "+"
        SUGridVListItem36.Text = "A"
        SUGridVListItem37.Data = "-"
        SUGridVListItem37.Text = ""
        SUGridColumn18.VList.Add(SUGridVListItem36)
        SUGridColumn18.VList.Add(SUGridVListItem37)
        SUGridColumn18.VListDefault = 1
        SUGridColumn18.VListStyle = 1
        SUGridColumn18.VListType = SUControls.SUGridVListType.List
        SUGridColumn18.Width = 5
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Valor Mensal/Integral"
        SUGridColumn19.Length = 0
        SUGridColumn19.Required = True
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem38.Data = "M"
        SUGridVListItem38.Text = "A"
        SUGridVListItem39.Data = "I"
        SUGridVListItem39.Text = "O"
        SUGridColumn19.VList.Add(SUGridVListItem38)
        SUGridColumn19.VList.Add(SUGridVListItem39)
        SUGridColumn19.VListDefault = 1
        SUGridColumn19.VListStyle = 1
        SUGridColumn19.VListType = SUControls.SUGridVListType.List
        SUGridColumn19.Width = 18
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Função"
        SUGridColumn20.Mask = "&&&&&"
        SUGridColumn20.Required = True
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem40.Data = "1 - Subsídio do Mês"
        SUGridVListItem40.Text = ""
        SUGridVListItem41.Data = "2 - Outros Pagamentos"
        SUGridVListItem41.Text = ""
        SUGridVListItem42.Data = "3 - Diferença de Valor"
        SUGridVListItem42.Text = ""
        SUGridColumn20.VList.Add(SUGridVListItem40)
        SUGridColumn20.VList.Add(SUGridVListItem41)
        SUGridColumn20.VList.Add(SUGridVListItem42)
        SUGridColumn20.VListDefault = 1
        SUGridColumn20.VListStyle = 1
        SUGridColumn20.VListType = SUControls.SUGridVListType.List
        SUGridColumn20.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn16)
        SUGridLayout4.Columns.Add(SUGridColumn17)
        SUGridLayout4.Columns.Add(SUGridColumn18)
        SUGridLayout4.Columns.Add(SUGridColumn19)
        SUGridLayout4.Columns.Add(SUGridColumn20)
        Me.tgrOut.Layouts.Add(SUGridLayout4)
        Me.tgrOut.LineInsertType = SUControls.SUGridLineInsertType.Below
        Me.tgrOut.Location = New System.Drawing.Point(8, 12)
        Me.tgrOut.Name = "tgrOut"
        Me.tgrOut.RemoveEmptyRowOnExit = True
        Me.tgrOut.Size = New System.Drawing.Size(549, 232)
        Me.tgrOut.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(586, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmSIACEVerbas
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(586, 330)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTabVerbas)
        Me.HelpContextID = 317000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(247, 262)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSIACEVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas.ResumeLayout(False)
        Me.SSTabVerbas_TabPage0.ResumeLayout(False)
        CType(Me.tgrPre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage1.ResumeLayout(False)
        CType(Me.tgrVic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage2.ResumeLayout(False)
        CType(Me.tgrSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage3.ResumeLayout(False)
        CType(Me.tgrOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents SSTabVerbas As SUControls.SUSSTab
    Public WithEvents SSTabVerbas_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tgrPre As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents tgrVic As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents tgrSec As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents tgrOut As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
