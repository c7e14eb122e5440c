Partial Friend Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim SuStatusBarPanel1 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel2 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel3 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel4 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel5 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel6 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel7 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiPrincipal))
        Dim SuStatusBarPanel8 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel9 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel10 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel11 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        Dim SuStatusBarPanel12 As SUControls.SUStatusBarPanel = New SUControls.SUStatusBarPanel()
        '
        'stbMDI
        '
        SuStatusBarPanel1.HasBorder = False
        SuStatusBarPanel1.Name = "Logomarca"
        SuStatusBarPanel1.Visible = False
        SuStatusBarPanel1.Width = 1230
        SuStatusBarPanel2.AutoSize = True
        SuStatusBarPanel2.Name = "DataRef"
        SuStatusBarPanel2.Text = "MM/YYYY"
        SuStatusBarPanel2.ToolTipText = "Data de referência da folha de pagamento"
        SuStatusBarPanel2.Width = 160
        SuStatusBarPanel3.AutoSize = True
        SuStatusBarPanel3.Name = "Admitidos"
        SuStatusBarPanel3.Picture = My.Resources.Resources.Ativos
        SuStatusBarPanel3.RightOriented = True
        SuStatusBarPanel3.ToolTipText = "Seleciona somente de funcionários ativos"
        SuStatusBarPanel3.Width = 109
        SuStatusBarPanel4.AutoSize = True
        SuStatusBarPanel4.Name = "Demitidos"
        SuStatusBarPanel4.Picture = My.Resources.Resources.Demitidos
        SuStatusBarPanel4.RightOriented = True
        SuStatusBarPanel4.ToolTipText = "Seleciona funcionários ativos e inativos"
        SuStatusBarPanel4.Width = 110
        SuStatusBarPanel5.HasBorder = False
        SuStatusBarPanel5.Name = "Descrição"
        SuStatusBarPanel5.Width = 3000
        SuStatusBarPanel6.AutoSize = True
        SuStatusBarPanel6.Name = "AcessoRestrito"
        SuStatusBarPanel6.RightOriented = True
        SuStatusBarPanel6.ToolTipText = "Usuário com acesso restrito por lotação"
        SuStatusBarPanel6.Visible = False
        SuStatusBarPanel6.Width = 500
        SuStatusBarPanel7.AutoSize = True
        SuStatusBarPanel7.Name = "Usuário"
        SuStatusBarPanel7.Picture = CType(resources.GetObject("SuStatusBarPanel7.Picture"), System.Drawing.Image)
        SuStatusBarPanel7.RightOriented = True
        SuStatusBarPanel7.Width = 106
        SuStatusBarPanel8.AutoSize = True
        SuStatusBarPanel8.Name = "Enter+Tab"
        SuStatusBarPanel8.Picture = CType(resources.GetObject("SuStatusBarPanel8.Picture"), System.Drawing.Image)
        SuStatusBarPanel8.RightOriented = True
        SuStatusBarPanel8.Text = "Enter+Tab"
        SuStatusBarPanel8.Width = 121
        SuStatusBarPanel9.AutoSize = True
        SuStatusBarPanel9.Name = "Plataforma"
        SuStatusBarPanel9.Picture = CType(resources.GetObject("SuStatusBarPanel9.Picture"), System.Drawing.Image)
        SuStatusBarPanel9.RightOriented = True
        SuStatusBarPanel9.Width = 106
        SuStatusBarPanel10.AutoSize = True
        SuStatusBarPanel10.Name = "Versão"
        SuStatusBarPanel10.Picture = CType(resources.GetObject("SuStatusBarPanel10.Picture"), System.Drawing.Image)
        SuStatusBarPanel10.RightOriented = True
        SuStatusBarPanel10.Width = 106
        SuStatusBarPanel11.AutoSize = True
        SuStatusBarPanel11.Name = "Surotinas"
        SuStatusBarPanel11.Picture = CType(resources.GetObject("SuStatusBarPanel11.Picture"), System.Drawing.Image)
        SuStatusBarPanel11.RightOriented = True
        SuStatusBarPanel11.ToolTipText = "Versão Surotinas"
        SuStatusBarPanel11.Width = 106
        SuStatusBarPanel12.AutoSize = True
        SuStatusBarPanel12.Name = "Executavel"
        SuStatusBarPanel12.Picture = CType(resources.GetObject("SuStatusBarPanel12.Picture"), System.Drawing.Image)
        SuStatusBarPanel12.RightOriented = True
        SuStatusBarPanel12.ToolTipText = "Data do executável"
        SuStatusBarPanel12.Width = 106
        Me.stbMDI.Panels.Add(SuStatusBarPanel1)
        Me.stbMDI.Panels.Add(SuStatusBarPanel2)
        Me.stbMDI.Panels.Add(SuStatusBarPanel3)
        Me.stbMDI.Panels.Add(SuStatusBarPanel4)
        Me.stbMDI.Panels.Add(SuStatusBarPanel5)
        Me.stbMDI.Panels.Add(SuStatusBarPanel6)
        Me.stbMDI.Panels.Add(SuStatusBarPanel7)
        Me.stbMDI.Panels.Add(SuStatusBarPanel8)
        Me.stbMDI.Panels.Add(SuStatusBarPanel9)
        Me.stbMDI.Panels.Add(SuStatusBarPanel10)
        Me.stbMDI.Panels.Add(SuStatusBarPanel11)
        Me.stbMDI.Panels.Add(SuStatusBarPanel12)
        Me.stbMDI.Size = New System.Drawing.Size(1028, 26)
        Me.stbMDI.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEmpresa, Me.menuCadastro, Me.MenuBeneficios, Me.menuMovimentosPr, Me.menuCalcPagto, Me.menuRotinasMesAno, Me.mnuRelatoriosP, Me.menuOpcionais, Me.mnuSup, Me.mnusobre})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1028, 25)
        Me.MenuStrip1.TabIndex = 2
        '
        'mnuEmpresa
        '
        Me.mnuEmpresa.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEmpresaGeracao, Me.mnuEmpresaManutencao, Me.mnuEmpresaSelecao, Me.mnuEmpresaTraco1, Me.mnuEmpresaSaida})
        Me.mnuEmpresa.Name = "mnuEmpresa"
        Me.mnuEmpresa.Size = New System.Drawing.Size(78, 21)
        Me.mnuEmpresa.Tag = "mnuEmpresa"
        Me.mnuEmpresa.Text = "&Empresa"
        '
        'mnuEmpresaGeracao
        '
        Me.mnuEmpresaGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEmpresaGeracao.HelpContextID = 99440
        Me.mnuEmpresaGeracao.Name = "mnuEmpresaGeracao"
        Me.mnuEmpresaGeracao.Size = New System.Drawing.Size(248, 26)
        Me.mnuEmpresaGeracao.Tag = "mnuEmpresaGeracao"
        Me.mnuEmpresaGeracao.Text = "&Geração da Empresa"
        '
        'mnuEmpresaManutencao
        '
        Me.mnuEmpresaManutencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEmpresaManutencao.HelpContextID = 99195
        Me.mnuEmpresaManutencao.Name = "mnuEmpresaManutencao"
        Me.mnuEmpresaManutencao.Size = New System.Drawing.Size(248, 26)
        Me.mnuEmpresaManutencao.Tag = "mnuEmpresaManutencao"
        Me.mnuEmpresaManutencao.Text = "&Manutenção da Empresa"
        '
        'mnuEmpresaSelecao
        '
        Me.mnuEmpresaSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEmpresaSelecao.HelpContextID = 99450
        Me.mnuEmpresaSelecao.Name = "mnuEmpresaSelecao"
        Me.mnuEmpresaSelecao.Size = New System.Drawing.Size(248, 26)
        Me.mnuEmpresaSelecao.Tag = "mnuEmpresaSelecao"
        Me.mnuEmpresaSelecao.Text = "Se&leção da Empresa"
        '
        'mnuEmpresaTraco1
        '
        Me.mnuEmpresaTraco1.Name = "mnuEmpresaTraco1"
        Me.mnuEmpresaTraco1.Size = New System.Drawing.Size(245, 6)
        '
        'mnuEmpresaSaida
        '
        Me.mnuEmpresaSaida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEmpresaSaida.Name = "mnuEmpresaSaida"
        Me.mnuEmpresaSaida.Size = New System.Drawing.Size(248, 26)
        Me.mnuEmpresaSaida.Tag = "mnuEmpresaSaida"
        Me.mnuEmpresaSaida.Text = "&Saída"
        '
        'menuCadastro
        '
        Me.menuCadastro.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasG, Me.SuMenuSeparator1, Me.menuContratosMod, Me.menuPessoas, Me.SuMenuSeparator5, Me.menuCargos, Me.menuEntidade, Me.menuConhecimento, Me.mnuCadIndicadorFuncional, Me.menuCadastroVariavel, Me.menuLotacaoMod, Me.menuVerbas})
        Me.menuCadastro.Name = "menuCadastro"
        Me.menuCadastro.Size = New System.Drawing.Size(86, 21)
        Me.menuCadastro.Tag = "menuCadastro"
        Me.menuCadastro.Text = "&Cadastros"
        '
        'menuTabelasG
        '
        Me.menuTabelasG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasEN, Me.menuTabelasCT, Me.mnuTabContratos, Me.menuTabelasGB, Me.mnuTabEnderecamento, Me.mnuTabEscalas, Me.mnuTbevFxTempo, Me.menuGrupoAfastFaltas, Me.menuTabelasGI, Me.menuTabelasGO, Me.menuTabelasGM, Me.menuTabelasGU, Me.mnuTabPessoas, Me.mnuProcessoAdmJud, Me.menuTabelasCR, Me.menuTabelasES, Me.menuTabelasGX, Me.MnuEspecieBeneficoEF})
        Me.menuTabelasG.Name = "menuTabelasG"
        Me.menuTabelasG.Size = New System.Drawing.Size(325, 26)
        Me.menuTabelasG.Tag = "menuTabelasG"
        Me.menuTabelasG.Text = "&Auxiliares"
        '
        'menuTabelasEN
        '
        Me.menuTabelasEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasEN.Name = "menuTabelasEN"
        Me.menuTabelasEN.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasEN.Tag = "menuTabelasEN"
        Me.menuTabelasEN.Text = "Ba&nco"
        '
        'menuTabelasCT
        '
        Me.menuTabelasCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasCT.HelpContextID = 112450
        Me.menuTabelasCT.Name = "menuTabelasCT"
        Me.menuTabelasCT.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasCT.Tag = "menuTabelasCT"
        Me.menuTabelasCT.Text = "&Categoria do Trabalhador"
        '
        'mnuTabContratos
        '
        Me.mnuTabContratos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasCF, Me.menuTabelasSC, Me.menuTabelasGS, Me.menuTabelaCP, Me.menuTabelasGA, Me.menuTabelasGD, Me.menuTabelasEV, Me.menuTabelasGV})
        Me.mnuTabContratos.Name = "mnuTabContratos"
        Me.mnuTabContratos.Size = New System.Drawing.Size(382, 26)
        Me.mnuTabContratos.Tag = "mnuTabContratos"
        Me.mnuTabContratos.Text = "Cont&ratos"
        '
        'menuTabelasCF
        '
        Me.menuTabelasCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasCF.HelpContextID = 499000
        Me.menuTabelasCF.Name = "menuTabelasCF"
        Me.menuTabelasCF.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasCF.Tag = "menuTabelasCF"
        Me.menuTabelasCF.Text = "Grupo &Funcional"
        '
        'menuTabelasSC
        '
        Me.menuTabelasSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasSC.HelpContextID = 99209
        Me.menuTabelasSC.Name = "menuTabelasSC"
        Me.menuTabelasSC.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasSC.Tag = "menuTabelasSC"
        Me.menuTabelasSC.Text = "Sit&uação do Contrato"
        '
        'menuTabelasGS
        '
        Me.menuTabelasGS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGS.HelpContextID = 99451
        Me.menuTabelasGS.Name = "menuTabelasGS"
        Me.menuTabelasGS.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasGS.Tag = "menuTabelasGS"
        Me.menuTabelasGS.Text = "Tipo de Admi&ssão"
        '
        'menuTabelaCP
        '
        Me.menuTabelaCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelaCP.HelpContextID = 215000
        Me.menuTabelaCP.Name = "menuTabelaCP"
        Me.menuTabelaCP.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelaCP.Tag = "menuTabelaCP"
        Me.menuTabelaCP.Text = "Tipo de A&posentadoria"
        '
        'menuTabelasGA
        '
        Me.menuTabelasGA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGA.HelpContextID = 112300
        Me.menuTabelasGA.Name = "menuTabelasGA"
        Me.menuTabelasGA.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasGA.Tag = "menuTabelasGA"
        Me.menuTabelasGA.Text = "Tipo de Cont&a Corrente"
        '
        'menuTabelasGD
        '
        Me.menuTabelasGD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGD.HelpContextID = 99034
        Me.menuTabelasGD.Name = "menuTabelasGD"
        Me.menuTabelasGD.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasGD.Tag = "menuTabelasGD"
        Me.menuTabelasGD.Text = "Tipo de &Desligamento"
        '
        'menuTabelasEV
        '
        Me.menuTabelasEV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasEV.HelpContextID = 112020
        Me.menuTabelasEV.Name = "menuTabelasEV"
        Me.menuTabelasEV.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasEV.Tag = "menuTabelasEV"
        Me.menuTabelasEV.Text = "&Vínculo da Empresa"
        '
        'menuTabelasGV
        '
        Me.menuTabelasGV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGV.HelpContextID = 36000
        Me.menuTabelasGV.Name = "menuTabelasGV"
        Me.menuTabelasGV.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasGV.Tag = "menuTabelasGV"
        Me.menuTabelasGV.Text = "V&ínculo da RAIS"
        '
        'menuTabelasGB
        '
        Me.menuTabelasGB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGB.HelpContextID = 112402
        Me.menuTabelasGB.Name = "menuTabelasGB"
        Me.menuTabelasGB.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasGB.Tag = "menuTabelasGB"
        Me.menuTabelasGB.Text = "Contribuição Pre&videnciária  (RGPS)"
        '
        'mnuTabEnderecamento
        '
        Me.mnuTabEnderecamento.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasEB, Me.menuTabelasEL, Me.menuTabelasGC, Me.menuTabelasGN, Me.menuTabelasGP, Me.menuTabelasGL, Me.menuTabelasGF})
        Me.mnuTabEnderecamento.Name = "mnuTabEnderecamento"
        Me.mnuTabEnderecamento.Size = New System.Drawing.Size(382, 26)
        Me.mnuTabEnderecamento.Tag = "mnuTabEnderecamento"
        Me.mnuTabEnderecamento.Text = "En&dereçamento"
        '
        'menuTabelasEB
        '
        Me.menuTabelasEB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasEB.HelpContextID = 12000
        Me.menuTabelasEB.Name = "menuTabelasEB"
        Me.menuTabelasEB.Size = New System.Drawing.Size(235, 26)
        Me.menuTabelasEB.Tag = "menuTabelasEB"
        Me.menuTabelasEB.Text = "&Bairro"
        '
        'menuTabelasEL
        '
        Me.menuTabelasEL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasEL.HelpContextID = 13000
        Me.menuTabelasEL.Name = "menuTabelasEL"
        Me.menuTabelasEL.Size = New System.Drawing.Size(235, 26)
        Me.menuTabelasEL.Tag = "menuTabelasEL"
        Me.menuTabelasEL.Text = "Lo&gradouro"
        '
        'menuTabelasGC
        '
        Me.menuTabelasGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGC.HelpContextID = 18000
        Me.menuTabelasGC.Name = "menuTabelasGC"
        Me.menuTabelasGC.Size = New System.Drawing.Size(235, 26)
        Me.menuTabelasGC.Tag = "menuTabelasGC"
        Me.menuTabelasGC.Text = "Muni&cípio"
        '
        'menuTabelasGN
        '
        Me.menuTabelasGN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGN.HelpContextID = 49000
        Me.menuTabelasGN.Name = "menuTabelasGN"
        Me.menuTabelasGN.Size = New System.Drawing.Size(235, 26)
        Me.menuTabelasGN.Tag = "menuTabelasGN"
        Me.menuTabelasGN.Text = "&Nacionalidade"
        '
        'menuTabelasGP
        '
        Me.menuTabelasGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGP.HelpContextID = 112420
        Me.menuTabelasGP.Name = "menuTabelasGP"
        Me.menuTabelasGP.Size = New System.Drawing.Size(235, 26)
        Me.menuTabelasGP.Tag = "menuTabelasGP"
        Me.menuTabelasGP.Text = "&País"
        '
        'menuTabelasGL
        '
        Me.menuTabelasGL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGL.HelpContextID = 19000
        Me.menuTabelasGL.Name = "menuTabelasGL"
        Me.menuTabelasGL.Size = New System.Drawing.Size(235, 26)
        Me.menuTabelasGL.Tag = "menuTabelasGL"
        Me.menuTabelasGL.Text = "Tipo de &Logradouro"
        '
        'menuTabelasGF
        '
        Me.menuTabelasGF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGF.HelpContextID = 35000
        Me.menuTabelasGF.Name = "menuTabelasGF"
        Me.menuTabelasGF.Size = New System.Drawing.Size(235, 26)
        Me.menuTabelasGF.Tag = "menuTabelasGF"
        Me.menuTabelasGF.Text = "Unidade da &Federação"
        '
        'mnuTabEscalas
        '
        Me.mnuTabEscalas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasEE, Me.menuTabelasEH, Me.menuTabelaCT})
        Me.mnuTabEscalas.Name = "mnuTabEscalas"
        Me.mnuTabEscalas.Size = New System.Drawing.Size(382, 26)
        Me.mnuTabEscalas.Tag = "mnuTabEscalas"
        Me.mnuTabEscalas.Text = "&Escala de Trabalho"
        '
        'menuTabelasEE
        '
        Me.menuTabelasEE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasEE.HelpContextID = 90000
        Me.menuTabelasEE.Name = "menuTabelasEE"
        Me.menuTabelasEE.Size = New System.Drawing.Size(203, 26)
        Me.menuTabelasEE.Tag = "menuTabelasEE"
        Me.menuTabelasEE.Text = "&Escala de Horário"
        '
        'menuTabelasEH
        '
        Me.menuTabelasEH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasEH.HelpContextID = 11000
        Me.menuTabelasEH.Name = "menuTabelasEH"
        Me.menuTabelasEH.Size = New System.Drawing.Size(203, 26)
        Me.menuTabelasEH.Tag = "menuTabelasEH"
        Me.menuTabelasEH.Text = "&Horário"
        '
        'menuTabelaCT
        '
        Me.menuTabelaCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelaCT.HelpContextID = 34000
        Me.menuTabelaCT.Name = "menuTabelaCT"
        Me.menuTabelaCT.Size = New System.Drawing.Size(203, 26)
        Me.menuTabelaCT.Tag = "menuTabelaCT"
        Me.menuTabelaCT.Text = "&Turno"
        '
        'mnuTbevFxTempo
        '
        Me.mnuTbevFxTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTbevFxTempo.Name = "mnuTbevFxTempo"
        Me.mnuTbevFxTempo.Size = New System.Drawing.Size(382, 26)
        Me.mnuTbevFxTempo.Tag = "mnuTbevFxTempo"
        Me.mnuTbevFxTempo.Text = "Evento para Grupos de &Faltas e Afastamentos"
        '
        'menuGrupoAfastFaltas
        '
        Me.menuGrupoAfastFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuGrupoAfastFaltas.HelpContextID = 426000
        Me.menuGrupoAfastFaltas.Name = "menuGrupoAfastFaltas"
        Me.menuGrupoAfastFaltas.Size = New System.Drawing.Size(382, 26)
        Me.menuGrupoAfastFaltas.Tag = "menuGrupoAfastFaltas"
        Me.menuGrupoAfastFaltas.Text = "Grupo de Faltas e &Afastamentos"
        '
        'menuTabelasGI
        '
        Me.menuTabelasGI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGI.HelpContextID = 26000
        Me.menuTabelasGI.Name = "menuTabelasGI"
        Me.menuTabelasGI.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasGI.Tag = "menuTabelasGI"
        Me.menuTabelasGI.Text = "&Imposto de Renda"
        '
        'menuTabelasGO
        '
        Me.menuTabelasGO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGO.HelpContextID = 31000
        Me.menuTabelasGO.Name = "menuTabelasGO"
        Me.menuTabelasGO.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasGO.Tag = "menuTabelasGO"
        Me.menuTabelasGO.Text = "Indicad&or Econômico"
        '
        'menuTabelasGM
        '
        Me.menuTabelasGM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGM.HelpContextID = 99028
        Me.menuTabelasGM.Name = "menuTabelasGM"
        Me.menuTabelasGM.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasGM.Tag = "menuTabelasGM"
        Me.menuTabelasGM.Text = "&Moeda"
        '
        'menuTabelasGU
        '
        Me.menuTabelasGU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGU.HelpContextID = 99031
        Me.menuTabelasGU.Name = "menuTabelasGU"
        Me.menuTabelasGU.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasGU.Tag = "menuTabelasGU"
        Me.menuTabelasGU.Text = "Mo&tivo da Evolução Salarial do Cargo"
        '
        'mnuTabPessoas
        '
        Me.mnuTabPessoas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasGE, Me.menuTabelasGG, Me.menuTabelasGR})
        Me.mnuTabPessoas.Name = "mnuTabPessoas"
        Me.mnuTabPessoas.Size = New System.Drawing.Size(382, 26)
        Me.mnuTabPessoas.Tag = "mnuTabPessoas"
        Me.mnuTabPessoas.Text = "&Pessoas"
        '
        'menuTabelasGE
        '
        Me.menuTabelasGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGE.HelpContextID = 28000
        Me.menuTabelasGE.Name = "menuTabelasGE"
        Me.menuTabelasGE.Size = New System.Drawing.Size(250, 26)
        Me.menuTabelasGE.Tag = "menuTabelasGE"
        Me.menuTabelasGE.Text = "&Estado Civil"
        '
        'menuTabelasGG
        '
        Me.menuTabelasGG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGG.HelpContextID = 475000
        Me.menuTabelasGG.Name = "menuTabelasGG"
        Me.menuTabelasGG.Size = New System.Drawing.Size(250, 26)
        Me.menuTabelasGG.Tag = "menuTabelasGG"
        Me.menuTabelasGG.Text = "Re&gime de Casamento"
        '
        'menuTabelasGR
        '
        Me.menuTabelasGR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGR.HelpContextID = 21000
        Me.menuTabelasGR.Name = "menuTabelasGR"
        Me.menuTabelasGR.Size = New System.Drawing.Size(250, 26)
        Me.menuTabelasGR.Tag = "menuTabelasGR"
        Me.menuTabelasGR.Text = "&Relação de Dependência"
        '
        'mnuProcessoAdmJud
        '
        Me.mnuProcessoAdmJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuProcessoAdmJud.HelpContextID = 99196
        Me.mnuProcessoAdmJud.Name = "mnuProcessoAdmJud"
        Me.mnuProcessoAdmJud.Size = New System.Drawing.Size(382, 26)
        Me.mnuProcessoAdmJud.Tag = "mnuProcessoAdmJud"
        Me.mnuProcessoAdmJud.Text = "Processo Administrativo/&Judicial"
        '
        'menuTabelasCR
        '
        Me.menuTabelasCR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasCR.HelpContextID = 159000
        Me.menuTabelasCR.Name = "menuTabelasCR"
        Me.menuTabelasCR.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasCR.Tag = "menuTabelasCR"
        Me.menuTabelasCR.Text = "Responsáve&l"
        '
        'menuTabelasES
        '
        Me.menuTabelasES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasES.HelpContextID = 23000
        Me.menuTabelasES.Name = "menuTabelasES"
        Me.menuTabelasES.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasES.Tag = "menuTabelasES"
        Me.menuTabelasES.Text = "&Sindicato"
        '
        'menuTabelasGX
        '
        Me.menuTabelasGX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasGX.HelpContextID = 99058
        Me.menuTabelasGX.Name = "menuTabelasGX"
        Me.menuTabelasGX.Size = New System.Drawing.Size(382, 26)
        Me.menuTabelasGX.Tag = "menuTabelasGX"
        Me.menuTabelasGX.Text = "Te&xto de Relatório Legal"
        '
        'MnuEspecieBeneficoEF
        '
        Me.MnuEspecieBeneficoEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuEspecieBeneficoEF.HelpContextID = 423000
        Me.MnuEspecieBeneficoEF.Name = "MnuEspecieBeneficoEF"
        Me.MnuEspecieBeneficoEF.Size = New System.Drawing.Size(382, 26)
        Me.MnuEspecieBeneficoEF.Tag = "MnuEspecieBeneficoEF"
        Me.MnuEspecieBeneficoEF.Text = "Tipo de Espécie de &Benefício INSS"
        '
        'SuMenuSeparator1
        '
        Me.SuMenuSeparator1.Name = "SuMenuSeparator1"
        Me.SuMenuSeparator1.Size = New System.Drawing.Size(322, 6)
        '
        'menuContratosMod
        '
        Me.menuContratosMod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuContratosA, Me.menuContratosB, Me.menuContratosD, Me.menuContratosF, Me.menuHistoricos, Me.menuContratosM, Me.menuContratosR, Me.menuReintegra})
        Me.menuContratosMod.Name = "menuContratosMod"
        Me.menuContratosMod.Size = New System.Drawing.Size(325, 26)
        Me.menuContratosMod.Tag = "menuContratosMod"
        Me.menuContratosMod.Text = "&Contratos"
        '
        'menuContratosA
        '
        Me.menuContratosA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosA.HelpContextID = 447000
        Me.menuContratosA.Name = "menuContratosA"
        Me.menuContratosA.Size = New System.Drawing.Size(294, 26)
        Me.menuContratosA.Tag = "menuContratosA"
        Me.menuContratosA.Text = "&Anotações da Ficha"
        '
        'menuContratosB
        '
        Me.menuContratosB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosB.HelpContextID = 141000
        Me.menuContratosB.Name = "menuContratosB"
        Me.menuContratosB.Size = New System.Drawing.Size(294, 26)
        Me.menuContratosB.Tag = "menuContratosB"
        Me.menuContratosB.Text = "&Beneficiários de Pensão Judicial"
        '
        'menuContratosD
        '
        Me.menuContratosD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosD.HelpContextID = 448000
        Me.menuContratosD.Name = "menuContratosD"
        Me.menuContratosD.Size = New System.Drawing.Size(294, 26)
        Me.menuContratosD.Tag = "menuContratosD"
        Me.menuContratosD.Text = "&Dependente(Verba)"
        '
        'menuContratosF
        '
        Me.menuContratosF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosF.HelpContextID = 99359
        Me.menuContratosF.Name = "menuContratosF"
        Me.menuContratosF.Size = New System.Drawing.Size(294, 26)
        Me.menuContratosF.Tag = "menuContratosF"
        Me.menuContratosF.Text = "&Ficha de Registro"
        '
        'menuHistoricos
        '
        Me.menuHistoricos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuContratosHDA, Me.menuContratosHCF, Me.menuContratosH, Me.menuContratosHL, Me.menuContratosHM, Me.menuContratosHMM})
        Me.menuHistoricos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuHistoricos.Name = "menuHistoricos"
        Me.menuHistoricos.Size = New System.Drawing.Size(294, 26)
        Me.menuHistoricos.Tag = "menuHistoricos"
        Me.menuHistoricos.Text = "&Históricos"
        '
        'menuContratosHDA
        '
        Me.menuContratosHDA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosHDA.HelpContextID = 778000
        Me.menuContratosHDA.Name = "menuContratosHDA"
        Me.menuContratosHDA.Size = New System.Drawing.Size(360, 26)
        Me.menuContratosHDA.Tag = "menuContratosHDA"
        Me.menuContratosHDA.Text = "Manutenção da Data de &Admissão"
        '
        'menuContratosHCF
        '
        Me.menuContratosHCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosHCF.HelpContextID = 330000
        Me.menuContratosHCF.Name = "menuContratosHCF"
        Me.menuContratosHCF.Size = New System.Drawing.Size(360, 26)
        Me.menuContratosHCF.Tag = "menuContratosHCF"
        Me.menuContratosHCF.Text = "Manutenção do Histórico de Car&go/Função"
        '
        'menuContratosH
        '
        Me.menuContratosH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosH.HelpContextID = 99023
        Me.menuContratosH.Name = "menuContratosH"
        Me.menuContratosH.Size = New System.Drawing.Size(360, 26)
        Me.menuContratosH.Tag = "menuContratosH"
        Me.menuContratosH.Text = "Histórico &Cadastral"
        '
        'menuContratosHL
        '
        Me.menuContratosHL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosHL.HelpContextID = 330000
        Me.menuContratosHL.Name = "menuContratosHL"
        Me.menuContratosHL.Size = New System.Drawing.Size(360, 26)
        Me.menuContratosHL.Tag = "menuContratosHL"
        Me.menuContratosHL.Text = "Histórico de &Lotação"
        '
        'menuContratosHM
        '
        Me.menuContratosHM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosHM.HelpContextID = 99023
        Me.menuContratosHM.Name = "menuContratosHM"
        Me.menuContratosHM.Size = New System.Drawing.Size(360, 26)
        Me.menuContratosHM.Tag = "menuContratosHM"
        Me.menuContratosHM.Text = "Histórico de &Movimentação"
        '
        'menuContratosHMM
        '
        Me.menuContratosHMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosHMM.HelpContextID = 99023
        Me.menuContratosHMM.Name = "menuContratosHMM"
        Me.menuContratosHMM.Size = New System.Drawing.Size(360, 26)
        Me.menuContratosHMM.Tag = "menuContratosHMM"
        Me.menuContratosHMM.Text = "Histórico &Salarial"
        '
        'menuContratosM
        '
        Me.menuContratosM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosM.HelpContextID = 446000
        Me.menuContratosM.Name = "menuContratosM"
        Me.menuContratosM.Size = New System.Drawing.Size(294, 26)
        Me.menuContratosM.Tag = "menuContratosM"
        Me.menuContratosM.Text = "&Indicador Funcional"
        '
        'menuContratosR
        '
        Me.menuContratosR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuContratosR.HelpContextID = 20000
        Me.menuContratosR.Name = "menuContratosR"
        Me.menuContratosR.Size = New System.Drawing.Size(294, 26)
        Me.menuContratosR.Tag = "menuContratosR"
        Me.menuContratosR.Text = "&Registro de Contrato"
        '
        'menuReintegra
        '
        Me.menuReintegra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuReintegra.HelpContextID = 954000
        Me.menuReintegra.Name = "menuReintegra"
        Me.menuReintegra.Size = New System.Drawing.Size(294, 26)
        Me.menuReintegra.Tag = "menuReintegra"
        Me.menuReintegra.Text = "R&egistro de Reintegração"
        '
        'menuPessoas
        '
        Me.menuPessoas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuPessoasD, Me.menuPessoasP, Me.SuMenuSeparator8, Me.menuParPessoaObrig})
        Me.menuPessoas.Name = "menuPessoas"
        Me.menuPessoas.Size = New System.Drawing.Size(325, 26)
        Me.menuPessoas.Tag = "menuPessoas"
        Me.menuPessoas.Text = "&Pessoas"
        '
        'menuPessoasD
        '
        Me.menuPessoasD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPessoasD.HelpContextID = 30000
        Me.menuPessoasD.Name = "menuPessoasD"
        Me.menuPessoasD.Size = New System.Drawing.Size(385, 26)
        Me.menuPessoasD.Tag = "menuPessoasD"
        Me.menuPessoasD.Text = "Registro de &Dependente"
        '
        'menuPessoasP
        '
        Me.menuPessoasP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuPessoasP.HelpContextID = 10000
        Me.menuPessoasP.Name = "menuPessoasP"
        Me.menuPessoasP.Size = New System.Drawing.Size(385, 26)
        Me.menuPessoasP.Tag = "menuPessoasP"
        Me.menuPessoasP.Text = "&Registro de Pessoa"
        '
        'SuMenuSeparator8
        '
        Me.SuMenuSeparator8.Name = "SuMenuSeparator8"
        Me.SuMenuSeparator8.Size = New System.Drawing.Size(382, 6)
        '
        'menuParPessoaObrig
        '
        Me.menuParPessoaObrig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuParPessoaObrig.Name = "menuParPessoaObrig"
        Me.menuParPessoaObrig.Size = New System.Drawing.Size(385, 26)
        Me.menuParPessoaObrig.Tag = "menuParPessoaObrig"
        Me.menuParPessoaObrig.Text = "Campos Obrigatórios do &Formulário de Pessoa"
        '
        'SuMenuSeparator5
        '
        Me.SuMenuSeparator5.Name = "SuMenuSeparator5"
        Me.SuMenuSeparator5.Size = New System.Drawing.Size(322, 6)
        '
        'menuCargos
        '
        Me.menuCargos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasRCarg, Me.menuTabelasCCarg, Me.menuTabelasQL, Me.menuTabelasEstutura, Me.menuTabelasFaixaSal, Me.menuTabelasGrupoCarg, Me.menuCustomizacaoC, Me.menuTabelasQC, Me.menuTabelasQD, Me.menuTabelasQN, Me.menuTabelasTC, Me.mnuTabelasTS})
        Me.menuCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuCargos.Name = "menuCargos"
        Me.menuCargos.Size = New System.Drawing.Size(325, 26)
        Me.menuCargos.Tag = "menuCargos"
        Me.menuCargos.Text = "Cargos e &Salários"
        '
        'menuTabelasRCarg
        '
        Me.menuTabelasRCarg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuTabelasRCA, Me.menuTabelasRCC, Me.menuTabelasRCD, Me.menuTabelasRCS, Me.menuTabelasRCP, Me.menuTabelasRCV})
        Me.menuTabelasRCarg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasRCarg.Name = "menuTabelasRCarg"
        Me.menuTabelasRCarg.Size = New System.Drawing.Size(282, 26)
        Me.menuTabelasRCarg.Tag = "menuTabelasRCarg"
        Me.menuTabelasRCarg.Text = "Ca&rgos"
        '
        'menuTabelasRCA
        '
        Me.menuTabelasRCA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasRCA.HelpContextID = 444000
        Me.menuTabelasRCA.Name = "menuTabelasRCA"
        Me.menuTabelasRCA.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasRCA.Tag = "menuTabelasRCA"
        Me.menuTabelasRCA.Text = "&Atribuições"
        '
        'menuTabelasRCC
        '
        Me.menuTabelasRCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasRCC.HelpContextID = 442000
        Me.menuTabelasRCC.Name = "menuTabelasRCC"
        Me.menuTabelasRCC.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasRCC.Tag = "menuTabelasRCC"
        Me.menuTabelasRCC.Text = "&Cargo/Função"
        '
        'menuTabelasRCD
        '
        Me.menuTabelasRCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasRCD.HelpContextID = 332000
        Me.menuTabelasRCD.Name = "menuTabelasRCD"
        Me.menuTabelasRCD.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasRCD.Tag = "menuTabelasRCD"
        Me.menuTabelasRCD.Text = "&Descrição do Cargo"
        '
        'menuTabelasRCS
        '
        Me.menuTabelasRCS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasRCS.HelpContextID = 14000
        Me.menuTabelasRCS.Name = "menuTabelasRCS"
        Me.menuTabelasRCS.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasRCS.Tag = "menuTabelasRCS"
        Me.menuTabelasRCS.Text = "Nível &Salarial do Cargo"
        '
        'menuTabelasRCP
        '
        Me.menuTabelasRCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasRCP.HelpContextID = 443000
        Me.menuTabelasRCP.Name = "menuTabelasRCP"
        Me.menuTabelasRCP.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasRCP.Tag = "menuTabelasRCP"
        Me.menuTabelasRCP.Text = "&Perfil Profissional"
        '
        'menuTabelasRCV
        '
        Me.menuTabelasRCV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasRCV.Name = "menuTabelasRCV"
        Me.menuTabelasRCV.Size = New System.Drawing.Size(238, 26)
        Me.menuTabelasRCV.Tag = "menuTabelasRCV"
        Me.menuTabelasRCV.Text = "&Verbas Fixas por Cargo"
        Me.menuTabelasRCV.Visible = False
        '
        'menuTabelasCCarg
        '
        Me.menuTabelasCCarg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasCCarg.HelpContextID = 27000
        Me.menuTabelasCCarg.Name = "menuTabelasCCarg"
        Me.menuTabelasCCarg.Size = New System.Drawing.Size(282, 26)
        Me.menuTabelasCCarg.Tag = "menuTabelasCCarg"
        Me.menuTabelasCCarg.Text = "&Código do CBO"
        '
        'menuTabelasQL
        '
        Me.menuTabelasQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTabelasQL.HelpContextID = 705000
        Me.menuTabelasQL.Name = "menuTabelasQL"
        Me.menuTabelasQL.Size = New System.Drawing.Size(282, 26)
        Me.menuTabelasQL.Tag = "menuTabelasQL"
        Me.menuTabelasQL.Text = "Consulta de Quadro de &Vagas"
    End Sub
End Class
