<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBac0031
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBac0031))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlMsg = New SUControls.SUSSPanel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.Drive1 = New SUControls.SUDriveListBox()
        Me.Dir1 = New SUControls.SUDirListBox()
        Me.Label2 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.sbbButtonBar.SuspendLayout
        Me.Frame1.SuspendLayout
        CType(Me.Drive1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Dir1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(410, 194)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 7
        Me.cmdCancelaProcesso.TabStop = false
        Me.cmdCancelaProcesso.Text = "Cancela"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.CausesValidation = false
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(480, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = true
        SUButtonBarButton1.Default = true
        SUButtonBarButton1.Enabled = true
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = false
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = true
        '
        'pnlMsg
        '
        Me.pnlMsg.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.pnlMsg.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssBevelInset
        Me.pnlMsg.Caption = "Aguarde.. Processando"
        Me.pnlMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.pnlMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlMsg.Location = New System.Drawing.Point(86, 193)
        Me.pnlMsg.Name = "pnlMsg"
        Me.pnlMsg.Size = New System.Drawing.Size(319, 27)
        Me.pnlMsg.TabIndex = 5
        Me.pnlMsg.Visible = false
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(88, 48)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(319, 135)
        Me.Frame1.TabIndex = 0
        Me.Frame1.Text = "Arquivos de Entrada(Tab2.fpg, Fichaf2.fpg)"
        '
        'Drive1
        '
        Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Drive1.Location = New System.Drawing.Point(76, 18)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(91, 21)
        Me.Drive1.TabIndex = 0
        '
        'Dir1
        '
        Me.Dir1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Dir1.Location = New System.Drawing.Point(76, 46)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(149, 77)
        Me.Dir1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = false
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(-24, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Drive:"
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label3.AutoSize = false
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(-24, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Diretório:"
        '
        'frmBac0031
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDialog
        Me.ClientSize = New System.Drawing.Size(480, 234)
        Me.HelpContextID = 803000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(175, 119)
        Me.MDIChild = true
        Me.MaxButton = false
        Me.MinButton = false
        Me.Name = "frmBac0031"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Gera Verba (1158) Dep. IRRF"
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlMsg)
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.Drive1)
        Me.Frame1.Controls.Add(Me.Dir1)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.sbbButtonBar.ResumeLayout(false)
        Me.Frame1.ResumeLayout(false)
        CType(Me.Drive1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Dir1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlMsg As SUControls.SUSSPanel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents Dir1 As SUControls.SUDirListBox
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
