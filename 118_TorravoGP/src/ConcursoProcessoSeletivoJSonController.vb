''' <summary>
''' Builds the JSON root DTOs for competition/selection process events. All DTOs are loaded in one
''' DAO call. Each event is then attached to the DTO whose Id equals its IdConcConcurso, and that
''' DTO gets its specialties and documents loaded and its approval totals computed.
''' </summary>
Public Class ConcursoProcessoSeletivoJSonController
	Inherits JSonController(Of ConcursoProcessoSeletivo, ConcursoProcessoSeletivoJSonRootDto)

	Public Overrides Function GerarJSonDto(eventos As List(Of ConcursoProcessoSeletivo)) As List(Of ConcursoProcessoSeletivoJSonRootDto)

		Dim resultado As List(Of ConcursoProcessoSeletivoJSonRootDto) = ConcursoProcessoSeletivoDao.CarregarConcursoProcessoSeletivoDto(eventos)

		For Each concProcSel In eventos
			'Carrega as especialidades deste concurso
			Dim concurso As ConcursoProcessoSeletivoJSonRootDto = resultado.Where(Function(dto) dto.Id = concProcSel.IdConcConcurso).First()
			concurso.UnidadeGestora = concProcSel.UnidadeGestora

			concurso.Eventos.Add(concProcSel)

			concurso.Especialidades = ConcursoProcessoSeletivoDao.CarregarEspecialidades(concurso)

			concurso.Documentos = ConcursoProcessoSeletivoDao.CarregarDocumentos(concurso)

			concurso.QuantidadeRegistrosEspecialidades = concurso.Especialidades.Count
			' Counts approved results across all specialties; the three totals below count only
			' results with reserve codes 1, 2 and 3.
			concurso.QuantidadeGeralAprovados = concurso.Especialidades.Sum(Function(esp) esp.ResultadosConcurso.Count)
			concurso.QuantidadeAprovadosPorTipoReservaVagasPortadorDeficiencia = concurso.Especialidades.Sum(Function(esp) esp.ResultadosConcurso.Where(Function(apr) apr.TipoReservaVaga = 1).Count)
			concurso.QuantidadeAprovadosTipoReservaVagasAfrodescendente = concurso.Especialidades.Sum(Function(esp) esp.ResultadosConcurso.Where(Function(apr) apr.TipoReservaVaga = 2).Count)
			concurso.QuantidadeAprovadosTipoReservaVagasIndio = concurso.Especialidades.Sum(Function(esp) esp.ResultadosConcurso.Where(Function(apr) apr.TipoReservaVaga = 3).Count)
		Next


		Return resultado
	End Function

End Class
