Partial Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

#Region "Form esta sendo executado no código Windows Form Designer"
  'O Windows Form Designer requer o procedimento a seguir
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoPagamentoPorData))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.fraOpcoes = New SUControls.SUFrame()
    Me.optMovimentacoes_000 = New SUControls.SUOptionButton()
    Me.optMovimentacoes_003 = New SUControls.SUOptionButton()
    Me.optMovimentacoes_002 = New SUControls.SUOptionButton()
    Me.optMovimentacoes_001 = New SUControls.SUOptionButton()
    Me.lblDescricao = New SUControls.SULabel()
    Me.Frame3D3 = New SUControls.SUFrame()
    Me.mskcdUG = New SUControls.SUMask()
    Me.fraDetalhe = New SUControls.SUFrame()
    Me.chkListaItens = New SUControls.SUCheckBox()
    Me.optDetalhe_001 = New SUControls.SUOptionButton()
    Me.optDetalhe_000 = New SUControls.SUOptionButton()
    Me.fraQuebra = New SUControls.SUFrame()
    Me.optQuebra_003 = New SUControls.SUOptionButton()
    Me.optQuebra_002 = New SUControls.SUOptionButton()
    Me.optQuebra_001 = New SUControls.SUOptionButton()
    Me.optQuebra_000 = New SUControls.SUOptionButton()
    Me.fraCategoriaEmpenho = New SUControls.SUFrame()
    Me.lstCategoriaEmpenho = New SUControls.SUListBox()
    Me.fraOrgaoUnidade = New SUControls.SUFrame()
    Me.mskcdUnidade = New SUControls.SUMask()
    Me.mskcdOrgao = New SUControls.SUMask()
    Me.mskcdDepartamento = New SUControls.SUMask()
    Me.mskcdSubfuncao = New SUControls.SUMask()
    Me.mskcdFuncao = New SUControls.SUMask()
    Me.mskcdDestino = New SUControls.SUMask()
    Me.SpncdDestino = New VBLibrary.VB6UpDown()
    Me.mskcdProjAtividade = New SUControls.SUMask()
    Me.mskCdCatEconomica = New SUControls.SUMask()
    Me.mskcdFonteRecurso = New SUControls.SUMask()
    Me.mskcdAplicacao = New SUControls.SUMask()
    Me.lbldsDestino = New SUControls.SULabel()
    Me.lblmskDepartamento = New SUControls.SULabel()
    Me.fraDados = New SUControls.SUFrame()
    Me.mskdtInicial = New SUControls.SUMask()
    Me.mskdtFinal = New SUControls.SUMask()
    Me.fraTipoEmpenho = New SUControls.SUFrame()
    Me.chkEstimativa = New SUControls.SUCheckBox()
    Me.chkGlobal = New SUControls.SUCheckBox()
    Me.chkOrdinario = New SUControls.SUCheckBox()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.fraBanco = New SUControls.SUFrame()
    Me.mskcdBanco = New SUControls.SUMask()
    Me.fraOpcoes.SuspendLayout()
    Me.Frame3D3.SuspendLayout()
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraDetalhe.SuspendLayout()
    Me.fraQuebra.SuspendLayout()
    Me.fraCategoriaEmpenho.SuspendLayout()
    Me.fraOrgaoUnidade.SuspendLayout()
    CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdSubfuncao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraDados.SuspendLayout()
    CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraTipoEmpenho.SuspendLayout()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    Me.fraBanco.SuspendLayout()
    CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraOpcoes
    '
    Me.fraOpcoes.BackColor = System.Drawing.SystemColors.Control
    Me.fraOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraOpcoes.Location = New System.Drawing.Point(8, 113)
    Me.fraOpcoes.Name = "fraOpcoes"
    Me.fraOpcoes.Size = New System.Drawing.Size(553, 96)
    Me.fraOpcoes.TabIndex = 3
    Me.fraOpcoes.Text = "Movimentação"
    '
    'optMovimentacoes_000
    '
    Me.optMovimentacoes_000.BackColor = System.Drawing.SystemColors.Control
    Me.optMovimentacoes_000.Caption = "Pagamentos (Desconsiderando Retenções do Empenho)"
    Me.optMovimentacoes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optMovimentacoes_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optMovimentacoes_000.Location = New System.Drawing.Point(12, 17)
    Me.optMovimentacoes_000.Name = "optMovimentacoes_000"
    Me.optMovimentacoes_000.Size = New System.Drawing.Size(410, 18)
    Me.optMovimentacoes_000.TabIndex = 3
    Me.optMovimentacoes_000.TabStop = True
    '
    'optMovimentacoes_003
    '
    Me.optMovimentacoes_003.BackColor = System.Drawing.SystemColors.Control
    Me.optMovimentacoes_003.Caption = "Retenções do Empenho"
    Me.optMovimentacoes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optMovimentacoes_003.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optMovimentacoes_003.Location = New System.Drawing.Point(12, 75)
    Me.optMovimentacoes_003.Name = "optMovimentacoes_003"
    Me.optMovimentacoes_003.Size = New System.Drawing.Size(410, 18)
    Me.optMovimentacoes_003.TabIndex = 6
    Me.optMovimentacoes_003.TabStop = True
    '
    'optMovimentacoes_002
    '
    Me.optMovimentacoes_002.BackColor = System.Drawing.SystemColors.Control
    Me.optMovimentacoes_002.Caption = "Pagamentos e Retenções (Somente Registros do Período Selecionado)"
    Me.optMovimentacoes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optMovimentacoes_002.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optMovimentacoes_002.Location = New System.Drawing.Point(12, 56)
    Me.optMovimentacoes_002.Name = "optMovimentacoes_002"
    Me.optMovimentacoes_002.Size = New System.Drawing.Size(410, 18)
    Me.optMovimentacoes_002.TabIndex = 5
    Me.optMovimentacoes_002.TabStop = True
    '
    'optMovimentacoes_001
    '
    Me.optMovimentacoes_001.BackColor = System.Drawing.SystemColors.Control
    Me.optMovimentacoes_001.Caption = "Pagamentos (Considerando e Detalhando todas as Retenções da Liquidação)"
    Me.optMovimentacoes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optMovimentacoes_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optMovimentacoes_001.Location = New System.Drawing.Point(12, 36)
    Me.optMovimentacoes_001.Name = "optMovimentacoes_001"
    Me.optMovimentacoes_001.Size = New System.Drawing.Size(410, 18)
    Me.optMovimentacoes_001.TabIndex = 4
    Me.optMovimentacoes_001.TabStop = True
    '
    'lblDescricao
    '
    Me.lblDescricao.AutoSize = False
    Me.lblDescricao.BackColor = System.Drawing.SystemColors.Highlight
    Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDescricao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDescricao.Location = New System.Drawing.Point(413, 57)
    Me.lblDescricao.Name = "lblDescricao"
    Me.lblDescricao.Size = New System.Drawing.Size(179, 20)
    Me.lblDescricao.TabIndex = 40
    Me.lblDescricao.Visible = False
    '
    'Frame3D3
    '
    Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D3.Location = New System.Drawing.Point(8, 34)
    Me.Frame3D3.Name = "Frame3D3"
    Me.Frame3D3.Size = New System.Drawing.Size(553, 41)
    Me.Frame3D3.TabIndex = 0
    Me.Frame3D3.Text = "Unidade Gestora"
    '
    'mskcdUG
    '
    Me.mskcdUG.Caption = "Código:"
    Me.mskcdUG.ConsiderNullAsZero = False
    Me.mskcdUG.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdUG.DescriptionLength = 32
    Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUG.HelpButton = True
    Me.mskcdUG.Location = New System.Drawing.Point(8, 16)
    Me.mskcdUG.Mask = "0000"
    Me.mskcdUG.Name = "mskcdUG"
    Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdUG.Size = New System.Drawing.Size(457, 19)
    Me.mskcdUG.TabIndex = 0
    Me.mskcdUG.Text = ""
    '
    'fraDetalhe
    '
    Me.fraDetalhe.BackColor = System.Drawing.SystemColors.Control
    Me.fraDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraDetalhe.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraDetalhe.Location = New System.Drawing.Point(564, 331)
    Me.fraDetalhe.Name = "fraDetalhe"
    Me.fraDetalhe.Size = New System.Drawing.Size(354, 81)
    Me.fraDetalhe.TabIndex = 21
    Me.fraDetalhe.Text = "Listar"
    '
    'chkListaItens
    '
    Me.chkListaItens.BackColor = System.Drawing.SystemColors.Control
    Me.chkListaItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListaItens.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListaItens.Location = New System.Drawing.Point(17, 42)
    Me.chkListaItens.Name = "chkListaItens"
    Me.chkListaItens.Size = New System.Drawing.Size(119, 18)
    Me.chkListaItens.TabIndex = 23
    Me.chkListaItens.Text = "Iten&s de Empenho"
    '
    'optDetalhe_001
    '
    Me.optDetalhe_001.BackColor = System.Drawing.SystemColors.Control
    Me.optDetalhe_001.Caption = "Data E&missão Empenho"
    Me.optDetalhe_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optDetalhe_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optDetalhe_001.Location = New System.Drawing.Point(161, 18)
    Me.optDetalhe_001.Name = "optDetalhe_001"
    Me.optDetalhe_001.Size = New System.Drawing.Size(143, 18)
    Me.optDetalhe_001.TabIndex = 22
    Me.optDetalhe_001.TabStop = False
    '
    'optDetalhe_000
    '
    Me.optDetalhe_000.BackColor = System.Drawing.SystemColors.Control
    Me.optDetalhe_000.Caption = "&Processo de Compra"
    Me.optDetalhe_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optDetalhe_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optDetalhe_000.Location = New System.Drawing.Point(16, 20)
    Me.optDetalhe_000.Name = "optDetalhe_000"
    Me.optDetalhe_000.Size = New System.Drawing.Size(139, 18)
    Me.optDetalhe_000.TabIndex = 21
    Me.optDetalhe_000.TabStop = True
    Me.optDetalhe_000.Value = True
    '
    'fraQuebra
    '
    Me.fraQuebra.BackColor = System.Drawing.SystemColors.Control
    Me.fraQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraQuebra.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraQuebra.Location = New System.Drawing.Point(564, 415)
    Me.fraQuebra.Name = "fraQuebra"
    Me.fraQuebra.Size = New System.Drawing.Size(354, 40)
    Me.fraQuebra.TabIndex = 24
    Me.fraQuebra.Text = "Totalização"
    '
    'optQuebra_003
    '
    Me.optQuebra_003.BackColor = System.Drawing.SystemColors.Control
    Me.optQuebra_003.Caption = "&Banco/Data"
    Me.optQuebra_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optQuebra_003.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optQuebra_003.Location = New System.Drawing.Point(272, 20)
    Me.optQuebra_003.Name = "optQuebra_003"
    Me.optQuebra_003.Size = New System.Drawing.Size(91, 18)
    Me.optQuebra_003.TabIndex = 27
    Me.optQuebra_003.TabStop = False
    '
    'optQuebra_002
    '
    Me.optQuebra_002.BackColor = System.Drawing.SystemColors.Control
    Me.optQuebra_002.Caption = "Órgão/Da&ta"
    Me.optQuebra_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optQuebra_002.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optQuebra_002.Location = New System.Drawing.Point(192, 20)
    Me.optQuebra_002.Name = "optQuebra_002"
    Me.optQuebra_002.Size = New System.Drawing.Size(87, 18)
    Me.optQuebra_002.TabIndex = 26
    Me.optQuebra_002.TabStop = False
    '
    'optQuebra_001
    '
    Me.optQuebra_001.BackColor = System.Drawing.SystemColors.Control
    Me.optQuebra_001.Caption = "&Fonte de Recurso/Data"
    Me.optQuebra_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optQuebra_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optQuebra_001.Location = New System.Drawing.Point(56, 20)
    Me.optQuebra_001.Name = "optQuebra_001"
    Me.optQuebra_001.Size = New System.Drawing.Size(143, 18)
    Me.optQuebra_001.TabIndex = 25
    Me.optQuebra_001.TabStop = False
    '
    'optQuebra_000
    '
    Me.optQuebra_000.BackColor = System.Drawing.SystemColors.Control
    Me.optQuebra_000.Caption = "&Data"
    Me.optQuebra_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optQuebra_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optQuebra_000.Location = New System.Drawing.Point(8, 20)
    Me.optQuebra_000.Name = "optQuebra_000"
    Me.optQuebra_000.Size = New System.Drawing.Size(55, 18)
    Me.optQuebra_000.TabIndex = 24
    Me.optQuebra_000.TabStop = True
    Me.optQuebra_000.Value = True
    '
    'fraCategoriaEmpenho
    '
    Me.fraCategoriaEmpenho.BackColor = System.Drawing.SystemColors.Control
    Me.fraCategoriaEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraCategoriaEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraCategoriaEmpenho.Location = New System.Drawing.Point(564, 34)
    Me.fraCategoriaEmpenho.Name = "fraCategoriaEmpenho"
    Me.fraCategoriaEmpenho.Size = New System.Drawing.Size(354, 175)
    Me.fraCategoriaEmpenho.TabIndex = 28
    Me.fraCategoriaEmpenho.Text = "Categoria de Empenho"
    '
    'lstCategoriaEmpenho
    '
    Me.lstCategoriaEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lstCategoriaEmpenho.Location = New System.Drawing.Point(8, 16)
    Me.lstCategoriaEmpenho.MultiSelect = VBLibrary.VBRUN.MultiSelectConstants.Extended
    Me.lstCategoriaEmpenho.Name = "lstCategoriaEmpenho"
    Me.lstCategoriaEmpenho.Size = New System.Drawing.Size(338, 147)
    Me.lstCategoriaEmpenho.TabIndex = 28
    '
    'fraOrgaoUnidade
    '
    Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
    Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraOrgaoUnidade.Location = New System.Drawing.Point(8, 208)
    Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
    Me.fraOrgaoUnidade.Size = New System.Drawing.Size(553, 247)
    Me.fraOrgaoUnidade.TabIndex = 7
    Me.fraOrgaoUnidade.Text = "Programa de Trabalho"
    '
    'mskcdUnidade
    '
    Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdUnidade.Caption = "Unidade Orçamentária:"
    Me.mskcdUnidade.ConsiderNullAsZero = False
    Me.mskcdUnidade.ConsiderNumberAsString = True
    Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdUnidade.DescriptionLength = 23
    Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUnidade.HelpButton = True
    Me.mskcdUnidade.Location = New System.Drawing.Point(4, 36)
    Me.mskcdUnidade.Mask = "##"
    Me.mskcdUnidade.Name = "mskcdUnidade"
    Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdUnidade.Size = New System.Drawing.Size(435, 19)
    Me.mskcdUnidade.TabIndex = 8
    Me.mskcdUnidade.Text = ""
    '
    'mskcdOrgao
    '
    Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdOrgao.Caption = "Órgão:"
    Me.mskcdOrgao.ConsiderNullAsZero = False
    Me.mskcdOrgao.ConsiderNumberAsString = True
    Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdOrgao.DescriptionLength = 23
    Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdOrgao.HelpButton = True
    Me.mskcdOrgao.Location = New System.Drawing.Point(84, 14)
    Me.mskcdOrgao.Mask = "##"
    Me.mskcdOrgao.Name = "mskcdOrgao"
    Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdOrgao.Size = New System.Drawing.Size(355, 19)
    Me.mskcdOrgao.TabIndex = 7
    Me.mskcdOrgao.Text = ""
    '
    'mskcdDepartamento
    '
    Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdDepartamento.ConsiderNullAsZero = False
    Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdDepartamento.DescriptionLength = 23
    Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdDepartamento.HelpButton = True
    Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 59)
    Me.mskcdDepartamento.Mask = "##"
    Me.mskcdDepartamento.Name = "mskcdDepartamento"
    Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdDepartamento.Size = New System.Drawing.Size(315, 19)
    Me.mskcdDepartamento.TabIndex = 9
    Me.mskcdDepartamento.Text = ""
    '
    'mskcdSubfuncao
    '
    Me.mskcdSubfuncao.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdSubfuncao.Caption = "&Subfunção:"
    Me.mskcdSubfuncao.ConsiderNullAsZero = False
    Me.mskcdSubfuncao.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdSubfuncao.DescriptionLength = 25
    Me.mskcdSubfuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdSubfuncao.HelpButton = True
    Me.mskcdSubfuncao.Location = New System.Drawing.Point(52, 107)
    Me.mskcdSubfuncao.Mask = "###"
    Me.mskcdSubfuncao.Name = "mskcdSubfuncao"
    Me.mskcdSubfuncao.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdSubfuncao.Size = New System.Drawing.Size(408, 19)
    Me.mskcdSubfuncao.TabIndex = 11
    Me.mskcdSubfuncao.Text = ""
    '
    'mskcdFuncao
    '
    Me.mskcdFuncao.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdFuncao.Caption = "F&unção:"
    Me.mskcdFuncao.ConsiderNullAsZero = False
    Me.mskcdFuncao.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdFuncao.DescriptionLength = 25
    Me.mskcdFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdFuncao.HelpButton = True
    Me.mskcdFuncao.Location = New System.Drawing.Point(68, 83)
    Me.mskcdFuncao.Mask = "##"
    Me.mskcdFuncao.Name = "mskcdFuncao"
    Me.mskcdFuncao.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdFuncao.Size = New System.Drawing.Size(392, 19)
    Me.mskcdFuncao.TabIndex = 10
    Me.mskcdFuncao.Text = ""
    '
    'mskcdDestino
    '
    Me.mskcdDestino.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdDestino.Caption = "Destino:"
    Me.mskcdDestino.ConsiderNullAsZero = False
    Me.mskcdDestino.ConsiderNumberAsString = True
    Me.mskcdDestino.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdDestino.Location = New System.Drawing.Point(76, 131)
    Me.mskcdDestino.Mask = "#0"
    Me.mskcdDestino.Name = "mskcdDestino"
    Me.mskcdDestino.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdDestino.Size = New System.Drawing.Size(82, 19)
    Me.mskcdDestino.TabIndex = 12
    Me.mskcdDestino.Text = ""
    '
    'SpncdDestino
    '
    Me.SpncdDestino.Enabled = True
    Me.SpncdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpncdDestino.Location = New System.Drawing.Point(161, 131)
    Me.SpncdDestino.Name = "SpncdDestino"
    Me.SpncdDestino.Size = New System.Drawing.Size(13, 19)
    Me.SpncdDestino.TabIndex = 41
    Me.SpncdDestino.TabStop = False
    '
    'mskcdProjAtividade
    '
    Me.mskcdProjAtividade.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdProjAtividade.Caption = "Ação:"
    Me.mskcdProjAtividade.ConsiderNullAsZero = False
    Me.mskcdProjAtividade.ConsiderNumberAsString = True
    Me.mskcdProjAtividade.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdProjAtividade.DescriptionLength = 25
    Me.mskcdProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdProjAtividade.HelpButton = True
    Me.mskcdProjAtividade.Location = New System.Drawing.Point(88, 154)
    Me.mskcdProjAtividade.Mask = "####"
    Me.mskcdProjAtividade.Name = "mskcdProjAtividade"
    Me.mskcdProjAtividade.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdProjAtividade.Size = New System.Drawing.Size(372, 19)
    Me.mskcdProjAtividade.TabIndex = 13
    Me.mskcdProjAtividade.Text = ""
    '
    'mskCdCatEconomica
    '
    Me.mskCdCatEconomica.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskCdCatEconomica.Caption = "Natureza da Despesa:"
    Me.mskCdCatEconomica.ConsiderNullAsZero = False
    Me.mskCdCatEconomica.ConsiderNumberAsString = True
    Me.mskCdCatEconomica.DescriptionLength = 20
    Me.mskCdCatEconomica.DisableCaptionDescription = False
    Me.mskCdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdCatEconomica.HelpButton = True
    Me.mskCdCatEconomica.Location = New System.Drawing.Point(8, 177)
    Me.mskCdCatEconomica.Name = "mskCdCatEconomica"
    Me.mskCdCatEconomica.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskCdCatEconomica.Size = New System.Drawing.Size(493, 19)
    Me.mskCdCatEconomica.TabIndex = 14
    Me.mskCdCatEconomica.Text = ""
    '
    'mskcdFonteRecurso
    '
    Me.mskcdFonteRecurso.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdFonteRecurso.Caption = "Fonte de Recursos:"
    Me.mskcdFonteRecurso.ConsiderNullAsZero = False
    Me.mskcdFonteRecurso.ConsiderNumberAsString = True
    Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdFonteRecurso.DescriptionLength = 30
    Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdFonteRecurso.HelpButton = True
    Me.mskcdFonteRecurso.Location = New System.Drawing.Point(20, 200)
    Me.mskcdFonteRecurso.Mask = "0"
    Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
    Me.mskcdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdFonteRecurso.Size = New System.Drawing.Size(528, 19)
    Me.mskcdFonteRecurso.TabIndex = 15
    Me.mskcdFonteRecurso.Text = ""
    '
    'mskcdAplicacao
    '
    Me.mskcdAplicacao.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdAplicacao.Caption = "Código de Aplicação:"
    Me.mskcdAplicacao.ConsiderNullAsZero = False
    Me.mskcdAplicacao.DescriptionLength = 30
    Me.mskcdAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdAplicacao.HelpButton = True
    Me.mskcdAplicacao.Location = New System.Drawing.Point(12, 223)
    Me.mskcdAplicacao.Name = "mskcdAplicacao"
    Me.mskcdAplicacao.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdAplicacao.Size = New System.Drawing.Size(536, 19)
    Me.mskcdAplicacao.TabIndex = 16
    Me.mskcdAplicacao.Text = ""
    '
    'lbldsDestino
    '
    Me.lbldsDestino.AutoSize = False
    Me.lbldsDestino.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
    Me.lbldsDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsDestino.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsDestino.Location = New System.Drawing.Point(186, 131)
    Me.lbldsDestino.Name = "lbldsDestino"
    Me.lbldsDestino.Size = New System.Drawing.Size(337, 13)
    Me.lbldsDestino.TabIndex = 42
    Me.lbldsDestino.Text = "99 - Todos"
    '
    'lblmskDepartamento
    '
    Me.lblmskDepartamento.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
    Me.lblmskDepartamento.AutoSize = False
    Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
    Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.TRANSPARENT
    Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblmskDepartamento.Location = New System.Drawing.Point(14, 59)
    Me.lblmskDepartamento.Name = "lblmskDepartamento"
    Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
    Me.lblmskDepartamento.TabIndex = 38
    Me.lblmskDepartamento.Text = "Unidade Executora:"
    '
    'fraDados
    '
    Me.fraDados.BackColor = System.Drawing.SystemColors.Control
    Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraDados.Location = New System.Drawing.Point(8, 75)
    Me.fraDados.Name = "fraDados"
    Me.fraDados.Size = New System.Drawing.Size(553, 37)
    Me.fraDados.TabIndex = 1
    Me.fraDados.Text = "Período"
    '
    'mskdtInicial
    '
    Me.mskdtInicial.Caption = "Data Inicial do Movimento:"
    Me.mskdtInicial.ConsiderNullAsZero = False
    Me.mskdtInicial.ConsiderNumberAsString = True
    Me.mskdtInicial.DataType = SUControls.SUMaskDataType.SUDateTime
    Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtInicial.HelpButton = True
    Me.mskdtInicial.Location = New System.Drawing.Point(12, 12)
    Me.mskdtInicial.Mask = "DD/MM/YYYY"
    Me.mskdtInicial.MaxLength = 10
    Me.mskdtInicial.Name = "mskdtInicial"
    Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskdtInicial.Size = New System.Drawing.Size(240, 19)
    Me.mskdtInicial.TabIndex = 1
    Me.mskdtInicial.Text = ""
    Me.mskdtInicial.Version = SUControls.SUMaskButton.SUDates
    '
    'mskdtFinal
    '
    Me.mskdtFinal.Caption = "Data Final do Movimento:"
    Me.mskdtFinal.ConsiderNullAsZero = False
    Me.mskdtFinal.ConsiderNumberAsString = True
    Me.mskdtFinal.DataType = SUControls.SUMaskDataType.SUDateTime
    Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtFinal.HelpButton = True
    Me.mskdtFinal.Location = New System.Drawing.Point(266, 12)
    Me.mskdtFinal.Mask = "DD/MM/YYYY"
    Me.mskdtFinal.MaxLength = 10
    Me.mskdtFinal.Name = "mskdtFinal"
    Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskdtFinal.Size = New System.Drawing.Size(236, 19)
    Me.mskdtFinal.TabIndex = 2
    Me.mskdtFinal.Text = ""
    Me.mskdtFinal.Version = SUControls.SUMaskButton.SUDates
    '
    'fraTipoEmpenho
    '
    Me.fraTipoEmpenho.BackColor = System.Drawing.SystemColors.Control
    Me.fraTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraTipoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraTipoEmpenho.Location = New System.Drawing.Point(564, 208)
    Me.fraTipoEmpenho.Name = "fraTipoEmpenho"
    Me.fraTipoEmpenho.Size = New System.Drawing.Size(354, 82)
    Me.fraTipoEmpenho.TabIndex = 17
    Me.fraTipoEmpenho.Text = "Tipo"
    '
    'chkEstimativa
    '
    Me.chkEstimativa.BackColor = System.Drawing.SystemColors.Control
    Me.chkEstimativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkEstimativa.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkEstimativa.Location = New System.Drawing.Point(20, 56)
    Me.chkEstimativa.Name = "chkEstimativa"
    Me.chkEstimativa.Size = New System.Drawing.Size(91, 18)
    Me.chkEstimativa.TabIndex = 19
    Me.chkEstimativa.Text = "&Estimativa"
    Me.chkEstimativa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
    '
    'chkGlobal
    '
    Me.chkGlobal.BackColor = System.Drawing.SystemColors.Control
    Me.chkGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkGlobal.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkGlobal.Location = New System.Drawing.Point(20, 36)
    Me.chkGlobal.Name = "chkGlobal"
    Me.chkGlobal.Size = New System.Drawing.Size(79, 18)
    Me.chkGlobal.TabIndex = 18
    Me.chkGlobal.Text = "&Global"
    Me.chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
    '
    'chkOrdinario
    '
    Me.chkOrdinario.BackColor = System.Drawing.SystemColors.Control
    Me.chkOrdinario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkOrdinario.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkOrdinario.Location = New System.Drawing.Point(20, 16)
    Me.chkOrdinario.Name = "chkOrdinario"
    Me.chkOrdinario.Size = New System.Drawing.Size(83, 18)
    Me.chkOrdinario.TabIndex = 17
    Me.chkOrdinario.Text = "&Ordinário"
    Me.chkOrdinario.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(927, 39)
    Me.sbbButtonBar.TabIndex = 33
    '
    'SUButtonBarButton1
    '
    SUButtonBarButton1.AccessKey = "I"
    SUButtonBarButton1.CausesValidation = True
    SUButtonBarButton1.[Default] = True
    SUButtonBarButton1.Enabled = True
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = False
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Imprime"
    SUButtonBarButton1.Visible = True
    '
    'SUButtonBarButton2
    '
    SUButtonBarButton2.AccessKey = "C"
    SUButtonBarButton2.CausesValidation = True
    SUButtonBarButton2.[Default] = False
    SUButtonBarButton2.Enabled = True
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
    SUButtonBarButton2.SeparatorAfter = False
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Configura"
    SUButtonBarButton2.Visible = True
    '
    'SUButtonBarButton3
    '
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.[Default] = True
    SUButtonBarButton3.Enabled = True
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.SeparatorAfter = False
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Limpa"
    SUButtonBarButton3.Visible = True
    '
    'fraBanco
    '
    Me.fraBanco.BackColor = System.Drawing.SystemColors.Control
    Me.fraBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraBanco.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraBanco.Location = New System.Drawing.Point(564, 289)
    Me.fraBanco.Name = "fraBanco"
    Me.fraBanco.Size = New System.Drawing.Size(354, 41)
    Me.fraBanco.TabIndex = 20
    Me.fraBanco.Text = "Banco"
    '
    'mskcdBanco
    '
    Me.mskcdBanco.Caption = "Código:"
    Me.mskcdBanco.ConsiderNullAsZero = False
    Me.mskcdBanco.ConsiderNumberAsString = True
    Me.mskcdBanco.DataType = SUControls.SUMaskDataType.SUNumber
    Me.mskcdBanco.DescriptionLength = 20
    Me.mskcdBanco.DisableCaptionDescription = False
    Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdBanco.HelpButton = True
    Me.mskcdBanco.Location = New System.Drawing.Point(8, 16)
    Me.mskcdBanco.Mask = "#####"
    Me.mskcdBanco.Name = "mskcdBanco"
    Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdBanco.Size = New System.Drawing.Size(336, 19)
    Me.mskcdBanco.TabIndex = 20
    Me.mskcdBanco.Text = ""
    '
    'frmRelacaoPagamentoPorData
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(927, 465)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(441, 145)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmRelacaoPagamentoPorData"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Relação de Pagamentos por Data"
    Me.Controls.Add(Me.fraOpcoes)
    Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_000)
    Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_003)
    Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_002)
    Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_001)
    Me.fraOpcoes.Controls.Add(Me.lblDescricao)
    Me.Controls.Add(Me.Frame3D3)
    Me.Frame3D3.Controls.Add(Me.mskcdUG)
    Me.Controls.Add(Me.fraDetalhe)
    Me.fraDetalhe.Controls.Add(Me.chkListaItens)
    Me.fraDetalhe.Controls.Add(Me.optDetalhe_001)
    Me.fraDetalhe.Controls.Add(Me.optDetalhe_000)
    Me.Controls.Add(Me.fraQuebra)
    Me.fraQuebra.Controls.Add(Me.optQuebra_003)
    Me.fraQuebra.Controls.Add(Me.optQuebra_002)
    Me.fraQuebra.Controls.Add(Me.optQuebra_001)
    Me.fraQuebra.Controls.Add(Me.optQuebra_000)
    Me.Controls.Add(Me.fraCategoriaEmpenho)
    Me.fraCategoriaEmpenho.Controls.Add(Me.lstCategoriaEmpenho)
    Me.Controls.Add(Me.fraOrgaoUnidade)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdUnidade)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdOrgao)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdSubfuncao)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdFuncao)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDestino)
    Me.fraOrgaoUnidade.Controls.Add(Me.SpncdDestino)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdProjAtividade)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskCdCatEconomica)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdFonteRecurso)
    Me.fraOrgaoUnidade.Controls.Add(Me.mskcdAplicacao)
    Me.fraOrgaoUnidade.Controls.Add(Me.lbldsDestino)
    Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
    Me.Controls.Add(Me.fraDados)
    Me.fraDados.Controls.Add(Me.mskdtInicial)
    Me.fraDados.Controls.Add(Me.mskdtFinal)
    Me.Controls.Add(Me.fraTipoEmpenho)
    Me.fraTipoEmpenho.Controls.Add(Me.chkEstimativa)
    Me.fraTipoEmpenho.Controls.Add(Me.chkGlobal)
    Me.fraTipoEmpenho.Controls.Add(Me.chkOrdinario)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.fraBanco)
    Me.fraBanco.Controls.Add(Me.mskcdBanco)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    Me.fraOpcoes.ResumeLayout(False)
    Me.Frame3D3.ResumeLayout(False)
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraDetalhe.ResumeLayout(False)
    Me.fraQuebra.ResumeLayout(False)
    Me.fraCategoriaEmpenho.ResumeLayout(False)
    Me.fraOrgaoUnidade.ResumeLayout(False)
    CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdSubfuncao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdFuncao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraDados.ResumeLayout(False)
    CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraTipoEmpenho.ResumeLayout(False)
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    Me.fraBanco.ResumeLayout(False)
    CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

#End Region

End Class
