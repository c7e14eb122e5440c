' Maps a procurement process to one of six route types, and maps each procedural step to its order
' number within that route. RetornaCodigoRoteiroProcesso classifies a process by its process type,
' modality, price-registration flag and governing law. Each private RetornaNumeroOrdemTramite_
' function calls it and picks the step's number for the resulting route, returning 0 when the step
' is not part of that route. RetornaNumeroOrdemTramiteProcesso dispatches from the generic step
' enum to those functions, while requisition steps use a fixed table that needs no process. The
' per-route enums repeat the same numbers with display labels, and no member keeps state between
' calls.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports SUControls

Public Class clsTramiteProcessoService

#Region "Tipos enumerados"

    ''' <summary>
    ''' Order numbers for the requisition route; they match the values
    ''' RetornaNumeroOrdemTramiteRequisicao returns, spaced by 10.
    ''' </summary>
    Public Enum enuTramiteRoteiroRequisicao
        <EnumValue("Requisição de Contratação")> RequisicaoContratacao = 10
        <EnumValue("Coleta de Preços")> ColetaPreco = 20
        <EnumValue("Reserva de Recurso")> ReservaRecurso = 30
        <EnumValue("Formalização da Requisição")> FormalizacaoRequisicao = 40
    End Enum

    ''' <summary>
    ''' Step order for the dispensable route. The values equal the Dispensavel cases of the private
    ''' lookups, so changing a number here without changing the matching function makes the two
    ''' disagree. TermoAditivo at 115 sits between Contrato (110) and PedidoEmpenho (120) without
    ''' renumbering.
    ''' </summary>
    Public Enum enuTramiteRoteiroDispensavel
        <EnumValue("Processo")> Processo = 50
        <EnumValue("Documentos para Habilitação")> DocumentacaoHabilitacao = 60
        <EnumValue("Reserva de Recurso")> ReservaRecurso = 70
        <EnumValue("Proposta")> Proposta = 80
        <EnumValue("Adjudicação")> Adjudicacao = 90
        <EnumValue("Deliberação Superior")> DeliberacaoSuperior = 100
        <EnumValue("Contrato")> Contrato = 110
        <EnumValue("Termo Aditivo")> TermoAditivo = 115
        <EnumValue("Pedido de Empenho")> PedidoEmpenho = 120
        <EnumValue("Pedido de Empenho Complementar")> PedidoEmpenhoComplementar = 130
        <EnumValue("Autorização de Compras ou Ordem Execução de Serviço")> AutorizacaoCompraOrdemExecucaoServico = 140
    End Enum

    ''' <summary>
    ''' Step order for the plain pregão route, matching the Pregao cases of the private lookups. It
    ''' is the only route with HabilitacaoLances and LancesPregao, and its DispensaReserva (210)
    ''' comes after AutorizacaoCompraOrdemExecucaoServico (200) rather than before Contrato.
    ''' </summary>
    Public Enum enuTramiteRoteiroPregao
        <EnumValue("Processo")> Processo = 50
        <EnumValue("Documentos para Habilitação")> DocumentacaoHabilitacao = 60
        <EnumValue("Reserva de Recurso")> ReservaRecurso = 70
        <EnumValue("Publicação")> Publicacao = 80
        <EnumValue("Credenciamento")> Credenciamento = 90
        <EnumValue("Proposta")> Proposta = 100
        <EnumValue("Habilitação para Lances")> HabilitacaoLances = 110
        <EnumValue("Lances do Pregão")> LancesPregao = 120
        <EnumValue("Habilitação")> Habilitacao = 130
        <EnumValue("Adjudicação")> Adjudicacao = 140
        <EnumValue("Homologação")> Homologacao = 150
        <EnumValue("Ata")> Ata = 160
        <EnumValue("Contrato")> Contrato = 170
        <EnumValue("Termo Aditivo")> TermoAditivo = 175
        <EnumValue("Pedido de Empenho")> PedidoEmpenho = 180
        <EnumValue("Pedido de Empenho Complementar")> PedidoEmpenhoComplementar = 190
        <EnumValue("Autorização de Compras ou Ordem Execução de Serviço")> AutorizacaoCompraOrdemExecucaoServico = 200
        <EnumValue("Dispensa de Reserva")> DispensaReserva = 210
    End Enum

    ''' <summary>
    ''' Step order for the registered-price pregão route, matching the PregaoRegistroPreco cases. It
    ''' has no ReservaRecurso (70 is Publicacao here), puts Ata (120) before Adjudicacao (130), and
    ''' is the only route with ManutencaoPreco and RequisicaoPedidoEmpenho.
    ''' </summary>
    Public Enum enuTramiteRoteiroPregaoRegistroPreco
        <EnumValue("Processo")> Processo = 50
        <EnumValue("Documentos para Habilitação")> DocumentacaoHabilitacao = 60
        <EnumValue("Publicação")> Publicacao = 70
        <EnumValue("Comissão de Licitação")> ComissaoLicitacao = 80
        <EnumValue("Credenciamento")> Credenciamento = 90
        <EnumValue("Proposta")> Proposta = 100
        <EnumValue("Habilitação")> Habilitacao = 110
        <EnumValue("Ata")> Ata = 120
        <EnumValue("Adjudicação")> Adjudicacao = 130
        <EnumValue("Homologação")> Homologacao = 140
        <EnumValue("Contrato")> Contrato = 150
        <EnumValue("Termo Aditivo")> TermoAditivo = 155
        <EnumValue("Manutenção de Preços")> ManutencaoPreco = 160
        <EnumValue("Requisição para Pedido de Empenho")> RequisicaoPedidoEmpenho = 170
        <EnumValue("Pedido de Empenho")> PedidoEmpenho = 180
        <EnumValue("Pedido de Empenho Complementar")> PedidoEmpenhoComplementar = 190
        <EnumValue("Autorização de Compras ou Ordem Execução de Serviço")> AutorizacaoCompraOrdemExecucaoServico = 200
    End Enum

    ''' <summary>
    ''' Step order for the licitatório route, matching the Licitatorio cases. Here Habilitacao (120)
    ''' precedes Proposta (130) and Ata (140) precedes Adjudicacao, whereas the Lei 14.133 route
    ''' below reverses both.
    ''' </summary>
    Public Enum enuTramiteRoteiroLicitacao
        <EnumValue("Processo")> Processo = 50
        <EnumValue("Reserva de Recurso")> ReservaRecurso = 60
        <EnumValue("Documentos para Habilitação")> DocumentacaoHabilitacao = 70
        <EnumValue("Publicação")> Publicacao = 80
        <EnumValue("Recibo de Entrega")> ReciboEntrega = 90
        <EnumValue("Comissão de Licitação")> ComissaoLicitacao = 100
        <EnumValue("Lista de Presença")> ListaPresenca = 110
        <EnumValue("Habilitação")> Habilitacao = 120
        <EnumValue("Proposta")> Proposta = 130
        <EnumValue("Ata")> Ata = 140
        <EnumValue("Adjudicação")> Adjudicacao = 150
        <EnumValue("Homologação")> Homologacao = 160
        <EnumValue("Dispensa de Reserva")> DispensaReserva = 170
        <EnumValue("Contrato")> Contrato = 180
        <EnumValue("Termo Aditivo")> TermoAditivo = 185
        <EnumValue("Pedido de Empenho")> PedidoEmpenho = 190
        <EnumValue("Pedido de Empenho Complementar")> PedidoEmpenhoComplementar = 200
        <EnumValue("Autorização de Compras ou Ordem Execução de Serviço")> AutorizacaoCompraOrdemExecucaoServico = 210
    End Enum

    ''' <summary>
    ''' Step order for the Lei 14.133 licitatório route. It keeps the same numbers as the route
    ''' above from DispensaReserva (170) onward, but Comissão de Licitação (80) comes before
    ''' Publicação (90), Proposta (120) before Habilitação (130), and Ata (160) after Homologação.
    ''' </summary>
    Public Enum enuTramiteRoteiroLicitacaoLei14133
        <EnumValue("Processo")> Processo = 50
        <EnumValue("Reserva de Recurso")> ReservaRecurso = 60
        <EnumValue("Documentos para Habilitação")> DocumentacaoHabilitacao = 70
        <EnumValue("Comissão de Licitação")> ComissaoLicitacao = 80
        <EnumValue("Publicação")> Publicacao = 90
        <EnumValue("Recibo de Entrega")> ReciboEntrega = 100
        <EnumValue("Lista de Presença")> ListaPresenca = 110
        <EnumValue("Proposta")> Proposta = 120
        <EnumValue("Habilitação")> Habilitacao = 130
        <EnumValue("Adjudicação")> Adjudicacao = 140
        <EnumValue("Homologação")> Homologacao = 150
        <EnumValue("Ata")> Ata = 160
        <EnumValue("Dispensa de Reserva")> DispensaReserva = 170
        <EnumValue("Contrato")> Contrato = 180
        <EnumValue("Termo Aditivo")> TermoAditivo = 185
        <EnumValue("Pedido de Empenho")> PedidoEmpenho = 190
        <EnumValue("Pedido de Empenho Complementar")> PedidoEmpenhoComplementar = 200
        <EnumValue("Autorização de Compras ou Ordem Execução de Serviço")> AutorizacaoCompraOrdemExecucaoServico = 210
    End Enum

    ''' <summary>
    ''' Route-independent step key passed to RetornaNumeroOrdemTramiteProcesso and
    ''' RetornaNumeroOrdemTramiteRequisicao. Members have no explicit values, so they number 0
    ''' upward in alphabetical order (Adjudicacao = 0). These values are not order numbers; the
    ''' order comes only from the lookup functions.
    ''' </summary>
    Public Enum enuTramiteRoteiro
        <EnumValue("Adjudicação")> Adjudicacao
        <EnumValue("Ata")> Ata
        <EnumValue("Autorização de Compras ou Ordem Execução de Serviço")> AutorizacaoCompraOrdemExecucaoServico
        <EnumValue("Coleta de Preços")> ColetaPreco
        <EnumValue("Comissão de Licitação")> ComissaoLicitacao
        <EnumValue("Contrato")> Contrato
        <EnumValue("Credenciamento")> Credenciamento
        <EnumValue("Deliberação Superior")> DeliberacaoSuperior
        <EnumValue("Dispensa de Reserva")> DispensaReserva
        <EnumValue("Documentos para Habilitação")> DocumentacaoHabilitacao
        <EnumValue("Formalização da Requisição")> FormalizacaoRequisicao
        <EnumValue("Habilitação")> Habilitacao
        <EnumValue("Habilitação para Lances")> HabilitacaoLances
        <EnumValue("Homologação")> Homologacao
        <EnumValue("Lances do Pregão")> LancesPregao
        <EnumValue("Lista de Presença")> ListaPresenca
        <EnumValue("Manutenção de Preços")> ManutencaoPreco
        <EnumValue("Pedido de Empenho")> PedidoEmpenho
        <EnumValue("Pedido de Empenho Complementar")> PedidoEmpenhoComplementar
        <EnumValue("Processo")> Processo
        <EnumValue("Proposta")> Proposta
        <EnumValue("Publicação")> Publicacao
        <EnumValue("Recibo de Entrega")> ReciboEntrega
        <EnumValue("Requisição de Contratação")> RequisicaoContratacao
        <EnumValue("Requisição para Pedido de Empenho")> RequisicaoPedidoEmpenho
        <EnumValue("Reserva de Recurso")> ReservaRecurso
        <EnumValue("Termo Aditivo")> TermoAditivo
    End Enum

    ''' <summary>
    ''' Starts at 1, so 0 is left free for RetornaCodigoRoteiroProcesso's "no route" result.
    ''' Requisicao is never returned by that function; it only appears in the combo list.
    ''' </summary>
    Public Enum enuRoteiro
        <EnumValue("Requisição")> Requisicao = 1
        <EnumValue("Dispensável")> Dispensavel
        <EnumValue("Pregão")> Pregao
        <EnumValue("Pregão - Registro de Preço")> PregaoRegistroPreco
        <EnumValue("Licitatório")> Licitatorio
        <EnumValue("Licitatório - Lei 14.133")> LicitatorioLei14133
    End Enum

