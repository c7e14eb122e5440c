<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
#Region "Windows Form Designer generated code "

	'Control overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiPrincipal))
        Dim SuStatusBarPanel1 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel2 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel3 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel4 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel5 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel6 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel7 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel8 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel9 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Dim SuStatusBarPanel10 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.stbMDI = New SUControls.SUStatusBar
        Me.MenuStrip1 = New SUControls.SUMainMenu
        Me.Menup_SISP = New SUControls.SUMenu
        Me.MenuPP_SISP = New SUControls.SUMenu
        Me.MenuT_SISP = New SUControls.SUMenu
        Me.MenuCARPRO_SISP = New SUControls.SUMenu
        Me.MenuIDENTCAT_SISP = New SUControls.SUMenu
        Me.menuDPTBTA_SISP = New SUControls.SUMenu
        Me.menuDPPRD_SISP = New SUControls.SUMenu
        Me.MenuDPTPM_SISP = New SUControls.SUMenu
        Me.MenuDPSTIC_SISP = New SUControls.SUMenu
        Me.MenuDPECGPEC_SISP = New SUControls.SUMenu
        Me.MenuDPTEGPPP_SISP = New SUControls.SUMenu
        Me.MenuSISVERBAS_SISP = New SUControls.SUMenu
        Me.MenuVerbasGratl_SISP = New SUControls.SUMenu
        Me.menuG_SISP = New SUControls.SUMenu
        Me.menuGG_SISP = New SUControls.SUMenu
        Me.mnuSup = New SUControls.SUMenu
        Me.mnuEventos_SISP = New SUControls.SUMenu
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSupVisualiza_SISP = New SUControls.SUMenu
        Me.mnusobre = New SUControls.SUMenu
        Me.mnusobreajuda_SISP = New SUControls.SUMenu
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator
        Me.mnusobresobre_SISP = New SUControls.SUMenu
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
        Me.stbMDI.Location = New System.Drawing.Point(0, 157)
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menup_SISP, Me.MenuT_SISP, Me.menuG_SISP, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'Menup_SISP
        '
        Me.Menup_SISP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPP_SISP})
        Me.Menup_SISP.HelpContextID = 624000
        Me.Menup_SISP.Name = "Menup_SISP"
        Me.Menup_SISP.Size = New System.Drawing.Size(92, 20)
        Me.Menup_SISP.Tag = "MenuP_SISP"
        Me.Menup_SISP.Text = "&Parametrização"
        '
        'MenuPP_SISP
        '
        Me.MenuPP_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPP_SISP.HelpContextID = 625000
        Me.MenuPP_SISP.Name = "MenuPP_SISP"
        Me.MenuPP_SISP.Size = New System.Drawing.Size(186, 22)
        Me.MenuPP_SISP.Tag = "MenuPP_SISP"
        Me.MenuPP_SISP.Text = "P&arâmetros de Geração"
        '
        'MenuT_SISP
        '
        Me.MenuT_SISP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCARPRO_SISP, Me.MenuIDENTCAT_SISP, Me.menuDPTBTA_SISP, Me.menuDPPRD_SISP, Me.MenuDPTPM_SISP, Me.MenuDPSTIC_SISP, Me.MenuDPECGPEC_SISP, Me.MenuDPTEGPPP_SISP, Me.MenuSISVERBAS_SISP, Me.MenuVerbasGratl_SISP})
        Me.MenuT_SISP.HelpContextID = 626000
        Me.MenuT_SISP.Name = "MenuT_SISP"
        Me.MenuT_SISP.Size = New System.Drawing.Size(57, 20)
        Me.MenuT_SISP.Tag = "MenuT_SISP"
        Me.MenuT_SISP.Text = "&Tabelas"
        '
        'MenuCARPRO_SISP
        '
        Me.MenuCARPRO_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCARPRO_SISP.HelpContextID = 627000
        Me.MenuCARPRO_SISP.Name = "MenuCARPRO_SISP"
        Me.MenuCARPRO_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuCARPRO_SISP.Tag = "MenuCARPRO_SISP"
        Me.MenuCARPRO_SISP.Text = "&Cargos GP x Professor"
        '
        'MenuIDENTCAT_SISP
        '
        Me.MenuIDENTCAT_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuIDENTCAT_SISP.HelpContextID = 628000
        Me.MenuIDENTCAT_SISP.Name = "MenuIDENTCAT_SISP"
        Me.MenuIDENTCAT_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuIDENTCAT_SISP.Tag = "MenuIDENTCAT_SISP"
        Me.MenuIDENTCAT_SISP.Text = "I&dentificador de Categoria"
        '
        'menuDPTBTA_SISP
        '
        Me.menuDPTBTA_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuDPTBTA_SISP.HelpContextID = 630000
        Me.menuDPTBTA_SISP.Name = "menuDPTBTA_SISP"
        Me.menuDPTBTA_SISP.Size = New System.Drawing.Size(342, 22)
        Me.menuDPTBTA_SISP.Tag = "menuDPTBTA_SISP"
        Me.menuDPTBTA_SISP.Text = "De-Para Tipo de &Benefício/Tipo de Aposentadoria"
        '
        'menuDPPRD_SISP
        '
        Me.menuDPPRD_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuDPPRD_SISP.HelpContextID = 631000
        Me.menuDPPRD_SISP.Name = "menuDPPRD_SISP"
        Me.menuDPPRD_SISP.Size = New System.Drawing.Size(342, 22)
        Me.menuDPPRD_SISP.Tag = "menuDPPRD_SISP"
        Me.menuDPPRD_SISP.Text = "D&e-Para Parentesco/Relação de Dependência"
        '
        'MenuDPTPM_SISP
        '
        Me.MenuDPTPM_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDPTPM_SISP.HelpContextID = 632000
        Me.MenuDPTPM_SISP.Name = "MenuDPTPM_SISP"
        Me.MenuDPTPM_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuDPTPM_SISP.Tag = "MenuDPTPM_SISP"
        Me.MenuDPTPM_SISP.Text = "De-Para T&ipo de Pagamento/Modalidade de Pagamento"
        '
        'MenuDPSTIC_SISP
        '
        Me.MenuDPSTIC_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDPSTIC_SISP.HelpContextID = 633000
        Me.MenuDPSTIC_SISP.Name = "MenuDPSTIC_SISP"
        Me.MenuDPSTIC_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuDPSTIC_SISP.Tag = "MenuDPSTIC_SISP"
        Me.MenuDPSTIC_SISP.Text = "De-Para &Situação do Contrato/Identificador de Categoria"
        '
        'MenuDPECGPEC_SISP
        '
        Me.MenuDPECGPEC_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDPECGPEC_SISP.HelpContextID = 638000
        Me.MenuDPECGPEC_SISP.Name = "MenuDPECGPEC_SISP"
        Me.MenuDPECGPEC_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuDPECGPEC_SISP.Tag = "MenuDPECGPEC_SISP"
        Me.MenuDPECGPEC_SISP.Text = "De-Para Estado Civi&l GP/Estado Civil"
        '
        'MenuDPTEGPPP_SISP
        '
        Me.MenuDPTEGPPP_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDPTEGPPP_SISP.HelpContextID = 639000
        Me.MenuDPTEGPPP_SISP.Name = "MenuDPTEGPPP_SISP"
        Me.MenuDPTEGPPP_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuDPTEGPPP_SISP.Tag = "MenuDPTEGPPP_SISP"
        Me.MenuDPTEGPPP_SISP.Text = "De-Para Tip&o de Empresa GP / Pública/Privada"
        '
        'MenuSISVERBAS_SISP
        '
        Me.MenuSISVERBAS_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuSISVERBAS_SISP.HelpContextID = 634000
        Me.MenuSISVERBAS_SISP.Name = "MenuSISVERBAS_SISP"
        Me.MenuSISVERBAS_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuSISVERBAS_SISP.Tag = "MenuSISVERBAS_SISP"
        Me.MenuSISVERBAS_SISP.Text = "&Verbas"
        '
        'MenuVerbasGratl_SISP
        '
        Me.MenuVerbasGratl_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuVerbasGratl_SISP.HelpContextID = 635000
        Me.MenuVerbasGratl_SISP.Name = "MenuVerbasGratl_SISP"
        Me.MenuVerbasGratl_SISP.Size = New System.Drawing.Size(342, 22)
        Me.MenuVerbasGratl_SISP.Tag = "MenuTPAtoLegal_SISP"
        Me.MenuVerbasGratl_SISP.Text = "Verbas Grati&ficações"
        '
        'menuG_SISP
        '
        Me.menuG_SISP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGG_SISP})
        Me.menuG_SISP.HelpContextID = 636000
        Me.menuG_SISP.Name = "menuG_SISP"
        Me.menuG_SISP.Size = New System.Drawing.Size(114, 20)
        Me.menuG_SISP.Tag = "MenuG_SISP"
        Me.menuG_SISP.Text = "&Geração de Arquivo"
        '
        'menuGG_SISP
        '
        Me.menuGG_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGG_SISP.HelpContextID = 637000
        Me.menuGG_SISP.Name = "menuGG_SISP"
        Me.menuGG_SISP.Size = New System.Drawing.Size(136, 22)
        Me.menuGG_SISP.Tag = "menuGG_SISP"
        Me.menuGG_SISP.Text = "Gera Ar&quivo"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_SISP, Me.mnuSupGrupo, Me.mnuSupVisualiza_SISP})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_SISP
        '
        Me.mnuEventos_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_SISP.HelpContextID = 990120000
        Me.mnuEventos_SISP.Name = "mnuEventos_SISP"
        Me.mnuEventos_SISP.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_SISP.Tag = "mnuEventos_SISP"
        Me.mnuEventos_SISP.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_SISP
        '
        Me.mnuSupVisualiza_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_SISP.Name = "mnuSupVisualiza_SISP"
        Me.mnuSupVisualiza_SISP.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_SISP.Tag = "mnuSupVisualiza_SISP"
        Me.mnuSupVisualiza_SISP.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_SISP, Me.mnusobretrs, Me.mnusobresobre_SISP})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_SISP
        '
        Me.mnusobreajuda_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_SISP.Name = "mnusobreajuda_SISP"
        Me.mnusobreajuda_SISP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_SISP.Tag = "mnusobreajuda_SISP"
        Me.mnusobreajuda_SISP.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_SISP
        '
        Me.mnusobresobre_SISP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_SISP.Name = "mnusobresobre_SISP"
        Me.mnusobresobre_SISP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_SISP.Tag = "mnusobresobre_SISP"
        Me.mnusobresobre_SISP.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(626, 178)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpContextID = 233000
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(424, 424)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal SISP"
        Me.Text = " SISPREV"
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
    Public WithEvents Menup_SISP As SUControls.SUMenu
    Public WithEvents MenuPP_SISP As SUControls.SUMenu
    Public WithEvents MenuT_SISP As SUControls.SUMenu
    Public WithEvents MenuCARPRO_SISP As SUControls.SUMenu
    Public WithEvents MenuIDENTCAT_SISP As SUControls.SUMenu
    Public WithEvents menuDPTBTA_SISP As SUControls.SUMenu
    Public WithEvents menuDPPRD_SISP As SUControls.SUMenu
    Public WithEvents MenuDPTPM_SISP As SUControls.SUMenu
    Public WithEvents MenuDPSTIC_SISP As SUControls.SUMenu
    Public WithEvents MenuDPECGPEC_SISP As SUControls.SUMenu
    Public WithEvents MenuDPTEGPPP_SISP As SUControls.SUMenu
    Public WithEvents MenuSISVERBAS_SISP As SUControls.SUMenu
    Public WithEvents MenuVerbasGratl_SISP As SUControls.SUMenu
    Public WithEvents menuG_SISP As SUControls.SUMenu
    Public WithEvents menuGG_SISP As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_SISP As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_SISP As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_SISP As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_SISP As SUControls.SUMenu

#End Region

End Class
