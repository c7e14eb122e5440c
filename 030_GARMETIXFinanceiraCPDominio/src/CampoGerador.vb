' Describes a generated field by its code, description, type, sizes, decimals, mask, effective
' date, status and alignment, and checks them with FluentValidation rules. EhValido calls Validar,
' which registers each group of rules through the Validar* helpers. Validar then runs Validate on
' this instance and keeps the outcome in ValidationResult, where IsValid and the messages can be
' read.
Imports FluentValidation
Imports System.Runtime.Serialization

Public Class CampoGerador
    Inherits Financeira.Dominio.Core.EntidadeBase(Of CampoGerador)

    ''' <summary>
    ''' The DataMember names set the serialized names, so Codigo travels as cdCampoGerador and the
    ''' other marked properties likewise.
    ''' </summary>
    <DataMember(Name:="cdCampoGerador")> Public Property Codigo As Integer
    <DataMember(Name:="dsCampoGerador")> Public Property Descricao As String
    <DataMember(Name:="idCampoGerador")> Public Property TipoCampoGerador As Int16
    <DataMember(Name:="nrTamanhoPadraoCampo")> Public Property TamanhoPadrao As Int16
    <DataMember(Name:="nrDecimaisCampo")> Public Property NumeroDecimais As Int16
    <DataMember(Name:="idMascaraCampo")> Public Property TipoMascara As Int16
    <DataMember(Name:="nrTamanhoMinCampo")> Public Property TamanhoMinimo As Int16
    <DataMember(Name:="nrTamanhoMaxCampo")> Public Property TamanhoMaximo As Int16
    Public Property dtVigencia As DateTime
    Public Property idSituacao As Int16
    Public Property Alinhamento As String

    Private Sub ValidarCodigo()
        RuleFor(Function(x) x.Codigo).GreaterThan(0).WithMessage("Não foi informado o código.")
    End Sub

    Private Sub ValidarDescricao()
        ' WithMessage attaches to the last validator in its chain, so this text belongs to
        ' NotEmpty; a Nothing value fails NotNull with the library's default message.
        RuleFor(Function(x) x.Descricao).NotNull().NotEmpty().WithMessage("Não foi informada a descrição.")
        RuleFor(Function(x) x.Descricao).MaximumLength(40).WithMessage("A descrição deve ter tamanho máximo de 40 caracteres.")
    End Sub

    Private Sub ValidarTipoCampoGerador()
        RuleFor(Function(x) x.TipoCampoGerador).InclusiveBetween(1, 3).WithMessage("O tipo do campo é inválido.")
    End Sub

    Private Sub ValidarTamanhoPadrao()
        RuleFor(Function(x) x.TamanhoPadrao).GreaterThan(0).WithMessage("Não foi informado o tamanho padrão.")
    End Sub

    Private Sub ValidarNumeroDecimais()
        RuleFor(Function(x) x.NumeroDecimais).GreaterThanOrEqualTo(0).WithMessage("O número de decimais deve ser maior ou igual a zero.")
    End Sub

    Private Sub ValidarTipoMascara()
        ' Accepts mask codes 0 through 7 inclusive; for example, 8 or -1 is rejected.
        RuleFor(Function(x) x.TipoMascara).InclusiveBetween(0, 7).WithMessage("O tipo da máscara é inválido.")
    End Sub

    Private Sub ValidarTamanhoMinimo()
        RuleFor(Function(x) x.TamanhoMinimo).GreaterThan(0).WithMessage("Não foi informado o tamanho mínimo.")
    End Sub


    Private Sub ValidarTamanhoMaximo()
        ' Both rules compare against other properties of the same instance. With TamanhoMinimo 2,
        ' TamanhoPadrao 10 and TamanhoMaximo 8, the first rule passes and the second fails.
        RuleFor(Function(x) x.TamanhoMaximo).GreaterThanOrEqualTo(Function(x) x.TamanhoMinimo).WithMessage("O tamanho máximo deve ser maior ou igual ao tamanho mínimo.")
        RuleFor(Function(x) x.TamanhoMaximo).GreaterThanOrEqualTo(Function(x) x.TamanhoPadrao).WithMessage("O tamanho máximo deve ser maior ou igual ao tamanho padrão.")
    End Sub

    Private Sub ValidarDtVigencia()
        ' DateTime.MinValue is the default of an unset DateTime, so this rejects an effective date
        ' that was never assigned.
        RuleFor(Function(x) x.dtVigencia).NotEqual(DateTime.MinValue).WithMessage("A data de vigência é obrigatória.")
    End Sub

    Private Sub ValidarSituacao()
        RuleFor(Function(x) x.idSituacao).InclusiveBetween(0, 1).WithMessage("A situação do registro é inválida.")
    End Sub

    Private Sub ValidarAlinhamento()
        ' Exactly one character passes, such as "E". "" stops at NotEmpty, and "EE" fails
        ' Length(1), which is the only step carrying this message.
        RuleFor(Function(x) x.Alinhamento).NotNull().NotEmpty().Length(1).WithMessage("O alinhamento deve ter tamanho de 1 caracter.")
    End Sub

    Private Sub Validar()
        ValidarCodigo()
        ValidarDescricao()

        ValidarTipoCampoGerador()
        ValidarTamanhoPadrao()
        ValidarNumeroDecimais()
        ValidarTipoMascara()
        ValidarTamanhoMinimo()
        ValidarTamanhoMaximo()

        ValidarDtVigencia()
        ValidarSituacao()
        ValidarAlinhamento()

        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
