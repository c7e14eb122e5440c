' Holds an integration status and a path and validates them. EhValido calls Validar, which
' registers a nonzero rule for Integracao and the path rules, then stores the result of Validate
' in ValidationResult.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio
Imports System.Runtime.Serialization

Public Class ParametrosIntegracaoPM
    Inherits Financeira.Dominio.Core.EntidadeBase(Of ParametrosIntegracaoPM)

    <DataMember(Name:="idIntegracao")> Public Property Integracao As StatusIntegracao
    <DataMember(Name:="dsCaminho")> Public Property Caminho As String = String.Empty

#Region "Validações"
    Private Sub ValidarFormaIntegracao()
        RuleFor(Function(x) x.Integracao).NotEqual(0).WithMessage("A forma de integração é obrigatória.")
    End Sub

    Private Sub ValidarCaminho()
        RuleFor(Function(x) x.Caminho).NotNull().NotEmpty().WithMessage("O caminho é obrigatório.")

        ' The 60-character limit counts the trimmed text. The length in the message is taken when
        ' Validar registers the rule.
        RuleFor(Function(x) x.Caminho.Trim()).MaximumLength(60) _
            .WithMessage("O caminho tem tamanho máximo de 60 caracteres e foi repassado com o tamanho de " & Caminho.Trim.Length)
    End Sub

    Private Sub Validar()
        ValidarFormaIntegracao()
        ValidarCaminho()

        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

#End Region

End Class
