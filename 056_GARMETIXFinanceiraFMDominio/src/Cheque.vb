' Describes a cheque form by its code and description and checks it with FluentValidation rules.
' EhValido calls Validar, which first registers the code and description rules and then runs
' Validate on the instance itself. The outcome is stored in ValidationResult before IsValid is
' read.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class Cheque
    Inherits EntidadeBase(Of Cheque)

    ''' <summary>
    ''' Código do Formulário de Cheque
    ''' </summary>
    ''' <value>Short</value>
    ''' <returns>Código - Short</returns>
    Public Property cdFormularioCheque As Short

    ''' <summary>
    ''' Descrição do Formulário de Cheque
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>Descrição do Formulário de Cheque - String</returns>
    Public Property dsFormularioCheque As String

    Private Sub ValidarCodigo()
        ' A Short left at its default of 0 fails, so an unset code is rejected. CShort keeps the
        ' bound the same type as the property.
        RuleFor(Function(x) x.cdFormularioCheque).
            GreaterThan(CShort(0)).
            WithMessage("O 'Código' deve ser informado.")
    End Sub

    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.dsFormularioCheque).
            NotNull().
            WithMessage("A 'Descrição' deve ser informada.")

        RuleFor(Function(x) x.dsFormularioCheque).
            NotEmpty().
            WithMessage("A 'Descrição' deve ser informada.")

        RuleFor(Function(x) x.dsFormularioCheque).
            Length(1, 40).
            WithMessage("A 'Descrição' precisa ter entre 1 e 40 caracteres.")
    End Sub

    Private Sub Validar()
        ValidarCodigo()
        ValidarDescricao()

        Me.ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()

        Return Me.ValidationResult.IsValid
    End Function

End Class
