<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Me.MenuP_PBS = New SUControls.SUMenu()
        Me.MenuParGeracao_PBS = New SUControls.SUMenu()
        Me.MenuParFaltas_PBS = New SUControls.SUMenu()
        Me.MenuParTipoFal_PBS = New SUControls.SUMenu()
        Me.MenuPar2TipoFal_PBS = New SUControls.SUMenu()
        Me.MenuG_PBS = New SUControls.SUMenu()
        Me.menuGG_PBS = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_PBS = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_PBS = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_PBS = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_PBS = New SUControls.SUMenu()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stbMDI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(625, 33)
        Me.sbbButtonBar.TabIndex = 0
        '
        'stbMDI
        '
        Me.stbMDI.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignBottom
        Me.stbMDI.AutoRedraw = true
        Me.stbMDI.BackColor = System.Drawing.SystemColors.Control
        Me.stbMDI.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.stbMDI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stbMDI.Interval = 100
        Me.stbMDI.Location = New System.Drawing.Point(0, 157)
        Me.stbMDI.Name = "stbMDI"
        SuStatusBarPanel1.Enabled = false
        SuStatusBarPanel1.HasBorder = false
        SuStatusBarPanel1.Name = "Logomarca"
        SuStatusBarPanel1.Picture = CType(resources.GetObject("SuStatusBarPanel1.Picture"), System.Drawing.Image)
        SuStatusBarPanel1.Visible = false
        SuStatusBarPanel1.Width = 1230
        SuStatusBarPanel2.AutoSize = true
        SuStatusBarPanel2.Name = "DataRef"
        SuStatusBarPanel2.Text = "MM/YYYY"
        SuStatusBarPanel2.ToolTipText = "Data de referência da folha de pagamento"
        SuStatusBarPanel2.Width = 825
        SuStatusBarPanel3.AutoSize = true
        SuStatusBarPanel3.Name = "Admitidos"
        SuStatusBarPanel3.Picture = CType(resources.GetObject("SuStatusBarPanel3.Picture"), System.Drawing.Image)
        SuStatusBarPanel3.RightOriented = true
        SuStatusBarPanel3.ToolTipText = "Seleciona somente de funcionários ativos"
        SuStatusBarPanel3.Width = 109
        SuStatusBarPanel4.AutoSize = true
        SuStatusBarPanel4.Name = "Demitidos"
        SuStatusBarPanel4.Picture = CType(resources.GetObject("SuStatusBarPanel4.Picture"), System.Drawing.Image)
        SuStatusBarPanel4.RightOriented = true
        SuStatusBarPanel4.ToolTipText = "Seleciona funcionários ativos e inativos"
        SuStatusBarPanel4.Width = 110
        SuStatusBarPanel5.HasBorder = false
        SuStatusBarPanel5.Name = "Descrição"
        SuStatusBarPanel5.Width = 3000
        SuStatusBarPanel6.AutoSize = true
        SuStatusBarPanel6.Name = "AcessoRestrito"
        SuStatusBarPanel6.Picture = CType(resources.GetObject("SuStatusBarPanel6.Picture"), System.Drawing.Image)
        SuStatusBarPanel6.RightOriented = true
        SuStatusBarPanel6.ToolTipText = "Usuário com acesso restrito por lotação"
        SuStatusBarPanel6.Width = 106
        SuStatusBarPanel7.AutoSize = true
        SuStatusBarPanel7.Name = "Usuário"
        SuStatusBarPanel7.Picture = CType(resources.GetObject("SuStatusBarPanel7.Picture"), System.Drawing.Image)
        SuStatusBarPanel7.RightOriented = true
        SuStatusBarPanel7.Width = 106
        SuStatusBarPanel8.AutoSize = true
        SuStatusBarPanel8.Name = "Enter+Tab"
        SuStatusBarPanel8.Picture = CType(resources.GetObject("SuStatusBarPanel8.Picture"), System.Drawing.Image)
        SuStatusBarPanel8.RightOriented = true
        SuStatusBarPanel8.Text = "Enter+Tab"
        SuStatusBarPanel8.Width = 871
        SuStatusBarPanel9.AutoSize = true
        SuStatusBarPanel9.Name = "Plataforma"
        SuStatusBarPanel9.Picture = CType(resources.GetObject("SuStatusBarPanel9.Picture"), System.Drawing.Image)
        SuStatusBarPanel9.RightOriented = true
        SuStatusBarPanel9.Width = 106
        SuStatusBarPanel10.AutoSize = true
        SuStatusBarPanel10.Name = "Versão"
        SuStatusBarPanel10.Picture = CType(resources.GetObject("SuStatusBarPanel10.Picture"), System.Drawing.Image)
        SuStatusBarPanel10.RightOriented = true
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
        Me.stbMDI.Size = New System.Drawing.Size(625, 21)
        Me.stbMDI.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuP_PBS, Me.MenuG_PBS, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(625, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'MenuP_PBS
        '
        Me.MenuP_PBS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuParGeracao_PBS, Me.MenuParFaltas_PBS, Me.MenuParTipoFal_PBS, Me.MenuPar2TipoFal_PBS})
        Me.MenuP_PBS.Name = "MenuP_PBS"
        Me.MenuP_PBS.Size = New System.Drawing.Size(92, 20)
        Me.MenuP_PBS.Tag = "MenuP_PBS"
        Me.MenuP_PBS.Text = "&Parametrização"
        '
        'MenuParGeracao_PBS
        '
        Me.MenuParGeracao_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuParGeracao_PBS.Name = "MenuParGeracao_PBS"
        Me.MenuParGeracao_PBS.Size = New System.Drawing.Size(187, 22)
        Me.MenuParGeracao_PBS.Tag = "MenuParGeracao_PBS"
        Me.MenuParGeracao_PBS.Text = "&Geração"
        '
        'MenuParFaltas_PBS
        '
        Me.MenuParFaltas_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuParFaltas_PBS.Name = "MenuParFaltas_PBS"
        Me.MenuParFaltas_PBS.Size = New System.Drawing.Size(187, 22)
        Me.MenuParFaltas_PBS.Tag = "MenuParFaltas_PBS"
        Me.MenuParFaltas_PBS.Text = "&Faltas"
        '
        'MenuParTipoFal_PBS
        '
        Me.MenuParTipoFal_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuParTipoFal_PBS.Name = "MenuParTipoFal_PBS"
        Me.MenuParTipoFal_PBS.Size = New System.Drawing.Size(187, 22)
        Me.MenuParTipoFal_PBS.Tag = "MenuParTipoFal_PBS"
        Me.MenuParTipoFal_PBS.Text = "&Tipo Faltas"
        '
        'MenuPar2TipoFal_PBS
        '
        Me.MenuPar2TipoFal_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPar2TipoFal_PBS.Name = "MenuPar2TipoFal_PBS"
        Me.MenuPar2TipoFal_PBS.Size = New System.Drawing.Size(187, 22)
        Me.MenuPar2TipoFal_PBS.Tag = "MenuPar2TipoFal_PBS"
        Me.MenuPar2TipoFal_PBS.Text = "Tipo Faltas - Tipo Fa&ltas"
        '
        'MenuG_PBS
        '
        Me.MenuG_PBS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGG_PBS})
        Me.MenuG_PBS.Name = "MenuG_PBS"
        Me.MenuG_PBS.Size = New System.Drawing.Size(81, 20)
        Me.MenuG_PBS.Tag = "MenuG_PBS"
        Me.MenuG_PBS.Text = "&Gera Arquivo"
        '
        'menuGG_PBS
        '
        Me.menuGG_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGG_PBS.Name = "menuGG_PBS"
        Me.menuGG_PBS.Size = New System.Drawing.Size(175, 22)
        Me.menuGG_PBS.Tag = "menuGG_PBS"
        Me.menuGG_PBS.Text = "&Gera Arquivo Phobos"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_PBS, Me.mnuSupGrupo, Me.mnuSupVisualiza_PBS})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_PBS
        '
        Me.mnuEventos_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_PBS.HelpContextID = 990120000
        Me.mnuEventos_PBS.Name = "mnuEventos_PBS"
        Me.mnuEventos_PBS.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_PBS.Tag = "mnuEventos_PBS"
        Me.mnuEventos_PBS.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_PBS
        '
        Me.mnuSupVisualiza_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_PBS.Name = "mnuSupVisualiza_PBS"
        Me.mnuSupVisualiza_PBS.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_PBS.Tag = "mnuSupVisualiza_PBS"
        Me.mnuSupVisualiza_PBS.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_PBS, Me.mnusobretrs, Me.mnusobresobre_PBS})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_PBS
        '
        Me.mnusobreajuda_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_PBS.Name = "mnusobreajuda_PBS"
        Me.mnusobreajuda_PBS.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_PBS.Tag = "mnusobreajuda_PBS"
        Me.mnusobreajuda_PBS.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_PBS
        '
        Me.mnusobresobre_PBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_PBS.Name = "mnusobresobre_PBS"
        Me.mnusobresobre_PBS.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_PBS.Tag = "mnusobresobre_PBS"
        Me.mnusobresobre_PBS.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(625, 178)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpContextID = 233000
        Me.LinkMode = 1S
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(247, 173)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "GP -  Phobos"
        Me.Text = "GP -  Phobos"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Controls.SetChildIndex(Me.stbMDI, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stbMDI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(false)
        Me.MenuStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu
    Public WithEvents MenuP_PBS As SUControls.SUMenu
    Public WithEvents MenuParGeracao_PBS As SUControls.SUMenu
    Public WithEvents MenuParFaltas_PBS As SUControls.SUMenu
    Public WithEvents MenuParTipoFal_PBS As SUControls.SUMenu
    Public WithEvents MenuPar2TipoFal_PBS As SUControls.SUMenu
    Public WithEvents MenuG_PBS As SUControls.SUMenu
    Public WithEvents menuGG_PBS As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_PBS As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_PBS As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_PBS As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_PBS As SUControls.SUMenu

End Class
