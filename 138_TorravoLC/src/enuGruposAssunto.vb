''' <summary>
''' CP's subject groups of the chart of accounts (PPAGrupoAssunto.cdGrupoAssunto) that LC reads.
''' The disbursement schedule's balance (funSaldoCronograma, on DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO)
''' is kept in the accounts of the group of the schedule's available amount, 25 in the plan's
''' groups (enuCodigoGruposAssuntoPlano.enuCGA_CronogramaDesembolsodisponivel), the group CP's
''' schedule spreadsheet reads that amount from.
''' </summary>
Public Enum enuGruposAssunto
    Cronograma_Financeiro = 25
End Enum
