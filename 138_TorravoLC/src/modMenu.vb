' Fills the menu-assembly form frmMontaMenus for the LC modules, either with tag names or with
' captioned menu rows, depending on the option passed to subIncluiMenus. In tag mode names go
' straight into lstTagMenu. In menu mode each entry first sets the shared fields locCaption,
' locNrNivel and locEMenu and then calls AdicionaMenu, which appends to lstMenu and to
' grdPermissões. The hand-written tag and caption lists for each module match one for one, in the
' same order and under the same UF tests. The process, requisition, contractual-instrument and
' works entries come instead from phase lists filled by the CriaDefinicaoFases_* routines. Because
' AdicionaMenu reads the shared fields, all three must be assigned before every call.
Imports [AS].Comum
Imports SULibrary

Public Module modMenu

#Region "Combos"

    ''' <summary>
    ''' Depth of the entry being added, used by AdicionaMenu only to indent the caption by five
    ''' spaces per level; 0 marks a module root, 1 a top section, and larger values sit beneath the
    ''' nearest earlier entry with a smaller level.
    ''' </summary>
    Dim locNrNivel As Short

    ''' <summary>
    ''' Caption text that AdicionaMenu writes into the new grdPermissões row; it keeps its value
    ''' between calls, so every block must reassign it or the previous caption is repeated.
    ''' </summary>
    Dim locCaption As String = ""
    ''' <summary>
    ''' "Sim" or "Não" value pushed into lstMenu for the entry; in the hand-written lists "Sim" goes
    ''' on entries that are followed by deeper child entries and "Não" on leaves.
    ''' </summary>
    Dim locEMenu As String = ""

#End Region

#Region "Atualização de Tags"

    ''' <summary>
    ''' Appends the Informações module tags to lstTagMenu, starting with the root tag that pairs
    ''' with the level-0 "LC - Informações" caption. Every tag here has a matching caption in
    ''' IncluiMenuModuloInformacoes at the same position, including inside the UF-dependent groups.
    ''' Adding, removing or moving an entry here therefore needs the same change there, or the two
    ''' lists fall out of step from that point on.
    ''' </summary>
    Private Sub IncluiTagModuloInformacoes()

        With frmMontaMenus.lstTagMenu
            .AddItem("@mdiInformacoes")
            .AddItem("MnuConsulta")
            .AddItem("MnuProduto-inf")
            .AddItem("mnuSaldo")
            .AddItem("MnuFornecedor")
            .AddItem("MnuCnCertificados")
            .AddItem("mnuFornecedorProduto")
            .AddItem("MnuFornecedorImpedid")
            .AddItem("MnuCnProcessos")
            .AddItem("MnuCnCompraFornec")
            .AddItem("MnuReciboEntrega")
            .AddItem("mnuValores")
            .AddItem("MnuCnValorProcesso")
            .AddItem("mnuProcessoForne")
            .AddItem("mnuLicitacaoForne")
            .AddItem("mnuLiquida")
            .AddItem("mnuFaseDosProcessos")
            .AddItem("MnuContratosAditivos")
            .AddItem("MnuCnContratoCelebra")
            .AddItem("MnuCnContratosVenc")
            .AddItem("mnuCnTermoAditivo")
            .AddItem("MnuCnReajusteContr")
            .AddItem("mnuCnPedidoEmpenho")
            .AddItem("mnuAutorizaServico")
            .AddItem("MnuCnSuspensos")
            .AddItem("mnuAgendaLicitacoes")
            .AddItem("mnucnRequisicao")
            .AddItem("mnuConsultaPesquisa")
            .AddItem("MnuCnComissoes")
            .AddItem("mnuPedidos")
            .AddItem("mnuControleEntrega")
            .AddItem("MnuConsultaTributo")
            .AddItem("mnuLegislacao-inf")
            .AddItem("mnuVoltar-inf")
            .AddItem("mnuRel")
            .AddItem("mnuRelTabela")
            .AddItem("mnuTabProd")
            .AddItem("mnuIClasse")
            .AddItem("mnuIClasseMaterial")
            .AddItem("mnuIClasseBens")
            .AddItem("mnuIClasseObras")
            .AddItem("mnuIUnidade")
            .AddItem("MnuProd")
            .AddItem("mnuIMaterial")
            .AddItem("mnuIBens")
            .AddItem("mnuIObras")
            .AddItem("mnuRelatorioBanco")
            .AddItem("mnuRelatorioAgencia")
            .AddItem("mnuRelatorioForn")
            .AddItem("mnuTabFornecedor2")
            .AddItem("mnuTabProcesso")
            .AddItem("mnuTabComissao")
            .AddItem("mnuTabDespesa")
            .AddItem("mnuIProduto-inf")
            .AddItem("mnuRelaSaldo")
            .AddItem("mnuPedidoProduto")
            .AddItem("mnuIProdutoFor")
            .AddItem("mnuRelFornecedores")
            .AddItem("mnuRelatorioXProc")
            .AddItem("mnuRelatorioImp")
            .AddItem("mnuDocumentosVen")
            .AddItem("MnurelDesclassif")
            .AddItem("mnuMalaDireta")
            .AddItem("mnuMDEtiquetas")
            .AddItem("mnuMDMalaDireta")
            .AddItem("mnuIFCertificados")
            .AddItem("mnuIFCertificadosVen")
            .AddItem("mnuRELLicitacoes")
            .AddItem("mnuDispensa")
            .AddItem("mnuRelatorioDispe")
            .AddItem("mnuRELLicitacoesDis")
            .AddItem("mnuRELLicitacoesIne")
            ' Included only when glbUF.Value equals "MG", matching the two Inexigibilidade por
            ' Credenciamento captions in the same position of the menu routine.
            If glbUF.Value = "MG" Then
                .AddItem("mnuInexigibilCredenc")
                .AddItem("mnuRelIneCredencSald")
            End If
            .AddItem("mnurelReciboEntrega")
            .AddItem("mnuDemonstrativoG")
            .AddItem("mnurelAdjudicadas")
            .AddItem("mnuRELLicitacoesRea")
            .AddItem("mnuReCompraFornec")
            .AddItem("mnuProcessosEx")
            .AddItem("mnuProcessoFin")
            .AddItem("mnuAnulaRevoga")
            .AddItem("mnuDeserta")
            .AddItem("mnuRelLancesPregao")
            .AddItem("mnuAndAprovacoesTram")
            .AddItem("mnuItemFracassado")
            .AddItem("mnuFornecDesclassPro")
            .AddItem("mnuImpressaoEtiqueta")
            ' RS-only group of three tags, pairing with the level-3 "Chamamento
            ' Público/Credenciamento" parent and its two level-4 children.
            If glbUF.Value = "RS" Then
                .AddItem("mnuChamamentoPubCred")
                .AddItem("mnuChamamentoCred")
                .AddItem("mnuAcompACOSCPC")
            End If
            .AddItem("mnucontratoAditivos")
            .AddItem("mnuContratoseAditivo")
            ' PR-only tag, standing in the same slot as the "Lote / Itens não Cadastrados" caption
            ' between the two contract entries.
            If glbUF.Value = "PR" Then
                .AddItem("mnuItensNaoCadastrad")
            End If
            .AddItem("mnuRELContratosCeleb")
            .AddItem("mnuVencimentoCon")
            .AddItem("mnuTermosAditivos")
            .AddItem("mnuReajusteContratos")
            .AddItem("mnuSuspensaoContrato")
            .AddItem("mnuExtratoRescisao")
            .AddItem("mnuAutorizacao")
            .AddItem("mnuAtasAditivos")
            .AddItem("mnuEmpenhos")
            .AddItem("mnuEmpenhosCancelado")
            .AddItem("mnuRELPublicidadeCom")
            .AddItem("mnuDivulgacaoCompras")
            .AddItem("mnuPubliRP")
            .AddItem("mnuConferencia")
            .AddItem("mnuRelClas")
            .AddItem("mnuPrestacoes")
            ' SC has two separate blocks because the ES tag sits between them in the menu order.
            ' Merging them would put mnuIN20FENRETEC ahead of mnuTCEES and shift every later tag
            ' against its caption in the ES case as well.
            If glbUF.Value = "SC" Then
                .AddItem("mnuESfingeWS")
                .AddItem("mnuGeraWS")
                .AddItem("mnuESfinge")
                .AddItem("mnuTitularUG")
            End If
            If glbUF.Value = "ES" Then
                .AddItem("mnuTCEES")
            End If
            If glbUF.Value = "SC" Then
                .AddItem("mnuIN20FENRETEC")
            End If
            If glbUF.Value = "RJ" Then
                .AddItem("mnuacprj")
            End If
            If glbUF.Value = "MS" Then
                .AddItem("mnuSICOMTCEMS")
            End If
            If glbUF.Value = "RS" Then
                .AddItem("mnuTCERS")
            End If
            ' SP gets three tags, matching the Audesp, value-limit and layout-version captions in
            ' that order.
            If glbUF.Value = "SP" Then
                .AddItem("mnuTCESP")
                .AddItem("mnuLimiteValorTCE")
                .AddItem("mnuVersaoLeiauteAudesp")
            End If
            If glbUF.Value = "MG" Then
                .AddItem("mnuTCEMGModuloEdital")
                .AddItem("mnuTCEMGModuloObras")
                .AddItem("mnuTCEMGParametros")
            End If
            ' Added for every UF; pairs with the "Relatórios TCU" caption that closes the
            ' Prestações de Contas group.
            .AddItem("mnuTCU2")
            ' Tags for the Suporte section and its five children, in the same order as the
            ' captions that end the menu routine.
            .AddItem("Menu20-inf")
            .AddItem("Menu20-15-inf")
            .AddItem("Menu20-10-inf")
            .AddItem("mnuEquivalencia-inf")
            .AddItem("mnuAjudaSistema-inf")
            .AddItem("Menu20-20-inf")
        End With

    End Sub

    ''' <summary>
    ''' Appends the Virada Anual module tags, seventeen of them, in the order of the seventeen
    ''' captions produced by IncluiMenuModuloViradaAnual; none depends on the UF, so the pairing is
    ''' purely positional.
    ''' </summary>
    Private Sub IncluiTagModuloViradaAnual()

        With frmMontaMenus.lstTagMenu
            .AddItem("@mdiVirada")
            .AddItem("mnuViradaAnual_Ano")
            .AddItem("mnuRelViradaAnual")
            .AddItem("mnuRelacionaDespesa")
            .AddItem("mnuRelDespesaProc")
            ' Unlike its neighbours this entry is a numeric string rather than a mnu name, but it
            ' still occupies the slot paired with "Virada Anual Registro Preço" and has to stay
            ' here.
            .AddItem("535200000")
            .AddItem("mnuEstResDotacao")
            .AddItem("mnuVoltar-vir")
            .AddItem("mnuIntegracao")
            .AddItem("mnuParAtualiza")
            .AddItem("mnuExecAtualiza")
            ' From here the tags pair with the Suporte section: its level-1 caption and the four
            ' level-2 entries beneath it.
            .AddItem("Menu20-50-inser")
            .AddItem("Menu20-100-ins")
            .AddItem("mnuAutCompraVir")
            .AddItem("mnuConsViradaRP")
            .AddItem("mnuAjudaSistema-Vir")
            .AddItem("Menu20-3-inserte")
        End With

    End Sub

#End Region

#Region "Inclusão de Menus"

    ''' <summary>
    ''' Builds the Informações menu tree by repeating one pattern per entry: assign caption, level
    ''' and submenu flag, then call AdicionaMenu. The tree exists only as the order of calls plus
    ''' the level numbers, so each entry must come right after its parent or siblings. The UF
    ''' conditions mirror IncluiTagModuloInformacoes so that row positions keep lining up with the
    ''' tag list.
    ''' </summary>
    Private Sub IncluiMenuModuloInformacoes()

        ' Module root at level 0; its tag is "@mdiInformacoes" in the tag routine.
        locCaption = "LC - Informações"
        locNrNivel = 0
        locEMenu = "Sim"
        AdicionaMenu()

        ' First of the level-1 sections; each following level-2 and level-3 entry nests under it
        ' until the next level-1 entry, "Relatórios".
        locCaption = "Consultas"
        locNrNivel = 1
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Produto"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        ' A level-3 leaf, so it is flagged "Não" and shown under the preceding level-2 "Produto".
        locCaption = "Saldo Virtual de Produtos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedor"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Certificados de Fornecedores"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedor por Produto"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedores Impedidos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Processos"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Compras Homologadas por Período"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Recibo de Entrega"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Valores Praticados"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Valores de Processos Homologados"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Processos por Fornecedor"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedor por Processo"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Entrega/Liquidação de Processos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fase dos Processos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Contratos e Aditivos"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Contratos Celebrados"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Contratos Vencidos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Termos Aditivos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Reajuste de Contratos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Acompanhamento de Pedido de Empenho"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Autorizações/Ordens de Serviços"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Suspensão/Cancelamento de Contratos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        ' From here the entries are level-2 leaves placed directly under "Consultas", after the
        ' four level-2 groups that carry children.
        locCaption = "Agenda de Licitações"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Consulta Por Requisição"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Consulta da Requisição"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Comissões"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Pedidos de Compras"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Controle de Entregas"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Consulta Situação Tributária"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Consulta à Legislação"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Voltar"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        ' Second level-1 section; captions such as "Produto", "Fornecedor" and "Processos" recur
        ' below with other levels and parents, so captions need not be unique and only their
        ' position tells them apart.
        locCaption = "Relatórios"
        locNrNivel = 1
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Tabelas"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Produto"
        locNrNivel = 3
        locEMenu = "Sim"
        AdicionaMenu()

        ' Level 4 under the level-3 "Produto"; its three level-5 children are the deepest entries
        ' in this module, indented 25 spaces by AdicionaMenu.
        locCaption = "Classificação"
        locNrNivel = 4
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Material de Consumo"
        locNrNivel = 5
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Bens Patrimoniais"
        locNrNivel = 5
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Obras e Serviços"
        locNrNivel = 5
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Unidade de Medida"
        locNrNivel = 4
        locEMenu = "Não"
        AdicionaMenu()

        ' Same caption as the level-3 "Produto" above but at level 4, making it a sibling of
        ' "Classificação" with its own three level-5 children.
        locCaption = "Produto"
        locNrNivel = 4
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Material de Consumo"
        locNrNivel = 5
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Bens Patrimoniais"
        locNrNivel = 5
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Obras e Serviços"
        locNrNivel = 5
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Banco"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Agência"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedor"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Endereço/Fornecedores"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Processo"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Comissão de Licitação"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Despesa"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Produtos"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Saldo Virtual de Produtos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Pedidos por Produtos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Produto por Fornecedor"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedores"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Fornecedor por Processo (Homologados)"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedor Impedido"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Documentos Vencidos"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Fornecedor Desclassificado"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Mala Direta"
        locNrNivel = 3
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Etiquetas"
        locNrNivel = 4
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Mala Direta"
        locNrNivel = 4
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Certificados de Registro Cadastral"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Validade de Certificados"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Processos"
        locNrNivel = 2
        locEMenu = "Sim"
        AdicionaMenu()

        ' Level-3 parent flagged "Sim" because the two level-4 entries that follow belong to it;
        ' "Inexigibilidade" after them returns to level 3.
        locCaption = "Dispensa"
        locNrNivel = 3
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Por Limite"
        locNrNivel = 4
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Por Justificativa"
        locNrNivel = 4
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Inexigibilidade"
        locNrNivel = 3
        locEMenu = "Não"
        AdicionaMenu()

        ' MG-only pair of level-3 leaves; the tag routine adds its two tags under the same test at
        ' the same point.
        If glbUF.Value = "MG" Then
            locCaption = "Inexigibilidade por Credenciamento"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Inexigibilidade por Credenciamento (Saldos)"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()
        End If


        locCaption = "Recibo de Entrega"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Demonstrativo de Gastos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Licitações Adjudicadas (por Finalidade)"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Licitações Homologadas"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Compras Homologadas por Período"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Processos Expedidos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Processos por Finalidade"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Processos Anulados/Revogados"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Licitações Desertas"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Relação dos Lances do Pregão"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Andamento das Aprovações"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Itens Fracassados/Desertos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Fornecedor Desclassificado por Processo"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Impressão de Etiquetas"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            ' RS-only subtree: a level-3 parent with two level-4 children, matched by the three RS
            ' tags in the tag routine.
            If glbUF.Value = "RS" Then
                locCaption = "Chamamento Público/Credenciamento"
                locNrNivel = 3
                locEMenu = "Sim"
                AdicionaMenu()

                locCaption = "Fornecedores e Itens Credenciados"
                locNrNivel = 4
                locEMenu = "Não"
                AdicionaMenu()

                locCaption = "Acompanhamento de Autorizações de Compra/Ordem de Execução de Serviço"
                locNrNivel = 4
                locEMenu = "Não"
                AdicionaMenu()
            End If

            ' The same caption appears twice in a row, first as a level-2 group and then as its
            ' first level-3 child; both rows are needed because each has its own tag.
            locCaption = "Contratos e Aditivos"
            locNrNivel = 2
            locEMenu = "Sim"
            AdicionaMenu()

            locCaption = "Contratos e Aditivos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            ' PR-only leaf inserted between the two contract entries, in the same place as its
            ' tag.
            If glbUF.Value = "PR" Then
                locCaption = "Lote / Itens não Cadastrados"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            locCaption = "Contratos Celebrados"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Vencimento de Contratos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Termos Aditivos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Reajuste de Contratos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Suspensão/Cancelamento Contratos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Extrato de Rescisão"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Extrato de Itens Autorizados"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Atas de Registros de Preços e Aditivos"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()

            ' Level-2 leaves again, so these sit directly under "Relatórios" after the "Contratos
            ' e Aditivos" group closes.
            locCaption = "Pedidos de Empenho"
            locNrNivel = 2
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Pedidos de Empenho Cancelados"
            locNrNivel = 2
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Publicidade das Compras"
            locNrNivel = 2
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Compras"
            locNrNivel = 2
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Publicidade Registro de Preço"
            locNrNivel = 2
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Conferência de Itens - RP"
            locNrNivel = 2
            locEMenu = "Não"
            AdicionaMenu()

            locCaption = "Classificação de Registro de Preço"
            locNrNivel = 2
            locEMenu = "Não"
            AdicionaMenu()

            ' Flagged "Sim" although most of its children depend on the UF; "Relatórios TCU" at
            ' level 3 is added in every case, so the group always has at least one child.
            locCaption = "Prestações de Contas"
            locNrNivel = 2
            locEMenu = "Sim"
            AdicionaMenu()

            ' SC-only group of four level-3 entries; a second SC block follows after ES to keep
            ' the same order as the tags.
            If glbUF.Value = "SC" Then
                locCaption = "Parâmetros do e-SFINGE Web Service - TCE/SC"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()

                locCaption = "Geração/Transmissão do e-SFINGE Web Service - TCE/SC"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()

                locCaption = "Painel de Prestação de Contas TCE/SC - e-Sfinge"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()

                locCaption = "Titular da Unidade Gestora"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            If glbUF.Value = "ES" Then
                locCaption = "SISAUD - TCE/ES"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            If glbUF.Value = "SC" Then
                locCaption = "IN 20/2015 TCE/SC"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            If glbUF.Value = "RJ" Then
                locCaption = "SIGFIS - TCE/RJ"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            If glbUF.Value = "MS" Then
                locCaption = "SICOM - TCE/MS"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            If glbUF.Value = "RS" Then
                locCaption = "LicitaCon - TCE/RS"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            ' SP-only group of three level-3 entries, in the same order as the three SP tags.
            If glbUF.Value = "SP" Then
                locCaption = "Audesp - TCE/SP"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()


                locCaption = "Limite de Valor TCE/SP"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()

                locCaption = "Versão dos leiautes Audesp"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            If glbUF.Value = "MG" Then
                locCaption = "SICOM - Módulo Edital - TCE/MG"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()

                locCaption = "SICOM - Módulo Obras - TCE/MG"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()

                locCaption = "SICOM - Parâmetros - TCE/MG"
                locNrNivel = 3
                locEMenu = "Não"
                AdicionaMenu()
            End If

            ' Unconditional level-3 leaf that closes the Prestações de Contas group for every UF.
            locCaption = "Relatórios TCU (Lei 9.755/98)"
            locNrNivel = 3
            locEMenu = "Não"
            AdicionaMenu()


        ' Third level-1 section; its five level-2 leaves are the last rows of the module, pairing
        ' with the Menu20 and help tags.
        locCaption = "Suporte"
        locNrNivel = 1
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Definição de Relatórios"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Visualização de Relatórios"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Equivalência de Fontes"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        ' Produces "Ajuda do GARMETIX LC". The "Sobre" line below works the same way.
        locCaption = String.Format("Ajuda do {0}", "GARMETIX LC")
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = String.Format("Sobre o {0}", "GARMETIX LC")
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

    End Sub

    ''' <summary>
    ''' Builds the Virada Anual menu tree with the same assign-then-AdicionaMenu pattern. It has
    ''' three level-1 sections with only level-2 leaves beneath them, seventeen rows in all,
    ''' matching IncluiTagModuloViradaAnual one for one.
    ''' </summary>
    Private Sub IncluiMenuModuloViradaAnual()

        locCaption = "LC - Virada Anual"
        locNrNivel = 0
        locEMenu = "Sim"
        AdicionaMenu()

        ' Level-1 section whose six level-2 leaves follow, the last being "Voltar".
        locCaption = "Virada Anual"
        locNrNivel = 1
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Relatórios"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Relaciona Despesa"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Relaciona Despesa para Processo"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Virada Anual Registro Preço"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Dispensa de Reserva de Recurso"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Voltar"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        ' Second level-1 section, holding the two leaves for setting up and running the update.
        locCaption = "Estrutura Orçamentária"
        locNrNivel = 1
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Parametrização da Atualização"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Execução da Atualização"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        ' Last section; the help and about captions at the end are built the same way as in the
        ' Informações module.
        locCaption = "Suporte"
        locNrNivel = 1
        locEMenu = "Sim"
        AdicionaMenu()

        locCaption = "Visualização de Relatórios"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Autorização de Compras - Global"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = "Virada Anual Registro de Preço (Consulta)"
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = String.Format("Ajuda do {0}", "GARMETIX LC")
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

        locCaption = String.Format("Sobre o {0}", "GARMETIX LC")
        locNrNivel = 2
        locEMenu = "Não"
        AdicionaMenu()

    End Sub

#End Region

#Region "Tag e Menu"

    ''' <summary>
    ''' Inclui Menus ou Tags do módulo de processos (licitações/contratos/contratos instrumentais/obras/requisições em LC
    ''' </summary>
    Public Sub subIncluiMenus(parOpção As String)

        ' Only an option equal to "Tag" selects tag mode; any other value builds menu rows. Both
        ' branches run the same three modules in the same order, so the tag list and the rows stay
        ' parallel.
        If parOpção = "Tag" Then
            ' The process modules go first, passing True so they emit tags; their phase entries
            ' come from the CriaDefinicaoFases_* lists rather than fixed lists.
            IncluiMenuModuloProcessos(True)
            IncluiTagModuloInformacoes()
            IncluiTagModuloViradaAnual()
        Else
            IncluiMenuModuloProcessos(False)
            IncluiMenuModuloInformacoes()
            IncluiMenuModuloViradaAnual()
        End If
        ' Called with the same option in both modes, so whatever it adds follows the three modules
        ' above in tags and in rows alike.
        subIncluiMenusContinuacao(parOpção)

    End Sub

