Imports System.ComponentModel
Imports VBLibrary
Imports SUControls

Partial Class frmPortalAtualizaCadastro
    Inherits Torravo.GP.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim SuButtonBarButton5 As SUButtonBarButton = New SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPortalAtualizaCadastro))
		Dim SuButtonBarButton6 As SUButtonBarButton = New SUButtonBarButton
		Dim SuButtonBarButton7 As SUButtonBarButton = New SUButtonBarButton
		Dim SuGridLayout6 As SUGridLayout = New SUGridLayout
		Dim SuGridColumn15 As SUGridColumn = New SUGridColumn
		Dim SuGridColumn16 As SUGridColumn = New SUGridColumn
		Dim SuGridLayout7 As SUGridLayout = New SUGridLayout
		Dim SuGridColumn17 As SUGridColumn = New SUGridColumn
		Dim SuGridColumn18 As SUGridColumn = New SUGridColumn
		Me.pnlAviso = New SUControls.SUSSPanel
		Me.fraLegenda = New SUControls.SUFrame
		Me.picCritica = New SUControls.SUPictureBox
		Me.picDivergencia = New SUControls.SUPictureBox
		Me.lblCritica = New SUControls.SULabel
		Me.lblDiferenca = New SUControls.SULabel
		Me.picEdicao = New SUControls.SUPictureBox
		Me.fraEdicao = New SUControls.SUFrame
		Me.cmdEdicaoAltera = New SUControls.SUCommandButton
		Me.cmdEdicaocancela = New SUControls.SUCommandButton
		Me.mskCampo_000 = New SUControls.SUMask
		Me.lblCaption_000 = New SUControls.SULabel
		Me.lblDescricao_000 = New SUControls.SULabel
		Me.fraObservacao = New SUControls.SUFrame
		Me.cmdReprovar = New SUControls.SUCommandButton
		Me.cmdCancela = New SUControls.SUCommandButton
		Me.mskObservacao = New SUControls.SUMask
		Me.picIconeAssociado = New SUControls.SUPictureBox
		Me.cmdAnexo = New SUControls.SUCommandButton
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.trgGrade = New SUControls.SUGrid
		Me.trgAnexos = New SUControls.SUGrid
		Me.DialogCores = New SUControls.SUCommonDialog
		Me.lblCPF = New SUControls.SULabel
		Me.lblAnexos = New SUControls.SULabel
		Me.lbldtAdmissao = New SUControls.SULabel
		Me.LabelPessoa_053 = New SUControls.SULabel
		Me.fraLegenda.SuspendLayout()
		CType(Me.picCritica, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picDivergencia, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picEdicao, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.picEdicao.SuspendLayout()
		Me.fraEdicao.SuspendLayout()
		CType(Me.mskCampo_000, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraObservacao.SuspendLayout()
		CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picIconeAssociado, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgAnexos, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlAviso
		'
		Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.CenterMiddle
		Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
		Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pnlAviso.Location = New System.Drawing.Point(203, 284)
		Me.pnlAviso.Name = "pnlAviso"
		Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretch
		Me.pnlAviso.Size = New System.Drawing.Size(620, 22)
		Me.pnlAviso.TabIndex = 25
		Me.pnlAviso.Text = "Aguarde..."
		Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.pnlAviso.Visible = False
		'
		'fraLegenda
		'
		Me.fraLegenda.BackColor = System.Drawing.SystemColors.Control
		Me.fraLegenda.Controls.Add(Me.picCritica)
		Me.fraLegenda.Controls.Add(Me.picDivergencia)
		Me.fraLegenda.Controls.Add(Me.lblCritica)
		Me.fraLegenda.Controls.Add(Me.lblDiferenca)
		Me.fraLegenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraLegenda.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraLegenda.Location = New System.Drawing.Point(777, 36)
		Me.fraLegenda.Name = "fraLegenda"
		Me.fraLegenda.Size = New System.Drawing.Size(188, 37)
		Me.fraLegenda.TabIndex = 20
		Me.fraLegenda.TabStop = False
		'
		'picCritica
		'
		Me.picCritica.Appearance = VBLibrary.VB6AppearanceConstants.ssAPPEARANCE_FLAT
		Me.picCritica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.picCritica.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.picCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picCritica.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picCritica.Location = New System.Drawing.Point(144, 11)
		Me.picCritica.Name = "picCritica"
		Me.picCritica.Size = New System.Drawing.Size(22, 16)
		Me.picCritica.TabIndex = 24
		Me.picCritica.TabStop = False
		Me.ToolTip1.SetToolTip(Me.picCritica, "Selecione a cor da linha na grade com críticas")
		'
		'picDivergencia
		'
		Me.picDivergencia.Appearance = VBLibrary.VB6AppearanceConstants.ssAPPEARANCE_FLAT
		Me.picDivergencia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.picDivergencia.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.picDivergencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picDivergencia.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picDivergencia.Location = New System.Drawing.Point(72, 11)
		Me.picDivergencia.Name = "picDivergencia"
		Me.picDivergencia.Size = New System.Drawing.Size(22, 16)
		Me.picDivergencia.TabIndex = 23
		Me.picDivergencia.TabStop = False
		Me.ToolTip1.SetToolTip(Me.picDivergencia, "Selecione a cor da linha na grade com divergências")
		'
		'lblCritica
		'
		Me.lblCritica.BackColor = System.Drawing.SystemColors.Control
		Me.lblCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCritica.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCritica.Location = New System.Drawing.Point(104, 14)
		Me.lblCritica.Name = "lblCritica"
		Me.lblCritica.Size = New System.Drawing.Size(40, 13)
		Me.lblCritica.TabIndex = 22
		Me.lblCritica.Text = "Crítica"
		'
		'lblDiferenca
		'
		Me.lblDiferenca.BackColor = System.Drawing.SystemColors.Control
		Me.lblDiferenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDiferenca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDiferenca.Location = New System.Drawing.Point(6, 14)
		Me.lblDiferenca.Name = "lblDiferenca"
		Me.lblDiferenca.Size = New System.Drawing.Size(64, 20)
		Me.lblDiferenca.TabIndex = 21
		Me.lblDiferenca.Text = "Divergência"
		'
		'picEdicao
		'
		Me.picEdicao.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.picEdicao.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
		Me.picEdicao.Controls.Add(Me.fraEdicao)
		Me.picEdicao.DrawStyle = VBLibrary.VBRUN.DrawStyleConstants.vbTransparent
		Me.picEdicao.Enabled = False
		Me.picEdicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picEdicao.ForeColor = System.Drawing.SystemColors.Control
		Me.picEdicao.Location = New System.Drawing.Point(73, 100)
		Me.picEdicao.Name = "picEdicao"
		Me.picEdicao.Size = New System.Drawing.Size(877, 477)
		Me.picEdicao.TabIndex = 13
		Me.picEdicao.Visible = False
		'
		'fraEdicao
		'
		Me.fraEdicao.BackColor = System.Drawing.SystemColors.Control
		Me.fraEdicao.Controls.Add(Me.cmdEdicaoAltera)
		Me.fraEdicao.Controls.Add(Me.cmdEdicaocancela)
		Me.fraEdicao.Controls.Add(Me.mskCampo_000)
		Me.fraEdicao.Controls.Add(Me.lblCaption_000)
		Me.fraEdicao.Controls.Add(Me.lblDescricao_000)
		Me.fraEdicao.Enabled = False
		Me.fraEdicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraEdicao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraEdicao.Location = New System.Drawing.Point(26, 41)
		Me.fraEdicao.Name = "fraEdicao"
		Me.fraEdicao.Size = New System.Drawing.Size(813, 377)
		Me.fraEdicao.TabIndex = 14
		Me.fraEdicao.TabStop = False
		Me.fraEdicao.Text = "Edição"
		Me.fraEdicao.Visible = False
		'
		'cmdEdicaoAltera
		'
		Me.cmdEdicaoAltera.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEdicaoAltera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEdicaoAltera.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEdicaoAltera.Location = New System.Drawing.Point(627, 344)
		Me.cmdEdicaoAltera.Name = "cmdEdicaoAltera"
		Me.cmdEdicaoAltera.Size = New System.Drawing.Size(86, 24)
		Me.cmdEdicaoAltera.TabIndex = 16
		Me.cmdEdicaoAltera.Text = "&Altera"
		Me.cmdEdicaoAltera.UseVisualStyleBackColor = False
		'
		'cmdEdicaocancela
		'
		Me.cmdEdicaocancela.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEdicaocancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEdicaocancela.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEdicaocancela.Location = New System.Drawing.Point(722, 343)
		Me.cmdEdicaocancela.Name = "cmdEdicaocancela"
		Me.cmdEdicaocancela.Size = New System.Drawing.Size(86, 24)
		Me.cmdEdicaocancela.TabIndex = 15
		Me.cmdEdicaocancela.Text = "&Cancela"
		Me.cmdEdicaocancela.UseVisualStyleBackColor = False
		'
		'mskCampo_000
		'
		Me.mskCampo_000.ConsiderNullAsZero = False
		Me.mskCampo_000.Enabled = False
		Me.mskCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCampo_000.KeyPreview = True
		Me.mskCampo_000.Location = New System.Drawing.Point(223, 25)
		Me.mskCampo_000.MaxLength = 32767
		Me.mskCampo_000.Name = "mskCampo_000"
		Me.mskCampo_000.Size = New System.Drawing.Size(52, 20)
		Me.mskCampo_000.TabIndex = 17
		Me.mskCampo_000.Text = "Campo"
		Me.mskCampo_000.Visible = False
		'
		'lblCaption_000
		'
		Me.lblCaption_000.BackColor = System.Drawing.SystemColors.Control
		Me.lblCaption_000.Enabled = False
		Me.lblCaption_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCaption_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCaption_000.Location = New System.Drawing.Point(19, 27)
		Me.lblCaption_000.Name = "lblCaption_000"
		Me.lblCaption_000.Size = New System.Drawing.Size(203, 13)
		Me.lblCaption_000.TabIndex = 19
		Me.lblCaption_000.Text = "Caption"
		Me.lblCaption_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblCaption_000.Visible = False
		'
		'lblDescricao_000
		'
		Me.lblDescricao_000.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescricao_000.Enabled = False
		Me.lblDescricao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescricao_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescricao_000.Location = New System.Drawing.Point(305, 25)
		Me.lblDescricao_000.Name = "lblDescricao_000"
		Me.lblDescricao_000.Size = New System.Drawing.Size(23, 22)
		Me.lblDescricao_000.TabIndex = 18
		Me.lblDescricao_000.Text = "Descrição"
		Me.lblDescricao_000.Visible = False
		'
		'fraObservacao
		'
		Me.fraObservacao.BackColor = System.Drawing.SystemColors.Control
		Me.fraObservacao.Controls.Add(Me.cmdReprovar)
		Me.fraObservacao.Controls.Add(Me.cmdCancela)
		Me.fraObservacao.Controls.Add(Me.mskObservacao)
		Me.fraObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraObservacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraObservacao.Location = New System.Drawing.Point(104, 82)
		Me.fraObservacao.Name = "fraObservacao"
		Me.fraObservacao.Size = New System.Drawing.Size(787, 403)
		Me.fraObservacao.TabIndex = 9
		Me.fraObservacao.TabStop = False
		Me.fraObservacao.Text = "Informe o motivo da reprovação:"
		Me.fraObservacao.Visible = False
		'
		'cmdReprovar
		'
		Me.cmdReprovar.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReprovar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReprovar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReprovar.Location = New System.Drawing.Point(576, 372)
		Me.cmdReprovar.Name = "cmdReprovar"
		Me.cmdReprovar.Size = New System.Drawing.Size(86, 24)
		Me.cmdReprovar.TabIndex = 12
		Me.cmdReprovar.Text = "&Reprovar"
		Me.cmdReprovar.UseVisualStyleBackColor = False
		'
		'cmdCancela
		'
		Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancela.Location = New System.Drawing.Point(672, 372)
		Me.cmdCancela.Name = "cmdCancela"
		Me.cmdCancela.Size = New System.Drawing.Size(86, 24)
		Me.cmdCancela.TabIndex = 11
		Me.cmdCancela.Text = "&Cancelar"
		Me.cmdCancela.UseVisualStyleBackColor = False
		'
		'mskObservacao
		'
		Me.mskObservacao.ConsiderNullAsZero = False
		Me.mskObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskObservacao.KeyPreview = True
		Me.mskObservacao.Location = New System.Drawing.Point(15, 19)
		Me.mskObservacao.MaxLength = 500
		Me.mskObservacao.MultiLine = True
		Me.mskObservacao.Name = "mskObservacao"
		Me.mskObservacao.Required = True
		Me.mskObservacao.Size = New System.Drawing.Size(750, 345)
		Me.mskObservacao.TabIndex = 10
		'
		'picIconeAssociado
		'
		Me.picIconeAssociado.Appearance = VBLibrary.VB6AppearanceConstants.ssAPPEARANCE_FLAT
		Me.picIconeAssociado.AutoRedraw = True
		Me.picIconeAssociado.BackColor = System.Drawing.SystemColors.Window
		Me.picIconeAssociado.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.picIconeAssociado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picIconeAssociado.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picIconeAssociado.Location = New System.Drawing.Point(164, 657)
		Me.picIconeAssociado.Name = "picIconeAssociado"
		Me.picIconeAssociado.Size = New System.Drawing.Size(32, 32)
		Me.picIconeAssociado.TabIndex = 6
		Me.picIconeAssociado.TabStop = False
		Me.picIconeAssociado.Visible = False
		'
		'cmdAnexo
		'
		Me.cmdAnexo.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAnexo.Enabled = False
		Me.cmdAnexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAnexo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAnexo.Location = New System.Drawing.Point(26, 658)
		Me.cmdAnexo.Name = "cmdAnexo"
		Me.cmdAnexo.Size = New System.Drawing.Size(121, 32)
		Me.cmdAnexo.TabIndex = 5
		Me.cmdAnexo.TabStop = False
		Me.cmdAnexo.Text = "Anexo"
		Me.cmdAnexo.UseVisualStyleBackColor = False
		Me.cmdAnexo.Visible = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton5.AccessKey = "A"
		SuButtonBarButton5.CausesValidation = False
		SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
		SuButtonBarButton5.Text = "Aprovar"
		SuButtonBarButton6.AccessKey = "R"
		SuButtonBarButton6.CausesValidation = False
		SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton6.Text = "Reprovar"
		SuButtonBarButton7.AccessKey = "L"
		SuButtonBarButton7.CausesValidation = False
		SuButtonBarButton7.Default = True
		SuButtonBarButton7.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(1017, 39)
		Me.sbbButtonBar.TabIndex = 0
		'
		'trgGrade
		'
		Me.trgGrade.AutoRedraw = True
		Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgGrade.KeyPreview = True
		SuGridColumn15.Editable = True
		SuGridColumn15.Mask = "&&&&&"
		SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn15.VListStyle = VBLibrary.VBRUN.ListStyleConstants.vbListStyleStandard
		SuGridColumn15.ZeroIsValid = False
		SuGridColumn16.Editable = True
		SuGridColumn16.Mask = "&&&&&"
		SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn16.VListStyle = VBLibrary.VBRUN.ListStyleConstants.vbListStyleStandard
		SuGridColumn16.ZeroIsValid = False
		SuGridLayout6.Columns.Add(SuGridColumn15)
		SuGridLayout6.Columns.Add(SuGridColumn16)
		Me.trgGrade.Layouts.Add(SuGridLayout6)
		Me.trgGrade.Location = New System.Drawing.Point(9, 81)
		Me.trgGrade.Name = "trgGrade"
		Me.trgGrade.Size = New System.Drawing.Size(989, 430)
		Me.trgGrade.TabIndex = 3
		Me.trgGrade.UserLayout = False
		'
		'trgAnexos
		'
		Me.trgAnexos.AutoRedraw = True
		Me.trgAnexos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgAnexos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgAnexos.KeyPreview = True
		SuGridColumn17.Editable = True
		SuGridColumn17.Mask = "&&&&&"
		SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn17.VListStyle = VBLibrary.VBRUN.ListStyleConstants.vbListStyleStandard
		SuGridColumn17.ZeroIsValid = False
		SuGridColumn18.Editable = True
		SuGridColumn18.Mask = "&&&&&"
		SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn18.VListStyle = VBLibrary.VBRUN.ListStyleConstants.vbListStyleStandard
		SuGridColumn18.ZeroIsValid = False
		SuGridLayout7.Columns.Add(SuGridColumn17)
		SuGridLayout7.Columns.Add(SuGridColumn18)
		SuGridLayout7.LinesPerRow = 2.0!
		Me.trgAnexos.Layouts.Add(SuGridLayout7)
		Me.trgAnexos.Location = New System.Drawing.Point(9, 538)
		Me.trgAnexos.MarqueeStyle = SUControls.SUGridMarqueeStyle.FullRowNoEdit
		Me.trgAnexos.Name = "trgAnexos"
		Me.trgAnexos.Size = New System.Drawing.Size(989, 76)
		Me.trgAnexos.TabIndex = 4
		Me.trgAnexos.UserLayout = False
		'
		'DialogCores
		'
		Me.DialogCores.ColorDialog = Nothing
		Me.DialogCores.FontDialog = Nothing
		Me.DialogCores.FontSize = 8.0!
		Me.DialogCores.Name = "DialogCores"
		Me.DialogCores.Name6 = "DialogCores"
		Me.DialogCores.OpenFileDialog = Nothing
		Me.DialogCores.ParentForm = Me
		Me.DialogCores.PrintDialog = Nothing
		Me.DialogCores.SaveFileDialog = Nothing
		'
		'lblCPF
		'
		Me.lblCPF.BackColor = System.Drawing.SystemColors.Control
		Me.lblCPF.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.lblCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCPF.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCPF.Location = New System.Drawing.Point(9, 49)
		Me.lblCPF.Name = "lblCPF"
		Me.lblCPF.Size = New System.Drawing.Size(762, 24)
		Me.lblCPF.TabIndex = 8
		'
		'lblAnexos
		'
		Me.lblAnexos.AutoSize = True
		Me.lblAnexos.BackColor = System.Drawing.SystemColors.Control
		Me.lblAnexos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAnexos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAnexos.Location = New System.Drawing.Point(9, 522)
		Me.lblAnexos.Name = "lblAnexos"
		Me.lblAnexos.Size = New System.Drawing.Size(42, 13)
		Me.lblAnexos.TabIndex = 7
		Me.lblAnexos.Text = "Anexos"
		'
		'lbldtAdmissao
		'
		Me.lbldtAdmissao.BackColor = System.Drawing.SystemColors.Control
		Me.lbldtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbldtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbldtAdmissao.Location = New System.Drawing.Point(410, 74)
		Me.lbldtAdmissao.Name = "lbldtAdmissao"
		Me.lbldtAdmissao.Size = New System.Drawing.Size(157, 15)
		Me.lbldtAdmissao.TabIndex = 2
		Me.lbldtAdmissao.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'LabelPessoa_053
		'
		Me.LabelPessoa_053.AutoSize = True
		Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
		Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelPessoa_053.Location = New System.Drawing.Point(172, 51)
		Me.LabelPessoa_053.Name = "LabelPessoa_053"
		Me.LabelPessoa_053.Size = New System.Drawing.Size(0, 13)
		Me.LabelPessoa_053.TabIndex = 1
		Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmPortalAtualizaCadastro
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(1017, 624)
		Me.Controls.Add(Me.fraObservacao)
		Me.Controls.Add(Me.picEdicao)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.pnlAviso)
		Me.Controls.Add(Me.fraLegenda)
		Me.Controls.Add(Me.picIconeAssociado)
		Me.Controls.Add(Me.cmdAnexo)
		Me.Controls.Add(Me.trgGrade)
		Me.Controls.Add(Me.trgAnexos)
		Me.Controls.Add(Me.lblCPF)
		Me.Controls.Add(Me.lblAnexos)
		Me.Controls.Add(Me.lbldtAdmissao)
		Me.Controls.Add(Me.LabelPessoa_053)
		Me.HelpContextID = 876000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(102, 182)
		Me.MaxButton = False
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "frmPortalAtualizaCadastro"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "menuTempoServico2T"
		Me.Text = "Atualizar Cadastro"
		Me.fraLegenda.ResumeLayout(False)
		CType(Me.picCritica, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picDivergencia, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picEdicao, System.ComponentModel.ISupportInitialize).EndInit()
		Me.picEdicao.ResumeLayout(False)
		Me.fraEdicao.ResumeLayout(False)
		CType(Me.mskCampo_000, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraObservacao.ResumeLayout(False)
		CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picIconeAssociado, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgAnexos, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
