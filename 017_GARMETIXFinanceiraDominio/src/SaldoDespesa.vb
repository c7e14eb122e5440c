' Holds the monthly expense balance of one budget unit and expense code. It consists of
' identifying codes plus a set of Decimal amounts, all set through the constructor and exposed as
' writable properties. EhValido is the entry point for checking it. It calls Validar, which first
' registers FluentValidation rules through RuleFor and then runs Validate on the instance itself.
' The outcome is stored in ValidationResult before its IsValid flag is returned.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class SaldoDespesa
    Inherits EntidadeBase(Of SaldoDespesa)

    ''' <summary>
    ''' Copies each argument into the property of the same name with no checks, so invalid values
    ''' are only caught later by EhValido.
    ''' </summary>
    Public Sub New(cdUnidadeGestora As Short, cdDespesa As Integer, dtMesMovimento As Short, vlOrcado As Decimal, vlSuplementado As Decimal, vlReducao As Decimal, vlReserva As Decimal, vlEmpenhado As Decimal, vlAnulado As Decimal, vlLiquidado As Decimal, vlPago As Decimal, vlCreditoEspecial As Decimal, vlCreditoExtraord As Decimal, vlBloqueado As Decimal)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.cdDespesa = cdDespesa
        Me.dtMesMovimento = dtMesMovimento
        Me.vlOrcado = vlOrcado
        Me.vlSuplementado = vlSuplementado
        Me.vlReducao = vlReducao
        Me.vlReserva = vlReserva
        Me.vlEmpenhado = vlEmpenhado
        Me.vlAnulado = vlAnulado
        Me.vlLiquidado = vlLiquidado
        Me.vlPago = vlPago
        Me.vlCreditoEspecial = vlCreditoEspecial
        Me.vlCreditoExtraord = vlCreditoExtraord
        Me.vlBloqueado = vlBloqueado
    End Sub

    Public Property cdUnidadeGestora As Short

    Public Property cdDespesa As Integer

    Public Property dtMesMovimento As Short

    Public Property vlOrcado As Decimal

    Public Property vlSuplementado As Decimal

    Public Property vlReducao As Decimal

    Public Property vlReserva As Decimal

    Public Property vlEmpenhado As Decimal

    Public Property vlAnulado As Decimal

    Public Property vlLiquidado As Decimal

    Public Property vlPago As Decimal

    Public Property vlCreditoEspecial As Decimal

    Public Property vlCreditoExtraord As Decimal

    Public Property vlBloqueado As Decimal

    Private Sub ValidarcdDespesa()
        RuleFor(Function(x) x.cdDespesa).NotEqual(0).WithMessage("O campo cdDespesa é obrigatório.")
    End Sub

    Private Sub ValidardtMesMovimento()
        ' Zero is rejected here and 13 or more by the next rule. For example, 13 yields only the
        ' range message, which embeds the month as it was when the rule was built rather than when
        ' it is evaluated.
        RuleFor(Function(x) x.dtMesMovimento).NotEqual(0S).WithMessage("O campo dtMesMovimento é obrigatório.")
        RuleFor(Function(x) x.dtMesMovimento).LessThan(13S).WithMessage("O campo dtMesMovimento deve estar no intervalo de 1 à 12 e foi fornecido como " & dtMesMovimento & ".")
    End Sub

    Private Sub Validar()
        ValidarcdDespesa()
        ValidardtMesMovimento()
        ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
