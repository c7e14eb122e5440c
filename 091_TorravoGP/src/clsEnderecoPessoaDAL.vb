' Loads the address rows of one person into a container that is created on first use and kept
' between calls.
Imports SULibrary

Friend Class clsEnderecoPessoaDAL

    Private glfEnderecoPessoa_lazy As clsContainer

    Private Property glfEnderecoPessoa() As clsContainer
        Get
            If glfEnderecoPessoa_lazy Is Nothing Then
                glfEnderecoPessoa_lazy = New clsContainer
            End If
            Return glfEnderecoPessoa_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfEnderecoPessoa_lazy = value
        End Set
    End Property

    Public Function ObtemEnderecoPessoa(ByVal parcdPessoa As Integer) As clsContainer

        Dim locsql As String
        locsql = "SELECT DsEndereco,CdCEP,cdBairro,cdTipoLogradouro FROM EnderecoPessoa WHERE cdPessoa = " & parcdPessoa

        ' On a failed load the cached container is dropped and the function returns Nothing, so
        ' the next call gets a fresh one from the lazy property.
        If Not glfEnderecoPessoa.LoadFromSQL(locsql, glbDatabaseEmpresaODBC, 0, False) Then
            glfEnderecoPessoa = Nothing
            Exit Function
        End If

        ' On success the same cached instance is returned each time, so the next call loads into a
        ' container an earlier caller may still hold.
        ObtemEnderecoPessoa = glfEnderecoPessoa

    End Function
End Class
