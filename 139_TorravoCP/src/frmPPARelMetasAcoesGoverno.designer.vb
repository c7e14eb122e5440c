<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPARelMetasAcoesGoverno
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPARelMetasAcoesGoverno))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraSelecaoPPA = New SUControls.SUFrame()
        Me.ocxcdChavePrimaria = New SUControls.SUMask()
        Me.lblPPA = New SUControls.SULabel()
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
        Me.fraFiltros = New SUControls.SUFrame()
        Me.mskcdPrograma = New SUControls.SUMask()
        Me.mskcdGrupoUG = New SUControls.SUMask()
        Me.mskClassificacaoInstitucional = New SUControls.SUMask()
        Me.txtdsGrupoUG = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraSelecaoPPA.SuspendLayout()
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ocxcdChavePrimaria.Alignment = SUControls.SUMaskAlignment.Right
        Me.ocxcdChavePrimaria.Caption = "PPA:"
        Me.ocxcdChavePrimaria.ConsiderNullAsZero = False
        Me.ocxcdChavePrimaria.DataType = SUControls.SUMaskDataType.Numeric
        Me.ocxcdChavePrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxcdChavePrimaria.HelpButton = True
        Me.ocxcdChavePrimaria.KeyPreview = True
        Me.ocxcdChavePrimaria.Location = New System.Drawing.Point(16, 24)
        Me.ocxcdChavePrimaria.Mask = "####"
        Me.ocxcdChavePrimaria.Name = "ocxcdChavePrimaria"
        Me.ocxcdChavePrimaria.Size = New System.Drawing.Size(90, 20)
        Me.ocxcdChavePrimaria.TabIndex = 0
        '
        'lblPPA
        '
        Me.lblPPA.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPPA.Location = New System.Drawing.Point(112, 24)
        Me.lblPPA.Name = "lblPPA"
        Me.lblPPA.Size = New System.Drawing.Size(469, 13)
        Me.lblPPA.TabIndex = 23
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
        Me.fraPosicaoDados.Location = New System.Drawing.Point(8, 98)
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
        Me.mskDtReferencia.Alignment = SUControls.SUMaskAlignment.Center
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
        Me.mskDtReferencia.Scrollbars = SUControls.SUMaskScrollbars.UpDown
        Me.mskDtReferencia.Size = New System.Drawing.Size(134, 20)
        Me.mskDtReferencia.TabIndex = 6
        Me.mskDtReferencia.Version = SUControls.SUMaskButton.Calendar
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
        Me.chkListarDadosAcumulados.TabIndex = 4
        Me.chkListarDadosAcumulados.Text = "Li&star dados acumulados até a Alteração Legal"
        Me.chkListarDadosAcumulados.UseVisualStyleBackColor = False
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrVersao.Caption = "Número:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrVersao.Enabled = False
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(16, 24)
        Me.mskNrVersao.Mask = "######"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(147, 20)
        Me.mskNrVersao.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(168, 24)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(461, 13)
        Me.lblStatus.TabIndex = 26
        '
        'optPosicaoDados_002
        '
        Me.optPosicaoDados_002.BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_002.Location = New System.Drawing.Point(16, 144)
        Me.optPosicaoDados_002.Name = "optPosicaoDados_002"
        Me.optPosicaoDados_002.Size = New System.Drawing.Size(211, 18)
        Me.optPosicaoDados_002.TabIndex = 5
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
        Me.optPosicaoDados_001.TabIndex = 2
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
        Me.optPosicaoDados_000.TabIndex = 1
        Me.optPosicaoDados_000.TabStop = True
        Me.optPosicaoDados_000.Text = "I&nicial (dados originais)"
        Me.optPosicaoDados_000.UseVisualStyleBackColor = False
        '
        'fraFiltros
        '
        Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltros.Controls.Add(Me.mskcdPrograma)
        Me.fraFiltros.Controls.Add(Me.mskcdGrupoUG)
        Me.fraFiltros.Controls.Add(Me.mskClassificacaoInstitucional)
        Me.fraFiltros.Controls.Add(Me.txtdsGrupoUG)
        Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltros.Location = New System.Drawing.Point(8, 338)
        Me.fraFiltros.Name = "fraFiltros"
        Me.fraFiltros.Size = New System.Drawing.Size(689, 153)
        Me.fraFiltros.TabIndex = 9
        Me.fraFiltros.TabStop = False
        Me.fraFiltros.Text = "Filtros"
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdPrograma.Caption = "Programa:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdPrograma.DescriptionLength = 40
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.KeyPreview = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(84, 88)
        Me.mskcdPrograma.Mask = "####0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Size = New System.Drawing.Size(595, 20)
        Me.mskcdPrograma.TabIndex = 12
        '
        'mskcdGrupoUG
        '
        Me.mskcdGrupoUG.Alignment = SUControls.SUMaskAlignment.Right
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
        Me.mskcdGrupoUG.TabIndex = 9
        '
        'mskClassificacaoInstitucional
        '
        Me.mskClassificacaoInstitucional.Alignment = SUControls.SUMaskAlignment.Right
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
        Me.mskClassificacaoInstitucional.TabIndex = 11
        '
        'txtdsGrupoUG
        '
        Me.txtdsGrupoUG.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtdsGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsGrupoUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtdsGrupoUG.Location = New System.Drawing.Point(200, 16)
        Me.txtdsGrupoUG.Name = "txtdsGrupoUG"
        Me.txtdsGrupoUG.Size = New System.Drawing.Size(473, 15)
        Me.txtdsGrupoUG.TabIndex = 17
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(707, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'frmPPARelMetasAcoesGoverno
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(707, 499)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSelecaoPPA)
        Me.Controls.Add(Me.fraPosicaoDados)
        Me.Controls.Add(Me.fraFiltros)
        Me.HelpContextID = 2740
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(419, 114)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPARelMetasAcoesGoverno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Metas das Ações do Programa de Governo"
        Me.fraSelecaoPPA.ResumeLayout(False)
        CType(Me.ocxcdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.ResumeLayout(False)

    End Sub

    Public optConsiderarDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optPosicaoDados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents fraSelecaoPPA As SUControls.SUFrame
    Public WithEvents ocxcdChavePrimaria As SUControls.SUMask
    Public WithEvents lblPPA As SUControls.SULabel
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
    Public WithEvents fraFiltros As SUControls.SUFrame
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents mskcdGrupoUG As SUControls.SUMask
    Public WithEvents mskClassificacaoInstitucional As SUControls.SUMask
    Public WithEvents txtdsGrupoUG As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