#Region "Processos"

    ''' <summary>
    ''' Adds only the Processos root tag; the phase tags beneath it come later from
    ''' subIncluiTagRoteiro.
    ''' </summary>
    Private Sub IncluiTag_Processos()
        With frmMontaMenus.lstTagMenu
            .AddItem("@mdiProcess")
        End With
    End Sub

    Private Sub IncluiMenu_Processos()
        locCaption = "LC - Processos"
        locNrNivel = 0
        locEMenu = "Sim"
        AdicionaMenu()
    End Sub

#End Region

#Region "Requisições"

    ''' <summary>
    ''' Root tag of the Requisições section, emitted just before its phase tags.
    ''' </summary>
    Private Sub IncluiTag_Requisicoes()
        With frmMontaMenus.lstTagMenu
            .AddItem("@mdiRequisicao")
        End With
    End Sub

    Private Sub IncluiMenu_Requisicoes()
        locCaption = "LC - Requisições"
        locNrNivel = 0
        locEMenu = "Sim"
        AdicionaMenu()
    End Sub

#End Region

#Region "Instrumentos Contratuais"

    ''' <summary>
    ''' Root tag of the contractual-instrument section.
    ''' </summary>
    Private Sub IncluiTag_InstrumentoContratual()
        With frmMontaMenus.lstTagMenu
            .AddItem("@mdiInstrumentoContratual")
        End With
    End Sub

    Private Sub IncluiMenu_InstrumentoContratual()
        locCaption = "LC - Instrumento Contratual"
        locNrNivel = 0
        locEMenu = "Sim"
        AdicionaMenu()
    End Sub

