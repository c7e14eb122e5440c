''' <summary>
''' Rewrites the single FD_FORMATAQUERY row for a query number from values written in code.
''' GravaQuery calls, by name, the subclass method CarregaQueryN, which is expected to call
''' AtribuiDadosQuery. It then deletes that number's row and inserts a new one from _query.
''' </summary>
Public Class clsFormataQuery_AS

    Protected _query As Query

    Protected Class Query
        Public ReadOnly Property nmQuery As String
        Public ReadOnly Property dsQueryUsuario As String

        Public Sub New(nmQuery As String, dsQueryUsuario As String)
            Me.nmQuery = nmQuery
            Me.dsQueryUsuario = dsQueryUsuario
        End Sub

    End Class

    Protected Sub AtribuiDadosQuery(nmQuery As String, dsQueryUsuario As String)
        Me._query = New Query(nmQuery, dsQueryUsuario)
    End Sub

    ''' <summary>
    ''' nrQuery 12 calls CarregaQuery12. If no such public method exists, CallByName throws before
    ''' the DELETE, so the existing row stays.
    ''' </summary>
    Public Function GravaQuery(nrQuery As Int16) As Boolean

        CallByName(Me, "CarregaQuery" & nrQuery, CallType.Method)

        clsSQL.RawExecuta(String.Format("DELETE FROM FD_FORMATAQUERY WHERE nrQuery = {0}", nrQuery), Nothing)


        ' The delete has already run, so when _query is Nothing the number is left with no row.
        If Me._query IsNot Nothing Then

            Using qs As clsQuery = clsQuery.NewRaw("")
                qs.Append("INSERT INTO FD_FORMATAQUERY")
                qs.Append("     ( nrQuery")
                qs.Append("     , nmQuery")
                qs.Append("     , dsQueryUsuario")
                qs.Append("     ) VALUES ")
                qs.Append(String.Format("     ({0}", nrQuery))
                qs.Append(String.Format("     , {0}", clsSQL.StringToSQL(Me._query.nmQuery, False)))
                qs.Append(String.Format("     , {0}", clsSQL.StringToSQL(Me._query.dsQueryUsuario, False)))
                qs.Append("     )")

                qs.Execute("")

            End Using

        End If

        Return True

    End Function

End Class
