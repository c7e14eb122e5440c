''' <summary>
''' Turns a batch of possession-change events into request DTOs, one per pair of management unit and
''' notice number. Alteration DTOs are loaded for the whole batch at once. Each event takes the
''' first one that shares its classification id, so an event with no match makes First throw. Before
''' hashing, the alteration gets the event's date, and that hash is stored on the event. Finally
''' each group's record count and formatted notice number are filled in.
''' </summary>
Public Class AlteracaoPosseJSonController
    Inherits JSonController(Of AlteracaoPosse, AlteracaoPosseJsonRootDto)
    Public Overrides Function GerarJSonDto(eventos As List(Of AlteracaoPosse)) As List(Of AlteracaoPosseJsonRootDto)
        Dim GrupoUG As New List(Of AlteracaoPosseJsonRootDto)
        Dim listaEvento As List(Of AlteracaoPosseJsonRootDto) = New List(Of AlteracaoPosseJsonRootDto)
        Dim alteracoes = AlteracaoPosseDao.CarregarAlteracaoPosseDto(eventos)

        For Each evento In eventos
            Dim alteracao = alteracoes.Where(Function(p As AltercaoPosseJsonAlteracaoDto) p.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId = evento.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId).First()
            Dim root As AlteracaoPosseJsonRootDto = listaEvento.Where(Function(r As AlteracaoPosseJsonRootDto) r.UnidadeGestora = evento.UnidadeGestora And r.NroAno = alteracao.NumeroEdital).FirstOrDefault()
            If root Is Nothing Then
                root = New AlteracaoPosseJsonRootDto With {.NroAno = alteracao.NumeroEdital, .UnidadeGestora = evento.UnidadeGestora}
                listaEvento.Add(root)
            End If

            root.Eventos.Add(evento)
            alteracao.DataOcorrenciaAlteracao = evento.Data
            evento.Hash = GerarHash(alteracao)
            root.Alteracaoes.Add(alteracao)
        Next
        For Each item In listaEvento
            item.QuantidadeRegistros = item.Alteracaoes.Count
            item.NumeroEdital = VBLibrary.VB6Methods.Format6(item.NroAno, "0000/0000", 0, 0)
            GrupoUG.Add(item)
        Next
        Return GrupoUG
    End Function

End Class
