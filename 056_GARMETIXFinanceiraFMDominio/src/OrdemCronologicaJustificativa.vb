' Holds the justification attached to a payment in a chronological payment order. It records the
' payment sequence, the justification text, an optional administrative process given as a year and
' a number, the user, the creation and change dates, and the id of the order. Validar registers
' four rule groups. They require a positive payment sequence and a description of 1 to 1000
' characters, and they make the process year and number required together. EhValido runs Validar
' and returns ValidationResult.IsValid.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Public Class OrdemCronologicaJustificativa
    Inherits EntidadeBase(Of OrdemCronologicaJustificativa)

    Public Sub New()

    End Sub
#Region "Propriedades"
    <DataMember(Name:="CD_UNIDADE_GESTORA")>
    Public Property CodigoUnidadeGestora As Short
    <DataMember(Name:="NR_SEQUENCIA_PAGAMENTO")>
    Public Property NumeroSequenciaPagamento As Integer
    <DataMember(Name:="DS_JUSTIFICATIVA")>
    Public Property DescricaoJustificativa As String
    <DataMember(Name:="NR_ANO_PROCESSO_ADMINISTRATIVO")>
    Public Property AnoProcessoAdministrativo As Short
    <DataMember(Name:="NR_PROCESSO_ADMINISTRATIVO")>
    Public Property NumeroProcessoAdministrativo As String = String.Empty
    <DataMember(Name:="CD_USUARIO")>
    Public Property CodigoUsuarioJustificativa As Short
    <DataMember(Name:="DT_CRIACAO")>
    Public Property DataCriacaoJustificativa As Date
    <DataMember(Name:="DT_ALTERACAO")>
    Public Property DataAlteracaoJustificativa As Date
    <DataMember(Name:="ID_ORDEM_CRONOLOGICA")>
    Public Property Id_OrdemCronologicaPagamento As Integer
#End Region

#Region "Validações"

    Private Sub ValidarNumeroSequenciaPagamento()
        RuleFor(Function(x) x.NumeroSequenciaPagamento).GreaterThan(0).WithMessage("O 'Número da Sequência do pagamento' deve ser informado.")
    End Sub

    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.DescricaoJustificativa).NotNull.NotEmpty().WithMessage("A 'Descrição' da Justificativa deve ser informada.")
        ' Length skips null values, so a null description is caught only by the rule above.
        RuleFor(Function(x) x.DescricaoJustificativa).Length(1, 1000).WithMessage("A 'Descrição' da Justificativ precisa ter entre 1 e 1000 caracteres.")
    End Sub

    Private Sub ValidarProcessoAdministrativo()
        ' Checked only when the year is nonzero. For example, a nonzero year with "" or "   " as
        ' the number fails, because NotEmpty also rejects whitespace.
        RuleFor(Function(x) x.NumeroProcessoAdministrativo).NotNull().NotEmpty().When(Function(x) x.AnoProcessoAdministrativo <> 0).WithMessage("O 'Número do processo administrativo' deve ser informado.")
    End Sub

    Private Sub ValidarAnoProcessoAdministrativo()
        ' Trim turns Nothing or spaces into "", so the year is required only when the number has
        ' visible characters. With number "123" and year 0, the rule fails.
        RuleFor(Function(x) x.AnoProcessoAdministrativo).GreaterThan(CShort(0)).When(Function(x) Not String.IsNullOrEmpty(Trim(x.NumeroProcessoAdministrativo))).WithMessage("O 'Ano do processo administrativo' deve ser informado.")
    End Sub

    Private Sub Validar()
        ValidarNumeroSequenciaPagamento()
        ValidarDescricao()
        ValidarAnoProcessoAdministrativo()
        ' The year rule is registered before the number rule, so its message comes first when both
        ' fail.
        ValidarProcessoAdministrativo()
        ValidationResult = Validate(Me)
    End Sub

#End Region

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
End Class
