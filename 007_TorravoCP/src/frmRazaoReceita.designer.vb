Partial Class frmRazaoReceita
	Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRazaoReceita))
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.Frame2 = New SUControls.SUFrame
		Me.chkTipo_000 = New SUControls.SUCheckBox
		Me.chkTipo_001 = New SUControls.SUCheckBox
		Me.chkTipo_002 = New SUControls.SUCheckBox
		Me.chkTipo_003 = New SUControls.SUCheckBox
		Me.Frame3D4 = New SUControls.SUFrame
		Me.optListar_001 = New SUControls.SUOptionButton
		Me.optListar_000 = New SUControls.SUOptionButton
		Me.Frame3D3 = New SUControls.SUFrame
		Me.mskcdUG = New SUControls.SUMask
		Me.Frame3D2 = New SUControls.SUFrame
		Me.mskDiaFinal = New SUControls.SUMask
		Me.mskDiaInicial = New SUControls.SUMask
		Me.SpndtMes = New VBLibrary.VB6UpDown
		Me.spnDiaInicial = New VBLibrary.VB6UpDown
		Me.spnDiaFinal = New VBLibrary.VB6UpDown
		Me.mskDtMes = New SUControls.SUMask
		Me.Frame3D1 = New SUControls.SUFrame
		Me.mskCdReceita = New SUControls.SUMask
		Me.lblProgramaTrabalho = New SUControls.SULabel
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.ocxFrame1 = New SUControls.SUFrame
		Me.cboTipoRegistro = New SUControls.SUComboBox
		Me.lblTipoRegistro = New SUControls.SULabel
		Me.Frame2.SuspendLayout()
		Me.Frame3D4.SuspendLayout()
		Me.Frame3D3.SuspendLayout()
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D2.SuspendLayout()
		CType(Me.mskDiaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDiaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnDiaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnDiaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D1.SuspendLayout()
		CType(Me.mskCdReceita, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ocxFrame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.chkTipo_000)
		Me.Frame2.Controls.Add(Me.chkTipo_001)
		Me.Frame2.Controls.Add(Me.chkTipo_002)
		Me.Frame2.Controls.Add(Me.chkTipo_003)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(8, 225)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(521, 53)
		Me.Frame2.TabIndex = 10
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Selecionar"
		'
		'chkTipo_000
		'
		Me.chkTipo_000.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_000.Location = New System.Drawing.Point(12, 24)
		Me.chkTipo_000.Name = "chkTipo_000"
		Me.chkTipo_000.Size = New System.Drawing.Size(99, 18)
		Me.chkTipo_000.TabIndex = 10
		Me.chkTipo_000.Text = "&Arrecadação"
		Me.chkTipo_000.UseVisualStyleBackColor = False
		'
		'chkTipo_001
		'
		Me.chkTipo_001.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_001.Location = New System.Drawing.Point(124, 24)
		Me.chkTipo_001.Name = "chkTipo_001"
		Me.chkTipo_001.Size = New System.Drawing.Size(151, 18)
		Me.chkTipo_001.TabIndex = 11
		Me.chkTipo_001.Text = "&Estorno de Arrecadação"
		Me.chkTipo_001.UseVisualStyleBackColor = False
		'
		'chkTipo_002
		'
		Me.chkTipo_002.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_002.Location = New System.Drawing.Point(276, 24)
		Me.chkTipo_002.Name = "chkTipo_002"
		Me.chkTipo_002.Size = New System.Drawing.Size(99, 18)
		Me.chkTipo_002.TabIndex = 12
		Me.chkTipo_002.Text = "&Restituição"
		Me.chkTipo_002.UseVisualStyleBackColor = False
		'
		'chkTipo_003
		'
		Me.chkTipo_003.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_003.Location = New System.Drawing.Point(384, 24)
		Me.chkTipo_003.Name = "chkTipo_003"
		Me.chkTipo_003.Size = New System.Drawing.Size(139, 18)
		Me.chkTipo_003.TabIndex = 13
		Me.chkTipo_003.Text = "Est&orno de Restituição"
		Me.chkTipo_003.UseVisualStyleBackColor = False
		'
		'Frame3D4
		'
		Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D4.Controls.Add(Me.optListar_001)
		Me.Frame3D4.Controls.Add(Me.optListar_000)
		Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D4.Location = New System.Drawing.Point(8, 180)
		Me.Frame3D4.Name = "Frame3D4"
		Me.Frame3D4.Size = New System.Drawing.Size(165, 44)
		Me.Frame3D4.TabIndex = 7
		Me.Frame3D4.TabStop = False
		Me.Frame3D4.Text = "Opção"
		'
		'optListar_001
		'
		Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
		Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optListar_001.Location = New System.Drawing.Point(84, 19)
		Me.optListar_001.Name = "optListar_001"
		Me.optListar_001.Size = New System.Drawing.Size(79, 18)
		Me.optListar_001.TabIndex = 8
		Me.optListar_001.TabStop = True
		Me.optListar_001.Text = "&Sintético"
		Me.optListar_001.UseVisualStyleBackColor = False
		'
		'optListar_000
		'
		Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
		Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optListar_000.Location = New System.Drawing.Point(12, 19)
		Me.optListar_000.Name = "optListar_000"
		Me.optListar_000.Size = New System.Drawing.Size(75, 18)
		Me.optListar_000.TabIndex = 7
		Me.optListar_000.TabStop = True
		Me.optListar_000.Text = "A&nalítico"
		Me.optListar_000.UseVisualStyleBackColor = False
		'
		'Frame3D3
		'
		Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D3.Controls.Add(Me.mskcdUG)
		Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D3.Location = New System.Drawing.Point(8, 38)
		Me.Frame3D3.Name = "Frame3D3"
		Me.Frame3D3.Size = New System.Drawing.Size(521, 43)
		Me.Frame3D3.TabIndex = 0
		Me.Frame3D3.TabStop = False
		Me.Frame3D3.Text = "Unidade Gestora"
		'
		'mskcdUG
		'
		Me.mskcdUG.Caption = "Código:"
		Me.mskcdUG.ConsiderNullAsZero = False
		Me.mskcdUG.DataType = SUControls.SUMaskDataType.NumberString
		Me.mskcdUG.DescriptionLength = 30
		Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdUG.HelpButton = True
		Me.mskcdUG.KeyPreview = True
		Me.mskcdUG.Location = New System.Drawing.Point(8, 17)
		Me.mskcdUG.Mask = "0000"
		Me.mskcdUG.Name = "mskcdUG"
		Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Default
		Me.mskcdUG.Size = New System.Drawing.Size(452, 20)
		Me.mskcdUG.TabIndex = 0
		'
		'Frame3D2
		'
		Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D2.Controls.Add(Me.mskDiaFinal)
		Me.Frame3D2.Controls.Add(Me.mskDiaInicial)
		Me.Frame3D2.Controls.Add(Me.SpndtMes)
		Me.Frame3D2.Controls.Add(Me.spnDiaInicial)
		Me.Frame3D2.Controls.Add(Me.spnDiaFinal)
		Me.Frame3D2.Controls.Add(Me.mskDtMes)
		Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D2.Location = New System.Drawing.Point(8, 136)
		Me.Frame3D2.Name = "Frame3D2"
		Me.Frame3D2.Size = New System.Drawing.Size(521, 42)
		Me.Frame3D2.TabIndex = 4
		Me.Frame3D2.TabStop = False
		Me.Frame3D2.Text = "Período"
		'
		'mskDiaFinal
		'
		Me.mskDiaFinal.Caption = "Dia Final:"
		Me.mskDiaFinal.ConsiderNullAsZero = False
		Me.mskDiaFinal.ConsiderNumberAsString = True
		Me.mskDiaFinal.DataType = SUControls.SUMaskDataType.NumberString
		Me.mskDiaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDiaFinal.KeyPreview = True
		Me.mskDiaFinal.Location = New System.Drawing.Point(360, 16)
		Me.mskDiaFinal.Mask = "##"
		Me.mskDiaFinal.Name = "mskDiaFinal"
		Me.mskDiaFinal.Scrollbars = SUControls.SUMaskScrollbars.Default
		Me.mskDiaFinal.Size = New System.Drawing.Size(73, 20)
		Me.mskDiaFinal.TabIndex = 6
		'
		'mskDiaInicial
		'
		Me.mskDiaInicial.Caption = "Dia Inicial:"
		Me.mskDiaInicial.ConsiderNullAsZero = False
		Me.mskDiaInicial.ConsiderNumberAsString = True
		Me.mskDiaInicial.DataType = SUControls.SUMaskDataType.NumberString
		Me.mskDiaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDiaInicial.KeyPreview = True
		Me.mskDiaInicial.Location = New System.Drawing.Point(248, 16)
		Me.mskDiaInicial.Mask = "##"
		Me.mskDiaInicial.Name = "mskDiaInicial"
		Me.mskDiaInicial.Scrollbars = SUControls.SUMaskScrollbars.Default
		Me.mskDiaInicial.Size = New System.Drawing.Size(81, 20)
		Me.mskDiaInicial.TabIndex = 5
		'
		'SpndtMes
		'
		Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SpndtMes.Location = New System.Drawing.Point(78, 16)
		Me.SpndtMes.Name = "SpndtMes"
		Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
		Me.SpndtMes.TabIndex = 14
		Me.SpndtMes.TabStop = False
		'
		'spnDiaInicial
		'
		Me.spnDiaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.spnDiaInicial.Location = New System.Drawing.Point(328, 16)
		Me.spnDiaInicial.Name = "spnDiaInicial"
		Me.spnDiaInicial.Size = New System.Drawing.Size(13, 19)
		Me.spnDiaInicial.TabIndex = 15
		Me.spnDiaInicial.TabStop = False
		'
		'spnDiaFinal
		'
		Me.spnDiaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.spnDiaFinal.Location = New System.Drawing.Point(432, 16)
		Me.spnDiaFinal.Name = "spnDiaFinal"
		Me.spnDiaFinal.Size = New System.Drawing.Size(13, 19)
		Me.spnDiaFinal.TabIndex = 16
		Me.spnDiaFinal.TabStop = False
		'
		'mskDtMes
		'
		Me.mskDtMes.Caption = "Mês:"
		Me.mskDtMes.ConsiderNullAsZero = False
		Me.mskDtMes.ConsiderNumberAsString = True
		Me.mskDtMes.DataType = SUControls.SUMaskDataType.NumberString
		Me.mskDtMes.DescriptionLength = 12
		Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtMes.KeyPreview = True
		Me.mskDtMes.Location = New System.Drawing.Point(24, 16)
		Me.mskDtMes.Mask = "##"
		Me.mskDtMes.Name = "mskDtMes"
		Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.Default
		Me.mskDtMes.Size = New System.Drawing.Size(196, 20)
		Me.mskDtMes.TabIndex = 4
		'
		'Frame3D1
		'
		Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1.Controls.Add(Me.mskCdReceita)
		Me.Frame3D1.Controls.Add(Me.lblProgramaTrabalho)
		Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1.Location = New System.Drawing.Point(8, 82)
		Me.Frame3D1.Name = "Frame3D1"
		Me.Frame3D1.Size = New System.Drawing.Size(521, 53)
		Me.Frame3D1.TabIndex = 2
		Me.Frame3D1.TabStop = False
		Me.Frame3D1.Text = "Receita"
		'
		'mskCdReceita
		'
		Me.mskCdReceita.Caption = "Código:"
		Me.mskCdReceita.ConsiderNullAsZero = False
		Me.mskCdReceita.ConsiderNumberAsString = True
		Me.mskCdReceita.DataType = SUControls.SUMaskDataType.NumberString
		Me.mskCdReceita.DescriptionLength = 30
		Me.mskCdReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCdReceita.HelpButton = True
		Me.mskCdReceita.KeyPreview = True
		Me.mskCdReceita.Location = New System.Drawing.Point(9, 15)
		Me.mskCdReceita.Mask = "######"
		Me.mskCdReceita.Name = "mskCdReceita"
		Me.mskCdReceita.Scrollbars = SUControls.SUMaskScrollbars.Default
		Me.mskCdReceita.Size = New System.Drawing.Size(451, 20)
		Me.mskCdReceita.TabIndex = 2
		'
		'lblProgramaTrabalho
		'
		Me.lblProgramaTrabalho.BackColor = System.Drawing.SystemColors.Highlight
		Me.lblProgramaTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProgramaTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProgramaTrabalho.Location = New System.Drawing.Point(130, 34)
		Me.lblProgramaTrabalho.Name = "lblProgramaTrabalho"
		Me.lblProgramaTrabalho.Size = New System.Drawing.Size(330, 13)
		Me.lblProgramaTrabalho.TabIndex = 19
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.AccessKey = "I"
		SuButtonBarButton1.Default = True
		SuButtonBarButton1.Text = "Imprime"
		SuButtonBarButton2.AccessKey = "C"
		SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton2.Text = "Configura"
		SuButtonBarButton3.AccessKey = "L"
		SuButtonBarButton3.CausesValidation = False
		SuButtonBarButton3.Default = True
		SuButtonBarButton3.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(538, 39)
		Me.sbbButtonBar.TabIndex = 20
		'
		'ocxFrame1
		'
		Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
		Me.ocxFrame1.Controls.Add(Me.cboTipoRegistro)
		Me.ocxFrame1.Controls.Add(Me.lblTipoRegistro)
		Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ocxFrame1.Location = New System.Drawing.Point(177, 181)
		Me.ocxFrame1.Name = "ocxFrame1"
		Me.ocxFrame1.Size = New System.Drawing.Size(352, 43)
		Me.ocxFrame1.TabIndex = 9
		Me.ocxFrame1.TabStop = False
		Me.ocxFrame1.Text = "Listar Lançamentos"
		'
		'cboTipoRegistro
		'
		Me.cboTipoRegistro.BackColor = System.Drawing.Color.White
		Me.cboTipoRegistro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoRegistro.Location = New System.Drawing.Point(98, 15)
		Me.cboTipoRegistro.Name = "cboTipoRegistro"
		Me.cboTipoRegistro.Size = New System.Drawing.Size(177, 21)
		Me.cboTipoRegistro.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTipoRegistro.TabIndex = 9
		'
		'lblTipoRegistro
		'
		Me.lblTipoRegistro.BackColor = System.Drawing.SystemColors.Control
		Me.lblTipoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTipoRegistro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTipoRegistro.Location = New System.Drawing.Point(1, 19)
		Me.lblTipoRegistro.Name = "lblTipoRegistro"
		Me.lblTipoRegistro.Size = New System.Drawing.Size(89, 13)
		Me.lblTipoRegistro.TabIndex = 23
		Me.lblTipoRegistro.Text = "Tipo de Registro:"
		Me.lblTipoRegistro.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmRazaoReceita
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(538, 283)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame3D4)
		Me.Controls.Add(Me.Frame3D3)
		Me.Controls.Add(Me.Frame3D2)
		Me.Controls.Add(Me.Frame3D1)
		Me.Controls.Add(Me.ocxFrame1)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(376, 214)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmRazaoReceita"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Razão da Receita"
		Me.Frame2.ResumeLayout(False)
		Me.Frame3D4.ResumeLayout(False)
		Me.Frame3D3.ResumeLayout(False)
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D2.ResumeLayout(False)
		CType(Me.mskDiaFinal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDiaInicial, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnDiaInicial, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnDiaFinal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D1.ResumeLayout(False)
		CType(Me.mskCdReceita, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ocxFrame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
