Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessoAudesp))
        Dim SuButtonBarButton24 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton25 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton26 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tab2_TabPage8.TabIndex = 8
        Me.tab2_TabPage8.Text = "Contratação Direta"
        Me.btnInfo.BackColor = System.Drawing.Color.Transparent
        Me.btnInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInfo.Image = CType(resources.GetObject("btnInfo.Image"), System.Drawing.Image)
        Me.btnInfo.Location = New System.Drawing.Point(475, 73)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Picture = CType(resources.GetObject("btnInfo.Picture"), System.Drawing.Image)
        Me.btnInfo.Size = New System.Drawing.Size(18, 16)
        Me.btnInfo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnInfo.TabIndex = 206
        Me.btnInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnInfo, "Para alterar o Fundamento Legal, utilize a funcionalidade de Manutenção de Proces" &
        "so.")
        Me.btnInfo.UseVisualStyleBackColor = False
        Me.SuTabAssist18.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist18.Location = New System.Drawing.Point(948, 334)
        Me.SuTabAssist18.Name = "SuTabAssist18"
        Me.SuTabAssist18.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist18.TabIndex = 205
        Me.SuTabAssist18.TabObject = "tab2"
        Me.SuTabAssist18.TabPage = CType(8, Short)
        Me.lblContratacaoDireta.AutoSize = True
        Me.lblContratacaoDireta.BackColor = System.Drawing.SystemColors.Control
        Me.lblContratacaoDireta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContratacaoDireta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContratacaoDireta.Location = New System.Drawing.Point(20, 144)
        Me.lblContratacaoDireta.Name = "lblContratacaoDireta"
        Me.lblContratacaoDireta.Size = New System.Drawing.Size(305, 13)
        Me.lblContratacaoDireta.TabIndex = 200
        Me.lblContratacaoDireta.Text = "Consta do procedimento justificativa para a contratação direta?"
        Me.lblContratacaoDireta.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblComprovacaoEmergencia.AutoSize = True
        Me.lblComprovacaoEmergencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblComprovacaoEmergencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComprovacaoEmergencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComprovacaoEmergencia.Location = New System.Drawing.Point(20, 180)
        Me.lblComprovacaoEmergencia.Name = "lblComprovacaoEmergencia"
        Me.lblComprovacaoEmergencia.Size = New System.Drawing.Size(767, 13)
        Me.lblComprovacaoEmergencia.TabIndex = 202
        Me.lblComprovacaoEmergencia.Text = "Comprovação da emergência ou inexistência de concorrência - Trata-se de contrataç" &
    "ão com fundamento no art. 3º, VI, VII, VIII ou IX da Resolução nº 07/2014?"
        Me.lblComprovacaoEmergencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCodigoFundamentacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodigoFundamentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoFundamentacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoFundamentacao.Location = New System.Drawing.Point(87, 76)
        Me.lblCodigoFundamentacao.Name = "lblCodigoFundamentacao"
        Me.lblCodigoFundamentacao.Size = New System.Drawing.Size(98, 17)
        Me.lblCodigoFundamentacao.TabIndex = 195
        Me.lblCodigoFundamentacao.Text = "Fundamento Legal:"
        Me.sbbAbas_018.AutoSize = True
        Me.sbbAbas_018.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton24.AccessKey = "P"
        SuButtonBarButton24.Picture = CType(resources.GetObject("SuButtonBarButton24.Picture"), System.Drawing.Image)
        SuButtonBarButton24.SeparatorAfter = True
        SuButtonBarButton24.Text = "Grava Parcial"
        Me.sbbAbas_018.Buttons.Add(SuButtonBarButton24)
        Me.sbbAbas_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_018.KeyPreview = True
        Me.sbbAbas_018.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_018.Name = "sbbAbas_018"
        Me.sbbAbas_018.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_018.TabIndex = 194
        Me.txtDescricaoLei.Caption = "Descrição da Lei:"
        Me.txtDescricaoLei.ConsiderNullAsZero = False
        Me.txtDescricaoLei.Enabled = False
        Me.txtDescricaoLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoLei.KeyPreview = True
        Me.txtDescricaoLei.Location = New System.Drawing.Point(99, 101)
        Me.txtDescricaoLei.MaxLength = 10
        Me.txtDescricaoLei.Name = "txtDescricaoLei"
        Me.txtDescricaoLei.Size = New System.Drawing.Size(205, 20)
        Me.txtDescricaoLei.TabIndex = 197
        Me.msknrArtigo.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrArtigo.Caption = "Número do Artigo:"
        Me.msknrArtigo.ConsiderNullAsZero = False
        Me.msknrArtigo.DataType = SUControls.SUMaskDataType.DoNumeros
        Me.msknrArtigo.Enabled = False
        Me.msknrArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrArtigo.KeyPreview = True
        Me.msknrArtigo.Location = New System.Drawing.Point(320, 101)
        Me.msknrArtigo.Mask = "##########"
        Me.msknrArtigo.Name = "msknrArtigo"
        Me.msknrArtigo.Size = New System.Drawing.Size(173, 20)
        Me.msknrArtigo.TabIndex = 198
        Me.txtDescricaoInciso.Caption = "Descrição do Inciso:"
        Me.txtDescricaoInciso.ConsiderNullAsZero = False
        Me.txtDescricaoInciso.Enabled = False
        Me.txtDescricaoInciso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoInciso.KeyPreview = True
        Me.txtDescricaoInciso.Location = New System.Drawing.Point(552, 101)
        Me.txtDescricaoInciso.MaxLength = 10
        Me.txtDescricaoInciso.Name = "txtDescricaoInciso"
        Me.txtDescricaoInciso.Size = New System.Drawing.Size(221, 20)
        Me.txtDescricaoInciso.TabIndex = 199
        Me.cboContratacaoDireta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContratacaoDireta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContratacaoDireta.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboContratacaoDireta.Location = New System.Drawing.Point(331, 140)
        Me.cboContratacaoDireta.Name = "cboContratacaoDireta"
        Me.cboContratacaoDireta.Size = New System.Drawing.Size(49, 21)
        Me.cboContratacaoDireta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContratacaoDireta.TabIndex = 201
        Me.cboComprovacaoEmergencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComprovacaoEmergencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboComprovacaoEmergencia.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboComprovacaoEmergencia.Location = New System.Drawing.Point(793, 177)
        Me.cboComprovacaoEmergencia.Name = "cboComprovacaoEmergencia"
        Me.cboComprovacaoEmergencia.Size = New System.Drawing.Size(49, 21)
        Me.cboComprovacaoEmergencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboComprovacaoEmergencia.TabIndex = 203
        Me.cboCodigoFundamentacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCodigoFundamentacao.Enabled = False
        Me.cboCodigoFundamentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCodigoFundamentacao.Location = New System.Drawing.Point(191, 72)
        Me.cboCodigoFundamentacao.Name = "cboCodigoFundamentacao"
        Me.cboCodigoFundamentacao.Size = New System.Drawing.Size(281, 21)
        Me.cboCodigoFundamentacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCodigoFundamentacao.TabIndex = 196
        Me.tab2_TabPage9.BackColor = System.Drawing.SystemColors.Control
        Me.tab2_TabPage9.Controls.Add(Me.SuTabAssist19)
        Me.tab2_TabPage9.Controls.Add(Me.sbbAbas_019)
        Me.tab2_TabPage9.Controls.Add(Me.fraAutorizacaoSecretaria)
        Me.tab2_TabPage9.Controls.Add(Me.fraDeclaracaoDocumentos)
        Me.tab2_TabPage9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab2_TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.tab2_TabPage9.Name = "tab2_TabPage9"
        Me.tab2_TabPage9.Size = New System.Drawing.Size(1001, 437)
        Me.tab2_TabPage9.TabIndex = 9
        Me.tab2_TabPage9.Text = "Autorização"
        Me.SuTabAssist19.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist19.Location = New System.Drawing.Point(949, 335)
        Me.SuTabAssist19.Name = "SuTabAssist19"
        Me.SuTabAssist19.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist19.TabIndex = 213
        Me.SuTabAssist19.TabObject = "tab2"
        Me.SuTabAssist19.TabPage = CType(9, Short)
        Me.sbbAbas_019.AutoSize = True
        Me.sbbAbas_019.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton25.AccessKey = "P"
        SuButtonBarButton25.Picture = CType(resources.GetObject("SuButtonBarButton25.Picture"), System.Drawing.Image)
        SuButtonBarButton25.SeparatorAfter = True
        SuButtonBarButton25.Text = "Grava Parcial"
        Me.sbbAbas_019.Buttons.Add(SuButtonBarButton25)
        Me.sbbAbas_019.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_019.KeyPreview = True
        Me.sbbAbas_019.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_019.Name = "sbbAbas_019"
        Me.sbbAbas_019.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_019.TabIndex = 205
        Me.fraAutorizacaoSecretaria.BackColor = System.Drawing.SystemColors.Control
        Me.fraAutorizacaoSecretaria.Controls.Add(Me.cboAutorizacao)
        Me.fraAutorizacaoSecretaria.Controls.Add(Me.lblAutorizacao)
        Me.fraAutorizacaoSecretaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAutorizacaoSecretaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAutorizacaoSecretaria.Location = New System.Drawing.Point(12, 68)
        Me.fraAutorizacaoSecretaria.Name = "fraAutorizacaoSecretaria"
        Me.fraAutorizacaoSecretaria.Size = New System.Drawing.Size(977, 53)
        Me.fraAutorizacaoSecretaria.TabIndex = 208
        Me.fraAutorizacaoSecretaria.TabStop = False
        Me.fraAutorizacaoSecretaria.Text = "Autorização da secretaria da fazendo e planejamento"
        Me.cboAutorizacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutorizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAutorizacao.Location = New System.Drawing.Point(580, 16)
        Me.cboAutorizacao.Name = "cboAutorizacao"
        Me.cboAutorizacao.Size = New System.Drawing.Size(251, 21)
        Me.cboAutorizacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboAutorizacao.TabIndex = 208
        Me.lblAutorizacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutorizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutorizacao.Location = New System.Drawing.Point(20, 20)
        Me.lblAutorizacao.Name = "lblAutorizacao"
        Me.lblAutorizacao.Size = New System.Drawing.Size(557, 21)
        Me.lblAutorizacao.TabIndex = 207
        Me.lblAutorizacao.Text = "Há nos autos autorização da secretaria Estadual da Fazenda e do Planejamento nos " &
    "termos do Decreto 41.165/96?"
        Me.fraDeclaracaoDocumentos.BackColor = System.Drawing.SystemColors.Control
        Me.fraDeclaracaoDocumentos.Controls.Add(Me.cboDeclaracaoTermosArt3)
        Me.fraDeclaracaoDocumentos.Controls.Add(Me.lblDeclaracaoTermosArt3)
        Me.fraDeclaracaoDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDeclaracaoDocumentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDeclaracaoDocumentos.Location = New System.Drawing.Point(12, 136)
        Me.fraDeclaracaoDocumentos.Name = "fraDeclaracaoDocumentos"
        Me.fraDeclaracaoDocumentos.Size = New System.Drawing.Size(977, 57)
        Me.fraDeclaracaoDocumentos.TabIndex = 211
        Me.fraDeclaracaoDocumentos.TabStop = False
        Me.fraDeclaracaoDocumentos.Text = "Declaração de disponibilidade de documentos"
        Me.cboDeclaracaoTermosArt3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeclaracaoTermosArt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDeclaracaoTermosArt3.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboDeclaracaoTermosArt3.Location = New System.Drawing.Point(466, 24)
        Me.cboDeclaracaoTermosArt3.Name = "cboDeclaracaoTermosArt3"
        Me.cboDeclaracaoTermosArt3.Size = New System.Drawing.Size(49, 21)
        Me.cboDeclaracaoTermosArt3.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboDeclaracaoTermosArt3.TabIndex = 211
        Me.lblDeclaracaoTermosArt3.AutoSize = True
        Me.lblDeclaracaoTermosArt3.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeclaracaoTermosArt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeclaracaoTermosArt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeclaracaoTermosArt3.Location = New System.Drawing.Point(20, 28)
        Me.lblDeclaracaoTermosArt3.Name = "lblDeclaracaoTermosArt3"
        Me.lblDeclaracaoTermosArt3.Size = New System.Drawing.Size(444, 13)
        Me.lblDeclaracaoTermosArt3.TabIndex = 210
        Me.lblDeclaracaoTermosArt3.Text = "Declaração nos termos do art. 3º  XVI, dos aditamentos 1 e 2/2014 (Resolução nrº 7" &
    "/2014)?"
        Me.lblDeclaracaoTermosArt3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.tab2_TabPage10.BackColor = System.Drawing.SystemColors.Control
        Me.tab2_TabPage10.Controls.Add(Me.lblTP_ATUACAO)
        Me.tab2_TabPage10.Controls.Add(Me.cboTP_ATUACAO)
        Me.tab2_TabPage10.Controls.Add(Me.sbbAbas_020)
        Me.tab2_TabPage10.Controls.Add(Me.mskCNPJ_ORGAO_GERENCIADOR)
        Me.tab2_TabPage10.Controls.Add(Me.fraLicitacaoOriginal)
        Me.tab2_TabPage10.Controls.Add(Me.fraAtaRegistroPrecos)
        Me.tab2_TabPage10.Controls.Add(Me.fraAdesao)
        Me.tab2_TabPage10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab2_TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.tab2_TabPage10.Name = "tab2_TabPage10"
        Me.tab2_TabPage10.Size = New System.Drawing.Size(1001, 437)
        Me.tab2_TabPage10.TabIndex = 10
        Me.tab2_TabPage10.Text = "Origem da Carona"
        Me.lblTP_ATUACAO.AutoSize = True
        Me.lblTP_ATUACAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblTP_ATUACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTP_ATUACAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTP_ATUACAO.Location = New System.Drawing.Point(35, 45)
        Me.lblTP_ATUACAO.Name = "lblTP_ATUACAO"
        Me.lblTP_ATUACAO.Size = New System.Drawing.Size(89, 13)
        Me.lblTP_ATUACAO.TabIndex = 0
        Me.lblTP_ATUACAO.Text = "Tipo de Atuação:"
        Me.cboTP_ATUACAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTP_ATUACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTP_ATUACAO.Location = New System.Drawing.Point(125, 42)
        Me.cboTP_ATUACAO.Name = "cboTP_ATUACAO"
        Me.cboTP_ATUACAO.Size = New System.Drawing.Size(177, 21)
        Me.cboTP_ATUACAO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTP_ATUACAO.TabIndex = 1
        Me.sbbAbas_020.AutoSize = True
        Me.sbbAbas_020.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton26.AccessKey = "P"
        SuButtonBarButton26.Picture = CType(resources.GetObject("SuButtonBarButton26.Picture"), System.Drawing.Image)
        SuButtonBarButton26.SeparatorAfter = True
        SuButtonBarButton26.Text = "Grava Parcial"
        Me.sbbAbas_020.Buttons.Add(SuButtonBarButton26)
        Me.sbbAbas_020.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbAbas_020.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_020.KeyPreview = True
        Me.sbbAbas_020.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_020.Name = "sbbAbas_020"
        Me.sbbAbas_020.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_020.TabIndex = 6
        Me.mskCNPJ_ORGAO_GERENCIADOR.Caption = "Orgão Gerenciador:"
        Me.mskCNPJ_ORGAO_GERENCIADOR.ConsiderNullAsZero = False
        Me.mskCNPJ_ORGAO_GERENCIADOR.DescriptionLength = 35
        Me.mskCNPJ_ORGAO_GERENCIADOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJ_ORGAO_GERENCIADOR.HelpButton = True
        Me.mskCNPJ_ORGAO_GERENCIADOR.KeyPreview = True
        Me.mskCNPJ_ORGAO_GERENCIADOR.Location = New System.Drawing.Point(21, 69)
        Me.mskCNPJ_ORGAO_GERENCIADOR.MaxLength = 14
        Me.mskCNPJ_ORGAO_GERENCIADOR.Name = "mskCNPJ_ORGAO_GERENCIADOR"
        Me.mskCNPJ_ORGAO_GERENCIADOR.Size = New System.Drawing.Size(645, 20)
        Me.mskCNPJ_ORGAO_GERENCIADOR.TabIndex = 2
        Me.mskCNPJ_ORGAO_GERENCIADOR.Visible = False
        Me.fraLicitacaoOriginal.BackColor = System.Drawing.SystemColors.Control
        Me.fraLicitacaoOriginal.Controls.Add(Me.mskVALOR_LICITACAO_ORIGINAL)
        Me.fraLicitacaoOriginal.Controls.Add(Me.cboTipoLicitacaoOriginal)
        Me.fraLicitacaoOriginal.Controls.Add(Me.mskDT_ANO_LICITACAO_ORIGINAL)
        Me.fraLicitacaoOriginal.Controls.Add(Me.mskNR_LICITACAO_ORIGINAL)
        Me.fraLicitacaoOriginal.Controls.Add(Me.lblTipoLicitacaoOriginal)
        Me.fraLicitacaoOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLicitacaoOriginal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLicitacaoOriginal.Location = New System.Drawing.Point(13, 95)
        Me.fraLicitacaoOriginal.Name = "fraLicitacaoOriginal"
        Me.fraLicitacaoOriginal.Size = New System.Drawing.Size(977, 81)
        Me.fraLicitacaoOriginal.TabIndex = 3
        Me.fraLicitacaoOriginal.TabStop = False
        Me.fraLicitacaoOriginal.Text = "Licitação Original:"
        Me.mskVALOR_LICITACAO_ORIGINAL.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskVALOR_LICITACAO_ORIGINAL.Caption = "Valor da Licitação:"
        Me.mskVALOR_LICITACAO_ORIGINAL.ConsiderNullAsZero = False
        Me.mskVALOR_LICITACAO_ORIGINAL.DataType = SUControls.SUMaskDataType.DoNumeros
        Me.mskVALOR_LICITACAO_ORIGINAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVALOR_LICITACAO_ORIGINAL.KeyPreview = True
        Me.mskVALOR_LICITACAO_ORIGINAL.Location = New System.Drawing.Point(16, 50)
        Me.mskVALOR_LICITACAO_ORIGINAL.Mask = "##########0,0000"
        Me.mskVALOR_LICITACAO_ORIGINAL.Name = "mskVALOR_LICITACAO_ORIGINAL"
        Me.mskVALOR_LICITACAO_ORIGINAL.Size = New System.Drawing.Size(193, 20)
        Me.mskVALOR_LICITACAO_ORIGINAL.TabIndex = 4
        Me.cboTipoLicitacaoOriginal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoLicitacaoOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoLicitacaoOriginal.Location = New System.Drawing.Point(112, 23)
        Me.cboTipoLicitacaoOriginal.Name = "cboTipoLicitacaoOriginal"
        Me.cboTipoLicitacaoOriginal.Size = New System.Drawing.Size(144, 21)
        Me.cboTipoLicitacaoOriginal.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoLicitacaoOriginal.TabIndex = 1
        Me.mskDT_ANO_LICITACAO_ORIGINAL.Caption = "Ano da Licitação:"
        Me.mskDT_ANO_LICITACAO_ORIGINAL.ConsiderNullAsZero = False
        Me.mskDT_ANO_LICITACAO_ORIGINAL.DataType = SUControls.SUMaskDataType.DoAnoData
        Me.mskDT_ANO_LICITACAO_ORIGINAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_ANO_LICITACAO_ORIGINAL.KeyPreview = True
        Me.mskDT_ANO_LICITACAO_ORIGINAL.Location = New System.Drawing.Point(656, 24)
        Me.mskDT_ANO_LICITACAO_ORIGINAL.Mask = "YYYY"
        Me.mskDT_ANO_LICITACAO_ORIGINAL.Name = "mskDT_ANO_LICITACAO_ORIGINAL"
        Me.mskDT_ANO_LICITACAO_ORIGINAL.Size = New System.Drawing.Size(127, 20)
        Me.mskDT_ANO_LICITACAO_ORIGINAL.TabIndex = 3
        Me.mskNR_LICITACAO_ORIGINAL.Caption = "Número da Licitação:"
        Me.mskNR_LICITACAO_ORIGINAL.ConsiderNullAsZero = False
        Me.mskNR_LICITACAO_ORIGINAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNR_LICITACAO_ORIGINAL.KeyPreview = True
        Me.mskNR_LICITACAO_ORIGINAL.Location = New System.Drawing.Point(364, 24)
        Me.mskNR_LICITACAO_ORIGINAL.MaxLength = 20
        Me.mskNR_LICITACAO_ORIGINAL.Name = "mskNR_LICITACAO_ORIGINAL"
        Me.mskNR_LICITACAO_ORIGINAL.Size = New System.Drawing.Size(257, 20)
        Me.mskNR_LICITACAO_ORIGINAL.TabIndex = 2
        Me.lblTipoLicitacaoOriginal.AutoSize = True
        Me.lblTipoLicitacaoOriginal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoLicitacaoOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoLicitacaoOriginal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoLicitacaoOriginal.Location = New System.Drawing.Point(19, 26)
        Me.lblTipoLicitacaoOriginal.Name = "lblTipoLicitacaoOriginal"
        Me.lblTipoLicitacaoOriginal.Size = New System.Drawing.Size(92, 13)
        Me.lblTipoLicitacaoOriginal.TabIndex = 0
        Me.lblTipoLicitacaoOriginal.Text = "Tipo da Licitação:"
        Me.fraAtaRegistroPrecos.BackColor = System.Drawing.SystemColors.Control
        Me.fraAtaRegistroPrecos.Controls.Add(Me.mskDT_ATA_RP_ORIGINAL)
        Me.fraAtaRegistroPrecos.Controls.Add(Me.mskNR_ATA_RP_ORIGINAL)
        Me.fraAtaRegistroPrecos.Controls.Add(Me.mskValidadeAta)
        Me.fraAtaRegistroPrecos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAtaRegistroPrecos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAtaRegistroPrecos.Location = New System.Drawing.Point(13, 245)
        Me.fraAtaRegistroPrecos.Name = "fraAtaRegistroPrecos"
        Me.fraAtaRegistroPrecos.Size = New System.Drawing.Size(977, 81)
        Me.fraAtaRegistroPrecos.TabIndex = 5
        Me.fraAtaRegistroPrecos.TabStop = False
        Me.fraAtaRegistroPrecos.Text = "Ata de Registro de Preços:"
        Me.mskDT_ATA_RP_ORIGINAL.Caption = "Data da Ata:"
        Me.mskDT_ATA_RP_ORIGINAL.ConsiderNullAsZero = False
        Me.mskDT_ATA_RP_ORIGINAL.DataType = SUControls.SUMaskDataType.DoAnoData
        Me.mskDT_ATA_RP_ORIGINAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_ATA_RP_ORIGINAL.KeyPreview = True
        Me.mskDT_ATA_RP_ORIGINAL.Location = New System.Drawing.Point(408, 26)
        Me.mskDT_ATA_RP_ORIGINAL.Mask = "DD/MM/YYYY"
        Me.mskDT_ATA_RP_ORIGINAL.Name = "mskDT_ATA_RP_ORIGINAL"
        Me.mskDT_ATA_RP_ORIGINAL.Size = New System.Drawing.Size(147, 20)
        Me.mskDT_ATA_RP_ORIGINAL.TabIndex = 1
        Me.mskDT_ATA_RP_ORIGINAL.Version = SUControls.SUMaskButton.SUShow
        Me.mskNR_ATA_RP_ORIGINAL.Caption = "Número da Ata:"
        Me.mskNR_ATA_RP_ORIGINAL.ConsiderNullAsZero = False
        Me.mskNR_ATA_RP_ORIGINAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNR_ATA_RP_ORIGINAL.KeyPreview = True
        Me.mskNR_ATA_RP_ORIGINAL.Location = New System.Drawing.Point(28, 24)
        Me.mskNR_ATA_RP_ORIGINAL.MaxLength = 20
        Me.mskNR_ATA_RP_ORIGINAL.Name = "mskNR_ATA_RP_ORIGINAL"
        Me.mskNR_ATA_RP_ORIGINAL.Size = New System.Drawing.Size(261, 20)
        Me.mskNR_ATA_RP_ORIGINAL.TabIndex = 0
        Me.mskValidadeAta.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskValidadeAta.Caption = "Validade da Ata (em meses):"
        Me.mskValidadeAta.ConsiderNullAsZero = False
        Me.mskValidadeAta.DataType = SUControls.SUMaskDataType.DoNumeros
        Me.mskValidadeAta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValidadeAta.KeyPreview = True
        Me.mskValidadeAta.Location = New System.Drawing.Point(332, 52)
        Me.mskValidadeAta.Mask = "##"
        Me.mskValidadeAta.Name = "mskValidadeAta"
        Me.mskValidadeAta.Size = New System.Drawing.Size(175, 20)
        Me.mskValidadeAta.TabIndex = 2
        Me.fraAdesao.BackColor = System.Drawing.SystemColors.Control
        Me.fraAdesao.Controls.Add(Me.mskDT_ADESAO)
        Me.fraAdesao.Controls.Add(Me.mskNR_ADESAO)
        Me.fraAdesao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAdesao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAdesao.Location = New System.Drawing.Point(13, 182)
        Me.fraAdesao.Name = "fraAdesao"
        Me.fraAdesao.Size = New System.Drawing.Size(977, 57)
        Me.fraAdesao.TabIndex = 4
        Me.fraAdesao.TabStop = False
        Me.fraAdesao.Text = "Adesão:"
        Me.mskDT_ADESAO.Caption = "Data da Autorização da Adesão:"
        Me.mskDT_ADESAO.ConsiderNullAsZero = False
        Me.mskDT_ADESAO.DataType = SUControls.SUMaskDataType.DoAnoData
        Me.mskDT_ADESAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_ADESAO.KeyPreview = True
        Me.mskDT_ADESAO.Location = New System.Drawing.Point(312, 24)
        Me.mskDT_ADESAO.Mask = "DD/MM/YYYY"
        Me.mskDT_ADESAO.Name = "mskDT_ADESAO"
        Me.mskDT_ADESAO.Size = New System.Drawing.Size(243, 20)
        Me.mskDT_ADESAO.TabIndex = 1
        Me.mskDT_ADESAO.Version = SUControls.SUMaskButton.SUShow
        Me.mskNR_ADESAO.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNR_ADESAO.Caption = "Número da Adesão:"
        Me.mskNR_ADESAO.DataType = SUControls.SUMaskDataType.DoNumeros
        Me.mskNR_ADESAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNR_ADESAO.KeyPreview = True
        Me.mskNR_ADESAO.Location = New System.Drawing.Point(8, 24)
        Me.mskNR_ADESAO.Mask = "####################"
        Me.mskNR_ADESAO.Name = "mskNR_ADESAO"
        Me.mskNR_ADESAO.Size = New System.Drawing.Size(257, 20)
        Me.mskNR_ADESAO.TabIndex = 0
        Me.asPainelProcesso.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.asPainelProcesso.AutoRedraw = True
        Me.asPainelProcesso.AutoSize = True
        Me.asPainelProcesso.BackColor = System.Drawing.Color.White
        Me.asPainelProcesso.Dock = System.Windows.Forms.DockStyle.Top
        Me.asPainelProcesso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.asPainelProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.asPainelProcesso.Location = New System.Drawing.Point(0, 34)
        Me.asPainelProcesso.Name = "asPainelProcesso"
        Me.asPainelProcesso.Size = New System.Drawing.Size(1023, 23)
        Me.asPainelProcesso.TabIndex = 1
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbAbas_020
        Me.ClientSize = New System.Drawing.Size(1023, 561)
        Me.Controls.Add(Me.asPainelProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabPrincipal)
        Me.HelpContextID = 990530000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(75, 104)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProcessoAudesp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Audesp"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal.ResumeLayout(False)
        Me.tabPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1.ResumeLayout(False)
        Me.tab1_TabPage0.ResumeLayout(False)
        Me.tab1_TabPage0.PerformLayout()
        CType(Me.mskJustificativaContratacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraProcesso.ResumeLayout(False)
        Me.fraProcesso.PerformLayout()
        CType(Me.mskcdRegimeContratacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoLicitacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.draObjeto.ResumeLayout(False)
        CType(Me.mskvlCotacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraLC12306.ResumeLayout(False)
        CType(Me.sbbAbas_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage1.ResumeLayout(False)
        Me.tab1_TabPage1.PerformLayout()
        CType(Me.sbbAbas_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage2.ResumeLayout(False)
        Me.tab1_TabPage2.PerformLayout()
        CType(Me.mskDATA_FINALIZACAO_PROCESSO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbAbas_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPublicacaoRatificacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage3.ResumeLayout(False)
        Me.tab1_TabPage3.PerformLayout()
        CType(Me.sbbAbas_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDeclaracaoExistencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlDeclaracaoExistencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFontesRecursos.ResumeLayout(False)
        CType(Me.mskOutrasFontesRecusos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgRecursos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage4.ResumeLayout(False)
        Me.tab1_TabPage4.PerformLayout()
        CType(Me.sbbAbas_005, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage5.ResumeLayout(False)
        Me.tab1_TabPage5.PerformLayout()
        CType(Me.sbbAbas_006, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraParecerTecnicoJuridico.ResumeLayout(False)
        Me.fraParecerTecnicoJuridico.PerformLayout()
        Me.fraAudienciaPublica.ResumeLayout(False)
        Me.fraAudienciaPublica.PerformLayout()
        CType(Me.mskdtAudienciaPublica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage6.ResumeLayout(False)
        Me.tab1_TabPage6.PerformLayout()
        CType(Me.sbbAbas_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgEdital, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGarantiaPartLicitacao.ResumeLayout(False)
        Me.fraGarantiaPartLicitacao.PerformLayout()
        CType(Me.mskVlEdital, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPercentualGarantia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskItemGarantia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroEdital, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataEdital, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage7.ResumeLayout(False)
        Me.tab1_TabPage7.PerformLayout()
        CType(Me.mskDT_DATAS_ENTREGAPROP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbAbas_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtJulgamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAberturaLicitacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage9.ResumeLayout(False)
        Me.tab1_TabPage9.PerformLayout()
        CType(Me.sbbAbas_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgLicitantes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.tab2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2.ResumeLayout(False)
        Me.tab2_TabPage0.ResumeLayout(False)
        Me.tab2_TabPage0.PerformLayout()
        CType(Me.sbbAbas_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgAtestadoDesempenho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage1.ResumeLayout(False)
        Me.tab2_TabPage1.PerformLayout()
        CType(Me.sbbAbas_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgIndicesEconomicos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage2.ResumeLayout(False)
        Me.tab2_TabPage2.PerformLayout()
        CType(Me.sbbAbas_012, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPrazoDiasVisitaTecnica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskItemVisitaTecnica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQntEmpresasRealizaramVisitaTec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage3.ResumeLayout(False)
        Me.tab2_TabPage3.PerformLayout()
        CType(Me.sbbAbas_013, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskItemEditalAmostras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage4.ResumeLayout(False)
        Me.tab2_TabPage4.PerformLayout()
        CType(Me.sbbAbas_014, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage5.ResumeLayout(False)
        Me.tab2_TabPage5.PerformLayout()
        CType(Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbAbas_015, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAtaJulgamentoDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAtaAbertura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSemInversao.ResumeLayout(False)
        CType(Me.mskDT_JULG_ATAABERTURAHABILITACAO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDT_JULG_ATAJULGHABILITACAO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDT_JULG_ATAABERTURAPROPOSTA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage6.ResumeLayout(False)
        Me.tab2_TabPage6.PerformLayout()
        CType(Me.sbbAbas_016, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPublicacaoHomologacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage7.ResumeLayout(False)
        Me.tab2_TabPage7.PerformLayout()
        CType(Me.sbbAbas_017, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPublicacaoAdjudicacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage8.ResumeLayout(False)
        Me.tab2_TabPage8.PerformLayout()
        CType(Me.sbbAbas_018, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoLei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrArtigo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoInciso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab2_TabPage9.ResumeLayout(False)
        Me.tab2_TabPage9.PerformLayout()
        CType(Me.sbbAbas_019, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAutorizacaoSecretaria.ResumeLayout(False)
        Me.fraDeclaracaoDocumentos.ResumeLayout(False)
        Me.fraDeclaracaoDocumentos.PerformLayout()
        Me.tab2_TabPage10.ResumeLayout(False)
        Me.tab2_TabPage10.PerformLayout()
        CType(Me.sbbAbas_020, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCNPJ_ORGAO_GERENCIADOR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraLicitacaoOriginal.ResumeLayout(False)
        Me.fraLicitacaoOriginal.PerformLayout()
        CType(Me.mskVALOR_LICITACAO_ORIGINAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDT_ANO_LICITACAO_ORIGINAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNR_LICITACAO_ORIGINAL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAtaRegistroPrecos.ResumeLayout(False)
        CType(Me.mskDT_ATA_RP_ORIGINAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNR_ATA_RP_ORIGINAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskValidadeAta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAdesao.ResumeLayout(False)
        CType(Me.mskDT_ADESAO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNR_ADESAO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
