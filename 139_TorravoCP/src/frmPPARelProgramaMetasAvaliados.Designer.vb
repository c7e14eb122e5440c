<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPARelProgramaMetasAvaliados
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPARelProgramaMetasAvaliados))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraSelecaoPPA = New SUControls.SUFrame
        Me.ocxcdChavePrimaria = New SUControls.SUMask
        Me.lblPPA = New SUControls.SULabel
        Me.fraFiltros = New SUControls.SUFrame
        Me.mskdtPeriodoFinal = New SUControls.SUMask
        Me.mskdtPeriodoInicial = New SUControls.SUMask
        Me.mskNrVersao = New SUControls.SUMask
        Me.mskcdPrograma = New SUControls.SUMask
        Me.mskcdGrupoUG = New SUControls.SUMask
        Me.mskClassificacaoInstitucional = New SUControls.SUMask
        Me.txtdsGrupoUG = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraOrdenacao = New SUControls.SUFrame
        Me.optClassificacaoPrograma_1 = New SUControls.SUOptionButton
        Me.optProgramaClassificacao = New SUControls.SUOptionButton
        Me.fraListar = New SUControls.SUFrame
        Me.chkListarDetalhamentoAvaliacao = New SUControls.SUCheckBox
        Me.chkListarAnalitico = New SUControls.SUCheckBox
        Me.chkLocalizadorGasto = New SUControls.SUCheckBox
        Me.chkDetalhamentoAcoes = New SUControls.SUCheckBox
        Me.chkIndicadoresPrograma = New SUControls.SUCheckBox
        Me.chkInformacoesAdicPrograma = New SUControls.SUCheckBox
        Me.chkObjetivoODS = New SUControls.SUCheckBox
        Me.fraSelecaoPPA.SuspendLayout()
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltros.SuspendLayout()
        CType(Me.mskdtPeriodoFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPeriodoInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskClassificacaoInstitucional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrdenacao.SuspendLayout()
        Me.fraListar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraSelecaoPPA
        '
        Me.fraSelecaoPPA.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecaoPPA.Controls.Add(Me.ocxcdChavePrimaria)
        Me.fraSelecaoPPA.Controls.Add(Me.lblPPA)
        Me.fraSelecaoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecaoPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecaoPPA.Location = New System.Drawing.Point(8, 40)
        Me.fraSelecaoPPA.Name = "fraSelecaoPPA"
        Me.fraSelecaoPPA.Size = New System.Drawing.Size(689, 57)
        Me.fraSelecaoPPA.TabIndex = 0
        Me.fraSelecaoPPA.TabStop = False
        Me.fraSelecaoPPA.Text = "Seleção do PPA"
        '
        'ocxcdChavePrimaria
        '
        Me.ocxcdChavePrimaria.Alignment = SUControls.SUMaskAlignment.Left
        Me.ocxcdChavePrimaria.Caption = "PPA:"
        Me.ocxcdChavePrimaria.ConsiderNullAsZero = False
        Me.ocxcdChavePrimaria.DataType = SUControls.SUMaskDataType.Numeric
        Me.ocxcdChavePrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxcdChavePrimaria.HelpButton = True
        Me.ocxcdChavePrimaria.KeyPreview = True
        Me.ocxcdChavePrimaria.Location = New System.Drawing.Point(16, 24)
        Me.ocxcdChavePrimaria.Mask = "####"
        Me.ocxcdChavePrimaria.Name = "ocxcdChavePrimaria"
        Me.ocxcdChavePrimaria.Size = New System.Drawing.Size(91, 20)
        Me.ocxcdChavePrimaria.TabIndex = 1
        '
        'lblPPA
        '
        Me.lblPPA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPPA.Location = New System.Drawing.Point(112, 24)
        Me.lblPPA.Name = "lblPPA"
        Me.lblPPA.Size = New System.Drawing.Size(571, 13)
        Me.lblPPA.TabIndex = 23
        '
        'fraFiltros
        '
        Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltros.Controls.Add(Me.mskdtPeriodoFinal)
        Me.fraFiltros.Controls.Add(Me.mskdtPeriodoInicial)
        Me.fraFiltros.Controls.Add(Me.mskNrVersao)
        Me.fraFiltros.Controls.Add(Me.mskcdPrograma)
        Me.fraFiltros.Controls.Add(Me.mskcdGrupoUG)
        Me.fraFiltros.Controls.Add(Me.mskClassificacaoInstitucional)
        Me.fraFiltros.Controls.Add(Me.txtdsGrupoUG)
        Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltros.Location = New System.Drawing.Point(8, 103)
        Me.fraFiltros.Name = "fraFiltros"
        Me.fraFiltros.Size = New System.Drawing.Size(689, 129)
        Me.fraFiltros.TabIndex = 9
        Me.fraFiltros.TabStop = False
        Me.fraFiltros.Text = "Filtros"
        '
        'mskdtPeriodoFinal
        '
        Me.mskdtPeriodoFinal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtPeriodoFinal.Caption = "Periodo Final:"
        Me.mskdtPeriodoFinal.ConsiderNullAsZero = False
        Me.mskdtPeriodoFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtPeriodoFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPeriodoFinal.HelpButton = True
        Me.mskdtPeriodoFinal.KeyPreview = True
        Me.mskdtPeriodoFinal.Location = New System.Drawing.Point(249, 39)
        Me.mskdtPeriodoFinal.Mask = "MM/YYYY"
        Me.mskdtPeriodoFinal.Name = "mskdtPeriodoFinal"
        Me.mskdtPeriodoFinal.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskdtPeriodoFinal.Size = New System.Drawing.Size(151, 20)
        Me.mskdtPeriodoFinal.TabIndex = 21
        Me.mskdtPeriodoFinal.Version = SUControls.SUMaskButton.Month_Year
        '
        'mskdtPeriodoInicial
        '
        Me.mskdtPeriodoInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtPeriodoInicial.Caption = "Período Inicial:"
        Me.mskdtPeriodoInicial.ConsiderNullAsZero = False
        Me.mskdtPeriodoInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtPeriodoInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPeriodoInicial.HelpButton = True
        Me.mskdtPeriodoInicial.KeyPreview = True
        Me.mskdtPeriodoInicial.Location = New System.Drawing.Point(60, 39)
        Me.mskdtPeriodoInicial.Mask = "MM/YYYY"
        Me.mskdtPeriodoInicial.Name = "mskdtPeriodoInicial"
        Me.mskdtPeriodoInicial.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskdtPeriodoInicial.Size = New System.Drawing.Size(159, 20)
        Me.mskdtPeriodoInicial.TabIndex = 20
        Me.mskdtPeriodoInicial.Version = SUControls.SUMaskButton.Month_Year
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Enabled = False
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(610, 34)
        Me.mskNrVersao.MaxLength = 32767
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(69, 25)
        Me.mskNrVersao.TabIndex = 19
        Me.mskNrVersao.Visible = False
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdPrograma.Caption = "Programa:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdPrograma.DescriptionLength = 40
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.KeyPreview = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(84, 91)
        Me.mskcdPrograma.Mask = "####0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Size = New System.Drawing.Size(595, 20)
        Me.mskcdPrograma.TabIndex = 13
        '
        'mskcdGrupoUG
        '
        Me.mskcdGrupoUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdGrupoUG.Caption = "Unidade Gestora:"
        Me.mskcdGrupoUG.ConsiderNullAsZero = False
        Me.mskcdGrupoUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoUG.HelpButton = True
        Me.mskcdGrupoUG.KeyPreview = True
        Me.mskcdGrupoUG.Location = New System.Drawing.Point(48, 16)
        Me.mskcdGrupoUG.Mask = "0000"
        Me.mskcdGrupoUG.Name = "mskcdGrupoUG"
        Me.mskcdGrupoUG.Size = New System.Drawing.Size(150, 20)
        Me.mskcdGrupoUG.TabIndex = 10
        '
        'mskClassificacaoInstitucional
        '
        Me.mskClassificacaoInstitucional.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskClassificacaoInstitucional.Caption = "Classificação Institucional:"
        Me.mskClassificacaoInstitucional.ConsiderNullAsZero = False
        Me.mskClassificacaoInstitucional.DescriptionLength = 40
        Me.mskClassificacaoInstitucional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskClassificacaoInstitucional.HelpButton = True
        Me.mskClassificacaoInstitucional.KeyPreview = True
        Me.mskClassificacaoInstitucional.Location = New System.Drawing.Point(8, 65)
        Me.mskClassificacaoInstitucional.MaxLength = 32767
        Me.mskClassificacaoInstitucional.Name = "mskClassificacaoInstitucional"
        Me.mskClassificacaoInstitucional.Size = New System.Drawing.Size(672, 20)
        Me.mskClassificacaoInstitucional.TabIndex = 12
        '
        'txtdsGrupoUG
        '
        Me.txtdsGrupoUG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtdsGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsGrupoUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtdsGrupoUG.Location = New System.Drawing.Point(200, 16)
        Me.txtdsGrupoUG.Name = "txtdsGrupoUG"
        Me.txtdsGrupoUG.Size = New System.Drawing.Size(483, 15)
        Me.txtdsGrupoUG.TabIndex = 17
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(708, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraOrdenacao
        '
        Me.fraOrdenacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdenacao.Controls.Add(Me.optClassificacaoPrograma_1)
        Me.fraOrdenacao.Controls.Add(Me.optProgramaClassificacao)
        Me.fraOrdenacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdenacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdenacao.Location = New System.Drawing.Point(9, 238)
        Me.fraOrdenacao.Name = "fraOrdenacao"
        Me.fraOrdenacao.Size = New System.Drawing.Size(238, 129)
        Me.fraOrdenacao.TabIndex = 16
        Me.fraOrdenacao.TabStop = False
        Me.fraOrdenacao.Text = "Ordenar"
        '
        'optClassificacaoPrograma_1
        '
        Me.optClassificacaoPrograma_1.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacaoPrograma_1.Checked = True
        Me.optClassificacaoPrograma_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacaoPrograma_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacaoPrograma_1.Location = New System.Drawing.Point(15, 17)
        Me.optClassificacaoPrograma_1.Name = "optClassificacaoPrograma_1"
        Me.optClassificacaoPrograma_1.Size = New System.Drawing.Size(211, 18)
        Me.optClassificacaoPrograma_1.TabIndex = 14
        Me.optClassificacaoPrograma_1.TabStop = True
        Me.optClassificacaoPrograma_1.Text = "&Classificação Institucional / Programa"
        Me.optClassificacaoPrograma_1.UseVisualStyleBackColor = False
        '
        'optProgramaClassificacao
        '
        Me.optProgramaClassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.optProgramaClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProgramaClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProgramaClassificacao.Location = New System.Drawing.Point(15, 36)
        Me.optProgramaClassificacao.Name = "optProgramaClassificacao"
        Me.optProgramaClassificacao.Size = New System.Drawing.Size(211, 18)
        Me.optProgramaClassificacao.TabIndex = 15
        Me.optProgramaClassificacao.TabStop = True
        Me.optProgramaClassificacao.Text = "&Programa / Classificação Institucional"
        Me.optProgramaClassificacao.UseVisualStyleBackColor = False
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkObjetivoODS)
        Me.fraListar.Controls.Add(Me.chkListarDetalhamentoAvaliacao)
        Me.fraListar.Controls.Add(Me.chkListarAnalitico)
        Me.fraListar.Controls.Add(Me.chkLocalizadorGasto)
        Me.fraListar.Controls.Add(Me.chkDetalhamentoAcoes)
        Me.fraListar.Controls.Add(Me.chkIndicadoresPrograma)
        Me.fraListar.Controls.Add(Me.chkInformacoesAdicPrograma)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(253, 238)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(444, 129)
        Me.fraListar.TabIndex = 17
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkListarDetalhamentoAvaliacao
        '
        Me.chkListarDetalhamentoAvaliacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarDetalhamentoAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarDetalhamentoAvaliacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarDetalhamentoAvaliacao.Location = New System.Drawing.Point(6, 101)
        Me.chkListarDetalhamentoAvaliacao.Name = "chkListarDetalhamentoAvaliacao"
        Me.chkListarDetalhamentoAvaliacao.Size = New System.Drawing.Size(388, 18)
        Me.chkListarDetalhamentoAvaliacao.TabIndex = 22
        Me.chkListarDetalhamentoAvaliacao.Text = "Detalhamento da Avaliação (Justificativa, Providências e Restrições)"
        Me.chkListarDetalhamentoAvaliacao.UseVisualStyleBackColor = False
        '
        'chkListarAnalitico
        '
        Me.chkListarAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarAnalitico.Location = New System.Drawing.Point(6, 85)
        Me.chkListarAnalitico.Name = "chkListarAnalitico"
        Me.chkListarAnalitico.Size = New System.Drawing.Size(203, 18)
        Me.chkListarAnalitico.TabIndex = 20
        Me.chkListarAnalitico.Text = "Analítico"
        Me.chkListarAnalitico.UseVisualStyleBackColor = False
        '
        'chkLocalizadorGasto
        '
        Me.chkLocalizadorGasto.BackColor = System.Drawing.SystemColors.Control
        Me.chkLocalizadorGasto.Checked = True
        Me.chkLocalizadorGasto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLocalizadorGasto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLocalizadorGasto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLocalizadorGasto.Location = New System.Drawing.Point(6, 52)
        Me.chkLocalizadorGasto.Name = "chkLocalizadorGasto"
        Me.chkLocalizadorGasto.Size = New System.Drawing.Size(203, 18)
        Me.chkLocalizadorGasto.TabIndex = 18
        Me.chkLocalizadorGasto.Text = "Localizador do &Gasto"
        Me.chkLocalizadorGasto.UseVisualStyleBackColor = False
        '
        'chkDetalhamentoAcoes
        '
        Me.chkDetalhamentoAcoes.BackColor = System.Drawing.SystemColors.Control
        Me.chkDetalhamentoAcoes.Checked = True
        Me.chkDetalhamentoAcoes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDetalhamentoAcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDetalhamentoAcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDetalhamentoAcoes.Location = New System.Drawing.Point(6, 69)
        Me.chkDetalhamentoAcoes.Name = "chkDetalhamentoAcoes"
        Me.chkDetalhamentoAcoes.Size = New System.Drawing.Size(203, 18)
        Me.chkDetalhamentoAcoes.TabIndex = 19
        Me.chkDetalhamentoAcoes.Text = "Detal&hamento das Ações"
        Me.chkDetalhamentoAcoes.UseVisualStyleBackColor = False
        '
        'chkIndicadoresPrograma
        '
        Me.chkIndicadoresPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndicadoresPrograma.Checked = True
        Me.chkIndicadoresPrograma.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIndicadoresPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndicadoresPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndicadoresPrograma.Location = New System.Drawing.Point(6, 34)
        Me.chkIndicadoresPrograma.Name = "chkIndicadoresPrograma"
        Me.chkIndicadoresPrograma.Size = New System.Drawing.Size(203, 18)
        Me.chkIndicadoresPrograma.TabIndex = 17
        Me.chkIndicadoresPrograma.Text = "Indicado&res do Programa"
        Me.chkIndicadoresPrograma.UseVisualStyleBackColor = False
        '
        'chkInformacoesAdicPrograma
        '
        Me.chkInformacoesAdicPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.chkInformacoesAdicPrograma.Checked = True
        Me.chkInformacoesAdicPrograma.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInformacoesAdicPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInformacoesAdicPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInformacoesAdicPrograma.Location = New System.Drawing.Point(6, 16)
        Me.chkInformacoesAdicPrograma.Name = "chkInformacoesAdicPrograma"
        Me.chkInformacoesAdicPrograma.Size = New System.Drawing.Size(203, 18)
        Me.chkInformacoesAdicPrograma.TabIndex = 16
        Me.chkInformacoesAdicPrograma.Text = "Infor&mações adicionais do Programa"
        Me.chkInformacoesAdicPrograma.UseVisualStyleBackColor = False
        '
        'chkObjetivoODS
        '
        Me.chkObjetivoODS.BackColor = System.Drawing.SystemColors.Control
        Me.chkObjetivoODS.Checked = True
        Me.chkObjetivoODS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkObjetivoODS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkObjetivoODS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkObjetivoODS.Location = New System.Drawing.Point(240, 19)
        Me.chkObjetivoODS.Name = "chkObjetivoODS"
        Me.chkObjetivoODS.Size = New System.Drawing.Size(203, 19)
        Me.chkObjetivoODS.TabIndex = 22
        Me.chkObjetivoODS.Text = "&Objetivo ODS"
        Me.chkObjetivoODS.UseVisualStyleBackColor = False
        Me.chkObjetivoODS.Visible = False
        '
        'frmPPARelProgramaMetasAvaliados
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(708, 376)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraOrdenacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSelecaoPPA)
        Me.Controls.Add(Me.fraFiltros)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(419, 114)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPARelProgramaMetasAvaliados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Programas e Metas do PPA Avaliados"
        Me.fraSelecaoPPA.ResumeLayout(False)
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltros.ResumeLayout(False)
        CType(Me.mskdtPeriodoFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPeriodoInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskClassificacaoInstitucional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrdenacao.ResumeLayout(False)
        Me.fraListar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraSelecaoPPA As SUControls.SUFrame
    Public WithEvents ocxcdChavePrimaria As SUControls.SUMask
    Public WithEvents lblPPA As SUControls.SULabel
    Public WithEvents fraFiltros As SUControls.SUFrame
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents mskcdGrupoUG As SUControls.SUMask
    Public WithEvents mskClassificacaoInstitucional As SUControls.SUMask
    Public WithEvents txtdsGrupoUG As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraOrdenacao As SUControls.SUFrame
    Public WithEvents optClassificacaoPrograma_1 As SUControls.SUOptionButton
    Public WithEvents optProgramaClassificacao As SUControls.SUOptionButton
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkDetalhamentoAcoes As SUControls.SUCheckBox
    Public WithEvents chkIndicadoresPrograma As SUControls.SUCheckBox
    Public WithEvents chkInformacoesAdicPrograma As SUControls.SUCheckBox
    Public WithEvents chkLocalizadorGasto As SUControls.SUCheckBox
    Public WithEvents chkListarAnalitico As SUControls.SUCheckBox
    Friend WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents mskdtPeriodoInicial As SUControls.SUMask
    Public WithEvents mskdtPeriodoFinal As SUControls.SUMask
    Public WithEvents chkListarDetalhamentoAvaliacao As SUControls.SUCheckBox
    Public WithEvents chkObjetivoODS As SUControls.SUCheckBox
End Class
