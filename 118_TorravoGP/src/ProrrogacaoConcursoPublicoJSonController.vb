''' <summary>
''' Builds the prorrogação JSON root DTOs: it loads them from the DAO for the given events, then
''' attaches each event to the DTO of its concurso.
''' </summary>
Public Class ProrrogacaoConcursoPublicoJSonController
    Inherits JSonController(Of ProrrogacaoConcursoPublico, ProrrogacaoConcursoPublicoJSonRootDto)

    Public Overrides Function GerarJSonDto(eventos As List(Of ProrrogacaoConcursoPublico)) As List(Of ProrrogacaoConcursoPublicoJSonRootDto)

        Dim atualizacaoDoCargoOuFuncaoDtos As List(Of ProrrogacaoConcursoPublicoJSonRootDto) = ProrrogacaoConcursoPublicoDao.CarregarProrrogacaoConcursoDto(eventos)

        For Each evento In eventos
            ' First throws when no DTO matches. Events that share a concurso are added to one DTO,
            ' which keeps the last event's UnidadeGestora.
            Dim dto As ProrrogacaoConcursoPublicoJSonRootDto = atualizacaoDoCargoOuFuncaoDtos.Where(Function(t) t.IdConcurso = evento.IdConcConcurso).First()
            dto.UnidadeGestora = evento.UnidadeGestora
            dto.Eventos.Add(evento)
        Next

        Return atualizacaoDoCargoOuFuncaoDtos

    End Function

End Class
