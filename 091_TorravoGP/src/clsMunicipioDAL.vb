' Looks up one municipality name by country, state and municipality codes in the company database.
Imports SULibrary

Friend Class clsMunicipioDAL

    Private glfMunicipio_lazy As clsContainer

    Private Property glfMunicipio() As clsContainer
        Get
            If glfMunicipio_lazy Is Nothing Then
                glfMunicipio_lazy = New clsContainer
            End If
            Return glfMunicipio_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfMunicipio_lazy = value
        End Set
    End Property

    Public Function ObtemNomeMunicipio(ByVal cdPais As Short, ByVal cdUF As Short, ByVal cdMunicipio As Short) As String

        Dim locsql As String

        locsql = "SELECT nmMunicipio FROM Municipio WHERE cdPais = " & cdPais & " and cdUF = " & cdUF & " and cdMunicipio = " & cdMunicipio

        ' The result starts empty and stays so when the load fails or returns no row.
        ObtemNomeMunicipio = ""
        If Not glfMunicipio.LoadFromSQL(locsql, glbDatabaseEmpresaODBC) Then
            glfMunicipio = Nothing
            Exit Function
        Else
            If Not glfMunicipio.EOF Then
                ObtemNomeMunicipio = glfMunicipio.FieldByName("nmMunicipio").value
            End If
            ' The container is dropped after every call, so each lookup loads into a fresh one
            ' from the lazy property.
            glfMunicipio = Nothing
        End If

    End Function
End Class
