''' <summary>
''' Passes a person code straight to a data-access object created on first use and kept for later
''' calls, returning that object's container of address rows, or Nothing when its load fails.
''' </summary>
Friend Class clsEnderecoPessoaBLL

    Private glfEnderecoPessoaDAL_lazy As clsEnderecoPessoaDAL

    Private Property glfEnderecoPessoaDAL() As clsEnderecoPessoaDAL
        Get
            If glfEnderecoPessoaDAL_lazy Is Nothing Then
                glfEnderecoPessoaDAL_lazy = New clsEnderecoPessoaDAL
            End If
            Return glfEnderecoPessoaDAL_lazy
        End Get
        Set(ByVal value As clsEnderecoPessoaDAL)
            glfEnderecoPessoaDAL_lazy = value
        End Set
    End Property

    Public Function ObtemEndereco(ByVal parcdPessoa As Integer) As SULibrary.clsContainer
        ObtemEndereco = glfEnderecoPessoaDAL.ObtemEnderecoPessoa(parcdPessoa)
    End Function

End Class
