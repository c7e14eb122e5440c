<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPPASPAnexoIII
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optConsiderarDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optConsiderarDados_001, optConsiderarDados_000})
        optPosicaoDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optPosicaoDados_002, optPosicaoDados_001, optPosicaoDados_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPASPAnexoIII))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.chkListarAnalitico = New SUControls.SUCheckBox()
        Me.optInicial = New SUControls.SUOptionButton()
        Me.optAlteracaoProg = New SUControls.SUOptionButton()
        Me.optExclusao = New SUControls.SUOptionButton()
        Me.optInclusao = New SUControls.SUOptionButton()
        Me.fraSelecaoPPA = New SUControls.SUFrame()
        Me.ocxcdChavePrimaria = New SUControls.SUMask()
        Me.lblPPA = New SUControls.SULabel()
        Me.fraConsiderarDados = New SUControls.SUFrame()
        Me.optConsiderarDados_001 = New SUControls.SUOptionButton()
        Me.optConsiderarDados_000 = New SUControls.SUOptionButton()
        Me.fraPosicaoDados = New SUControls.SUFrame()
        Me.fraDadosReferencia = New SUControls.SUFrame()
        Me.mskDtReferencia = New SUControls.SUMask()
        Me.fraDadosVersao = New SUControls.SUFrame()
        Me.chkListarDadosAcumulados = New SUControls.SUCheckBox()
        Me.mskNrVersao = New SUControls.SUMask()
        Me.lblStatus = New SUControls.SULabel()
        Me.optPosicaoDados_002 = New SUControls.SUOptionButton()
        Me.optPosicaoDados_001 = New SUControls.SUOptionButton()
        Me.optPosicaoDados_000 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame1.SuspendLayout()
        Me.fraSelecaoPPA.SuspendLayout()
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraConsiderarDados.SuspendLayout()
        Me.fraPosicaoDados.SuspendLayout()
        Me.fraDadosReferencia.SuspendLayout()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDadosVersao.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkListarAnalitico)
        Me.Frame1.Controls.Add(Me.optInicial)
        Me.Frame1.Controls.Add(Me.optAlteracaoProg)
        Me.Frame1.Controls.Add(Me.optExclusao)
        Me.Frame1.Controls.Add(Me.optInclusao)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(351, 344)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(347, 57)
        Me.Frame1.TabIndex = 9
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Dados a Listar"
        '
        'chkListarAnalitico
        '
        Me.chkListarAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarAnalitico.Location = New System.Drawing.Point(264, 19)
        Me.chkListarAnalitico.Name = "chkListarAnalitico"
        Me.chkListarAnalitico.Size = New System.Drawing.Size(77, 18)
        Me.chkListarAnalitico.TabIndex = 14
        Me.chkListarAnalitico.Text = "Análitico"
        Me.chkListarAnalitico.UseVisualStyleBackColor = False
        '
        'optInicial
        '
        Me.optInicial.BackColor = System.Drawing.SystemColors.Control
        Me.optInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInicial.Location = New System.Drawing.Point(11, 16)
        Me.optInicial.Name = "optInicial"
        Me.optInicial.Size = New System.Drawing.Size(118, 18)
        Me.optInicial.TabIndex = 10
        Me.optInicial.TabStop = True
        Me.optInicial.Text = "&Todos"
        Me.optInicial.UseVisualStyleBackColor = False
        '
        'optAlteracaoProg
        '
        Me.optAlteracaoProg.BackColor = System.Drawing.SystemColors.Control
        Me.optAlteracaoProg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlteracaoProg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlteracaoProg.Location = New System.Drawing.Point(11, 33)
        Me.optAlteracaoProg.Name = "optAlteracaoProg"
        Me.optAlteracaoProg.Size = New System.Drawing.Size(118, 18)
        Me.optAlteracaoProg.TabIndex = 11
        Me.optAlteracaoProg.TabStop = True
        Me.optAlteracaoProg.Text = "S&omente Alterados"
        Me.optAlteracaoProg.UseVisualStyleBackColor = False
        '
        'optExclusao
        '
        Me.optExclusao.BackColor = System.Drawing.SystemColors.Control
        Me.optExclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExclusao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExclusao.Location = New System.Drawing.Point(134, 34)
        Me.optExclusao.Name = "optExclusao"
        Me.optExclusao.Size = New System.Drawing.Size(115, 18)
        Me.optExclusao.TabIndex = 13
        Me.optExclusao.TabStop = True
        Me.optExclusao.Text = "Somente E&xtintos"
        Me.optExclusao.UseVisualStyleBackColor = False
        '
        'optInclusao
        '
        Me.optInclusao.BackColor = System.Drawing.SystemColors.Control
        Me.optInclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInclusao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInclusao.Location = New System.Drawing.Point(134, 19)
        Me.optInclusao.Name = "optInclusao"
        Me.optInclusao.Size = New System.Drawing.Size(115, 18)
        Me.optInclusao.TabIndex = 12
        Me.optInclusao.TabStop = True
        Me.optInclusao.Text = "So&mente Incluídos"
        Me.optInclusao.UseVisualStyleBackColor = False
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
        Me.ocxcdChavePrimaria.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.ocxcdChavePrimaria.Caption = "PPA:"
        Me.ocxcdChavePrimaria.ConsiderNullAsZero = False
        Me.ocxcdChavePrimaria.DataType = SUControls.SUMaskDataType.Int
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
        Me.lblPPA.Size = New System.Drawing.Size(469, 13)
        Me.lblPPA.TabIndex = 20
        '
        'fraConsiderarDados
        '
        Me.fraConsiderarDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_001)
        Me.fraConsiderarDados.Controls.Add(Me.optConsiderarDados_000)
        Me.fraConsiderarDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraConsiderarDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraConsiderarDados.Location = New System.Drawing.Point(8, 344)
        Me.fraConsiderarDados.Name = "fraConsiderarDados"
        Me.fraConsiderarDados.Size = New System.Drawing.Size(337, 57)
        Me.fraConsiderarDados.TabIndex = 7
        Me.fraConsiderarDados.TabStop = False
        Me.fraConsiderarDados.Text = "Considerar os Dados"
        '
        'optConsiderarDados_001
        '
        Me.optConsiderarDados_001.BackColor = System.Drawing.SystemColors.Control
        Me.optConsiderarDados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConsiderarDados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConsiderarDados_001.Location = New System.Drawing.Point(16, 32)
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
        Me.fraPosicaoDados.Location = New System.Drawing.Point(8, 104)
        Me.fraPosicaoDados.Name = "fraPosicaoDados"
        Me.fraPosicaoDados.Size = New System.Drawing.Size(689, 233)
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
        Me.fraDadosReferencia.Location = New System.Drawing.Point(32, 168)
        Me.fraDadosReferencia.Name = "fraDadosReferencia"
        Me.fraDadosReferencia.Size = New System.Drawing.Size(641, 57)
        Me.fraDadosReferencia.TabIndex = 6
        Me.fraDadosReferencia.TabStop = False
        Me.fraDadosReferencia.Text = "Dados de Referência"
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskDtReferencia.Caption = "Data:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtReferencia.Enabled = False
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.HelpButton = True
        Me.mskDtReferencia.KeyPreview = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(29, 24)
        Me.mskDtReferencia.Mask = "DD/MM/YYYY"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtReferencia.Size = New System.Drawing.Size(134, 20)
        Me.mskDtReferencia.TabIndex = 7
        Me.mskDtReferencia.Version = SUControls.SUMaskButton.Push
        '
        'fraDadosVersao
        '
        Me.fraDadosVersao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosVersao.Controls.Add(Me.chkListarDadosAcumulados)
        Me.fraDadosVersao.Controls.Add(Me.mskNrVersao)
        Me.fraDadosVersao.Controls.Add(Me.lblStatus)
        Me.fraDadosVersao.Enabled = False
        Me.fraDadosVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosVersao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosVersao.Location = New System.Drawing.Point(32, 64)
        Me.fraDadosVersao.Name = "fraDadosVersao"
        Me.fraDadosVersao.Size = New System.Drawing.Size(641, 73)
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
        Me.chkListarDadosAcumulados.Location = New System.Drawing.Point(24, 48)
        Me.chkListarDadosAcumulados.Name = "chkListarDadosAcumulados"
        Me.chkListarDadosAcumulados.Size = New System.Drawing.Size(291, 18)
        Me.chkListarDadosAcumulados.TabIndex = 5
        Me.chkListarDadosAcumulados.Text = "Li&star dados acumulados até a Alteração Legal"
        Me.chkListarDadosAcumulados.UseVisualStyleBackColor = False
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.mskNrVersao.Caption = "Número:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.Int
        Me.mskNrVersao.Enabled = False
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(16, 24)
        Me.mskNrVersao.Mask = "######"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(147, 20)
        Me.mskNrVersao.TabIndex = 4
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(168, 24)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(461, 13)
        Me.lblStatus.TabIndex = 16
        '
        'optPosicaoDados_002
        '
        Me.optPosicaoDados_002.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_002.Location = New System.Drawing.Point(16, 144)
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
        Me.optPosicaoDados_001.Location = New System.Drawing.Point(16, 40)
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
        Me.optPosicaoDados_000.Location = New System.Drawing.Point(16, 24)
        Me.optPosicaoDados_000.Name = "optPosicaoDados_000"
        Me.optPosicaoDados_000.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_000.TabIndex = 2
        Me.optPosicaoDados_000.TabStop = True
        Me.optPosicaoDados_000.Text = "I&nicial (dados originais)"
        Me.optPosicaoDados_000.UseVisualStyleBackColor = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(705, 39)
        Me.sbbButtonBar.TabIndex = 0

        '
        'frmPPASPAnexoIII
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(705, 405)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fraSelecaoPPA)
        Me.Controls.Add(Me.fraConsiderarDados)
        Me.Controls.Add(Me.fraPosicaoDados)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(47, 185)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPASPAnexoIII"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo III - Un. Exec. e Ações Voltadas ao Desenv. do Prog. Governamental "
        Me.Frame1.ResumeLayout(False)
        Me.fraSelecaoPPA.ResumeLayout(False)
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraConsiderarDados.ResumeLayout(False)
        Me.fraPosicaoDados.ResumeLayout(False)
        Me.fraDadosReferencia.ResumeLayout(False)
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDadosVersao.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#Region "Glb Hiden Controls"
    '************* INICIO - Controles criados para compatibizar as chamadas            *************

    Public optConsiderarDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optPosicaoDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

