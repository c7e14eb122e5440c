' Builds one especialidade entry of a ConcursoProcessoSeletivo JSON payload for Newtonsoft.Json.
' The constructor keeps a reference to the owning root DTO. Several ShouldSerialize methods, which
' Json.NET calls by naming convention, read that root's fields to decide per instance whether a
' property is written.
Imports GP.Dominio
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Collections.Generic
Imports Newtonsoft.Json

'-----------------------------------------------------------------------
Public Class ConcursoProcessoSeletivoJSonEspecialidadeDto

    ''' <summary>
    ''' The root passed in must not be Nothing. ShouldSerializeNotaCorteAprovacao always
    ''' dereferences it, and ShouldSerializeDataHomologacao does so once DataHomologacao is set.
    ''' ResultadosConcurso starts empty so it serializes as an empty array.
    ''' </summary>
    Sub New(concursoProcessoSeletivo As ConcursoProcessoSeletivoJSonRootDto)
        _ConcursoProcessoSeletivo = concursoProcessoSeletivo
        Me.ResultadosConcurso = New List(Of ConcursoProcessoSeletivoJSonResultadoConcursoDto)
    End Sub

	<JsonProperty("codigoCargo")>
	Public Property CodigoCargo As Integer


	<JsonProperty("dataHomologacao")>
	Public Property DataHomologacao As Date

	''' <summary>
	''' The date is written only when set and different from the root's DataHomologacaoResultado; a
	''' date equal to the root's is omitted. AndAlso skips the root lookup while the date is still
	''' Date.MinValue.
	''' </summary>
	Public Function ShouldSerializeDataHomologacao() As Boolean
		Return DataHomologacao > Date.MinValue AndAlso DataHomologacao <> ConcursoProcessoSeletivo.DataHomologacaoResultado
	End Function

	<JsonProperty("dataInicioVigenciaCargo")>
	Public Property DataInicioVigenciaCargo As Date


	<JsonProperty("descricaoEspecialidade")>
	Public Property DescricaoEspecialidade As String


	<JsonProperty("descricaoHabilitacao")>
	Public Property DescricaoHabilitacao As String

	''' <summary>
	''' This always returns False, so descricaoHabilitacao is never written whatever its value.
	''' </summary>
	Public Function ShouldSerializeDescricaoHabilitacao() As Boolean
		Return False
	End Function

	<JsonProperty("idadeMaxima")>
	Public Property IdadeMaxima As Integer

	''' <summary>
	''' A value of zero (the Integer default) or a negative value leaves idadeMaxima out.
	''' </summary>
	Public Function ShouldSerializeIdadeMaxima() As Boolean
		Return IdadeMaxima > 0
	End Function

	<JsonProperty("indicativoCadastroReserva")>
	Public Property IndicativoCadastroReserva As String


	<JsonProperty("localDistribuicaoVagas")>
	Public Property LocalDistribuicaoVagas As String

	''' <summary>
	''' localDistribuicaoVagas is omitted only when TipoDistribuicaoVagas equals UnidadeDeLotacao.
	''' </summary>
	Public Function ShouldSerializeLocalDistribuicaoVagas() As Boolean
		Return TipoDistribuicaoVagas <> DominioTipoDistribuicaoVagas.UnidadeDeLotacao
	End Function

	<JsonProperty("notaCorteAprovacao")>
	Public Property NotaCorteAprovacao As Decimal

	''' <summary>
	''' notaCorteAprovacao is written only when the owning root's TipoEdital is Eliminatorio.
	''' </summary>
	Public Function ShouldSerializeNotaCorteAprovacao() As Boolean
		Return Me.ConcursoProcessoSeletivo.TipoEdital = DominioTipoEdital.Eliminatorio
	End Function

	<JsonProperty("numeroEspecialidade")>
	Public Property NumeroEspecialidade As Integer


	<JsonProperty("quantidadeVagasAfrodescendente")>
	Public Property QuantidadeVagasAfrodescendente As Integer


	<JsonProperty("quantidadeVagasDeficiente")>
	Public Property QuantidadeVagasDeficiente As Integer


	<JsonProperty("quantidadeVagasGeral")>
	Public Property QuantidadeVagasGeral As Integer


	<JsonProperty("quantidadeVagasIndios")>
	Public Property QuantidadeVagasIndios As Integer


	<JsonProperty("resultadosConcurso")>
	Public Property ResultadosConcurso As List(Of ConcursoProcessoSeletivoJSonResultadoConcursoDto)

	<JsonProperty("tipoDistribuicaoVagas")>
	Public Property TipoDistribuicaoVagas As Integer


	<JsonProperty("tipoEscolaridade")>
	Public Property TipoEscolaridade As Integer


	<JsonProperty("tipoQuadro")>
	Public Property TipoQuadro As Integer

	''' <summary>
	''' JsonIgnore keeps the reference to the root out of the output. The ShouldSerialize methods
	''' above read it to decide what to write.
	''' </summary>
	<JsonIgnore()>
	Public ReadOnly Property ConcursoProcessoSeletivo As ConcursoProcessoSeletivoJSonRootDto

End Class
