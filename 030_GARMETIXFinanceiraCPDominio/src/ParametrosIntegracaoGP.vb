' Holds integration parameters (integration type, path, version, update mode, and the modes for
' generating and emitting extra documents) and validates them with FluentValidation. EhValido runs
' Validar, which registers the rules in order and stores the Validate result in ValidationResult
' for IsValid and the messages.
Imports FluentValidation

Public Class ParametrosIntegracaoGP
    Inherits Financeira.Dominio.Core.EntidadeBase(Of ParametrosIntegracaoGP)

    Public Property idIntegracao As Int16
    ''' <summary>
    ''' Starts as "", so a path that is never set fails the NotEmpty rule.
    ''' </summary>
    Public Property dsCaminho As String = ""
    Public Property nrVersao As Int32
    Public Property idFormaAtualizacao As Int16
    Public Property idFormaGeracaoDoctoExtra As Int16
    Public Property idFormaEmissaoDoctoExtra As Int32

#Region "Validações"
    Private Sub ValidarFormaIntegracao()
        ' Zero counts as not informed, both here and for the other mode codes checked with
        ' NotEqual(0).
        RuleFor(Function(x) x.idIntegracao).NotEqual(0).WithMessage("A forma de integração é obrigatória.")
    End Sub

    Private Sub ValidarVersao()
        RuleFor(Function(x) x.nrVersao).GreaterThanOrEqualTo(0).WithMessage("O número da versão é obrigatório.")
    End Sub

    Private Sub ValidarCaminho()
        RuleFor(Function(x) x.dsCaminho).NotNull().NotEmpty().WithMessage("O caminho é obrigatório.")

        ' The length limit applies to the trimmed path, so "  abc  " counts as 3. The length shown
        ' in the message is computed when the rule is registered, from the value at the moment
        ' EhValido is called.
        RuleFor(Function(x) x.dsCaminho.Trim()).MaximumLength(60) _
            .WithMessage("O caminho tem tamanho máximo de 60 caracteres e foi repassado com o tamanho de " & dsCaminho.Trim.Length)
    End Sub

    Private Sub ValidarFormaAtualizacao()
        RuleFor(Function(x) x.idFormaAtualizacao).NotEqual(0).WithMessage("A Forma de Atualização é obrigatória.")
    End Sub

    Private Sub ValidarFormaGeracaoDoctoExtra()
        RuleFor(Function(x) x.idFormaGeracaoDoctoExtra).NotEqual(0).WithMessage("A Geração de Documentos Extras é obrigatória.")
    End Sub

    Private Sub ValidarFormaEmissaoDoctoExtra()
        RuleFor(Function(x) x.idFormaEmissaoDoctoExtra).NotEqual(0).WithMessage("A Emissão de Documentos Extras é obrigatória.")
    End Sub

    Private Sub Validar()
        ValidarFormaIntegracao()
        ValidarVersao()
        ValidarCaminho()
        ValidarFormaAtualizacao()
        ValidarFormaGeracaoDoctoExtra()
        ValidarFormaEmissaoDoctoExtra()

        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

#End Region

End Class
