<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacionamentoUG
    Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Frame3 As SUControls.SUFrame
	Public WithEvents trgRelacionamento As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents trgRelacionamentos_M00 As VBLibrary.VB6Menu
    Friend WithEvents trgRelacionamentos_M01 As VBLibrary.VB6Menu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3 = New SUControls.SUFrame()
        Me.trgRelacionamento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgRelacionamentos_M00 = New VBLibrary.VB6Menu()
        Me.trgRelacionamentos_M01 = New VBLibrary.VB6Menu()
        Me.Frame3.SuspendLayout()
        CType(Me.trgRelacionamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.trgRelacionamento)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(3, 31)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(523, 213)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        '
        'trgRelacionamento
        '
        Me.trgRelacionamento.AutoRedraw = True
        Me.trgRelacionamento.Editable = True
        Me.trgRelacionamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.Solid
        Me.trgRelacionamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRelacionamento.HasPopUpMenu = True
        Me.trgRelacionamento.InsertEmptyRowOnEnter = True
        Me.trgRelacionamento.KeyPreview = True
        SUGridColumn1.Header = "Seleção"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Centered
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Código"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Centered
        SUGridColumn2.HelpButton = True
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#####"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn2.ZeroIsValid = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn3.Width = 50
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgRelacionamento.Layouts.Add(SUGridLayout1)
        Me.trgRelacionamento.LineInsertType = SUControls.SUGridLineInsertType.Manual
        Me.trgRelacionamento.Location = New System.Drawing.Point(5, 14)
        Me.trgRelacionamento.Menus.Add(Me.trgRelacionamentos_M00)
        Me.trgRelacionamento.Menus.Add(Me.trgRelacionamentos_M01)
        Me.trgRelacionamento.Name = "trgRelacionamento"
        Me.trgRelacionamento.RemoveEmptyRowOnExit = True
        Me.trgRelacionamento.Size = New System.Drawing.Size(513, 196)
        Me.trgRelacionamento.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.Top
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(528, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'trgRelacionamentos_M00
        '
        Me.trgRelacionamentos_M00.Name = "trgRelacionamentos_M00"
        Me.trgRelacionamentos_M00.Size = New System.Drawing.Size(32, 19)
        Me.trgRelacionamentos_M00.Text = "Marcar Todos"
        '
        'trgRelacionamentos_M01
        '
        Me.trgRelacionamentos_M01.Name = "trgRelacionamentos_M01"
        Me.trgRelacionamentos_M01.Size = New System.Drawing.Size(32, 19)
        Me.trgRelacionamentos_M01.Text = "Desmarcar Todos"
        '
        'frmRelacionamentoUG
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(528, 247)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(185, 221)
        Me.MaxButton = False
        Me.Name = "frmRelacionamentoUG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relacionamento de Unidades Gestoras"
        Me.Frame3.ResumeLayout(False)
        CType(Me.trgRelacionamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
