' Looks up one FONTEDESTINACAO row by its ID on the caller's database and maps it to
' FonteDestinacao.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio

Public Class FonteDestinacaoDAO
    Implements IFonteDestinacaoDAO

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Function ObterPorID(parID As Integer, parDataBasePA As DAODatabase) As FonteDestinacao Implements IFonteDestinacaoDAO.ObterPorID
        Dim Sql As String

        Sql = String.Format("SELECT * FROM FONTEDESTINACAO WHERE ID = {0}", parID)

        ' Returns Nothing when no row has that ID.
        Return supEnumeraSQL(Of FonteDestinacao)(Sql, 512, parDataBasePA).FirstOrDefault
    End Function

End Class
