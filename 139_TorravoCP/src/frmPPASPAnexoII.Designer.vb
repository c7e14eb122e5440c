<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPASPAnexoII
    Inherits SUControls.SUForm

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

    Public optPosicaoDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optConsiderarDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPASPAnexoII))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraPosicaoDados = New SUControls.SUFrame()
        Me.optPosicaoDados_000 = New SUControls.SUOptionButton()
        Me.optPosicaoDados_001 = New SUControls.SUOptionButton()
        Me.optPosicaoDados_002 = New SUControls.SUOptionButton()
        Me.fraDadosVersao = New SUControls.SUFrame()
        Me.chkListarDadosAcumulados = New SUControls.SUCheckBox()
        Me.mskNrVersao = New SUControls.SUMask()
        Me.lblStatus = New SUControls.SULabel()
        Me.fraDadosReferencia = New SUControls.SUFrame()
        Me.mskDtReferencia = New SUControls.SUMask()
        Me.fraConsiderarDados = New SUControls.SUFrame()
        Me.optConsiderarDados_000 = New SUControls.SUOptionButton()
        Me.optConsiderarDados_001 = New SUControls.SUOptionButton()
        Me.fraSelecaoPPA = New SUControls.SUFrame()
        Me.ocxcdChavePrimaria = New SUControls.SUMask()
        Me.lblPPA = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.optInclusao = New SUControls.SUOptionButton()
        Me.optExclusao = New SUControls.SUOptionButton()
        Me.optAlteracaoProg = New SUControls.SUOptionButton()
        Me.optInicial = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraFiltros = New SUControls.SUFrame()
        Me.mskcdPrograma = New SUControls.SUMask()
        Me.mskClassificacaoInstitucional = New SUControls.SUMask()
        Me.mskcdGrupoUG = New SUControls.SUMask()
        Me.txtdsGrupoUG = New SUControls.SULabel()
        Me.lblClassificacaoInstitucional = New SUControls.SULabel()
        Me.lbldsPrograma = New SUControls.SULabel()
        Me.fraPosicaoDados.SuspendLayout()
        Me.fraDadosVersao.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDadosReferencia.SuspendLayout()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraConsiderarDados.SuspendLayout()
        Me.fraSelecaoPPA.SuspendLayout()
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.fraFiltros.SuspendLayout()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskClassificacaoInstitucional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPosicaoDados
        '
        Me.fraPosicaoDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraPosicaoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPosicaoDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPosicaoDados.Location = New System.Drawing.Point(8, 104)
        Me.fraPosicaoDados.Name = "fraPosicaoDados"
        Me.fraPosicaoDados.Size = New System.Drawing.Size(689, 233)
        Me.fraPosicaoDados.TabIndex = 1
        Me.fraPosicaoDados.Text = "Posição dos Dados"
        '
        'optPosicaoDados_000
        '
        Me.optPosicaoDados_000.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_000.Caption = "I&nicial (dados originais)"
        Me.optPosicaoDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_000.Location = New System.Drawing.Point(16, 24)
        Me.optPosicaoDados_000.Name = "optPosicaoDados_000"
        Me.optPosicaoDados_000.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_000.TabIndex = 1
        Me.optPosicaoDados_000.TabStop = True
        Me.optPosicaoDados_000.Value = True
        '
        'optPosicaoDados_001
        '
        Me.optPosicaoDados_001.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_001.Caption = "&Específica"
        Me.optPosicaoDados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_001.Location = New System.Drawing.Point(16, 40)
        Me.optPosicaoDados_001.Name = "optPosicaoDados_001"
        Me.optPosicaoDados_001.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_001.TabIndex = 2
        Me.optPosicaoDados_001.TabStop = True
        '
        'optPosicaoDados_002
        '
        Me.optPosicaoDados_002.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_002.Caption = "&Atualizada (última alteração aprovada)"
        Me.optPosicaoDados_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_002.Location = New System.Drawing.Point(16, 144)
        Me.optPosicaoDados_002.Name = "optPosicaoDados_002"
        Me.optPosicaoDados_002.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_002.TabIndex = 5
        Me.optPosicaoDados_002.TabStop = True
        '
        'fraDadosVersao
        '
        Me.fraDadosVersao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosVersao.Enabled = False
        Me.fraDadosVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosVersao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosVersao.Location = New System.Drawing.Point(32, 64)
        Me.fraDadosVersao.Name = "fraDadosVersao"
        Me.fraDadosVersao.Size = New System.Drawing.Size(641, 73)
        Me.fraDadosVersao.TabIndex = 3
        Me.fraDadosVersao.Text = "Dados da Versão"
        '
        'chkListarDadosAcumulados
        '
        Me.chkListarDadosAcumulados.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarDadosAcumulados.Enabled = False
        Me.chkListarDadosAcumulados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarDadosAcumulados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarDadosAcumulados.Location = New System.Drawing.Point(24, 48)
        Me.chkListarDadosAcumulados.Name = "chkListarDadosAcumulados"
        Me.chkListarDadosAcumulados.Size = New System.Drawing.Size(291, 18)
        Me.chkListarDadosAcumulados.TabIndex = 4
        Me.chkListarDadosAcumulados.Text = "Li&star dados acumulados até a Alteração Legal"
        Me.chkListarDadosAcumulados.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.[Rigth]
        Me.mskNrVersao.Caption = "Número:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrVersao.Enabled = False
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.Location = New System.Drawing.Point(16, 24)
        Me.mskNrVersao.Mask = "######"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(147, 19)
        Me.mskNrVersao.TabIndex = 3
        Me.mskNrVersao.Text = ""
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = False
        Me.lblStatus.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(168, 24)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(461, 13)
        Me.lblStatus.TabIndex = 21
        '
        'fraDadosReferencia
        '
        Me.fraDadosReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosReferencia.Enabled = False
        Me.fraDadosReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosReferencia.Location = New System.Drawing.Point(32, 168)
        Me.fraDadosReferencia.Name = "fraDadosReferencia"
        Me.fraDadosReferencia.Size = New System.Drawing.Size(641, 57)
        Me.fraDadosReferencia.TabIndex = 6
        Me.fraDadosReferencia.Text = "Dados de Referência"
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskDtReferencia.Caption = "Data:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtReferencia.Enabled = False
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.HelpButton = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(29, 24)
        Me.mskDtReferencia.Mask = "DD/MM/YYYY"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Scrollbars = SUControls.SUMaskScrollbars.Bar4
        Me.mskDtReferencia.Size = New System.Drawing.Size(134, 19)
        Me.mskDtReferencia.TabIndex = 6
        Me.mskDtReferencia.Text = ""
        Me.mskDtReferencia.Version = SUControls.SUMaskButton.CalendarEdit
        '
        'fraConsiderarDados
        '
        Me.fraConsiderarDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraConsiderarDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraConsiderarDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraConsiderarDados.Location = New System.Drawing.Point(8, 344)
        Me.fraConsiderarDados.Name = "fraConsiderarDados"
        Me.fraConsiderarDados.Size = New System.Drawing.Size(337, 57)
        Me.fraConsiderarDados.TabIndex = 7
        Me.fraConsiderarDados.Text = "Considerar os Dados"
        '
        'optConsiderarDados_000
        '
        Me.optConsiderarDados_000.BackColor = System.Drawing.SystemColors.Control
        Me.optConsiderarDados_000.Caption = "En&viado ao Legislativo"
        Me.optConsiderarDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConsiderarDados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConsiderarDados_000.Location = New System.Drawing.Point(16, 16)
        Me.optConsiderarDados_000.Name = "optConsiderarDados_000"
        Me.optConsiderarDados_000.Size = New System.Drawing.Size(211, 18)
        Me.optConsiderarDados_000.TabIndex = 7
        Me.optConsiderarDados_000.TabStop = True
        '
        'optConsiderarDados_001
        '
        Me.optConsiderarDados_001.BackColor = System.Drawing.SystemColors.Control
        Me.optConsiderarDados_001.Caption = "Aprova&do pelo Legislativo"
        Me.optConsiderarDados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConsiderarDados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConsiderarDados_001.Location = New System.Drawing.Point(16, 32)
        Me.optConsiderarDados_001.Name = "optConsiderarDados_001"
        Me.optConsiderarDados_001.Size = New System.Drawing.Size(211, 18)
        Me.optConsiderarDados_001.TabIndex = 8
        Me.optConsiderarDados_001.TabStop = True
        '
        'fraSelecaoPPA
        '
        Me.fraSelecaoPPA.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecaoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecaoPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecaoPPA.Location = New System.Drawing.Point(8, 40)
        Me.fraSelecaoPPA.Name = "fraSelecaoPPA"
        Me.fraSelecaoPPA.Size = New System.Drawing.Size(689, 57)
        Me.fraSelecaoPPA.TabIndex = 0
        Me.fraSelecaoPPA.Text = "Seleção do PPA"
        '
        'ocxcdChavePrimaria
        '
        Me.ocxcdChavePrimaria.Alignment = SUControls.SUMaskAlignment.[Rigth]
        Me.ocxcdChavePrimaria.Caption = "PPA:"
        Me.ocxcdChavePrimaria.ConsiderNullAsZero = False
        Me.ocxcdChavePrimaria.DataType = SUControls.SUMaskDataType.Numeric
        Me.ocxcdChavePrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxcdChavePrimaria.HelpButton = True
        Me.ocxcdChavePrimaria.Location = New System.Drawing.Point(16, 24)
        Me.ocxcdChavePrimaria.Mask = "####"
        Me.ocxcdChavePrimaria.Name = "ocxcdChavePrimaria"
        Me.ocxcdChavePrimaria.Size = New System.Drawing.Size(91, 19)
        Me.ocxcdChavePrimaria.TabIndex = 0
        Me.ocxcdChavePrimaria.Text = ""
        '
        'lblPPA
        '
        Me.lblPPA.AutoSize = False
        Me.lblPPA.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lblPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPPA.Location = New System.Drawing.Point(112, 24)
        Me.lblPPA.Name = "lblPPA"
        Me.lblPPA.Size = New System.Drawing.Size(469, 13)
        Me.lblPPA.TabIndex = 16
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(351, 344)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(347, 57)
        Me.Frame1.TabIndex = 9
        Me.Frame1.Text = "Dados a Listar"
        '
        'optInclusao
        '
        Me.optInclusao.BackColor = System.Drawing.SystemColors.Control
        Me.optInclusao.Caption = "So&mente Incluídos"
        Me.optInclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInclusao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInclusao.Location = New System.Drawing.Point(192, 16)
        Me.optInclusao.Name = "optInclusao"
        Me.optInclusao.Size = New System.Drawing.Size(133, 18)
        Me.optInclusao.TabIndex = 11
        Me.optInclusao.TabStop = True
        '
        'optExclusao
        '
        Me.optExclusao.BackColor = System.Drawing.SystemColors.Control
        Me.optExclusao.Caption = "Somente E&xtintos"
        Me.optExclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExclusao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExclusao.Location = New System.Drawing.Point(192, 32)
        Me.optExclusao.Name = "optExclusao"
        Me.optExclusao.Size = New System.Drawing.Size(133, 18)
        Me.optExclusao.TabIndex = 12
        Me.optExclusao.TabStop = True
        '
        'optAlteracaoProg
        '
        Me.optAlteracaoProg.BackColor = System.Drawing.SystemColors.Control
        Me.optAlteracaoProg.Caption = "S&omente Alterados"
        Me.optAlteracaoProg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlteracaoProg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlteracaoProg.Location = New System.Drawing.Point(16, 32)
        Me.optAlteracaoProg.Name = "optAlteracaoProg"
        Me.optAlteracaoProg.Size = New System.Drawing.Size(133, 18)
        Me.optAlteracaoProg.TabIndex = 10
        Me.optAlteracaoProg.TabStop = True
        '
        'optInicial
        '
        Me.optInicial.BackColor = System.Drawing.SystemColors.Control
        Me.optInicial.Caption = "&Todos"
        Me.optInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInicial.Location = New System.Drawing.Point(16, 16)
        Me.optInicial.Name = "optInicial"
        Me.optInicial.Size = New System.Drawing.Size(133, 18)
        Me.optInicial.TabIndex = 9
        Me.optInicial.TabStop = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(706, 39)
        Me.sbbButtonBar.TabIndex = 14
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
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
        'fraFiltros
        '
        Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltros.Location = New System.Drawing.Point(8, 408)
        Me.fraFiltros.Name = "fraFiltros"
        Me.fraFiltros.Size = New System.Drawing.Size(689, 97)
        Me.fraFiltros.TabIndex = 22
        Me.fraFiltros.Text = "Filtros"
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = SUControls.SUMaskAlignment.[Rigth]
        Me.mskcdPrograma.Caption = "Programa:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(84, 64)
        Me.mskcdPrograma.Mask = "####0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Size = New System.Drawing.Size(119, 19)
        Me.mskcdPrograma.TabIndex = 25
        Me.mskcdPrograma.Text = ""
        '
        'mskClassificacaoInstitucional
        '
        Me.mskClassificacaoInstitucional.Alignment = SUControls.SUMaskAlignment.[Rigth]
        Me.mskClassificacaoInstitucional.Caption = "Classificação Institucional:"
        Me.mskClassificacaoInstitucional.ConsiderNullAsZero = False
        Me.mskClassificacaoInstitucional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskClassificacaoInstitucional.HelpButton = True
        Me.mskClassificacaoInstitucional.Location = New System.Drawing.Point(8, 40)
        Me.mskClassificacaoInstitucional.Name = "mskClassificacaoInstitucional"
        Me.mskClassificacaoInstitucional.Size = New System.Drawing.Size(220, 19)
        Me.mskClassificacaoInstitucional.TabIndex = 24
        Me.mskClassificacaoInstitucional.Text = ""
        '
        'mskcdGrupoUG
        '
        Me.mskcdGrupoUG.Alignment = SUControls.SUMaskAlignment.[Rigth]
        Me.mskcdGrupoUG.Caption = "Unidade Gestora:"
        Me.mskcdGrupoUG.ConsiderNullAsZero = False
        Me.mskcdGrupoUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoUG.HelpButton = True
        Me.mskcdGrupoUG.Location = New System.Drawing.Point(48, 16)
        Me.mskcdGrupoUG.Mask = "0000"
        Me.mskcdGrupoUG.Name = "mskcdGrupoUG"
        Me.mskcdGrupoUG.Size = New System.Drawing.Size(150, 19)
        Me.mskcdGrupoUG.TabIndex = 23
        Me.mskcdGrupoUG.Text = ""
        '
        'txtdsGrupoUG
        '
        Me.txtdsGrupoUG.AutoSize = False
        Me.txtdsGrupoUG.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.txtdsGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsGrupoUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtdsGrupoUG.Location = New System.Drawing.Point(200, 16)
        Me.txtdsGrupoUG.Name = "txtdsGrupoUG"
        Me.txtdsGrupoUG.Size = New System.Drawing.Size(473, 15)
        Me.txtdsGrupoUG.TabIndex = 28
        '
        'lblClassificacaoInstitucional
        '
        Me.lblClassificacaoInstitucional.AutoSize = False
        Me.lblClassificacaoInstitucional.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lblClassificacaoInstitucional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassificacaoInstitucional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClassificacaoInstitucional.Location = New System.Drawing.Point(232, 40)
        Me.lblClassificacaoInstitucional.Name = "lblClassificacaoInstitucional"
        Me.lblClassificacaoInstitucional.Size = New System.Drawing.Size(441, 17)
        Me.lblClassificacaoInstitucional.TabIndex = 27
        '
        'lbldsPrograma
        '
        Me.lbldsPrograma.AutoSize = False
        Me.lbldsPrograma.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lbldsPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsPrograma.Location = New System.Drawing.Point(208, 64)
        Me.lbldsPrograma.Name = "lbldsPrograma"
        Me.lbldsPrograma.Size = New System.Drawing.Size(465, 15)
        Me.lbldsPrograma.TabIndex = 26
        '
        'frmPPASPAnexoII
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(706, 514)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(429, 95)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPPASPAnexoII"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Anexo II - Descrição dos Programas Governamentais/Metas/Custos"
        Me.Controls.Add(Me.fraPosicaoDados)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_000)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_001)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_002)
        Me.fraPosicaoDados.Controls.Add(Me.fraDadosVersao)
        Me.fraDadosVersao.Controls.Add(Me.chkListarDadosAcumulados)
        Me.fraDadosVersao.Controls.Add(Me.mskNrVersao)
        Me.fraDadosVersao.Controls.Add(Me.lblStatus)
        Me.fraPosicaoDados.Controls.Add(Me.fraDadosReferencia)
        Me.fraDadosReferencia.Controls.Add(Me.mskDtReferencia)
        Me.Controls.Add(Me.fraConsiderarDados)
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_000)
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_001)
        Me.Controls.Add(Me.fraSelecaoPPA)
        Me.fraSelecaoPPA.Controls.Add(Me.ocxcdChavePrimaria)
        Me.fraSelecaoPPA.Controls.Add(Me.lblPPA)
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.optInclusao)
        Me.Frame1.Controls.Add(Me.optExclusao)
        Me.Frame1.Controls.Add(Me.optAlteracaoProg)
        Me.Frame1.Controls.Add(Me.optInicial)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraFiltros)
        Me.fraFiltros.Controls.Add(Me.mskcdPrograma)
        Me.fraFiltros.Controls.Add(Me.mskClassificacaoInstitucional)
        Me.fraFiltros.Controls.Add(Me.mskcdGrupoUG)
        Me.fraFiltros.Controls.Add(Me.txtdsGrupoUG)
        Me.fraFiltros.Controls.Add(Me.lblClassificacaoInstitucional)
        Me.fraFiltros.Controls.Add(Me.lbldsPrograma)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraPosicaoDados.ResumeLayout(False)
        Me.fraDadosVersao.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDadosReferencia.ResumeLayout(False)
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraConsiderarDados.ResumeLayout(False)
        Me.fraSelecaoPPA.ResumeLayout(False)
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.fraFiltros.ResumeLayout(False)
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskClassificacaoInstitucional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraPosicaoDados As SUControls.SUFrame
    Public WithEvents optPosicaoDados_000 As SUControls.SUOptionButton
    Public WithEvents optPosicaoDados_001 As SUControls.SUOptionButton
    Public WithEvents optPosicaoDados_002 As SUControls.SUOptionButton
    Public WithEvents fraDadosVersao As SUControls.SUFrame
    Public WithEvents chkListarDadosAcumulados As SUControls.SUCheckBox
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents lblStatus As SUControls.SULabel
    Public WithEvents fraDadosReferencia As SUControls.SUFrame
    Public WithEvents mskDtReferencia As SUControls.SUMask
    Public WithEvents fraConsiderarDados As SUControls.SUFrame
    Public WithEvents optConsiderarDados_000 As SUControls.SUOptionButton
    Public WithEvents optConsiderarDados_001 As SUControls.SUOptionButton
    Public WithEvents fraSelecaoPPA As SUControls.SUFrame
    Public WithEvents ocxcdChavePrimaria As SUControls.SUMask
    Public WithEvents lblPPA As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optInclusao As SUControls.SUOptionButton
    Public WithEvents optExclusao As SUControls.SUOptionButton
    Public WithEvents optAlteracaoProg As SUControls.SUOptionButton
    Public WithEvents optInicial As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraFiltros As SUControls.SUFrame
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents mskClassificacaoInstitucional As SUControls.SUMask
    Public WithEvents mskcdGrupoUG As SUControls.SUMask
    Public WithEvents txtdsGrupoUG As SUControls.SULabel
    Public WithEvents lblClassificacaoInstitucional As SUControls.SULabel
    Public WithEvents lbldsPrograma As SUControls.SULabel
End Class
