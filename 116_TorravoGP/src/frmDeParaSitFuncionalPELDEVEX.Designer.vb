<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeParaSitFuncionalPELDEVEX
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgSituacaoFuncionalGP = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSituacaoFuncionalGP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(757, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgSituacaoFuncionalGP
        '
        Me.trgSituacaoFuncionalGP.AutoRedraw = True
        Me.trgSituacaoFuncionalGP.Editable = True
        Me.trgSituacaoFuncionalGP.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSituacaoFuncionalGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSituacaoFuncionalGP.HelpContextID = 618001
        Me.trgSituacaoFuncionalGP.HorzScrollBar = SUControls.SUGridScrollBar.Never
        Me.trgSituacaoFuncionalGP.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn1.Header = "Afastamentos do GP"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn1.HelpContextID = 618002
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 50
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn1.Width = 60
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Situação do PELDEVEX"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.agLeftJustify
        SUGridColumn2.HelpContextID = 618003
        SUGridColumn2.Length = 50
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn2.Width = 60
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "CodigoGP"
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "##"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn3.Visible = False
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn3.Width = 8
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "CodigoPELDEVEX"
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn4.Visible = False
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyles.vlsStandard
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgSituacaoFuncionalGP.Layouts.Add(SUGridLayout1)
        Me.trgSituacaoFuncionalGP.LineInsertType = SUControls.SUGridLineInsertType.litAfterLastLine
        Me.trgSituacaoFuncionalGP.Location = New System.Drawing.Point(8, 52)
        Me.trgSituacaoFuncionalGP.Name = "trgSituacaoFuncionalGP"
        Me.trgSituacaoFuncionalGP.RemoveEmptyRowOnExit = True
        Me.trgSituacaoFuncionalGP.Size = New System.Drawing.Size(743, 340)
        Me.trgSituacaoFuncionalGP.TabIndex = 1
        Me.trgSituacaoFuncionalGP.Tag = "3"
        '
        'frmDeParaSitFuncionalPELDEVEX
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(757, 408)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgSituacaoFuncionalGP)
        Me.HelpContextID = 618000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(217, 211)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDeParaSitFuncionalPELDEVEX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "De-Para Afastamentos GP - Situação PELDEVEX"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSituacaoFuncionalGP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgSituacaoFuncionalGP As SUControls.SUGrid

End Class
