Imports Newtonsoft.Json

''' <summary>
''' Main record of one hiring exam. It carries notice data, documents, specialties and approved
''' counts per reserve type.
''' </summary>
Public Class ConcursoProcessoSeletivoJSonRootDto
    Inherits RootJSonDto

    ' Página 18 do manual
    ' Registro principal de cada processo seletivo que será igualitário aos registros gerados hoje na tela CAD011.
    ' Cada registro principal será precedido e seguido da identificação da unidade gestora, com a marcação correspondente
    ' 1 - * - {conteúdo do registro principal de cada processo seletivo realizado dentro dos períodos de (N+1) a (N-5)}* - 2.
    ' Os registros principais podem ser:
    ' Concurso – Formato JavaScript Object Notation (JSON) - Tipo 11;
    ' a) Un: 13 1 11;
    ' Os demais campos seguirão as orientações contidas no Manual Tecnico de Preenchimento de Arquivos do TCE/SC, conforme vigência e lá
    ' estarão citados quando se tratar de campos numéricos, alfanuméricos e com formato de data.
    ' 1ª linha: '00=2=2=0000=1=00-NOVAS-DATAS-FIM'
    ' 2ª linha: '?2={"dataHomologacaoResultado":"2015-08-06","dataValidadeConcurso":"2016-10-06","documentos":[{"nomeArquivo":"20150910.pdf","descricaoDocumento":"EDITAL","tipoDocumento":1,"codigoPessoa":23423,"dataDocumento":"2015-08-06"}],"especialidades":null,"numeroEdital":"349","quantidadeAprovadosPorTipoReservaVagasPortadorDeficiencia":2342,"quantidadeAprovadosTipoReservaVagasAfrodescendente":3424,"quantidadeAprovadosTipoReservaVagasIndio":3456123,"quantidadeGeralAprovados":9870,"quantidadeRegistrosEspecialidades":1,"tipoEdital":1}?-'

    Public Sub New()
        ' Starting with empty lists lets callers Add without a null check. They serialize as
        ' empty arrays unless a caller replaces them with Nothing.
        Me.Documentos = New List(Of ConcursoProcessoSeletivoJSonDocumentoDto)
        Me.Especialidades = New List(Of ConcursoProcessoSeletivoJSonEspecialidadeDto)
    End Sub

    <JsonProperty(PropertyName := "dataHomologacaoResultado")>
    Public Property DataHomologacaoResultado As Date

    <JsonProperty(PropertyName := "dataValidadeConcurso")>
    Public Property DataValidadeConcurso As Date

    <JsonProperty(PropertyName := "documentos")>
    Public Property Documentos As List(Of ConcursoProcessoSeletivoJSonDocumentoDto)

    <JsonProperty(PropertyName := "especialidades")>
    Public Property Especialidades As List(Of ConcursoProcessoSeletivoJSonEspecialidadeDto)

    <JsonProperty(PropertyName := "numeroEdital")>
    Public Property NumeroEdital As String

    <JsonProperty(PropertyName := "quantidadeAprovadosPorTipoReservaVagasPortadorDeficiencia")>
    Public Property QuantidadeAprovadosPorTipoReservaVagasPortadorDeficiencia As Integer

    <JsonProperty(PropertyName := "quantidadeAprovadosTipoReservaVagasAfrodescendente")>
    Public Property QuantidadeAprovadosTipoReservaVagasAfrodescendente As Integer

    <JsonProperty(PropertyName := "quantidadeAprovadosTipoReservaVagasIndio")>
    Public Property QuantidadeAprovadosTipoReservaVagasIndio As Integer

    ''' <summary>
    ''' The general total and the per-reserve counts are independent integers, and nothing here
    ''' checks that one agrees with the others.
    ''' </summary>
    <JsonProperty(PropertyName := "quantidadeGeralAprovados")>
    Public Property QuantidadeGeralAprovados As Integer

    ''' <summary>
    ''' Set separately from Especialidades. Nothing in this class keeps it equal to
    ''' Especialidades.Count.
    ''' </summary>
    <JsonProperty(PropertyName := "quantidadeRegistrosEspecialidades")>
    Public Property QuantidadeRegistrosEspecialidades As Integer

    <JsonProperty(PropertyName := "tipoEdital")>
    Public Property TipoEdital As Integer

    ''' <summary>
    ''' Id, NroAno and IdArquivo are never written to the JSON. They exist only on the object.
    ''' </summary>
    <JsonIgnore>
    Public Property Id As Integer

    <JsonIgnore>
    Public Property NroAno As Integer

    <JsonIgnore>
    Public Property IdArquivo As Integer

End Class
