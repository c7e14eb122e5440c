''' <summary>
''' Report codes: the chart of accounts is 176, the trial balance 182.
''' </summary>
Public Enum enumCodigoRelatorio
    PlanodeContas = 176
    BalancetedeVerificacao = 182
End Enum
