<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocal
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocal))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sTabLocal = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.suPanelLocal = New SUControls.SUPanel()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.cboUtilizaEPC = New SUControls.SUComboBox()
        Me.mskFatorDeRisco = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.cmdProximoLocal = New SUControls.SUFocusButton()
        Me.cmdLocalAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroLocal = New SUControls.SUFocusButton()
        Me.cmdUltimoLocal = New SUControls.SUFocusButton()
        Me.mskcdLocal = New SUControls.SUMask()
        Me.mskcdLocalContabil = New SUControls.SUMask()
        Me.txtnmLocal = New SUControls.SUMask()
        Me.ocxDescricaoEstendida = New SUControls.SUMask()
        Me.lblUtilizaEPC = New SUControls.SULabel()
        Me.lbldsLocalContabil = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sTabLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sTabLocal.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        Me.suPanelLocal.SuspendLayout()
        CType(Me.mskFatorDeRisco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLocalContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxDescricaoEstendida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sTabLocal
        '
        Me.sTabLocal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sTabLocal.Controls.Add(Me.picTabs_TabPage0)
        Me.sTabLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sTabLocal.ItemSize = New System.Drawing.Size(62, 20)
        Me.sTabLocal.Location = New System.Drawing.Point(12, 45)
        Me.sTabLocal.Multiline = True
        Me.sTabLocal.Name = "sTabLocal"
        Me.sTabLocal.SelectedIndex = 0
        Me.sTabLocal.ShowToolTips = True
        Me.sTabLocal.Size = New System.Drawing.Size(581, 410)
        Me.sTabLocal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.sTabLocal.Tab = 0
        Me.sTabLocal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.sTabLocal.TabIndex = 1
        Me.sTabLocal.TabMaxWidth = 0.0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.suPanelLocal)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(573, 382)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Local"
        '
        'suPanelLocal
        '
        Me.suPanelLocal.Controls.Add(Me.SuTabAssist1)
        Me.suPanelLocal.Controls.Add(Me.cboUtilizaEPC)
        Me.suPanelLocal.Controls.Add(Me.mskFatorDeRisco)
        Me.suPanelLocal.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.suPanelLocal.Controls.Add(Me.cmdProximoLocal)
        Me.suPanelLocal.Controls.Add(Me.cmdLocalAnterior)
        Me.suPanelLocal.Controls.Add(Me.cmdPrimeiroLocal)
        Me.suPanelLocal.Controls.Add(Me.cmdUltimoLocal)
        Me.suPanelLocal.Controls.Add(Me.mskcdLocal)
        Me.suPanelLocal.Controls.Add(Me.mskcdLocalContabil)
        Me.suPanelLocal.Controls.Add(Me.txtnmLocal)
        Me.suPanelLocal.Controls.Add(Me.ocxDescricaoEstendida)
        Me.suPanelLocal.Controls.Add(Me.lblUtilizaEPC)
        Me.suPanelLocal.Controls.Add(Me.lbldsLocalContabil)
        Me.suPanelLocal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.suPanelLocal.Location = New System.Drawing.Point(0, 0)
        Me.suPanelLocal.Name = "suPanelLocal"
        Me.suPanelLocal.Size = New System.Drawing.Size(573, 382)
        Me.suPanelLocal.TabIndex = 2
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(420, 327)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(69, 13)
        Me.SuTabAssist1.TabIndex = 10
        Me.SuTabAssist1.TabObject = "sTabLocal"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'cboUtilizaEPC
        '
        Me.cboUtilizaEPC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUtilizaEPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUtilizaEPC.Location = New System.Drawing.Point(125, 183)
        Me.cboUtilizaEPC.Name = "cboUtilizaEPC"
        Me.cboUtilizaEPC.Size = New System.Drawing.Size(121, 21)
        Me.cboUtilizaEPC.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboUtilizaEPC.TabIndex = 9
        '
        'mskFatorDeRisco
        '
        Me.mskFatorDeRisco.Caption = "Fator de Risco:"
        Me.mskFatorDeRisco.ConsiderNullAsZero = False
        Me.mskFatorDeRisco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFatorDeRisco.KeyPreview = True
        Me.mskFatorDeRisco.Location = New System.Drawing.Point(45, 157)
        Me.mskFatorDeRisco.MaxLength = 10
        Me.mskFatorDeRisco.Name = "mskFatorDeRisco"
        Me.mskFatorDeRisco.Size = New System.Drawing.Size(153, 20)
        Me.mskFatorDeRisco.TabIndex = 8
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(251, 13)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.CmdBotaoConsultaEspecifica.TabIndex = 63
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdProximoLocal
        '
        Me.cmdProximoLocal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoLocal.Image = CType(resources.GetObject("cmdProximoLocal.Image"), System.Drawing.Image)
        Me.cmdProximoLocal.Location = New System.Drawing.Point(218, 13)
        Me.cmdProximoLocal.Name = "cmdProximoLocal"
        Me.cmdProximoLocal.Picture = CType(resources.GetObject("cmdProximoLocal.Picture"), System.Drawing.Image)
        Me.cmdProximoLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoLocal.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdProximoLocal.TabIndex = 59
        Me.cmdProximoLocal.TabStop = False
        Me.cmdProximoLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoLocal.UseVisualStyleBackColor = False
        '
        'cmdLocalAnterior
        '
        Me.cmdLocalAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdLocalAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLocalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLocalAnterior.Image = CType(resources.GetObject("cmdLocalAnterior.Image"), System.Drawing.Image)
        Me.cmdLocalAnterior.Location = New System.Drawing.Point(202, 13)
        Me.cmdLocalAnterior.Name = "cmdLocalAnterior"
        Me.cmdLocalAnterior.Picture = CType(resources.GetObject("cmdLocalAnterior.Picture"), System.Drawing.Image)
        Me.cmdLocalAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdLocalAnterior.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdLocalAnterior.TabIndex = 60
        Me.cmdLocalAnterior.TabStop = False
        Me.cmdLocalAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLocalAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroLocal
        '
        Me.cmdPrimeiroLocal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroLocal.Image = CType(resources.GetObject("cmdPrimeiroLocal.Image"), System.Drawing.Image)
        Me.cmdPrimeiroLocal.Location = New System.Drawing.Point(186, 13)
        Me.cmdPrimeiroLocal.Name = "cmdPrimeiroLocal"
        Me.cmdPrimeiroLocal.Picture = CType(resources.GetObject("cmdPrimeiroLocal.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroLocal.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdPrimeiroLocal.TabIndex = 61
        Me.cmdPrimeiroLocal.TabStop = False
        Me.cmdPrimeiroLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroLocal.UseVisualStyleBackColor = False
        '
        'cmdUltimoLocal
        '
        Me.cmdUltimoLocal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoLocal.Image = CType(resources.GetObject("cmdUltimoLocal.Image"), System.Drawing.Image)
        Me.cmdUltimoLocal.Location = New System.Drawing.Point(234, 13)
        Me.cmdUltimoLocal.Name = "cmdUltimoLocal"
        Me.cmdUltimoLocal.Picture = CType(resources.GetObject("cmdUltimoLocal.Picture"), System.Drawing.Image)
        Me.cmdUltimoLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoLocal.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdUltimoLocal.TabIndex = 62
        Me.cmdUltimoLocal.TabStop = False
        Me.cmdUltimoLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoLocal.UseVisualStyleBackColor = False
        '
        'mskcdLocal
        '
        Me.mskcdLocal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdLocal.Caption = "Código:"
        Me.mskcdLocal.ConsiderNullAsZero = False
        Me.mskcdLocal.DataType = SUControls.SUMaskDataType.T_Text
        Me.mskcdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocal.HelpButton = True
        Me.mskcdLocal.KeyPreview = True
        Me.mskcdLocal.Location = New System.Drawing.Point(81, 13)
        Me.mskcdLocal.Mask = "###0"
        Me.mskcdLocal.Name = "mskcdLocal"
        Me.mskcdLocal.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdLocal.Size = New System.Drawing.Size(104, 20)
        Me.mskcdLocal.TabIndex = 3
        '
        'mskcdLocalContabil
        '
        Me.mskcdLocalContabil.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdLocalContabil.Caption = "Local Contábil:"
        Me.mskcdLocalContabil.ConsiderNullAsZero = False
        Me.mskcdLocalContabil.DataType = SUControls.SUMaskDataType.T_Text
        Me.mskcdLocalContabil.DescriptionLength = CType(30, Short)
        Me.mskcdLocalContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocalContabil.HelpButton = True
        Me.mskcdLocalContabil.KeyPreview = True
        Me.mskcdLocalContabil.Location = New System.Drawing.Point(45, 97)
        Me.mskcdLocalContabil.Mask = "###0"
        Me.mskcdLocalContabil.Name = "mskcdLocalContabil"
        Me.mskcdLocalContabil.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdLocalContabil.Size = New System.Drawing.Size(479, 20)
        Me.mskcdLocalContabil.TabIndex = 6
        '
        'txtnmLocal
        '
        Me.txtnmLocal.Caption = "Descrição Reduzida:"
        Me.txtnmLocal.ConsiderNullAsZero = False
        Me.txtnmLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmLocal.KeyPreview = True
        Me.txtnmLocal.Location = New System.Drawing.Point(17, 39)
        Me.txtnmLocal.MaxLength = 30
        Me.txtnmLocal.Name = "txtnmLocal"
        Me.txtnmLocal.Size = New System.Drawing.Size(357, 20)
        Me.txtnmLocal.TabIndex = 4
        '
        'ocxDescricaoEstendida
        '
        Me.ocxDescricaoEstendida.Caption = "Descrição Estendida:"
        Me.ocxDescricaoEstendida.ConsiderNullAsZero = False
        Me.ocxDescricaoEstendida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxDescricaoEstendida.KeyPreview = True
        Me.ocxDescricaoEstendida.Location = New System.Drawing.Point(13, 69)
        Me.ocxDescricaoEstendida.MaxLength = 50
        Me.ocxDescricaoEstendida.Name = "ocxDescricaoEstendida"
        Me.ocxDescricaoEstendida.Size = New System.Drawing.Size(457, 20)
        Me.ocxDescricaoEstendida.TabIndex = 5
        '
        'lblUtilizaEPC
        '
        Me.lblUtilizaEPC.BackColor = System.Drawing.SystemColors.Control
        Me.lblUtilizaEPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtilizaEPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUtilizaEPC.Location = New System.Drawing.Point(63, 185)
        Me.lblUtilizaEPC.Name = "lblUtilizaEPC"
        Me.lblUtilizaEPC.Size = New System.Drawing.Size(65, 17)
        Me.lblUtilizaEPC.TabIndex = 65
        Me.lblUtilizaEPC.Text = "Utiliza EPC:"
        '
        'lbldsLocalContabil
        '
        Me.lbldsLocalContabil.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsLocalContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsLocalContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsLocalContabil.Location = New System.Drawing.Point(114, 125)
        Me.lbldsLocalContabil.Name = "lbldsLocalContabil"
        Me.lbldsLocalContabil.Size = New System.Drawing.Size(383, 25)
        Me.lbldsLocalContabil.TabIndex = 7
        Me.lbldsLocalContabil.Text = "Local Contábil exclusivo para Organograma Contábil da Integração Contábil CP"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Copiar Locais Contábeis"
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(604, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmLocal
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(604, 465)
        Me.Controls.Add(Me.sTabLocal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 99487
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(1637, 202)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLocal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Local"
        CType(Me.sTabLocal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sTabLocal.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        Me.suPanelLocal.ResumeLayout(False)
        CType(Me.mskFatorDeRisco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLocalContabil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxDescricaoEstendida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sTabLocal As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents suPanelLocal As SUControls.SUPanel
    Public WithEvents cboUtilizaEPC As SUControls.SUComboBox
    Public WithEvents mskFatorDeRisco As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cmdProximoLocal As SUControls.SUFocusButton
    Public WithEvents cmdLocalAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroLocal As SUControls.SUFocusButton
    Public WithEvents cmdUltimoLocal As SUControls.SUFocusButton
    Public WithEvents mskcdLocal As SUControls.SUMask
    Public WithEvents mskcdLocalContabil As SUControls.SUMask
    Public WithEvents txtnmLocal As SUControls.SUMask
    Public WithEvents ocxDescricaoEstendida As SUControls.SUMask
    Public WithEvents lblUtilizaEPC As SUControls.SULabel
    Public WithEvents lbldsLocalContabil As SUControls.SULabel
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
End Class
