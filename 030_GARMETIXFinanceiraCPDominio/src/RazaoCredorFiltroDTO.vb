''' <summary>
''' Creditor ledger filter: a unit list string, a unit selection flag, creditor code and type, a
''' document number and a date range.
''' </summary>
Public Class RazaoCredorFiltroDTO


    Public Property ListaUGsTela As String

    Public Property SelecionouUGCentralizadaDescentralizada As Boolean

    Public Property CodigoCredor As Integer

    Public Property TipoCredor As Integer

    Public Property NumeroDocumento As String

    Public Property DataInicial As Date

    Public Property DataFinal As Date

End Class
