<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReorganizaVerba
    Inherits Torravo.GP.frmBase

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
        Me.lblStatus = New SUControls.SULabel()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(422, 46)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.Text = "Aguarde... Reorganizando a Tabela de Verbas."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmReorganizaVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSNone
        Me.ClientSize = New System.Drawing.Size(422, 46)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblStatus)
        Me.Location = New System.Drawing.Point(122, 169)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmReorganizaVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Reorganiza Verba"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblStatus As SUControls.SULabel
End Class
