<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBac0031e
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBac0031e))
        Me.cmdGrava = New SUControls.SUCommandButton
        Me.pnlExecucao = New SUControls.SUSSPanel
        Me.SuspendLayout()
        '
        'cmdGrava
        '
        Me.cmdGrava.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGrava.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrava.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGrava.Location = New System.Drawing.Point(16, 16)
        Me.cmdGrava.Name = "cmdGrava"
        Me.cmdGrava.Size = New System.Drawing.Size(81, 21)
        Me.cmdGrava.TabIndex = 1
        Me.cmdGrava.Text = "Grava"
        '
        'pnlExecucao
        '
        Me.pnlExecucao.BackColor = Global.VBLibrary.VB6Support.FromOleColor6(CType(8454143, Integer))
        Me.pnlExecucao.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssInsetBevel
        Me.pnlExecucao.Caption = "Aguarde Atualizando..."
        Me.pnlExecucao.FloodType = VBLibrary.Threed.Constants_FloodType.ssLeftToRight
        Me.pnlExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlExecucao.Location = New System.Drawing.Point(110, 16)
        Me.pnlExecucao.Name = "pnlExecucao"
        Me.pnlExecucao.Size = New System.Drawing.Size(363, 23)
        Me.pnlExecucao.TabIndex = 0
        '
        'frmBac0031e
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(551, 56)
        Me.HelpContextID = 807000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(191, 206)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBac0031e"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Grava Verba 1158 apartir dos Dependentes"
        Me.Controls.Add(Me.cmdGrava)
        Me.Controls.Add(Me.pnlExecucao)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdGrava As SUControls.SUCommandButton
    Public WithEvents pnlExecucao As SUControls.SUSSPanel
End Class
