''' <summary>
''' One month of an expense schedule: the expense, source and application key as strings, available,
''' estimated and cumulative amounts as Decimal, plus commitment and split data.
''' </summary>
Public Structure TypCronogramaMes
    
    Dim cdDespesa As String
    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim Mes As String
    Dim vlrDisponivelMes As Decimal
    Dim vlrEstimadoMes As Decimal
    Dim vlrDisponivelAteMes As Decimal
    Dim idTipoLancamento As Short
    Dim nrEmpenho As String
    Dim dtAnoEmpenho As String
    Dim dtAnoExercicio As String
    Dim dsObservacao As String
    Dim nrMesesRateio As String

End Structure
