<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu
    Public WithEvents MNUcecam1_CAM As SUControls.SUMenu
    Public WithEvents MenuCECAMMACA As SUControls.SUMenu
    Public WithEvents MenuEsp_PRIDEMEX As SUControls.SUMenu
    Public WithEvents MnuEsp02_CAM As SUControls.SUMenu
    Public WithEvents MenuPridemexEnte1 As SUControls.SUMenu
    Public WithEvents MenuPridemexEnte As SUControls.SUMenu
    Public WithEvents mnuEsp05_PRIDEMEX As SUControls.SUMenu
    Public WithEvents MenuPridemexEC_CAM As SUControls.SUMenu
    Public WithEvents mnuEsp13 As SUControls.SUMenu
    Public WithEvents mnuEsp14 As SUControls.SUMenu
    Public WithEvents menuPridemexGI As SUControls.SUMenu
    Public WithEvents mnuEsp19_PRIDEMEX As SUControls.SUMenu
    Public WithEvents mnuEsp21_PRIDEMEX As SUControls.SUMenu
    Public WithEvents menuPridemexGP As SUControls.SUMenu
    Public WithEvents MenuTE_CAM As SUControls.SUMenu
    Public WithEvents mnuEsp23_PRIDEMEX As SUControls.SUMenu
    Public WithEvents mnuEsp22_PRIDEMEX As SUControls.SUMenu
    Public WithEvents mnuEsp44_PRIDEMEX As SUControls.SUMenu
    Public WithEvents menuPridemexVE As SUControls.SUMenu
    Public WithEvents MenuTT_PRIDEMEX As SUControls.SUMenu
    Public WithEvents MnuEsp24_PRIDEMEX As SUControls.SUMenu
    Public WithEvents mnuEsp04_PRIDEMEX As SUControls.SUMenu
    Public WithEvents menuEsp4_PRIDEMEX As SUControls.SUMenu
    Public WithEvents mbu01traco As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusaida As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_CAM As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_CAM As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_CAM As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_CAM As SUControls.SUMenu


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
        Me.MNUcecam1_CAM = New SUControls.SUMenu()
        Me.MenuCECAMMACA = New SUControls.SUMenu()
        Me.MenuEsp_PRIDEMEX = New SUControls.SUMenu()
        Me.MnuEsp02_CAM = New SUControls.SUMenu()
        Me.MenuPridemexEnte1 = New SUControls.SUMenu()
        Me.MenuPridemexEnte = New SUControls.SUMenu()
        Me.mnuEsp05_PRIDEMEX = New SUControls.SUMenu()
        Me.MenuPridemexEC_CAM = New SUControls.SUMenu()
        Me.mnuEsp13 = New SUControls.SUMenu()
        Me.mnuEsp14 = New SUControls.SUMenu()
        Me.menuPridemexGI = New SUControls.SUMenu()
        Me.mnuEsp19_PRIDEMEX = New SUControls.SUMenu()
        Me.mnuEsp21_PRIDEMEX = New SUControls.SUMenu()
        Me.menuPridemexGP = New SUControls.SUMenu()
        Me.MenuTE_CAM = New SUControls.SUMenu()
        Me.mnuEsp23_PRIDEMEX = New SUControls.SUMenu()
        Me.mnuEsp22_PRIDEMEX = New SUControls.SUMenu()
        Me.mnuEsp44_PRIDEMEX = New SUControls.SUMenu()
        Me.menuPridemexVE = New SUControls.SUMenu()
        Me.MenuTT_PRIDEMEX = New SUControls.SUMenu()
        Me.MnuEsp24_PRIDEMEX = New SUControls.SUMenu()
        Me.mnuEsp04_PRIDEMEX = New SUControls.SUMenu()
        Me.menuEsp4_PRIDEMEX = New SUControls.SUMenu()
        Me.mbu01traco = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusaida = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_CAM = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_CAM = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_CAM = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_CAM = New SUControls.SUMenu()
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUcecam1_CAM, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'MNUcecam1_CAM
        '
        Me.MNUcecam1_CAM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCECAMMACA, Me.MenuEsp_PRIDEMEX, Me.menuEsp4_PRIDEMEX, Me.mbu01traco, Me.mnusaida})
        Me.MNUcecam1_CAM.Name = "MNUcecam1_CAM"
        Me.MNUcecam1_CAM.Size = New System.Drawing.Size(56, 20)
        Me.MNUcecam1_CAM.Tag = "MNUcecam1_CAM"
        Me.MNUcecam1_CAM.Text = "&PRIDEMEX"
        '
        'MenuCECAMMACA
        '
        Me.MenuCECAMMACA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCECAMMACA.Name = "MenuCECAMMACA"
        Me.MenuCECAMMACA.Size = New System.Drawing.Size(181, 22)
        Me.MenuCECAMMACA.Tag = "MenuCECAMMACA"
        Me.MenuCECAMMACA.Text = "&Manutenção Cadastral"
        '
        'MenuEsp_PRIDEMEX
        '
        Me.MenuEsp_PRIDEMEX.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuEsp02_CAM, Me.MenuPridemexEnte1, Me.MenuPridemexEC_CAM, Me.menuPridemexGI, Me.menuPridemexGP, Me.mnuEsp22_PRIDEMEX, Me.mnuEsp44_PRIDEMEX, Me.menuPridemexVE, Me.mnuEsp04_PRIDEMEX})
        Me.MenuEsp_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEsp_PRIDEMEX.Name = "MenuEsp_PRIDEMEX"
        Me.MenuEsp_PRIDEMEX.Size = New System.Drawing.Size(181, 22)
        Me.MenuEsp_PRIDEMEX.Tag = "MenuEsp_PRIDEMEX"
        Me.MenuEsp_PRIDEMEX.Text = "&Tabelas"
        '
        'MnuEsp02_CAM
        '
        Me.MnuEsp02_CAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuEsp02_CAM.Name = "MnuEsp02_CAM"
        Me.MnuEsp02_CAM.Size = New System.Drawing.Size(283, 22)
        Me.MnuEsp02_CAM.Tag = "MnuEsp02_CAM"
        Me.MnuEsp02_CAM.Text = "&Centro de Custo"
        '
        'MenuPridemexEnte1
        '
        Me.MenuPridemexEnte1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPridemexEnte, Me.mnuEsp05_PRIDEMEX})
        Me.MenuPridemexEnte1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPridemexEnte1.Name = "MenuPridemexEnte1"
        Me.MenuPridemexEnte1.Size = New System.Drawing.Size(283, 22)
        Me.MenuPridemexEnte1.Tag = "MenuPridemexEnte1"
        Me.MenuPridemexEnte1.Text = "En&te"
        '
        'MenuPridemexEnte
        '
        Me.MenuPridemexEnte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPridemexEnte.Name = "MenuPridemexEnte"
        Me.MenuPridemexEnte.Size = New System.Drawing.Size(172, 22)
        Me.MenuPridemexEnte.Tag = "MenuPridemexEnte"
        Me.MenuPridemexEnte.Text = "&Ente PRIDEMEX"
        '
        'mnuEsp05_PRIDEMEX
        '
        Me.mnuEsp05_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp05_PRIDEMEX.Name = "mnuEsp05_PRIDEMEX"
        Me.mnuEsp05_PRIDEMEX.Size = New System.Drawing.Size(172, 22)
        Me.mnuEsp05_PRIDEMEX.Tag = "mnuEsp05_PRIDEMEX"
        Me.mnuEsp05_PRIDEMEX.Text = "Parametri&zação Ente"
        '
        'MenuPridemexEC_CAM
        '
        Me.MenuPridemexEC_CAM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEsp13, Me.mnuEsp14})
        Me.MenuPridemexEC_CAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPridemexEC_CAM.Name = "MenuPridemexEC_CAM"
        Me.MenuPridemexEC_CAM.Size = New System.Drawing.Size(283, 22)
        Me.MenuPridemexEC_CAM.Tag = "MenuPridemexEC_CAM"
        Me.MenuPridemexEC_CAM.Text = "&Estado Civil"
        '
        'mnuEsp13
        '
        Me.mnuEsp13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp13.Name = "mnuEsp13"
        Me.mnuEsp13.Size = New System.Drawing.Size(233, 22)
        Me.mnuEsp13.Tag = "mnuEsp13"
        Me.mnuEsp13.Text = "&Estado Civil PRIDEMEX"
        '
        'mnuEsp14
        '
        Me.mnuEsp14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp14.Name = "mnuEsp14"
        Me.mnuEsp14.Size = New System.Drawing.Size(233, 22)
        Me.mnuEsp14.Tag = "mnuEsp14"
        Me.mnuEsp14.Text = "Estado Civil - Estado Civil CECA&M"
        '
        'menuPridemexGI
        '
        Me.menuPridemexGI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEsp19_PRIDEMEX, Me.mnuEsp21_PRIDEMEX})
        Me.menuPridemexGI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPridemexGI.Name = "menuPridemexGI"
        Me.menuPridemexGI.Size = New System.Drawing.Size(283, 22)
        Me.menuPridemexGI.Tag = "menuPridemexGI"
        Me.menuPridemexGI.Text = "Gra&u Instrução"
        '
        'mnuEsp19_PRIDEMEX
        '
        Me.mnuEsp19_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp19_PRIDEMEX.Name = "mnuEsp19_PRIDEMEX"
        Me.mnuEsp19_PRIDEMEX.Size = New System.Drawing.Size(263, 22)
        Me.mnuEsp19_PRIDEMEX.Tag = "mnuEsp19_PRIDEMEX"
        Me.mnuEsp19_PRIDEMEX.Text = "Gra&u Instrução PRIDEMEX"
        '
        'mnuEsp21_PRIDEMEX
        '
        Me.mnuEsp21_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp21_PRIDEMEX.Name = "mnuEsp21_PRIDEMEX"
        Me.mnuEsp21_PRIDEMEX.Size = New System.Drawing.Size(263, 22)
        Me.mnuEsp21_PRIDEMEX.Tag = "mnuEsp21_PRIDEMEX"
        Me.mnuEsp21_PRIDEMEX.Text = "Grau In&strução - Grau Instrução PRIDEMEX"
        '
        'menuPridemexGP
        '
        Me.menuPridemexGP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTE_CAM, Me.mnuEsp23_PRIDEMEX})
        Me.menuPridemexGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPridemexGP.Name = "menuPridemexGP"
        Me.menuPridemexGP.Size = New System.Drawing.Size(283, 22)
        Me.menuPridemexGP.Tag = "menuPridemexGP"
        Me.menuPridemexGP.Text = "&Grau Parentesco"
        '
        'MenuTE_CAM
        '
        Me.MenuTE_CAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTE_CAM.Name = "MenuTE_CAM"
        Me.MenuTE_CAM.Size = New System.Drawing.Size(283, 22)
        Me.MenuTE_CAM.Tag = "MenuTE_CAM"
        Me.MenuTE_CAM.Text = "&Grau Parentesco PRIDEMEX"
        '
        'mnuEsp23_PRIDEMEX
        '
        Me.mnuEsp23_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp23_PRIDEMEX.Name = "mnuEsp23_PRIDEMEX"
        Me.mnuEsp23_PRIDEMEX.Size = New System.Drawing.Size(283, 22)
        Me.mnuEsp23_PRIDEMEX.Tag = "mnuEsp23_PRIDEMEX"
        Me.mnuEsp23_PRIDEMEX.Text = "Grau &Parentesco - Grau Parentesco PRIDEMEX"
        '
        'mnuEsp22_PRIDEMEX
        '
        Me.mnuEsp22_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp22_PRIDEMEX.Name = "mnuEsp22_PRIDEMEX"
        Me.mnuEsp22_PRIDEMEX.Size = New System.Drawing.Size(283, 22)
        Me.mnuEsp22_PRIDEMEX.Tag = "mnuEsp22_PRIDEMEX"
        Me.mnuEsp22_PRIDEMEX.Text = "Tipo de &Empresa - Vínculo Anterior PRIDEMEX"
        '
        'mnuEsp44_PRIDEMEX
        '
        Me.mnuEsp44_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp44_PRIDEMEX.Name = "mnuEsp44_PRIDEMEX"
        Me.mnuEsp44_PRIDEMEX.Size = New System.Drawing.Size(283, 22)
        Me.mnuEsp44_PRIDEMEX.Tag = "mnuEsp44_PRIDEMEX"
        Me.mnuEsp44_PRIDEMEX.Text = "Tipo Pre&vidência - Tipo Previdência PRIDEMEX"
        '
        'menuPridemexVE
        '
        Me.menuPridemexVE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTT_PRIDEMEX, Me.MnuEsp24_PRIDEMEX})
        Me.menuPridemexVE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPridemexVE.Name = "menuPridemexVE"
        Me.menuPridemexVE.Size = New System.Drawing.Size(283, 22)
        Me.menuPridemexVE.Tag = "menuPridemexVE"
        Me.menuPridemexVE.Text = "Ví&nculo Empregatício"
        '
        'MenuTT_PRIDEMEX
        '
        Me.MenuTT_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTT_PRIDEMEX.Name = "MenuTT_PRIDEMEX"
        Me.MenuTT_PRIDEMEX.Size = New System.Drawing.Size(329, 22)
        Me.MenuTT_PRIDEMEX.Tag = "MenuTT_PRIDEMEX"
        Me.MenuTT_PRIDEMEX.Text = "Ví&nculo Empregatício PRIDEMEX"
        '
        'MnuEsp24_PRIDEMEX
        '
        Me.MnuEsp24_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuEsp24_PRIDEMEX.Name = "MnuEsp24_PRIDEMEX"
        Me.MnuEsp24_PRIDEMEX.Size = New System.Drawing.Size(329, 22)
        Me.MnuEsp24_PRIDEMEX.Tag = "MnuEsp24_PRIDEMEX"
        Me.MnuEsp24_PRIDEMEX.Text = "Vínculo Emprega&tício - Vínculo Empregatício PRIDEMEX"
        '
        'mnuEsp04_PRIDEMEX
        '
        Me.mnuEsp04_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp04_PRIDEMEX.Name = "mnuEsp04_PRIDEMEX"
        Me.mnuEsp04_PRIDEMEX.Size = New System.Drawing.Size(283, 22)
        Me.mnuEsp04_PRIDEMEX.Tag = "mnuEsp04_PRIDEMEX"
        Me.mnuEsp04_PRIDEMEX.Text = "&Verbas"
        '
        'menuEsp4_PRIDEMEX
        '
        Me.menuEsp4_PRIDEMEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEsp4_PRIDEMEX.Name = "menuEsp4_PRIDEMEX"
        Me.menuEsp4_PRIDEMEX.Size = New System.Drawing.Size(181, 22)
        Me.menuEsp4_PRIDEMEX.Tag = "menuEsp4_PRIDEMEX"
        Me.menuEsp4_PRIDEMEX.Text = "&Gera Arquivo"
        '
        'mbu01traco
        '
        Me.mbu01traco.Name = "mbu01traco"
        Me.mbu01traco.Size = New System.Drawing.Size(178, 6)
        '
        'mnusaida
        '
        Me.mnusaida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusaida.Name = "mnusaida"
        Me.mnusaida.Size = New System.Drawing.Size(181, 22)
        Me.mnusaida.Tag = "mnusaida"
        Me.mnusaida.Text = "&Saída"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_CAM, Me.mnuSupGrupo, Me.mnuSupVisualiza_CAM})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_CAM
        '
        Me.mnuEventos_CAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_CAM.HelpContextID = 990120000
        Me.mnuEventos_CAM.Name = "mnuEventos_CAM"
        Me.mnuEventos_CAM.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_CAM.Tag = "mnuEventos_CAM"
        Me.mnuEventos_CAM.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_CAM
        '
        Me.mnuSupVisualiza_CAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_CAM.Name = "mnuSupVisualiza_CAM"
        Me.mnuSupVisualiza_CAM.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_CAM.Tag = "mnuSupVisualiza_CAM"
        Me.mnuSupVisualiza_CAM.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_CAM, Me.mnusobretrs, Me.mnusobresobre_CAM})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_CAM
        '
        Me.mnusobreajuda_CAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_CAM.Name = "mnusobreajuda_CAM"
        Me.mnusobreajuda_CAM.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_CAM.Tag = "mnusobreajuda_CAM"
        Me.mnusobreajuda_CAM.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_CAM
        '
        Me.mnusobresobre_CAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_CAM.Name = "mnusobresobre_CAM"
        Me.mnusobresobre_CAM.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_CAM.Tag = "mnusobresobre_CAM"
        Me.mnusobresobre_CAM.Text = "&Sobre o GPcetil"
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
        Me.Location = New System.Drawing.Point(195, 238)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal PRIDEMEX"
        Me.Text = "PRIDEMEX"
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
End Class
