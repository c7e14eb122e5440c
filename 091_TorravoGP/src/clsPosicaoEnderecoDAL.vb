' Loads the PosicaoLogradouro rows matching five numeric codes into a container kept between
' calls.
Imports SULibrary

Friend Class clsPosicaoEnderecoDAL

    Private glfPosicaoEndereco_lazy As clsContainer

    Private Property glfPosicaoEndereco() As clsContainer
        Get
            If glfPosicaoEndereco_lazy Is Nothing Then
                glfPosicaoEndereco_lazy = New clsContainer
            End If
            Return glfPosicaoEndereco_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfPosicaoEndereco_lazy = value
        End Set
    End Property

    Public Function ObtemPosicaoEndereco(ByVal parcdPais As Short, ByVal parcdUF As Short, ByVal parcdMunicipio As Short, ByVal parCdLogradouro As Short, ByVal parNrSegmento As Short) As clsContainer

        Dim locsql As String
        locsql = "SELECT * FROM PosicaoLogradouro WHERE CdPais = " & parcdPais & " and cdUf = " & parcdUF & " and cdMunicipio = " & parcdMunicipio & " and CdLogradouro = " & parCdLogradouro & " and NrSegmento =" & parNrSegmento
        ' A failed load drops the cached container and returns Nothing, so the next call starts
        ' with a new one from the lazy property.
        If Not glfPosicaoEndereco.LoadFromSQL(locsql, glbDatabaseEmpresaODBC, 0, False) Then
            glfPosicaoEndereco = Nothing
            Exit Function
        End If

        ' A successful load returns the shared cached instance, which the next call loads into
        ' again.
        ObtemPosicaoEndereco = glfPosicaoEndereco

    End Function
End Class
