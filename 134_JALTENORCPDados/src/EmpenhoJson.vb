''' <summary>
''' Flat record of one empenho: its number, type, date, value, budget unit and history text, and the
''' creditor's name, identifier and person type. It also carries the budget classification, from
''' economic category and nature group through modality, element and its detailing to action and
''' project. Resource destination, any linked contract, agreement or edital, and an accountability
''' flag complete it. Every field, dates and value included, is a String, so formatting is up to
''' whoever fills it.
''' </summary>
Public Class EmpenhoJson

    Public Property categoriaEconomica As String

    Public Property codigoCicCredor As String

    Public Property dataEmpenho As String

    Public Property descricaoHistorico As String

    Public Property detalhamentoElemento As String

    Public Property elemento As String

    Public Property especificacaoDestinacaoRecurso As String

    Public Property grupoDestinacaoRecurso As String

    Public Property grupoNatureza As String

    Public Property idUso As String

    Public Property indicativoPrestacaoContas As String

    Public Property modalidadeAplicacao As String

    Public Property nomeCredor As String

    Public Property numeroContratoOuAditivo As String

    Public Property numeroContratoSuperior As String

    Public Property numeroConvenioOuAditivo As String

    Public Property numeroConvenioSuperior As String

    Public Property numeroEdital As String

    Public Property numeroEmpenho As String

    Public Property numeroProjetoAtividade As String

    Public Property tipoAcao As String

    Public Property tipoEmpenho As String

    Public Property tipoPessoaCredor As String

    Public Property unidadeOrcamentaria As String

    Public Property valorEmpenho As String

End Class
