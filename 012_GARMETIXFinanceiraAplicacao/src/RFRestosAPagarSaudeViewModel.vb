' Holds one row of yearly figures: two Int16 years and six Decimal amounts. It is filled either
' through the parameterless constructor and setters or all at once through the full constructor.
Imports System.ComponentModel.DataAnnotations
Imports SULib.Extensao

Public Class RFRestosAPagarSaudeViewModel

    Public Property EXERCICIO_REFERENCIA As Int16

    Public Property EXERCICIO As Int16

    Public Property VALOR_MINIMO_APL_ASPS As Decimal

    Public Property VALOR_APLICADO_ASPS As Decimal

    Public Property TOTAL_INSCRITO_RP As Decimal

    Public Property TOTAL_RPNP_INSCRITO_INDEVIDAMENTE As Decimal

    Public Property TOTAL_RP_PAGO As Decimal

    Public Property TOTAL_RP_CANCELADO As Decimal

    ''' <summary>
    ''' Leaves both years and every amount at 0 until the properties are set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns parameters strictly by position. Six Decimal parameters sit in a row, so a swapped
    ''' argument compiles and silently lands in the wrong property.
    ''' </summary>
    Public Sub New(dtExercicioReferencia As Int16, dtExercicio As Int16, vlMinimoAplicadoASPS As Decimal, vlAplicadoASPS As Decimal,
                   vlTotalInscritoRestosAPagar As Decimal, vlTotalInscritoIndevidamenteRestosAPagarNaoProcessado As Decimal,
                   vlTotalRestosPagos As Decimal, vlTotalRestosCancelados As Decimal)

        Me.EXERCICIO_REFERENCIA = dtExercicioReferencia
        Me.EXERCICIO = dtExercicio
        Me.VALOR_MINIMO_APL_ASPS = vlMinimoAplicadoASPS
        Me.VALOR_APLICADO_ASPS = vlAplicadoASPS
        Me.TOTAL_INSCRITO_RP = vlTotalInscritoRestosAPagar
        Me.TOTAL_RPNP_INSCRITO_INDEVIDAMENTE = vlTotalInscritoIndevidamenteRestosAPagarNaoProcessado
        Me.TOTAL_RP_PAGO = vlTotalRestosPagos
        Me.TOTAL_RP_CANCELADO = vlTotalRestosCancelados


    End Sub


End Class
