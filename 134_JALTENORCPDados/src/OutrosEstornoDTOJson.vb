' Two flat records, EstornoSubEmpenhoJson and EstornoPagamentoEmpenhoJson, share numeroEmpenho,
' numeroSubempenho and unidadeOrcamentaria as keys. Every date and value is a String, so no format
' or number check happens here and parsing is left to whoever reads them.
Imports Newtonsoft.Json

Public Class EstornoSubEmpenhoJson
    Public Property dataEstornoSubempenho As String
    Public Property descricaoMotivoEstorno As String
    Public Property numeroEmpenho As String
    Public Property numeroEstornoSubempenho As String
    Public Property numeroSubempenho As String
    Public Property unidadeOrcamentaria As String
    Public Property valorEstornoSubempenho As String
End Class

Public Class EstornoPagamentoEmpenhoJson

    Public Property dataEstorno As String
    Public Property dataPagamento As String
    Public Property numeroEmpenho As String
    Public Property numeroSubempenho As String
    Public Property unidadeOrcamentaria As String
    Public Property valorEstornoPagamento As String

End Class
