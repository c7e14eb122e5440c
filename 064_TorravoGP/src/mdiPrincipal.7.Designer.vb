Partial Class mdiPrincipal
    Inherits GPMdiForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        '
        'menuRotinasPC
        '
        Me.menuRotinasPC.Size = New System.Drawing.Size(334, 26)
        Me.menuRotinasPC.Tag = "menuRotinasPC"
        Me.menuRotinasPC.Text = "&Credenciamento PASEP"
        '
        'menuRotinasPP
        '
        Me.menuRotinasPP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRotinasPP.HelpContextID = 280000
        Me.menuRotinasPP.Name = "menuRotinasPP"
        Me.menuRotinasPP.Size = New System.Drawing.Size(334, 26)
        Me.menuRotinasPP.Tag = "menuRotinasPP"
        Me.menuRotinasPP.Text = "Gera Cadastramento &PASEP"
        '
        'menuRotinasPG
        '
        Me.menuRotinasPG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRotinasPG.HelpContextID = 131000
        Me.menuRotinasPG.Name = "menuRotinasPG"
        Me.menuRotinasPG.Size = New System.Drawing.Size(334, 26)
        Me.menuRotinasPG.Tag = "menuRotinasPG"
        Me.menuRotinasPG.Text = "&Integração com a Folha de Pagamento"
        '
        'menuRotinasMensais
        '
        Me.menuRotinasMensais.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuCaged, Me.mnuPF, Me.MenuGuias, Me.mnuSEFIP, Me.mnuSIOPE, Me.mnuPT})
        Me.menuRotinasMensais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRotinasMensais.Name = "menuRotinasMensais"
        Me.menuRotinasMensais.Size = New System.Drawing.Size(249, 26)
        Me.menuRotinasMensais.Tag = "menuRotinasMensais"
        Me.menuRotinasMensais.Text = "Rotinas Mens&ais"
        '
        'menuCaged
        '
        Me.menuCaged.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuCagedG, Me.menuCagedL, Me.menuCagedP, Me.menuCagedR})
        Me.menuCaged.Name = "menuCaged"
        Me.menuCaged.Size = New System.Drawing.Size(244, 26)
        Me.menuCaged.Tag = "menuCaged"
        Me.menuCaged.Text = "&Caged"
        '
        'menuCagedG
        '
        Me.menuCagedG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCagedG.HelpContextID = 112330
        Me.menuCagedG.Name = "menuCagedG"
        Me.menuCagedG.Size = New System.Drawing.Size(290, 26)
        Me.menuCagedG.Tag = "menuCagedG"
        Me.menuCagedG.Text = "&Geração Arquivo Caged"
        '
        'menuCagedL
        '
        Me.menuCagedL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCagedL.HelpContextID = 784000
        Me.menuCagedL.Name = "menuCagedL"
        Me.menuCagedL.Size = New System.Drawing.Size(290, 26)
        Me.menuCagedL.Tag = "menuCagedL"
        Me.menuCagedL.Text = "&Lista Conferência do Caged"
        '
        'menuCagedP
        '
        Me.menuCagedP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCagedP.HelpContextID = 115000
        Me.menuCagedP.Name = "menuCagedP"
        Me.menuCagedP.Size = New System.Drawing.Size(290, 26)
        Me.menuCagedP.Tag = "menuCagedP"
        Me.menuCagedP.Text = "Parametri&zação"
        '
        'menuCagedR
        '
        Me.menuCagedR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCagedR.HelpContextID = 119000
        Me.menuCagedR.Name = "menuCagedR"
        Me.menuCagedR.Size = New System.Drawing.Size(290, 26)
        Me.menuCagedR.Tag = "menuCagedR"
        Me.menuCagedR.Text = "&Relatório Admitidos e Demitidos"
        '
        'mnuPF
        '
        Me.mnuPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPF.HelpContextID = 165005
        Me.mnuPF.Name = "mnuPF"
        Me.mnuPF.Size = New System.Drawing.Size(244, 26)
        Me.mnuPF.Tag = "mnuPF"
        Me.mnuPF.Text = "Gera &Fundo Previdência"
        '
        'MenuGuias
        '
        Me.MenuGuias.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuGuisaM, Me.menuGuiasG})
        Me.MenuGuias.Name = "MenuGuias"
        Me.MenuGuias.Size = New System.Drawing.Size(244, 26)
        Me.MenuGuias.Tag = "MenuGuias"
        Me.MenuGuias.Text = "&Guias Recolhimento"
        '
        'MenuGuisaM
        '
        Me.MenuGuisaM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuGuiasMM, Me.MenuGuisaMZ})
        Me.MenuGuisaM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGuisaM.Name = "MenuGuisaM"
        Me.MenuGuisaM.Size = New System.Drawing.Size(131, 26)
        Me.MenuGuisaM.Tag = "MenuGuisaM"
        Me.MenuGuisaM.Text = "SELLENOR&M"
        '
        'MenuGuiasMM
        '
        Me.MenuGuiasMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGuiasMM.HelpContextID = 540000
        Me.MenuGuiasMM.Name = "MenuGuiasMM"
        Me.MenuGuiasMM.Size = New System.Drawing.Size(208, 26)
        Me.MenuGuiasMM.Tag = "MenuGuiasMM"
        Me.MenuGuiasMM.Text = "Emissão da SELLENOR&M"
        '
        'MenuGuisaMZ
        '
        Me.MenuGuisaMZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGuisaMZ.HelpContextID = 680000
        Me.MenuGuisaMZ.Name = "MenuGuisaMZ"
        Me.MenuGuisaMZ.Size = New System.Drawing.Size(208, 26)
        Me.MenuGuisaMZ.Tag = "MenuGuisaMZ"
        Me.MenuGuisaMZ.Text = "Parametri&zação"
        '
        'menuGuiasG
        '
        Me.menuGuiasG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGuiasFR, Me.menuGuiasGG})
        Me.menuGuiasG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGuiasG.Name = "menuGuiasG"
        Me.menuGuiasG.Size = New System.Drawing.Size(131, 26)
        Me.menuGuiasG.Tag = "menuGuiasG"
        Me.menuGuiasG.Text = "G&RRF"
        '
        'menuGuiasFR
        '
        Me.menuGuiasFR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGuiasFR.HelpContextID = 166000
        Me.menuGuiasFR.Name = "menuGuiasFR"
        Me.menuGuiasFR.Size = New System.Drawing.Size(208, 26)
        Me.menuGuiasFR.Tag = "menuGuiasFR"
        Me.menuGuiasFR.Text = "Emissão da G&RRF"
        '
        'menuGuiasGG
        '
        Me.menuGuiasGG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGuiasGG.HelpContextID = 792000
        Me.menuGuiasGG.Name = "menuGuiasGG"
        Me.menuGuiasGG.Size = New System.Drawing.Size(208, 26)
        Me.menuGuiasGG.Tag = "menuGuiasGG"
        Me.menuGuiasGG.Text = "G&eração da GRRF"
        '
        'mnuSEFIP
        '
        Me.mnuSEFIP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSefip, Me.menuGps})
        Me.mnuSEFIP.Name = "mnuSEFIP"
        Me.mnuSEFIP.Size = New System.Drawing.Size(244, 26)
        Me.mnuSEFIP.Tag = "mnuSEFIP"
        Me.mnuSEFIP.Text = "S&EFIP"
        '
        'menuSefip
        '
        Me.menuSefip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSefipE, Me.menuSefipO, Me.menuSefipG, Me.menuSefipT, Me.menuSefipI})
        Me.menuSefip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSefip.Name = "menuSefip"
        Me.menuSefip.Size = New System.Drawing.Size(121, 26)
        Me.menuSefip.Tag = "menuSefip"
        Me.menuSefip.Text = "G&FIP"
        '
        'menuSefipE
        '
        Me.menuSefipE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSefipE.HelpContextID = 130000
        Me.menuSefipE.Name = "menuSefipE"
        Me.menuSefipE.Size = New System.Drawing.Size(274, 26)
        Me.menuSefipE.Tag = "menuSefipE"
        Me.menuSefipE.Text = "Código do R&ecolhimento"
        '
        'menuSefipO
        '
        Me.menuSefipO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSefipO.HelpContextID = 127000
        Me.menuSefipO.Name = "menuSefipO"
        Me.menuSefipO.Size = New System.Drawing.Size(274, 26)
        Me.menuSefipO.Tag = "menuSefipO"
        Me.menuSefipO.Text = "C&ontrole Recolhimento FGTS"
        '
        'menuSefipG
        '
        Me.menuSefipG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSefipG.HelpContextID = 165000
        Me.menuSefipG.Name = "menuSefipG"
        Me.menuSefipG.Size = New System.Drawing.Size(274, 26)
        Me.menuSefipG.Tag = "menuSefipG"
        Me.menuSefipG.Text = "&Gera Arquivo SEFIP"
        '
        'menuSefipT
        '
        Me.menuSefipT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSefipT.HelpContextID = 128000
        Me.menuSefipT.Name = "menuSefipT"
        Me.menuSefipT.Size = New System.Drawing.Size(274, 26)
        Me.menuSefipT.Tag = "menuSefipT"
        Me.menuSefipT.Text = "&Manutenção da Modalidade"
        '
        'menuSefipI
        '
        Me.menuSefipI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSefipI.HelpContextID = 125000
        Me.menuSefipI.Name = "menuSefipI"
        Me.menuSefipI.Size = New System.Drawing.Size(274, 26)
        Me.menuSefipI.Tag = "menuSefipI"
        Me.menuSefipI.Text = "Parametri&zação  "
        '
        'menuGps
        '
        Me.menuGps.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGpsC, Me.menuGpsV, Me.menuGpsM, Me.menuGpsF, Me.menuGPSI, Me.menuGpsE})
        Me.menuGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGps.Name = "menuGps"
        Me.menuGps.Size = New System.Drawing.Size(121, 26)
        Me.menuGps.Tag = "menuGPS"
        Me.menuGps.Text = "&GPS"
        '
        'menuGpsC
        '
        Me.menuGpsC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGpsC.HelpContextID = 162000
        Me.menuGpsC.Name = "menuGpsC"
        Me.menuGpsC.Size = New System.Drawing.Size(230, 26)
        Me.menuGpsC.Tag = "menuGpsC"
        Me.menuGpsC.Text = "Código de &Pagamento"
        '
        'menuGpsV
        '
        Me.menuGpsV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGpsV.HelpContextID = 161000
        Me.menuGpsV.Name = "menuGpsV"
        Me.menuGpsV.Size = New System.Drawing.Size(230, 26)
        Me.menuGpsV.Tag = "menuGpsV"
        Me.menuGpsV.Text = "Con&vênios"
        '
        'menuGpsM
        '
        Me.menuGpsM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGpsM.HelpContextID = 481000
        Me.menuGpsM.Name = "menuGpsM"
        Me.menuGpsM.Size = New System.Drawing.Size(230, 26)
        Me.menuGpsM.Tag = "menuGpsM"
        Me.menuGpsM.Text = "E&missão GPS"
        '
        'menuGpsF
        '
        Me.menuGpsF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGpsF.HelpContextID = 128000
        Me.menuGpsF.Name = "menuGpsF"
        Me.menuGpsF.Size = New System.Drawing.Size(230, 26)
        Me.menuGpsF.Tag = "menuGpsF"
        Me.menuGpsF.Text = "&FPAS"
        '
        'menuGPSI
        '
        Me.menuGPSI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGPSI.HelpContextID = 124000
        Me.menuGPSI.Name = "menuGPSI"
        Me.menuGPSI.Size = New System.Drawing.Size(230, 26)
        Me.menuGPSI.Tag = "menuGPSI"
        Me.menuGPSI.Text = "Parametri&zação"
        '
        'menuGpsE
        '
        Me.menuGpsE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGpsE.HelpContextID = 160000
        Me.menuGpsE.Name = "menuGpsE"
        Me.menuGpsE.Size = New System.Drawing.Size(230, 26)
        Me.menuGpsE.Tag = "menuGpsE"
        Me.menuGpsE.Text = "Terc&eiros"
        '
        'mnuSIOPE
        '
        Me.mnuSIOPE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSIOPE_C, Me.menuSIOPE_Gera, Me.menuSIOPE_PC})
        Me.mnuSIOPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSIOPE.Name = "mnuSIOPE"
        Me.mnuSIOPE.Size = New System.Drawing.Size(244, 26)
        Me.mnuSIOPE.Tag = "mnuSIOPE"
        Me.mnuSIOPE.Text = "&SIOPE"
        '
        'menuSIOPE_C
        '
        Me.menuSIOPE_C.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSIOPE_Cargo, Me.menuSIOPE_LE, Me.menuSIOPE_Local, Me.menuSIOPE_CM})
        Me.menuSIOPE_C.Name = "menuSIOPE_C"
        Me.menuSIOPE_C.Size = New System.Drawing.Size(189, 26)
        Me.menuSIOPE_C.Tag = "menuSIOPE_C"
        Me.menuSIOPE_C.Text = "&Cadastros"
        '
        'menuSIOPE_Cargo
        '
        Me.menuSIOPE_Cargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSIOPE_Cargo.Name = "menuSIOPE_Cargo"
        Me.menuSIOPE_Cargo.Size = New System.Drawing.Size(295, 26)
        Me.menuSIOPE_Cargo.Tag = "menuSIOPE_Cargo"
        Me.menuSIOPE_Cargo.Text = "&Cargo por Categoria Profissional"
        '
        'menuSIOPE_LE
        '
        Me.menuSIOPE_LE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSIOPE_LE.Name = "menuSIOPE_LE"
        Me.menuSIOPE_LE.Size = New System.Drawing.Size(295, 26)
        Me.menuSIOPE_LE.Tag = "menuSIOPE_LE"
        Me.menuSIOPE_LE.Text = "&Local de Exercício"
        '
        'menuSIOPE_Local
        '
        Me.menuSIOPE_Local.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSIOPE_Local.Name = "menuSIOPE_Local"
        Me.menuSIOPE_Local.Size = New System.Drawing.Size(295, 26)
        Me.menuSIOPE_Local.Tag = "menuSIOPE_Local"
        Me.menuSIOPE_Local.Text = "&Local por Local de Exercício"
        '
        'menuSIOPE_CM
        '
        Me.menuSIOPE_CM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSIOPE_CM.Name = "menuSIOPE_CM"
        Me.menuSIOPE_CM.Size = New System.Drawing.Size(295, 26)
        Me.menuSIOPE_CM.Tag = "menuSIOPE_CM"
        Me.menuSIOPE_CM.Text = "&Manutenção Cadastral"
        '
        'menuSIOPE_Gera
        '
        Me.menuSIOPE_Gera.Name = "menuSIOPE_Gera"
        Me.menuSIOPE_Gera.Size = New System.Drawing.Size(189, 26)
        Me.menuSIOPE_Gera.Tag = "menuSIOPE_Gera"
        Me.menuSIOPE_Gera.Text = "&Gera Arquivo"
        '
        'menuSIOPE_PC
        '
        Me.menuSIOPE_PC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuSIOPE_PC.Name = "menuSIOPE_PC"
        Me.menuSIOPE_PC.Size = New System.Drawing.Size(189, 26)
        Me.menuSIOPE_PC.Tag = "menuSIOPE_PC"
        Me.menuSIOPE_PC.Text = "&Parametrização"
        '
        'mnuPT
        '
        Me.mnuPT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTCEMG, Me.menuTCEPA, Me.menuTCEPE, Me.menuTCEPR, Me.menuTCERJ, Me.menuTCERO, Me.menuTCERS, Me.menuFENRETEC, Me.menuTCESP})
        Me.mnuPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPT.Name = "mnuPT"
        Me.mnuPT.Size = New System.Drawing.Size(244, 26)
        Me.mnuPT.Tag = "mnuPT"
        Me.mnuPT.Text = "&Tribunal de Contas"
        '
        'menuTCEMG
        '
        Me.menuTCEMG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCEnvioSicom, Me.mnuGeraArquivosSicom, Me.mnuParamSicom})
        Me.menuTCEMG.Name = "menuTCEMG"
        Me.menuTCEMG.Size = New System.Drawing.Size(112, 26)
        Me.menuTCEMG.Tag = "menuTCEMG"
        Me.menuTCEMG.Text = "M&G"
        '
        'mnuCEnvioSicom
        '
        Me.mnuCEnvioSicom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCEnvioSicom.Name = "mnuCEnvioSicom"
        Me.mnuCEnvioSicom.Size = New System.Drawing.Size(231, 26)
        Me.mnuCEnvioSicom.Tag = "mnuCEnvioSicom"
        Me.mnuCEnvioSicom.Text = "&Controle de Envio"
        '
        'mnuGeraArquivosSicom
        '
        Me.mnuGeraArquivosSicom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuGeraArquivosSicom.Name = "mnuGeraArquivosSicom"
        Me.mnuGeraArquivosSicom.Size = New System.Drawing.Size(231, 26)
        Me.mnuGeraArquivosSicom.Tag = "mnuGeraArquivosSicom"
        Me.mnuGeraArquivosSicom.Text = "Geração dos Ar&quivos"
        '
        'mnuParamSicom
        '
        Me.mnuParamSicom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEmpAgrupadasSicom, Me.mnuOrgaoSicom, Me.mnuSicomResponsavel, Me.mnuVerbaSicom})
        Me.mnuParamSicom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuParamSicom.Name = "mnuParamSicom"
        Me.mnuParamSicom.Size = New System.Drawing.Size(231, 26)
        Me.mnuParamSicom.Tag = "mnuParamSicom"
        Me.mnuParamSicom.Text = "&Parametrização"
        '
        'mnuEmpAgrupadasSicom
        '
        Me.mnuEmpAgrupadasSicom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEmpAgrupadasSicom.Name = "mnuEmpAgrupadasSicom"
        Me.mnuEmpAgrupadasSicom.Size = New System.Drawing.Size(236, 26)
        Me.mnuEmpAgrupadasSicom.Tag = "mnuEmpAgrupadasSicom"
        Me.mnuEmpAgrupadasSicom.Text = "&Empresas Agrupadas"
        '
        'mnuOrgaoSicom
        '
        Me.mnuOrgaoSicom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOrgaoSicom.HelpContextID = 899000
        Me.mnuOrgaoSicom.Name = "mnuOrgaoSicom"
        Me.mnuOrgaoSicom.Size = New System.Drawing.Size(236, 26)
        Me.mnuOrgaoSicom.Tag = "mnuOrgaoSicom"
        Me.mnuOrgaoSicom.Text = "Órgão/Da&ta Conversão"
        '
        'mnuSicomResponsavel
        '
        Me.mnuSicomResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSicomResponsavel.HelpContextID = 900000
        Me.mnuSicomResponsavel.Name = "mnuSicomResponsavel"
        Me.mnuSicomResponsavel.Size = New System.Drawing.Size(236, 26)
        Me.mnuSicomResponsavel.Tag = "mnuSicomResponsavel"
        Me.mnuSicomResponsavel.Text = "&Responsável"
        '
        'mnuVerbaSicom
        '
        Me.mnuVerbaSicom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuVerbaSicom.Name = "mnuVerbaSicom"
        Me.mnuVerbaSicom.Size = New System.Drawing.Size(236, 26)
        Me.mnuVerbaSicom.Tag = "mnuVerbaSicom"
        Me.mnuVerbaSicom.Text = "&Verbas"
        '
        'menuTCEPA
        '
        Me.menuTCEPA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEsp4_CPA, Me.MenuPP_CPA, Me.MenuEspecifico_CPA})
        Me.menuTCEPA.Name = "menuTCEPA"
        Me.menuTCEPA.Size = New System.Drawing.Size(112, 26)
        Me.menuTCEPA.Tag = "menuTCEPA"
        Me.menuTCEPA.Text = "P&A"
        '
        'menuEsp4_CPA
        '
        Me.menuEsp4_CPA.HelpContextID = 513000
        Me.menuEsp4_CPA.Name = "menuEsp4_CPA"
        Me.menuEsp4_CPA.Size = New System.Drawing.Size(189, 26)
        Me.menuEsp4_CPA.Tag = "menuEsp4_CPA"
        Me.menuEsp4_CPA.Text = "&Gera Arquivo"
        '
        'MenuPP_CPA
        '
        Me.MenuPP_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPP_CPA.Name = "MenuPP_CPA"
        Me.MenuPP_CPA.Size = New System.Drawing.Size(189, 26)
        Me.MenuPP_CPA.Tag = "MenuPP_CPA"
        Me.MenuPP_CPA.Text = "&Parametrização"
        '
        'MenuEspecifico_CPA
        '
        Me.MenuEspecifico_CPA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEsp9_CPA, Me.MenuTM_CPA, Me.MenuTD_CPA, Me.MenuEspecifico1_CPA, Me.MenuEsp8_CPA, Me.MenuEsp7_CPA, Me.MenuEspecifico3_CPA, Me.MenuEspecifico5_CPA, Me.MenuEspecifico6_CPA, Me.MenuEspecifico6_CPG, Me.MenuEspecifico6_CPR, Me.menuTL_CPA, Me.MenuEspecifico2_CPA})
        Me.MenuEspecifico_CPA.Name = "MenuEspecifico_CPA"
        Me.MenuEspecifico_CPA.Size = New System.Drawing.Size(189, 26)
        Me.MenuEspecifico_CPA.Tag = "MenuEspecifico_CPA"
        Me.MenuEspecifico_CPA.Text = "&Tabelas"
        '
        'MenuEsp9_CPA
        '
        Me.MenuEsp9_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEsp9_CPA.HelpContextID = 510000
        Me.MenuEsp9_CPA.Name = "MenuEsp9_CPA"
        Me.MenuEsp9_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEsp9_CPA.Tag = "MenuEsp9_CPA"
        Me.MenuEsp9_CPA.Text = "Instalação de &Verbas"
        '
        'MenuTM_CPA
        '
        Me.MenuTM_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTM_CPA.Name = "MenuTM_CPA"
        Me.MenuTM_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuTM_CPA.Tag = "MenuTM_CPA"
        Me.MenuTM_CPA.Text = "&Manutenção Cadastral"
        '
        'MenuTD_CPA
        '
        Me.MenuTD_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTD_CPA.Name = "MenuTD_CPA"
        Me.MenuTD_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuTD_CPA.Tag = "MenuTD_CPA"
        Me.MenuTD_CPA.Text = "Movimento &Diária"
        '
        'MenuEspecifico1_CPA
        '
        Me.MenuEspecifico1_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEspecifico1_CPA.Name = "MenuEspecifico1_CPA"
        Me.MenuEspecifico1_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEspecifico1_CPA.Tag = "MenuEspecifico1_CPA"
        Me.MenuEspecifico1_CPA.Text = "&Órgãos do TCM"
        '
        'MenuEsp8_CPA
        '
        Me.MenuEsp8_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEsp8_CPA.Name = "MenuEsp8_CPA"
        Me.MenuEsp8_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEsp8_CPA.Tag = "MenuEsp8_CPA"
        Me.MenuEsp8_CPA.Text = "Situação Con&trato - Situação Funcional"
        '
        'MenuEsp7_CPA
        '
        Me.MenuEsp7_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEsp7_CPA.Name = "MenuEsp7_CPA"
        Me.MenuEsp7_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEsp7_CPA.Tag = "MenuEsp7_CPA"
        Me.MenuEsp7_CPA.Text = "Sit&uação Funcional"
        '
        'MenuEspecifico3_CPA
        '
        Me.MenuEspecifico3_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEspecifico3_CPA.Name = "MenuEspecifico3_CPA"
        Me.MenuEspecifico3_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEspecifico3_CPA.Tag = "MenuEspecifico3_CPA"
        Me.MenuEspecifico3_CPA.Text = "Tipo de U&nidade Gestora"
        '
        'MenuEspecifico5_CPA
        '
        Me.MenuEspecifico5_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEspecifico5_CPA.HelpContextID = 509000
        Me.MenuEspecifico5_CPA.Name = "MenuEspecifico5_CPA"
        Me.MenuEspecifico5_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEspecifico5_CPA.Tag = "MenuEspecifico5_CPA"
        Me.MenuEspecifico5_CPA.Text = "&Tipos de Cargo"
        '
        'MenuEspecifico6_CPA
        '
        Me.MenuEspecifico6_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEspecifico6_CPA.Name = "MenuEspecifico6_CPA"
        Me.MenuEspecifico6_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEspecifico6_CPA.Tag = "MenuEspecifico6_CPA"
        Me.MenuEspecifico6_CPA.Text = "Tipos de Car&go - Tipos de Cargo"
        '
        'MenuEspecifico6_CPG
        '
        Me.MenuEspecifico6_CPG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEspecifico6_CPG.HelpContextID = 507000
        Me.MenuEspecifico6_CPG.Name = "MenuEspecifico6_CPG"
        Me.MenuEspecifico6_CPG.Size = New System.Drawing.Size(336, 26)
        Me.MenuEspecifico6_CPG.Tag = "MenuEspecifico6_CPG"
        Me.MenuEspecifico6_CPG.Text = "Tipos de &Gratificação de Funções"
        '
        'MenuEspecifico6_CPR
        '
        Me.MenuEspecifico6_CPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEspecifico6_CPR.HelpContextID = 508000
        Me.MenuEspecifico6_CPR.Name = "MenuEspecifico6_CPR"
        Me.MenuEspecifico6_CPR.Size = New System.Drawing.Size(336, 26)
        Me.MenuEspecifico6_CPR.Tag = "MenuEspecifico6_CPR"
        Me.MenuEspecifico6_CPR.Text = "Tipos de Outras &Remunerações "
        '
        'menuTL_CPA
        '
        Me.menuTL_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTL_CPA.Name = "menuTL_CPA"
        Me.menuTL_CPA.Size = New System.Drawing.Size(336, 26)
        Me.menuTL_CPA.Tag = "menuTL_CPA"
        Me.menuTL_CPA.Text = "Unidades &Gestoras"
        '
        'MenuEspecifico2_CPA
        '
        Me.MenuEspecifico2_CPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEspecifico2_CPA.Name = "MenuEspecifico2_CPA"
        Me.MenuEspecifico2_CPA.Size = New System.Drawing.Size(336, 26)
        Me.MenuEspecifico2_CPA.Tag = "MenuEspecifico2_CPA"
        Me.MenuEspecifico2_CPA.Text = "Unidades &Orçamentárias"
        '
        'menuTCEPE
        '
        Me.menuTCEPE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTTD_CPE, Me.MenuPE_CPE, Me.MenuTG_CPE, Me.MenuTT_CPE})
        Me.menuTCEPE.Name = "menuTCEPE"
        Me.menuTCEPE.Size = New System.Drawing.Size(112, 26)
        Me.menuTCEPE.Tag = "menuTCEPE"
        Me.menuTCEPE.Text = "P&E"
        '
        'MenuTTD_CPE
        '
        Me.MenuTTD_CPE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTDA_CPE, Me.MenuTDE_ESC, Me.MenuTDS_CPE, Me.MenuTDG_CPE, Me.MenuTDP_CPE, Me.MenuTDB_CPE, Me.MenuTDV_CPE, Me.MenuTDI_CPE, Me.MenuTDU_CPE})
        Me.MenuTTD_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTD_CPE.Name = "MenuTTD_CPE"
        Me.MenuTTD_CPE.Size = New System.Drawing.Size(226, 26)
        Me.MenuTTD_CPE.Tag = "MenuTTD_CPE"
        Me.MenuTTD_CPE.Text = "&De-Para"
        '
        'MenuTDA_CPE
        '
        Me.MenuTDA_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDA_CPE.HelpContextID = 771000
        Me.MenuTDA_CPE.Name = "MenuTDA_CPE"
        Me.MenuTDA_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDA_CPE.Tag = "MenuTDA_CPE"
        Me.MenuTDA_CPE.Text = "&Ato de Pessoal"
        '
        'MenuTDE_ESC
        '
        Me.MenuTDE_ESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDE_ESC.HelpContextID = 942000
        Me.MenuTDE_ESC.Name = "MenuTDE_ESC"
        Me.MenuTDE_ESC.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDE_ESC.Tag = "MenuTDE_ESC"
        Me.MenuTDE_ESC.Text = "Es&colaridade"
        '
        'MenuTDS_CPE
        '
        Me.MenuTDS_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDS_CPE.HelpContextID = 944000
        Me.MenuTDS_CPE.Name = "MenuTDS_CPE"
        Me.MenuTDS_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDS_CPE.Tag = "MenuTDS_CPE"
        Me.MenuTDS_CPE.Text = "E&stado Civil"
        '
        'MenuTDG_CPE
        '
        Me.MenuTDG_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDG_CPE.HelpContextID = 598000
        Me.MenuTDG_CPE.Name = "MenuTDG_CPE"
        Me.MenuTDG_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDG_CPE.Tag = "MenuTDG_CPE"
        Me.MenuTDG_CPE.Text = "G&rau de Parentesco"
        '
        'MenuTDP_CPE
        '
        Me.MenuTDP_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDP_CPE.HelpContextID = 600000
        Me.MenuTDP_CPE.Name = "MenuTDP_CPE"
        Me.MenuTDP_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDP_CPE.Tag = "MenuTDP_CPE"
        Me.MenuTDP_CPE.Text = "Tipo de Regime de &Previdência"
        '
        'MenuTDB_CPE
        '
        Me.MenuTDB_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDB_CPE.HelpContextID = 601000
        Me.MenuTDB_CPE.Name = "MenuTDB_CPE"
        Me.MenuTDB_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDB_CPE.Tag = "MenuTDB_CPE"
        Me.MenuTDB_CPE.Text = "Tipo de Regime de Tra&balho"
        '
        'MenuTDV_CPE
        '
        Me.MenuTDV_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDV_CPE.HelpContextID = 600000
        Me.MenuTDV_CPE.Name = "MenuTDV_CPE"
        Me.MenuTDV_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDV_CPE.Tag = "MenuTDV_CPE"
        Me.MenuTDV_CPE.Text = "Tipo de &Vínculo"
        '
        'MenuTDI_CPE
        '
        Me.MenuTDI_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDI_CPE.HelpContextID = 599000
        Me.MenuTDI_CPE.Name = "MenuTDI_CPE"
        Me.MenuTDI_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDI_CPE.Tag = "MenuTDI_CPE"
        Me.MenuTDI_CPE.Text = "Tipos de &Inativação"
        '
        'MenuTDU_CPE
        '
        Me.MenuTDU_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTDU_CPE.HelpContextID = 602000
        Me.MenuTDU_CPE.Name = "MenuTDU_CPE"
        Me.MenuTDU_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTDU_CPE.Tag = "MenuTDU_CPE"
        Me.MenuTDU_CPE.Text = "&Unidade Orçamentária"
        '
        'MenuPE_CPE
        '
        Me.MenuPE_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPE_CPE.HelpContextID = 709000
        Me.MenuPE_CPE.Name = "MenuPE_CPE"
        Me.MenuPE_CPE.Size = New System.Drawing.Size(226, 26)
        Me.MenuPE_CPE.Tag = "MenuPE_CPE"
        Me.MenuPE_CPE.Text = "E&mpresas Agrupadas"
        '
        'MenuTG_CPE
        '
        Me.MenuTG_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTG_CPE.HelpContextID = 213000
        Me.MenuTG_CPE.Name = "MenuTG_CPE"
        Me.MenuTG_CPE.Size = New System.Drawing.Size(226, 26)
        Me.MenuTG_CPE.Tag = "MenuTG_CPE"
        Me.MenuTG_CPE.Text = "&Gera Arquivo"
        '
        'MenuTT_CPE
        '
        Me.MenuTT_CPE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTTA_CPE, Me.MenuTTE_CPE, Me.MenuTTS_CPE, Me.MenuTTF_CPE, Me.MenuTTG_CPE, Me.menuTTO_CPE, Me.MenuTTR_CPE, Me.MenuTTP_CPE, Me.MenuTTB_CPE, Me.MenuTTN_CPE, Me.MenuTTI_CPE, Me.MenuTTV_CPE})
        Me.MenuTT_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTT_CPE.Name = "MenuTT_CPE"
        Me.MenuTT_CPE.Size = New System.Drawing.Size(226, 26)
        Me.MenuTT_CPE.Tag = "MenuTT_CPE"
        Me.MenuTT_CPE.Text = "&Tabelas"
        '
        'MenuTTA_CPE
        '
        Me.MenuTTA_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTA_CPE.HelpContextID = 770000
        Me.MenuTTA_CPE.Name = "MenuTTA_CPE"
        Me.MenuTTA_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTA_CPE.Tag = "MenuTTA_CPE"
        Me.MenuTTA_CPE.Text = "&Ato de Pessoal"
        '
        'MenuTTE_CPE
        '
        Me.MenuTTE_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTE_CPE.HelpContextID = 246000
        Me.MenuTTE_CPE.Name = "MenuTTE_CPE"
        Me.MenuTTE_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTE_CPE.Tag = "MenuTTE_CPE"
        Me.MenuTTE_CPE.Text = "Esco&laridade Mínima do Cargo"
        '
        'MenuTTS_CPE
        '
        Me.MenuTTS_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTS_CPE.HelpContextID = 943000
        Me.MenuTTS_CPE.Name = "MenuTTS_CPE"
        Me.MenuTTS_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTS_CPE.Tag = "MenuTTS_CPE"
        Me.MenuTTS_CPE.Text = "E&stado Civil"
        '
        'MenuTTF_CPE
        '
        Me.MenuTTF_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTF_CPE.HelpContextID = 787000
        Me.MenuTTF_CPE.Name = "MenuTTF_CPE"
        Me.MenuTTF_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTF_CPE.Tag = "MenuTTF_CPE"
        Me.MenuTTF_CPE.Text = "&Forma de Ingresso"
        '
        'MenuTTG_CPE
        '
        Me.MenuTTG_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTG_CPE.HelpContextID = 592000
        Me.MenuTTG_CPE.Name = "MenuTTG_CPE"
        Me.MenuTTG_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTG_CPE.Tag = "MenuTTG_CPE"
        Me.MenuTTG_CPE.Text = "G&rau de Parentesco"
        '
        'menuTTO_CPE
        '
        Me.menuTTO_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTTO_CPE.HelpContextID = 212000
        Me.menuTTO_CPE.Name = "menuTTO_CPE"
        Me.menuTTO_CPE.Size = New System.Drawing.Size(288, 26)
        Me.menuTTO_CPE.Tag = "menuTTO_CPE"
        Me.menuTTO_CPE.Text = "Órgã&o do TCE"
        '
        'MenuTTR_CPE
        '
        Me.MenuTTR_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTR_CPE.HelpContextID = 594000
        Me.MenuTTR_CPE.Name = "MenuTTR_CPE"
        Me.MenuTTR_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTR_CPE.Tag = "MenuTTR_CPE"
        Me.MenuTTR_CPE.Text = "Tipo d&e Fonte de Recurso"
        '
        'MenuTTP_CPE
        '
        Me.MenuTTP_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTP_CPE.HelpContextID = 786000
        Me.MenuTTP_CPE.Name = "MenuTTP_CPE"
        Me.MenuTTP_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTP_CPE.Tag = "MenuTTP_CPE"
        Me.MenuTTP_CPE.Text = "Tipo de Regime de &Previdência"
        '
        'MenuTTB_CPE
        '
        Me.MenuTTB_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTB_CPE.HelpContextID = 595000
        Me.MenuTTB_CPE.Name = "MenuTTB_CPE"
        Me.MenuTTB_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTB_CPE.Tag = "MenuTTB_CPE"
        Me.MenuTTB_CPE.Text = "Tipo de Regime de Tra&balho"
        '
        'MenuTTN_CPE
        '
        Me.MenuTTN_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTN_CPE.HelpContextID = 788000
        Me.MenuTTN_CPE.Name = "MenuTTN_CPE"
        Me.MenuTTN_CPE.Size = New System.Drawing.Size(288, 26)
        Me.MenuTTN_CPE.Tag = "MenuTTN_CPE"
        Me.MenuTTN_CPE.Text = "Tipo de Ví&nculo"
        '
        'MenuTTI_CPE
        '
        Me.MenuTTI_CPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTTI_CPE.HelpContextID = 593000
        Me.MenuTTI_CPE.Name = "MenuTTI_CPE"
    End Sub

End Class
