Partial Class mdiPrincipal
    Inherits GPMdiForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
		Me.menuTabelasEstutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasEstutura.HelpContextID = 282000
		Me.menuTabelasEstutura.Name = "menuTabelasEstutura"
		Me.menuTabelasEstutura.Size = New System.Drawing.Size(282, 26)
		Me.menuTabelasEstutura.Tag = "menuTabelasEstutura"
		Me.menuTabelasEstutura.Text = "&Estrutura Salarial"

		Me.menuTabelasFaixaSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasFaixaSal.HelpContextID = 283000
		Me.menuTabelasFaixaSal.Name = "menuTabelasFaixaSal"
		Me.menuTabelasFaixaSal.Size = New System.Drawing.Size(282, 26)
		Me.menuTabelasFaixaSal.Tag = "menuTabelasFaixaSal"
		Me.menuTabelasFaixaSal.Text = "&Faixa Salarial"

		Me.menuTabelasGrupoCarg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasGrupoCarg.HelpContextID = 284000
		Me.menuTabelasGrupoCarg.Name = "menuTabelasGrupoCarg"
		Me.menuTabelasGrupoCarg.Size = New System.Drawing.Size(282, 26)
		Me.menuTabelasGrupoCarg.Tag = "menuTabelasGrupoCarg"
		Me.menuTabelasGrupoCarg.Text = "&Grupo de Cargo"

		Me.menuCustomizacaoC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuCustomizacaoC.HelpContextID = 99205
		Me.menuCustomizacaoC.Name = "menuCustomizacaoC"
		Me.menuCustomizacaoC.Size = New System.Drawing.Size(282, 26)
		Me.menuCustomizacaoC.Tag = "menuCustomizacaoC"
		Me.menuCustomizacaoC.Text = "&Parametrização"

		Me.menuTabelasQC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasQC.HelpContextID = 99000
		Me.menuTabelasQC.Name = "menuTabelasQC"
		Me.menuTabelasQC.Size = New System.Drawing.Size(282, 26)
		Me.menuTabelasQC.Tag = "menuTabelasQC"
		Me.menuTabelasQC.Text = "&Quadro de Vagas por Cargo"

		Me.menuTabelasQD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasQD.HelpContextID = 99120
		Me.menuTabelasQD.Name = "menuTabelasQD"
		Me.menuTabelasQD.Size = New System.Drawing.Size(282, 26)
		Me.menuTabelasQD.Tag = "menuTabelasQD"
		Me.menuTabelasQD.Text = "Quadro de Vagas por &Lotação"

		Me.menuTabelasQN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasQN.HelpContextID = 907000
		Me.menuTabelasQN.Name = "menuTabelasQN"
		Me.menuTabelasQN.Size = New System.Drawing.Size(282, 26)
		Me.menuTabelasQN.Tag = "menuTabelasQN"
		Me.menuTabelasQN.Text = "Quadro de Vagas por &Nível"

		Me.menuTabelasTC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasTC.HelpContextID = 284000
		Me.menuTabelasTC.Name = "menuTabelasTC"
		Me.menuTabelasTC.Size = New System.Drawing.Size(282, 26)
		Me.menuTabelasTC.Tag = "menuTabelasTC"
		Me.menuTabelasTC.Text = "&Tipo de Cargo do Emprego"

		Me.mnuTabelasTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuTabelasTS.HelpContextID = 99488
		Me.mnuTabelasTS.Name = "mnuTabelasTS"
		Me.mnuTabelasTS.Size = New System.Drawing.Size(282, 26)
		Me.mnuTabelasTS.Tag = "mnuTabelasTS"
		Me.mnuTabelasTS.Text = "Tipo de &Salário"

		Me.menuEntidade.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEntidadeExteP, Me.menuParametros, Me.menuEntidadeExteE, Me.TabelasE})
		Me.menuEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuEntidade.Name = "menuEntidade"
		Me.menuEntidade.Size = New System.Drawing.Size(325, 26)
		Me.menuEntidade.Tag = "menuEntidade"
		Me.menuEntidade.Text = "Entidade E&xterna (Terceiros)"

		Me.menuEntidadeExteP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuEntidadeExteP.HelpContextID = 223000
		Me.menuEntidadeExteP.Name = "menuEntidadeExteP"
		Me.menuEntidadeExteP.Size = New System.Drawing.Size(223, 26)
		Me.menuEntidadeExteP.Tag = "menuEntidadeExteP"
		Me.menuEntidadeExteP.Text = "&Pagamentos"

		Me.menuParametros.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTextoRPA, Me.menuVVPagamentos})
		Me.menuParametros.Name = "menuParametros"
		Me.menuParametros.Size = New System.Drawing.Size(223, 26)
		Me.menuParametros.Tag = "menuParametros"
		Me.menuParametros.Text = "Pa&rametrização"

		Me.menuTextoRPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTextoRPA.HelpContextID = 315000
		Me.menuTextoRPA.Name = "menuTextoRPA"
		Me.menuTextoRPA.Size = New System.Drawing.Size(293, 26)
		Me.menuTextoRPA.Tag = "menuTextoRPA"
		Me.menuTextoRPA.Text = "Texto do &RPA"

		Me.menuVVPagamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVVPagamentos.HelpContextID = 619000
		Me.menuVVPagamentos.Name = "menuVVPagamentos"
		Me.menuVVPagamentos.Size = New System.Drawing.Size(293, 26)
		Me.menuVVPagamentos.Tag = "menuVVPagamentos"
		Me.menuVVPagamentos.Text = "Verbas por Valor de &Pagamento"

		Me.menuEntidadeExteE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuEntidadeExteE.HelpContextID = 139500
		Me.menuEntidadeExteE.Name = "menuEntidadeExteE"
		Me.menuEntidadeExteE.Size = New System.Drawing.Size(223, 26)
		Me.menuEntidadeExteE.Tag = "menuEntidadeExteE"
		Me.menuEntidadeExteE.Text = "Registro da &Entidade"

		Me.TabelasE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEntidadeExteF, Me.MenuEntidadTabelaIR})
		Me.TabelasE.Name = "TabelasE"
		Me.TabelasE.Size = New System.Drawing.Size(223, 26)
		Me.TabelasE.Tag = "TabelasE"
		Me.TabelasE.Text = "&Tabelas"

		Me.menuEntidadeExteF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuEntidadeExteF.HelpContextID = 221000
		Me.menuEntidadeExteF.Name = "menuEntidadeExteF"
		Me.menuEntidadeExteF.Size = New System.Drawing.Size(226, 26)
		Me.menuEntidadeExteF.Tag = "menuEntidadeExteF"
		Me.menuEntidadeExteF.Text = "&Forma de Pagamento"

		Me.MenuEntidadTabelaIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MenuEntidadTabelaIR.HelpContextID = 221000
		Me.MenuEntidadTabelaIR.Name = "MenuEntidadTabelaIR"
		Me.MenuEntidadTabelaIR.Size = New System.Drawing.Size(226, 26)
		Me.MenuEntidadTabelaIR.Tag = "MenuEntidadTabelaIR"
		Me.MenuEntidadTabelaIR.Text = "&Tabela do IRRF"

		Me.menuConhecimento.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRegistro2E, Me.menuEventos1E})
		Me.menuConhecimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuConhecimento.Name = "menuConhecimento"
		Me.menuConhecimento.Size = New System.Drawing.Size(325, 26)
		Me.menuConhecimento.Tag = "menuConhecimento"
		Me.menuConhecimento.Text = "Eventos de &Qualificação e Periódicos"

		Me.menuRegistro2E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuRegistro2E.HelpContextID = 139700
		Me.menuRegistro2E.Name = "menuRegistro2E"
		Me.menuRegistro2E.Size = New System.Drawing.Size(362, 26)
		Me.menuRegistro2E.Tag = "menuRegistro2E"
		Me.menuRegistro2E.Text = "&Cadastro Evento (Pessoal/Contratual)"

		Me.menuEventos1E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuEventos1E.HelpContextID = 139010
		Me.menuEventos1E.Name = "menuEventos1E"
		Me.menuEventos1E.Size = New System.Drawing.Size(362, 26)
		Me.menuEventos1E.Tag = "menuEventos1E"
		Me.menuEventos1E.Text = "&Parametrização Evento / Ocorrência / Nível"

		Me.mnuCadIndicadorFuncional.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuParametrizacaoIF, Me.menuTabelasCG, Me.menuTabelasCI})
		Me.mnuCadIndicadorFuncional.Name = "mnuCadIndicadorFuncional"
		Me.mnuCadIndicadorFuncional.Size = New System.Drawing.Size(325, 26)
		Me.mnuCadIndicadorFuncional.Tag = "mnuCadIndicadorFuncional"
		Me.mnuCadIndicadorFuncional.Text = "&Indicador Funcional"

		Me.menuParametrizacaoIF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuParametrizacaoIF.HelpContextID = 99088
		Me.menuParametrizacaoIF.Name = "menuParametrizacaoIF"
		Me.menuParametrizacaoIF.Size = New System.Drawing.Size(164, 26)
		Me.menuParametrizacaoIF.Tag = "menuParametrizacaoIF"
		Me.menuParametrizacaoIF.Text = "&Distribuição"

		Me.menuTabelasCG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasCG.HelpContextID = 500000
		Me.menuTabelasCG.Name = "menuTabelasCG"
		Me.menuTabelasCG.Size = New System.Drawing.Size(164, 26)
		Me.menuTabelasCG.Tag = "menuTabelasCG"
		Me.menuTabelasCG.Text = "&Grupo"

		Me.menuTabelasCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTabelasCI.HelpContextID = 501000
		Me.menuTabelasCI.Name = "menuTabelasCI"
		Me.menuTabelasCI.Size = New System.Drawing.Size(164, 26)
		Me.menuTabelasCI.Tag = "menuTabelasCI"
		Me.menuTabelasCI.Text = "&Indicador"

		Me.menuCadastroVariavel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuVariavel_01003, Me.menuVariavel_01005, Me.menuVariavel_01002, Me.menuVariavel_01009, Me.menuVariavel_01011, Me.menuVariavel_01006, Me.menuVariavel_01007, Me.menuVariavel_01008, Me.menuVariavel_01010, Me.menuVariavel_01001, Me.menuVariavel_01004})
		Me.menuCadastroVariavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuCadastroVariavel.Name = "menuCadastroVariavel"
		Me.menuCadastroVariavel.Size = New System.Drawing.Size(325, 26)
		Me.menuCadastroVariavel.Tag = "menuCadastroVariavel"
		Me.menuCadastroVariavel.Text = "Informações &Variáveis"

		Me.menuVariavel_01003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01003.HelpContextID = 490000
		Me.menuVariavel_01003.Name = "menuVariavel_01003"
		Me.menuVariavel_01003.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01003.Tag = "menuVariavel_01003"
		Me.menuVariavel_01003.Text = "&Autorização"

		Me.menuVariavel_01005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01005.HelpContextID = 489000
		Me.menuVariavel_01005.Name = "menuVariavel_01005"
		Me.menuVariavel_01005.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01005.Tag = "menuVariavel_01005"
		Me.menuVariavel_01005.Text = "&Cadastramento"

		Me.menuVariavel_01002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01002.HelpContextID = 487000
		Me.menuVariavel_01002.Name = "menuVariavel_01002"
		Me.menuVariavel_01002.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01002.Tag = "menuVariavel_01002"
		Me.menuVariavel_01002.Text = "Cam&pos"

		Me.menuVariavel_01009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01009.HelpContextID = 494000
		Me.menuVariavel_01009.Name = "menuVariavel_01009"
		Me.menuVariavel_01009.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01009.Tag = "menuVariavel_01009"
		Me.menuVariavel_01009.Text = "&Exportação"

		Me.menuVariavel_01011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01011.HelpContextID = 220000
		Me.menuVariavel_01011.Name = "menuVariavel_01011"
		Me.menuVariavel_01011.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01011.Tag = "menuVariavel_01011"
		Me.menuVariavel_01011.Text = "E&xporta/Importa Definição"

		Me.menuVariavel_01006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01006.HelpContextID = 491000
		Me.menuVariavel_01006.Name = "menuVariavel_01006"
		Me.menuVariavel_01006.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01006.Tag = "menuVariavel_01006"
		Me.menuVariavel_01006.Text = "&Histórico de Acesso Campo"

		Me.menuVariavel_01007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01007.HelpContextID = 492000
		Me.menuVariavel_01007.Name = "menuVariavel_01007"
		Me.menuVariavel_01007.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01007.Tag = "menuVariavel_01007"
		Me.menuVariavel_01007.Text = "Hi&stórico de Acesso Tabela"

		Me.menuVariavel_01008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01008.HelpContextID = 493000
		Me.menuVariavel_01008.Name = "menuVariavel_01008"
		Me.menuVariavel_01008.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01008.Tag = "menuVariavel_01008"
		Me.menuVariavel_01008.Text = "&Importação"

		Me.menuVariavel_01010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01010.HelpContextID = 495000
		Me.menuVariavel_01010.Name = "menuVariavel_01010"
		Me.menuVariavel_01010.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01010.Tag = "menuVariavel_01010"
		Me.menuVariavel_01010.Text = "&Relatório Tabela/Campo"

		Me.menuVariavel_01001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01001.HelpContextID = 486000
		Me.menuVariavel_01001.Name = "menuVariavel_01001"
		Me.menuVariavel_01001.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01001.Tag = "menuVariavel_01001"
		Me.menuVariavel_01001.Text = "&Tabela"

		Me.menuVariavel_01004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVariavel_01004.HelpContextID = 488000
		Me.menuVariavel_01004.Name = "menuVariavel_01004"
		Me.menuVariavel_01004.Size = New System.Drawing.Size(263, 26)
		Me.menuVariavel_01004.Tag = "menuVariavel_01004"
		Me.menuVariavel_01004.Text = "&Validação"

		Me.menuLotacaoMod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFilialE, Me.menuOrgaL, Me.menuOrgaC, Me.menuOrgaT, Me.menuOrgaM, Me.menuOrgaO, Me.menuOrgaQ, Me.menuFilialR})
		Me.menuLotacaoMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuLotacaoMod.Name = "menuLotacaoMod"
		Me.menuLotacaoMod.Size = New System.Drawing.Size(325, 26)
		Me.menuLotacaoMod.Tag = "menuLotacaoMod"
		Me.menuLotacaoMod.Text = "L&otação"

		Me.menuFilialE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuFilialE.HelpContextID = 99494
		Me.menuFilialE.Name = "menuFilialE"
		Me.menuFilialE.Size = New System.Drawing.Size(250, 26)
		Me.menuFilialE.Tag = "menuFilialE"
		Me.menuFilialE.Text = "Calendário de F&eriados"

		Me.menuOrgaL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuOrgaL.HelpContextID = 99487
		Me.menuOrgaL.Name = "menuOrgaL"
		Me.menuOrgaL.Size = New System.Drawing.Size(250, 26)
		Me.menuOrgaL.Tag = "menuOrgaL"
		Me.menuOrgaL.Text = "&Local"

		Me.menuOrgaC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuOrgaC.HelpContextID = 99491
		Me.menuOrgaC.Name = "menuOrgaC"
		Me.menuOrgaC.Size = New System.Drawing.Size(250, 26)
		Me.menuOrgaC.Tag = "menuOrgaC"
		Me.menuOrgaC.Text = "Local &Contábil"

		Me.menuOrgaT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuOrgaT.HelpContextID = 99489
		Me.menuOrgaT.Name = "menuOrgaT"
		Me.menuOrgaT.Size = New System.Drawing.Size(250, 26)
		Me.menuOrgaT.Tag = "menuOrgaT"
		Me.menuOrgaT.Text = "Lo&tação"

		Me.menuOrgaM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuOrgaM.HelpContextID = 99490
		Me.menuOrgaM.Name = "menuOrgaM"
		Me.menuOrgaM.Size = New System.Drawing.Size(250, 26)
		Me.menuOrgaM.Tag = "menuOrgaM"
		Me.menuOrgaM.Text = "&Manutenção de Local"

		Me.menuOrgaO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuOrgaO.HelpContextID = 99088
		Me.menuOrgaO.Name = "menuOrgaO"
		Me.menuOrgaO.Size = New System.Drawing.Size(250, 26)
		Me.menuOrgaO.Tag = "menuOrgaO"
		Me.menuOrgaO.Text = "&Organograma"

		Me.menuOrgaQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuOrgaQ.HelpContextID = 99088
		Me.menuOrgaQ.Name = "menuOrgaQ"
		Me.menuOrgaQ.Size = New System.Drawing.Size(250, 26)
		Me.menuOrgaQ.Tag = "menuOrgaQ"
		Me.menuOrgaQ.Text = "Organograma de &Quebra"

		Me.menuFilialR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuFilialR.HelpContextID = 99062
		Me.menuFilialR.Name = "menuFilialR"
		Me.menuFilialR.Size = New System.Drawing.Size(250, 26)
		Me.menuFilialR.Tag = "menuFilialR"
		Me.menuFilialR.Text = "&Registro de Filial"

		Me.menuVerbas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuVerbaG, Me.menuVerbaC, Me.menuVerbaF, Me.menuVerbaO, Me.menuVerbaU, Me.menuVerbaGC, Me.menuVerbaI, Me.menuVerbaTP, Me.menuVerbaMA, Me.menuVerbaMF, Me.menuVerbaP, Me.mnuParMargemReal, Me.menuVerbaE, Me.mnuVerbaTpRPInd, Me.menuVerbaV, Me.menuVerbaA, Me.menuVerbaD, Me.mnuVerbaContVencLiq, Me.menuVerbaM, Me.menuVerbaT, Me.menuVerbaN})
		Me.menuVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbas.Name = "menuVerbas"
		Me.menuVerbas.Size = New System.Drawing.Size(325, 26)
		Me.menuVerbas.Tag = "menuVerbas"
		Me.menuVerbas.Text = "Verbas e &Fórmulas"

		Me.menuVerbaG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaG.HelpContextID = 173000
		Me.menuVerbaG.Name = "menuVerbaG"
		Me.menuVerbaG.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaG.Tag = "menuverbaG"
		Me.menuVerbaG.Text = "A&gente Nocivo - Verba"

		Me.menuVerbaC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaC.HelpContextID = 99360
		Me.menuVerbaC.Name = "menuVerbaC"
		Me.menuVerbaC.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaC.Tag = "menuVerbaC"
		Me.menuVerbaC.Text = "&Constante de Cálculo"

		Me.menuVerbaF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaF.HelpContextID = 99300
		Me.menuVerbaF.Name = "menuVerbaF"
		Me.menuVerbaF.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaF.Tag = "menuVerbaF"
		Me.menuVerbaF.Text = "Fai&xa de Comparação"

		Me.menuVerbaO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaO.HelpContextID = 99710
		Me.menuVerbaO.Name = "menuVerbaO"
		Me.menuVerbaO.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaO.Tag = "menuVerbaO"
		Me.menuVerbaO.Text = "Fó&rmula"

		Me.menuVerbaU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaU.HelpContextID = 99370
		Me.menuVerbaU.Name = "menuVerbaU"
		Me.menuVerbaU.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaU.Tag = "menuVerbaU"
		Me.menuVerbaU.Text = "F&undo de Previdência - Verba"

		Me.menuVerbaGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaGC.HelpContextID = 496000
		Me.menuVerbaGC.Name = "menuVerbaGC"
		Me.menuVerbaGC.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaGC.Tag = "menuVerbaGC"
		Me.menuVerbaGC.Text = "Grupo da Constante de Cá&lculo"

		Me.menuVerbaI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaI.HelpContextID = 99980
		Me.menuVerbaI.Name = "menuVerbaI"
		Me.menuVerbaI.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaI.Tag = "menuVerbaI"
		Me.menuVerbaI.Text = "&Incidência de Cálculo"

		Me.menuVerbaTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaTP.HelpContextID = 151000
		Me.menuVerbaTP.Name = "menuVerbaTP"
		Me.menuVerbaTP.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaTP.Tag = "menuVerbaTP"
		Me.menuVerbaTP.Text = "Manutenção do Tipo de Process&o"

		Me.menuVerbaMA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaMA.HelpContextID = 99230
		Me.menuVerbaMA.Name = "menuVerbaMA"
		Me.menuVerbaMA.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaMA.Tag = "menuVerbaMA"
		Me.menuVerbaMA.Text = "Motivo Afa&stamento Verba"

		Me.menuVerbaMF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaMF.HelpContextID = 99210
		Me.menuVerbaMF.Name = "menuVerbaMF"
		Me.menuVerbaMF.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaMF.Tag = "menuVerbaMF"
		Me.menuVerbaMF.Text = "Motivo &Falta Verba"

		Me.menuVerbaP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaP.HelpContextID = 99730
		Me.menuVerbaP.Name = "menuVerbaP"
		Me.menuVerbaP.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaP.Tag = "menuVerbaP"
		Me.menuVerbaP.Text = "&Parametrização da Verba"

		Me.mnuParMargemReal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuParMargemReal.Name = "mnuParMargemReal"
		Me.mnuParMargemReal.Size = New System.Drawing.Size(365, 26)
		Me.mnuParMargemReal.Tag = "mnuParMargemReal"
		Me.mnuParMargemReal.Text = "Parametri&zação de Verba de Margem Real"

		Me.menuVerbaE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaE.HelpContextID = 99250
		Me.menuVerbaE.Name = "menuVerbaE"
		Me.menuVerbaE.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaE.Tag = "menuVerbaE"
		Me.menuVerbaE.Text = "&Tipo de Média - Verba"

		Me.mnuVerbaTpRPInd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuVerbaTpRPInd.HelpContextID = 822000
		Me.mnuVerbaTpRPInd.Name = "mnuVerbaTpRPInd"
		Me.mnuVerbaTpRPInd.Size = New System.Drawing.Size(365, 26)
		Me.mnuVerbaTpRPInd.Tag = "mnuVerbaTpRPInd"
		Me.mnuVerbaTpRPInd.Text = "Tipo de Restituição de Pagamento Inde&vido"

		Me.menuVerbaV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaV.HelpContextID = 151000
		Me.menuVerbaV.Name = "menuVerbaV"
		Me.menuVerbaV.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaV.Tag = "menuVerbaV"
		Me.menuVerbaV.Text = "V&erba"

		Me.menuVerbaA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaA.HelpContextID = 99371
		Me.menuVerbaA.Name = "menuVerbaA"
		Me.menuVerbaA.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaA.Tag = "menuVerbaA"
		Me.menuVerbaA.Text = "Verbas C&alendário"

		Me.menuVerbaD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaD.HelpContextID = 50000
		Me.menuVerbaD.Name = "menuVerbaD"
		Me.menuVerbaD.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaD.Tag = "menuVerbaD"
		Me.menuVerbaD.Text = "Verbas &Dependentes"

		Me.mnuVerbaContVencLiq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuVerbaContVencLiq.HelpContextID = 744000
		Me.mnuVerbaContVencLiq.Name = "mnuVerbaContVencLiq"
		Me.mnuVerbaContVencLiq.Size = New System.Drawing.Size(365, 26)
		Me.mnuVerbaContVencLiq.Tag = "mnuVerbaContVencLiq"
		Me.mnuVerbaContVencLiq.Text = "Verbas da Conta de Vencimentos Lí&quido"

		Me.menuVerbaM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaM.HelpContextID = 99270
		Me.menuVerbaM.Name = "menuVerbaM"
		Me.menuVerbaM.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaM.Tag = "menuVerbaM"
		Me.menuVerbaM.Text = "Verbas de &Média"

		Me.menuVerbaT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaT.HelpContextID = 379000
		Me.menuVerbaT.Name = "menuVerbaT"
		Me.menuVerbaT.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaT.Tag = "menuVerbaT"
		Me.menuVerbaT.Text = "Ver&bas de Vale Transporte"

		Me.menuVerbaN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuVerbaN.HelpContextID = 112021
		Me.menuVerbaN.Name = "menuVerbaN"
		Me.menuVerbaN.Size = New System.Drawing.Size(365, 26)
		Me.menuVerbaN.Tag = "menuVerbaN"
		Me.menuVerbaN.Text = "Verbas por Ví&nculo Empregatício"

		Me.MenuBeneficios.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuTempoServico, Me.MenuPlanoSaude, Me.menuValeTrans})
		Me.MenuBeneficios.Name = "MenuBeneficios"
		Me.MenuBeneficios.Size = New System.Drawing.Size(87, 21)
		Me.MenuBeneficios.Tag = "MenuBeneficios"
		Me.MenuBeneficios.Text = "&Benefícios"

		Me.MenuTempoServico.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTempoServicoGer, Me.menuTempoServico3A, Me.menuTempoServicoCTCp, Me.menuParcelasPecunia, Me.menuTempoServico3M, Me.menuTempoServico2T, Me.menuTempoServico1F, Me.menuTempoServReducao, Me.menuTempoServico1E, Me.SuMenuSeparator9, Me.menuLeiComp17320})
		Me.MenuTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MenuTempoServico.Name = "MenuTempoServico"
		Me.MenuTempoServico.Size = New System.Drawing.Size(299, 26)
		Me.MenuTempoServico.Tag = "MenuTempoServico"
		Me.MenuTempoServico.Text = "Benefícios por Tempo de Servi&ço"

		Me.menuTempoServicoGer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServicoGer.HelpContextID = 825000
		Me.menuTempoServicoGer.Name = "menuTempoServicoGer"
		Me.menuTempoServicoGer.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServicoGer.Tag = "menuTempoServicoGer"
		Me.menuTempoServicoGer.Text = "Geração &dos Períodos de Tempo de Serviço"

		Me.menuTempoServico3A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServico3A.HelpContextID = 826000
		Me.menuTempoServico3A.Name = "menuTempoServico3A"
		Me.menuTempoServico3A.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServico3A.Tag = "menuTempoServico3A"
		Me.menuTempoServico3A.Text = "&Matrículas para Geração dos Benefícios "

		Me.menuTempoServicoCTCp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServicoCTCp.HelpContextID = 536000
		Me.menuTempoServicoCTCp.Name = "menuTempoServicoCTCp"
		Me.menuTempoServicoCTCp.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServicoCTCp.Tag = "menuTempoServicoCTCp"
		Me.menuTempoServicoCTCp.Text = "Parametrização da &CTC (MPS-154)"

		Me.menuParcelasPecunia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuParcelasPecunia.HelpContextID = 827000
		Me.menuParcelasPecunia.Name = "menuParcelasPecunia"
		Me.menuParcelasPecunia.Size = New System.Drawing.Size(398, 26)
		Me.menuParcelasPecunia.Tag = "menuParcelasPecunia"
		Me.menuParcelasPecunia.Text = "&Parcelas de Pecúnia de Licença Prêmio"

		Me.menuTempoServico3M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServico3M.HelpContextID = 157000
		Me.menuTempoServico3M.Name = "menuTempoServico3M"
		Me.menuTempoServico3M.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServico3M.Tag = "menuTempoServico3M"
		Me.menuTempoServico3M.Text = "Períodos de Tempo de Serviço e &Licença Prêmio"

		Me.menuTempoServico2T.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServico2T.HelpContextID = 139701
		Me.menuTempoServico2T.Name = "menuTempoServico2T"
		Me.menuTempoServico2T.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServico2T.Tag = "menuTempoServico2T"
		Me.menuTempoServico2T.Text = "Tempo &Anterior"

		Me.menuTempoServico1F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServico1F.HelpContextID = 156000
		Me.menuTempoServico1F.Name = "menuTempoServico1F"
		Me.menuTempoServico1F.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServico1F.Tag = "menuTempoServico1F"
		Me.menuTempoServico1F.Text = "&Tempo de Serviço"

		Me.menuTempoServReducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServReducao.HelpContextID = 824000
		Me.menuTempoServReducao.Name = "menuTempoServReducao"
		Me.menuTempoServReducao.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServReducao.Tag = "menuTempoServReducao"
		Me.menuTempoServReducao.Text = "Tempo de &Serviço Adicional e Redução"

		Me.menuTempoServico1E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuTempoServico1E.HelpContextID = 483000
		Me.menuTempoServico1E.Name = "menuTempoServico1E"
		Me.menuTempoServico1E.Size = New System.Drawing.Size(398, 26)
		Me.menuTempoServico1E.Tag = "menuTempoServico1E"
		Me.menuTempoServico1E.Text = "Tipo de &Empresa"

		Me.SuMenuSeparator9.Name = "SuMenuSeparator9"
		Me.SuMenuSeparator9.Size = New System.Drawing.Size(395, 6)

		Me.menuLeiComp17320.Name = "menuLeiComp17320"
		Me.menuLeiComp17320.Size = New System.Drawing.Size(398, 26)
		Me.menuLeiComp17320.Tag = "menuLeiComp17320"
		Me.menuLeiComp17320.Text = "Lei &Complementar 173/20"

		Me.MenuPlanoSaude.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuBenePlanSaude, Me.menuFichaFinPlanSau, Me.menuLancaDesp, Me.menuOpePlanoSaude, Me.mnuTipDespPlaSa})
		Me.MenuPlanoSaude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MenuPlanoSaude.HelpContextID = 685000
		Me.MenuPlanoSaude.Name = "MenuPlanoSaude"
		Me.MenuPlanoSaude.Size = New System.Drawing.Size(299, 26)
		Me.MenuPlanoSaude.Tag = "MenuPlanoSaude"
		Me.MenuPlanoSaude.Text = "&Plano de Saúde"

		Me.menuBenePlanSaude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuBenePlanSaude.HelpContextID = 505000
		Me.menuBenePlanSaude.Name = "menuBenePlanSaude"
		Me.menuBenePlanSaude.Size = New System.Drawing.Size(323, 26)
		Me.menuBenePlanSaude.Tag = "menuBenePlanSaude"
		Me.menuBenePlanSaude.Text = "&Beneficiários do Plano de Saúde"

		Me.menuFichaFinPlanSau.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.menuFichaFinPlanSau.HelpContextID = 605000

	End Sub

End Class
