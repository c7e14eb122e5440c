<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAviso0005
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAviso0005))
        Me.panStatus = New SUControls.SUSSPanel()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.SuspendLayout()
        '
        'panStatus
        '
        Me.panStatus.BackColor = System.Drawing.SystemColors.Control
        Me.panStatus.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssBevelNone
        Me.panStatus.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodDown
        Me.panStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panStatus.Location = New System.Drawing.Point(36, 68)
        Me.panStatus.Name = "panStatus"
        Me.panStatus.Size = New System.Drawing.Size(363, 23)
        Me.panStatus.TabIndex = 1
        Me.panStatus.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = System.Drawing.Color.White
        Me.pnlAviso.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssBevelNone
        Me.pnlAviso.Caption = "Aguarde... Atualizando Arquivos"
        Me.pnlAviso.FloodShowPct = False
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(9, 21)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(418, 21)
        Me.pnlAviso.TabIndex = 0
        '
        'frmAviso0005
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(438, 123)
        Me.ControlBox = False
        Me.HelpContextID = 99740
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(262, 200)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmAviso0005"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = " "
        Me.Controls.Add(Me.panStatus)
        Me.Controls.Add(Me.pnlAviso)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents panStatus As SUControls.SUSSPanel
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
