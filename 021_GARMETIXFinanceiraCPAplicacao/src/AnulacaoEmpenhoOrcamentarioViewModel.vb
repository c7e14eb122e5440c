' Carries the values of one annulment (movement date, amount, sequence number, expiry date and
' flags) together with the related commitment, main expense and balance-query view models, which
' are fixed at construction. Validation goes to a separate AnulacaoEmpenhoOrcamentarioValidador
' instance. EhValido stores its result in ValidationResult, and Erros reads that result, so Erros
' has content only after a validation call.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports FluentValidation
Imports FluentValidation.Results

Public Class AnulacaoEmpenhoOrcamentarioViewModel
Inherits AbstractValidator(Of AnulacaoEmpenhoOrcamentarioViewModel)

    ''' <summary>
    ''' Validation runs through this separate instance, not through rules on the inherited
    ''' AbstractValidator base, which this class does not define.
    ''' </summary>
    Private ReadOnly _validador As New AnulacaoEmpenhoOrcamentarioValidador

    Private Operacao As String

    Public Property DataMovimento() As DateTime
    Public Property vlAnulacao() As Decimal
    Public Property nrSequenciaSubEmpenho() As Int32
    Public property PermiteAlterarValor As Boolean
    Public Property DataExpiracao As Date
    Public property UsaCronograma As Boolean
    Public Property AnulacaoPorInsuficiencia As Boolean
    Public Property SequenciaEmissao As Integer
    Public Property CdFonteRecurso As Integer
    Public Property CodigoHistorico As Integer
    Public Property DescricaoHistorico As String
    Public ReadOnly Property DescricaoUG As String
    Public ReadOnly Property DescricaoFornecedor As String
    Public ReadOnly Property EventoEngrenagem As enumEngrenagem
    Public ReadOnly Property EmpenhoViewModel() As EmpenhoViewModel
    Public ReadOnly Property DespesaPrincial() As DespesaViewModel
    Public ReadOnly Property QuerySaldoDespesaViewModel() As QuerySaldoDespesaViewModel

    Public ReadOnly Property Erros() As String
        Get
            ' Returns an empty string before any validation has run, while the result is still
            ' Nothing, and after a passing run. Otherwise each error message goes on its own line.
            If Not ValidationResult Is Nothing AndAlso Not ValidationResult.IsValid Then
                Return String.Join(Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray)
            Else
                Return String.Empty
            End If

        End Get
    End Property

    Public ReadOnly Property Anulacao() As Boolean
        Get
            ' Operacao is assigned only in the constructor, always to this same literal, so every
            ' constructed instance reports True.
            Return Operacao = "Anulação"
        End Get
    End Property

    Public Property ValidationResult() As ValidationResult

    Private Sub ValidarDataMovimento()
        ' Overwrites any earlier full result with the outcome of the DataMovimento rule set alone,
        ' so Erros then shows only that rule set's messages.
        ValidationResult = _validador.Validate(Me, ruleSet:="DataMovimento")
    End Sub
        
    Public Function EhValido() As Boolean
        ValidationResult = _validador.Validate(Me)
        Return ValidationResult.IsValid
    End Function

    Public Sub New(parEmpenho As EmpenhoViewModel, parDespesaPrincipal As DespesaViewModel, parQuerySaldoDespesaViewModel As QuerySaldoDespesaViewModel, parnrSequenciaSubEmpenho As Int32, parDataMovimento As Date, parvlAnulacao As Decimal, DataExpiracao as Date, DescricaoUG As String, DescricaoFornecedor As String, UsaCronograma As Boolean)
        ' Read-only properties are set through their backing fields. Parameters named like
        ' properties shadow them, which is why those assignments use Me.
        _EmpenhoViewModel= parEmpenho
        _DespesaPrincial= parDespesaPrincipal
        _QuerySaldoDespesaViewModel= parQuerySaldoDespesaViewModel
        DataMovimento = parDataMovimento
        vlAnulacao = parvlAnulacao
        nrSequenciaSubEmpenho= parnrSequenciaSubEmpenho
        Me.DataExpiracao = DataExpiracao
        _DescricaoUG = DescricaoUG
        _DescricaoFornecedor = DescricaoFornecedor
        Me.UsaCronograma = UsaCronograma
        Operacao= "Anulação"
    End Sub

End Class
