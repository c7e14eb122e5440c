Partial Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart10()
        '
        'menuRelatoriosEM
        '
        CType(Me.menuRelatoriosEM, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEM.HelpContextID = 158000
        Me.menuRelatoriosEM.Name = "menuRelatoriosEM"
        CType(Me.menuRelatoriosEM, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosEM.Tag = "menuRelatoriosEM"
        CType(Me.menuRelatoriosEM, System.Windows.Forms.ToolStripItem).Text = "&Mapa de Férias"
        '
        'menuRelatoriosMI
        '
        CType(Me.menuRelatoriosMI, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosMI.HelpContextID = 158000
        Me.menuRelatoriosMI.Name = "menuRelatoriosMI"
        CType(Me.menuRelatoriosMI, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosMI.Tag = "menuRelatoriosMI"
        CType(Me.menuRelatoriosMI, System.Windows.Forms.ToolStripItem).Text = "Mapa de Férias &Interrompidas"
        '
        'menuRelatoriosEP
        '
        CType(Me.menuRelatoriosEP, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEP.HelpContextID = 111520
        Me.menuRelatoriosEP.Name = "menuRelatoriosEP"
        CType(Me.menuRelatoriosEP, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosEP.Tag = "menuRelatoriosEP"
        CType(Me.menuRelatoriosEP, System.Windows.Forms.ToolStripItem).Text = "P&lanilha de Programação de Férias"
        '
        'menuRelatoriosPF
        '
        CType(Me.menuRelatoriosPF, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosPF.HelpContextID = 525000
        Me.menuRelatoriosPF.Name = "menuRelatoriosPF"
        CType(Me.menuRelatoriosPF, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosPF.Tag = "menuRelatoriosPF"
        CType(Me.menuRelatoriosPF, System.Windows.Forms.ToolStripItem).Text = "&Prescrição de Férias"
        '
        'menuRelatoriosMR
        '
        CType(Me.menuRelatoriosMR, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosMR.HelpContextID = 174000
        Me.menuRelatoriosMR.Name = "menuRelatoriosMR"
        CType(Me.menuRelatoriosMR, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosMR.Tag = "menuRelatoriosMR"
        CType(Me.menuRelatoriosMR, System.Windows.Forms.ToolStripItem).Text = "&Recibo de Férias"
        '
        'menuRelatoriosMS
        '
        CType(Me.menuRelatoriosMS, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosMS.HelpContextID = 111530
        Me.menuRelatoriosMS.Name = "menuRelatoriosMS"
        CType(Me.menuRelatoriosMS, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosMS.Tag = "menuRelatoriosMS"
        CType(Me.menuRelatoriosMS, System.Windows.Forms.ToolStripItem).Text = "&Solicitação de Abono Pecuniário"
        '
        'menuRelatorios
        '
        CType(Me.menuRelatorios, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosFO, Me.menuRelatoriosfpEP, Me.menuRelatoriosFN, Me.menuRelatoriosFD, Me.menuRelatoriosFA, Me.menuRelatoriosFIC, Me.menuRelatoriosEC, Me.menuRelatoriosRPPS, Me.menuRelatoriosFX, Me.menuRelatoriosEF, Me.menuRelatoriosEA, Me.MenuRelatoriosMC, Me.menuRelatoriosET, Me.menuRelatoriosFE, Me.menuRelatoriosEI, Me.menuRelatoriosER, Me.menuRelatoriosES, Me.menuRelatoriosEV})
        Me.menuRelatorios.Name = "menuRelatorios"
        CType(Me.menuRelatorios, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuRelatorios.Tag = "MenuRelatorios"
        CType(Me.menuRelatorios, System.Windows.Forms.ToolStripItem).Text = "      Folh&a de Pagamento"
        '
        'menuRelatoriosFO
        '
        CType(Me.menuRelatoriosFO, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosFOE, Me.menuRelatoriosFOG})
        CType(Me.menuRelatoriosFO, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFO.Name = "menuRelatoriosFO"
        CType(Me.menuRelatoriosFO, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosFO.Tag = "menuRelatoriosFO"
        CType(Me.menuRelatoriosFO, System.Windows.Forms.ToolStripItem).Text = "Contracheq&ue"
        '
        'menuRelatoriosFOE
        '
        CType(Me.menuRelatoriosFOE, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFOE.HelpContextID = 99550
        Me.menuRelatoriosFOE.Name = "menuRelatoriosFOE"
        CType(Me.menuRelatoriosFOE, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(256, 26)
        Me.menuRelatoriosFOE.Tag = "menuRelatoriosFOE"
        CType(Me.menuRelatoriosFOE, System.Windows.Forms.ToolStripItem).Text = "&Emissão de Contracheque"
        '
        'menuRelatoriosFOG
        '
        CType(Me.menuRelatoriosFOG, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFOG.HelpContextID = 287000
        Me.menuRelatoriosFOG.Name = "menuRelatoriosFOG"
        CType(Me.menuRelatoriosFOG, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(256, 26)
        Me.menuRelatoriosFOG.Tag = "menuRelatoriosFOG"
        CType(Me.menuRelatoriosFOG, System.Windows.Forms.ToolStripItem).Text = "&Gera Arquivo Bancário"
        '
        'menuRelatoriosfpEP
        '
        CType(Me.menuRelatoriosfpEP, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosfpEP.HelpContextID = 112402
        Me.menuRelatoriosfpEP.Name = "menuRelatoriosfpEP"
        CType(Me.menuRelatoriosfpEP, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosfpEP.Tag = "menuRelatoriosfpEP"
        CType(Me.menuRelatoriosfpEP, System.Windows.Forms.ToolStripItem).Text = "Contri&buição Previdenciária"
        '
        'menuRelatoriosFN
        '
        CType(Me.menuRelatoriosFN, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFN.HelpContextID = 99460
        Me.menuRelatoriosFN.Name = "menuRelatoriosFN"
        CType(Me.menuRelatoriosFN, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosFN.Tag = "menuRelatoriosFN"
        CType(Me.menuRelatoriosFN, System.Windows.Forms.ToolStripItem).Text = "&Contribuição Sindical"
        '
        'menuRelatoriosFD
        '
        CType(Me.menuRelatoriosFD, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFD.HelpContextID = 112550
        Me.menuRelatoriosFD.Name = "menuRelatoriosFD"
        CType(Me.menuRelatoriosFD, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosFD.Tag = "menuRelatoriosFC"
        CType(Me.menuRelatoriosFD, System.Windows.Forms.ToolStripItem).Text = "&Demonstrativo da Folha"
        '
        'menuRelatoriosFA
        '
        CType(Me.menuRelatoriosFA, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFA.HelpContextID = 782000
        Me.menuRelatoriosFA.Name = "menuRelatoriosFA"
        CType(Me.menuRelatoriosFA, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosFA.Tag = "menuRelatoriosFA"
        CType(Me.menuRelatoriosFA, System.Windows.Forms.ToolStripItem).Text = "D&emonstrativo da Folha Anual"
        '
        'menuRelatoriosFIC
        '
        CType(Me.menuRelatoriosFIC, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFIC.HelpContextID = 950000
        Me.menuRelatoriosFIC.Name = "menuRelatoriosFIC"
        CType(Me.menuRelatoriosFIC, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosFIC.Tag = "menuRelatoriosFIC"
        CType(Me.menuRelatoriosFIC, System.Windows.Forms.ToolStripItem).Text = "Demonstrativo de &Férias Analítica para Integração Contábil Novo"
        '
        'menuRelatoriosEC
        '
        CType(Me.menuRelatoriosEC, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEC.HelpContextID = 783000
        Me.menuRelatoriosEC.Name = "menuRelatoriosEC"
        CType(Me.menuRelatoriosEC, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosEC.Tag = "menuRelatoriosEC"
        CType(Me.menuRelatoriosEC, System.Windows.Forms.ToolStripItem).Text = "Demonstrativo de &Incidência de INSS"
        '
        'menuRelatoriosRPPS
        '
        CType(Me.menuRelatoriosRPPS, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelEmissaoRPPS, Me.menuRelParamRPPS})
        CType(Me.menuRelatoriosRPPS, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosRPPS.Name = "menuRelatoriosRPPS"
        CType(Me.menuRelatoriosRPPS, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosRPPS.Tag = "menuRelatoriosRPPS"
        CType(Me.menuRelatoriosRPPS, System.Windows.Forms.ToolStripItem).Text = "Demonstrativo RPPS (Re&gime Próprio de Previdência Social)"
        '
        'menuRelEmissaoRPPS
        '
        CType(Me.menuRelEmissaoRPPS, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelEmissaoRPPS.HelpContextID = 245000
        Me.menuRelEmissaoRPPS.Name = "menuRelEmissaoRPPS"
        CType(Me.menuRelEmissaoRPPS, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(189, 26)
        Me.menuRelEmissaoRPPS.Tag = "menuRelEmissaoRPPS"
        CType(Me.menuRelEmissaoRPPS, System.Windows.Forms.ToolStripItem).Text = "&Emissão RPPS"
        '
        'menuRelParamRPPS
        '
        CType(Me.menuRelParamRPPS, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelParamRPPS.HelpContextID = 400000
        Me.menuRelParamRPPS.Name = "menuRelParamRPPS"
        CType(Me.menuRelParamRPPS, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(189, 26)
        Me.menuRelParamRPPS.Tag = "menuRelParamRPPS"
        CType(Me.menuRelParamRPPS, System.Windows.Forms.ToolStripItem).Text = "&Parametrização"
        '
        'menuRelatoriosFX
        '
        CType(Me.menuRelatoriosFX, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFX.HelpContextID = 112380
        Me.menuRelatoriosFX.Name = "menuRelatoriosFX"
        CType(Me.menuRelatoriosFX, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosFX.Tag = "menuRelatoriosFX"
        CType(Me.menuRelatoriosFX, System.Windows.Forms.ToolStripItem).Text = "E&xtrato de Médias"
        '
        'menuRelatoriosEF
        '
        CType(Me.menuRelatoriosEF, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEF.HelpContextID = 11480
        Me.menuRelatoriosEF.Name = "menuRelatoriosEF"
        CType(Me.menuRelatoriosEF, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosEF.Tag = "menuRelatoriosEF"
        CType(Me.menuRelatoriosEF, System.Windows.Forms.ToolStripItem).Text = "Ficha A&nual"
        '
        'menuRelatoriosEA
        '
        CType(Me.menuRelatoriosEA, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEA.HelpContextID = 112311
        Me.menuRelatoriosEA.Name = "menuRelatoriosEA"
        CType(Me.menuRelatoriosEA, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosEA.Tag = "menuRelatoriosEA"
        CType(Me.menuRelatoriosEA, System.Windows.Forms.ToolStripItem).Text = "F&olha de Assinatura"
        '
        'MenuRelatoriosMC
        '
        CType(Me.MenuRelatoriosMC, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRelatoriosMC.HelpContextID = 170000
        Me.MenuRelatoriosMC.Name = "MenuRelatoriosMC"
        CType(Me.MenuRelatoriosMC, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.MenuRelatoriosMC.Tag = "MenuRelatoriosMC"
        CType(Me.MenuRelatoriosMC, System.Windows.Forms.ToolStripItem).Text = "&Margem Consignável"
        '
        'menuRelatoriosET
        '
        CType(Me.menuRelatoriosET, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosET.HelpContextID = 459000
        Me.menuRelatoriosET.Name = "menuRelatoriosET"
        CType(Me.menuRelatoriosET, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosET.Tag = "menuRelatoriosET"
        CType(Me.menuRelatoriosET, System.Windows.Forms.ToolStripItem).Text = "Recibo de Pensão &Alimentícia"
        '
        'menuRelatoriosFE
        '
        CType(Me.menuRelatoriosFE, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosFE.HelpContextID = 112310
        Me.menuRelatoriosFE.Name = "menuRelatoriosFE"
        CType(Me.menuRelatoriosFE, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosFE.Tag = "menuRelatoriosFE"
        CType(Me.menuRelatoriosFE, System.Windows.Forms.ToolStripItem).Text = "&Relação de Imposto de Renda"
        '
        'menuRelatoriosEI
        '
        CType(Me.menuRelatoriosEI, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEI.HelpContextID = 152500
        Me.menuRelatoriosEI.Name = "menuRelatoriosEI"
        CType(Me.menuRelatoriosEI, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosEI.Tag = "menuRelatoriosEI"
        CType(Me.menuRelatoriosEI, System.Windows.Forms.ToolStripItem).Text = "Relação dos Salários de Con&tribuição"
        '
        'menuRelatoriosER
        '
        CType(Me.menuRelatoriosER, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosER.HelpContextID = 11490
        Me.menuRelatoriosER.Name = "menuRelatoriosER"
        CType(Me.menuRelatoriosER, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosER.Tag = "menuRelatoriosER"
        CType(Me.menuRelatoriosER, System.Windows.Forms.ToolStripItem).Text = "Resumo por Verba (Fol&ha e Ficha)"
        '
        'menuRelatoriosES
        '
        CType(Me.menuRelatoriosES, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosES.HelpContextID = 192000
        Me.menuRelatoriosES.Name = "menuRelatoriosES"
        CType(Me.menuRelatoriosES, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosES.Tag = "menuRelatoriosES"
        CType(Me.menuRelatoriosES, System.Windows.Forms.ToolStripItem).Text = "&Salário Retroativo"
        '
        'menuRelatoriosEV
        '
        CType(Me.menuRelatoriosEV, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEV.HelpContextID = 170001
        Me.menuRelatoriosEV.Name = "menuRelatoriosEV"
        CType(Me.menuRelatoriosEV, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(497, 26)
        Me.menuRelatoriosEV.Tag = "menuRelatoriosEV"
        CType(Me.menuRelatoriosEV, System.Windows.Forms.ToolStripItem).Text = "&Verba de Incidência"
        '
        'menuRelatóriosLiq
        '
        CType(Me.menuRelatóriosLiq, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosLiqH, Me.menuRelatoriosLiqE, Me.menuRelatoriosLiqL, Me.menuRelatoriosLiqM})
        Me.menuRelatóriosLiq.Name = "menuRelatóriosLiq"
        CType(Me.menuRelatóriosLiq, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuRelatóriosLiq.Tag = "menuRelatóriosLiq"
        CType(Me.menuRelatóriosLiq, System.Windows.Forms.ToolStripItem).Text = "      &Líquido a Pagar"
        '
        'menuRelatoriosLiqH
        '
        CType(Me.menuRelatoriosLiqH, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosLiqH.HelpContextID = 155000
        Me.menuRelatoriosLiqH.Name = "menuRelatoriosLiqH"
        CType(Me.menuRelatoriosLiqH, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosLiqH.Tag = "menuRelatoriosLiqH"
        CType(Me.menuRelatoriosLiqH, System.Windows.Forms.ToolStripItem).Text = "Cópia de C&heque"
        '
        'menuRelatoriosLiqE
        '
        CType(Me.menuRelatoriosLiqE, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosLiqE.HelpContextID = 99580
        Me.menuRelatoriosLiqE.Name = "menuRelatoriosLiqE"
        CType(Me.menuRelatoriosLiqE, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosLiqE.Tag = "menuRelatoriosLiqE"
        CType(Me.menuRelatoriosLiqE, System.Windows.Forms.ToolStripItem).Text = "&Emissão de Cheque de Pagamento"
        '
        'menuRelatoriosLiqL
        '
        CType(Me.menuRelatoriosLiqL, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosLiqL.HelpContextID = 99390
        Me.menuRelatoriosLiqL.Name = "menuRelatoriosLiqL"
        CType(Me.menuRelatoriosLiqL, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosLiqL.Tag = "menuRelatoriosLiqL"
        CType(Me.menuRelatoriosLiqL, System.Windows.Forms.ToolStripItem).Text = "&Líquido a Pagar"
        '
        'menuRelatoriosLiqM
        '
        CType(Me.menuRelatoriosLiqM, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosLiqM.HelpContextID = 99350
        Me.menuRelatoriosLiqM.Name = "menuRelatoriosLiqM"
        CType(Me.menuRelatoriosLiqM, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosLiqM.Tag = "menuRelatoriosLiqM"
        CType(Me.menuRelatoriosLiqM, System.Windows.Forms.ToolStripItem).Text = "&Mapa de Notas e Moedas"
        '
        'menuProvisaoR
        '
        CType(Me.menuProvisaoR, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuProvisaoRE, Me.menuProvisaoRD})
        Me.menuProvisaoR.Name = "menuProvisaoR"
        CType(Me.menuProvisaoR, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuProvisaoR.Tag = "menuProvisaoR"
        CType(Me.menuProvisaoR, System.Windows.Forms.ToolStripItem).Text = "      P&rovisão"
        '
        'menuProvisaoRE
        '
        CType(Me.menuProvisaoRE, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuProvisaoRE.HelpContextID = 112333
        Me.menuProvisaoRE.Name = "menuProvisaoRE"
        CType(Me.menuProvisaoRE, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(327, 26)
        Me.menuProvisaoRE.Tag = "menuProvisaoRE"
        CType(Me.menuProvisaoRE, System.Windows.Forms.ToolStripItem).Text = "D&emonstrativo da Integração Contábil"
        '
        'menuProvisaoRD
        '
        CType(Me.menuProvisaoRD, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuProvisaoRD.HelpContextID = 478000
        Me.menuProvisaoRD.Name = "menuProvisaoRD"
        CType(Me.menuProvisaoRD, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(327, 26)
        Me.menuProvisaoRD.Tag = "menuProvisaoRD"
        CType(Me.menuProvisaoRD, System.Windows.Forms.ToolStripItem).Text = "&Demonstrativo da Provisão"
        '
        'menuRelatoriosRes
        '
        CType(Me.menuRelatoriosRes, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosA, Me.menuRelatoriosMCRes, Me.menuRelatoriosMORes, Me.menuRelatoriosEMWeb, Me.menuRelatoriosERes, Me.menuRelatoriosRRes, Me.menuRelatoriosRResHN})
        Me.menuRelatoriosRes.Name = "menuRelatoriosRes"
        CType(Me.menuRelatoriosRes, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuRelatoriosRes.Tag = "menuRelatoriosRes"
        CType(Me.menuRelatoriosRes, System.Windows.Forms.ToolStripItem).Text = "      Re&scisão"
        '
        'menuRelatoriosA
        '
        CType(Me.menuRelatoriosA, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosA.HelpContextID = 11340
        Me.menuRelatoriosA.Name = "menuRelatoriosA"
        CType(Me.menuRelatoriosA, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(305, 26)
        Me.menuRelatoriosA.Tag = "menuRelatoriosA"
        CType(Me.menuRelatoriosA, System.Windows.Forms.ToolStripItem).Text = "&Aviso de Dispensa"
        '
        'menuRelatoriosMCRes
        '
        CType(Me.menuRelatoriosMCRes, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosMCRes.HelpContextID = 112550
        Me.menuRelatoriosMCRes.Name = "menuRelatoriosMCRes"
        CType(Me.menuRelatoriosMCRes, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(305, 26)
        Me.menuRelatoriosMCRes.Tag = "menuRelatoriosMCRes"
        CType(Me.menuRelatoriosMCRes, System.Windows.Forms.ToolStripItem).Text = "&Demonstrativo da Folha"
        '
        'menuRelatoriosMORes
        '
        CType(Me.menuRelatoriosMORes, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosMORes.HelpContextID = 99550
        Me.menuRelatoriosMORes.Name = "menuRelatoriosMORes"
        CType(Me.menuRelatoriosMORes, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(305, 26)
        Me.menuRelatoriosMORes.Tag = "menuRelatoriosMORes"
        CType(Me.menuRelatoriosMORes, System.Windows.Forms.ToolStripItem).Text = "Emissão de C&ontracheque"
        '
        'menuRelatoriosEMWeb
        '
        CType(Me.menuRelatoriosEMWeb, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEMWeb.HelpContextID = 873000
        Me.menuRelatoriosEMWeb.Name = "menuRelatoriosEMWeb"
        CType(Me.menuRelatoriosEMWeb, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(305, 26)
        Me.menuRelatoriosEMWeb.Tag = "menuRelatoriosEMWeb"
        CType(Me.menuRelatoriosEMWeb, System.Windows.Forms.ToolStripItem).Text = "Empregador &Web"
        '
        'menuRelatoriosERes
        '
        CType(Me.menuRelatoriosERes, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosERes.HelpContextID = 112380
        Me.menuRelatoriosERes.Name = "menuRelatoriosERes"
        CType(Me.menuRelatoriosERes, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(305, 26)
        Me.menuRelatoriosERes.Tag = "menuRelatoriosERes"
        CType(Me.menuRelatoriosERes, System.Windows.Forms.ToolStripItem).Text = "&Extrato de Médias"
        '
        'menuRelatoriosRRes
        '
        CType(Me.menuRelatoriosRRes, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosRRes.HelpContextID = 163000
        Me.menuRelatoriosRRes.Name = "menuRelatoriosRRes"
        CType(Me.menuRelatoriosRRes, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(305, 26)
        Me.menuRelatoriosRRes.Tag = "menuRelatoriosRRes"
        CType(Me.menuRelatoriosRRes, System.Windows.Forms.ToolStripItem).Text = "&Rescisão de Contrato"
        '
        'menuRelatoriosRResHN
        '
        CType(Me.menuRelatoriosRResHN, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosRResHN.HelpContextID = 590000
        Me.menuRelatoriosRResHN.Name = "menuRelatoriosRResHN"
        CType(Me.menuRelatoriosRResHN, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(305, 26)
        Me.menuRelatoriosRResHN.Tag = "menuRelatoriosRResHN"
        CType(Me.menuRelatoriosRResHN, System.Windows.Forms.ToolStripItem).Text = "Termo de Res&cisão (HomologNet)"
        '
        'mnuTituloRelRotMensaisAnuais
        '
        Me.mnuTituloRelRotMensaisAnuais.Enabled = False
        Me.mnuTituloRelRotMensaisAnuais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTituloRelRotMensaisAnuais.Name = "mnuTituloRelRotMensaisAnuais"
        Me.mnuTituloRelRotMensaisAnuais.Size = New System.Drawing.Size(445, 26)
        Me.mnuTituloRelRotMensaisAnuais.Tag = "mnuTituloRelRotMensaisAnuais"
        Me.mnuTituloRelRotMensaisAnuais.Text = "Rotinas Mensais e Anuais"
        '
        'menuContabilRelatoD
        '
        CType(Me.menuContabilRelatoD, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContabilRelatoD.HelpContextID = 112333
        Me.menuContabilRelatoD.Name = "menuContabilRelatoD"
        CType(Me.menuContabilRelatoD, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuContabilRelatoD.Tag = "menuContabeisD"
        CType(Me.menuContabilRelatoD, System.Windows.Forms.ToolStripItem).Text = "      Demonstrativo da I&ntegração Contábil"
        '
        'menuContabilRel
        '
        CType(Me.menuContabilRel, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRelPrevES, Me.menuContabilRelD, Me.menuContabilRelDP})
        Me.menuContabilRel.Name = "menuContabilRel"
        CType(Me.menuContabilRel, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuContabilRel.Tag = "menuContabilRel"
        CType(Me.menuContabilRel, System.Windows.Forms.ToolStripItem).Text = "      In&tegração Contábil Novo"
        '
        'mnuRelPrevES
        '
        CType(Me.mnuRelPrevES, System.Windows.Forms.ToolStripMenuItem).Enabled = False
        CType(Me.mnuRelPrevES, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelPrevES.HelpContextID = 929000
        Me.mnuRelPrevES.Name = "mnuRelPrevES"
        CType(Me.mnuRelPrevES, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(390, 26)
        Me.mnuRelPrevES.Tag = "mnuRelPrevES"
        CType(Me.mnuRelPrevES, System.Windows.Forms.ToolStripItem).Text = "Demonstrativo de Informações &Previdenciárias"
        Me.mnuRelPrevES.Visible = False
        '
        'menuContabilRelD
        '
        CType(Me.menuContabilRelD, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContabilRelD.HelpContextID = 381000
        Me.menuContabilRelD.Name = "menuContabilRelD"
        CType(Me.menuContabilRelD, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(390, 26)
        Me.menuContabilRelD.Tag = "menuContabilRelD"
        CType(Me.menuContabilRelD, System.Windows.Forms.ToolStripItem).Text = "&Demonstrativo de Integração"
        '
        'menuContabilRelDP
        '
        CType(Me.menuContabilRelDP, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContabilRelDP.HelpContextID = 745000
        Me.menuContabilRelDP.Name = "menuContabilRelDP"
        CType(Me.menuContabilRelDP, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(390, 26)
        Me.menuContabilRelDP.Tag = "menuContabilRelDP"
        CType(Me.menuContabilRelDP, System.Windows.Forms.ToolStripItem).Text = "Demonstrativo de Integração por &Local Contábil"
        '
        'MenuRR
        '
        CType(Me.MenuRR, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRRF, Me.MenuRRD, Me.MenuRRExc})
        Me.MenuRR.Name = "MenuRR"
        CType(Me.MenuRR, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.MenuRR.Tag = "MenuRR"
        CType(Me.MenuRR, System.Windows.Forms.ToolStripItem).Text = "      Rotinas Mensais (&J)"
        '
        'MenuRRF
        '
        CType(Me.MenuRRF, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRRF.HelpContextID = 349000
        Me.MenuRRF.Name = "MenuRRF"
        CType(Me.MenuRRF, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(265, 26)
        Me.MenuRRF.Tag = "MenuRRF"
        CType(Me.MenuRRF, System.Windows.Forms.ToolStripItem).Text = "Demonstrativo &FGTS-SEFIP"
        '
        'MenuRRD
        '
        CType(Me.MenuRRD, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRRD.Name = "MenuRRD"
        CType(Me.MenuRRD, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(265, 26)
        Me.MenuRRD.Tag = "MenuRRD"
        CType(Me.MenuRRD, System.Windows.Forms.ToolStripItem).Text = "&Demonstrativo INSS-SEFIP"
        Me.MenuRRD.Visible = False
        '
        'MenuRRExc
        '
        CType(Me.MenuRRExc, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRRExcE, Me.MenuRRExcP})
        CType(Me.MenuRRExc, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRRExc.Name = "MenuRRExc"
        CType(Me.MenuRRExc, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(265, 26)
        Me.MenuRRExc.Tag = "MenuRRExc"
        CType(Me.MenuRRExc, System.Windows.Forms.ToolStripItem).Text = "&Extrato Contribuição"
        '
        'MenuRRExcE
        '
        CType(Me.MenuRRExcE, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRRExcE.HelpContextID = 245000
        Me.MenuRRExcE.Name = "MenuRRExcE"
        CType(Me.MenuRRExcE, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(231, 26)
        Me.MenuRRExcE.Tag = "MenuRRExcE"
        CType(Me.MenuRRExcE, System.Windows.Forms.ToolStripItem).Text = "&Emissão"
        '
        'MenuRRExcP
        '
        CType(Me.MenuRRExcP, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRRExcP.HelpContextID = 274000
        Me.MenuRRExcP.Name = "MenuRRExcP"
        CType(Me.MenuRRExcP, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(231, 26)
        Me.MenuRRExcP.Tag = "MenuRRExcP"
        CType(Me.MenuRRExcP, System.Windows.Forms.ToolStripItem).Text = "&Parametrização Verba"
        '
        'mnuTituloRelOpcionais
        '
        Me.mnuTituloRelOpcionais.Enabled = False
        Me.mnuTituloRelOpcionais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTituloRelOpcionais.Name = "mnuTituloRelOpcionais"
        Me.mnuTituloRelOpcionais.Size = New System.Drawing.Size(445, 26)
        Me.mnuTituloRelOpcionais.Tag = "mnuTituloRelOpcionais"
        Me.mnuTituloRelOpcionais.Text = "Opcionais"
        '
        'menuAtosLegaisL
        '
        CType(Me.menuAtosLegaisL, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAtosLegaisLC, Me.menuAtosLegaisLP})
        Me.menuAtosLegaisL.Name = "menuAtosLegaisL"
        CType(Me.menuAtosLegaisL, System.Windows.Forms.ToolStripMenuItem).ShortcutKeyDisplayString = ""
        CType(Me.menuAtosLegaisL, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuAtosLegaisL.Tag = "menuAtosLegaisL"
        CType(Me.menuAtosLegaisL, System.Windows.Forms.ToolStripItem).Text = "      Ato Legal e Efetividade (&K)"
        '
        'menuAtosLegaisLC
        '
        CType(Me.menuAtosLegaisLC, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisLC.HelpContextID = 441000
        Me.menuAtosLegaisLC.Name = "menuAtosLegaisLC"
        CType(Me.menuAtosLegaisLC, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(282, 26)
        Me.menuAtosLegaisLC.Tag = "menuAtosLegaisLC"
        CType(Me.menuAtosLegaisLC, System.Windows.Forms.ToolStripItem).Text = "&Certidão de Tempo de Serviço"
        '
        'menuAtosLegaisLP
        '
        CType(Me.menuAtosLegaisLP, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisLP.HelpContextID = 442000
        Me.menuAtosLegaisLP.Name = "menuAtosLegaisLP"
        CType(Me.menuAtosLegaisLP, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(282, 26)
        Me.menuAtosLegaisLP.Tag = "menuAtosLegaisLP"
        CType(Me.menuAtosLegaisLP, System.Windows.Forms.ToolStripItem).Text = "&Emissão da Portaria"
        '
        'menuRelatoriosAV
        '
        CType(Me.menuRelatoriosAV, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelAviso, Me.menuRelConferencia, Me.menuRelEmissao, Me.menuRelHistorico, Me.menuRelFuncEstaProb, Me.menuRelEstagio})
        Me.menuRelatoriosAV.Name = "menuRelatoriosAV"
        CType(Me.menuRelatoriosAV, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.menuRelatoriosAV.Tag = "menuRelatoriosAV"
        CType(Me.menuRelatoriosAV, System.Windows.Forms.ToolStripItem).Text = "      Avaliação de Desempenho (&W)"
        '
        'menuRelAviso
        '
        CType(Me.menuRelAviso, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelAviso.HelpContextID = 433000
        Me.menuRelAviso.Name = "menuRelAviso"
        CType(Me.menuRelAviso, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(391, 26)
        Me.menuRelAviso.Tag = "menuRelAviso"
        CType(Me.menuRelAviso, System.Windows.Forms.ToolStripItem).Text = "&Aviso NGD Insuficiente"
        '
        'menuRelConferencia
        '
        CType(Me.menuRelConferencia, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelConferencia.HelpContextID = 432000
        Me.menuRelConferencia.Name = "menuRelConferencia"
        CType(Me.menuRelConferencia, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(391, 26)
        Me.menuRelConferencia.Tag = "menuRelConferencia"
        CType(Me.menuRelConferencia, System.Windows.Forms.ToolStripItem).Text = "&Conferência"
        '
        'menuRelEmissao
        '
        CType(Me.menuRelEmissao, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelEmissao.HelpContextID = 431000
        Me.menuRelEmissao.Name = "menuRelEmissao"
        CType(Me.menuRelEmissao, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(391, 26)
        Me.menuRelEmissao.Tag = "menuRelEmissao"
        CType(Me.menuRelEmissao, System.Windows.Forms.ToolStripItem).Text = "E&missão"
        '
        'menuRelHistorico
        '
        CType(Me.menuRelHistorico, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelHistorico.HelpContextID = 434000
        Me.menuRelHistorico.Name = "menuRelHistorico"
        CType(Me.menuRelHistorico, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(391, 26)
        Me.menuRelHistorico.Tag = "menuRelHistorico"
        CType(Me.menuRelHistorico, System.Windows.Forms.ToolStripItem).Text = "&Histórico"
        '
        'menuRelFuncEstaProb
        '
        CType(Me.menuRelFuncEstaProb, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelFuncEstaProb.Name = "menuRelFuncEstaProb"
        CType(Me.menuRelFuncEstaProb, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(391, 26)
        Me.menuRelFuncEstaProb.Tag = "menuRelFuncEstaProb"
        CType(Me.menuRelFuncEstaProb, System.Windows.Forms.ToolStripItem).Text = "&Relação de Funcionários em Estágio Probatório"
        '
        'menuRelEstagio
        '
        CType(Me.menuRelEstagio, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelEstagio.HelpContextID = 435000
        Me.menuRelEstagio.Name = "menuRelEstagio"
        CType(Me.menuRelEstagio, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(391, 26)
        Me.menuRelEstagio.Tag = "menuRelEstagio"
        CType(Me.menuRelEstagio, System.Windows.Forms.ToolStripItem).Text = "&Término do Estágio Probatório"
        '
        'MenuR
        '
        CType(Me.MenuR, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEmissaoPPP})
        Me.MenuR.HelpContextID = 337000
        Me.MenuR.Name = "MenuR"
        CType(Me.MenuR, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(445, 26)
        Me.MenuR.Tag = "MenuR"
        CType(Me.MenuR, System.Windows.Forms.ToolStripItem).Text = "      PPP/Registros SMT (&Y)"
        '
        'menuEmissaoPPP
        '
        CType(Me.menuEmissaoPPP, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEmissaoPPP.Name = "menuEmissaoPPP"
        CType(Me.menuEmissaoPPP, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(174, 26)
        Me.menuEmissaoPPP.Tag = "menuEmissaoPPP"
        CType(Me.menuEmissaoPPP, System.Windows.Forms.ToolStripItem).Text = "&Emissão PPP"
        '
        'menuOpcionais
        '
        CType(Me.menuOpcionais, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAtoLegal, Me.menuAV, Me.menuCW, Me.menueSocial, Me.menuMC, Me.menuPortaldoServidor, Me.menuConcursoPublico, Me.SuMenuSeparator2, Me.mnuPPP, Me.Menumodulotraco2, Me.MenuCustomizado})
        Me.menuOpcionais.Name = "menuOpcionais"
        CType(Me.menuOpcionais, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(85, 21)
        Me.menuOpcionais.Tag = "menuOpcionais"
        CType(Me.menuOpcionais, System.Windows.Forms.ToolStripItem).Text = "&Opcionais"
        '
        'MenuAtoLegal
        '
        CType(Me.MenuAtoLegal, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAtosLegaisD, Me.menuAtosLegaisII, Me.menuAtosLegaisG, Me.MenuPA, Me.menuAtosLegaisT})
        CType(Me.MenuAtoLegal, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuAtoLegal.Name = "MenuAtoLegal"
        CType(Me.MenuAtoLegal, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(277, 26)
        Me.MenuAtoLegal.Tag = "MenuAtoLegal"
        CType(Me.MenuAtoLegal, System.Windows.Forms.ToolStripItem).Text = "&Ato Legal e Efetividade"
        '
        'menuAtosLegaisD
        '
        Me.menuAtosLegaisD.HelpContextID = 302000
        Me.menuAtosLegaisD.Name = "menuAtosLegaisD"
        CType(Me.menuAtosLegaisD, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(253, 26)
        Me.menuAtosLegaisD.Tag = "menuAtosLegaisD"
        CType(Me.menuAtosLegaisD, System.Windows.Forms.ToolStripItem).Text = "&Documento Legal"
        '
        'menuAtosLegaisII
        '
        CType(Me.menuAtosLegaisII, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisII.HelpContextID = 334000
        Me.menuAtosLegaisII.Name = "menuAtosLegaisII"
        CType(Me.menuAtosLegaisII, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(253, 26)
        Me.menuAtosLegaisII.Tag = "menuAtosLegaisII"
        CType(Me.menuAtosLegaisII, System.Windows.Forms.ToolStripItem).Text = "&Importação Ato Legal"
        '
        'menuAtosLegaisG
        '
        CType(Me.menuAtosLegaisG, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAtosLegaisGL, Me.menuAtosLegaisGM, Me.menuAtosLegaisGI})
        Me.menuAtosLegaisG.Name = "menuAtosLegaisG"
        CType(Me.menuAtosLegaisG, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(253, 26)
        Me.menuAtosLegaisG.Tag = "menuAtosLegaisG"
        CType(Me.menuAtosLegaisG, System.Windows.Forms.ToolStripItem).Text = "&Movimento "
        '
        'menuAtosLegaisGL
        '
        CType(Me.menuAtosLegaisGL, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisGL.HelpContextID = 328000
        Me.menuAtosLegaisGL.Name = "menuAtosLegaisGL"
        CType(Me.menuAtosLegaisGL, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(218, 26)
        Me.menuAtosLegaisGL.Tag = "menuAtosLegaisGL"
        CType(Me.menuAtosLegaisGL, System.Windows.Forms.ToolStripItem).Text = "Ato &Legal Coletivo"
        '
        'menuAtosLegaisGM
        '
        CType(Me.menuAtosLegaisGM, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisGM.HelpContextID = 394000
        Me.menuAtosLegaisGM.Name = "menuAtosLegaisGM"
        CType(Me.menuAtosLegaisGM, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(218, 26)
        Me.menuAtosLegaisGM.Tag = "menuAtosLegaisGM"
        CType(Me.menuAtosLegaisGM, System.Windows.Forms.ToolStripItem).Text = "Ato Legal de &Tabela"
        '
        'menuAtosLegaisGI
        '
        CType(Me.menuAtosLegaisGI, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisGI.HelpContextID = 394000
        Me.menuAtosLegaisGI.Name = "menuAtosLegaisGI"
        CType(Me.menuAtosLegaisGI, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(218, 26)
        Me.menuAtosLegaisGI.Tag = "menuAtosLegaisGI"
        CType(Me.menuAtosLegaisGI, System.Windows.Forms.ToolStripItem).Text = "Ato Legal &Individual"
        '
        'MenuPA
        '
        CType(Me.MenuPA, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPA.HelpContextID = 329000
        Me.MenuPA.Name = "MenuPA"
        CType(Me.MenuPA, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(253, 26)
        Me.MenuPA.Tag = "MenuPA"
        CType(Me.MenuPA, System.Windows.Forms.ToolStripItem).Text = "Parametrização &Ato Legal"
        '
        'menuAtosLegaisT
        '
        CType(Me.menuAtosLegaisT, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAtosLegaisTL, Me.menuAtosLegaisTT, Me.menuAtosLegaisTE, Me.menuAtosLegaisND, Me.menuAtosLegaisTP, Me.menuAtosLegaisTA, Me.menuAtosLegaisTD})
        Me.menuAtosLegaisT.Name = "menuAtosLegaisT"
        CType(Me.menuAtosLegaisT, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(253, 26)
        Me.menuAtosLegaisT.Tag = "menuAtosLegaisT"
        CType(Me.menuAtosLegaisT, System.Windows.Forms.ToolStripItem).Text = "&Tabelas"
        '
        'menuAtosLegaisTL
        '
        CType(Me.menuAtosLegaisTL, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisTL.HelpContextID = 301000
        Me.menuAtosLegaisTL.Name = "menuAtosLegaisTL"
        CType(Me.menuAtosLegaisTL, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(335, 26)
        Me.menuAtosLegaisTL.Tag = "menuAtosLegaisTL"
        CType(Me.menuAtosLegaisTL, System.Windows.Forms.ToolStripItem).Text = "Fundamentação &Legal"
        '
        'menuAtosLegaisTT
        '
        CType(Me.menuAtosLegaisTT, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisTT.HelpContextID = 300000
        Me.menuAtosLegaisTT.Name = "menuAtosLegaisTT"
        CType(Me.menuAtosLegaisTT, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(335, 26)
        Me.menuAtosLegaisTT.Tag = "menuAtosLegaisTT"
        CType(Me.menuAtosLegaisTT, System.Windows.Forms.ToolStripItem).Text = "&Tipo de Movimento"
        '
        'menuAtosLegaisTE
        '
        CType(Me.menuAtosLegaisTE, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuAtosLegaisTE.HelpContextID = 785000
        Me.menuAtosLegaisTE.Name = "menuAtosLegaisTE"
        CType(Me.menuAtosLegaisTE, System.Windows.Forms.ToolStripItem).Size = New System.Drawing.Size(335, 26)
        Me.menuAtosLegaisTE.Tag = "menuAtosLegaisTE"
        CType(Me.menuAtosLegaisTE, System.Windows.Forms.ToolStripItem).Text = "Tipo de &Efetividade"
        '
        'menuAtosLegaisND
        '
        CType(Me.menuAtosLegaisND, System.Windows.Forms.ToolStripItem).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub

End Class
