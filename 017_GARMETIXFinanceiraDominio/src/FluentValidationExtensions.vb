' Lets a FluentValidation rule on any string property attach the ValidacaoCnpj or ValidacaoCpf
' validator by chaining these methods after RuleFor.
Imports FluentValidation
Imports System.Runtime.CompilerServices
Imports FluentValidation.Validators

Public Module FluentValidationExtensions

    <Extension()>
    Public Function ValidarNumeroCnpj(Of T)(ByVal ruleBuilder As IRuleBuilder(Of T, String)) As IRuleBuilderOptions(Of T, String)
        ' Returns the rule options so calls such as WithMessage can follow.
        Return ruleBuilder.SetValidator(New ValidacaoCnpj())
    End Function

    <Extension()>
    Public Function ValidarNumeroCpf(Of T)(ByVal ruleBuilder As IRuleBuilder(Of T, String)) As IRuleBuilderOptions(Of T, String)
        Return ruleBuilder.SetValidator(New ValidacaoCpf())
    End Function

End Module
