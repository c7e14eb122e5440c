''' <summary>
''' Records a reversal of an empenho: its number, the reversal number, date, reason, reversed value
''' and budget unit.
''' </summary>
Public Class EstornoEmpenhoJson

    Public Property dataEstorno As String

    Public Property descricaoMotivoEstorno As String

    Public Property numeroEmpenho As String

    Public Property numeroEstorno As String

    Public Property unidadeOrcamentaria As String

    Public Property valorEstornoEmpenho As String

End Class
