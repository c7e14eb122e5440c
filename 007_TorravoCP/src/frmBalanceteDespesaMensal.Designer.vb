Partial Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceteDespesaMensal))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraAplicacao = New SUControls.SUFrame()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.Frame3D5 = New SUControls.SUFrame()
        Me.mskCdDestino = New SUControls.SUMask()
        Me.mskCdProjetoAtividade = New SUControls.SUMask()
        Me.SpnDestino = New VBLibrary.VB6UpDown()
        Me.lblDsDestino = New SUControls.SULabel()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.chkListaCodigoAplicacao = New SUControls.SUCheckBox()
        Me.chkListaFonteRecurso = New SUControls.SUCheckBox()
        Me.mskcdFonteRecurso = New SUControls.SUMask()
        Me.mskcdAplicacao = New SUControls.SUMask()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraListar = New SUControls.SUFrame()
        Me.chksemMovimento = New SUControls.SUCheckBox()
        Me.chkListaDespesaSecund = New SUControls.SUCheckBox()
        Me.chkListaEmpenhadoBruto = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optOpcao_003 = New SUControls.SUOptionButton()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.fraOrgaoUnidade = New SUControls.SUFrame()
        Me.mskCdOrgao = New SUControls.SUMask()
        Me.mskCdUnidade = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskDtMes = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblAplicacao = New SUControls.SULabel()
        Me.fraAplicacao.SuspendLayout()
        Me.Frame3D5.SuspendLayout()
        CType(Me.mskCdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdProjetoAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpnDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraAplicacao
        '
        Me.fraAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAplicacao.Location = New System.Drawing.Point(4, 436)
        Me.fraAplicacao.Name = "fraAplicacao"
        Me.fraAplicacao.Size = New System.Drawing.Size(265, 41)
        Me.fraAplicacao.TabIndex = 18
        Me.fraAplicacao.Text = "Listar"
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(28, 16)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(235, 18)
        Me.chkIntra.TabIndex = 18
        Me.chkIntra.Text = "Despesas da Modalidade de Aplicação &91"
        '
        'Frame3D5
        '
        Me.Frame3D5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D5.Location = New System.Drawing.Point(4, 370)
        Me.Frame3D5.Name = "Frame3D5"
        Me.Frame3D5.Size = New System.Drawing.Size(559, 65)
        Me.Frame3D5.TabIndex = 16
        Me.Frame3D5.Text = "Projeto/Atividade"
        '
        'mskCdDestino
        '
        Me.mskCdDestino.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdDestino.Caption = "Destino:"
        Me.mskCdDestino.ConsiderNullAsZero = False
        Me.mskCdDestino.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDestino.Location = New System.Drawing.Point(52, 16)
        Me.mskCdDestino.Mask = "#0"
        Me.mskCdDestino.Name = "mskCdDestino"
        Me.mskCdDestino.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdDestino.Size = New System.Drawing.Size(69, 19)
        Me.mskCdDestino.TabIndex = 16
        Me.mskCdDestino.Text = ""
        '
        'mskCdProjetoAtividade
        '
        Me.mskCdProjetoAtividade.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdProjetoAtividade.Caption = "Projeto/Atividade:"
        Me.mskCdProjetoAtividade.ConsiderNullAsZero = False
        Me.mskCdProjetoAtividade.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdProjetoAtividade.DescriptionLength = 30
        Me.mskCdProjetoAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdProjetoAtividade.HelpButton = True
        Me.mskCdProjetoAtividade.Location = New System.Drawing.Point(4, 40)
        Me.mskCdProjetoAtividade.Mask = "####"
        Me.mskCdProjetoAtividade.Name = "mskCdProjetoAtividade"
        Me.mskCdProjetoAtividade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdProjetoAtividade.Size = New System.Drawing.Size(488, 19)
        Me.mskCdProjetoAtividade.TabIndex = 17
        Me.mskCdProjetoAtividade.Text = ""
        '
        'SpnDestino
        '
        Me.SpnDestino.Enabled = True
        Me.SpnDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpnDestino.Location = New System.Drawing.Point(124, 16)
        Me.SpnDestino.Name = "SpnDestino"
        Me.SpnDestino.Size = New System.Drawing.Size(13, 19)
        Me.SpnDestino.TabIndex = 20
        Me.SpnDestino.TabStop = False
        '
        'lblDsDestino
        '
        Me.lblDsDestino.AutoSize = False
        Me.lblDsDestino.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lblDsDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsDestino.Location = New System.Drawing.Point(146, 20)
        Me.lblDsDestino.Name = "lblDsDestino"
        Me.lblDsDestino.Size = New System.Drawing.Size(377, 13)
        Me.lblDsDestino.TabIndex = 21
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 300)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(559, 69)
        Me.Frame3D3.TabIndex = 12
        Me.Frame3D3.Text = "Fonte de Recursos"
        '
        'chkListaCodigoAplicacao
        '
        Me.chkListaCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaCodigoAplicacao.Location = New System.Drawing.Point(14, 46)
        Me.chkListaCodigoAplicacao.Name = "chkListaCodigoAplicacao"
        Me.chkListaCodigoAplicacao.Size = New System.Drawing.Size(163, 18)
        Me.chkListaCodigoAplicacao.TabIndex = 14
        Me.chkListaCodigoAplicacao.Text = "Por Código de &Aplicação"
        '
        'chkListaFonteRecurso
        '
        Me.chkListaFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaFonteRecurso.Location = New System.Drawing.Point(14, 22)
        Me.chkListaFonteRecurso.Name = "chkListaFonteRecurso"
        Me.chkListaFonteRecurso.Size = New System.Drawing.Size(143, 18)
        Me.chkListaFonteRecurso.TabIndex = 12
        Me.chkListaFonteRecurso.Text = "Por Fonte de &Recursos"
        '
        'mskcdFonteRecurso
        '
        Me.mskcdFonteRecurso.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdFonteRecurso.Caption = "Código:"
        Me.mskcdFonteRecurso.ConsiderNullAsZero = False
        Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdFonteRecurso.DescriptionLength = 21
        Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFonteRecurso.HelpButton = True
        Me.mskcdFonteRecurso.Location = New System.Drawing.Point(184, 20)
        Me.mskcdFonteRecurso.Mask = "####"
        Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
        Me.mskcdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdFonteRecurso.Size = New System.Drawing.Size(362, 19)
        Me.mskcdFonteRecurso.TabIndex = 13
        Me.mskcdFonteRecurso.Text = ""
        '
        'mskcdAplicacao
        '
        Me.mskcdAplicacao.Caption = "Código:"
        Me.mskcdAplicacao.ConsiderNullAsZero = False
        Me.mskcdAplicacao.DescriptionLength = 21
        Me.mskcdAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAplicacao.HelpButton = True
        Me.mskcdAplicacao.Location = New System.Drawing.Point(184, 44)
        Me.mskcdAplicacao.Name = "mskcdAplicacao"
        Me.mskcdAplicacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdAplicacao.Size = New System.Drawing.Size(362, 19)
        Me.mskcdAplicacao.TabIndex = 15
        Me.mskcdAplicacao.Text = ""
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 38)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(559, 45)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(14, 16)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(392, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(284, 210)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(279, 89)
        Me.fraListar.TabIndex = 9
        Me.fraListar.Text = "Listar"
        '
        'chksemMovimento
        '
        Me.chksemMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chksemMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chksemMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chksemMovimento.Location = New System.Drawing.Point(16, 58)
        Me.chksemMovimento.Name = "chksemMovimento"
        Me.chksemMovimento.Size = New System.Drawing.Size(245, 18)
        Me.chksemMovimento.TabIndex = 11
        Me.chksemMovimento.Text = "Desdobramento da Despesa sem &Movimento"
        '
        'chkListaDespesaSecund
        '
        Me.chkListaDespesaSecund.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaDespesaSecund.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaDespesaSecund.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaDespesaSecund.Location = New System.Drawing.Point(16, 42)
        Me.chkListaDespesaSecund.Name = "chkListaDespesaSecund"
        Me.chkListaDespesaSecund.Size = New System.Drawing.Size(175, 18)
        Me.chkListaDespesaSecund.TabIndex = 10
        Me.chkListaDespesaSecund.Text = "&Desdobramento da Despesa"
        Me.chkListaDespesaSecund.Visible = False
        '
        'chkListaEmpenhadoBruto
        '
        Me.chkListaEmpenhadoBruto.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaEmpenhadoBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaEmpenhadoBruto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaEmpenhadoBruto.Location = New System.Drawing.Point(16, 26)
        Me.chkListaEmpenhadoBruto.Name = "chkListaEmpenhadoBruto"
        Me.chkListaEmpenhadoBruto.Size = New System.Drawing.Size(119, 18)
        Me.chkListaEmpenhadoBruto.TabIndex = 9
        Me.chkListaEmpenhadoBruto.Text = "&Empenhado Bruto"
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 210)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(275, 89)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcao_003
        '
        Me.optOpcao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_003.Caption = "Despesa Orçada, Empe&nhada e Liquidada"
        Me.optOpcao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_003.Location = New System.Drawing.Point(12, 68)
        Me.optOpcao_003.Name = "optOpcao_003"
        Me.optOpcao_003.Size = New System.Drawing.Size(235, 18)
        Me.optOpcao_003.TabIndex = 8
        Me.optOpcao_003.TabStop = True
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Caption = "Créditos/Execução &Orçamentária"
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(12, 52)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(215, 18)
        Me.optOpcao_002.TabIndex = 7
        Me.optOpcao_002.TabStop = True
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Caption = "&Simplificado"
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(12, 36)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(175, 18)
        Me.optOpcao_001.TabIndex = 6
        Me.optOpcao_001.TabStop = True
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Caption = "Com&pleto"
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(12, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(175, 18)
        Me.optOpcao_000.TabIndex = 5
        Me.optOpcao_000.TabStop = True
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 125)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(559, 85)
        Me.fraOrgaoUnidade.TabIndex = 2
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdOrgao.DescriptionLength = 30
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(84, 12)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdOrgao.Size = New System.Drawing.Size(432, 19)
        Me.mskCdOrgao.TabIndex = 2
        Me.mskCdOrgao.Text = ""
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdUnidade.DescriptionLength = 30
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 36)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdUnidade.Size = New System.Drawing.Size(512, 19)
        Me.mskCdUnidade.TabIndex = 3
        Me.mskCdUnidade.Text = ""
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdDepartamento.Caption = "Unidade Executora:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdDepartamento.DescriptionLength = 30
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(20, 60)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdDepartamento.Size = New System.Drawing.Size(496, 19)
        Me.mskcdDepartamento.TabIndex = 4
        Me.mskcdDepartamento.Text = ""
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 84)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(559, 40)
        Me.Frame3D2.TabIndex = 1
        Me.Frame3D2.Text = "Período"
        '
        'mskDtMes
        '
        Me.mskDtMes.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDtMes.Caption = "Mês:"
        Me.mskDtMes.ConsiderNullAsZero = False
        Me.mskDtMes.DataType = SUControls.SUMaskDataType.Number
        Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMes.Location = New System.Drawing.Point(26, 16)
        Me.mskDtMes.Mask = "##"
        Me.mskDtMes.Name = "mskDtMes"
        Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMes.Size = New System.Drawing.Size(53, 19)
        Me.mskDtMes.TabIndex = 1
        Me.mskDtMes.Text = ""
        '
        'SpndtMes
        '
        Me.SpndtMes.Enabled = True
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(78, 16)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 23
        Me.SpndtMes.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.AutoSize = False
        Me.lblDsMesExtenso.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(100, 18)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(141, 13)
        Me.lblDsMesExtenso.TabIndex = 25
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(569, 39)
        Me.sbbButtonBar.TabIndex = 30
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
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
        SUButtonBarButton2.Default = False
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
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'lblAplicacao
        '
        Me.lblAplicacao.AutoSize = False
        Me.lblAplicacao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAplicacao.Location = New System.Drawing.Point(433, 449)
        Me.lblAplicacao.Name = "lblAplicacao"
        Me.lblAplicacao.Size = New System.Drawing.Size(75, 16)
        Me.lblAplicacao.TabIndex = 32
        Me.lblAplicacao.Visible = False
        '
        'frmBalanceteDespesaMensal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(569, 481)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(642, 112)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBalanceteDespesaMensal"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Balancete da Despesa"
        Me.Controls.Add(Me.fraAplicacao)
        Me.fraAplicacao.Controls.Add(Me.chkIntra)
        Me.Controls.Add(Me.Frame3D5)
        Me.Frame3D5.Controls.Add(Me.mskCdDestino)
        Me.Frame3D5.Controls.Add(Me.mskCdProjetoAtividade)
        Me.Frame3D5.Controls.Add(Me.SpnDestino)
        Me.Frame3D5.Controls.Add(Me.lblDsDestino)
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.chkListaCodigoAplicacao)
        Me.Frame3D3.Controls.Add(Me.chkListaFonteRecurso)
        Me.Frame3D3.Controls.Add(Me.mskcdFonteRecurso)
        Me.Frame3D3.Controls.Add(Me.mskcdAplicacao)
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.fraListar)
        Me.fraListar.Controls.Add(Me.chksemMovimento)
        Me.fraListar.Controls.Add(Me.chkListaDespesaSecund)
        Me.fraListar.Controls.Add(Me.chkListaEmpenhadoBruto)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.optOpcao_003)
        Me.Frame3D1.Controls.Add(Me.optOpcao_002)
        Me.Frame3D1.Controls.Add(Me.optOpcao_001)
        Me.Frame3D1.Controls.Add(Me.optOpcao_000)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskDtMes)
        Me.Frame3D2.Controls.Add(Me.SpndtMes)
        Me.Frame3D2.Controls.Add(Me.lblDsMesExtenso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblAplicacao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraAplicacao.ResumeLayout(False)
        Me.Frame3D5.ResumeLayout(False)
        CType(Me.mskCdDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdProjetoAtividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpnDestino, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
