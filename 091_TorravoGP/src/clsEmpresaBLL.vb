' Passes company lookups straight to a lazily created clsEmpresaDAL, returning its container and
' error flag unchanged.
Imports SULibrary

Friend Class clsEmpresaBLL
    Private m_glfEmpresaDAL As clsEmpresaDAL

    Private Property glfEmpresaDAL As clsEmpresaDAL
        Get
            If m_glfEmpresaDAL Is Nothing Then
                m_glfEmpresaDAL = New clsEmpresaDAL
            End If
            Return m_glfEmpresaDAL
        End Get
        Set(value As clsEmpresaDAL)
            m_glfEmpresaDAL = value
        End Set
    End Property

    Public Function ObtemEmpresa(ByRef parerro As Boolean) As clsContainer
        Return glfEmpresaDAL.ObtemEmpresa(parerro)
    End Function

End Class
