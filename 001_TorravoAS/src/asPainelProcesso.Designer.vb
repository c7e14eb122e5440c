<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class asPainelProcesso
    Inherits VBLibrary.VB6UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(asPainelProcesso))
        Me.btnInfo = New SUControls.SUFocuslessButton()
        Me.fraMenu = New VBLibrary.VB6FrameNoBorder()
        Me.ofbSair = New SUControls.SUFocuslessButton()
        Me.chkExpedicao = New VBLibrary.VB6CheckBox()
        Me.chkHomologacao = New VBLibrary.VB6CheckBox()
        Me.linSeparador = New VBLibrary.VB6Line()
        Me.shaMenu = New VBLibrary.VB6Shape()
        Me.lblHomologacao2 = New VBLibrary.VB6Label()
        Me.lblHomologacao1 = New VBLibrary.VB6Label()
        Me.lblExpedicao1 = New VBLibrary.VB6Label()
        Me.lblExpedicao2 = New VBLibrary.VB6Label()
        Me.btnMenu = New VBLibrary.VB6Image()
        Me.lblModalidade1 = New VBLibrary.VB6Label()
        Me.label1 = New VBLibrary.VB6Label()
        Me.lblProcesso = New VBLibrary.VB6Label()
        Me.lblModalidade2 = New VBLibrary.VB6Label()
        Me.lblLei = New VBLibrary.VB6Label()
        Me.lblDescricaoLei = New VBLibrary.VB6Label()
        Me.fraMenu.SuspendLayout()
        CType(Me.linSeparador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shaMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnInfo
        '
        Me.btnInfo.BackColor = System.Drawing.Color.Transparent
        Me.btnInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInfo.Image = CType(resources.GetObject("btnInfo.Image"), System.Drawing.Image)
        Me.btnInfo.Location = New System.Drawing.Point(2, 1)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Picture = CType(resources.GetObject("btnInfo.Picture"), System.Drawing.Image)
        Me.btnInfo.Size = New System.Drawing.Size(18, 16)
        Me.btnInfo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnInfo.TabIndex = 0
        Me.btnInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnInfo.UseVisualStyleBackColor = False
        '
        'fraMenu
        '
        Me.fraMenu.BackColor = System.Drawing.SystemColors.Control
        Me.fraMenu.Controls.Add(Me.ofbSair)
        Me.fraMenu.Controls.Add(Me.chkExpedicao)
        Me.fraMenu.Controls.Add(Me.chkHomologacao)
        Me.fraMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMenu.Location = New System.Drawing.Point(190, 80)
        Me.fraMenu.Name = "fraMenu"
        Me.fraMenu.Size = New System.Drawing.Size(135, 75)
        Me.fraMenu.TabIndex = 4
        Me.fraMenu.Text = "Homologação"
        Me.fraMenu.Visible = False
        '
        'ofbSair
        '
        Me.ofbSair.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbSair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbSair.Image = CType(resources.GetObject("ofbSair.Image"), System.Drawing.Image)
        Me.ofbSair.Location = New System.Drawing.Point(3, 48)
        Me.ofbSair.Name = "ofbSair"
        Me.ofbSair.Picture = CType(resources.GetObject("ofbSair.Picture"), System.Drawing.Image)
        Me.ofbSair.Size = New System.Drawing.Size(127, 22)
        Me.ofbSair.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbSair.TabIndex = 0
        Me.ofbSair.Text = "Sair"
        Me.ofbSair.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbSair.UseVisualStyleBackColor = False
        '
        'chkExpedicao
        '
        Me.chkExpedicao.BackColor = System.Drawing.SystemColors.Control
        Me.chkExpedicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExpedicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExpedicao.Location = New System.Drawing.Point(8, 6)
        Me.chkExpedicao.Name = "chkExpedicao"
        Me.chkExpedicao.Size = New System.Drawing.Size(119, 17)
        Me.chkExpedicao.TabIndex = 6
        Me.chkExpedicao.Text = "Expedição"
        Me.chkExpedicao.UseVisualStyleBackColor = False
        '
        'chkHomologacao
        '
        Me.chkHomologacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkHomologacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHomologacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHomologacao.Location = New System.Drawing.Point(8, 28)
        Me.chkHomologacao.Name = "chkHomologacao"
        Me.chkHomologacao.Size = New System.Drawing.Size(115, 17)
        Me.chkHomologacao.TabIndex = 5
        Me.chkHomologacao.Text = "Homologação"
        Me.chkHomologacao.UseVisualStyleBackColor = False
        '
        'linSeparador
        '
        Me.linSeparador.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.linSeparador.Container = Me.fraMenu
        Me.linSeparador.Name = "linSeparador"
        Me.linSeparador.Name6 = "linSeparador"
        Me.linSeparador.ParentForm = Me
        Me.linSeparador.X1 = 30.0!
        Me.linSeparador.X2 = 1935.0!
        Me.linSeparador.Y1 = 705.0!
        Me.linSeparador.Y2 = 705.0!
        '
        'shaMenu
        '
        Me.shaMenu.Container = Me.fraMenu
        Me.shaMenu.Height = 1095.0!
        Me.shaMenu.Left = 0.0!
        Me.shaMenu.Name = "shaMenu"
        Me.shaMenu.Name6 = "shaMenu"
        Me.shaMenu.ParentForm = Me
        Me.shaMenu.Top = 0.0!
        Me.shaMenu.Width = 1965.0!
        '
        'lblHomologacao2
        '
        Me.lblHomologacao2.AutoSize = True
        Me.lblHomologacao2.BackColor = System.Drawing.SystemColors.Control
        Me.lblHomologacao2.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblHomologacao2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHomologacao2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHomologacao2.Location = New System.Drawing.Point(699, 4)
        Me.lblHomologacao2.Name = "lblHomologacao2"
        Me.lblHomologacao2.Size = New System.Drawing.Size(97, 13)
        Me.lblHomologacao2.TabIndex = 10
        Me.lblHomologacao2.Text = "[DD/MM/YYYY]"
        Me.lblHomologacao2.Visible = False
        '
        'lblHomologacao1
        '
        Me.lblHomologacao1.AutoSize = True
        Me.lblHomologacao1.BackColor = System.Drawing.SystemColors.Control
        Me.lblHomologacao1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblHomologacao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHomologacao1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHomologacao1.Location = New System.Drawing.Point(623, 4)
        Me.lblHomologacao1.Name = "lblHomologacao1"
        Me.lblHomologacao1.Size = New System.Drawing.Size(76, 13)
        Me.lblHomologacao1.TabIndex = 9
        Me.lblHomologacao1.Text = "Homologação:"
        Me.lblHomologacao1.Visible = False
        '
        'lblExpedicao1
        '
        Me.lblExpedicao1.BackColor = System.Drawing.SystemColors.Control
        Me.lblExpedicao1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblExpedicao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpedicao1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpedicao1.Location = New System.Drawing.Point(463, 4)
        Me.lblExpedicao1.Name = "lblExpedicao1"
        Me.lblExpedicao1.Size = New System.Drawing.Size(60, 13)
        Me.lblExpedicao1.TabIndex = 8
        Me.lblExpedicao1.Text = "Expedição:"
        Me.lblExpedicao1.Visible = False
        '
        'lblExpedicao2
        '
        Me.lblExpedicao2.AutoSize = True
        Me.lblExpedicao2.BackColor = System.Drawing.SystemColors.Control
        Me.lblExpedicao2.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblExpedicao2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpedicao2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpedicao2.Location = New System.Drawing.Point(521, 4)
        Me.lblExpedicao2.Name = "lblExpedicao2"
        Me.lblExpedicao2.Size = New System.Drawing.Size(97, 13)
        Me.lblExpedicao2.TabIndex = 7
        Me.lblExpedicao2.Text = "[DD/MM/YYYY]"
        Me.lblExpedicao2.Visible = False
        '
        'btnMenu
        '
        Me.btnMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.Location = New System.Drawing.Point(802, 4)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Size = New System.Drawing.Size(16, 16)
        Me.btnMenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnMenu.TabIndex = 11
        Me.btnMenu.TabStop = False
        '
        'lblModalidade1
        '
        Me.lblModalidade1.BackColor = System.Drawing.SystemColors.Control
        Me.lblModalidade1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblModalidade1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModalidade1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModalidade1.Location = New System.Drawing.Point(154, 4)
        Me.lblModalidade1.Name = "lblModalidade1"
        Me.lblModalidade1.Size = New System.Drawing.Size(65, 13)
        Me.lblModalidade1.TabIndex = 3
        Me.lblModalidade1.Text = "Modalidade:"
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.SystemColors.Control
        Me.label1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1.Location = New System.Drawing.Point(20, 4)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(54, 17)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Processo:"
        '
        'lblProcesso
        '
        Me.lblProcesso.AutoSize = True
        Me.lblProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.lblProcesso.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProcesso.Location = New System.Drawing.Point(72, 4)
        Me.lblProcesso.Name = "lblProcesso"
        Me.lblProcesso.Size = New System.Drawing.Size(83, 13)
        Me.lblProcesso.TabIndex = 1
        Me.lblProcesso.Text = "[número/ano]"
        '
        'lblModalidade2
        '
        Me.lblModalidade2.AutoSize = True
        Me.lblModalidade2.BackColor = System.Drawing.SystemColors.Control
        Me.lblModalidade2.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblModalidade2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModalidade2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModalidade2.Location = New System.Drawing.Point(216, 4)
        Me.lblModalidade2.Name = "lblModalidade2"
        Me.lblModalidade2.Size = New System.Drawing.Size(131, 13)
        Me.lblModalidade2.TabIndex = 0
        Me.lblModalidade2.Text = "[número] - [descrição]"
        '
        'lblLei
        '
        Me.lblLei.AutoSize = True
        Me.lblLei.BackColor = System.Drawing.SystemColors.Control
        Me.lblLei.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLei.Location = New System.Drawing.Point(365, 4)
        Me.lblLei.Name = "lblLei"
        Me.lblLei.Size = New System.Drawing.Size(24, 13)
        Me.lblLei.TabIndex = 12
        Me.lblLei.Text = "Lei:"
        '
        'lblDescricaoLei
        '
        Me.lblDescricaoLei.AutoSize = True
        Me.lblDescricaoLei.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescricaoLei.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblDescricaoLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricaoLei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricaoLei.Location = New System.Drawing.Point(390, 4)
        Me.lblDescricaoLei.Name = "lblDescricaoLei"
        Me.lblDescricaoLei.Size = New System.Drawing.Size(68, 13)
        Me.lblDescricaoLei.TabIndex = 13
        Me.lblDescricaoLei.Text = "[Nº da Lei]"
        '
        'asPainelProcesso
        '
        Me.AutoRedraw = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblDescricaoLei)
        Me.Controls.Add(Me.lblLei)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.fraMenu)
        Me.Controls.Add(Me.lblHomologacao2)
        Me.Controls.Add(Me.lblHomologacao1)
        Me.Controls.Add(Me.lblExpedicao1)
        Me.Controls.Add(Me.lblExpedicao2)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.lblModalidade1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.lblProcesso)
        Me.Controls.Add(Me.lblModalidade2)
        Me.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.Name = "asPainelProcesso"
        Me.Size = New System.Drawing.Size(823, 211)
        Me.fraMenu.ResumeLayout(False)
        CType(Me.linSeparador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shaMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents btnInfo As SUControls.SUFocuslessButton
    Private WithEvents fraMenu As VBLibrary.VB6FrameNoBorder
    Private WithEvents ofbSair As SUControls.SUFocuslessButton
    Private WithEvents chkExpedicao As VBLibrary.VB6CheckBox
    Private WithEvents chkHomologacao As VBLibrary.VB6CheckBox
    Private WithEvents linSeparador As VBLibrary.VB6Line
    Private WithEvents shaMenu As VBLibrary.VB6Shape
    Private WithEvents lblHomologacao2 As VBLibrary.VB6Label
    Private WithEvents lblHomologacao1 As VBLibrary.VB6Label
    Private WithEvents lblExpedicao1 As VBLibrary.VB6Label
    Private WithEvents lblExpedicao2 As VBLibrary.VB6Label
    Private WithEvents btnMenu As VBLibrary.VB6Image
    Private WithEvents lblModalidade1 As VBLibrary.VB6Label
    Private WithEvents label1 As VBLibrary.VB6Label
    Private WithEvents lblProcesso As VBLibrary.VB6Label
    Private WithEvents lblModalidade2 As VBLibrary.VB6Label
    Private WithEvents lblDescricaoLei As VBLibrary.VB6Label
    Private WithEvents lblLei As VBLibrary.VB6Label

End Class
