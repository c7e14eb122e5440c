<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPARelPropostaProgramaSetAcoes
#Region " Windows Form Designer generated code "

    Inherits SUControls.SUForm

    'Control array declaration
    Public optConsiderarDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optPosicaoDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()

        Me.optConsiderarDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {Me.optConsiderarDados_001, Me.optConsiderarDados_000})
        Me.optPosicaoDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {Me.optPosicaoDados_002, Me.optPosicaoDados_001, Me.optPosicaoDados_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPARelPropostaProgramaSetAcoes))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraSelecaoPPA = New SUControls.SUFrame
        Me.ocxcdChavePrimaria = New SUControls.SUMask
        Me.fraConsiderarDados = New SUControls.SUFrame
        Me.optConsiderarDados_001 = New SUControls.SUOptionButton
        Me.optConsiderarDados_000 = New SUControls.SUOptionButton
        Me.fraPosicaoDados = New SUControls.SUFrame
        Me.fraDadosReferencia = New SUControls.SUFrame
        Me.mskDtReferencia = New SUControls.SUMask
        Me.fraDadosVersao = New SUControls.SUFrame
        Me.chkListarDadosAcumulados = New SUControls.SUCheckBox
        Me.mskNrVersao = New SUControls.SUMask
        Me.optPosicaoDados_002 = New SUControls.SUOptionButton
        Me.optPosicaoDados_001 = New SUControls.SUOptionButton
        Me.optPosicaoDados_000 = New SUControls.SUOptionButton
        Me.fraFiltros = New SUControls.SUFrame
        Me.cboExercicio = New SUControls.SUComboBox
        Me.mskcdPrograma = New SUControls.SUMask
        Me.mskcdGrupoUG = New SUControls.SUMask
        Me.mskClassificacaoInstitucional = New SUControls.SUMask
        Me.lblExercicio = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraOrdenacao = New SUControls.SUFrame
        Me.optClassificacaoPrograma_1 = New SUControls.SUOptionButton
        Me.optProgramaClassificacao = New SUControls.SUOptionButton
        Me.fraListar = New SUControls.SUFrame
        Me.chkListarAnalitico = New SUControls.SUCheckBox
        Me.chkLocalizadorGasto = New SUControls.SUCheckBox
        Me.chkObjetivoODS = New SUControls.SUCheckBox
        Me.chkDetalhamentoAcoes = New SUControls.SUCheckBox
        Me.chkIndicadoresPrograma = New SUControls.SUCheckBox
        Me.chkInformacoesAdicPrograma = New SUControls.SUCheckBox
        Me.fraSelecaoPPA.SuspendLayout()
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraConsiderarDados.SuspendLayout()
        Me.fraPosicaoDados.SuspendLayout()
        Me.fraDadosReferencia.SuspendLayout()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDadosVersao.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltros.SuspendLayout()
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
        Me.fraSelecaoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecaoPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecaoPPA.Location = New System.Drawing.Point(8, 40)
        Me.fraSelecaoPPA.Name = "fraSelecaoPPA"
        Me.fraSelecaoPPA.Size = New System.Drawing.Size(689, 44)
        Me.fraSelecaoPPA.TabIndex = 0
        Me.fraSelecaoPPA.TabStop = False
        Me.fraSelecaoPPA.Text = "Seleção do PPA"
        '
        'ocxcdChavePrimaria
        '
        Me.ocxcdChavePrimaria.Alignment = CType(SUControls.SUMaskAlignment.cagTipoAlinhamentoEsquerda, SUControls.SUMaskAlignment)
        Me.ocxcdChavePrimaria.Caption = "PPA:"
        Me.ocxcdChavePrimaria.ConsiderNullAsZero = False
        Me.ocxcdChavePrimaria.DataType = CType(SUControls.SUMaskDataType.cagTypeInteger, SUControls.SUMaskDataType)
        Me.ocxcdChavePrimaria.DescriptionLength = 30
        Me.ocxcdChavePrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxcdChavePrimaria.HelpButton = True
        Me.ocxcdChavePrimaria.KeyPreview = True
        Me.ocxcdChavePrimaria.Location = New System.Drawing.Point(16, 19)
        Me.ocxcdChavePrimaria.Mask = "####"
        Me.ocxcdChavePrimaria.Name = "ocxcdChavePrimaria"
        Me.ocxcdChavePrimaria.Size = New System.Drawing.Size(424, 20)
        Me.ocxcdChavePrimaria.TabIndex = 1
        '
        'fraConsiderarDados
        '
        Me.fraConsiderarDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_001)
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_000)
        Me.fraConsiderarDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraConsiderarDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraConsiderarDados.Location = New System.Drawing.Point(8, 294)
        Me.fraConsiderarDados.Name = "fraConsiderarDados"
        Me.fraConsiderarDados.Size = New System.Drawing.Size(689, 38)
        Me.fraConsiderarDados.TabIndex = 2
        Me.fraConsiderarDados.TabStop = False
        Me.fraConsiderarDados.Text = "Considerar os Dados"
        '
        'optConsiderarDados_001
        '
        Me.optConsiderarDados_001.BackColor = System.Drawing.SystemColors.Control
        Me.optConsiderarDados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConsiderarDados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConsiderarDados_001.Location = New System.Drawing.Point(233, 16)
        Me.optConsiderarDados_001.Name = "optConsiderarDados_001"
        Me.optConsiderarDados_001.Size = New System.Drawing.Size(211, 18)
        Me.optConsiderarDados_001.TabIndex = 9
        Me.optConsiderarDados_001.TabStop = True
        Me.optConsiderarDados_001.Text = "Aprova&do pelo Legislativo"
        Me.optConsiderarDados_001.UseVisualStyleBackColor = False
        '
        'optConsiderarDados_000
        '
        Me.optConsiderarDados_000.BackColor = System.Drawing.SystemColors.Control
        Me.optConsiderarDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConsiderarDados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConsiderarDados_000.Location = New System.Drawing.Point(16, 16)
        Me.optConsiderarDados_000.Name = "optConsiderarDados_000"
        Me.optConsiderarDados_000.Size = New System.Drawing.Size(211, 18)
        Me.optConsiderarDados_000.TabIndex = 8
        Me.optConsiderarDados_000.TabStop = True
        Me.optConsiderarDados_000.Text = "En&viado ao Legislativo"
        Me.optConsiderarDados_000.UseVisualStyleBackColor = False
        '
        'fraPosicaoDados
        '
        Me.fraPosicaoDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraPosicaoDados.Controls.Add(Me.fraDadosReferencia)
        Me.fraPosicaoDados.Controls.Add(Me.fraDadosVersao)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_002)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_001)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_000)
        Me.fraPosicaoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPosicaoDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPosicaoDados.Location = New System.Drawing.Point(8, 85)
        Me.fraPosicaoDados.Name = "fraPosicaoDados"
        Me.fraPosicaoDados.Size = New System.Drawing.Size(689, 203)
        Me.fraPosicaoDados.TabIndex = 1
        Me.fraPosicaoDados.TabStop = False
        Me.fraPosicaoDados.Text = "Posição dos Dados"
        '
        'fraDadosReferencia
        '
        Me.fraDadosReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosReferencia.Controls.Add(Me.mskDtReferencia)
        Me.fraDadosReferencia.Enabled = False
        Me.fraDadosReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosReferencia.Location = New System.Drawing.Point(32, 153)
        Me.fraDadosReferencia.Name = "fraDadosReferencia"
        Me.fraDadosReferencia.Size = New System.Drawing.Size(647, 45)
        Me.fraDadosReferencia.TabIndex = 6
        Me.fraDadosReferencia.TabStop = False
        Me.fraDadosReferencia.Text = "Dados de Referência"
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Alignment = CType(SUControls.SUMaskAlignment.cagTipoAlinhamentoMeio, SUControls.SUMaskAlignment)
        Me.mskDtReferencia.Caption = "Data:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = CType(SUControls.SUMaskDataType.cagTypeDate, SUControls.SUMaskDataType)
        Me.mskDtReferencia.Enabled = False
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.HelpButton = True
        Me.mskDtReferencia.KeyPreview = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(29, 19)
        Me.mskDtReferencia.Mask = "DD/MM/YYYY"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Scrollbars = CType(SUControls.SUMaskScrollbars.cagScrollDireita, SUControls.SUMaskScrollbars)
        Me.mskDtReferencia.Size = New System.Drawing.Size(134, 20)
        Me.mskDtReferencia.TabIndex = 7
        Me.mskDtReferencia.Version = CType(SUControls.SUMaskButton.cagMask, SUControls.SUMaskButton)
        '
        'fraDadosVersao
        '
        Me.fraDadosVersao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosVersao.Controls.Add(Me.chkListarDadosAcumulados)
        Me.fraDadosVersao.Controls.Add(Me.mskNrVersao)
        Me.fraDadosVersao.Enabled = False
        Me.fraDadosVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosVersao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosVersao.Location = New System.Drawing.Point(32, 59)
        Me.fraDadosVersao.Name = "fraDadosVersao"
        Me.fraDadosVersao.Size = New System.Drawing.Size(647, 64)
        Me.fraDadosVersao.TabIndex = 3
        Me.fraDadosVersao.TabStop = False
        Me.fraDadosVersao.Text = "Dados da Versão"
        '
        'chkListarDadosAcumulados
        '
        Me.chkListarDadosAcumulados.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarDadosAcumulados.Checked = True
        Me.chkListarDadosAcumulados.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarDadosAcumulados.Enabled = False
        Me.chkListarDadosAcumulados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarDadosAcumulados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarDadosAcumulados.Location = New System.Drawing.Point(20, 42)
        Me.chkListarDadosAcumulados.Name = "chkListarDadosAcumulados"
        Me.chkListarDadosAcumulados.Size = New System.Drawing.Size(291, 18)
        Me.chkListarDadosAcumulados.TabIndex = 5
        Me.chkListarDadosAcumulados.Text = "Li&star dados acumulados até a Alteração Legal"
        Me.chkListarDadosAcumulados.UseVisualStyleBackColor = False
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = CType(SUControls.SUMaskAlignment.cagTipoAlinhamentoEsquerda, SUControls.SUMaskAlignment)
        Me.mskNrVersao.Caption = "Número:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = CType(SUControls.SUMaskDataType.cagTypeInteger, SUControls.SUMaskDataType)
        Me.mskNrVersao.DescriptionLength = 30
        Me.mskNrVersao.Enabled = False
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(16, 19)
        Me.mskNrVersao.Mask = "######"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(455, 20)
        Me.mskNrVersao.TabIndex = 4
        '
        'optPosicaoDados_002
        '
        Me.optPosicaoDados_002.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_002.Location = New System.Drawing.Point(16, 129)
        Me.optPosicaoDados_002.Name = "optPosicaoDados_002"
        Me.optPosicaoDados_002.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_002.TabIndex = 6
        Me.optPosicaoDados_002.TabStop = True
        Me.optPosicaoDados_002.Text = "&Atualizada (última alteração aprovada)"
        Me.optPosicaoDados_002.UseVisualStyleBackColor = False
        '
        'optPosicaoDados_001
        '
        Me.optPosicaoDados_001.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_001.Location = New System.Drawing.Point(16, 35)
        Me.optPosicaoDados_001.Name = "optPosicaoDados_001"
        Me.optPosicaoDados_001.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_001.TabIndex = 3
        Me.optPosicaoDados_001.TabStop = True
        Me.optPosicaoDados_001.Text = "&Específica"
        Me.optPosicaoDados_001.UseVisualStyleBackColor = False
        '
        'optPosicaoDados_000
        '
        Me.optPosicaoDados_000.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_000.Checked = True
        Me.optPosicaoDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_000.Location = New System.Drawing.Point(16, 19)
        Me.optPosicaoDados_000.Name = "optPosicaoDados_000"
        Me.optPosicaoDados_000.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_000.TabIndex = 2
        Me.optPosicaoDados_000.TabStop = True
        Me.optPosicaoDados_000.Text = "I&nicial (dados originais)"
        Me.optPosicaoDados_000.UseVisualStyleBackColor = False
        '
        'fraFiltros
        '
        Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltros.Controls.Add(Me.cboExercicio)
        Me.fraFiltros.Controls.Add(Me.mskcdPrograma)
        Me.fraFiltros.Controls.Add(Me.mskcdGrupoUG)
        Me.fraFiltros.Controls.Add(Me.mskClassificacaoInstitucional)
        Me.fraFiltros.Controls.Add(Me.lblExercicio)
        Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltros.Location = New System.Drawing.Point(8, 338)
        Me.fraFiltros.Name = "fraFiltros"
        Me.fraFiltros.Size = New System.Drawing.Size(689, 118)
        Me.fraFiltros.TabIndex = 3
        Me.fraFiltros.TabStop = False
        Me.fraFiltros.Text = "Filtros"
        '
        'cboExercicio
        '
        Me.cboExercicio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboExercicio.Location = New System.Drawing.Point(140, 40)
        Me.cboExercicio.Name = "cboExercicio"
        Me.cboExercicio.Size = New System.Drawing.Size(73, 21)
        Me.cboExercicio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboExercicio.TabIndex = 11
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = CType(SUControls.SUMaskAlignment.cagTipoAlinhamentoEsquerda, SUControls.SUMaskAlignment)
        Me.mskcdPrograma.Caption = "Programa:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = CType(SUControls.SUMaskDataType.cagTypeInteger, SUControls.SUMaskDataType)
        Me.mskcdPrograma.DescriptionLength = 40
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.KeyPreview = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(84, 88)
        Me.mskcdPrograma.Mask = "####0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Size = New System.Drawing.Size(595, 20)
        Me.mskcdPrograma.TabIndex = 13
        '
        'mskcdGrupoUG
        '
        Me.mskcdGrupoUG.Alignment = CType(SUControls.SUMaskAlignment.cagTipoAlinhamentoEsquerda, SUControls.SUMaskAlignment)
        Me.mskcdGrupoUG.Caption = "Unidade Gestora:"
        Me.mskcdGrupoUG.ConsiderNullAsZero = False
        Me.mskcdGrupoUG.DataType = CType(SUControls.SUMaskDataType.cagTypeInteger, SUControls.SUMaskDataType)
        Me.mskcdGrupoUG.DescriptionLength = 30
        Me.mskcdGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoUG.HelpButton = True
        Me.mskcdGrupoUG.KeyPreview = True
        Me.mskcdGrupoUG.Location = New System.Drawing.Point(48, 16)
        Me.mskcdGrupoUG.Mask = "0000"
        Me.mskcdGrupoUG.Name = "mskcdGrupoUG"
        Me.mskcdGrupoUG.Size = New System.Drawing.Size(522, 20)
        Me.mskcdGrupoUG.TabIndex = 10
        '
        'mskClassificacaoInstitucional
        '
        Me.mskClassificacaoInstitucional.Alignment = CType(SUControls.SUMaskAlignment.cagTipoAlinhamentoEsquerda, SUControls.SUMaskAlignment)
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
        'lblExercicio
        '
        Me.lblExercicio.BackColor = System.Drawing.SystemColors.Control
        Me.lblExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExercicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExercicio.Location = New System.Drawing.Point(82, 43)
        Me.lblExercicio.Name = "lblExercicio"
        Me.lblExercicio.Size = New System.Drawing.Size(55, 17)
        Me.lblExercicio.TabIndex = 18
        Me.lblExercicio.Text = "Exercício:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(VBLibrary.VBRUN.AlignConstants.vbAlignTop, VBLibrary.VBRUN.AlignConstants)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(704, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraOrdenacao
        '
        Me.fraOrdenacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdenacao.Controls.Add(Me.optClassificacaoPrograma_1)
        Me.fraOrdenacao.Controls.Add(Me.optProgramaClassificacao)
        Me.fraOrdenacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdenacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdenacao.Location = New System.Drawing.Point(9, 464)
        Me.fraOrdenacao.Name = "fraOrdenacao"
        Me.fraOrdenacao.Size = New System.Drawing.Size(238, 76)
        Me.fraOrdenacao.TabIndex = 4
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
        Me.fraListar.Controls.Add(Me.chkListarAnalitico)
        Me.fraListar.Controls.Add(Me.chkLocalizadorGasto)
        Me.fraListar.Controls.Add(Me.chkObjetivoODS)
        Me.fraListar.Controls.Add(Me.chkDetalhamentoAcoes)
        Me.fraListar.Controls.Add(Me.chkIndicadoresPrograma)
        Me.fraListar.Controls.Add(Me.chkInformacoesAdicPrograma)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(253, 464)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(444, 76)
        Me.fraListar.TabIndex = 5
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkListarAnalitico
        '
        Me.chkListarAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarAnalitico.Location = New System.Drawing.Point(231, 52)
        Me.chkListarAnalitico.Name = "chkListarAnalitico"
        Me.chkListarAnalitico.Size = New System.Drawing.Size(203, 18)
        Me.chkListarAnalitico.TabIndex = 20
        Me.chkListarAnalitico.Text = "Análitico"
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
        Me.chkLocalizadorGasto.TabIndex = 2
        Me.chkLocalizadorGasto.Text = "Localizador do &Gasto"
        Me.chkLocalizadorGasto.UseVisualStyleBackColor = False
        '
        'chkObjetivoODS
        '
        Me.chkObjetivoODS.BackColor = System.Drawing.SystemColors.Control
        Me.chkObjetivoODS.Checked = True
        Me.chkObjetivoODS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkObjetivoODS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkObjetivoODS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkObjetivoODS.Location = New System.Drawing.Point(231, 16)
        Me.chkObjetivoODS.Name = "chkObjetivoODS"
        Me.chkObjetivoODS.Size = New System.Drawing.Size(203, 18)
        Me.chkObjetivoODS.TabIndex = 3
        Me.chkObjetivoODS.Text = "&Objetivo ODS"
        Me.chkObjetivoODS.UseVisualStyleBackColor = False
        Me.chkObjetivoODS.Visible = False
        '
        'chkDetalhamentoAcoes
        '
        Me.chkDetalhamentoAcoes.BackColor = System.Drawing.SystemColors.Control
        Me.chkDetalhamentoAcoes.Checked = True
        Me.chkDetalhamentoAcoes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDetalhamentoAcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDetalhamentoAcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDetalhamentoAcoes.Location = New System.Drawing.Point(231, 34)
        Me.chkDetalhamentoAcoes.Name = "chkDetalhamentoAcoes"
        Me.chkDetalhamentoAcoes.Size = New System.Drawing.Size(203, 18)
        Me.chkDetalhamentoAcoes.TabIndex = 4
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
        Me.chkIndicadoresPrograma.TabIndex = 1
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
        Me.chkInformacoesAdicPrograma.TabIndex = 0
        Me.chkInformacoesAdicPrograma.Text = "Infor&mações adicionais do Programa"
        Me.chkInformacoesAdicPrograma.UseVisualStyleBackColor = False
        '
        'frmPPARelPropostaProgramaSetAcoes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(704, 543)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraOrdenacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSelecaoPPA)
        Me.Controls.Add(Me.fraConsiderarDados)
        Me.Controls.Add(Me.fraPosicaoDados)
        Me.Controls.Add(Me.fraFiltros)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(419, 114)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPARelPropostaProgramaSetAcoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Proposta de Programa - Identificação das Ações"
        Me.fraSelecaoPPA.ResumeLayout(False)
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraConsiderarDados.ResumeLayout(False)
        Me.fraPosicaoDados.ResumeLayout(False)
        Me.fraDadosReferencia.ResumeLayout(False)
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDadosVersao.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltros.ResumeLayout(False)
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
    Public WithEvents fraConsiderarDados As SUControls.SUFrame
    Public WithEvents optConsiderarDados_001 As SUControls.SUOptionButton
    Public WithEvents optConsiderarDados_000 As SUControls.SUOptionButton
    Public WithEvents fraPosicaoDados As SUControls.SUFrame
    Public WithEvents fraDadosReferencia As SUControls.SUFrame
    Public WithEvents mskDtReferencia As SUControls.SUMask
    Public WithEvents fraDadosVersao As SUControls.SUFrame
    Public WithEvents chkListarDadosAcumulados As SUControls.SUCheckBox
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents optPosicaoDados_002 As SUControls.SUOptionButton
    Public WithEvents optPosicaoDados_001 As SUControls.SUOptionButton
    Public WithEvents optPosicaoDados_000 As SUControls.SUOptionButton
    Public WithEvents fraFiltros As SUControls.SUFrame
    Public WithEvents cboExercicio As SUControls.SUComboBox
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents mskcdGrupoUG As SUControls.SUMask
    Public WithEvents mskClassificacaoInstitucional As SUControls.SUMask
    Public WithEvents lblExercicio As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraOrdenacao As SUControls.SUFrame
    Public WithEvents optClassificacaoPrograma_1 As SUControls.SUOptionButton
    Public WithEvents optProgramaClassificacao As SUControls.SUOptionButton
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkObjetivoODS As SUControls.SUCheckBox
    Public WithEvents chkDetalhamentoAcoes As SUControls.SUCheckBox
    Public WithEvents chkIndicadoresPrograma As SUControls.SUCheckBox
    Public WithEvents chkInformacoesAdicPrograma As SUControls.SUCheckBox
    Public WithEvents chkLocalizadorGasto As SUControls.SUCheckBox
    Public WithEvents chkListarAnalitico As SUControls.SUCheckBox
#End Region
End Class
