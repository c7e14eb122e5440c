' Declares reads of a contract's balance object and of its rescission amount. Both are keyed by
' managing unit, contract year and contract number.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IContratoSaldoDAO

    Function ObterSaldoContrato(ByVal codigoUnidadeGestoraContrato As Integer, ByVal anoContrato As Integer, ByVal numeroContrato As String, ByVal databaseCPE As DAODatabase) As ContratoSaldo
    Function ObterValorRescisao(ByVal codigoUnidadeGestoraContrato As Integer, ByVal anoContrato As Integer, ByVal numeroContrato As String, ByVal databaseCPE As DAODatabase) As Decimal

End Interface
