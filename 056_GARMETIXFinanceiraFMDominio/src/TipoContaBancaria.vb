' Holds a TCE bank-account type for one UF and checks its own data with FluentValidation. EhValido
' first registers rules for UF, code, description and validity date, then validates the instance
' against them and stores the result in ValidationResult.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoContaBancaria
    Inherits EntidadeBase(Of TipoContaBancaria)

#Region "Propriedades"

    ''' <summary>
    ''' Unidade federativa
    ''' </summary>
    Public Property Uf() As String

    ''' <summary>
    ''' Codigo TCE da tabela conta bancária
    ''' </summary>
    Public Property cdCodigoTCE() As Integer

    ''' <summary>
    ''' Descrição da conta bancária no TCE
    ''' </summary>
    Public Property dsCodigoTCE() As String

    ''' <summary>
    ''' Data de vigencia da referencia
    ''' </summary>
    Public Property dtVigenciaTCE() As Date

    ''' <summary>
    ''' Informa se a referência é ativa ou não
    ''' </summary>
    Public Property Ativo As Char

#End Region

#Region "Validações"

    Private Sub ValidarUf()

        RuleFor(Function(x) x.Uf).NotNull().WithMessage("A 'UF' deve ser informada.")
        RuleFor(Function(x) x.Uf).NotEmpty().WithMessage("A 'UF' deve ser informada.")
        ' The length must be exactly 2: "SP" passes, while "S" or "SPX" fail. A null value fails
        ' both NotNull and NotEmpty.
        RuleFor(Function(x) x.Uf).Length(2).WithMessage("A 'UF' é formada por 2 caracteres.")

    End Sub

    Private Sub ValidarCodigo()

        ' An unset property defaults to 0, so it fails this rule.
        RuleFor(Function(x) x.cdCodigoTCE).GreaterThan(0).WithMessage("O 'Código' deve ser informado.")

    End Sub

    Private Sub ValidarDescricao()

        RuleFor(Function(x) x.dsCodigoTCE).NotNull().WithMessage("A 'Descrição' deve ser informada.")
        RuleFor(Function(x) x.dsCodigoTCE).NotEmpty().WithMessage("A 'Descrição' deve ser informada.")
        ' Empty strings already fail NotEmpty, so this rule in effect enforces the 80-character
        ' upper limit.
        RuleFor(Function(x) x.dsCodigoTCE).Length(1, 80).WithMessage("A 'Descrição' precisa ter entre 1 e 80 caracteres.")

    End Sub

    Private Sub ValidarDataVigencia()

        ' Date.MinValue is the default of an unset Date, so this catches a date that was never
        ' filled in. No upper bound is checked.
        RuleFor(Function(x) x.dtVigenciaTCE).NotEqual(Date.MinValue).WithMessage("A 'Data de Vigência' deve ser informada.")

    End Sub

    Private Sub Validar()

        ValidarUf()
        ValidarCodigo()
        ValidarDescricao()
        ValidarDataVigencia()

        ' The rules must be registered before this call. The stored result lists every failing
        ' rule, not just the first.
        ValidationResult = Validate(Me)

    End Sub

    Public Overrides Function EhValido() As Boolean

        Validar()
        Return ValidationResult.IsValid

    End Function

#End Region

End Class