#End Region


    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optInicial As SUControls.SUOptionButton
    Public WithEvents optAlteracaoProg As SUControls.SUOptionButton
    Public WithEvents optExclusao As SUControls.SUOptionButton
    Public WithEvents optInclusao As SUControls.SUOptionButton
    Public WithEvents fraSelecaoPPA As SUControls.SUFrame
    Public WithEvents ocxcdChavePrimaria As SUControls.SUMask
    Public WithEvents lblPPA As SUControls.SULabel
    Public WithEvents fraConsiderarDados As SUControls.SUFrame
    Public WithEvents optConsiderarDados_001 As SUControls.SUOptionButton
    Public WithEvents optConsiderarDados_000 As SUControls.SUOptionButton
    Public WithEvents fraPosicaoDados As SUControls.SUFrame
    Public WithEvents fraDadosReferencia As SUControls.SUFrame
    Public WithEvents mskDtReferencia As SUControls.SUMask
    Public WithEvents fraDadosVersao As SUControls.SUFrame
    Public WithEvents chkListarDadosAcumulados As SUControls.SUCheckBox
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents lblStatus As SUControls.SULabel
    Public WithEvents optPosicaoDados_002 As SUControls.SUOptionButton
    Public WithEvents optPosicaoDados_001 As SUControls.SUOptionButton
    Public WithEvents optPosicaoDados_000 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents chkListarAnalitico As SUControls.SUCheckBox
End Class
