<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmpresasAgrupadasSagres
Inherits frmBase
Implements SULibrary.ISUFormControlado(Of clrEmpresasAgrupadasSagres)

Public WithEvents sbbButtonBar As SUControls.SUButtonBar
Public WithEvents tgrnrCampo As SUControls.SUGrid

<DebuggerNonUserCodeAttribute()> _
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

<DebuggerStepThrough()> _
Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.tgrnrCampo = New SUControls.SUGrid()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.[Default] = True
    SuButtonBarButton1.Enabled = False
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "E"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.[Default] = True
    SuButtonBarButton2.Enabled = False
    SuButtonBarButton2.Text = "Exclui"
    SuButtonBarButton3.AccessKey = "L"
    SuButtonBarButton3.CausesValidation = False
    SuButtonBarButton3.[Default] = True
    SuButtonBarButton3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(442, 39)
    Me.sbbButtonBar.TabIndex = 1
    '
    'tgrnrCampo
    '
    Me.tgrnrCampo.AutoRedraw = True
    Me.tgrnrCampo.BackColor = System.Drawing.Color.White
    Me.tgrnrCampo.Editable = True
    Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tgrnrCampo.HelpContextID = 709000
    Me.tgrnrCampo.InsertEmptyRowOnEnter = True
    Me.tgrnrCampo.KeyPreview = True
    SUGridColumn15.Alignment = SUControls.SUGridAlignment.vbRightJustify
    SUGridColumn15.DataType = SUControls.SUGridColumnDataType.vbLong
    SUGridColumn15.Editable = True
    SUGridColumn15.Header = "Empresa"
    SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.vbRightJustify
    SUGridColumn15.HelpButton = True
    SUGridColumn15.HelpContextID = 709000
    SUGridColumn15.LeaveIfEmpty = True
    SUGridColumn15.LeaveIfZero = True
    SUGridColumn15.Length = 0
    SUGridColumn15.Mask = "####"
    SUGridColumn15.Required = True
    SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.vbNoScroll
    SUGridColumn15.VListStyle = 0
    SUGridColumn15.ZeroIsValid = False
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.vbLeftJustify
    SUGridColumn1.Header = "Razão Social"
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.vbLeftJustify
    SUGridColumn1.HelpContextID = 709000
    SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.vbNoScroll
    SUGridColumn1.VListStyle = 0
    SUGridColumn1.Width = 40
    SUGridColumn1.ZeroIsValid = False
    SuGridLayout4.Columns.Add(SUGridColumn15)
    SuGridLayout4.Columns.Add(SUGridColumn1)
    Me.tgrnrCampo.Layouts.Add(SuGridLayout4)
    Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.vbBelow
    Me.tgrnrCampo.Location = New System.Drawing.Point(8, 42)
    Me.tgrnrCampo.Name = "tgrnrCampo"
    Me.tgrnrCampo.Size = New System.Drawing.Size(427, 214)
    Me.tgrnrCampo.TabIndex = 0
    Me.tgrnrCampo.Tag = "0"
    '
    'frmEmpresasAgrupadasSagres
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(442, 260)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.tgrnrCampo)
    Me.HelpContextID = 709000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(404, 289)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmEmpresasAgrupadasSagres"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Empresas Agrupadas"
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

End Sub
End Class
