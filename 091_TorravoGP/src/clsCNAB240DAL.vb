' Reads the address of the company's branch by joining FILIAL to EMPRESA, taking street and CEP
' from ENDERECOFILIAL when present and otherwise from the logradouro tables. A filled container is
' handed to the caller, and the field is reset, so each successful call starts from a fresh
' container.
Imports SULibrary
Friend Class clsCNAB240DAL
    Private m_cntLocal As clsContainer
    Dim glfErro As String = ""

    Private Property cntLocal As clsContainer
        Get
            If m_cntLocal Is Nothing Then
                m_cntLocal = New clsContainer
            End If
            Return m_cntLocal
        End Get
        Set(value As clsContainer)
            m_cntLocal = value
        End Set
    End Property

    ''' <summary>
    ''' COALESCE prefers the branch's own address record and falls back to the logradouro name and
    ''' the CEP of its position. Because the joins are LEFT joins, a missing município or UF gives
    ''' null columns rather than dropping the row.
    ''' </summary>
    Public Function ObtemEndFilial() As SULibrary.clsContainer
        Dim sql As String =
                    "SELECT 
	                       COALESCE(ENDERECOFILIAL.DsEndereco, Logradouro.nmLogradouro) DsEndereco, 
	                       COALESCE(ENDERECOFILIAL.cdCEP, PosicaoLogradouro.cdCep) cdCep, 
	                       FILIAL.DSCOMPLEMENTO,
	                       FILIAL.NRENDERECO,
	                       FILIAL.CDMUNICIPIO,
	                       FILIAL.CDUF,
	                       MUNICIPIO.nmMunicipio,
	                       UnidadeFederacao.sgUF  
                       FROM FILIAL
                          INNER JOIN EMPRESA ON EMPRESA.CDFILIAL = FILIAL.CDFILIAL
                          Left JOIN ENDERECOFILIAL ON FILIAL.CDFILIAL = ENDERECOFILIAL.CDFILIAL
                          LEFT JOIN MUNICIPIO ON  MUNICIPIO.CDMUNICIPIO = FILIAL.CdMunicipio and MUNICIPIO.CDUF = FILIAL.CdUF
                          LEFT JOIN UnidadeFederacao ON UnidadeFederacao.cdUF = FILIAL.cdUF
                          LEFT JOIN Logradouro ON Logradouro.cdLogradouro = FILIAL.cdLogradouro
                          LEFT JOIN PosicaoLogradouro ON PosicaoLogradouro.cdPais = FILIAL.cdPais 
                                                     and PosicaoLogradouro.cdUF = FILIAL.CDUF 
							                         and PosicaoLogradouro.cdMunicipio = MUNICIPIO.CDMUNICIPIO
							                         and PosicaoLogradouro.cdLogradouro = FILIAL.cdLogradouro"
        ' Returns Nothing when the load fails or finds no row. On success it returns the filled
        ' container and clears cntLocal, so the caller owns that container and the next call
        ' builds a new one.
        If Not (cntLocal.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)) Then
            cntLocal = Nothing
        ElseIf Not (cntLocal.EOF) Then
            Dim filialEndereco = cntLocal
            cntLocal = Nothing
            Return filialEndereco
        End If
        Return Nothing
    End Function

End Class
