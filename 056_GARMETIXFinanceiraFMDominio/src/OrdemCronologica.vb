Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' A chronological payment queue with its legal basis, management unit, audit users and dates,
''' and status. EhValido checks the required fields.
''' </summary>
Public Class OrdemCronologica
    Inherits EntidadeBase(Of OrdemCronologica)

    Public Sub New()
        MyBase.New()
    End Sub

    <Runtime.Serialization.DataMember(Name:="ID_FUNDAMENTO_LEGAL")>
    Public Property IdFundamentoLegal As Integer

    ''' <summary>
    ''' Obtem ou define o CodigoUnidadeGestora
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="CD_UNIDADE_GESTORA")>
    Public Property CodigoUnidadeGestora As Short

    ''' <summary>
    ''' Obtém ou define o "Código do Usuário" de criação
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="CD_USUARIO_CRIACAO")>
    Public Property CodigoUsuarioCriacao As Short

    ''' <summary>
    ''' Obtém ou define o "Código do Usuário" de alteração
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="CD_USUARIO_ALTERACAO")>
    Public Property CodigoUsuarioAlteracao As Short?

    ''' <summary>
    ''' Obtém ou define o "Código do Usuário" de publicação
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="CD_USUARIO_PUBLICACAO")>
    Public Property CodigoUsuarioPublicacao As Short?

    ''' <summary>
    ''' Obtém ou define o "Código do Usuário" de arquivamento
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="CD_USUARIO_ARQUIVAMENTO")>
    Public Property CodigoUsuarioArquivamento As Short?

    ''' <summary>
    ''' Obtém ou define a "Data de Criação" da Ordem Cronológica
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="DT_CRIACAO")>
    Public Property DataCriacao As Date

    ''' <summary>
    ''' Obtém ou define a "Data de Alteração" da Ordem Cronológica
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="DT_ALTERACAO")>
    Public Property DataAlteracao As Date?

    ''' <summary>
    ''' Obtém ou define a "Data de Publicação" da Ordem Cronológica
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="DT_PUBLICACAO")>
    Public Property DataPublicacao As Date?

    ''' <summary>
    ''' Obtém ou define a "Data de Arquivamento" da Ordem Cronológica
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="DT_ARQUIVAMENTO")>
    Public Property DataArquivamento As Date?

    ''' <summary>
    ''' Obtém ou define o "Status" da Ordem Cronológica
    ''' </summary>
    Public Property Status As StatusOrdemCronologica

    ''' <summary>
    ''' Obtém ou define o código da Ordem Cronológica
    ''' </summary>
    Public Property Codigo As Integer

    ''' <summary>
    ''' Obtém ou define a descrição da Ordem Cronológica 
    ''' </summary>
    Public Property Descricao As String

    ''' <summary>
    ''' Obtém ou define a ordem da Ordem Cronológica
    ''' </summary>
    Public Property Ordem As Short

    ''' <summary>
    ''' 0 is the Integer default, so a missing legal basis fails.
    ''' </summary>
    Private Sub ValidarIdFundamentoLegal()
        RuleFor(Function(x) x.IdFundamentoLegal).
            GreaterThan(0).
            WithMessage("O 'Fundamento Legal' deve ser informado.")
    End Sub

    ''' <summary>
    ''' Unlike the other codes, zero passes here; only a negative unit code fails.
    ''' </summary>
    Private Sub ValidarCodigoUnidadeGestora()
        RuleFor(Function(x) x.CodigoUnidadeGestora).
            GreaterThanOrEqualTo(CShort(0)).
            WithMessage("A 'Unidade Gestora' deve ser informada.")
    End Sub

    ''' <summary>
    ''' The creation user is required; the Short default of 0 fails.
    ''' </summary>
    Private Sub ValidarCodigoUsuarioCriacao()
        RuleFor(Function(x) x.CodigoUsuarioCriacao).
            GreaterThan(CShort(0)).
            WithMessage("O 'Usuário de Criação' deve ser informado.")
    End Sub

    Private Sub ValidarCodigoUsuarioAlteracao()
    End Sub

    Private Sub ValidarCodigoUsuarioPublicacao()
    End Sub

    Private Sub ValidarCodigoUsuarioArquivamento()
    End Sub

    ''' <summary>
    ''' Date defaults to Date.MinValue, so an unset creation date fails this rule.
    ''' </summary>
    Private Sub ValidarDataCriacao()
        RuleFor(Function(x) x.DataCriacao).
            NotEqual(Date.MinValue).
            WithMessage("A 'Data de Criação' deve ser informada.")
    End Sub

    Private Sub ValidarDataAlteracao()
    End Sub

    Private Sub ValidarDataPublicacao()

    End Sub

    Private Sub ValidarDataArquivamento()
    End Sub

    ''' <summary>
    ''' Rejects any value that is not a defined member of StatusOrdemCronologica, such as one
    ''' cast from an unchecked integer.
    ''' </summary>
    Private Sub ValidarStatus()
        RuleFor(Function(x) x.Status).
            IsInEnum().
            WithMessage("O 'Status' deve ser informado.")
    End Sub

    Private Sub ValidarCodigo()
        RuleFor(Function(x) x.Codigo).
            GreaterThan(0).
            WithMessage("O 'Código' deve ser informado.")
    End Sub

    ''' <summary>
    ''' Null fails NotNull and NotEmpty, giving the same message twice. Whitespace-only text
    ''' passes the length check but fails NotEmpty.
    ''' </summary>
    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).
            NotNull().
            WithMessage("A 'Descrição' deve ser informada.")

        RuleFor(Function(x) x.Descricao).
            NotEmpty().
            WithMessage("A 'Descrição' deve ser informada.")

        RuleFor(Function(x) x.Descricao).
            Length(1, 120).
            WithMessage("A 'Descrição' precisa ter entre 1 e 120 caracteres.")
    End Sub

    ''' <summary>
    ''' CShort types the bound as Short to match Ordem; 0 fails.
    ''' </summary>
    Private Sub ValidarOrdem()
        RuleFor(Function(x) x.Ordem).
            GreaterThan(CShort(0)).
            WithMessage("A 'Ordem' deve ser informada.")
    End Sub

    Private Sub Validar()
        ValidarIdFundamentoLegal()
        ValidarCodigoUnidadeGestora()
        ValidarCodigoUsuarioCriacao()
        ValidarCodigoUsuarioAlteracao()
        ValidarCodigoUsuarioPublicacao()
        ValidarCodigoUsuarioArquivamento()
        ValidarDataCriacao()
        ValidarDataAlteracao()
        ValidarDataPublicacao()
        ValidarDataArquivamento()
        ValidarStatus()
        ValidarCodigo()
        ValidarDescricao()
        ValidarOrdem()

        ' Validation runs only after every rule above is registered. The result replaces any
        ' earlier ValidationResult.
        Me.ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()

        Return Me.ValidationResult.IsValid
    End Function
End Class
