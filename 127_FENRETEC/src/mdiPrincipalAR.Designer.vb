<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipalAR
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiPrincipalAR))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuTabelas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParametros = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParâmetrosCadastroRuralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrestacaoContas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModuloTributario = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeraçãoETransmissãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSair = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTabelas, Me.mnuPrestacaoContas, Me.mnuSair})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(713, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuTabelas
        '
        Me.mnuTabelas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParametros, Me.ParâmetrosCadastroRuralToolStripMenuItem})
        Me.mnuTabelas.Name = "mnuTabelas"
        Me.mnuTabelas.Size = New System.Drawing.Size(57, 20)
        Me.mnuTabelas.Text = "&Tabelas"
        '
        'mnuParametros
        '
        Me.mnuParametros.Name = "mnuParametros"
        Me.mnuParametros.Size = New System.Drawing.Size(214, 22)
        Me.mnuParametros.Text = "Parâmetros &Gerais"
        '
        'ParâmetrosCadastroRuralToolStripMenuItem
        '
        Me.ParâmetrosCadastroRuralToolStripMenuItem.Name = "ParâmetrosCadastroRuralToolStripMenuItem"
        Me.ParâmetrosCadastroRuralToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ParâmetrosCadastroRuralToolStripMenuItem.Text = "Parâmetros Cadastro &Rural"
        '
        'mnuPrestacaoContas
        '
        Me.mnuPrestacaoContas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuModuloTributario})
        Me.mnuPrestacaoContas.Name = "mnuPrestacaoContas"
        Me.mnuPrestacaoContas.Size = New System.Drawing.Size(126, 20)
        Me.mnuPrestacaoContas.Text = "Prestação de &Contas"
        '
        'mnuModuloTributario
        '
        Me.mnuModuloTributario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeraçãoETransmissãoToolStripMenuItem})
        Me.mnuModuloTributario.Name = "mnuModuloTributario"
        Me.mnuModuloTributario.Size = New System.Drawing.Size(169, 22)
        Me.mnuModuloTributario.Text = "Módulo &Tributário"
        '
        'GeraçãoETransmissãoToolStripMenuItem
        '
        Me.GeraçãoETransmissãoToolStripMenuItem.Name = "GeraçãoETransmissãoToolStripMenuItem"
        Me.GeraçãoETransmissãoToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.GeraçãoETransmissãoToolStripMenuItem.Text = "&Transmissão"
        '
        'mnuSair
        '
        Me.mnuSair.Name = "mnuSair"
        Me.mnuSair.Size = New System.Drawing.Size(38, 20)
        Me.mnuSair.Text = "&Sair"
        '
        'mdiPrincipalAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.BackgroundImage = My.Resources.Resources.fundo
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(713, 370)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipalAR"
        Me.Text = "GARMETIX IA - Informações Automatizadas TCE/SC"
        Me.TransparencyKey = System.Drawing.Color.Transparent
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuTabelas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrestacaoContas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSair As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModuloTributario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParametros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeraçãoETransmissãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParâmetrosCadastroRuralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
