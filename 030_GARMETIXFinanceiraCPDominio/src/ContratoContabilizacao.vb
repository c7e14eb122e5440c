' Carries one accounting entry for a contract: debit and credit account codes, standard history
' code, event, amount, date and a ReduzValor flag.
Imports GARMETIX.Financeira.Dominio

Public class ContratoContabilizacao

    Public Property DescricaoComplementoHistorico As String
    Public Property CodigoContaDebito As Integer
    Public Property CodigoContaCredito As Integer
    Public Property CodigoHistoricoPadrao As Integer
    Public Property EventoEngrenagem As enumEngrenagem
    Public Property vlContabilizar As Decimal
    Public Property DataMovimento As DateTime
    Public Property ReduzValor As Boolean


End Class
