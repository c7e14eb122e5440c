' Picks a supplier validator by state code and runs it against a PPAFornecedor. Both constructors
' store the year and movement parameters before ObterEstrategia, which passes them to the chosen
' validator. One constructor validates at once and throws on failure. The other waits for
' FornecedorEhValido, which registers the rules, validates and keeps the ValidationResult so that
' Erros can list its messages.
Imports FluentValidation
Imports FluentValidation.Results


Public Class ValidarFornecedorServico

    Private _exercicio As Integer
    Public _validacaoStrategy As ValidarFornecedorBase
    Private _parametrosMovimento As ParametrosMovimento

    Public Property ValidationResult As ValidationResult

    ''' <summary>
    ''' Joins the error messages one per line and gives an empty string before any validation or
    ''' when the result is valid.
    ''' </summary>
    Public ReadOnly Property Erros As String
        Get
            Return If(ValidationResult IsNot Nothing AndAlso Not ValidationResult.IsValid,
                      String.Join(Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray()),
                      String.Empty)
        End Get
    End Property

    Public Sub New(fornecedor As PPAFornecedor, parUF as String, parExercicio As Integer, parametrosMovimento As ParametrosMovimento)
        _parametrosMovimento = parametrosMovimento
        _exercicio = parExercicio
        ' This must come after the two assignments above, because the chosen validator's
        ' constructor receives those values.
        _validacaoStrategy = ObterEstrategia(parUF)
        Me.ValidationResult = New ValidationResult
        Me._validacaoStrategy.ObterRegras()
        ' On failure ValidateAndThrow raises FluentValidation's exception and leaves
        ' ValidationResult as the empty one, so Erros reports nothing for this path.
        Me._validacaoStrategy.ValidateAndThrow(fornecedor)
    End Sub

    Public Sub New(parUF as String, parExercicio As Integer, parametrosMovimento As ParametrosMovimento)
        _parametrosMovimento = parametrosMovimento
        _exercicio = parExercicio
        _validacaoStrategy = ObterEstrategia(parUF)
        Me.ValidationResult = New ValidationResult
    End Sub

    Public Function FornecedorEhValido(fornecedor as PPAFornecedor) As Boolean
        Me._validacaoStrategy.ObterRegras()
        ValidationResult = Me._validacaoStrategy.Validate(fornecedor)
        Return ValidationResult.IsValid
    End Function

    Private Function ObterEstrategia(parUF as String) As ValidarFornecedorBase
        Select Case parUF
            Case "SC"
                Return New ValidarFornecedorSC(_exercicio, _parametrosMovimento)
            Case "ES"
                Return New ValidarFornecedorES(_exercicio, _parametrosMovimento)
            Case "PE"
                Return New ValidarFornecedorPE(_exercicio, _parametrosMovimento)
            Case "MG"
                Return New ValidarFornecedorMG(_exercicio, _parametrosMovimento)
            Case "PR"
                Return New ValidarFornecedorPR(_exercicio, _parametrosMovimento)
            Case "RO"
                Return New ValidarFornecedorRO(_exercicio, _parametrosMovimento)
            Case "SP"
                Return New ValidarFornecedorSP(_exercicio, _parametrosMovimento)
            ' Any code not listed, Nothing included, gets the default rules.
            Case Else
                Return New ValidarFornecedorPadrao(_exercicio, _parametrosMovimento)
        End Select
    End Function
End Class
