Partial Class frmRazaoDespesa
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Ele pode ser modificado usando o Windows Form Designer.  
    Public WithEvents chkListaCronDesembolso As SUControls.SUCheckBox
    Public WithEvents Frame3D5 As SUControls.SUFrame
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents optOpcao_004 As SUControls.SUOptionButton
    Public WithEvents optOpcao_003 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents chkListaDespSecundaria As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskCdDespesa As SUControls.SUMask
    Public WithEvents lblProgramaTrabalho As SUControls.SULabel
    Public WithEvents lbldsContaDespesa As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRazaoDespesa))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkListaCronDesembolso = New SUControls.SUCheckBox()
        Me.Frame3D5 = New SUControls.SUFrame()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.optOpcao_004 = New SUControls.SUOptionButton()
        Me.optOpcao_003 = New SUControls.SUOptionButton()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.chkListaDespSecundaria = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskCdDespesa = New SUControls.SUMask()
        Me.lblProgramaTrabalho = New SUControls.SULabel()
        Me.lbldsContaDespesa = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D5.SuspendLayout()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkListaCronDesembolso
        '
        Me.chkListaCronDesembolso.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaCronDesembolso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaCronDesembolso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaCronDesembolso.Location = New System.Drawing.Point(20, 385)
        Me.chkListaCronDesembolso.Name = "chkListaCronDesembolso"
        Me.chkListaCronDesembolso.Size = New System.Drawing.Size(227, 18)
        Me.chkListaCronDesembolso.TabIndex = 11
        Me.chkListaCronDesembolso.Text = "Listar Cronograma de Desem&bolso"
        '
        'Frame3D5
        '
        Me.Frame3D5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D5.Location = New System.Drawing.Point(8, 167)
        Me.Frame3D5.Name = "Frame3D5"
        Me.Frame3D5.Size = New System.Drawing.Size(465, 73)
        Me.Frame3D5.TabIndex = 3
        Me.Frame3D5.Text = "Período "
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final do Movimento:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(16, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.MaxLength = 10
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Bottom
        Me.mskdtFinal.Size = New System.Drawing.Size(236, 19)
        Me.mskdtFinal.TabIndex = 4
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Execute
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial do Movimento:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(12, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Bottom
        Me.mskdtInicial.Size = New System.Drawing.Size(240, 19)
        Me.mskdtInicial.TabIndex = 3
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Execute
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(465, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Bottom
        Me.mskcdUG.Size = New System.Drawing.Size(388, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 247)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(465, 113)
        Me.Frame3D3.TabIndex = 5
        Me.Frame3D3.Text = "Opção"
        '
        'optOpcao_004
        '
        Me.optOpcao_004.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_004.Caption = "Mov&imento Encerrado Parcial"
        Me.optOpcao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_004.Location = New System.Drawing.Point(12, 93)
        Me.optOpcao_004.Name = "optOpcao_004"
        Me.optOpcao_004.Size = New System.Drawing.Size(183, 18)
        Me.optOpcao_004.TabIndex = 9
        Me.optOpcao_004.TabStop = True
        '
        'optOpcao_003
        '
        Me.optOpcao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_003.Caption = "Mo&vimento do Período"
        Me.optOpcao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_003.Location = New System.Drawing.Point(12, 74)
        Me.optOpcao_003.Name = "optOpcao_003"
        Me.optOpcao_003.Size = New System.Drawing.Size(183, 18)
        Me.optOpcao_003.TabIndex = 8
        Me.optOpcao_003.TabStop = True
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Caption = "Empenho/&Reserva de Saldo/Bloqueio de Crédito"
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(12, 36)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(319, 18)
        Me.optOpcao_002.TabIndex = 6
        Me.optOpcao_002.TabStop = True
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Caption = "Créditos/&Execução Orçamentária"
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(12, 18)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(215, 18)
        Me.optOpcao_001.TabIndex = 5
        Me.optOpcao_001.TabStop = True
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Caption = "&Movimento Completo"
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(12, 55)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(183, 18)
        Me.optOpcao_000.TabIndex = 7
        Me.optOpcao_000.TabStop = True
        '
        'chkListaDespSecundaria
        '
        Me.chkListaDespSecundaria.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaDespSecundaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaDespSecundaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaDespSecundaria.Location = New System.Drawing.Point(20, 366)
        Me.chkListaDespSecundaria.Name = "chkListaDespSecundaria"
        Me.chkListaDespSecundaria.Size = New System.Drawing.Size(227, 18)
        Me.chkListaDespSecundaria.TabIndex = 10
        Me.chkListaDespSecundaria.Text = "Listar &Desdobramento da Despesa"
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 103)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(465, 57)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.Text = "Despesa"
        '
        'mskCdDespesa
        '
        Me.mskCdDespesa.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdDespesa.Caption = "Código:"
        Me.mskCdDespesa.ConsiderNullAsZero = False
        Me.mskCdDespesa.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDespesa.HelpButton = True
        Me.mskCdDespesa.Location = New System.Drawing.Point(12, 20)
        Me.mskCdDespesa.Mask = "######"
        Me.mskCdDespesa.MaxLength = 6
        Me.mskCdDespesa.Name = "mskCdDespesa"
        Me.mskCdDespesa.Scrollbars = SUControls.SUMaskScrollbars.Bottom
        Me.mskCdDespesa.Size = New System.Drawing.Size(116, 19)
        Me.mskCdDespesa.TabIndex = 1
        Me.mskCdDespesa.Text = ""
        '
        'lblProgramaTrabalho
        '
        Me.lblProgramaTrabalho.AutoSize = False
        Me.lblProgramaTrabalho.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lblProgramaTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgramaTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgramaTrabalho.Location = New System.Drawing.Point(132, 20)
        Me.lblProgramaTrabalho.Name = "lblProgramaTrabalho"
        Me.lblProgramaTrabalho.Size = New System.Drawing.Size(325, 13)
        Me.lblProgramaTrabalho.TabIndex = 14
        '
        'lbldsContaDespesa
        '
        Me.lbldsContaDespesa.AutoSize = False
        Me.lbldsContaDespesa.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lbldsContaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsContaDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsContaDespesa.Location = New System.Drawing.Point(132, 36)
        Me.lbldsContaDespesa.Name = "lbldsContaDespesa"
        Me.lbldsContaDespesa.Size = New System.Drawing.Size(325, 13)
        Me.lbldsContaDespesa.TabIndex = 15
        Me.lbldsContaDespesa.Text = " "
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(481, 39)
        Me.sbbButtonBar.TabIndex = 17
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmRazaoDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(481, 402)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(428, 263)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRazaoDespesa"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Razão da Despesa"
        Me.Controls.Add(Me.chkListaCronDesembolso)
        Me.Controls.Add(Me.Frame3D5)
        Me.Frame3D5.Controls.Add(Me.mskdtFinal)
        Me.Frame3D5.Controls.Add(Me.mskdtInicial)
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.optOpcao_004)
        Me.Frame3D3.Controls.Add(Me.optOpcao_003)
        Me.Frame3D3.Controls.Add(Me.optOpcao_002)
        Me.Frame3D3.Controls.Add(Me.optOpcao_001)
        Me.Frame3D3.Controls.Add(Me.optOpcao_000)
        Me.Controls.Add(Me.chkListaDespSecundaria)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.mskCdDespesa)
        Me.Frame3D1.Controls.Add(Me.lblProgramaTrabalho)
        Me.Frame3D1.Controls.Add(Me.lbldsContaDespesa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D5.ResumeLayout(False)
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
