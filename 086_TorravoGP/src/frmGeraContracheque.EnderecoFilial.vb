Imports SULibrary
Imports VBLibrary

Partial Public Class frmGeraContracheque

    ''' <summary>
    ''' Opens the two branch-address recordsets the slips read (snpEnderecoFilial, the free-text
    ''' address; snpLogradouroFilial, the address from the street registry), as the slip printing
    ''' of clrImprimeContracheque opens them; closed when the generation ends. If the first query
    ''' fails, the second is not opened.
    ''' </summary>
    Private Sub AbreEnderecoFilial()
        glbSQL = "SELECT Filial.cdFilial,sgUF,dsEndereco,cdCep FROM Filial,EnderecoFilial,UnidadeFederacao"
        glbSQL = glbSQL & " WHERE EnderecoFilial.cdFilial = Filial.cdFilial"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdPais = Filial.cdPais"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdUf = Filial.cdUf"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEnderecoFilial) Then Exit Sub
        glbSQL = "SELECT cdFilial,nmLogradouro,dsSegmento,cdCEP,nmTipoLogradouro,sgUf"
        glbSQL = glbSQL & " FROM Filial,Logradouro,PosicaoLogradouro,TipoLogradouro,UnidadeFederacao"
        glbSQL = glbSQL & " WHERE Logradouro.cdPais = Filial.cdPais"
        glbSQL = glbSQL & " AND Logradouro.cdUf = Filial.cdUf"
        glbSQL = glbSQL & " AND Logradouro.cdMunicipio = Filial.cdMunicipio"
        glbSQL = glbSQL & " AND Logradouro.cdLogradouro = Filial.cdLogradouro"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdPais = Logradouro.cdPais"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdUf = Logradouro.cdUf"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdMunicipio  = Logradouro.cdMunicipio"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdLogradouro = Logradouro.cdLogradouro"
        glbSQL = glbSQL & " AND PosicaoLogradouro.nrSegmento = Filial.nrSegmento"
        glbSQL = glbSQL & " AND TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdPais = Logradouro.cdPais"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdUf = Logradouro.cdUf"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLogradouroFilial) Then Exit Sub
    End Sub

End Class
