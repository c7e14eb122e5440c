<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoIntegracao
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
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.AsHistorico = New Torravo.AS.asGrid(Me.components)
        CType(Me.AsHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AsHistorico
        '
        Me.AsHistorico.AutoRedraw = True
        Me.AsHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.AsHistorico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AsHistorico.Editavel = False
        Me.AsHistorico.ExibeFiltro = True
        Me.AsHistorico.ExibeFiltroAoIniciar = False
        Me.AsHistorico.ExibeNavegacao = True
        Me.AsHistorico.ExitMode = SUControls.SUGridSelectionExitMode.None
        Me.AsHistorico.KeyPreview = True
        Me.AsHistorico.Location = New System.Drawing.Point(0, 0)
        Me.AsHistorico.Name = "AsHistorico"
        Me.AsHistorico.Size = New System.Drawing.Size(1061, 468)
        Me.AsHistorico.TabIndex = 3
        '
        'frmHistoricoIntegracao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(1061, 468)
        Me.Controls.Add(Me.AsHistorico)
        Me.HelpContextID = 6
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(204, 203)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoIntegracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico de Integração"
        CType(Me.AsHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AsHistorico As Torravo.AS.asGrid

End Class
