Partial Class mdiPrincipal
    Inherits GPMdiForm

    'NOTE: The following procedure is required by the MDI Form Designer
    'It can be modified using the MDI Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        '
        'mnuItemCargoTipoOutros
        '
        Me.mnuItemCargoTipoOutros.Text = "Cargo - Tipo &Outros"
        '
        'MenuTCRSEAGR
        '
        Me.MenuTCRSEAGR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTCRSEAGR.HelpContextID = 705000
        Me.MenuTCRSEAGR.Name = "MenuTCRSEAGR"
        Me.MenuTCRSEAGR.Size = New System.Drawing.Size(355, 26)
        Me.MenuTCRSEAGR.Tag = "MenuTCRSEAGR"
        Me.MenuTCRSEAGR.Text = "E&mpresas Agrupadas"
        '
        'mnDeparaLocalTrabalho
        '
        Me.mnDeparaLocalTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnDeparaLocalTrabalho.Name = "mnDeparaLocalTrabalho"
        Me.mnDeparaLocalTrabalho.Size = New System.Drawing.Size(355, 26)
        Me.mnDeparaLocalTrabalho.Tag = "mnDeparaLocalTrabalho"
        Me.mnDeparaLocalTrabalho.Text = "&Local Trabalho x Código do Orgão"
        '
        'MenuTCRSVERSIA
        '
        Me.MenuTCRSVERSIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTCRSVERSIA.HelpContextID = 706000
        Me.MenuTCRSVERSIA.Name = "MenuTCRSVERSIA"
        Me.MenuTCRSVERSIA.Size = New System.Drawing.Size(355, 26)
        Me.MenuTCRSVERSIA.Tag = "MenuTCRSVERSIA"
        Me.MenuTCRSVERSIA.Text = "&Verbas do SIAPC"
        '
        'MenuTCRSAPV
        '
        Me.MenuTCRSAPV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTCRSAPV.HelpContextID = 437000
        Me.MenuTCRSAPV.Name = "MenuTCRSAPV"
        Me.MenuTCRSAPV.Size = New System.Drawing.Size(355, 26)
        Me.MenuTCRSAPV.Tag = "MenuTCRSAPV"
        Me.MenuTCRSAPV.Text = "Verbas do SIAPC &x Verbas do Sistema GP"
        '
        'MenuTCRSVT
        '
        Me.MenuTCRSVT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTCRSVT.HelpContextID = 779000
        Me.MenuTCRSVT.Name = "MenuTCRSVT"
        Me.MenuTCRSVT.Size = New System.Drawing.Size(355, 26)
        Me.MenuTCRSVT.Tag = "MenuTCRSVT"
        Me.MenuTCRSVT.Text = "Verbas &Totalizadoras"
        '
        'menuEsp_CRS
        '
        Me.menuEsp_CRS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAE_CRS, Me.MenuCE_CRS, Me.MenuCD_CRS, Me.MenuTT_CRS, Me.menuTP_CRS, Me.MenuDP_CRS, Me.MenuTE_CRS, Me.MenuEZ_CRS, Me.MenuTX_CRS, Me.MenuTS_CRS, Me.MenuTD_CRS, Me.menuTO_CRS, Me.MenuTA_CRS, Me.MenuTI_CRS})
        Me.menuEsp_CRS.Name = "menuEsp_CRS"
        Me.menuEsp_CRS.Size = New System.Drawing.Size(174, 26)
        Me.menuEsp_CRS.Tag = "menuEsp_CRS"
        Me.menuEsp_CRS.Text = "&Tabelas"
        Me.menuEsp_CRS.Visible = False
        '
        'MenuAE_CRS
        '
        Me.MenuAE_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuAE_CRS.Name = "MenuAE_CRS"
        Me.MenuAE_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuAE_CRS.Tag = "MenuAE_CRS"
        Me.MenuAE_CRS.Text = "Á&rea de Ensino"
        '
        'MenuCE_CRS
        '
        Me.MenuCE_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCE_CRS.Name = "MenuCE_CRS"
        Me.MenuCE_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuCE_CRS.Tag = "MenuCE_CRS"
        Me.MenuCE_CRS.Text = "Car&go - Tipo de Especialização"
        '
        'MenuCD_CRS
        '
        Me.MenuCD_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCD_CRS.Name = "MenuCD_CRS"
        Me.MenuCD_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuCD_CRS.Tag = "MenuCD_CRS"
        Me.MenuCD_CRS.Text = "Cargos - Dis&ciplina"
        '
        'MenuTT_CRS
        '
        Me.MenuTT_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTT_CRS.Name = "MenuTT_CRS"
        Me.MenuTT_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuTT_CRS.Tag = "MenuTT_CRS"
        Me.MenuTT_CRS.Text = "&Concursos Públicos"
        '
        'menuTP_CRS
        '
        Me.menuTP_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTP_CRS.Name = "menuTP_CRS"
        Me.menuTP_CRS.Size = New System.Drawing.Size(355, 26)
        Me.menuTP_CRS.Tag = "menuTP_CRS"
        Me.menuTP_CRS.Text = "Dado&s de Concurso"
        '
        'MenuDP_CRS
        '
        Me.MenuDP_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDP_CRS.Name = "MenuDP_CRS"
        Me.MenuDP_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuDP_CRS.Tag = "MenuDP_CRS"
        Me.MenuDP_CRS.Text = "Disci&plina"
        '
        'MenuTE_CRS
        '
        Me.MenuTE_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTE_CRS.Name = "MenuTE_CRS"
        Me.MenuTE_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuTE_CRS.Tag = "MenuTE_CRS"
        Me.MenuTE_CRS.Text = "&Regime Jurídico"
        '
        'MenuEZ_CRS
        '
        Me.MenuEZ_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEZ_CRS.Name = "MenuEZ_CRS"
        Me.MenuEZ_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuEZ_CRS.Tag = "MenuEZ_CRS"
        Me.MenuEZ_CRS.Text = "Tipo de Especiali&zação"
        '
        'MenuTX_CRS
        '
        Me.MenuTX_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTX_CRS.Name = "MenuTX_CRS"
        Me.MenuTX_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuTX_CRS.Tag = "MenuTX_CRS"
        Me.MenuTX_CRS.Text = "Tipo de E&xtinção"
        '
        'MenuTS_CRS
        '
        Me.MenuTS_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTS_CRS.Name = "MenuTS_CRS"
        Me.MenuTS_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuTS_CRS.Tag = "MenuTS_CRS"
        Me.MenuTS_CRS.Text = "Tipo de Disc&iplina"
        '
        'MenuTD_CRS
        '
        Me.MenuTD_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTD_CRS.Name = "MenuTD_CRS"
        Me.MenuTD_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuTD_CRS.Tag = "MenuTD_CRS"
        Me.MenuTD_CRS.Text = "Tipo &Desligamento - Tipo Extinção"
        '
        'menuTO_CRS
        '
        Me.menuTO_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTO_CRS.Name = "menuTO_CRS"
        Me.menuTO_CRS.Size = New System.Drawing.Size(355, 26)
        Me.menuTO_CRS.Tag = "menuTO_CRS"
        Me.menuTO_CRS.Text = "Tipo M&ovimentação Pessoal"
        '
        'MenuTA_CRS
        '
        Me.MenuTA_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTA_CRS.Name = "MenuTA_CRS"
        Me.MenuTA_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuTA_CRS.Tag = "MenuTA_CRS"
        Me.MenuTA_CRS.Text = "Tipo Movimentação Pessoal - Ato Pesso&al"
        '
        'MenuTI_CRS
        '
        Me.MenuTI_CRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTI_CRS.Name = "MenuTI_CRS"
        Me.MenuTI_CRS.Size = New System.Drawing.Size(355, 26)
        Me.MenuTI_CRS.Tag = "MenuTI_CRS"
        Me.MenuTI_CRS.Text = "V&ínculo Empregatício - Regime Jurídico"
        '
        'menuFENRETEC
        '
        Me.menuFENRETEC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuParametrosWS, Me.menuEnvioTCE, Me.menuEsp4_CSC, Me.MenuEsp_CSC})
        Me.menuFENRETEC.Name = "menuFENRETEC"
        Me.menuFENRETEC.Size = New System.Drawing.Size(112, 26)
        Me.menuFENRETEC.Tag = "menuFENRETEC"
        Me.menuFENRETEC.Text = "S&C"
        '
        'menuParametrosWS
        '
        Me.menuParametrosWS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrosWS.Name = "menuParametrosWS"
        Me.menuParametrosWS.Size = New System.Drawing.Size(288, 26)
        Me.menuParametrosWS.Tag = "menuParametrosWS"
        Me.menuParametrosWS.Text = "&Configurações"
        '
        'menuEnvioTCE
        '
        Me.menuEnvioTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEnvioTCE.Name = "menuEnvioTCE"
        Me.menuEnvioTCE.Size = New System.Drawing.Size(288, 26)
        Me.menuEnvioTCE.Tag = "menuEnvioTCE"
        Me.menuEnvioTCE.Text = "Envio de Eventos Para TC&E-SC"
        '
        'menuEsp4_CSC
        '
        Me.menuEsp4_CSC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuanexosin20, Me.menuEsp4_GA, Me.menuEsp4_GAWS})
        Me.menuEsp4_CSC.Name = "menuEsp4_CSC"
        Me.menuEsp4_CSC.Size = New System.Drawing.Size(288, 26)
        Me.menuEsp4_CSC.Tag = "menuEsp4_CSC"
        Me.menuEsp4_CSC.Text = "&Gera Prestação de Contas"
        '
        'menuanexosin20
        '
        Me.menuanexosin20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuanexosin20.Name = "menuanexosin20"
        Me.menuanexosin20.Size = New System.Drawing.Size(291, 26)
        Me.menuanexosin20.Tag = "menuanexosin20"
        Me.menuanexosin20.Text = "Gera &Anexos IN 20/2015"
        '
        'menuEsp4_GA
        '
        Me.menuEsp4_GA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEsp4_GA.HelpContextID = 539000
        Me.menuEsp4_GA.Name = "menuEsp4_GA"
        Me.menuEsp4_GA.Size = New System.Drawing.Size(291, 26)
        Me.menuEsp4_GA.Tag = "menuEsp4_GA"
        Me.menuEsp4_GA.Text = "&Gera Arquivo"
        Me.menuEsp4_GA.Visible = False
        '
        'menuEsp4_GAWS
        '
        Me.menuEsp4_GAWS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEsp4_GAWS.Name = "menuEsp4_GAWS"
        Me.menuEsp4_GAWS.Size = New System.Drawing.Size(291, 26)
        Me.menuEsp4_GAWS.Tag = "menuEsp4_GAWS"
        Me.menuEsp4_GAWS.Text = "Gera Arquivo para &Web Service"
        '
        'MenuEsp_CSC
        '
        Me.MenuEsp_CSC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAfast_CSC, Me.MenuTN_CSC, Me.MenuTG_CSC, Me.mnuCargos_CSC, Me.MenuES_CSC, Me.mnuEsp14_CSC, Me.menuLocalTrabalhoUnidadeOrcamentaria_CSC, Me.MenuManu_CSC, Me.MnuEspTJ_CSC, Me.mnuEsp18_CSC, Me.MenuTR_CSC, Me.menuTP_CSC, Me.MenuTI_CSC, Me.mnuEsp16_CSC, Me.mnuEsp21_CSC, Me.MenuVP_CSC})
        Me.MenuEsp_CSC.Name = "MenuEsp_CSC"
        Me.MenuEsp_CSC.Size = New System.Drawing.Size(288, 26)
        Me.MenuEsp_CSC.Tag = "MenuEsp_CSC"
        Me.MenuEsp_CSC.Text = "&Tabelas"
        '
        'MenuAfast_CSC
        '
        Me.MenuAfast_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuAfast_CSC.Name = "MenuAfast_CSC"
        Me.MenuAfast_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuAfast_CSC.Tag = "MenuAfast_CSC"
        Me.MenuAfast_CSC.Text = "Afastamento - Motivo de Licen&ça"
        '
        'MenuTN_CSC
        '
        Me.MenuTN_CSC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEsp12_CSC, Me.MenuTa_CSC})
        Me.MenuTN_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTN_CSC.Name = "MenuTN_CSC"
        Me.MenuTN_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuTN_CSC.Tag = "MenuTN_CSC"
        Me.MenuTN_CSC.Text = "Apose&ntados e Beneficiários"
        '
        'mnuEsp12_CSC
        '
        Me.mnuEsp12_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp12_CSC.HelpContextID = 314000
        Me.mnuEsp12_CSC.Name = "mnuEsp12_CSC"
        Me.mnuEsp12_CSC.Size = New System.Drawing.Size(599, 26)
        Me.mnuEsp12_CSC.Tag = "mnuEsp12_CSC"
        Me.mnuEsp12_CSC.Text = "Tipo de Aposentadoria - &Tipo de Aposentadoria"
        '
        'MenuTa_CSC
        '
        Me.MenuTa_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTa_CSC.HelpContextID = 532000
        Me.MenuTa_CSC.Name = "MenuTa_CSC"
        Me.MenuTa_CSC.Size = New System.Drawing.Size(599, 26)
        Me.MenuTa_CSC.Tag = "MenuTa_CSC"
        Me.MenuTa_CSC.Text = "58-Tipo de Depen&dência Econômica -  Relação de Dependência do Dependente"
        '
        'MenuTG_CSC
        '
        Me.MenuTG_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTG_CSC.Name = "MenuTG_CSC"
        Me.MenuTG_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuTG_CSC.Tag = "MenuTG_CSC"
        Me.MenuTG_CSC.Text = "&Atualização do Cargo - Ato de Pessoal"
        '
        'mnuCargos_CSC
        '
        Me.mnuCargos_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCargos_CSC.Name = "mnuCargos_CSC"
        Me.mnuCargos_CSC.Size = New System.Drawing.Size(431, 26)
        Me.mnuCargos_CSC.Tag = "mnuCargos_CSC"
        Me.mnuCargos_CSC.Text = "&Cargos"
        '
        'MenuES_CSC
        '
        Me.MenuES_CSC.Name = "MenuES_CSC"
        Me.MenuES_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuES_CSC.Tag = "MenuES_CSC"
        Me.MenuES_CSC.Text = "Esco&laridade - Escolaridade"
        '
        'mnuEsp14_CSC
        '
        Me.mnuEsp14_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp14_CSC.Name = "mnuEsp14_CSC"
        Me.mnuEsp14_CSC.Size = New System.Drawing.Size(431, 26)
        Me.mnuEsp14_CSC.Tag = "mnuEsp14_CSC"
        Me.mnuEsp14_CSC.Text = "Estado Civil - &Estado Civil"
        '
        'menuLocalTrabalhoUnidadeOrcamentaria_CSC
        '
        Me.menuLocalTrabalhoUnidadeOrcamentaria_CSC.HelpContextID = 871000
        Me.menuLocalTrabalhoUnidadeOrcamentaria_CSC.Name = "menuLocalTrabalhoUnidadeOrcamentaria_CSC"
        Me.menuLocalTrabalhoUnidadeOrcamentaria_CSC.Size = New System.Drawing.Size(431, 26)
        Me.menuLocalTrabalhoUnidadeOrcamentaria_CSC.Tag = "menuLocalTrabalhoUnidadeOrcamentaria_CSC"
        Me.menuLocalTrabalhoUnidadeOrcamentaria_CSC.Text = "Local de Trabal&ho - Código da Unidade Orçamentária"
        '
        'MenuManu_CSC
        '
        Me.MenuManu_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuManu_CSC.HelpContextID = 533000
        Me.MenuManu_CSC.Name = "MenuManu_CSC"
        Me.MenuManu_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuManu_CSC.Tag = "MenuManu_CSC"
        Me.MenuManu_CSC.Text = "&Manutenção Cadastral"
        '
        'MnuEspTJ_CSC
        '
        Me.MnuEspTJ_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuEspTJ_CSC.Name = "MnuEspTJ_CSC"
        Me.MnuEspTJ_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MnuEspTJ_CSC.Tag = "MnuEspTJ_CSC"
        Me.MnuEspTJ_CSC.Text = "Natureza do &Docto Legal - Natureza do Texto Jurídico"
        '
        'mnuEsp18_CSC
        '
        Me.mnuEsp18_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp18_CSC.Name = "mnuEsp18_CSC"
        Me.mnuEsp18_CSC.Size = New System.Drawing.Size(431, 26)
        Me.mnuEsp18_CSC.Tag = "mnuEsp18_CSC"
        Me.mnuEsp18_CSC.Text = "Origem do Tempo &Serviço. - Tipo de Empresa"
        '
        'MenuTR_CSC
        '
        Me.MenuTR_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTR_CSC.HelpContextID = 534000
        Me.MenuTR_CSC.Name = "MenuTR_CSC"
        Me.MenuTR_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuTR_CSC.Tag = "MenuTR_CSC"
        Me.MenuTR_CSC.Text = "&Responsável"
        '
        'menuTP_CSC
        '
        Me.menuTP_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTP_CSC.Name = "menuTP_CSC"
        Me.menuTP_CSC.Size = New System.Drawing.Size(431, 26)
        Me.menuTP_CSC.Tag = "menuTP_CSC"
        Me.menuTP_CSC.Text = "Texto Jurídico - Ti&po de Documento Legal"
        '
        'MenuTI_CSC
        '
        Me.MenuTI_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTI_CSC.Name = "MenuTI_CSC"
        Me.MenuTI_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuTI_CSC.Tag = "MenuTI_CSC"
        Me.MenuTI_CSC.Text = "T&ipo de Cargo - Tipo de Cargo"
        '
        'mnuEsp16_CSC
        '
        Me.mnuEsp16_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp16_CSC.Name = "mnuEsp16_CSC"
        Me.mnuEsp16_CSC.Size = New System.Drawing.Size(431, 26)
        Me.mnuEsp16_CSC.Tag = "mnuEsp16_CSC"
        Me.mnuEsp16_CSC.Text = "Tipo de Desligamento - &Motivo do Desligamento"
        '
        'mnuEsp21_CSC
        '
        Me.mnuEsp21_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEsp21_CSC.Name = "mnuEsp21_CSC"
        Me.mnuEsp21_CSC.Size = New System.Drawing.Size(431, 26)
        Me.mnuEsp21_CSC.Tag = "mnuEsp21_CSC"
        Me.mnuEsp21_CSC.Text = "Tipo de M&eio de Comunicação - Tipo de Publicação"
        '
        'MenuVP_CSC
        '
        Me.MenuVP_CSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuVP_CSC.HelpContextID = 538000
        Me.MenuVP_CSC.Name = "MenuVP_CSC"
        Me.MenuVP_CSC.Size = New System.Drawing.Size(431, 26)
        Me.MenuVP_CSC.Tag = "MenuVP_CSC"
        Me.MenuVP_CSC.Text = "&Verbas"
        '
        'menuTCESP
        '
        Me.menuTCESP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAUDESP_CSP, Me.menuRelatorioTCESP, Me.menuC_CSP, Me.menuT_CSP})
        Me.menuTCESP.Name = "menuTCESP"
        Me.menuTCESP.Size = New System.Drawing.Size(112, 26)
        Me.menuTCESP.Tag = "menuTCESP"
        Me.menuTCESP.Text = "&SP"
        '
        'menuAUDESP_CSP
        '
        Me.menuAUDESP_CSP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGerAUDESP_CSP, Me.menuAudesp_Imp, Me.menuParAUDESP_CSP})
        Me.menuAUDESP_CSP.Name = "menuAUDESP_CSP"
        Me.menuAUDESP_CSP.Size = New System.Drawing.Size(212, 26)
        Me.menuAUDESP_CSP.Tag = "menuAUDESP_CSP"
        Me.menuAUDESP_CSP.Text = "&AUDESP"
        '
        'menuGerAUDESP_CSP
        '
        Me.menuGerAUDESP_CSP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuGerAPCSP, Me.menuEnvioAUDESP, Me.menuGerIAAUDESP_CSP})
        Me.menuGerAUDESP_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGerAUDESP_CSP.Name = "menuGerAUDESP_CSP"
        Me.menuGerAUDESP_CSP.Size = New System.Drawing.Size(286, 26)
        Me.menuGerAUDESP_CSP.Tag = "menuGerAUDESP_CSP"
        Me.menuGerAUDESP_CSP.Text = "&Geração"
        '
        'menuGerAPCSP
        '
        Me.menuGerAPCSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGerAPCSP.HelpContextID = 921000
        Me.menuGerAPCSP.Name = "menuGerAPCSP"
        Me.menuGerAPCSP.Size = New System.Drawing.Size(295, 26)
        Me.menuGerAPCSP.Tag = "menuGerAPCSP"
        Me.menuGerAPCSP.Text = "&Atos de Pessoal"
        '
        'menuEnvioAUDESP
        '
        Me.menuEnvioAUDESP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEnvioAUDESP.Name = "menuEnvioAUDESP"
        Me.menuEnvioAUDESP.Size = New System.Drawing.Size(295, 26)
        Me.menuEnvioAUDESP.Tag = "menuEnvioAUDESP"
        Me.menuEnvioAUDESP.Text = "&Controle de Envio para AUDESP"
        '
        'menuGerIAAUDESP_CSP
        '
        Me.menuGerIAAUDESP_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGerIAAUDESP_CSP.Name = "menuGerIAAUDESP_CSP"
        Me.menuGerIAAUDESP_CSP.Size = New System.Drawing.Size(295, 26)
        Me.menuGerIAAUDESP_CSP.Tag = "menuGerIAAUDESP_CSP"
        Me.menuGerIAAUDESP_CSP.Text = "&Informações Anuais"
        '
        'menuAudesp_Imp
        '
        Me.menuAudesp_Imp.Name = "menuAudesp_Imp"
        Me.menuAudesp_Imp.Size = New System.Drawing.Size(286, 26)
        Me.menuAudesp_Imp.Tag = "menuAudesp_Imp"
        Me.menuAudesp_Imp.Text = "&Importação de Atos de Pessoal"
        '
        'menuParAUDESP_CSP
        '
        Me.menuParAUDESP_CSP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAgentesPol_CSP, Me.menuAgentesPolC_CSP, Me.mnuAgruEmp, Me.mnuAudespAtosGerais, Me.menuAgentesPoE_CSP, Me.menuAtosEscol_CSP, Me.menuFormasFix_CSP, Me.menuFormasVer_CSP, Me.mnuAudespLFG, Me.menuFormasMC_CSP, Me.menuAtosSHLot_CSP, Me.menuAtosTpAp_CSP, Me.menuAtosTpDoc_CSP, Me.menuNatDocLegal_CSP})
        Me.menuParAUDESP_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParAUDESP_CSP.Name = "menuParAUDESP_CSP"
        Me.menuParAUDESP_CSP.Size = New System.Drawing.Size(286, 26)
        Me.menuParAUDESP_CSP.Tag = "menuParAUDESP_CSP"
        Me.menuParAUDESP_CSP.Text = "&Parametrização"
        '
        'menuAgentesPol_CSP
        '
        Me.menuAgentesPol_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAgentesPol_CSP.Name = "menuAgentesPol_CSP"
        Me.menuAgentesPol_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuAgentesPol_CSP.Tag = "menuAgentesPol_CSP"
        Me.menuAgentesPol_CSP.Text = "&Agentes Políticos"
        '
        'menuAgentesPolC_CSP
        '
        Me.menuAgentesPolC_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAgentesPolC_CSP.Name = "menuAgentesPolC_CSP"
        Me.menuAgentesPolC_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuAgentesPolC_CSP.Tag = "menuAgentesPolC_CSP"
        Me.menuAgentesPolC_CSP.Text = "Agentes Políticos - &Cargos"
        '
        'mnuAgruEmp
        '
        Me.mnuAgruEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAgruEmp.Name = "mnuAgruEmp"
        Me.mnuAgruEmp.Size = New System.Drawing.Size(296, 26)
        Me.mnuAgruEmp.Tag = "mnuAgruEmp"
        Me.mnuAgruEmp.Text = "Agr&upamento de Empresa"
        '
        'mnuAudespAtosGerais
        '
        Me.mnuAudespAtosGerais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAudespAtosGerais.Name = "mnuAudespAtosGerais"
        Me.mnuAudespAtosGerais.Size = New System.Drawing.Size(296, 26)
        Me.mnuAudespAtosGerais.Tag = "mnuAudespAtosGerais"
        Me.mnuAudespAtosGerais.Text = "Atos &Gerais"
        '
        'menuAgentesPoE_CSP
        '
        Me.menuAgentesPoE_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAgentesPoE_CSP.HelpContextID = 531000
        Me.menuAgentesPoE_CSP.Name = "menuAgentesPoE_CSP"
        Me.menuAgentesPoE_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuAgentesPoE_CSP.Tag = "menuAgentesPoE_CSP"
        Me.menuAgentesPoE_CSP.Text = "&Entidade"
        '
        'menuAtosEscol_CSP
        '
        Me.menuAtosEscol_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosEscol_CSP.Name = "menuAtosEscol_CSP"
        Me.menuAtosEscol_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuAtosEscol_CSP.Tag = "menuAtosEscol_CSP"
        Me.menuAtosEscol_CSP.Text = "Escola&ridade"
        '
        'menuFormasFix_CSP
        '
        Me.menuFormasFix_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFormasFix_CSP.Name = "menuFormasFix_CSP"
        Me.menuFormasFix_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuFormasFix_CSP.Tag = "menuFormasFix_CSP"
        Me.menuFormasFix_CSP.Text = "Formas de Fi&xação"
        Me.menuFormasFix_CSP.Visible = False
        '
        'menuFormasVer_CSP
        '
        Me.menuFormasVer_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFormasVer_CSP.HelpContextID = 510000
        Me.menuFormasVer_CSP.Name = "menuFormasVer_CSP"
        Me.menuFormasVer_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuFormasVer_CSP.Tag = "menuFormasVer_CSP"
        Me.menuFormasVer_CSP.Text = "&Instalação de Verbas"
        '
        'mnuAudespLFG
        '
        Me.mnuAudespLFG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAudespLFG.Name = "mnuAudespLFG"
        Me.mnuAudespLFG.Size = New System.Drawing.Size(296, 26)
        Me.mnuAudespLFG.Tag = "mnuAudespLFG"
        Me.mnuAudespLFG.Text = "Lotação por &Função de Governo"
        '
        'menuFormasMC_CSP
        '
        Me.menuFormasMC_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFormasMC_CSP.HelpContextID = 920000
        Me.menuFormasMC_CSP.Name = "menuFormasMC_CSP"
        Me.menuFormasMC_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuFormasMC_CSP.Tag = "menuFormasMC_CSP"
        Me.menuFormasMC_CSP.Text = "&Manutenção Cadastral"
        '
        'menuAtosSHLot_CSP
        '
        Me.menuAtosSHLot_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosSHLot_CSP.Name = "menuAtosSHLot_CSP"
        Me.menuAtosSHLot_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuAtosSHLot_CSP.Tag = "menuAtosSHLot_CSP"
        Me.menuAtosSHLot_CSP.Text = "Situação &Histórico da Lotação"
        '
        'menuAtosTpAp_CSP
        '
        Me.menuAtosTpAp_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosTpAp_CSP.Name = "menuAtosTpAp_CSP"
        Me.menuAtosTpAp_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuAtosTpAp_CSP.Tag = "menuAtosTpAp_CSP"
        Me.menuAtosTpAp_CSP.Text = "Tipo de A&posentadoria"
        '
        'menuAtosTpDoc_CSP
        '
        Me.menuAtosTpDoc_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosTpDoc_CSP.Name = "menuAtosTpDoc_CSP"
        Me.menuAtosTpDoc_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuAtosTpDoc_CSP.Tag = "menuAtosTpDoc_CSP"
        Me.menuAtosTpDoc_CSP.Text = "Tipo de &Documento"
        '
        'menuNatDocLegal_CSP
        '
        Me.menuNatDocLegal_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuNatDocLegal_CSP.Name = "menuNatDocLegal_CSP"
        Me.menuNatDocLegal_CSP.Size = New System.Drawing.Size(296, 26)
        Me.menuNatDocLegal_CSP.Tag = "menuNatDocLegal_CSP"
        Me.menuNatDocLegal_CSP.Text = "&Tipo do Ato Legal"
        '
        'menuRelatorioTCESP
        '
        Me.menuRelatorioTCESP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatorioRAC})
        Me.menuRelatorioTCESP.Name = "menuRelatorioTCESP"
        Me.menuRelatorioTCESP.Size = New System.Drawing.Size(212, 26)
        Me.menuRelatorioTCESP.Tag = "menuRelatorioTCESP"
        Me.menuRelatorioTCESP.Text = "&Relatórios"
        '
        'menuRelatorioRAC
        '
        Me.menuRelatorioRAC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioRAC.Name = "menuRelatorioRAC"
        Me.menuRelatorioRAC.Size = New System.Drawing.Size(290, 26)
        Me.menuRelatorioRAC.Tag = "menuRelatorioRAC"
        Me.menuRelatorioRAC.Text = "&Relação de Alteração Cadastral"
        '
        'menuC_CSP
        '
        Me.menuC_CSP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuCG_CSP, Me.menuCL_CSP, Me.menuCM_CSP, Me.menuCP_CSP})
        Me.menuC_CSP.Name = "menuC_CSP"
        Me.menuC_CSP.Size = New System.Drawing.Size(212, 26)
        Me.menuC_CSP.Tag = "menuC_CSP"
        Me.menuC_CSP.Text = "SIS&CAAWEB"
        '
        'menuCG_CSP
        '
        Me.menuCG_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCG_CSP.Name = "menuCG_CSP"
        Me.menuCG_CSP.Size = New System.Drawing.Size(253, 26)
        Me.menuCG_CSP.Tag = "menuCG_CSP"
        Me.menuCG_CSP.Text = "&Geração"
        '
        'menuCL_CSP
        '
        Me.menuCL_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCL_CSP.Name = "menuCL_CSP"
        Me.menuCL_CSP.Size = New System.Drawing.Size(253, 26)
        Me.menuCL_CSP.Tag = "menuCL_CSP"
        Me.menuCL_CSP.Text = "&Lotação do Organograma"
        '
        'menuCM_CSP
        '
        Me.menuCM_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCM_CSP.Name = "menuCM_CSP"
        Me.menuCM_CSP.Size = New System.Drawing.Size(253, 26)
        Me.menuCM_CSP.Tag = "menuCM_CSP"
        Me.menuCM_CSP.Text = "&Mensagem no Arquivo"
        '
        'menuCP_CSP
        '
        Me.menuCP_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCP_CSP.Name = "menuCP_CSP"
        Me.menuCP_CSP.Size = New System.Drawing.Size(253, 26)
        Me.menuCP_CSP.Tag = "menuCP_CSP"
        Me.menuCP_CSP.Text = "&Parametrização"
        '
        'menuT_CSP
        '
        Me.menuT_CSP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTG_CSP, Me.menuCR_CSP, Me.menuTP_CSP})
        Me.menuT_CSP.Name = "menuT_CSP"
        Me.menuT_CSP.Size = New System.Drawing.Size(212, 26)
        Me.menuT_CSP.Tag = "menuT_CSP"
        Me.menuT_CSP.Text = "&Quadro de Pessoal"
        '
        'MenuTG_CSP
        '
        Me.MenuTG_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTG_CSP.HelpContextID = 777000
        Me.MenuTG_CSP.Name = "MenuTG_CSP"
        Me.MenuTG_CSP.Size = New System.Drawing.Size(280, 26)
        Me.MenuTG_CSP.Tag = "MenuTG_CSP"
        Me.MenuTG_CSP.Text = "&Anexo19 - Quadro de Pessoal"
        '
        'menuCR_CSP
        '
        Me.menuCR_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCR_CSP.HelpContextID = 790000
        Me.menuCR_CSP.Name = "menuCR_CSP"
        Me.menuCR_CSP.Size = New System.Drawing.Size(280, 26)
        Me.menuCR_CSP.Tag = "menuCR_CSP"
        Me.menuCR_CSP.Text = "&Cadastro de Responsável"
        '
        'menuTP_CSP
        '
        Me.menuTP_CSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTP_CSP.HelpContextID = 774000
        Me.menuTP_CSP.Name = "menuTP_CSP"
        Me.menuTP_CSP.Size = New System.Drawing.Size(280, 26)
        Me.menuTP_CSP.Tag = "menuTP_CSP"
        Me.menuTP_CSP.Text = "&Parametrização de Cargos"
        '
        'mnuRelatoriosP
        '
        Me.mnuRelatoriosP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuParametrizacaoT, Me.menuFD, Me.menuGerador, Me.mnuTituloRelCadastros, Me.menuRelatoriosCarg, Me.menuRelatoriosEE, Me.menuEventos3, Me.mnuRelPessoasContratos, Me.mnuTituloRelBeneficios, Me.menuTempoServico4, Me.menuRelatoriosPS, Me.menuValeTransporteR, Me.mnuTituloRelMovimentos, Me.menuMovimentoHistAlt, Me.menuMovimentoPRel, Me.menuRelatorio, Me.mnuTituloRelCalculosPagtos, Me.menuRelatorios13, Me.menuRelatoriosFer, Me.menuRelatorios, Me.menuRelatóriosLiq, Me.menuProvisaoR, Me.menuRelatoriosRes, Me.mnuTituloRelRotMensaisAnuais, Me.menuContabilRelatoD, Me.menuContabilRel, Me.MenuRR, Me.mnuTituloRelOpcionais, Me.menuAtosLegaisL, Me.menuRelatoriosAV, Me.MenuR})
        Me.mnuRelatoriosP.Name = "mnuRelatoriosP"
        Me.mnuRelatoriosP.Size = New System.Drawing.Size(86, 21)
        Me.mnuRelatoriosP.Tag = "mnuRelatoriosP"
        Me.mnuRelatoriosP.Text = "&Relatórios"
        '
        'menuParametrizacaoT
        '
        Me.menuParametrizacaoT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuParametrizacaoC, Me.menuParametrizacaoLC, Me.menuParametrizacaoCC, Me.menuParametrizacaoTE, Me.menuParametrizacaoLF, Me.menuParametrizacaoTM, Me.menuParametrizacaoTR})
        Me.menuParametrizacaoT.Name = "menuParametrizacaoT"
        Me.menuParametrizacaoT.Size = New System.Drawing.Size(445, 26)
        Me.menuParametrizacaoT.Tag = "menuParametrizacaoT"
        Me.menuParametrizacaoT.Text = "Con&figurações"
        '
        'menuParametrizacaoC
        '
        Me.menuParametrizacaoC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrizacaoC.HelpContextID = 498000
        Me.menuParametrizacaoC.Name = "menuParametrizacaoC"
        Me.menuParametrizacaoC.Size = New System.Drawing.Size(392, 26)
        Me.menuParametrizacaoC.Tag = "menuParametrizacaoC"
        Me.menuParametrizacaoC.Text = "&Campos de Consulta"
        '
        'menuParametrizacaoLC
        '
        Me.menuParametrizacaoLC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrizacaoLC.HelpContextID = 99530
        Me.menuParametrizacaoLC.Name = "menuParametrizacaoLC"
        Me.menuParametrizacaoLC.Size = New System.Drawing.Size(392, 26)
        Me.menuParametrizacaoLC.Tag = "menuParametrizacaoLC"
        Me.menuParametrizacaoLC.Text = "&Cheque de Pagamento"
        '
        'menuParametrizacaoCC
        '
        Me.menuParametrizacaoCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrizacaoCC.HelpContextID = 99510
        Me.menuParametrizacaoCC.Name = "menuParametrizacaoCC"
        Me.menuParametrizacaoCC.Size = New System.Drawing.Size(392, 26)
        Me.menuParametrizacaoCC.Tag = "menuParametrizacaoCC"
        Me.menuParametrizacaoCC.Text = "Con&tracheque"
        '
        'menuParametrizacaoTE
        '
        Me.menuParametrizacaoTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrizacaoTE.HelpContextID = 99480
        Me.menuParametrizacaoTE.Name = "menuParametrizacaoTE"
        Me.menuParametrizacaoTE.Size = New System.Drawing.Size(392, 26)
        Me.menuParametrizacaoTE.Tag = "menuParametrizacaoTE"
        Me.menuParametrizacaoTE.Text = "&Etiqueta/Cartão Ponto"
        '
        'menuParametrizacaoLF
        '
        Me.menuParametrizacaoLF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrizacaoLF.HelpContextID = 112340
        Me.menuParametrizacaoLF.Name = "menuParametrizacaoLF"
        Me.menuParametrizacaoLF.Size = New System.Drawing.Size(392, 26)
        Me.menuParametrizacaoLF.Tag = "menuParametrizacaoLF"
        Me.menuParametrizacaoLF.Text = "&Formatação do Arquivo Bancário de Exportação"
        '
        'menuParametrizacaoTM
        '
        Me.menuParametrizacaoTM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrizacaoTM.Name = "menuParametrizacaoTM"
        Me.menuParametrizacaoTM.Size = New System.Drawing.Size(392, 26)
        Me.menuParametrizacaoTM.Tag = "menuParametrizacaoTM"
        Me.menuParametrizacaoTM.Text = "&Mensagem no Contracheque"
        '
        'menuParametrizacaoTR
        '
        Me.menuParametrizacaoTR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParametrizacaoTR.HelpContextID = 152000
        Me.menuParametrizacaoTR.Name = "menuParametrizacaoTR"
        Me.menuParametrizacaoTR.Size = New System.Drawing.Size(392, 26)
        Me.menuParametrizacaoTR.Tag = "menuParametrizacaoTR"
        Me.menuParametrizacaoTR.Text = "&Relação dos Salários de Contribuição"
        '
        'menuFD
        '
        Me.menuFD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFormatacaoDoc, Me.menuImpressaoDoc, Me.SuMenuSeparator4, Me.menuDocInformado, Me.menuDoc_oficio, Me.menuCamp_Financ, Me.MenuSeguroDesemprego})
        Me.menuFD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFD.Name = "menuFD"
        Me.menuFD.Size = New System.Drawing.Size(445, 26)
        Me.menuFD.Tag = "menuFD"
        Me.menuFD.Text = "Formatador de &Documentos"
        '
        'menuFormatacaoDoc
        '
        Me.menuFormatacaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFormatacaoDoc.HelpContextID = 990130000
        Me.menuFormatacaoDoc.Name = "menuFormatacaoDoc"

    End Sub

End Class
