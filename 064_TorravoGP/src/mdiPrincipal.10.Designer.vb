Partial Class mdiPrincipal
    Inherits GPMdiForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart9()
        '
        'menuFormatacaoDoc
        '
        Me.menuFormatacaoDoc.Size = New System.Drawing.Size(399, 26)
        Me.menuFormatacaoDoc.Tag = "menuFormatacaoDoc"
        Me.menuFormatacaoDoc.Text = "&Formatação de Documentos"
        '
        'menuImpressaoDoc
        '
        Me.menuImpressaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuImpressaoDoc.HelpContextID = 366000
        Me.menuImpressaoDoc.Name = "menuImpressaoDoc"
        Me.menuImpressaoDoc.Size = New System.Drawing.Size(399, 26)
        Me.menuImpressaoDoc.Tag = "menuImpressaoDoc"
        Me.menuImpressaoDoc.Text = "&Impressão de Documentos"
        '
        'SuMenuSeparator4
        '
        Me.SuMenuSeparator4.Name = "SuMenuSeparator4"
        Me.SuMenuSeparator4.Size = New System.Drawing.Size(396, 6)
        '
        'menuDocInformado
        '
        Me.menuDocInformado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuDocInformado.Name = "menuDocInformado"
        Me.menuDocInformado.Size = New System.Drawing.Size(399, 26)
        Me.menuDocInformado.Tag = "menuDocInformado"
        Me.menuDocInformado.Text = "&Cadastro de Conteúdo Informado"
        '
        'menuDoc_oficio
        '
        Me.menuDoc_oficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuDoc_oficio.HelpContextID = 365000
        Me.menuDoc_oficio.Name = "menuDoc_oficio"
        Me.menuDoc_oficio.Size = New System.Drawing.Size(399, 26)
        Me.menuDoc_oficio.Tag = "menuDoc_oficio"
        Me.menuDoc_oficio.Text = "&Ofício para Autorização de Pagamento"
        '
        'menuCamp_Financ
        '
        Me.menuCamp_Financ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCamp_Financ.HelpContextID = 104000
        Me.menuCamp_Financ.Name = "menuCamp_Financ"
        Me.menuCamp_Financ.Size = New System.Drawing.Size(399, 26)
        Me.menuCamp_Financ.Tag = "menuCamp_Financ"
        Me.menuCamp_Financ.Text = "&Parametrização dos Campos da Ficha Financeira"
        '
        'MenuSeguroDesemprego
        '
        Me.MenuSeguroDesemprego.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuSeguroDesemprego.HelpContextID = 622000
        Me.MenuSeguroDesemprego.Name = "MenuSeguroDesemprego"
        Me.MenuSeguroDesemprego.Size = New System.Drawing.Size(399, 26)
        Me.MenuSeguroDesemprego.Tag = "MenuSeguroDesemprego"
        Me.MenuSeguroDesemprego.Text = "Seguro Desempre&go"
        '
        'menuGerador
        '
        Me.menuGerador.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAcertoDeCampos, Me.menuEspecificoE, Me.menuEspecificoF, Me.menuEspecificoFR, Me.menuEspecifico1, Me.menuEspecifico0, Me.menuGeradorP})
        Me.menuGerador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGerador.Name = "menuGerador"
        Me.menuGerador.Size = New System.Drawing.Size(445, 26)
        Me.menuGerador.Tag = "menuGerador"
        Me.menuGerador.Text = "&Gerador de Arquivos e Relatórios"
        '
        'menuAcertoDeCampos
        '
        Me.menuAcertoDeCampos.HelpContextID = 239000
        Me.menuAcertoDeCampos.Name = "menuAcertoDeCampos"
        Me.menuAcertoDeCampos.Size = New System.Drawing.Size(252, 26)
        Me.menuAcertoDeCampos.Tag = "menuAcertoDeCampos"
        Me.menuAcertoDeCampos.Text = "&Acerto de Campos"
        '
        'menuEspecificoE
        '
        Me.menuEspecificoE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEspecificoE.HelpContextID = 220000
        Me.menuEspecificoE.Name = "menuEspecificoE"
        Me.menuEspecificoE.Size = New System.Drawing.Size(252, 26)
        Me.menuEspecificoE.Tag = "menuEspecificoE"
        Me.menuEspecificoE.Text = "&Exporta/Importa Formatos"
        '
        'menuEspecificoF
        '
        Me.menuEspecificoF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEspecificoF.HelpContextID = 197000
        Me.menuEspecificoF.Name = "menuEspecificoF"
        Me.menuEspecificoF.Size = New System.Drawing.Size(252, 26)
        Me.menuEspecificoF.Tag = "menuEspecificoF"
        Me.menuEspecificoF.Text = "&Filtro"
        '
        'menuEspecificoFR
        '
        Me.menuEspecificoFR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEspecificoFR.HelpContextID = 461000
        Me.menuEspecificoFR.Name = "menuEspecificoFR"
        Me.menuEspecificoFR.Size = New System.Drawing.Size(252, 26)
        Me.menuEspecificoFR.Tag = "menuEspecificoFR"
        Me.menuEspecificoFR.Text = "Filtro &Resultado"
        '
        'menuEspecifico1
        '
        Me.menuEspecifico1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEspecifico1.HelpContextID = 195000
        Me.menuEspecifico1.Name = "menuEspecifico1"
        Me.menuEspecifico1.Size = New System.Drawing.Size(252, 26)
        Me.menuEspecifico1.Tag = "menuEspecifico1"
        Me.menuEspecifico1.Text = "&Impressão"
        '
        'menuEspecifico0
        '
        Me.menuEspecifico0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEspecifico0.HelpContextID = 196000
        Me.menuEspecifico0.Name = "menuEspecifico0"
        Me.menuEspecifico0.Size = New System.Drawing.Size(252, 26)
        Me.menuEspecifico0.Tag = "menuEspecifico0"
        Me.menuEspecifico0.Text = "&Parametrização"
        '
        'menuGeradorP
        '
        Me.menuGeradorP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGeradorP.HelpContextID = 460000
        Me.menuGeradorP.Name = "menuGeradorP"
        Me.menuGeradorP.Size = New System.Drawing.Size(252, 26)
        Me.menuGeradorP.Tag = "menuGeradorP"
        Me.menuGeradorP.Text = "Permi&ssão Relatório"
        '
        'mnuTituloRelCadastros
        '
        Me.mnuTituloRelCadastros.Enabled = False
        Me.mnuTituloRelCadastros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTituloRelCadastros.Name = "mnuTituloRelCadastros"
        Me.mnuTituloRelCadastros.Size = New System.Drawing.Size(445, 26)
        Me.mnuTituloRelCadastros.Tag = "mnuTituloRelCadastros"
        Me.mnuTituloRelCadastros.Text = "Cadastros"
        '
        'menuRelatoriosCarg
        '
        Me.menuRelatoriosCarg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosRCarg, Me.menuRelatoriosS, Me.menuRelDemTabSal, Me.menuRelatoriosEvo, Me.menuRelatoriosP, Me.menuRelatoriosV})
        Me.menuRelatoriosCarg.Name = "menuRelatoriosCarg"
        Me.menuRelatoriosCarg.Size = New System.Drawing.Size(445, 26)
        Me.menuRelatoriosCarg.Tag = "menuRelatoriosCarg"
        Me.menuRelatoriosCarg.Text = "      &Cargos e Salários"
        '
        'menuRelatoriosRCarg
        '
        Me.menuRelatoriosRCarg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosRCarg.HelpContextID = 99125
        Me.menuRelatoriosRCarg.Name = "menuRelatoriosRCarg"
        Me.menuRelatoriosRCarg.Size = New System.Drawing.Size(304, 26)
        Me.menuRelatoriosRCarg.Tag = "menuRelatoriosRCarg"
        Me.menuRelatoriosRCarg.Text = "&Cargos e Salários"
        '
        'menuRelatoriosS
        '
        Me.menuRelatoriosS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosS.HelpContextID = 103000
        Me.menuRelatoriosS.Name = "menuRelatoriosS"
        Me.menuRelatoriosS.Size = New System.Drawing.Size(304, 26)
        Me.menuRelatoriosS.Tag = "menuRelatoriosS"
        Me.menuRelatoriosS.Text = "Comparativo de Média &Salarial"
        '
        'menuRelDemTabSal
        '
        Me.menuRelDemTabSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelDemTabSal.HelpContextID = 168100
        Me.menuRelDemTabSal.Name = "menuRelDemTabSal"
        Me.menuRelDemTabSal.Size = New System.Drawing.Size(304, 26)
        Me.menuRelDemTabSal.Tag = "menuRelDemTabSal"
        Me.menuRelDemTabSal.Text = "&Demonstrativo Tabela de Salários"
        '
        'menuRelatoriosEvo
        '
        Me.menuRelatoriosEvo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEvo.HelpContextID = 102000
        Me.menuRelatoriosEvo.Name = "menuRelatoriosEvo"
        Me.menuRelatoriosEvo.Size = New System.Drawing.Size(304, 26)
        Me.menuRelatoriosEvo.Tag = "menuRelatoriosEvo"
        Me.menuRelatoriosEvo.Text = "&Evolução por Verba"
        '
        'menuRelatoriosP
        '
        Me.menuRelatoriosP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosP.HelpContextID = 168001
        Me.menuRelatoriosP.Name = "menuRelatoriosP"
        Me.menuRelatoriosP.Size = New System.Drawing.Size(304, 26)
        Me.menuRelatoriosP.Tag = "menuRelatoriosP"
        Me.menuRelatoriosP.Text = "&Progressão Funcional"
        '
        'menuRelatoriosV
        '
        Me.menuRelatoriosV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosV.HelpContextID = 99155
        Me.menuRelatoriosV.Name = "menuRelatoriosV"
        Me.menuRelatoriosV.Size = New System.Drawing.Size(304, 26)
        Me.menuRelatoriosV.Tag = "menuRelatoriosV"
        Me.menuRelatoriosV.Text = "&Vagas por Cargo"
        '
        'menuRelatoriosEE
        '
        Me.menuRelatoriosEE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEntidadeExteM, Me.menuEntidadeExtRPA})
        Me.menuRelatoriosEE.Name = "menuRelatoriosEE"
        Me.menuRelatoriosEE.Size = New System.Drawing.Size(445, 26)
        Me.menuRelatoriosEE.Tag = "menuRelatoriosEE"
        Me.menuRelatoriosEE.Text = "      Entidade E&xterna (Terceiros)"
        '
        'menuEntidadeExteM
        '
        Me.menuEntidadeExteM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEntidadeExteM.HelpContextID = 453000
        Me.menuEntidadeExteM.Name = "menuEntidadeExteM"
        Me.menuEntidadeExteM.Size = New System.Drawing.Size(297, 26)
        Me.menuEntidadeExteM.Tag = "menuEntidadeExteM"
        Me.menuEntidadeExteM.Text = "&Movimento Entidade Externa"
        '
        'menuEntidadeExtRPA
        '
        Me.menuEntidadeExtRPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEntidadeExtRPA.HelpContextID = 224000
        Me.menuEntidadeExtRPA.Name = "menuEntidadeExtRPA"
        Me.menuEntidadeExtRPA.Size = New System.Drawing.Size(297, 26)
        Me.menuEntidadeExtRPA.Tag = "menuEntidadeExtRPA"
        Me.menuEntidadeExtRPA.Text = "&Recibo de Contribuinte Individual"
        '
        'menuEventos3
        '
        Me.menuEventos3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEventos3E})
        Me.menuEventos3.Name = "menuEventos3"
        Me.menuEventos3.Size = New System.Drawing.Size(445, 26)
        Me.menuEventos3.Tag = "menuEventos3"
        Me.menuEventos3.Text = "      Eventos de &Qualificação e Periódicos"
        '
        'menuEventos3E
        '
        Me.menuEventos3E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuEventos3E.HelpContextID = 139200
        Me.menuEventos3E.Name = "menuEventos3E"
        Me.menuEventos3E.Size = New System.Drawing.Size(256, 26)
        Me.menuEventos3E.Tag = "menuEventos3E"
        Me.menuEventos3E.Text = "&Demonstrativo de Eventos"
        '
        'mnuRelPessoasContratos
        '
        Me.mnuRelPessoasContratos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosCad, Me.menuRelatoriosLeg})
        Me.mnuRelPessoasContratos.Name = "mnuRelPessoasContratos"
        Me.mnuRelPessoasContratos.Size = New System.Drawing.Size(445, 26)
        Me.mnuRelPessoasContratos.Tag = "mnuRelPessoasContratos"
        Me.mnuRelPessoasContratos.Text = "      &Pessoas/Contratos"
        '
        'menuRelatoriosCad
        '
        Me.menuRelatoriosCad.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRelatorioE, Me.menuRelatorioD, Me.menuRelatorioA, Me.MenuRelatorioF, Me.ToolStripSeparator1, Me.menuRelatoriosCadD, Me.menuRelatoriosCadE, Me.menuRelatoriosCadC, Me.menuRelatoriosCCDupl, Me.menuRelatoriosCadM, Me.menuRelatorioMolGrav, Me.menuRelatoriosCadP, Me.MenuRelacaoObitos})
        Me.menuRelatoriosCad.Name = "menuRelatoriosCad"
        Me.menuRelatoriosCad.Size = New System.Drawing.Size(225, 26)
        Me.menuRelatoriosCad.Tag = "menuRelatoriosCad"
        Me.menuRelatoriosCad.Text = "Rel&atórios Cadastrais"
        '
        'MenuRelatorioE
        '
        Me.MenuRelatorioE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRelatorioE.HelpContextID = 471000
        Me.MenuRelatorioE.Name = "MenuRelatorioE"
        Me.MenuRelatorioE.Size = New System.Drawing.Size(414, 26)
        Me.MenuRelatorioE.Tag = "MenuRelatorioE"
        Me.MenuRelatorioE.Text = "C&ríticas de Documentação"
        '
        'menuRelatorioD
        '
        Me.menuRelatorioD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioD.HelpContextID = 472000
        Me.menuRelatorioD.Name = "menuRelatorioD"
        Me.menuRelatorioD.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatorioD.Tag = "menuRelatorioD"
        Me.menuRelatorioD.Text = "&Demonstrativo de Pessoa"
        '
        'menuRelatorioA
        '
        Me.menuRelatorioA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioA.HelpContextID = 99020
        Me.menuRelatorioA.Name = "menuRelatorioA"
        Me.menuRelatorioA.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatorioA.Tag = "menuRelatorioA"
        Me.menuRelatorioA.Text = "Relação de &Aniversariantes"
        '
        'MenuRelatorioF
        '
        Me.MenuRelatorioF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuRelatorioF.HelpContextID = 349000
        Me.MenuRelatorioF.Name = "MenuRelatorioF"
        Me.MenuRelatorioF.Size = New System.Drawing.Size(414, 26)
        Me.MenuRelatorioF.Tag = "MenuRelatorioF"
        Me.MenuRelatorioF.Text = "Relação de D&ependente por Funcionário"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(411, 6)
        '
        'menuRelatoriosCadD
        '
        Me.menuRelatoriosCadD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosCadD.HelpContextID = 99180
        Me.menuRelatoriosCadD.Name = "menuRelatoriosCadD"
        Me.menuRelatoriosCadD.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatoriosCadD.Tag = "menuRelatoriosCadD"
        Me.menuRelatoriosCadD.Text = "Dependente(&Verba)"
        '
        'menuRelatoriosCadE
        '
        Me.menuRelatoriosCadE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosCadE.HelpContextID = 99500
        Me.menuRelatoriosCadE.Name = "menuRelatoriosCadE"
        Me.menuRelatoriosCadE.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatoriosCadE.Tag = "menuRelatoriosCadE"
        Me.menuRelatoriosCadE.Text = "Etiq&ueta e Cartão Ponto"
        '
        'menuRelatoriosCadC
        '
        Me.menuRelatoriosCadC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosCadC.HelpContextID = 449000
        Me.menuRelatoriosCadC.Name = "menuRelatoriosCadC"
        Me.menuRelatoriosCadC.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatoriosCadC.Tag = "menuRelatoriosCadC"
        Me.menuRelatoriosCadC.Text = "Registro de &Contrato"
        '
        'menuRelatoriosCCDupl
        '
        Me.menuRelatoriosCCDupl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosCCDupl.HelpContextID = 452000
        Me.menuRelatoriosCCDupl.Name = "menuRelatoriosCCDupl"
        Me.menuRelatoriosCCDupl.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatoriosCCDupl.Tag = "menuRelatoriosCCDupl"
        Me.menuRelatoriosCCDupl.Text = "Relação de &Funcionários Conta Corrente Duplicada"
        '
        'menuRelatoriosCadM
        '
        Me.menuRelatoriosCadM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosCadM.HelpContextID = 451000
        Me.menuRelatoriosCadM.Name = "menuRelatoriosCadM"
        Me.menuRelatoriosCadM.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatoriosCadM.Tag = "menuRelatoriosCadM"
        Me.menuRelatoriosCadM.Text = "Relação de &Matrículas por CPF"
        '
        'menuRelatorioMolGrav
        '
        Me.menuRelatorioMolGrav.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioMolGrav.Name = "menuRelatorioMolGrav"
        Me.menuRelatorioMolGrav.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatorioMolGrav.Tag = "menuRelatorioMolGrav"
        Me.menuRelatorioMolGrav.Text = "Relação de Moléstia &Grave"
        '
        'menuRelatoriosCadP
        '
        Me.menuRelatoriosCadP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosCadP.HelpContextID = 99170
        Me.menuRelatoriosCadP.Name = "menuRelatoriosCadP"
        Me.menuRelatoriosCadP.Size = New System.Drawing.Size(414, 26)
        Me.menuRelatoriosCadP.Tag = "menuRelatoriosCadP"
        Me.menuRelatoriosCadP.Text = "Relação de &Presença"
        '
        'MenuRelacaoObitos
        '
        Me.MenuRelacaoObitos.Name = "MenuRelacaoObitos"
        Me.MenuRelacaoObitos.Size = New System.Drawing.Size(414, 26)
        Me.MenuRelacaoObitos.Tag = "MenuRelacaoObitos"
        Me.MenuRelacaoObitos.Text = "Relação de &Óbitos (SISOBI)"
        '
        'menuRelatoriosLeg
        '
        Me.menuRelatoriosLeg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosLegQ, Me.menuRelatoriosLegT})
        Me.menuRelatoriosLeg.Name = "menuRelatoriosLeg"
        Me.menuRelatoriosLeg.Size = New System.Drawing.Size(225, 26)
        Me.menuRelatoriosLeg.Tag = "menuRelatoriosLeg"
        Me.menuRelatoriosLeg.Text = "&Relatórios Legais"
        '
        'menuRelatoriosLegQ
        '
        Me.menuRelatoriosLegQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosLegQ.HelpContextID = 99160
        Me.menuRelatoriosLegQ.Name = "menuRelatoriosLegQ"
        Me.menuRelatoriosLegQ.Size = New System.Drawing.Size(268, 26)
        Me.menuRelatoriosLegQ.Tag = "menuRelatoriosLegQ"
        Me.menuRelatoriosLegQ.Text = "&Quadro de Horário"
        '
        'menuRelatoriosLegT
        '
        Me.menuRelatoriosLegT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosLegT.HelpContextID = 99185
        Me.menuRelatoriosLegT.Name = "menuRelatoriosLegT"
        Me.menuRelatoriosLegT.Size = New System.Drawing.Size(268, 26)
        Me.menuRelatoriosLegT.Tag = "menuRelatoriosLegT"
        Me.menuRelatoriosLegT.Text = "&Termo de Responsabilidade"
        '
        'mnuTituloRelBeneficios
        '
        Me.mnuTituloRelBeneficios.Enabled = False
        Me.mnuTituloRelBeneficios.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTituloRelBeneficios.Name = "mnuTituloRelBeneficios"
        Me.mnuTituloRelBeneficios.Size = New System.Drawing.Size(445, 26)
        Me.mnuTituloRelBeneficios.Tag = "mnuTituloRelBeneficios"
        Me.mnuTituloRelBeneficios.Text = "Benefícios"
        '
        'menuTempoServico4
        '
        Me.menuTempoServico4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTempoServicoR, Me.menuTempoServicoCTCe, Me.menuTempoServicoC, Me.menuTempoServicoB, Me.menuTempoServicoD, Me.MenuTempoServicoE, Me.MenuTempoServicoEFA, Me.MenuTempoServicoLP, Me.MenuTempoServicoA, Me.menuTempoServicoP})
        Me.menuTempoServico4.Name = "menuTempoServico4"
        Me.menuTempoServico4.Size = New System.Drawing.Size(445, 26)
        Me.menuTempoServico4.Tag = "menuTempoServico4"
        Me.menuTempoServico4.Text = "      &Benefícios por Tempo de Serviço"
        '
        'menuTempoServicoR
        '
        Me.menuTempoServicoR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTempoServicoR.Name = "menuTempoServicoR"
        Me.menuTempoServicoR.Size = New System.Drawing.Size(386, 26)
        Me.menuTempoServicoR.Tag = "menuTempoServicoR"
        Me.menuTempoServicoR.Text = "Certidão de &Remoção"
        '
        'menuTempoServicoCTCe
        '
        Me.menuTempoServicoCTCe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTempoServicoCTCe.HelpContextID = 537000
        Me.menuTempoServicoCTCe.Name = "menuTempoServicoCTCe"
        Me.menuTempoServicoCTCe.Size = New System.Drawing.Size(386, 26)
        Me.menuTempoServicoCTCe.Tag = "menuTempoServicoCTCe"
        Me.menuTempoServicoCTCe.Text = "Certidão de Tempo de Contribuição (&MPS-154)"
        '
        'menuTempoServicoC
        '
        Me.menuTempoServicoC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTempoServicoC.HelpContextID = 142000
        Me.menuTempoServicoC.Name = "menuTempoServicoC"
        Me.menuTempoServicoC.Size = New System.Drawing.Size(386, 26)
        Me.menuTempoServicoC.Tag = "menuTempoServicoC"
        Me.menuTempoServicoC.Text = "&Certidão de Tempo de Serviço"
        '
        'menuTempoServicoB
        '
        Me.menuTempoServicoB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTempoServicoB.HelpContextID = 828000
        Me.menuTempoServicoB.Name = "menuTempoServicoB"
        Me.menuTempoServicoB.Size = New System.Drawing.Size(386, 26)
        Me.menuTempoServicoB.Tag = "menuTempoServicoB"
        Me.menuTempoServicoB.Text = "Certidã&o de Tempo de Serviço por Período"
        '
        'menuTempoServicoD
        '
        Me.menuTempoServicoD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTempoServicoD.HelpContextID = 485000
        Me.menuTempoServicoD.Name = "menuTempoServicoD"
        Me.menuTempoServicoD.Size = New System.Drawing.Size(386, 26)
        Me.menuTempoServicoD.Tag = "menuTempoServicoD"
        Me.menuTempoServicoD.Text = "&Demonstrativo de Tempo Anterior"
        '
        'MenuTempoServicoE
        '
        Me.MenuTempoServicoE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTempoServicoE.HelpContextID = 148000
        Me.MenuTempoServicoE.Name = "MenuTempoServicoE"
        Me.MenuTempoServicoE.Size = New System.Drawing.Size(386, 26)
        Me.MenuTempoServicoE.Tag = "menuTempoServicoE"
        Me.MenuTempoServicoE.Text = "&Expectativa de Aposentadoria"
        '
        'MenuTempoServicoEFA
        '
        Me.MenuTempoServicoEFA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTempoServicoEFA.HelpContextID = 689000
        Me.MenuTempoServicoEFA.Name = "MenuTempoServicoEFA"
        Me.MenuTempoServicoEFA.Size = New System.Drawing.Size(386, 26)
        Me.MenuTempoServicoEFA.Tag = "MenuTempoServicoEFA"
        Me.MenuTempoServicoEFA.Text = "E&xtrato de Faltas e Afastamentos"
        '
        'MenuTempoServicoLP
        '
        Me.MenuTempoServicoLP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTempoServicoLP.HelpContextID = 503000
        Me.MenuTempoServicoLP.Name = "MenuTempoServicoLP"
        Me.MenuTempoServicoLP.Size = New System.Drawing.Size(386, 26)
        Me.MenuTempoServicoLP.Tag = "MenuTempoServicoLP"
        Me.MenuTempoServicoLP.Text = "Mapa de &Licença"
        '
        'MenuTempoServicoA
        '
        Me.MenuTempoServicoA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTempoServicoA.HelpContextID = 704000
        Me.MenuTempoServicoA.Name = "MenuTempoServicoA"
        Me.MenuTempoServicoA.Size = New System.Drawing.Size(386, 26)
        Me.MenuTempoServicoA.Tag = "menuTempoServicoA"
        Me.MenuTempoServicoA.Text = "Pl&anilha de Aposentadoria"
        '
        'menuTempoServicoP
        '
        Me.menuTempoServicoP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTempoServicoP.HelpContextID = 502000
        Me.menuTempoServicoP.Name = "menuTempoServicoP"
        Me.menuTempoServicoP.Size = New System.Drawing.Size(386, 26)
        Me.menuTempoServicoP.Tag = "menuTempoServicoP"
        Me.menuTempoServicoP.Text = "&Progressão Faixa Função - Cargo"
        '
        'menuRelatoriosPS
        '
        Me.menuRelatoriosPS.HelpContextID = 688000
        Me.menuRelatoriosPS.Name = "menuRelatoriosPS"
        Me.menuRelatoriosPS.Size = New System.Drawing.Size(445, 26)
        Me.menuRelatoriosPS.Tag = "menuRelatoriosPS"
        Me.menuRelatoriosPS.Text = "      Plano de Sa&úde"
        '
        'menuValeTransporteR
        '
        Me.menuValeTransporteR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuValeTransporteRD, Me.menuValeTransporteRL, Me.menuValeTransporteRO, Me.menuValeTransporteRp})
        Me.menuValeTransporteR.Name = "menuValeTransporteR"
        Me.menuValeTransporteR.Size = New System.Drawing.Size(445, 26)
        Me.menuValeTransporteR.Tag = "menuValeTransporteR"
        Me.menuValeTransporteR.Text = "      &Vale Transporte"
        '
        'menuValeTransporteRD
        '
        Me.menuValeTransporteRD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuValeTransporteRD.HelpContextID = 11300
        Me.menuValeTransporteRD.Name = "menuValeTransporteRD"
        Me.menuValeTransporteRD.Size = New System.Drawing.Size(386, 26)
        Me.menuValeTransporteRD.Tag = "menuValeTransporteRD"
        Me.menuValeTransporteRD.Text = "&Declaração para Aquisição de Vale Transporte"
        '
        'menuValeTransporteRL
        '
        Me.menuValeTransporteRL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuValeTransporteRL.HelpContextID = 11310
        Me.menuValeTransporteRL.Name = "menuValeTransporteRL"
        Me.menuValeTransporteRL.Size = New System.Drawing.Size(386, 26)
        Me.menuValeTransporteRL.Tag = "menuValeTransporteRL"
        Me.menuValeTransporteRL.Text = "&Listagem Quantidade Vales Mensal"
        '
        'menuValeTransporteRO
        '
        Me.menuValeTransporteRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuValeTransporteRO.HelpContextID = 11310
        Me.menuValeTransporteRO.Name = "menuValeTransporteRO"
        Me.menuValeTransporteRO.Size = New System.Drawing.Size(386, 26)
        Me.menuValeTransporteRO.Tag = "menuValeTransporteRO"
        Me.menuValeTransporteRO.Text = "P&osição Financeira"
        '
        'menuValeTransporteRp
        '
        Me.menuValeTransporteRp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuValeTransporteRp.HelpContextID = 11320
        Me.menuValeTransporteRp.Name = "menuValeTransporteRp"
        Me.menuValeTransporteRp.Size = New System.Drawing.Size(386, 26)
        Me.menuValeTransporteRp.Tag = "menuValeTransporteRp"
        Me.menuValeTransporteRp.Text = "&Protocolo e Resumo do Vale Transporte"
        '
        'mnuTituloRelMovimentos
        '
        Me.mnuTituloRelMovimentos.Enabled = False
        Me.mnuTituloRelMovimentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTituloRelMovimentos.Name = "mnuTituloRelMovimentos"
        Me.mnuTituloRelMovimentos.Size = New System.Drawing.Size(445, 26)
        Me.mnuTituloRelMovimentos.Tag = "mnuTituloRelMovimentos"
        Me.mnuTituloRelMovimentos.Text = "Movimentos"
        '
        'menuMovimentoHistAlt
        '
        Me.menuMovimentoHistAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuMovimentoHistAlt.Name = "menuMovimentoHistAlt"
        Me.menuMovimentoHistAlt.Size = New System.Drawing.Size(445, 26)
        Me.menuMovimentoHistAlt.Tag = "menuMovimentoHistAlt"
        Me.menuMovimentoHistAlt.Text = "      &Histórico de Alterações Cadastrais e Movimentações"
        '
        'menuMovimentoPRel
        '
        Me.menuMovimentoPRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuMovimentoPRel.HelpContextID = 143000
        Me.menuMovimentoPRel.Name = "menuMovimentoPRel"
        Me.menuMovimentoPRel.Size = New System.Drawing.Size(445, 26)
        Me.menuMovimentoPRel.Tag = "menuMovimentoPRel"
        Me.menuMovimentoPRel.Text = "      M&ovimentação de Pessoal"
        '
        'menuRelatorio
        '
        Me.menuRelatorio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatorioMC, Me.menuRelatorioMR, Me.menuRelatorioMP, Me.menuRelatorioMF, Me.menuRelatorioMV})
        Me.menuRelatorio.Name = "menuRelatorio"
        Me.menuRelatorio.Size = New System.Drawing.Size(445, 26)
        Me.menuRelatorio.Tag = "menuRelatorio"
        Me.menuRelatorio.Text = "      &Movimento"
        '
        'menuRelatorioMC
        '
        Me.menuRelatorioMC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioMC.HelpContextID = 468000
        Me.menuRelatorioMC.Name = "menuRelatorioMC"
        Me.menuRelatorioMC.Size = New System.Drawing.Size(337, 26)
        Me.menuRelatorioMC.Tag = "menuRelatorioMC"
        Me.menuRelatorioMC.Text = "&Comunicação de Licença Prêmio"
        '
        'menuRelatorioMR
        '
        Me.menuRelatorioMR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioMR.Name = "menuRelatorioMR"
        Me.menuRelatorioMR.Size = New System.Drawing.Size(337, 26)
        Me.menuRelatorioMR.Tag = "menuRelatorioMR"
        Me.menuRelatorioMR.Text = "Demonstrativo de Movimento &Rejeitado"
        '
        'menuRelatorioMP
        '
        Me.menuRelatorioMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioMP.Name = "menuRelatorioMP"
        Me.menuRelatorioMP.Size = New System.Drawing.Size(337, 26)
        Me.menuRelatorioMP.Tag = "menuRelatorioMP"
        Me.menuRelatorioMP.Text = "Demonstrativo de &Pagamento Indevido"
        '
        'menuRelatorioMF
        '
        Me.menuRelatorioMF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioMF.HelpContextID = 469000
        Me.menuRelatorioMF.Name = "menuRelatorioMF"
        Me.menuRelatorioMF.Size = New System.Drawing.Size(337, 26)
        Me.menuRelatorioMF.Tag = "menuRelatorioMF"
        Me.menuRelatorioMF.Text = "Demonstrativo Movimento &Fixo"
        '
        'menuRelatorioMV
        '
        Me.menuRelatorioMV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatorioMV.HelpContextID = 470000
        Me.menuRelatorioMV.Name = "menuRelatorioMV"
        Me.menuRelatorioMV.Size = New System.Drawing.Size(337, 26)
        Me.menuRelatorioMV.Tag = "menuRelatorioMV"
        Me.menuRelatorioMV.Text = "Demonstrativo Movimento &Variável"
        '
        'mnuTituloRelCalculosPagtos
        '
        Me.mnuTituloRelCalculosPagtos.Enabled = False
        Me.mnuTituloRelCalculosPagtos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTituloRelCalculosPagtos.Name = "mnuTituloRelCalculosPagtos"
        Me.mnuTituloRelCalculosPagtos.Size = New System.Drawing.Size(445, 26)
        Me.mnuTituloRelCalculosPagtos.Tag = "mnuTituloRelCalculosPagtos"
        Me.mnuTituloRelCalculosPagtos.Text = "Cálculos e Pagamentos"
        '
        'menuRelatorios13
        '
        Me.menuRelatorios13.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRelatoriosMC, Me.mnuRelatoriosMO, Me.mnuRelatoriosEFA, Me.mnuRelatoriosMX})
        Me.menuRelatorios13.Name = "menuRelatorios13"
        Me.menuRelatorios13.Size = New System.Drawing.Size(445, 26)
        Me.menuRelatorios13.Tag = "menuRelatorios13"
        Me.menuRelatorios13.Text = "      D&écimo Terceiro Salário"
        '
        'mnuRelatoriosMC
        '
        Me.mnuRelatoriosMC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatoriosMC.HelpContextID = 112550
        Me.mnuRelatoriosMC.Name = "mnuRelatoriosMC"
        Me.mnuRelatoriosMC.Size = New System.Drawing.Size(298, 26)
        Me.mnuRelatoriosMC.Tag = "mnuRelatoriosMC"
        Me.mnuRelatoriosMC.Text = "&Demonstrativo da Folha"
        '
        'mnuRelatoriosMO
        '
        Me.mnuRelatoriosMO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatoriosMO.HelpContextID = 99550
        Me.mnuRelatoriosMO.Name = "mnuRelatoriosMO"
        Me.mnuRelatoriosMO.Size = New System.Drawing.Size(298, 26)
        Me.mnuRelatoriosMO.Tag = "mnuRelatoriosMO"
        Me.mnuRelatoriosMO.Text = "Emissão de C&ontracheque"
        '
        'mnuRelatoriosEFA
        '
        Me.mnuRelatoriosEFA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatoriosEFA.HelpContextID = 689000
        Me.mnuRelatoriosEFA.Name = "mnuRelatoriosEFA"
        Me.mnuRelatoriosEFA.Size = New System.Drawing.Size(298, 26)
        Me.mnuRelatoriosEFA.Tag = "mnuRelatoriosEFA"
        Me.mnuRelatoriosEFA.Text = "&Extrato de Faltas e Afastamentos"
        '
        'mnuRelatoriosMX
        '
        Me.mnuRelatoriosMX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatoriosMX.HelpContextID = 112380
        Me.mnuRelatoriosMX.Name = "mnuRelatoriosMX"
        Me.mnuRelatoriosMX.Size = New System.Drawing.Size(298, 26)
        Me.mnuRelatoriosMX.Tag = "mnuRelatoriosMX"
        Me.mnuRelatoriosMX.Text = "E&xtrato de Médias"
        '
        'menuRelatoriosFer
        '
        Me.menuRelatoriosFer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuRelatoriosMCFer, Me.menuRelatoriosED, Me.menuRelatoriosDEFO, Me.menuRelatoriosEFA, Me.menuRelatoriosMX, Me.menuRelatoriosEFFer, Me.menuRelatoriosEM, Me.menuRelatoriosMI, Me.menuRelatoriosEP, Me.menuRelatoriosPF, Me.menuRelatoriosMR, Me.menuRelatoriosMS})
        Me.menuRelatoriosFer.Name = "menuRelatoriosFer"
        Me.menuRelatoriosFer.Size = New System.Drawing.Size(445, 26)
        Me.menuRelatoriosFer.Tag = "menuRelatoriosFer"
        Me.menuRelatoriosFer.Text = "      Fér&ias"
        '
        'menuRelatoriosMCFer
        '
        Me.menuRelatoriosMCFer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosMCFer.HelpContextID = 111540
        Me.menuRelatoriosMCFer.Name = "menuRelatoriosMCFer"
        Me.menuRelatoriosMCFer.Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosMCFer.Tag = "menuRelatoriosMCFer"
        Me.menuRelatoriosMCFer.Text = "&Comunicação de Férias"
        '
        'menuRelatoriosED
        '
        Me.menuRelatoriosED.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosED.HelpContextID = 111500
        Me.menuRelatoriosED.Name = "menuRelatoriosED"
        Me.menuRelatoriosED.Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosED.Tag = "menuRelatoriosED"
        Me.menuRelatoriosED.Text = "Demonstrativo de &Férias"
        '
        'menuRelatoriosDEFO
        '
        Me.menuRelatoriosDEFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosDEFO.HelpContextID = 112550
        Me.menuRelatoriosDEFO.Name = "menuRelatoriosDEFO"
        Me.menuRelatoriosDEFO.Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosDEFO.Tag = "menuRelatoriosDEFO"
        Me.menuRelatoriosDEFO.Text = "Demonstrati&vo da Folha"
        '
        'menuRelatoriosEFA
        '
        Me.menuRelatoriosEFA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEFA.HelpContextID = 689000
        Me.menuRelatoriosEFA.Name = "menuRelatoriosEFA"
        Me.menuRelatoriosEFA.Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosEFA.Tag = "menuRelatoriosEFA"
        Me.menuRelatoriosEFA.Text = "&Extrato de Faltas e Afastamentos"
        '
        'menuRelatoriosMX
        '
        Me.menuRelatoriosMX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosMX.HelpContextID = 112380
        Me.menuRelatoriosMX.Name = "menuRelatoriosMX"
        Me.menuRelatoriosMX.Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosMX.Tag = "menuRelatoriosMX"
        Me.menuRelatoriosMX.Text = "E&xtrato de Médias"
        '
        'menuRelatoriosEFFer
        '
        Me.menuRelatoriosEFFer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuRelatoriosEFFer.HelpContextID = 111510
        Me.menuRelatoriosEFFer.Name = "menuRelatoriosEFFer"
        Me.menuRelatoriosEFFer.Size = New System.Drawing.Size(312, 26)
        Me.menuRelatoriosEFFer.Tag = "menuRelatoriosEFFer"
        Me.menuRelatoriosEFFer.Text = "Férias Go&zadas"
    End Sub

End Class
