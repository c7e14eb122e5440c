''' <summary>
''' Holds the same six filter values as BalanceteDespesaExtraFiltroDTO, including ListarDespesas.
''' </summary>
Public Class BalanceteReceitaExtraFiltroDTO

    Public Property DataInicial As Date

    Public Property DataFinal As Date

    Public Property ListarDespesas As Boolean

    Public Property ConsiderarEstorno As Boolean

    Public Property RelacaoUgs As String

    Public Property CriandoViewTB As Boolean
End Class
