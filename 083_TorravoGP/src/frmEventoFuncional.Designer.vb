<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventoFuncional
    Inherits Global.Torravo.GP.frmBase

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
    'Não tente modificar usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem62 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem63 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem64 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem65 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.msknrmeses = New SUControls.SUMask()
        Me.mskcdOcorrencia = New SUControls.SUMask()
        Me.TrgEvento = New SUControls.SUGrid()
        Me.mskcdEvento = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1_004 = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        Me.lblnrMeses = New SUControls.SULabel()
        CType(Me.msknrmeses, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOcorrencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msknrmeses
        '
        Me.msknrmeses.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrmeses.Caption = "Meses do Ciclo:"
        Me.msknrmeses.ConsiderNullAsZero = False
        Me.msknrmeses.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrmeses.Enabled = False
        Me.msknrmeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrmeses.KeyPreview = True
        Me.msknrmeses.Location = New System.Drawing.Point(453, 67)
        Me.msknrmeses.Mask = "####"
        Me.msknrmeses.Name = "msknrmeses"
        Me.msknrmeses.Size = New System.Drawing.Size(121, 20)
        Me.msknrmeses.TabIndex = 12
        '
        'mskcdOcorrencia
        '
        Me.mskcdOcorrencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdOcorrencia.Caption = "Ocorrência:"
        Me.mskcdOcorrencia.ConsiderNullAsZero = False
        Me.mskcdOcorrencia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOcorrencia.DescriptionLength = 28
        Me.mskcdOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOcorrencia.HelpButton = True
        Me.mskcdOcorrencia.KeyPreview = True
        Me.mskcdOcorrencia.Location = New System.Drawing.Point(10, 67)
        Me.mskcdOcorrencia.Mask = "####"
        Me.mskcdOcorrencia.Name = "mskcdOcorrencia"
        Me.mskcdOcorrencia.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdOcorrencia.Size = New System.Drawing.Size(437, 20)
        Me.mskcdOcorrencia.TabIndex = 2
        '
        'TrgEvento
        '
        Me.TrgEvento.AutoRedraw = True
        Me.TrgEvento.Editable = True
        Me.TrgEvento.FillStyle = CType(0, Short)
        Me.TrgEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgEvento.KeyPreview = True
        GridColumn22.Alignment = SUControls.SUGridAlignment.Right
        GridColumn22.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn22.Editable = True
        GridColumn22.Field = "cdCodigo"
        GridColumn22.Header = "Código"
        GridColumn22.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn22.LeaveIfEmpty = True
        GridColumn22.LeaveIfZero = True
        GridColumn22.Length = 0
        GridColumn22.Mask = "####"
        GridColumn22.Required = True
        GridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn22.VListStyle = 0
        GridColumn22.Width = 10
        GridColumn22.ZeroIsValid = False
        GridColumn23.Alignment = SUControls.SUGridAlignment.Left
        GridColumn23.Editable = True
        GridColumn23.Field = "dsDescricao"
        GridColumn23.Header = "Descrição"
        GridColumn23.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn23.Length = 50
        GridColumn23.Required = True
        GridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn23.VListStyle = 0
        GridColumn23.Width = 67
        GridColumn23.ZeroIsValid = False
        GridColumn24.Alignment = SUControls.SUGridAlignment.Left
        GridColumn24.Editable = True
        GridColumn24.Header = "Natureza"
        GridColumn24.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn24.HelpButton = True
        GridColumn24.LeaveIfEmpty = True
        GridColumn24.LeaveIfZero = True
        GridColumn24.Length = 1
        GridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem62.Data = "Contrat."
        GridVListItem62.Text = "Contratual"
        GridVListItem63.Data = "Pessoal"
        GridVListItem63.Text = "Pessoal"
        GridColumn24.VList.Add(GridVListItem62)
        GridColumn24.VList.Add(GridVListItem63)
        GridColumn24.VListStyle = CType(17, Short)
        GridColumn24.VListTranslate = True
        GridColumn24.VListType = SUControls.SUGridVListType.String
        GridColumn24.Width = 13
        GridColumn24.ZeroIsValid = False
        GridColumn25.Alignment = SUControls.SUGridAlignment.Left
        GridColumn25.Editable = True
        GridColumn25.Header = "Ficha"
        GridColumn25.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn25.Length = 1
        GridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn25.Visible = False
        GridVListItem64.Data = "Sim"
        GridVListItem64.Text = "Sim"
        GridVListItem65.Data = "Não"
        GridVListItem65.Text = "Não"
        GridColumn25.VList.Add(GridVListItem64)
        GridColumn25.VList.Add(GridVListItem65)
        GridColumn25.VListStyle = CType(17, Short)
        GridColumn25.VListTranslate = True
        GridColumn25.VListType = SUControls.SUGridVListType.String
        GridColumn25.Width = 7
        GridColumn25.ZeroIsValid = False
        GridColumn26.Alignment = SUControls.SUGridAlignment.Right
        GridColumn26.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn26.Editable = True
        GridColumn26.Header = "Texto"
        GridColumn26.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn26.HelpButton = True
        GridColumn26.Length = 0
        GridColumn26.Mask = "##"
        GridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn26.VListStyle = 0
        GridColumn26.Width = 6
        GridColumn26.ZeroIsValid = False
        GridColumn27.Alignment = SUControls.SUGridAlignment.Right
        GridColumn27.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn27.Editable = True
        GridColumn27.Field = "nrMeses"
        GridColumn27.Header = "Meses do Ciclo"
        GridColumn27.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn27.Length = 0
        GridColumn27.Mask = "####"
        GridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn27.VListStyle = 0
        GridColumn27.Width = 12
        GridColumn27.ZeroIsValid = False
        GridColumn28.Alignment = SUControls.SUGridAlignment.Left
        GridColumn28.Editable = True
        GridColumn28.Header = "Avaliação"
        GridColumn28.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn28.Length = 0
        GridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn28.VListStyle = 0
        GridColumn28.Width = 9
        GridColumn28.ZeroIsValid = False
        GridColumn29.Alignment = SUControls.SUGridAlignment.Right
        GridColumn29.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn29.Editable = True
        GridColumn29.Header = "Grau de Instrução do eSocial"
        GridColumn29.HelpButton = True
        GridColumn29.Length = 0
        GridColumn29.Mask = "0#"
        GridColumn29.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn29.Visible = False
        GridColumn29.VListStyle = 0
        GridColumn29.Width = 23
        GridColumn29.ZeroIsValid = False
        GridLayout3.Columns.Add(GridColumn22)
        GridLayout3.Columns.Add(GridColumn23)
        GridLayout3.Columns.Add(GridColumn24)
        GridLayout3.Columns.Add(GridColumn25)
        GridLayout3.Columns.Add(GridColumn26)
        GridLayout3.Columns.Add(GridColumn27)
        GridLayout3.Columns.Add(GridColumn28)
        GridLayout3.Columns.Add(GridColumn29)
        Me.TrgEvento.Layouts.Add(GridLayout3)
        Me.TrgEvento.LineInsertType = SUControls.SUGridLineInsertType.AfterSelected
        Me.TrgEvento.Location = New System.Drawing.Point(2, 119)
        Me.TrgEvento.Name = "TrgEvento"
        Me.TrgEvento.RemoveEmptyRowOnExit = True
        Me.TrgEvento.Size = New System.Drawing.Size(753, 178)
        Me.TrgEvento.TabIndex = 4
        '
        'mskcdEvento
        '
        Me.mskcdEvento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdEvento.Caption = "Evento:"
        Me.mskcdEvento.ConsiderNullAsZero = False
        Me.mskcdEvento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdEvento.DescriptionLength = 28
        Me.mskcdEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEvento.HelpButton = True
        Me.mskcdEvento.KeyPreview = True
        Me.mskcdEvento.Location = New System.Drawing.Point(26, 43)
        Me.mskcdEvento.Mask = "####"
        Me.mskcdEvento.Name = "mskcdEvento"
        Me.mskcdEvento.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdEvento.Size = New System.Drawing.Size(421, 20)
        Me.mskcdEvento.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton4.AccessKey = "G"
        ButtonBarButton4.Default = True
        ButtonBarButton4.Enabled = False
        ButtonBarButton4.Text = "Grava"
        ButtonBarButton5.AccessKey = "I"
        ButtonBarButton5.Default = True
        ButtonBarButton5.Text = "Imprime"
        ButtonBarButton6.AccessKey = "L"
        ButtonBarButton6.CausesValidation = False
        ButtonBarButton6.Default = True
        ButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(760, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label1_004
        '
        Me.Label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_004.BackStyle = CType(0, Short)
        Me.Label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_004.Location = New System.Drawing.Point(0, 11)
        Me.Label1_004.Name = "Label1_004"
        Me.Label1_004.Size = New System.Drawing.Size(47, 13)
        Me.Label1_004.TabIndex = 7
        Me.Label1_004.Text = "Evento:"
        Me.Label1_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_003
        '
        Me.Label1_003.AutoSize = True
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = CType(0, Short)
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(0, 11)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(62, 13)
        Me.Label1_003.TabIndex = 8
        Me.Label1_003.Text = "Ocorrência:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrMeses
        '
        Me.lblnrMeses.Appearance = CType(0, Short)
        Me.lblnrMeses.BackColor = System.Drawing.SystemColors.Window
        Me.lblnrMeses.BorderStyle = CType(1, Short)
        Me.lblnrMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrMeses.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnrMeses.Location = New System.Drawing.Point(514, 67)
        Me.lblnrMeses.Name = "lblnrMeses"
        Me.lblnrMeses.Size = New System.Drawing.Size(41, 19)
        Me.lblnrMeses.TabIndex = 3
        Me.lblnrMeses.Visible = False
        '
        'frmEventoFuncional
        '
        Me.BorderStyle = CType(1, System.Windows.Forms.FormBorderStyle)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(760, 298)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.msknrmeses)
        Me.Controls.Add(Me.mskcdOcorrencia)
        Me.Controls.Add(Me.TrgEvento)
        Me.Controls.Add(Me.mskcdEvento)
        Me.Controls.Add(Me.Label1_004)
        Me.Controls.Add(Me.Label1_003)
        Me.Controls.Add(Me.lblnrMeses)
        Me.HelpContextID = 139010
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(128, 322)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEventoFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEventos1E"
        Me.Text = "Evento / Ocorrência / Nível"
        CType(Me.msknrmeses, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOcorrencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents msknrmeses As SUControls.SUMask
    Public WithEvents mskcdOcorrencia As SUControls.SUMask
    Public WithEvents TrgEvento As SUControls.SUGrid
    Public WithEvents mskcdEvento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1_004 As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents lblnrMeses As SUControls.SULabel
End Class
