' Plain data holder for one queue entry: its dates, status, identifiers, amount, user, events, and
' a FluentValidation result and cascade mode. Callers fill it; it runs no logic itself.
Imports FluentValidation
Imports FluentValidation.Results

Public Class ContabilizacaoFilaViewModel
    Public Property Id As Integer
    Public Property UnidadeGestora As Short
    Public Property DataInclusao As Date
    Public Property DataMovimento As Date
    Public Property DataConclusao As Date
    Public Property Status As Dominio.StatusContabilizacaoEnum

    Public Property Lancamento As Integer
    Public Property DadosLancamento As String

    Public Property FatoContabil As Integer
    Public Property DescricaoFatoContabil As String
    Public Property Exercicio As Integer
    ''' <summary>
    ''' Starts as Nothing until a caller assigns a collection, so check it before enumerating.
    ''' </summary>
    Public Property Eventos As ICollection(Of ContabilizacaoEventoViewModel)

    Public Property Receita As Integer
    Public Property Despesa As Integer

    Public Property TipoEmpenho As Short
    Public Property Empenho As String

    Public Property DtAnoEmissaoEmpenho As Short
    Public Property ValorMovimento As Double
    Public Property UsuarioLog As Short
    Public Property dsUsuario As String = ""
    Public Property SistemaOrigem As String
    Public Property Movimento As String


    ''' <summary>
    ''' Nullable, so "not set" stays Nothing and is not confused with zero.
    ''' </summary>
    Public Property ExecucaoSegundoPlano As Integer?

    ''' <summary>
    ''' The class never fills this itself; it holds a result assigned from outside.
    ''' </summary>
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
End Class
