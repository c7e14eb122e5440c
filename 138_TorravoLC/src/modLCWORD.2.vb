' Builds report and search SQL against the supplier and request tables.
' funGravaRegistroQueryFornecedor takes the current row of a supplier recordset and reads that
' supplier's commercial address (inTipoEndereco '1') and correspondence address ('2') through one
' shared joined query. It looks up contact details per contact type and executes one INSERT into
' FornecedorQuery whose column list and value list must stay in the same order.
' funSnapshot_AlmoxarifadoPesquisa only composes and returns a SELECT; running it is left to the
' caller. Both functions overwrite the shared glbSQL variable, so after either call it holds the
' last SQL built here.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum.modXLIB

Partial Public Module modLCWORD

#Region "RELATÓRIOS"

    '---------------------------------------------------------------------------------------
    ' Procedure : funGravaRegistroQueryFornecedor
    ' Purpose   : Esta função grava um registro na tabela FornecedorQuery
    ' Obs.      :
    '---------------------------------------------------------------------------------------
    '   Modificações
    ' Em          : 15-Jun-1999
    ' O que       : Considerar a busca dos seguintes dados:
    '                 - pessoa fisica/juridica 
    '                 - dsComplementoLogradouro (uma sequencia de  caracteres)
    '                 - inscrição Municipal
    '---------------------------------------------------------------------------------------
    '   Modificações
    ' Em          : 11-Nov-1999
    ' O que       : Tratamento para inPessoaFisicaJuridica = "3", que significa pessoa
    '                  física estrangeiro, e inpessoaFisicaJuridica = "4", ou seja,
    '                  Identifcação Internacional Empresa
    '---------------------------------------------------------------------------------------
    '   Modificações
    ' Em          : 27-Jun-2000
    ' O que       : 1. Considerar o preenchimento  do campo Porte da Empresa para relatório 
    '                Fornecedores para pregão.
    '               2. Considerar Logradouro Correspondencia
    '---------------------------------------------------------------------------------------
    '   Modificações
    ' Em          : 16-Fev-2001
    ' O que       : Considerar PisPasep no relatório de compras
    '---------------------------------------------------------------------------------------
    '   Modificações
    ' Em          : 01/04/2008
    ' Tarefa      : 11921
    ' O que       : Melhoria de Performace (Trocado Dynasets por Snapshots)
    '---------------------------------------------------------------------------------------

    Function funGravaRegistroQueryFornecedor(ByVal snpFornecedor As DAORecordset) As Short

        Dim strSQL As String
        Dim rcdEnderecoFornecedorComercial As DAORecordset
        Dim rcdEnderecoFornecedorCorrespondencia As DAORecordset
        Dim strNmContatoComercial As String
        Dim strNmContatoCorrespondencia As String
        Dim strSQLEnderecoComercial As String

        Try

            ' 0 is the failure result. Every Exit Function and the Catch path leave it at 0, and
            ' only a completed INSERT sets -1 (True), so callers should test for -1.
            funGravaRegistroQueryFornecedor = 0

            ' When cdLogradouro is 0 the CEP, street and neighbourhood come from free-text columns
            ' on EnderecoFornecedor itself; otherwise they come from PosicaoLogradouro, Logradouro
            ' and Bairro. The aliases PosicaocdCEP, LogradouronmLogradouro and BairronmBairro are
            ' read by name further down, so renaming them breaks those reads. The joins to
            ' ContatosFornecedor and CategoriaFornecedor can return several rows per address, and
            ' only the row the recordset is positioned on is used.
            strSQLEnderecoComercial = " SELECT DISTINCT EnderecoFornecedor.cdFornecedor, " & _
                                      " IIF(EnderecoFornecedor.cdLogradouro = 0, EnderecoFornecedor.cdCep, PosicaoLogradouro.cdCep) AS PosicaocdCEP," & _
                                      " IIF(EnderecoFornecedor.cdLogradouro = 0, EnderecoFornecedor.dsEndereco, Logradouro.nmLogradouro) AS LogradouronmLogradouro," & _
                                      " IIF(EnderecoFornecedor.cdLogradouro = 0, EnderecoFornecedor.nmBairro, Bairro.nmBairro) AS BairronmBairro," & _
                                      " EnderecoFornecedor.inTipoEndereco, Pais.nmPais, UnidadeFederacao.sgUF, Municipio.nmMunicipio, " & _
                                      " EnderecoFornecedor.dsComplementoLogradouro, EnderecoFornecedor.nrImovel, " & _
                                      " CategoriaFornecedor.cdCategoria, Categoria.dsCategoria, TL.nmTipoLogradouro  " & _
                                      " FROM EnderecoFornecedor LEFT JOIN " & _
                                      " ContatosFornecedor ON EnderecoFornecedor.cdFornecedor = ContatosFornecedor.cdFornecedor " & _
                                      " LEFT JOIN " & _
                                      "          Categoria LEFT JOIN" & _
                                      "          CategoriaFornecedor ON Categoria.cdCategoria = CategoriaFornecedor.cdCategoria ON" & _
                                      "          EnderecoFornecedor.cdFornecedor = CategoriaFornecedor.cdFornecedor " & _
                                      " LEFT JOIN Pais ON Pais.cdPais = EnderecoFornecedor.cdPais " & _
                                      " LEFT JOIN UnidadeFederacao ON UnidadeFederacao.cdPais = EnderecoFornecedor.cdPais " & _
                                      "                            AND UnidadeFederacao.cdUF = EnderecoFornecedor.cdUf " & _
                                      " LEFT JOIN Municipio ON Municipio.cdMunicipio = EnderecoFornecedor.cdMunicipio " & _
                                      "                    AND Municipio.cdUF = EnderecoFornecedor.cdUf" & _
                                      "                    AND Municipio.cdPais = EnderecoFornecedor.cdPais " & _
                                      " LEFT OUTER JOIN Logradouro ON Logradouro.cdMunicipio = EnderecoFornecedor.cdMunicipio " & _
                                      "                           AND Logradouro.cdUF = EnderecoFornecedor.cdUf " & _
                                      "                           AND Logradouro.cdPais = EnderecoFornecedor.cdPais " & _
                                      "                           AND Logradouro.cdLogradouro = EnderecoFornecedor.cdLogradouro " & _
                                      " LEFT OUTER JOIN PosicaoLogradouro ON PosicaoLogradouro.cdMunicipio = EnderecoFornecedor.cdMunicipio " & _
                                      "                                  AND PosicaoLogradouro.cdUF = EnderecoFornecedor.cdUf " & _
                                      "                                  AND PosicaoLogradouro.cdPais = EnderecoFornecedor.cdPais " & _
                                      "                                  AND PosicaoLogradouro.cdLogradouro = EnderecoFornecedor.cdLogradouro " & _
                                      "                                  AND PosicaoLogradouro.nrSegmento = EnderecoFornecedor.nrSegmento " & _
                                      " LEFT OUTER JOIN TipoLogradouro TL On TL.cdTipoLogradouro = PosicaoLogradouro.cdtipoLogradouro" & _
                                      " LEFT OUTER JOIN Bairro ON PosicaoLogradouro.cdBairro = Bairro.cdBairro " & _
                                      "                       AND PosicaoLogradouro.cdMunicipio = Bairro.cdMunicipio" & _
                                      "                       AND PosicaoLogradouro.cdUF = Bairro.cdUf" & _
                                      "                       AND PosicaoLogradouro.cdPais = Bairro.cdPais"

            ' The supplier code is appended without quotes, so it must be numeric. The
            ' address-type filter is left out here so that the same text can serve both the
            ' commercial and the correspondence query.
            strSQLEnderecoComercial = strSQLEnderecoComercial & " WHERE EnderecoFornecedor.cdFornecedor = " & snpFornecedor("cdFornecedor").Value

            ' Setting glbSQL to Nothing clears whatever SQL was left there. Concatenating onto
            ' Nothing then yields just the appended text.
            glbSQL = Nothing
            glbSQL = glbSQL & strSQLEnderecoComercial
            glbSQL = glbSQL & "   AND EnderecoFornecedor.inTipoEndereco = '1'"

            ' Any failure to open the commercial-address query ends the function with result 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRecordset_Snapshot, glbPlataforma, rcdEnderecoFornecedorComercial) Then Exit Function

            glbSQL = Nothing
            glbSQL = glbSQL & strSQLEnderecoComercial
            glbSQL = glbSQL & "   AND EnderecoFornecedor.inTipoEndereco = '2'"

            ' The correspondence address is optional. An empty result here is allowed and handled
            ' at the EOF test further down.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRecordset_Snapshot, glbPlataforma, rcdEnderecoFornecedorCorrespondencia) Then Exit Function

            ' A supplier with no commercial address cannot be printed. The user is told, and the
            ' function returns 0 without inserting anything.
            If rcdEnderecoFornecedorComercial.EOF Then
                rcdEnderecoFornecedorComercial.Close()
                supSMsgBox("Endereço do Fornecedor " & snpFornecedor("cdFornecedor").Value & " inválido. Atualizar os dados do Fornecedor. Impressão será abortada.", vbExclamation)
                Exit Function
            End If

            '' Monta SQL para inclusão do registro a ser impresso (FornecedorQuery)
            strSQL = "INSERT INTO FornecedorQuery ("
            ''campos da tabela
            strSQL = strSQL & "cdFornecedor, "
            ' The column order here must match the order in which values are appended after
            ' VALUES. There are 37 columns: the first 24 come from the supplier row and its
            ' commercial address, and the last 13 come from the correspondence branch.
            strSQL = strSQL & "nmFornecedor, "
            strSQL = strSQL & "nmFantasia, "
            strSQL = strSQL & "tpPessoa, "
            strSQL = strSQL & "nrCgcCpf, "
            strSQL = strSQL & "nrDocumentoEstrangeiro, "
            strSQL = strSQL & "nrInscricaoEstadual, "
            strSQL = strSQL & "nrInscricaoMunicipal, "
            strSQL = strSQL & "dsComplementoLogradouro, "
            strSQL = strSQL & "nrtelefone, "
            strSQL = strSQL & "nrFaxTelex, "
            strSQL = strSQL & "dsEnderecoInternet, "
            strSQL = strSQL & "nmContato, "
            strSQL = strSQL & "nrImovel, "
            strSQL = strSQL & "cdCEP, "
            strSQL = strSQL & "nmBairro, "
            strSQL = strSQL & "nmLogradouro, "
            strSQL = strSQL & "nmCidade, "
            strSQL = strSQL & "sgUF, "
            strSQL = strSQL & "nmPais,"
            strSQL = strSQL & "nmCategoria, "
            strSQL = strSQL & "cdPorteEmpresa, "
            strSQL = strSQL & "nrPISPASEP,"
            strSQL = strSQL & "nmTipoLogradouroComercial,"
            strSQL = strSQL & "nmTipoLogradouroCorrespondencia, "
            strSQL = strSQL & "nmLogradouroCorrespondencia, "
            strSQL = strSQL & "nrImovelCorrespondencia, "
            strSQL = strSQL & "dsComplementoLogradouroCorrespondencia, "
            strSQL = strSQL & "nmCidadeCorrespondencia, "
            strSQL = strSQL & "sgUFCorrespondencia, "
            strSQL = strSQL & "cdCEPCorrespondencia, "
            strSQL = strSQL & "nrTelefoneCorrespondencia, "
            strSQL = strSQL & "nrFaxTelexCorrespondencia, "
            strSQL = strSQL & "dsEnderecoInternetCorrespondencia, "
            strSQL = strSQL & "nmContatoCorrespondencia, "
            strSQL = strSQL & "NmBairroCorrespondencia, "
            strSQL = strSQL & "nmPaisCorrespondencia)"

            ''valores a serem inseridos na tabela
            strSQL = strSQL & "VALUES ("
            ' Numeric values such as the supplier code are appended bare. Every text value is
            ' wrapped in Chr(34) double quotes after passing through supDuplicaAspas.
            strSQL = strSQL & snpFornecedor("cdFornecedor").Value
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(snpFornecedor("nmFornecedor").Value) & Chr(34)
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(snpFornecedor("nmFantasia").Value) & Chr(34)
            ' Maps the person-type code to a printable label: "1" gives Física, "2" gives
            ' Jurídica, and "3" gives Pessoa Física-Estrangeiro. Any other value falls through to
            ' Identificação Internacional-Empresa.
            If snpFornecedor("inPessoaFisicaJuridica").Value = "1" Then
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas("Física") & Chr(34)
            ElseIf snpFornecedor("inPessoaFisicaJuridica").Value = "2" Then
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas("Jurídica") & Chr(34)
            ElseIf snpFornecedor("inPessoaFisicaJuridica").Value = "3" Then
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas("Pessoa Física-Estrangeiro") & Chr(34)
            Else
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas("Identificação Internacional-Empresa") & Chr(34)
            End If
            ' The CPF/CNPJ number goes in unquoted as a number, and a null value is written as 0.
            strSQL = strSQL & ", " & If(IsNull(snpFornecedor("nrCGCCPF").Value), 0, snpFornecedor("nrCGCCPF").Value)

            ' A null foreign document becomes an empty quoted string. The two registration numbers
            ' on the next lines instead become a quoted "0" when null.
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(snpFornecedor("nrDocumentoEstrangeiro").Value), "", snpFornecedor("nrDocumentoEstrangeiro").Value)) & Chr(34)
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(snpFornecedor("nrInscricaoEstadual").Value), 0, snpFornecedor("nrInscricaoEstadual").Value)) & Chr(34)
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(snpFornecedor("nrInscricaoMunicipal").Value), 0, snpFornecedor("nrInscricaoMunicipal").Value)) & Chr(34)

            ' The complement is taken from the commercial address row, not from the supplier row.
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(rcdEnderecoFornecedorComercial("dsComplementoLogradouro").Value), "", rcdEnderecoFornecedorComercial("dsComplementoLogradouro").Value)) & Chr(34)
            ' The three dsNumDescContato lookups fill nrtelefone, nrFaxTelex and
            ' dsEnderecoInternet in that order, with cdTipoContato 1, 2 and 3 respectively. The
            ' extra AND filters are passed inside the value argument, appended after the supplier
            ' code.
            strNmContatoComercial = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 1 AND inTipoEndereco = '1'", "ContatosFornecedor", "cdFornecedor", "dsNumDescContato")
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoComercial) & Chr(34)

            strNmContatoComercial = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 2 AND inTipoEndereco = '1'", "ContatosFornecedor", "cdFornecedor", "dsNumDescContato")
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoComercial) & Chr(34)

            strNmContatoComercial = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 3 AND inTipoEndereco = '1'", "ContatosFornecedor", "cdFornecedor", "dsNumDescContato")
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoComercial) & Chr(34)

            ' The contact person's name, taken from the type-1 contact of the commercial address,
            ' fills nmContato.
            strNmContatoComercial = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 1 AND inTipoEndereco = '1'", "ContatosFornecedor", "cdFornecedor", "nmPessoaContato")
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoComercial) & Chr(34)

            ' A null house number is stored as a single space rather than as an empty string. The
            ' neighbourhood and street fields below do the same.
            If IsNull(rcdEnderecoFornecedorComercial("nrImovel").Value) Then
                strSQL = strSQL & ", " & Chr(34) & " " & Chr(34)
            Else
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(rcdEnderecoFornecedorComercial("nrImovel").Value) & Chr(34)
            End If

            ' The CEP is numeric and goes in unquoted. A null CEP becomes 0.
            If IsNull(rcdEnderecoFornecedorComercial("PosicaocdCEP").Value) Then
                strSQL = strSQL & ", " & CStr(0)
            Else
                strSQL = strSQL & ", " & rcdEnderecoFornecedorComercial("PosicaocdCEP").Value
            End If

            If IsNull(rcdEnderecoFornecedorComercial("BairronmBairro").Value) Then
                strSQL = strSQL & ", " & Chr(34) & " " & Chr(34)
            Else
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(rcdEnderecoFornecedorComercial("BairronmBairro").Value) & Chr(34)
            End If

            If IsNull(rcdEnderecoFornecedorComercial("LogradouronmLogradouro").Value) Then
                strSQL = strSQL & ", " & Chr(34) & " " & Chr(34)
            Else
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(rcdEnderecoFornecedorComercial("LogradouronmLogradouro").Value) & Chr(34)
            End If

            ' The city name is cut to its first 30 characters with Mid(…, 1, 30), so a
            ' 35-character name keeps only characters 1–30. A null city becomes a single space.
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(rcdEnderecoFornecedorComercial("nmMunicipio").Value), " ", Mid(rcdEnderecoFornecedorComercial("nmMunicipio").Value, 1, 30))) & Chr(34)

            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(rcdEnderecoFornecedorComercial("sgUF").Value), " ", rcdEnderecoFornecedorComercial("sgUF").Value)) & Chr(34)
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(rcdEnderecoFornecedorComercial("nmPais").Value), " ", rcdEnderecoFornecedorComercial("nmPais").Value)) & Chr(34)
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(rcdEnderecoFornecedorComercial("dsCategoria").Value), " ", rcdEnderecoFornecedorComercial("dsCategoria").Value)) & Chr(34)
            ' The company size and PIS/PASEP number come from the supplier row, not from the
            ' address recordset. A null value in either becomes a single space.
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(snpFornecedor("cdPorteEmpresa").Value), " ", snpFornecedor("cdPorteEmpresa").Value)) & Chr(34)
            strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(snpFornecedor("nrPisPasep").Value), " ", snpFornecedor("nrPisPasep").Value)) & Chr(34)

            ' The commercial street type and all correspondence fields are formatted by
            ' fugAjustaCampoSQL rather than quoted inline. Their quoting and empty-value handling
            ' therefore depend on that helper and the data-type flag passed in.
            strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorComercial("nmTipoLogradouro").Value), enuContainerDataType.cmInteger, False)

            ' With a correspondence address, exactly 13 values are appended, matching the 13
            ' correspondence columns from nmTipoLogradouroCorrespondencia to
            ' nmPaisCorrespondencia.
            If Not rcdEnderecoFornecedorCorrespondencia.EOF Then
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("nmTipoLogradouro").Value), enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("LogradouronmLogradouro").Value), enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("nrImovel").Value), enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("dsComplementoLogradouro").Value), enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("nmMunicipio").Value), enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("sgUF").Value), enuContainerDataType.cmInteger, False)
                ' The CEP is the seventh correspondence value and the only one formatted as
                ' cmDecimal, matching the position of cdCEPCorrespondencia.
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("PosicaocdCEP").Value), enuContainerDataType.cmDecimal, False)


                ' These are the same contact lookups as for the commercial address, but with
                ' inTipoEndereco '2'. Type 1, 2 and 3 fill the correspondence telephone, fax and
                ' internet columns, followed by the type-1 contact's name.
                strNmContatoCorrespondencia = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 1 AND inTipoEndereco = '2'", "ContatosFornecedor", "cdFornecedor", "dsNumDescContato")
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoCorrespondencia) & Chr(34)

                strNmContatoCorrespondencia = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 2 AND inTipoEndereco = '2'", "ContatosFornecedor", "cdFornecedor", "dsNumDescContato")
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoCorrespondencia) & Chr(34)

                strNmContatoCorrespondencia = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 3 AND inTipoEndereco = '2'", "ContatosFornecedor", "cdFornecedor", "dsNumDescContato")
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoCorrespondencia) & Chr(34)

                strNmContatoCorrespondencia = funRetornoDescricao(snpFornecedor("cdFornecedor").Value & " AND cdTipoContato = 1 AND inTipoEndereco = '2'", "ContatosFornecedor", "cdFornecedor", "nmPessoaContato")
                strSQL = strSQL & ", " & Chr(34) & supDuplicaAspas(strNmContatoCorrespondencia) & Chr(34)

                ' Neighbourhood and country close the correspondence block. They come last because
                ' the column list puts NmBairroCorrespondencia and nmPaisCorrespondencia after the
                ' contact columns.
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("BairronmBairro").Value), enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(rcdEnderecoFornecedorCorrespondencia("nmPais").Value), enuContainerDataType.cmInteger, False)

            Else

                ' Without a correspondence address, 13 formatted empty values keep the value count
                ' at 37. The seventh one uses cmDecimal to stay aligned with cdCEPCorrespondencia.
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmDecimal, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
                strSQL = strSQL & ", " & fugAjustaCampoSQL("", enuContainerDataType.cmInteger, False)
            End If

            ' Closes the VALUES list. A mismatch between the number of columns and values makes
            ' the INSERT fail, and the function then returns 0.
            strSQL = strSQL & ")"

            ' Both address recordsets are closed before the INSERT runs. Their values have already
            ' been copied into strSQL.
            rcdEnderecoFornecedorComercial.Close()
            rcdEnderecoFornecedorCorrespondencia.Close()

            ' TipoRecordset_Execute runs the statement without returning a recordset, which is why
            ' no output recordset is passed. A failure here leaves the result at 0.
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRecordset_Execute, glbPlataforma) Then Exit Function

            ' Success is reported only after the row has been written.
            funGravaRegistroQueryFornecedor = -1

        Catch ex As Exception

            ' Any exception shows a translated error message. The result stays at the 0 set at the
            ' start, so the caller sees a failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

