<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputBox
    Inherits SUControls.SUForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInputBox))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtInputBox = New SUControls.SUTextBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtInputBox
        '
        Me.txtInputBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInputBox.Location = New System.Drawing.Point(8, 40)
        Me.txtInputBox.Name = "txtInputBox"
        Me.txtInputBox.Size = New System.Drawing.Size(529, 19)
        Me.txtInputBox.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(546, 39)
        Me.sbbButtonBar.TabIndex = 1
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "G"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Grava"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "E"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Exclui"
        SUButtonBarButton4.Visible = True
        SUButtonBarButton5.AccessKey = ""
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Name = "sbbButtonBar_B05"
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Consulta"
        SUButtonBarButton5.Visible = True
        '
        'frmInputBox
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(546, 66)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmInputBox"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Me.Text = "InputBox"
        Me.Controls.Add(Me.txtInputBox)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtInputBox As SUControls.SUTextBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
