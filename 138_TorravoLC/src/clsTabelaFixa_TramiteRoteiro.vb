' Supplies the fixed steps of each processing route as rows of the TramiteRoteiro table. GetDados
' lists every step as a route number (cdRoteiro), an order position (nrOrdemTramite) and a text
' taken from a clsTramiteProcessoService enum through clsEnumValueUtils.BuscaDescricao; Item only
' packs those three values into a clsItem. Six routes are listed, and each takes its descriptions
' from its own enum: 1 Requisicao, 2 Dispensavel, 3 Pregao, 4 PregaoRegistroPreco, 5 Licitacao and
' 6 LicitacaoLei14133. The same order numbers recur in several routes, so rows are identified by
' the route and order pair declared in CamposKey.
Imports [AS].Comum

''' <summary>
''' The generic argument ties the base class to the nested clsItem type, whose three properties are
''' the values GetDados fills for every row.
''' </summary>
Public Class clsTabelaFixa_TramiteRoteiro
    Inherits clsTabelaFixa(Of clsTabelaFixa_TramiteRoteiro.clsItem)

    ''' <summary>
    ''' Table name returned by the Tabela override for the rows built in GetDados.
    ''' </summary>
    Private _Tabela As String = "TramiteRoteiro"
    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property


    ''' <summary>
    ''' Compound key: neither column alone is unique, because order 50 appears in routes 2 to 6 and
    ''' route 3 by itself holds eighteen steps. Every route and order pair, however, occurs only
    ''' once. The two names equal clsItem's cdRoteiro and nrOrdemTramite property names, so keep
    ''' them in step if either side is renamed.
    ''' </summary>
    Private _CamposKey As String() = {"cdRoteiro", "nrOrdemTramite"}
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            ' The route column comes first, which matches the order of the two numbers in each
            ' Item call.
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Within each route the order numbers rise by 10, which leaves gaps. In routes 2, 3, 4 and 6,
    ''' TermoAditivo sits at an order ending in 5 right after Contrato, for example 115 after 110 in
    ''' route 2 and 155 after 150 in route 4. Route 1 runs from 10 to 40, while routes 2 to 6 start
    ''' at 50. A step's position comes only from its literal order number and not from its enum.
    ''' Routes 5 and 6 put ReservaRecurso at 60 before DocumentacaoHabilitacao at 70, whereas routes
    ''' 2 and 3 place them the other way round.
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        'Carregando itens

        Dim itens() As clsItem = {Item(1, 10, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroRequisicao.RequisicaoContratacao)),
                                  Item(1, 20, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroRequisicao.ColetaPreco)),
                                  Item(1, 30, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroRequisicao.ReservaRecurso)),
                                  Item(1, 40, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroRequisicao.FormalizacaoRequisicao)),
                                  Item(2, 50, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.Processo)),
                                  Item(2, 60, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.DocumentacaoHabilitacao)),
                                  Item(2, 70, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.ReservaRecurso)),
                                  Item(2, 80, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.Proposta)),
                                  Item(2, 90, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.Adjudicacao)),
                                  Item(2, 100, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.DeliberacaoSuperior)),
                                  Item(2, 110, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.Contrato)),
                                  Item(2, 115, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.TermoAditivo)),
                                  Item(2, 120, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.PedidoEmpenho)),
                                  Item(2, 130, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.PedidoEmpenhoComplementar)),
                                  Item(2, 140, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroDispensavel.AutorizacaoCompraOrdemExecucaoServico)),
                                  Item(3, 50, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Processo)),
                                  Item(3, 60, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.DocumentacaoHabilitacao)),
                                  Item(3, 70, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.ReservaRecurso)),
                                  Item(3, 80, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Publicacao)),
                                  Item(3, 90, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Credenciamento)),
                                  Item(3, 100, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Proposta)),
                                  Item(3, 110, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.HabilitacaoLances)),
                                  Item(3, 120, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.LancesPregao)),
                                  Item(3, 130, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Habilitacao)),
                                  Item(3, 140, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Adjudicacao)),
                                  Item(3, 150, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Homologacao)),
                                  Item(3, 160, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Ata)),
                                  Item(3, 170, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.Contrato)),
                                  Item(3, 175, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.TermoAditivo)),
                                  Item(3, 180, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.PedidoEmpenho)),
                                  Item(3, 190, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.PedidoEmpenhoComplementar)),
                                  Item(3, 200, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.AutorizacaoCompraOrdemExecucaoServico)),
                                  Item(3, 210, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregao.DispensaReserva)),
                                  Item(4, 50, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Processo)),
                                  Item(4, 60, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.DocumentacaoHabilitacao)),
                                  Item(4, 70, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Publicacao)),
                                  Item(4, 80, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.ComissaoLicitacao)),
                                  Item(4, 90, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Credenciamento)),
                                  Item(4, 100, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Proposta)),
                                  Item(4, 110, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Habilitacao)),
                                  Item(4, 120, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Ata)),
                                  Item(4, 130, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Adjudicacao)),
                                  Item(4, 140, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Homologacao)),
                                  Item(4, 150, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.Contrato)),
                                  Item(4, 155, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.TermoAditivo)),
                                  Item(4, 160, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.ManutencaoPreco)),
                                  Item(4, 170, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.RequisicaoPedidoEmpenho)),
                                  Item(4, 180, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.PedidoEmpenho)),
                                  Item(4, 190, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.PedidoEmpenhoComplementar)),
                                  Item(4, 200, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroPregaoRegistroPreco.AutorizacaoCompraOrdemExecucaoServico)),
                                  Item(5, 50, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Processo)),
                                  Item(5, 60, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.ReservaRecurso)),
                                  Item(5, 70, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.DocumentacaoHabilitacao)),
                                  Item(5, 80, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Publicacao)),
                                  Item(5, 90, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.ReciboEntrega)),
                                  Item(5, 100, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.ComissaoLicitacao)),
                                  Item(5, 110, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.ListaPresenca)),
                                  Item(5, 120, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Habilitacao)),
                                  Item(5, 130, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Proposta)),
                                  Item(5, 140, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Ata)),
                                  Item(5, 150, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Adjudicacao)),
                                  Item(5, 160, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Homologacao)),
                                  Item(5, 170, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.DispensaReserva)),
                                  Item(5, 180, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.Contrato)),
                                  Item(5, 190, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.PedidoEmpenho)),
                                  Item(5, 200, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.PedidoEmpenhoComplementar)),
                                  Item(5, 210, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacao.AutorizacaoCompraOrdemExecucaoServico)),
                                  Item(6, 50, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Processo)),
                                  Item(6, 60, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.ReservaRecurso)),
                                  Item(6, 70, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.DocumentacaoHabilitacao)),
                                  Item(6, 80, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.ComissaoLicitacao)),
                                  Item(6, 90, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Publicacao)),
                                  Item(6, 100, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.ReciboEntrega)),
                                  Item(6, 110, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.ListaPresenca)),
                                  Item(6, 120, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Proposta)),
                                  Item(6, 130, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Habilitacao)),
                                  Item(6, 140, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Adjudicacao)),
                                  Item(6, 150, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Homologacao)),
                                  Item(6, 160, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Ata)),
                                  Item(6, 170, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.DispensaReserva)),
                                  Item(6, 180, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.Contrato)),
                                  Item(6, 185, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.TermoAditivo)),
                                  Item(6, 190, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.PedidoEmpenho)),
                                  Item(6, 200, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.PedidoEmpenhoComplementar)),
                                  Item(6, 210, clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuTramiteRoteiroLicitacaoLei14133.AutorizacaoCompraOrdemExecucaoServico))}

        ' Returns 85 rows: 4 for route 1, 11 for route 2, 18 for route 3, 17 each for routes 4 and
        ' 5, and 18 for route 6. The array is written route by route in ascending order, but the
        ' key is the pair of columns rather than the array position. A new step therefore needs a
        ' route, an order number unused in that route, and an enum member for its text; reusing an
        ' existing pair would repeat a key. Descriptions are fetched each time GetDados runs, so
        ' dsTramite follows whatever BuscaDescricao yields for the member at that moment.
        Return itens
    End Function

    ''' <summary>
    ''' Stores its three arguments unchanged and does no lookup or validation. A wrong route or
    ''' order number passed from GetDados goes straight into the row.
    ''' </summary>
    Private Function Item(cdRoteiro As Integer, nrOrdemTramite As Integer, dsTramite As String) As clsItem
        Dim novoItem As New clsItem With {.cdRoteiro = cdRoteiro, .nrOrdemTramite = nrOrdemTramite, .dsTramite = dsTramite}
        Return novoItem
    End Function

    ''' <summary>
    ''' Row shape for the TramiteRoteiro table. GetDados sets all three properties through Item, and
    ''' none of them is derived from another.
    ''' </summary>
    Public Class clsItem
        ''' <summary>
        ''' Route number, 1 to 6 in the listed rows. It is the first key column.
        ''' </summary>
        Public Property cdRoteiro As Integer
        ''' <summary>
        ''' Position of the step within its route and the second key column. Values are unique only
        ''' inside one route, so order 50 belongs to five different routes.
        ''' </summary>
        Public Property nrOrdemTramite As Integer
        ''' <summary>
        ''' Step text produced by BuscaDescricao for the route's enum member. Members with the same
        ''' name, such as Processo, are used in routes 2 to 6, each taken from a different enum.
        ''' </summary>
        Public Property dsTramite As String
    End Class

End Class
