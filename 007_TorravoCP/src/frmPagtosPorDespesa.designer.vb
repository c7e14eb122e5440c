Partial Class frmPagtosPorDespesa
    Inherits SUControls.SUForm

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPagtosPorDespesa))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraOpcoes = New SUControls.SUFrame()
        Me.optMovimentacoes_001 = New SUControls.SUOptionButton()
        Me.optMovimentacoes_002 = New SUControls.SUOptionButton()
        Me.optMovimentacoes_003 = New SUControls.SUOptionButton()
        Me.optMovimentacoes_000 = New SUControls.SUOptionButton()
        Me.fraDespesasAgrupadas = New SUControls.SUFrame()
        Me.ChkListarPorGrupoDespesa = New SUControls.SUCheckBox()
        Me.mskcdAgrupamentoDespesa = New SUControls.SUMask()
        Me.fraOrgao = New SUControls.SUFrame()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskcdUnidadeOrcamentaria = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.lbldsOrgao = New SUControls.SULabel()
        Me.fraDespesa = New SUControls.SUFrame()
        Me.mskcdDespesa = New SUControls.SUMask()
        Me.lbldsDespesa = New SUControls.SULabel()
        Me.FraListar = New SUControls.SUFrame()
        Me.OptListar_001 = New SUControls.SUOptionButton()
        Me.OptListar_000 = New SUControls.SUOptionButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraCategoriaEconomica = New SUControls.SUFrame()
        Me.mskCdCatEconomica = New SUControls.SUMask()
        Me.lblDsCatEconomica = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraOpcoes.SuspendLayout()
        Me.fraDespesasAgrupadas.SuspendLayout()
        CType(Me.mskcdAgrupamentoDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgao.SuspendLayout()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeOrcamentaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDespesa.SuspendLayout()
        CType(Me.mskcdDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraListar.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCategoriaEconomica.SuspendLayout()
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOpcoes
        '
        Me.fraOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_001)
        Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_002)
        Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_003)
        Me.fraOpcoes.Controls.Add(Me.optMovimentacoes_000)
        Me.fraOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcoes.Location = New System.Drawing.Point(8, 96)
        Me.fraOpcoes.Name = "fraOpcoes"
        Me.fraOpcoes.Size = New System.Drawing.Size(583, 94)
        Me.fraOpcoes.TabIndex = 1
        Me.fraOpcoes.TabStop = False
        Me.fraOpcoes.Text = "Movimentação"
        '
        'optMovimentacoes_001
        '
        Me.optMovimentacoes_001.BackColor = System.Drawing.SystemColors.Control
        Me.optMovimentacoes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMovimentacoes_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMovimentacoes_001.Location = New System.Drawing.Point(12, 43)
        Me.optMovimentacoes_001.Name = "optMovimentacoes_001"
        Me.optMovimentacoes_001.Size = New System.Drawing.Size(410, 18)
        Me.optMovimentacoes_001.TabIndex = 2
        Me.optMovimentacoes_001.TabStop = True
        Me.optMovimentacoes_001.Text = "Pagamentos (Considerando e Detalhando todas as Retenções da Liquidação)"
        Me.optMovimentacoes_001.UseVisualStyleBackColor = False
        '
        'optMovimentacoes_002
        '
        Me.optMovimentacoes_002.BackColor = System.Drawing.SystemColors.Control
        Me.optMovimentacoes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMovimentacoes_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMovimentacoes_002.Location = New System.Drawing.Point(12, 67)
        Me.optMovimentacoes_002.Name = "optMovimentacoes_002"
        Me.optMovimentacoes_002.Size = New System.Drawing.Size(383, 18)
        Me.optMovimentacoes_002.TabIndex = 3
        Me.optMovimentacoes_002.TabStop = True
        Me.optMovimentacoes_002.Text = "Pagamentos e Retenções (Somente Registros do Período Selecionado)"
        Me.optMovimentacoes_002.UseVisualStyleBackColor = False
        '
        'optMovimentacoes_003
        '
        Me.optMovimentacoes_003.BackColor = System.Drawing.SystemColors.Control
        Me.optMovimentacoes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMovimentacoes_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMovimentacoes_003.Location = New System.Drawing.Point(412, 19)
        Me.optMovimentacoes_003.Name = "optMovimentacoes_003"
        Me.optMovimentacoes_003.Size = New System.Drawing.Size(147, 18)
        Me.optMovimentacoes_003.TabIndex = 4
        Me.optMovimentacoes_003.TabStop = True
        Me.optMovimentacoes_003.Text = "Retenções do Empenho"
        Me.optMovimentacoes_003.UseVisualStyleBackColor = False
        '
        'optMovimentacoes_000
        '
        Me.optMovimentacoes_000.BackColor = System.Drawing.SystemColors.Control
        Me.optMovimentacoes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMovimentacoes_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMovimentacoes_000.Location = New System.Drawing.Point(12, 19)
        Me.optMovimentacoes_000.Name = "optMovimentacoes_000"
        Me.optMovimentacoes_000.Size = New System.Drawing.Size(410, 18)
        Me.optMovimentacoes_000.TabIndex = 1
        Me.optMovimentacoes_000.TabStop = True
        Me.optMovimentacoes_000.Text = "Pagamentos (Desconsiderando Retenções do Empenho)"
        Me.optMovimentacoes_000.UseVisualStyleBackColor = False
        '
        'fraDespesasAgrupadas
        '
        Me.fraDespesasAgrupadas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDespesasAgrupadas.Controls.Add(Me.ChkListarPorGrupoDespesa)
        Me.fraDespesasAgrupadas.Controls.Add(Me.mskcdAgrupamentoDespesa)
        Me.fraDespesasAgrupadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDespesasAgrupadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDespesasAgrupadas.Location = New System.Drawing.Point(8, 272)
        Me.fraDespesasAgrupadas.Name = "fraDespesasAgrupadas"
        Me.fraDespesasAgrupadas.Size = New System.Drawing.Size(583, 45)
        Me.fraDespesasAgrupadas.TabIndex = 9
        Me.fraDespesasAgrupadas.TabStop = False
        Me.fraDespesasAgrupadas.Text = "Despesas Agrupadas"
        '
        'ChkListarPorGrupoDespesa
        '
        Me.ChkListarPorGrupoDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.ChkListarPorGrupoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkListarPorGrupoDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkListarPorGrupoDespesa.Location = New System.Drawing.Point(8, 19)
        Me.ChkListarPorGrupoDespesa.Name = "ChkListarPorGrupoDespesa"
        Me.ChkListarPorGrupoDespesa.Size = New System.Drawing.Size(113, 18)
        Me.ChkListarPorGrupoDespesa.TabIndex = 9
        Me.ChkListarPorGrupoDespesa.Text = "Listar &por Grupo"
        Me.ChkListarPorGrupoDespesa.UseVisualStyleBackColor = False
        '
        'mskcdAgrupamentoDespesa
        '
        Me.mskcdAgrupamentoDespesa.Caption = "Código:"
        Me.mskcdAgrupamentoDespesa.ConsiderNullAsZero = False
        Me.mskcdAgrupamentoDespesa.ConsiderNumberAsString = True
        Me.mskcdAgrupamentoDespesa.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdAgrupamentoDespesa.DescriptionLength = 30
        Me.mskcdAgrupamentoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgrupamentoDespesa.HelpButton = True
        Me.mskcdAgrupamentoDespesa.KeyPreview = True
        Me.mskcdAgrupamentoDespesa.Location = New System.Drawing.Point(118, 17)
        Me.mskcdAgrupamentoDespesa.Mask = "#####"
        Me.mskcdAgrupamentoDespesa.Name = "mskcdAgrupamentoDespesa"
        Me.mskcdAgrupamentoDespesa.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskcdAgrupamentoDespesa.Size = New System.Drawing.Size(456, 20)
        Me.mskcdAgrupamentoDespesa.TabIndex = 10
        '
        'fraOrgao
        '
        Me.fraOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgao.Controls.Add(Me.mskcdOrgao)
        Me.fraOrgao.Controls.Add(Me.mskcdUnidadeOrcamentaria)
        Me.fraOrgao.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgao.Controls.Add(Me.lbldsOrgao)
        Me.fraOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgao.Location = New System.Drawing.Point(8, 425)
        Me.fraOrgao.Name = "fraOrgao"
        Me.fraOrgao.Size = New System.Drawing.Size(583, 97)
        Me.fraOrgao.TabIndex = 13
        Me.fraOrgao.TabStop = False
        Me.fraOrgao.Text = "Orgão"
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.ConsiderNumberAsString = True
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(87, 21)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskcdOrgao.Size = New System.Drawing.Size(84, 20)
        Me.mskcdOrgao.TabIndex = 13
        '
        'mskcdUnidadeOrcamentaria
        '
        Me.mskcdUnidadeOrcamentaria.Caption = "Unidade Orçamentária:"
        Me.mskcdUnidadeOrcamentaria.ConsiderNullAsZero = False
        Me.mskcdUnidadeOrcamentaria.ConsiderNumberAsString = True
        Me.mskcdUnidadeOrcamentaria.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdUnidadeOrcamentaria.DescriptionLength = 26
        Me.mskcdUnidadeOrcamentaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeOrcamentaria.HelpButton = True
        Me.mskcdUnidadeOrcamentaria.KeyPreview = True
        Me.mskcdUnidadeOrcamentaria.Location = New System.Drawing.Point(6, 43)
        Me.mskcdUnidadeOrcamentaria.Mask = "##"
        Me.mskcdUnidadeOrcamentaria.Name = "mskcdUnidadeOrcamentaria"
        Me.mskcdUnidadeOrcamentaria.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskcdUnidadeOrcamentaria.Size = New System.Drawing.Size(459, 20)
        Me.mskcdUnidadeOrcamentaria.TabIndex = 14
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Caption = "3º Nível:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.ConsiderNumberAsString = True
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdDepartamento.DescriptionLength = 26
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(75, 69)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskcdDepartamento.Size = New System.Drawing.Size(390, 20)
        Me.mskcdDepartamento.TabIndex = 15
        '
        'lbldsOrgao
        '
        Me.lbldsOrgao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsOrgao.Location = New System.Drawing.Point(177, 27)
        Me.lbldsOrgao.Name = "lbldsOrgao"
        Me.lbldsOrgao.Size = New System.Drawing.Size(382, 13)
        Me.lbldsOrgao.TabIndex = 25
        '
        'fraDespesa
        '
        Me.fraDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.fraDespesa.Controls.Add(Me.mskcdDespesa)
        Me.fraDespesa.Controls.Add(Me.lbldsDespesa)
        Me.fraDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDespesa.Location = New System.Drawing.Point(8, 374)
        Me.fraDespesa.Name = "fraDespesa"
        Me.fraDespesa.Size = New System.Drawing.Size(583, 45)
        Me.fraDespesa.TabIndex = 12
        Me.fraDespesa.TabStop = False
        Me.fraDespesa.Text = "Despesa"
        '
        'mskcdDespesa
        '
        Me.mskcdDespesa.Caption = "Código:"
        Me.mskcdDespesa.ConsiderNullAsZero = False
        Me.mskcdDespesa.ConsiderNumberAsString = True
        Me.mskcdDespesa.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDespesa.HelpButton = True
        Me.mskcdDespesa.KeyPreview = True
        Me.mskcdDespesa.Location = New System.Drawing.Point(13, 20)
        Me.mskcdDespesa.Mask = "#####"
        Me.mskcdDespesa.Name = "mskcdDespesa"
        Me.mskcdDespesa.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskcdDespesa.Size = New System.Drawing.Size(108, 20)
        Me.mskcdDespesa.TabIndex = 12
        '
        'lbldsDespesa
        '
        Me.lbldsDespesa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDespesa.Location = New System.Drawing.Point(125, 20)
        Me.lbldsDespesa.Name = "lbldsDespesa"
        Me.lbldsDespesa.Size = New System.Drawing.Size(449, 13)
        Me.lbldsDespesa.TabIndex = 24
        '
        'FraListar
        '
        Me.FraListar.BackColor = System.Drawing.SystemColors.Control
        Me.FraListar.Controls.Add(Me.OptListar_001)
        Me.FraListar.Controls.Add(Me.OptListar_000)
        Me.FraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraListar.Location = New System.Drawing.Point(280, 196)
        Me.FraListar.Name = "FraListar"
        Me.FraListar.Size = New System.Drawing.Size(311, 70)
        Me.FraListar.TabIndex = 7
        Me.FraListar.TabStop = False
        Me.FraListar.Text = "Listar Por"
        '
        'OptListar_001
        '
        Me.OptListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.OptListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptListar_001.Location = New System.Drawing.Point(8, 44)
        Me.OptListar_001.Name = "OptListar_001"
        Me.OptListar_001.Size = New System.Drawing.Size(175, 18)
        Me.OptListar_001.TabIndex = 8
        Me.OptListar_001.TabStop = True
        Me.OptListar_001.Text = "Órgão/&Unidade/3ºNível"
        Me.OptListar_001.UseVisualStyleBackColor = False
        '
        'OptListar_000
        '
        Me.OptListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.OptListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptListar_000.Location = New System.Drawing.Point(8, 20)
        Me.OptListar_000.Name = "OptListar_000"
        Me.OptListar_000.Size = New System.Drawing.Size(95, 18)
        Me.OptListar_000.TabIndex = 7
        Me.OptListar_000.TabStop = True
        Me.OptListar_000.Text = "Ó&rgão"
        Me.OptListar_000.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskcdUG)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 44)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(583, 49)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdUG.DescriptionLength = 40
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskcdUG.Size = New System.Drawing.Size(566, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraCategoriaEconomica
        '
        Me.fraCategoriaEconomica.BackColor = System.Drawing.SystemColors.Control
        Me.fraCategoriaEconomica.Controls.Add(Me.mskCdCatEconomica)
        Me.fraCategoriaEconomica.Controls.Add(Me.lblDsCatEconomica)
        Me.fraCategoriaEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCategoriaEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCategoriaEconomica.Location = New System.Drawing.Point(8, 323)
        Me.fraCategoriaEconomica.Name = "fraCategoriaEconomica"
        Me.fraCategoriaEconomica.Size = New System.Drawing.Size(583, 45)
        Me.fraCategoriaEconomica.TabIndex = 11
        Me.fraCategoriaEconomica.TabStop = False
        Me.fraCategoriaEconomica.Text = "Natureza da Despesa"
        '
        'mskCdCatEconomica
        '
        Me.mskCdCatEconomica.Caption = "Código:"
        Me.mskCdCatEconomica.ConsiderNullAsZero = False
        Me.mskCdCatEconomica.ConsiderNumberAsString = True
        Me.mskCdCatEconomica.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCatEconomica.HelpButton = True
        Me.mskCdCatEconomica.KeyPreview = True
        Me.mskCdCatEconomica.Location = New System.Drawing.Point(11, 17)
        Me.mskCdCatEconomica.Mask = "############"
        Me.mskCdCatEconomica.Name = "mskCdCatEconomica"
        Me.mskCdCatEconomica.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskCdCatEconomica.Size = New System.Drawing.Size(160, 20)
        Me.mskCdCatEconomica.TabIndex = 11
        '
        'lblDsCatEconomica
        '
        Me.lblDsCatEconomica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCatEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCatEconomica.Location = New System.Drawing.Point(176, 22)
        Me.lblDsCatEconomica.Name = "lblDsCatEconomica"
        Me.lblDsCatEconomica.Size = New System.Drawing.Size(398, 13)
        Me.lblDsCatEconomica.TabIndex = 17
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskdtInicial)
        Me.Frame3D1.Controls.Add(Me.mskdtFinal)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 196)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(269, 70)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial do Movimento:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(4, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskdtInicial.Size = New System.Drawing.Size(244, 20)
        Me.mskdtInicial.TabIndex = 5
        Me.mskdtInicial.Version = SUControls.SUMaskButton._Button
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final do Movimento:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(8, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.FullScrolling
        Me.mskdtFinal.Size = New System.Drawing.Size(240, 20)
        Me.mskdtFinal.TabIndex = 6
        Me.mskdtFinal.Version = SUControls.SUMaskButton._Button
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
        SuButtonBarButton3.AccessKey = "T"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Tabela"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(600, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'frmPagtosPorDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(600, 526)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOpcoes)
        Me.Controls.Add(Me.fraDespesasAgrupadas)
        Me.Controls.Add(Me.fraOrgao)
        Me.Controls.Add(Me.fraDespesa)
        Me.Controls.Add(Me.FraListar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fraCategoriaEconomica)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(729, 52)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPagtosPorDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação de Pagamentos por Despesa"
        Me.fraOpcoes.ResumeLayout(False)
        Me.fraDespesasAgrupadas.ResumeLayout(False)
        CType(Me.mskcdAgrupamentoDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgao.ResumeLayout(False)
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeOrcamentaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDespesa.ResumeLayout(False)
        CType(Me.mskcdDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraListar.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCategoriaEconomica.ResumeLayout(False)
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
