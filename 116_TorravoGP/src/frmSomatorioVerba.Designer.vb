<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSomatorioVerba
    Inherits frmBase

#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try 
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridLayout0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim ButtonBarButton0 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.SSTabVerbas = New SUControls.SUSSTab
        Me.SSTabVerbas_TabPage0 = New System.Windows.Forms.TabPage
        Me.tgrPisoSalarialPELDEVEX = New SUControls.SUGrid
        Me.SSTabVerbas_TabPage1 = New System.Windows.Forms.TabPage
        Me.tgrGratificacoesPELDEVEX = New SUControls.SUGrid
        Me.SSTabVerbas_TabPage2 = New System.Windows.Forms.TabPage
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX = New SUControls.SUGrid
        Me.SSTabVerbas_TabPage3 = New System.Windows.Forms.TabPage
        Me.tgrAuxilioIndenizacoesPELDEVEX = New SUControls.SUGrid
        Me.SSTabVerbas_TabPage4 = New System.Windows.Forms.TabPage
        Me.trgOutrasVerbasRALRANIX = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas.SuspendLayout()
        Me.SSTabVerbas_TabPage0.SuspendLayout()
        CType(Me.tgrPisoSalarialPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage1.SuspendLayout()
        CType(Me.tgrGratificacoesPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage2.SuspendLayout()
        CType(Me.tgrGratFuncaoCargoComissionadoPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage3.SuspendLayout()
        CType(Me.tgrAuxilioIndenizacoesPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage4.SuspendLayout()
        CType(Me.trgOutrasVerbasRALRANIX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTabVerbas
        '
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage0)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage1)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage2)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage3)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage4)
        Me.SSTabVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabVerbas.Location = New System.Drawing.Point(13, 48)
        Me.SSTabVerbas.Multiline = True
        Me.SSTabVerbas.Name = "SSTabVerbas"
        Me.SSTabVerbas.SelectedIndex = 0
        Me.SSTabVerbas.ShowToolTips = True
        Me.SSTabVerbas.Size = New System.Drawing.Size(655, 328)
        Me.SSTabVerbas.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabVerbas.Tab = 4
        Me.SSTabVerbas.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabVerbas.TabIndex = 1
        Me.SSTabVerbas.TabMaxWidth = 0.0!
        '
        'SSTabVerbas_TabPage0
        '
        Me.SSTabVerbas_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage0.Controls.Add(Me.tgrPisoSalarialPELDEVEX)
        Me.SSTabVerbas_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage0.Name = "SSTabVerbas_TabPage0"
        Me.SSTabVerbas_TabPage0.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage0.TabIndex = 0
        Me.SSTabVerbas_TabPage0.Text = "Piso Salarial"
        '
        'tgrPisoSalarialPELDEVEX
        '
        Me.tgrPisoSalarialPELDEVEX.AutoRedraw = True
        Me.tgrPisoSalarialPELDEVEX.Editable = True
        Me.tgrPisoSalarialPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPisoSalarialPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPisoSalarialPELDEVEX.HelpContextID = 620001
        Me.tgrPisoSalarialPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrPisoSalarialPELDEVEX.KeyPreview = True
        GridColumn0.Alignment = SUControls.SUGridAlignment.CenterAlign
        GridColumn0.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        GridColumn0.Editable = True
        GridColumn0.Field = "cdVerba"
        GridColumn0.Header = "Código"
        GridColumn0.HeaderAlign = SUControls.SUGridAlignment.CenterAlign
        GridColumn0.HelpButton = True
        GridColumn0.HelpContextID = 620002
        GridColumn0.LeaveIfEmpty = True
        GridColumn0.LeaveIfZero = True
        GridColumn0.Length = 0
        GridColumn0.Mask = "####"
        GridColumn0.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn0.VListStyle = 0
        GridColumn0.Width = 8
        GridColumn0.ZeroIsValid = False
        GridColumn1.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn1.Field = "dsVerba"
        GridColumn1.Header = "Descrição da Verba"
        GridColumn1.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        GridColumn1.HelpContextID = 620003
        GridColumn1.Length = 50
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn1.VListStyle = 0
        GridColumn1.Width = 60
        GridColumn1.ZeroIsValid = False
        GridColumn2.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn2.Editable = True
        GridColumn2.Header = "Campo"
        GridColumn2.HelpContextID = 620004
        GridColumn2.Length = 20
        GridColumn2.Required = True
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridVListItem0.Data = "VM - Valor Mensal"
        GridVListItem0.Text = "1"
        GridVListItem1.Data = "VB - Valor Base"
        GridVListItem1.Text = "2"
        GridVListItem2.Data = "VI - Valor Integral"
        GridVListItem2.Text = "3"
        GridVListItem3.Data = "VL - Valor Lançado"
        GridVListItem3.Text = "4"
        GridColumn2.VList.Add(GridVListItem0)
        GridColumn2.VList.Add(GridVListItem1)
        GridColumn2.VList.Add(GridVListItem2)
        GridColumn2.VList.Add(GridVListItem3)
        GridColumn2.VListDefault = 1
        GridColumn2.VListStyle = 1
        GridColumn2.VListType = SUControls.SUGridVListType.sgcvTypeList
        GridColumn2.Width = 25
        GridColumn2.ZeroIsValid = False
        GridLayout0.Columns.Add(GridColumn0)
        GridLayout0.Columns.Add(GridColumn1)
        GridLayout0.Columns.Add(GridColumn2)
        Me.tgrPisoSalarialPELDEVEX.Layouts.Add(GridLayout0)
        Me.tgrPisoSalarialPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.sgcLimited
        Me.tgrPisoSalarialPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrPisoSalarialPELDEVEX.Name = "tgrPisoSalarialPELDEVEX"
        Me.tgrPisoSalarialPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrPisoSalarialPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrPisoSalarialPELDEVEX.TabIndex = 2
        '
        'SSTabVerbas_TabPage1
        '
        Me.SSTabVerbas_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage1.Controls.Add(Me.tgrGratificacoesPELDEVEX)
        Me.SSTabVerbas_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage1.Name = "SSTabVerbas_TabPage1"
        Me.SSTabVerbas_TabPage1.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage1.TabIndex = 1
        Me.SSTabVerbas_TabPage1.Text = "Gratificações"
        '
        'tgrGratificacoesPELDEVEX
        '
        Me.tgrGratificacoesPELDEVEX.AutoRedraw = True
        Me.tgrGratificacoesPELDEVEX.Editable = True
        Me.tgrGratificacoesPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrGratificacoesPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrGratificacoesPELDEVEX.HelpContextID = 620005
        Me.tgrGratificacoesPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrGratificacoesPELDEVEX.KeyPreview = True
        GridColumn3.Alignment = SUControls.SUGridAlignment.CenterAlign
        GridColumn3.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        GridColumn3.Editable = True
        GridColumn3.Field = "cdVerba"
        GridColumn3.Header = "Código"
        GridColumn3.HeaderAlign = SUControls.SUGridAlignment.CenterAlign
        GridColumn3.HelpButton = True
        GridColumn3.HelpContextID = 620006
        GridColumn3.LeaveIfEmpty = True
        GridColumn3.LeaveIfZero = True
        GridColumn3.Length = 0
        GridColumn3.Mask = "####"
        GridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn3.VListStyle = 0
        GridColumn3.Width = 8
        GridColumn3.ZeroIsValid = False
        GridColumn4.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn4.Field = "dsVerba"
        GridColumn4.Header = "Descrição da Verba"
        GridColumn4.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        GridColumn4.HelpContextID = 620007
        GridColumn4.Length = 50
        GridColumn4.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn4.VListStyle = 0
        GridColumn4.Width = 60
        GridColumn4.ZeroIsValid = False
        GridColumn5.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn5.Editable = True
        GridColumn5.Header = "Campo"
        GridColumn5.HelpContextID = 620008
        GridColumn5.Length = 0
        GridColumn5.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridVListItem4.Data = "VM - Valor Mensal"
        GridVListItem4.Text = "1"
        GridVListItem5.Data = "VB - Valor Base"
        GridVListItem5.Text = "2"
        GridVListItem6.Data = "VI - Valor Integral"
        GridVListItem6.Text = "3"
        GridVListItem7.Data = "VL - Valor Lançado"
        GridVListItem7.Text = "4"
        GridColumn5.VList.Add(GridVListItem4)
        GridColumn5.VList.Add(GridVListItem5)
        GridColumn5.VList.Add(GridVListItem6)
        GridColumn5.VList.Add(GridVListItem7)
        GridColumn5.VListStyle = 1
        GridColumn5.VListType = SUControls.SUGridVListType.sgcvTypeList
        GridColumn5.Width = 27
        GridColumn5.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn3)
        GridLayout1.Columns.Add(GridColumn4)
        GridLayout1.Columns.Add(GridColumn5)
        Me.tgrGratificacoesPELDEVEX.Layouts.Add(GridLayout1)
        Me.tgrGratificacoesPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.sgcLimited
        Me.tgrGratificacoesPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrGratificacoesPELDEVEX.Name = "tgrGratificacoesPELDEVEX"
        Me.tgrGratificacoesPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrGratificacoesPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrGratificacoesPELDEVEX.TabIndex = 3
        '
        'SSTabVerbas_TabPage2
        '
        Me.SSTabVerbas_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage2.Controls.Add(Me.tgrGratFuncaoCargoComissionadoPELDEVEX)
        Me.SSTabVerbas_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage2.Name = "SSTabVerbas_TabPage2"
        Me.SSTabVerbas_TabPage2.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage2.TabIndex = 2
        Me.SSTabVerbas_TabPage2.Text = "Grat. de Função/Cargo Comissionado"
        '
        'tgrGratFuncaoCargoComissionadoPELDEVEX
        '
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.AutoRedraw = True
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.Editable = True
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.HelpContextID = 620009
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.KeyPreview = True
        GridColumn6.Alignment = SUControls.SUGridAlignment.CenterAlign
        GridColumn6.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        GridColumn6.Editable = True
        GridColumn6.Field = "cdVerba"
        GridColumn6.Header = "Código"
        GridColumn6.HeaderAlign = SUControls.SUGridAlignment.CenterAlign
        GridColumn6.HelpButton = True
        GridColumn6.HelpContextID = 620010
        GridColumn6.LeaveIfEmpty = True
        GridColumn6.LeaveIfZero = True
        GridColumn6.Length = 0
        GridColumn6.Mask = "####"
        GridColumn6.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn6.VListStyle = 0
        GridColumn6.Width = 8
        GridColumn6.ZeroIsValid = False
        GridColumn7.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn7.Field = "dsVerba"
        GridColumn7.Header = "Descrição da Verba"
        GridColumn7.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        GridColumn7.HelpContextID = 620011
        GridColumn7.Length = 50
        GridColumn7.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn7.VListStyle = 0
        GridColumn7.Width = 60
        GridColumn7.ZeroIsValid = False
        GridColumn8.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn8.Editable = True
        GridColumn8.Header = "Campo"
        GridColumn8.HelpContextID = 620012
        GridColumn8.Length = 0
        GridColumn8.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridVListItem8.Data = "VM - Valor Mensal"
        GridVListItem8.Text = "1"
        GridVListItem9.Data = "VB - Valor Base"
        GridVListItem9.Text = "2"
        GridVListItem10.Data = "VI - Valor Integral"
        GridVListItem10.Text = "3"
        GridVListItem11.Data = "VL - Valor Lançado"
        GridVListItem11.Text = "4"
        GridColumn8.VList.Add(GridVListItem8)
        GridColumn8.VList.Add(GridVListItem9)
        GridColumn8.VList.Add(GridVListItem10)
        GridColumn8.VList.Add(GridVListItem11)
        GridColumn8.VListStyle = 1
        GridColumn8.VListType = SUControls.SUGridVListType.sgcvTypeList
        GridColumn8.Width = 27
        GridColumn8.ZeroIsValid = False
        GridLayout2.Columns.Add(GridColumn6)
        GridLayout2.Columns.Add(GridColumn7)
        GridLayout2.Columns.Add(GridColumn8)
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.Layouts.Add(GridLayout2)
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.sgcLimited
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.Name = "tgrGratFuncaoCargoComissionadoPELDEVEX"
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrGratFuncaoCargoComissionadoPELDEVEX.TabIndex = 4
        '
        'SSTabVerbas_TabPage3
        '
        Me.SSTabVerbas_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage3.Controls.Add(Me.tgrAuxilioIndenizacoesPELDEVEX)
        Me.SSTabVerbas_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage3.Name = "SSTabVerbas_TabPage3"
        Me.SSTabVerbas_TabPage3.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage3.TabIndex = 3
        Me.SSTabVerbas_TabPage3.Text = "Auxílios/Indenizações"
        '
        'tgrAuxilioIndenizacoesPELDEVEX
        '
        Me.tgrAuxilioIndenizacoesPELDEVEX.AutoRedraw = True
        Me.tgrAuxilioIndenizacoesPELDEVEX.Editable = True
        Me.tgrAuxilioIndenizacoesPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrAuxilioIndenizacoesPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrAuxilioIndenizacoesPELDEVEX.HelpContextID = 620013
        Me.tgrAuxilioIndenizacoesPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrAuxilioIndenizacoesPELDEVEX.KeyPreview = True
        GridColumn9.Alignment = SUControls.SUGridAlignment.CenterAlign
        GridColumn9.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        GridColumn9.Editable = True
        GridColumn9.Field = "cdVerba"
        GridColumn9.Header = "Código"
        GridColumn9.HeaderAlign = SUControls.SUGridAlignment.CenterAlign
        GridColumn9.HelpButton = True
        GridColumn9.HelpContextID = 620014
        GridColumn9.LeaveIfEmpty = True
        GridColumn9.LeaveIfZero = True
        GridColumn9.Length = 0
        GridColumn9.Mask = "####"
        GridColumn9.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn9.VListStyle = 0
        GridColumn9.Width = 8
        GridColumn9.ZeroIsValid = False
        GridColumn10.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn10.Field = "dsVerba"
        GridColumn10.Header = "Descrição da Verba"
        GridColumn10.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        GridColumn10.HelpContextID = 620015
        GridColumn10.Length = 50
        GridColumn10.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn10.VListStyle = 0
        GridColumn10.Width = 60
        GridColumn10.ZeroIsValid = False
        GridColumn11.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn11.Editable = True
        GridColumn11.Header = "Campo"
        GridColumn11.HelpContextID = 620016
        GridColumn11.Length = 0
        GridColumn11.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridVListItem12.Data = "VM - Valor Mensal"
        GridVListItem12.Text = "1"
        GridVListItem13.Data = "VB - Valor Base"
        GridVListItem13.Text = "2"
        GridVListItem14.Data = "VI - Valor Integral"
        GridVListItem14.Text = "3"
        GridVListItem15.Data = "VL - Valor Lançado"
        GridVListItem15.Text = "4"
        GridColumn11.VList.Add(GridVListItem12)
        GridColumn11.VList.Add(GridVListItem13)
        GridColumn11.VList.Add(GridVListItem14)
        GridColumn11.VList.Add(GridVListItem15)
        GridColumn11.VListStyle = 1
        GridColumn11.VListType = SUControls.SUGridVListType.sgcvTypeList
        GridColumn11.Width = 27
        GridColumn11.ZeroIsValid = False
        GridLayout3.Columns.Add(GridColumn9)
        GridLayout3.Columns.Add(GridColumn10)
        GridLayout3.Columns.Add(GridColumn11)
        Me.tgrAuxilioIndenizacoesPELDEVEX.Layouts.Add(GridLayout3)
        Me.tgrAuxilioIndenizacoesPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.sgcLimited
        Me.tgrAuxilioIndenizacoesPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrAuxilioIndenizacoesPELDEVEX.Name = "tgrAuxilioIndenizacoesPELDEVEX"
        Me.tgrAuxilioIndenizacoesPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrAuxilioIndenizacoesPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrAuxilioIndenizacoesPELDEVEX.TabIndex = 5
        '
        'SSTabVerbas_TabPage4
        '
        Me.SSTabVerbas_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage4.Controls.Add(Me.trgOutrasVerbasRALRANIX)
        Me.SSTabVerbas_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage4.Name = "SSTabVerbas_TabPage4"
        Me.SSTabVerbas_TabPage4.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage4.TabIndex = 4
        Me.SSTabVerbas_TabPage4.Text = "Outras Verbas"
        '
        'trgOutrasVerbasRALRANIX
        '
        Me.trgOutrasVerbasRALRANIX.AutoRedraw = True
        Me.trgOutrasVerbasRALRANIX.Editable = True
        Me.trgOutrasVerbasRALRANIX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOutrasVerbasRALRANIX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOutrasVerbasRALRANIX.HelpContextID = 620013
        Me.trgOutrasVerbasRALRANIX.InsertEmptyRowOnEnter = True
        Me.trgOutrasVerbasRALRANIX.KeyPreview = True
        GridColumn12.Alignment = SUControls.SUGridAlignment.CenterAlign
        GridColumn12.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        GridColumn12.Editable = True
        GridColumn12.Field = "cdVerba"
        GridColumn12.Header = "Código"
        GridColumn12.HeaderAlign = SUControls.SUGridAlignment.CenterAlign
        GridColumn12.HelpButton = True
        GridColumn12.HelpContextID = 620014
        GridColumn12.LeaveIfEmpty = True
        GridColumn12.LeaveIfZero = True
        GridColumn12.Length = 0
        GridColumn12.Mask = "####"
        GridColumn12.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn12.VListStyle = 0
        GridColumn12.Width = 8
        GridColumn12.ZeroIsValid = False
        GridColumn13.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn13.Field = "dsVerba"
        GridColumn13.Header = "Descrição da Verba"
        GridColumn13.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        GridColumn13.HelpContextID = 620015
        GridColumn13.Length = 50
        GridColumn13.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridColumn13.VListStyle = 0
        GridColumn13.Width = 60
        GridColumn13.ZeroIsValid = False
        GridColumn14.Alignment = SUControls.SUGridAlignment.LeftAlign
        GridColumn14.Editable = True
        GridColumn14.Header = "Campo"
        GridColumn14.HelpContextID = 620016
        GridColumn14.Length = 0
        GridColumn14.Scrollbar = SUControls.SUGridScrollBar.sgcScrollbarNone
        GridVListItem16.Data = "VM - Valor Mensal"
        GridVListItem16.Text = "1"
        GridVListItem17.Data = "VB - Valor Base"
        GridVListItem17.Text = "2"
        GridVListItem18.Data = "VI - Valor Integral"
        GridVListItem18.Text = "3"
        GridVListItem19.Data = "VL - Valor Lançado"
        GridVListItem19.Text = "4"
        GridColumn14.VList.Add(GridVListItem16)
        GridColumn14.VList.Add(GridVListItem17)
        GridColumn14.VList.Add(GridVListItem18)
        GridColumn14.VList.Add(GridVListItem19)
        GridColumn14.VListStyle = 1
        GridColumn14.VListType = SUControls.SUGridVListType.sgcvTypeList
        GridColumn14.Width = 27
        GridColumn14.ZeroIsValid = False
        GridLayout4.Columns.Add(GridColumn12)
        GridLayout4.Columns.Add(GridColumn13)
        GridLayout4.Columns.Add(GridColumn14)
        Me.trgOutrasVerbasRALRANIX.Layouts.Add(GridLayout4)
        Me.trgOutrasVerbasRALRANIX.LineInsertType = SUControls.SUGridLineInsertType.sgcLimited
        Me.trgOutrasVerbasRALRANIX.Location = New System.Drawing.Point(16, 24)
        Me.trgOutrasVerbasRALRANIX.Name = "trgOutrasVerbasRALRANIX"
        Me.trgOutrasVerbasRALRANIX.RemoveEmptyRowOnExit = True
        Me.trgOutrasVerbasRALRANIX.Size = New System.Drawing.Size(621, 268)
        Me.trgOutrasVerbasRALRANIX.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton0.AccessKey = "G"
        ButtonBarButton0.Default = True
        ButtonBarButton0.Text = "Grava"
        ButtonBarButton1.AccessKey = "E"
        ButtonBarButton1.CausesValidation = False
        ButtonBarButton1.Default = True
        ButtonBarButton1.Text = "Exclui"
        ButtonBarButton2.AccessKey = "L"
        ButtonBarButton2.CausesValidation = False
        ButtonBarButton2.Default = True
        ButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton0)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(684, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmSomatorioVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(684, 385)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTabVerbas)
        Me.HelpContextID = 620000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(248, 267)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSomatorioVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = ""
        Me.Text = "De-Para Pessoal Ativo – Somatório de Verbas"
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas.ResumeLayout(False)
        Me.SSTabVerbas_TabPage0.ResumeLayout(False)
        CType(Me.tgrPisoSalarialPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage1.ResumeLayout(False)
        CType(Me.tgrGratificacoesPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage2.ResumeLayout(False)
        CType(Me.tgrGratFuncaoCargoComissionadoPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage3.ResumeLayout(False)
        CType(Me.tgrAuxilioIndenizacoesPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage4.ResumeLayout(False)
        CType(Me.trgOutrasVerbasRALRANIX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

    Public WithEvents SSTabVerbas As SUControls.SUSSTab
    Public WithEvents SSTabVerbas_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tgrPisoSalarialPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents tgrGratificacoesPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents tgrGratFuncaoCargoComissionadoPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents tgrAuxilioIndenizacoesPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents trgOutrasVerbasRALRANIX As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
