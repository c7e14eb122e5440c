''' <summary>
''' Wraps a municipality data-access object created on first use and kept for later calls, asking it
''' for the name of the municipality identified by country, state and municipality codes; the lookup
''' method is Private to this class.
''' </summary>
Friend Class clsMunicipioBLL

    Private glfMunicipioDAL_lazy As clsMunicipioDAL

    Private Property glfMunicipioDAL() As clsMunicipioDAL
        Get
            If glfMunicipioDAL_lazy Is Nothing Then
                glfMunicipioDAL_lazy = New clsMunicipioDAL
            End If
            Return glfMunicipioDAL_lazy
        End Get
        Set(ByVal value As clsMunicipioDAL)
            glfMunicipioDAL_lazy = value
        End Set
    End Property

    Private Function ObtemMunicipio(ByVal cdPais As Short, ByVal cdUF As Short, ByVal cdMunicipio As Short) As String
        ObtemMunicipio = glfMunicipioDAL.ObtemNomeMunicipio(cdPais, cdUF, cdMunicipio)
    End Function

End Class
