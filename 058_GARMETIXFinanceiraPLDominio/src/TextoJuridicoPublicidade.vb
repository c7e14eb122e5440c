' Holds a publication record for a legal text: the text's id, publication date, sequence number,
' communication medium type, vehicle name and URL, each with its DataMember name. EhValido calls
' Validar, which registers rules for the properties and then runs Validate(Me), storing the
' outcome in ValidationResult so that IsValid and the messages can be read afterwards.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Enumeradores

Public Class TextoJuridicoPublicidade
    Inherits EntidadeBase(Of TextoJuridicoPublicidade)
#Region "Contrutor"
    Public Sub New()
    End Sub
#End Region
#Region "Propriedades"

    <DataMember(Name:="ID_TEXTO_JURIDICO")>
    Public Property idTextoJuridico() As Integer

    <DataMember(Name:="DATA_PUBLICACAO")>
    Public Property DataPublicacao() As Date

    <DataMember(Name:="NUMERO_SEQUENCIAL")>
    Public Property NumeroSequencial() As Integer

    <DataMember(Name:="TIPO_MEIO_COMUNICACAO")>
    Public Property TipoMeioComunicacao() As TipoMeioComunicacaoTextoJuridicoPublicidadeEnum

    <DataMember(Name:="NOME_VEICULO_COMUNICACAO")>
    Public Property NomeVeiculoComunicacao() As String

    <DataMember(Name:="URL")>
    Public Property Url() As String

#End Region
#Region "Validação"
    ''' <summary>
    ''' Validação do Id do Texto Jurídico
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidaridTextoJuridico()
        ' An id of 0 fails NotEmpty, since 0 is the Integer default, and a negative id fails
        ' GreaterThanOrEqualTo(0), so only ids of 1 or more pass.
        RuleFor(Function(x) x.idTextoJuridico).NotNull().WithMessage("O id do texto jurídico deve ser informado.")
        RuleFor(Function(x) x.idTextoJuridico).NotEmpty().WithMessage("O id do texto jurídico deve ser informado.")
        RuleFor(Function(x) x.idTextoJuridico).GreaterThanOrEqualTo(0).WithMessage("O id do texto jurídico deve ser informado.")

    End Sub

    ''' <summary>
    ''' Validação da numeração sequencial
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarTipo()
        ' The sequence follows the same pattern: 0 fails NotEmpty and -1 fails the lower bound, so
        ' the first accepted number is 1.
        RuleFor(Function(x) x.NumeroSequencial).NotEmpty().WithMessage("A sequência deve ser informada.")
        RuleFor(Function(x) x.NumeroSequencial).NotNull().WithMessage("A sequência deve ser informada.")
        RuleFor(Function(x) x.NumeroSequencial).GreaterThanOrEqualTo(0).WithMessage("A sequência deve ser informada.")
    End Sub

    ''' <summary>
    ''' Validação da data da publicação
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarDataPublicacao()
        ' A Date left unset equals Date.MinValue, so this rejects a publication date that was
        ' never assigned.
        RuleFor(Function(x) x.DataPublicacao).NotEqual(Date.MinValue).WithMessage("A data de publicação é obrigatória.")
    End Sub

    ''' <summary>
    ''' Validação do tipo de meio de comunicação
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarTipoMeioComunicacao()
        ' NotEmpty fails when the enum holds its default value, which is the member whose
        ' underlying value is 0.
        RuleFor(Function(x) x.TipoMeioComunicacao).NotEmpty().WithMessage("O Tipo do Meio de Comunicação deve ser informado.")
        RuleFor(Function(x) x.TipoMeioComunicacao).NotNull().WithMessage("O Tipo do Meio de Comunicação deve ser informado.")
    End Sub

    ''' <summary>
    ''' Validação do nome do meio de comunicação
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarNomeVeiculoComunicacao()
        ' Nothing, an empty string and a whitespace-only name all fail NotEmpty.
        RuleFor(Function(x) x.NomeVeiculoComunicacao).NotEmpty().WithMessage("O Nome do Veículo de Comunicação deve ser informado.")
        RuleFor(Function(x) x.NomeVeiculoComunicacao).NotNull().WithMessage("O Nome do Veículo de Comunicação deve ser informado.")
    End Sub

    ''' <summary>
    ''' Validação do tamanho da URL
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarUrl()
        ' The When clause keeps Url optional and avoids reading Length on Nothing. A
        ' 1000-character URL passes, and one of 1001 characters fails.
        RuleFor(Function(x) x.Url.Length).LessThanOrEqualTo(1000).WithMessage("O tamanho da URL não pode ser maior do que 1000 caracteres.").When(Function(x) x.Url IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Valida o objeto
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Validar()
        ' This order sets the order in which the rules run, so their messages come out in that
        ' order. Every rule must be in place before the Validate call below.
        ValidaridTextoJuridico()
        ValidarTipo()
        ValidarTipoMeioComunicacao()
        ValidarDataPublicacao()
        ValidarNomeVeiculoComunicacao()
        ValidarUrl()
        Me.ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return Me.ValidationResult.IsValid
    End Function
#End Region
End Class
