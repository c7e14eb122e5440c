<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmESfinge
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmESfinge))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tabPrincipal = New SUControls.SUTab()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pngFiltros = New System.Windows.Forms.Panel()
        Me.chkDispInexAPartir4000 = New SUControls.SUCheckBox()
        Me.fraDispensas = New SUControls.SUFrame()
        Me.optDispesnsaComContrato = New SUControls.SUOptionButton()
        Me.optDispensaTodas = New SUControls.SUOptionButton()
        Me.optDispensaNao = New SUControls.SUOptionButton()
        Me.mskUsuarioResponsavel = New SUControls.SUMask()
        Me.mskMesSituacao = New SUControls.SUMask()
        Me.mskdtInicio = New SUControls.SUMask()
        Me.mskUGTCE = New SUControls.SUMask()
        Me.mskUG = New SUControls.SUMask()
        Me.cboAssunto = New SUControls.SUComboBox()
        Me.lblAssunto = New SUControls.SULabel()
        Me.mskCodRegistroInfo = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.cboSituacaoTransmissao = New SUControls.SUComboBox()
        Me.lblSituacaoEnvio = New SUControls.SULabel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SuPanel1 = New SUControls.SUPanel()
        Me.trgAssunto = New Torravo.AS.asGrid(Me.components)
        Me.SuFrameNoBorder2 = New SUControls.SUFrameNoBorder()
        Me.mskQtTransmitidos = New SUControls.SUMask()
        Me.mskQtTransmissaoErro = New SUControls.SUMask()
        Me.mskQtProcessando = New SUControls.SUMask()
        Me.mskQtCritica = New SUControls.SUMask()
        Me.mskQtProntos = New SUControls.SUMask()
        Me.mskQtPendentes = New SUControls.SUMask()
        Me.mskQtAssuntos = New SUControls.SUMask()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.tabAuxiliar = New SUControls.SUTab()
        Me.tabInfo = New System.Windows.Forms.TabPage()
        Me.browser = New System.Windows.Forms.WebBrowser()
        Me.cmdExpandir = New SUControls.SUFocuslessButton()
        Me.tabHistorico = New System.Windows.Forms.TabPage()
        Me.trgHistorico = New Torravo.AS.asGrid(Me.components)
        Me.tabJustificativa = New System.Windows.Forms.TabPage()
        Me.sbbButtonBarJust = New SUControls.SUButtonBar()
        Me.cmsEventos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcarValidadosComSucessoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcarValidadosComErroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcarAguardandoAcaoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniMarcarProcessandoTransmissao = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizarCriticasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniRetransmitir = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniRetransmitirSemCancelar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarJsonEnvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarJsonRetorno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarErros = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarRestricoesCONs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarValidacoesCampos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarErrosServidor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniSalvaJsonEnvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniInformarCodigoRegistro = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniInformarCodigoRegistroOK = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniRemoverCancelamento = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniNaoEnviarAlteracao = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsHistorico = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniHistoricoVisualizarJsonEnvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarJsonRetorno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarErros = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarRestricoesCons = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarValidacoesCampos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarErrosServidor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVerificarRegistrosEnviados = New System.Windows.Forms.ToolStripMenuItem()
        Me.ucConsultaCon = New Torravo.LC.ucConsultaContrato()
        Me.ucConsultaProc = New Torravo.LC.ucConsultaProcesso()
        Me.ucTextoJustificativa = New Torravo.LC.ucTextoExpansivel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pngFiltros.SuspendLayout()
        Me.fraDispensas.SuspendLayout()
        CType(Me.mskUsuarioResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMesSituacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUGTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodRegistroInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuPanel1.SuspendLayout()
        CType(Me.trgAssunto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrameNoBorder2.SuspendLayout()
        CType(Me.mskQtTransmitidos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtTransmissaoErro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtProcessando, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtCritica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtProntos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtPendentes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtAssuntos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabAuxiliar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAuxiliar.SuspendLayout()
        Me.tabInfo.SuspendLayout()
        Me.tabHistorico.SuspendLayout()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabJustificativa.SuspendLayout()
        CType(Me.sbbButtonBarJust, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsEventos.SuspendLayout()
        Me.cmsHistorico.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton2.AccessKey = "F"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Edita Filtros"
        SuButtonBarButton3.AccessKey = "V"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Valida"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Visualiza Críticas"
        SuButtonBarButton5.AccessKey = "T"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Transmite"
        SuButtonBarButton6.AccessKey = "A"
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Atualiza Status Transmissão"
        SuButtonBarButton7.AccessKey = "O"
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton7.Text = "Aplica Ordenação Transmissão"
        SuButtonBarButton8.AccessKey = "L"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Default = True
        SuButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1020, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'tabPrincipal
        '
        Me.tabPrincipal.Controls.Add(Me.TabPage1)
        Me.tabPrincipal.Controls.Add(Me.TabPage2)
        Me.tabPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPrincipal.Location = New System.Drawing.Point(0, 39)
        Me.tabPrincipal.Name = "tabPrincipal"
        Me.tabPrincipal.SelectedIndex = 0
        Me.tabPrincipal.Size = New System.Drawing.Size(1020, 496)
        Me.tabPrincipal.Tab = CType(0, Short)
        Me.tabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabPrincipal.TabIndex = 1
        Me.tabPrincipal.TabMaxWidth = 0!
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.pngFiltros)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1012, 470)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Seleção de Filtros"
        '
        'pngFiltros
        '
        Me.pngFiltros.Controls.Add(Me.chkDispInexAPartir4000)
        Me.pngFiltros.Controls.Add(Me.fraDispensas)
        Me.pngFiltros.Controls.Add(Me.mskUsuarioResponsavel)
        Me.pngFiltros.Controls.Add(Me.mskMesSituacao)
        Me.pngFiltros.Controls.Add(Me.mskdtInicio)
        Me.pngFiltros.Controls.Add(Me.ucConsultaCon)
        Me.pngFiltros.Controls.Add(Me.mskUGTCE)
        Me.pngFiltros.Controls.Add(Me.mskUG)
        Me.pngFiltros.Controls.Add(Me.ucConsultaProc)
        Me.pngFiltros.Controls.Add(Me.cboAssunto)
        Me.pngFiltros.Controls.Add(Me.lblAssunto)
        Me.pngFiltros.Controls.Add(Me.mskCodRegistroInfo)
        Me.pngFiltros.Controls.Add(Me.mskdtFinal)
        Me.pngFiltros.Controls.Add(Me.cboSituacaoTransmissao)
        Me.pngFiltros.Controls.Add(Me.lblSituacaoEnvio)
        Me.pngFiltros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pngFiltros.Location = New System.Drawing.Point(3, 3)
        Me.pngFiltros.Name = "pngFiltros"
        Me.pngFiltros.Size = New System.Drawing.Size(1006, 464)
        Me.pngFiltros.TabIndex = 0
        '
        'chkDispInexAPartir4000
        '
        Me.chkDispInexAPartir4000.Location = New System.Drawing.Point(179, 170)
        Me.chkDispInexAPartir4000.Name = "chkDispInexAPartir4000"
        Me.chkDispInexAPartir4000.Size = New System.Drawing.Size(324, 24)
        Me.chkDispInexAPartir4000.TabIndex = 12
        Me.chkDispInexAPartir4000.Text = "Somente Dispensas e Inexigibilidades a partir de R$ 4.000,00"
        Me.chkDispInexAPartir4000.UseVisualStyleBackColor = True
        '
        'fraDispensas
        '
        Me.fraDispensas.Controls.Add(Me.optDispesnsaComContrato)
        Me.fraDispensas.Controls.Add(Me.optDispensaTodas)
        Me.fraDispensas.Controls.Add(Me.optDispensaNao)
        Me.fraDispensas.Location = New System.Drawing.Point(179, 117)
        Me.fraDispensas.Name = "fraDispensas"
        Me.fraDispensas.Size = New System.Drawing.Size(474, 47)
        Me.fraDispensas.TabIndex = 11
        Me.fraDispensas.TabStop = False
        Me.fraDispensas.Text = "Dispensas por Limite"
        '
        'optDispesnsaComContrato
        '
        Me.optDispesnsaComContrato.Location = New System.Drawing.Point(282, 19)
        Me.optDispesnsaComContrato.Name = "optDispesnsaComContrato"
        Me.optDispesnsaComContrato.Size = New System.Drawing.Size(186, 24)
        Me.optDispesnsaComContrato.TabIndex = 2
        Me.optDispesnsaComContrato.TabStop = True
        Me.optDispesnsaComContrato.Text = "Considerar somente com Contrato"
        Me.optDispesnsaComContrato.UseVisualStyleBackColor = True
        '
        'optDispensaTodas
        '
        Me.optDispensaTodas.Location = New System.Drawing.Point(146, 19)
        Me.optDispensaTodas.Name = "optDispensaTodas"
        Me.optDispensaTodas.Size = New System.Drawing.Size(104, 24)
        Me.optDispensaTodas.TabIndex = 1
        Me.optDispensaTodas.TabStop = True
        Me.optDispensaTodas.Text = "Considerar todas "
        Me.optDispensaTodas.UseVisualStyleBackColor = True
        '
        'optDispensaNao
        '
        Me.optDispensaNao.Location = New System.Drawing.Point(6, 19)
        Me.optDispensaNao.Name = "optDispensaNao"
        Me.optDispensaNao.Size = New System.Drawing.Size(104, 24)
        Me.optDispensaNao.TabIndex = 0
        Me.optDispensaNao.TabStop = True
        Me.optDispensaNao.Text = "Não considerar"
        Me.optDispensaNao.UseVisualStyleBackColor = True
        '
        'mskUsuarioResponsavel
        '
        Me.mskUsuarioResponsavel.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskUsuarioResponsavel.Caption = "Usuário Responsável:"
        Me.mskUsuarioResponsavel.ConsiderNullAsZero = False
        Me.mskUsuarioResponsavel.DataType = SUControls.SUMaskDataType.asvbCaracteres
        Me.mskUsuarioResponsavel.DescriptionLength = 19
        Me.mskUsuarioResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUsuarioResponsavel.HelpButton = True
        Me.mskUsuarioResponsavel.HelpContextID = 23
        Me.mskUsuarioResponsavel.KeyPreview = True
        Me.mskUsuarioResponsavel.Location = New System.Drawing.Point(615, 64)
        Me.mskUsuarioResponsavel.Mask = "###"
        Me.mskUsuarioResponsavel.Name = "mskUsuarioResponsavel"
        Me.mskUsuarioResponsavel.Size = New System.Drawing.Size(386, 20)
        Me.mskUsuarioResponsavel.TabIndex = 7
        '
        'mskMesSituacao
        '
        Me.mskMesSituacao.Caption = "Mês:"
        Me.mskMesSituacao.ConsiderNullAsZero = False
        Me.mskMesSituacao.DataType = SUControls.SUMaskDataType.asDateType
        Me.mskMesSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesSituacao.KeyPreview = True
        Me.mskMesSituacao.Location = New System.Drawing.Point(147, 91)
        Me.mskMesSituacao.Mask = "MM/YYYY"
        Me.mskMesSituacao.Name = "mskMesSituacao"
        Me.mskMesSituacao.Size = New System.Drawing.Size(80, 20)
        Me.mskMesSituacao.TabIndex = 9
        '
        'mskdtInicio
        '
        Me.mskdtInicio.BackgroundColor = System.Drawing.Color.Transparent
        Me.mskdtInicio.Caption = "Período:"
        Me.mskdtInicio.ConsiderNullAsZero = False
        Me.mskdtInicio.DataType = SUControls.SUMaskDataType.asDateType
        Me.mskdtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio.KeyPreview = True
        Me.mskdtInicio.Location = New System.Drawing.Point(127, 91)
        Me.mskdtInicio.Mask = "DD/MM/YYYY"
        Me.mskdtInicio.Name = "mskdtInicio"
        Me.mskdtInicio.Size = New System.Drawing.Size(121, 20)
        Me.mskdtInicio.TabIndex = 8
        '
        'mskUGTCE
        '
        Me.mskUGTCE.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskUGTCE.Caption = "Código da UG do TCE:"
        Me.mskUGTCE.ConsiderNullAsZero = False
        Me.mskUGTCE.DataType = SUControls.SUMaskDataType.asvbCaracteres
        Me.mskUGTCE.Enabled = False
        Me.mskUGTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUGTCE.HelpContextID = 70
        Me.mskUGTCE.KeyPreview = True
        Me.mskUGTCE.Location = New System.Drawing.Point(607, 12)
        Me.mskUGTCE.Mask = "0000000"
        Me.mskUGTCE.Name = "mskUGTCE"
        Me.mskUGTCE.Size = New System.Drawing.Size(179, 20)
        Me.mskUGTCE.TabIndex = 1
        '
        'mskUG
        '
        Me.mskUG.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskUG.Caption = "Unidade Gestora:"
        Me.mskUG.ConsiderNullAsZero = False
        Me.mskUG.DataType = SUControls.SUMaskDataType.asvbCaracteres
        Me.mskUG.DescriptionLength = 33
        Me.mskUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUG.HelpButton = True
        Me.mskUG.KeyPreview = True
        Me.mskUG.Location = New System.Drawing.Point(87, 12)
        Me.mskUG.Mask = "0000"
        Me.mskUG.Name = "mskUG"
        Me.mskUG.Size = New System.Drawing.Size(514, 20)
        Me.mskUG.TabIndex = 0
        '
        'cboAssunto
        '
        Me.cboAssunto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAssunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAssunto.Location = New System.Drawing.Point(179, 62)
        Me.cboAssunto.Name = "cboAssunto"
        Me.cboAssunto.Size = New System.Drawing.Size(416, 21)
        Me.cboAssunto.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboAssunto.TabIndex = 6
        '
        'lblAssunto
        '
        Me.lblAssunto.AutoSize = True
        Me.lblAssunto.BackColor = System.Drawing.SystemColors.Control
        Me.lblAssunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssunto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAssunto.Location = New System.Drawing.Point(131, 68)
        Me.lblAssunto.Name = "lblAssunto"
        Me.lblAssunto.Size = New System.Drawing.Size(48, 13)
        Me.lblAssunto.TabIndex = 5
        Me.lblAssunto.Text = "Assunto:"
        '
        'mskCodRegistroInfo
        '
        Me.mskCodRegistroInfo.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskCodRegistroInfo.Caption = "Código de Registro da Informação:"
        Me.mskCodRegistroInfo.ConsiderNullAsZero = False
        Me.mskCodRegistroInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodRegistroInfo.HelpButton = True
        Me.mskCodRegistroInfo.KeyPreview = True
        Me.mskCodRegistroInfo.Location = New System.Drawing.Point(555, 38)
        Me.mskCodRegistroInfo.MaxLength = 32767
        Me.mskCodRegistroInfo.Name = "mskCodRegistroInfo"
        Me.mskCodRegistroInfo.Size = New System.Drawing.Size(356, 20)
        Me.mskCodRegistroInfo.TabIndex = 4
        Me.mskCodRegistroInfo.Visible = False
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "a:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.asDateType
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(256, 91)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Size = New System.Drawing.Size(89, 20)
        Me.mskdtFinal.TabIndex = 10
        '
        'cboSituacaoTransmissao
        '
        Me.cboSituacaoTransmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacaoTransmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacaoTransmissao.Location = New System.Drawing.Point(179, 37)
        Me.cboSituacaoTransmissao.Name = "cboSituacaoTransmissao"
        Me.cboSituacaoTransmissao.Size = New System.Drawing.Size(166, 21)
        Me.cboSituacaoTransmissao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSituacaoTransmissao.TabIndex = 3
        '
        'lblSituacaoEnvio
        '
        Me.lblSituacaoEnvio.AutoSize = True
        Me.lblSituacaoEnvio.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacaoEnvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacaoEnvio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacaoEnvio.Location = New System.Drawing.Point(50, 43)
        Me.lblSituacaoEnvio.Name = "lblSituacaoEnvio"
        Me.lblSituacaoEnvio.Size = New System.Drawing.Size(129, 13)
        Me.lblSituacaoEnvio.TabIndex = 2
        Me.lblSituacaoEnvio.Text = "Situação da Transmissão:"
        Me.lblSituacaoEnvio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.SuPanel1)
        Me.TabPage2.Controls.Add(Me.Splitter1)
        Me.TabPage2.Controls.Add(Me.tabAuxiliar)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1012, 470)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Resultado da Consulta"
        '
        'SuPanel1
        '
        Me.SuPanel1.Controls.Add(Me.trgAssunto)
        Me.SuPanel1.Controls.Add(Me.SuFrameNoBorder2)
        Me.SuPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuPanel1.Location = New System.Drawing.Point(3, 3)
        Me.SuPanel1.Name = "SuPanel1"
        Me.SuPanel1.Size = New System.Drawing.Size(1006, 323)
        Me.SuPanel1.TabIndex = 20
        '
        'trgAssunto
        '
        Me.trgAssunto.AutoRedraw = True
        Me.trgAssunto.BackColor = System.Drawing.SystemColors.Control
        Me.trgAssunto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgAssunto.Editavel = False
        Me.trgAssunto.ExibeFiltro = True
        Me.trgAssunto.ExibeFiltroAoIniciar = False
        Me.trgAssunto.ExibeNavegacao = False
        Me.trgAssunto.ExitMode = SUControls.SUGridSelectionExitMode.Cell
        Me.trgAssunto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAssunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAssunto.HelpContextID = 350070401
        Me.trgAssunto.KeyPreview = True
        Me.trgAssunto.Location = New System.Drawing.Point(0, 0)
        Me.trgAssunto.Name = "trgAssunto"
        Me.trgAssunto.Size = New System.Drawing.Size(1006, 295)
        Me.trgAssunto.TabIndex = 19
        '
        'SuFrameNoBorder2
        '
        Me.SuFrameNoBorder2.Controls.Add(Me.mskQtTransmitidos)
        Me.SuFrameNoBorder2.Controls.Add(Me.mskQtTransmissaoErro)
        Me.SuFrameNoBorder2.Controls.Add(Me.mskQtProcessando)
        Me.SuFrameNoBorder2.Controls.Add(Me.mskQtCritica)
        Me.SuFrameNoBorder2.Controls.Add(Me.mskQtProntos)
        Me.SuFrameNoBorder2.Controls.Add(Me.mskQtPendentes)
        Me.SuFrameNoBorder2.Controls.Add(Me.mskQtAssuntos)
        Me.SuFrameNoBorder2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SuFrameNoBorder2.Location = New System.Drawing.Point(0, 295)
        Me.SuFrameNoBorder2.Name = "SuFrameNoBorder2"
        Me.SuFrameNoBorder2.Size = New System.Drawing.Size(1006, 28)
        Me.SuFrameNoBorder2.TabIndex = 18
        '
        'mskQtTransmitidos
        '
        Me.mskQtTransmitidos.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskQtTransmitidos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskQtTransmitidos.BackColor = System.Drawing.SystemColors.Control
        Me.mskQtTransmitidos.Caption = "Transmitidos:"
        Me.mskQtTransmitidos.ConsiderNullAsZero = False
        Me.mskQtTransmitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtTransmitidos.KeyPreview = True
        Me.mskQtTransmitidos.Location = New System.Drawing.Point(897, 4)
        Me.mskQtTransmitidos.Locked6 = True
        Me.mskQtTransmitidos.MaxLength = 32767
        Me.mskQtTransmitidos.Name = "mskQtTransmitidos"
        Me.mskQtTransmitidos.Size = New System.Drawing.Size(104, 20)
        Me.mskQtTransmitidos.TabIndex = 20
        '
        'mskQtTransmissaoErro
        '
        Me.mskQtTransmissaoErro.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskQtTransmissaoErro.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskQtTransmissaoErro.BackColor = System.Drawing.SystemColors.Control
        Me.mskQtTransmissaoErro.Caption = "Transmissão com Erro:"
        Me.mskQtTransmissaoErro.ConsiderNullAsZero = False
        Me.mskQtTransmissaoErro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtTransmissaoErro.KeyPreview = True
        Me.mskQtTransmissaoErro.Location = New System.Drawing.Point(737, 4)
        Me.mskQtTransmissaoErro.Locked6 = True
        Me.mskQtTransmissaoErro.MaxLength = 32767
        Me.mskQtTransmissaoErro.Name = "mskQtTransmissaoErro"
        Me.mskQtTransmissaoErro.Size = New System.Drawing.Size(150, 20)
        Me.mskQtTransmissaoErro.TabIndex = 19
        '
        'mskQtProcessando
        '
        Me.mskQtProcessando.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskQtProcessando.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskQtProcessando.BackColor = System.Drawing.SystemColors.Control
        Me.mskQtProcessando.Caption = "Processando Transmissão:"
        Me.mskQtProcessando.ConsiderNullAsZero = False
        Me.mskQtProcessando.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtProcessando.KeyPreview = True
        Me.mskQtProcessando.Location = New System.Drawing.Point(561, 4)
        Me.mskQtProcessando.Locked6 = True
        Me.mskQtProcessando.MaxLength = 32767
        Me.mskQtProcessando.Name = "mskQtProcessando"
        Me.mskQtProcessando.Size = New System.Drawing.Size(170, 20)
        Me.mskQtProcessando.TabIndex = 18
        '
        'mskQtCritica
        '
        Me.mskQtCritica.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskQtCritica.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskQtCritica.BackColor = System.Drawing.SystemColors.Control
        Me.mskQtCritica.Caption = "Com Crítica:"
        Me.mskQtCritica.ConsiderNullAsZero = False
        Me.mskQtCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtCritica.KeyPreview = True
        Me.mskQtCritica.Location = New System.Drawing.Point(453, 4)
        Me.mskQtCritica.Locked6 = True
        Me.mskQtCritica.MaxLength = 32767
        Me.mskQtCritica.Name = "mskQtCritica"
        Me.mskQtCritica.Size = New System.Drawing.Size(102, 20)
        Me.mskQtCritica.TabIndex = 17
        '
        'mskQtProntos
        '
        Me.mskQtProntos.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskQtProntos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskQtProntos.BackColor = System.Drawing.SystemColors.Control
        Me.mskQtProntos.Caption = "Prontos para Transmissão:"
        Me.mskQtProntos.ConsiderNullAsZero = False
        Me.mskQtProntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtProntos.KeyPreview = True
        Me.mskQtProntos.Location = New System.Drawing.Point(277, 3)
        Me.mskQtProntos.Locked6 = True
        Me.mskQtProntos.MaxLength = 32767
        Me.mskQtProntos.Name = "mskQtProntos"
        Me.mskQtProntos.Size = New System.Drawing.Size(170, 20)
        Me.mskQtProntos.TabIndex = 16
        '
        'mskQtPendentes
        '
        Me.mskQtPendentes.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskQtPendentes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskQtPendentes.BackColor = System.Drawing.SystemColors.Control
        Me.mskQtPendentes.Caption = "Pendentes:"
        Me.mskQtPendentes.ConsiderNullAsZero = False
        Me.mskQtPendentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtPendentes.KeyPreview = True
        Me.mskQtPendentes.Location = New System.Drawing.Point(172, 4)
        Me.mskQtPendentes.Locked6 = True
        Me.mskQtPendentes.MaxLength = 32767
        Me.mskQtPendentes.Name = "mskQtPendentes"
        Me.mskQtPendentes.Size = New System.Drawing.Size(98, 20)
        Me.mskQtPendentes.TabIndex = 15
        '
        'mskQtAssuntos
        '
        Me.mskQtAssuntos.Alignment = SUControls.SUMaskAlignment.asvbLeftJustify
        Me.mskQtAssuntos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskQtAssuntos.BackColor = System.Drawing.SystemColors.Control
        Me.mskQtAssuntos.Caption = "Quantidade de Assuntos:"
        Me.mskQtAssuntos.ConsiderNullAsZero = False
        Me.mskQtAssuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtAssuntos.KeyPreview = True
        Me.mskQtAssuntos.Location = New System.Drawing.Point(3, 5)
        Me.mskQtAssuntos.Locked6 = True
        Me.mskQtAssuntos.MaxLength = 32767
        Me.mskQtAssuntos.Name = "mskQtAssuntos"
        Me.mskQtAssuntos.Size = New System.Drawing.Size(163, 20)
        Me.mskQtAssuntos.TabIndex = 14
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(3, 326)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1006, 5)
        Me.Splitter1.TabIndex = 19
        Me.Splitter1.TabStop = False
        '
        'tabAuxiliar
        '
        Me.tabAuxiliar.Controls.Add(Me.tabInfo)
        Me.tabAuxiliar.Controls.Add(Me.tabHistorico)
        Me.tabAuxiliar.Controls.Add(Me.tabJustificativa)
        Me.tabAuxiliar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tabAuxiliar.Location = New System.Drawing.Point(3, 331)
        Me.tabAuxiliar.Name = "tabAuxiliar"
        Me.tabAuxiliar.SelectedIndex = 0
        Me.tabAuxiliar.Size = New System.Drawing.Size(1006, 136)
        Me.tabAuxiliar.Tab = CType(0, Short)
        Me.tabAuxiliar.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabAuxiliar.TabIndex = 18
        Me.tabAuxiliar.TabMaxWidth = 0!
        '
        'tabInfo
        '
        Me.tabInfo.Controls.Add(Me.browser)
        Me.tabInfo.Controls.Add(Me.cmdExpandir)
        Me.tabInfo.Location = New System.Drawing.Point(4, 22)
        Me.tabInfo.Name = "tabInfo"
        Me.tabInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInfo.Size = New System.Drawing.Size(998, 110)
        Me.tabInfo.TabIndex = 0
        Me.tabInfo.Text = "Informações"
        Me.tabInfo.UseVisualStyleBackColor = True
        '
        'browser
        '
        Me.browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browser.Location = New System.Drawing.Point(3, 3)
        Me.browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browser.Name = "browser"
        Me.browser.Size = New System.Drawing.Size(935, 104)
        Me.browser.TabIndex = 2
        Me.browser.WebBrowserShortcutsEnabled = False
        '
        'cmdExpandir
        '
        Me.cmdExpandir.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExpandir.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdExpandir.FlatAppearance.BorderSize = 0
        Me.cmdExpandir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.cmdExpandir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.cmdExpandir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExpandir.Image = CType(resources.GetObject("cmdExpandir.Image"), System.Drawing.Image)
        Me.cmdExpandir.Location = New System.Drawing.Point(938, 3)
        Me.cmdExpandir.Name = "cmdExpandir"
        Me.cmdExpandir.Picture = CType(resources.GetObject("cmdExpandir.Picture"), System.Drawing.Image)
        Me.cmdExpandir.Size = New System.Drawing.Size(57, 104)
        Me.cmdExpandir.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdExpandir.TabIndex = 1
        Me.cmdExpandir.TabStop = False
        Me.cmdExpandir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExpandir.UseVisualStyleBackColor = False
        '
        'tabHistorico
        '
        Me.tabHistorico.Controls.Add(Me.trgHistorico)
        Me.tabHistorico.Location = New System.Drawing.Point(4, 22)
        Me.tabHistorico.Name = "tabHistorico"
        Me.tabHistorico.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHistorico.Size = New System.Drawing.Size(998, 110)
        Me.tabHistorico.TabIndex = 1
        Me.tabHistorico.Text = "Histórico de Transmissão"
        Me.tabHistorico.UseVisualStyleBackColor = True
        '
        'trgHistorico
        '
        Me.trgHistorico.AutoRedraw = True
        Me.trgHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.trgHistorico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgHistorico.Editavel = False
        Me.trgHistorico.ExibeFiltro = False
        Me.trgHistorico.ExibeFiltroAoIniciar = False
        Me.trgHistorico.ExibeNavegacao = False
        Me.trgHistorico.ExitMode = SUControls.SUGridSelectionExitMode.Cell
        Me.trgHistorico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistorico.HelpContextID = 350070401
        Me.trgHistorico.KeyPreview = True
        Me.trgHistorico.Location = New System.Drawing.Point(3, 3)
        Me.trgHistorico.Name = "trgHistorico"
        Me.trgHistorico.Size = New System.Drawing.Size(992, 104)
        Me.trgHistorico.TabIndex = 19
        '
        'tabJustificativa
        '
        Me.tabJustificativa.Controls.Add(Me.ucTextoJustificativa)
        Me.tabJustificativa.Controls.Add(Me.sbbButtonBarJust)
        Me.tabJustificativa.Location = New System.Drawing.Point(4, 22)
        Me.tabJustificativa.Name = "tabJustificativa"
        Me.tabJustificativa.Padding = New System.Windows.Forms.Padding(3)
        Me.tabJustificativa.Size = New System.Drawing.Size(998, 110)
        Me.tabJustificativa.TabIndex = 2
        Me.tabJustificativa.Text = "Justificativa de Alteração/Cancelamento"
        Me.tabJustificativa.UseVisualStyleBackColor = True
        '
        'sbbButtonBarJust
        '
        Me.sbbButtonBarJust.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBarJust.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton9.AccessKey = "G"
        SuButtonBarButton9.Text = "Grava"
        SuButtonBarButton10.AccessKey = "L"
        SuButtonBarButton10.Text = "Limpa"
        Me.sbbButtonBarJust.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBarJust.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBarJust.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBarJust.KeyPreview = True
        Me.sbbButtonBarJust.Location = New System.Drawing.Point(3, 3)
        Me.sbbButtonBarJust.Name = "sbbButtonBarJust"
        Me.sbbButtonBarJust.PositioningBar = False
        Me.sbbButtonBarJust.Size = New System.Drawing.Size(992, 34)
        Me.sbbButtonBarJust.TabIndex = 2
        '
        'cmsEventos
        '
        Me.cmsEventos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcarTodosToolStripMenuItem, Me.DesmarcarTodosToolStripMenuItem, Me.MarcarValidadosComSucessoToolStripMenuItem, Me.MarcarValidadosComErroToolStripMenuItem, Me.MarcarAguardandoAcaoToolStripMenuItem, Me.mniMarcarProcessandoTransmissao, Me.ToolStripMenuItem1, Me.VisualizarCriticasToolStripMenuItem, Me.mniRetransmitir, Me.mniRetransmitirSemCancelar, Me.mniVisualizarJsonEnvio, Me.mniVisualizarJsonRetorno, Me.mniVisualizarErros, Me.mniVisualizarRestricoesCONs, Me.mniVisualizarValidacoesCampos, Me.mniVisualizarErrosServidor, Me.mniSalvaJsonEnvio, Me.mniInformarCodigoRegistro, Me.mniInformarCodigoRegistroOK, Me.mniRemoverCancelamento, Me.mniNaoEnviarAlteracao, Me.mniVerificarRegistrosEnviados})
        Me.cmsEventos.Name = "cmsEventos"
        Me.cmsEventos.Size = New System.Drawing.Size(305, 472)
        '
        'MarcarTodosToolStripMenuItem
        '
        Me.MarcarTodosToolStripMenuItem.Name = "MarcarTodosToolStripMenuItem"
        Me.MarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(304, 22)
        Me.MarcarTodosToolStripMenuItem.Text = "Marcar Todos"
        '
        'DesmarcarTodosToolStripMenuItem
        '
        Me.DesmarcarTodosToolStripMenuItem.Name = "DesmarcarTodosToolStripMenuItem"
        Me.DesmarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(304, 22)
        Me.DesmarcarTodosToolStripMenuItem.Text = "Desmarcar Todos"
        '
        'MarcarValidadosComSucessoToolStripMenuItem
        '
        Me.MarcarValidadosComSucessoToolStripMenuItem.Name = "MarcarValidadosComSucessoToolStripMenuItem"
        Me.MarcarValidadosComSucessoToolStripMenuItem.Size = New System.Drawing.Size(304, 22)
        Me.MarcarValidadosComSucessoToolStripMenuItem.Text = "Marcar Prontos para Transmissão"
        '
        'MarcarValidadosComErroToolStripMenuItem
        '
        Me.MarcarValidadosComErroToolStripMenuItem.Name = "MarcarValidadosComErroToolStripMenuItem"
        Me.MarcarValidadosComErroToolStripMenuItem.Size = New System.Drawing.Size(304, 22)
        Me.MarcarValidadosComErroToolStripMenuItem.Text = "Marcar com Crítica"
        '
        'MarcarAguardandoAcaoToolStripMenuItem
        '
        Me.MarcarAguardandoAcaoToolStripMenuItem.Name = "MarcarAguardandoAcaoToolStripMenuItem"
        Me.MarcarAguardandoAcaoToolStripMenuItem.Size = New System.Drawing.Size(304, 22)
        Me.MarcarAguardandoAcaoToolStripMenuItem.Text = "Marcar Pendentes"
        '
        'mniMarcarProcessandoTransmissao
        '
        Me.mniMarcarProcessandoTransmissao.Name = "mniMarcarProcessandoTransmissao"
        Me.mniMarcarProcessandoTransmissao.Size = New System.Drawing.Size(304, 22)
        Me.mniMarcarProcessandoTransmissao.Text = "Marcar Processando Transmissão"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(301, 6)
        '
        'VisualizarCriticasToolStripMenuItem
        '
        Me.VisualizarCriticasToolStripMenuItem.Name = "VisualizarCriticasToolStripMenuItem"
        Me.VisualizarCriticasToolStripMenuItem.Size = New System.Drawing.Size(304, 22)
        Me.VisualizarCriticasToolStripMenuItem.Text = "Visualizar Críticas"
        '
        'mniRetransmitir
        '
        Me.mniRetransmitir.Name = "mniRetransmitir"
        Me.mniRetransmitir.Size = New System.Drawing.Size(304, 22)
        Me.mniRetransmitir.Text = "Retransmitir"
        '
        'mniRetransmitirSemCancelar
        '
        Me.mniRetransmitirSemCancelar.Name = "mniRetransmitirSemCancelar"
        Me.mniRetransmitirSemCancelar.Size = New System.Drawing.Size(304, 22)
        Me.mniRetransmitirSemCancelar.Text = "Retransmitir sem Cancelar"
        '
        'mniVisualizarJsonEnvio
        '
        Me.mniVisualizarJsonEnvio.Name = "mniVisualizarJsonEnvio"
        Me.mniVisualizarJsonEnvio.Size = New System.Drawing.Size(304, 22)
        Me.mniVisualizarJsonEnvio.Text = "Visualizar Json Envio"
        '
        'mniVisualizarJsonRetorno
        '
        Me.mniVisualizarJsonRetorno.Name = "mniVisualizarJsonRetorno"
        Me.mniVisualizarJsonRetorno.Size = New System.Drawing.Size(304, 22)
        Me.mniVisualizarJsonRetorno.Text = "Visualizar Json Retorno"
        '
        'mniVisualizarErros
        '
        Me.mniVisualizarErros.Name = "mniVisualizarErros"
        Me.mniVisualizarErros.Size = New System.Drawing.Size(304, 22)
        Me.mniVisualizarErros.Text = "Visualizar Erros"
        '
        'mniVisualizarRestricoesCONs
        '
        Me.mniVisualizarRestricoesCONs.Name = "mniVisualizarRestricoesCONs"
        Me.mniVisualizarRestricoesCONs.Size = New System.Drawing.Size(304, 22)
        Me.mniVisualizarRestricoesCONs.Text = "Visualizar Restrições CONs"
        '
        'mniVisualizarValidacoesCampos
        '
        Me.mniVisualizarValidacoesCampos.Name = "mniVisualizarValidacoesCampos"
        Me.mniVisualizarValidacoesCampos.Size = New System.Drawing.Size(304, 22)
        Me.mniVisualizarValidacoesCampos.Text = "Visualizar Validações de Campos"
        '
        'mniVisualizarErrosServidor
        '
        Me.mniVisualizarErrosServidor.Name = "mniVisualizarErrosServidor"
        Me.mniVisualizarErrosServidor.Size = New System.Drawing.Size(304, 22)
        Me.mniVisualizarErrosServidor.Text = "Visualizar Erros de Servidor"
        '
        'mniSalvaJsonEnvio
        '
        Me.mniSalvaJsonEnvio.Name = "mniSalvaJsonEnvio"
        Me.mniSalvaJsonEnvio.Size = New System.Drawing.Size(304, 22)
        Me.mniSalvaJsonEnvio.Text = "Salvar Json Envio"
        '
        'mniInformarCodigoRegistro
        '
        Me.mniInformarCodigoRegistro.Name = "mniInformarCodigoRegistro"
        Me.mniInformarCodigoRegistro.Size = New System.Drawing.Size(304, 22)
        Me.mniInformarCodigoRegistro.Text = "Informar Código de Registro da Informação"
        '
        'mniInformarCodigoRegistroOK
        '
        Me.mniInformarCodigoRegistroOK.Name = "mniInformarCodigoRegistroOK"
        Me.mniInformarCodigoRegistroOK.Size = New System.Drawing.Size(304, 22)
        Me.mniInformarCodigoRegistroOK.Text = "Informar Código de Registro da Informação"
        '
        'mniRemoverCancelamento
        '
        Me.mniRemoverCancelamento.Name = "mniRemoverCancelamento"
        Me.mniRemoverCancelamento.Size = New System.Drawing.Size(304, 22)
        Me.mniRemoverCancelamento.Text = "Remover Cancelamento"
        '
        'mniNaoEnviarAlteracao
        '
        Me.mniNaoEnviarAlteracao.Name = "mniNaoEnviarAlteracao"
        Me.mniNaoEnviarAlteracao.Size = New System.Drawing.Size(304, 22)
        Me.mniNaoEnviarAlteracao.Text = "Não enviar Alteração ao TCE"
        '
        'cmsHistorico
        '
        Me.cmsHistorico.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniHistoricoVisualizarJsonEnvio, Me.mniHistoricoVisualizarJsonRetorno, Me.mniHistoricoVisualizarErros, Me.mniHistoricoVisualizarRestricoesCons, Me.mniHistoricoVisualizarValidacoesCampos, Me.mniHistoricoVisualizarErrosServidor})
        Me.cmsHistorico.Name = "cmsEventos"
        Me.cmsHistorico.Size = New System.Drawing.Size(245, 136)
        '
        'mniHistoricoVisualizarJsonEnvio
        '
        Me.mniHistoricoVisualizarJsonEnvio.Name = "mniHistoricoVisualizarJsonEnvio"
        Me.mniHistoricoVisualizarJsonEnvio.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarJsonEnvio.Text = "Visualizar Json Envio"
        '
        'mniHistoricoVisualizarJsonRetorno
        '
        Me.mniHistoricoVisualizarJsonRetorno.Name = "mniHistoricoVisualizarJsonRetorno"
        Me.mniHistoricoVisualizarJsonRetorno.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarJsonRetorno.Text = "Visualizar Json Retorno"
        '
        'mniHistoricoVisualizarErros
        '
        Me.mniHistoricoVisualizarErros.Name = "mniHistoricoVisualizarErros"
        Me.mniHistoricoVisualizarErros.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarErros.Text = "Visualizar Erros"
        '
        'mniHistoricoVisualizarRestricoesCons
        '
        Me.mniHistoricoVisualizarRestricoesCons.Name = "mniHistoricoVisualizarRestricoesCons"
        Me.mniHistoricoVisualizarRestricoesCons.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarRestricoesCons.Text = "Visualizar Restrições CONs"
        '
        'mniHistoricoVisualizarValidacoesCampos
        '
        Me.mniHistoricoVisualizarValidacoesCampos.Name = "mniHistoricoVisualizarValidacoesCampos"
        Me.mniHistoricoVisualizarValidacoesCampos.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarValidacoesCampos.Text = "Visualizar Validações de Campos"
        '
        'mniHistoricoVisualizarErrosServidor
        '
        Me.mniHistoricoVisualizarErrosServidor.Name = "mniHistoricoVisualizarErrosServidor"
        Me.mniHistoricoVisualizarErrosServidor.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarErrosServidor.Text = "Visualizar Erros de Servidor"
        '
        'mniVerificarRegistrosEnviados
        '
        Me.mniVerificarRegistrosEnviados.Name = "mniVerificarRegistrosEnviados"
        Me.mniVerificarRegistrosEnviados.Size = New System.Drawing.Size(304, 22)
        Me.mniVerificarRegistrosEnviados.Text = "Verificar Registros Enviados"
        '
        'ucConsultaCon
        '
        Me.ucConsultaCon.Location = New System.Drawing.Point(115, 287)
        Me.ucConsultaCon.Name = "ucConsultaCon"
        Me.ucConsultaCon.Size = New System.Drawing.Size(723, 73)
        Me.ucConsultaCon.TabIndex = 14
        '
        'ucConsultaProc
        '
        Me.ucConsultaProc.Location = New System.Drawing.Point(115, 195)
        Me.ucConsultaProc.Name = "ucConsultaProc"
        Me.ucConsultaProc.Size = New System.Drawing.Size(723, 86)
        Me.ucConsultaProc.TabIndex = 13
        '
        'ucTextoJustificativa
        '
        Me.ucTextoJustificativa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucTextoJustificativa.HabilitaEdicao = True
        Me.ucTextoJustificativa.Location = New System.Drawing.Point(3, 37)
        Me.ucTextoJustificativa.Name = "ucTextoJustificativa"
        Me.ucTextoJustificativa.Size = New System.Drawing.Size(992, 70)
        Me.ucTextoJustificativa.TabIndex = 3
        '
        'frmESfinge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 535)
        Me.Controls.Add(Me.tabPrincipal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 990632600
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmESfinge"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Painel de Prestação de Contas TCE/SC - e-Sfinge"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pngFiltros.ResumeLayout(False)
        Me.pngFiltros.PerformLayout()
        Me.fraDispensas.ResumeLayout(False)
        CType(Me.mskUsuarioResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMesSituacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUGTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodRegistroInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.SuPanel1.ResumeLayout(False)
        CType(Me.trgAssunto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrameNoBorder2.ResumeLayout(False)
        CType(Me.mskQtTransmitidos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtTransmissaoErro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtProcessando, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtCritica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtProntos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtPendentes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtAssuntos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabAuxiliar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAuxiliar.ResumeLayout(False)
        Me.tabInfo.ResumeLayout(False)
        Me.tabHistorico.ResumeLayout(False)
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabJustificativa.ResumeLayout(False)
        CType(Me.sbbButtonBarJust, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsEventos.ResumeLayout(False)
        Me.cmsHistorico.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents tabPrincipal As SUControls.SUTab
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents UcConsultaProcesso1 As ucConsultaProcesso
    Friend WithEvents UcConsultaProcesso2 As ucConsultaProcesso
    Friend WithEvents cmsEventos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MarcarTodosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarTodosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pngFiltros As System.Windows.Forms.Panel
    Public WithEvents mskdtInicio As SUControls.SUMask
    Friend WithEvents ucConsultaProc As ucConsultaProcesso
    Public WithEvents cboAssunto As SUControls.SUComboBox
    Public WithEvents lblAssunto As SUControls.SULabel
    Public WithEvents mskCodRegistroInfo As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents cboSituacaoTransmissao As SUControls.SUComboBox
    Public WithEvents lblSituacaoEnvio As SUControls.SULabel
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisualizarCriticasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcarValidadosComSucessoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcarValidadosComErroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcarAguardandoAcaoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mskUG As SUControls.SUMask
    Public WithEvents mskUGTCE As SUControls.SUMask
    Friend WithEvents ucConsultaCon As ucConsultaContrato
    Friend WithEvents SuPanel1 As SUControls.SUPanel
    Public WithEvents trgAssunto As Torravo.AS.asGrid
    Friend WithEvents SuFrameNoBorder2 As SUControls.SUFrameNoBorder
    Public WithEvents mskQtAssuntos As SUControls.SUMask
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents tabAuxiliar As SUControls.SUTab
    Friend WithEvents tabInfo As System.Windows.Forms.TabPage
    Friend WithEvents tabHistorico As System.Windows.Forms.TabPage
    Public WithEvents trgHistorico As Torravo.AS.asGrid
    Friend WithEvents browser As System.Windows.Forms.WebBrowser
    Friend WithEvents mniRetransmitir As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mskMesSituacao As SUControls.SUMask
    Public WithEvents mskQtPendentes As SUControls.SUMask
    Public WithEvents mskQtProntos As SUControls.SUMask
    Public WithEvents mskQtCritica As SUControls.SUMask
    Public WithEvents mskQtProcessando As SUControls.SUMask
    Public WithEvents mskQtTransmissaoErro As SUControls.SUMask
    Public WithEvents mskQtTransmitidos As SUControls.SUMask
    Public WithEvents mskUsuarioResponsavel As SUControls.SUMask
    Friend WithEvents mniVisualizarErros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarRestricoesCONs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarJsonRetorno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarValidacoesCampos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabJustificativa As System.Windows.Forms.TabPage
    Friend WithEvents cmdExpandir As SUControls.SUFocuslessButton
    Friend WithEvents sbbButtonBarJust As SUControls.SUButtonBar
    Friend WithEvents ucTextoJustificativa As Torravo.LC.ucTextoExpansivel
    Friend WithEvents mniVisualizarJsonEnvio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarErrosServidor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniMarcarProcessandoTransmissao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsHistorico As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniHistoricoVisualizarJsonEnvio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarJsonRetorno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarErros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarRestricoesCons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarValidacoesCampos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarErrosServidor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fraDispensas As SUControls.SUFrame
    Friend WithEvents optDispesnsaComContrato As SUControls.SUOptionButton
    Friend WithEvents optDispensaTodas As SUControls.SUOptionButton
    Friend WithEvents optDispensaNao As SUControls.SUOptionButton
    Friend WithEvents mniSalvaJsonEnvio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniInformarCodigoRegistro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniRemoverCancelamento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniRetransmitirSemCancelar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniInformarCodigoRegistroOK As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniNaoEnviarAlteracao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkDispInexAPartir4000 As SUControls.SUCheckBox
    Friend WithEvents mniVerificarRegistrosEnviados As System.Windows.Forms.ToolStripMenuItem
End Class
