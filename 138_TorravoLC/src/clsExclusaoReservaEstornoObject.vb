''' <summary>
''' Carries the values named by its properties as a plain data holder with no behaviour of its own.
''' The single constructor takes all fifteen values in the same order as the property declarations
''' and copies each one into the matching auto-property, without validation, defaults or conversion.
''' Every property keeps a public setter, so callers can still change any value after construction.
''' The two amounts are Decimal and the two record dates are Date. The unit, year, movement and
''' process-type codes are Short, while the reserve and process numbers are Integer.
''' </summary>
Public Class clsExclusaoReservaEstornoObject
    Public Property UnidadeGestora As Short
    Public Property NumeroReserva As Integer
    Public Property CodigoDespesa As Long
    Public Property CodigoFonte As Long
    Public Property CodigoAplicacao As Long
    Public Property ComposicaoDespesa As String
    Public Property DataReserva As Date
    Public Property DataEstorno As Date
    Public Property ValorReserva As Decimal
    Public Property ValorEstorno As Decimal
    Public Property Ano As Short
    Public Property TipoMovimento As Short
    Public Property NumeroProcesso As Integer
    Public Property AnoProcesso As Short
    Public Property TipoProcesso As Short

    Public Sub New(pUnidadeGestora As Short, _
                   pNumeroReserva As Integer, _
                   pCodigoDespesa As Long, _
                   pCodigoFonte As Long, _
                   pCodigoAplicacao As Long, _
                   pComposicaoDespesa As String, _
                   pDataReserva As Date, _
                   pDataEstorno As Date, _
                   pValorReserva As Decimal, _
                   pValorEstorno As Decimal, _
                   pAno As Short, _
                   pTipoMovimento As Short, _
                   pNumeroProcesso As Integer, _
                   pAnoProcesso As Short, _
                   pTipoProcesso As Short)
        Me.UnidadeGestora = pUnidadeGestora
        Me.NumeroReserva = pNumeroReserva
        Me.CodigoDespesa = pCodigoDespesa
        Me.CodigoFonte = pCodigoFonte
        Me.CodigoAplicacao = pCodigoAplicacao
        Me.ComposicaoDespesa = pComposicaoDespesa
        Me.DataReserva = pDataReserva
        Me.DataEstorno = pDataEstorno
        Me.ValorReserva = pValorReserva
        Me.ValorEstorno = pValorEstorno
        Me.Ano = pAno
        Me.TipoMovimento = pTipoMovimento
        Me.NumeroProcesso = pNumeroProcesso
        Me.AnoProcesso = pAnoProcesso
        Me.TipoProcesso = pTipoProcesso
    End Sub

End Class
