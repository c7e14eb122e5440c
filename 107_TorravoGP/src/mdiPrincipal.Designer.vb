<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiPrincipal))
        Dim SuStatusBarPanel1 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel2 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel3 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel4 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel5 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel6 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel7 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel8 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel9 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel10 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.stbMDI = New SUControls.SUStatusBar()
        Me.MenuStrip1 = New SUControls.SUMainMenu()
        Me.MNUcecam1 = New SUControls.SUMenu()
        Me.MenuEsp_CAP = New SUControls.SUMenu()
        Me.MnuEsp33_CAP = New SUControls.SUMenu()
        Me.MnuEsp02_CAP = New SUControls.SUMenu()
        Me.MenuPridemexEC = New SUControls.SUMenu()
        Me.mnuEsp13_CAP = New SUControls.SUMenu()
        Me.mnuEsp14_CAP = New SUControls.SUMenu()
        Me.mnuEsp04_CAP = New SUControls.SUMenu()
        Me.menuEsp4_CAP = New SUControls.SUMenu()
        Me.mbu01traco = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusaida_CAP = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_CAP = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_CAP = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_CAP = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_CAP = New SUControls.SUMenu()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stbMDI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Saida"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 24)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(626, 33)
        Me.sbbButtonBar.TabIndex = 0
        '
        'stbMDI
        '
        Me.stbMDI.Align = VBLibrary.VBRUN.AlignConstants.vbAlignBottom
        Me.stbMDI.AutoRedraw = True
        Me.stbMDI.BackColor = System.Drawing.SystemColors.Control
        Me.stbMDI.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.stbMDI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stbMDI.Interval = 100
        Me.stbMDI.Location = New System.Drawing.Point(0, 156)
        Me.stbMDI.Name = "stbMDI"
        SuStatusBarPanel1.Enabled = False
        SuStatusBarPanel1.HasBorder = False
        SuStatusBarPanel1.Name = "Logomarca"
        SuStatusBarPanel1.Picture = CType(resources.GetObject("SuStatusBarPanel1.Picture"), System.Drawing.Image)
        SuStatusBarPanel1.Visible = False
        SuStatusBarPanel1.Width = 1230
        SuStatusBarPanel2.AutoSize = True
        SuStatusBarPanel2.Name = "DataRef"
        SuStatusBarPanel2.Text = "MM/YYYY"
        SuStatusBarPanel2.ToolTipText = "Data de referência da folha de pagamento"
        SuStatusBarPanel2.Width = 825
        SuStatusBarPanel3.AutoSize = True
        SuStatusBarPanel3.Name = "Admitidos"
        SuStatusBarPanel3.Picture = CType(resources.GetObject("SuStatusBarPanel3.Picture"), System.Drawing.Image)
        SuStatusBarPanel3.RightOriented = True
        SuStatusBarPanel3.ToolTipText = "Seleciona somente de funcionários ativos"
        SuStatusBarPanel3.Width = 109
        SuStatusBarPanel4.AutoSize = True
        SuStatusBarPanel4.Name = "Demitidos"
        SuStatusBarPanel4.Picture = CType(resources.GetObject("SuStatusBarPanel4.Picture"), System.Drawing.Image)
        SuStatusBarPanel4.RightOriented = True
        SuStatusBarPanel4.ToolTipText = "Seleciona funcionários ativos e inativos"
        SuStatusBarPanel4.Width = 110
        SuStatusBarPanel5.HasBorder = False
        SuStatusBarPanel5.Name = "Descrição"
        SuStatusBarPanel5.Width = 3000
        SuStatusBarPanel6.AutoSize = True
        SuStatusBarPanel6.Name = "AcessoRestrito"
        SuStatusBarPanel6.Picture = CType(resources.GetObject("SuStatusBarPanel6.Picture"), System.Drawing.Image)
        SuStatusBarPanel6.RightOriented = True
        SuStatusBarPanel6.ToolTipText = "Usuário com acesso restrito por lotação"
        SuStatusBarPanel6.Width = 106
        SuStatusBarPanel7.AutoSize = True
        SuStatusBarPanel7.Name = "Usuário"
        SuStatusBarPanel7.Picture = CType(resources.GetObject("SuStatusBarPanel7.Picture"), System.Drawing.Image)
        SuStatusBarPanel7.RightOriented = True
        SuStatusBarPanel7.Width = 106
        SuStatusBarPanel8.AutoSize = True
        SuStatusBarPanel8.Name = "Enter+Tab"
        SuStatusBarPanel8.Picture = CType(resources.GetObject("SuStatusBarPanel8.Picture"), System.Drawing.Image)
        SuStatusBarPanel8.RightOriented = True
        SuStatusBarPanel8.Text = "Enter+Tab"
        SuStatusBarPanel8.Width = 871
        SuStatusBarPanel9.AutoSize = True
        SuStatusBarPanel9.Name = "Plataforma"
        SuStatusBarPanel9.Picture = CType(resources.GetObject("SuStatusBarPanel9.Picture"), System.Drawing.Image)
        SuStatusBarPanel9.RightOriented = True
        SuStatusBarPanel9.Width = 106
        SuStatusBarPanel10.AutoSize = True
        SuStatusBarPanel10.Name = "Versão"
        SuStatusBarPanel10.Picture = CType(resources.GetObject("SuStatusBarPanel10.Picture"), System.Drawing.Image)
        SuStatusBarPanel10.RightOriented = True
        SuStatusBarPanel10.Width = 106
        Me.stbMDI.Panels.Add(SuStatusBarPanel1)
        Me.stbMDI.Panels.Add(SuStatusBarPanel2)
        Me.stbMDI.Panels.Add(SuStatusBarPanel3)
        Me.stbMDI.Panels.Add(SuStatusBarPanel4)
        Me.stbMDI.Panels.Add(SuStatusBarPanel5)
        Me.stbMDI.Panels.Add(SuStatusBarPanel6)
        Me.stbMDI.Panels.Add(SuStatusBarPanel7)
        Me.stbMDI.Panels.Add(SuStatusBarPanel8)
        Me.stbMDI.Panels.Add(SuStatusBarPanel9)
        Me.stbMDI.Panels.Add(SuStatusBarPanel10)
        Me.stbMDI.Size = New System.Drawing.Size(626, 21)
        Me.stbMDI.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUcecam1, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'MNUcecam1
        '
        Me.MNUcecam1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEsp_CAP, Me.menuEsp4_CAP, Me.mbu01traco, Me.mnusaida_CAP})
        Me.MNUcecam1.Name = "MNUcecam1"
        Me.MNUcecam1.Size = New System.Drawing.Size(50, 20)
        Me.MNUcecam1.Tag = "MNUcecam1"
        Me.MNUcecam1.Text = "&SICAP"
        '
        'MenuEsp_CAP
        '
        Me.MenuEsp_CAP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuEsp33_CAP, Me.MnuEsp02_CAP, Me.MenuPridemexEC, Me.mnuEsp04_CAP})
        Me.MenuEsp_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEsp_CAP.Name = "MenuEsp_CAP"
        Me.MenuEsp_CAP.Size = New System.Drawing.Size(136, 22)
        Me.MenuEsp_CAP.Tag = "MenuEsp_CAP"
        Me.MenuEsp_CAP.Text = "&Tabelas"
        '
        'MnuEsp33_CAP
        '
        Me.MnuEsp33_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuEsp33_CAP.Name = "MnuEsp33_CAP"
        Me.MnuEsp33_CAP.Size = New System.Drawing.Size(168, 22)
        Me.MnuEsp33_CAP.Tag = "MnuEsp33_CAP"
        Me.MnuEsp33_CAP.Text = "&Categoria Funcional"
        '
        'MnuEsp02_CAP
        '
        Me.MnuEsp02_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuEsp02_CAP.Name = "MnuEsp02_CAP"
        Me.MnuEsp02_CAP.Size = New System.Drawing.Size(168, 22)
        Me.MnuEsp02_CAP.Tag = "MnuEsp02_CAP"
        Me.MnuEsp02_CAP.Text = "Lo&tação"
        '
        'MenuPridemexEC
        '
        Me.MenuPridemexEC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEsp13_CAP, Me.mnuEsp14_CAP})
        Me.MenuPridemexEC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPridemexEC.Name = "MenuPridemexEC"
        Me.MenuPridemexEC.Size = New System.Drawing.Size(168, 22)
        Me.MenuPridemexEC.Tag = "MenuPridemexEC"
        Me.MenuPridemexEC.Text = "&Estado Civil"
        '
        'mnuEsp13_CAP
        '
        Me.mnuEsp13_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp13_CAP.Name = "mnuEsp13_CAP"
        Me.mnuEsp13_CAP.Size = New System.Drawing.Size(227, 22)
        Me.mnuEsp13_CAP.Tag = "mnuEsp13_CAP"
        Me.mnuEsp13_CAP.Text = "&Estado Civil SICAP"
        '
        'mnuEsp14_CAP
        '
        Me.mnuEsp14_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp14_CAP.Name = "mnuEsp14_CAP"
        Me.mnuEsp14_CAP.Size = New System.Drawing.Size(227, 22)
        Me.mnuEsp14_CAP.Tag = "mnuEsp14_CAP"
        Me.mnuEsp14_CAP.Text = "Estado Civil - Estado Civil SICA&P"
        '
        'mnuEsp04_CAP
        '
        Me.mnuEsp04_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp04_CAP.Name = "mnuEsp04_CAP"
        Me.mnuEsp04_CAP.Size = New System.Drawing.Size(168, 22)
        Me.mnuEsp04_CAP.Tag = "mnuEsp04_CAP"
        Me.mnuEsp04_CAP.Text = "&Verbas"
        '
        'menuEsp4_CAP
        '
        Me.menuEsp4_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEsp4_CAP.Name = "menuEsp4_CAP"
        Me.menuEsp4_CAP.Size = New System.Drawing.Size(136, 22)
        Me.menuEsp4_CAP.Tag = "menuEsp4_CAP"
        Me.menuEsp4_CAP.Text = "&Gera Arquivo"
        '
        'mbu01traco
        '
        Me.mbu01traco.Name = "mbu01traco"
        Me.mbu01traco.Size = New System.Drawing.Size(133, 6)
        '
        'mnusaida_CAP
        '
        Me.mnusaida_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusaida_CAP.Name = "mnusaida_CAP"
        Me.mnusaida_CAP.Size = New System.Drawing.Size(136, 22)
        Me.mnusaida_CAP.Tag = "mnusaida_CAP"
        Me.mnusaida_CAP.Text = "&Saída"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_CAP, Me.mnuSupGrupo, Me.mnuSupVisualiza_CAP})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_CAP
        '
        Me.mnuEventos_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_CAP.HelpContextID = 990120000
        Me.mnuEventos_CAP.Name = "mnuEventos_CAP"
        Me.mnuEventos_CAP.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_CAP.Tag = "mnuEventos_CAP"
        Me.mnuEventos_CAP.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_CAP
        '
        Me.mnuSupVisualiza_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_CAP.Name = "mnuSupVisualiza_CAP"
        Me.mnuSupVisualiza_CAP.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_CAP.Tag = "mnuSupVisualiza_CAP"
        Me.mnuSupVisualiza_CAP.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_CAP, Me.mnusobretrs, Me.mnusobresobre_CAP})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_CAP
        '
        Me.mnusobreajuda_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_CAP.Name = "mnusobreajuda_CAP"
        Me.mnusobreajuda_CAP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_CAP.Tag = "mnusobreajuda_CAP"
        Me.mnusobreajuda_CAP.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_CAP
        '
        Me.mnusobresobre_CAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_CAP.Name = "mnusobresobre_CAP"
        Me.mnusobresobre_CAP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_CAP.Tag = "mnusobresobre_CAP"
        Me.mnusobresobre_CAP.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(626, 177)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(236, 192)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal CAP"
        Me.Text = "SICAP"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Controls.SetChildIndex(Me.stbMDI, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stbMDI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu
    Public WithEvents MNUcecam1 As SUControls.SUMenu
    Public WithEvents MenuEsp_CAP As SUControls.SUMenu
    Public WithEvents MnuEsp33_CAP As SUControls.SUMenu
    Public WithEvents MnuEsp02_CAP As SUControls.SUMenu
    Public WithEvents MenuPridemexEC As SUControls.SUMenu
    Public WithEvents mnuEsp13_CAP As SUControls.SUMenu
    Public WithEvents mnuEsp14_CAP As SUControls.SUMenu
    Public WithEvents mnuEsp04_CAP As SUControls.SUMenu
    Public WithEvents menuEsp4_CAP As SUControls.SUMenu
    Public WithEvents mbu01traco As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusaida_CAP As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_CAP As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_CAP As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_CAP As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_CAP As SUControls.SUMenu
End Class
