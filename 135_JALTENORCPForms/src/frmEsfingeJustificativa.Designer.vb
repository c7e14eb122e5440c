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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.lblMensagem = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.txtJustificativa = New SUControls.SUTextBox()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMensagem
        '
        Me.lblMensagem.Location = New System.Drawing.Point(9, 37)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(688, 39)
        Me.lblMensagem.TabIndex = 0
        Me.lblMensagem.Text = "Realizando essa operação o registro original será cancelado e os dados do assunto" & _
    " serão enviados novamente. Informe abaixo a justificativa da operação para prose" & _
    "guir."
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(712, 34)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SuFrame1
        '
        Me.SuFrame1.Controls.Add(Me.txtJustificativa)
        Me.SuFrame1.Location = New System.Drawing.Point(12, 90)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(688, 166)
        Me.SuFrame1.TabIndex = 2
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Justificativa"
        '
        'txtJustificativa
        '
        Me.txtJustificativa.Location = New System.Drawing.Point(4, 15)
        Me.txtJustificativa.MaxLength = 255
        Me.txtJustificativa.Multiline = True
        Me.txtJustificativa.Name = "txtJustificativa"
        Me.txtJustificativa.Size = New System.Drawing.Size(679, 141)
        Me.txtJustificativa.TabIndex = 0
        '
        'frmEsfingeJustificativa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(712, 268)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblMensagem)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmEsfingeJustificativa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Justificativa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        Me.SuFrame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMensagem As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuFrame1 As SUControls.SUFrame
    Friend WithEvents txtJustificativa As SUControls.SUTextBox
End Class
