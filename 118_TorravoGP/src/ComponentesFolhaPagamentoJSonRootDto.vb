' Defines the JSON root for one unit, holding its payroll components and their count.
Imports Newtonsoft.Json

Public Class ComponentesFolhaPagamentoJSonRootDto
    Inherits RootJSonDto

    ''' <summary>
    ''' The list is created here, so callers can Add to it without checking for null.
    ''' </summary>
    Public Sub New()
        ComponentesFolhaPagamento = New List(Of ComponentesFolhaPagamentoJSonDto)
    End Sub

    <JsonProperty("componentesFolhaPagamento")>
    Public Property ComponentesFolhaPagamento As List(Of ComponentesFolhaPagamentoJSonDto)

    <JsonProperty("quantidadeComponenteFolha")>
    Public Property QuantidadeComponenteFolha As Integer
End Class
