Imports FluentValidation

Namespace Core

    ''' <summary>
    ''' Base de toda entidade do domínio financeiro: é o próprio validador da entidade. Cada
    ''' entidade registra suas regras com RuleFor, valida a si mesma com Validate(Me), guarda o
    ''' resultado em ValidationResult e o expõe por EhValido e Erros.
    ''' </summary>
    Public MustInherit Class EntidadeBase(Of T)
        Inherits AbstractValidator(Of T)

        ''' <summary>
        ''' Código da entidade; 0 enquanto não foi gravada.
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' Resultado da última validação; Nothing enquanto nenhuma validação rodou.
        ''' </summary>
        Public Property ValidationResult As FluentValidation.Results.ValidationResult

        ''' <summary>
        ''' Mensagens da última validação, uma por linha, na ordem das regras. Vazio quando nada foi
        ''' validado ou todas as regras passaram.
        ''' </summary>
        Public ReadOnly Property Erros As String
            Get
                Return If(IsNothing(ValidationResult) OrElse ValidationResult.IsValid, String.Empty, String.Join(Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray))
            End Get
        End Property

        ''' <summary>
        ''' Valida a entidade com as regras já registradas. As entidades que têm regras próprias
        ''' sobrescrevem este método para registrá-las antes.
        ''' </summary>
        Public Overridable Function EhValido() As Boolean
            ValidationResult = Validate(DirectCast(CObj(Me), T))
            Return ValidationResult.IsValid
        End Function

    End Class

End Namespace