#End Region

#Region "PESQUISAS"

    '---------------------------------------------------------------------------------------
    ' Procedure : funSnapshot_AlmoxarifadoPesquisa
    ' Purpose   : Monta o SQL que traz os pedidos da pesquisa informada,
    '             com a descrição do almoxarifado.
    '---------------------------------------------------------------------------------------

    Public Function funSnapshot_AlmoxarifadoPesquisa(ByVal pdtAnoPesquisa As Object, ByVal pnrPesquisa As Object) As String

        ' Composes the SQL that lists the requests of one search, each with its warehouse
        ' description.
        Try

            ' The join is an inner join written in the WHERE clause, so requests whose
            ' cdAlmoxarifado has no matching Almoxarifado row are left out.
            glbSQL = "SELECT Pedido.*, Almoxarifado.dsAlmoxarifado FROM Pedido, Almoxarifado"
            glbSQL = glbSQL & " WHERE Pedido.cdAlmoxarifado = Almoxarifado.cdAlmoxarifado"
            ' Both parameters are concatenated unquoted, so they must render as numbers. For
            ' example, pnrPesquisa = 12 produces "AND Pedido.nrPesquisa = 12".
            glbSQL = glbSQL & " AND Pedido.dtAnoPesquisa = " & pdtAnoPesquisa
            glbSQL = glbSQL & " AND Pedido.nrPesquisa = " & pnrPesquisa

            ' The SQL is returned and also remains in glbSQL. The caller is expected to open it as
            ' a recordset.
            funSnapshot_AlmoxarifadoPesquisa = glbSQL

        Catch ex As Exception

            ' On an exception the message is shown, and the function returns Nothing because no
            ' value was assigned.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

#End Region

End Module
