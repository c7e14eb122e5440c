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
        Me.menuP_NAD = New SUControls.SUMenu()
        Me.mnuEmpAgru_NAD = New SUControls.SUMenu()
        Me.menuMTipofolha_NAD = New SUControls.SUMenu()
        Me.menuMVinculoEmp_NAD = New SUControls.SUMenu()
        Me.menuMAtoNomeacao_NAD = New SUControls.SUMenu()
        Me.menuParArquivo_NAD = New SUControls.SUMenu()
        Me.MenuV_NAD = New SUControls.SUMenu()
        Me.mnuSupCopiaSalva = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusaida_NAD = New SUControls.SUMenu()
        Me.menuTabelas_NAD = New SUControls.SUMenu()
        Me.menuTabelasCont_NAD = New SUControls.SUMenu()
        Me.menuTabelasResp_NAD = New SUControls.SUMenu()
        Me.menuEsp4_NAD = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_NAD = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_NAD = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_NAD = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_NAD = New SUControls.SUMenu()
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
        SuButtonBarButton1.Text = "Saída"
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
        Me.stbMDI.Size = New System.Drawing.Size(625, 21)
        Me.stbMDI.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuP_NAD, Me.menuTabelas_NAD, Me.menuEsp4_NAD, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(625, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'menuP_NAD
        '
        Me.menuP_NAD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEmpAgru_NAD, Me.menuMTipofolha_NAD, Me.menuMVinculoEmp_NAD, Me.menuMAtoNomeacao_NAD, Me.menuParArquivo_NAD, Me.MenuV_NAD, Me.mnuSupCopiaSalva, Me.mnusaida_NAD})
        Me.menuP_NAD.Name = "menuP_NAD"
        Me.menuP_NAD.Size = New System.Drawing.Size(92, 20)
        Me.menuP_NAD.Tag = "menuP_NAD"
        Me.menuP_NAD.Text = "&Parametrização"
        '
        'mnuEmpAgru_NAD
        '
        Me.mnuEmpAgru_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEmpAgru_NAD.HelpContextID = 204500
        Me.mnuEmpAgru_NAD.Name = "mnuEmpAgru_NAD"
        Me.mnuEmpAgru_NAD.Size = New System.Drawing.Size(251, 22)
        Me.mnuEmpAgru_NAD.Tag = "mnuEmpAgru_NAD"
        Me.mnuEmpAgru_NAD.Text = "E&mpresas Agrupadas"
        '
        'menuMTipofolha_NAD
        '
        Me.menuMTipofolha_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuMTipofolha_NAD.HelpContextID = 314110
        Me.menuMTipofolha_NAD.Name = "menuMTipofolha_NAD"
        Me.menuMTipofolha_NAD.Size = New System.Drawing.Size(251, 22)
        Me.menuMTipofolha_NAD.Tag = "menuMTipofolha_NAD"
        Me.menuMTipofolha_NAD.Text = "&Tipo de Folha"
        '
        'menuMVinculoEmp_NAD
        '
        Me.menuMVinculoEmp_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuMVinculoEmp_NAD.HelpContextID = 314111
        Me.menuMVinculoEmp_NAD.Name = "menuMVinculoEmp_NAD"
        Me.menuMVinculoEmp_NAD.Size = New System.Drawing.Size(251, 22)
        Me.menuMVinculoEmp_NAD.Tag = "menuMVinculoEmp_NAD"
        Me.menuMVinculoEmp_NAD.Text = "Vínculo &Empregatício"
        '
        'menuMAtoNomeacao_NAD
        '
        Me.menuMAtoNomeacao_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuMAtoNomeacao_NAD.HelpContextID = 314112
        Me.menuMAtoNomeacao_NAD.Name = "menuMAtoNomeacao_NAD"
        Me.menuMAtoNomeacao_NAD.Size = New System.Drawing.Size(251, 22)
        Me.menuMAtoNomeacao_NAD.Tag = "menuMAtoNomeacao_NAD"
        Me.menuMAtoNomeacao_NAD.Text = "&Ato de Nomeação"
        '
        'menuParArquivo_NAD
        '
        Me.menuParArquivo_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParArquivo_NAD.HelpContextID = 358080
        Me.menuParArquivo_NAD.Name = "menuParArquivo_NAD"
        Me.menuParArquivo_NAD.Size = New System.Drawing.Size(251, 22)
        Me.menuParArquivo_NAD.Tag = "menuParArquivo_NAD"
        Me.menuParArquivo_NAD.Text = "&Parâmetros de Geração"
        '
        'MenuV_NAD
        '
        Me.MenuV_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuV_NAD.HelpContextID = 250080
        Me.MenuV_NAD.Name = "MenuV_NAD"
        Me.MenuV_NAD.Size = New System.Drawing.Size(251, 22)
        Me.MenuV_NAD.Tag = "MenuV_NAD"
        Me.MenuV_NAD.Text = "Parametrização das &Verbas (MANAD)"
        '
        'mnuSupCopiaSalva
        '
        Me.mnuSupCopiaSalva.Name = "mnuSupCopiaSalva"
        Me.mnuSupCopiaSalva.Size = New System.Drawing.Size(248, 6)
        '
        'mnusaida_NAD
        '
        Me.mnusaida_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusaida_NAD.Name = "mnusaida_NAD"
        Me.mnusaida_NAD.Size = New System.Drawing.Size(251, 22)
        Me.mnusaida_NAD.Tag = "mnusaida_NAD"
        Me.mnusaida_NAD.Text = "&Saída"
        '
        'menuTabelas_NAD
        '
        Me.menuTabelas_NAD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasCont_NAD, Me.menuTabelasResp_NAD})
        Me.menuTabelas_NAD.Name = "menuTabelas_NAD"
        Me.menuTabelas_NAD.Size = New System.Drawing.Size(57, 20)
        Me.menuTabelas_NAD.Tag = "menuTabelas_NAD"
        Me.menuTabelas_NAD.Text = "&Tabelas"
        '
        'menuTabelasCont_NAD
        '
        Me.menuTabelasCont_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasCont_NAD.HelpContextID = 139530
        Me.menuTabelasCont_NAD.Name = "menuTabelasCont_NAD"
        Me.menuTabelasCont_NAD.Size = New System.Drawing.Size(196, 22)
        Me.menuTabelasCont_NAD.Tag = "menuTabelasCont_NAD"
        Me.menuTabelasCont_NAD.Text = "Cadastro do &Contabilista"
        '
        'menuTabelasResp_NAD
        '
        Me.menuTabelasResp_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasResp_NAD.HelpContextID = 139531
        Me.menuTabelasResp_NAD.Name = "menuTabelasResp_NAD"
        Me.menuTabelasResp_NAD.Size = New System.Drawing.Size(196, 22)
        Me.menuTabelasResp_NAD.Tag = "menuTabelasResp_NAD"
        Me.menuTabelasResp_NAD.Text = "Cadastro do &Responsável"
        '
        'menuEsp4_NAD
        '
        Me.menuEsp4_NAD.HelpContextID = 358081
        Me.menuEsp4_NAD.Name = "menuEsp4_NAD"
        Me.menuEsp4_NAD.Size = New System.Drawing.Size(81, 20)
        Me.menuEsp4_NAD.Tag = "menuEsp4_NAD"
        Me.menuEsp4_NAD.Text = "&Gera Arquivo"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_NAD, Me.mnuSupGrupo, Me.mnuSupVisualiza_NAD})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_NAD
        '
        Me.mnuEventos_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_NAD.HelpContextID = 990120000
        Me.mnuEventos_NAD.Name = "mnuEventos_NAD"
        Me.mnuEventos_NAD.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_NAD.Tag = "mnuEventos_NAD"
        Me.mnuEventos_NAD.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_NAD
        '
        Me.mnuSupVisualiza_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_NAD.Name = "mnuSupVisualiza_NAD"
        Me.mnuSupVisualiza_NAD.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_NAD.Tag = "mnuSupVisualiza_NAD"
        Me.mnuSupVisualiza_NAD.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_NAD, Me.mnusobretrs, Me.mnusobresobre_NAD})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_NAD
        '
        Me.mnusobreajuda_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_NAD.Name = "mnusobreajuda_NAD"
        Me.mnusobreajuda_NAD.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_NAD.Tag = "mnusobreajuda_NAD"
        Me.mnusobreajuda_NAD.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_NAD
        '
        Me.mnusobresobre_NAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_NAD.Name = "mnusobresobre_NAD"
        Me.mnusobresobre_NAD.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_NAD.Tag = "mnusobresobre_NAD"
        Me.mnusobresobre_NAD.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(625, 177)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(342, 200)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal NAD"
        Me.Text = "GPMANAD"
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
    Public WithEvents menuP_NAD As SUControls.SUMenu
    Public WithEvents mnuEmpAgru_NAD As SUControls.SUMenu
    Public WithEvents menuMTipofolha_NAD As SUControls.SUMenu
    Public WithEvents menuMVinculoEmp_NAD As SUControls.SUMenu
    Public WithEvents menuMAtoNomeacao_NAD As SUControls.SUMenu
    Public WithEvents menuParArquivo_NAD As SUControls.SUMenu
    Public WithEvents MenuV_NAD As SUControls.SUMenu
    Public WithEvents mnuSupCopiaSalva As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusaida_NAD As SUControls.SUMenu
    Public WithEvents menuTabelas_NAD As SUControls.SUMenu
    Public WithEvents menuTabelasCont_NAD As SUControls.SUMenu
    Public WithEvents menuTabelasResp_NAD As SUControls.SUMenu
    Public WithEvents menuEsp4_NAD As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_NAD As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_NAD As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_NAD As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_NAD As SUControls.SUMenu

End Class
