<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCEPEEstadoCivil
Inherits frmBase
Implements SULibrary.ISUFormControlado(Of clrTCEPEEstadoCivil)

Public WithEvents mskNmEstadoCivil As SUControls.SUMask
Public WithEvents mskCdEstadoCivil As SUControls.SUMask
Public WithEvents sbbButtonBar As SUControls.SUButtonBar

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
    Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.mskNmEstadoCivil = New SUControls.SUMask()
    Me.mskCdEstadoCivil = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    CType(Me.mskNmEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'mskNmEstadoCivil
    '
    Me.mskNmEstadoCivil.Caption = "Descrição:"
    Me.mskNmEstadoCivil.ConsiderNullAsZero = False
    Me.mskNmEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskNmEstadoCivil.KeyPreview = True
    Me.mskNmEstadoCivil.Location = New System.Drawing.Point(49, 86)
    Me.mskNmEstadoCivil.MaxLength = 30
    Me.mskNmEstadoCivil.Name = "mskNmEstadoCivil"
    Me.mskNmEstadoCivil.Size = New System.Drawing.Size(502, 20)
    Me.mskNmEstadoCivil.TabIndex = 1
    '
    'mskCdEstadoCivil
    '
    Me.mskCdEstadoCivil.Alignment = SUControls.SUMaskAlignment.vbRightJustify
    Me.mskCdEstadoCivil.Caption = "Código:"
    Me.mskCdEstadoCivil.ConsiderNullAsZero = False
    Me.mskCdEstadoCivil.DataType = SUControls.SUMaskDataType.vbLong
    Me.mskCdEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdEstadoCivil.HelpButton = True
    Me.mskCdEstadoCivil.KeyPreview = True
    Me.mskCdEstadoCivil.Location = New System.Drawing.Point(65, 56)
    Me.mskCdEstadoCivil.Mask = "0"
    Me.mskCdEstadoCivil.Name = "mskCdEstadoCivil"
    Me.mskCdEstadoCivil.Size = New System.Drawing.Size(109, 20)
    Me.mskCdEstadoCivil.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton6.AccessKey = "G"
    SuButtonBarButton6.[Default] = True
    SuButtonBarButton6.Text = "Grava"
    SuButtonBarButton1.AccessKey = "E"
    SuButtonBarButton1.CausesValidation = False
    SuButtonBarButton1.[Default] = True
    SuButtonBarButton1.Text = "Exclui"
    SuButtonBarButton2.AccessKey = "L"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.[Default] = True
    SuButtonBarButton2.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
    Me.sbbButtonBar.TabIndex = 2
    '
    'frmTCEPEEstadoCivil
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(579, 132)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskNmEstadoCivil)
    Me.Controls.Add(Me.mskCdEstadoCivil)
    Me.HelpContextID = 943000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(77, 57)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmTCEPEEstadoCivil"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Estado Civil"
    CType(Me.mskNmEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

End Sub
End Class
