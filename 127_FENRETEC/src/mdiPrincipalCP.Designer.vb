<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipalCP
    Inherits SUControls.SUMdiForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiPrincipalCP))
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PrestaçãoDeContasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmitirArquivosParaFENRETECToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Me.sbbButtonBar.ButtonHeight = 64
        Me.sbbButtonBar.ButtonWidth = 84
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 24)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(800, 34)
        Me.sbbButtonBar.TabIndex = 0
        Me.sbbButtonBar.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrestaçãoDeContasToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(800, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'PrestaçãoDeContasToolStripMenuItem
        '
        Me.PrestaçãoDeContasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem, Me.TransmitirArquivosParaFENRETECToolStripMenuItem})
        Me.PrestaçãoDeContasToolStripMenuItem.Name = "PrestaçãoDeContasToolStripMenuItem"
        Me.PrestaçãoDeContasToolStripMenuItem.Size = New System.Drawing.Size(126, 20)
        Me.PrestaçãoDeContasToolStripMenuItem.Text = "&Prestação de Contas"
        '
        'PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem
        '
        Me.PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem.Name = "PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem"
        Me.PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem.Text = "Painel de Prestação de Contas TCE/SC – &e-Sfinge"
        '
        'TransmitirArquivosParaFENRETECToolStripMenuItem
        '
        Me.TransmitirArquivosParaFENRETECToolStripMenuItem.Name = "TransmitirArquivosParaFENRETECToolStripMenuItem"
        Me.TransmitirArquivosParaFENRETECToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.TransmitirArquivosParaFENRETECToolStripMenuItem.Text = "&Transmitir Arquivos para TCE-SC"
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(38, 20)
        Me.SairToolStripMenuItem.Text = "&Sair"
        '
        'mdiPrincipalCP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.BackgroundImage = My.Resources.Resources.fundo
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipalCP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GARMETIX IA - Informações Automatizadas TCE/SC"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents PrestaçãoDeContasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitirArquivosParaFENRETECToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
