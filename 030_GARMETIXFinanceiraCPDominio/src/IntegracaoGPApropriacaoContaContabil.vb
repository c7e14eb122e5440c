' Links an appropriation to a managing unit and two ledger accounts, liability and VPD, and gives
' each property a column-style serialized name. EhValido registers four numeric rules through
' Validar, then validates this instance into ValidationResult.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class IntegracaoGPApropriacaoContaContabil
    Inherits EntidadeBase(Of IntegracaoGPApropriacaoContaContabil)

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' DataMember names this property for data contract serialization, and the other three
    ''' properties follow the same pattern.
    ''' </summary>
    <DataMember(Name:="ID_INTEGRACAO_GP_APROPRIACAO")>
    Public Property IdApropriacao As Integer

    <DataMember(Name:="CD_UNIDADE_GESTORA")>
    Public Property CodigoUnidadeGestora As Integer

    <DataMember(Name:="CD_CONTA_CONTABIL_PASSIVO")>
    Public Property CodigoContaContabilPassivo As Integer

    <DataMember(Name:="CD_CONTA_CONTABIL_VPD")>
    Public Property CodigoContaContabilVPD As Integer

    Private Sub ValidarApropriacao()
        ' Only zero is rejected, so a negative id such as -1 passes.
        RuleFor(Function(x) x.IdApropriacao).NotEqual(0).
      WithMessage("O Código da apropriação é obrigatório.")
    End Sub

    Private Sub ValidarUnidadeGestora()
        ' Zero passes here, unlike the account rules: a unit code of 0 is valid, while an account
        ' of 0 fails GreaterThan(0).
        RuleFor(Function(x) x.CodigoUnidadeGestora).GreaterThanOrEqualTo(0).
           WithMessage("Não foi informado o código da UG.")
    End Sub

    Private Sub ValidarContaPassivo()
        RuleFor(Function(x) x.CodigoContaContabilPassivo).GreaterThan(0).
           WithMessage("Não foi informada a conta contábil do Passivo.")
    End Sub

    Private Sub ValidarContaVPD()
        RuleFor(Function(x) x.CodigoContaContabilVPD).GreaterThan(0).
       WithMessage("Não foi informada a conta contábil da VPD.")
    End Sub

    Private Sub Validar()
        ValidarApropriacao()
        ValidarUnidadeGestora()
        ValidarContaPassivo()
        ValidarContaVPD()
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid()
    End Function

End Class
