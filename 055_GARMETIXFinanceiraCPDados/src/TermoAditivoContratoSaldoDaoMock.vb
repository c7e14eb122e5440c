' Implements ITermoAditivoContratoSaldoDAO by returning a new default-valued balance for any
' contract and amendment key, without reading the database argument.
Imports GARMETIX.Financeira.CP.Dominio
Imports System
Imports VBLibrary

Public Class TermoAditivoContratoSaldoDaoMock
    Implements ITermoAditivoContratoSaldoDAO

    Public Function ObterSaldoTermoAditivo(codigoUnidadeGestoraContrato As Integer, anoContrato As Integer, numeroContrato As String, numeroTermo As String, databaseCPE As DAODatabase) As TermoAditivoContratoSaldo Implements ITermoAditivoContratoSaldoDAO.ObterSaldoTermoAditivo
        Return New TermoAditivoContratoSaldo()
    End Function
End Class
