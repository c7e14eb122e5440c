<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
    Inherits GPMdiForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiPrincipal))
        Dim SUButtonBarButton37 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUStatusBarPanel69 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel70 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel71 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel72 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel73 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel74 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel75 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel76 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel77 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel78 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel79 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SUStatusBarPanel80 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.stbMDI = New SUControls.SUStatusBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.stbMDI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stbMDI.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.AutoSize = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton37)
        Me.sbbButtonBar.ButtonHeight = 32
        Me.sbbButtonBar.ButtonWidth = 32
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(603, 33)
        Me.sbbButtonBar.TabIndex = 0
        Me.sbbButtonBar.Visible = False
        '
        'SUButtonBarButton37
        '
        SUButtonBarButton37.AccessKey = ""
        SUButtonBarButton37.CausesValidation = True
        SUButtonBarButton37.Default = False
        SUButtonBarButton37.Enabled = True
        SUButtonBarButton37.Name = "sbbButtonBar_B01"
        SUButtonBarButton37.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton37.SeparatorAfter = False
        SUButtonBarButton37.Tag = ""
        SUButtonBarButton37.Text = "Saida"
        SUButtonBarButton37.Visible = True
        '
        'stbMDI
        '
        Me.stbMDI.Align = VBLibrary.VBRUN.AlignConstants.vbAlignBottom
        Me.stbMDI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stbMDI.Location = New System.Drawing.Point(0, 200)
        Me.stbMDI.Name = "stbMDI"
        Me.stbMDI.Panels.Add(SUStatusBarPanel69)
        Me.stbMDI.Panels.Add(SUStatusBarPanel70)
        Me.stbMDI.Panels.Add(SUStatusBarPanel71)
        Me.stbMDI.Panels.Add(SUStatusBarPanel72)
        Me.stbMDI.Panels.Add(SUStatusBarPanel73)
        Me.stbMDI.Panels.Add(SUStatusBarPanel74)
        Me.stbMDI.Panels.Add(SUStatusBarPanel75)
        Me.stbMDI.Panels.Add(SUStatusBarPanel76)
        Me.stbMDI.Panels.Add(SUStatusBarPanel77)
        Me.stbMDI.Panels.Add(SUStatusBarPanel78)
        Me.stbMDI.Panels.Add(SUStatusBarPanel79)
        Me.stbMDI.Panels.Add(SUStatusBarPanel80)
        Me.stbMDI.Size = New System.Drawing.Size(603, 21)
        '
        'SUStatusBarPanel69
        '
        SUStatusBarPanel69.HasBorder = False
        SUStatusBarPanel69.Name = "Logomarca"
        SUStatusBarPanel69.Picture = CType(resources.GetObject("stbMDI_P01.Picture"), System.Drawing.Image)
        SUStatusBarPanel69.Visible = False
        SUStatusBarPanel69.Width = 1230
        '
        'SUStatusBarPanel70
        '
        SUStatusBarPanel70.AutoSize = True
        SUStatusBarPanel70.Name = "DataRef"
        SUStatusBarPanel70.Text = "MM/YYYY"
        SUStatusBarPanel70.ToolTipText = "Data de referência da folha de pagamento"
        SUStatusBarPanel70.Width = 855
        '
        'SUStatusBarPanel71
        '
        SUStatusBarPanel71.AutoSize = True
        SUStatusBarPanel71.Name = "Admitidos"
        SUStatusBarPanel71.Picture = CType(resources.GetObject("stbMDI_P03.Picture"), System.Drawing.Image)
        SUStatusBarPanel71.RightOriented = True
        SUStatusBarPanel71.ToolTipText = "Seleciona somente de funcionários ativos"
        SUStatusBarPanel71.Width = 375
        '
        'SUStatusBarPanel72
        '
        SUStatusBarPanel72.AutoSize = True
        SUStatusBarPanel72.Name = "Demitidos"
        SUStatusBarPanel72.Picture = CType(resources.GetObject("stbMDI_P04.Picture"), System.Drawing.Image)
        SUStatusBarPanel72.RightOriented = True
        SUStatusBarPanel72.ToolTipText = "Seleciona funcionários ativos e inativos"
        SUStatusBarPanel72.Width = 390
        '
        'SUStatusBarPanel73
        '
        SUStatusBarPanel73.HasBorder = False
        SUStatusBarPanel73.Name = "Descrição"
        SUStatusBarPanel73.Width = 3000
        '
        'SUStatusBarPanel74
        '
        SUStatusBarPanel74.AutoSize = True
        SUStatusBarPanel74.Name = "AcessoRestrito"
        SUStatusBarPanel74.Picture = CType(resources.GetObject("stbMDI_P06.Picture"), System.Drawing.Image)
        SUStatusBarPanel74.RightOriented = True
        SUStatusBarPanel74.ToolTipText = "Usuário com acesso restrito por lotação"
        SUStatusBarPanel74.Width = 330
        '
        'SUStatusBarPanel75
        '
        SUStatusBarPanel75.AutoSize = True
        SUStatusBarPanel75.Name = "Usuário"
        SUStatusBarPanel75.Picture = CType(resources.GetObject("stbMDI_P07.Picture"), System.Drawing.Image)
        SUStatusBarPanel75.RightOriented = True
        SUStatusBarPanel75.Width = 255
        '
        'SUStatusBarPanel76
        '
        SUStatusBarPanel76.AutoSize = True
        SUStatusBarPanel76.Name = "Enter+Tab"
        SUStatusBarPanel76.Picture = CType(resources.GetObject("stbMDI_P08.Picture"), System.Drawing.Image)
        SUStatusBarPanel76.RightOriented = True
        SUStatusBarPanel76.Text = "Enter+Tab"
        SUStatusBarPanel76.Width = 1095
        '
        'SUStatusBarPanel77
        '
        SUStatusBarPanel77.AutoSize = True
        SUStatusBarPanel77.Name = "Plataforma"
        SUStatusBarPanel77.Picture = CType(resources.GetObject("stbMDI_P09.Picture"), System.Drawing.Image)
        SUStatusBarPanel77.RightOriented = True
        SUStatusBarPanel77.Width = 240
        '
        'SUStatusBarPanel78
        '
        SUStatusBarPanel78.AutoSize = True
        SUStatusBarPanel78.Name = "Versão"
        SUStatusBarPanel78.Picture = CType(resources.GetObject("stbMDI_P10.Picture"), System.Drawing.Image)
        SUStatusBarPanel78.RightOriented = True
        SUStatusBarPanel78.Width = 285
        '
        'SUStatusBarPanel79
        '
        SUStatusBarPanel79.AutoSize = True
        SUStatusBarPanel79.Name = "Surotinas"
        SUStatusBarPanel79.Picture = CType(resources.GetObject("stbMDI_P11.Picture"), System.Drawing.Image)
        SUStatusBarPanel79.RightOriented = True
        SUStatusBarPanel79.ToolTipText = "Versão Surotinas"
        SUStatusBarPanel79.Width = 300
        '
        'SUStatusBarPanel80
        '
        SUStatusBarPanel80.AutoSize = True
        SUStatusBarPanel80.Name = "Executavel"
        SUStatusBarPanel80.Picture = CType(resources.GetObject("stbMDI_P12.Picture"), System.Drawing.Image)
        SUStatusBarPanel80.RightOriented = True
        SUStatusBarPanel80.ToolTipText = "Data do executável"
        SUStatusBarPanel80.Width = 315
        '
        'mdiPrincipal
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(603, 221)
        Me.Location = New System.Drawing.Point(350, 391)
        Me.Moveable = False
        Me.Name = "mdiPrincipal"
        Me.ScrollBars = False
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "Gestão de Pessoal"
        Me.Text = " "
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.stbMDI)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Controls.SetChildIndex(Me.stbMDI, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.stbMDI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stbMDI.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar

End Class
