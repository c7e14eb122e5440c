Partial Friend Class frmPridemexGera
    Inherits Torravo.GP.frmBase

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPridemexGera))
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.Frame3D1_000 = New SUControls.SUFrame
		Me.optAdmitidos = New SUControls.SUOptionButton
		Me.optCompleta = New SUControls.SUOptionButton
		Me.Frame3D2 = New SUControls.SUFrame
		Me.txtNMArquivo = New SUControls.SUMask
		Me.Frame3D1_001 = New SUControls.SUFrame
		Me.cboTipoCalculo = New SUControls.SUComboBox
		Me.mskdtCompetencia = New SUControls.SUMask
		Me.Label7_011 = New SUControls.SULabel
		Me.Label1_000 = New SUControls.SULabel
		Me.Frame3D1_002 = New SUControls.SUFrame
		Me.chkRemuneracao = New SUControls.SUCheckBox
		Me.chkCadServidor = New SUControls.SUCheckBox
		Me.lblVersao = New SUControls.SUMask
		Me.cmd = New SUControls.SUCommonDialog
		Me.pnlAviso = New SUControls.SUSSPanel
		Me.cmdCancelaProcesso = New SUControls.SUCommandButton
		Me.MskDtNumerica = New SUControls.SUMask
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.Frame3D1_000.SuspendLayout()
		Me.Frame3D2.SuspendLayout()
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D1_001.SuspendLayout()
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D1_002.SuspendLayout()
		CType(Me.lblVersao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame3D1_000
		'
		Me.Frame3D1_000.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1_000.Controls.Add(Me.optAdmitidos)
		Me.Frame3D1_000.Controls.Add(Me.optCompleta)
		Me.Frame3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1_000.Location = New System.Drawing.Point(0, 80)
		Me.Frame3D1_000.Name = "Frame3D1_000"
		Me.Frame3D1_000.Size = New System.Drawing.Size(496, 38)
		Me.Frame3D1_000.TabIndex = 2
		Me.Frame3D1_000.TabStop = False
		Me.Frame3D1_000.Text = "Geração"
		'
		'optAdmitidos
		'
		Me.optAdmitidos.BackColor = System.Drawing.SystemColors.Control
		Me.optAdmitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAdmitidos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAdmitidos.Location = New System.Drawing.Point(208, 16)
		Me.optAdmitidos.Name = "optAdmitidos"
		Me.optAdmitidos.Size = New System.Drawing.Size(117, 18)
		Me.optAdmitidos.TabIndex = 3
		Me.optAdmitidos.TabStop = True
		Me.optAdmitidos.Text = "&Só Admitidos"
		Me.optAdmitidos.UseVisualStyleBackColor = False
		'
		'optCompleta
		'
		Me.optCompleta.BackColor = System.Drawing.SystemColors.Control
		Me.optCompleta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCompleta.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCompleta.Location = New System.Drawing.Point(88, 16)
		Me.optCompleta.Name = "optCompleta"
		Me.optCompleta.Size = New System.Drawing.Size(107, 18)
		Me.optCompleta.TabIndex = 2
		Me.optCompleta.TabStop = True
		Me.optCompleta.Text = "&Completa"
		Me.optCompleta.UseVisualStyleBackColor = False
		'
		'Frame3D2
		'
		Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D2.Controls.Add(Me.txtNMArquivo)
		Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D2.Location = New System.Drawing.Point(0, 192)
		Me.Frame3D2.Name = "Frame3D2"
		Me.Frame3D2.Size = New System.Drawing.Size(497, 41)
		Me.Frame3D2.TabIndex = 6
		Me.Frame3D2.TabStop = False
		Me.Frame3D2.Text = "Destino Arquivo"
		'
		'txtNMArquivo
		'
		Me.txtNMArquivo.ConsiderNullAsZero = False
		Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNMArquivo.HelpButton = True
		Me.txtNMArquivo.KeyPreview = True
		Me.txtNMArquivo.Location = New System.Drawing.Point(86, 17)
		Me.txtNMArquivo.MaxLength = 60
		Me.txtNMArquivo.Name = "txtNMArquivo"
		Me.txtNMArquivo.Size = New System.Drawing.Size(405, 20)
		Me.txtNMArquivo.TabIndex = 6
		'
		'Frame3D1_001
		'
		Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1_001.Controls.Add(Me.cboTipoCalculo)
		Me.Frame3D1_001.Controls.Add(Me.mskdtCompetencia)
		Me.Frame3D1_001.Controls.Add(Me.Label7_011)
		Me.Frame3D1_001.Controls.Add(Me.Label1_000)
		Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1_001.Location = New System.Drawing.Point(0, 120)
		Me.Frame3D1_001.Name = "Frame3D1_001"
		Me.Frame3D1_001.Size = New System.Drawing.Size(497, 69)
		Me.Frame3D1_001.TabIndex = 4
		Me.Frame3D1_001.TabStop = False
		Me.Frame3D1_001.Text = "Referência"
		'
		'cboTipoCalculo
		'
		Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoCalculo.Location = New System.Drawing.Point(207, 40)
		Me.cboTipoCalculo.Name = "cboTipoCalculo"
		Me.cboTipoCalculo.Size = New System.Drawing.Size(164, 21)
		Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTipoCalculo.TabIndex = 5
		'
		'mskdtCompetencia
		'
		Me.mskdtCompetencia.ConsiderNullAsZero = False
		Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Numeric
		Me.mskdtCompetencia.Enabled = False
		Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtCompetencia.KeyPreview = True
		Me.mskdtCompetencia.Location = New System.Drawing.Point(208, 16)
		Me.mskdtCompetencia.Mask = "MM/YYYY"
		Me.mskdtCompetencia.Name = "mskdtCompetencia"
		Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
		Me.mskdtCompetencia.TabIndex = 4
		'
		'Label7_011
		'
		Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
		Me.Label7_011.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7_011.Location = New System.Drawing.Point(80, 44)
		Me.Label7_011.Name = "Label7_011"
		Me.Label7_011.Size = New System.Drawing.Size(122, 13)
		Me.Label7_011.TabIndex = 15
		Me.Label7_011.Text = "Tipo de Cálculo:"
		Me.Label7_011.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1_000
		'
		Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_000.Location = New System.Drawing.Point(97, 20)
		Me.Label1_000.Name = "Label1_000"
		Me.Label1_000.Size = New System.Drawing.Size(106, 17)
		Me.Label1_000.TabIndex = 14
		Me.Label1_000.Text = "Data:"
		Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame3D1_002
		'
		Me.Frame3D1_002.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1_002.Controls.Add(Me.chkRemuneracao)
		Me.Frame3D1_002.Controls.Add(Me.chkCadServidor)
		Me.Frame3D1_002.Controls.Add(Me.lblVersao)
		Me.Frame3D1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1_002.Location = New System.Drawing.Point(0, 41)
		Me.Frame3D1_002.Name = "Frame3D1_002"
		Me.Frame3D1_002.Size = New System.Drawing.Size(496, 38)
		Me.Frame3D1_002.TabIndex = 0
		Me.Frame3D1_002.TabStop = False
		Me.Frame3D1_002.Text = "Arquivos"
		'
		'chkRemuneracao
		'
		Me.chkRemuneracao.BackColor = System.Drawing.SystemColors.Control
		Me.chkRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRemuneracao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRemuneracao.Location = New System.Drawing.Point(208, 16)
		Me.chkRemuneracao.Name = "chkRemuneracao"
		Me.chkRemuneracao.Size = New System.Drawing.Size(152, 18)
		Me.chkRemuneracao.TabIndex = 1
		Me.chkRemuneracao.Text = "Movimento"
		Me.chkRemuneracao.UseVisualStyleBackColor = False
		'
		'chkCadServidor
		'
		Me.chkCadServidor.BackColor = System.Drawing.SystemColors.Control
		Me.chkCadServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCadServidor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCadServidor.Location = New System.Drawing.Point(89, 16)
		Me.chkCadServidor.Name = "chkCadServidor"
		Me.chkCadServidor.Size = New System.Drawing.Size(110, 18)
		Me.chkCadServidor.TabIndex = 0
		Me.chkCadServidor.Text = "&Servidores"
		Me.chkCadServidor.UseVisualStyleBackColor = False
		'
		'lblVersao
		'
		Me.lblVersao.BackColor = System.Drawing.SystemColors.Control
		Me.lblVersao.ConsiderNullAsZero = False
		Me.lblVersao.Enabled = False
		Me.lblVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersao.HelpContextID = 327120
		Me.lblVersao.KeyPreview = True
		Me.lblVersao.Location = New System.Drawing.Point(400, 16)
		Me.lblVersao.Locked6 = True
		Me.lblVersao.MaxLength = 60
		Me.lblVersao.Name = "lblVersao"
		Me.lblVersao.Size = New System.Drawing.Size(85, 20)
		Me.lblVersao.TabIndex = 17
		'
		'cmd
		'
		Me.cmd.ColorDialog = Nothing
		Me.cmd.FontDialog = Nothing
		Me.cmd.FontSize = 8.0!
		Me.cmd.Name = "cmd"
		Me.cmd.Name6 = "cmd"
		Me.cmd.OpenFileDialog = Nothing
		Me.cmd.ParentForm = Me
		Me.cmd.PrintDialog = Nothing
		Me.cmd.SaveFileDialog = Nothing
		'
		'pnlAviso
		'
		Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
		Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
		Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pnlAviso.Location = New System.Drawing.Point(10, 252)
		Me.pnlAviso.Name = "pnlAviso"
		Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
		Me.pnlAviso.Size = New System.Drawing.Size(421, 19)
		Me.pnlAviso.TabIndex = 10
		Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.pnlAviso.Visible = False
		'
		'cmdCancelaProcesso
		'
		Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancelaProcesso.HelpContextID = 195007
		Me.cmdCancelaProcesso.Location = New System.Drawing.Point(430, 250)
		Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
		Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
		Me.cmdCancelaProcesso.TabIndex = 11
		Me.cmdCancelaProcesso.Text = "Cancela"
		Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
		Me.cmdCancelaProcesso.Visible = False
		'
		'MskDtNumerica
		'
		Me.MskDtNumerica.ConsiderNullAsZero = False
		Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Numeric
		Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MskDtNumerica.KeyPreview = True
		Me.MskDtNumerica.Location = New System.Drawing.Point(333, 241)
		Me.MskDtNumerica.Mask = "DD/MM/YYYY"
		Me.MskDtNumerica.Name = "MskDtNumerica"
		Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
		Me.MskDtNumerica.TabIndex = 13
		Me.MskDtNumerica.Visible = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.Default = True
		SuButtonBarButton1.Enabled = False
		SuButtonBarButton1.Text = "Grava"
		SuButtonBarButton2.AccessKey = "G"
		SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton2.Text = "Gera"
		SuButtonBarButton3.AccessKey = "S"
		SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
		SuButtonBarButton3.Text = "Seleciona"
		SuButtonBarButton4.AccessKey = "L"
		SuButtonBarButton4.CausesValidation = False
		SuButtonBarButton4.Default = True
		SuButtonBarButton4.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(499, 39)
		Me.sbbButtonBar.TabIndex = 7
		'
		'frmPridemexGera
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(499, 288)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.Frame3D1_000)
		Me.Controls.Add(Me.Frame3D2)
		Me.Controls.Add(Me.Frame3D1_001)
		Me.Controls.Add(Me.Frame3D1_002)
		Me.Controls.Add(Me.pnlAviso)
		Me.Controls.Add(Me.cmdCancelaProcesso)
		Me.Controls.Add(Me.MskDtNumerica)
		Me.HelpContextID = 327000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(250, 105)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmPridemexGera"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Gera Arquivo"
		Me.Frame3D1_000.ResumeLayout(False)
		Me.Frame3D2.ResumeLayout(False)
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D1_001.ResumeLayout(False)
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D1_002.ResumeLayout(False)
		CType(Me.lblVersao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents Frame3D1_000 As SUControls.SUFrame
	Public WithEvents optAdmitidos As SUControls.SUOptionButton
	Public WithEvents optCompleta As SUControls.SUOptionButton
	Public WithEvents Frame3D2 As SUControls.SUFrame
	Public WithEvents txtNMArquivo As SUControls.SUMask
	Public WithEvents Frame3D1_001 As SUControls.SUFrame
	Public WithEvents cboTipoCalculo As SUControls.SUComboBox
	Public WithEvents mskdtCompetencia As SUControls.SUMask
	Public WithEvents Label7_011 As SUControls.SULabel
	Public WithEvents Label1_000 As SUControls.SULabel
	Public WithEvents Frame3D1_002 As SUControls.SUFrame
	Public WithEvents chkRemuneracao As SUControls.SUCheckBox
	Public WithEvents chkCadServidor As SUControls.SUCheckBox
	Public WithEvents lblVersao As SUControls.SUMask
	Public WithEvents cmd As SUControls.SUCommonDialog
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
	Public WithEvents MskDtNumerica As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
