' Loads the whole INDICATIVO_SUSPENSAO_REINF lookup table, ordered by ID_SUSPENSAO, as
' ProcessoReinfTipoSuspensao objects, and throws a DataException with the library's ODBC message
' if the query fails.
Imports SULibrary
Imports VBLibrary

Public Class ProcessoReinfTipoSuspensaoDAO : Implements IProcessoReinfTipoSuspensaoDAO

    Public Function ObterTiposSuspensao(parDataBasePPA As DAODatabase) As ICollection(Of Dominio.ProcessoReinfTipoSuspensao) Implements IProcessoReinfTipoSuspensaoDAO.ObterTiposSuspensao
        Dim dao_rs As DAORecordset = Nothing

        Dim arrListTipoSuspensao As New List(Of Dominio.ProcessoReinfTipoSuspensao)

        Try
            If Not supConsultaSQL("SELECT ID_SUSPENSAO, DESCRICAO FROM INDICATIVO_SUSPENSAO_REINF ORDER BY ID_SUSPENSAO", 128, parDataBasePPA, dao_rs) Then
                Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
            End If

            ' Rows are copied into a List before Finally closes the recordset, and an empty table
            ' gives an empty list.
            For Each objTipoSuspensao In dao_rs.AsEnumerable(Of Dominio.ProcessoReinfTipoSuspensao)()
                arrListTipoSuspensao.Add(objTipoSuspensao)
            Next

            Return arrListTipoSuspensao
        Finally
            If dao_rs IsNot Nothing Then dao_rs.Close()
        End Try

    End Function

End Class