#End Region

#Region "Constantes"
    ''' <summary>
    ''' Plain-string copies of the EnumValue labels used on the step enums; keep both in step if a
    ''' label changes.
    ''' </summary>
    Public Const CNT_ADJUDICACAO = "Adjudicação"
    Public Const CNT_ATA = "Ata"
    Public Const CNT_AUTORIZACAO_COMPRA_ORDEM_EXECUCAO_SERVICO = "Autorização de Compras ou Ordem Execução de Serviço"
    Public Const CNT_COLETA_PRECO = "Coleta de Preços"
    Public Const CNT_COMISSAO_LICITACAO = "Comissão de Licitação"
    Public Const CNT_CONTRATO = "Contrato"
    Public Const CNT_CREDENCIAMENTO = "Credenciamento"
    Public Const CNT_DELIBERACAO_SUPERIOR = "Deliberação Superior"
    Public Const CNT_DISPENSA_RESERVA = "Dispensa de Reserva"
    Public Const CNT_DOCUMENTOS_HABILITACAO = "Documentos para Habilitação"
    Public Const CNT_FORMALIZACAO_REQUISICAO = "Formalização da Requisição"
    Public Const CNT_HABILITACAO = "Habilitação"
    Public Const CNT_HABILITACAO_LANCES = "Habilitação para Lances"
    Public Const CNT_HOMOLOGACAO = "Homologação"
    Public Const CNT_LANCES_PREGAO = "Lances do Pregão"
    Public Const CNT_LISTA_PRESENCA = "Lista de Presença"
    Public Const CNT_MANUTENCAO_PRECO = "Manutenção de Preços"
    Public Const CNT_PEDIDO_EMPENHO = "Pedido de Empenho"
    Public Const CNT_PEDIDO_EMPENHO_COMPLEMENTAR = "Pedido de Empenho Complementar"
    Public Const CNT_PROCESSO = "Processo"
    Public Const CNT_PROPOSTA = "Proposta"
    Public Const CNT_PUBLICACAO = "Publicação"
    Public Const CNT_RECIBO_ENTREGA = "Recibo de Entrega"
    Public Const CNT_REQUISICAO_CONTRATACAO = "Requisição de Contratação"
    Public Const CNT_REQUISICAO_PEDIDO_EMPENHO = "Requisição para Pedido de Empenho"
    Public Const CNT_RESERVA_RECURSO = "Reserva de Recurso"
    Public Const CNT_TERMO_ADITIVO = "Termo Aditivo"