#End Region

#Region "Obras"

    ''' <summary>
    ''' Root tag of the works section, reached only for MG.
    ''' </summary>
    Private Sub IncluiTag_Obra()
        With frmMontaMenus.lstTagMenu
            .AddItem("@mdiObra")
        End With
    End Sub

    Private Sub IncluiMenu_Obra()
        locCaption = "LC - Obra"
        locNrNivel = 0
        locEMenu = "Sim"
        AdicionaMenu()
    End Sub

#End Region


    ''' <summary>
    ''' Inclui Menus ou Tags do módulo de processos (licitações/contratos/contratos instrumentais/obras) em LC
    ''' </summary>
    Public Sub IncluiMenuModuloProcessos(parTag As Boolean, Optional parSomenteValidacao As Boolean = False)

        ' One phase list is reused for four sections, each filled and emitted in turn. Between
        ' sections it is cleared so no section's phases carry over into the next one's tags or
        ' rows.
        Dim objRoteiro As New clsListaRoteiro
        ' The list is set to the process object type before it is handed to the process phase
        ' definitions below.
        objRoteiro.TipoObjeto = enuTipoObjetoRoteiro.Processo
        objRoteiro.DtAno = 0
        objRoteiro.Numero = 0

        'Processos Licitatórios
        If Not parSomenteValidacao Then
            ' The root entry is emitted before the phases so that the phase rows follow it. In
            ' validation-only mode both are skipped, but the phase definitions below still run.
            If parTag Then
                Call IncluiTag_Processos()
            Else
                Call IncluiMenu_Processos()
            End If
        End If

        ' Each CriaDefinicaoFases_* call receives the same list and the PermissoesMenu call type.
        ' Whatever phases remain in the list after all of them, including
        ' CriaDefinicaoFases_Configuracoes, is what IncluiRoteiro walks and emits, in list order.
        CriaDefinicaoFases_Dispensa_por_Limite(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Dispensa_por_Limite_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        CriaDefinicaoFases_Justificativa(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Justificativa_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        CriaDefinicaoFases_Inexigibilidade(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing, False)
        CriaDefinicaoFases_Inexigibilidade_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        ' These two definitions run only when glbPrefeitura.UF is RS; this test uses the enum on
        ' glbPrefeitura, while the Informações lists compare the string glbUF.Value.
        If glbPrefeitura.UF = enuUF.RS Then
            CriaDefinicaoFases_ChamamentoPublicoCredenciamento(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing, False)
            CriaDefinicaoFases_ChamamentoPublicoCredenciamento_lei_141333(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing, False)
        End If

        CriaDefinicaoFases_Concorrencia(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Concorrencia_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Concorrencia_SRP(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Concorrencia_SRP_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Concorrencia_Concessao(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Concorrencia_Concessao_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Concorrencia_Alienacao(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        CriaDefinicaoFases_Tomada_de_Preco(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Tomada_de_Preco_Alienacao(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        CriaDefinicaoFases_Convite(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        CriaDefinicaoFases_Concurso(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Concurso_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        CriaDefinicaoFases_Leilao(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_leilao_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        CriaDefinicaoFases_Pregao(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Pregao_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Pregao_SRP(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)
        CriaDefinicaoFases_Pregao_SRP_Lei_14133(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        'via configurações
        CriaDefinicaoFases_Configuracoes(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu)

        'Inclui Menu ou Tag
        IncluiRoteiro(parSomenteValidacao, parTag, objRoteiro)

        'Requisições
        If Not parSomenteValidacao Then
            ' Requisições root, emitted only when not in validation-only mode, in the same
            ' tag-or-menu mode as the Processos root.
            If parTag Then
                Call IncluiTag_Requisicoes()
            Else
                Call IncluiMenu_Requisicoes()
            End If
        End If

        ' Cleared so that only requisition phases are emitted next, then retyped as a requisition.
        objRoteiro.Clear()
        objRoteiro.TipoObjeto = enuTipoObjetoRoteiro.Requisicao
        objRoteiro.DtAno = 0
        objRoteiro.Numero = 0

        ' Requisition phases are built with the same PermissoesMenu call type; the result is
        ' emitted right after the Requisições root.
        CriaDefinicaoFases_Requisicao(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, False, 0, 0)

        'Inclui Menu ou Tag
        IncluiRoteiro(parSomenteValidacao, parTag, objRoteiro)

        'Instrumentos Contratuais
        If Not parSomenteValidacao Then
            If parTag Then
                Call IncluiTag_InstrumentoContratual()
            Else
                Call IncluiMenu_InstrumentoContratual()
            End If
        End If

        ' Cleared again so that only the contractual-instrument phases follow its root.
        objRoteiro.Clear()

        CriaDefinicaoFases_InstrumentoContratual(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

        'Inclui Menu ou Tag
        IncluiRoteiro(parSomenteValidacao, parTag, objRoteiro)

        'Obras
        If glbPrefeitura.UF = enuUF.MG Then
            ' The whole works section, root and phases, exists only when glbPrefeitura.UF is MG.
            ' In validation-only mode the root is skipped, but CriaDefinicaoFases_Obra still runs.
            If Not parSomenteValidacao Then
                If parTag Then
                    Call IncluiTag_Obra()
                Else
                    Call IncluiMenu_Obra()
                End If
            End If

            objRoteiro.Clear()

            CriaDefinicaoFases_Obra(objRoteiro, enuTipoChamadaRoteiro.PermissoesMenu, Nothing)

            'Inclui Menu ou Tag
            IncluiRoteiro(parSomenteValidacao, parTag, objRoteiro)
        End If

        objRoteiro = Nothing

    End Sub

    ''' <summary>
    ''' Sends one phase list either to the tag writer or to the menu writer; in validation-only mode
    ''' it does nothing, so the phase definitions run with no entry added to the form.
    ''' </summary>
    Private Sub IncluiRoteiro(parSomenteValidacao As Boolean, parTag As Boolean, parRoteiro As clsListaRoteiro)
        If Not parSomenteValidacao Then
            If parTag Then
                Call subIncluiTagRoteiro(parRoteiro)
            Else
                Call subIncluiMenuRoteiro(parRoteiro)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds one tag per phase, using the phase's Menu value as the tag name, in the order the list
    ''' yields them.
    ''' </summary>
    Private Sub subIncluiTagRoteiro(parRoteiro As clsListaRoteiro)
        Dim objR As clsRoteiro

        For Each objR In parRoteiro
            ' Phases without a Menu value are skipped; subIncluiMenuRoteiro applies the same test,
            ' so both modes skip the same phases and tags stay paired with rows.
            If Not String.IsNullOrEmpty(objR.Menu) Then
                frmMontaMenus.lstTagMenu.AddItem(objR.Menu)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds one menu row per phase that has a Menu value, taking the caption from dsFase and the
    ''' level from Nivel.
    ''' </summary>
    Private Sub subIncluiMenuRoteiro(parRoteiro As clsListaRoteiro)
        Dim objR As clsRoteiro

        For Each objR In parRoteiro
            If Not String.IsNullOrEmpty(objR.Menu) Then
                locCaption = objR.dsFase
                locNrNivel = objR.Nivel
                ' Levels below 3 are flagged "Sim" and the rest "Não"; for example a phase with
                ' Nivel 2 gives "Sim" and one with Nivel 3 gives "Não".
                locEMenu = If(objR.Nivel < 3, "Sim", "Não")
                Call AdicionaMenu()
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Turns the three shared fields into one entry: the submenu flag goes to lstMenu and an
    ''' indented caption row goes to grdPermissões, which then gets "Sim" written on it. Callers
    ''' must assign the fields first, since this routine takes no parameters.
    ''' </summary>
    Public Sub AdicionaMenu()

        ' The flag is appended to lstMenu, a list kept separate from the grid, so each call adds
        ' one item to each and their positions stay aligned.
        frmMontaMenus.lstMenu.AddItem(locEMenu)
        ' Indentation is five spaces per level; for example locNrNivel 3 prefixes 15 spaces, and
        ' level 0 adds the caption unindented.
        frmMontaMenus.grdPermissões.AddItem(Space(locNrNivel * 5) & locCaption)
        ' Moves the current row on by one. Since every call appends exactly one row and advances
        ' exactly one, the cursor lands on the row just added as long as it was left on the
        ' previous new row.
        frmMontaMenus.grdPermissões.Row = frmMontaMenus.grdPermissões.Row + 1
        ' The current cell of the new row starts as "Sim" for every entry added through here.
        frmMontaMenus.grdPermissões.Text = "Sim"

    End Sub

End Module
