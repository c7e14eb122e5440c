' Turns a batch of loaded FolhaDePagamento events into JSON root DTOs, one per distinct
' combination of AnoMes, SeqFolhaPagamentoGp, TipoCalculoGP and TipoDeCalculoTce. For each event
' it finds or creates the matching root. It then appends the items from the shared FolhaJson list
' that carry the same four keys, and records the event itself. A final pass fills each root's
' closing totals from the appended items.
Imports Newtonsoft.Json
Imports System.Linq

Public Class FolhaPagamentoJSonController
    Inherits JSonController(Of FolhaDePagamento, FolhaPagamentoJSonRootDto)


    Public Overrides Function GerarJSonDto(eventos As List(Of FolhaDePagamento)) As List(Of FolhaPagamentoJSonRootDto)
        Dim listaRetorno As New List(Of FolhaPagamentoJSonRootDto)
        ' Every event is matched against the first event's item list only. The list of events must
        ' therefore be non-empty, since eventos(0) throws otherwise, and the first event's
        ' FolhaJson must hold the items for all events.
        Dim folha = eventos(0).FolhaJson
        For Each folhaEvento In eventos
            ' This is a linear search over the roots built so far. Two events with equal keys
            ' share one root, and the order of listaRetorno follows the first appearance of each
            ' key.
            Dim rootAtual = (From a In listaRetorno
                             Where a.AnoMes = folhaEvento.AnoMes AndAlso a.SequenciaCalculo = folhaEvento.SeqFolhaPagamentoGp AndAlso a.TipoCalculoGp = folhaEvento.TipoCalculoGP AndAlso a.TipoCalculoTce = folhaEvento.TipoDeCalculoTce).FirstOrDefault
            If rootAtual Is Nothing Then
                rootAtual = New FolhaPagamentoJSonRootDto() With {.AnoMes = folhaEvento.AnoMes, .SequenciaCalculo = folhaEvento.SeqFolhaPagamentoGp, .TipoCalculoGp = folhaEvento.TipoCalculoGP, .TipoCalculoTce = folhaEvento.TipoDeCalculoTce, .UnidadeGestora = folhaEvento.UnidadeGestora}
                listaRetorno.Add(rootAtual)
            End If

            ' Busca os contratos do evento na folha
            Dim fichaFinanceira = (From f In folha
                                   Where f.TipoCalculo = folhaEvento.TipoCalculoGP AndAlso
                                         f.SequenciaCalculo = folhaEvento.SeqFolhaPagamentoGp AndAlso
                                         f.TipoCalculoTce = folhaEvento.TipoDeCalculoTce AndAlso
                                         f.AnoMes = folhaEvento.AnoMes
                                   ).ToList

            rootAtual.Items.AddRange(fichaFinanceira)

            ' The upcast lets the event fit the root's Eventos collection of the base type.
            Dim eventoSerializado = CType(folhaEvento, Evento)
            rootAtual.Eventos.Add(eventoSerializado)
        Next

        listaRetorno.ForEach(
            Sub(root)
                ' Example: a root has two items with 3 and 2 lancamentos, of which 4 are "P" and 1
                ' is "D". It gets QuantidadeRegistros and QuantidadeRegistrosEnviados of 5, 1
                ' desconto and 4 proventos, and each somatório sums ValorComponente for its own
                ' indicator. A lancamento with any other indicator counts toward the total but
                ' toward neither split.
                root.FinalizarPacoteEnvioDto.QuantidadeRegistros = root.Items.Sum(Function(i) i.Lancamentos.Count)
                root.FinalizarPacoteEnvioDto.QuantidadeRegistrosEnviados = root.Items.Sum(Function(i) i.Lancamentos.Count)
                root.FinalizarPacoteEnvioDto.QuantidadeRegistrosDescontos = root.Items.Sum(Function(i) (From a In i.Lancamentos Where a.IndicativoProventoDesconto = "D").Count)
                root.FinalizarPacoteEnvioDto.QuantidadeRegistrosProventos = root.Items.Sum(Function(i) (From a In i.Lancamentos Where a.IndicativoProventoDesconto = "P").Count)
                root.FinalizarPacoteEnvioDto.SomatorioDescontos = root.Items.Sum(Function(i) (From a In i.Lancamentos Where a.IndicativoProventoDesconto = "D").Sum(Function(l) l.ValorComponente))
                root.FinalizarPacoteEnvioDto.SomatorioProventos = root.Items.Sum(Function(i) (From a In i.Lancamentos Where a.IndicativoProventoDesconto = "P").Sum(Function(l) l.ValorComponente))
            End Sub)

        Return listaRetorno
    End Function

End Class
