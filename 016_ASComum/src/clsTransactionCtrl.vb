''' <summary>
''' Runs an action inside a database transaction. It commits on success, and on any exception it
''' rolls back and rethrows.
''' </summary>
Public Class clsTransactionCtrl

    Public Shared Sub Surround(proc As Action)
        SULibrary.modSUSQL.supBeginTrans()
        Try
            proc()
            SULibrary.modSUSQL.supCommitTrans()
        Catch
            SULibrary.modSUSQL.supRollback()
            Throw
        End Try
    End Sub

End Class
