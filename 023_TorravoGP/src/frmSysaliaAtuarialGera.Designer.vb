<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSysaliaAtuarialGera
#Region "Windows Form Designer generated code "
	Inherits Torravo.GP.frmBase
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
	Public WithEvents mskVerba As SUControls.SUMask
	Public WithEvents cboTipoCalculo As SUControls.SUComboBox
	Public WithEvents cboSeqHabilitacao As SUControls.SUComboBox
	Public WithEvents cmd As SUControls.SUCommonDialog
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents txtNMArquivo As SUControls.SUMask
	Public WithEvents mskdtCompetencia As SUControls.SUMask
	Public WithEvents lbldsVerba As SUControls.SULabel
	Public WithEvents Label7_011 As SUControls.SULabel
	Public WithEvents Label7_001 As SUControls.SULabel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'NOTE: The following procedure is required by the Windows Form Designer
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.Label7 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.Label7_011, Me.Label7_001})
		Me.ObjectIsInitializing = False
	End Sub
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SuButtonBarButton0Tag As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSysaliaAtuarialGera))
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.mskVerba = New SUControls.SUMask()
		Me.cboTipoCalculo = New SUControls.SUComboBox()
		Me.cboSeqHabilitacao = New SUControls.SUComboBox()
		Me.cmd = New SUControls.SUCommonDialog()
		Me.pnlAviso = New SUControls.SUSSPanel()
		Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.txtNMArquivo = New SUControls.SUMask()
		Me.mskdtCompetencia = New SUControls.SUMask()
		Me.lbldsVerba = New SUControls.SULabel()
		Me.Label7_011 = New SUControls.SULabel()
		Me.Label7_001 = New SUControls.SULabel()
		CType(Me.mskVerba, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'mskVerba
		'
		Me.mskVerba.Alignment = SUControls.SUMaskAlignment.Left
		Me.mskVerba.Caption = "Verba Base Contribuição SYSALIA:"
		Me.mskVerba.ConsiderNullAsZero = False
		Me.mskVerba.DataType = SUControls.SUMaskDataType.Integer
		Me.mskVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskVerba.HelpButton = True
		Me.mskVerba.HelpContextID = 541054
		Me.mskVerba.KeyPreview = True
		Me.mskVerba.Location = New System.Drawing.Point(15, 138)
		Me.mskVerba.Mask = "###0"
		Me.mskVerba.Name = "mskVerba"
		Me.mskVerba.Size = New System.Drawing.Size(227, 20)
		Me.mskVerba.TabIndex = 3
		'
		'cboTipoCalculo
		'
		Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoCalculo.HelpContextID = 541052
		Me.cboTipoCalculo.Location = New System.Drawing.Point(188, 74)
		Me.cboTipoCalculo.Name = "cboTipoCalculo"
		Me.cboTipoCalculo.Size = New System.Drawing.Size(164, 21)
		Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTipoCalculo.TabIndex = 1
		'
		'cboSeqHabilitacao
		'
		Me.cboSeqHabilitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSeqHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSeqHabilitacao.HelpContextID = 541053
		Me.cboSeqHabilitacao.Location = New System.Drawing.Point(187, 107)
		Me.cboSeqHabilitacao.Name = "cboSeqHabilitacao"
		Me.cboSeqHabilitacao.Size = New System.Drawing.Size(40, 21)
		Me.cboSeqHabilitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboSeqHabilitacao.TabIndex = 2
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
		Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.AlignmentCenter
		Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
		Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pnlAviso.Location = New System.Drawing.Point(50, 195)
		Me.pnlAviso.Name = "pnlAviso"
		Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundTiled
		Me.pnlAviso.Size = New System.Drawing.Size(439, 21)
		Me.pnlAviso.TabIndex = 7
		Me.pnlAviso.Text = "Aguarde...."
		Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.pnlAviso.Visible = False
		'
		'cmdCancelaProcesso
		'
		Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancelaProcesso.HelpContextID = 357406
		Me.cmdCancelaProcesso.Location = New System.Drawing.Point(491, 196)
		Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
		Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
		Me.cmdCancelaProcesso.TabIndex = 6
		Me.cmdCancelaProcesso.Text = "Cancela"
		Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
		Me.cmdCancelaProcesso.Visible = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton0Tag.AccessKey = "S"
		SuButtonBarButton0Tag.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
		SuButtonBarButton0Tag.Text = "Seleciona"
		SuButtonBarButton1.AccessKey = "G"
		SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton1.Text = "Gera"
		SuButtonBarButton2.AccessKey = "L"
		SuButtonBarButton2.CausesValidation = False
		SuButtonBarButton2.Default = True
		SuButtonBarButton2.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton0Tag)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(590, 39)
		Me.sbbButtonBar.TabIndex = 5
		'
		'txtNMArquivo
		'
		Me.txtNMArquivo.Caption = "Arquivo de Saída:"
		Me.txtNMArquivo.ConsiderNullAsZero = False
		Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNMArquivo.HelpButton = True
		Me.txtNMArquivo.HelpContextID = 541055
		Me.txtNMArquivo.KeyPreview = True
		Me.txtNMArquivo.Location = New System.Drawing.Point(91, 168)
		Me.txtNMArquivo.MaxLength = 100
		Me.txtNMArquivo.Name = "txtNMArquivo"
		Me.txtNMArquivo.Size = New System.Drawing.Size(394, 20)
		Me.txtNMArquivo.TabIndex = 4
		'
		'mskdtCompetencia
		'
		Me.mskdtCompetencia.Caption = "Data de Referência:"
		Me.mskdtCompetencia.ConsiderNullAsZero = False
		Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date
		Me.mskdtCompetencia.Enabled = False
		Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtCompetencia.HelpContextID = 541051
		Me.mskdtCompetencia.KeyPreview = True
		Me.mskdtCompetencia.Location = New System.Drawing.Point(84, 48)
		Me.mskdtCompetencia.Mask = "MM/YYYY"
		Me.mskdtCompetencia.Name = "mskdtCompetencia"
		Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Vertical
		Me.mskdtCompetencia.Size = New System.Drawing.Size(163, 20)
		Me.mskdtCompetencia.TabIndex = 0
		'
		'lbldsVerba
		'
		Me.lbldsVerba.BackColor = System.Drawing.SystemColors.Control
		Me.lbldsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbldsVerba.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbldsVerba.Location = New System.Drawing.Point(248, 140)
		Me.lbldsVerba.Name = "lbldsVerba"
		Me.lbldsVerba.Size = New System.Drawing.Size(307, 15)
		Me.lbldsVerba.TabIndex = 10
		'
		'Label7_011
		'
		Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
		Me.Label7_011.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7_011.Location = New System.Drawing.Point(57, 77)
		Me.Label7_011.Name = "Label7_011"
		Me.Label7_011.Size = New System.Drawing.Size(124, 17)
		Me.Label7_011.TabIndex = 9
		Me.Label7_011.Text = "Tipo de Cálculo:"
		Me.Label7_011.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label7_001
		'
		Me.Label7_001.BackColor = System.Drawing.SystemColors.Control
		Me.Label7_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7_001.Location = New System.Drawing.Point(32, 110)
		Me.Label7_001.Name = "Label7_001"
		Me.Label7_001.Size = New System.Drawing.Size(149, 17)
		Me.Label7_001.TabIndex = 8
		Me.Label7_001.Text = "Seqüência de Habilitação:"
		Me.Label7_001.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmSysaliaAtuarialGera
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(590, 220)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.mskVerba)
		Me.Controls.Add(Me.cboTipoCalculo)
		Me.Controls.Add(Me.cboSeqHabilitacao)
		Me.Controls.Add(Me.pnlAviso)
		Me.Controls.Add(Me.cmdCancelaProcesso)
		Me.Controls.Add(Me.txtNMArquivo)
		Me.Controls.Add(Me.mskdtCompetencia)
		Me.Controls.Add(Me.lbldsVerba)
		Me.Controls.Add(Me.Label7_011)
		Me.Controls.Add(Me.Label7_001)
		Me.HelpContextID = 541050
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(369, 254)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmSysaliaAtuarialGera"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Gera Arquivo SYSALIA Atuarial"
		CType(Me.mskVerba, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
