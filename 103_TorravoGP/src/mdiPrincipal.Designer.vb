Partial Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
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
        Me.MenuP_RMP = New SUControls.SUMenu()
        Me.MenuPV_rmip = New SUControls.SUMenu()
        Me.MenuPR_RMP = New SUControls.SUMenu()
        Me.MenuPR_TIDE = New SUControls.SUMenu()
        Me.MenuTB_RMP = New SUControls.SUMenu()
        Me.mnuNE_RMIP = New SUControls.SUMenu()
        Me.mnuNED_RMIP = New SUControls.SUMenu()
        Me.mnuRC_RMIP = New SUControls.SUMenu()
        Me.mnuRCD_RMIP = New SUControls.SUMenu()
        Me.mnuSIT_RMIP = New SUControls.SUMenu()
        Me.mnuSITG_RMIP = New SUControls.SUMenu()
        Me.mnuTIT_RMIP = New SUControls.SUMenu()
        Me.mnuTITG_RMIP = New SUControls.SUMenu()
        Me.MenuSTESCI_RMP = New SUControls.SUMenu()
        Me.MenuES_RMP = New SUControls.SUMenu()
        Me.MenuST_RMP = New SUControls.SUMenu()
        Me.MenuSFC_RMP = New SUControls.SUMenu()
        Me.MenuVIC_RMP = New SUControls.SUMenu()
        Me.MenuVI_RMP = New SUControls.SUMenu()
        Me.MenuGRIN_RMP = New SUControls.SUMenu()
        Me.MenuCCF_RMP = New SUControls.SUMenu()
        Me.MenuPTQ_rmip = New SUControls.SUMenu()
        Me.MenuPTQQ_remip = New SUControls.SUMenu()
        Me.mnuRmipCadastro_RMP = New SUControls.SUMenu()
        Me.mnuRmipLocal_RMP = New SUControls.SUMenu()
        Me.mnuRmipFundo_RMP = New SUControls.SUMenu()
        Me.MenuG_RMP = New SUControls.SUMenu()
        Me.menuGG_RMP = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_RMP = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_RMP = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_RMP = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_RMP = New SUControls.SUMenu()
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
        Me.stbMDI.Size = New System.Drawing.Size(625, 21)
        Me.stbMDI.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuP_RMP, Me.MenuTB_RMP, Me.MenuG_RMP, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(625, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'MenuP_RMP
        '
        Me.MenuP_RMP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPV_rmip, Me.MenuPR_RMP, Me.MenuPR_TIDE})
        Me.MenuP_RMP.Name = "MenuP_RMP"
        Me.MenuP_RMP.Size = New System.Drawing.Size(92, 20)
        Me.MenuP_RMP.Tag = "MenuP_RMP"
        Me.MenuP_RMP.Text = "&Parametrização"
        '
        'MenuPV_rmip
        '
        Me.MenuPV_rmip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPV_rmip.Name = "MenuPV_rmip"
        Me.MenuPV_rmip.Size = New System.Drawing.Size(325, 22)
        Me.MenuPV_rmip.Tag = "MenuVE_RMP"
        Me.MenuPV_rmip.Text = "&Verbas - Agregação"
        '
        'MenuPR_RMP
        '
        Me.MenuPR_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPR_RMP.Name = "MenuPR_RMP"
        Me.MenuPR_RMP.Size = New System.Drawing.Size(325, 22)
        Me.MenuPR_RMP.Tag = "MenuPR_RMP"
        Me.MenuPR_RMP.Text = "&Verbas Descontos Proventos/Vantagens e Encargos"
        '
        'MenuPR_TIDE
        '
        Me.MenuPR_TIDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPR_TIDE.Name = "MenuPR_TIDE"
        Me.MenuPR_TIDE.Size = New System.Drawing.Size(325, 22)
        Me.MenuPR_TIDE.Tag = "MenuPR_TIDE"
        Me.MenuPR_TIDE.Text = "&TIDE"
        '
        'MenuTB_RMP
        '
        Me.MenuTB_RMP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNE_RMIP, Me.mnuNED_RMIP, Me.mnuRC_RMIP, Me.mnuRCD_RMIP, Me.mnuSIT_RMIP, Me.mnuSITG_RMIP, Me.mnuTIT_RMIP, Me.mnuTITG_RMIP, Me.MenuSTESCI_RMP, Me.MenuES_RMP, Me.MenuST_RMP, Me.MenuSFC_RMP, Me.MenuVIC_RMP, Me.MenuVI_RMP, Me.MenuGRIN_RMP, Me.MenuCCF_RMP, Me.MenuPTQ_rmip, Me.MenuPTQQ_remip, Me.mnuRmipCadastro_RMP, Me.mnuRmipLocal_RMP, Me.mnuRmipFundo_RMP})
        Me.MenuTB_RMP.Name = "MenuTB_RMP"
        Me.MenuTB_RMP.Size = New System.Drawing.Size(57, 20)
        Me.MenuTB_RMP.Tag = "MenuTB_RMP"
        Me.MenuTB_RMP.Text = "&Tabelas"
        '
        'mnuNE_RMIP
        '
        Me.mnuNE_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuNE_RMIP.HelpContextID = 606000
        Me.mnuNE_RMIP.Name = "mnuNE_RMIP"
        Me.mnuNE_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuNE_RMIP.Tag = "mnuNE_RMIP"
        Me.mnuNE_RMIP.Text = "Necessidades Es&peciais (2.21)"
        '
        'mnuNED_RMIP
        '
        Me.mnuNED_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuNED_RMIP.HelpContextID = 607000
        Me.mnuNED_RMIP.Name = "mnuNED_RMIP"
        Me.mnuNED_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuNED_RMIP.Tag = "mnuNED_RMIP"
        Me.mnuNED_RMIP.Text = "Necessidades Especiais (2.21) - Deficiê&ncia"
        '
        'mnuRC_RMIP
        '
        Me.mnuRC_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRC_RMIP.HelpContextID = 608000
        Me.mnuRC_RMIP.Name = "mnuRC_RMIP"
        Me.mnuRC_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuRC_RMIP.Tag = "mnuRC_RMIP"
        Me.mnuRC_RMIP.Text = "Raça/&Cor (2.16)"
        '
        'mnuRCD_RMIP
        '
        Me.mnuRCD_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRCD_RMIP.HelpContextID = 609000
        Me.mnuRCD_RMIP.Name = "mnuRCD_RMIP"
        Me.mnuRCD_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuRCD_RMIP.Tag = "mnuRCD_RMIP"
        Me.mnuRCD_RMIP.Text = "Raça/Cor (2.16) - Raça/Cor G&P"
        '
        'mnuSIT_RMIP
        '
        Me.mnuSIT_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSIT_RMIP.HelpContextID = 610000
        Me.mnuSIT_RMIP.Name = "mnuSIT_RMIP"
        Me.mnuSIT_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuSIT_RMIP.Tag = "mnuSIT_RMIP"
        Me.mnuSIT_RMIP.Text = "Situ&ação Titulação (2.18)"
        '
        'mnuSITG_RMIP
        '
        Me.mnuSITG_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSITG_RMIP.HelpContextID = 611000
        Me.mnuSITG_RMIP.Name = "mnuSITG_RMIP"
        Me.mnuSITG_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuSITG_RMIP.Tag = "mnuSITG_RMIP"
        Me.mnuSITG_RMIP.Text = "Situação Titulação (2.18) - Grau &de Instrução"
        '
        'mnuTIT_RMIP
        '
        Me.mnuTIT_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTIT_RMIP.HelpContextID = 612000
        Me.mnuTIT_RMIP.Name = "mnuTIT_RMIP"
        Me.mnuTIT_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuTIT_RMIP.Tag = "mnuTIT_RMIP"
        Me.mnuTIT_RMIP.Text = "&Titulação (2.17)"
        '
        'mnuTITG_RMIP
        '
        Me.mnuTITG_RMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTITG_RMIP.HelpContextID = 613000
        Me.mnuTITG_RMIP.Name = "mnuTITG_RMIP"
        Me.mnuTITG_RMIP.Size = New System.Drawing.Size(309, 22)
        Me.mnuTITG_RMIP.Tag = "mnuTITG_RMIP"
        Me.mnuTITG_RMIP.Text = "Tit&ulação (2.17) - Grau de Instrução"
        '
        'MenuSTESCI_RMP
        '
        Me.MenuSTESCI_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuSTESCI_RMP.Name = "MenuSTESCI_RMP"
        Me.MenuSTESCI_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuSTESCI_RMP.Tag = "MenuSTESCI_RMP"
        Me.MenuSTESCI_RMP.Text = "&Estado Civil (2.15)"
        '
        'MenuES_RMP
        '
        Me.MenuES_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuES_RMP.Name = "MenuES_RMP"
        Me.MenuES_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuES_RMP.Tag = "MenuES_RMP"
        Me.MenuES_RMP.Text = "Esta&do Civil – Estado civil (2.15)"
        '
        'MenuST_RMP
        '
        Me.MenuST_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuST_RMP.Name = "MenuST_RMP"
        Me.MenuST_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuST_RMP.Tag = "MenuST_RMP"
        Me.MenuST_RMP.Text = "&Situação (3.23)"
        '
        'MenuSFC_RMP
        '
        Me.MenuSFC_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuSFC_RMP.Name = "MenuSFC_RMP"
        Me.MenuSFC_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuSFC_RMP.Tag = "MenuSFC_RMP"
        Me.MenuSFC_RMP.Text = "Motivo Afastamento – &Situação Funcionário (3.23)"
        '
        'MenuVIC_RMP
        '
        Me.MenuVIC_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuVIC_RMP.Name = "MenuVIC_RMP"
        Me.MenuVIC_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuVIC_RMP.Tag = "MenuVIC_RMP"
        Me.MenuVIC_RMP.Text = "&Tipo Regime (3.26)"
        '
        'MenuVI_RMP
        '
        Me.MenuVI_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuVI_RMP.Name = "MenuVI_RMP"
        Me.MenuVI_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuVI_RMP.Tag = "MenuVI_RMP"
        Me.MenuVI_RMP.Text = "Tipo Regime - Vínculo E&mpresa (3.26)"
        '
        'MenuGRIN_RMP
        '
        Me.MenuGRIN_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGRIN_RMP.Name = "MenuGRIN_RMP"
        Me.MenuGRIN_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuGRIN_RMP.Tag = "MenuGRIN_RMP"
        Me.MenuGRIN_RMP.Text = "Nivel E&scolaridade (3.29)"
        '
        'MenuCCF_RMP
        '
        Me.MenuCCF_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCCF_RMP.Name = "MenuCCF_RMP"
        Me.MenuCCF_RMP.Size = New System.Drawing.Size(309, 22)
        Me.MenuCCF_RMP.Tag = "MenuCCF_RMP"
        Me.MenuCCF_RMP.Text = "Nível Esc&olaridade – Cargo - (3.29)"
        '
        'MenuPTQ_rmip
        '
        Me.MenuPTQ_rmip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPTQ_rmip.Name = "MenuPTQ_rmip"
        Me.MenuPTQ_rmip.Size = New System.Drawing.Size(309, 22)
        Me.MenuPTQ_rmip.Tag = "MenuPTQ_rmip"
        Me.MenuPTQ_rmip.Text = "&Quadro (3.34)"
        '
        'MenuPTQQ_remip
        '
        Me.MenuPTQQ_remip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPTQQ_remip.Name = "MenuPTQQ_remip"
        Me.MenuPTQQ_remip.Size = New System.Drawing.Size(309, 22)
        Me.MenuPTQQ_remip.Tag = "MenuPTQD_remip"
        Me.MenuPTQQ_remip.Text = "Q&uadro - Cargo (3.34 a 3.40)"
        '
        'mnuRmipCadastro_RMP
        '
        Me.mnuRmipCadastro_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRmipCadastro_RMP.Name = "mnuRmipCadastro_RMP"
        Me.mnuRmipCadastro_RMP.Size = New System.Drawing.Size(309, 22)
        Me.mnuRmipCadastro_RMP.Tag = "mnuRmipCadastro_RMP"
        Me.mnuRmipCadastro_RMP.Text = "Manu&tenção Cadastral (3.30)"
        '
        'mnuRmipLocal_RMP
        '
        Me.mnuRmipLocal_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRmipLocal_RMP.Name = "mnuRmipLocal_RMP"
        Me.mnuRmipLocal_RMP.Size = New System.Drawing.Size(309, 22)
        Me.mnuRmipLocal_RMP.Tag = "mnuRmipLocal_RMP"
        Me.mnuRmipLocal_RMP.Text = "&Localização Trabalho (3.33)"
        '
        'mnuRmipFundo_RMP
        '
        Me.mnuRmipFundo_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRmipFundo_RMP.Name = "mnuRmipFundo_RMP"
        Me.mnuRmipFundo_RMP.Size = New System.Drawing.Size(309, 22)
        Me.mnuRmipFundo_RMP.Tag = "mnuRmipFundo_RMP"
        Me.mnuRmipFundo_RMP.Text = "Tipo Fundo - &Vínculo Empresa (3.43)"
        '
        'MenuG_RMP
        '
        Me.MenuG_RMP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGG_RMP})
        Me.MenuG_RMP.Name = "MenuG_RMP"
        Me.MenuG_RMP.Size = New System.Drawing.Size(81, 20)
        Me.MenuG_RMP.Tag = "MenuG_RMP"
        Me.MenuG_RMP.Text = "&Gera Arquivo"
        '
        'menuGG_RMP
        '
        Me.menuGG_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGG_RMP.Name = "menuGG_RMP"
        Me.menuGG_RMP.Size = New System.Drawing.Size(166, 22)
        Me.menuGG_RMP.Tag = "menuGG_RMP"
        Me.menuGG_RMP.Text = "&Gera Arquivo RMIP"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_RMP, Me.mnuSupGrupo, Me.mnuSupVisualiza_RMP})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_RMP
        '
        Me.mnuEventos_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_RMP.HelpContextID = 990120000
        Me.mnuEventos_RMP.Name = "mnuEventos_RMP"
        Me.mnuEventos_RMP.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_RMP.Tag = "mnuEventos_RMP"
        Me.mnuEventos_RMP.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_RMP
        '
        Me.mnuSupVisualiza_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_RMP.Name = "mnuSupVisualiza_RMP"
        Me.mnuSupVisualiza_RMP.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_RMP.Tag = "mnuSupVisualiza_RMP"
        Me.mnuSupVisualiza_RMP.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_RMP, Me.mnusobretrs, Me.mnusobresobre_RMP})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_RMP
        '
        Me.mnusobreajuda_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_RMP.Name = "mnusobreajuda_RMP"
        Me.mnusobreajuda_RMP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_RMP.Tag = "mnusobreajuda_RMP"
        Me.mnusobreajuda_RMP.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_RMP
        '
        Me.mnusobresobre_RMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_RMP.Name = "mnusobresobre_RMP"
        Me.mnusobresobre_RMP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_RMP.Tag = "mnusobresobre_RMP"
        Me.mnusobresobre_RMP.Text = "&Sobre o GPcetil"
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
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(221, 254)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal RMP"
        Me.Text = " RMIP"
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
