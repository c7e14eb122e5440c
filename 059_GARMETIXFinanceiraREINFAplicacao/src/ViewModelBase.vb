Imports FluentValidation
Imports FluentValidation.Results

''' <summary>
''' Base dos modelos de tela que se validam a si mesmos: cada um registra suas regras com RuleFor,
''' valida com Validate(Me) e guarda o resultado em ValidationResult, como EntidadeBase no domínio.
''' </summary>
<Serializable()>
Public MustInherit Class ViewModelBase(Of T)
    Inherits AbstractValidator(Of T)

    ''' <summary>Resultado da última validação; Nothing enquanto nenhuma validação rodou.</summary>
    Public Property ValidationResult As ValidationResult

    ''' <summary>Mensagens da última validação, uma por linha; vazio quando todas as regras passaram.</summary>
    Public ReadOnly Property Erros As String
        Get
            Return If(ValidationResult Is Nothing OrElse ValidationResult.IsValid, String.Empty, String.Join(Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage)))
        End Get
    End Property

    ''' <summary>Valida o modelo com as regras já registradas.</summary>
    Public Overridable Function EhValido() As Boolean
        ValidationResult = Validate(DirectCast(CObj(Me), T))
        Return ValidationResult.IsValid
    End Function

End Class
