''' <summary>
''' Records one liquidation of an empenho or sub-empenho and embeds its supporting documents; that
''' list starts empty rather than Nothing, while their count is a separate string the caller sets.
''' </summary>
Public Class LiquidacaoJson

    Public Property documentosComprobatorios As List(Of DocumentosComprobatoriosJson) = New List(Of DocumentosComprobatoriosJson)

    Public Property dataLiquidacao As String

    Public Property numeroEmpenho As String

    Public Property numeroSubempenho As String

    Public Property quantidadeRegistrosDocumentosComprobatoriosLiquidacao As String

    Public Property unidadeOrcamentaria As String

    Public Property valorLiquidacao As String

End Class
