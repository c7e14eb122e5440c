' Holds the parameters that govern financial movements and checks them through the rule-based
' validation inherited from EntidadeBase. EhValido calls Validar, which registers one rule per
' checked field with RuleFor and only then runs Validate on the instance. The result goes into
' ValidationResult, which EhValido reads. The DataMember attributes give several properties a
' serialized name different from the property name.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class ParametrosMovimento
    Inherits EntidadeBase(Of ParametrosMovimento)

    Public Property nrSerie As String
    Public Property nrVersaoSistema As String
    Public Property idUtilizaMeta As Int16
    Public Property idApropriacaoRetencao As Int16
    Public Property idPlanoContasAudesp As Int16
    Public Property nrDiasVenctoEmpenho As Int16

    <DataMember(Name:="idControlaOCP")>
    Public Property ControleOCP As ControleOCP

    <DataMember(Name:="idContratoZerado")>
    Public Property PermiteContratoZerado As Int16

    <DataMember(Name:="dtMovimento")>
    Public Property DataMovimento As System.DateTime

    <DataMember(Name:="BLOQUEIA_DATA_MOVIMENTO_FUTURO")>
    Public Property BloqueiaDataMovimentoFutura As String

    <DataMember(Name:="idBloqueiaInversaoSaldoContrato")>
    Public Property BloqueiaInversaoSaldoContrato As Int16

    ''' <summary>
    ''' True only when idPlanoContasAudesp equals 2, so a stored value of 0 or 1 yields False.
    ''' </summary>
    Public ReadOnly Property UsaAudesp As Boolean
        Get
            Return idPlanoContasAudesp = 2
        End Get
    End Property

    Public Overrides Function EhValido() As Boolean

        Validar()

        Return ValidationResult.IsValid

    End Function

    Private Sub Validar()
        ValidarnrSerie()
        ValidarNrVersao()
        ValidarControleOCP()
        ValidarUtilizaMeta()
        ValidarPermiteContratoZerado()
        ' The rules must already be registered when Validate runs, so this call has to stay after
        ' every Validar helper above.
        ValidationResult = Me.Validate(Me)
    End Sub

    Private Sub ValidarnrSerie()
        RuleFor(Function(r) r.nrSerie).NotEmpty().WithMessage("O número de série é inválido.")
    End Sub

    Private Sub ValidarNrVersao()
        RuleFor(Function(r) r.nrVersaoSistema).NotEmpty().WithMessage("A versão dos Parâmetros é inválida.")
    End Sub

    Private Sub ValidarUtilizaMeta()
        ' A value of 0 or any negative value fails this rule.
        RuleFor(Function(r) r.idUtilizaMeta).GreaterThan(0S).WithMessage("O parâmetro Utiliza Meta é inválido.")
    End Sub
    Private Sub ValidarControleOCP()
        RuleFor(Function(r) r.ControleOCP).IsInEnum.WithMessage("O parâmetro de controle da OCP é inválido.")
    End Sub

    Private Sub ValidarPermiteContratoZerado()
        ' Only 0 and 1 pass this rule, so a stored 2 fails.
        RuleFor(Function(r) r.PermiteContratoZerado).InclusiveBetween(0S, 1S).WithMessage("O parâmetro de permisão de cadastro de contratos com valor ZERO é inválido.")
    End Sub

End Class
