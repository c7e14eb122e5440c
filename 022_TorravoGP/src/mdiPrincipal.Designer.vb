<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
#Region "Código gerado pelo Windows Form Designer (Designer do Windows Forms) "

    'UserForm overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'OBSERVAÇÃO: o procedimento a seguir é requerido pelo Windows Form Designer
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
        Me.menuF_FUN = New SUControls.SUMenu()
        Me.MenuFPR = New SUControls.SUMenu()
        Me.menuOL_FUN = New SUControls.SUMenu()
        Me.MenuFI_FUN = New SUControls.SUMenu()
        Me.MenuGD_FUN = New SUControls.SUMenu()
        Me.MenuTV_FUN = New SUControls.SUMenu()
        Me.MenuG_FUN = New SUControls.SUMenu()
        Me.menuFTR_FUN = New SUControls.SUMenu()
        Me.menuFTRE_FUN = New SUControls.SUMenu()
        Me.mnuSupCopiaSalva = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusaida_FUN = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_FUN = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_FUN = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_FUN = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_FUN = New SUControls.SUMenu()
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuF_FUN, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'menuF_FUN
        '
        Me.menuF_FUN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFPR, Me.MenuG_FUN, Me.menuFTR_FUN, Me.mnuSupCopiaSalva, Me.mnusaida_FUN})
        Me.menuF_FUN.Name = "menuF_FUN"
        Me.menuF_FUN.Size = New System.Drawing.Size(140, 20)
        Me.menuF_FUN.Tag = "menuF_FUN"
        Me.menuF_FUN.Text = "&Fundo Previdência Social"
        '
        'MenuFPR
        '
        Me.MenuFPR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuOL_FUN, Me.MenuFI_FUN, Me.MenuGD_FUN, Me.MenuTV_FUN})
        Me.MenuFPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuFPR.Name = "MenuFPR"
        Me.MenuFPR.Size = New System.Drawing.Size(136, 22)
        Me.MenuFPR.Tag = "MenuFPR"
        Me.MenuFPR.Text = "&Tabelas"
        '
        'menuOL_FUN
        '
        Me.menuOL_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuOL_FUN.Name = "menuOL_FUN"
        Me.menuOL_FUN.Size = New System.Drawing.Size(182, 22)
        Me.menuOL_FUN.Tag = "menuOL_FUN"
        Me.menuOL_FUN.Text = "&Localização"
        '
        'MenuFI_FUN
        '
        Me.MenuFI_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuFI_FUN.Name = "MenuFI_FUN"
        Me.MenuFI_FUN.Size = New System.Drawing.Size(182, 22)
        Me.MenuFI_FUN.Tag = "MenuFI_FUN"
        Me.MenuFI_FUN.Text = "T&ipo Aposentadoria"
        '
        'MenuGD_FUN
        '
        Me.MenuGD_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGD_FUN.Name = "MenuGD_FUN"
        Me.MenuGD_FUN.Size = New System.Drawing.Size(182, 22)
        Me.MenuGD_FUN.Tag = "MenuGD_FUN"
        Me.MenuGD_FUN.Text = "&Tipos de Dependência"
        '
        'MenuTV_FUN
        '
        Me.MenuTV_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTV_FUN.Name = "MenuTV_FUN"
        Me.MenuTV_FUN.Size = New System.Drawing.Size(182, 22)
        Me.MenuTV_FUN.Tag = "MenuTV_FUN"
        Me.MenuTV_FUN.Text = "&Verba"
        '
        'MenuG_FUN
        '
        Me.MenuG_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuG_FUN.Name = "MenuG_FUN"
        Me.MenuG_FUN.Size = New System.Drawing.Size(136, 22)
        Me.MenuG_FUN.Tag = "MenuG_FUN"
        Me.MenuG_FUN.Text = "&Gera Arquivo"
        '
        'menuFTR_FUN
        '
        Me.menuFTR_FUN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFTRE_FUN})
        Me.menuFTR_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFTR_FUN.Name = "menuFTR_FUN"
        Me.menuFTR_FUN.Size = New System.Drawing.Size(136, 22)
        Me.menuFTR_FUN.Tag = "menuFTR_FUN"
        Me.menuFTR_FUN.Text = "&Relatório"
        '
        'menuFTRE_FUN
        '
        Me.menuFTRE_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFTRE_FUN.Name = "menuFTRE_FUN"
        Me.menuFTRE_FUN.Size = New System.Drawing.Size(174, 22)
        Me.menuFTRE_FUN.Tag = "menuFTRE_FUN"
        Me.menuFTRE_FUN.Text = "&Extrato Contribuições"
        '
        'mnuSupCopiaSalva
        '
        Me.mnuSupCopiaSalva.Name = "mnuSupCopiaSalva"
        Me.mnuSupCopiaSalva.Size = New System.Drawing.Size(133, 6)
        '
        'mnusaida_FUN
        '
        Me.mnusaida_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusaida_FUN.Name = "mnusaida_FUN"
        Me.mnusaida_FUN.Size = New System.Drawing.Size(136, 22)
        Me.mnusaida_FUN.Tag = "mnusaida_FUN"
        Me.mnusaida_FUN.Text = "&Saída"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_FUN, Me.mnuSupGrupo, Me.mnuSupVisualiza_FUN})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_FUN
        '
        Me.mnuEventos_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_FUN.HelpContextID = 990120000
        Me.mnuEventos_FUN.Name = "mnuEventos_FUN"
        Me.mnuEventos_FUN.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_FUN.Tag = "mnuEventos_FUN"
        Me.mnuEventos_FUN.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_FUN
        '
        Me.mnuSupVisualiza_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_FUN.Name = "mnuSupVisualiza_FUN"
        Me.mnuSupVisualiza_FUN.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_FUN.Tag = "mnuSupVisualiza_FUN"
        Me.mnuSupVisualiza_FUN.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_FUN, Me.mnusobretrs, Me.mnusobresobre_FUN})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_FUN
        '
        Me.mnusobreajuda_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_FUN.Name = "mnusobreajuda_FUN"
        Me.mnusobreajuda_FUN.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_FUN.Tag = "mnusobreajuda_FUN"
        Me.mnusobreajuda_FUN.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_FUN
        '
        Me.mnusobresobre_FUN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_FUN.Name = "mnusobresobre_FUN"
        Me.mnusobresobre_FUN.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_FUN.Tag = "mnusobresobre_FUN"
        Me.mnusobresobre_FUN.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(626, 178)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpContextID = 271000
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(355, 156)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal FUN"
        Me.Text = "FUNPR Fundo Previdência Social"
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
    Public WithEvents menuF_FUN As SUControls.SUMenu
    Public WithEvents MenuFPR As SUControls.SUMenu
    Public WithEvents menuOL_FUN As SUControls.SUMenu
    Public WithEvents MenuFI_FUN As SUControls.SUMenu
    Public WithEvents MenuGD_FUN As SUControls.SUMenu
    Public WithEvents MenuTV_FUN As SUControls.SUMenu
    Public WithEvents MenuG_FUN As SUControls.SUMenu
    Public WithEvents menuFTR_FUN As SUControls.SUMenu
    Public WithEvents menuFTRE_FUN As SUControls.SUMenu
    Public WithEvents mnuSupCopiaSalva As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusaida_FUN As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_FUN As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_FUN As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_FUN As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_FUN As SUControls.SUMenu
#End Region
End Class
