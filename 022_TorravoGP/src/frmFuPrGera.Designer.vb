Partial Class frmFuPrGera
	Inherits frmBase

#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFuPrGera))
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.txtNMArquivo = New SUControls.SUMask
		Me.cmd = New SUControls.SUCommonDialog
		Me.pnlAviso = New SUControls.SUSSPanel
		Me.cmdCancelaProcesso = New SUControls.SUCommandButton
		Me.Frame3D1_001 = New SUControls.SUFrame
		Me.mskcdPrefixoMatricula = New SUControls.SUMask
		Me.cboTipoCalculo = New SUControls.SUComboBox
		Me.mskdtCompetencia = New SUControls.SUMask
		Me.Label1_001 = New SUControls.SULabel
		Me.Label4 = New SUControls.SULabel
		Me.Label1_000 = New SUControls.SULabel
		Me.MskDtNumerica = New SUControls.SUMask
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.lblComum_001 = New SUControls.SULabel
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D1_001.SuspendLayout()
		CType(Me.mskcdPrefixoMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtNMArquivo
		'
		Me.txtNMArquivo.ConsiderNullAsZero = False
		Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNMArquivo.HelpButton = True
		Me.txtNMArquivo.HelpContextID = 275040
		Me.txtNMArquivo.KeyPreview = True
		Me.txtNMArquivo.Location = New System.Drawing.Point(85, 191)
		Me.txtNMArquivo.MaxLength = 150
		Me.txtNMArquivo.Name = "txtNMArquivo"
		Me.txtNMArquivo.Size = New System.Drawing.Size(310, 20)
		Me.txtNMArquivo.TabIndex = 3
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
		Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vbCenter
		Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vbFloodNone
		Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pnlAviso.Location = New System.Drawing.Point(5, 239)
		Me.pnlAviso.Name = "pnlAviso"
		Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureBackgroundTiled
		Me.pnlAviso.Size = New System.Drawing.Size(331, 19)
		Me.pnlAviso.TabIndex = 4
		Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.pnlAviso.Visible = False
		'
		'cmdCancelaProcesso
		'
		Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancelaProcesso.HelpContextID = 195007
		Me.cmdCancelaProcesso.Location = New System.Drawing.Point(336, 238)
		Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
		Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
		Me.cmdCancelaProcesso.TabIndex = 5
		Me.cmdCancelaProcesso.Text = "Cancela"
		Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
		Me.cmdCancelaProcesso.Visible = False
		'
		'Frame3D1_001
		'
		Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1_001.Controls.Add(Me.mskcdPrefixoMatricula)
		Me.Frame3D1_001.Controls.Add(Me.cboTipoCalculo)
		Me.Frame3D1_001.Controls.Add(Me.mskdtCompetencia)
		Me.Frame3D1_001.Controls.Add(Me.Label1_001)
		Me.Frame3D1_001.Controls.Add(Me.Label4)
		Me.Frame3D1_001.Controls.Add(Me.Label1_000)
		Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1_001.Location = New System.Drawing.Point(10, 43)
		Me.Frame3D1_001.Name = "Frame3D1_001"
		Me.Frame3D1_001.Size = New System.Drawing.Size(383, 134)
		Me.Frame3D1_001.TabIndex = 0
		Me.Frame3D1_001.TabStop = False
		Me.Frame3D1_001.Text = "Referência"
		'
		'mskcdPrefixoMatricula
		'
		Me.mskcdPrefixoMatricula.ConsiderNullAsZero = False
		Me.mskcdPrefixoMatricula.DataType = SUControls.SUMaskDataType.Number
		Me.mskcdPrefixoMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdPrefixoMatricula.HelpContextID = 275014
		Me.mskcdPrefixoMatricula.KeyPreview = True
		Me.mskcdPrefixoMatricula.Location = New System.Drawing.Point(167, 105)
		Me.mskcdPrefixoMatricula.Mask = "#"
		Me.mskcdPrefixoMatricula.Name = "mskcdPrefixoMatricula"
		Me.mskcdPrefixoMatricula.Scrollbars = SUControls.SUMaskScrollbars.SUNone
		Me.mskcdPrefixoMatricula.Size = New System.Drawing.Size(14, 20)
		Me.mskcdPrefixoMatricula.TabIndex = 2
		'
		'cboTipoCalculo
		'
		Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoCalculo.HelpContextID = 275020
		Me.cboTipoCalculo.Location = New System.Drawing.Point(167, 70)
		Me.cboTipoCalculo.Name = "cboTipoCalculo"
		Me.cboTipoCalculo.Size = New System.Drawing.Size(156, 21)
		Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboTipoCalculo.TabIndex = 1
		'
		'mskdtCompetencia
		'
		Me.mskdtCompetencia.ConsiderNullAsZero = False
		Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date
		Me.mskdtCompetencia.Enabled = False
		Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtCompetencia.HelpContextID = 275010
		Me.mskdtCompetencia.KeyPreview = True
		Me.mskdtCompetencia.Location = New System.Drawing.Point(166, 36)
		Me.mskdtCompetencia.Mask = "MM/YYYY"
		Me.mskdtCompetencia.Name = "mskdtCompetencia"
		Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.SUNone
		Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
		Me.mskdtCompetencia.TabIndex = 0
		'
		'Label1_001
		'
		Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_001.Location = New System.Drawing.Point(15, 105)
		Me.Label1_001.Name = "Label1_001"
		Me.Label1_001.Size = New System.Drawing.Size(146, 17)
		Me.Label1_001.TabIndex = 6
		Me.Label1_001.Text = "Código Prefixo Matrícula:"
		Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(91, 74)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(73, 17)
		Me.Label4.TabIndex = 7
		Me.Label4.Text = "Tipo Cálculo:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1_000
		'
		Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_000.Location = New System.Drawing.Point(58, 38)
		Me.Label1_000.Name = "Label1_000"
		Me.Label1_000.Size = New System.Drawing.Size(106, 17)
		Me.Label1_000.TabIndex = 8
		Me.Label1_000.Text = "Data Referência:"
		Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'MskDtNumerica
		'
		Me.MskDtNumerica.ConsiderNullAsZero = False
		Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Date
		Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MskDtNumerica.HelpContextID = 127150
		Me.MskDtNumerica.KeyPreview = True
		Me.MskDtNumerica.Location = New System.Drawing.Point(330, 196)
		Me.MskDtNumerica.Mask = "DD/MM/YYYY"
		Me.MskDtNumerica.Name = "MskDtNumerica"
		Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.SUNone
		Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
		Me.MskDtNumerica.TabIndex = 12
		Me.MskDtNumerica.Visible = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.AccessKey = "G"
		SuButtonBarButton1.Enabled = False
		SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
		SuButtonBarButton1.Text = "Gera"
		SuButtonBarButton2.AccessKey = "S"
		SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton2.Text = "Seleciona"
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(402, 39)
		Me.sbbButtonBar.TabIndex = 9
		'
		'lblComum_001
		'
		Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_001.Location = New System.Drawing.Point(2, 194)
		Me.lblComum_001.Name = "lblComum_001"
		Me.lblComum_001.Size = New System.Drawing.Size(81, 17)
		Me.lblComum_001.TabIndex = 10
		Me.lblComum_001.Text = "Destino Arquivo:"
		Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmFuPrGera
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(402, 274)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.txtNMArquivo)
		Me.Controls.Add(Me.pnlAviso)
		Me.Controls.Add(Me.cmdCancelaProcesso)
		Me.Controls.Add(Me.Frame3D1_001)
		Me.Controls.Add(Me.MskDtNumerica)
		Me.Controls.Add(Me.lblComum_001)
		Me.HelpContextID = 275000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(295, 302)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmFuPrGera"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Gera Arquivo"
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D1_001.ResumeLayout(False)
		CType(Me.mskcdPrefixoMatricula, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
	
	Public WithEvents txtNMArquivo As SUControls.SUMask
	Public WithEvents cmd As SUControls.SUCommonDialog
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
	Public WithEvents Frame3D1_001 As SUControls.SUFrame
	Public WithEvents mskcdPrefixoMatricula As SUControls.SUMask
	Public WithEvents cboTipoCalculo As SUControls.SUComboBox
	Public WithEvents mskdtCompetencia As SUControls.SUMask
	Public WithEvents Label1_001 As SUControls.SULabel
	Public WithEvents Label4 As SUControls.SULabel
	Public WithEvents Label1_000 As SUControls.SULabel
	Public WithEvents MskDtNumerica As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents lblComum_001 As SUControls.SULabel
End Class
