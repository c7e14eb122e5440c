' Records one currency quote: currency code, rate, quote date and update date.
Imports System

Public Class CotacaoMoedaViewModel
    Public Property Id As Integer
    Public Property CodigoMoeda As Integer
    Public Property Cotacao As Decimal
    Public Property DataCotacao As Date
    Public Property DataAtualizacao As Date
End Class
