''' <summary>
''' Describes one contract amendment, linked to its contract by management unit, contract year and
''' number, with its own dates, value, a reduction flag, a balance and error text; being
''' Serializable, the object assigned to Saldo must be serializable too.
''' </summary>
<Serializable>
Public Class TermoAditivoContratoViewModel
    Public Property CodigoUnidadeGestora As Integer

    Public Property AnoContrato As Integer
    Public Property NumeroContrato As String

    Public Property Id As Integer
    Public Property Numero As String
    Public Property Ano As Integer
    Public Property Descricao As String

    Public Property DataAssinatura As Date
    Public Property idOperacao As String
    Public Property DataTermino As Date
    Public Property Valor As Decimal
    Public Property DataInicioVigencia As Date
    Public Property DataPublicacao As Date
    Public Property EhReducaoValor As Boolean

    'Grid Saldo
    Public Property Saldo As TermoAditivoContratoSaldoViewModel
    Public Property Erros As String


End Class
