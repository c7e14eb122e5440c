' Loads the filial row for one branch code into a container kept between calls, reporting failure
' through the ByRef flag.
Imports SULibrary

Friend Class clsFilialDAL

    Private glfFilial_lazy As clsContainer

    Private Property glfFilial() As clsContainer
        Get
            If glfFilial_lazy Is Nothing Then
                glfFilial_lazy = New clsContainer
            End If
            Return glfFilial_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfFilial_lazy = value
        End Set
    End Property

    Public Function ObtemFilial(ByRef parerro As Boolean, ByVal parFilial As Short) As clsContainer

        Dim locsql As String
        locsql = "Select * from filial where cdFilial = " & parFilial
        ' The flag is cleared first so it reflects only this call; on a failed load it is set, the
        ' cached container is dropped and the function returns Nothing.
        parerro = False
        If Not glfFilial.LoadFromSQL(locsql, glbDatabaseEmpresaODBC, 0, False) Then
            parerro = True
            glfFilial = Nothing
        Else
            ObtemFilial = glfFilial
        End If

    End Function

End Class
