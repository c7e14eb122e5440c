' Holds one movement line of a bank statement: its description, type, status, number, date, amount
' and the id of the statement it belongs to. Validation uses FluentValidation's RuleFor and
' Validate, reached through EntidadeBase. EhValido calls Validar, which registers the rule groups
' and then runs Validate(Me). EhValido then answers from the stored ValidationResult.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Public Class MovimentacaoExtratoBancario
    Inherits EntidadeBase(Of MovimentacaoExtratoBancario)

    Public Sub New()

    End Sub
#Region "Propriedades"
    <DataMember(Name:="DESCRICAO")>
    Public Property Descricao As String
    <DataMember(Name:="TIPO")>
    Public Property Tipo As Char
    <DataMember(Name:="SITUACAO")>
    Public Property Situacao As Integer
    <DataMember(Name:="NUMERO_MOVIMENTACAO")>
    Public Property NumeroMovimentacao As Int64
    <DataMember(Name:="DATA_MOVIMENTACAO")>
    Public Property DataMovimentacao As Date
    <DataMember(Name:="VALOR_MOVIMENTACAO")>
    Public Property ValorMovimentacao As Decimal
    <DataMember(Name:="ID_EXTRATO_BANCARIO")>
    Public Property IdExtratoBancario As Integer

#End Region

#Region "Validações"
    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).NotNull().WithMessage("'Descrição' não preenchido.")
        RuleFor(Function(x) x.Descricao).NotEmpty().WithMessage("'Descrição' não preenchido.")
        ' FluentValidation length rules pass a null string, so a null Descricao is reported only
        ' by the NotNull and NotEmpty rules above.
        RuleFor(Function(x) x.Descricao).MaximumLength(250).WithMessage("'Descrição' excedeu o limite de 250 caracteres.")
    End Sub
    Private Sub ValidarTipo()
        RuleFor(Function(x) x.Tipo).NotNull().WithMessage("'Tipo' não preenchido.")
        RuleFor(Function(x) x.Tipo).NotEmpty().WithMessage("'Tipo' não preenchido.")
    End Sub
    ''' <summary>
    ''' An unset Date equals Date.MinValue. It fails NotEmpty and NotEqual, so both the "não
    ''' preenchido" and "inválido" messages are reported.
    ''' </summary>
    Private Sub ValidarDataMovimentacao()
        RuleFor(Function(x) x.DataMovimentacao).NotNull().WithMessage("'Data de Movimentação' não preenchido.")
        RuleFor(Function(x) x.DataMovimentacao).NotEmpty().WithMessage("'Data de Movimentação' não preenchido.")
        RuleFor(Function(x) x.DataMovimentacao).NotEqual(Date.MinValue).WithMessage("'Data de Movimentação' inválido.")
    End Sub
    Private Sub ValidarIdExtratoBancario()
        RuleFor(Function(x) x.IdExtratoBancario).NotNull().WithMessage("'Extrato Bancário' não vinculado.")
        RuleFor(Function(x) x.IdExtratoBancario).NotEmpty().WithMessage("'Extrato Bancário' não vinculado.")
        ' An id of 0 fails both NotEmpty and GreaterThan. A negative id such as -3 passes NotEmpty
        ' but fails GreaterThan with "inválido".
        RuleFor(Function(x) x.IdExtratoBancario).GreaterThan(0).WithMessage("'Extrato Bancário' inválido.")

    End Sub

    Private Sub Validar()
        ValidarDescricao()
        ValidarTipo()
        ValidarDataMovimentacao()
        ValidarIdExtratoBancario()
        ' Validate evaluates every rule registered before this line, so the rule groups must be
        ' registered first.
        ValidationResult = Validate(Me)
    End Sub
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

#End Region

End Class
