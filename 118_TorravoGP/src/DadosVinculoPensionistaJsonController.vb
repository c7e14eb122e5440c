' Turns pensioner-link events into JSON root DTOs, one per management unit. Each event's item is
' appended next to the event, and the event's hash is taken from that item.
Imports GP.Comum
Imports GP.Dominio

Public Class DadosVinculoPensionistaJsonController
    Inherits JSonController(Of DadosVinculoPensionista, DadosVinculoPensionistaJSonRootDto)

    Public Overrides Function GerarJSonDto(eventos As List(Of DadosVinculoPensionista)) As List(Of DadosVinculoPensionistaJSonRootDto)

        Dim selDto As New DadosVinculoPensionistaJSonRootDto

        Dim lista As New List(Of DadosVinculoPensionistaJSonRootDto)

        ' All items are loaded in one call. First below throws if no item matches an event's
        ' cdMatricula and sqContrato, so the DAO must return one for each event.
        Dim dadosList = DadosVinculoPensionistaDao.CarregarDadosVinculoPensionistaDto(eventos)

        For Each evento In eventos

            Dim dadosVinculoPensionistaDto = dadosList.Where(Function(x) x.CdMatricula = evento.cdMatricula AndAlso x.SqContrato = evento.sqContrato).First

            ' A linear search over the roots built so far groups events by unit, creating a root
            ' the first time a unit appears.
            Dim ug = lista.Where(Function(r) r.UnidadeGestora = evento.UnidadeGestora).FirstOrDefault

            If ug Is Nothing Then
                ug = New DadosVinculoPensionistaJSonRootDto With {
                    .UnidadeGestora = evento.UnidadeGestora
                }
                lista.Add(ug)
            End If

            evento.Hash = GerarHash(dadosVinculoPensionistaDto)
            ug.Items.Add(dadosVinculoPensionistaDto)
            ug.Eventos.Add(evento)

        Next
        Return lista

    End Function

End Class
