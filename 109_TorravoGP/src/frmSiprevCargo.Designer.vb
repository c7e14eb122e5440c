<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevCargo
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents trgCargos As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn63 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn71 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgCargos = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.trgCargos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgCargos
        '
        Me.trgCargos.AutoRedraw = True
        Me.trgCargos.Editable = True
        Me.trgCargos.FillStyle = 0
        Me.trgCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargos.KeyPreview = True
        GridColumn14.Alignment = SUControls.SUGridAlignment.Right
        GridColumn14.DataType = SUControls.SUGridColumnDataType.Long
        GridColumn14.Header = "Código do Cargo"
        GridColumn14.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn14.LeaveIfEmpty = True
        GridColumn14.LeaveIfZero = True
        GridColumn14.Length = 0
        GridColumn14.Mask = "####"
        GridColumn14.Required = True
        GridColumn14.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        GridColumn14.VList.Add(SUGridVListItem1)
        GridColumn14.VList.Add(SUGridVListItem2)
        GridColumn14.VList.Add(SUGridVListItem3)
        GridColumn14.VListDefault = 1
        GridColumn14.VListStyle = 0
        GridColumn14.ZeroIsValid = False
        GridColumn15.Alignment = SUControls.SUGridAlignment.Left
        GridColumn15.Header = "Descrição do Cargo"
        GridColumn15.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn15.Length = 25
        GridColumn15.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        GridColumn15.VListStyle = 0
        GridColumn15.Width = 44
        GridColumn15.ZeroIsValid = False
        GridColumn16.Alignment = SUControls.SUGridAlignment.Left
        GridColumn16.Editable = True
        GridColumn16.Header = "Cargo Acumulável"
        GridColumn16.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn16.LeaveIfEmpty = True
        GridColumn16.Length = 0
        GridColumn16.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        GridColumn16.ValidateWithClick = True
        GridColumn16.VListStyle = 0
        GridColumn16.Width = 30
        GridColumn16.ZeroIsValid = False
        GridColumn30.Alignment = SUControls.SUGridAlignment.Left
        GridColumn30.Editable = True
        GridColumn30.Header = "Contagem de Tempo Especial"
        GridColumn30.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn30.LeaveIfEmpty = True
        GridColumn30.Mask = "&&&&&"
        GridColumn30.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        GridColumn30.ValidateWithClick = True
        GridColumn30.VListStyle = 0
        GridColumn30.Width = 30
        GridColumn30.ZeroIsValid = False
        GridColumn38.Alignment = SUControls.SUGridAlignment.Left
        GridColumn38.Editable = True
        GridColumn38.Header = "Técnico Científico"
        GridColumn38.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn38.LeaveIfEmpty = True
        GridColumn38.Length = 0
        GridColumn38.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        GridColumn38.ValidateWithClick = True
        GridColumn38.VListStyle = 0
        GridColumn38.Width = 18
        GridColumn38.ZeroIsValid = False
        GridColumn51.Alignment = SUControls.SUGridAlignment.Left
        GridColumn51.Editable = True
        GridColumn51.Header = "Nome da Carreira"
        GridColumn51.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn51.LeaveIfEmpty = True
        GridColumn51.Length = 60
        GridColumn51.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        GridColumn51.ValidateWithClick = True
        GridColumn51.VListStyle = 0
        GridColumn51.Width = 60
        GridColumn51.ZeroIsValid = False
        GridColumn39.Alignment = SUControls.SUGridAlignment.Left
        GridColumn39.Editable = True
        GridColumn39.Header = "Nome do Orgão"
        GridColumn39.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn39.LeaveIfEmpty = True
        GridColumn39.Length = 100
        GridColumn39.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        GridColumn39.ValidateWithClick = True
        GridColumn39.VListStyle = 0
        GridColumn39.Width = 50
        GridColumn39.ZeroIsValid = False
        GridColumn40.Alignment = SUControls.SUGridAlignment.Left
        GridColumn40.Editable = True
        GridColumn40.Header = "Poder do Órgão"
        GridColumn40.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn40.LeaveIfEmpty = True
        GridColumn40.Mask = "&&&&&"
        GridColumn40.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        GridColumn40.ValidateWithClick = True
        GridColumn40.VListStyle = 0
        GridColumn40.Width = 40
        GridColumn40.ZeroIsValid = False
        GridColumn54.Alignment = SUControls.SUGridAlignment.Left
        GridColumn54.Editable = True
        GridColumn54.Header = "Dedicação Exclusiva"
        GridColumn54.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn54.Mask = "&&&&&"
        GridColumn54.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridVListItem7.Data = "0"
        SUGridVListItem7.Text = "0 - Não"
        SUGridVListItem8.Data = "1"
        SUGridVListItem8.Text = "1 - Sim"
        GridColumn54.VList.Add(SUGridVListItem7)
        GridColumn54.VList.Add(SUGridVListItem8)
        GridColumn54.VListStyle = 17
        GridColumn54.VListTranslate = True
        GridColumn54.VListType = SUControls.SUGridVListType.List
        GridColumn54.Width = 19
        GridColumn54.ZeroIsValid = False
        GridColumn63.Alignment = SUControls.SUGridAlignment.Left
        GridColumn63.Editable = True
        GridColumn63.Header = "Aposentadoria Especial"
        GridColumn63.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn63.Mask = "&&&&&"
        GridColumn63.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridVListItem9.Data = "0"
        SUGridVListItem9.Text = "0 - Não"
        SUGridVListItem10.Data = "1"
        SUGridVListItem10.Text = "1 - Sim"
        GridColumn63.VList.Add(SUGridVListItem9)
        GridColumn63.VList.Add(SUGridVListItem10)
        GridColumn63.VListStyle = 17
        GridColumn63.VListTranslate = True
        GridColumn63.VListType = SUControls.SUGridVListType.List
        GridColumn63.Width = 20
        GridColumn63.ZeroIsValid = False
        GridColumn71.Alignment = SUControls.SUGridAlignment.Left
        GridColumn71.Editable = True
        GridColumn71.Header = "Tipo de Magistério"
        GridColumn71.Mask = "&&&&&"
        GridColumn71.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridVListItem11.Data = "1"
        SUGridVListItem11.Text = "1 - Não"
        SUGridVListItem12.Data = "2"
        SUGridVListItem12.Text = "2 - Infantil"
        SUGridVListItem13.Data = "3"
        SUGridVListItem13.Text = "3 - Fundamental"
        SUGridVListItem14.Data = "4"
        SUGridVListItem14.Text = "4 - Médio"
        SUGridVListItem15.Data = "5"
        SUGridVListItem15.Text = "5 - Lei 11.301/2006"
        SUGridVListItem16.Data = "6"
        SUGridVListItem16.Text = "6 - Superior"
        GridColumn71.VList.Add(SUGridVListItem11)
        GridColumn71.VList.Add(SUGridVListItem12)
        GridColumn71.VList.Add(SUGridVListItem13)
        GridColumn71.VList.Add(SUGridVListItem14)
        GridColumn71.VList.Add(SUGridVListItem15)
        GridColumn71.VList.Add(SUGridVListItem16)
        GridColumn71.VListStyle = 17
        GridColumn71.VListTranslate = True
        GridColumn71.VListType = SUControls.SUGridVListType.List
        GridColumn71.Width = 18
        GridColumn71.ZeroIsValid = False
        Layout1.Columns.Add(GridColumn14)
        Layout1.Columns.Add(GridColumn15)
        Layout1.Columns.Add(GridColumn16)
        Layout1.Columns.Add(GridColumn30)
        Layout1.Columns.Add(GridColumn38)
        Layout1.Columns.Add(GridColumn51)
        Layout1.Columns.Add(GridColumn39)
        Layout1.Columns.Add(GridColumn40)
        Layout1.Columns.Add(GridColumn54)
        Layout1.Columns.Add(GridColumn63)
        Layout1.Columns.Add(GridColumn71)
        Me.trgCargos.Layouts.Add(Layout1)
        Me.trgCargos.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgCargos.Location = New System.Drawing.Point(16, 48)
        Me.trgCargos.Name = "trgCargos"
        Me.trgCargos.RemoveEmptyRowOnExit = True
        Me.trgCargos.Size = New System.Drawing.Size(727, 250)
        Me.trgCargos.TabIndex = 0
        Me.trgCargos.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Enabled = False
        Button2.Text = "Exclui"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(759, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSiprevCargo
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(759, 312)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgCargos)
        Me.HelpContextID = 578000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(98, 245)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevCargo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargos"
        CType(Me.trgCargos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
