''' <summary>
''' Fixes the printing formatter's version string and two numbering schemes for printed output: one
''' for the data queries a printed document can draw on, the other for the document types each
''' process kind prints. Nothing here runs; the integer values themselves are the contract, so
''' stored or compared numbers depend on them staying fixed. In enuImpressaoTipoDoc, a member
''' without an explicit value takes the previous member's value plus one. The explicit values
''' restart blocks out of order and leave gaps.
''' </summary>
Public Module modDefsImpressao

#Region "Constantes"
    Public Const CNT_VERSAO_FORMATADOR As String = "8.0"
#End Region

#Region "Enumeradores"
    ''' <summary>
    ''' Every member is numbered explicitly and the sequence has gaps (8, 11 to 15, 19 to 21 and
    ''' more). A new member needs its own value; left implicit, it would take the previous member
    ''' plus one and could collide with an existing number.
    ''' </summary>
    Enum enuImpressaoQuery

        CondicaoPagamento = 7
        Despesa = 9
        DispensaInexigibilidade = 10
        FonteRecurso = 16
        Fornecedor = 17
        FornecedorQualificacao = 18
        Habilitacao = 22
        IndiceReajuste = 23
        ItemObjeto = 26
        Parecer = 33
        Prefeitura = 36
        ProcessoDespesa = 37
        ProcessoExtraOrcamentario = 38
        ProcessoLicitatorio = 40
        Proposta = 44
        RegimeContratacao = 47
        TermoAditivo = 51
        TipoLicitacao = 52
        IndiceAtualizacao = 62
        FornecedorQuery = 63
        ValorTotalItemObjeto = 64
        ProcessoPesquisa = 65
        ItemPesquisa = 66
        OrgaoProcesso = 68
        ItemDespesa = 69
        SolicitacaoReservaRecurso = 70
        ValoresTotaisFornecedor = 71
        Pedido_Empenho_RP = 77
        Ata = 78

        Despesa_Pesquisa = 88
        ItemDespesa_Pesquisa = 90
        MovimentoIntegracao = 99
        ValorTotalReservado = 101
        ItensContaExtraOrcamentaria = 109

        DadosContrato = 119 'RelatorioContratos
        ValorTotalLoteCotacaoItemObjeto = 125

        DadosCredenciamento = 139
        DadosContratoRep = 140 'RelatorioContratos
        EmpateFicto = 141
        Transferencia = 142
        ItensTransferencia = 143
        PublicacaoContrato = 144
        ItemPesquisaDespesa = 145

        'Inscon ================================================
        INSCON_ItemDespesa = 146
        INSCON_FonteRecurso = 147
        INSCON_Despesa = 148
        INSCON_ProcessoDespesa = 149
        INSCON_Orgao = 150
        ItemPedidoEmpenho = 151
        ItemInstrumentoContratual = 152

        TabelaPedidoEmpenho = 153
        AnulacaoPedidoEmpenho = 154
        ItemAnulacaoPedidoEmpenho = 155
        TabelaAnulacaoPedidoEmpenho = 156

        ''' <summary>
        ''' Set well above the highest regular member (156), so it stays clear of the running
        ''' sequence.
        ''' </summary>
        CampoInformativo = 9999 'Apenas campo da tabela sem relaão com outras 
        '=======================================================
    End Enum

    'Enumerador com os tipos de documentos de origem de impressão
    Enum enuImpressaoTipoDoc
        'Módulo Licitação
        DISPENSA_POR_LIMITE_Justificativa = 2
        ''' <summary>
        ''' Implicit numbering: this member is 3 and Parecer_Juridico is 4. The explicit 6 then
        ''' skips 5, so Extrato_de_Justificativa is 7 and Habilitacao is 8.
        ''' </summary>
        DISPENSA_POR_LIMITE_Solicitacao_de_Reserva_de_Recurso
        DISPENSA_POR_LIMITE_Parecer_Juridico
        DISPENSA_POR_LIMITE_Dispensa_de_Reserva_de_Recurso = 6
        DISPENSA_POR_LIMITE_Extrato_de_Justificativa
        DISPENSA_POR_LIMITE_Habilitacao

        ''' <summary>
        ''' Runs 10 to 13, then jumps to 15 and 16, leaving 14 unused.
        ''' </summary>
        DISPENSA_POR_JUSTIFICATIVA_Justificativa = 10
        DISPENSA_POR_JUSTIFICATIVA_Habilitacao
        DISPENSA_POR_JUSTIFICATIVA_Solicitacao_de_Reserva_de_Recurso
        DISPENSA_POR_JUSTIFICATIVA_Parecer_Juridico
        DISPENSA_POR_JUSTIFICATIVA_Dispensa_Reserva_de_Recurso = 15
        DISPENSA_POR_JUSTIFICATIVA_Extrato_de_Justificativa

        ''' <summary>
        ''' Runs 18 to 21, then 23 and 24, the same shape as the two waiver blocks above.
        ''' </summary>
        INEXIGIBILIDADE_Justificativa = 18
        INEXIGIBILIDADE_Habilitacao
        INEXIGIBILIDADE_Solicitacao_de_Reserva_de_Recurso
        INEXIGIBILIDADE_Parecer_Juridico
        INEXIGIBILIDADE_Dispensa_Reserva_de_Recurso = 23
        INEXIGIBILIDADE_Extrato_de_Justificativa

        ''' <summary>
        ''' Five per modality from here: Concorrencia 26 to 30, Tomada de Preço 32 to 36, Convite 38
        ''' to 43 with its extra Edital_de_Convocacao, Concurso 45 to 49. Leilão takes 51, 52, 54
        ''' and 55.
        ''' </summary>
        CONCORRENCIA_Edital = 26
        CONCORRENCIA_Edital_Habilitacao
        CONCORRENCIA_Solicitacao_de_Reserva_de_Recurso
        CONCORRENCIA_Laudo_de_Analise_Juridica
        CONCORRENCIA_Aviso_de_Licitacao
        TOMADA_DE_PRECO_Edital = 32
        TOMADA_DE_PRECO_Edital_Habilitacao
        TOMADA_DE_PRECO_Solicitacao_de_Reserva_de_Recurso
        TOMADA_DE_PRECO_Laudo_de_Analise_Juridica
        TOMADA_DE_PRECO_Aviso_de_Licitacao
        CONVITE_Edital = 38
        CONVITE_Edital_Habilitacao
        CONVITE_Solicitacao_de_Reserva_de_Recurso
        CONVITE_Laudo_de_Analise_Juridica
        CONVITE_Aviso_de_Licitacao
        CONVITE_Edital_de_Convocacao
        CONCURSO_Edital = 45
        CONCURSO_Edital_Habilitacao
        CONCURSO_Solicitacao_de_Reserva_de_Recurso
        CONCURSO_Laudo_de_Analise_Juridica
        CONCURSO_Aviso_de_Licitacao
        LEILAO_Edital = 51
        LEILAO_Edital_Habilitacao
        LEILAO_Laudo_de_Analise_Juridica = 54
        LEILAO_Aviso_de_Licitacao
        ALIENACAO_DE_BENS_Edital_Concorrencia = 57
        ALIENACAO_DE_BENS_Edital_Habilitacao_Concorrencia
        ALIENACAO_DE_BENS_Edital_Tomada_de_Preco
        ''' <summary>
        ''' The explicit 60 equals what implicit numbering would give after 59, so it changes
        ''' nothing. The next explicit value, 62, skips 61.
        ''' </summary>
        ALIENACAO_DE_BENS_Edital_Habilitacao_Tomada_de_Preco = 60
        ALIENACAO_DE_BENS_Laudo_de_Analise_Juridica = 62
        ALIENACAO_DE_BENS_Aviso_de_Licitacao
        ''' <summary>
        ''' Implicit numbering gives 69 to 79 down to Requisicao_de_Compras. The three that follow
        ''' are set explicitly to 121, 131 and 132, far from the block.
        ''' </summary>
        ABERTURA_E_JULGAMENTO_Parecer_Tecnico = 69
        ABERTURA_E_JULGAMENTO_Parecer_Juridico
        ABERTURA_E_JULGAMENTO_Extrato_de_Recursos_Administrativos
        ABERTURA_E_JULGAMENTO_Extrato_de_Anulacao
        ABERTURA_E_JULGAMENTO_Extrato_de_Revogacao
        ABERTURA_E_JULGAMENTO_Dispensa_Reserva_de_Recurso
        ABERTURA_E_JULGAMENTO_Adjudicacao
        ABERTURA_E_JULGAMENTO_Homologacao
        ABERTURA_E_JULGAMENTO_Ata
        ABERTURA_E_JULGAMENTO_Valores_das_Licitacoes
        ABERTURA_E_JULGAMENTO_Requisicao_de_Compras
        ABERTURA_E_JULGAMENTO_Ata_de_Registro_de_Preco = 121
        ABERTURA_E_JULGAMENTO_Licitacao_Deserta = 131
        ABERTURA_E_JULGAMENTO_Licitacao_Frustrada = 132
        ''' <summary>
        ''' Counts 81 (Contrato) to 87 (Pedido_de_Empenho). The later contract documents are
        ''' scattered explicitly over 122 to 153.
        ''' </summary>
        CONTRATO_Contrato = 81
        CONTRATO_Carta_Contrato
        CONTRATO_Autorizacao_de_Compra
        CONTRATO_Ordem_de_Execucao_de_Servico
        CONTRATO_Extrato_de_Termo_Aditivo
        CONTRATO_Extrato_de_Rescisao
        CONTRATO_Pedido_de_Empenho
        CONTRATO_Extrato_de_Suspensao_de_Contrato = 122
        CONTRATO_Reajuste_de_Contrato = 123
        CONTRATO_Anulacao_de_Pedido_de_Empenho_por_Valor = 130
        CONTRATO_Pedido_de_Empenho_Concessao = 143
        CONTRATO_Contrato_Cessao_de_Uso = 144
        CONTRATO_Anulacao_de_Pedido_de_Empenho = 153
        FORNECEDOR_Edital_de_Chamamento = 89
        FORNECEDOR_Certificado_de_Fornecedor
        FORNECEDOR_Atestado_de_Capacidade_Tecnica
        RECIBO_DE_ENTREGA_Edital_e_Elementos = 118
        RECIBO_DE_ENTREGA_Convite
        RECIBO_DE_ENTREGA_Pesquisa_de_Precos
        DOCUMENTOS_DE_CONCESSAO_Documentos_de_Concessao = 141
        ''' <summary>
        ''' Occupies 148 to 152, just before Anulacao_de_Pedido_de_Empenho's 153.
        ''' </summary>
        CREDENCIAMENTO_Edital = 148
        CREDENCIAMENTO_Habilitacao
        CREDENCIAMENTO_Solicitacao_de_Reserva_de_Recurso
        CREDENCIAMENTO_Parecer_Juridico
        CREDENCIAMENTO_Dispensa_Reserva_de_Recurso


        ''' <summary>
        ''' Twenty-four members counting up from 93, so the last,
        ''' Licitacao_Fracassada_por_Inabilitacao, is 116. The next used value is the receipt
        ''' block's 118.
        ''' </summary>
        MODELOS_Processo_Adm_Inicial_de_Licitacao = 93
        MODELOS_Processo_Adm_Inicial_de_Dispensa_Inexigibilidade
        MODELOS_Processo_Adm_Inicial_de_Alienacao_de_Bens
        MODELOS_Comissao_Especial_de_Licitacao
        MODELOS_Comissao_Permanente_de_Licitacao
        MODELOS_Termo_de_Avaliacao_Previa
        MODELOS_Homologacao_da_Avaliacao_Previa
        MODELOS_Autorizacao_Legislativa_para_Alienacao
        MODELOS_Designacao_de_Leiloeiro_Administrativo
        MODELOS_Nomeacao_de_Leiloeiro_Oficial
        MODELOS_Cronograma_Fisico
        MODELOS_Cronograma_Financeiro
        MODELOS_Cronograma_Fisico_Financeiro
        MODELOS_Contrato_de_Execucao_de_Obra
        MODELOS_Contrato_de_Rotina
        MODELOS_Aditivo_Contratual
        MODELOS_Rescisao_Amigavel
        MODELOS_Termo_de_Renuncia
        MODELOS_Compras_Servicos_Obras
        MODELOS_Leilao
        MODELOS_Alienacao
        MODELOS_Licitacao_Deserta
        MODELOS_Licitacao_Fracassada_por_Desclassificacao
        MODELOS_Licitacao_Fracassada_por_Inabilitacao

        ''' <summary>
        ''' Runs 124 to 129, picking up right after the contract documents at 122 and 123.
        ''' </summary>
        PREGAO_Edital_do_Pregao = 124
        PREGAO_Edital_Habilitacao
        PREGAO_Solicitacao_de_Reserva_de_Recurso
        PREGAO_Laudo_de_Analise_Juridica
        PREGAO_Aviso_de_Licitacao
        PREGAO_Edital_de_Convocacao
        REQUISICAO_Solicitacao_Dispensa_de_Reserva_de_Recurso = 135

        ''' <summary>
        ''' Has the same value, 79, as ABERTURA_E_JULGAMENTO_Requisicao_de_Compras. The two members
        ''' therefore compare equal, and a stored 79 cannot tell them apart.
        ''' </summary>
        REQUISICAO_Requisicao = 79

        TRANSFERENCIA_DE_ITENS_ENTRE_ORGAOS_Transferencia_de_Itens_entre_Orgaos = 145
    End Enum
#End Region


End Module
