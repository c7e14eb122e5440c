<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrauParentescoDePara
    Inherits frmBase

#Region " Código gerado pelo Windows Form Designer "

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim UltraGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim UltraGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim UltraGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim UltraGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim UltraGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim UltraGridColumn4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim UltraGridColumn5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim UltraGridColumn6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgGrauParentescoDePara = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.trgGrauParentescoDePara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgGrauParentescoDePara
        '
        Me.trgGrauParentescoDePara.AutoRedraw = True
        Me.trgGrauParentescoDePara.Editable = True
        Me.trgGrauParentescoDePara.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrauParentescoDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrauParentescoDePara.KeyPreview = True
        UltraGridColumn1.Alignment = SUControls.SUGridAlignment.alRight
        UltraGridColumn1.DataType = SUControls.SUGridColumnDataType.dgLong
        UltraGridColumn1.Header = "Código"
        UltraGridColumn1.HeaderAlign = SUControls.SUGridAlignment.alRight
        UltraGridColumn1.LeaveIfEmpty = True
        UltraGridColumn1.LeaveIfZero = True
        UltraGridColumn1.Length = 0
        UltraGridColumn1.Mask = "####"
        UltraGridColumn1.Required = True
        UltraGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        UltraGridVListItem1.Data = "N"
        UltraGridVListItem1.Text = "N 4"
        UltraGridVListItem2.Data = "O"
        UltraGridVListItem2.Text = "O"
        UltraGridVListItem3.Data = "S"
        UltraGridVListItem3.Text = "S"
        UltraGridColumn1.VList.Add(UltraGridVListItem1)
        UltraGridColumn1.VList.Add(UltraGridVListItem2)
        UltraGridColumn1.VList.Add(UltraGridVListItem3)
        UltraGridColumn1.VListDefault = 1
        UltraGridColumn1.VListStyle = SUControls.SUGridVListStyle.vlSimple
        UltraGridColumn1.Width = 8
        UltraGridColumn1.ZeroIsValid = False
        UltraGridColumn2.Alignment = SUControls.SUGridAlignment.alLeft
        UltraGridColumn2.Header = "Descrição"
        UltraGridColumn2.HeaderAlign = SUControls.SUGridAlignment.alLeft
        UltraGridColumn2.Length = 0
        UltraGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        UltraGridVListItem4.Data = "A"
        UltraGridVListItem4.Text = "A"
        UltraGridColumn2.VList.Add(UltraGridVListItem4)
        UltraGridColumn2.VListDefault = 1
        UltraGridColumn2.VListStyle = SUControls.SUGridVListStyle.vlSimple
        UltraGridColumn2.Width = 51
        UltraGridColumn2.ZeroIsValid = False
        UltraGridColumn3.Alignment = SUControls.SUGridAlignment.alLeft
        UltraGridColumn3.Editable = True
        UltraGridColumn3.Header = "Código Sagres"
        UltraGridColumn3.HeaderAlign = SUControls.SUGridAlignment.alLeft
        UltraGridColumn3.Length = 0
        UltraGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
        UltraGridColumn3.VListStyle = SUControls.SUGridVListStyle.vlSimple
        UltraGridColumn3.Width = 25
        UltraGridColumn3.ZeroIsValid = False
        UltraGridLayout1.Columns.Add(UltraGridColumn1)
        UltraGridLayout1.Columns.Add(UltraGridColumn2)
        UltraGridLayout1.Columns.Add(UltraGridColumn3)
        Me.trgGrauParentescoDePara.Layouts.Add(UltraGridLayout1)
        Me.trgGrauParentescoDePara.LineInsertType = SUControls.SUGridLineInsertType.gtAfterCurrentRow
        Me.trgGrauParentescoDePara.Location = New System.Drawing.Point(2, 43)
        Me.trgGrauParentescoDePara.Name = "trgGrauParentescoDePara"
        Me.trgGrauParentescoDePara.RemoveEmptyRowOnExit = True
        Me.trgGrauParentescoDePara.Size = New System.Drawing.Size(545, 250)
        Me.trgGrauParentescoDePara.TabIndex = 0
        Me.trgGrauParentescoDePara.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        UltraGridColumn4.AccessKey = "G"
        UltraGridColumn4.Default = True
        UltraGridColumn4.Enabled = False
        UltraGridColumn4.Text = "Grava"
        UltraGridColumn5.AccessKey = "E"
        UltraGridColumn5.CausesValidation = False
        UltraGridColumn5.Default = True
        UltraGridColumn5.Enabled = False
        UltraGridColumn5.Text = "Exclui"
        UltraGridColumn6.AccessKey = "L"
        UltraGridColumn6.CausesValidation = False
        UltraGridColumn6.Default = True
        UltraGridColumn6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(UltraGridColumn4)
        Me.sbbButtonBar.Buttons.Add(UltraGridColumn5)
        Me.sbbButtonBar.Buttons.Add(UltraGridColumn6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(548, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmGrauParentescoDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(548, 298)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgGrauParentescoDePara)
        Me.HelpContextID = 598000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(111, 132)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGrauParentescoDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grau de Parentesco"
        CType(Me.trgGrauParentescoDePara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents trgGrauParentescoDePara As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#End Region

End Class
