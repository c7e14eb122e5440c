<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevTipoEmpresa
#Region "Windows Form Designer generated code "
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgEstadoCivil = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgEstadoCivil
        '
        Me.trgEstadoCivil.AutoRedraw = True
        Me.trgEstadoCivil.Editable = True
        Me.trgEstadoCivil.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEstadoCivil.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.Right
        GridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        GridColumn1.Header = "Código"
        GridColumn1.LeaveIfEmpty = True
        GridColumn1.LeaveIfZero = True
        GridColumn1.Length = 4
        GridColumn1.Mask = "####"
        GridColumn1.Required = True
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem1.Data = "N"
        GridVListItem1.Text = "N 4"
        GridVListItem2.Data = "O"
        GridVListItem2.Text = "O"
        GridVListItem3.Data = "S"
        GridVListItem3.Text = "S"
        GridColumn1.VList.Add(GridVListItem1)
        GridColumn1.VList.Add(GridVListItem2)
        GridColumn1.VList.Add(GridVListItem3)
        GridColumn1.VListDefault = 1
        GridColumn1.VListStyle = SUControls.SUGridVListStyle.Normal
        GridColumn1.Width = 10
        GridColumn1.ZeroIsValid = False
        GridColumn2.Alignment = SUControls.SUGridAlignment.Left
        GridColumn2.Header = "Descrição"
        GridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn2.Length = 25
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem4.Data = "A"
        GridVListItem4.Text = "A"
        GridColumn2.VList.Add(GridVListItem4)
        GridColumn2.VListDefault = 1
        GridColumn2.VListStyle = SUControls.SUGridVListStyle.Normal
        GridColumn2.Width = 44
        GridColumn2.ZeroIsValid = False
        GridColumn3.Editable = True
        GridColumn3.Header = "Serviço Público"
        GridColumn3.Length = 6
        GridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn3.VListStyle = SUControls.SUGridVListStyle.Normal
        GridColumn3.Width = 10
        GridColumn3.ZeroIsValid = False
        Layout1.Columns.Add(GridColumn1)
        Layout1.Columns.Add(GridColumn2)
        Layout1.Columns.Add(GridColumn3)
        Me.trgEstadoCivil.Layouts.Add(Layout1)
        Me.trgEstadoCivil.LineInsertType = SUControls.SUGridLineInsertType.Form
        Me.trgEstadoCivil.Location = New System.Drawing.Point(4, 42)
        Me.trgEstadoCivil.Name = "trgEstadoCivil"
        Me.trgEstadoCivil.RemoveEmptyRowOnExit = True
        Me.trgEstadoCivil.Size = New System.Drawing.Size(623, 178)
        Me.trgEstadoCivil.TabIndex = 0
        Me.trgEstadoCivil.Tag = "3"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(630, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSiprevTipoEmpresa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(630, 222)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEstadoCivil)
        Me.HelpContextID = 384000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(71, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevTipoEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo Empresa (TS) - Serviço Público"
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgEstadoCivil As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
