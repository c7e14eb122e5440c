' Implements the IESfingeDAO checks by returning True every time. It never reads the movement
' list, year, period string or DAODatabase handle. Disposal follows the standard two-overload
' pattern, with nothing to release.
Imports System
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports System.Data.SqlClient

Public Class ESfingeDaoMock
    Implements IESfingeDAO, IDisposable

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Delegates to the empty overridable Dispose(Boolean) with True, then suppresses finalization;
    ''' a subclass override is where any cleanup would run.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function VerificaMovimentoTransmissaoExecutada(parListaMovimento As List(Of Movimento), parDataBaseIA As DAODatabase) As Boolean Implements IESfingeDAO.VerificaMovimentoTransmissaoExecutada
        Return True
    End Function

    Function VerificaMovimentoGestaoFiscalTransmissaoExecutada(ByVal parAno As Integer, ByVal paraBimestre As String, ByVal parDataBaseIA As DAODatabase) As Boolean Implements IESfingeDAO.VerificaMovimentoGestaoFiscalTransmissaoExecutada

        Return True

    End Function
End Class
