' Declares one saldo lookup that uses the four-part contract and addendum key plus a databaseCPE
' argument. It does not inherit IDisposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Public Interface ITermoAditivoContratoSaldoDAO


    Function ObterSaldoTermoAditivo(codigoUnidadeGestoraContrato As Integer, anoContrato As Integer, numeroContrato As String, numeroTermo As String,
                                   databaseCPE As DAODatabase) As TermoAditivoContratoSaldo

End Interface
