' PagamentoEmpenhoWebServiceViewModel holds one record with several dates and a list of
' DesembolsoPlanoUnicoWebServiceViewModel entries, each holding two account codes and a Double
' amount.
Imports System.Collections.Generic
Public Class PagamentoEmpenhoWebServiceViewModel

    Public Property UNIDADE_ORCAMENTARIA As String
    Public Property NUMERO_EMPENHO As Long
    Public Property DATA_PAGAMENTO As Date
    Public Property NUMERO_SUBEMPENHO As Long
    Public Property TIPO_RECURSO_ANTECIPADO As Short
    Public Property VALOR_PAGAMENTO As Double
    Public Property DATA_EXIGIBILIDADE As Date
    Public Property DATA_PUBLICACAO_JUSTIFICATIVA As Date
    Public Property DATA_PRAZO_FINAL_PRESTACAO_CONTA As Date
    ''' <summary>
    ''' The list starts empty for each new instance, so it is never Nothing unless reassigned, while
    ''' unset dates read as Date.MinValue.
    ''' </summary>
    Public Property LISTA_DESEMBOLSO_PLANO_UNICO As New List(Of DesembolsoPlanoUnicoWebServiceViewModel)

End Class

Public Class DesembolsoPlanoUnicoWebServiceViewModel

    Public Property CODIGO_CONTA_CONTABIL As String
    Public Property CODIGO_CONTA_CORRENTE As String
    Public Property VALOR_DESEMBOLSO As Double

End Class
