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
    'O código a seguir pode ser modificado usando o Windows Form Designer.  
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
        Me.MenuP_Prb = New SUControls.SUMenu()
        Me.MenuPC_Prb = New SUControls.SUMenu()
        Me.MenuPV_Prb = New SUControls.SUMenu()
        Me.MenuG_Prb = New SUControls.SUMenu()
        Me.MenuGG_Prb = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_Prb = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_Prb = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_Prb = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_Prb = New SUControls.SUMenu()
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
        Me.stbMDI.Location = New System.Drawing.Point(0, 158)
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuP_Prb, Me.MenuG_Prb, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(625, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'MenuP_Prb
        '
        Me.MenuP_Prb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPC_Prb, Me.MenuPV_Prb})
        Me.MenuP_Prb.HelpContextID = 528010
        Me.MenuP_Prb.Name = "MenuP_Prb"
        Me.MenuP_Prb.Size = New System.Drawing.Size(92, 20)
        Me.MenuP_Prb.Tag = "MenuP_Prb"
        Me.MenuP_Prb.Text = "&Parametrização"
        '
        'MenuPC_Prb
        '
        Me.MenuPC_Prb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPC_Prb.HelpContextID = 557100
        Me.MenuPC_Prb.Name = "MenuPC_Prb"
        Me.MenuPC_Prb.Size = New System.Drawing.Size(164, 22)
        Me.MenuPC_Prb.Tag = "MenuPC_Prb"
        Me.MenuPC_Prb.Text = "&Cargo de Professor"
        '
        'MenuPV_Prb
        '
        Me.MenuPV_Prb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPV_Prb.HelpContextID = 558000
        Me.MenuPV_Prb.Name = "MenuPV_Prb"
        Me.MenuPV_Prb.Size = New System.Drawing.Size(164, 22)
        Me.MenuPV_Prb.Tag = "MenuPV_Prb"
        Me.MenuPV_Prb.Text = "&Verbas"
        '
        'MenuG_Prb
        '
        Me.MenuG_Prb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuGG_Prb})
        Me.MenuG_Prb.HelpContextID = 528800
        Me.MenuG_Prb.Name = "MenuG_Prb"
        Me.MenuG_Prb.Size = New System.Drawing.Size(60, 20)
        Me.MenuG_Prb.Tag = "MenuG_Prb"
        Me.MenuG_Prb.Text = "&Geração"
        '
        'MenuGG_Prb
        '
        Me.MenuGG_Prb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGG_Prb.HelpContextID = 559000
        Me.MenuGG_Prb.Name = "MenuGG_Prb"
        Me.MenuGG_Prb.Size = New System.Drawing.Size(136, 22)
        Me.MenuGG_Prb.Tag = "MenuGG_Prb"
        Me.MenuGG_Prb.Text = "&Gera Arquivo"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_Prb, Me.mnuSupGrupo, Me.mnuSupVisualiza_Prb})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_Prb
        '
        Me.mnuEventos_Prb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_Prb.HelpContextID = 990120000
        Me.mnuEventos_Prb.Name = "mnuEventos_Prb"
        Me.mnuEventos_Prb.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_Prb.Tag = "mnuEventos_Prb"
        Me.mnuEventos_Prb.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_Prb
        '
        Me.mnuSupVisualiza_Prb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_Prb.Name = "mnuSupVisualiza_Prb"
        Me.mnuSupVisualiza_Prb.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_Prb.Tag = "mnuSupVisualiza_PBS"
        Me.mnuSupVisualiza_Prb.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_Prb, Me.mnusobretrs, Me.mnusobresobre_Prb})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_Prb
        '
        Me.mnusobreajuda_Prb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_Prb.Name = "mnusobreajuda_Prb"
        Me.mnusobreajuda_Prb.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_Prb.Tag = "mnusobreajuda_Prb"
        Me.mnusobreajuda_Prb.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_Prb
        '
        Me.mnusobresobre_Prb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_Prb.Name = "mnusobresobre_Prb"
        Me.mnusobresobre_Prb.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_Prb.Tag = "mnusobresobre_Prb"
        Me.mnusobresobre_Prb.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(625, 179)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpContextID = 557000
        Me.LinkMode = 1
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(279, 353)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "GP -  Phobos"
        Me.Text = "GP - ActuaryRPPS"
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
    Public WithEvents MenuP_Prb As SUControls.SUMenu
    Public WithEvents MenuPC_Prb As SUControls.SUMenu
    Public WithEvents MenuPV_Prb As SUControls.SUMenu
    Public WithEvents MenuG_Prb As SUControls.SUMenu
    Public WithEvents MenuGG_Prb As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_Prb As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_Prb As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_Prb As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_Prb As SUControls.SUMenu
End Class