#End Region

#Region "Públicos"

    ''' <summary>
    ''' Appends the six routes in enum order, showing each label from BuscaDescricao and storing the
    ''' enum value as the item's data. It does not clear the combo, so calling it twice lists every
    ''' route twice.
    ''' </summary>
    Public Shared Sub CarregaComboRoteiro(comboBox As ISUComboBox)
        comboBox.AddItem(clsEnumValueUtils.BuscaDescricao(enuRoteiro.Requisicao))
        ' NewIndex points at the entry just added, so each ItemData assignment must follow its own
        ' AddItem before the next one.
        comboBox.ItemData(comboBox.NewIndex) = enuRoteiro.Requisicao

        comboBox.AddItem(clsEnumValueUtils.BuscaDescricao(enuRoteiro.Dispensavel))
        comboBox.ItemData(comboBox.NewIndex) = enuRoteiro.Dispensavel

        comboBox.AddItem(clsEnumValueUtils.BuscaDescricao(enuRoteiro.Pregao))
        comboBox.ItemData(comboBox.NewIndex) = enuRoteiro.Pregao

        comboBox.AddItem(clsEnumValueUtils.BuscaDescricao(enuRoteiro.PregaoRegistroPreco))
        comboBox.ItemData(comboBox.NewIndex) = enuRoteiro.PregaoRegistroPreco

        comboBox.AddItem(clsEnumValueUtils.BuscaDescricao(enuRoteiro.Licitatorio))
        comboBox.ItemData(comboBox.NewIndex) = enuRoteiro.Licitatorio

        comboBox.AddItem(clsEnumValueUtils.BuscaDescricao(enuRoteiro.LicitatorioLei14133))
        comboBox.ItemData(comboBox.NewIndex) = enuRoteiro.LicitatorioLei14133
    End Sub

    ''' <summary>
    ''' Classification order matters. Compra, Servico and Obra all map to Dispensavel. For a
    ''' Licitacao, the pregão modality is tested before the law, so a pregão under either law gets a
    ''' pregão route, split only by IsRegistroPreco. Example: Licitacao, Pregao, IsRegistroPreco
    ''' True returns 4 (PregaoRegistroPreco). A Licitacao that is not a pregão gets its route from
    ''' LeiLicitacao.
    ''' </summary>
    Public Shared Function RetornaCodigoRoteiroProcesso(processo As clsProcessoLicitatorio) As Short
        If (processo.cdTipoProcesso = enuTipoProcesso.Compra OrElse processo.cdTipoProcesso = enuTipoProcesso.Servico OrElse processo.cdTipoProcesso = enuTipoProcesso.Obra) Then
            Return enuRoteiro.Dispensavel
        ElseIf (processo.cdTipoProcesso = enuTipoProcesso.Licitacao) Then
            If (processo.cdTipoModalidade = enuTipoModalidade.Pregao) Then
                If (processo.IsRegistroPreco) Then
                    Return enuRoteiro.PregaoRegistroPreco
                Else
                    Return enuRoteiro.Pregao
                End If
            ElseIf processo.LeiLicitacao = enuLeiLicitacao.Licitacao8666 Then
                Return enuRoteiro.Licitatorio
            ElseIf processo.LeiLicitacao = enuLeiLicitacao.Licitacao1433 Then
                Return enuRoteiro.LicitatorioLei14133
            Else
                ' An unrecognised law yields 0, which every private lookup sends to Case Else, so
                ' all of its steps get order 0.
                Return 0
            End If
        Else
            ' Any other process type also gets 0 and therefore no step numbers.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Requisition steps need no process because that route has a single fixed layout: 10, 20, 30,
    ''' 40. ReservaRecurso here always returns 30, unlike the process lookup, which returns 60 or 70
    ''' depending on the route.
    ''' </summary>
    Public Shared Function RetornaNumeroOrdemTramiteRequisicao(tramiteRoteiro As enuTramiteRoteiro) As Short
        Select Case tramiteRoteiro
            Case enuTramiteRoteiro.RequisicaoContratacao
                Return 10
            Case enuTramiteRoteiro.ColetaPreco
                Return 20
            Case enuTramiteRoteiro.ReservaRecurso
                Return 30
            Case enuTramiteRoteiro.FormalizacaoRequisicao
                Return 40
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Dispatches a generic step to its per-step function, which then classifies the process
    ''' itself. Requisition-only steps (RequisicaoContratacao, ColetaPreco, FormalizacaoRequisicao)
    ''' fall to Case Else and get 0. Example: ReservaRecurso for a Servico process goes through
    ''' Dispensavel and returns 70. A result of 0 means the step does not belong to the process's
    ''' route.
    ''' </summary>
    Public Shared Function RetornaNumeroOrdemTramiteProcesso(processo As clsProcessoLicitatorio, tramiteRoteiro As enuTramiteRoteiro) As Short
        Select Case tramiteRoteiro
            Case enuTramiteRoteiro.Processo
                Return RetornaNumeroOrdemTramite_Processo(processo)
            Case enuTramiteRoteiro.DocumentacaoHabilitacao
                Return RetornaNumeroOrdemTramite_DocumentacaoHabilitacao(processo)
            Case enuTramiteRoteiro.ReservaRecurso
                Return RetornaNumeroOrdemTramite_ReservaRecurso(processo)
            Case enuTramiteRoteiro.Publicacao
                Return RetornaNumeroOrdemTramite_Publicacao(processo)
            Case enuTramiteRoteiro.ComissaoLicitacao
                Return RetornaNumeroOrdemTramite_ComissaoLicitacao(processo)
            Case enuTramiteRoteiro.ReciboEntrega
                Return RetornaNumeroOrdemTramite_ReciboEntrega(processo)
            Case enuTramiteRoteiro.ListaPresenca
                Return RetornaNumeroOrdemTramite_ListaPresenca(processo)
            Case enuTramiteRoteiro.Credenciamento
                Return RetornaNumeroOrdemTramite_Credenciamento(processo)
            Case enuTramiteRoteiro.Proposta
                Return RetornaNumeroOrdemTramite_Proposta(processo)
            Case enuTramiteRoteiro.Habilitacao
                Return RetornaNumeroOrdemTramite_Habilitacao(processo)
            Case enuTramiteRoteiro.HabilitacaoLances
                Return RetornaNumeroOrdemTramite_HabilitacaoLances(processo)
            Case enuTramiteRoteiro.LancesPregao
                Return RetornaNumeroOrdemTramite_LancesPregao(processo)
            Case enuTramiteRoteiro.Adjudicacao
                Return RetornaNumeroOrdemTramite_Adjudicacao(processo)
            Case enuTramiteRoteiro.DeliberacaoSuperior
                Return RetornaNumeroOrdemTramite_DeliberacaoSuperior(processo)
            Case enuTramiteRoteiro.Homologacao
                Return RetornaNumeroOrdemTramite_Homologacao(processo)
            Case enuTramiteRoteiro.Ata
                Return RetornaNumeroOrdemTramite_Ata(processo)
            Case enuTramiteRoteiro.ManutencaoPreco
                Return RetornaNumeroOrdemTramite_ManutencaoPreco(processo)
            Case enuTramiteRoteiro.DispensaReserva
                Return RetornaNumeroOrdemTramite_DispensaReserva(processo)
            Case enuTramiteRoteiro.RequisicaoPedidoEmpenho
                Return RetornaNumeroOrdemTramite_RequisicaoPedidoEmpenho(processo)
            Case enuTramiteRoteiro.PedidoEmpenho
                Return RetornaNumeroOrdemTramite_PedidoEmpenho(processo)
            Case enuTramiteRoteiro.PedidoEmpenhoComplementar
                Return RetornaNumeroOrdemTramite_PedidoEmpenhoComplementar(processo)
            Case enuTramiteRoteiro.Contrato
                Return RetornaNumeroOrdemTramite_Contrato(processo)
            Case enuTramiteRoteiro.TermoAditivo
                Return RetornaNumeroOrdemTramite_TermoAditivo(processo)
            Case enuTramiteRoteiro.AutorizacaoCompraOrdemExecucaoServico
                Return RetornaNumeroOrdemTramite_AutorizacaoCompraOrdemExecucaoServico(processo)
            Case Else
                Return 0
        End Select
    End Function

