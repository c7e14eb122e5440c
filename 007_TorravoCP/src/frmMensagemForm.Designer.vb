<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMensagemForm
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOk = New SUControls.SUCommandButton()
        Me.txtMensagem = New SUControls.SUTextBox()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.SuFrame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOk.Location = New System.Drawing.Point(246, 285)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(81, 25)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'txtMensagem
        '
        Me.txtMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.txtMensagem.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMensagem.Location = New System.Drawing.Point(6, 12)
        Me.txtMensagem.Multiline = True
        Me.txtMensagem.Name = "txtMensagem"
        Me.txtMensagem.ReadOnly = True
        Me.txtMensagem.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txtMensagem.Size = New System.Drawing.Size(545, 257)
        Me.txtMensagem.TabIndex = 0
        '
        'SuFrame1
        '
        Me.SuFrame1.Controls.Add(Me.txtMensagem)
        Me.SuFrame1.Location = New System.Drawing.Point(5, 5)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(557, 274)
        Me.SuFrame1.TabIndex = 2
        Me.SuFrame1.TabStop = False
        '
        'frmMensagemForm
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(568, 313)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.btnOk)
        Me.Location = New System.Drawing.Point(0, -2)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmMensagemForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mensagem"
        Me.SuFrame1.ResumeLayout(False)
        Me.SuFrame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnOk As SUControls.SUCommandButton
    Public WithEvents txtMensagem As SUControls.SUTextBox
    Friend WithEvents SuFrame1 As SUControls.SUFrame
End Class
