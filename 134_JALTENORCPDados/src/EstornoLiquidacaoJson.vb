''' <summary>
''' Records a reversal of a liquidation, found by empenho, sub-empenho, budget unit and liquidation
''' date, with reversal date, reason and value.
''' </summary>
Public Class EstornoLiquidacaoJson

    Public Property dataEstorno As String

    Public Property dataLiquidacao As String

    Public Property descricaoMotivoEstorno As String

    Public Property numeroEmpenho As String

    Public Property numeroSubempenho As String

    Public Property unidadeOrcamentaria As String

    Public Property valorEstornoLiquidacao As String

End Class
