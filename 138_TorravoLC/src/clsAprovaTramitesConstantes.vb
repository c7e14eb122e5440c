''' <summary>
''' Holds Portuguese labels for document kinds in shared fields that are neither Const nor ReadOnly,
''' so any code can reassign them. PEDIDO_EMPENHO and PEDIDO_EMPENHO_RP hold the same text, as do
''' the two complementary fields, so a label alone cannot tell these pairs apart.
''' </summary>
Public Class clsAprovaTramitesConstantes
    Public Shared CONTRATO As String = "Contrato"
    Public Shared REQUISICAO_RP As String = "Requisição para Pedido de Empenho"
    Public Shared PEDIDO_EMPENHO As String = "Pedido de Empenho"
    Public Shared PEDIDO_EMPENHO_RP As String = "Pedido de Empenho"
    Public Shared PEDIDO_EMPENHO_COMPLEMENTAR_RP As String = "Pedido de Empenho Complementar"
    Public Shared PEDIDO_EMPENHO_COMPLEMENTAR As String = "Pedido de Empenho Complementar"
    Public Shared AUTORIZA_COMPRA_SERVICO As String = "Autorização de Compras ou Ordem Execução de Serviço"
    Public Shared TERMO_ADITIVO As String = "Termo Aditivo"
End Class
