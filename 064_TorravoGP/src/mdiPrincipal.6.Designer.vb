Imports VB = Microsoft.VisualBasic
Partial Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm
    <DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()

        menuCreditoBanc.Text = "C&rédito Bancário"
        '
        'menuCreditoBancB
        '
        menuCreditoBancB.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancB.HelpContextID = 356000
        menuCreditoBancB.Name = "menuCreditoBancB"
        menuCreditoBancB.Size = New Size(268, 26)
        menuCreditoBancB.Tag = "menuRelatoriosLiqB"
        menuCreditoBancB.Text = "&Bloqueia Crédito Bancário"
        '
        'menuCreditoBancE
        '
        menuCreditoBancE.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancE.HelpContextID = 179000
        menuCreditoBancE.Name = "menuCreditoBancE"
        menuCreditoBancE.Size = New Size(268, 26)
        menuCreditoBancE.Tag = "menuCreditoBancE"
        menuCreditoBancE.Text = "&Específico"
        '
        'menuCreditoBancF
        '
        menuCreditoBancF.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancF.HelpContextID = 112361
        menuCreditoBancF.Name = "menuCreditoBancF"
        menuCreditoBancF.Size = New Size(268, 26)
        menuCreditoBancF.Tag = "menuCreditoBancF"
        menuCreditoBancF.Text = "&Formato"
        '
        'menuCreditoBancCG
        '
        menuCreditoBancCG.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancCG.HelpContextID = 112360
        menuCreditoBancCG.Name = "menuCreditoBancCG"
        menuCreditoBancCG.Size = New Size(268, 26)
        menuCreditoBancCG.Tag = "menuCreditoBancCG"
        menuCreditoBancCG.Text = "&Gera Crédito Bancário"
        '
        'menuCreditoBancNovo
        '
        menuCreditoBancNovo.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancNovo.Name = "menuCreditoBancNovo"
        menuCreditoBancNovo.Size = New Size(268, 26)
        menuCreditoBancNovo.Tag = "menuCreditoBancNovo"
        menuCreditoBancNovo.Text = "Gera Crédito Bancário &Novo"
        '
        'menuCreditoBancCR
        '
        menuCreditoBancCR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuCreditoBancCRC, menuCreditoBancCRL})
        menuCreditoBancCR.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancCR.Name = "menuCreditoBancCR"
        menuCreditoBancCR.Size = New Size(268, 26)
        menuCreditoBancCR.Tag = "menuCreditoBancCR"
        menuCreditoBancCR.Text = "&Retorno"
        '
        'menuCreditoBancCRC
        '
        menuCreditoBancCRC.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancCRC.HelpContextID = 413000
        menuCreditoBancCRC.Name = "menuCreditoBancCRC"
        menuCreditoBancCRC.Size = New Size(260, 26)
        menuCreditoBancCRC.Tag = "menuCreditoBancCRC"
        menuCreditoBancCRC.Text = "&Cadastramento Ocorrência"
        '
        'menuCreditoBancCRL
        '
        menuCreditoBancCRL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCreditoBancCRL.HelpContextID = 414000
        menuCreditoBancCRL.Name = "menuCreditoBancCRL"
        menuCreditoBancCRL.Size = New Size(260, 26)
        menuCreditoBancCRL.Tag = "menuCreditoBancCRL"
        menuCreditoBancCRL.Text = "&Leitura Retorno"
        '
        'menuParcelamentoX
        '
        menuParcelamentoX.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuParcelamentoX.HelpContextID = 177000
        menuParcelamentoX.Name = "menuParcelamentoX"
        menuParcelamentoX.Size = New Size(283, 26)
        menuParcelamentoX.Tag = "menuParcelamentoX"
        menuParcelamentoX.Text = "Cr&itério para Parcelamento"
        '
        'menuParcelamentoP
        '
        menuParcelamentoP.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuParcelamentoP.HelpContextID = 193000
        menuParcelamentoP.Name = "menuParcelamentoP"
        menuParcelamentoP.Size = New Size(283, 26)
        menuParcelamentoP.Tag = "menuParcelamentoP"
        menuParcelamentoP.Text = "Gera &Parcelamento do Líquido"
        '
        'menuProvisao
        '
        menuProvisao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuProvisaoCP, mnuMovtoProvI, menuProvisaoPP})
        menuProvisao.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuProvisao.Name = "menuProvisao"
        menuProvisao.Size = New Size(253, 26)
        menuProvisao.Tag = "menuProvisao"
        menuProvisao.Text = "Provi&são"
        '
        'menuProvisaoCP
        '
        menuProvisaoCP.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuProvisaoCP.HelpContextID = 477000
        menuProvisaoCP.Name = "menuProvisaoCP"
        menuProvisaoCP.Size = New Size(373, 26)
        menuProvisaoCP.Tag = "menuProvisaoCP"
        menuProvisaoCP.Text = "Cálculo da &Provisão"
        '
        'mnuMovtoProvI
        '
        mnuMovtoProvI.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        mnuMovtoProvI.HelpContextID = 112220
        mnuMovtoProvI.Name = "mnuMovtoProvI"
        mnuMovtoProvI.Size = New Size(373, 26)
        mnuMovtoProvI.Tag = "mnuMovtoProvI"
        mnuMovtoProvI.Text = "&Integração Contábil"
        '
        'menuProvisaoPP
        '
        menuProvisaoPP.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuProvisaoPP.HelpContextID = 476000
        menuProvisaoPP.Name = "menuProvisaoPP"
        menuProvisaoPP.Size = New Size(373, 26)
        menuProvisaoPP.Tag = "menuProvisaoPP"
        menuProvisaoPP.Text = "&Verbas de Provisão para Integração Contábil"
        '
        'menuRescisao
        '
        menuRescisao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuCalculoC, mn, menuParametrizacaoR, menuCalculosRRes, menuCalculosA, menuCalculosRCom})
        menuRescisao.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRescisao.Name = "menuRescisao"
        menuRescisao.Size = New Size(253, 26)
        menuRescisao.Tag = "menuRescisao"
        menuRescisao.Text = "&Rescisão"
        '
        'menuAvisoPrevio
        '
        menuAvisoPrevio.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuAvisoPrevio.HelpContextID = 871000
        menuAvisoPrevio.Name = "menuAvisoPrevio"
        menuAvisoPrevio.Size = New Size(271, 26)
        menuAvisoPrevio.Tag = "menuAvisoPrevio"
        menuAvisoPrevio.Text = "&Aviso Prévio"
        '
        'menuCalculoC
        '
        menuCalculoC.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCalculoC.HelpContextID = 167100
        menuCalculoC.Name = "menuCalculoC"
        menuCalculoC.Size = New Size(271, 26)
        menuCalculoC.Tag = "menuCalculoC"
        menuCalculoC.Text = "&Cálculo da Rescisão"
        '
        'mn
        '
        mn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MnuInstalacao, MnuDepara})
        mn.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        mn.Name = "mn"
        mn.Size = New Size(271, 26)
        mn.Tag = "mn"
        mn.Text = "&HomologNet "
        '
        'MnuInstalacao
        '
        MnuInstalacao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {ManuCausaAfastamento, MnuVerbasHomolognet})
        MnuInstalacao.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        MnuInstalacao.Name = "MnuInstalacao"
        MnuInstalacao.Size = New Size(154, 26)
        MnuInstalacao.Tag = "MnuInstalacao"
        MnuInstalacao.Text = "&Instalação"
        '
        'ManuCausaAfastamento
        '
        ManuCausaAfastamento.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        ManuCausaAfastamento.HelpContextID = 584000
        ManuCausaAfastamento.Name = "ManuCausaAfastamento"
        ManuCausaAfastamento.Size = New Size(291, 26)
        ManuCausaAfastamento.Tag = "ManuCausaAfastamento"
        ManuCausaAfastamento.Text = "Causas de Afasta&mento (TRCT)"
        '
        'MnuVerbasHomolognet
        '
        MnuVerbasHomolognet.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        MnuVerbasHomolognet.HelpContextID = 586000
        MnuVerbasHomolognet.Name = "MnuVerbasHomolognet"
        MnuVerbasHomolognet.Size = New Size(291, 26)
        MnuVerbasHomolognet.Tag = "MnuVerbasHomolognet"
        MnuVerbasHomolognet.Text = "&Verbas Financeiras (TRCT) "
        '
        'MnuDepara
        '
        MnuDepara.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MnuDeparafastamento, MnuDeparaVerbas})
        MnuDepara.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        MnuDepara.Name = "MnuDepara"
        MnuDepara.Size = New Size(154, 26)
        MnuDepara.Tag = "MnuDepara"
        MnuDepara.Text = "De-&Para"
        '
        'MnuDeparafastamento
        '
        MnuDeparafastamento.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        MnuDeparafastamento.HelpContextID = 587000
        MnuDeparafastamento.Name = "MnuDeparafastamento"
        MnuDeparafastamento.Size = New Size(295, 26)
        MnuDeparafastamento.Tag = "MnuDeparafastamento"
        MnuDeparafastamento.Text = "Causas &de Afastamento (TRCT) "
        '
        'MnuDeparaVerbas
        '
        MnuDeparaVerbas.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        MnuDeparaVerbas.HelpContextID = 589000
        MnuDeparaVerbas.Name = "MnuDeparaVerbas"
        MnuDeparaVerbas.Size = New Size(295, 26)
        MnuDeparaVerbas.Tag = "MnuDeparaVerbas"
        MnuDeparaVerbas.Text = "Verbas &Financeiras (TRCT) "
        '
        'menuParametrizacaoR
        '
        menuParametrizacaoR.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuParametrizacaoR.HelpContextID = 11360
        menuParametrizacaoR.Name = "menuParametrizacaoR"
        menuParametrizacaoR.Size = New Size(271, 26)
        menuParametrizacaoR.Tag = "menuParametrizacaoR"
        menuParametrizacaoR.Text = "&Parametrização da Rescisão"
        '
        'menuCalculosRRes
        '
        menuCalculosRRes.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCalculosRRes.HelpContextID = 11370
        menuCalculosRRes.Name = "menuCalculosRRes"
        menuCalculosRRes.Size = New Size(271, 26)
        menuCalculosRRes.Tag = "menuCalculosRRes"
        menuCalculosRRes.Text = "&Registro e Cancelamento"
        '
        'menuCalculosA
        '
        menuCalculosA.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCalculosA.HelpContextID = 153000
        menuCalculosA.Name = "menuCalculosA"
        menuCalculosA.Size = New Size(271, 26)
        menuCalculosA.Tag = "menuCalculosA"
        menuCalculosA.Text = "Re&scisão Coletiva"
        '
        'menuCalculosRCom
        '
        menuCalculosRCom.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCalculosRCom.HelpContextID = 791000
        menuCalculosRCom.Name = "menuCalculosRCom"
        menuCalculosRCom.Size = New Size(271, 26)
        menuCalculosRCom.Tag = "menuCalculosRCom"
        menuCalculosRCom.Text = "Rescisão C&omplementar"
        '
        'menuRotinasMesAno
        '
        menuRotinasMesAno.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuContabil, menuContabilNovo, menuRotinasAnuais, menuRotinasPisPasep, menuRotinasMensais})
        menuRotinasMesAno.Name = "menuRotinasMesAno"
        menuRotinasMesAno.Size = New Size(185, 21)
        menuRotinasMesAno.Tag = "menuRotinasMesAno"
        menuRotinasMesAno.Text = "Roti&nas Mensais e Anuais"
        '
        'menuContabil
        '
        menuContabil.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuContabeisV, menuContabeisL, menuContabeisR, menuContabeisT, menuContabeisC, menuContabeisF, menuIntegracaoG, menuContabeisP})
        menuContabil.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabil.Name = "menuContabil"
        menuContabil.Size = New Size(249, 26)
        menuContabil.Tag = "menuContabil"
        menuContabil.Text = "Integração Contá&bil"
        '
        'menuContabeisV
        '
        menuContabeisV.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisV.HelpContextID = 112180
        menuContabeisV.Name = "menuContabeisV"
        menuContabeisV.Size = New Size(332, 26)
        menuContabeisV.Tag = "menuContabeisV"
        menuContabeisV.Text = "Contas de Integração por &Verba"
        '
        'menuContabeisL
        '
        menuContabeisL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisL.HelpContextID = 112170
        menuContabeisL.Name = "menuContabeisL"
        menuContabeisL.Size = New Size(332, 26)
        menuContabeisL.Tag = "menuContabeisL"
        menuContabeisL.Text = "Contas Integração por &Lotação"
        '
        'menuContabeisR
        '
        menuContabeisR.Enabled = False
        menuContabeisR.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisR.HelpContextID = 112210
        menuContabeisR.Name = "menuContabeisR"
        menuContabeisR.Size = New Size(332, 26)
        menuContabeisR.Tag = "menuContabeisR"
        menuContabeisR.Text = "Contas para &Rateio da GPS"
        menuContabeisR.Visible = False
        '
        'menuContabeisT
        '
        menuContabeisT.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisT.HelpContextID = 112210
        menuContabeisT.Name = "menuContabeisT"
        menuContabeisT.Size = New Size(332, 26)
        menuContabeisT.Tag = "menuContabeisT"
        menuContabeisT.Text = "Estrutura das Con&tas"
        '
        'menuContabeisC
        '
        menuContabeisC.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisC.HelpContextID = 203000
        menuContabeisC.Name = "menuContabeisC"
        menuContabeisC.Size = New Size(332, 26)
        menuContabeisC.Tag = "menuContabeisC"
        menuContabeisC.Text = "&Estrutura do Plano de Contas"
        '
        'menuContabeisF
        '
        menuContabeisF.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisF.HelpContextID = 112340
        menuContabeisF.Name = "menuContabeisF"
        menuContabeisF.Size = New Size(332, 26)
        menuContabeisF.Tag = "menuContabeisF"
        menuContabeisF.Text = "&Formatação do Arquivo de Exportação"
        menuContabeisF.Visible = False
        '
        'menuIntegracaoG
        '
        menuIntegracaoG.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuIntegracaoG.HelpContextID = 112220
        menuIntegracaoG.Name = "menuIntegracaoG"
        menuIntegracaoG.Size = New Size(332, 26)
        menuIntegracaoG.Tag = "menuContabeisI"
        menuIntegracaoG.Text = "&Integração Contábil"
        '
        'menuContabeisP
        '
        menuContabeisP.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisP.HelpContextID = 207000
        menuContabeisP.Name = "menuContabeisP"
        menuContabeisP.Size = New Size(332, 26)
        menuContabeisP.Tag = "menuContabeisP"
        menuContabeisP.Text = "Ti&po de Integração"
        '
        'menuContabilNovo
        '
        menuContabilNovo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuIntegracaoMov, menuContabeisImp, menuContabeisParN, menuContabeisTab, menuContabeisVerb})
        menuContabilNovo.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabilNovo.Name = "menuContabilNovo"
        menuContabilNovo.Size = New Size(249, 26)
        menuContabilNovo.Tag = "menuContabilNovo"
        menuContabilNovo.Text = "Integração Co&ntábil Novo"
        '
        'menuIntegracaoMov
        '
        menuIntegracaoMov.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuEncerraMesExerc, menuIntegracaoMovI})
        menuIntegracaoMov.Name = "menuIntegracaoMov"
        menuIntegracaoMov.Size = New Size(189, 26)
        menuIntegracaoMov.Tag = "menuIntegracaoMov"
        menuIntegracaoMov.Text = "&Movimento"
        '
        'mnuEncerraMesExerc
        '
        mnuEncerraMesExerc.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        mnuEncerraMesExerc.Name = "mnuEncerraMesExerc"
        mnuEncerraMesExerc.Size = New Size(309, 26)
        mnuEncerraMesExerc.Tag = "mnuEncerraMesExerc"
        mnuEncerraMesExerc.Text = "&Encerramento do Mês do Exercício"
        '
        'menuIntegracaoMovI
        '
        menuIntegracaoMovI.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuIntegracaoMovI.HelpContextID = 850000
        menuIntegracaoMovI.Name = "menuIntegracaoMovI"
        menuIntegracaoMovI.Size = New Size(309, 26)
        menuIntegracaoMovI.Tag = "menuIntegracaoMovI"
        menuIntegracaoMovI.Text = "Geração da &Integração Contábil"

        '
        'menuContabeisImp
        '
        menuContabeisImp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuContabeisImpI, mnuLocalContTrabalho, mnuLocalTrabContabil, mnuLotacoesOrcamento})
        menuContabeisImp.Name = "menuContabeisImp"
        menuContabeisImp.Size = New Size(189, 26)
        menuContabeisImp.Tag = "menuContabeisImp"
        menuContabeisImp.Text = "&Orçamento"

        '
        'menuContabeisImpI
        '
        menuContabeisImpI.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisImpI.HelpContextID = 553000
        menuContabeisImpI.Name = "menuContabeisImpI"
        menuContabeisImpI.Size = New Size(365, 26)
        menuContabeisImpI.Tag = "menuContabeisImpI"
        menuContabeisImpI.Text = "&Importação de Arquivos do CP"
        '
        'mnuLocalContTrabalho
        '
        mnuLocalContTrabalho.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        mnuLocalContTrabalho.HelpContextID = 742000
        mnuLocalContTrabalho.Name = "mnuLocalContTrabalho"
        mnuLocalContTrabalho.Size = New Size(365, 26)
        mnuLocalContTrabalho.Tag = "mnuLocalContTrabalho"
        mnuLocalContTrabalho.Text = "Loc&al Contábil com Local de Trabalho"
        '
        'mnuLocalTrabContabil
        '
        mnuLocalTrabContabil.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        mnuLocalTrabContabil.HelpContextID = 740000
        mnuLocalTrabContabil.Name = "mnuLocalTrabContabil"
        mnuLocalTrabContabil.Size = New Size(365, 26)
        mnuLocalTrabContabil.Tag = "mnuLocalTrabContabil"
        mnuLocalTrabContabil.Text = "Local de &Trabalho com Local Contábil"
        '
        'mnuLotacoesOrcamento
        '
        mnuLotacoesOrcamento.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        mnuLotacoesOrcamento.HelpContextID = 746000
        mnuLotacoesOrcamento.Name = "mnuLotacoesOrcamento"
        mnuLotacoesOrcamento.Size = New Size(365, 26)
        mnuLotacoesOrcamento.Tag = "mnuLotacoesOrcamento"
        mnuLotacoesOrcamento.Text = "&Lotações do Orçamento com Local Contábil"
        '
        'menuContabeisParN
        '
        menuContabeisParN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuCatEconomicas, menuContabeisParP, menuContabeisParE})
        menuContabeisParN.Name = "menuContabeisParN"
        menuContabeisParN.Size = New Size(189, 26)
        menuContabeisParN.Tag = "menuContabeisParN"
        menuContabeisParN.Text = "Parametri&zação"

        '
        'menuCatEconomicas
        '
        menuCatEconomicas.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuCatEconomicas.HelpContextID = 553900
        menuCatEconomicas.Name = "menuCatEconomicas"
        menuCatEconomicas.Size = New Size(390, 26)
        menuCatEconomicas.Tag = "menuCatEconomicas"
        menuCatEconomicas.Text = "Categorias &Econômicas"
        '
        'menuContabeisParP
        '
        menuContabeisParP.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisParP.HelpContextID = 368000
        menuContabeisParP.Name = "menuContabeisParP"
        menuContabeisParP.Size = New Size(390, 26)
        menuContabeisParP.Tag = "menuContabeisParP"
        menuContabeisParP.Text = "Integração &Contábil"
        '
        'menuContabeisParE
        '
        menuContabeisParE.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisParE.HelpContextID = 372000
        menuContabeisParE.Name = "menuContabeisParE"
        menuContabeisParE.Size = New Size(390, 26)
        menuContabeisParE.Tag = "menuContabeisParE"
        menuContabeisParE.Text = "&Tipo de Registro e Informações de Lançamento"
        '
        'menuContabeisTab
        '
        menuContabeisTab.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuDespesaCategoria, menuContabeisTabE})
        menuContabeisTab.Name = "menuContabeisTab"
        menuContabeisTab.Size = New Size(189, 26)
        menuContabeisTab.Tag = "menuContabeisTab"
        menuContabeisTab.Text = "&Tabelas"
        '
        'menuDespesaCategoria
        '
        menuDespesaCategoria.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDespesaCategoria.HelpContextID = 743000
        menuDespesaCategoria.Name = "menuDespesaCategoria"
        menuDespesaCategoria.Size = New Size(348, 26)
        menuDespesaCategoria.Tag = "menuDespesaCategoria"
        menuDespesaCategoria.Text = "&Despesas por Categoria e Local Contábil"
        '
        'menuContabeisTabE
        '
        menuContabeisTabE.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisTabE.HelpContextID = 371000
        menuContabeisTabE.Name = "menuContabeisTabE"
        menuContabeisTabE.Size = New Size(348, 26)
        menuContabeisTabE.Tag = "menuContabeisTabE"
        menuContabeisTabE.Text = "&Verba Contábil"
        '
        'menuContabeisVerb
        '
        menuContabeisVerb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuContabeisVerbV, menuContabeisVerbI})
        menuContabeisVerb.Name = "menuContabeisVerb"
        menuContabeisVerb.Size = New Size(189, 26)
        menuContabeisVerb.Tag = "menuContabeisVerb"
        menuContabeisVerb.Text = "&Verbas"
        '
        'menuContabeisVerbV
        '
        menuContabeisVerbV.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisVerbV.HelpContextID = 374000
        menuContabeisVerbV.Name = "menuContabeisVerbV"
        menuContabeisVerbV.Size = New Size(344, 26)
        menuContabeisVerbV.Tag = "menuContabeisVerbV"
        menuContabeisVerbV.Text = "&Verbas da Folha sem Integração"
        '
        'menuContabeisVerbI
        '
        menuContabeisVerbI.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuContabeisVerbI.HelpContextID = 373000
        menuContabeisVerbI.Name = "menuContabeisVerbI"
        menuContabeisVerbI.Size = New Size(344, 26)
        menuContabeisVerbI.Tag = "menuContabeisVerbI"
        menuContabeisVerbI.Text = "Verbas de Incidência por Verba &Contábil"
        '
        'menuRotinasAnuais
        '
        menuRotinasAnuais.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuDirf, menuRais})
        menuRotinasAnuais.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRotinasAnuais.Name = "menuRotinasAnuais"
        menuRotinasAnuais.Size = New Size(249, 26)
        menuRotinasAnuais.Tag = "menuRotinasAnuais"
        menuRotinasAnuais.Text = "Rotinas An&uais"
        '
        'menuDirf
        '
        menuDirf.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuDirfA, menuDirfT, menuDirfOO, menuDirfF, menuDirfG, menuDirfD, menuDirfP, menuImpTerc})
        menuDirf.Name = "menuDirf"
        menuDirf.Size = New Size(121, 26)
        menuDirf.Tag = "menuDirf"
        menuDirf.Text = "&DIRF"
        '
        'menuDirfA
        '
        menuDirfA.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfA.HelpContextID = 172050
        menuDirfA.Name = "menuDirfA"
        menuDirfA.Size = New Size(394, 26)
        menuDirfA.Tag = "menuDirfA "
        menuDirfA.Text = "&Acerto nos Valores da DIRF/Comprovante"
        '
        'menuDirfT
        '
        menuDirfT.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfT.HelpContextID = 479000
        menuDirfT.Name = "menuDirfT"
        menuDirfT.Size = New Size(394, 26)
        menuDirfT.Tag = "menuDirfT"
        menuDirfT.Text = "At&ualização de Valores da DIRF/Comprovante"
        '
        'menuDirfOO
        '
        menuDirfOO.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuDirfO, menuDirfEl, menuDirfL, menuDirfW})
        menuDirfOO.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfOO.Name = "menuDirfOO"
        menuDirfOO.Size = New Size(394, 26)
        menuDirfOO.Tag = "menuDirfOO"
        menuDirfOO.Text = "C&omprovante de Rendimento"
        '
        'menuDirfO
        '
        menuDirfO.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfO.HelpContextID = 172070
        menuDirfO.Name = "menuDirfO"
        menuDirfO.Size = New Size(349, 26)
        menuDirfO.Tag = "menuDirfO"
        menuDirfO.Text = "C&omprovante de Rendimento"
        '
        'menuDirfEl
        '
        menuDirfEl.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfEl.HelpContextID = 809000
        menuDirfEl.Name = "menuDirfEl"
        menuDirfEl.Size = New Size(349, 26)
        menuDirfEl.Tag = "menuDirfEl"
        menuDirfEl.Text = "Comprovante de Rendimento &Eletrônico"
        '
        'menuDirfL
        '
        menuDirfL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfL.HelpContextID = 480000
        menuDirfL.Name = "menuDirfL"
        menuDirfL.Size = New Size(349, 26)
        menuDirfL.Tag = "menuDirfL"
        menuDirfL.Text = "Parametrização do Comprovante a &Laser"
        '
        'menuDirfW
        '
        menuDirfW.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfW.HelpContextID = 362000
        menuDirfW.Name = "menuDirfW"
        menuDirfW.Size = New Size(349, 26)
        menuDirfW.Tag = "menuDirfW"
        menuDirfW.Text = "Parametrização do Comprovante &WEB"
        '
        'menuDirfF
        '
        menuDirfF.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfF.HelpContextID = 112340
        menuDirfF.Name = "menuDirfF"
        menuDirfF.Size = New Size(394, 26)
        menuDirfF.Tag = "menuDirfF"
        menuDirfF.Text = "&Formatação do Arquivo da DIRF"
        '
        'menuDirfG
        '
        menuDirfG.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfG.HelpContextID = 172090
        menuDirfG.Name = "menuDirfG"
        menuDirfG.Size = New Size(394, 26)
        menuDirfG.Tag = "menuDirfG"
        menuDirfG.Text = "&Gera Arquivo da DIRF"
        '
        'menuDirfD
        '
        menuDirfD.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfD.HelpContextID = 172020
        menuDirfD.Name = "menuDirfD"
        menuDirfD.Size = New Size(394, 26)
        menuDirfD.Tag = "menuDirfD"
        menuDirfD.Text = "Parametrização da &DIRF"
        '
        'menuDirfP
        '
        menuDirfP.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuDirfP.HelpContextID = 172000
        menuDirfP.Name = "menuDirfP"
        menuDirfP.Size = New Size(394, 26)
        menuDirfP.Tag = "menuDirfP"
        menuDirfP.Text = "&Parametrização de Verba da DIRF/Comprovante"
        '
        'menuImpTerc
        '
        menuImpTerc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuPagTerc, menuRelaTerc})
        menuImpTerc.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuImpTerc.Name = "menuImpTerc"
        menuImpTerc.Size = New Size(394, 26)
        menuImpTerc.Tag = "menuImpTerc"
        menuImpTerc.Text = "&Terceiros &Importados do CP"
        '
        'menuPagTerc
        '
        menuPagTerc.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuPagTerc.Name = "menuPagTerc"
        menuPagTerc.Size = New Size(369, 26)
        menuPagTerc.Tag = "menuPagTerc"
        menuPagTerc.Text = "&Pagamentos de Terceiros Importados do CP"
        '
        'menuRelaTerc
        '
        menuRelaTerc.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRelaTerc.Name = "menuRelaTerc"
        menuRelaTerc.Size = New Size(369, 26)
        menuRelaTerc.Tag = "menuRelaTerc"
        menuRelaTerc.Text = "&Relatório de Terceiros Importados do CP"
        '
        'menuRais
        '
        menuRais.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuRaisA, menuRaisT, menuRaisC, menuRaisG, menuRaisU, menuRaisI, menuRaisV})
        menuRais.Name = "menuRais"
        menuRais.Size = New Size(121, 26)
        menuRais.Tag = "menuRais"
        menuRais.Text = "&RAIS"
        '
        'menuRaisA
        '
        menuRaisA.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRaisA.HelpContextID = 171040
        menuRaisA.Name = "menuRaisA"
        menuRaisA.Size = New Size(313, 26)
        menuRaisA.Tag = "menuRaisA"
        menuRaisA.Text = "&Acerto nos Valores da RAIS"
        '
        'menuRaisT
        '
        menuRaisT.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRaisT.HelpContextID = 479000
        menuRaisT.Name = "menuRaisT"
        menuRaisT.Size = New Size(313, 26)
        menuRaisT.Tag = "menuRaisT"
        menuRaisT.Text = "A&tualização de Valores da RAIS"
        '
        'menuRaisC
        '
        menuRaisC.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRaisC.HelpContextID = 230000
        menuRaisC.Name = "menuRaisC"
        menuRaisC.Size = New Size(313, 26)
        menuRaisC.Tag = "menuRaisC"
        menuRaisC.Text = "&Cadastramento de Alvará"
        '
        'menuRaisG
        '
        menuRaisG.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRaisG.HelpContextID = 171020
        menuRaisG.Name = "menuRaisG"
        menuRaisG.Size = New Size(313, 26)
        menuRaisG.Tag = "menuRaisG"
        menuRaisG.Text = "&Gera Arquivo da RAIS"
        '
        'menuRaisU
        '
        menuRaisU.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRaisU.HelpContextID = 409000
        menuRaisU.Name = "menuRaisU"
        menuRaisU.Size = New Size(313, 26)
        menuRaisU.Tag = "menuRaisUa"
        menuRaisU.Text = "Gra&u de Instrução"
        '
        'menuRaisI
        '
        menuRaisI.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRaisI.HelpContextID = 171000
        menuRaisI.Name = "menuRaisI"
        menuRaisI.Size = New Size(313, 26)
        menuRaisI.Tag = "menuRaisI"
        menuRaisI.Text = "Parametri&zação da RAIS"
        '
        'menuRaisV
        '
        menuRaisV.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRaisV.HelpContextID = 229000
        menuRaisV.Name = "menuRaisV"
        menuRaisV.Size = New Size(313, 26)
        menuRaisV.Tag = "menuRaisV"
        menuRaisV.Text = "Parametrização de &Verbas da RAIS"
        '
        'menuRotinasPisPasep
        '
        menuRotinasPisPasep.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {menuRotinasPC, menuRotinasPP, menuRotinasPG})
        menuRotinasPisPasep.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRotinasPisPasep.Name = "menuRotinasPisPasep"
        menuRotinasPisPasep.Size = New Size(249, 26)
        menuRotinasPisPasep.Tag = "menuRotinasPisPasep"
        menuRotinasPisPasep.Text = "Rotinas de PI&S-PASEP"
        '
        'menuRotinasPC
        '
        menuRotinasPC.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        menuRotinasPC.HelpContextID = 132000
        menuRotinasPC.Name = "menuRotinasPC"
    End Sub

End Class