#End Region

#Region "Privados"

    ''' <summary>
    ''' Processo opens all five process routes at 50; only an unclassified process gets 0.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Processo(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 50
            Case enuRoteiro.PregaoRegistroPreco
                Return 50
            Case enuRoteiro.Pregao
                Return 50
            Case enuRoteiro.Licitatorio
                Return 50
            Case enuRoteiro.LicitatorioLei14133
                Return 50
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' 60 in the dispensable and pregão routes. Both licitatório routes use 70 because
    ''' ReservaRecurso takes 60 there.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_DocumentacaoHabilitacao(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 60
            Case enuRoteiro.PregaoRegistroPreco
                Return 60
            Case enuRoteiro.Pregao
                Return 60
            Case enuRoteiro.Licitatorio
                Return 70
            Case enuRoteiro.LicitatorioLei14133
                Return 70
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' No PregaoRegistroPreco case, so registered-price pregões return 0 for this step. In the
    ''' licitatório routes the reservation moves ahead of documentation, to 60.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_ReservaRecurso(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 70
            Case enuRoteiro.Pregao
                Return 70
            Case enuRoteiro.Licitatorio
                Return 60
            Case enuRoteiro.LicitatorioLei14133
                Return 60
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' The dispensable route has no publication step and gets 0. Lei 14.133 uses 90 because its
    ''' Comissão de Licitação comes first, at 80.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Publicacao(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.PregaoRegistroPreco
                Return 70
            Case enuRoteiro.Pregao
                Return 80
            Case enuRoteiro.Licitatorio
                Return 80
            Case enuRoteiro.LicitatorioLei14133
                Return 90
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Plain pregão and dispensable routes have no commission step. In the licitatório route it
    ''' follows publication and receipt (100); under Lei 14.133 it precedes publication (80).
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_ComissaoLicitacao(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.PregaoRegistroPreco
                Return 80
            Case enuRoteiro.Licitatorio
                Return 100
            Case enuRoteiro.LicitatorioLei14133
                Return 80
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Only the two licitatório routes have a delivery-receipt step: 90 after publication, or 100
    ''' under Lei 14.133, where publication sits at 90.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_ReciboEntrega(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Licitatorio
                Return 90
            Case enuRoteiro.LicitatorioLei14133
                Return 100
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Attendance list sits at 110 in both licitatório routes; every other route returns 0.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_ListaPresenca(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Licitatorio
                Return 110
            Case enuRoteiro.LicitatorioLei14133
                Return 110
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Credentialing exists only in the two pregão routes, both at 90.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Credenciamento(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Pregao
                Return 90
            Case enuRoteiro.PregaoRegistroPreco
                Return 90
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' The licitatório route numbers the proposal (130) after Habilitação (120); Lei 14.133 numbers
    ''' it before (120 versus 130). Both pregão routes use 100.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Proposta(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 80
            Case enuRoteiro.PregaoRegistroPreco
                Return 100
            Case enuRoteiro.Pregao
                Return 100
            Case enuRoteiro.Licitatorio
                Return 130
            Case enuRoteiro.LicitatorioLei14133
                Return 120
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' No dispensable case, so that route returns 0. In plain pregão, Habilitação (130) comes after
    ''' the bidding steps 110 and 120.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Habilitacao(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.PregaoRegistroPreco
                Return 110
            Case enuRoteiro.Pregao
                Return 130
            Case enuRoteiro.Licitatorio
                Return 120
            Case enuRoteiro.LicitatorioLei14133
                Return 130
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Only the plain pregão route has this step; the registered-price pregão returns 0.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_HabilitacaoLances(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Pregao
                Return 110
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Bidding rounds exist only in plain pregão, at 120, between HabilitacaoLances (110) and
    ''' Habilitacao (130).
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_LancesPregao(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Pregao
                Return 120
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Every process route has an adjudication step, but its position varies. Example: a
    ''' registered-price pregão gets 130, which falls after its Ata at 120.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Adjudicacao(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 90
            Case enuRoteiro.PregaoRegistroPreco
                Return 130
            Case enuRoteiro.Pregao
                Return 140
            Case enuRoteiro.Licitatorio
                Return 150
            Case enuRoteiro.LicitatorioLei14133
                Return 140
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Only the dispensable route has a superior-deliberation step, at 100, between Adjudicacao
    ''' (90) and Contrato (110).
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_DeliberacaoSuperior(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 100
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' The dispensable route has no homologation and returns 0. In each other route this step
    ''' follows Adjudicacao by 10.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Homologacao(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.PregaoRegistroPreco
                Return 140
            Case enuRoteiro.Pregao
                Return 150
            Case enuRoteiro.Licitatorio
                Return 160
            Case enuRoteiro.LicitatorioLei14133
                Return 150
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Ata comes before Adjudicacao in the registered-price pregão (120) and licitatório (140)
    ''' routes. It comes after Homologacao in plain pregão and Lei 14.133 (160).
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Ata(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.PregaoRegistroPreco
                Return 120
            Case enuRoteiro.Pregao
                Return 160
            Case enuRoteiro.Licitatorio
                Return 140
            Case enuRoteiro.LicitatorioLei14133
                Return 160
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Only the registered-price pregão has price maintenance, at 160, between TermoAditivo (155)
    ''' and RequisicaoPedidoEmpenho (170).
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_ManutencaoPreco(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.PregaoRegistroPreco
                Return 160
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Plain pregão places this last, at 210, after AutorizacaoCompraOrdemExecucaoServico. Both
    ''' licitatório routes place it at 170, before Contrato. The dispensable and registered-price
    ''' routes return 0.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_DispensaReserva(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Pregao
                Return 210
            Case enuRoteiro.Licitatorio
                Return 170
            Case enuRoteiro.LicitatorioLei14133
                Return 170
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Only the registered-price pregão has this step, at 170, just before PedidoEmpenho (180).
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_RequisicaoPedidoEmpenho(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.PregaoRegistroPreco
                Return 170
            Case Else
                Return 0
        End Select
    End Function

#Region "Trâmite - Pedido de Empenho"

    ''' <summary>
    ''' Five process routes have this step. Registered-price and plain pregão share 180, both
    ''' licitatório routes share 190, and the dispensable route uses 120.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_PedidoEmpenho(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 120
            Case enuRoteiro.PregaoRegistroPreco
                Return 180
            Case enuRoteiro.Pregao
                Return 180
            Case enuRoteiro.Licitatorio
                Return 190
            Case enuRoteiro.LicitatorioLei14133
                Return 190
            Case Else
                Return 0
        End Select
    End Function

#End Region

#Region "Trâmite - Pedido de Empenho Complementar"

    ''' <summary>
    ''' In every route the complementary request is numbered 10 above PedidoEmpenho: 130, 190, 190,
    ''' 200, 200.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_PedidoEmpenhoComplementar(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 130
            Case enuRoteiro.PregaoRegistroPreco
                Return 190
            Case enuRoteiro.Pregao
                Return 190
            Case enuRoteiro.Licitatorio
                Return 200
            Case enuRoteiro.LicitatorioLei14133
                Return 200
            Case Else
                Return 0
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Contract position per route. TermoAditivo depends on it, since every route numbers the
    ''' amendment exactly 5 above this value.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_Contrato(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 110
            Case enuRoteiro.PregaoRegistroPreco
                Return 150
            Case enuRoteiro.Pregao
                Return 170
            Case enuRoteiro.Licitatorio
                Return 180
            Case enuRoteiro.LicitatorioLei14133
                Return 180
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Always Contrato plus 5 (115, 155, 175, 185, 185). That places the amendment between the
    ''' contract and the next step without shifting any other number.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_TermoAditivo(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 115
            Case enuRoteiro.PregaoRegistroPreco
                Return 155
            Case enuRoteiro.Pregao
                Return 175
            Case enuRoteiro.Licitatorio
                Return 185
            Case enuRoteiro.LicitatorioLei14133
                Return 185
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Always 10 above PedidoEmpenhoComplementar (140, 200, 200, 210, 210). It is the last step of
    ''' each route except plain pregão, where DispensaReserva (210) follows.
    ''' </summary>
    Private Shared Function RetornaNumeroOrdemTramite_AutorizacaoCompraOrdemExecucaoServico(processo As clsProcessoLicitatorio) As Short
        Select Case RetornaCodigoRoteiroProcesso(processo)
            Case enuRoteiro.Dispensavel
                Return 140
            Case enuRoteiro.PregaoRegistroPreco
                Return 200
            Case enuRoteiro.Pregao
                Return 200
            Case enuRoteiro.Licitatorio
                Return 210
            Case enuRoteiro.LicitatorioLei14133
                Return 210
            Case Else
                Return 0
        End Select
    End Function


#End Region

    ''' <summary>
    ''' Works from raw codes instead of a process object. A zero process type gives 1, and only a
    ''' Licitacao with the Pregao modality and price registration gives 3. Everything else gives 2,
    ''' including a plain pregão and any licitatório. Example: (Licitacao, Pregao, False) returns 2.
    ''' These 1, 2 and 3 are literals, not enuRoteiro members.
    ''' </summary>
    Public Shared Function RetornaIdTipoProcesso(codigoTipoProcesso As Short, codigoTipoModalidade As Short, registroPreco As Boolean) As Short
        If codigoTipoProcesso = 0 Then
            Return 1
        ElseIf codigoTipoProcesso = enuTipoProcesso.Licitacao AndAlso codigoTipoModalidade = enuTipoModalidade.Pregao AndAlso registroPreco = True Then
            Return 3
        Else
            Return 2
        End If
    End Function

End Class
