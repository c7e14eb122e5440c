Partial Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoEmpenho))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.fraFiltros = New SUControls.SUFrame()
        Me.fraOpcoes = New SUControls.SUFrame()
        Me.chkContratosVinculadosAposLiquidacao = New SUControls.SUCheckBox()
        Me.chkAgruparContrapartidaFonte = New SUControls.SUCheckBox()
        Me.fraOpcao = New SUControls.SUFrame()
        Me.optRelatorio_001 = New SUControls.SUOptionButton()
        Me.optRelatorio_002 = New SUControls.SUOptionButton()
        Me.optRelatorio_003 = New SUControls.SUOptionButton()
        Me.optRelatorio_004 = New SUControls.SUOptionButton()
        Me.optRelatorio_005 = New SUControls.SUOptionButton()
        Me.optRelatorio_006 = New SUControls.SUOptionButton()
        Me.optRelatorio_007 = New SUControls.SUOptionButton()
        Me.optRelatorio_008 = New SUControls.SUOptionButton()
        Me.fraDados = New SUControls.SUFrame()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.mskdtMes = New SUControls.SUMask()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.fraListar = New SUControls.SUFrame()
        Me.chkListaItens = New SUControls.SUCheckBox()
        Me.chkOrdemNumerica = New SUControls.SUCheckBox()
        Me.chkAnulacaoInsuficiencia = New SUControls.SUCheckBox()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.fraFiltros.SuspendLayout()
        Me.fraOpcoes.SuspendLayout()
        Me.fraOpcao.SuspendLayout()
        Me.fraDados.SuspendLayout()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraFiltros
        '
        Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltros.Controls.Add(Me.fraOpcoes)
        Me.fraFiltros.Controls.Add(Me.fraOpcao)
        Me.fraFiltros.Controls.Add(Me.fraDados)
        Me.fraFiltros.Controls.Add(Me.fraListar)
        Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltros.Location = New System.Drawing.Point(4, 80)
        Me.fraFiltros.Name = "fraFiltros"
        Me.fraFiltros.Size = New System.Drawing.Size(800, 174)
        Me.fraFiltros.TabIndex = 2
        Me.fraFiltros.TabStop = False
        Me.fraFiltros.Text = "Filtros"
        '
        'fraOpcoes
        '
        Me.fraOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcoes.Controls.Add(Me.chkContratosVinculadosAposLiquidacao)
        Me.fraOpcoes.Controls.Add(Me.chkAgruparContrapartidaFonte)
        Me.fraOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcoes.Location = New System.Drawing.Point(528, 108)
        Me.fraOpcoes.Name = "fraOpcoes"
        Me.fraOpcoes.Size = New System.Drawing.Size(264, 60)
        Me.fraOpcoes.TabIndex = 24
        Me.fraOpcoes.TabStop = False
        Me.fraOpcoes.Text = "Opções"
        '
        'chkContratosVinculadosAposLiquidacao
        '
        Me.chkContratosVinculadosAposLiquidacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkContratosVinculadosAposLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContratosVinculadosAposLiquidacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContratosVinculadosAposLiquidacao.Location = New System.Drawing.Point(8, 36)
        Me.chkContratosVinculadosAposLiquidacao.Name = "chkContratosVinculadosAposLiquidacao"
        Me.chkContratosVinculadosAposLiquidacao.Size = New System.Drawing.Size(255, 18)
        Me.chkContratosVinculadosAposLiquidacao.TabIndex = 26
        Me.chkContratosVinculadosAposLiquidacao.Text = "Contratos Vinculados Após Liquidação"
        Me.chkContratosVinculadosAposLiquidacao.UseVisualStyleBackColor = False
        Me.chkContratosVinculadosAposLiquidacao.Visible = False
        '
        'chkAgruparContrapartidaFonte
        '
        Me.chkAgruparContrapartidaFonte.BackColor = System.Drawing.SystemColors.Control
        Me.chkAgruparContrapartidaFonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgruparContrapartidaFonte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAgruparContrapartidaFonte.Location = New System.Drawing.Point(8, 16)
        Me.chkAgruparContrapartidaFonte.Name = "chkAgruparContrapartidaFonte"
        Me.chkAgruparContrapartidaFonte.Size = New System.Drawing.Size(255, 18)
        Me.chkAgruparContrapartidaFonte.TabIndex = 25
        Me.chkAgruparContrapartidaFonte.Text = "Agrupar por Contrapartida da &Fonte de Recursos"
        Me.chkAgruparContrapartidaFonte.UseVisualStyleBackColor = False
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optRelatorio_001)
        Me.fraOpcao.Controls.Add(Me.optRelatorio_002)
        Me.fraOpcao.Controls.Add(Me.optRelatorio_003)
        Me.fraOpcao.Controls.Add(Me.optRelatorio_004)
        Me.fraOpcao.Controls.Add(Me.optRelatorio_005)
        Me.fraOpcao.Controls.Add(Me.optRelatorio_006)
        Me.fraOpcao.Controls.Add(Me.optRelatorio_007)
        Me.fraOpcao.Controls.Add(Me.optRelatorio_008)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(8, 16)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(509, 69)
        Me.fraOpcao.TabIndex = 5
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Tipos de Movimentação"
        '
        'optRelatorio_001
        '
        Me.optRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_001.Location = New System.Drawing.Point(28, 20)
        Me.optRelatorio_001.Name = "optRelatorio_001"
        Me.optRelatorio_001.Size = New System.Drawing.Size(75, 18)
        Me.optRelatorio_001.TabIndex = 4
        Me.optRelatorio_001.Text = "E&mitidos"
        Me.optRelatorio_001.UseVisualStyleBackColor = False
        '
        'optRelatorio_002
        '
        Me.optRelatorio_002.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_002.Location = New System.Drawing.Point(156, 20)
        Me.optRelatorio_002.Name = "optRelatorio_002"
        Me.optRelatorio_002.Size = New System.Drawing.Size(83, 18)
        Me.optRelatorio_002.TabIndex = 6
        Me.optRelatorio_002.Text = "Li&quidados"
        Me.optRelatorio_002.UseVisualStyleBackColor = False
        '
        'optRelatorio_003
        '
        Me.optRelatorio_003.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_003.Location = New System.Drawing.Point(156, 44)
        Me.optRelatorio_003.Name = "optRelatorio_003"
        Me.optRelatorio_003.Size = New System.Drawing.Size(67, 18)
        Me.optRelatorio_003.TabIndex = 7
        Me.optRelatorio_003.Text = "&Pagos"
        Me.optRelatorio_003.UseVisualStyleBackColor = False
        '
        'optRelatorio_004
        '
        Me.optRelatorio_004.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_004.Location = New System.Drawing.Point(260, 20)
        Me.optRelatorio_004.Name = "optRelatorio_004"
        Me.optRelatorio_004.Size = New System.Drawing.Size(79, 18)
        Me.optRelatorio_004.TabIndex = 8
        Me.optRelatorio_004.Text = "A&nulados"
        Me.optRelatorio_004.UseVisualStyleBackColor = False
        '
        'optRelatorio_005
        '
        Me.optRelatorio_005.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_005.Location = New System.Drawing.Point(260, 44)
        Me.optRelatorio_005.Name = "optRelatorio_005"
        Me.optRelatorio_005.Size = New System.Drawing.Size(79, 18)
        Me.optRelatorio_005.TabIndex = 9
        Me.optRelatorio_005.Text = "A Liqui&dar"
        Me.optRelatorio_005.UseVisualStyleBackColor = False
        '
        'optRelatorio_006
        '
        Me.optRelatorio_006.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_006.Location = New System.Drawing.Point(368, 20)
        Me.optRelatorio_006.Name = "optRelatorio_006"
        Me.optRelatorio_006.Size = New System.Drawing.Size(71, 18)
        Me.optRelatorio_006.TabIndex = 10
        Me.optRelatorio_006.Text = "A Paga&r"
        Me.optRelatorio_006.UseVisualStyleBackColor = False
        '
        'optRelatorio_007
        '
        Me.optRelatorio_007.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_007.Location = New System.Drawing.Point(368, 44)
        Me.optRelatorio_007.Name = "optRelatorio_007"
        Me.optRelatorio_007.Size = New System.Drawing.Size(130, 18)
        Me.optRelatorio_007.TabIndex = 11
        Me.optRelatorio_007.TabStop = True
        Me.optRelatorio_007.Text = "Liq&uidados não Pagos"
        Me.optRelatorio_007.UseVisualStyleBackColor = False
        '
        'optRelatorio_008
        '
        Me.optRelatorio_008.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_008.Checked = True
        Me.optRelatorio_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_008.Location = New System.Drawing.Point(28, 44)
        Me.optRelatorio_008.Name = "optRelatorio_008"
        Me.optRelatorio_008.Size = New System.Drawing.Size(103, 18)
        Me.optRelatorio_008.TabIndex = 5
        Me.optRelatorio_008.TabStop = True
        Me.optRelatorio_008.Text = "&Em Liquidação"
        Me.optRelatorio_008.UseVisualStyleBackColor = False
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.SpndtMes)
        Me.fraDados.Controls.Add(Me.mskdtMes)
        Me.fraDados.Controls.Add(Me.mskdtInicial)
        Me.fraDados.Controls.Add(Me.mskdtFinal)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(8, 92)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(511, 76)
        Me.fraDados.TabIndex = 12
        Me.fraDados.TabStop = False
        Me.fraDados.Text = "Período de Movimento"
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(420, 24)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 16
        Me.SpndtMes.TabStop = False
        '
        'mskdtMes
        '
        Me.mskdtMes.Caption = "Até o Mês:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.ConsiderNumberAsString = True
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.sdtInteger
        Me.mskdtMes.DescriptionLength = 6
        Me.mskdtMes.DescriptionSpace = 200
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.KeyPreview = True
        Me.mskdtMes.Location = New System.Drawing.Point(335, 24)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.sbeAutom
        Me.mskdtMes.Size = New System.Drawing.Size(168, 20)
        Me.mskdtMes.TabIndex = 15
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(10, 24)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.sbeAutom
        Me.mskdtInicial.Size = New System.Drawing.Size(163, 20)
        Me.mskdtInicial.TabIndex = 13
        Me.mskdtInicial.Version = SUControls.SUMaskButton.sbtHelp
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(176, 24)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.sbeAutom
        Me.mskdtFinal.Size = New System.Drawing.Size(158, 20)
        Me.mskdtFinal.TabIndex = 14
        Me.mskdtFinal.Version = SUControls.SUMaskButton.sbtHelp
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkListaItens)
        Me.fraListar.Controls.Add(Me.chkOrdemNumerica)
        Me.fraListar.Controls.Add(Me.chkAnulacaoInsuficiencia)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(529, 16)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(261, 89)
        Me.fraListar.TabIndex = 18
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkListaItens
        '
        Me.chkListaItens.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaItens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaItens.Location = New System.Drawing.Point(12, 20)
        Me.chkListaItens.Name = "chkListaItens"
        Me.chkListaItens.Size = New System.Drawing.Size(119, 18)
        Me.chkListaItens.TabIndex = 19
        Me.chkListaItens.Text = "Iten&s de Empenho"
        Me.chkListaItens.UseVisualStyleBackColor = False
        '
        'chkOrdemNumerica
        '
        Me.chkOrdemNumerica.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrdemNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrdemNumerica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrdemNumerica.Location = New System.Drawing.Point(12, 40)
        Me.chkOrdemNumerica.Name = "chkOrdemNumerica"
        Me.chkOrdemNumerica.Size = New System.Drawing.Size(187, 21)
        Me.chkOrdemNumerica.TabIndex = 20
        Me.chkOrdemNumerica.Text = "Em Ordem Numérica de Empen&ho"
        Me.chkOrdemNumerica.UseVisualStyleBackColor = False
        '
        'chkAnulacaoInsuficiencia
        '
        Me.chkAnulacaoInsuficiencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkAnulacaoInsuficiencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAnulacaoInsuficiencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAnulacaoInsuficiencia.Location = New System.Drawing.Point(12, 64)
        Me.chkAnulacaoInsuficiencia.Name = "chkAnulacaoInsuficiencia"
        Me.chkAnulacaoInsuficiencia.Size = New System.Drawing.Size(207, 21)
        Me.chkAnulacaoInsuficiencia.TabIndex = 21
        Me.chkAnulacaoInsuficiencia.Text = "Anulação por &Insuficiência Financeira"
        Me.chkAnulacaoInsuficiencia.UseVisualStyleBackColor = False
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 37)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(800, 41)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.maRight
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.sdtInteger
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(22, 16)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sbeAutom
        Me.mskcdUG.Size = New System.Drawing.Size(391, 20)
        Me.mskcdUG.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(813, 39)
        Me.sbbButtonBar.TabIndex = 23
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbSolid
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.HorzScrollBar = SUControls.SUGridScrollBar.gsbAutomatic
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Campos"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsbAutomatic
        SuGridColumn1.Sign = True
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = Nothing
        SuGridColumn1.Width = 35
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Conteúdos "
        SuGridColumn2.HelpButton = True
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "00000000000000000"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.gsbAutomatic
        SuGridColumn2.VListStyle = Nothing
        SuGridColumn2.Width = 35
        SuGridColumn2.ZeroIsValid = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Descrição "
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.gsbAutomatic
        SuGridColumn3.Sign = True
        SuGridColumn3.VListStyle = Nothing
        SuGridColumn3.Width = 40
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.English
        Me.trgSelecao.Layouts.Add(SuGridLayout1)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.lintAfterCurrentLine
        Me.trgSelecao.Location = New System.Drawing.Point(4, 260)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(800, 229)
        Me.trgSelecao.TabIndex = 22
        Me.trgSelecao.UserLayout = False
        '
        'frmRelacaoEmpenho
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(813, 501)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraFiltros)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.trgSelecao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(378, 86)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelacaoEmpenho"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação de Empenhos"
        Me.fraFiltros.ResumeLayout(False)
        Me.fraOpcoes.ResumeLayout(False)
        Me.fraOpcao.ResumeLayout(False)
        Me.fraDados.ResumeLayout(False)
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
