Partial Class mdiPrincipal
    Inherits GPMdiForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart11()
        Me.menuAtosLegaisND.HelpContextID = 317000
        Me.menuAtosLegaisND.Name = "menuAtosLegaisND"
        Me.menuAtosLegaisND.Size = New System.Drawing.Size(335, 26)
        Me.menuAtosLegaisND.Tag = "menuAtosLegaisND"
        Me.menuAtosLegaisND.Text = "Tipo de &Natureza do Documento Legal"
        '
        'menuAtosLegaisTP
        '
        Me.menuAtosLegaisTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisTP.HelpContextID = 298000
        Me.menuAtosLegaisTP.Name = "menuAtosLegaisTP"
        Me.menuAtosLegaisTP.Size = New System.Drawing.Size(335, 26)
        Me.menuAtosLegaisTP.Tag = "menuAtosLegaisTP"
        Me.menuAtosLegaisTP.Text = "Tipo de &Publicação"
        '
        'menuAtosLegaisTA
        '
        Me.menuAtosLegaisTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisTA.HelpContextID = 304000
        Me.menuAtosLegaisTA.Name = "menuAtosLegaisTA"
        Me.menuAtosLegaisTA.Size = New System.Drawing.Size(335, 26)
        Me.menuAtosLegaisTA.Tag = "menuAtosLegaisTA"
        Me.menuAtosLegaisTA.Text = "Tipo do &Ato Legal"
        '
        'menuAtosLegaisTD
        '
        Me.menuAtosLegaisTD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisTD.HelpContextID = 299000
        Me.menuAtosLegaisTD.Name = "menuAtosLegaisTD"
        Me.menuAtosLegaisTD.Size = New System.Drawing.Size(335, 26)
        Me.menuAtosLegaisTD.Tag = "menuAtosLegaisTD"
        Me.menuAtosLegaisTD.Text = "Tipo do &Documento"
        '
        'menuAV
        '
        Me.menuAV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAvaliacaoCargo, Me.menuAvaliacaoFuncao, Me.menuAvaliacaoInd, Me.menuAvaliacao, Me.menuTesteDigitar, Me.menuDesempenho, Me.menuParametroAV, Me.mnuSituacaoAvaliacao})
        Me.menuAV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAV.Name = "menuAV"
        Me.menuAV.Size = New System.Drawing.Size(277, 26)
        Me.menuAV.Tag = "menuAV"
        Me.menuAV.Text = "Avalia&ção de Desempenho"
        '
        'menuAvaliacaoCargo
        '
        Me.menuAvaliacaoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAvaliacaoCargo.HelpContextID = 426000
        Me.menuAvaliacaoCargo.Name = "menuAvaliacaoCargo"
        Me.menuAvaliacaoCargo.Size = New System.Drawing.Size(313, 26)
        Me.menuAvaliacaoCargo.Tag = "menuAvaliacaoCargo"
        Me.menuAvaliacaoCargo.Text = "Avaliação por Car&go"
        '
        'menuAvaliacaoFuncao
        '
        Me.menuAvaliacaoFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAvaliacaoFuncao.HelpContextID = 427000
        Me.menuAvaliacaoFuncao.Name = "menuAvaliacaoFuncao"
        Me.menuAvaliacaoFuncao.Size = New System.Drawing.Size(313, 26)
        Me.menuAvaliacaoFuncao.Tag = "menuAvaliacaoFuncao"
        Me.menuAvaliacaoFuncao.Text = "Avaliação por &Função"
        '
        'menuAvaliacaoInd
        '
        Me.menuAvaliacaoInd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAvaliacaoInd.HelpContextID = 428000
        Me.menuAvaliacaoInd.Name = "menuAvaliacaoInd"
        Me.menuAvaliacaoInd.Size = New System.Drawing.Size(313, 26)
        Me.menuAvaliacaoInd.Tag = "menuAvaliacaoInd"
        Me.menuAvaliacaoInd.Text = "&Avaliação por Situação do Contrato"
        '
        'menuAvaliacao
        '
        Me.menuAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAvaliacao.HelpContextID = 425000
        Me.menuAvaliacao.Name = "menuAvaliacao"
        Me.menuAvaliacao.Size = New System.Drawing.Size(313, 26)
        Me.menuAvaliacao.Tag = "menuAvaliacao"
        Me.menuAvaliacao.Text = "&Cadastro da Avaliação"
        '
        'menuTesteDigitar
        '
        Me.menuTesteDigitar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTesteDigitar.HelpContextID = 430000
        Me.menuTesteDigitar.Name = "menuTesteDigitar"
        Me.menuTesteDigitar.Size = New System.Drawing.Size(313, 26)
        Me.menuTesteDigitar.Tag = "menuTesteDigitar"
        Me.menuTesteDigitar.Text = "&Digitação"
        '
        'menuDesempenho
        '
        Me.menuDesempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuDesempenho.HelpContextID = 429000
        Me.menuDesempenho.Name = "menuDesempenho"
        Me.menuDesempenho.Size = New System.Drawing.Size(313, 26)
        Me.menuDesempenho.Tag = "menuDesempenho"
        Me.menuDesempenho.Text = "&Movimento"
        '
        'menuParametroAV
        '
        Me.menuParametroAV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametroAV.HelpContextID = 424000
        Me.menuParametroAV.Name = "menuParametroAV"
        Me.menuParametroAV.Size = New System.Drawing.Size(313, 26)
        Me.menuParametroAV.Tag = "menuParametro"
        Me.menuParametroAV.Text = "&Parametrização"
        '
        'mnuSituacaoAvaliacao
        '
        Me.mnuSituacaoAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSituacaoAvaliacao.HelpContextID = 328000
        Me.mnuSituacaoAvaliacao.Name = "mnuSituacaoAvaliacao"
        Me.mnuSituacaoAvaliacao.Size = New System.Drawing.Size(313, 26)
        Me.mnuSituacaoAvaliacao.Tag = "mnuSituacaoAvaliacao"
        Me.mnuSituacaoAvaliacao.Text = "&Situação da Avaliação"
        '
        'menuCW
        '
        Me.menuCW.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu1_CC_3, Me.mnu2_CC_2, Me.mnu2_CC_1, Me.mnu1_CC_1, Me.mnu2_CC_3, Me.mnu1_CC_2})
        Me.menuCW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCW.Name = "menuCW"
        Me.menuCW.Size = New System.Drawing.Size(277, 26)
        Me.menuCW.Tag = "menuCW"
        Me.menuCW.Text = "Contracheque &Web"
        '
        'mnu1_CC_3
        '
        Me.mnu1_CC_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu1_CC_3.HelpContextID = 359004
        Me.mnu1_CC_3.Name = "mnu1_CC_3"
        Me.mnu1_CC_3.Size = New System.Drawing.Size(346, 26)
        Me.mnu1_CC_3.Tag = "mnu1_CC_3"
        Me.mnu1_CC_3.Text = "Critério de &Senha do Contracheque Web"
        '
        'mnu2_CC_2
        '
        Me.mnu2_CC_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu2_CC_2.HelpContextID = 359007
        Me.mnu2_CC_2.Name = "mnu2_CC_2"
        Me.mnu2_CC_2.Size = New System.Drawing.Size(346, 26)
        Me.mnu2_CC_2.Tag = "mnu2_CC_2"
        Me.mnu2_CC_2.Text = "&Inicializa a Senha do Contracheque Web"
        '
        'mnu2_CC_1
        '
        Me.mnu2_CC_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu2_CC_1.HelpContextID = 359006
        Me.mnu2_CC_1.Name = "mnu2_CC_1"
        Me.mnu2_CC_1.Size = New System.Drawing.Size(346, 26)
        Me.mnu2_CC_1.Tag = "mnu2_CC_1"
        Me.mnu2_CC_1.Text = "&Liberar o Contracheque Web"
        '
        'mnu1_CC_1
        '
        Me.mnu1_CC_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu1_CC_1.HelpContextID = 359002
        Me.mnu1_CC_1.Name = "mnu1_CC_1"
        Me.mnu1_CC_1.Size = New System.Drawing.Size(346, 26)
        Me.mnu1_CC_1.Tag = "mnu1_CC_1"
        Me.mnu1_CC_1.Text = "&Parâmetros do Contracheque Web"
        '
        'mnu2_CC_3
        '
        Me.mnu2_CC_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu2_CC_3.HelpContextID = 364000
        Me.mnu2_CC_3.Name = "mnu2_CC_3"
        Me.mnu2_CC_3.Size = New System.Drawing.Size(346, 26)
        Me.mnu2_CC_3.Tag = "mnu2_CC_3"
        Me.mnu2_CC_3.Text = "&Relação de Acesso ao Contracheque"
        '
        'mnu1_CC_2
        '
        Me.mnu1_CC_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu1_CC_2.HelpContextID = 359003
        Me.mnu1_CC_2.Name = "mnu1_CC_2"
        Me.mnu1_CC_2.Size = New System.Drawing.Size(346, 26)
        Me.mnu1_CC_2.Tag = "mnu1_CC_2"
        Me.mnu1_CC_2.Text = "&Verbas do Contracheque Web"
        '
        'menueSocial
        '
        Me.menueSocial.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDiagnostico, Me.mnuEventos, Me.mnuExtrator, Me.mnuLogExtrator, Me.mnueSocialParametros, Me.mnueSocialQC})
        Me.menueSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menueSocial.Name = "menueSocial"
        Me.menueSocial.Size = New System.Drawing.Size(277, 26)
        Me.menueSocial.Tag = "menueSocial"
        Me.menueSocial.Text = "&eSocial Adequação"
        '
        'mnuDiagnostico
        '
        Me.mnuDiagnostico.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDiagnostico11, Me.mnuDiagnostico12})
        Me.mnuDiagnostico.Name = "mnuDiagnostico"
        Me.mnuDiagnostico.Size = New System.Drawing.Size(232, 26)
        Me.mnuDiagnostico.Tag = "mnuDiagnostico"
        Me.mnuDiagnostico.Text = "&Diagnóstico"
        '
        'mnuDiagnostico11
        '
        Me.mnuDiagnostico11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDiagnostico11.HelpContextID = 879000
        Me.mnuDiagnostico11.Name = "mnuDiagnostico11"
        Me.mnuDiagnostico11.Size = New System.Drawing.Size(316, 26)
        Me.mnuDiagnostico11.Tag = "mnuDiagnostico11"
        Me.mnuDiagnostico11.Text = "Diagnosticar Dados do Empregad&o"
        '
        'mnuDiagnostico12
        '
        Me.mnuDiagnostico12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDiagnostico12.HelpContextID = 878000
        Me.mnuDiagnostico12.Name = "mnuDiagnostico12"
        Me.mnuDiagnostico12.Size = New System.Drawing.Size(316, 26)
        Me.mnuDiagnostico12.Tag = "mnuDiagnostico12"
        Me.mnuDiagnostico12.Text = "Diagnosticar Dados do Empregado&r"
        '
        'mnuEventos
        '
        Me.mnuEventos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventoCarga, Me.mnuEventoRemTrab, Me.mnuDelEvtProdRest})
        Me.mnuEventos.Name = "mnuEventos"
        Me.mnuEventos.Size = New System.Drawing.Size(232, 26)
        Me.mnuEventos.Tag = "mnuEventos"
        Me.mnuEventos.Text = "&Eventos"
        '
        'mnuEventoCarga
        '
        Me.mnuEventoCarga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventoCarga.Name = "mnuEventoCarga"
        Me.mnuEventoCarga.Size = New System.Drawing.Size(400, 26)
        Me.mnuEventoCarga.Tag = "mnuEventoCarga"
        Me.mnuEventoCarga.Text = "&Carga Inicial"
        '
        'mnuEventoRemTrab
        '
        Me.mnuEventoRemTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEventoRemTrab.Name = "mnuEventoRemTrab"
        Me.mnuEventoRemTrab.Size = New System.Drawing.Size(400, 26)
        Me.mnuEventoRemTrab.Tag = "mnuEventoRemTrab"
        Me.mnuEventoRemTrab.Text = "E&vento Periódico – Remuneração do Trabalhador"
        '
        'mnuDelEvtProdRest
        '
        Me.mnuDelEvtProdRest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDelEvtProdRest.Name = "mnuDelEvtProdRest"
        Me.mnuDelEvtProdRest.Size = New System.Drawing.Size(400, 26)
        Me.mnuDelEvtProdRest.Tag = "mnuDelEvtProdRest"
        Me.mnuDelEvtProdRest.Text = "&Excluir Eventos da Produção Restrita"
        '
        'mnuExtrator
        '
        Me.mnuExtrator.Name = "mnuExtrator"
        Me.mnuExtrator.Size = New System.Drawing.Size(232, 26)
        Me.mnuExtrator.Tag = "mnuExtrator"
        Me.mnuExtrator.Text = "eSocial E&xtrator"
        '
        'mnuLogExtrator
        '
        Me.mnuLogExtrator.Name = "mnuLogExtrator"
        Me.mnuLogExtrator.Size = New System.Drawing.Size(232, 26)
        Me.mnuLogExtrator.Tag = "mnuLogExtrator"
        Me.mnuLogExtrator.Text = "Lo&g Extrator"
        '
        'mnueSocialParametros
        '
        Me.mnueSocialParametros.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueSocialAgrupada, Me.mnueSocialAE, Me.mnueSocialCD, Me.mnueSocialResp, Me.mnueSocialBaseLegal, Me.mnueSocialRubricas})
        Me.mnueSocialParametros.Name = "mnueSocialParametros"
        Me.mnueSocialParametros.Size = New System.Drawing.Size(232, 26)
        Me.mnueSocialParametros.Tag = "mnueSocialParametros"
        Me.mnueSocialParametros.Text = "&Parametrização"
        '
        'mnueSocialAgrupada
        '
        Me.mnueSocialAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialAgrupada.HelpContextID = 832000
        Me.mnueSocialAgrupada.Name = "mnueSocialAgrupada"
        Me.mnueSocialAgrupada.Size = New System.Drawing.Size(255, 26)
        Me.mnueSocialAgrupada.Tag = "mnueSocialAgrupada"
        Me.mnueSocialAgrupada.Text = "&Agrupamento de Empresa"
        '
        'mnueSocialAE
        '
        Me.mnueSocialAE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialAE.Name = "mnueSocialAE"
        Me.mnueSocialAE.Size = New System.Drawing.Size(255, 26)
        Me.mnueSocialAE.Tag = "mnueSocialAE"
        Me.mnueSocialAE.Text = "A&mbiente do eSocial"
        '
        'mnueSocialCD
        '
        Me.mnueSocialCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialCD.Name = "mnueSocialCD"
        Me.mnueSocialCD.Size = New System.Drawing.Size(255, 26)
        Me.mnueSocialCD.Tag = "mnueSocialCD"
        Me.mnueSocialCD.Text = "&Certificado Digital"
        '
        'mnueSocialResp
        '
        Me.mnueSocialResp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialResp.HelpContextID = 835001
        Me.mnueSocialResp.Name = "mnueSocialResp"
        Me.mnueSocialResp.Size = New System.Drawing.Size(255, 26)
        Me.mnueSocialResp.Tag = "mnueSocialResp"
        Me.mnueSocialResp.Text = "Resp&onsável"
        '
        'mnueSocialBaseLegal
        '
        Me.mnueSocialBaseLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialBaseLegal.HelpContextID = 877000
        Me.mnueSocialBaseLegal.Name = "mnueSocialBaseLegal"
        Me.mnueSocialBaseLegal.Size = New System.Drawing.Size(255, 26)
        Me.mnueSocialBaseLegal.Tag = "mnueSocialBaseLegal"
        Me.mnueSocialBaseLegal.Text = "Rubricas x Base &Legal"
        '
        'mnueSocialRubricas
        '
        Me.mnueSocialRubricas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialRubricas.HelpContextID = 793000
        Me.mnueSocialRubricas.Name = "mnueSocialRubricas"
        Me.mnueSocialRubricas.Size = New System.Drawing.Size(255, 26)
        Me.mnueSocialRubricas.Tag = "mnueSocialRubricas"
        Me.mnueSocialRubricas.Text = "Verbas x &Rubricas"
        '
        'mnueSocialQC
        '
        Me.mnueSocialQC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueSocialQCGera, Me.mnueSocialQCRetorno})
        Me.mnueSocialQC.Name = "mnueSocialQC"
        Me.mnueSocialQC.Size = New System.Drawing.Size(232, 26)
        Me.mnueSocialQC.Tag = "mnueSocialQC"
        Me.mnueSocialQC.Text = "&Qualificação Cadastral"
        '
        'mnueSocialQCGera
        '
        Me.mnueSocialQCGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialQCGera.HelpContextID = 833000
        Me.mnueSocialQCGera.Name = "mnueSocialQCGera"
        Me.mnueSocialQCGera.Size = New System.Drawing.Size(307, 26)
        Me.mnueSocialQCGera.Tag = "mnueSocialQCGera"
        Me.mnueSocialQCGera.Text = "G&era a Qualificação Cadastral"
        '
        'mnueSocialQCRetorno
        '
        Me.mnueSocialQCRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialQCRetorno.HelpContextID = 834000
        Me.mnueSocialQCRetorno.Name = "mnueSocialQCRetorno"
        Me.mnueSocialQCRetorno.Size = New System.Drawing.Size(307, 26)
        Me.mnueSocialQCRetorno.Tag = "mnueSocialQCRetorno"
        Me.mnueSocialQCRetorno.Text = "&Retorno da Qualificação Cadastral"
        '
        'menuMC
        '
        Me.menuMC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnMCEmpConv, Me.mnMCLibCredito, Me.mnMCLibVerbas})
        Me.menuMC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuMC.Name = "menuMC"
        Me.menuMC.Size = New System.Drawing.Size(277, 26)
        Me.menuMC.Tag = "menuMC"
        Me.menuMC.Text = "&Margem Consignável"
        '
        'mnMCEmpConv
        '
        Me.mnMCEmpConv.Enabled = False
        Me.mnMCEmpConv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnMCEmpConv.HelpContextID = 139500
        Me.mnMCEmpConv.Name = "mnMCEmpConv"
        Me.mnMCEmpConv.Size = New System.Drawing.Size(284, 26)
        Me.mnMCEmpConv.Tag = "mnMCEmpConv"
        Me.mnMCEmpConv.Text = "&Entidade Externa - Parâmetros"
        Me.mnMCEmpConv.Visible = False
        '
        'mnMCLibCredito
        '
        Me.mnMCLibCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnMCLibCredito.HelpContextID = 348000
        Me.mnMCLibCredito.Name = "mnMCLibCredito"
        Me.mnMCLibCredito.Size = New System.Drawing.Size(284, 26)
        Me.mnMCLibCredito.Tag = "mnMCLibCredito"
        Me.mnMCLibCredito.Text = "Reserva de &Valores"
        '
        'mnMCLibVerbas
        '
        Me.mnMCLibVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnMCLibVerbas.HelpContextID = 344000
        Me.mnMCLibVerbas.Name = "mnMCLibVerbas"
        Me.mnMCLibVerbas.Size = New System.Drawing.Size(284, 26)
        Me.mnMCLibVerbas.Tag = "mnMCLibVerbas"
        Me.mnMCLibVerbas.Text = "Verbas da &Reserva"
        '
        'menuPortaldoServidor
        '
        Me.menuPortaldoServidor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuPortalAtuCadAtu, Me.mnuPortalCC, Me.menuPortalCtrlAcesso, Me.menuPortalSenha, Me.mnuPortalAtuCadEmail, Me.mnuPortalCCparam, Me.mnuPortalLoginPar, Me.mnuPortalAtuCadParam, Me.mnuPortalLoginRel})
        Me.menuPortaldoServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPortaldoServidor.Name = "menuPortaldoServidor"
        Me.menuPortaldoServidor.Size = New System.Drawing.Size(277, 26)
        Me.menuPortaldoServidor.Tag = "menuPortaldoServidor"
        Me.menuPortaldoServidor.Text = "Portal do Ser&vidor"
        '
        'menuPortalAtuCadAtu
        '
        Me.menuPortalAtuCadAtu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPortalAtuCadAtu.HelpContextID = 705000
        Me.menuPortalAtuCadAtu.Name = "menuPortalAtuCadAtu"
        Me.menuPortalAtuCadAtu.Size = New System.Drawing.Size(406, 26)
        Me.menuPortalAtuCadAtu.Tag = "menuPortalAtuCadAtu"
        Me.menuPortalAtuCadAtu.Text = "Atuali&zar Cadastro"
        '
        'mnuPortalCC
        '
        Me.mnuPortalCC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPortalCCLibera, Me.mnuPortalCCmod})
        Me.mnuPortalCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalCC.Name = "mnuPortalCC"
        Me.mnuPortalCC.Size = New System.Drawing.Size(406, 26)
        Me.mnuPortalCC.Tag = "mnuPortalCC"
        Me.mnuPortalCC.Text = "Contrache&que"
        '
        'mnuPortalCCLibera
        '
        Me.mnuPortalCCLibera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalCCLibera.HelpContextID = 307
        Me.mnuPortalCCLibera.Name = "mnuPortalCCLibera"
        Me.mnuPortalCCLibera.Size = New System.Drawing.Size(378, 26)
        Me.mnuPortalCCLibera.Tag = "mnuPortalCCLibera"
        Me.mnuPortalCCLibera.Text = "L&iberar o Contracheque no Portal do Servidor"
        '
        'mnuPortalCCmod
        '
        Me.mnuPortalCCmod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalCCmod.HelpContextID = 208
        Me.mnuPortalCCmod.Name = "mnuPortalCCmod"
        Me.mnuPortalCCmod.Size = New System.Drawing.Size(378, 26)
        Me.mnuPortalCCmod.Tag = "mnuPortalCCmod"
        Me.mnuPortalCCmod.Text = "&Modelos do Contracheque"
        '
        'menuPortalCtrlAcesso
        '
        Me.menuPortalCtrlAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPortalCtrlAcesso.Name = "menuPortalCtrlAcesso"
        Me.menuPortalCtrlAcesso.Size = New System.Drawing.Size(406, 26)
        Me.menuPortalCtrlAcesso.Tag = "menuPortalCtrlAcesso"
        Me.menuPortalCtrlAcesso.Text = "&Controle de Acesso"
        '
        'menuPortalSenha
        '
        Me.menuPortalSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPortalSenha.Name = "menuPortalSenha"
        Me.menuPortalSenha.Size = New System.Drawing.Size(406, 26)
        Me.menuPortalSenha.Tag = "menuPortalSenha"
        Me.menuPortalSenha.Text = "&Inicializar Senha"
        '
        'mnuPortalAtuCadEmail
        '
        Me.mnuPortalAtuCadEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalAtuCadEmail.HelpContextID = 308
        Me.mnuPortalAtuCadEmail.Name = "mnuPortalAtuCadEmail"
        Me.mnuPortalAtuCadEmail.Size = New System.Drawing.Size(406, 26)
        Me.mnuPortalAtuCadEmail.Tag = "mnuPortalAtuCadEmail"
        Me.mnuPortalAtuCadEmail.Text = "Parâmetros de &Email da Atualização Cadastral"
        '
        'mnuPortalCCparam
        '
        Me.mnuPortalCCparam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalCCparam.HelpContextID = 206
        Me.mnuPortalCCparam.Name = "mnuPortalCCparam"
        Me.mnuPortalCCparam.Size = New System.Drawing.Size(406, 26)
        Me.mnuPortalCCparam.Tag = "mnuPortalCCparam"
        Me.mnuPortalCCparam.Text = "&Parâmetros do Contracheque"
        '
        'mnuPortalLoginPar
        '
        Me.mnuPortalLoginPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalLoginPar.HelpContextID = 204
        Me.mnuPortalLoginPar.Name = "mnuPortalLoginPar"
        Me.mnuPortalLoginPar.Size = New System.Drawing.Size(406, 26)
        Me.mnuPortalLoginPar.Tag = "mnuPortalLoginPar"
        Me.mnuPortalLoginPar.Text = "Parâmetros do &Login"
        '
        'mnuPortalAtuCadParam
        '
        Me.mnuPortalAtuCadParam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalAtuCadParam.HelpContextID = 139701
        Me.mnuPortalAtuCadParam.Name = "mnuPortalAtuCadParam"
        Me.mnuPortalAtuCadParam.Size = New System.Drawing.Size(406, 26)
        Me.mnuPortalAtuCadParam.Tag = "mnuPortalAtuCadParam"
        Me.mnuPortalAtuCadParam.Text = "Parâmetros dos Campos da &Atualização Cadastral"
        '
        'mnuPortalLoginRel
        '
        Me.mnuPortalLoginRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPortalLoginRel.HelpContextID = 207
        Me.mnuPortalLoginRel.Name = "mnuPortalLoginRel"
        Me.mnuPortalLoginRel.Size = New System.Drawing.Size(406, 26)
        Me.mnuPortalLoginRel.Tag = "mnuPortalLoginRel"
        Me.mnuPortalLoginRel.Text = "&Relação de Acesso ao Portal do Servidor"
        '
        'menuConcursoPublico
        '
        Me.menuConcursoPublico.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu2_CP, Me.mnu1_T})
        Me.menuConcursoPublico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuConcursoPublico.Name = "menuConcursoPublico"
        Me.menuConcursoPublico.Size = New System.Drawing.Size(277, 26)
        Me.menuConcursoPublico.Tag = "menuConcursoPublico"
        Me.menuConcursoPublico.Text = "Registro de Concur&so Público"
        '
        'menu2_CP
        '
        Me.menu2_CP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu2_CP_C, Me.menu2_CP_F, Me.menu2_CP_I, Me.menu2_CP_CP})
        Me.menu2_CP.Name = "menu2_CP"
        Me.menu2_CP.Size = New System.Drawing.Size(200, 26)
        Me.menu2_CP.Tag = "menu2_CP"
        Me.menu2_CP.Text = "&Concurso Público"
        '
        'menu2_CP_C
        '
        Me.menu2_CP_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu2_CP_C.HelpContextID = 417000
        Me.menu2_CP_C.Name = "menu2_CP_C"
        Me.menu2_CP_C.Size = New System.Drawing.Size(277, 26)
        Me.menu2_CP_C.Tag = "menu2_CP_C"
        Me.menu2_CP_C.Text = "&Classificação"
        '
        'menu2_CP_F
        '
        Me.menu2_CP_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu2_CP_F.HelpContextID = 418000
        Me.menu2_CP_F.Name = "menu2_CP_F"
        Me.menu2_CP_F.Size = New System.Drawing.Size(277, 26)
        Me.menu2_CP_F.Tag = "menu2_CP_F"
        Me.menu2_CP_F.Text = "&Funcionários por Concurso"
        '
        'menu2_CP_I
        '
        Me.menu2_CP_I.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu2_CP_I.HelpContextID = 419000
        Me.menu2_CP_I.Name = "menu2_CP_I"
        Me.menu2_CP_I.Size = New System.Drawing.Size(277, 26)
        Me.menu2_CP_I.Tag = "menu2_CP_I"
        Me.menu2_CP_I.Text = "&Importação"
        '
        'menu2_CP_CP
        '
        Me.menu2_CP_CP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu2_CP_CP.HelpContextID = 391000
        Me.menu2_CP_CP.Name = "menu2_CP_CP"
        Me.menu2_CP_CP.Size = New System.Drawing.Size(277, 26)
        Me.menu2_CP_CP.Tag = "menu2_CP_CP"
        Me.menu2_CP_CP.Text = "Registro de Concurso &Público"
        '
        'mnu1_T
        '
        Me.mnu1_T.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu1_T_LP, Me.menu1_T_RC, Me.menu1_T_TD, Me.menu1_T_TP})
        Me.mnu1_T.Name = "mnu1_T"
        Me.mnu1_T.Size = New System.Drawing.Size(200, 26)
        Me.mnu1_T.Tag = "mnu1_T"
        Me.mnu1_T.Text = "&Tabelas"
        '
        'menu1_T_LP
        '
        Me.menu1_T_LP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu1_T_LP.HelpContextID = 387000
        Me.menu1_T_LP.Name = "menu1_T_LP"
        Me.menu1_T_LP.Size = New System.Drawing.Size(217, 26)
        Me.menu1_T_LP.Tag = "menu1_T_LP"
        Me.menu1_T_LP.Text = "&Local de Publicação"
        '
        'menu1_T_RC
        '
        Me.menu1_T_RC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu1_T_RC_AC, Me.menu1_T_RC_DC, Me.menu1_T_RC_PP})
        Me.menu1_T_RC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu1_T_RC.Name = "menu1_T_RC"
        Me.menu1_T_RC.Size = New System.Drawing.Size(217, 26)
        Me.menu1_T_RC.Tag = "menu1_T_RC"
        Me.menu1_T_RC.Text = "Requisito do &Cargo"
        '
        'menu1_T_RC_AC
        '
        Me.menu1_T_RC_AC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu1_T_RC_AC.HelpContextID = 444000
        Me.menu1_T_RC_AC.Name = "menu1_T_RC_AC"
        Me.menu1_T_RC_AC.Size = New System.Drawing.Size(215, 26)
        Me.menu1_T_RC_AC.Tag = "menu1_T_RC_AC"
        Me.menu1_T_RC_AC.Text = "&Atribuições"
        '
        'menu1_T_RC_DC
        '
        Me.menu1_T_RC_DC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu1_T_RC_DC.HelpContextID = 332000
        Me.menu1_T_RC_DC.Name = "menu1_T_RC_DC"
        Me.menu1_T_RC_DC.Size = New System.Drawing.Size(215, 26)
        Me.menu1_T_RC_DC.Tag = "menu1_T_RC_DC"
        Me.menu1_T_RC_DC.Text = "&Descrição do Cargo"
        '
        'menu1_T_RC_PP
        '
        Me.menu1_T_RC_PP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu1_T_RC_PP.HelpContextID = 443000
        Me.menu1_T_RC_PP.Name = "menu1_T_RC_PP"
        Me.menu1_T_RC_PP.Size = New System.Drawing.Size(215, 26)
        Me.menu1_T_RC_PP.Tag = "menu1_T_RC_PP"
        Me.menu1_T_RC_PP.Text = "&Perfil Profissional"
        '
        'menu1_T_TD
        '
        Me.menu1_T_TD.Enabled = False
        Me.menu1_T_TD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu1_T_TD.Name = "menu1_T_TD"
        Me.menu1_T_TD.Size = New System.Drawing.Size(217, 26)
        Me.menu1_T_TD.Tag = "menu1_T_TD"
        Me.menu1_T_TD.Text = "Tipo de &Deficiência"
        Me.menu1_T_TD.Visible = False
        '
        'menu1_T_TP
        '
        Me.menu1_T_TP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menu1_T_TP.HelpContextID = 388000
        Me.menu1_T_TP.Name = "menu1_T_TP"
        Me.menu1_T_TP.Size = New System.Drawing.Size(217, 26)
        Me.menu1_T_TP.Tag = "menu1_T_TP"
        Me.menu1_T_TP.Text = "&Tipo de Prova"
        '
        'SuMenuSeparator2
        '
        Me.SuMenuSeparator2.Name = "SuMenuSeparator2"
        Me.SuMenuSeparator2.Size = New System.Drawing.Size(274, 6)
        '
        'mnuPPP
        '
        Me.mnuPPP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCC, Me.MenuCL, Me.MenuNE, Me.menuCP, Me.menuTN, Me.menuCT})
        Me.mnuPPP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPPP.Name = "mnuPPP"
        Me.mnuPPP.Size = New System.Drawing.Size(277, 26)
        Me.mnuPPP.Tag = "mnuPPP"
        Me.mnuPPP.Text = "&PPP/Registros SMT"
        '
        'MenuCC
        '
        Me.MenuCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCC.HelpContextID = 338000
        Me.MenuCC.Name = "MenuCC"
        Me.MenuCC.Size = New System.Drawing.Size(243, 26)
        Me.MenuCC.Tag = "MenuCC"
        Me.MenuCC.Text = "&CAT(Acidente Trabalho)"
        '
        'MenuCL
        '
        Me.MenuCL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCL.HelpContextID = 473000
        Me.MenuCL.Name = "MenuCL"
        Me.MenuCL.Size = New System.Drawing.Size(243, 26)
        Me.MenuCL.Tag = "MenuCL"
        Me.MenuCL.Text = "&LTCAT(Exposição)"
        '
        'MenuNE
        '
        Me.MenuNE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuNE.HelpContextID = 315000
        Me.MenuNE.Name = "MenuNE"
        Me.MenuNE.Size = New System.Drawing.Size(243, 26)
        Me.MenuNE.Tag = "MenuNE"
        Me.MenuNE.Text = "&Natureza dos Exames"
        '
        'menuCP
        '
        Me.menuCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCP.HelpContextID = 474000
        Me.menuCP.Name = "menuCP"
        Me.menuCP.Size = New System.Drawing.Size(243, 26)
        Me.menuCP.Tag = "MenuCP"
        Me.menuCP.Text = "&PCMSO(Exames)"
        '
        'menuTN
        '
        Me.menuTN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTNE, Me.menuTNM, Me.menuTNR})
        Me.menuTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTN.Name = "menuTN"
        Me.menuTN.Size = New System.Drawing.Size(243, 26)
        Me.menuTN.Tag = "menuTN"
        Me.menuTN.Text = "&Responsável"
        '
        'menuTNE
        '
        Me.menuTNE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTNE.HelpContextID = 159000
        Me.menuTNE.Name = "menuTNE"
        Me.menuTNE.Size = New System.Drawing.Size(229, 26)
        Me.menuTNE.Tag = "menuTNE"
        Me.menuTNE.Text = "&Empresa"
        '
        'menuTNM
        '
        Me.menuTNM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTNM.HelpContextID = 336000
        Me.menuTNM.Name = "menuTNM"
        Me.menuTNM.Size = New System.Drawing.Size(229, 26)
        Me.menuTNM.Tag = "menuTNM"
        Me.menuTNM.Text = "&Monitoração Biológica"
        '
        'menuTNR
        '
        Me.menuTNR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTNR.HelpContextID = 335000
        Me.menuTNR.Name = "menuTNR"
        Me.menuTNR.Size = New System.Drawing.Size(229, 26)
        Me.menuTNR.Tag = "menuTNR"
        Me.menuTNR.Text = "&Registro Ambiental"
        '
        'menuCT
        '
        Me.menuCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCT.HelpContextID = 321000
        Me.menuCT.Name = "menuCT"
        Me.menuCT.Size = New System.Drawing.Size(243, 26)
        Me.menuCT.Tag = "MenuCT"
        Me.menuCT.Text = "&Trabalhador"
        '
        'Menumodulotraco2
        '
        Me.Menumodulotraco2.Name = "Menumodulotraco2"
        Me.Menumodulotraco2.Size = New System.Drawing.Size(274, 6)
        '
        'MenuCustomizado
        '
        Me.MenuCustomizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCustomizado.Name = "MenuCustomizado"
        Me.MenuCustomizado.Size = New System.Drawing.Size(277, 26)
        Me.MenuCustomizado.Tag = "MenuCustomizado"
        Me.MenuCustomizado.Text = "Customi&zado"
        Me.MenuCustomizado.Visible = False
        '
        'mnuSup
        '
        Me.mnuSup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSupEventos, Me.mnuGruposUsuarios, Me.mnuTrocaUsuario, Me.mnuHifenLicencaUso, Me.mnuLicencaUso, Me.tr2a, Me.mnusupconfigimp, Me.mnuDefinicaoRelatorios, Me.mnuEquivalenciaFontes, Me.mnuRelatoriosCustomizados, Me.mnuVisualizacaoRelatorios, Me.mnuHifenSuporte01, Me.mnuSupPermissaoEmp, Me.mnuSupPermissaoLot, Me.mnuSupPermissaoLotIF, Me.traco1, Me.mnuConversao, Me.mnuSupPrograma, Me.tr2, Me.mnuConexaoServidorDados, Me.tr3, Me.mnusupanexa, Me.mnuReverba, Me.tr4, Me.mnuActiveDirectory, Me.mnuParametros})
        Me.mnuSup.Name = "mnuSup"
        Me.mnuSup.Size = New System.Drawing.Size(72, 21)
        Me.mnuSup.Tag = "@mnuSup"
        Me.mnuSup.Text = "&Suporte"
        '
        'mnuSupEventos
        '
        Me.mnuSupEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSupEventos.HelpContextID = 990120000
        Me.mnuSupEventos.Name = "mnuSupEventos"
        Me.mnuSupEventos.Size = New System.Drawing.Size(383, 26)
        Me.mnuSupEventos.Tag = "mnuSupEventos"
        Me.mnuSupEventos.Text = "Eve&ntos"
        '
        'mnuGruposUsuarios
        '
        Me.mnuGruposUsuarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuGruposUsuarios.HelpContextID = 990260000
        Me.mnuGruposUsuarios.Name = "mnuGruposUsuarios"
        Me.mnuGruposUsuarios.Size = New System.Drawing.Size(383, 26)
        Me.mnuGruposUsuarios.Tag = "GruposUsuarios"
        Me.mnuGruposUsuarios.Text = "Grupo de &Usuários"
        '
        'mnuTrocaUsuario
        '
        Me.mnuTrocaUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTrocaUsuario.HelpContextID = 990240000
        Me.mnuTrocaUsuario.Name = "mnuTrocaUsuario"
        Me.mnuTrocaUsuario.Size = New System.Drawing.Size(383, 26)
        Me.mnuTrocaUsuario.Tag = "mnuTrocaUsuario"
    End Sub

End Class
