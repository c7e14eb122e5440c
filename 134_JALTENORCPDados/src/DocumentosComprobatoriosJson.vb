''' <summary>
''' Describes one supporting document of a liquidation, tying its access key, type, date, number and
''' value to an empenho, sub-empenho and budget unit; LiquidacaoJson keeps a list of these.
''' </summary>
Public Class DocumentosComprobatoriosJson

    Public Property chaveAcesso As String

    Public Property codigoTipoDocumento As String

    Public Property dataDocumento As String

    Public Property dataLiquidacao As String

    Public Property numeroDocumento As String

    Public Property valorDocumento As String

    Public Property numeroEmpenho As String

    Public Property numeroSubempenho As String

    Public Property unidadeOrcamentaria As String

End Class
