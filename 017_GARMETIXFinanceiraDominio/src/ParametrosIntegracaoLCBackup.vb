' Carries an XML payload and a table name, validated by rules that need a nonzero Id and a
' non-empty XML.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation

Public Class ParametrosIntegracaoLCBackup
    Inherits EntidadeBase(Of ParametrosIntegracaoLCBackup)

    Public Property XML As String
    Public Property NomeTabela As String

    Public Sub New()

    End Sub

    Private Sub ValidarID()
        RuleFor(Function(x) x.Id) _
            .NotEqual(0).WithMessage("O ID é obrigatório.")
    End Sub

    Private Sub ValidarXML()
        RuleFor(Function(x) x.XML) _
            .NotNull.NotEmpty.WithMessage("O XML é obrigatório.")
    End Sub

    ''' <summary>
    ''' Registers the Id and XML rules, then runs Validate on this instance and stores the outcome
    ''' in ValidationResult for EhValido to read; NomeTabela has no rule.
    ''' </summary>
    Private Sub Validar()
        ValidarID()
        ValidarXML()
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
