' Holds the totals of health-spending residual payables for one exercise year, measured against a
' reference year, and checks them with FluentValidation rules added through the inherited RuleFor.
' EhValido drives the flow: Validar registers the year rules and then the amount rules, runs
' Validate on the instance and stores the outcome in ValidationResult, which EhValido then reads.
' The outcome therefore reflects the property values at the moment EhValido is called.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation

Public Class RFRestosAPagarSaude
    Inherits EntidadeBase(Of RFRestosAPagarSaude)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Maps each parameter onto its upper-case property; dtExercicioReferencia and dtExercicio are
    ''' year numbers held as Short.
    ''' </summary>
    Public Sub New(ByVal dtExercicioReferencia As Short, ByVal dtExercicio As Short, ByVal vlMinimoAplicadoASPS As Decimal, ByVal vlAplicadoASPS As Decimal, ByVal vlTotalInscritoRestosAPagar As Decimal, ByVal vlTotalInscritoIndevidamenteRestosAPagarNaoProcessado As Decimal, ByVal vlTotalRestosPagos As Decimal, ByVal vlTotalRestosCancelados As Decimal)
        EXERCICIO_REFERENCIA = dtExercicioReferencia
        EXERCICIO = dtExercicio
        VALOR_MINIMO_APL_ASPS = vlMinimoAplicadoASPS
        VALOR_APLICADO_ASPS = vlAplicadoASPS
        TOTAL_INSCRITO_RP = vlTotalInscritoRestosAPagar
        TOTAL_RPNP_INSCRITO_INDEVIDAMENTE = vlTotalInscritoIndevidamenteRestosAPagarNaoProcessado
        TOTAL_RP_PAGO = vlTotalRestosPagos
        TOTAL_RP_CANCELADO = vlTotalRestosCancelados
    End Sub

    Public Property EXERCICIO_REFERENCIA As Short
    Public Property EXERCICIO As Short
    Public Property VALOR_MINIMO_APL_ASPS As Decimal
    Public Property VALOR_APLICADO_ASPS As Decimal
    Public Property TOTAL_INSCRITO_RP As Decimal
    Public Property TOTAL_RPNP_INSCRITO_INDEVIDAMENTE As Decimal
    Public Property TOTAL_RP_PAGO As Decimal
    Public Property TOTAL_RP_CANCELADO As Decimal

    ''' <summary>
    ''' LessThan is strict. With EXERCICIO_REFERENCIA 2020, an EXERCICIO of 2019 passes, 2020 fails
    ''' the second rule, and 2012 fails the first rule.
    ''' </summary>
    Private Sub ValidarExercicio()
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.EXERCICIO).GreaterThanOrEqualTo(CShort(2013)), "Cadastro válido apenas para exercício 2013 ou posterior.")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.EXERCICIO).LessThan(Function(y) y.EXERCICIO_REFERENCIA), "Exercício não pode ser maior ou igual que o Exercício de Referência.")
    End Sub

    ''' <summary>
    ''' Every amount passes at zero and fails only when negative; for example, TOTAL_RP_PAGO of 0 is
    ''' accepted and -1 is rejected.
    ''' </summary>
    Private Sub ValidarValores()
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.VALOR_MINIMO_APL_ASPS).GreaterThanOrEqualTo(0D), "Valor mínimo de aplicação em ASPS precisa ser maior que 0.")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.VALOR_APLICADO_ASPS).GreaterThanOrEqualTo(0D), "Valor aplicado em ASPS precisa ser maior que 0.")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.TOTAL_INSCRITO_RP).GreaterThanOrEqualTo(0D), "Valor de Restos a Pagar Inscrito precisa ser maior que 0.")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.TOTAL_RPNP_INSCRITO_INDEVIDAMENTE).GreaterThanOrEqualTo(0D), "Valor de Restos a Pagar Inscritos Indevidamente precisa ser maior que 0.")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.TOTAL_RP_PAGO).GreaterThanOrEqualTo(0D), "Valor de Restos a Pagar Pagos precisa ser maior que 0.")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.TOTAL_RP_CANCELADO).GreaterThanOrEqualTo(0D), "Valor de Restos a Pagar Cancelados precisa ser maior que 0.")
    End Sub

    ''' <summary>
    ''' The rules must be registered before Validate runs, or they would not take part in that
    ''' validation.
    ''' </summary>
    Private Sub Validar()
        ValidarExercicio()
        ValidarValores()
        ValidationResult = Me.Validate(Me)
    End Sub

    ''' <summary>
    ''' Rebuilds ValidationResult on each call, so it reflects the current property values.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
End Class
