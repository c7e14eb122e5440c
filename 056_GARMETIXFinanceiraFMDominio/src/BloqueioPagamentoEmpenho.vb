Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio

Public Class BloqueioPagamentoEmpenho : Inherits EntidadeBase(Of BloqueioPagamentoEmpenho)

    ''' <summary>
    ''' Return or set código da Unidade Gestora
    ''' </summary>
    <DataMember(Name:="CD_UNIDADE_GESTORA")>
    Public Property CodigoUnidadeGestora As Short

    ''' <summary>
    ''' Return or set ano de emissão do centro de custo
    ''' </summary>
    <DataMember(Name:="ANO_EMISSAO")>
    Public Property AnoEmissao As Short

    ''' <summary>
    ''' Return or set número do empenho
    ''' </summary>
    <DataMember(Name:="NR_EMPENHO")>
    Public Property NumeroEmpenho As String

    ''' <summary>
    ''' Return or set número de sequência da liquidação
    ''' </summary>
    <DataMember(Name:="NR_SEQUENCIA_LIQUIDACAO")>
    Public Property NumeroSequenciaLiquidacao As Integer

    ''' <summary>
    ''' Return or set status do bloqueio do pagamento do empenho
    ''' </summary>
    Public Property Status As StatusBloqueioPagamento

    ''' <summary>
    ''' Return or set descrição do bloqueio
    ''' </summary>
    <DataMember(Name:="DESCRICAO_BLOQUEIO")>
    Public Property DescricaoBloqueio As String = String.Empty

    ''' <summary>
    ''' Return or set descrição do desbloqueio
    ''' </summary>
    <DataMember(Name:="DESCRICAO_DESBLOQUEIO")>
    Public Property DescricaoDesbloqueio As String = String.Empty

    ''' <summary>
    ''' Return or set código do usuário responsável pelo bloqueio do pagameto do empenho
    ''' </summary>
    <DataMember(Name:="CD_USUARIO_BLOQUEIO")>
    Public Property CodigoUsuarioBloqueio As Short

    ''' <summary>
    ''' Return or set código do usuário responsável pelo desbloqueio do pagameto do empenho
    ''' </summary>
    <DataMember(Name:="CD_USUARIO_DESBLOQUEIO")>
    Public Property CodigoUsuarioDesbloqueio As Short

    ''' <summary>
    ''' Return or set data do bloqueio do pagameto do empenho
    ''' </summary>
    <DataMember(Name:="DT_BLOQUEIO")>
    Public Property DataBloqueio As Date

    ''' <summary>
    ''' Return or set data do desbloqueio do pagameto do empenho
    ''' </summary>
    <DataMember(Name:="DT_DESBLOQUEIO")>
    Public Property DataDesbloqueio As Date

    Private Sub ValidarAnoEmissao()
        RuleFor(Function(x) x.AnoEmissao) _
            .GreaterThan(CShort(0)) _
            .WithMessage("O 'Ano de Emissão' deve ser informado.")
    End Sub

    Private Sub ValidarNumeroEmpenho()
        RuleFor(Function(x) x.NumeroEmpenho) _
            .NotNull() _
            .NotEmpty() _
            .WithMessage("O 'Número do Empenho' deve ser informado.")

        ' Exactly 6 characters. Null is not caught here, only by the rule above.
        RuleFor(Function(x) x.NumeroEmpenho) _
            .Length(6) _
            .WithMessage("O 'Número do Empenho' deverá ter 6 caracteres.")
    End Sub

    Private Sub ValidarNumeroSequenciaLiquidacao()
        RuleFor(Function(x) x.NumeroSequenciaLiquidacao) _
            .GreaterThan(0) _
            .WithMessage("O 'Número da Sequência da Liquidação' deve ser informado.")
    End Sub

    ''' <summary>
    ''' IsInEnum rejects numeric values that are not members of StatusBloqueioPagamento. It does not
    ''' rule out a default member.
    ''' </summary>
    Private Sub ValidarStatus()
        RuleFor(Function(x) x.Status) _
            .IsInEnum() _
            .WithMessage("O 'Status' deve ser informado.")
    End Sub

    ''' <summary>
    ''' An empty string fails both this rule and the length rule, so it reports two messages. Null
    ''' fails only the first, because Length lets null through.
    ''' </summary>
    Private Sub ValidarDescricaoBloqueio()
        RuleFor(Function(x) x.DescricaoBloqueio) _
            .NotNull() _
            .NotEmpty() _
            .WithMessage("A 'Descrição do Bloqueio' deve ser informada.")

        RuleFor(Function(x) x.DescricaoBloqueio) _
            .Length(1, 200) _
            .WithMessage("A 'Descrição do Bloqueio' precisa ter entre 1 e 200 caracteres.")
    End Sub

    ''' <summary>
    ''' Checked only when Finalizado. An open block is not required to leave this description empty,
    ''' unlike the unblocking user and date.
    ''' </summary>
    Private Sub ValidarDescricaoDesbloqueio()
        RuleFor(Function(x) x.DescricaoDesbloqueio) _
            .NotNull() _
            .NotEmpty() _
            .When(Function(x) x.Status = StatusBloqueioPagamento.Finalizado) _
            .WithMessage("A 'Descrição do Desbloqueio' deve ser informada.")

        RuleFor(Function(x) x.DescricaoDesbloqueio) _
            .Length(1, 200) _
            .When(Function(x) x.Status = StatusBloqueioPagamento.Finalizado) _
            .WithMessage("A 'Descrição do Desbloqueio' precisa ter entre 1 e 200 caracteres.")
    End Sub

    Private Sub ValidarCodigoUsuarioBloqueio()
        RuleFor(Function(x) x.CodigoUsuarioBloqueio) _
            .GreaterThan(CShort(0)) _
            .WithMessage("O 'Usuário do Bloqueio' deve ser informado.")
    End Sub

    ''' <summary>
    ''' Zero means no user. For any status other than EmAberto or Finalizado, neither rule applies
    ''' and any value passes.
    ''' </summary>
    Private Sub ValidarCodigoUsuarioDesbloqueio()
        RuleFor(Function(x) x.CodigoUsuarioDesbloqueio) _
            .Equal(CShort(0)) _
            .When(Function(x) x.Status = StatusBloqueioPagamento.EmAberto) _
            .WithMessage("O 'Usuário do Desbloqueio' não deve ser informado para o 'Status' em aberto.")

        RuleFor(Function(x) x.CodigoUsuarioDesbloqueio) _
            .GreaterThan(CShort(0)) _
            .When(Function(x) x.Status = StatusBloqueioPagamento.Finalizado) _
            .WithMessage("O 'Usuário do Desbloqueio' deve ser informado.")
    End Sub

    ''' <summary>
    ''' DataBloqueio is required for every status, since the block always exists.
    ''' </summary>
    Private Sub ValidarDataBloqueio()
        RuleFor(Function(x) x.DataBloqueio) _
            .NotEqual(Date.MinValue) _
            .WithMessage("A 'Data de Bloqueio' deve ser informada.")
    End Sub

    ''' <summary>
    ''' Date cannot be Nothing, so Date.MinValue (its default) stands for "not informed". An open
    ''' block must leave it unset, and a finished one must set it.
    ''' </summary>
    Private Sub ValidarDataDesbloqueio()
        RuleFor(Function(x) x.DataDesbloqueio) _
            .Equal(Date.MinValue) _
            .When(Function(x) x.Status = StatusBloqueioPagamento.EmAberto) _
            .WithMessage("A 'Data de Desbloqueio' não deve ser informada não deve ser informada para o 'Status' em aberto.")

        RuleFor(Function(x) x.DataDesbloqueio) _
            .NotEqual(Date.MinValue) _
            .When(Function(x) x.Status = StatusBloqueioPagamento.Finalizado) _
            .WithMessage("A 'Data de Desbloqueio' deve ser informada.")
    End Sub

    Private Sub Validar()
        ValidarAnoEmissao()
        ValidarNumeroEmpenho()
        ValidarNumeroSequenciaLiquidacao()
        ValidarStatus()
        ValidarDescricaoBloqueio()
        ValidarDescricaoDesbloqueio()
        ValidarCodigoUsuarioBloqueio()
        ValidarCodigoUsuarioDesbloqueio()
        ValidarDataBloqueio()
        ValidarDataDesbloqueio()
        ' ValidationResult is replaced on every call, so it reflects the property values at the
        ' moment of this call.
        Me.ValidationResult = Me.Validate(Me)
    End Sub

    ''' <summary>
    ''' Runs validation again on each call, so the result is never cached from an earlier state.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Me.Validar()
        Return Me.ValidationResult.IsValid
    End Function

End Class
