' Schedule row for one expense, source and application: the year's availability, the estimate, and
' reservation and commitment references as text. Its temReservaRequisicao flag marshals as a
' two-byte VARIANT_BOOL.
Imports System.Runtime.InteropServices

Public Structure typCronogramaDespesa
    Dim cdDespesa As String
    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim vlrDisponivelAno As Decimal
    Dim vlrEstimado As Decimal
    Dim dtAnoExercicio As Short
    Dim nrRequisicao As String
    Dim nrReserva As String
    Dim dtReserva As String
    Dim nrEmpenho As String
    Dim cdDetFonteRecurso As String
    Dim vlReservadoRequisicao As Decimal
    <MarshalAs(UnmanagedType.VariantBool)> Dim temReservaRequisicao As Boolean
End Structure
