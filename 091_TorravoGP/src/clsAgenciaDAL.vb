Imports SULibrary

''' <summary>Reads a bank agency (table Agencia) into a container.</summary>
Friend Class clsAgenciaDAL

    ''' <summary>
    ''' parerro is reset to False on every call; when the query fails it becomes True and the
    ''' function returns Nothing. An agency not registered gives an empty container (EOF).
    ''' </summary>
    Public Function ObtemAgencia(ByRef parerro As Boolean, ByVal parBanco As Integer, ByVal parAgencia As Integer) As clsContainer
        Dim rsAgencia As VBLibrary.DAORecordset = Nothing
        parerro = False
        If Not supConsultaSQLParametros("SELECT * FROM Agencia WHERE nrBanco = ? AND nrAgencia = ?", glbDatabaseEmpresaODBC, rsAgencia, parBanco, parAgencia) Then
            parerro = True
            Return Nothing
        End If
        Dim locAgencia As New clsContainer
        locAgencia.LoadFromRecordset(rsAgencia)
        rsAgencia.Close()
        Return locAgencia
    End Function

End Class
