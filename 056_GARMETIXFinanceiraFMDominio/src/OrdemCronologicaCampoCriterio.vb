' Holds one field-and-content pair, tied to a chronological order by its id and a field code, and
' checks it with FluentValidation. EhValido runs Validar, which registers the rules for the id,
' field code, content and description and only then validates the instance. The result is kept in
' ValidationResult, and IsValid is read from it.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class OrdemCronologicaCampoCriterio
    Inherits EntidadeBase(Of OrdemCronologicaCampoCriterio)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Obtém ou define a "Ordem Cronológica"  
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="ID_ORDEM_CRONOLOGICA")>
    Public Property IdOrdemCronologica As Integer

    ''' <summary>
    ''' Obtém ou define o "Código do Campo"  
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="CD_CAMPO")>
    Public Property CodigoCampo As Integer

    ''' <summary>
    ''' Obtém ou define o "Conteúdo" do Campo
    ''' </summary>
    Public Property Conteudo As String

    ''' <summary>
    ''' Obtém ou define "Descrição" do conteúdo
    ''' </summary>
    Public Property Descricao As String

    ''' <summary>
    ''' Zero is the Integer default, so a pair created without an order id fails here.
    ''' </summary>
    Private Sub ValidarOrdemCronologica()
        RuleFor(Function(x) x.IdOrdemCronologica).
            GreaterThan(0).
            WithMessage("A 'Ordem Cronológica' deve ser informada.")
    End Sub

    Private Sub ValidarCodigoCampo()
        RuleFor(Function(x) x.CodigoCampo).
            GreaterThan(0).
            WithMessage("O 'Código do Campo' deve ser informado.")
    End Sub

    Private Sub ValidarConteudo()
        ' A null Conteudo fails both NotNull and NotEmpty, so the same message appears twice.
        ' Whitespace-only text such as "   " passes NotNull but fails NotEmpty.
        RuleFor(Function(x) x.Conteudo).
            NotNull().
            WithMessage("O 'Conteúdo' deve ser informado.")

        RuleFor(Function(x) x.Conteudo).
        NotEmpty().
        WithMessage("O 'Conteúdo' deve ser informado.")

        ' Caps Conteudo at 120 characters: 120 passes and 121 fails with the length message.
        RuleFor(Function(x) x.Conteudo).
            Length(1, 120).
            WithMessage("O 'Conteúdo' precisa ter entre 1 e 120 caracteres.")
    End Sub

    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).
            NotNull().
            WithMessage("A 'Descrição' deve ser informado.")

        RuleFor(Function(x) x.Descricao).
            NotEmpty().
            WithMessage("A 'Descrição' deve ser informado.")

        RuleFor(Function(x) x.Descricao).
            Length(1, 120).
            WithMessage("A 'Descrição' precisa ter entre 1 e 120 caracteres.")
    End Sub

    Private Sub Validar()
        ValidarOrdemCronologica()
        ValidarCodigoCampo()
        ValidarConteudo()
        ValidarDescricao()

        ' Validation has to come after every Validar* call, because only rules that are already
        ' registered are evaluated.
        Me.ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()

        Return Me.ValidationResult.IsValid
    End Function

End Class
