''' <summary>
''' Holds two groups of plain properties: a unit code, Codigo, Descricao and Ordem, then a unit,
''' year, empenho number, sequence and dates. DataEmisaoDocumentoLiquidacao is a String, not a
''' DateTime, so it is kept unparsed.
''' </summary>
Public Class OrdemCronologicaPublicacaoViewModel

    Public Property CodigoUnidadeGestoraOrdemCronologica As Short
    Public Property Codigo As Integer
    Public Property Descricao As String
    Public Property Ordem As Short

    Public Property CodigoUnidadeGestora As Short
    Public Property AnoEmissao As Short
    Public Property NumeroEmpenho As String
    Public Property NumeroSequenciaLiquidacao As Integer
    Public Property DataVencimento As DateTime
    Public Property DataLiquidacao As DateTime
    Public Property DataEmisaoDocumentoLiquidacao As String
    Public Property TipoDocumento As Integer
End Class
