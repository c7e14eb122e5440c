<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar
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
        Me.Menup_SIP = New SUControls.SUMenu
        Me.MenuPP_SIP = New SUControls.SUMenu
        Me.mnuPAP_SIP = New SUControls.SUMenu
        Me.mnuSupCopiaSalva = New System.Windows.Forms.ToolStripSeparator
        Me.mnusaida_SIP = New SUControls.SUMenu
        Me.MenuT_SIP = New SUControls.SUMenu
        Me.MenuTD_SIP = New SUControls.SUMenu
        Me.MenuEC_SIP = New SUControls.SUMenu
        Me.menuMA_SIP = New SUControls.SUMenu
        Me.menuOL_SIP = New SUControls.SUMenu
        Me.MenuGD_SIP = New SUControls.SUMenu
        Me.MenuTV_SIP = New SUControls.SUMenu
        Me.MenuVO_SIP = New SUControls.SUMenu
        Me.MenuTC_SIP = New SUControls.SUMenu
        Me.MenuTPServiço_SIP = New SUControls.SUMenu
        Me.MenuTPAposentadoria_SIP = New SUControls.SUMenu
        Me.MenuTPAtoLegal_SIP = New SUControls.SUMenu
        Me.MenuMotIniRelDep_SIP = New SUControls.SUMenu
        Me.MenuMotFimRelDep_SIP = New SUControls.SUMenu
        Me.MenuCargp_SIP = New SUControls.SUMenu
        Me.mnuEscolaridade = New SUControls.SUMenu
        Me.mnuSituacaoContrato = New SUControls.SUMenu
        Me.menuG_SIP = New SUControls.SUMenu
        Me.menuGG_SIP = New SUControls.SUMenu
        Me.menuGeraXML_SIP = New SUControls.SUMenu
        Me.mnuSup = New SUControls.SUMenu
        Me.mnuEventos_SIP = New SUControls.SUMenu
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSupVisualiza_SIP = New SUControls.SUMenu
        Me.mnusobre = New SUControls.SUMenu
        Me.mnusobreajuda_SIP = New SUControls.SUMenu
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator
        Me.mnusobresobre_SIP = New SUControls.SUMenu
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
        Me.stbMDI.Location = New System.Drawing.Point(0, 183)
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menup_SIP, Me.MenuT_SIP, Me.menuG_SIP, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'Menup_SIP
        '
        Me.Menup_SIP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPP_SIP, Me.mnuPAP_SIP, Me.mnuSupCopiaSalva, Me.mnusaida_SIP})
        Me.Menup_SIP.Name = "Menup_SIP"
        Me.Menup_SIP.Size = New System.Drawing.Size(92, 20)
        Me.Menup_SIP.Tag = "MenuP_SIP"
        Me.Menup_SIP.Text = "&Parametrização"
        '
        'MenuPP_SIP
        '
        Me.MenuPP_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPP_SIP.Name = "MenuPP_SIP"
        Me.MenuPP_SIP.Size = New System.Drawing.Size(261, 22)
        Me.MenuPP_SIP.Tag = "MenuPP_SIP"
        Me.MenuPP_SIP.Text = "&Parametrização SIPREV"
        '
        'mnuPAP_SIP
        '
        Me.mnuPAP_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPAP_SIP.HelpContextID = 750000
        Me.mnuPAP_SIP.Name = "mnuPAP_SIP"
        Me.mnuPAP_SIP.Size = New System.Drawing.Size(261, 22)
        Me.mnuPAP_SIP.Tag = "mnuPAP_SIP"
        Me.mnuPAP_SIP.Text = "P&arametrização de Abono Permanência"
        '
        'mnuSupCopiaSalva
        '
        Me.mnuSupCopiaSalva.Name = "mnuSupCopiaSalva"
        Me.mnuSupCopiaSalva.Size = New System.Drawing.Size(258, 6)
        '
        'mnusaida_SIP
        '
        Me.mnusaida_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusaida_SIP.Name = "mnusaida_SIP"
        Me.mnusaida_SIP.Size = New System.Drawing.Size(261, 22)
        Me.mnusaida_SIP.Tag = "mnusaida_SIP"
        Me.mnusaida_SIP.Text = "&Saída"
        '
        'MenuT_SIP
        '
        Me.MenuT_SIP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTD_SIP, Me.MenuEC_SIP, Me.menuMA_SIP, Me.menuOL_SIP, Me.MenuGD_SIP, Me.MenuTV_SIP, Me.MenuVO_SIP, Me.MenuTC_SIP, Me.MenuTPServiço_SIP, Me.MenuTPAposentadoria_SIP, Me.MenuTPAtoLegal_SIP, Me.MenuMotIniRelDep_SIP, Me.MenuMotFimRelDep_SIP, Me.MenuCargp_SIP, Me.mnuEscolaridade, Me.mnuSituacaoContrato})
        Me.MenuT_SIP.Name = "MenuT_SIP"
        Me.MenuT_SIP.Size = New System.Drawing.Size(57, 20)
        Me.MenuT_SIP.Tag = "MenuT_SIP"
        Me.MenuT_SIP.Text = "&Tabelas"
        '
        'MenuTD_SIP
        '
        Me.MenuTD_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTD_SIP.Name = "MenuTD_SIP"
        Me.MenuTD_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuTD_SIP.Tag = "MenuTD_SIP"
        Me.MenuTD_SIP.Text = "&Dependente"
        Me.MenuTD_SIP.Visible = False
        '
        'MenuEC_SIP
        '
        Me.MenuEC_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEC_SIP.HelpContextID = 752000
        Me.MenuEC_SIP.Name = "MenuEC_SIP"
        Me.MenuEC_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuEC_SIP.Tag = "MenuEC_SIP"
        Me.MenuEC_SIP.Text = "&Estado Civil"
        '
        'menuMA_SIP
        '
        Me.menuMA_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuMA_SIP.HelpContextID = 240000
        Me.menuMA_SIP.Name = "menuMA_SIP"
        Me.menuMA_SIP.Size = New System.Drawing.Size(296, 22)
        Me.menuMA_SIP.Tag = "menuMA_SIP"
        Me.menuMA_SIP.Text = "&Motivo do Afastamento"
        '
        'menuOL_SIP
        '
        Me.menuOL_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuOL_SIP.Name = "menuOL_SIP"
        Me.menuOL_SIP.Size = New System.Drawing.Size(296, 22)
        Me.menuOL_SIP.Tag = "menuOL_SIP"
        Me.menuOL_SIP.Text = "&Órgão por Lotação"
        '
        'MenuGD_SIP
        '
        Me.MenuGD_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGD_SIP.HelpContextID = 247000
        Me.MenuGD_SIP.Name = "MenuGD_SIP"
        Me.MenuGD_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuGD_SIP.Tag = "MenuGD_SIP"
        Me.MenuGD_SIP.Text = "&Tipos de Dependência"
        '
        'MenuTV_SIP
        '
        Me.MenuTV_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTV_SIP.Name = "MenuTV_SIP"
        Me.MenuTV_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuTV_SIP.Tag = "MenuTV_SIP"
        Me.MenuTV_SIP.Text = "&Verba"
        '
        'MenuVO_SIP
        '
        Me.MenuVO_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuVO_SIP.HelpContextID = 248000
        Me.MenuVO_SIP.Name = "MenuVO_SIP"
        Me.MenuVO_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuVO_SIP.Tag = "MenuVO_SIP"
        Me.MenuVO_SIP.Text = "Ví&nculos "
        '
        'MenuTC_SIP
        '
        Me.MenuTC_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTC_SIP.Name = "MenuTC_SIP"
        Me.MenuTC_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuTC_SIP.Tag = "MenuTC_SIP"
        Me.MenuTC_SIP.Text = "&Tipo Cargo"
        '
        'MenuTPServiço_SIP
        '
        Me.MenuTPServiço_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTPServiço_SIP.Name = "MenuTPServiço_SIP"
        Me.MenuTPServiço_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuTPServiço_SIP.Tag = "MenuTPServiço_SIP"
        Me.MenuTPServiço_SIP.Text = "Tipo Empresa (TS) - &Serviço Público"
        '
        'MenuTPAposentadoria_SIP
        '
        Me.MenuTPAposentadoria_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTPAposentadoria_SIP.Name = "MenuTPAposentadoria_SIP"
        Me.MenuTPAposentadoria_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuTPAposentadoria_SIP.Tag = "MenuTPAposentadoria_"
        Me.MenuTPAposentadoria_SIP.Text = "Tipo Aposentadoria - &Código do Beneficio"
        '
        'MenuTPAtoLegal_SIP
        '
        Me.MenuTPAtoLegal_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTPAtoLegal_SIP.HelpContextID = 579000
        Me.MenuTPAtoLegal_SIP.Name = "MenuTPAtoLegal_SIP"
        Me.MenuTPAtoLegal_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuTPAtoLegal_SIP.Tag = "MenuTPAtoLegal_SIP"
        Me.MenuTPAtoLegal_SIP.Text = "Tipo do Ato &Legal"
        '
        'MenuMotIniRelDep_SIP
        '
        Me.MenuMotIniRelDep_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuMotIniRelDep_SIP.HelpContextID = 580000
        Me.MenuMotIniRelDep_SIP.Name = "MenuMotIniRelDep_SIP"
        Me.MenuMotIniRelDep_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuMotIniRelDep_SIP.Tag = "MenuMotIniRelDep_SIP"
        Me.MenuMotIniRelDep_SIP.Text = "Motivos do Início da &Relação de Dependência"
        '
        'MenuMotFimRelDep_SIP
        '
        Me.MenuMotFimRelDep_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuMotFimRelDep_SIP.HelpContextID = 581000
        Me.MenuMotFimRelDep_SIP.Name = "MenuMotFimRelDep_SIP"
        Me.MenuMotFimRelDep_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuMotFimRelDep_SIP.Tag = "MenuMotFimRelDep_SIP"
        Me.MenuMotFimRelDep_SIP.Text = "Motivos do &Fim da Relação de Dependência"
        '
        'MenuCargp_SIP
        '
        Me.MenuCargp_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCargp_SIP.HelpContextID = 578000
        Me.MenuCargp_SIP.Name = "MenuCargp_SIP"
        Me.MenuCargp_SIP.Size = New System.Drawing.Size(296, 22)
        Me.MenuCargp_SIP.Tag = "MenuCargp_SIP"
        Me.MenuCargp_SIP.Text = "C&argos"
        '
        'mnuEscolaridade
        '
        Me.mnuEscolaridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEscolaridade.HelpContextID = 583000
        Me.mnuEscolaridade.Name = "mnuEscolaridade"
        Me.mnuEscolaridade.Size = New System.Drawing.Size(296, 22)
        Me.mnuEscolaridade.Tag = "mnuEscolaridade"
        Me.mnuEscolaridade.Text = "Esco&laridade"
        '
        'mnuSituacaoContrato
        '
        Me.mnuSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSituacaoContrato.HelpContextID = 831000
        Me.mnuSituacaoContrato.Name = "mnuSituacaoContrato"
        Me.mnuSituacaoContrato.Size = New System.Drawing.Size(296, 22)
        Me.mnuSituacaoContrato.Tag = "mnuSituacaoContrato"
        Me.mnuSituacaoContrato.Text = "Sit&uação do Contrato"
        '
        'menuG_SIP
        '
        Me.menuG_SIP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGG_SIP, Me.menuGeraXML_SIP})
        Me.menuG_SIP.Name = "menuG_SIP"
        Me.menuG_SIP.Size = New System.Drawing.Size(81, 20)
        Me.menuG_SIP.Tag = "MenuG_SIP"
        Me.menuG_SIP.Text = "&Gera Arquivo"
        '
        'menuGG_SIP
        '
        Me.menuGG_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGG_SIP.Name = "menuGG_SIP"
        Me.menuGG_SIP.Size = New System.Drawing.Size(220, 22)
        Me.menuGG_SIP.Tag = "menuGG_SIP"
        Me.menuGG_SIP.Text = "&Gera Arquivo SIPREV"
        '
        'menuGeraXML_SIP
        '
        Me.menuGeraXML_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGeraXML_SIP.HelpContextID = 330000
        Me.menuGeraXML_SIP.Name = "menuGeraXML_SIP"
        Me.menuGeraXML_SIP.Size = New System.Drawing.Size(220, 22)
        Me.menuGeraXML_SIP.Tag = "menuGeraXML_SIP"
        Me.menuGeraXML_SIP.Text = "Gera Arquivo SIPREV em &XML"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_SIP, Me.mnuSupGrupo, Me.mnuSupVisualiza_SIP})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_SIP
        '
        Me.mnuEventos_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_SIP.HelpContextID = 990120000
        Me.mnuEventos_SIP.Name = "mnuEventos_SIP"
        Me.mnuEventos_SIP.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_SIP.Tag = "mnuEventos"
        Me.mnuEventos_SIP.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_SIP
        '
        Me.mnuSupVisualiza_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_SIP.Name = "mnuSupVisualiza_SIP"
        Me.mnuSupVisualiza_SIP.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_SIP.Tag = "mnuSupVisualiza_SIP"
        Me.mnuSupVisualiza_SIP.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_SIP, Me.mnusobretrs, Me.mnusobresobre_SIP})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_SIP
        '
        Me.mnusobreajuda_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_SIP.Name = "mnusobreajuda_SIP"
        Me.mnusobreajuda_SIP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_SIP.Tag = "mnusobreajuda_SIP"
        Me.mnusobreajuda_SIP.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_SIP
        '
        Me.mnusobresobre_SIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_SIP.Name = "mnusobresobre_SIP"
        Me.mnusobresobre_SIP.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_SIP.Tag = "mnusobresobre_SIP"
        Me.mnusobresobre_SIP.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(626, 204)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpContextID = 233000
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(245, 381)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão  Pessoal SI"
        Me.Text = "SIPREV"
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
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu
    Public WithEvents Menup_SIP As SUControls.SUMenu
    Public WithEvents MenuPP_SIP As SUControls.SUMenu
    Public WithEvents mnuPAP_SIP As SUControls.SUMenu
    Public WithEvents mnuSupCopiaSalva As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusaida_SIP As SUControls.SUMenu
    Public WithEvents MenuT_SIP As SUControls.SUMenu
    Public WithEvents MenuTD_SIP As SUControls.SUMenu
    Public WithEvents MenuEC_SIP As SUControls.SUMenu
    Public WithEvents menuMA_SIP As SUControls.SUMenu
    Public WithEvents menuOL_SIP As SUControls.SUMenu
    Public WithEvents MenuGD_SIP As SUControls.SUMenu
    Public WithEvents MenuTV_SIP As SUControls.SUMenu
    Public WithEvents MenuVO_SIP As SUControls.SUMenu
    Public WithEvents MenuTC_SIP As SUControls.SUMenu
    Public WithEvents MenuTPServiço_SIP As SUControls.SUMenu
    Public WithEvents MenuTPAposentadoria_SIP As SUControls.SUMenu
    Public WithEvents MenuTPAtoLegal_SIP As SUControls.SUMenu
    Public WithEvents MenuMotIniRelDep_SIP As SUControls.SUMenu
    Public WithEvents MenuMotFimRelDep_SIP As SUControls.SUMenu
    Public WithEvents MenuCargp_SIP As SUControls.SUMenu
    Public WithEvents mnuEscolaridade As SUControls.SUMenu
    Public WithEvents mnuSituacaoContrato As SUControls.SUMenu
    Public WithEvents menuG_SIP As SUControls.SUMenu
    Public WithEvents menuGG_SIP As SUControls.SUMenu
    Public WithEvents menuGeraXML_SIP As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_SIP As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_SIP As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_SIP As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_SIP As SUControls.SUMenu
#End Region
End Class
