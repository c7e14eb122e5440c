' Plain data carrier of Integer codes, the DateTime values dtCompetencia, dtPagamento and
' dtGravacao, a Decimal vlParcela and a Boolean inPago. Nothing sets defaults, so inPago starts
' False and the dates start at DateTime.MinValue.
Namespace GP.Dominio.DataModels
Public Class LiquidoModel

    Public Property cdMatricula As Integer
    Public Property sqContrato As Integer
    Public Property tpPensao As Integer
    Public Property cdBeneficiario As Integer
    Public Property dtCompetencia As DateTime
    Public Property tpCalculo As Integer
    Public Property sqHabilitacao As Integer
    Public Property dtPagamento As DateTime
    Public Property inLiquido As Integer
    Public Property cdCriterio As Integer
    Public Property vlParcela As Decimal
    Public Property inPago As Boolean
    Public Property dtGravacao As DateTime

End Class
End Namespace
