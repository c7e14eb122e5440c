Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Extensions


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormPrincipal
    Inherits Torravo.GP.frmBase

    'Descarte as substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlExecucao = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.HelpContextID = 637019
        Me.cmdCancela.Location = New System.Drawing.Point(436, 47)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancela.TabIndex = 2
        Me.cmdCancela.Text = "Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        Me.pnlExecucao.Alignment = VBLibrary.Threed.Constants_Alignment.sspaLeftCenter
        Me.pnlExecucao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlExecucao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlExecucao.FloodType = VBLibrary.Threed.Constants_FloodType.[sspfNone]
        Me.pnlExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlExecucao.Location = New System.Drawing.Point(72, 48)
        Me.pnlExecucao.Name = "pnlExecucao"
        Me.pnlExecucao.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sspbsNone
        Me.pnlExecucao.Size = New System.Drawing.Size(363, 21)
        Me.pnlExecucao.TabIndex = 0
        Me.pnlExecucao.Text = "Aguarde Execução..."
        Me.pnlExecucao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(551, 39)
        Me.sbbButtonBar.TabIndex = 5
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(551, 83)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlExecucao)
        Me.HelpContextID = 99550
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(38, 73)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFormPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração das Verbas 1021, 1022 e 1023"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlExecucao As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
