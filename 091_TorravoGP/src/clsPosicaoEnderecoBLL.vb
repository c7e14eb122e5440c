''' <summary>
''' Passes country, state, municipality, street and segment codes unchanged to a data-access object
''' created on first use and kept for later calls, returning its container of matching
''' PosicaoLogradouro rows, or Nothing when the load fails.
''' </summary>
Friend Class clsPosicaoEnderecoBLL

    Private glfPosicaoEnderecoDAL_lazy As clsPosicaoEnderecoDAL

    Private Property glfPosicaoEnderecoDAL() As clsPosicaoEnderecoDAL
        Get
            If glfPosicaoEnderecoDAL_lazy Is Nothing Then
                glfPosicaoEnderecoDAL_lazy = New clsPosicaoEnderecoDAL
            End If
            Return glfPosicaoEnderecoDAL_lazy
        End Get
        Set(ByVal value As clsPosicaoEnderecoDAL)
            glfPosicaoEnderecoDAL_lazy = value
        End Set
    End Property

    Public Function ObtemPosicaoEndereco(ByVal parcdPais As Short, ByVal parcdUF As Short, ByVal parcdMunicipio As Short, ByVal parCdLogradouro As Short, ByVal parNrSegmento As Short) As SULibrary.clsContainer

        ObtemPosicaoEndereco = glfPosicaoEnderecoDAL.ObtemPosicaoEndereco(parcdPais, parcdUF, parcdMunicipio, parCdLogradouro, parNrSegmento)

    End Function

End Class
