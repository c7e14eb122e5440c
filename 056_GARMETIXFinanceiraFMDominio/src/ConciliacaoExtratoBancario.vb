' Validates a link between one bank statement movement and a numbered entry, recording which user
' made the link and when. Each Validar* method registers rules for one property through RuleFor.
' Validar then runs every rule against this instance and stores the outcome in ValidationResult,
' which EhValido reads. Callers should go through EhValido so that the result matches the current
' property values.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization
Imports FluentValidation

Public Class ConciliacaoExtratoBancario
    Inherits EntidadeBase(Of ConciliacaoExtratoBancario)

#Region " Propriedades "

    ''' <summary>
    ''' The DataMember names, not the property names, are the keys used when the object is
    ''' serialized.
    ''' </summary>
    <DataMember(Name:="ID_MOVIMENTACAO_EXTRATO_BANCARIO")> _
    Public Property IdMovimentacaoExtrato() As Int32

    <DataMember(Name:="NRSEQUENCIA_MOVIMENTO")> _
    Public Property NumeroLancamento() As Int32

    <DataMember(Name:="CDUNIDADEGESTORA_MOVIMENTO")> _
    Public Property CodigoUnidadeGestora() As Int16

    <DataMember(Name:="CD_USUARIO")> _
    Public Property CodigoUsuario() As Int32

    <DataMember(Name:="DT_VINCULACAO")> _
    Public Property DataVinculacao() As Date

#End Region

#Region " Validações da Entidade "

    ''' <summary>
    ''' An unset date holds Date.MinValue, the Date default, so it fails both NotEmpty and NotEqual
    ''' and reports both messages. NotNull cannot fail on a non-nullable Date.
    ''' </summary>
    Private Sub ValidarDataVinculacao()
        RuleFor(Function(x) x.DataVinculacao).NotNull().WithMessage("'Data de Vinculação' não preenchido.")
        RuleFor(Function(x) x.DataVinculacao).NotEmpty().WithMessage("'Data de Vinculação' não preenchido.")
        RuleFor(Function(x) x.DataVinculacao).NotEqual(Date.MinValue).WithMessage("'Data de Vinculação' inválido.")
    End Sub

    ''' <summary>
    ''' A value of 0 fails both NotEmpty and GreaterThan, which gives two messages. A value of -3
    ''' fails only GreaterThan and is reported as invalid.
    ''' </summary>
    Private Sub ValidarUsuario()
        RuleFor(Function(x) x.CodigoUsuario).NotNull().WithMessage("'Usuário' não preenchido.")
        RuleFor(Function(x) x.CodigoUsuario).NotEmpty().WithMessage("'Usuário' não preenchido.")
        RuleFor(Function(x) x.CodigoUsuario).GreaterThan(0).WithMessage("'Usuário' inválido.")
    End Sub

    Private Sub ValidarLancamento()
        RuleFor(Function(x) x.NumeroLancamento).NotNull().WithMessage("'Lançamento' não informado.")
        RuleFor(Function(x) x.NumeroLancamento).NotEmpty().WithMessage("'Lançamento' não informado.")
        RuleFor(Function(x) x.NumeroLancamento).GreaterThan(0).WithMessage("'Lançamento' inválido.")
    End Sub

    Private Sub ValidarExtrato()
        RuleFor(Function(x) x.IdMovimentacaoExtrato).NotNull().WithMessage("'Movimentacao Extrato' não informado.")
        RuleFor(Function(x) x.IdMovimentacaoExtrato).NotEmpty().WithMessage("'Movimentacao Extrato' não informado.")
        RuleFor(Function(x) x.IdMovimentacaoExtrato).GreaterThan(0).WithMessage("'Movimentacao Extrato' inválido.")
    End Sub

    Private Sub Validar()
        ValidarDataVinculacao()
        ValidarUsuario()
        ValidarLancamento()
        ValidarExtrato()

        ' Validate checks every registered rule against this instance, so all rule groups must be
        ' added before this line runs.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

#End Region

End Class
