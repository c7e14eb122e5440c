<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEsfingeJustificativa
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
        Dim btnGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.lblMensagem = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ucTextoExp = New Torravo.LC.ucTextoExpansivel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMensagem
        '
        Me.lblMensagem.Location = New System.Drawing.Point(9, 37)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(688, 39)
        Me.lblMensagem.TabIndex = 0
        Me.lblMensagem.Text = "Mensagem"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnGrava.AccessKey = "G"
        btnGrava.Text = "Grava"
        btnLimpa.AccessKey = "L"
        btnLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btnGrava)
        Me.sbbButtonBar.Buttons.Add(btnLimpa)
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(712, 34)
        Me.sbbButtonBar.TabIndex = 1
        '
        'ucTextoExp
        '
        Me.ucTextoExp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucTextoExp.HabilitaEdicao = True
        Me.ucTextoExp.Location = New System.Drawing.Point(0, 86)
        Me.ucTextoExp.Name = "ucTextoExp"
        Me.ucTextoExp.Size = New System.Drawing.Size(712, 182)
        Me.ucTextoExp.TabIndex = 2
        '
        'frmEsfingeJustificativa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSFixedSingle
        Me.ClientSize = New System.Drawing.Size(712, 268)
        Me.Controls.Add(Me.ucTextoExp)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblMensagem)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmEsfingeJustificativa"
        Me.Text = "Justificativa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMensagem As SUControls.SULabel
    Friend WithEvents ucTextoExp As ucTextoExpansivel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
