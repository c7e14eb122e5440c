<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmPRIDEMEXDePara
    Inherits frmBase

#Region " Windows Form Designer generated code "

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

    Private components As System.ComponentModel.IContainer

    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgVinculo = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVinculo
        '
        Me.trgVinculo.AutoRedraw = True
        Me.trgVinculo.Editable = True
        Me.trgVinculo.FillStyle = 0
        Me.trgVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVinculo.HelpContextID = 250010
        Me.trgVinculo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Header = "Código"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 4
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N 4"
        SuGridVListItem9.Data = "O"
        SuGridVListItem9.Text = "O"
        SuGridVListItem10.Data = "S"
        SuGridVListItem10.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem9)
        SuGridColumn1.VList.Add(SuGridVListItem10)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 7
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.Header = "Descrição"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.Length = 25
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem30.Data = "A"
        SuGridVListItem30.Text = "A"
        SuGridColumn7.VList.Add(SuGridVListItem30)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 44
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn21.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn21.Editable = True
        SuGridColumn21.Header = "Código para PRIDEMEX"
        SuGridColumn21.Length = 0
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn21.VListStyle = 0
        SuGridColumn21.Width = 20
        SuGridColumn21.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn21)
        Me.trgVinculo.Layouts.Add(SuGridLayout1)
        Me.trgVinculo.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrentLine
        Me.trgVinculo.Location = New System.Drawing.Point(4, 42)
        Me.trgVinculo.Name = "trgVinculo"
        Me.trgVinculo.RemoveEmptyRowOnExit = True
        Me.trgVinculo.Size = New System.Drawing.Size(623, 250)
        Me.trgVinculo.TabIndex = 0
        Me.trgVinculo.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton5.AccessKey = "E"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Text = "Exclui"
        SUButtonBarButton6.AccessKey = "L"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(627, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmPRIDEMEXDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(627, 303)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVinculo)
        Me.HelpContextID = 314000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(50, 251)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPRIDEMEXDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo Cargo - Tipo Cargo"
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents trgVinculo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#End Region

End Class
