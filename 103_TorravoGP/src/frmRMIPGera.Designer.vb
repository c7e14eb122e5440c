Friend Partial Class frmRMIPGera
	Inherits frmBase
#Region " Windows Form Designer generated code "

	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRMIPGera))
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.cmd = New SUControls.SUCommonDialog
		Me.pnlAviso = New SUControls.SUSSPanel
		Me.cmdCancelaProcesso = New SUControls.SUCommandButton
		Me.Frame3D1_001 = New SUControls.SUFrame
		Me.cboTipoCalculo = New SUControls.SUComboBox
		Me.mskdtCompetencia = New SUControls.SUMask
		Me.Label7_011 = New SUControls.SULabel
		Me.MskDtNumerica = New SUControls.SUMask
		Me.mskcdOrgao = New SUControls.SUMask
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.txtNMArquivo = New SUControls.SUMask
		Me.Label7_000 = New SUControls.SULabel
		Me.Frame3D1_001.SuspendLayout()
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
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
		Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vb3dRight
		Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vb3dNone
		Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pnlAviso.Location = New System.Drawing.Point(0, 217)
		Me.pnlAviso.Name = "pnlAviso"
		Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vb3dNonTiles
		Me.pnlAviso.Size = New System.Drawing.Size(339, 21)
		Me.pnlAviso.TabIndex = 6
		Me.pnlAviso.Text = "Aguarde... Gerando Arquivos para RMIP"
		Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.pnlAviso.Visible = False
		'
		'cmdCancelaProcesso
		'
		Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancelaProcesso.HelpContextID = 195007
		Me.cmdCancelaProcesso.Location = New System.Drawing.Point(340, 216)
		Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
		Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
		Me.cmdCancelaProcesso.TabIndex = 4
		Me.cmdCancelaProcesso.Text = "Cancela"
		Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
		Me.cmdCancelaProcesso.Visible = False
		'
		'Frame3D1_001
		'
		Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1_001.Controls.Add(Me.cboTipoCalculo)
		Me.Frame3D1_001.Controls.Add(Me.mskdtCompetencia)
		Me.Frame3D1_001.Controls.Add(Me.Label7_011)
		Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1_001.Location = New System.Drawing.Point(8, 43)
		Me.Frame3D1_001.Name = "Frame3D1_001"
		Me.Frame3D1_001.Size = New System.Drawing.Size(388, 81)
		Me.Frame3D1_001.TabIndex = 0
		Me.Frame3D1_001.TabStop = False
		Me.Frame3D1_001.Text = "Referência"
		'
		'cboTipoCalculo
		'
		Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoCalculo.HelpContextID = 237300
		Me.cboTipoCalculo.Location = New System.Drawing.Point(165, 45)
		Me.cboTipoCalculo.Name = "cboTipoCalculo"
		Me.cboTipoCalculo.Size = New System.Drawing.Size(164, 21)
		Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTipoCalculo.TabIndex = 1
		'
		'mskdtCompetencia
		'
		Me.mskdtCompetencia.Caption = "Data de Referência:"
		Me.mskdtCompetencia.ConsiderNullAsZero = False
		Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.suMaskTypeDate
		Me.mskdtCompetencia.Enabled = False
		Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtCompetencia.HelpContextID = 237010
		Me.mskdtCompetencia.KeyPreview = True
		Me.mskdtCompetencia.Location = New System.Drawing.Point(62, 16)
		Me.mskdtCompetencia.Mask = "MM/YYYY"
		Me.mskdtCompetencia.Name = "mskdtCompetencia"
		Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.suNone
		Me.mskdtCompetencia.Size = New System.Drawing.Size(163, 20)
		Me.mskdtCompetencia.TabIndex = 0
		'
		'Label7_011
		'
		Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
		Me.Label7_011.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7_011.Location = New System.Drawing.Point(39, 49)
		Me.Label7_011.Name = "Label7_011"
		Me.Label7_011.Size = New System.Drawing.Size(122, 13)
		Me.Label7_011.TabIndex = 9
		Me.Label7_011.Text = "Tipo de Cálculo:"
		Me.Label7_011.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'MskDtNumerica
		'
		Me.MskDtNumerica.ConsiderNullAsZero = False
		Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.suMaskTypeDate
		Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MskDtNumerica.HelpContextID = 127150
		Me.MskDtNumerica.KeyPreview = True
		Me.MskDtNumerica.Location = New System.Drawing.Point(136, 246)
		Me.MskDtNumerica.Mask = "DD/MM/YYYY"
		Me.MskDtNumerica.Name = "MskDtNumerica"
		Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.suNone
		Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
		Me.MskDtNumerica.TabIndex = 8
		Me.MskDtNumerica.Visible = False
		'
		'mskcdOrgao
		'
		Me.mskcdOrgao.Caption = "Código do Órgão:"
		Me.mskcdOrgao.ConsiderNullAsZero = False
		Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.suMaskTypeLong
		Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdOrgao.HelpContextID = 234010
		Me.mskcdOrgao.KeyPreview = True
		Me.mskcdOrgao.Location = New System.Drawing.Point(80, 132)
		Me.mskcdOrgao.Mask = "#####"
		Me.mskcdOrgao.Name = "mskcdOrgao"
		Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.suNone
		Me.mskcdOrgao.Size = New System.Drawing.Size(137, 20)
		Me.mskcdOrgao.TabIndex = 2
		Me.mskcdOrgao.Visible = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.Default = True
		SuButtonBarButton1.Enabled = False
		SuButtonBarButton1.Text = "Grava"
		SuButtonBarButton2.AccessKey = "G"
		SuButtonBarButton2.Picture = CType(Resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton2.Text = "Gera"
		SuButtonBarButton3.AccessKey = "S"
		SuButtonBarButton3.Picture = CType(Resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(410, 39)
		Me.sbbButtonBar.TabIndex = 5
		'
		'txtNMArquivo
		'
		Me.txtNMArquivo.Caption = "Destino do Arquivo:"
		Me.txtNMArquivo.ConsiderNullAsZero = False
		Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNMArquivo.HelpButton = True
		Me.txtNMArquivo.HelpContextID = 342050
		Me.txtNMArquivo.KeyPreview = True
		Me.txtNMArquivo.Location = New System.Drawing.Point(4, 168)
		Me.txtNMArquivo.MaxLength = 100
		Me.txtNMArquivo.Name = "txtNMArquivo"
		Me.txtNMArquivo.Size = New System.Drawing.Size(398, 20)
		Me.txtNMArquivo.TabIndex = 3
		'
		'Label7_000
		'
		Me.Label7_000.BackColor = System.Drawing.SystemColors.Control
		Me.Label7_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7_000.Location = New System.Drawing.Point(0, 5)
		Me.Label7_000.Name = "Label7_000"
		Me.Label7_000.Size = New System.Drawing.Size(73, 13)
		Me.Label7_000.TabIndex = 10
		Me.Label7_000.Text = "Código SIAFI:"
		Me.Label7_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmRMIPGera
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(410, 262)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.pnlAviso)
		Me.Controls.Add(Me.cmdCancelaProcesso)
		Me.Controls.Add(Me.Frame3D1_001)
		Me.Controls.Add(Me.MskDtNumerica)
		Me.Controls.Add(Me.mskcdOrgao)
		Me.Controls.Add(Me.txtNMArquivo)
		Me.Controls.Add(Me.Label7_000)
		Me.HelpContextID = 237000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(486, 177)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmRMIPGera"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Gera Arquivo RMIP"
		Me.Frame3D1_001.ResumeLayout(False)
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents cmd As SUControls.SUCommonDialog
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
	Public WithEvents Frame3D1_001 As SUControls.SUFrame
	Public WithEvents cboTipoCalculo As SUControls.SUComboBox
	Public WithEvents mskdtCompetencia As SUControls.SUMask
	Public WithEvents Label7_011 As SUControls.SULabel
	Public WithEvents MskDtNumerica As SUControls.SUMask
	Public WithEvents mskcdOrgao As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents txtNMArquivo As SUControls.SUMask
	Public WithEvents Label7_000 As SUControls.SULabel
#End Region
End Class
