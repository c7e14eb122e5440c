Imports VBLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcursoFuncionario
    Inherits frmBase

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
    Public WithEvents cboTipo As SUControls.SUComboBox
    Public WithEvents mskConcurso As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFuncionario As SUControls.SUGrid
    Public WithEvents trgCargo As SUControls.SUGrid
    Public WithEvents lblFuncionarios As SUControls.SULabel
    Public WithEvents lblCargo As SUControls.SULabel
    Public WithEvents lblTipo As SUControls.SULabel

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Torravo.GP.frmConcursoFuncionario))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cboTipo = New SUControls.SUComboBox()
        Me.mskConcurso = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgFuncionario = New SUControls.SUGrid()
        Me.trgCargo = New SUControls.SUGrid()
        Me.lblFuncionarios = New SUControls.SULabel()
        Me.lblCargo = New SUControls.SULabel()
        Me.lblTipo = New SUControls.SULabel()
        CType(Me.mskConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFuncionario.SuspendLayout()
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgCargo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboTipo
        '
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.Location = New System.Drawing.Point(194, 35)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(142, 21)
        Me.cboTipo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipo.TabIndex = 0
        '
        'mskConcurso
        '
        Me.mskConcurso.Alignment = SUControls.SUMaskAlignment.suAlignLeft
        Me.mskConcurso.Caption = "Número / Ano do Concurso:"
        Me.mskConcurso.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskConcurso.HelpButton = True
        Me.mskConcurso.Location = New System.Drawing.Point(50, 60)
        Me.mskConcurso.Mask = "0000 / 0000"
        Me.mskConcurso.Name = "mskConcurso"
        Me.mskConcurso.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskConcurso.Size = New System.Drawing.Size(243, 19)
        Me.mskConcurso.TabIndex = 1
        Me.mskConcurso.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(784, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'trgFuncionario
        '
        Me.trgFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFuncionario.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFuncionario.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFuncionario.Layouts.Add(SUGridLayout2)
        Me.trgFuncionario.LineInsertType = SUControls.SUGridLineInsertType.suAfterCurrent
        Me.trgFuncionario.Location = New System.Drawing.Point(4, 284)
        Me.trgFuncionario.MarqueeStyle = SUControls.SUGridMarqueeStyle.suHighlightRowRaiseCell
        Me.trgFuncionario.Name = "trgFuncionario"
        Me.trgFuncionario.Size = New System.Drawing.Size(772, 178)
        Me.trgFuncionario.TabIndex = 3
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn1.Header = "Matrícula"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&&-&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 9
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn2.Header = "Cont."
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "##"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 5
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn3.Header = "Nome do Funcionário"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 50
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 50
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.suAlignCenter
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn4.Editable = False
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn4.Header = "Admissão"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 5
        SUGridColumn4.Mask = "DD/MM/YYYY"
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 10
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.suAlignCenter
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn5.Editable = False
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn5.Header = "Rescisão"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 5
        SUGridColumn5.Mask = "DD/MM/YYYY"
        SUGridColumn5.Required = False
        SUGridColumn5.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 10
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn6.Editable = False
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn6.Header = "Classificação"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = True
        SUGridColumn6.LeaveIfZero = True
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "######"
        SUGridColumn6.Required = True
        SUGridColumn6.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 13
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn7.Editable = False
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = ""
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn7.Header = "Nota Final"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = False
        SUGridColumn7.LeaveIfZero = False
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "###0.0000"
        SUGridColumn7.Required = False
        SUGridColumn7.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 10
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn8.Editable = False
        SUGridColumn8.FetchAttributes = False
        SUGridColumn8.Field = ""
        SUGridColumn8.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn8.Header = "Número da Inscrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn8.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn8.HelpButton = False
        SUGridColumn8.HelpContextID = 0
        SUGridColumn8.LeaveIfEmpty = False
        SUGridColumn8.LeaveIfZero = False
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "###############"
        SUGridColumn8.Required = False
        SUGridColumn8.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn8.Visible = True
        SUGridColumn8.Width = 19
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn9.Editable = False
        SUGridColumn9.FetchAttributes = False
        SUGridColumn9.Field = ""
        SUGridColumn9.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn9.Header = "Tipo de Deficiência"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn9.HelpButton = False
        SUGridColumn9.HelpContextID = 0
        SUGridColumn9.LeaveIfEmpty = False
        SUGridColumn9.LeaveIfZero = False
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "###0"
        SUGridColumn9.Required = False
        SUGridColumn9.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn9.Visible = True
        SUGridColumn9.Width = 19
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn10.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn10.Editable = False
        SUGridColumn10.FetchAttributes = False
        SUGridColumn10.Field = ""
        SUGridColumn10.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn10.Header = "Descrição"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn10.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn10.HelpButton = False
        SUGridColumn10.HelpContextID = 0
        SUGridColumn10.LeaveIfEmpty = False
        SUGridColumn10.LeaveIfZero = False
        SUGridColumn10.Length = 4
        SUGridColumn10.Mask = ""
        SUGridColumn10.Required = False
        SUGridColumn10.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn10.Visible = True
        SUGridColumn10.Width = 30
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn11.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn11.Editable = False
        SUGridColumn11.FetchAttributes = False
        SUGridColumn11.Field = ""
        SUGridColumn11.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn11.Header = "Observação"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn11.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn11.HelpButton = False
        SUGridColumn11.HelpContextID = 0
        SUGridColumn11.LeaveIfEmpty = False
        SUGridColumn11.LeaveIfZero = False
        SUGridColumn11.Length = 200
        SUGridColumn11.Mask = "&&&&&"
        SUGridColumn11.Required = False
        SUGridColumn11.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn11.Visible = True
        SUGridColumn11.Width = 100
        SUGridLayout2.Columns.Add(SUGridColumn1)
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn11)
        Me.ToolTip1.SetToolTip(Me.trgCargo, "Quando Clicar na linha do cargo irá mostrar os funcionários contratados no grid" & _
        " do lado")
        '
        'trgCargo
        '
        Me.trgCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgCargo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgCargo.Layouts.Add(SUGridLayout1)
        Me.trgCargo.LineInsertType = SUControls.SUGridLineInsertType.suAfterCurrent
        Me.trgCargo.Location = New System.Drawing.Point(5, 100)
        Me.trgCargo.MarqueeStyle = SUControls.SUGridMarqueeStyle.suHighlightRowRaiseCell
        Me.trgCargo.Name = "trgCargo"
        Me.trgCargo.Size = New System.Drawing.Size(772, 160)
        Me.trgCargo.TabIndex = 2
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn13.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn13.Editable = False
        SUGridColumn13.FetchAttributes = False
        SUGridColumn13.Field = ""
        SUGridColumn13.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn13.Header = "Cargo"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn13.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn13.HelpButton = False
        SUGridColumn13.HelpContextID = 0
        SUGridColumn13.LeaveIfEmpty = True
        SUGridColumn13.LeaveIfZero = True
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "####"
        SUGridColumn13.Required = True
        SUGridColumn13.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn13.Visible = True
        SUGridColumn13.Width = 8
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn14.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn14.Editable = False
        SUGridColumn14.FetchAttributes = False
        SUGridColumn14.Field = ""
        SUGridColumn14.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn14.Header = "Nome do Cargo"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn14.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn14.HelpButton = False
        SUGridColumn14.HelpContextID = 0
        SUGridColumn14.LeaveIfEmpty = False
        SUGridColumn14.LeaveIfZero = False
        SUGridColumn14.Length = 9
        SUGridColumn14.Mask = ""
        SUGridColumn14.Required = False
        SUGridColumn14.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn14.Visible = True
        SUGridColumn14.Width = 85
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn15.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn15.Editable = False
        SUGridColumn15.FetchAttributes = False
        SUGridColumn15.Field = ""
        SUGridColumn15.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn15.Header = "Função"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn15.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn15.HelpButton = False
        SUGridColumn15.HelpContextID = 0
        SUGridColumn15.LeaveIfEmpty = False
        SUGridColumn15.LeaveIfZero = False
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "######"
        SUGridColumn15.Required = False
        SUGridColumn15.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn15.Visible = True
        SUGridColumn15.Width = 8
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn16.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn16.Editable = False
        SUGridColumn16.FetchAttributes = False
        SUGridColumn16.Field = ""
        SUGridColumn16.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn16.Header = "Descrição"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn16.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn16.HelpButton = False
        SUGridColumn16.HelpContextID = 0
        SUGridColumn16.LeaveIfEmpty = False
        SUGridColumn16.LeaveIfZero = False
        SUGridColumn16.Length = 5
        SUGridColumn16.Mask = "&&&&&"
        SUGridColumn16.Required = False
        SUGridColumn16.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn16.Visible = True
        SUGridColumn16.Width = 85
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn17.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn17.Editable = False
        SUGridColumn17.FetchAttributes = False
        SUGridColumn17.Field = ""
        SUGridColumn17.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn17.Header = "Vagas"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn17.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn17.HelpButton = False
        SUGridColumn17.HelpContextID = 0
        SUGridColumn17.LeaveIfEmpty = False
        SUGridColumn17.LeaveIfZero = False
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "#####"
        SUGridColumn17.Required = False
        SUGridColumn17.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn17.Visible = True
        SUGridColumn17.Width = 10
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn18.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn18.Editable = False
        SUGridColumn18.FetchAttributes = False
        SUGridColumn18.Field = ""
        SUGridColumn18.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn18.Header = "Ocupadas"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn18.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn18.HelpButton = False
        SUGridColumn18.HelpContextID = 0
        SUGridColumn18.LeaveIfEmpty = False
        SUGridColumn18.LeaveIfZero = False
        SUGridColumn18.Length = 0
        SUGridColumn18.Mask = "#####"
        SUGridColumn18.Required = False
        SUGridColumn18.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn18.Visible = True
        SUGridColumn18.Width = 10
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn19.ColumnType = SUControls.SUGridColumnType.suNormal
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn19.Editable = False
        SUGridColumn19.FetchAttributes = False
        SUGridColumn19.Field = ""
        SUGridColumn19.FontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn19.Header = "Livres"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn19.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SUGridColumn19.HelpButton = False
        SUGridColumn19.HelpContextID = 0
        SUGridColumn19.LeaveIfEmpty = False
        SUGridColumn19.LeaveIfZero = False
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "#####"
        SUGridColumn19.Required = False
        SUGridColumn19.VListType = SUControls.SUGridVListType.suNoList
        SUGridColumn19.Visible = True
        SUGridColumn19.Width = 10
        SUGridLayout1.Columns.Add(SUGridColumn13)
        SUGridLayout1.Columns.Add(SUGridColumn14)
        SUGridLayout1.Columns.Add(SUGridColumn15)
        SUGridLayout1.Columns.Add(SUGridColumn16)
        SUGridLayout1.Columns.Add(SUGridColumn17)
        SUGridLayout1.Columns.Add(SUGridColumn18)
        SUGridLayout1.Columns.Add(SUGridColumn19)
        '
        'lblFuncionarios
        '
        Me.lblFuncionarios.AutoSize = False
        Me.lblFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.lblFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFuncionarios.Location = New System.Drawing.Point(5, 268)
        Me.lblFuncionarios.Name = "lblFuncionarios"
        Me.lblFuncionarios.Size = New System.Drawing.Size(299, 14)
        Me.lblFuncionarios.TabIndex = 7
        Me.lblFuncionarios.Text = "Funcionários Contratados:"
        '
        'lblCargo
        '
        Me.lblCargo.AutoSize = False
        Me.lblCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCargo.Location = New System.Drawing.Point(5, 85)
        Me.lblCargo.Name = "lblCargo"
        Me.lblCargo.Size = New System.Drawing.Size(195, 15)
        Me.lblCargo.TabIndex = 6
        Me.lblCargo.Text = "Cargos do Concurso:"
        '
        'lblTipo
        '
        Me.lblTipo.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.lblTipo.AutoSize = False
        Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(153, 41)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(35, 16)
        Me.lblTipo.TabIndex = 5
        Me.lblTipo.Text = "Tipo:"
        '
        'frmConcursoFuncionario
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(784, 469)
        Me.HelpContextID = 418000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(113, 79)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmConcursoFuncionario"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Funcionários por Concurso"
        Me.Controls.Add(Me.cboTipo)
        Me.Controls.Add(Me.mskConcurso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgFuncionario)
        Me.Controls.Add(Me.trgCargo)
        Me.Controls.Add(Me.lblFuncionarios)
        Me.Controls.Add(Me.lblCargo)
        Me.Controls.Add(Me.lblTipo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFuncionario.ResumeLayout(False)
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgCargo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
