' Loads every row of the Empresa table into a container kept in the instance. On failure it sets
' parErro, discards the container and returns Nothing; successful calls keep and return the same
' container.
Imports SULibrary

Friend Class clsEmpresaDAL

    Private m_glfEmpresa As clsContainer

    Private Property glfEmpresa As clsContainer
        Get
            If m_glfEmpresa Is Nothing Then
                m_glfEmpresa = New clsContainer
            End If
            Return m_glfEmpresa
        End Get
        Set(value As clsContainer)
            m_glfEmpresa = value
        End Set
    End Property

    Public Function ObtemEmpresa(ByRef parErro As Boolean) As clsContainer
        Dim Sql As String = "Select * from Empresa"
        parErro = False
        If Not glfEmpresa.LoadFromSQL(Sql, glbDatabaseEmpresaODBC, 0, False) Then
            parErro = True
            glfEmpresa = Nothing
        Else
            Return (glfEmpresa)
        End If
        Return Nothing
    End Function

End Class
