Partial Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    'Observação: o procedimento a seguir é exigido pelo Form do Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgResumidoPPA))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraUnidadeGestora = New SUControls.SUFrame()
        Me.mskcdGrupoUG = New SUControls.SUMask()
        Me.SSTab1 = New SUControls.SUSSTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraConsiderarDados = New SUControls.SUFrame()
        Me.optConsiderarDados_000 = New SUControls.SUOptionButton()
        Me.optConsiderarDados_001 = New SUControls.SUOptionButton()
        Me.fraPosicaoDados = New SUControls.SUFrame()
        Me.optPosicaoInicialEspecificaAtual_001 = New SUControls.SUOptionButton()
        Me.fraDadosVersao = New SUControls.SUFrame()
        Me.chkListarDadosAcumulados = New SUControls.SUCheckBox()
        Me.mskNrVersao = New SUControls.SUMask()
        Me.optPosicaoInicialEspecificaAtual_002 = New SUControls.SUOptionButton()
        Me.optPosicaoInicialEspecificaAtual_000 = New SUControls.SUOptionButton()
        Me.fraDadosReferencia = New SUControls.SUFrame()
        Me.mskDtReferenciaAtualizada = New SUControls.SUMask()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Frame4 = New SUControls.SUFrame()
        Me.FraAgrupamento = New SUControls.SUFrame()
        Me.chkImprimirDetalhamentoAcao = New SUControls.SUCheckBox()
        Me.ComboAgrup_000 = New SUControls.SUComboBox()
        Me.ComboAgrup_001 = New SUControls.SUComboBox()
        Me.ComboAgrup_002 = New SUControls.SUComboBox()
        Me.ComboAgrup_003 = New SUControls.SUComboBox()
        Me.ComboAgrup_004 = New SUControls.SUComboBox()
        Me.ComboAgrup_005 = New SUControls.SUComboBox()
        Me.ComboAgrup_008 = New SUControls.SUComboBox()
        Me.ComboAgrup_007 = New SUControls.SUComboBox()
        Me.ComboAgrup_006 = New SUControls.SUComboBox()
        Me.chkImprimirOrigemRecursos = New SUControls.SUCheckBox()
        Me.chkImprimeLDO = New SUControls.SUCheckBox()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.FraListarCatEcon = New SUControls.SUFrame()
        Me.spnnrNivel = New VBLibrary.VB6UpDown()
        Me.msknrNivel = New SUControls.SUMask()
        Me.fraLDO = New SUControls.SUFrame()
        Me.mskDtReferencia = New SUControls.SUMask()
        Me.fraPPA = New SUControls.SUFrame()
        Me.ocxcdChavePrimaria = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraUnidadeGestora.SuspendLayout()
        CType(Me.mskcdGrupoUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.fraConsiderarDados.SuspendLayout()
        Me.fraPosicaoDados.SuspendLayout()
        Me.fraDadosVersao.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDadosReferencia.SuspendLayout()
        CType(Me.mskDtReferenciaAtualizada, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.FraAgrupamento.SuspendLayout()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraListarCatEcon.SuspendLayout()
        CType(Me.spnnrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraLDO.SuspendLayout()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPPA.SuspendLayout()
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraUnidadeGestora
        '
        Me.fraUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.fraUnidadeGestora.Controls.Add(Me.mskcdGrupoUG)
        Me.fraUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUnidadeGestora.Location = New System.Drawing.Point(8, 88)
        Me.fraUnidadeGestora.Name = "fraUnidadeGestora"
        Me.fraUnidadeGestora.Size = New System.Drawing.Size(881, 45)
        Me.fraUnidadeGestora.TabIndex = 2
        Me.fraUnidadeGestora.TabStop = False
        Me.fraUnidadeGestora.Text = "Unidade Gestora"
        '
        'mskcdGrupoUG
        '
        Me.mskcdGrupoUG.Alignment = SUControls.SUMaskAlignment.Far
        Me.mskcdGrupoUG.Caption = "Código:"
        Me.mskcdGrupoUG.ConsiderNullAsZero = False
        Me.mskcdGrupoUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdGrupoUG.DescriptionLength = 40
        Me.mskcdGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoUG.HelpButton = True
        Me.mskcdGrupoUG.KeyPreview = True
        Me.mskcdGrupoUG.Location = New System.Drawing.Point(8, 17)
        Me.mskcdGrupoUG.Mask = "0000"
        Me.mskcdGrupoUG.Name = "mskcdGrupoUG"
        Me.mskcdGrupoUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdGrupoUG.Size = New System.Drawing.Size(549, 20)
        Me.mskcdGrupoUG.TabIndex = 2
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 136)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(883, 383)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 29
        Me.SSTab1.TabMaxWidth = 0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.fraConsiderarDados)
        Me.SSTab1_TabPage0.Controls.Add(Me.fraPosicaoDados)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(875, 355)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Dados"
        '
        'fraConsiderarDados
        '
        Me.fraConsiderarDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_000)
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_001)
        Me.fraConsiderarDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraConsiderarDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraConsiderarDados.Location = New System.Drawing.Point(16, 222)
        Me.fraConsiderarDados.Name = "fraConsiderarDados"
        Me.fraConsiderarDados.Size = New System.Drawing.Size(833, 57)
        Me.fraConsiderarDados.TabIndex = 9
        Me.fraConsiderarDados.TabStop = False
        Me.fraConsiderarDados.Text = "Considerar os Dados"
        '
        'optConsiderarDados_000
        '
        Me.optConsiderarDados_000.BackColor = System.Drawing.SystemColors.Control
        Me.optConsiderarDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConsiderarDados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConsiderarDados_000.Location = New System.Drawing.Point(8, 16)
        Me.optConsiderarDados_000.Name = "optConsiderarDados_000"
        Me.optConsiderarDados_000.Size = New System.Drawing.Size(651, 18)
        Me.optConsiderarDados_000.TabIndex = 9
        Me.optConsiderarDados_000.TabStop = True
        Me.optConsiderarDados_000.Text = "Enviado ao &Legislativo"
        Me.optConsiderarDados_000.UseVisualStyleBackColor = False
        '
        'optConsiderarDados_001
        '
        Me.optConsiderarDados_001.BackColor = System.Drawing.SystemColors.Control
        Me.optConsiderarDados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConsiderarDados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConsiderarDados_001.Location = New System.Drawing.Point(8, 32)
        Me.optConsiderarDados_001.Name = "optConsiderarDados_001"
        Me.optConsiderarDados_001.Size = New System.Drawing.Size(643, 18)
        Me.optConsiderarDados_001.TabIndex = 10
        Me.optConsiderarDados_001.TabStop = True
        Me.optConsiderarDados_001.Text = "Apro&vado pelo Legislativo"
        Me.optConsiderarDados_001.UseVisualStyleBackColor = False
        '
        'fraPosicaoDados
        '
        Me.fraPosicaoDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoInicialEspecificaAtual_001)
        Me.fraPosicaoDados.Controls.Add(Me.fraDadosVersao)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoInicialEspecificaAtual_002)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoInicialEspecificaAtual_000)
        Me.fraPosicaoDados.Controls.Add(Me.fraDadosReferencia)
        Me.fraPosicaoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPosicaoDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPosicaoDados.Location = New System.Drawing.Point(16, 28)
        Me.fraPosicaoDados.Name = "fraPosicaoDados"
        Me.fraPosicaoDados.Size = New System.Drawing.Size(833, 193)
        Me.fraPosicaoDados.TabIndex = 3
        Me.fraPosicaoDados.TabStop = False
        Me.fraPosicaoDados.Text = "Posição dos Dados"
        '
        'optPosicaoInicialEspecificaAtual_001
        '
        Me.optPosicaoInicialEspecificaAtual_001.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoInicialEspecificaAtual_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoInicialEspecificaAtual_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoInicialEspecificaAtual_001.Location = New System.Drawing.Point(8, 32)
        Me.optPosicaoInicialEspecificaAtual_001.Name = "optPosicaoInicialEspecificaAtual_001"
        Me.optPosicaoInicialEspecificaAtual_001.Size = New System.Drawing.Size(643, 18)
        Me.optPosicaoInicialEspecificaAtual_001.TabIndex = 4
        Me.optPosicaoInicialEspecificaAtual_001.TabStop = True
        Me.optPosicaoInicialEspecificaAtual_001.Text = "&Específica"
        Me.optPosicaoInicialEspecificaAtual_001.UseVisualStyleBackColor = False
        '
        'fraDadosVersao
        '
        Me.fraDadosVersao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosVersao.Controls.Add(Me.chkListarDadosAcumulados)
        Me.fraDadosVersao.Controls.Add(Me.mskNrVersao)
        Me.fraDadosVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosVersao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosVersao.Location = New System.Drawing.Point(24, 48)
        Me.fraDadosVersao.Name = "fraDadosVersao"
        Me.fraDadosVersao.Size = New System.Drawing.Size(801, 65)
        Me.fraDadosVersao.TabIndex = 5
        Me.fraDadosVersao.TabStop = False
        Me.fraDadosVersao.Text = "Dados da Versão"
        '
        'chkListarDadosAcumulados
        '
        Me.chkListarDadosAcumulados.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarDadosAcumulados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarDadosAcumulados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarDadosAcumulados.Location = New System.Drawing.Point(16, 40)
        Me.chkListarDadosAcumulados.Name = "chkListarDadosAcumulados"
        Me.chkListarDadosAcumulados.Size = New System.Drawing.Size(667, 18)
        Me.chkListarDadosAcumulados.TabIndex = 6
        Me.chkListarDadosAcumulados.Text = "Li&star os dados acumulados até a Alteração Legal"
        Me.chkListarDadosAcumulados.UseVisualStyleBackColor = False
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.Far
        Me.mskNrVersao.Caption = "Número:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrVersao.DescriptionLength = 52
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(12, 16)
        Me.mskNrVersao.Mask = "#####"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(690, 20)
        Me.mskNrVersao.TabIndex = 5
        '
        'optPosicaoInicialEspecificaAtual_002
        '
        Me.optPosicaoInicialEspecificaAtual_002.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoInicialEspecificaAtual_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoInicialEspecificaAtual_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoInicialEspecificaAtual_002.Location = New System.Drawing.Point(8, 112)
        Me.optPosicaoInicialEspecificaAtual_002.Name = "optPosicaoInicialEspecificaAtual_002"
        Me.optPosicaoInicialEspecificaAtual_002.Size = New System.Drawing.Size(643, 18)
        Me.optPosicaoInicialEspecificaAtual_002.TabIndex = 7
        Me.optPosicaoInicialEspecificaAtual_002.TabStop = True
        Me.optPosicaoInicialEspecificaAtual_002.Text = "&Atualizada (última alteração aprovada)"
        Me.optPosicaoInicialEspecificaAtual_002.UseVisualStyleBackColor = False
        '
        'optPosicaoInicialEspecificaAtual_000
        '
        Me.optPosicaoInicialEspecificaAtual_000.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoInicialEspecificaAtual_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoInicialEspecificaAtual_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoInicialEspecificaAtual_000.Location = New System.Drawing.Point(8, 16)
        Me.optPosicaoInicialEspecificaAtual_000.Name = "optPosicaoInicialEspecificaAtual_000"
        Me.optPosicaoInicialEspecificaAtual_000.Size = New System.Drawing.Size(651, 18)
        Me.optPosicaoInicialEspecificaAtual_000.TabIndex = 3
        Me.optPosicaoInicialEspecificaAtual_000.TabStop = True
        Me.optPosicaoInicialEspecificaAtual_000.Text = "I&nicial (dados originais)"
        Me.optPosicaoInicialEspecificaAtual_000.UseVisualStyleBackColor = False
        '
        'fraDadosReferencia
        '
        Me.fraDadosReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosReferencia.Controls.Add(Me.mskDtReferenciaAtualizada)
        Me.fraDadosReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosReferencia.Location = New System.Drawing.Point(24, 128)
        Me.fraDadosReferencia.Name = "fraDadosReferencia"
        Me.fraDadosReferencia.Size = New System.Drawing.Size(801, 41)
        Me.fraDadosReferencia.TabIndex = 8
        Me.fraDadosReferencia.TabStop = False
        Me.fraDadosReferencia.Text = "Dados de Referência"
        '
        'mskDtReferenciaAtualizada
        '
        Me.mskDtReferenciaAtualizada.Caption = "Data:"
        Me.mskDtReferenciaAtualizada.ConsiderNullAsZero = False
        Me.mskDtReferenciaAtualizada.ConsiderNumberAsString = True
        Me.mskDtReferenciaAtualizada.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtReferenciaAtualizada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferenciaAtualizada.HelpButton = True
        Me.mskDtReferenciaAtualizada.KeyPreview = True
        Me.mskDtReferenciaAtualizada.Location = New System.Drawing.Point(20, 16)
        Me.mskDtReferenciaAtualizada.Mask = "DD/MM/YYYY"
        Me.mskDtReferenciaAtualizada.Name = "mskDtReferenciaAtualizada"
        Me.mskDtReferenciaAtualizada.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtReferenciaAtualizada.Size = New System.Drawing.Size(137, 20)
        Me.mskDtReferenciaAtualizada.TabIndex = 8
        Me.mskDtReferenciaAtualizada.Version = SUControls.SUMaskButton.Calendar
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame4)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(875, 355)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Filtros"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.FraAgrupamento)
        Me.Frame4.Controls.Add(Me.trgSelecao)
        Me.Frame4.Controls.Add(Me.FraListarCatEcon)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(8, 4)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(868, 348)
        Me.Frame4.TabIndex = 11
        Me.Frame4.TabStop = False
        Me.Frame4.Text = " Parâmetros "
        '
        'FraAgrupamento
        '
        Me.FraAgrupamento.BackColor = System.Drawing.SystemColors.Control
        Me.FraAgrupamento.Controls.Add(Me.chkImprimirDetalhamentoAcao)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_000)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_001)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_002)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_003)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_004)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_005)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_008)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_007)
        Me.FraAgrupamento.Controls.Add(Me.ComboAgrup_006)
        Me.FraAgrupamento.Controls.Add(Me.chkImprimirOrigemRecursos)
        Me.FraAgrupamento.Controls.Add(Me.chkImprimeLDO)
        Me.FraAgrupamento.Controls.Add(Me.Label1)
        Me.FraAgrupamento.Controls.Add(Me.Label2)
        Me.FraAgrupamento.Controls.Add(Me.Label3)
        Me.FraAgrupamento.Controls.Add(Me.Label4)
        Me.FraAgrupamento.Controls.Add(Me.Label5)
        Me.FraAgrupamento.Controls.Add(Me.Label6)
        Me.FraAgrupamento.Controls.Add(Me.Label7)
        Me.FraAgrupamento.Controls.Add(Me.Label8)
        Me.FraAgrupamento.Controls.Add(Me.Label9)
        Me.FraAgrupamento.Enabled = False
        Me.FraAgrupamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraAgrupamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraAgrupamento.Location = New System.Drawing.Point(623, 10)
        Me.FraAgrupamento.Name = "FraAgrupamento"
        Me.FraAgrupamento.Size = New System.Drawing.Size(238, 288)
        Me.FraAgrupamento.TabIndex = 12
        Me.FraAgrupamento.TabStop = False
        Me.FraAgrupamento.Text = "Agrupamento"
        '
        'chkImprimirDetalhamentoAcao
        '
        Me.chkImprimirDetalhamentoAcao.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimirDetalhamentoAcao.Enabled = False
        Me.chkImprimirDetalhamentoAcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimirDetalhamentoAcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimirDetalhamentoAcao.Location = New System.Drawing.Point(32, 248)
        Me.chkImprimirDetalhamentoAcao.Name = "chkImprimirDetalhamentoAcao"
        Me.chkImprimirDetalhamentoAcao.Size = New System.Drawing.Size(179, 18)
        Me.chkImprimirDetalhamentoAcao.TabIndex = 43
        Me.chkImprimirDetalhamentoAcao.Text = "Imprimir &Detalhamento da Ação"
        Me.chkImprimirDetalhamentoAcao.UseVisualStyleBackColor = False
        '
        'ComboAgrup_000
        '
        Me.ComboAgrup_000.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_000.Location = New System.Drawing.Point(28, 16)
        Me.ComboAgrup_000.Name = "ComboAgrup_000"
        Me.ComboAgrup_000.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_000.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_000.TabIndex = 12
        '
        'ComboAgrup_001
        '
        Me.ComboAgrup_001.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_001.Enabled = False
        Me.ComboAgrup_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_001.ItemDataValues = "Órgão\r0\rUnidade\r0\r3°\ Nível\r0\rFunção\r0\rSubfunção\r0\rPrograma\r0\rAção\r0\rCa" & _
            "tegoria\ Econômica\r0\rFonte\ de\ Recursos\r0\rOrigem\ Recursos\r0"
        Me.ComboAgrup_001.Location = New System.Drawing.Point(28, 40)
        Me.ComboAgrup_001.Name = "ComboAgrup_001"
        Me.ComboAgrup_001.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_001.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_001.TabIndex = 13
        '
        'ComboAgrup_002
        '
        Me.ComboAgrup_002.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_002.Enabled = False
        Me.ComboAgrup_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_002.Location = New System.Drawing.Point(28, 64)
        Me.ComboAgrup_002.Name = "ComboAgrup_002"
        Me.ComboAgrup_002.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_002.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_002.TabIndex = 14
        '
        'ComboAgrup_003
        '
        Me.ComboAgrup_003.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_003.Enabled = False
        Me.ComboAgrup_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_003.Location = New System.Drawing.Point(28, 88)
        Me.ComboAgrup_003.Name = "ComboAgrup_003"
        Me.ComboAgrup_003.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_003.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_003.TabIndex = 15
        '
        'ComboAgrup_004
        '
        Me.ComboAgrup_004.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_004.Enabled = False
        Me.ComboAgrup_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_004.Location = New System.Drawing.Point(28, 112)
        Me.ComboAgrup_004.Name = "ComboAgrup_004"
        Me.ComboAgrup_004.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_004.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_004.TabIndex = 16
        '
        'ComboAgrup_005
        '
        Me.ComboAgrup_005.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_005.Enabled = False
        Me.ComboAgrup_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_005.Location = New System.Drawing.Point(28, 136)
        Me.ComboAgrup_005.Name = "ComboAgrup_005"
        Me.ComboAgrup_005.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_005.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_005.TabIndex = 17
        '
        'ComboAgrup_008
        '
        Me.ComboAgrup_008.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_008.Enabled = False
        Me.ComboAgrup_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_008.Location = New System.Drawing.Point(28, 208)
        Me.ComboAgrup_008.Name = "ComboAgrup_008"
        Me.ComboAgrup_008.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_008.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_008.TabIndex = 20
        '
        'ComboAgrup_007
        '
        Me.ComboAgrup_007.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_007.Enabled = False
        Me.ComboAgrup_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_007.Location = New System.Drawing.Point(28, 184)
        Me.ComboAgrup_007.Name = "ComboAgrup_007"
        Me.ComboAgrup_007.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_007.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_007.TabIndex = 19
        '
        'ComboAgrup_006
        '
        Me.ComboAgrup_006.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAgrup_006.Enabled = False
        Me.ComboAgrup_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAgrup_006.Location = New System.Drawing.Point(28, 160)
        Me.ComboAgrup_006.Name = "ComboAgrup_006"
        Me.ComboAgrup_006.Size = New System.Drawing.Size(201, 21)
        Me.ComboAgrup_006.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.ComboAgrup_006.TabIndex = 18
        '
        'chkImprimirOrigemRecursos
        '
        Me.chkImprimirOrigemRecursos.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimirOrigemRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimirOrigemRecursos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimirOrigemRecursos.Location = New System.Drawing.Point(32, 232)
        Me.chkImprimirOrigemRecursos.Name = "chkImprimirOrigemRecursos"
        Me.chkImprimirOrigemRecursos.Size = New System.Drawing.Size(179, 18)
        Me.chkImprimirOrigemRecursos.TabIndex = 21
        Me.chkImprimirOrigemRecursos.Text = "Imprimir a &Origem dos Recursos"
        Me.chkImprimirOrigemRecursos.UseVisualStyleBackColor = False
        '
        'chkImprimeLDO
        '
        Me.chkImprimeLDO.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeLDO.Enabled = False
        Me.chkImprimeLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeLDO.Location = New System.Drawing.Point(32, 264)
        Me.chkImprimeLDO.Name = "chkImprimeLDO"
        Me.chkImprimeLDO.Size = New System.Drawing.Size(179, 18)
        Me.chkImprimeLDO.TabIndex = 22
        Me.chkImprimeLDO.Text = "Imprimir os Anos &Subsequentes "
        Me.chkImprimeLDO.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "1º"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 13)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "2º"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "3º"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "4º"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "5º"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 13)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "6º"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 212)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 13)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "9º"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 188)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 13)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "8º"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 164)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 13)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "7º"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Campos"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.Sign = True
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 25
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Conteúdos "
        SuGridColumn2.HelpButton = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "00000000000000000"
        SuGridColumn2.Required = True
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.Sign = True
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 30
        SuGridColumn2.ZeroIsValid = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Descrição "
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.Sign = True
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 40
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.DefaultFormat
        Me.trgSelecao.Layouts.Add(SuGridLayout1)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.BeforeCurrent
        Me.trgSelecao.Location = New System.Drawing.Point(8, 16)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(611, 319)
        Me.trgSelecao.TabIndex = 11
        Me.trgSelecao.UserLayout = False
        '
        'FraListarCatEcon
        '
        Me.FraListarCatEcon.BackColor = System.Drawing.SystemColors.Control
        Me.FraListarCatEcon.Controls.Add(Me.spnnrNivel)
        Me.FraListarCatEcon.Controls.Add(Me.msknrNivel)
        Me.FraListarCatEcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraListarCatEcon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraListarCatEcon.Location = New System.Drawing.Point(625, 297)
        Me.FraListarCatEcon.Name = "FraListarCatEcon"
        Me.FraListarCatEcon.Size = New System.Drawing.Size(235, 38)
        Me.FraListarCatEcon.TabIndex = 23
        Me.FraListarCatEcon.TabStop = False
        Me.FraListarCatEcon.Text = "Listar Natureza da Despesa:"
        '
        'spnnrNivel
        '
        Me.spnnrNivel.Enabled = False
        Me.spnnrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnnrNivel.Location = New System.Drawing.Point(114, 15)
        Me.spnnrNivel.Max = 7
        Me.spnnrNivel.Min = 2
        Me.spnnrNivel.Name = "spnnrNivel"
        Me.spnnrNivel.Size = New System.Drawing.Size(13, 19)
        Me.spnnrNivel.TabIndex = 33
        Me.spnnrNivel.TabStop = False
        Me.spnnrNivel.Value = 2
        '
        'msknrNivel
        '
        Me.msknrNivel.Caption = "Até o Nível:"
        Me.msknrNivel.ConsiderNullAsZero = False
        Me.msknrNivel.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrNivel.Enabled = False
        Me.msknrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivel.KeyPreview = True
        Me.msknrNivel.Location = New System.Drawing.Point(26, 14)
        Me.msknrNivel.Mask = "0"
        Me.msknrNivel.Name = "msknrNivel"
        Me.msknrNivel.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrNivel.Size = New System.Drawing.Size(85, 20)
        Me.msknrNivel.TabIndex = 23
        '
        'fraLDO
        '
        Me.fraLDO.BackColor = System.Drawing.SystemColors.Control
        Me.fraLDO.Controls.Add(Me.mskDtReferencia)
        Me.fraLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLDO.Location = New System.Drawing.Point(8, 550)
        Me.fraLDO.Name = "fraLDO"
        Me.fraLDO.Size = New System.Drawing.Size(881, 42)
        Me.fraLDO.TabIndex = 26
        Me.fraLDO.TabStop = False
        Me.fraLDO.Text = "Seleção da LDO"
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Alignment = SUControls.SUMaskAlignment.Far
        Me.mskDtReferencia.Caption = "LDO:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDtReferencia.DescriptionLength = 25
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.HelpButton = True
        Me.mskDtReferencia.KeyPreview = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(16, 16)
        Me.mskDtReferencia.Mask = "####"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Size = New System.Drawing.Size(372, 20)
        Me.mskDtReferencia.TabIndex = 27
        '
        'fraPPA
        '
        Me.fraPPA.BackColor = System.Drawing.SystemColors.Control
        Me.fraPPA.Controls.Add(Me.ocxcdChavePrimaria)
        Me.fraPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPPA.Location = New System.Drawing.Point(8, 40)
        Me.fraPPA.Name = "fraPPA"
        Me.fraPPA.Size = New System.Drawing.Size(884, 45)
        Me.fraPPA.TabIndex = 1
        Me.fraPPA.TabStop = False
        Me.fraPPA.Text = " PPA "
        '
        'ocxcdChavePrimaria
        '
        Me.ocxcdChavePrimaria.Alignment = SUControls.SUMaskAlignment.Far
        Me.ocxcdChavePrimaria.Caption = "PPA:"
        Me.ocxcdChavePrimaria.ConsiderNullAsZero = False
        Me.ocxcdChavePrimaria.DataType = SUControls.SUMaskDataType.Integer
        Me.ocxcdChavePrimaria.DescriptionLength = 40
        Me.ocxcdChavePrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxcdChavePrimaria.HelpButton = True
        Me.ocxcdChavePrimaria.KeyPreview = True
        Me.ocxcdChavePrimaria.Location = New System.Drawing.Point(20, 14)
        Me.ocxcdChavePrimaria.Mask = "####"
        Me.ocxcdChavePrimaria.Name = "ocxcdChavePrimaria"
        Me.ocxcdChavePrimaria.Size = New System.Drawing.Size(536, 20)
        Me.ocxcdChavePrimaria.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(896, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmProgResumidoPPA
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(896, 523)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraUnidadeGestora)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.fraLDO)
        Me.Controls.Add(Me.fraPPA)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(136, 127)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProgResumidoPPA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Metas das Ações do Programa de Governo"
        Me.fraUnidadeGestora.ResumeLayout(False)
        CType(Me.mskcdGrupoUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.fraConsiderarDados.ResumeLayout(False)
        Me.fraPosicaoDados.ResumeLayout(False)
        Me.fraDadosVersao.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDadosReferencia.ResumeLayout(False)
        CType(Me.mskDtReferenciaAtualizada, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.FraAgrupamento.ResumeLayout(False)
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraListarCatEcon.ResumeLayout(False)
        CType(Me.spnnrNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraLDO.ResumeLayout(False)
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPPA.ResumeLayout(False)
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
