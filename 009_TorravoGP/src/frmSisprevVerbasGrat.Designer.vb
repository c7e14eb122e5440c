Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSisprevVerbasGrat
    Inherits Torravo.GP.frmBase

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
        Dim GridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUPictureBox()
        Me.Frame11 = New SUControls.SUFrame()
        Me.trgRemContr = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.Frame11.SuspendLayout()
        CType(Me.trgRemContr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.AutoRedraw = True
        Me.picTabs.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs.BorderStyle = VBRUN.BorderStyleConstants.VbFixedSingle
        Me.picTabs.Controls.Add(Me.Frame11)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ForeColor = System.Drawing.SystemColors.Control
        Me.picTabs.Location = New System.Drawing.Point(6, 40)
        Me.picTabs.Name = "picTabs"
        Me.picTabs.Size = New System.Drawing.Size(1223, 433)
        Me.picTabs.TabIndex = 1
        Me.picTabs.TabStop = False
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.trgRemContr)
        Me.Frame11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(6, 0)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Size = New System.Drawing.Size(1210, 251)
        Me.Frame11.TabIndex = 2
        Me.Frame11.TabStop = False
        '
        'trgRemContr
        '
        Me.trgRemContr.AutoRedraw = True
        Me.trgRemContr.Editable = True
        Me.trgRemContr.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRemContr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRemContr.HelpContextID = 204000
        Me.trgRemContr.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgRemContr.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sugCDTInteger
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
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
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.sugVLSNormal
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.sugVLSNormal
        SUGridColumn2.Width = 50
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem5.Data = "A"
        SUGridVListItem5.Text = "A"
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.sugVLSNormal
        SUGridColumn3.Width = 5
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor Mensal/Integral"
        SUGridColumn4.Length = 8
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem6.Data = "Integral"
        SUGridVListItem6.Text = "A"
        SUGridVListItem7.Data = "Mensal"
        SUGridVListItem7.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem6)
        SUGridColumn4.VList.Add(SUGridVListItem7)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.sugVLSDropDownList
        SUGridColumn4.VListType = SUControls.SUGridVListType.sugVLTFixed
        SUGridColumn4.Width = 20
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Compõe o Rendimento Bruto"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem8.Data = "Sim"
        SUGridVListItem8.Text = ""
        SUGridVListItem9.Data = "Não"
        SUGridVListItem9.Text = ""
        SUGridColumn5.VList.Add(SUGridVListItem8)
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.sugVLSDropDownList
        SUGridColumn5.VListType = SUControls.SUGridVListType.sugVLTFixed
        SUGridColumn5.Width = 25
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Compõe Remuneração de Contribuição"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem10.Data = "Sim"
        SUGridVListItem10.Text = ""
        SUGridVListItem11.Data = "Não"
        SUGridVListItem11.Text = ""
        SUGridColumn6.VList.Add(SUGridVListItem10)
        SUGridColumn6.VList.Add(SUGridVListItem11)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.sugVLSDropDownList
        SUGridColumn6.VListType = SUControls.SUGridVListType.sugVLTFixed
        SUGridColumn6.Width = 34
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Remuneração do Cargo Efetivo"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem12.Data = "Sim"
        SUGridVListItem12.Text = ""
        SUGridVListItem13.Data = "Não"
        SUGridVListItem13.Text = ""
        SUGridColumn7.VList.Add(SUGridVListItem12)
        SUGridColumn7.VList.Add(SUGridVListItem13)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.sugVLSDropDownList
        SUGridColumn7.VListType = SUControls.SUGridVListType.sugVLTFixed
        SUGridColumn7.Width = 28
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Não Proporcionaliza"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem14.Data = "Sim"
        SUGridVListItem14.Text = ""
        SUGridVListItem15.Data = "Não"
        SUGridVListItem15.Text = ""
        SUGridColumn8.VList.Add(SUGridVListItem14)
        SUGridColumn8.VList.Add(SUGridVListItem15)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.sugVLSDropDownList
        SUGridColumn8.VListType = SUControls.SUGridVListType.sugVLTFixed
        SUGridColumn8.Width = 19
        SUGridColumn8.ZeroIsValid = False
        GridLayout4.Columns.Add(SUGridColumn1)
        GridLayout4.Columns.Add(SUGridColumn2)
        GridLayout4.Columns.Add(SUGridColumn3)
        GridLayout4.Columns.Add(SUGridColumn4)
        GridLayout4.Columns.Add(SUGridColumn5)
        GridLayout4.Columns.Add(SUGridColumn6)
        GridLayout4.Columns.Add(SUGridColumn7)
        GridLayout4.Columns.Add(SUGridColumn8)
        Me.trgRemContr.Layouts.Add(GridLayout4)
        Me.trgRemContr.LineInsertType = SUControls.SUGridLineInsertType.sugReplace
        Me.trgRemContr.Location = New System.Drawing.Point(10, 20)
        Me.trgRemContr.Name = "trgRemContr"
        Me.trgRemContr.RemoveEmptyRowOnExit = True
        Me.trgRemContr.Size = New System.Drawing.Size(1193, 214)
        Me.trgRemContr.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton3.AccessKey = "G"
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Grava"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1235, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmSisprevVerbasGrat
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1235, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 635000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(16, 264)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSisprevVerbasGrat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas Gratificações"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.Frame11.ResumeLayout(False)
        CType(Me.trgRemContr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents picTabs As SUControls.SUPictureBox
    Public WithEvents Frame11 As SUControls.SUFrame
    Public WithEvents trgRemContr As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
