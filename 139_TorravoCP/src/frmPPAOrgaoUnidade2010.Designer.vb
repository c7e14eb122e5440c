Partial Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAOrgaoUnidade2010))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.frameClassificacao = New SUControls.SUFrame
        Me.CheckOrgaoExclusivo = New SUControls.SUCheckBox
        Me.pnlDados = New SUControls.SUPictureBox
        Me.cboSituacaoClassificacao = New SUControls.SUComboBox
        Me.mskcdTipoUnidadeAdm = New SUControls.SUMask
        Me.mskCNPJ = New SUControls.SUMask
        Me.mskcdUnidadeGestora = New SUControls.SUMask
        Me.mskEntidadeExecutoraTCE = New SUControls.SUMask
        Me.mskDsOrgao = New SUControls.SUMask
        Me.mskDsCampoAtuacao = New SUControls.SUMask
        Me.mskDsLegislacao = New SUControls.SUMask
        Me.cbotpUnidOrcam = New SUControls.SUComboBox
        Me.lblSituacao = New SUControls.SULabel
        Me.lblTipoUnidadeOrc = New SUControls.SULabel
        Me.cmdBuscaDatas = New SUControls.SUFocusButton
        Me.mskcdUnidade = New SUControls.SUMask
        Me.mskcdOrgao = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.mskdtAlteracao = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.frameClassificacao.SuspendLayout()
        CType(Me.pnlDados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDados.SuspendLayout()
        CType(Me.mskcdTipoUnidadeAdm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeGestora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEntidadeExecutoraTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsCampoAtuacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsLegislacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frameClassificacao
        '
        Me.frameClassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.frameClassificacao.Controls.Add(Me.CheckOrgaoExclusivo)
        Me.frameClassificacao.Controls.Add(Me.pnlDados)
        Me.frameClassificacao.Controls.Add(Me.cmdBuscaDatas)
        Me.frameClassificacao.Controls.Add(Me.mskcdUnidade)
        Me.frameClassificacao.Controls.Add(Me.mskcdOrgao)
        Me.frameClassificacao.Controls.Add(Me.mskcdDepartamento)
        Me.frameClassificacao.Controls.Add(Me.mskdtAlteracao)
        Me.frameClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameClassificacao.Location = New System.Drawing.Point(2, 37)
        Me.frameClassificacao.Name = "frameClassificacao"
        Me.frameClassificacao.Size = New System.Drawing.Size(873, 441)
        Me.frameClassificacao.TabIndex = 0
        Me.frameClassificacao.TabStop = False
        Me.frameClassificacao.Text = " Classificação Institucional "
        '
        'CheckOrgaoExclusivo
        '
        Me.CheckOrgaoExclusivo.BackColor = System.Drawing.SystemColors.Control
        Me.CheckOrgaoExclusivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckOrgaoExclusivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckOrgaoExclusivo.Location = New System.Drawing.Point(176, 90)
        Me.CheckOrgaoExclusivo.Name = "CheckOrgaoExclusivo"
        Me.CheckOrgaoExclusivo.Size = New System.Drawing.Size(459, 18)
        Me.CheckOrgaoExclusivo.TabIndex = 3
        Me.CheckOrgaoExclusivo.Text = "Órgão de uso exclusivo para cadastramento de concessão das transferências financei" & _
            "ras"
        Me.CheckOrgaoExclusivo.UseVisualStyleBackColor = False
        '
        'pnlDados
        '
        Me.pnlDados.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDados.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.pnlDados.Controls.Add(Me.cboSituacaoClassificacao)
        Me.pnlDados.Controls.Add(Me.mskcdTipoUnidadeAdm)
        Me.pnlDados.Controls.Add(Me.mskCNPJ)
        Me.pnlDados.Controls.Add(Me.mskcdUnidadeGestora)
        Me.pnlDados.Controls.Add(Me.mskEntidadeExecutoraTCE)
        Me.pnlDados.Controls.Add(Me.mskDsOrgao)
        Me.pnlDados.Controls.Add(Me.mskDsCampoAtuacao)
        Me.pnlDados.Controls.Add(Me.mskDsLegislacao)
        Me.pnlDados.Controls.Add(Me.cbotpUnidOrcam)
        Me.pnlDados.Controls.Add(Me.lblSituacao)
        Me.pnlDados.Controls.Add(Me.lblTipoUnidadeOrc)
        Me.pnlDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlDados.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlDados.Location = New System.Drawing.Point(12, 136)
        Me.pnlDados.Name = "pnlDados"
        Me.pnlDados.Size = New System.Drawing.Size(852, 299)
        Me.pnlDados.TabIndex = 5
        '
        'cboSituacaoClassificacao
        '
        Me.cboSituacaoClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacaoClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacaoClassificacao.HelpContextID = 17
        Me.cboSituacaoClassificacao.Location = New System.Drawing.Point(164, 2)
        Me.cboSituacaoClassificacao.Name = "cboSituacaoClassificacao"
        Me.cboSituacaoClassificacao.Size = New System.Drawing.Size(113, 21)
        Me.cboSituacaoClassificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSituacaoClassificacao.TabIndex = 5
        '
        'mskcdTipoUnidadeAdm
        '
        Me.mskcdTipoUnidadeAdm.Alignment = SUControls.SUMaskAlignment.samRight
        Me.mskcdTipoUnidadeAdm.Caption = "Tipo Unidade Adminstrativa:"
        Me.mskcdTipoUnidadeAdm.DataType = SUControls.SUMaskDataType.sadInteger
        Me.mskcdTipoUnidadeAdm.DescriptionLength = 30
        Me.mskcdTipoUnidadeAdm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoUnidadeAdm.HelpButton = True
        Me.mskcdTipoUnidadeAdm.KeyPreview = True
        Me.mskcdTipoUnidadeAdm.Location = New System.Drawing.Point(20, 74)
        Me.mskcdTipoUnidadeAdm.Mask = "#0"
        Me.mskcdTipoUnidadeAdm.Name = "mskcdTipoUnidadeAdm"
        Me.mskcdTipoUnidadeAdm.Scrollbars = SUControls.SUMaskScrollbars.samNone
        Me.mskcdTipoUnidadeAdm.Size = New System.Drawing.Size(521, 20)
        Me.mskcdTipoUnidadeAdm.TabIndex = 8
        Me.mskcdTipoUnidadeAdm.Visible = False
        '
        'mskCNPJ
        '
        Me.mskCNPJ.Alignment = SUControls.SUMaskAlignment.samRight
        Me.mskCNPJ.Caption = "C.N.P.J:"
        Me.mskCNPJ.ConsiderNullAsZero = False
        Me.mskCNPJ.DataType = SUControls.SUMaskDataType.sadInteger
        Me.mskCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJ.KeyPreview = True
        Me.mskCNPJ.Location = New System.Drawing.Point(116, 97)
        Me.mskCNPJ.Mask = "00000000/0000-00"
        Me.mskCNPJ.Name = "mskCNPJ"
        Me.mskCNPJ.Scrollbars = SUControls.SUMaskScrollbars.samNone
        Me.mskCNPJ.Size = New System.Drawing.Size(169, 20)
        Me.mskCNPJ.TabIndex = 9
        Me.mskCNPJ.ThousandDelimiter = True
        '
        'mskcdUnidadeGestora
        '
        Me.mskcdUnidadeGestora.Alignment = SUControls.SUMaskAlignment.samRight
        Me.mskcdUnidadeGestora.Caption = "Unidade Gestora:"
        Me.mskcdUnidadeGestora.ConsiderNullAsZero = False
        Me.mskcdUnidadeGestora.DataType = SUControls.SUMaskDataType.sadInteger
        Me.mskcdUnidadeGestora.DescriptionLength = 35
        Me.mskcdUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeGestora.HelpButton = True
        Me.mskcdUnidadeGestora.KeyPreview = True
        Me.mskcdUnidadeGestora.Location = New System.Drawing.Point(72, 28)
        Me.mskcdUnidadeGestora.Mask = "0000"
        Me.mskcdUnidadeGestora.Name = "mskcdUnidadeGestora"
        Me.mskcdUnidadeGestora.Scrollbars = SUControls.SUMaskScrollbars.samNone
        Me.mskcdUnidadeGestora.Size = New System.Drawing.Size(540, 20)
        Me.mskcdUnidadeGestora.TabIndex = 6
        '
        'mskEntidadeExecutoraTCE
        '
        Me.mskEntidadeExecutoraTCE.Alignment = SUControls.SUMaskAlignment.samRight
        Me.mskEntidadeExecutoraTCE.Caption = "Código da Entidade TCE:"
        Me.mskEntidadeExecutoraTCE.ConsiderNullAsZero = False
        Me.mskEntidadeExecutoraTCE.DataType = SUControls.SUMaskDataType.sadInteger
        Me.mskEntidadeExecutoraTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEntidadeExecutoraTCE.KeyPreview = True
        Me.mskEntidadeExecutoraTCE.Location = New System.Drawing.Point(36, 52)
        Me.mskEntidadeExecutoraTCE.Mask = "####"
        Me.mskEntidadeExecutoraTCE.Name = "mskEntidadeExecutoraTCE"
        Me.mskEntidadeExecutoraTCE.Size = New System.Drawing.Size(169, 20)
        Me.mskEntidadeExecutoraTCE.TabIndex = 7
        '
        'mskDsOrgao
        '
        Me.mskDsOrgao.Caption = "Descrição:"
        Me.mskDsOrgao.ConsiderNullAsZero = False
        Me.mskDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsOrgao.KeyPreview = True
        Me.mskDsOrgao.Location = New System.Drawing.Point(104, 149)
        Me.mskDsOrgao.MaxLength = 40
        Me.mskDsOrgao.Name = "mskDsOrgao"
        Me.mskDsOrgao.Size = New System.Drawing.Size(541, 20)
        Me.mskDsOrgao.TabIndex = 12
        '
        'mskDsCampoAtuacao
        '
        Me.mskDsCampoAtuacao.Caption = "Campo de Atuação:"
        Me.mskDsCampoAtuacao.ConsiderNullAsZero = False
        Me.mskDsCampoAtuacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsCampoAtuacao.KeyPreview = True
        Me.mskDsCampoAtuacao.Location = New System.Drawing.Point(60, 173)
        Me.mskDsCampoAtuacao.MaxLength = 4000
        Me.mskDsCampoAtuacao.MultiLine = True
        Me.mskDsCampoAtuacao.Name = "mskDsCampoAtuacao"
        Me.mskDsCampoAtuacao.Size = New System.Drawing.Size(585, 57)
        Me.mskDsCampoAtuacao.TabIndex = 13
        Me.mskDsCampoAtuacao.Visible = False
        '
        'mskDsLegislacao
        '
        Me.mskDsLegislacao.Caption = "Legislação:"
        Me.mskDsLegislacao.ConsiderNullAsZero = False
        Me.mskDsLegislacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsLegislacao.KeyPreview = True
        Me.mskDsLegislacao.Location = New System.Drawing.Point(100, 237)
        Me.mskDsLegislacao.MaxLength = 5000
        Me.mskDsLegislacao.MultiLine = True
        Me.mskDsLegislacao.Name = "mskDsLegislacao"
        Me.mskDsLegislacao.Size = New System.Drawing.Size(545, 52)
        Me.mskDsLegislacao.TabIndex = 14
        Me.mskDsLegislacao.Visible = False
        '
        'cbotpUnidOrcam
        '
        Me.cbotpUnidOrcam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpUnidOrcam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpUnidOrcam.Location = New System.Drawing.Point(164, 121)
        Me.cbotpUnidOrcam.Name = "cbotpUnidOrcam"
        Me.cbotpUnidOrcam.Size = New System.Drawing.Size(273, 21)
        Me.cbotpUnidOrcam.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpUnidOrcam.TabIndex = 10
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(108, 5)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(52, 17)
        Me.lblSituacao.TabIndex = 18
        Me.lblSituacao.Text = "Situação:"
        Me.lblSituacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoUnidadeOrc
        '
        Me.lblTipoUnidadeOrc.AutoSize = True
        Me.lblTipoUnidadeOrc.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoUnidadeOrc.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoUnidadeOrc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoUnidadeOrc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoUnidadeOrc.Location = New System.Drawing.Point(9, 123)
        Me.lblTipoUnidadeOrc.Name = "lblTipoUnidadeOrc"
        Me.lblTipoUnidadeOrc.Size = New System.Drawing.Size(155, 13)
        Me.lblTipoUnidadeOrc.TabIndex = 11
        Me.lblTipoUnidadeOrc.Text = "Tipo de Unidade Orçamentária:"
        Me.lblTipoUnidadeOrc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdBuscaDatas
        '
        Me.cmdBuscaDatas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBuscaDatas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBuscaDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaDatas.Image = CType(resources.GetObject("cmdBuscaDatas.Image"), System.Drawing.Image)
        Me.cmdBuscaDatas.Location = New System.Drawing.Point(279, 19)
        Me.cmdBuscaDatas.Name = "cmdBuscaDatas"
        Me.cmdBuscaDatas.Picture = CType(resources.GetObject("cmdBuscaDatas.Picture"), System.Drawing.Image)
        Me.cmdBuscaDatas.Size = New System.Drawing.Size(19, 19)
        Me.cmdBuscaDatas.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdBuscaDatas.TabIndex = 17
        Me.cmdBuscaDatas.TabStop = False
        Me.cmdBuscaDatas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdBuscaDatas, "Consulta da Classificação Institucional")
        Me.cmdBuscaDatas.UseVisualStyleBackColor = False
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.samRight
        Me.mskcdUnidade.Caption = "Unidade:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.sadInteger
        Me.mskcdUnidade.DescriptionLength = 35
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.KeyPreview = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(124, 67)
        Me.mskcdUnidade.Mask = "####"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.samNone
        Me.mskcdUnidade.Size = New System.Drawing.Size(500, 20)
        Me.mskcdUnidade.TabIndex = 2
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.samRight
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.sadInteger
        Me.mskcdOrgao.DescriptionLength = 30
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(136, 44)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.samNone
        Me.mskcdOrgao.Size = New System.Drawing.Size(434, 20)
        Me.mskcdOrgao.TabIndex = 1
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.samRight
        Me.mskcdDepartamento.Caption = "Unidade Executora:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.sadInteger
        Me.mskcdDepartamento.DescriptionLength = 30
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(72, 111)
        Me.mskcdDepartamento.Mask = "####"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.samNone
        Me.mskcdDepartamento.Size = New System.Drawing.Size(497, 20)
        Me.mskcdDepartamento.TabIndex = 4
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Caption = "Data de Alteração:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.sadDate
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.HelpButton = True
        Me.mskdtAlteracao.KeyPreview = True
        Me.mskdtAlteracao.Location = New System.Drawing.Point(76, 19)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Size = New System.Drawing.Size(202, 20)
        Me.mskdtAlteracao.TabIndex = 0
        Me.mskdtAlteracao.Version = SUControls.SUMaskButton.samsbMonthCalendar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(882, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'frmPPAOrgaoUnidade2010
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(882, 484)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameClassificacao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(249, 121)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAOrgaoUnidade2010"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Classificação Institucional"
        Me.frameClassificacao.ResumeLayout(False)
        CType(Me.pnlDados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDados.ResumeLayout(False)
        Me.pnlDados.PerformLayout()
        CType(Me.mskcdTipoUnidadeAdm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeGestora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEntidadeExecutoraTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsCampoAtuacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsLegislacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
