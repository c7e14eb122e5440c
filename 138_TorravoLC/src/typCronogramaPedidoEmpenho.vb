''' <summary>
''' One month of an expense line for commitment requests: reserved, used, available and month
''' values.
''' </summary>
Public Structure typCronogramaPedidoEmpenho
    Dim cdDespesa As String
    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim Mes As String
    Dim vlReservado As Decimal
    Dim vlUtilizado As Decimal
    Dim vlDisponivel As Decimal
    Dim vlMes As Decimal
End Structure
