' Holds parameter settings and validates itself with FluentValidation, serving as both the data
' object and its own validator. A caller invokes EhValido or ValidarParametroEFDReinf, which
' register the required-field rules and run Validate on the same instance. Each run keeps its
' outcome in ValidationResult, from which Erros builds a readable message.
Imports FluentValidation
Imports FluentValidation.Results

Public Class ParametroEFDReinfViewModel
    Inherits AbstractValidator(Of ParametroEFDReinfViewModel)

    Public Property ID As Int32
    Public Property Data_Inicial_Obrigacao As DateTime
    Public Property Id_Ambiente As Int32
    Public Property Descricao_Url_Producao As String
    Public Property Descricao_Url_Producao_Restrita As String
    Public Property Descricao_Url_Consulta As String
    Public Property Descricao_Url_Consulta_Restrita As String
    Public Property Numero_Cnpj_Desenvolvedor As String
    Public Property Razao_Social_Desenvolvedor As String
    Public Property Nome_Contato_Desenvovledor As String
    Public Property Numero_Telefone_Desenvolvedor As String
    Public Property Descricao_Email_Desenvolvedor As String

    ''' <summary>
    ''' Stays Nothing until one of the validation functions runs, and each run replaces it.
    ''' </summary>
    Public Property ValidationResult As ValidationResult

    Public ReadOnly Property Erros As String
        Get
            If ValidationResult IsNot Nothing AndAlso Not ValidationResult.IsValid Then
                ' Two failures "A" and "B" yield "A", two line breaks, then "B", so the messages
                ' are separated by a blank line.
                Return String.Join(Environment.NewLine + Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray())
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the result of a second Validate pass made after ValidarParametroEFDReinf has added
    ''' its rules, and Erros reflects this pass.
    ''' </summary>
    Public Function EhValido() As Boolean
        ValidarParametroEFDReinf()
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

    Public Function ValidarParametroEFDReinf() As Boolean

        DataInicialObrigatoriedadeEhValida()
        UrlProducaoEhValida()
        UrlProducaoRestritaEhValida()

        ' Runs only after the rules above are registered, because Validate applies only the rules
        ' already added to this validator.
        Me.ValidationResult = Me.Validate(Me)

        Return Me.ValidationResult.IsValid

    End Function

    Private Sub DataInicialObrigatoriedadeEhValida()

        RuleFor(Function(x) Year(x.Data_Inicial_Obrigacao)).NotNull().NotEmpty() _
            .WithMessage("O data de inicio da obrigatoriedade não pode ser nula!")

    End Sub

    Private Sub UrlProducaoEhValida()

        ' WithMessage attaches to NotEmpty, so a Nothing URL fails both checks and yields the
        ' library's default NotNull message plus this one.
        RuleFor(Function(x) x.Descricao_Url_Producao).NotNull().NotEmpty() _
        .WithMessage("A URL de produção não pode ser nula!")

    End Sub

    Private Sub UrlProducaoRestritaEhValida()

        RuleFor(Function(x) x.Descricao_Url_Producao_Restrita).NotNull().NotEmpty() _
        .WithMessage("A URL de produção restrita não pode ser nula!")

    End Sub

End Class
