<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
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

    Private components As System.ComponentModel.IContainer

    'O Windows Form Designer precisa do seguinte procedimento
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
        Me.menuT_SSE = New SUControls.SUMenu()
        Me.MenuAT_SSE = New SUControls.SUMenu()
        Me.MenuATC_SSE = New SUControls.SUMenu()
        Me.MenuATL_SSE = New SUControls.SUMenu()
        Me.MenuATB_SSE = New SUControls.SUMenu()
        Me.MenuATP_ATV = New SUControls.SUMenu()
        Me.MenuATP_SSE = New SUControls.SUMenu()
        Me.MenuATI_SSE = New SUControls.SUMenu()
        Me.MenuATV_SSE = New SUControls.SUMenu()
        Me.MenuATV_ESTCIV = New SUControls.SUMenu()
        Me.MenuATV_SITFUNC = New SUControls.SUMenu()
        Me.MenuTG_SSE = New SUControls.SUMenu()
        Me.mnuSupCopiaSalva = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusaida_SSE = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_SSE = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_SSE = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_SSE = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_SSE = New SUControls.SUMenu()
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuT_SSE, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'menuT_SSE
        '
        Me.menuT_SSE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAT_SSE, Me.MenuTG_SSE, Me.mnuSupCopiaSalva, Me.mnusaida_SSE})
        Me.menuT_SSE.Name = "menuT_SSE"
        Me.menuT_SSE.Size = New System.Drawing.Size(77, 20)
        Me.menuT_SSE.Tag = "menuT_SSE"
        Me.menuT_SSE.Text = "&CALBEFEN-Fundo"
        '
        'MenuAT_SSE
        '
        Me.MenuAT_SSE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuATC_SSE, Me.MenuATL_SSE, Me.MenuATB_SSE, Me.MenuATP_ATV, Me.MenuATP_SSE, Me.MenuATI_SSE, Me.MenuATV_SSE, Me.MenuATV_ESTCIV, Me.MenuATV_SITFUNC})
        Me.MenuAT_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuAT_SSE.Name = "MenuAT_SSE"
        Me.MenuAT_SSE.Size = New System.Drawing.Size(136, 22)
        Me.MenuAT_SSE.Tag = "MenuAT_SSE"
        Me.MenuAT_SSE.Text = "&Tabela"
        '
        'MenuATC_SSE
        '
        Me.MenuATC_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATC_SSE.Name = "MenuATC_SSE"
        Me.MenuATC_SSE.Size = New System.Drawing.Size(258, 22)
        Me.MenuATC_SSE.Tag = "MenuATC_SSE"
        Me.MenuATC_SSE.Text = "&Carreira"
        '
        'MenuATL_SSE
        '
        Me.MenuATL_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATL_SSE.Name = "MenuATL_SSE"
        Me.MenuATL_SSE.Size = New System.Drawing.Size(258, 22)
        Me.MenuATL_SSE.Tag = "MenuATL"
        Me.MenuATL_SSE.Text = "&Lotação"
        '
        'MenuATB_SSE
        '
        Me.MenuATB_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATB_SSE.Name = "MenuATB_SSE"
        Me.MenuATB_SSE.Size = New System.Drawing.Size(258, 22)
        Me.MenuATB_SSE.Tag = "MenuATB_SSE"
        Me.MenuATB_SSE.Text = "Tipo de &Benefício"
        '
        'MenuATP_ATV
        '
        Me.MenuATP_ATV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATP_ATV.Name = "MenuATP_ATV"
        Me.MenuATP_ATV.Size = New System.Drawing.Size(258, 22)
        Me.MenuATP_ATV.Tag = "MenuATP_ATV"
        Me.MenuATP_ATV.Text = "Manutenção Cadastral de &Ativos"
        '
        'MenuATP_SSE
        '
        Me.MenuATP_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATP_SSE.Name = "MenuATP_SSE"
        Me.MenuATP_SSE.Size = New System.Drawing.Size(258, 22)
        Me.MenuATP_SSE.Tag = "MenuATP_SSE"
        Me.MenuATP_SSE.Text = "Manutenção Cadastral de &Pensionistas"
        '
        'MenuATI_SSE
        '
        Me.MenuATI_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATI_SSE.Name = "MenuATI_SSE"
        Me.MenuATI_SSE.Size = New System.Drawing.Size(258, 22)
        Me.MenuATI_SSE.Tag = "MenuATI_SSE"
        Me.MenuATI_SSE.Text = "T&ipo de Vínculo dos Ativos"
        '
        'MenuATV_SSE
        '
        Me.MenuATV_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATV_SSE.Name = "MenuATV_SSE"
        Me.MenuATV_SSE.Size = New System.Drawing.Size(258, 22)
        Me.MenuATV_SSE.Tag = "MenuATV_SSE"
        Me.MenuATV_SSE.Text = "&Verba"
        '
        'MenuATV_ESTCIV
        '
        Me.MenuATV_ESTCIV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATV_ESTCIV.Name = "MenuATV_ESTCIV"
        Me.MenuATV_ESTCIV.Size = New System.Drawing.Size(258, 22)
        Me.MenuATV_ESTCIV.Tag = "MenuATV_ESTCIV"
        Me.MenuATV_ESTCIV.Text = "&Estado Civil"
        '
        'MenuATV_SITFUNC
        '
        Me.MenuATV_SITFUNC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuATV_SITFUNC.Name = "MenuATV_SITFUNC"
        Me.MenuATV_SITFUNC.Size = New System.Drawing.Size(258, 22)
        Me.MenuATV_SITFUNC.Tag = "MenuATV_SITFUNC"
        Me.MenuATV_SITFUNC.Text = "&Situação Funcional"
        '
        'MenuTG_SSE
        '
        Me.MenuTG_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTG_SSE.Name = "MenuTG_SSE"
        Me.MenuTG_SSE.Size = New System.Drawing.Size(136, 22)
        Me.MenuTG_SSE.Tag = "MenuTG_SSE"
        Me.MenuTG_SSE.Text = "&Gera Arquivo"
        '
        'mnuSupCopiaSalva
        '
        Me.mnuSupCopiaSalva.Name = "mnuSupCopiaSalva"
        Me.mnuSupCopiaSalva.Size = New System.Drawing.Size(133, 6)
        '
        'mnusaida_SSE
        '
        Me.mnusaida_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusaida_SSE.Name = "mnusaida_SSE"
        Me.mnusaida_SSE.Size = New System.Drawing.Size(136, 22)
        Me.mnusaida_SSE.Tag = "mnusaida_SSE"
        Me.mnusaida_SSE.Text = "&Saída"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_SSE, Me.mnuSupGrupo, Me.mnuSupVisualiza_SSE})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_SSE
        '
        Me.mnuEventos_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_SSE.HelpContextID = 990120000
        Me.mnuEventos_SSE.Name = "mnuEventos_SSE"
        Me.mnuEventos_SSE.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_SSE.Tag = "mnuEventos_SSE"
        Me.mnuEventos_SSE.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_SSE
        '
        Me.mnuSupVisualiza_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_SSE.Name = "mnuSupVisualiza_SSE"
        Me.mnuSupVisualiza_SSE.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_SSE.Tag = "mnuSupVisualiza_SSE"
        Me.mnuSupVisualiza_SSE.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_SSE, Me.mnusobretrs, Me.mnusobresobre_SSE})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_SSE
        '
        Me.mnusobreajuda_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_SSE.Name = "mnusobreajuda_SSE"
        Me.mnusobreajuda_SSE.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_SSE.Tag = "mnusobreajuda_SSE"
        Me.mnusobreajuda_SSE.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_SSE
        '
        Me.mnusobresobre_SSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_SSE.Name = "mnusobresobre_SSE"
        Me.mnusobresobre_SSE.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_SSE.Tag = "mnusobresobre_SSE"
        Me.mnusobresobre_SSE.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(626, 178)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(162, 323)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal SSE"
        Me.Text = "CALBEFEN-Fundo"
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
    Public WithEvents menuT_SSE As SUControls.SUMenu
    Public WithEvents MenuAT_SSE As SUControls.SUMenu
    Public WithEvents MenuATC_SSE As SUControls.SUMenu
    Public WithEvents MenuATL_SSE As SUControls.SUMenu
    Public WithEvents MenuATB_SSE As SUControls.SUMenu
    Public WithEvents MenuATP_ATV As SUControls.SUMenu
    Public WithEvents MenuATP_SSE As SUControls.SUMenu
    Public WithEvents MenuATI_SSE As SUControls.SUMenu
    Public WithEvents MenuATV_SSE As SUControls.SUMenu
    Public WithEvents MenuATV_ESTCIV As SUControls.SUMenu
    Public WithEvents MenuATV_SITFUNC As SUControls.SUMenu
    Public WithEvents MenuTG_SSE As SUControls.SUMenu
    Public WithEvents mnuSupCopiaSalva As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusaida_SSE As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_SSE As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_SSE As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_SSE As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_SSE As SUControls.SUMenu
End Class
