''' <summary>
''' Holds one item of the alteracoesOrcamentarias list as plain string properties, so even
''' valorAlteracao travels as text with no numeric parsing or format check here.
''' </summary>
Public Class AlteracoesOrcamentariaJson
    Public Property categoriaEconomica As String
    Public Property codigoDetalhamentoDestinacaoRecurso As String
    Public Property elemento As String
    Public Property especificacaoFontesRecursos As String
    Public Property grupoFontesRecursos As String
    Public Property grupoNaturezaDespesa As String
    Public Property idUso As String
    Public Property modalidadeAplicacao As String
    Public Property numeroProjetoAtividade As String
    Public Property tipoAcao As String
    Public Property tipoAlteracao As String
    Public Property unidadeOrcamentaria As String
    Public Property valorAlteracao As String
End Class
