Imports SULibrary
''' <summary>
''' Begins, commits or rolls back only when no transaction was open at construction. Otherwise every
''' call does nothing, and the outer owner decides.
''' </summary>
Public Class clsDBTransactionHandler
    ''' <summary>
    '''true quando a transação for iniciada como uma transação interna (será controlada no escopo da classe de lógica de negócios)
    '''</summary>
    Private isControllingInternalTransaction As Boolean
    Public Sub New()
        'Caso não exista uma transação aberta, vamos abrir localmente uma nova transação
        isControllingInternalTransaction = glbInTransacao = False
    End Sub


    Public Sub BeginTransaction()
        If isControllingInternalTransaction = True Then
            modSUSQL.supBeginTrans()
        End If
    End Sub


    Public Sub CommitTransaction()
        If isControllingInternalTransaction = True Then
            modSUSQL.supCommitTrans()
        End If
    End Sub


    Public Sub Rollback()
        If isControllingInternalTransaction = True Then
            modSUSQL.supRollback()
        End If
    End Sub
End Class
