Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
    Inherits SUMdiForm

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

    'OBSERVAÇÃO: o procedimento a seguir será exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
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
        Me.menuP_EDU = New SUControls.SUMenu()
        Me.mnuPamInt_EDU = New SUControls.SUMenu()
        Me.mnuCarPro_EDU = New SUControls.SUMenu()
        Me.mnuVerbHorAula_EDU = New SUControls.SUMenu()
        Me.mnuSupCopiaSalva = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusaida_EDU = New SUControls.SUMenu()
        Me.mnuIntegracao_EDU = New SUControls.SUMenu()
        Me.mnuExpMenWeb_EDU = New SUControls.SUMenu()
        Me.mnuImpMenWeb_EDU = New SUControls.SUMenu()
        Me.mnuRel_EDU = New SUControls.SUMenu()
        Me.mnuRelFun_EDU = New SUControls.SUMenu()
        Me.mnuSup = New SUControls.SUMenu()
        Me.mnuEventos_EDU = New SUControls.SUMenu()
        Me.mnuSupGrupo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSupVisualiza_EDU = New SUControls.SUMenu()
        Me.mnusobre = New SUControls.SUMenu()
        Me.mnusobreajuda_EDU = New SUControls.SUMenu()
        Me.mnusobretrs = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusobresobre_EDU = New SUControls.SUMenu()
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuP_EDU, Me.mnuIntegracao_EDU, Me.mnuRel_EDU, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(625, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'menuP_EDU
        '
        Me.menuP_EDU.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPamInt_EDU, Me.mnuCarPro_EDU, Me.mnuVerbHorAula_EDU, Me.mnuSupCopiaSalva, Me.mnusaida_EDU})
        Me.menuP_EDU.Name = "menuP_EDU"
        Me.menuP_EDU.Size = New System.Drawing.Size(92, 20)
        Me.menuP_EDU.Tag = "menuP_EDU"
        Me.menuP_EDU.Text = "&Parametrização"
        '
        'mnuPamInt_EDU
        '
        Me.mnuPamInt_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPamInt_EDU.HelpContextID = 842000
        Me.mnuPamInt_EDU.Name = "mnuPamInt_EDU"
        Me.mnuPamInt_EDU.Size = New System.Drawing.Size(196, 22)
        Me.mnuPamInt_EDU.Tag = "mnuPamInt_EDU"
        Me.mnuPamInt_EDU.Text = "&Parâmetros de Integração"
        '
        'mnuCarPro_EDU
        '
        Me.mnuCarPro_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCarPro_EDU.HelpContextID = 843000
        Me.mnuCarPro_EDU.Name = "mnuCarPro_EDU"
        Me.mnuCarPro_EDU.Size = New System.Drawing.Size(196, 22)
        Me.mnuCarPro_EDU.Tag = "mnuCarPro_EDU"
        Me.mnuCarPro_EDU.Text = "&Cargos de Professores"
        '
        'mnuVerbHorAula_EDU
        '
        Me.mnuVerbHorAula_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuVerbHorAula_EDU.HelpContextID = 844000
        Me.mnuVerbHorAula_EDU.Name = "mnuVerbHorAula_EDU"
        Me.mnuVerbHorAula_EDU.Size = New System.Drawing.Size(196, 22)
        Me.mnuVerbHorAula_EDU.Tag = "mnuVerbHorAula_EDU"
        Me.mnuVerbHorAula_EDU.Text = "&Verbas de Horas Aula"
        '
        'mnuSupCopiaSalva
        '
        Me.mnuSupCopiaSalva.Name = "mnuSupCopiaSalva"
        Me.mnuSupCopiaSalva.Size = New System.Drawing.Size(193, 6)
        '
        'mnusaida_EDU
        '
        Me.mnusaida_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusaida_EDU.Name = "mnusaida_EDU"
        Me.mnusaida_EDU.Size = New System.Drawing.Size(196, 22)
        Me.mnusaida_EDU.Tag = "mnusaida_NAD"
        Me.mnusaida_EDU.Text = "&Saída"
        '
        'mnuIntegracao_EDU
        '
        Me.mnuIntegracao_EDU.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExpMenWeb_EDU, Me.mnuImpMenWeb_EDU})
        Me.mnuIntegracao_EDU.Name = "mnuIntegracao_EDU"
        Me.mnuIntegracao_EDU.Size = New System.Drawing.Size(70, 20)
        Me.mnuIntegracao_EDU.Tag = "mnuIntegracao_EDU"
        Me.mnuIntegracao_EDU.Text = "&Integração"
        '
        'mnuExpMenWeb_EDU
        '
        Me.mnuExpMenWeb_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuExpMenWeb_EDU.HelpContextID = 845000
        Me.mnuExpMenWeb_EDU.Name = "mnuExpMenWeb_EDU"
        Me.mnuExpMenWeb_EDU.Size = New System.Drawing.Size(270, 22)
        Me.mnuExpMenWeb_EDU.Tag = "mnuExpMenWeb_EDU"
        Me.mnuExpMenWeb_EDU.Text = "&Exportação TORRAVO-GP para EDUSOFT"
        '
        'mnuImpMenWeb_EDU
        '
        Me.mnuImpMenWeb_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImpMenWeb_EDU.HelpContextID = 846000
        Me.mnuImpMenWeb_EDU.Name = "mnuImpMenWeb_EDU"
        Me.mnuImpMenWeb_EDU.Size = New System.Drawing.Size(270, 22)
        Me.mnuImpMenWeb_EDU.Tag = "mnuImpMenWeb_EDU"
        Me.mnuImpMenWeb_EDU.Text = "&Importação EDUSOFT para TORRAVO-GP"
        '
        'mnuRel_EDU
        '
        Me.mnuRel_EDU.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRelFun_EDU})
        Me.mnuRel_EDU.Name = "mnuRel_EDU"
        Me.mnuRel_EDU.Size = New System.Drawing.Size(66, 20)
        Me.mnuRel_EDU.Tag = "mnuRel_EDU"
        Me.mnuRel_EDU.Text = "&Relatórios"
        '
        'mnuRelFun_EDU
        '
        Me.mnuRelFun_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelFun_EDU.HelpContextID = 847000
        Me.mnuRelFun_EDU.Name = "mnuRelFun_EDU"
        Me.mnuRelFun_EDU.Size = New System.Drawing.Size(192, 22)
        Me.mnuRelFun_EDU.Tag = "mnuRelFun_EDU"
        Me.mnuRelFun_EDU.Text = "Relação de Func&ionários"
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventos_EDU, Me.mnuSupGrupo, Me.mnuSupVisualiza_EDU})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(56, 20)
        Me.mnuSup.Tag = "mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuEventos_EDU
        '
        Me.mnuEventos_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventos_EDU.HelpContextID = 990120000
        Me.mnuEventos_EDU.Name = "mnuEventos_EDU"
        Me.mnuEventos_EDU.Size = New System.Drawing.Size(160, 22)
        Me.mnuEventos_EDU.Tag = "mnuEventos_EDU"
        Me.mnuEventos_EDU.Text = "Eve&ntos"
        '
        'mnuSupGrupo
        '
        Me.mnuSupGrupo.Name = "mnuSupGrupo"
        Me.mnuSupGrupo.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSupVisualiza_EDU
        '
        Me.mnuSupVisualiza_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupVisualiza_EDU.Name = "mnuSupVisualiza_EDU"
        Me.mnuSupVisualiza_EDU.Size = New System.Drawing.Size(160, 22)
        Me.mnuSupVisualiza_EDU.Tag = "mnuSupVisualiza_EDU"
        Me.mnuSupVisualiza_EDU.Text = "Visualiza Re&latório"
        '
        'mnusobre
        '
        Me.mnusobre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusobreajuda_EDU, Me.mnusobretrs, Me.mnusobresobre_EDU})
        Me.mnusobre.Name = "mnusobre"
        Me.mnusobre.Size = New System.Drawing.Size(25, 20)
        Me.mnusobre.Tag = "mnuSobre"
        Me.mnusobre.Text = "&?"
        '
        'mnusobreajuda_EDU
        '
        Me.mnusobreajuda_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobreajuda_EDU.Name = "mnusobreajuda_EDU"
        Me.mnusobreajuda_EDU.Size = New System.Drawing.Size(153, 22)
        Me.mnusobreajuda_EDU.Tag = "mnusobreajuda_EDU"
        Me.mnusobreajuda_EDU.Text = "&Ajuda do GPcetil"
        '
        'mnusobretrs
        '
        Me.mnusobretrs.Name = "mnusobretrs"
        Me.mnusobretrs.Size = New System.Drawing.Size(150, 6)
        '
        'mnusobresobre_EDU
        '
        Me.mnusobresobre_EDU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusobresobre_EDU.Name = "mnusobresobre_EDU"
        Me.mnusobresobre_EDU.Size = New System.Drawing.Size(153, 22)
        Me.mnusobresobre_EDU.Tag = "mnusobresobre_EDU"
        Me.mnusobresobre_EDU.Text = "&Sobre o GPcetil"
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
        Me.Location = New System.Drawing.Point(225, 216)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mdiPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Gestão Pessoal EDU"
        Me.Text = "GPEDUSOFT"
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
    Public WithEvents menuP_EDU As SUControls.SUMenu
    Public WithEvents mnuPamInt_EDU As SUControls.SUMenu
    Public WithEvents mnuCarPro_EDU As SUControls.SUMenu
    Public WithEvents mnuVerbHorAula_EDU As SUControls.SUMenu
    Public WithEvents mnuSupCopiaSalva As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusaida_EDU As SUControls.SUMenu
    Public WithEvents mnuIntegracao_EDU As SUControls.SUMenu
    Public WithEvents mnuExpMenWeb_EDU As SUControls.SUMenu
    Public WithEvents mnuImpMenWeb_EDU As SUControls.SUMenu
    Public WithEvents mnuRel_EDU As SUControls.SUMenu
    Public WithEvents mnuRelFun_EDU As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_EDU As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_EDU As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_EDU As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_EDU As SUControls.SUMenu

End Class
