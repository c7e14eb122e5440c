' Loads the supplier-activity record for one activity code from PPAAtividadeFornecedor through the
' shared SQL enumeration helper; Dispose only suppresses finalization, since the class holds no
' resources.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

Public Class AtividadeFornecedorDAO
    Implements IAtividadeFornecedorDAO

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Método Selecionar"
    Public Function Obter(parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PPAAtividadeFornecedor Implements IAtividadeFornecedorDAO.Obter
        Dim sSQL As AutoStringBuilder
        sSQL = $"SELECT * FROM PPAAtividadeFornecedor WHERE cdAtividade = {parCodigo}"
        ' FirstOrDefault gives Nothing when no row matches the code.
        Return modSUSQL.supEnumeraSQL(Of PPAAtividadeFornecedor)(sSQL, dbAppLibrary.dblCompact, parDataBasePPA).FirstOrDefault
    End Function
#End Region

End Class
