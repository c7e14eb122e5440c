Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm

    'NOTA: a procedure a seguir é exigida pelo Windows Form Designer
    'Você pode modificá-la usando o Windows Form Designer.  
    'Não a modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAProjetoAtividade2010))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tabGeral = New SUControls.SUTab()
        Me.tabGeral_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraAcoes = New SUControls.SUFrame()
        Me.cboAvaliarSituacaoLiquidacaoEmp = New SUControls.SUComboBox()
        Me.lblDescAvaliacaoLiquidacao = New SUControls.SULabel()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.cboVinculadoFundef = New SUControls.SUComboBox()
        Me.cboSituacao = New SUControls.SUComboBox()
        Me.cmdBuscaDatas = New SUControls.SUFocusButton()
        Me.mskcdProjAtividade = New SUControls.SUMask()
        Me.SpncdDestino = New VBLibrary.VB6UpDown()
        Me.txtdsObjetivo = New SUControls.SUMask()
        Me.mskcdSubProjeto = New SUControls.SUMask()
        Me.txtdsProjAtividade = New SUControls.SUMask()
        Me.mskcdProduto = New SUControls.SUMask()
        Me.mskcdDestino = New SUControls.SUMask()
        Me.txtdsDetalhamento = New SUControls.SUMask()
        Me.txtTipoOpcao = New SUControls.SUMask()
        Me.mskdtAlteracao = New SUControls.SUMask()
        Me.mskTipoAcaoGoverno = New SUControls.SUMask()
        Me.lblVinculadoFundef = New SUControls.SULabel()
        Me.lblUnidade = New SUControls.SULabel()
        Me.lbldaProjAtividade = New SUControls.SULabel()
        Me.lbldsDestino = New SUControls.SULabel()
        Me.lblSituacao = New SUControls.SULabel()
        Me.tabGeral_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trvRegiao = New SUControls.SUTreeView()
        Me.sbbButtonBarRegiao = New SUControls.SUButtonBar()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tabGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGeral.SuspendLayout()
        Me.tabGeral_TabPage0.SuspendLayout()
        Me.fraAcoes.SuspendLayout()
        CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsObjetivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSubProjeto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsProjAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsDetalhamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoAcaoGoverno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGeral_TabPage1.SuspendLayout()
        CType(Me.sbbButtonBarRegiao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabGeral
        '
        Me.tabGeral.Controls.Add(Me.tabGeral_TabPage0)
        Me.tabGeral.Controls.Add(Me.tabGeral_TabPage1)
        Me.tabGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabGeral.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabGeral.Location = New System.Drawing.Point(4, 33)
        Me.tabGeral.Multiline = True
        Me.tabGeral.Name = "tabGeral"
        Me.tabGeral.SelectedIndex = 0
        Me.tabGeral.ShowToolTips = True
        Me.tabGeral.Size = New System.Drawing.Size(825, 464)
        Me.tabGeral.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabGeral.Tab = 0
        Me.tabGeral.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabGeral.TabIndex = 13
        Me.tabGeral.TabMaxWidth = 0.0!
        '
        'tabGeral_TabPage0
        '
        Me.tabGeral_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabGeral_TabPage0.Controls.Add(Me.fraAcoes)
        Me.tabGeral_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabGeral_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabGeral_TabPage0.Name = "tabGeral_TabPage0"
        Me.tabGeral_TabPage0.Size = New System.Drawing.Size(817, 438)
        Me.tabGeral_TabPage0.TabIndex = 0
        Me.tabGeral_TabPage0.Text = "Ações"
        '
        'fraAcoes
        '
        Me.fraAcoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraAcoes.Controls.Add(Me.cboAvaliarSituacaoLiquidacaoEmp)
        Me.fraAcoes.Controls.Add(Me.lblDescAvaliacaoLiquidacao)
        Me.fraAcoes.Controls.Add(Me.SuTabAssist1)
        Me.fraAcoes.Controls.Add(Me.cboVinculadoFundef)
        Me.fraAcoes.Controls.Add(Me.cboSituacao)
        Me.fraAcoes.Controls.Add(Me.cmdBuscaDatas)
        Me.fraAcoes.Controls.Add(Me.mskcdProjAtividade)
        Me.fraAcoes.Controls.Add(Me.SpncdDestino)
        Me.fraAcoes.Controls.Add(Me.txtdsObjetivo)
        Me.fraAcoes.Controls.Add(Me.mskcdSubProjeto)
        Me.fraAcoes.Controls.Add(Me.txtdsProjAtividade)
        Me.fraAcoes.Controls.Add(Me.mskcdProduto)
        Me.fraAcoes.Controls.Add(Me.mskcdDestino)
        Me.fraAcoes.Controls.Add(Me.txtdsDetalhamento)
        Me.fraAcoes.Controls.Add(Me.txtTipoOpcao)
        Me.fraAcoes.Controls.Add(Me.mskdtAlteracao)
        Me.fraAcoes.Controls.Add(Me.mskTipoAcaoGoverno)
        Me.fraAcoes.Controls.Add(Me.lblVinculadoFundef)
        Me.fraAcoes.Controls.Add(Me.lblUnidade)
        Me.fraAcoes.Controls.Add(Me.lbldaProjAtividade)
        Me.fraAcoes.Controls.Add(Me.lbldsDestino)
        Me.fraAcoes.Controls.Add(Me.lblSituacao)
        Me.fraAcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAcoes.Location = New System.Drawing.Point(8, 6)
        Me.fraAcoes.Name = "fraAcoes"
        Me.fraAcoes.Size = New System.Drawing.Size(803, 425)
        Me.fraAcoes.TabIndex = 0
        Me.fraAcoes.TabStop = False
        '
        'cboAvaliarSituacaoLiquidacaoEmp
        '
        Me.cboAvaliarSituacaoLiquidacaoEmp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAvaliarSituacaoLiquidacaoEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAvaliarSituacaoLiquidacaoEmp.Location = New System.Drawing.Point(673, 396)
        Me.cboAvaliarSituacaoLiquidacaoEmp.Name = "cboAvaliarSituacaoLiquidacaoEmp"
        Me.cboAvaliarSituacaoLiquidacaoEmp.Size = New System.Drawing.Size(97, 21)
        Me.cboAvaliarSituacaoLiquidacaoEmp.Style = 2
        Me.cboAvaliarSituacaoLiquidacaoEmp.TabIndex = 11
        '
        'lblDescAvaliacaoLiquidacao
        '
        Me.lblDescAvaliacaoLiquidacao.AutoSize = True
        Me.lblDescAvaliacaoLiquidacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescAvaliacaoLiquidacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDescAvaliacaoLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescAvaliacaoLiquidacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescAvaliacaoLiquidacao.Location = New System.Drawing.Point(414, 401)
        Me.lblDescAvaliacaoLiquidacao.Name = "lblDescAvaliacaoLiquidacao"
        Me.lblDescAvaliacaoLiquidacao.Size = New System.Drawing.Size(260, 13)
        Me.lblDescAvaliacaoLiquidacao.TabIndex = 32
        Me.lblDescAvaliacaoLiquidacao.Text = "Avaliar esta ação também na liquidação do empenho:"
        Me.lblDescAvaliacaoLiquidacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.AutoSelectNextControl = True
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(721, 354)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(59, 13)
        Me.SuTabAssist1.TabIndex = 30
        Me.SuTabAssist1.TabObject = "tabGeral"
        Me.SuTabAssist1.TabPage = 0
        '
        'cboVinculadoFundef
        '
        Me.cboVinculadoFundef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVinculadoFundef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVinculadoFundef.Location = New System.Drawing.Point(203, 112)
        Me.cboVinculadoFundef.Name = "cboVinculadoFundef"
        Me.cboVinculadoFundef.Size = New System.Drawing.Size(160, 21)
        Me.cboVinculadoFundef.Style = 2
        Me.cboVinculadoFundef.TabIndex = 4
        Me.cboVinculadoFundef.Visible = False
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(203, 398)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(97, 21)
        Me.cboSituacao.Style = 2
        Me.cboSituacao.TabIndex = 10
        '
        'cmdBuscaDatas
        '
        Me.cmdBuscaDatas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBuscaDatas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBuscaDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaDatas.Image = CType(resources.GetObject("cmdBuscaDatas.Image"), System.Drawing.Image)
        Me.cmdBuscaDatas.Location = New System.Drawing.Point(308, 87)
        Me.cmdBuscaDatas.Name = "cmdBuscaDatas"
        Me.cmdBuscaDatas.Picture = CType(resources.GetObject("cmdBuscaDatas.Picture"), System.Drawing.Image)
        Me.cmdBuscaDatas.Size = New System.Drawing.Size(19, 19)
        Me.cmdBuscaDatas.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdBuscaDatas.TabIndex = 15
        Me.cmdBuscaDatas.TabStop = False
        Me.cmdBuscaDatas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdBuscaDatas, "Consulta Vigências da Categoria Econômica")
        Me.cmdBuscaDatas.UseVisualStyleBackColor = False
        '
        'mskcdProjAtividade
        '
        Me.mskcdProjAtividade.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdProjAtividade.Caption = "Projeto/Atividade/Operações Especiais:"
        Me.mskcdProjAtividade.ConsiderNullAsZero = False
        Me.mskcdProjAtividade.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProjAtividade.HelpButton = True
        Me.mskcdProjAtividade.KeyPreview = True
        Me.mskcdProjAtividade.Location = New System.Drawing.Point(3, 40)
        Me.mskcdProjAtividade.Mask = "###"
        Me.mskcdProjAtividade.Name = "mskcdProjAtividade"
        Me.mskcdProjAtividade.Scrollbars = SUControls.SUMaskScrollbars.cmNenhum
        Me.mskcdProjAtividade.Size = New System.Drawing.Size(252, 20)
        Me.mskcdProjAtividade.TabIndex = 1
        '
        'SpncdDestino
        '
        Me.SpncdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpncdDestino.Location = New System.Drawing.Point(220, 16)
        Me.SpncdDestino.Name = "SpncdDestino"
        Me.SpncdDestino.Size = New System.Drawing.Size(13, 19)
        Me.SpncdDestino.TabIndex = 16
        Me.SpncdDestino.TabStop = False
        '
        'txtdsObjetivo
        '
        Me.txtdsObjetivo.Caption = "Objetivo/Finalidade:"
        Me.txtdsObjetivo.ConsiderNullAsZero = False
        Me.txtdsObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsObjetivo.KeyPreview = True
        Me.txtdsObjetivo.Location = New System.Drawing.Point(99, 186)
        Me.txtdsObjetivo.MaxLength = 2000
        Me.txtdsObjetivo.MultiLine = True
        Me.txtdsObjetivo.Name = "txtdsObjetivo"
        Me.txtdsObjetivo.SelectionMode = SUControls.SUMaskSelectionMode.smEverything
        Me.txtdsObjetivo.Size = New System.Drawing.Size(677, 69)
        Me.txtdsObjetivo.TabIndex = 6
        Me.txtdsObjetivo.Text = " "
        '
        'mskcdSubProjeto
        '
        Me.mskcdSubProjeto.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdSubProjeto.Caption = "Subprojeto/Subatividade:"
        Me.mskcdSubProjeto.ConsiderNullAsZero = False
        Me.mskcdSubProjeto.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdSubProjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSubProjeto.HelpButton = True
        Me.mskcdSubProjeto.KeyPreview = True
        Me.mskcdSubProjeto.Location = New System.Drawing.Point(71, 64)
        Me.mskcdSubProjeto.Mask = "##0"
        Me.mskcdSubProjeto.Name = "mskcdSubProjeto"
        Me.mskcdSubProjeto.Scrollbars = SUControls.SUMaskScrollbars.cmNenhum
        Me.mskcdSubProjeto.Size = New System.Drawing.Size(184, 20)
        Me.mskcdSubProjeto.TabIndex = 2
        Me.mskcdSubProjeto.Visible = False
        '
        'txtdsProjAtividade
        '
        Me.txtdsProjAtividade.Caption = "Descrição/Título:"
        Me.txtdsProjAtividade.ConsiderNullAsZero = False
        Me.txtdsProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProjAtividade.KeyPreview = True
        Me.txtdsProjAtividade.Location = New System.Drawing.Point(111, 138)
        Me.txtdsProjAtividade.MaxLength = 200
        Me.txtdsProjAtividade.MultiLine = True
        Me.txtdsProjAtividade.Name = "txtdsProjAtividade"
        Me.txtdsProjAtividade.SelectionMode = SUControls.SUMaskSelectionMode.smEverything
        Me.txtdsProjAtividade.Size = New System.Drawing.Size(665, 45)
        Me.txtdsProjAtividade.TabIndex = 5
        '
        'mskcdProduto
        '
        Me.mskcdProduto.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdProduto.Caption = "Produto:"
        Me.mskcdProduto.ConsiderNullAsZero = False
        Me.mskcdProduto.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdProduto.DescriptionLength = 30
        Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProduto.HelpButton = True
        Me.mskcdProduto.KeyPreview = True
        Me.mskcdProduto.Location = New System.Drawing.Point(155, 331)
        Me.mskcdProduto.Mask = "######"
        Me.mskcdProduto.Name = "mskcdProduto"
        Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.cmNenhum
        Me.mskcdProduto.Size = New System.Drawing.Size(459, 20)
        Me.mskcdProduto.TabIndex = 8
        '
        'mskcdDestino
        '
        Me.mskcdDestino.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdDestino.Caption = "Destino:"
        Me.mskcdDestino.ConsiderNullAsZero = False
        Me.mskcdDestino.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDestino.KeyPreview = True
        Me.mskcdDestino.Location = New System.Drawing.Point(155, 16)
        Me.mskcdDestino.Mask = "0"
        Me.mskcdDestino.Name = "mskcdDestino"
        Me.mskcdDestino.Scrollbars = SUControls.SUMaskScrollbars.cmNenhum
        Me.mskcdDestino.Size = New System.Drawing.Size(65, 20)
        Me.mskcdDestino.TabIndex = 0
        '
        'txtdsDetalhamento
        '
        Me.txtdsDetalhamento.Caption = "Detalhamento Ação:"
        Me.txtdsDetalhamento.ConsiderNullAsZero = False
        Me.txtdsDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsDetalhamento.KeyPreview = True
        Me.txtdsDetalhamento.Location = New System.Drawing.Point(95, 258)
        Me.txtdsDetalhamento.MaxLength = 2000
        Me.txtdsDetalhamento.MultiLine = True
        Me.txtdsDetalhamento.Name = "txtdsDetalhamento"
        Me.txtdsDetalhamento.SelectionMode = SUControls.SUMaskSelectionMode.smEverything
        Me.txtdsDetalhamento.Size = New System.Drawing.Size(681, 69)
        Me.txtdsDetalhamento.TabIndex = 7
        Me.txtdsDetalhamento.Text = " "
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.KeyPreview = True
        Me.txtTipoOpcao.Location = New System.Drawing.Point(8, 304)
        Me.txtTipoOpcao.MaxLength = 32767
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Required = True
        Me.txtTipoOpcao.Size = New System.Drawing.Size(97, 20)
        Me.txtTipoOpcao.TabIndex = 17
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Caption = "Data de Alteração:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.HelpButton = True
        Me.mskdtAlteracao.KeyPreview = True
        Me.mskdtAlteracao.Location = New System.Drawing.Point(103, 87)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Size = New System.Drawing.Size(206, 20)
        Me.mskdtAlteracao.TabIndex = 3
        Me.mskdtAlteracao.Version = SUControls.SUMaskButton.Button
        '
        'mskTipoAcaoGoverno
        '
        Me.mskTipoAcaoGoverno.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskTipoAcaoGoverno.Caption = "Tipo de Ação de Governo:"
        Me.mskTipoAcaoGoverno.ConsiderNullAsZero = False
        Me.mskTipoAcaoGoverno.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskTipoAcaoGoverno.DescriptionLength = 30
        Me.mskTipoAcaoGoverno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoAcaoGoverno.HelpButton = True
        Me.mskTipoAcaoGoverno.KeyPreview = True
        Me.mskTipoAcaoGoverno.Location = New System.Drawing.Point(67, 375)
        Me.mskTipoAcaoGoverno.Mask = "######"
        Me.mskTipoAcaoGoverno.Name = "mskTipoAcaoGoverno"
        Me.mskTipoAcaoGoverno.Scrollbars = SUControls.SUMaskScrollbars.cmNenhum
        Me.mskTipoAcaoGoverno.Size = New System.Drawing.Size(547, 20)
        Me.mskTipoAcaoGoverno.TabIndex = 9
        '
        'lblVinculadoFundef
        '
        Me.lblVinculadoFundef.BackColor = System.Drawing.SystemColors.Control
        Me.lblVinculadoFundef.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblVinculadoFundef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVinculadoFundef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVinculadoFundef.Location = New System.Drawing.Point(69, 114)
        Me.lblVinculadoFundef.Name = "lblVinculadoFundef"
        Me.lblVinculadoFundef.Size = New System.Drawing.Size(133, 13)
        Me.lblVinculadoFundef.TabIndex = 23
        Me.lblVinculadoFundef.Text = "Vinculado:"
        Me.lblVinculadoFundef.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVinculadoFundef.Visible = False
        '
        'lblUnidade
        '
        Me.lblUnidade.AutoSize = True
        Me.lblUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidade.Location = New System.Drawing.Point(98, 356)
        Me.lblUnidade.Name = "lblUnidade"
        Me.lblUnidade.Size = New System.Drawing.Size(103, 13)
        Me.lblUnidade.TabIndex = 22
        Me.lblUnidade.Text = "Unidade de Medida:"
        '
        'lbldaProjAtividade
        '
        Me.lbldaProjAtividade.BackColor = System.Drawing.SystemColors.Info
        Me.lbldaProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldaProjAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldaProjAtividade.Location = New System.Drawing.Point(263, 45)
        Me.lbldaProjAtividade.Name = "lbldaProjAtividade"
        Me.lbldaProjAtividade.Size = New System.Drawing.Size(513, 39)
        Me.lbldaProjAtividade.TabIndex = 21
        Me.lbldaProjAtividade.Text = " "
        '
        'lbldsDestino
        '
        Me.lbldsDestino.BackColor = System.Drawing.SystemColors.Info
        Me.lbldsDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDestino.Location = New System.Drawing.Point(240, 20)
        Me.lbldsDestino.Name = "lbldsDestino"
        Me.lbldsDestino.Size = New System.Drawing.Size(237, 13)
        Me.lbldsDestino.TabIndex = 20
        '
        'lblSituacao
        '
        Me.lblSituacao.AutoSize = True
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(150, 400)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(52, 13)
        Me.lblSituacao.TabIndex = 19
        Me.lblSituacao.Text = "Situação:"
        Me.lblSituacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabGeral_TabPage1
        '
        Me.tabGeral_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabGeral_TabPage1.Controls.Add(Me.trvRegiao)
        Me.tabGeral_TabPage1.Controls.Add(Me.sbbButtonBarRegiao)
        Me.tabGeral_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabGeral_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabGeral_TabPage1.Name = "tabGeral_TabPage1"
        Me.tabGeral_TabPage1.Size = New System.Drawing.Size(817, 438)
        Me.tabGeral_TabPage1.TabIndex = 1
        Me.tabGeral_TabPage1.Text = "Localização dos Gastos"
        '
        'trvRegiao
        '
        Me.trvRegiao.CheckBoxes = True
        Me.trvRegiao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvRegiao.Indent = 20
        Me.trvRegiao.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
        Me.trvRegiao.Location = New System.Drawing.Point(8, 44)
        Me.trvRegiao.Name = "trvRegiao"
        Me.trvRegiao.Size = New System.Drawing.Size(805, 389)
        Me.trvRegiao.TabIndex = 24
        '
        'sbbButtonBarRegiao
        '
        Me.sbbButtonBarRegiao.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Atualizar"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Expandir"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Recolher"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Marcar Todos"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Desmarcar Todos"
        Me.sbbButtonBarRegiao.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBarRegiao.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBarRegiao.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBarRegiao.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBarRegiao.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBarRegiao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBarRegiao.KeyPreview = True
        Me.sbbButtonBarRegiao.Location = New System.Drawing.Point(3, 3)
        Me.sbbButtonBarRegiao.Name = "sbbButtonBarRegiao"
        Me.sbbButtonBarRegiao.PositioningBar = False
        Me.sbbButtonBarRegiao.Size = New System.Drawing.Size(808, 31)
        Me.sbbButtonBarRegiao.TabIndex = 25
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton6.AccessKey = "G"
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Enabled = False
        SuButtonBarButton6.Text = "Grava"
        SuButtonBarButton7.AccessKey = "E"
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.Enabled = False
        SuButtonBarButton7.Text = "Exclui"
        SuButtonBarButton8.AccessKey = "I"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Default = True
        SuButtonBarButton8.Text = "Imprime"
        SuButtonBarButton9.AccessKey = "L"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.SeparatorAfter = True
        SuButtonBarButton9.Text = "Limpa"
        SuButtonBarButton10.AccessKey = "P"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Picture = CType(resources.GetObject("SuButtonBarButton10.Picture"), System.Drawing.Image)
        SuButtonBarButton10.Text = "Produto"
        SuButtonBarButton11.AccessKey = "R"
        SuButtonBarButton11.CausesValidation = False
        SuButtonBarButton11.Picture = CType(resources.GetObject("SuButtonBarButton11.Picture"), System.Drawing.Image)
        SuButtonBarButton11.Text = BOTAO_CADASTRAR_REGIAO
        SuButtonBarButton12.AccessKey = "T"
        SuButtonBarButton12.CausesValidation = False
        SuButtonBarButton12.Picture = CType(resources.GetObject("SuButtonBarButton12.Picture"), System.Drawing.Image)
        SuButtonBarButton12.Text = "Tipo de Ação de Governo"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton12)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(834, 32)
        Me.sbbButtonBar.TabIndex = 12
        '
        'frmPPAProjetoAtividade2010
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(834, 509)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabGeral)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(79, 279)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAProjetoAtividade2010"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Projeto e Atividade"
        CType(Me.tabGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeral.ResumeLayout(False)
        Me.tabGeral_TabPage0.ResumeLayout(False)
        Me.fraAcoes.ResumeLayout(False)
        Me.fraAcoes.PerformLayout()
        CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsObjetivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSubProjeto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsProjAtividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsDetalhamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoAcaoGoverno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeral_TabPage1.ResumeLayout(False)
        CType(Me.sbbButtonBarRegiao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
