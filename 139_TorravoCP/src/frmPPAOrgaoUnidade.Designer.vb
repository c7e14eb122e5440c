Partial Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAOrgaoUnidade))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frameClassificacao = New SUControls.SUFrame()
        Me.cbotpUnidOrcam = New SUControls.SUComboBox()
        Me.mskDsLegislacao = New SUControls.SUMask()
        Me.mskDsCampoAtuacao = New SUControls.SUMask()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.mskDsOrgao = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.mskEntidadeExecutoraTCE = New SUControls.SUMask()
        Me.mskcdUnidadeGestora = New SUControls.SUMask()
        Me.mskCNPJ = New SUControls.SUMask()
        Me.mskcdTipoUnidadeAdm = New SUControls.SUMask()
        Me.lblUnidadeAdministrativa = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblEntidadeExecutoraTCE = New SUControls.SULabel()
        Me.Frame2 = New SUControls.SUFrame()
        Me.lblOperacao = New SUControls.SULabel()
        Me.framePPA = New SUControls.SUFrame()
        Me.mskNrVersao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frameClassificacao.SuspendLayout()
        CType(Me.mskDsLegislacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsCampoAtuacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEntidadeExecutoraTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeGestora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoUnidadeAdm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.framePPA.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frameClassificacao
        '
        Me.frameClassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.frameClassificacao.Controls.Add(Me.cbotpUnidOrcam)
        Me.frameClassificacao.Controls.Add(Me.mskDsLegislacao)
        Me.frameClassificacao.Controls.Add(Me.mskDsCampoAtuacao)
        Me.frameClassificacao.Controls.Add(Me.mskcdUnidade)
        Me.frameClassificacao.Controls.Add(Me.mskDsOrgao)
        Me.frameClassificacao.Controls.Add(Me.mskcdOrgao)
        Me.frameClassificacao.Controls.Add(Me.mskcdDepartamento)
        Me.frameClassificacao.Controls.Add(Me.mskEntidadeExecutoraTCE)
        Me.frameClassificacao.Controls.Add(Me.mskcdUnidadeGestora)
        Me.frameClassificacao.Controls.Add(Me.mskCNPJ)
        Me.frameClassificacao.Controls.Add(Me.mskcdTipoUnidadeAdm)
        Me.frameClassificacao.Controls.Add(Me.lblUnidadeAdministrativa)
        Me.frameClassificacao.Controls.Add(Me.Label3)
        Me.frameClassificacao.Controls.Add(Me.lblEntidadeExecutoraTCE)
        Me.frameClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameClassificacao.Location = New System.Drawing.Point(2, 112)
        Me.frameClassificacao.Name = "frameClassificacao"
        Me.frameClassificacao.Size = New System.Drawing.Size(901, 339)
        Me.frameClassificacao.TabIndex = 1
        Me.frameClassificacao.TabStop = False
        Me.frameClassificacao.Text = " Classificação Institucional "
        '
        'cbotpUnidOrcam
        '
        Me.cbotpUnidOrcam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpUnidOrcam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpUnidOrcam.Location = New System.Drawing.Point(152, 160)
        Me.cbotpUnidOrcam.Name = "cbotpUnidOrcam"
        Me.cbotpUnidOrcam.Size = New System.Drawing.Size(273, 21)
        Me.cbotpUnidOrcam.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpUnidOrcam.TabIndex = 8
        '
        'mskDsLegislacao
        '
        Me.mskDsLegislacao.Caption = "Legislação:"
        Me.mskDsLegislacao.ConsiderNullAsZero = False
        Me.mskDsLegislacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsLegislacao.KeyPreview = True
        Me.mskDsLegislacao.Location = New System.Drawing.Point(88, 276)
        Me.mskDsLegislacao.MaxLength = 5000
        Me.mskDsLegislacao.MultiLine = True
        Me.mskDsLegislacao.Name = "mskDsLegislacao"
        Me.mskDsLegislacao.Size = New System.Drawing.Size(545, 52)
        Me.mskDsLegislacao.TabIndex = 11
        Me.mskDsLegislacao.Visible = False
        '
        'mskDsCampoAtuacao
        '
        Me.mskDsCampoAtuacao.Caption = "Campo de Atuação:"
        Me.mskDsCampoAtuacao.ConsiderNullAsZero = False
        Me.mskDsCampoAtuacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsCampoAtuacao.KeyPreview = True
        Me.mskDsCampoAtuacao.Location = New System.Drawing.Point(48, 212)
        Me.mskDsCampoAtuacao.MaxLength = 4000
        Me.mskDsCampoAtuacao.MultiLine = True
        Me.mskDsCampoAtuacao.Name = "mskDsCampoAtuacao"
        Me.mskDsCampoAtuacao.Size = New System.Drawing.Size(585, 57)
        Me.mskDsCampoAtuacao.TabIndex = 10
        Me.mskDsCampoAtuacao.Visible = False
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdUnidade.Caption = "Unidade:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskcdUnidade.DescriptionLength = 35
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.KeyPreview = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(100, 40)
        Me.mskcdUnidade.Mask = "####"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUnidade.Size = New System.Drawing.Size(500, 20)
        Me.mskcdUnidade.TabIndex = 2
        '
        'mskDsOrgao
        '
        Me.mskDsOrgao.Caption = "Descrição:"
        Me.mskDsOrgao.ConsiderNullAsZero = False
        Me.mskDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsOrgao.KeyPreview = True
        Me.mskDsOrgao.Location = New System.Drawing.Point(92, 188)
        Me.mskDsOrgao.MaxLength = 40
        Me.mskDsOrgao.Name = "mskDsOrgao"
        Me.mskDsOrgao.Size = New System.Drawing.Size(541, 20)
        Me.mskDsOrgao.TabIndex = 9
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskcdOrgao.DescriptionLength = 30
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(112, 16)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdOrgao.Size = New System.Drawing.Size(419, 20)
        Me.mskcdOrgao.TabIndex = 1
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdDepartamento.Caption = "Unidade Executora:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskcdDepartamento.DescriptionLength = 30
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(48, 64)
        Me.mskcdDepartamento.Mask = "####"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdDepartamento.Size = New System.Drawing.Size(497, 20)
        Me.mskcdDepartamento.TabIndex = 3
        '
        'mskEntidadeExecutoraTCE
        '
        Me.mskEntidadeExecutoraTCE.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskEntidadeExecutoraTCE.ConsiderNullAsZero = False
        Me.mskEntidadeExecutoraTCE.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskEntidadeExecutoraTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEntidadeExecutoraTCE.KeyPreview = True
        Me.mskEntidadeExecutoraTCE.Location = New System.Drawing.Point(152, 112)
        Me.mskEntidadeExecutoraTCE.Mask = "####"
        Me.mskEntidadeExecutoraTCE.Name = "mskEntidadeExecutoraTCE"
        Me.mskEntidadeExecutoraTCE.Required = True
        Me.mskEntidadeExecutoraTCE.Size = New System.Drawing.Size(41, 20)
        Me.mskEntidadeExecutoraTCE.TabIndex = 5
        '
        'mskcdUnidadeGestora
        '
        Me.mskcdUnidadeGestora.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdUnidadeGestora.Caption = "Unidade Gestora:"
        Me.mskcdUnidadeGestora.ConsiderNullAsZero = False
        Me.mskcdUnidadeGestora.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskcdUnidadeGestora.DescriptionLength = 35
        Me.mskcdUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeGestora.HelpButton = True
        Me.mskcdUnidadeGestora.KeyPreview = True
        Me.mskcdUnidadeGestora.Location = New System.Drawing.Point(60, 88)
        Me.mskcdUnidadeGestora.Mask = "0000"
        Me.mskcdUnidadeGestora.Name = "mskcdUnidadeGestora"
        Me.mskcdUnidadeGestora.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUnidadeGestora.Size = New System.Drawing.Size(536, 20)
        Me.mskcdUnidadeGestora.TabIndex = 4
        '
        'mskCNPJ
        '
        Me.mskCNPJ.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskCNPJ.Caption = "C.N.P.J:"
        Me.mskCNPJ.ConsiderNullAsZero = False
        Me.mskCNPJ.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJ.KeyPreview = True
        Me.mskCNPJ.Location = New System.Drawing.Point(104, 136)
        Me.mskCNPJ.Mask = "00000000/0000-00"
        Me.mskCNPJ.Name = "mskCNPJ"
        Me.mskCNPJ.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCNPJ.Size = New System.Drawing.Size(169, 20)
        Me.mskCNPJ.TabIndex = 7
        Me.mskCNPJ.ThousandDelimiter = True
        '
        'mskcdTipoUnidadeAdm
        '
        Me.mskcdTipoUnidadeAdm.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdTipoUnidadeAdm.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskcdTipoUnidadeAdm.DescriptionLength = 30
        Me.mskcdTipoUnidadeAdm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoUnidadeAdm.HelpButton = True
        Me.mskcdTipoUnidadeAdm.KeyPreview = True
        Me.mskcdTipoUnidadeAdm.Location = New System.Drawing.Point(437, 112)
        Me.mskcdTipoUnidadeAdm.Mask = "#0"
        Me.mskcdTipoUnidadeAdm.Name = "mskcdTipoUnidadeAdm"
        Me.mskcdTipoUnidadeAdm.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdTipoUnidadeAdm.Size = New System.Drawing.Size(377, 20)
        Me.mskcdTipoUnidadeAdm.TabIndex = 6
        Me.mskcdTipoUnidadeAdm.Visible = False
        '
        'lblUnidadeAdministrativa
        '
        Me.lblUnidadeAdministrativa.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeAdministrativa.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblUnidadeAdministrativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeAdministrativa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeAdministrativa.Location = New System.Drawing.Point(290, 115)
        Me.lblUnidadeAdministrativa.Name = "lblUnidadeAdministrativa"
        Me.lblUnidadeAdministrativa.Size = New System.Drawing.Size(141, 13)
        Me.lblUnidadeAdministrativa.TabIndex = 19
        Me.lblUnidadeAdministrativa.Text = "Tipo Unidade Adminstrativa:"
        Me.lblUnidadeAdministrativa.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblUnidadeAdministrativa.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 163)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Tipo de Unid. Orçamentária:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEntidadeExecutoraTCE
        '
        Me.lblEntidadeExecutoraTCE.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntidadeExecutoraTCE.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEntidadeExecutoraTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntidadeExecutoraTCE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEntidadeExecutoraTCE.Location = New System.Drawing.Point(19, 114)
        Me.lblEntidadeExecutoraTCE.Name = "lblEntidadeExecutoraTCE"
        Me.lblEntidadeExecutoraTCE.Size = New System.Drawing.Size(127, 19)
        Me.lblEntidadeExecutoraTCE.TabIndex = 17
        Me.lblEntidadeExecutoraTCE.Text = "Código da Entidade TCE:"
        Me.lblEntidadeExecutoraTCE.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.lblOperacao)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(606, 38)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(297, 73)
        Me.Frame2.TabIndex = 15
        Me.Frame2.TabStop = False
        Me.Frame2.Text = " Situação "
        '
        'lblOperacao
        '
        Me.lblOperacao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOperacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOperacao.Location = New System.Drawing.Point(12, 32)
        Me.lblOperacao.Name = "lblOperacao"
        Me.lblOperacao.Size = New System.Drawing.Size(273, 17)
        Me.lblOperacao.TabIndex = 16
        '
        'framePPA
        '
        Me.framePPA.BackColor = System.Drawing.SystemColors.Control
        Me.framePPA.Controls.Add(Me.mskNrVersao)
        Me.framePPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.framePPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.framePPA.Location = New System.Drawing.Point(2, 38)
        Me.framePPA.Name = "framePPA"
        Me.framePPA.Size = New System.Drawing.Size(597, 73)
        Me.framePPA.TabIndex = 0
        Me.framePPA.TabStop = False
        Me.framePPA.Text = " PPA "
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskNrVersao.Caption = "Nº da Versão:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.ConvertToNumeric
        Me.mskNrVersao.DescriptionLength = 34
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(76, 27)
        Me.mskNrVersao.Mask = "####"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(515, 20)
        Me.mskNrVersao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "N"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton12.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Insere"
        SuButtonBarButton4.AccessKey = "A"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton13.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Altera"
        SuButtonBarButton5.AccessKey = "X"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton14.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Extingue"
        SuButtonBarButton6.AccessKey = "D"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton15.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Desfaz"
        SuButtonBarButton7.AccessKey = "B"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton16.Picture"), System.Drawing.Image)
        SuButtonBarButton7.Text = "Bloqueado"
        SuButtonBarButton8.AccessKey = "I"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.[Default] = True
        SuButtonBarButton8.Text = "Imprime"
        SuButtonBarButton9.AccessKey = "L"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.[Default] = True
        SuButtonBarButton9.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(908, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'frmPPAOrgaoUnidade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(908, 454)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameClassificacao)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.framePPA)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(50, 168)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAOrgaoUnidade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Classificação Institucional"
        Me.frameClassificacao.ResumeLayout(False)
        Me.frameClassificacao.PerformLayout()
        CType(Me.mskDsLegislacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsCampoAtuacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEntidadeExecutoraTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeGestora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoUnidadeAdm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.framePPA.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
