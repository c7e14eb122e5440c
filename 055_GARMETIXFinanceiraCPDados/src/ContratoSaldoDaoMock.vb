' Supplies ContratoSaldo values without reading the database. Each call to ObterSaldoContrato
' returns a fresh object whose four amounts are zero, whatever unit, year or contract number is
' passed.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ContratoSaldoDaoMock
    Implements IContratoSaldoDAO

    Function ObterSaldoContrato(codigoUnidadeGestoraContrato As Integer, anoContrato As Integer, numeroContrato As String, ByVal databaseCPE As DAODatabase) As ContratoSaldo Implements IContratoSaldoDAO.ObterSaldoContrato

        ' Every amount field is set explicitly to Decimal.Zero rather than left unset. A new
        ' instance per call keeps a caller's edits out of later lookups.
        Return New ContratoSaldo With {.vlSaldoAnterior = Decimal.Zero, .vlCredito = Decimal.Zero, .vlDebito = Decimal.Zero, .vlSaldoAtual = Decimal.Zero}

    End Function

    Public Function ObterValorRescisao(ByVal codigoUnidadeGestoraContrato As Integer, ByVal anoContrato As Integer, ByVal numeroContrato As String, ByVal databaseCPE As VBLibrary.DAODatabase) As Decimal Implements IContratoSaldoDAO.ObterValorRescisao

        Throw New NotImplementedException()

    End Function
End Class
