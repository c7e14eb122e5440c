''' <summary>
''' The bank agency lookup of the CNAB 240 remittance (the agency's check digit for the employee's
''' account), over clsAgenciaDAL as the other BLLs of this file generation do.
''' </summary>
Friend Class clsAgenciaBLL

    Private glfAgenciaDAL_lazy As clsAgenciaDAL

    Private Property glfAgenciaDAL() As clsAgenciaDAL
        Get
            If glfAgenciaDAL_lazy Is Nothing Then
                glfAgenciaDAL_lazy = New clsAgenciaDAL
            End If
            Return glfAgenciaDAL_lazy
        End Get
        Set(ByVal value As clsAgenciaDAL)
            glfAgenciaDAL_lazy = value
        End Set
    End Property

    ''' <summary>The agency parAgencia of bank parBanco; parerro True (and Nothing) when the query fails.</summary>
    Public Function ObtemAgencia(ByRef parerro As Boolean, ByVal parBanco As Integer, ByVal parAgencia As Integer) As SULibrary.clsContainer
        ObtemAgencia = glfAgenciaDAL.ObtemAgencia(parerro, parBanco, parAgencia)
    End Function

End Class
