''' <summary>
''' One expense allocation: body, unit, codes, category and value, with its reservation number and
''' date.
''' </summary>
Public Structure typDespesas
    Dim ano As Short
    Dim Orgao As String
    Dim unidade As String
    Dim Despesa As Integer
    Dim Fonte As Integer
    Dim aplicacao As Integer
    Dim categoria As String
    Dim VALOR As Decimal

    Dim reserva As Integer
    Dim dtReserva As String
End Structure
