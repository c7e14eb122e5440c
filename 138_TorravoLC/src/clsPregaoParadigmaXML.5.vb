' Builds per-supplier XML records for product categories, units of measure, product-to-unit links
' and product details, for the materials a supplier offers within the given list of processes.
' Each geraXML function runs one query for the supplier, walks the rows in a clsContainer, turns
' each selected row into XML with montaXMLRegistro and stores it with subGravarXMLFornecedor under
' a fixed tag. When glfVerificaDados is set, each row first goes through a matching
' funVerificaDados function. That function keeps a PREGAO_ELETRONICO_CONTROLE_* table in step and
' lets the row through only if it inserted or updated a control row, so unchanged data produces no
' XML. All generators share the counter glfQtXMLGerados.
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Xml.Serialization
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Partial Public Class clsPregaoParadigmaXML

#Region " Variaveis "

#End Region

#Region " Gerar XML "

#Region " Produto "

    ''' <summary>
    ''' Writes one "CategoriaProduto" XML record per distinct class used by the supplier's products
    ''' in the listed processes. Returns True when at least one row was counted; glfQtXMLGerados
    ''' keeps that count after the call.
    ''' </summary>
    Private Function geraXMLFornecedorProdutoCategoria(ByVal parID As Integer, ByVal parSEQUENCIA As Integer, ByVal parCodigoFornecedor As Integer, ByVal parListaProcessos As clsContainer) As Boolean
        Dim strSql As String = "", strTabela As String = "categoriadto", objContainer As clsContainer, strXML As String = ""
        geraXMLFornecedorProdutoCategoria = False

        strSql += " SELECT DISTINCT  "
        ' The class key is the material type digit followed by the reduced class code padded to
        ' five digits; for example, type 2 and code 37 give "2" + "00037" = "200037".
        strSql += "        (cast(categoria.tpmaterial as varchar(1)) + right('00000' + cast(categoria.cdclassereduzido as varchar(5)),5)) as scdclasse "
        strSql += "        , categoria.dsclassificacao as sdsclasse "
        ' The parent key takes the first 0, 3 or 6 characters of CdClassificacao for levels 1, 2
        ' and 3 or more, and looks them up in Classificacao only, whatever the type. For example,
        ' a level-2 class "123456" looks up "123". When no class matches, as at level 1 with an
        ' empty prefix, COALESCE yields 0.
        strSql += "        , COALESCE((Select (cast(categoria.tpmaterial as varchar(1)) + right('00000' + cast(T2.CdClasseReduzido as varchar(5)),5)) from Classificacao T2 where  "
        strSql += "                    T2.CdClassificacao = Left(CATEGORIA.CdClassificacao, Case When CATEGORIA.NrNivel = 1 Then 0 Else Case When CATEGORIA.Nrnivel = 2 Then 3 Else 6 End End)),0) as cdclassepai "
        strSql += "        , Fornecedor.cdFornecedor as scdempresa "
        strSql += "        , 1 as scdsituacao "
        strSql += " FROM Fornecedor  "
        strSql += " INNER JOIN MaterialFornecedor ON MaterialFornecedor.cdFornecedor = Fornecedor.cdFornecedor  "
        strSql += " INNER JOIN Produto ON Produto.cdMaterial = MaterialFornecedor.cdMaterial  "
        ' The three classification tables are stacked and tagged with type 1, 2 or 3, so a product
        ' finds its class by matching both its tpMaterial and its cdClasseReduzido.
        strSql += " INNER JOIN (SELECT 1 as tpMaterial, cdClasseReduzido, cdClassificacao, dsClassificacao, NrNivel FROM CLASSIFICACAO  "
        strSql += "             UNION ALL  "
        strSql += "             SELECT 2 as tpMaterial, cdClasseReduzido, cdClassificacao, dsClassificacao, NrNivel FROM CLASSIFICACAO_Bens  "
        strSql += "             UNION ALL  "
        strSql += "             SELECT 3 as tpMaterial, cdClasseReduzido, cdClassificacao, dsClassificacao, NrNivel FROM CLASSIFICACAO_Obras  "
        strSql += "            ) CATEGORIA ON CATEGORIA.tpMaterial = PRODUTO.tpMaterial AND CATEGORIA.cdClasseReduzido = PRODUTO.cdClasseReduzido  "
        strSql += " WHERE "
        ' The helper's result is concatenated straight after IN, so it must give a parenthesised
        ' list or subquery of material codes.
        strSql += " MaterialFornecedor.CdMaterial in " & clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens(parListaProcessos, False)
        strSql += " AND Fornecedor.cdFornecedor = " & parCodigoFornecedor.ToString

        ' The same query feeds both the field set and the rows. The aliases in the SELECT
        ' (scdclasse, cdclassepai and so on) are the names that FieldByName and the verifier read.
        objContainer = New clsContainer
        Call objContainer.DeleteAll()
        Call objContainer.LoadFieldsFromSQL(strSql)
        Call objContainer.LoadFromSQL(strSql)

        objContainer.MoveFirst()
        ' The counter is shared by all generators, so it is reset here and holds only this
        ' function's rows when the loop ends.
        glfQtXMLGerados = 0

        While Not objContainer.EOF

            ' With verification off, every row passes. With it on, a row passes only when the
            ' verifier reports that it inserted or updated the control table.
            If Not (glfVerificaDados) OrElse (glfVerificaDados AndAlso funVerificaDadosFornecedorCatProduto(objContainer)) Then

                ' The row is counted before its key is checked, so a row with an empty class key
                ' still counts toward the True result but writes no XML.
                glfQtXMLGerados += 1

                strXML = ""

                If objContainer.FieldByName("scdclasse").AsString <> "" Then
                    strXML = montaXMLRegistro(objContainer, strTabela)
                End If

                If strXML <> "" Then
                    Call subGravarXMLFornecedor(strXML, parID, parSEQUENCIA, "CategoriaProduto")
                End If

            End If

            objContainer.MoveNext()

        End While

        objContainer = Nothing

        If glfQtXMLGerados > 0 Then
            geraXMLFornecedorProdutoCategoria = True
        End If

    End Function

    ''' <summary>
    ''' Keeps PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATPRODUTO in step with one category row,
    ''' matched on supplier and class key. Returns True only when an INSERT or UPDATE is reached and
    ''' goes through. It returns False when the data is unchanged or the lookup SELECT does not run.
    ''' snpControle is not a local here, so it holds the class-level recordset.
    ''' </summary>
    Private Function funVerificaDadosFornecedorCatProduto(ByVal parDados As clsContainer) As Boolean

        Dim strSql As String

        strSql = "SELECT PKID,CD_FORNECEDOR,CD_CLASSE,CD_CLASSE_PAI,DS_CLASSE"

        funVerificaDadosFornecedorCatProduto = False

        ' The body reads snpControle only when supCreateRecordset returns False. The same False
        ' result on the INSERT and UPDATE below is what sends control to tratarerro and the True
        ' result.
        If Not supCreateRecordset(strSql & _
                                  " FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATPRODUTO" & _
                                  " WHERE CD_FORNECEDOR = " & parDados.FieldByName("scdempresa").AsCurrency & _
                                  "   AND CD_CLASSE = " & Trim(parDados.FieldByName("scdclasse").AsString), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpControle) Then

            ' No control row yet for this supplier and class, so one is inserted and the category
            ' counts as new.
            If snpControle.EOF Then

                ' The new PKID is the current maximum plus one, with COALESCE giving 1 for an
                ' empty table; for example, a maximum of 41 gives 42. Text values go through
                ' supDuplicaAspas before being put inside double quotes.
                If Not supCreateRecordset("INSERT INTO PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATPRODUTO (PKID,CD_FORNECEDOR,CD_CLASSE,CD_CLASSE_PAI,DS_CLASSE) VALUES" & _
                                          "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATPRODUTO)" & _
                                          "," & parDados.FieldByName("scdempresa").AsCurrency & _
                                          ",""" & supDuplicaAspas(parDados.FieldByName("scdclasse").AsString) & """" & _
                                          ",""" & supDuplicaAspas(parDados.FieldByName("cdclassepai").AsString) & """" & _
                                          ",""" & supDuplicaAspas(parDados.FieldByName("sdsclasse").AsString) & """)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    GoTo tratarerro
                End If

            Else

                ' Only the parent key and the description are compared, both trimmed. A change in
                ' either rewrites the row; whitespace-only differences do not.
                If (Trim(snpControle("CD_CLASSE_PAI").Value) <> Trim(parDados.FieldByName("cdclassepai").AsString)) Or _
                   (Trim(snpControle("DS_CLASSE").Value) <> Trim(parDados.FieldByName("sdsclasse").AsString)) Then


                    ' The UPDATE targets the matched row by PKID and rewrites all three class
                    ' columns with the current values.
                    If Not supCreateRecordset("UPDATE PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATPRODUTO " & _
                                              " SET CD_CLASSE = " & """" & supDuplicaAspas(parDados.FieldByName("scdclasse").AsString) & """" & _
                                              " ,CD_CLASSE_PAI = " & """" & supDuplicaAspas(parDados.FieldByName("cdclassepai").AsString) & """" & _
                                              " ,DS_CLASSE = " & """" & supDuplicaAspas(parDados.FieldByName("sdsclasse").AsString) & """" & _
                                              " WHERE PKID = " & snpControle("PKID").Value, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        GoTo tratarerro
                    End If

                Else
                    ' Nothing changed: the recordset is closed here and the function keeps its
                    ' False result, so the caller writes no XML for this row.
                    snpControle.Close()
                End If

            End If

        End If

1:

        Exit Function

' Reached after a successful INSERT or UPDATE. It closes the lookup recordset, marks the row as
' changed and leaves through label 1.
tratarerro:

        snpControle.Close()
        funVerificaDadosFornecedorCatProduto = True
        GoTo 1

    End Function

#End Region

#Region " Unidade de Medida "

    ''' <summary>
    ''' Writes one "UnidadeMedida" XML record per distinct unit of measure used by the supplier's
    ''' products in the listed processes. Returns True when any row was counted.
    ''' </summary>
    Private Function geraXMLFornecedorUnidadeMedida(ByVal parID As Integer, ByVal parSEQUENCIA As Integer, ByVal parCodigoFornecedor As Integer, ByVal parListaProcessos As clsContainer) As Boolean

        Dim strSql As String = "", objContainer As clsContainer, strXML As String = "", strTabela As String = "unidademedidadto"

        geraXMLFornecedorUnidadeMedida = False


        ' The unit code, description and abbreviation come from UnidadeMedida. The supplier code
        ' and a constant status of 1 are added so that each record carries them.
        strSql += " SELECT DISTINCT UnidadeMedida.cdunidademedida AS scdunidademedida  "
        strSql += "     ,UnidadeMedida.dsunidademedida AS sdsunidademedida  "
        strSql += "     ,UnidadeMedida.sgunidademedida AS ssgunidademedida  "
        strSql += "     ,Fornecedor.cdFornecedor AS scdempresa  "
        strSql += "     ,1 AS bflstatus  "
        strSql += " FROM Fornecedor  "
        strSql += " INNER JOIN MaterialFornecedor ON MaterialFornecedor.cdFornecedor = Fornecedor.cdFornecedor  "
        strSql += " INNER JOIN Produto ON Produto.cdMaterial = MaterialFornecedor.cdMaterial  "
        strSql += " INNER JOIN UnidadeMedida ON UnidadeMedida.cdUnidadeMedida = Produto.cdUnidadeMedida "
        strSql += " WHERE "
        strSql += " MaterialFornecedor.CdMaterial in " & clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens(parListaProcessos, False)
        strSql += " AND Fornecedor.cdFornecedor = " & parCodigoFornecedor.ToString


        objContainer = New clsContainer
        Call objContainer.DeleteAll()
        Call objContainer.LoadFieldsFromSQL(strSql)
        Call objContainer.LoadFromSQL(strSql)

        objContainer.MoveFirst()
        glfQtXMLGerados = 0

        While Not objContainer.EOF

            ' Same gate as in the category generator, using the unit-of-measure verifier.
            If Not (glfVerificaDados) OrElse (glfVerificaDados AndAlso funVerificaDadosFornecedorUnidadeMedida(objContainer)) Then

                glfQtXMLGerados += 1

                strXML = ""

                ' A row with an empty unit code is counted above but produces no XML.
                If objContainer.FieldByName("scdunidademedida").AsString <> "" Then
                    strXML = montaXMLRegistro(objContainer, strTabela)
                End If

                If strXML <> "" Then
                    Call subGravarXMLFornecedor(strXML, parID, parSEQUENCIA, "UnidadeMedida")
                End If

            End If

            objContainer.MoveNext()

        End While

        objContainer = Nothing

        If glfQtXMLGerados > 0 Then
            geraXMLFornecedorUnidadeMedida = True
        End If

    End Function

    ''' <summary>
    ''' Keeps PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_UNMEDIDA in step with one unit row, keyed by
    ''' supplier and unit code. It returns True only after a successful INSERT or UPDATE, using the
    ''' same supCreateRecordset convention and tratarerro exit as the category verifier.
    ''' </summary>
    Private Function funVerificaDadosFornecedorUnidadeMedida(ByVal parDados As clsContainer) As Boolean
        Dim strSql As String

        strSql = "SELECT PKID,CD_FORNECEDOR,CD_UNIDADE_MEDIDA,DS_UNIDADE_MEDIDA,SG_UNIDADE_MEDIDA"

        funVerificaDadosFornecedorUnidadeMedida = False

        ' The unit code is placed into the WHERE unquoted, as a number.
        If Not supCreateRecordset(strSql & _
                                  " FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_UNMEDIDA" & _
                                  " WHERE CD_FORNECEDOR = " & parDados.FieldByName("scdempresa").AsInteger & _
                                  " AND CD_UNIDADE_MEDIDA = " & parDados.FieldByName("scdunidademedida").AsString, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpControle) Then

            If snpControle.EOF Then

                ' SE NÃO EXISTIR INCLUI E MOSTRA COMO GRAVADO
                If Not supCreateRecordset("INSERT INTO PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_UNMEDIDA (PKID,CD_FORNECEDOR,CD_UNIDADE_MEDIDA,DS_UNIDADE_MEDIDA,SG_UNIDADE_MEDIDA) VALUES" & _
                                          "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_UNMEDIDA)" & _
                                          "," & parDados.FieldByName("scdempresa").AsInteger & _
                                          "," & parDados.FieldByName("scdunidademedida").AsInteger & _
                                          ",""" & supDuplicaAspas(parDados.FieldByName("sdsunidademedida").AsString) & """" & _
                                          ",""" & supDuplicaAspas(parDados.FieldByName("ssgunidademedida").AsString) & """)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    GoTo tratarerro
                End If

            Else

                ' Description and abbreviation are compared after trimming; a difference in either
                ' triggers the UPDATE.
                If (Trim(snpControle("DS_UNIDADE_MEDIDA").Value) <> Trim(parDados.FieldByName("sdsunidademedida").AsString)) Or _
                   (Trim(snpControle("SG_UNIDADE_MEDIDA").Value) <> Trim(parDados.FieldByName("ssgunidademedida").AsString)) Then

                    ' The UPDATE is restricted both by PKID and by the unit code of the current
                    ' row.
                    If Not supCreateRecordset("UPDATE PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_UNMEDIDA " & _
                                              " SET DS_UNIDADE_MEDIDA = " & """" & supDuplicaAspas(parDados.FieldByName("sdsunidademedida").AsString) & """" & _
                                              "   , SG_UNIDADE_MEDIDA = " & """" & supDuplicaAspas(parDados.FieldByName("ssgunidademedida").AsString) & """" & _
                                              " WHERE PKID = " & snpControle("PKID").Value & _
                                              " AND CD_UNIDADE_MEDIDA = " & parDados.FieldByName("scdunidademedida").AsString, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        GoTo tratarerro
                    End If

                Else
                    ' Unchanged unit: the recordset is closed and False is returned, so no XML is
                    ' written for it.
                    snpControle.Close()
                End If
            End If

        End If

1:

        Exit Function

tratarerro:

        snpControle.Close()
        funVerificaDadosFornecedorUnidadeMedida = True
        GoTo 1

    End Function

#End Region

#Region " Produto x UnidadeMedida "

    ''' <summary>
    ''' Writes one "ProdutoUnidadeMedida" XML record per distinct pair of product and unit for the
    ''' supplier's products in the listed processes. Returns True when any row was counted.
    ''' </summary>
    Private Function geraXMLFornecedorProdutoUnidadeMedida(ByVal parID As Integer, ByVal parSEQUENCIA As Integer, ByVal parCodigoFornecedor As Integer, ByVal parListaProcessos As clsContainer) As Boolean

        Dim strSql As String = "", strTabela As String = "produtounidademedidadto", objContainer As clsContainer, strXML As String = ""
        geraXMLFornecedorProdutoUnidadeMedida = False


        strSql += " SELECT DISTINCT Produto.cdmaterial as scdproduto "
        strSql += "       ,Produto.cdunidademedida as scdunidademedida "
        strSql += " FROM Fornecedor  "
        strSql += " INNER JOIN MaterialFornecedor ON MaterialFornecedor.cdFornecedor = Fornecedor.cdFornecedor  "
        strSql += " INNER JOIN Produto ON Produto.cdMaterial = MaterialFornecedor.cdMaterial  "
        ' The join to UnidadeMedida drops products whose unit code has no matching unit row.
        strSql += " INNER JOIN UnidadeMedida ON UnidadeMedida.cdUnidadeMedida = Produto.cdUnidadeMedida "
        strSql += " WHERE "
        strSql += "MaterialFornecedor.CdMaterial IN " & clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens(parListaProcessos, False)
        strSql += " AND Fornecedor.cdFornecedor = " & parCodigoFornecedor.ToString

        objContainer = New clsContainer
        Call objContainer.DeleteAll()
        Call objContainer.LoadFieldsFromSQL(strSql)
        Call objContainer.LoadFromSQL(strSql)

        objContainer.MoveFirst()
        glfQtXMLGerados = 0

        While Not objContainer.EOF

            If Not (glfVerificaDados) OrElse (glfVerificaDados AndAlso funVerificaDadosProdutoUnidMedida(objContainer)) Then

                glfQtXMLGerados += 1

                strXML = ""

                ' Rows with an empty product code are counted but produce no XML.
                If objContainer.FieldByName("scdproduto").AsString <> "" Then
                    strXML = montaXMLRegistro(objContainer, strTabela)
                End If

                If strXML <> "" Then
                    Call subGravarXMLFornecedor(strXML, parID, parSEQUENCIA, "ProdutoUnidadeMedida")
                End If

            End If

            objContainer.MoveNext()

        End While

        objContainer = Nothing

        If glfQtXMLGerados > 0 Then
            geraXMLFornecedorProdutoUnidadeMedida = True
        End If

    End Function

    ''' <summary>
    ''' Keeps PREGAO_ELETRONICO_CONTROLE_PRODUTO_UNMEDIDA in step with a product's unit. The lookup
    ''' uses the product code alone, not the supplier, so one control row per product serves every
    ''' supplier. It returns True only after a successful INSERT or UPDATE.
    ''' </summary>
    Private Function funVerificaDadosProdutoUnidMedida(ByVal parDados As clsContainer) As Boolean
        Dim strSql As String

        strSql = "SELECT PKID,CD_PRODUTO,CD_UNIDADE_MEDIDA"

        funVerificaDadosProdutoUnidMedida = False

        If Not supCreateRecordset(strSql & _
                                  " FROM PREGAO_ELETRONICO_CONTROLE_PRODUTO_UNMEDIDA" & _
                                  " WHERE CD_PRODUTO = " & parDados.FieldByName("scdproduto").AsCurrency, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpControle) Then

            If snpControle.EOF Then

                ' SE NÃO EXISTIR INCLUI E MOSTRA COMO GRAVADO
                If Not supCreateRecordset("INSERT INTO PREGAO_ELETRONICO_CONTROLE_PRODUTO_UNMEDIDA (PKID,CD_PRODUTO,CD_UNIDADE_MEDIDA) VALUES" & _
                                          "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_PRODUTO_UNMEDIDA)" & _
                                          "," & parDados.FieldByName("scdproduto").AsCurrency & _
                                          "," & parDados.FieldByName("scdunidademedida").AsCurrency & ")", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    GoTo tratarerro
                End If

            Else

                ' The stored unit is compared as a number with the current one; when they differ,
                ' only CD_UNIDADE_MEDIDA is rewritten on that PKID.
                If snpControle("CD_UNIDADE_MEDIDA").Value <> parDados.FieldByName("scdunidademedida").AsCurrency Then
                    ' Atualizar
                    If Not supCreateRecordset("UPDATE PREGAO_ELETRONICO_CONTROLE_PRODUTO_UNMEDIDA " & _
                                  " SET CD_UNIDADE_MEDIDA = " & parDados.FieldByName("scdunidademedida").AsCurrency & _
                                  " WHERE PKID = " & snpControle("PKID").Value, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        GoTo tratarerro
                    End If
                Else
                    snpControle.Close()
                End If
            End If

        End If

1:

        Exit Function

tratarerro:

        snpControle.Close()
        funVerificaDadosProdutoUnidMedida = True
        GoTo 1

    End Function

#End Region

#Region " Produto Detalhe "

    ''' <summary>
    ''' Writes one "EmpresaProduto" XML record per product the supplier offers in the listed
    ''' processes. Unlike the other generators, it reads the supplier's control rows once and passes
    ''' that recordset to the verifier for every row. If that read does not run, the loop is skipped
    ''' and False is returned.
    ''' </summary>
    Private Function geraXMLFornecedorProdutoDetalhe(ByVal parID As Integer, ByVal parSEQUENCIA As Integer, ByVal parCodigoFornecedor As Integer, ByVal parListaProcessos As clsContainer) As Boolean

        Dim strSql As String = "", strTabela As String = "empresaprodutodetalhedto", objContainer As clsContainer, strXML As String = ""

        geraXMLFornecedorProdutoDetalhe = False

        ' No DISTINCT here, so each MaterialFornecedor match gives its own row. The constant
        ' columns fix approval at 1 and the conversion factor and both day counts at 0, and the
        ' supplier code is reused as the buyer code.
        strSql += "  SELECT Fornecedor.CdFornecedor AS scdempresa  "
        strSql += "     ,Produto.cdMaterial AS scdproduto     "
        strSql += "     ,Produto.daMaterial AS sdsdescricao  "
        strSql += "     ,Produto.dsMaterial AS sdsdescricaodetalhada  "
        strSql += "     ,1 AS bflhomologado  "
        strSql += "     ,0 AS dvlconversao  "
        strSql += "     ,Fornecedor.CdFornecedor AS scdcomprador  "
        strSql += "     ,0 AS nnrdiasleadtime  "
        strSql += "     ,0 AS nnrdiastransittime  "
        strSql += " FROM Fornecedor  "
        strSql += " INNER JOIN MaterialFornecedor ON MaterialFornecedor.cdFornecedor = Fornecedor.cdFornecedor  "
        strSql += " INNER JOIN Produto ON Produto.cdMaterial = MaterialFornecedor.cdMaterial  "
        strSql += " WHERE "
        strSql += "MaterialFornecedor.CdMaterial IN " & clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens(parListaProcessos, False)
        strSql += " AND Fornecedor.cdFornecedor = " & parCodigoFornecedor.ToString

        objContainer = New clsContainer
        Call objContainer.DeleteAll()
        Call objContainer.LoadFieldsFromSQL(strSql)
        Call objContainer.LoadFromSQL(strSql)

        objContainer.MoveFirst()

        ' DS_PRODUTO is read back cast to VARCHAR(700), so the verifier compares at most that many
        ' characters of the stored description.
        strSql = "SELECT PKID,CD_FORNECEDOR,CD_PRODUTO,CAST(DS_PRODUTO AS VARCHAR(700)) AS DS_PRODUTO,DS_PRODUTO_DETALHADA"
        strSql = strSql & " FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO_DET"
        strSql = strSql & " WHERE CD_FORNECEDOR = " & parCodigoFornecedor.ToString

        Dim snpControleFornecedor As DAORecordset

        ' As in the verifiers, a False result from supCreateRecordset means the recordset can be
        ' read.
        If Not supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpControleFornecedor) Then

            glfQtXMLGerados = 0

            While Not objContainer.EOF

                ' The verifier receives the shared snpControleFornecedor. Rows it inserts during
                ' this loop are not in that recordset, which was loaded before the loop.
                If Not (glfVerificaDados) OrElse (glfVerificaDados AndAlso funVerificaDadosFornecedorProdutoDetalhe(objContainer, snpControleFornecedor)) Then

                    glfQtXMLGerados += 1

                    strXML = ""

                    If objContainer.FieldByName("scdempresa").AsString <> "" Then
                        strXML = montaXMLRegistro(objContainer, strTabela)
                    End If

                    If strXML <> "" Then
                        Call subGravarXMLFornecedor(strXML, parID, parSEQUENCIA, "EmpresaProduto")
                    End If

                End If

                objContainer.MoveNext()

            End While

            ' The control recordset is owned by this method and closed here after all rows are
            ' processed; the verifier never closes it.
            snpControleFornecedor.Close()

            objContainer = Nothing

            If glfQtXMLGerados > 0 Then
                geraXMLFornecedorProdutoDetalhe = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Checks one product row against the preloaded control rows of its supplier. It scans from the
    ''' first record for a matching CD_PRODUTO. If a match is found, it updates the row when the
    ''' descriptions differ and returns; if not, it inserts a new row. Returns True when the UPDATE
    ''' or INSERT statement runs, and False for an unchanged product.
    ''' </summary>
    Public Function funVerificaDadosFornecedorProdutoDetalhe(ByVal parDados As clsContainer, ByVal snpControle As DAORecordset) As Boolean

        funVerificaDadosFornecedorProdutoDetalhe = False

        ' The recordset is rewound on every call because the previous call left it at its match or
        ' at EOF. The RecordCount check avoids moving on an empty set.
        If snpControle.RecordCount > 0 Then
            snpControle.MoveFirst()
        End If

        While Not snpControle.EOF

            ' The first row with the same product code decides the result; later rows with that
            ' code are never looked at.
            If snpControle("CD_PRODUTO").Value = parDados.FieldByName("scdproduto").AsCurrency Then

                ' Both descriptions are compared after trimming. Equal values leave the result
                ' False, so the product writes no XML.
                If (Trim(snpControle("DS_PRODUTO").Value) <> Trim(parDados.FieldByName("sdsdescricao").AsString)) Or _
                  (Trim(snpControle("DS_PRODUTO_DETALHADA").Value) <> Trim(parDados.FieldByName("sdsdescricaodetalhada").AsString)) Then


                    If Not supCreateRecordset("UPDATE PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO_DET " & _
                                              " SET DS_PRODUTO = " & """" & supDuplicaAspas(parDados.FieldByName("sdsdescricao").AsString) & """" & _
                                              "   , DS_PRODUTO_DETALHADA = " & """" & supDuplicaAspas(parDados.FieldByName("sdsdescricaodetalhada").AsString) & """" & _
                                              " WHERE PKID = " & snpControle("PKID").Value, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        funVerificaDadosFornecedorProdutoDetalhe = True
                    End If

                End If

                ' A matched product leaves here, so the INSERT below runs only when the scan
                ' reached EOF without a match.
                Exit Function

            End If

            snpControle.MoveNext()

        End While

        ' New product for this supplier: PKID is the table maximum plus one (1 for an empty
        ' table), and both descriptions are stored with their quotes doubled.
        If Not supCreateRecordset("INSERT INTO PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO_DET (PKID,CD_FORNECEDOR,CD_PRODUTO,DS_PRODUTO,DS_PRODUTO_DETALHADA) VALUES" & _
                          "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO_DET)" & _
                          "," & parDados.FieldByName("scdempresa").AsCurrency & _
                          "," & parDados.FieldByName("scdproduto").AsInteger & _
                          ",""" & supDuplicaAspas(parDados.FieldByName("sdsdescricao").AsString) & """" & _
                          ",""" & supDuplicaAspas(parDados.FieldByName("sdsdescricaodetalhada").AsString) & """)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then funVerificaDadosFornecedorProdutoDetalhe = True


    End Function

#End Region

#End Region

End Class
