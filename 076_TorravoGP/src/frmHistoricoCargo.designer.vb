<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoCargo
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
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
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgMovimentoLOG = New SUControls.SUGrid()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.trgMovimentoLOG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(3, 96)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(822, 400)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 4
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.trgMovimento)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(814, 372)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Movimento"
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = 0
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Data Até"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 10
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "D"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 14
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Status"
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "I"
        SUGridVListItem4.Text = ""
        SUGridVListItem5.Data = "M"
        SUGridVListItem5.Text = ""
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.Letter
        SUGridColumn2.Width = 6
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Cargo"
        SUGridColumn3.HelpButton = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem6.Data = "N"
        SUGridVListItem6.Text = "N 4"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 9
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 50
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 36
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Nivel Cargo"
        SUGridColumn5.HelpButton = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem8.Data = "N"
        SUGridVListItem8.Text = "N"
        SUGridVListItem9.Data = "O"
        SUGridVListItem9.Text = "O"
        SUGridColumn5.VList.Add(SUGridVListItem8)
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Header = "Descricao"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 50
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 40
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Função"
        SUGridColumn7.HelpButton = True
        SUGridColumn7.Length = 6
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem10.Data = "A"
        SUGridVListItem10.Text = "A"
        SUGridColumn7.VList.Add(SUGridVListItem10)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn8.Length = 50
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 42
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Motivo"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn9.HelpButton = True
        SUGridColumn9.Length = 2
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 7
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn10.Header = "Descrição"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn10.Length = 50
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 23
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Dt.Validade"
        SUGridColumn11.Length = 10
        SUGridColumn11.Mask = "DD/MM/YYYY"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem11.Data = "D"
        SUGridVListItem11.Text = "D"
        SUGridVListItem12.Data = "O"
        SUGridVListItem12.Text = "O"
        SUGridColumn11.VList.Add(SUGridVListItem11)
        SUGridColumn11.VList.Add(SUGridVListItem12)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 14
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn12.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Agente Nocivo"
        SUGridColumn12.HelpButton = True
        SUGridColumn12.Length = 0
        SUGridColumn12.Mask = "##0"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem13.Data = "N"
        SUGridVListItem13.Text = "N"
        SUGridVListItem14.Data = "O"
        SUGridVListItem14.Text = "O"
        SUGridColumn12.VList.Add(SUGridVListItem13)
        SUGridColumn12.VList.Add(SUGridVListItem14)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.ZeroIsValid = True
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn13.Header = "Descrição"
        SUGridColumn13.Length = 20
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 20
        SUGridColumn13.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn12)
        SUGridLayout1.Columns.Add(SUGridColumn13)
        Me.trgMovimento.Layouts.Add(SUGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Before
        Me.trgMovimento.Location = New System.Drawing.Point(3, 3)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(808, 355)
        Me.trgMovimento.TabIndex = 1
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.trgMovimentoLOG)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(814, 372)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Log"
        '
        'trgMovimentoLOG
        '
        Me.trgMovimentoLOG.AutoRedraw = True
        Me.trgMovimentoLOG.FillStyle = 0
        Me.trgMovimentoLOG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimentoLOG.HelpContextID = 505002
        Me.trgMovimentoLOG.KeyPreview = True
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn14.Header = "Data Log"
        SUGridColumn14.Length = 10
        SUGridColumn14.Mask = "DD/MM/YYYY HH:MM"
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 20
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn15.Header = "Data Até"
        SUGridColumn15.LeaveIfEmpty = True
        SUGridColumn15.LeaveIfZero = True
        SUGridColumn15.Length = 7
        SUGridColumn15.Mask = "DD/MM/YYYY"
        SUGridColumn15.Required = True
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 14
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Header = "Status"
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = "#"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 6
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn17.Header = "Cargo"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 6
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn18.Header = "Descrição"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 30
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn19.Header = "Nível Cargo"
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "####0"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 13
        SUGridColumn19.ZeroIsValid = True
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn20.Header = "Descrição"
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.Width = 20
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn21.Header = "Função"
        SUGridColumn21.Length = 6
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 6
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn22.Header = "Descrição"
        SUGridColumn22.Mask = "&&&&&"
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 30
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn23.Header = "Motivo"
        SUGridColumn23.Length = 1
        SUGridColumn23.Mask = "####0"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 8
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn24.Header = "Descrição"
        SUGridColumn24.Length = 10
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn24.VListStyle = 0
        SUGridColumn24.Width = 20
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "Data Validade"
        SUGridColumn25.Length = 3
        SUGridColumn25.Mask = "DD/MM/YYYY"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn25.VListStyle = 0
        SUGridColumn25.Width = 12
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn26.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn26.Editable = True
        SUGridColumn26.Header = "Agente Nocivo"
        SUGridColumn26.Length = 0
        SUGridColumn26.Mask = "####0"
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem15.Data = " "
        SUGridVListItem15.Text = ""
        SUGridColumn26.VList.Add(SUGridVListItem15)
        SUGridColumn26.VListDefault = 1
        SUGridColumn26.VListStyle = 0
        SUGridColumn26.Width = 12
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn27.Header = "Descrição"
        SUGridColumn27.Length = 0
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn27.VListStyle = 0
        SUGridColumn27.Width = 20
        SUGridColumn27.ZeroIsValid = False
        SUGridColumn28.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn28.Header = "Data Histórico"
        SUGridColumn28.Mask = "DD/MM/YYYY"
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn28.VListStyle = 0
        SUGridColumn28.Width = 14
        SUGridColumn28.ZeroIsValid = False
        SUGridColumn29.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn29.Header = "Data Gravação"
        SUGridColumn29.Mask = "DD/MM/YYYY"
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn29.VListStyle = 0
        SUGridColumn29.Width = 14
        SUGridColumn29.ZeroIsValid = False
        SUGridColumn30.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn30.Header = "Usuário"
        SUGridColumn30.Length = 0
        SUGridColumn30.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn30.VListStyle = 0
        SUGridColumn30.Width = 7
        SUGridColumn30.ZeroIsValid = False
        SUGridColumn31.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn31.Header = "Nome Usuário"
        SUGridColumn31.Length = 0
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn31.VListStyle = 0
        SUGridColumn31.Width = 20
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn32.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn32.Header = "Origem"
        SUGridColumn32.Length = 0
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn32.VListStyle = 0
        SUGridColumn32.Width = 40
        SUGridColumn32.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn14)
        SUGridLayout2.Columns.Add(SUGridColumn15)
        SUGridLayout2.Columns.Add(SUGridColumn16)
        SUGridLayout2.Columns.Add(SUGridColumn17)
        SUGridLayout2.Columns.Add(SUGridColumn18)
        SUGridLayout2.Columns.Add(SUGridColumn19)
        SUGridLayout2.Columns.Add(SUGridColumn20)
        SUGridLayout2.Columns.Add(SUGridColumn21)
        SUGridLayout2.Columns.Add(SUGridColumn22)
        SUGridLayout2.Columns.Add(SUGridColumn23)
        SUGridLayout2.Columns.Add(SUGridColumn24)
        SUGridLayout2.Columns.Add(SUGridColumn25)
        SUGridLayout2.Columns.Add(SUGridColumn26)
        SUGridLayout2.Columns.Add(SUGridColumn27)
        SUGridLayout2.Columns.Add(SUGridColumn28)
        SUGridLayout2.Columns.Add(SUGridColumn29)
        SUGridLayout2.Columns.Add(SUGridColumn30)
        SUGridLayout2.Columns.Add(SUGridColumn31)
        SUGridLayout2.Columns.Add(SUGridColumn32)
        Me.trgMovimentoLOG.Layouts.Add(SUGridLayout2)
        Me.trgMovimentoLOG.LineInsertType = SUControls.SUGridLineInsertType.Before
        Me.trgMovimentoLOG.Location = New System.Drawing.Point(3, 3)
        Me.trgMovimentoLOG.Name = "trgMovimentoLOG"
        Me.trgMovimentoLOG.RemoveEmptyRowOnExit = True
        Me.trgMovimentoLOG.Size = New System.Drawing.Size(808, 355)
        Me.trgMovimentoLOG.TabIndex = 7
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(323, 66)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = 1
        Me.CmdBotaoConsultaEspecifica.TabIndex = 3
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 330040
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(236, 66)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(79, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 330010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(82, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 330020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(74, 66)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(828, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'frmHistoricoCargo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(828, 499)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 330000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(61, 116)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoCargo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Manutenção do Histórico de Cargo/Função"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.trgMovimentoLOG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents trgMovimentoLOG As SUControls.SUGrid
End Class
