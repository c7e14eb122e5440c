' Reads cheque form records from the PPAFormularioCheque table. One method looks up a single form
' by its code. Another returns a fixed SQL text that lists every form ordered by description, and
' callers run that text themselves. Dispose does no work.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Dominio

Public Class ChequeDao
    Implements IChequeDao

#Region " IChequeDao "

    Public Function Obter(parCodigo As Short, parDataBasePPA As VBLibrary.DAODatabase) As Dominio.Cheque Implements IChequeDao.Obter
        ' FirstOrDefault yields Nothing when no row has that code; the Short code is concatenated
        ' into the WHERE clause as a numeric literal.
        Return supEnumeraSQL(Of Dominio.Cheque)("SELECT cdFormularioCheque, dsFormularioCheque " _
                                               & " FROM PPAFormularioCheque " _
                                               & " WHERE cdFormularioCheque = " & parCodigo, 512, parDataBasePPA).FirstOrDefault
    End Function

    Public Function ObterSQLConsulta() As String Implements IChequeDao.ObterSQLConsulta
        Return "SELECT cdFormularioCheque, dsFormularioCheque " _
              & " FROM PPAFormularioCheque " _
              & " ORDER BY dsFormularioCheque "
    End Function

#End Region

#Region " IDisposable "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
