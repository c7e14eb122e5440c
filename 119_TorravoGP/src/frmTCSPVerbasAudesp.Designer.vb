<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPVerbasAudesp
    Inherits Torravo.GP.frmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout41 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout42 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout43 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout44 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout45 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridLayout46 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout47 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout48 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.tgrRemuneracao = New SUControls.SUGrid()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.TgrFaltas = New SUControls.SUGrid()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.tgrOutras = New SUControls.SUGrid()
        Me.ocxTabAssist3 = New SUControls.SUTabAssist()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.tgrLiquido = New SUControls.SUGrid()
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage()
        Me.mskPrefixo = New SUControls.SUMask()
        Me.trgVerbasVinculo = New SUControls.SUGrid()
        Me.ocxTabAssist4 = New SUControls.SUTabAssist()
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage()
        Me.trgVerbasFGTS = New SUControls.SUGrid()
        Me.ocxTabAssist6 = New SUControls.SUTabAssist()
        Me.picTabs_TabPage6 = New System.Windows.Forms.TabPage()
        Me.trgVerbasPrevGeral = New SUControls.SUGrid()
        Me.ocxTabAssist7 = New SUControls.SUTabAssist()
        Me.picTabs_TabPage7 = New System.Windows.Forms.TabPage()
        Me.trgVerbasPrevRegime = New SUControls.SUGrid()
        Me.optRemuneracao = New SUControls.SUOptionButton()
        Me.optAtosPessoal = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.TgrFaltas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.tgrOutras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.tgrLiquido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.mskPrefixo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbasVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.trgVerbasFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage6.SuspendLayout()
        CType(Me.trgVerbasPrevGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage7.SuspendLayout()
        CType(Me.trgVerbasPrevRegime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage6)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage7)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(19, 73)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(821, 266)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(4, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 2
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.tgrRemuneracao)
        Me.picTabs_TabPage0.Controls.Add(Me.ocxTabAssist1)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Remuneração"
        '
        'tgrRemuneracao
        '
        Me.tgrRemuneracao.AutoRedraw = True
        Me.tgrRemuneracao.Editable = True
        Me.tgrRemuneracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrRemuneracao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####0"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.TopLeft
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 52
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.TopLeft
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem2.Data = "A"
        SUGridVListItem2.Text = "A"
        SUGridVListItem3.Data = "O"
        SUGridVListItem3.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 5
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor Mensal/Integral"
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "O"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 26
        SUGridColumn4.ZeroIsValid = False
        GridLayout41.Columns.Add(SUGridColumn1)
        GridLayout41.Columns.Add(SUGridColumn2)
        GridLayout41.Columns.Add(SUGridColumn3)
        GridLayout41.Columns.Add(SUGridColumn4)
        Me.tgrRemuneracao.Layouts.Add(GridLayout41)
        Me.tgrRemuneracao.LineInsertType = SUControls.SUGridLineInsertType.BelowCursor
        Me.tgrRemuneracao.Location = New System.Drawing.Point(33, 27)
        Me.tgrRemuneracao.Name = "tgrRemuneracao"
        Me.tgrRemuneracao.Size = New System.Drawing.Size(641, 178)
        Me.tgrRemuneracao.TabIndex = 3
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(645, 198)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 4
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.TgrFaltas)
        Me.picTabs_TabPage1.Controls.Add(Me.ocxTabAssist2)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Faltas"
        '
        'TgrFaltas
        '
        Me.TgrFaltas.AutoRedraw = True
        Me.TgrFaltas.Editable = True
        Me.TgrFaltas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrFaltas.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn5.Editable = True
        SUGridColumn5.Field = "cdVerba"
        SUGridColumn5.Header = "Verba"
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####0"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 9
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.TopLeft
        SUGridColumn6.Field = "dsVerba"
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = "A"
        SUGridColumn6.VList.Add(SUGridVListItem6)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 37
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "(+/-)"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.TopLeft
        SUGridColumn7.Length = 1
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "A"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "O"
        SUGridColumn7.VList.Add(SUGridVListItem7)
        SUGridColumn7.VList.Add(SUGridVListItem8)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 5
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Valor Mensal/Integral"
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem9.Data = "A"
        SUGridVListItem9.Text = "O"
        SUGridVListItem10.Data = "O"
        SUGridVListItem10.Text = "O"
        SUGridColumn8.VList.Add(SUGridVListItem9)
        SUGridColumn8.VList.Add(SUGridVListItem10)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 23
        SUGridColumn8.ZeroIsValid = False
        GridLayout42.Columns.Add(SUGridColumn5)
        GridLayout42.Columns.Add(SUGridColumn6)
        GridLayout42.Columns.Add(SUGridColumn7)
        GridLayout42.Columns.Add(SUGridColumn8)
        Me.TgrFaltas.Layouts.Add(GridLayout42)
        Me.TgrFaltas.LineInsertType = SUControls.SUGridLineInsertType.BelowCursor
        Me.TgrFaltas.Location = New System.Drawing.Point(33, 27)
        Me.TgrFaltas.Name = "TgrFaltas"
        Me.TgrFaltas.Size = New System.Drawing.Size(641, 196)
        Me.TgrFaltas.TabIndex = 5
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(639, 211)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 6
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.tgrOutras)
        Me.picTabs_TabPage2.Controls.Add(Me.ocxTabAssist3)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Outras Deduções"
        '
        'tgrOutras
        '
        Me.tgrOutras.AutoRedraw = True
        Me.tgrOutras.Editable = True
        Me.tgrOutras.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrOutras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrOutras.KeyPreview = True
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn9.Editable = True
        SUGridColumn9.Field = "cdVerba"
        SUGridColumn9.Header = "Verba"
        SUGridColumn9.LeaveIfEmpty = True
        SUGridColumn9.LeaveIfZero = True
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "####"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 9
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.TopLeft
        SUGridColumn10.Field = "dsVerba"
        SUGridColumn10.Header = "Descrição"
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem11.Data = "A"
        SUGridVListItem11.Text = "A"
        SUGridColumn10.VList.Add(SUGridVListItem11)
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 40
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "(+/-)"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.TopLeft
        SUGridColumn11.Length = 1
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem12.Data = "A"
        SUGridVListItem12.Text = "A"
        SUGridVListItem13.Data = "O"
        SUGridVListItem13.Text = "O"
        SUGridColumn11.VList.Add(SUGridVListItem12)
        SUGridColumn11.VList.Add(SUGridVListItem13)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 5
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Valor Mensal/Integral"
        SUGridColumn12.Length = 0
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem14.Data = "A"
        SUGridVListItem14.Text = "O"
        SUGridVListItem15.Data = "O"
        SUGridVListItem15.Text = "O"
        SUGridColumn12.VList.Add(SUGridVListItem14)
        SUGridColumn12.VList.Add(SUGridVListItem15)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 23
        SUGridColumn12.ZeroIsValid = False
        GridLayout43.Columns.Add(SUGridColumn9)
        GridLayout43.Columns.Add(SUGridColumn10)
        GridLayout43.Columns.Add(SUGridColumn11)
        GridLayout43.Columns.Add(SUGridColumn12)
        Me.tgrOutras.Layouts.Add(GridLayout43)
        Me.tgrOutras.LineInsertType = SUControls.SUGridLineInsertType.BelowCursor
        Me.tgrOutras.Location = New System.Drawing.Point(33, 27)
        Me.tgrOutras.Name = "tgrOutras"
        Me.tgrOutras.Size = New System.Drawing.Size(641, 196)
        Me.tgrOutras.TabIndex = 7
        '
        'ocxTabAssist3
        '
        Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist3.Location = New System.Drawing.Point(645, 212)
        Me.ocxTabAssist3.Name = "ocxTabAssist3"
        Me.ocxTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist3.TabIndex = 8
        Me.ocxTabAssist3.TabObject = "picTabs"
        Me.ocxTabAssist3.TabPage = CType(2, Short)
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.tgrLiquido)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Líquido"
        '
        'tgrLiquido
        '
        Me.tgrLiquido.AutoRedraw = True
        Me.tgrLiquido.Editable = True
        Me.tgrLiquido.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrLiquido.KeyPreview = True
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn13.Editable = True
        SUGridColumn13.Field = "cdVerba"
        SUGridColumn13.Header = "Verba"
        SUGridColumn13.LeaveIfEmpty = True
        SUGridColumn13.LeaveIfZero = True
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "####0"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 12
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.TopLeft
        SUGridColumn14.Field = "dsVerba"
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.Length = 0
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem16.Data = "A"
        SUGridVListItem16.Text = "A"
        SUGridColumn14.VList.Add(SUGridVListItem16)
        SUGridColumn14.VListDefault = 1
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 52
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "(+/-)"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.TopLeft
        SUGridColumn15.Length = 1
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem17.Data = "A"
        SUGridVListItem17.Text = "A"
        SUGridVListItem18.Data = "O"
        SUGridVListItem18.Text = "O"
        SUGridColumn15.VList.Add(SUGridVListItem17)
        SUGridColumn15.VList.Add(SUGridVListItem18)
        SUGridColumn15.VListDefault = 1
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 5
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Editable = True
        SUGridColumn16.Header = "Valor Mensal/Integral"
        SUGridColumn16.Length = 0
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem19.Data = "A"
        SUGridVListItem19.Text = "O"
        SUGridVListItem20.Data = "O"
        SUGridVListItem20.Text = "O"
        SUGridColumn16.VList.Add(SUGridVListItem19)
        SUGridColumn16.VList.Add(SUGridVListItem20)
        SUGridColumn16.VListDefault = 1
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 26
        SUGridColumn16.ZeroIsValid = False
        GridLayout44.Columns.Add(SUGridColumn13)
        GridLayout44.Columns.Add(SUGridColumn14)
        GridLayout44.Columns.Add(SUGridColumn15)
        GridLayout44.Columns.Add(SUGridColumn16)
        Me.tgrLiquido.Layouts.Add(GridLayout44)
        Me.tgrLiquido.LineInsertType = SUControls.SUGridLineInsertType.BelowCursor
        Me.tgrLiquido.Location = New System.Drawing.Point(33, 27)
        Me.tgrLiquido.Name = "tgrLiquido"
        Me.tgrLiquido.Size = New System.Drawing.Size(641, 196)
        Me.tgrLiquido.TabIndex = 9
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.mskPrefixo)
        Me.picTabs_TabPage4.Controls.Add(Me.trgVerbasVinculo)
        Me.picTabs_TabPage4.Controls.Add(Me.ocxTabAssist4)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Verbas"
        '
        'mskPrefixo
        '
        Me.mskPrefixo.Caption = "Prefixo da verba:"
        Me.mskPrefixo.ConsiderNullAsZero = False
        Me.mskPrefixo.Enabled = False
        Me.mskPrefixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPrefixo.KeyPreview = True
        Me.mskPrefixo.Location = New System.Drawing.Point(8, 5)
        Me.mskPrefixo.MaxLength = 10
        Me.mskPrefixo.Name = "mskPrefixo"
        Me.mskPrefixo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskPrefixo.Size = New System.Drawing.Size(168, 20)
        Me.mskPrefixo.TabIndex = 9
        Me.mskPrefixo.Version = SUControls.SUMaskButton.STR2
        '
        'trgVerbasVinculo
        '
        Me.trgVerbasVinculo.AutoRedraw = True
        Me.trgVerbasVinculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasVinculo.KeyPreview = True
        SUGridColumn17.Editable = True
        SUGridColumn17.Mask = "&&&&&"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.ZeroIsValid = False
        GridLayout45.Columns.Add(SUGridColumn17)
        Me.trgVerbasVinculo.Layouts.Add(GridLayout45)
        Me.trgVerbasVinculo.Location = New System.Drawing.Point(12, 29)
        Me.trgVerbasVinculo.MarqueeStyle = SUControls.SUGridMarqueeStyle.Both
        Me.trgVerbasVinculo.Name = "trgVerbasVinculo"
        Me.trgVerbasVinculo.Size = New System.Drawing.Size(766, 196)
        Me.trgVerbasVinculo.TabIndex = 10
        Me.trgVerbasVinculo.UserLayout = False
        '
        'ocxTabAssist4
        '
        Me.ocxTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist4.Location = New System.Drawing.Point(657, 209)
        Me.ocxTabAssist4.Name = "ocxTabAssist4"
        Me.ocxTabAssist4.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist4.TabIndex = 11
        Me.ocxTabAssist4.TabObject = "picTabs"
        Me.ocxTabAssist4.TabPage = CType(4, Short)
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.trgVerbasFGTS)
        Me.picTabs_TabPage5.Controls.Add(Me.ocxTabAssist6)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "Verbas de FGTS"
        '
        'trgVerbasFGTS
        '
        Me.trgVerbasFGTS.AutoRedraw = True
        Me.trgVerbasFGTS.Editable = True
        Me.trgVerbasFGTS.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasFGTS.KeyPreview = True
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn18.Editable = True
        SUGridColumn18.Field = "cdVerba"
        SUGridColumn18.Header = "Verba"
        SUGridColumn18.HelpButton = True
        SUGridColumn18.LeaveIfEmpty = True
        SUGridColumn18.LeaveIfZero = True
        SUGridColumn18.Length = 0
        SUGridColumn18.Mask = "####0"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn18.ValidateWithClick = True
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 8
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.TopLeft
        SUGridColumn19.Field = "dsVerba"
        SUGridColumn19.Header = "Descrição"
        SUGridColumn19.Length = 0
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem21.Data = "A"
        SUGridVListItem21.Text = "A"
        SUGridColumn19.VList.Add(SUGridVListItem21)
        SUGridColumn19.VListDefault = 1
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 52
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "(+/-)"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.TopLeft
        SUGridColumn20.Length = 1
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem22.Data = "A"
        SUGridVListItem22.Text = "A"
        SUGridVListItem23.Data = "O"
        SUGridVListItem23.Text = "O"
        SUGridColumn20.VList.Add(SUGridVListItem22)
        SUGridColumn20.VList.Add(SUGridVListItem23)
        SUGridColumn20.VListDefault = 1
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.Width = 5
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "Valor Mensal/Integral"
        SUGridColumn21.Length = 0
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem24.Data = "A"
        SUGridVListItem24.Text = "O"
        SUGridVListItem25.Data = "O"
        SUGridVListItem25.Text = "O"
        SUGridColumn21.VList.Add(SUGridVListItem24)
        SUGridColumn21.VList.Add(SUGridVListItem25)
        SUGridColumn21.VListDefault = 1
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 26
        SUGridColumn21.ZeroIsValid = False
        GridLayout46.Columns.Add(SUGridColumn18)
        GridLayout46.Columns.Add(SUGridColumn19)
        GridLayout46.Columns.Add(SUGridColumn20)
        GridLayout46.Columns.Add(SUGridColumn21)
        Me.trgVerbasFGTS.Layouts.Add(GridLayout46)
        Me.trgVerbasFGTS.LineInsertType = SUControls.SUGridLineInsertType.BelowCursor
        Me.trgVerbasFGTS.Location = New System.Drawing.Point(33, 27)
        Me.trgVerbasFGTS.Name = "trgVerbasFGTS"
        Me.trgVerbasFGTS.Size = New System.Drawing.Size(665, 196)
        Me.trgVerbasFGTS.TabIndex = 12
        '
        'ocxTabAssist6
        '
        Me.ocxTabAssist6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist6.Location = New System.Drawing.Point(647, 204)
        Me.ocxTabAssist6.Name = "ocxTabAssist6"
        Me.ocxTabAssist6.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist6.TabIndex = 13
        Me.ocxTabAssist6.TabObject = "picTabs"
        Me.ocxTabAssist6.TabPage = CType(5, Short)
        '
        'picTabs_TabPage6
        '
        Me.picTabs_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage6.Controls.Add(Me.trgVerbasPrevGeral)
        Me.picTabs_TabPage6.Controls.Add(Me.ocxTabAssist7)
        Me.picTabs_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage6.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage6.Name = "picTabs_TabPage6"
        Me.picTabs_TabPage6.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage6.TabIndex = 6
        Me.picTabs_TabPage6.Text = "Verbas Contribuição Previdenciária Geral"
        '
        'trgVerbasPrevGeral
        '
        Me.trgVerbasPrevGeral.AutoRedraw = True
        Me.trgVerbasPrevGeral.Editable = True
        Me.trgVerbasPrevGeral.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasPrevGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasPrevGeral.KeyPreview = True
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn22.Editable = True
        SUGridColumn22.Field = "cdVerba"
        SUGridColumn22.Header = "Verba"
        SUGridColumn22.HelpButton = True
        SUGridColumn22.LeaveIfEmpty = True
        SUGridColumn22.LeaveIfZero = True
        SUGridColumn22.Length = 0
        SUGridColumn22.Mask = "####0"
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn22.ValidateWithClick = True
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 8
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.TopLeft
        SUGridColumn23.Field = "dsVerba"
        SUGridColumn23.Header = "Descrição"
        SUGridColumn23.Length = 0
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem26.Data = "A"
        SUGridVListItem26.Text = "A"
        SUGridColumn23.VList.Add(SUGridVListItem26)
        SUGridColumn23.VListDefault = 1
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 52
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Editable = True
        SUGridColumn24.Header = "(+/-)"
        SUGridColumn24.HeaderAlign = SUControls.SUGridAlignment.TopLeft
        SUGridColumn24.Length = 1
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem27.Data = "A"
        SUGridVListItem27.Text = "A"
        SUGridVListItem28.Data = "O"
        SUGridVListItem28.Text = "O"
        SUGridColumn24.VList.Add(SUGridVListItem27)
        SUGridColumn24.VList.Add(SUGridVListItem28)
        SUGridColumn24.VListDefault = 1
        SUGridColumn24.VListStyle = 0
        SUGridColumn24.Width = 5
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "Valor Mensal/Integral"
        SUGridColumn25.Length = 0
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem29.Data = "A"
        SUGridVListItem29.Text = "O"
        SUGridVListItem30.Data = "O"
        SUGridVListItem30.Text = "O"
        SUGridColumn25.VList.Add(SUGridVListItem29)
        SUGridColumn25.VList.Add(SUGridVListItem30)
        SUGridColumn25.VListDefault = 1
        SUGridColumn25.VListStyle = 0
        SUGridColumn25.Width = 26
        SUGridColumn25.ZeroIsValid = False
        GridLayout47.Columns.Add(SUGridColumn22)
        GridLayout47.Columns.Add(SUGridColumn23)
        GridLayout47.Columns.Add(SUGridColumn24)
        GridLayout47.Columns.Add(SUGridColumn25)
        Me.trgVerbasPrevGeral.Layouts.Add(GridLayout47)
        Me.trgVerbasPrevGeral.LineInsertType = SUControls.SUGridLineInsertType.BelowCursor
        Me.trgVerbasPrevGeral.Location = New System.Drawing.Point(33, 27)
        Me.trgVerbasPrevGeral.Name = "trgVerbasPrevGeral"
        Me.trgVerbasPrevGeral.Size = New System.Drawing.Size(665, 196)
        Me.trgVerbasPrevGeral.TabIndex = 14
        '
        'ocxTabAssist7
        '
        Me.ocxTabAssist7.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist7.Location = New System.Drawing.Point(661, 213)
        Me.ocxTabAssist7.Name = "ocxTabAssist7"
        Me.ocxTabAssist7.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist7.TabIndex = 15
        Me.ocxTabAssist7.TabObject = "picTabs"
        Me.ocxTabAssist7.TabPage = CType(6, Short)
        '
        'picTabs_TabPage7
        '
        Me.picTabs_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage7.Controls.Add(Me.trgVerbasPrevRegime)
        Me.picTabs_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage7.Location = New System.Drawing.Point(4, 44)
        Me.picTabs_TabPage7.Name = "picTabs_TabPage7"
        Me.picTabs_TabPage7.Size = New System.Drawing.Size(813, 218)
        Me.picTabs_TabPage7.TabIndex = 7
        Me.picTabs_TabPage7.Text = "Verbas Contribuição Previdenciária Regime Próprio"
        '
        'trgVerbasPrevRegime
        '
        Me.trgVerbasPrevRegime.AutoRedraw = True
        Me.trgVerbasPrevRegime.Editable = True
        Me.trgVerbasPrevRegime.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasPrevRegime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasPrevRegime.KeyPreview = True
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn26.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn26.Editable = True
        SUGridColumn26.Field = "cdVerba"
        SUGridColumn26.Header = "Verba"
        SUGridColumn26.HelpButton = True
        SUGridColumn26.LeaveIfEmpty = True
        SUGridColumn26.LeaveIfZero = True
        SUGridColumn26.Length = 0
        SUGridColumn26.Mask = "####0"
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridColumn26.ValidateWithClick = True
        SUGridColumn26.VListStyle = 0
        SUGridColumn26.Width = 8
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.Alignment = SUControls.SUGridAlignment.TopLeft
        SUGridColumn27.Field = "dsVerba"
        SUGridColumn27.Header = "Descrição"
        SUGridColumn27.Length = 0
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem31.Data = "A"
        SUGridVListItem31.Text = "A"
        SUGridColumn27.VList.Add(SUGridVListItem31)
        SUGridColumn27.VListDefault = 1
        SUGridColumn27.VListStyle = 0
        SUGridColumn27.Width = 52
        SUGridColumn27.ZeroIsValid = False
        SUGridColumn28.Editable = True
        SUGridColumn28.Header = "(+/-)"
        SUGridColumn28.HeaderAlign = SUControls.SUGridAlignment.TopLeft
        SUGridColumn28.Length = 1
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem32.Data = "A"
        SUGridVListItem32.Text = "A"
        SUGridVListItem33.Data = "O"
        SUGridVListItem33.Text = "O"
        SUGridColumn28.VList.Add(SUGridVListItem32)
        SUGridColumn28.VList.Add(SUGridVListItem33)
        SUGridColumn28.VListDefault = 1
        SUGridColumn28.VListStyle = 0
        SUGridColumn28.Width = 5
        SUGridColumn28.ZeroIsValid = False
        SUGridColumn29.Editable = True
        SUGridColumn29.Header = "Valor Mensal/Integral"
        SUGridColumn29.Length = 0
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.[Default]
        SUGridVListItem34.Data = "A"
        SUGridVListItem34.Text = "O"
        SUGridVListItem35.Data = "O"
        SUGridVListItem35.Text = "O"
        SUGridColumn29.VList.Add(SUGridVListItem34)
        SUGridColumn29.VList.Add(SUGridVListItem35)
        SUGridColumn29.VListDefault = 1
        SUGridColumn29.VListStyle = 0
        SUGridColumn29.Width = 26
        SUGridColumn29.ZeroIsValid = False
        GridLayout48.Columns.Add(SUGridColumn26)
        GridLayout48.Columns.Add(SUGridColumn27)
        GridLayout48.Columns.Add(SUGridColumn28)
        GridLayout48.Columns.Add(SUGridColumn29)
        Me.trgVerbasPrevRegime.Layouts.Add(GridLayout48)
        Me.trgVerbasPrevRegime.LineInsertType = SUControls.SUGridLineInsertType.BelowCursor
        Me.trgVerbasPrevRegime.Location = New System.Drawing.Point(32, 27)
        Me.trgVerbasPrevRegime.Name = "trgVerbasPrevRegime"
        Me.trgVerbasPrevRegime.Size = New System.Drawing.Size(665, 196)
        Me.trgVerbasPrevRegime.TabIndex = 16
        '
        'optRemuneracao
        '
        Me.optRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.optRemuneracao.Checked = True
        Me.optRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRemuneracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRemuneracao.Location = New System.Drawing.Point(176, 45)
        Me.optRemuneracao.Name = "optRemuneracao"
        Me.optRemuneracao.Size = New System.Drawing.Size(139, 21)
        Me.optRemuneracao.TabIndex = 1
        Me.optRemuneracao.TabStop = True
        Me.optRemuneracao.Text = "&Remuneração"
        Me.optRemuneracao.UseVisualStyleBackColor = False
        '
        'optAtosPessoal
        '
        Me.optAtosPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.optAtosPessoal.Checked = True
        Me.optAtosPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAtosPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAtosPessoal.Location = New System.Drawing.Point(23, 45)
        Me.optAtosPessoal.Name = "optAtosPessoal"
        Me.optAtosPessoal.Size = New System.Drawing.Size(139, 21)
        Me.optAtosPessoal.TabIndex = 0
        Me.optAtosPessoal.TabStop = True
        Me.optAtosPessoal.Text = "&Atos de Pessoal"
        Me.optAtosPessoal.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(840, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'frmTCSPVerbasAudesp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(840, 354)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.optRemuneracao)
        Me.Controls.Add(Me.optAtosPessoal)
        Me.HelpContextID = 510000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(233, 236)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPVerbasAudesp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Instalação de Verbas"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.TgrFaltas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.tgrOutras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.tgrLiquido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.mskPrefixo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbasVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.trgVerbasFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage6.ResumeLayout(False)
        CType(Me.trgVerbasPrevGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage7.ResumeLayout(False)
        CType(Me.trgVerbasPrevRegime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tgrRemuneracao As SUControls.SUGrid
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents TgrFaltas As SUControls.SUGrid
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents tgrOutras As SUControls.SUGrid
    Public WithEvents ocxTabAssist3 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents tgrLiquido As SUControls.SUGrid
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents trgVerbasVinculo As SUControls.SUGrid
    Public WithEvents ocxTabAssist4 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents trgVerbasFGTS As SUControls.SUGrid
    Public WithEvents ocxTabAssist6 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents trgVerbasPrevGeral As SUControls.SUGrid
    Public WithEvents ocxTabAssist7 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents trgVerbasPrevRegime As SUControls.SUGrid
    Public WithEvents optRemuneracao As SUControls.SUOptionButton
    Public WithEvents optAtosPessoal As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskPrefixo As SUControls.SUMask
End Class
