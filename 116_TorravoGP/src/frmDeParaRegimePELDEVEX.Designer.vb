<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeParaRegimePELDEVEX
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents trgVinculoGP As SUControls.SUGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgVinculoGP = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgVinculoGP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVinculoGP
        '
        Me.trgVinculoGP.AutoRedraw = True
        Me.trgVinculoGP.Editable = True
        Me.trgVinculoGP.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVinculoGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVinculoGP.HelpContextID = 616001
        Me.trgVinculoGP.HorzScrollBar = SUControls.SUGridScrollBar.Never
        Me.trgVinculoGP.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn1.Header = "Vínculo do GP"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn1.HelpContextID = 616002
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Never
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
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn1.Width = 40
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Regime Jurídico"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn2.HelpContextID = 616003
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 50
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn2.Width = 60
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Forma de Comissão"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn3.HelpContextID = 616004
        SUGridColumn3.Length = 30
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn3.Width = 30
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Codigo"
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "##"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn4.Visible = False
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn4.Width = 6
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgVinculoGP.Layouts.Add(SUGridLayout1)
        Me.trgVinculoGP.LineInsertType = SUControls.SUGridLineInsertType.litAfterLastLine
        Me.trgVinculoGP.Location = New System.Drawing.Point(12, 50)
        Me.trgVinculoGP.Name = "trgVinculoGP"
        Me.trgVinculoGP.RemoveEmptyRowOnExit = True
        Me.trgVinculoGP.Size = New System.Drawing.Size(808, 340)
        Me.trgVinculoGP.TabIndex = 0
        Me.trgVinculoGP.Tag = "3"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(892, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmDeParaRegimePELDEVEX
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(892, 406)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVinculoGP)
        Me.HelpContextID = 616000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(210, 346)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDeParaRegimePELDEVEX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "De-Para Vínculo GP - Regime Jurídico"
        CType(Me.trgVinculoGP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
