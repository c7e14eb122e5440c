' Plain data carrier with Int16 nrMes, nrAno and sqIntervalo, an Integer cdFaixa, six Decimal
' amounts, a String tpOperacao and a Date. No property is computed or validated here.
Namespace GP.Dominio.DataModels
Public Class RppsModel
    Public Property cdFaixa As Integer
    Public Property nrMes As Int16
    Public Property nrAno As Int16
    Public Property sqIntervalo As Int16
    Public Property vlFinalIntervalo As Decimal
    Public Property pcIntervalo As Decimal
    Public Property vlIntervalo As Decimal
    Public Property tpOperacao As String
    Public Property vlDesconto As Decimal
    Public Property vlSaldoFaixa As Decimal
    Public Property vlDescontoAcumulado As Decimal
    Public Property dataReferencia As Date

End Class
End Namespace
