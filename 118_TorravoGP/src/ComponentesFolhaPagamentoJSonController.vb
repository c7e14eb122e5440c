''' <summary>
''' Turns a batch of payroll component events into one JSON root per UnidadeGestora. It loads every
''' component DTO in a single call, then matches each event to its DTO by cdVerba; First throws if
''' no DTO matches. A root is created the first time a unit appears, and later events for that unit
''' are appended to it. Each event gets the hash of its DTO. After the loop,
''' QuantidadeComponenteFolha is set to the size of the root's component list.
''' </summary>
Public Class ComponentesFolhaPagamentoJSonController
    Inherits JSonController(Of ComponentesFolhaPagamento, ComponentesFolhaPagamentoJSonRootDto)

    Public Overrides Function GerarJSonDto(eventos As List(Of ComponentesFolhaPagamento)) As List(Of ComponentesFolhaPagamentoJSonRootDto)
        Dim retorno As New List(Of ComponentesFolhaPagamentoJSonRootDto)()
        Dim componentes = ComponentesFolhaPagamentoDao.CarregarComponentesFolhaPagamentoDto(eventos)
        For Each evento In eventos
            Dim item = componentes.Where(Function(v) v.cdVerba = evento.cdVerba).First()
            Dim rootResult = retorno.FirstOrDefault(Function(r) r.UnidadeGestora = evento.UnidadeGestora)
            If rootResult Is Nothing Then
                rootResult = New ComponentesFolhaPagamentoJSonRootDto() With {.UnidadeGestora = evento.UnidadeGestora}
                retorno.Add(rootResult)
            End If
            evento.Hash = GerarHash(item)
            rootResult.ComponentesFolhaPagamento.Add(item)
            rootResult.Eventos.Add(evento)
        Next

        retorno.ForEach(Sub(r)
                            r.QuantidadeComponenteFolha = r.ComponentesFolhaPagamento.Count
                        End Sub)
        Return retorno
    End Function
End Class
