Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessoAudesp))
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuButtonBarButton13 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.tab1_TabPage4.Controls.Add(Me.lblPrevisaoPPALDO)
        Me.tab1_TabPage4.Controls.Add(Me.sbbAbas_005)
        Me.tab1_TabPage4.Controls.Add(Me.cboAtendimentoLRF)
        Me.tab1_TabPage4.Controls.Add(Me.cboExisteEstimativaTrienal)
        Me.tab1_TabPage4.Controls.Add(Me.cboDeclaracaoOrdenador)
        Me.tab1_TabPage4.Controls.Add(Me.cboMetasResultado)
        Me.tab1_TabPage4.Controls.Add(Me.cboMedidasCompensacao)
        Me.tab1_TabPage4.Controls.Add(Me.cboPrevisaoPPALDO)
        Me.tab1_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage4.Name = "tab1_TabPage4"
        Me.tab1_TabPage4.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage4.TabIndex = 4
        Me.tab1_TabPage4.Text = "LRF"
        '
        'SuTabAssist5
        '
        Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist5.Location = New System.Drawing.Point(269, 344)
        Me.SuTabAssist5.Name = "SuTabAssist5"
        Me.SuTabAssist5.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist5.TabIndex = 80
        Me.SuTabAssist5.TabObject = "tab1"
        Me.SuTabAssist5.TabPage = 4
        '
        'lblAtendimentoLRF
        '
        Me.lblAtendimentoLRF.BackColor = System.Drawing.SystemColors.Control
        Me.lblAtendimentoLRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAtendimentoLRF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAtendimentoLRF.Location = New System.Drawing.Point(524, 73)
        Me.lblAtendimentoLRF.Name = "lblAtendimentoLRF"
        Me.lblAtendimentoLRF.Size = New System.Drawing.Size(208, 13)
        Me.lblAtendimentoLRF.TabIndex = 67
        Me.lblAtendimentoLRF.Text = "Atendimento a LRF - Espécie de Despesa:"
        '
        'lblExisteEstimativaTrienal
        '
        Me.lblExisteEstimativaTrienal.BackColor = System.Drawing.SystemColors.Control
        Me.lblExisteEstimativaTrienal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExisteEstimativaTrienal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExisteEstimativaTrienal.Location = New System.Drawing.Point(23, 116)
        Me.lblExisteEstimativaTrienal.Name = "lblExisteEstimativaTrienal"
        Me.lblExisteEstimativaTrienal.Size = New System.Drawing.Size(905, 29)
        Me.lblExisteEstimativaTrienal.TabIndex = 69
        Me.lblExisteEstimativaTrienal.Text = resources.GetString("lblExisteEstimativaTrienal.Text")
        '
        'lblDeclaracaoOrdenador
        '
        Me.lblDeclaracaoOrdenador.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeclaracaoOrdenador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeclaracaoOrdenador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeclaracaoOrdenador.Location = New System.Drawing.Point(23, 163)
        Me.lblDeclaracaoOrdenador.Name = "lblDeclaracaoOrdenador"
        Me.lblDeclaracaoOrdenador.Size = New System.Drawing.Size(901, 29)
        Me.lblDeclaracaoOrdenador.TabIndex = 71
        Me.lblDeclaracaoOrdenador.Text = resources.GetString("lblDeclaracaoOrdenador.Text")
        '
        'lblMetasResultado
        '
        Me.lblMetasResultado.BackColor = System.Drawing.SystemColors.Control
        Me.lblMetasResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMetasResultado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMetasResultado.Location = New System.Drawing.Point(23, 229)
        Me.lblMetasResultado.Name = "lblMetasResultado"
        Me.lblMetasResultado.Size = New System.Drawing.Size(892, 27)
        Me.lblMetasResultado.TabIndex = 73
        Me.lblMetasResultado.Text = resources.GetString("lblMetasResultado.Text")
        '
        'lblMedidasCompensacao
        '
        Me.lblMedidasCompensacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblMedidasCompensacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMedidasCompensacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMedidasCompensacao.Location = New System.Drawing.Point(23, 271)
        Me.lblMedidasCompensacao.Name = "lblMedidasCompensacao"
        Me.lblMedidasCompensacao.Size = New System.Drawing.Size(894, 41)
        Me.lblMedidasCompensacao.TabIndex = 75
        Me.lblMedidasCompensacao.Text = resources.GetString("lblMedidasCompensacao.Text")
        '
        'lblPrevisaoPPALDO
        '
        Me.lblPrevisaoPPALDO.AutoSize = True
        Me.lblPrevisaoPPALDO.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrevisaoPPALDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrevisaoPPALDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrevisaoPPALDO.Location = New System.Drawing.Point(239, 323)
        Me.lblPrevisaoPPALDO.Name = "lblPrevisaoPPALDO"
        Me.lblPrevisaoPPALDO.Size = New System.Drawing.Size(675, 13)
        Me.lblPrevisaoPPALDO.TabIndex = 77
        Me.lblPrevisaoPPALDO.Text = "Previsão no PPA e na LDO - Existe previsão da despesa obrigatória de caráter cont" & _
            "inuado criada no PPA e na LDO? (artigo 17, §4º da LRF)?"
        '
        'sbbAbas_005
        '
        Me.sbbAbas_005.AutoSize = True
        Me.sbbAbas_005.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton10.AccessKey = "P"
        SuButtonBarButton10.Picture = CType(resources.GetObject("SuButtonBarButton10.Picture"), System.Drawing.Image)
        SuButtonBarButton10.SeparatorAfter = True
        SuButtonBarButton10.Text = "Grava Parcial"
        Me.sbbAbas_005.Buttons.Add(SuButtonBarButton10)
        Me.sbbAbas_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_005.KeyPreview = True
        Me.sbbAbas_005.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_005.Name = "sbbAbas_005"
        Me.sbbAbas_005.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_005.TabIndex = 66
        '
        'cboAtendimentoLRF
        '
        Me.cboAtendimentoLRF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAtendimentoLRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAtendimentoLRF.Location = New System.Drawing.Point(738, 70)
        Me.cboAtendimentoLRF.Name = "cboAtendimentoLRF"
        Me.cboAtendimentoLRF.Size = New System.Drawing.Size(255, 21)
        Me.cboAtendimentoLRF.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboAtendimentoLRF.TabIndex = 68
        '
        'cboExisteEstimativaTrienal
        '
        Me.cboExisteEstimativaTrienal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExisteEstimativaTrienal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboExisteEstimativaTrienal.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboExisteEstimativaTrienal.Location = New System.Drawing.Point(944, 116)
        Me.cboExisteEstimativaTrienal.Name = "cboExisteEstimativaTrienal"
        Me.cboExisteEstimativaTrienal.Size = New System.Drawing.Size(49, 21)
        Me.cboExisteEstimativaTrienal.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboExisteEstimativaTrienal.TabIndex = 70
        '
        'cboDeclaracaoOrdenador
        '
        Me.cboDeclaracaoOrdenador.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeclaracaoOrdenador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDeclaracaoOrdenador.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboDeclaracaoOrdenador.Location = New System.Drawing.Point(944, 163)
        Me.cboDeclaracaoOrdenador.Name = "cboDeclaracaoOrdenador"
        Me.cboDeclaracaoOrdenador.Size = New System.Drawing.Size(49, 21)
        Me.cboDeclaracaoOrdenador.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboDeclaracaoOrdenador.TabIndex = 72
        '
        'cboMetasResultado
        '
        Me.cboMetasResultado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMetasResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMetasResultado.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboMetasResultado.Location = New System.Drawing.Point(944, 229)
        Me.cboMetasResultado.Name = "cboMetasResultado"
        Me.cboMetasResultado.Size = New System.Drawing.Size(49, 21)
        Me.cboMetasResultado.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboMetasResultado.TabIndex = 74
        '
        'cboMedidasCompensacao
        '
        Me.cboMedidasCompensacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMedidasCompensacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMedidasCompensacao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboMedidasCompensacao.Location = New System.Drawing.Point(944, 271)
        Me.cboMedidasCompensacao.Name = "cboMedidasCompensacao"
        Me.cboMedidasCompensacao.Size = New System.Drawing.Size(49, 21)
        Me.cboMedidasCompensacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboMedidasCompensacao.TabIndex = 76
        '
        'cboPrevisaoPPALDO
        '
        Me.cboPrevisaoPPALDO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrevisaoPPALDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPrevisaoPPALDO.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboPrevisaoPPALDO.Location = New System.Drawing.Point(944, 318)
        Me.cboPrevisaoPPALDO.Name = "cboPrevisaoPPALDO"
        Me.cboPrevisaoPPALDO.Size = New System.Drawing.Size(49, 21)
        Me.cboPrevisaoPPALDO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboPrevisaoPPALDO.TabIndex = 78
        '
        'tab1_TabPage5
        '
        Me.tab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage5.Controls.Add(Me.SuTabAssist6)
        Me.tab1_TabPage5.Controls.Add(Me.sbbAbas_006)
        Me.tab1_TabPage5.Controls.Add(Me.fraParecerTecnicoJuridico)
        Me.tab1_TabPage5.Controls.Add(Me.fraAudienciaPublica)
        Me.tab1_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage5.Name = "tab1_TabPage5"
        Me.tab1_TabPage5.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage5.TabIndex = 5
        Me.tab1_TabPage5.Text = "Parecer técnico-jurídico/Audiência"
        '
        'SuTabAssist6
        '
        Me.SuTabAssist6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist6.Location = New System.Drawing.Point(179, 319)
        Me.SuTabAssist6.Name = "SuTabAssist6"
        Me.SuTabAssist6.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist6.TabIndex = 87
        Me.SuTabAssist6.TabObject = "tab1"
        Me.SuTabAssist6.TabPage = 5
        '
        'sbbAbas_006
        '
        Me.sbbAbas_006.AutoSize = True
        Me.sbbAbas_006.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton11.AccessKey = "P"
        SuButtonBarButton11.Picture = CType(resources.GetObject("SuButtonBarButton11.Picture"), System.Drawing.Image)
        SuButtonBarButton11.SeparatorAfter = True
        SuButtonBarButton11.Text = "Grava Parcial"
        Me.sbbAbas_006.Buttons.Add(SuButtonBarButton11)
        Me.sbbAbas_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_006.KeyPreview = True
        Me.sbbAbas_006.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_006.Name = "sbbAbas_006"
        Me.sbbAbas_006.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_006.TabIndex = 80
        '
        'fraParecerTecnicoJuridico
        '
        Me.fraParecerTecnicoJuridico.BackColor = System.Drawing.SystemColors.Control
        Me.fraParecerTecnicoJuridico.Controls.Add(Me.cboConstaProcedimento)
        Me.fraParecerTecnicoJuridico.Controls.Add(Me.lblConstaProcedimento)
        Me.fraParecerTecnicoJuridico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParecerTecnicoJuridico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParecerTecnicoJuridico.Location = New System.Drawing.Point(16, 43)
        Me.fraParecerTecnicoJuridico.Name = "fraParecerTecnicoJuridico"
        Me.fraParecerTecnicoJuridico.Size = New System.Drawing.Size(977, 73)
        Me.fraParecerTecnicoJuridico.TabIndex = 83
        Me.fraParecerTecnicoJuridico.TabStop = False
        Me.fraParecerTecnicoJuridico.Text = "Parecer técnico-jurídico"
        '
        'cboConstaProcedimento
        '
        Me.cboConstaProcedimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConstaProcedimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboConstaProcedimento.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboConstaProcedimento.Location = New System.Drawing.Point(439, 24)
        Me.cboConstaProcedimento.Name = "cboConstaProcedimento"
        Me.cboConstaProcedimento.Size = New System.Drawing.Size(49, 21)
        Me.cboConstaProcedimento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboConstaProcedimento.TabIndex = 83
        '
        'lblConstaProcedimento
        '
        Me.lblConstaProcedimento.AutoSize = True
        Me.lblConstaProcedimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblConstaProcedimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConstaProcedimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConstaProcedimento.Location = New System.Drawing.Point(8, 28)
        Me.lblConstaProcedimento.Name = "lblConstaProcedimento"
        Me.lblConstaProcedimento.Size = New System.Drawing.Size(431, 13)
        Me.lblConstaProcedimento.TabIndex = 82
        Me.lblConstaProcedimento.Text = "Consta do Procedimento parecer técnico-jurídico atestando a viabilidade da contr" & _
            "atação?"
        Me.lblConstaProcedimento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraAudienciaPublica
        '
        Me.fraAudienciaPublica.BackColor = System.Drawing.SystemColors.Control
        Me.fraAudienciaPublica.Controls.Add(Me.cboHouveAudienciaPublica)
        Me.fraAudienciaPublica.Controls.Add(Me.mskdtAudienciaPublica)
        Me.fraAudienciaPublica.Controls.Add(Me.lblHouveAudienciaPublica)
        Me.fraAudienciaPublica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAudienciaPublica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAudienciaPublica.Location = New System.Drawing.Point(16, 122)
        Me.fraAudienciaPublica.Name = "fraAudienciaPublica"
        Me.fraAudienciaPublica.Size = New System.Drawing.Size(977, 81)
        Me.fraAudienciaPublica.TabIndex = 86
        Me.fraAudienciaPublica.TabStop = False
        Me.fraAudienciaPublica.Text = "Audiência Pública"
        '
        'cboHouveAudienciaPublica
        '
        Me.cboHouveAudienciaPublica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHouveAudienciaPublica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHouveAudienciaPublica.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHouveAudienciaPublica.Location = New System.Drawing.Point(300, 16)
        Me.cboHouveAudienciaPublica.Name = "cboHouveAudienciaPublica"
        Me.cboHouveAudienciaPublica.Size = New System.Drawing.Size(49, 21)
        Me.cboHouveAudienciaPublica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboHouveAudienciaPublica.TabIndex = 86
        '
        'mskdtAudienciaPublica
        '
        Me.mskdtAudienciaPublica.Caption = "Data da Audiência pública:"
        Me.mskdtAudienciaPublica.ConsiderNullAsZero = False
        Me.mskdtAudienciaPublica.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAudienciaPublica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAudienciaPublica.KeyPreview = True
        Me.mskdtAudienciaPublica.Location = New System.Drawing.Point(164, 48)
        Me.mskdtAudienciaPublica.Mask = "DD/MM/YYYY"
        Me.mskdtAudienciaPublica.Name = "mskdtAudienciaPublica"
        Me.mskdtAudienciaPublica.Size = New System.Drawing.Size(217, 20)
        Me.mskdtAudienciaPublica.TabIndex = 87
        '
        'lblHouveAudienciaPublica
        '
        Me.lblHouveAudienciaPublica.AutoSize = True
        Me.lblHouveAudienciaPublica.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouveAudienciaPublica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouveAudienciaPublica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouveAudienciaPublica.Location = New System.Drawing.Point(23, 20)
        Me.lblHouveAudienciaPublica.Name = "lblHouveAudienciaPublica"
        Me.lblHouveAudienciaPublica.Size = New System.Drawing.Size(273, 13)
        Me.lblHouveAudienciaPublica.TabIndex = 85
        Me.lblHouveAudienciaPublica.Text = "Houve audiência pública relativa ao processo licitatório?"
        Me.lblHouveAudienciaPublica.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tab1_TabPage6
        '
        Me.tab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage6.Controls.Add(Me.lblHouvePublicacaoEdital)
        Me.tab1_TabPage6.Controls.Add(Me.sbbAbas_007)
        Me.tab1_TabPage6.Controls.Add(Me.trgEdital)
        Me.tab1_TabPage6.Controls.Add(Me.cboHouvePublicacaoEdital)
        Me.tab1_TabPage6.Controls.Add(Me.fraGarantiaPartLicitacao)
        Me.tab1_TabPage6.Controls.Add(Me.mskNumeroEdital)
        Me.tab1_TabPage6.Controls.Add(Me.mskDataEdital)
        Me.tab1_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage6.Name = "tab1_TabPage6"
        Me.tab1_TabPage6.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage6.TabIndex = 6
        Me.tab1_TabPage6.Text = "Edital"
        '
        'lblHouvePublicacaoEdital
        '
        Me.lblHouvePublicacaoEdital.AutoSize = True
        Me.lblHouvePublicacaoEdital.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouvePublicacaoEdital.Enabled = False
        Me.lblHouvePublicacaoEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouvePublicacaoEdital.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouvePublicacaoEdital.Location = New System.Drawing.Point(19, 93)
        Me.lblHouvePublicacaoEdital.Name = "lblHouvePublicacaoEdital"
        Me.lblHouvePublicacaoEdital.Size = New System.Drawing.Size(308, 13)
        Me.lblHouvePublicacaoEdital.TabIndex = 90
        Me.lblHouvePublicacaoEdital.Text = "Houve publicação do Edital em outros veículos de Publicação?"
        Me.lblHouvePublicacaoEdital.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbbAbas_007
        '
        Me.sbbAbas_007.AutoSize = True
        Me.sbbAbas_007.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton12.AccessKey = "P"
        SuButtonBarButton12.Picture = CType(resources.GetObject("SuButtonBarButton12.Picture"), System.Drawing.Image)
        SuButtonBarButton12.SeparatorAfter = True
        SuButtonBarButton12.Text = "Grava Parcial"
        Me.sbbAbas_007.Buttons.Add(SuButtonBarButton12)
        Me.sbbAbas_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_007.KeyPreview = True
        Me.sbbAbas_007.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_007.Name = "sbbAbas_007"
        Me.sbbAbas_007.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_007.TabIndex = 89
        '
        'trgEdital
        '
        Me.trgEdital.AutoRedraw = True
        Me.trgEdital.Editable = True
        Me.trgEdital.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEdital.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.Header = "Veículo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 80
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn3.Header = "Data da Publicação"
        SuGridColumn3.Mask = "DD/MM/YYYY"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 18
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Texto
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Veículo de Publicação de Atos Oficiais"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "-1"
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "0"
        SuGridVListItem2.Text = "Sim"
        SuGridVListItem3.Data = "1"
        SuGridVListItem3.Text = "Não"
        SuGridColumn4.VList.Add(SuGridVListItem1)
        SuGridColumn4.VList.Add(SuGridVListItem2)
        SuGridColumn4.VList.Add(SuGridVListItem3)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = 17
        SuGridColumn4.VListTranslate = True
        SuGridColumn4.VListType = SUControls.SUGridVListType.Short
        SuGridColumn4.Width = 30
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.trgEdital.Layouts.Add(SuGridLayout1)
        Me.trgEdital.Location = New System.Drawing.Point(16, 117)
        Me.trgEdital.Name = "trgEdital"
        Me.trgEdital.Size = New System.Drawing.Size(980, 124)
        Me.trgEdital.TabIndex = 93
        Me.trgEdital.UserLayout = False
        '
        'cboHouvePublicacaoEdital
        '
        Me.cboHouvePublicacaoEdital.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHouvePublicacaoEdital.Enabled = False
        Me.cboHouvePublicacaoEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHouvePublicacaoEdital.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHouvePublicacaoEdital.Location = New System.Drawing.Point(327, 89)
        Me.cboHouvePublicacaoEdital.Name = "cboHouvePublicacaoEdital"
        Me.cboHouvePublicacaoEdital.Size = New System.Drawing.Size(49, 21)
        Me.cboHouvePublicacaoEdital.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboHouvePublicacaoEdital.TabIndex = 92
        '
        'fraGarantiaPartLicitacao
        '
        Me.fraGarantiaPartLicitacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraGarantiaPartLicitacao.Controls.Add(Me.SuTabAssist7)
        Me.fraGarantiaPartLicitacao.Controls.Add(Me.cboHaExigenciaGarantia)
        Me.fraGarantiaPartLicitacao.Controls.Add(Me.mskVlEdital)
        Me.fraGarantiaPartLicitacao.Controls.Add(Me.mskPercentualGarantia)
        Me.fraGarantiaPartLicitacao.Controls.Add(Me.mskItemGarantia)
        Me.fraGarantiaPartLicitacao.Controls.Add(Me.lblHaExigenciaGarantia)
        Me.fraGarantiaPartLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGarantiaPartLicitacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGarantiaPartLicitacao.Location = New System.Drawing.Point(16, 247)
        Me.fraGarantiaPartLicitacao.Name = "fraGarantiaPartLicitacao"
        Me.fraGarantiaPartLicitacao.Size = New System.Drawing.Size(980, 108)
        Me.fraGarantiaPartLicitacao.TabIndex = 96
        Me.fraGarantiaPartLicitacao.TabStop = False
        Me.fraGarantiaPartLicitacao.Text = "Garantia para participação da licitação"
        '
        'SuTabAssist7
        '
        Me.SuTabAssist7.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist7.Location = New System.Drawing.Point(696, 95)
        Me.SuTabAssist7.Name = "SuTabAssist7"
        Me.SuTabAssist7.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist7.TabIndex = 234
        Me.SuTabAssist7.TabObject = "tab1"
        Me.SuTabAssist7.TabPage = 6
        '
        'cboHaExigenciaGarantia
        '
        Me.cboHaExigenciaGarantia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHaExigenciaGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHaExigenciaGarantia.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHaExigenciaGarantia.Location = New System.Drawing.Point(327, 22)
        Me.cboHaExigenciaGarantia.Name = "cboHaExigenciaGarantia"
        Me.cboHaExigenciaGarantia.Size = New System.Drawing.Size(49, 21)
        Me.cboHaExigenciaGarantia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboHaExigenciaGarantia.TabIndex = 96
        '
        'mskVlEdital
        '
        Me.mskVlEdital.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskVlEdital.Caption = "Valor do Edital (Valor de Garantia para o Edital):"
        Me.mskVlEdital.ConsiderNullAsZero = False
        Me.mskVlEdital.DataType = SUControls.SUMaskDataType.Numero
        Me.mskVlEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlEdital.KeyPreview = True
        Me.mskVlEdital.Location = New System.Drawing.Point(244, 76)
        Me.mskVlEdital.Mask = "###########0,00"
        Me.mskVlEdital.Name = "mskVlEdital"
        Me.mskVlEdital.Size = New System.Drawing.Size(345, 20)
        Me.mskVlEdital.TabIndex = 99
        '
        'mskPercentualGarantia
        '
        Me.mskPercentualGarantia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskPercentualGarantia.Caption = "Percentual do Valor:"
        Me.mskPercentualGarantia.ConsiderNullAsZero = False
        Me.mskPercentualGarantia.DataType = SUControls.SUMaskDataType.Numero
        Me.mskPercentualGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPercentualGarantia.KeyPreview = True
        Me.mskPercentualGarantia.Location = New System.Drawing.Point(12, 75)
        Me.mskPercentualGarantia.Mask = "##0,00"
        Me.mskPercentualGarantia.Name = "mskPercentualGarantia"
        Me.mskPercentualGarantia.Size = New System.Drawing.Size(149, 20)
        Me.mskPercentualGarantia.TabIndex = 98
        '
        'mskItemGarantia
        '
        Me.mskItemGarantia.Caption = "Item do Edital:"
        Me.mskItemGarantia.ConsiderNullAsZero = False
        Me.mskItemGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskItemGarantia.KeyPreview = True
        Me.mskItemGarantia.Location = New System.Drawing.Point(40, 50)
        Me.mskItemGarantia.MaxLength = 50
        Me.mskItemGarantia.Name = "mskItemGarantia"
        Me.mskItemGarantia.Size = New System.Drawing.Size(549, 20)
        Me.mskItemGarantia.TabIndex = 97
        '
        'lblHaExigenciaGarantia
        '
        Me.lblHaExigenciaGarantia.AutoSize = True
        Me.lblHaExigenciaGarantia.BackColor = System.Drawing.SystemColors.Control
        Me.lblHaExigenciaGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHaExigenciaGarantia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHaExigenciaGarantia.Location = New System.Drawing.Point(54, 26)
        Me.lblHaExigenciaGarantia.Name = "lblHaExigenciaGarantia"
        Me.lblHaExigenciaGarantia.Size = New System.Drawing.Size(273, 13)
        Me.lblHaExigenciaGarantia.TabIndex = 95
        Me.lblHaExigenciaGarantia.Text = "Há exigência de garantia para participação da licitação?"
        Me.lblHaExigenciaGarantia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskNumeroEdital
        '
        Me.mskNumeroEdital.Caption = "Número do Edital:"
        Me.mskNumeroEdital.ConsiderNullAsZero = False
        Me.mskNumeroEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroEdital.KeyPreview = True
        Me.mskNumeroEdital.Location = New System.Drawing.Point(19, 63)
        Me.mskNumeroEdital.MaxLength = 50
        Me.mskNumeroEdital.Name = "mskNumeroEdital"
        Me.mskNumeroEdital.Size = New System.Drawing.Size(279, 20)
        Me.mskNumeroEdital.TabIndex = 91
        '
        'mskDataEdital
        '
        Me.mskDataEdital.Caption = "Data do Edital:"
        Me.mskDataEdital.ConsiderNullAsZero = False
        Me.mskDataEdital.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataEdital.Enabled = False
        Me.mskDataEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataEdital.KeyPreview = True
        Me.mskDataEdital.Location = New System.Drawing.Point(325, 63)
        Me.mskDataEdital.Mask = "DD/MM/YYYY"
        Me.mskDataEdital.Name = "mskDataEdital"
        Me.mskDataEdital.Size = New System.Drawing.Size(171, 20)
        Me.mskDataEdital.TabIndex = 233
        '
        'tab1_TabPage7
        '
        Me.tab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage7.Controls.Add(Me.SuTabAssist8)
        Me.tab1_TabPage7.Controls.Add(Me.lblHouveAberturaLicitacao)
        Me.tab1_TabPage7.Controls.Add(Me.lblHouveJulgamento)
        Me.tab1_TabPage7.Controls.Add(Me.lblHouveEntregaProposta)
        Me.tab1_TabPage7.Controls.Add(Me.mskDT_DATAS_ENTREGAPROP)
        Me.tab1_TabPage7.Controls.Add(Me.sbbAbas_008)
        Me.tab1_TabPage7.Controls.Add(Me.mskDtJulgamento)
        Me.tab1_TabPage7.Controls.Add(Me.mskDtAberturaLicitacao)
        Me.tab1_TabPage7.Controls.Add(Me.cboHouveAberturaLicitacao)
        Me.tab1_TabPage7.Controls.Add(Me.cboHouveJulgamento)
        Me.tab1_TabPage7.Controls.Add(Me.cboFL_DATAS_HOUVEPROPOSTA)
        Me.tab1_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage7.Name = "tab1_TabPage7"
        Me.tab1_TabPage7.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage7.TabIndex = 7
        Me.tab1_TabPage7.Text = "Datas"
        '
        'SuTabAssist8
        '
        Me.SuTabAssist8.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist8.Location = New System.Drawing.Point(64, 323)
        Me.SuTabAssist8.Name = "SuTabAssist8"
        Me.SuTabAssist8.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist8.TabIndex = 112
        Me.SuTabAssist8.TabObject = "tab1"
        Me.SuTabAssist8.TabPage = 7
        '
        'lblHouveAberturaLicitacao
        '
        Me.lblHouveAberturaLicitacao.AutoSize = True
        Me.lblHouveAberturaLicitacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouveAberturaLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouveAberturaLicitacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouveAberturaLicitacao.Location = New System.Drawing.Point(21, 104)
        Me.lblHouveAberturaLicitacao.Name = "lblHouveAberturaLicitacao"
        Me.lblHouveAberturaLicitacao.Size = New System.Drawing.Size(149, 13)
        Me.lblHouveAberturaLicitacao.TabIndex = 105
        Me.lblHouveAberturaLicitacao.Text = "Houve Abertura da Licitação?"
        Me.lblHouveAberturaLicitacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHouveJulgamento
        '
        Me.lblHouveJulgamento.AutoSize = True
        Me.lblHouveJulgamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouveJulgamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouveJulgamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouveJulgamento.Location = New System.Drawing.Point(68, 132)
        Me.lblHouveJulgamento.Name = "lblHouveJulgamento"
        Me.lblHouveJulgamento.Size = New System.Drawing.Size(102, 13)
        Me.lblHouveJulgamento.TabIndex = 108
        Me.lblHouveJulgamento.Text = "Houve Julgamento?"
        Me.lblHouveJulgamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHouveEntregaProposta
        '
        Me.lblHouveEntregaProposta.AutoSize = True
        Me.lblHouveEntregaProposta.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouveEntregaProposta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouveEntregaProposta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouveEntregaProposta.Location = New System.Drawing.Point(17, 76)
        Me.lblHouveEntregaProposta.Name = "lblHouveEntregaProposta"
        Me.lblHouveEntregaProposta.Size = New System.Drawing.Size(153, 13)
        Me.lblHouveEntregaProposta.TabIndex = 102
        Me.lblHouveEntregaProposta.Text = "Houve entrega das propostas?"
        Me.lblHouveEntregaProposta.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskDT_DATAS_ENTREGAPROP
        '
        Me.mskDT_DATAS_ENTREGAPROP.Caption = "Data de Entrega das Propostas:"
        Me.mskDT_DATAS_ENTREGAPROP.ConsiderNullAsZero = False
        Me.mskDT_DATAS_ENTREGAPROP.DataType = SUControls.SUMaskDataType.Data
        Me.mskDT_DATAS_ENTREGAPROP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_DATAS_ENTREGAPROP.KeyPreview = True
        Me.mskDT_DATAS_ENTREGAPROP.Location = New System.Drawing.Point(263, 72)
        Me.mskDT_DATAS_ENTREGAPROP.Mask = "DD/MM/YYYY"
        Me.mskDT_DATAS_ENTREGAPROP.Name = "mskDT_DATAS_ENTREGAPROP"
        Me.mskDT_DATAS_ENTREGAPROP.Size = New System.Drawing.Size(241, 20)
        Me.mskDT_DATAS_ENTREGAPROP.TabIndex = 104
        Me.mskDT_DATAS_ENTREGAPROP.Version = SUControls.SUMaskButton.Calendar
        '
        'sbbAbas_008
        '
        Me.sbbAbas_008.AutoSize = True
        Me.sbbAbas_008.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton13.AccessKey = "P"
        SuButtonBarButton13.Picture = CType(resources.GetObject("SuButtonBarButton13.Picture"), System.Drawing.Image)
        SuButtonBarButton13.SeparatorAfter = True
        SuButtonBarButton13.Text = "Grava Parcial"
        Me.sbbAbas_008.Buttons.Add(SuButtonBarButton13)
        Me.sbbAbas_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_008.KeyPreview = True
        Me.sbbAbas_008.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_008.Name = "sbbAbas_008"
        Me.sbbAbas_008.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_008.TabIndex = 101
        '
        'mskDtJulgamento
        '
        Me.mskDtJulgamento.Caption = "Data de Julgamento:"
        Me.mskDtJulgamento.ConsiderNullAsZero = False
        Me.mskDtJulgamento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtJulgamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtJulgamento.KeyPreview = True
        Me.mskDtJulgamento.Location = New System.Drawing.Point(316, 128)
        Me.mskDtJulgamento.Mask = "DD/MM/YYYY"
        Me.mskDtJulgamento.Name = "mskDtJulgamento"
        Me.mskDtJulgamento.Size = New System.Drawing.Size(189, 20)
        Me.mskDtJulgamento.TabIndex = 110
        Me.mskDtJulgamento.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDtAberturaLicitacao
        '
        Me.mskDtAberturaLicitacao.Caption = "Data da Abertura da Licitação:"
        Me.mskDtAberturaLicitacao.ConsiderNullAsZero = False
        Me.mskDtAberturaLicitacao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtAberturaLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAberturaLicitacao.KeyPreview = True
        Me.mskDtAberturaLicitacao.Location = New System.Drawing.Point(268, 100)
        Me.mskDtAberturaLicitacao.Mask = "DD/MM/YYYY"
        Me.mskDtAberturaLicitacao.Name = "mskDtAberturaLicitacao"
        Me.mskDtAberturaLicitacao.Size = New System.Drawing.Size(237, 20)
        Me.mskDtAberturaLicitacao.TabIndex = 107
        Me.mskDtAberturaLicitacao.Version = SUControls.SUMaskButton.Calendar
        '
        'cboHouveAberturaLicitacao
        '
        Me.cboHouveAberturaLicitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHouveAberturaLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHouveAberturaLicitacao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHouveAberturaLicitacao.Location = New System.Drawing.Point(176, 100)
        Me.cboHouveAberturaLicitacao.Name = "cboHouveAberturaLicitacao"
        Me.cboHouveAberturaLicitacao.Size = New System.Drawing.Size(49, 21)
        Me.cboHouveAberturaLicitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboHouveAberturaLicitacao.TabIndex = 106
        '
        'cboHouveJulgamento
        '
        Me.cboHouveJulgamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHouveJulgamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHouveJulgamento.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHouveJulgamento.Location = New System.Drawing.Point(176, 128)
        Me.cboHouveJulgamento.Name = "cboHouveJulgamento"
        Me.cboHouveJulgamento.Size = New System.Drawing.Size(49, 21)
        Me.cboHouveJulgamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboHouveJulgamento.TabIndex = 109
        '
        'cboFL_DATAS_HOUVEPROPOSTA
        '
        Me.cboFL_DATAS_HOUVEPROPOSTA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_DATAS_HOUVEPROPOSTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_DATAS_HOUVEPROPOSTA.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFL_DATAS_HOUVEPROPOSTA.Location = New System.Drawing.Point(176, 72)
        Me.cboFL_DATAS_HOUVEPROPOSTA.Name = "cboFL_DATAS_HOUVEPROPOSTA"
        Me.cboFL_DATAS_HOUVEPROPOSTA.Size = New System.Drawing.Size(49, 21)
        Me.cboFL_DATAS_HOUVEPROPOSTA.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboFL_DATAS_HOUVEPROPOSTA.TabIndex = 103
        '
        'tab1_TabPage9
        '
        Me.tab1_TabPage9.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage9.Controls.Add(Me.SuTabAssist9)
        Me.tab1_TabPage9.Controls.Add(Me.lblMotivo)
        Me.tab1_TabPage9.Controls.Add(Me.lblAtencao)
        Me.tab1_TabPage9.Controls.Add(Me.sbbAbas_009)
        Me.tab1_TabPage9.Controls.Add(Me.trgLicitantes)
        Me.tab1_TabPage9.Controls.Add(Me.mskdsMotivo)
        Me.tab1_TabPage9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage9.Name = "tab1_TabPage9"
        Me.tab1_TabPage9.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage9.TabIndex = 9
        Me.tab1_TabPage9.Text = "Licitantes"
        '
        'SuTabAssist9
        '
        Me.SuTabAssist9.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist9.Location = New System.Drawing.Point(107, 336)
        Me.SuTabAssist9.Name = "SuTabAssist9"
        Me.SuTabAssist9.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist9.TabIndex = 235
        Me.SuTabAssist9.TabObject = "tab1"
        Me.SuTabAssist9.TabPage = 8
        '
        'lblMotivo
        '
        Me.lblMotivo.BackColor = System.Drawing.SystemColors.Control
        Me.lblMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMotivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMotivo.Location = New System.Drawing.Point(16, 260)
        Me.lblMotivo.Name = "lblMotivo"
        Me.lblMotivo.Size = New System.Drawing.Size(976, 16)
        Me.lblMotivo.TabIndex = 115
        Me.lblMotivo.Text = "Motivo"
        '
        'lblAtencao
        '
        Me.lblAtencao.BackColor = System.Drawing.SystemColors.Control
        Me.lblAtencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAtencao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAtencao.Location = New System.Drawing.Point(16, 302)
        Me.lblAtencao.Name = "lblAtencao"
        Me.lblAtencao.Size = New System.Drawing.Size(966, 16)
        Me.lblAtencao.TabIndex = 234
        Me.lblAtencao.Text = "Atenção: O Motivo será replicado para todos os Itens da Proposta que não possuem " & _
            "motivo informado."
        Me.lblAtencao.Visible = False
        '
        'sbbAbas_009
        '
        Me.sbbAbas_009.AutoSize = True
        Me.sbbAbas_009.BackColor = System.Drawing.SystemColors.Control
    End Sub

End Class
