' Builds XML records for one supplier and for that supplier's products. Each set of records is
' read by SQL into a clsContainer, turned into a record by montaXMLRegistro and written with
' subGravarXMLFornecedor under the tag "Empresa" or "Produto". When glfVerificaDados is True, each
' record is first checked against a control table (PREGAO_ELETRONICO_CONTROLE_FORNECEDOR or
' PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO): a missing row is inserted, a changed row is
' updated, and an unchanged record produces no XML. The supplier path stops at the first rejected
' row, while the product path skips that product and moves on. The product path resets
' glfQtXMLGerados, counts into it and bases its result on it.
Imports System.IO.File
Imports System.Xml
Imports System.Drawing.Printing
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports [AS].Comum
Imports LC.Resources.Resources

Partial Public Class clsPregaoParadigmaXML

#Region "Declaração de Variáveis"

    'Recordset de controle


    'Controle

    'Quantidade de XMLs gerados

#End Region

    ''' <summary>
    ''' Reads the supplier's registration, main address and first contacts in one query and writes
    ''' one "Empresa" XML record per returned row. It returns False only when
    ''' funVerificaDadosFornecedor rejects a row, that is, when verification is on and the control
    ''' row is unchanged or a control-table write failed. In that case nothing is written for that
    ''' row or any later one. Otherwise it returns True, including when the query returns no row at
    ''' all.
    ''' </summary>
    Private Function geraXMLFornecedor(ByVal parID As Integer,
                    ByVal parSEQUENCIA As Integer,
                    ByVal parCodigoFornecedor As Integer) As Boolean
        'VARIÁVEIS
        Dim sql As String = ""
        ' Record name handed to montaXMLRegistro for the supplier; the product path passes
        ' "produtodto" instead.
        Dim empresaDTO As String = "empresadto"
        Dim stlRegistro As String = ""
        Dim snpFornecedor As New clsContainer

        'MONTA SELECT DE DADOS DA EMPRESA
        geraXMLFornecedor = False

        ' These column aliases are the names read back through FieldByName below and in
        ' funVerificaDadosFornecedor, and the container is passed whole to montaXMLRegistro.
        ' Renaming an alias means changing every FieldByName that uses it.
        sql &= " SELECT Fornecedor.CdFornecedor                      AS scdempresa "
        sql &= "   , CASE WHEN inPessoaFisicaJuridica = 1 "
        ' The document number is cast to BIGINT, then to text 11 wide when inPessoaFisicaJuridica
        ' is 1 and 14 wide otherwise, and passed to COMPLETA with a zero string of the same width.
        ' Any flag value other than 1 takes the 14-wide branch.
        sql &= "          THEN COMPLETA(CAST(CAST(Fornecedor.NrCGCCPF AS BIGINT) AS VARCHAR(11)),'00000000000') "
        sql &= "          ELSE COMPLETA(CAST(CAST(Fornecedor.NrCGCCPF AS BIGINT) AS VARCHAR(14)),'00000000000000') END snrcnpj "
        sql &= "   , Fornecedor.nmFornecedor                         AS snmempresa "
        sql &= "   , Fornecedor.NmFantasia                           AS snmfantasia "
        sql &= "   , ''                                              AS nmapelido  "
        ' An empty dsEndereco falls back to the street name from Logradouro. Because that join is
        ' LEFT, the fallback is NULL when no street matches. A NULL dsEndereco is not equal to '',
        ' so it is returned as NULL rather than replaced.
        sql &= "   , (CASE WHEN (EnderecoFornecedor.dsEndereco = '') THEN Logradouro.nmLogradouro ELSE EnderecoFornecedor.dsEndereco END)  AS sdsendereco "
        sql &= "   , EnderecoFornecedor.dsComplementoLogradouro      AS sdsenderecocomplemento "
        sql &= "   , EnderecoFornecedor.nrImovel                     AS snrendereco "
        sql &= "   , EnderecoFornecedor.NmBairro                     AS snmbairro "
        sql &= "   , EnderecoFornecedor.cdCEP                        AS sdscep "
        sql &= "   , Municipio.NmMunicipio                           AS snmcidade "
        sql &= "   , UnidadeFederacao.sgUF                           AS ssgestado "
        sql &= "   , Pais.sgPais                                     AS ssgpais "
        sql &= "   , ContatosFornecedorEmail.DsNumDescContato        AS sdsemailcontato "
        sql &= "   , ContatosFornecedorTel.DsNumDescContato          AS snrtelefone "
        ' These values are fixed for every supplier: situation 1, type 3, zero capital, empty
        ' CNAE, legal-nature and parent-CNPJ codes, language 1 and a NULL bank list.
        sql &= "   , 1                                               AS ncdsituacao "
        sql &= "   , 3                                               AS ncdtipo  "
        sql &= "   , Fornecedor.NrInscricaoEstadual                  AS snrinscricaoestadual "
        sql &= "   , Fornecedor.NrInscricaoMunicipal                 AS snrinscricaomunicipal "
        sql &= "   , 0                                               AS dvlcapitalsocial "
        sql &= "   , ''                                              AS scdcnae "
        sql &= "   , ''                                              AS scdnaturezajuridica "
        sql &= "   , ''                                              AS snrcnpjmatriz "
        sql &= "   , 0                                               AS nidsupersimples "
        sql &= "   , 1                                               AS scdidioma "
        sql &= "   , NULL                                            AS lstempresabanco "
        sql &= " FROM Fornecedor "
        ' These are inner joins, so the query returns no row, and the supplier gets no XML, when
        ' there is no address with inTipoEndereco 1 or when the address codes find no Municipio,
        ' UnidadeFederacao or Pais row.
        sql &= " INNER JOIN EnderecoFornecedor ON EnderecoFornecedor.cdFornecedor = Fornecedor.cdFornecedor AND EnderecoFornecedor.inTipoEndereco = 1 "
        sql &= " INNER JOIN Municipio ON Municipio.cdPais = EnderecoFornecedor.cdPais AND Municipio.cdUF = EnderecoFornecedor.cdUf AND Municipio.cdMunicipio = EnderecoFornecedor.cdMunicipio  "
        sql &= " INNER JOIN UnidadeFederacao ON UnidadeFederacao.cdPais = EnderecoFornecedor.cdPais AND UnidadeFederacao.cdUF = EnderecoFornecedor.cdUf "
        sql &= " INNER JOIN Pais ON Pais.cdPais = EnderecoFornecedor.cdPais "
        ' The contact aliased as email is also an inner join. It must be a cdTipoContato 3 row
        ' whose nrSequencia equals the lowest sequence and whose inTipoEndereco equals the lowest
        ' address type among that supplier's type-3 contacts. The two minima are taken separately,
        ' so one row must hold both; otherwise the supplier row is dropped.
        sql &= " INNER JOIN ContatosFornecedor ContatosFornecedorEmail ON ContatosFornecedorEmail.cdFornecedor = Fornecedor.cdFornecedor  "
        sql &= "                                                      AND ContatosFornecedorEmail.cdTipoContato = 3 "
        sql &= "                                       AND ContatosFornecedorEmail.nrSequencia = (SELECT MIN(nrSequencia) "
        sql &= "                                                                         FROM ContatosFornecedor  "
        sql &= "                                                                        WHERE cdFornecedor = Fornecedor.cdFornecedor  "
        sql &= "                                                                          AND cdTipoContato = 3 "
        sql &= "                                                                       ) "
        sql &= "                                       AND ContatosFornecedorEmail.inTipoEndereco = (SELECT MIN(inTipoEndereco) "
        sql &= "                                                                         FROM ContatosFornecedor  "
        sql &= "                                                                        WHERE cdFornecedor = Fornecedor.cdFornecedor  "
        sql &= "                                                                          AND cdTipoContato = 3 "
        sql &= "                                                                       ) "
        sql &= " LEFT JOIN Logradouro ON Logradouro.cdLogradouro = EnderecoFornecedor.cdLogradouro "
        sql &= "                     AND Logradouro.cdPais = EnderecoFornecedor.cdPais "
        sql &= "                     AND Logradouro.cdUF = EnderecoFornecedor.cdUf "
        sql &= "                     AND Logradouro.cdMunicipio = EnderecoFornecedor.cdMunicipio "
        ' The same lowest-sequence and lowest-address-type selection is applied to cdTipoContato
        ' 1, but as a LEFT join, so a missing match only leaves snrtelefone NULL and keeps the
        ' supplier row.
        sql &= " LEFT JOIN ContatosFornecedor ContatosFornecedorTel   ON ContatosFornecedorTel.cdFornecedor = Fornecedor.cdFornecedor  "
        sql &= "                                                     AND ContatosFornecedorTel.cdTipoContato = 1 "
        sql &= "                                       AND ContatosFornecedorTel.nrSequencia = (SELECT MIN(nrSequencia) "
        sql &= "                                                                       FROM ContatosFornecedor  "
        sql &= "                                                                       WHERE cdFornecedor = Fornecedor.cdFornecedor  "
        sql &= "                                                                        AND cdTipoContato = 1 "
        sql &= "                                                                     ) "
        sql &= "                                       AND ContatosFornecedorTel.inTipoEndereco = (SELECT MIN(inTipoEndereco) "
        sql &= "                                                                       FROM ContatosFornecedor  "
        sql &= "                                                                       WHERE cdFornecedor = Fornecedor.cdFornecedor  "
        sql &= "                                                                        AND cdTipoContato = 1 "
        sql &= "                                                                     ) "

        'MONTA O SQL COM O FORNECEDOR ESCOLHIDO
        sql &= " WHERE Fornecedor.cdFornecedor = " & parCodigoFornecedor


        'CARREGA OS DADOS DE EMPRESA  
        snpFornecedor.DeleteAll()
        ' The container is emptied first and both loads receive the same query text,
        ' LoadFieldsFromSQL before LoadFromSQL, so it holds only the rows for this supplier code.
        snpFornecedor.LoadFieldsFromSQL(sql, Nothing, 0)
        snpFornecedor.LoadFromSQL(sql, Nothing, 0, False)
        snpFornecedor.MoveFirst()

        Do Until snpFornecedor.EOF
            'VALIDA OS DADOS DA EMPRESA           
            If glfVerificaDados = True Then
                ' Verification runs before the empty-email substitution below, so the control
                ' table stores the email exactly as read from the database, not the placeholder. A
                ' False result leaves the function at once, with its result still False.
                If funVerificaDadosFornecedor(snpFornecedor) = False Then
                    Exit Function
                End If
            End If

            ' Cleared for each row so that a row with an empty scdempresa writes nothing, instead
            ' of resending the previous row's record.
            stlRegistro = ""

            'MONTA OS NÓS DOS REGISTROS DE EMPRESA
            If snpFornecedor.FieldByName("scdempresa").AsString <> "" Then

                If snpFornecedor.FieldByName("sdsemailcontato").AsString = "" Then
                    ' The placeholder is written into the container itself, so montaXMLRegistro
                    ' sees it in place of the empty email. Because the email join is inner, this
                    ' case arises only when the contact row exists but its text is empty.
                    snpFornecedor.FieldByName("sdsemailcontato").AsString = "emailnaoexistente@fornecedor.example"
                End If

                stlRegistro = montaXMLRegistro(snpFornecedor, empresaDTO)
            End If

            'GERA XML DO FORNECEDOR
            If stlRegistro <> "" Then
                ' The record is written under the "Empresa" tag with the caller's parID and
                ' parSEQUENCIA; the product path reuses the same pair with the "Produto" tag.
                subGravarXMLFornecedor(stlRegistro, parID, parSEQUENCIA, "Empresa")
                geraXMLFornecedor = True
            End If
            snpFornecedor.MoveNext()
        Loop
        snpFornecedor = Nothing

        ' The result is set to True here as well as inside the loop, so it does not depend on
        ' whether any XML was actually written.
        geraXMLFornecedor = True

    End Function

    ''' <summary>
    ''' Keeps the supplier's row in PREGAO_ELETRONICO_CONTROLE_FORNECEDOR in step with the data just
    ''' read and tells the caller whether XML is needed. It looks up the row by CD_FORNECEDOR into
    ''' snpControle, which is not a local of this method. With no row it inserts one; with a row
    ''' whose stored values differ it updates that row; both cases return True. When every compared
    ''' field matches, it closes the recordset and returns False. A failed select, insert or update
    ''' also returns False.
    ''' </summary>
    Private Function funVerificaDadosFornecedor(ByVal parDados As clsContainer) As Boolean
        'VARIÁVEIS
        Dim sql As String = "SELECT PKID, NR_CPF_CNPJ, NM_FORNECEDOR,NM_FANTASIA,DS_ENDERECO,DS_COMPLEMENTO_LOGRADOURO,NR_ENDERECO,NM_BAIRRO,CD_CEP,NM_CIDADE,SG_ESTADO,SG_PAIS,DS_EMAIL,NR_TELEFONE,NR_INSCRICAO_ESTADUAL,NR_INSCRICAO_MUNICIPAL"
        ' On insert, PKID comes from MAX(PKID)+1 inside the same statement, giving 1 for an empty
        ' table. Document number and CEP are compared as numbers through Val, so leading zeros
        ' never cause an update: a stored 1234567000189 equals the text "01234567000189". All
        ' other fields are compared after Trim, so surrounding spaces alone do not count as a
        ' change.
        funVerificaDadosFornecedor = False

        'PESQUISA DOS DADOS GRAVADOS
        If Not supCreateRecordset(sql &
             " FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR" &
             " WHERE CD_FORNECEDOR = " & parDados.FieldByName("scdempresa").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpControle) Then Exit Function

        'VERIFICA SE NÃO ACHOU DADOS PARA ESTE FORNECEDOR
        If snpControle.EOF Then

            'GRAVA OS DADOS DO FORNECEDOR
            If Not supCreateRecordset("INSERT INTO PREGAO_ELETRONICO_CONTROLE_FORNECEDOR (PKID, CD_FORNECEDOR, NR_CPF_CNPJ, NM_FORNECEDOR,NM_FANTASIA,DS_ENDERECO,DS_COMPLEMENTO_LOGRADOURO,NR_ENDERECO,NM_BAIRRO,CD_CEP,NM_CIDADE,SG_ESTADO,SG_PAIS,DS_EMAIL,NR_TELEFONE,NR_INSCRICAO_ESTADUAL,NR_INSCRICAO_MUNICIPAL) VALUES" &
                "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR)" &
                "," & parDados.FieldByName("scdempresa").AsInteger &
                "," & parDados.FieldByName("snrcnpj").AsCurrency &
                ",""" & supDuplicaAspas(parDados.FieldByName("snmempresa").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("snmfantasia").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("sdsendereco").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("sdsenderecocomplemento").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("snrendereco").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("snmbairro").AsString) & """" &
                "," & parDados.FieldByName("sdscep").AsString &
                ",""" & supDuplicaAspas(parDados.FieldByName("snmcidade").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("ssgestado").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("ssgpais").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("sdsemailcontato").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("snrtelefone").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("snrinscricaoestadual").AsString) & """" &
                ",""" & supDuplicaAspas(parDados.FieldByName("snrinscricaomunicipal").AsString) & """)", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        ElseIf (snpControle("NR_CPF_CNPJ").Value <> Val(parDados.FieldByName("snrcnpj").AsString) _
            Or Trim(snpControle("NM_FORNECEDOR").Value) <> Trim(parDados.FieldByName("snmempresa").AsString) _
            Or Trim(snpControle("NM_FANTASIA").Value) <> Trim(parDados.FieldByName("snmfantasia").AsString) _
            Or Trim(snpControle("DS_ENDERECO").Value) <> Trim(parDados.FieldByName("sdsendereco").AsString) _
            Or Trim(snpControle("DS_COMPLEMENTO_LOGRADOURO").Value) <> Trim(parDados.FieldByName("sdsenderecocomplemento").AsString) _
            Or Trim(snpControle("NR_ENDERECO").Value) <> Trim(parDados.FieldByName("snrendereco").AsString) _
            Or Trim(snpControle("NM_BAIRRO").Value) <> Trim(parDados.FieldByName("snmbairro").AsString) _
            Or snpControle("CD_CEP").Value <> Val(parDados.FieldByName("sdscep").AsString) _
            Or Trim(snpControle("NM_CIDADE").Value) <> Trim(parDados.FieldByName("snmcidade").AsString) _
            Or Trim(snpControle("SG_ESTADO").Value) <> Trim(parDados.FieldByName("ssgestado").AsString) _
            Or Trim(snpControle("SG_PAIS").Value) <> Trim(parDados.FieldByName("ssgpais").AsString) _
            Or Trim(snpControle("DS_EMAIL").Value) <> Trim(parDados.FieldByName("sdsemailcontato").AsString) _
            Or Trim(snpControle("NR_TELEFONE").Value) <> Trim(parDados.FieldByName("snrtelefone").AsString) _
            Or Trim(snpControle("NR_INSCRICAO_ESTADUAL").Value) <> Trim(parDados.FieldByName("snrinscricaoestadual").AsString) _
            Or Trim(snpControle("NR_INSCRICAO_MUNICIPAL").Value) <> Trim(parDados.FieldByName("snrinscricaomunicipal").AsString)) Then

            'ATUALIZA OS DADOS DO FORNECEDOR
            If Not supCreateRecordset("UPDATE PREGAO_ELETRONICO_CONTROLE_FORNECEDOR " &
                " SET NR_CPF_CNPJ = """ & supDuplicaAspas(parDados.FieldByName("snrcnpj").AsString) & """" &
                " ,NM_FORNECEDOR = """ & supDuplicaAspas(parDados.FieldByName("snmempresa").AsString) & """" &
                " ,NM_FANTASIA = """ & supDuplicaAspas(parDados.FieldByName("snmfantasia").AsString) & """" &
                " ,DS_ENDERECO = """ & supDuplicaAspas(parDados.FieldByName("sdsendereco").AsString) & """" &
                " ,DS_COMPLEMENTO_LOGRADOURO = """ & supDuplicaAspas(parDados.FieldByName("sdsenderecocomplemento").AsString) & """" &
                " ,NR_ENDERECO = """ & supDuplicaAspas(parDados.FieldByName("snrendereco").AsString) & """" &
                " ,NM_BAIRRO = """ & supDuplicaAspas(parDados.FieldByName("snmbairro").AsString) & """" &
                " ,CD_CEP = " & parDados.FieldByName("sdscep").AsString &
                " ,NM_CIDADE = """ & supDuplicaAspas(parDados.FieldByName("snmcidade").AsString) & """" &
                " ,SG_ESTADO = """ & supDuplicaAspas(parDados.FieldByName("ssgestado").AsString) & """" &
                " ,SG_PAIS = """ & supDuplicaAspas(parDados.FieldByName("ssgpais").AsString) & """" &
                " ,DS_EMAIL = """ & supDuplicaAspas(parDados.FieldByName("sdsemailcontato").AsString) & """" &
                " ,NR_TELEFONE = """ & supDuplicaAspas(parDados.FieldByName("snrtelefone").AsString) & """" &
                " ,NR_INSCRICAO_ESTADUAL = """ & supDuplicaAspas(parDados.FieldByName("snrinscricaoestadual").AsString) & """" &
                " ,NR_INSCRICAO_MUNICIPAL = """ & supDuplicaAspas(parDados.FieldByName("snrinscricaomunicipal").AsString) & """" &
                " WHERE PKID = " & snpControle("PKID").Value, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function
        Else

            ' Nothing differs, so the recordset is closed and False returned; geraXMLFornecedor
            ' then writes no supplier record.
            snpControle.Close()
            Exit Function

        End If

        snpControle.Close()

        'RETORNO
        funVerificaDadosFornecedor = True
    End Function


    'Name: 	    geraXMLFornecedorProduto
    'Objetivo:  Pesquisa e gera os XMLs referentes aos produtos dos fornecedores
    '           participantes do Processo.
    'Retorno:   True - Se gerou o XML.     False - Se não gerou o XML.
    Private Function geraXMLFornecedorProduto(ByVal parID As Integer,
                                ByVal parSEQUENCIA As Integer,
                                ByVal parCodigoFornecedor As Integer,
                                ByVal parListaProcessos As clsContainer) As Boolean
        'VARIÁVEIS
        Dim sql As String = ""
        ' Record name handed to montaXMLRegistro for each product.
        Dim produtoDTO As String = "produtodto"
        Dim snpProduto As clsContainer
        Dim stlRegistro As String = ""
        ' Control rows for this supplier, opened once and shared by every call to
        ' funVerificaDadosFornecedorProduto in the loop, then closed after it.
        Dim snpControle As DAORecordset = Nothing

        'ASSUME FALSE 
        geraXMLFornecedorProduto = False

        'MONTA SELECT DE DADOS DA EMPRESA 
        sql &= " SELECT DISTINCT Produto.cdmaterial AS scdproduto  "
        ' DISTINCT removes repeated output rows when MaterialFornecedor links the same material to
        ' this supplier more than once. The description is cast to VARCHAR(3000) so it can be
        ' selected under DISTINCT.
        sql &= "     ,CAST(Produto.dsmaterial AS VARCHAR(3000)) AS sdsproduto  "
        sql &= "     ,(  "
        ' scdclasse is the material-type digit followed by the reduced class code left-padded to
        ' five digits. For example, tpMaterial 2 with cdClasseReduzido 37 gives '2' +
        ' RIGHT('0000037', 5) = '200037'. The union tags CLASSIFICACAO, CLASSIFICACAO_Bens and
        ' CLASSIFICACAO_Obras rows as types 1, 2 and 3. Only the row matching both
        ' Produto.tpMaterial and cdClasseReduzido is used; with no match, scdclasse is NULL.
        sql &= "         SELECT (CAST(categoria.tpmaterial AS VARCHAR(1)) + RIGHT('00000' + cast(categoria.cdclassereduzido AS VARCHAR(5)), 5))  "
        sql &= "         FROM (  "
        sql &= "             SELECT 1 AS tpMaterial  "
        sql &= "                 ,cdClasseReduzido  "
        sql &= "             FROM CLASSIFICACAO  "
        sql &= "               "
        sql &= "             UNION ALL  "
        sql &= "               "
        sql &= "             SELECT 2 AS tpMaterial  "
        sql &= "                 ,cdClasseReduzido  "
        sql &= "             FROM CLASSIFICACAO_Bens  "
        sql &= "               "
        sql &= "             UNION ALL  "
        sql &= "               "
        sql &= "             SELECT 3 AS tpMaterial  "
        sql &= "                 ,cdClasseReduzido  "
        sql &= "             FROM CLASSIFICACAO_Obras  "
        sql &= "             ) CATEGORIA  "
        sql &= "         WHERE CATEGORIA.tpMaterial = Produto.tpMaterial  "
        sql &= "             AND CATEGORIA.cdClasseReduzido = Produto.cdClasseReduzido  "
        sql &= "         ) AS scdclasse  "
        sql &= "     ,Produto.cdunidademedida AS scdunidademedida  "
        sql &= "     ,Fornecedor.cdFornecedor AS scdempresa  "
        sql &= " FROM Fornecedor  "
        sql &= " INNER JOIN MaterialFornecedor ON MaterialFornecedor.cdFornecedor = Fornecedor.cdFornecedor  "
        sql &= " INNER JOIN Produto ON Produto.cdMaterial = MaterialFornecedor.cdMaterial  "

        sql &= " Where "

        'MONTA O SQL COM OS ITENS DO PROCESSO
        sql &= " MaterialFornecedor.CdMaterial In " & clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens(parListaProcessos, False)

        'MONTA O SQL COM O CODIGO DO FORNECEDOR
        sql &= " AND Fornecedor.cdFornecedor = " & parCodigoFornecedor

        'CARREGA OS DADOS DE EMPRESA
        snpProduto = New clsContainer
        snpProduto.DeleteAll()
        snpProduto.LoadFieldsFromSQL(sql, Nothing, 0)
        snpProduto.LoadFromSQL(sql, Nothing, 0, False)
        snpProduto.MoveFirst()

        'MONTA SELECT DE DADOS DO FORNECEDOR DO PRODUTO DESTA TABELA
        'Ele verifica o dado que está na tabela de controle com os dados que
        '"vem" do sistema. Caso esteja diferente, ele atualiza. Caso contrário ele
        'não faz update.
        'A tabela de produto do controle é utilizada para identificar os produtos que estão
        'ativos no sistema e não estão mais. Isso para retirar do portal.
        sql = "SELECT PKID,CD_FORNECEDOR,CD_PRODUTO,CAST(DS_PRODUTO AS VARCHAR(700)) AS DS_PRODUTO,CD_CLASSE,CD_UNIDADE_MEDIDA"
        sql &= " FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO"
        ' Only this supplier's control rows are loaded, so each product lookup scans a short list.
        sql &= " WHERE CD_FORNECEDOR = " & parCodigoFornecedor

        'CARREGA OS DADOS DE CONTROLE
        If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpControle) Then Exit Function

        ' The counter is reset on every call. When glfVerificaDados is False, OrElse skips
        ' funVerificaDadosFornecedorProduto entirely, the control table is left untouched and
        ' every product is counted. Otherwise an unchanged product is skipped and the loop moves
        ' to the next one. A product is counted even when montaXMLRegistro returns an empty string
        ' for it.
        glfQtXMLGerados = 0

        'VERIFICA SE TEM DADOS PARA GERAR O XML'S        
        Do While snpProduto.EOF <> True

            'VALIDA OS DADOS DA EMPRESA           
            If glfVerificaDados = False OrElse funVerificaDadosFornecedorProduto(snpProduto, snpControle) = True Then 'Para atualizar os dados gerados
                'INCREMENTA QTDE DE XML'S GERADOS 
                glfQtXMLGerados += 1
                ' Cleared for each product so that an empty scdproduto does not resend the
                ' previous product's record.
                stlRegistro = ""

                'MONTA OS NÓS DOS REGISTROS DE EMPRESA
                If snpProduto.FieldByName("scdproduto").AsString <> "" Then
                    ' A non-empty record is then written under the "Produto" tag with the same
                    ' parID and parSEQUENCIA as the supplier's "Empresa" record.
                    stlRegistro = montaXMLRegistro(snpProduto, produtoDTO)
                End If

                'GERA XML DO FORNECEDOR 
                If stlRegistro <> "" Then
                    'GERA O XML
                    subGravarXMLFornecedor(stlRegistro, parID, parSEQUENCIA, "Produto")
                End If
            End If

            'PRÓXIMO PRODUTO   
            snpProduto.MoveNext()
        Loop

        snpProduto = Nothing

        'FECHAMENTO DO RECORDSET     
        snpControle.Close()

        ' Returns True only when at least one product was counted. A supplier with no products in
        ' the processes, or with every product unchanged under verification, gets False.
        If glfQtXMLGerados > 0 Then geraXMLFornecedorProduto = True
    End Function

    ''' <summary>
    ''' Finds this product among the supplier's control rows by comparing CD_PRODUTO with scdproduto
    ''' as a number. If the row is found and its description, class or unit differs (description and
    ''' class compared after Trim), the row is updated and True is returned. If the row is found and
    ''' nothing differs, False is returned. If no row is found, one is inserted with PKID =
    ''' MAX(PKID)+1 and True is returned. A failed UPDATE or INSERT returns False.
    ''' </summary>
    Public Function funVerificaDadosFornecedorProduto(ByVal parDados As clsContainer, ByVal snpControle As DAORecordset) As Boolean
        'VARIÁVEIS
        funVerificaDadosFornecedorProduto = False

        ' MoveFirst is called only when rows exist, since it fails on an empty recordset. Every
        ' call must start its scan from the first control row, because the previous call left the
        ' cursor wherever its own search stopped.
        If snpControle.RecordCount > 0 Then
            'VAI PARA O PRIMEIRO REGISTRO
            snpControle.MoveFirst()
        End If

        'PERCORRE TODOS OS REGISTROS DE PRODUTOS DO FORNECEDOR PARA VERIFICAR SE OS DADOS FORAM ALTERADOS DE UMA VARREDURA PARA OUTRA
        Do While snpControle.EOF <> True
            'VERIFICA SE É O PRODUTO QUE ESTÁ SENDO MONTADO O XML
            If snpControle("CD_PRODUTO").Value = parDados.FieldByName("scdproduto").AsCurrency Then

                'VERIFICA SE OS DADOS ESTÃO DIFERENTES DOS DADOS ARMAZENADOS NA BASE 
                If Trim(snpControle("DS_PRODUTO").Value) <> Trim(parDados.FieldByName("sdsproduto").AsString) _
                Or Trim(snpControle("CD_CLASSE").Value) <> Trim(parDados.FieldByName("scdclasse").AsString) _
                Or Trim(snpControle("CD_UNIDADE_MEDIDA").Value) <> parDados.FieldByName("scdunidademedida").AsInteger _
                Then
                    'ATUALIZA OS DADOS GRAVADOS, POIS ESTÃO COM DADOS DIFERENTES
                    If Not supCreateRecordset("UPDATE PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO " &
                    " SET DS_PRODUTO = """ & supDuplicaAspas(parDados.FieldByName("sdsproduto").AsString) & """" &
                    "   , CD_CLASSE = " & parDados.FieldByName("scdclasse").AsInteger &
                    "   , CD_UNIDADE_MEDIDA = " & parDados.FieldByName("scdunidademedida").AsInteger &
                    " WHERE PKID = " & snpControle("PKID").Value &
                    " AND CD_PRODUTO = " & parDados.FieldByName("scdproduto").AsString, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

                    'RETORNO
                    funVerificaDadosFornecedorProduto = True
                End If

                'SAI DA FUNÇÃO
                Exit Function
            End If

            'AVANÇA PARA O PRÓXIMO REGISTRO DE PRODUTO DO PROCESSO
            snpControle.MoveNext()
        Loop

        'INSERE OS DADOS DESTE PRODUTO DO FORNECEDOR, POIS NÃO FOI ENCONTRADO NENHUM REGISTRO QUE COMBINE COM ESTE
        If Not supCreateRecordset(
            "INSERT INTO PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO " &
            "(PKID,CD_FORNECEDOR,CD_PRODUTO,DS_PRODUTO,CD_CLASSE,CD_UNIDADE_MEDIDA) " &
            "VALUES" &
            "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO)" &
            "," & parDados.FieldByName("scdempresa").AsCurrency &
            "," & parDados.FieldByName("scdproduto").AsInteger &
            ",""" & supDuplicaAspas(parDados.FieldByName("sdsproduto").AsString) & """" &
            "," & parDados.FieldByName("scdclasse").AsInteger &
            "," & parDados.FieldByName("scdunidademedida").AsInteger & ")", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        'RETORNO
        funVerificaDadosFornecedorProduto = True
    End Function

End Class
