Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevTipoAtoLegal
    Inherits frmBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgTipoAtoLegal = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgTipoAtoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgTipoAtoLegal
        '
        Me.trgTipoAtoLegal.AutoRedraw = True
        Me.trgTipoAtoLegal.Editable = True
        Me.trgTipoAtoLegal.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTipoAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTipoAtoLegal.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.VList
        SUGridColumn1.Header = "Tipo do Ato Legal"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 44
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Tipo do Ato Legal do SIPREV"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 25
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem5.Data = "0"
        SUGridVListItem5.Text = ""
        SUGridVListItem6.Data = "1"
        SUGridVListItem6.Text = "1 - Constituição Federal"
        SUGridVListItem7.Data = "2"
        SUGridVListItem7.Text = "2 - Decreto"
        SUGridVListItem8.Data = "3"
        SUGridVListItem8.Text = "3 - Decreto Legislativo"
        SUGridVListItem9.Data = "4"
        SUGridVListItem9.Text = "4 - Emenda"
        SUGridVListItem10.Data = "5"
        SUGridVListItem10.Text = "5 - Lei Complementar"
        SUGridVListItem11.Data = "6"
        SUGridVListItem11.Text = "6 - Lei Ordinária"
        SUGridVListItem12.Data = "7"
        SUGridVListItem12.Text = "7 - Lei Delegada"
        SUGridVListItem13.Data = "8"
        SUGridVListItem13.Text = "8 - Lei Orgânica"
        SUGridVListItem14.Data = "9"
        SUGridVListItem14.Text = "9 - Medida Provisória"
        SUGridVListItem15.Data = "10"
        SUGridVListItem15.Text = "10 - Portaria"
        SUGridVListItem16.Data = "11"
        SUGridVListItem16.Text = "11 - Resolução"
        SUGridVListItem17.Data = "12"
        SUGridVListItem17.Text = "12 - Parecer"
        SUGridVListItem18.Data = "13"
        SUGridVListItem18.Text = "13 - Orientação Normativa"
        SUGridVListItem19.Data = "99"
        SUGridVListItem19.Text = "99 - Outros"
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VList.Add(SUGridVListItem8)
        SUGridColumn3.VList.Add(SUGridVListItem9)
        SUGridColumn3.VList.Add(SUGridVListItem10)
        SUGridColumn3.VList.Add(SUGridVListItem11)
        SUGridColumn3.VList.Add(SUGridVListItem12)
        SUGridColumn3.VList.Add(SUGridVListItem13)
        SUGridColumn3.VList.Add(SUGridVListItem14)
        SUGridColumn3.VList.Add(SUGridVListItem15)
        SUGridColumn3.VList.Add(SUGridVListItem16)
        SUGridColumn3.VList.Add(SUGridVListItem17)
        SUGridColumn3.VList.Add(SUGridVListItem18)
        SUGridColumn3.VList.Add(SUGridVListItem19)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 17
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.Data
        SUGridColumn3.Width = 27
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgTipoAtoLegal.Layouts.Add(SUGridLayout1)
        Me.trgTipoAtoLegal.LineInsertType = SUControls.SUGridLineInsertType.Away
        Me.trgTipoAtoLegal.Location = New System.Drawing.Point(4, 42)
        Me.trgTipoAtoLegal.Name = "trgTipoAtoLegal"
        Me.trgTipoAtoLegal.RemoveEmptyRowOnExit = True
        Me.trgTipoAtoLegal.Size = New System.Drawing.Size(623, 250)
        Me.trgTipoAtoLegal.TabIndex = 0
        Me.trgTipoAtoLegal.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        'frmSiprevTipoAtoLegal
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(630, 295)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgTipoAtoLegal)
        Me.HelpContextID = 579000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(37, 99)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevTipoAtoLegal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo do Ato Legal"
        CType(Me.trgTipoAtoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgTipoAtoLegal As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
