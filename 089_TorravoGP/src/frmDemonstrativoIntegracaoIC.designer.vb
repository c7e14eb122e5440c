Partial Class frmDemonstrativoIntegracaoIC
    Inherits Torravo.GP.frmBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoIntegracaoIC))
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.chkEmitePeloLocalContabilOrigem = New SUControls.SUCheckBox()
		Me.mskdtAte = New SUControls.SUMask()
		Me.Frame1 = New SUControls.SUFrame()
		Me.optProvisao = New SUControls.SUOptionButton()
		Me.optFolha = New SUControls.SUOptionButton()
		Me.frmProvisao = New SUControls.SUFrame()
		Me.optProvisaoIntegral = New SUControls.SUOptionButton()
		Me.optProvisaoMes = New SUControls.SUOptionButton()
		Me.cboSqCalculo = New SUControls.SUComboBox()
		Me.optDtCompetencia = New SUControls.SUOptionButton()
		Me.optDtPagto = New SUControls.SUOptionButton()
		Me.mskdtDe = New SUControls.SUMask()
		Me.cboTipoCalculo = New SUControls.SUComboBox()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.pnlCriticas = New SUControls.SUSSPanel()
		Me.pnlPercentual = New SUControls.SUSSPanel()
		Me.cmdCancela = New SUControls.SUCommandButton()
		Me.Label4 = New SUControls.SULabel()
		Me.Label3 = New SUControls.SULabel()
		CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		Me.frmProvisao.SuspendLayout()
		CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlPercentual.SuspendLayout()
		Me.SuspendLayout()
		'
		'chkEmitePeloLocalContabilOrigem
		'
		Me.chkEmitePeloLocalContabilOrigem.BackColor = System.Drawing.SystemColors.Control
		Me.chkEmitePeloLocalContabilOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkEmitePeloLocalContabilOrigem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkEmitePeloLocalContabilOrigem.Location = New System.Drawing.Point(164, 182)
		Me.chkEmitePeloLocalContabilOrigem.Name = "chkEmitePeloLocalContabilOrigem"
		Me.chkEmitePeloLocalContabilOrigem.Size = New System.Drawing.Size(335, 23)
		Me.chkEmitePeloLocalContabilOrigem.TabIndex = 18
		Me.chkEmitePeloLocalContabilOrigem.Text = "Emite o Relatório pelo Local Contábil do Orçamento"
		Me.chkEmitePeloLocalContabilOrigem.UseVisualStyleBackColor = False
		'
		'mskdtAte
		'
		Me.mskdtAte.Caption = "até:"
		Me.mskdtAte.ConsiderNullAsZero = False
		Me.mskdtAte.DataType = SUControls.SUMaskDataType.sbyDtm
		Me.mskdtAte.Enabled = False
		Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtAte.KeyPreview = True
		Me.mskdtAte.Location = New System.Drawing.Point(252, 156)
		Me.mskdtAte.Mask = "DD/MM/YYYY"
		Me.mskdtAte.Name = "mskdtAte"
		Me.mskdtAte.Size = New System.Drawing.Size(113, 20)
		Me.mskdtAte.TabIndex = 17
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.optProvisao)
		Me.Frame1.Controls.Add(Me.optFolha)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(36, 116)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(365, 35)
		Me.Frame1.TabIndex = 14
		Me.Frame1.TabStop = False
		'
		'optProvisao
		'
		Me.optProvisao.BackColor = System.Drawing.SystemColors.Control
		Me.optProvisao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optProvisao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optProvisao.Location = New System.Drawing.Point(253, 13)
		Me.optProvisao.Name = "optProvisao"
		Me.optProvisao.Size = New System.Drawing.Size(76, 18)
		Me.optProvisao.TabIndex = 16
		Me.optProvisao.TabStop = True
		Me.optProvisao.Text = "P&rovisão:"
		Me.optProvisao.UseVisualStyleBackColor = False
		Me.optProvisao.Visible = False
		'
		'optFolha
		'
		Me.optFolha.BackColor = System.Drawing.SystemColors.Control
		Me.optFolha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optFolha.Checked = True
		Me.optFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFolha.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFolha.Location = New System.Drawing.Point(39, 13)
		Me.optFolha.Name = "optFolha"
		Me.optFolha.Size = New System.Drawing.Size(101, 18)
		Me.optFolha.TabIndex = 15
		Me.optFolha.TabStop = True
		Me.optFolha.Text = "F&olha Mensal:"
		Me.optFolha.UseVisualStyleBackColor = False
		'
		'frmProvisao
		'
		Me.frmProvisao.BackColor = System.Drawing.SystemColors.Control
		Me.frmProvisao.Controls.Add(Me.optProvisaoIntegral)
		Me.frmProvisao.Controls.Add(Me.optProvisaoMes)
		Me.frmProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmProvisao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmProvisao.Location = New System.Drawing.Point(28, 268)
		Me.frmProvisao.Name = "frmProvisao"
		Me.frmProvisao.Size = New System.Drawing.Size(523, 23)
		Me.frmProvisao.TabIndex = 5
		Me.frmProvisao.TabStop = False
		Me.frmProvisao.Visible = False
		'
		'optProvisaoIntegral
		'
		Me.optProvisaoIntegral.BackColor = System.Drawing.SystemColors.Control
		Me.optProvisaoIntegral.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optProvisaoIntegral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optProvisaoIntegral.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optProvisaoIntegral.Location = New System.Drawing.Point(266, 18)
		Me.optProvisaoIntegral.Name = "optProvisaoIntegral"
		Me.optProvisaoIntegral.Size = New System.Drawing.Size(179, 18)
		Me.optProvisaoIntegral.TabIndex = 6
		Me.optProvisaoIntegral.Text = "Integrar Provisão Integral:"
		Me.optProvisaoIntegral.UseVisualStyleBackColor = False
		'
		'optProvisaoMes
		'
		Me.optProvisaoMes.BackColor = System.Drawing.SystemColors.Control
		Me.optProvisaoMes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optProvisaoMes.Checked = True
		Me.optProvisaoMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optProvisaoMes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optProvisaoMes.Location = New System.Drawing.Point(78, 18)
		Me.optProvisaoMes.Name = "optProvisaoMes"
		Me.optProvisaoMes.Size = New System.Drawing.Size(161, 18)
		Me.optProvisaoMes.TabIndex = 5
		Me.optProvisaoMes.TabStop = True
		Me.optProvisaoMes.Text = "Integrar Provisão Mês:"
		Me.optProvisaoMes.UseVisualStyleBackColor = False
		'
		'cboSqCalculo
		'
		Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSqCalculo.Location = New System.Drawing.Point(162, 67)
		Me.cboSqCalculo.Name = "cboSqCalculo"
		Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
		Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboSqCalculo.TabIndex = 1
		'
		'optDtCompetencia
		'
		Me.optDtCompetencia.BackColor = System.Drawing.SystemColors.Control
		Me.optDtCompetencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optDtCompetencia.Checked = True
		Me.optDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDtCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDtCompetencia.Location = New System.Drawing.Point(39, 94)
		Me.optDtCompetencia.Name = "optDtCompetencia"
		Me.optDtCompetencia.Size = New System.Drawing.Size(139, 18)
		Me.optDtCompetencia.TabIndex = 2
		Me.optDtCompetencia.TabStop = True
		Me.optDtCompetencia.Text = "&Competência da Ficha:"
		Me.optDtCompetencia.UseVisualStyleBackColor = False
		'
		'optDtPagto
		'
		Me.optDtPagto.BackColor = System.Drawing.SystemColors.Control
		Me.optDtPagto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optDtPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDtPagto.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDtPagto.Location = New System.Drawing.Point(235, 94)
		Me.optDtPagto.Name = "optDtPagto"
		Me.optDtPagto.Size = New System.Drawing.Size(130, 18)
		Me.optDtPagto.TabIndex = 3
		Me.optDtPagto.Text = "&Data de Pagamento:"
		Me.optDtPagto.UseVisualStyleBackColor = False
		'
		'mskdtDe
		'
		Me.mskdtDe.Caption = "Data De:"
		Me.mskdtDe.ConsiderNullAsZero = False
		Me.mskdtDe.DataType = SUControls.SUMaskDataType.sbyDtm
		Me.mskdtDe.Enabled = False
		Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtDe.KeyPreview = True
		Me.mskdtDe.Location = New System.Drawing.Point(110, 156)
		Me.mskdtDe.Mask = "DD/MM/YYYY"
		Me.mskdtDe.Name = "mskdtDe"
		Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.sbyHorizontal
		Me.mskdtDe.Size = New System.Drawing.Size(135, 20)
		Me.mskdtDe.TabIndex = 4
		'
		'cboTipoCalculo
		'
		Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoCalculo.Location = New System.Drawing.Point(162, 41)
		Me.cboTipoCalculo.Name = "cboTipoCalculo"
		Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
		Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboTipoCalculo.TabIndex = 0
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.AccessKey = "I"
		SuButtonBarButton1.[Default] = True
		SuButtonBarButton1.Text = "Imprime"
		SuButtonBarButton2.AccessKey = "S"
		SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton2.Text = "Seleciona"
		SuButtonBarButton3.AccessKey = "L"
		SuButtonBarButton3.CausesValidation = False
		SuButtonBarButton3.[Default] = True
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(574, 39)
		Me.sbbButtonBar.TabIndex = 8
		'
		'pnlCriticas
		'
		Me.pnlCriticas.Alignment = VBLibrary.Threed.Constants_Alignment.Centre
		Me.pnlCriticas.BackColor = System.Drawing.SystemColors.Control
		Me.pnlCriticas.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.pnlCriticas.FloodType = VBLibrary.Threed.Constants_FloodType.None
		Me.pnlCriticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlCriticas.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pnlCriticas.Location = New System.Drawing.Point(96, 206)
		Me.pnlCriticas.Name = "pnlCriticas"
		Me.pnlCriticas.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Tile
		Me.pnlCriticas.Size = New System.Drawing.Size(363, 25)
		Me.pnlCriticas.TabIndex = 11
		Me.pnlCriticas.Text = "Verificando Verbas para Integração"
		Me.pnlCriticas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.pnlCriticas.Visible = False
		'
		'pnlPercentual
		'
		Me.pnlPercentual.Alignment = VBLibrary.Threed.Constants_Alignment.Centre
		Me.pnlPercentual.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.pnlPercentual.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.pnlPercentual.Controls.Add(Me.cmdCancela)
		Me.pnlPercentual.FloodType = VBLibrary.Threed.Constants_FloodType.None
		Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlPercentual.Location = New System.Drawing.Point(75, 240)
		Me.pnlPercentual.Name = "pnlPercentual"
		Me.pnlPercentual.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Tile
		Me.pnlPercentual.Size = New System.Drawing.Size(435, 18)
		Me.pnlPercentual.TabIndex = 0
		Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.pnlPercentual.Visible = False
		'
		'cmdCancela
		'
		Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancela.Location = New System.Drawing.Point(380, -2)
		Me.cmdCancela.Name = "cmdCancela"
		Me.cmdCancela.Size = New System.Drawing.Size(55, 22)
		Me.cmdCancela.TabIndex = 13
		Me.cmdCancela.TabStop = False
		Me.cmdCancela.Text = "C&ancela"
		Me.cmdCancela.UseVisualStyleBackColor = False
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(31, 71)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(132, 13)
		Me.Label4.TabIndex = 9
		Me.Label4.Text = "Sequência da Habilitação:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(50, 45)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(113, 17)
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "Tipo de Cálculo:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmDemonstrativoIntegracaoIC
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(574, 271)
		Me.Controls.Add(Me.pnlPercentual)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.chkEmitePeloLocalContabilOrigem)
		Me.Controls.Add(Me.mskdtAte)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.frmProvisao)
		Me.Controls.Add(Me.cboSqCalculo)
		Me.Controls.Add(Me.optDtCompetencia)
		Me.Controls.Add(Me.optDtPagto)
		Me.Controls.Add(Me.mskdtDe)
		Me.Controls.Add(Me.cboTipoCalculo)
		Me.Controls.Add(Me.pnlCriticas)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.HelpContextID = 381000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(141, 139)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmDemonstrativoIntegracaoIC"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Demonstrativo de Integração"
		CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		Me.frmProvisao.ResumeLayout(False)
		CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlPercentual.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents chkEmitePeloLocalContabilOrigem As SUControls.SUCheckBox
	Public WithEvents mskdtAte As SUControls.SUMask
	Public WithEvents Frame1 As SUControls.SUFrame
	Public WithEvents optProvisao As SUControls.SUOptionButton
	Public WithEvents optFolha As SUControls.SUOptionButton
	Public WithEvents frmProvisao As SUControls.SUFrame
	Public WithEvents optProvisaoIntegral As SUControls.SUOptionButton
	Public WithEvents optProvisaoMes As SUControls.SUOptionButton
	Public WithEvents cboSqCalculo As SUControls.SUComboBox
	Public WithEvents optDtCompetencia As SUControls.SUOptionButton
	Public WithEvents optDtPagto As SUControls.SUOptionButton
	Public WithEvents mskdtDe As SUControls.SUMask
	Public WithEvents cboTipoCalculo As SUControls.SUComboBox
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents pnlCriticas As SUControls.SUSSPanel
	Public WithEvents pnlPercentual As SUControls.SUSSPanel
	Public WithEvents cmdCancela As SUControls.SUCommandButton
	Public WithEvents Label4 As SUControls.SULabel
	Public WithEvents Label3 As SUControls.SULabel
End Class
