' Carries one row of a rate table: a reference date, a sequence number within that date, an
' interval with start and end values, two percentages and three deduction amounts. The only logic
' is a typed field-by-field comparison.
Namespace GP.Dominio.DataModels
Public Class InssModel
    Public Property dtReferencia As Date
    Public Property sqIntervalo As Integer
    Public Property vlInicioIntervalo As Decimal
    Public Property vlFinalIntervalo As Decimal
    Public Property pcEmpregado As Decimal
    Public Property pcIR As Decimal
    Public Property vlDesconto As Decimal
    Public Property vlSaldoFaixa As Decimal
    Public Property vlDescontoAcumulado As Decimal

    ''' <summary>
    ''' Compares every field except vlInicioIntervalo, so two rows that differ only in that value
    ''' compare equal. This is an overload taking InssModel, so calls through Object still use
    ''' reference equality. obj must not be Nothing.
    ''' </summary>
    Public Function Equals(obj As InssModel) As Boolean
        Return obj.dtReferencia = Me.dtReferencia AndAlso
               obj.sqIntervalo = Me.sqIntervalo AndAlso
               obj.vlFinalIntervalo = Me.vlFinalIntervalo AndAlso
               obj.pcEmpregado = Me.pcEmpregado AndAlso
               obj.pcIR = Me.pcIR AndAlso
               obj.vlDesconto = Me.vlDesconto AndAlso
               obj.vlSaldoFaixa = Me.vlSaldoFaixa AndAlso
               obj.vlDescontoAcumulado = Me.vlDescontoAcumulado
    End Function
End Class
End Namespace
