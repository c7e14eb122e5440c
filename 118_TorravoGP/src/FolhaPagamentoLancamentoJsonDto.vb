' One payroll component line as JSON: its code, earning/deduction indicator and amount.
Imports Newtonsoft.Json

Public Class FolhaPagamentoLancamentoJSonDto

    <JsonProperty("codigoComponente")>
    Public Property CodigoComponente As String
    <JsonProperty("indicativoProventoDesconto")>
    Public Property IndicativoProventoDesconto As String
    <JsonProperty("valorComponente")>
    Public Property ValorComponente As Decimal

End Class
