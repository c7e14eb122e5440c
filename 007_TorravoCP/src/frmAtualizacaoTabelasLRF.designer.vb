Partial Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UcBarButtom7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim UcBarButtom9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraPrincipal = New SUControls.SUFrame
        Me.fraDespesasNaoComputadas = New SUControls.SUFrame
        Me.chkIndenizacoesDemisssao = New SUControls.SUCheckBox
        Me.chkDespesasJudiciais = New SUControls.SUCheckBox
        Me.chkDespesasAnteriores = New SUControls.SUCheckBox
        Me.chkInativosPensionistas = New SUControls.SUCheckBox
        Me.fraMetasLDO = New SUControls.SUFrame
        Me.chkMetasLDO = New SUControls.SUCheckBox
        Me.chkTodos = New SUControls.SUCheckBox
        Me.fraRCL = New SUControls.SUFrame
        Me.chkDeducaoRCL = New SUControls.SUCheckBox
        Me.fraGastosFundef = New SUControls.SUFrame
        Me.chkGastosEducacaoFundebReceita = New SUControls.SUCheckBox
        Me.fraGastosEducacao = New SUControls.SUFrame
        Me.chkgastoseducacaoReceita = New SUControls.SUCheckBox
        Me.fraReceitasDespesasPrevidencia = New SUControls.SUFrame
        Me.chkrepassesRecebidosRPPS = New SUControls.SUCheckBox
        Me.chkreceitasprevidenciarias = New SUControls.SUCheckBox
        Me.chkdespesasprevidenciarias = New SUControls.SUCheckBox
        Me.fraGastosSaude = New SUControls.SUFrame
        Me.chkGastosSaudeReceita = New SUControls.SUCheckBox
        Me.chkgastossaudeDespesa = New SUControls.SUCheckBox
        Me.fraRelacionamentoReceita = New SUControls.SUFrame
        Me.chkRelacionamentoReceita = New SUControls.SUCheckBox
        Me.fraGastosPessoal = New SUControls.SUFrame
        Me.chkGastosPessoal = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ProgressBar = New SUControls.SUProgressBar
        Me.lblProgresso_001 = New SUControls.SULabel
        Me.Label1_000 = New SUControls.SULabel
        Me.fraPrincipal.SuspendLayout()
        Me.fraDespesasNaoComputadas.SuspendLayout()
        Me.fraMetasLDO.SuspendLayout()
        Me.fraRCL.SuspendLayout()
        Me.fraGastosFundef.SuspendLayout()
        Me.fraGastosEducacao.SuspendLayout()
        Me.fraReceitasDespesasPrevidencia.SuspendLayout()
        Me.fraGastosSaude.SuspendLayout()
        Me.fraRelacionamentoReceita.SuspendLayout()
        Me.fraGastosPessoal.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPrincipal
        '
        Me.fraPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.fraPrincipal.Controls.Add(Me.fraDespesasNaoComputadas)
        Me.fraPrincipal.Controls.Add(Me.fraMetasLDO)
        Me.fraPrincipal.Controls.Add(Me.chkTodos)
        Me.fraPrincipal.Controls.Add(Me.fraRCL)
        Me.fraPrincipal.Controls.Add(Me.fraGastosFundef)
        Me.fraPrincipal.Controls.Add(Me.fraGastosEducacao)
        Me.fraPrincipal.Controls.Add(Me.fraReceitasDespesasPrevidencia)
        Me.fraPrincipal.Controls.Add(Me.fraGastosSaude)
        Me.fraPrincipal.Controls.Add(Me.fraRelacionamentoReceita)
        Me.fraPrincipal.Controls.Add(Me.fraGastosPessoal)
        Me.fraPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrincipal.Location = New System.Drawing.Point(8, 44)
        Me.fraPrincipal.Name = "fraPrincipal"
        Me.fraPrincipal.Size = New System.Drawing.Size(441, 575)
        Me.fraPrincipal.TabIndex = 0
        Me.fraPrincipal.TabStop = False
        Me.fraPrincipal.Text = "Tabelas da Lei de Reponsabilidade Fiscal"
        '
        'fraDespesasNaoComputadas
        '
        Me.fraDespesasNaoComputadas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDespesasNaoComputadas.Controls.Add(Me.chkIndenizacoesDemisssao)
        Me.fraDespesasNaoComputadas.Controls.Add(Me.chkDespesasJudiciais)
        Me.fraDespesasNaoComputadas.Controls.Add(Me.chkDespesasAnteriores)
        Me.fraDespesasNaoComputadas.Controls.Add(Me.chkInativosPensionistas)
        Me.fraDespesasNaoComputadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDespesasNaoComputadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDespesasNaoComputadas.Location = New System.Drawing.Point(13, 477)
        Me.fraDespesasNaoComputadas.Name = "fraDespesasNaoComputadas"
        Me.fraDespesasNaoComputadas.Size = New System.Drawing.Size(417, 89)
        Me.fraDespesasNaoComputadas.TabIndex = 22
        Me.fraDespesasNaoComputadas.TabStop = False
        Me.fraDespesasNaoComputadas.Text = "Despesas Não Computadas em Gastos com Pessoal "
        Me.fraDespesasNaoComputadas.Visible = False
        '
        'chkIndenizacoesDemisssao
        '
        Me.chkIndenizacoesDemisssao.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndenizacoesDemisssao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndenizacoesDemisssao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndenizacoesDemisssao.Location = New System.Drawing.Point(16, 15)
        Me.chkIndenizacoesDemisssao.Name = "chkIndenizacoesDemisssao"
        Me.chkIndenizacoesDemisssao.Size = New System.Drawing.Size(334, 18)
        Me.chkIndenizacoesDemisssao.TabIndex = 23
        Me.chkIndenizacoesDemisssao.Text = "&Indenizações por Demissão e Incentivos à Demissão Voluntária "
        Me.chkIndenizacoesDemisssao.UseVisualStyleBackColor = False
        '
        'chkDespesasJudiciais
        '
        Me.chkDespesasJudiciais.BackColor = System.Drawing.SystemColors.Control
        Me.chkDespesasJudiciais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDespesasJudiciais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDespesasJudiciais.Location = New System.Drawing.Point(16, 33)
        Me.chkDespesasJudiciais.Name = "chkDespesasJudiciais"
        Me.chkDespesasJudiciais.Size = New System.Drawing.Size(355, 18)
        Me.chkDespesasJudiciais.TabIndex = 24
        Me.chkDespesasJudiciais.Text = "Despesas Decorrentes de Decisão &Judicial "
        Me.chkDespesasJudiciais.UseVisualStyleBackColor = False
        '
        'chkDespesasAnteriores
        '
        Me.chkDespesasAnteriores.BackColor = System.Drawing.SystemColors.Control
        Me.chkDespesasAnteriores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDespesasAnteriores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDespesasAnteriores.Location = New System.Drawing.Point(16, 51)
        Me.chkDespesasAnteriores.Name = "chkDespesasAnteriores"
        Me.chkDespesasAnteriores.Size = New System.Drawing.Size(334, 18)
        Me.chkDespesasAnteriores.TabIndex = 25
        Me.chkDespesasAnteriores.Text = "Despesas de E&xercícios Anteriores "
        Me.chkDespesasAnteriores.UseVisualStyleBackColor = False
        '
        'chkInativosPensionistas
        '
        Me.chkInativosPensionistas.BackColor = System.Drawing.SystemColors.Control
        Me.chkInativosPensionistas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInativosPensionistas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInativosPensionistas.Location = New System.Drawing.Point(16, 69)
        Me.chkInativosPensionistas.Name = "chkInativosPensionistas"
        Me.chkInativosPensionistas.Size = New System.Drawing.Size(355, 18)
        Me.chkInativosPensionistas.TabIndex = 26
        Me.chkInativosPensionistas.Text = "Inativos e Pensionistas com Recursos &Vinculados "
        Me.chkInativosPensionistas.UseVisualStyleBackColor = False
        '
        'fraMetasLDO
        '
        Me.fraMetasLDO.BackColor = System.Drawing.SystemColors.Control
        Me.fraMetasLDO.Controls.Add(Me.chkMetasLDO)
        Me.fraMetasLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMetasLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMetasLDO.Location = New System.Drawing.Point(12, 376)
        Me.fraMetasLDO.Name = "fraMetasLDO"
        Me.fraMetasLDO.Size = New System.Drawing.Size(417, 44)
        Me.fraMetasLDO.TabIndex = 17
        Me.fraMetasLDO.TabStop = False
        Me.fraMetasLDO.Text = "LDO"
        '
        'chkMetasLDO
        '
        Me.chkMetasLDO.BackColor = System.Drawing.SystemColors.Control
        Me.chkMetasLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMetasLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMetasLDO.Location = New System.Drawing.Point(16, 20)
        Me.chkMetasLDO.Name = "chkMetasLDO"
        Me.chkMetasLDO.Size = New System.Drawing.Size(166, 18)
        Me.chkMetasLDO.TabIndex = 18
        Me.chkMetasLDO.Text = "Resultado &Nominal/Primário"
        Me.chkMetasLDO.UseVisualStyleBackColor = False
        '
        'chkTodos
        '
        Me.chkTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodos.Location = New System.Drawing.Point(13, 16)
        Me.chkTodos.Name = "chkTodos"
        Me.chkTodos.Size = New System.Drawing.Size(107, 18)
        Me.chkTodos.TabIndex = 1
        Me.chkTodos.Text = "Atualizar &Todas"
        Me.chkTodos.UseVisualStyleBackColor = False
        '
        'fraRCL
        '
        Me.fraRCL.BackColor = System.Drawing.SystemColors.Control
        Me.fraRCL.Controls.Add(Me.chkDeducaoRCL)
        Me.fraRCL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRCL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRCL.Location = New System.Drawing.Point(12, 328)
        Me.fraRCL.Name = "fraRCL"
        Me.fraRCL.Size = New System.Drawing.Size(417, 45)
        Me.fraRCL.TabIndex = 15
        Me.fraRCL.TabStop = False
        Me.fraRCL.Text = "Receita Corrente Líquida"
        Me.fraRCL.Visible = False
        '
        'chkDeducaoRCL
        '
        Me.chkDeducaoRCL.BackColor = System.Drawing.SystemColors.Control
        Me.chkDeducaoRCL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeducaoRCL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeducaoRCL.Location = New System.Drawing.Point(16, 22)
        Me.chkDeducaoRCL.Name = "chkDeducaoRCL"
        Me.chkDeducaoRCL.Size = New System.Drawing.Size(120, 18)
        Me.chkDeducaoRCL.TabIndex = 16
        Me.chkDeducaoRCL.Text = "Ded&uções"
        Me.chkDeducaoRCL.UseVisualStyleBackColor = False
        '
        'fraGastosFundef
        '
        Me.fraGastosFundef.BackColor = System.Drawing.SystemColors.Control
        Me.fraGastosFundef.Controls.Add(Me.chkGastosEducacaoFundebReceita)
        Me.fraGastosFundef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGastosFundef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGastosFundef.Location = New System.Drawing.Point(12, 228)
        Me.fraGastosFundef.Name = "fraGastosFundef"
        Me.fraGastosFundef.Size = New System.Drawing.Size(417, 45)
        Me.fraGastosFundef.TabIndex = 10
        Me.fraGastosFundef.TabStop = False
        Me.fraGastosFundef.Text = "Gastos com FUNDEB"
        Me.fraGastosFundef.Visible = False
        '
        'chkGastosEducacaoFundebReceita
        '
        Me.chkGastosEducacaoFundebReceita.BackColor = System.Drawing.SystemColors.Control
        Me.chkGastosEducacaoFundebReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGastosEducacaoFundebReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGastosEducacaoFundebReceita.Location = New System.Drawing.Point(16, 20)
        Me.chkGastosEducacaoFundebReceita.Name = "chkGastosEducacaoFundebReceita"
        Me.chkGastosEducacaoFundebReceita.Size = New System.Drawing.Size(107, 18)
        Me.chkGastosEducacaoFundebReceita.TabIndex = 11
        Me.chkGastosEducacaoFundebReceita.Text = "&Receita"
        Me.chkGastosEducacaoFundebReceita.UseVisualStyleBackColor = False
        Me.chkGastosEducacaoFundebReceita.Visible = False
        '
        'fraGastosEducacao
        '
        Me.fraGastosEducacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraGastosEducacao.Controls.Add(Me.chkgastoseducacaoReceita)
        Me.fraGastosEducacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGastosEducacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGastosEducacao.Location = New System.Drawing.Point(12, 176)
        Me.fraGastosEducacao.Name = "fraGastosEducacao"
        Me.fraGastosEducacao.Size = New System.Drawing.Size(417, 45)
        Me.fraGastosEducacao.TabIndex = 8
        Me.fraGastosEducacao.TabStop = False
        Me.fraGastosEducacao.Text = "Gastos com Educação"
        Me.fraGastosEducacao.Visible = False
        '
        'chkgastoseducacaoReceita
        '
        Me.chkgastoseducacaoReceita.BackColor = System.Drawing.SystemColors.Control
        Me.chkgastoseducacaoReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkgastoseducacaoReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkgastoseducacaoReceita.Location = New System.Drawing.Point(16, 20)
        Me.chkgastoseducacaoReceita.Name = "chkgastoseducacaoReceita"
        Me.chkgastoseducacaoReceita.Size = New System.Drawing.Size(107, 18)
        Me.chkgastoseducacaoReceita.TabIndex = 9
        Me.chkgastoseducacaoReceita.Text = "Receit&a"
        Me.chkgastoseducacaoReceita.UseVisualStyleBackColor = False
        Me.chkgastoseducacaoReceita.Visible = False
        '
        'fraReceitasDespesasPrevidencia
        '
        Me.fraReceitasDespesasPrevidencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraReceitasDespesasPrevidencia.Controls.Add(Me.chkrepassesRecebidosRPPS)
        Me.fraReceitasDespesasPrevidencia.Controls.Add(Me.chkreceitasprevidenciarias)
        Me.fraReceitasDespesasPrevidencia.Controls.Add(Me.chkdespesasprevidenciarias)
        Me.fraReceitasDespesasPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReceitasDespesasPrevidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReceitasDespesasPrevidencia.Location = New System.Drawing.Point(12, 84)
        Me.fraReceitasDespesasPrevidencia.Name = "fraReceitasDespesasPrevidencia"
        Me.fraReceitasDespesasPrevidencia.Size = New System.Drawing.Size(417, 85)
        Me.fraReceitasDespesasPrevidencia.TabIndex = 4
        Me.fraReceitasDespesasPrevidencia.TabStop = False
        Me.fraReceitasDespesasPrevidencia.Text = "Receitas e Despesas Previdenciárias"
        '
        'chkrepassesRecebidosRPPS
        '
        Me.chkrepassesRecebidosRPPS.BackColor = System.Drawing.SystemColors.Control
        Me.chkrepassesRecebidosRPPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkrepassesRecebidosRPPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkrepassesRecebidosRPPS.Location = New System.Drawing.Point(16, 60)
        Me.chkrepassesRecebidosRPPS.Name = "chkrepassesRecebidosRPPS"
        Me.chkrepassesRecebidosRPPS.Size = New System.Drawing.Size(315, 18)
        Me.chkrepassesRecebidosRPPS.TabIndex = 7
        Me.chkrepassesRecebidosRPPS.Text = "Repasses &Previdenciários Recebidos pelo RPPS"
        Me.chkrepassesRecebidosRPPS.UseVisualStyleBackColor = False
        Me.chkrepassesRecebidosRPPS.Visible = False
        '
        'chkreceitasprevidenciarias
        '
        Me.chkreceitasprevidenciarias.BackColor = System.Drawing.SystemColors.Control
        Me.chkreceitasprevidenciarias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkreceitasprevidenciarias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkreceitasprevidenciarias.Location = New System.Drawing.Point(16, 20)
        Me.chkreceitasprevidenciarias.Name = "chkreceitasprevidenciarias"
        Me.chkreceitasprevidenciarias.Size = New System.Drawing.Size(155, 18)
        Me.chkreceitasprevidenciarias.TabIndex = 5
        Me.chkreceitasprevidenciarias.Text = "Rec&eita"
        Me.chkreceitasprevidenciarias.UseVisualStyleBackColor = False
        Me.chkreceitasprevidenciarias.Visible = False
        '
        'chkdespesasprevidenciarias
        '
        Me.chkdespesasprevidenciarias.BackColor = System.Drawing.SystemColors.Control
        Me.chkdespesasprevidenciarias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkdespesasprevidenciarias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkdespesasprevidenciarias.Location = New System.Drawing.Point(16, 40)
        Me.chkdespesasprevidenciarias.Name = "chkdespesasprevidenciarias"
        Me.chkdespesasprevidenciarias.Size = New System.Drawing.Size(175, 18)
        Me.chkdespesasprevidenciarias.TabIndex = 6
        Me.chkdespesasprevidenciarias.Text = "De&spesa"
        Me.chkdespesasprevidenciarias.UseVisualStyleBackColor = False
        Me.chkdespesasprevidenciarias.Visible = False
        '
        'fraGastosSaude
        '
        Me.fraGastosSaude.BackColor = System.Drawing.SystemColors.Control
        Me.fraGastosSaude.Controls.Add(Me.chkGastosSaudeReceita)
        Me.fraGastosSaude.Controls.Add(Me.chkgastossaudeDespesa)
        Me.fraGastosSaude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGastosSaude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGastosSaude.Location = New System.Drawing.Point(12, 280)
        Me.fraGastosSaude.Name = "fraGastosSaude"
        Me.fraGastosSaude.Size = New System.Drawing.Size(417, 45)
        Me.fraGastosSaude.TabIndex = 12
        Me.fraGastosSaude.TabStop = False
        Me.fraGastosSaude.Text = "Gastos com Saúde "
        Me.fraGastosSaude.Visible = False
        '
        'chkGastosSaudeReceita
        '
        Me.chkGastosSaudeReceita.BackColor = System.Drawing.SystemColors.Control
        Me.chkGastosSaudeReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGastosSaudeReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGastosSaudeReceita.Location = New System.Drawing.Point(16, 20)
        Me.chkGastosSaudeReceita.Name = "chkGastosSaudeReceita"
        Me.chkGastosSaudeReceita.Size = New System.Drawing.Size(147, 18)
        Me.chkGastosSaudeReceita.TabIndex = 13
        Me.chkGastosSaudeReceita.Text = "Re&ceita"
        Me.chkGastosSaudeReceita.UseVisualStyleBackColor = False
        Me.chkGastosSaudeReceita.Visible = False
        '
        'chkgastossaudeDespesa
        '
        Me.chkgastossaudeDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.chkgastossaudeDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkgastossaudeDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkgastossaudeDespesa.Location = New System.Drawing.Point(176, 20)
        Me.chkgastossaudeDespesa.Name = "chkgastossaudeDespesa"
        Me.chkgastossaudeDespesa.Size = New System.Drawing.Size(143, 18)
        Me.chkgastossaudeDespesa.TabIndex = 14
        Me.chkgastossaudeDespesa.Text = "&Despesa"
        Me.chkgastossaudeDespesa.UseVisualStyleBackColor = False
        Me.chkgastossaudeDespesa.Visible = False
        '
        'fraRelacionamentoReceita
        '
        Me.fraRelacionamentoReceita.BackColor = System.Drawing.SystemColors.Control
        Me.fraRelacionamentoReceita.Controls.Add(Me.chkRelacionamentoReceita)
        Me.fraRelacionamentoReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRelacionamentoReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRelacionamentoReceita.Location = New System.Drawing.Point(12, 36)
        Me.fraRelacionamentoReceita.Name = "fraRelacionamentoReceita"
        Me.fraRelacionamentoReceita.Size = New System.Drawing.Size(417, 45)
        Me.fraRelacionamentoReceita.TabIndex = 2
        Me.fraRelacionamentoReceita.TabStop = False
        Me.fraRelacionamentoReceita.Text = "Relacionamento de Receita"
        '
        'chkRelacionamentoReceita
        '
        Me.chkRelacionamentoReceita.BackColor = System.Drawing.SystemColors.Control
        Me.chkRelacionamentoReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRelacionamentoReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRelacionamentoReceita.Location = New System.Drawing.Point(16, 20)
        Me.chkRelacionamentoReceita.Name = "chkRelacionamentoReceita"
        Me.chkRelacionamentoReceita.Size = New System.Drawing.Size(219, 18)
        Me.chkRelacionamentoReceita.TabIndex = 3
        Me.chkRelacionamentoReceita.Text = "Relaciona&mento de Receita"
        Me.chkRelacionamentoReceita.UseVisualStyleBackColor = False
        '
        'fraGastosPessoal
        '
        Me.fraGastosPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.fraGastosPessoal.Controls.Add(Me.chkGastosPessoal)
        Me.fraGastosPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGastosPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGastosPessoal.Location = New System.Drawing.Point(13, 426)
        Me.fraGastosPessoal.Name = "fraGastosPessoal"
        Me.fraGastosPessoal.Size = New System.Drawing.Size(417, 45)
        Me.fraGastosPessoal.TabIndex = 20
        Me.fraGastosPessoal.TabStop = False
        Me.fraGastosPessoal.Text = "Gastos com Pessoal"
        '
        'chkGastosPessoal
        '
        Me.chkGastosPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.chkGastosPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGastosPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGastosPessoal.Location = New System.Drawing.Point(16, 20)
        Me.chkGastosPessoal.Name = "chkGastosPessoal"
        Me.chkGastosPessoal.Size = New System.Drawing.Size(352, 18)
        Me.chkGastosPessoal.TabIndex = 21
        Me.chkGastosPessoal.Text = "Despe&sa"
        Me.chkGastosPessoal.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        UcBarButtom7.AccessKey = "G"
        UcBarButtom7.Default = True
        UcBarButtom7.Enabled = False
        UcBarButtom7.Text = "Grava"
        UcBarButtom9.AccessKey = "L"
        UcBarButtom9.CausesValidation = False
        UcBarButtom9.Default = True
        UcBarButtom9.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(UcBarButtom7)
        Me.sbbButtonBar.Buttons.Add(UcBarButtom9)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(457, 39)
        Me.sbbButtonBar.TabIndex = 30
        '
        'ProgressBar
        '
        Me.ProgressBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
        Me.ProgressBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressBar.Location = New System.Drawing.Point(77, 624)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(345, 17)
        Me.ProgressBar.TabIndex = 28
        '
        'lblProgresso_001
        '
        Me.lblProgresso_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgresso_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgresso_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgresso_001.Location = New System.Drawing.Point(16, 624)
        Me.lblProgresso_001.Name = "lblProgresso_001"
        Me.lblProgresso_001.Size = New System.Drawing.Size(57, 17)
        Me.lblProgresso_001.TabIndex = 27
        Me.lblProgresso_001.Text = "Registros:"
        Me.lblProgresso_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(56, 724)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(57, 17)
        Me.Label1_000.TabIndex = 29
        Me.Label1_000.Text = "Tabelas:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAtualizacaoTabelasLRF
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(457, 646)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraPrincipal)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.lblProgresso_001)
        Me.Controls.Add(Me.Label1_000)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(579, 111)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtualizacaoTabelasLRF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "#LIMPAR#"
        Me.Text = "Atualização de Tabelas"
        Me.fraPrincipal.ResumeLayout(False)
        Me.fraDespesasNaoComputadas.ResumeLayout(False)
        Me.fraMetasLDO.ResumeLayout(False)
        Me.fraRCL.ResumeLayout(False)
        Me.fraGastosFundef.ResumeLayout(False)
        Me.fraGastosEducacao.ResumeLayout(False)
        Me.fraReceitasDespesasPrevidencia.ResumeLayout(False)
        Me.fraGastosSaude.ResumeLayout(False)
        Me.fraRelacionamentoReceita.ResumeLayout(False)
        Me.fraGastosPessoal.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
