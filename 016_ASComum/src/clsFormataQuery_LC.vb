''' <summary>
''' Extends clsFormataQuery_AS with sixteen loaders, CarregaQuery141 through CarregaQuery156. Each
''' one is a single AtribuiDadosQuery call that hands the inherited routine a fixed identifier and a
''' Portuguese caption. The loaders keep no state of their own and only forward their pair of
''' strings.
''' </summary>
Public Class clsFormataQuery_LC
  Inherits clsFormataQuery_AS

  ''' <summary>
  ''' Only forwards to the base constructor; nothing is initialised here.
  ''' </summary>
  Public Sub New()
    Call MyBase.New()
  End Sub

#Region "Funções de Carregamento das Queries"

  'Elaboracao
  Overloads Sub CarregaQuery141()
    AtribuiDadosQuery("EmpateFicto", "Empate Ficto")
  End Sub

  'ContratosTransferencia
  Overloads Sub CarregaQuery142()
    AtribuiDadosQuery("Transferencia", "Transferência")
  End Sub

  'ContratosTransferencia
  Overloads Sub CarregaQuery143()
    AtribuiDadosQuery("ItensTransferencia", "Itens da Transferência")
  End Sub

  Overloads Sub CarregaQuery144()
    AtribuiDadosQuery("PublicacaoContrato", "Publicação do Contrato")
  End Sub

  Overloads Sub CarregaQuery145()
    AtribuiDadosQuery("ItemPesquisaDespesa", "Item da Pesquisa com Despesa")
  End Sub

  ''' <summary>
  ''' Loaders 146 to 150 pass INSCON-prefixed identifiers verbatim, and their captions all end with
  ''' the same suffix, so keep both strings consistent when adding another.
  ''' </summary>
  Overloads Sub CarregaQuery146()
    AtribuiDadosQuery("INSCONItemDespesa", "Itens Despesa - Instrumento Contratual")
  End Sub

  Overloads Sub CarregaQuery147()
    AtribuiDadosQuery("INSCONFonteRecurso", "Fonte Recurso - Instrumento Contratual")
  End Sub

  Overloads Sub CarregaQuery148()
    AtribuiDadosQuery("INSCONDespesa", "Despesa - Instrumento Contratual")
  End Sub

  Overloads Sub CarregaQuery149()
    AtribuiDadosQuery("INSCONProcessoDespesa", "Processo Despesa - Instrumento Contratual")
  End Sub

  Overloads Sub CarregaQuery150()
    AtribuiDadosQuery("INSCONOrgaoProcesso", "Órgãos Solicitantes - Instrumento Contratual")
  End Sub

  Overloads Sub CarregaQuery151()
    AtribuiDadosQuery("ItemPedidoEmpenho", "Itens do Pedido de Empenho")
  End Sub

  Overloads Sub CarregaQuery152()
    AtribuiDadosQuery("ItemInstrumentoContratual", "Itens do Instrumento Contratual")
  End Sub

  Overloads Sub CarregaQuery153()
    AtribuiDadosQuery("TabelaPedidoEmpenho", "Tabelas do Pedido de Empenho")
  End Sub

  ''' <summary>
  ''' Loaders 154 to 156 form a group whose identifiers all contain AnulacaoPedidoEmpenho, in
  ''' parallel with the PedidoEmpenho identifiers of 151 and 153.
  ''' </summary>
  Overloads Sub CarregaQuery154()
    AtribuiDadosQuery("AnulacaoPedidoEmpenho", "Anulação de Pedido de Empenho")
  End Sub

  Overloads Sub CarregaQuery155()
    AtribuiDadosQuery("ItemAnulacaoPedidoEmpenho", "Itens da Anulação de Pedido de Empenho")
  End Sub

  Overloads Sub CarregaQuery156()
    AtribuiDadosQuery("TabelaAnulacaoPedidoEmpenho", "Tabelas da Anulação de Pedido de Empenho")
  End Sub

#End Region

End Class
