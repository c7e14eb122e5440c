''' <summary>
''' Subclass of clsFormataQuery_AS with four numbered loaders, CarregaQuery29 to CarregaQuery32,
''' each passing one fixed identifier and its caption to the inherited AtribuiDadosQuery.
''' </summary>
Public Class clsFormataQuery_CM
  Inherits clsFormataQuery_AS

  Public Sub New()
    Call MyBase.New()
  End Sub

#Region "Funções de Carregamento das Queries"

  'Elaboracao
  Overloads Sub CarregaQuery29()
    ' Identifier first, readable caption second; every loader below keeps that argument order.
    AtribuiDadosQuery("OrgaosPedidoCompra", "Órgãos do Pedido de Compra")
  End Sub

  'ExecucaoRecebimento
  Overloads Sub CarregaQuery30()
    AtribuiDadosQuery("CancelamentoTransferencia", "Cancelamento Transferência")
  End Sub

  Overloads Sub CarregaQuery31()
    AtribuiDadosQuery("CancelamentoTransferenciaDetMaterial", "Cancelamento Transferência - Detalhes (Materiais)")
  End Sub

  Overloads Sub CarregaQuery32()
    AtribuiDadosQuery("CancelamentoTransferenciaDetLote", "Cancelamento Transferência - Detalhes (Lotes)")
  End Sub
#End Region

End Class
