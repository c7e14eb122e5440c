<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
    Inherits SUControls.SUMdiForm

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

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu
    Public WithEvents mnuEsp1_ACT As SUControls.SUMenu
    Public WithEvents mnuEsp3_ACT As SUControls.SUMenu
    Public WithEvents mnuEsp4_ACT As SUControls.SUMenu
    Public WithEvents mnuEsp5_ACT As SUControls.SUMenu
    Public WithEvents mnuEsp6_ACT As SUControls.SUMenu
    Public WithEvents mnuEsp2_ACT As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_ACT As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_ACT As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_ACT As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_ACT As SUControls.SUMenu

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
        Me.mnuEsp1_ACT = New SUControls.SUMenu()
        Me.mnuEsp3_ACT = New SUControls.SUMenu()
        Me.mnuEsp4_ACT = New SUControls.SUMenu()
        Me.mnuEsp5_ACT = New SUControls.SUMenu()
        Me.mnuEsp6_ACT = New SUControls.SUMenu()
        Me.mnuEsp2_ACT = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_ACT = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_ACT = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_ACT = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_ACT = New SUControls.SUMenu()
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEsp1_ACT, Me.mnuEsp2_ACT, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'mnuEsp1_ACT
        '
        Me.mnuEsp1_ACT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEsp3_ACT, Me.mnuEsp4_ACT, Me.mnuEsp5_ACT, Me.mnuEsp6_ACT})
        Me.mnuEsp1_ACT.Name = "mnuEsp1_ACT"
        Me.mnuEsp1_ACT.Size = New System.Drawing.Size(57, 20)
        Me.mnuEsp1_ACT.Tag = "mnuEsp1_ACT"
        Me.mnuEsp1_ACT.Text = "&Tabelas"
        '
        'mnuEsp3_ACT
        '
        Me.mnuEsp3_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp3_ACT.Name = "mnuEsp3_ACT"
        Me.mnuEsp3_ACT.Size = New System.Drawing.Size(317, 22)
        Me.mnuEsp3_ACT.Tag = "mnuEsp3_ACT"
        Me.mnuEsp3_ACT.Text = "&Verbas"
        '
        'mnuEsp4_ACT
        '
        Me.mnuEsp4_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp4_ACT.Name = "mnuEsp4_ACT"
        Me.mnuEsp4_ACT.Size = New System.Drawing.Size(317, 22)
        Me.mnuEsp4_ACT.Tag = "mnuEsp4_ACT"
        Me.mnuEsp4_ACT.Text = "&Tipo de Aposentadoria - Tipo de Benefício"
        '
        'mnuEsp5_ACT
        '
        Me.mnuEsp5_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp5_ACT.Name = "mnuEsp5_ACT"
        Me.mnuEsp5_ACT.Size = New System.Drawing.Size(317, 22)
        Me.mnuEsp5_ACT.Tag = "mnuEsp5_ACT"
        Me.mnuEsp5_ACT.Text = "&Relação de  Dependência - Vínculo de Parentesco"
        '
        'mnuEsp6_ACT
        '
        Me.mnuEsp6_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp6_ACT.Name = "mnuEsp6_ACT"
        Me.mnuEsp6_ACT.Size = New System.Drawing.Size(317, 22)
        Me.mnuEsp6_ACT.Tag = "mnuEsp6_ACT"
        Me.mnuEsp6_ACT.Text = "&Cargo de Professor"
        '
        'mnuEsp2_ACT
        '
        Me.mnuEsp2_ACT.Name = "mnuEsp2_ACT"
        Me.mnuEsp2_ACT.Size = New System.Drawing.Size(81, 20)
        Me.mnuEsp2_ACT.Tag = "mnuEsp2_ACT"
        Me.mnuEsp2_ACT.Text = "&Gera Arquivo"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_ACT, Me.mnuSupGrupo, Me.mnuSupVisualiza_ACT})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_ACT
        '
        Me.mnuEventos_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_ACT.HelpContextID = 990120000
        Me.mnuEventos_ACT.Name = "mnuEventos_ACT"
        Me.mnuEventos_ACT.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_ACT.Tag = "mnuEventos_ACT"
        Me.mnuEventos_ACT.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_ACT
        '
        Me.mnuSupVisualiza_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_ACT.Name = "mnuSupVisualiza_ACT"
        Me.mnuSupVisualiza_ACT.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_ACT.Tag = "mnuSupVisualiza_ACT"
        Me.mnuSupVisualiza_ACT.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_ACT, Me.mnusobretrs, Me.mnusobresobre_ACT})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_ACT
        '
        Me.mnusobreajuda_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_ACT.Name = "mnusobreajuda_ACT"
        Me.mnusobreajuda_ACT.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_ACT.Tag = "mnusobreajuda_ACT"
        Me.mnusobreajuda_ACT.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_ACT
        '
        Me.mnusobresobre_ACT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_ACT.Name = "mnusobresobre_ACT"
        Me.mnusobresobre_ACT.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_ACT.Tag = "mnusobresobre_ACT"
        Me.mnusobresobre_ACT.Text = "&Sobre o GPcetil"
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(626, 177)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpContextID = 357000
        Me.LinkMode = CType(1, Short)
        Me.LinkTopic = "MDIForm1"
        Me.Location = New System.Drawing.Point(225, 150)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal ACT"
        Me.Text = " GPActuary"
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
