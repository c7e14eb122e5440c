' Builds the XML payloads for electronic auction integration: the auction's item list, and one
' record per supplier category and per supplier user. geraXMLItensPregao loads the auction XML it
' receives, adds an item list under its root and returns the whole document as text. The two
' supplier builders read from the database and pass each record they build to
' subGravarXMLFornecedor. They share the flags glfVerificaDados and glfDescontoSobreTabela, the
' counter glfQtXMLGerados and the recordset snpControle. When glfVerificaDados is set, the
' funVerificaDados functions check each record against a control table first, and only records
' that are new or changed get XML.
Imports MSXML2
Imports VB = Microsoft.VisualBasic

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsTabelaFamilia
Imports SULibrary.clsTabelaFamilia.clsTabelaFamiliaFilho
Imports VBLibrary
Imports SULibrary
Imports [AS].PainelProcesso.clsPainelProcesso
Imports [AS].Comum
Imports LC.Resources.Resources
Imports System.Linq
Imports Newtonsoft.Json

#Region " class clsPregaoParadigmaXML "
Partial Public Class clsPregaoParadigmaXML

#Region " Funções XML "


    ''' <summary>
    ''' Returns parXMLPregao with a list of items added under its root element. Each item has its
    ''' own address list, built from the buyer code in parDadosPregao. If the input XML does not
    ''' parse, or the renumbering queries fail, it exits early and the result is Nothing. The item
    ''' rows come from price tables when glfDescontoSobreTabela is set, and from the process's
    ''' ITEMOBJETO rows otherwise.
    ''' </summary>
    Private Function geraXMLItensPregao(parNrProcesso As Integer, parAnoProcesso As Short, parcdTipoProcesso As Short, parXMLPregao As String, parDadosPregao As clsContainer) As String

        Dim spnItem As DAORecordset
        Dim strSql As String
        Dim xmlItens As MSXML2.DOMDocument
        Dim xmlNodeLista As MSXML2.IXMLDOMNode
        Dim xmlNodeEndereco As MSXML2.IXMLDOMNode
        Dim xmlNodeItem As IXMLDOMNode

        Dim cdsItens As clsContainer
        Dim cdsItensEnderecoXML As clsContainer

        strSql = ""

        'Abre o XML
        xmlItens = New DOMDocument()
        ' External references are not resolved, and the parse runs synchronously, so parseError
        ' can be read as soon as loadXML returns.
        xmlItens.resolveExternals = False
        xmlItens.validateOnParse = True
        xmlItens.async = False

        'Load the structure
        xmlItens.loadXML(parXMLPregao)

        ' Check for successful load.
        If xmlItens.parseError.reason <> "" Then
            ' A non-empty parseError.reason means the load failed; the user is shown the reason,
            ' and nothing is added to the document.
            Call supSMsgBox("O XML do pregão está inválido." & vbCrLf & xmlItens.parseError.reason, vbInformation)
            Exit Function
        End If

        'Seta o item da raiz
        xmlNodeLista = xmlItens.documentElement

        ' cdsItens holds the item rows; cdsItensEnderecoXML is a one-row scratch container that is
        ' refilled for each item.
        cdsItens = New clsContainer
        cdsItensEnderecoXML = New clsContainer

        'Controle de Endereço
        cdsItensEnderecoXML.AddField("dqtitem", enuContainerDataType.CurrencyType)
        ' All three address codes are filled from the same buyer code later on, so the quantity is
        ' the only value that changes from item to item.
        cdsItensEnderecoXML.AddField("scdempresaentregaendereco", enuContainerDataType.AnsiStringType)
        cdsItensEnderecoXML.AddField("scdempresacobrancaendereco", enuContainerDataType.AnsiStringType)
        cdsItensEnderecoXML.AddField("scdempresafaturamentoendereco", enuContainerDataType.AnsiStringType)

        ' Clears the container after its fields are defined, so it starts with no rows.
        cdsItensEnderecoXML.DeleteAll()

        'Ticket 104630
        If glfDescontoSobreTabela = False Then

            'Adiciona numeração para manter a ordem
            If supCreateRecordset("" & _
                                 " SELECT DISTINCT ROW_NUMBER() OVER (  " & _
                                 "         ORDER BY I.lote, I.nrItem  " & _
                                 "         ) AS sequencial  " & _
                                 "     ,I.Lote  " & _
                                 "     ,I.NrItem  " & _
                                 " FROM Produto AS PROD  " & _
                                 " INNER JOIN ITEMOBJETO I ON I.cdMaterial = PROD.cdMaterial  " & _
                                 " INNER JOIN PROCESSOLICITATORIO P ON I.dtAnoProcesso = P.dtAnoProcesso  " & _
                                 "     AND I.nrProcesso = P.nrProcesso  " & _
                                 "     AND I.cdTipoProcesso = P.cdTipoProcesso  " & _
                                 " WHERE P.nrProcesso = " & CStr(parNrProcesso) & _
                                 "     AND P.dtAnoProcesso = " & CStr(parAnoProcesso) & _
                                 "     AND P.cdTipoProcesso = " & CStr(parcdTipoProcesso), _
                                 0, glbDatabase, glbDataBaseODBC, tpSnpPadrao, modSUSQL.glbPlataforma, spnItem) <> 0 Then
                ' A failed query leaves the sequence numbers unchanged and aborts the whole XML
                ' build.
                Exit Function
            End If

            ' Writes the ROW_NUMBER to each item, ordered by lot and then item number. For
            ' example, lot 1 items 1 and 2 and lot 2 item 1 get 1, 2 and 3, so the sequence
            ' follows the lot order even when item numbers restart in each lot.
            If spnItem.EOF = False Then
                spnItem.MoveFirst()

                While spnItem.EOF = False
                    ' Each update matches on lot and item within this process only; if one update
                    ' fails, the rows numbered before it keep their new values.
                    If supCreateRecordset("" & _
                                          "  UPDATE ITEMOBJETO  " & _
                                          " SET nrSequencialPregao = " & spnItem("sequencial").Value & _
                                          " WHERE Lote = " & spnItem("Lote").Value & _
                                          "     AND nrItem = " & spnItem("nrItem").Value & _
                                          "     AND nrProcesso = " & CStr(parNrProcesso) & _
                                          "     AND dtAnoProcesso = " & CStr(parAnoProcesso) & _
                                          "     AND cdTipoProcesso = " & CStr(parcdTipoProcesso), _
                                          0, glbDatabase, glbDataBaseODBC, tpSnpNaoRetorna, modSUSQL.glbPlataforma) <> 0 Then
                        Exit Function
                    End If

                    spnItem.MoveNext()

                End While

            End If

        End If

        'Itens Pregão
        strSql = ""
        ' Chooses where the items come from. In price-table mode, each price table linked to the
        ' process becomes one item with quantity 1. Otherwise each ITEMOBJETO row of the process
        ' is an item, with its own quantity and its quoted value.
        If glfDescontoSobreTabela Then

            ' The legacy code joins lot and sequence, so lot 2, sequence 5 gives '2/5'. The
            ' product code is '4' followed by the table code padded to five digits, so table 37
            ' gives '400037'. CROSS APPLY takes the product of the table's lowest-PKID item and
            ' names it PROD, the alias the other branch uses, so the same class expression goes
            ' into both queries. A price table with no items returns no row.
            strSql = strSql & String.Format("
                select
                    TPP.nr_Sequencia as ncditemsequencial,
                    1 as dqtitem,
                    cast(TPP.nr_Lote as VARCHAR(10))+'/'+cast(TPP.nr_Sequencia as VARCHAR(10)) as scditemlegado,
                    TPP.vl_Estimado as dvlreferencia,
                    1 as nstitem,
                    cast(TP.ds_Tabela as VARCHAR(3000)) as sdsitem,
                    {0} as scdunidademedida,
                    '{1}'+right('00000'+cast(TP.cd_Tabela as VARCHAR(5)), 5) as scdproduto,
                    TPP.nr_Lote as scdlotelegado,
                    {2} as scdclasse,
                    {3} as bflexclusivomeepp
                from ProcessoLicitatorio PL
                inner join Tabela_Preco_Processo TPP on TPP.FK_Processo_Licitatorio = PL.PKID
                inner join Tabela_Preco TP on TP.PKID = TPP.FK_Tabela_Preco

                cross apply (select TOP 1 xPro.tpMaterial, xPro.cdClasseReduzido 
                             from Tabela_Preco_Item xTPI
                             inner join Produto xPro on xPro.cdMaterial = xTPI.cd_Produto
                             where xTPI.FK_Tabela_Preco = TP.PKID
                             order by xTPI.PKID) as PROD

                where nrProcesso = {4}
                  and dtAnoProcesso = {5}
                  and cdTipoProcesso = {6}
                ",
                ObterCodigoUnidadMedidaParametro(),
                "4",
                ObterSQLCampoClasse(),
                0,
                parNrProcesso,
                parAnoProcesso,
                parcdTipoProcesso
            )

        Else

            ' Here the legacy item code is the item number itself, and the product and unit come
            ' straight from the Produto row of the item's material.
            strSql = strSql & "  SELECT I.NrItem AS ncditemsequencial " & _
                              "    ,I.QTItemObjeto AS dqtitem " & _
                              "    ,I.NrItem AS scditemlegado " & _
                              "    ,I.vlCotacaoItem  AS dvlreferencia " & _
                              "    ,1 AS nstitem " & _
                              "    ,CAST(PROD.dsMaterial AS VARCHAR(3000))  AS sdsitem " & _
                              "    ,PROD.cdUnidadeMedida AS scdunidademedida " & _
                              "    ,PROD.cdmaterial AS scdproduto " & _
                              "    , I.lote as scdlotelegado "

            'Classe
            strSql &= "    ," & ObterSQLCampoClasse() & " AS scdclasse "

            'Select
            strSql = strSql & "    ,(Case When I.inLC123_06 = 'S' Then " & 1 & " Else " & 0 & " End) AS bflexclusivomeepp "

            'FROM
            strSql = strSql & " FROM Produto AS PROD " &
                                     " INNER JOIN ITEMOBJETO I ON I.cdMaterial = PROD.cdMaterial  " &
                                       " INNER JOIN PROCESSOLICITATORIO P ON I.dtAnoProcesso = P.dtAnoProcesso  " & _
                                       "     AND I.nrProcesso = P.nrProcesso  " & _
                                       "     AND I.cdTipoProcesso = P.cdTipoProcesso  "

            'Where
            strSql = strSql & " WHERE P.nrProcesso = " & parNrProcesso & " and P.dtAnoProcesso = " & parAnoProcesso

            strSql = strSql & "   AND P.cdTipoProcesso = " & parcdTipoProcesso

        End If

        ' The field layout is taken from the query before the rows are loaded, so the columns of
        ' cdsItens are whatever aliases the chosen branch selects.
        cdsItens.DeleteAll()

        cdsItens.LoadFieldsFromSQL(strSql, Nothing, 0)
        cdsItens.LoadFromSQL(strSql, Nothing, 0, False)


        ' From here on, xmlNodeLista holds each new item node in turn. The document root is not
        ' needed again once this list element is attached to it.
        xmlNodeItem = xmlItens.createElement("lstpregaoeletronicoitemdto")
        xmlNodeLista.appendChild(xmlNodeItem)

        ' Each row produces one item element with one address list inside it, in the order the
        ' query returned the rows.
        cdsItens.MoveFirst()
        While cdsItens.EOF = False

            'Criando o XML do Item
            xmlNodeLista = montaXMLChild(cdsItens, "pregaoeletronicoitemdto")

            ' Clears the scratch container and adds a single row, so each item's address list
            ' holds exactly one entry.
            cdsItensEnderecoXML.DeleteAll()
            cdsItensEnderecoXML.Insert()

            cdsItensEnderecoXML.FieldByName("dqtitem").AsString = cdsItens.FieldByName("dqtitem").AsString
            ' Delivery, billing and invoicing addresses all take the buyer's code from the auction
            ' data.
            cdsItensEnderecoXML.FieldByName("scdempresaentregaendereco").AsString = parDadosPregao.FieldByName("scdcomprador").AsString
            cdsItensEnderecoXML.FieldByName("scdempresacobrancaendereco").AsString = parDadosPregao.FieldByName("scdcomprador").AsString
            cdsItensEnderecoXML.FieldByName("scdempresafaturamentoendereco").AsString = parDadosPregao.FieldByName("scdcomprador").AsString

            'Endereco
            xmlNodeEndereco = xmlItens.createElement("lstpregaoeletronicoitemenderecodto")

            ' The address list goes inside the item node, and the item node then goes into the
            ' list element created before the loop.
            xmlNodeEndereco.appendChild(montaXMLChild(cdsItensEnderecoXML, "pregaoeletronicoitemenderecodto"))

            xmlNodeLista.appendChild(xmlNodeEndereco)

            'Itens adicionados no nó principal
            xmlNodeItem.appendChild(xmlNodeLista)

            cdsItens.MoveNext()
        End While

        ' Returns the serialized document: the original auction XML plus the new item list.
        geraXMLItensPregao = xmlItens.xml

        'destroi objeto instanciado
        cdsItens = Nothing
        cdsItensEnderecoXML = Nothing
        xmlItens = Nothing
        xmlNodeLista = Nothing
        xmlNodeEndereco = Nothing
        xmlNodeItem = Nothing


    End Function


    ''' <summary>
    ''' Writes one EmpresaClasse XML for each distinct category of the supplier's materials that are
    ''' among the processes' items. It returns True when at least one row passed the verification
    ''' step.
    ''' </summary>
    Private Function geraXMLFornecedorCategoria(parID As Integer, parSEQUENCIA As Integer, parCodigoFornecedor As Integer, parListaProcessos As clsContainer) As Boolean

        Dim strSql As String
        Dim strXML As String = ""
        Dim cdsFornecedor As clsContainer

        Dim strRootType As String
        strRootType = "empresaclassedto"

        geraXMLFornecedorCategoria = False
        strSql = ""

        ' The class code is the material type followed by the reduced class code padded to five
        ' digits; type 2 and class 15 give '200015'. The union tags each classification table with
        ' types 1 to 3, so a product is matched only in the table for its own material type.
        strSql = strSql & " SELECT DISTINCT  " & _
            "        Fornecedor.CdFornecedor                AS scdempresa " & _
            "      , (CAST(CATEGORIA.tpmaterial as varchar(1)) + RIGHT('00000' + CAST(CATEGORIA.cdclassereduzido as varchar(5)),5)) as scdclasse           " & _
            " FROM Fornecedor  " & _
            " INNER JOIN MaterialFornecedor ON MaterialFornecedor.cdFornecedor = Fornecedor.cdFornecedor  " & _
            " INNER JOIN Produto ON Produto.cdMaterial = MaterialFornecedor.cdMaterial  " & _
            " INNER JOIN (SELECT 1 as tpMaterial, cdClasseReduzido, cdClassificacao, dsClassificacao FROM CLASSIFICACAO  " & _
            "             UNION ALL  " & _
            "             SELECT 2 as tpMaterial, cdClasseReduzido, cdClassificacao, dsClassificacao FROM CLASSIFICACAO_Bens  " & _
            "             UNION ALL  " & _
            "             SELECT 3 as tpMaterial, cdClasseReduzido, cdClassificacao, dsClassificacao FROM CLASSIFICACAO_Obras  " & _
            "            ) CATEGORIA ON CATEGORIA.tpMaterial = PRODUTO.tpMaterial AND CATEGORIA.cdClasseReduzido = PRODUTO.cdClasseReduzido  " & _
            " WHERE "

        ' Keeps only materials that appear in the IN list built from parListaProcessos.
        strSql = strSql & " MaterialFornecedor.CdMaterial In " & clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens(parListaProcessos, False)
        strSql = strSql & " AND Fornecedor.cdFornecedor = " & parCodigoFornecedor

        cdsFornecedor = New clsContainer

        cdsFornecedor.DeleteAll()
        cdsFornecedor.LoadFieldsFromSQL(strSql, Nothing, 0)
        cdsFornecedor.LoadFromSQL(strSql, Nothing, 0, False)

        cdsFornecedor.MoveFirst()
        ' glfQtXMLGerados is shared state; it is reset here and counts the rows that passed
        ' verification, including any whose supplier code is empty.
        glfQtXMLGerados = 0
        While cdsFornecedor.EOF = False

            ' With verification on, a category gets XML only when
            ' funVerificaDadosFornecedorCategoria has just recorded it. A supplier/class pair
            ' already in the control table is skipped.
            If glfVerificaDados = False OrElse funVerificaDadosFornecedorCategoria(cdsFornecedor) Then

                glfQtXMLGerados += 1

                strXML = ""
                ' A row with an empty supplier code leaves strXML empty, so nothing is written for
                ' it.
                If cdsFornecedor.FieldByName("scdempresa").AsString <> "" Then

                    'Criando o XML da Classe
                    strXML = montaXMLRegistro(cdsFornecedor, strRootType)

                End If

                If strXML <> "" Then
                    subGravarXMLFornecedor(strXML, parID, parSEQUENCIA, "EmpresaClasse")
                End If

            End If

            cdsFornecedor.MoveNext()
        End While

        cdsFornecedor = Nothing

        ' The result depends only on the counter, not on whether subGravarXMLFornecedor wrote
        ' anything.
        If glfQtXMLGerados > 0 Then
            geraXMLFornecedorCategoria = True
        End If

    End Function


    ''' <summary>
    ''' Returns True only when the supplier/class pair was missing from the control table and was
    ''' just inserted. An existing pair, or a failed lookup or insert, returns False.
    ''' </summary>
    Private Function funVerificaDadosFornecedorCategoria(parDados As clsContainer) As Boolean

        Dim Auxstr As String

        Auxstr = "SELECT PKID,CD_FORNECEDOR,CD_CLASSE"
        funVerificaDadosFornecedorCategoria = False
        ' Both codes are read as numbers, so a class code such as '200015' is compared as the
        ' number 200015.
        If supCreateRecordset(Auxstr &
                              " FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATEGORIA" &
                              " WHERE CD_FORNECEDOR = " & parDados.FieldByName("scdempresa").AsCurrency &
                              "   AND CD_CLASSE = " & Trim(parDados.FieldByName("scdclasse").AsCurrency),
                              0, glbDatabase, glbDataBaseODBC, tpSnpPadrao, modSUSQL.glbPlataforma, snpControle) = 0 Then
            If snpControle.EOF Then
                ' The new PKID is one more than the current maximum, or 1 when the table is empty.
                If supCreateRecordset("INSERT INTO PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATEGORIA (PKID,CD_FORNECEDOR,CD_CLASSE) VALUES" &
                                      "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATEGORIA)" &
                                      "," & parDados.FieldByName("scdempresa").AsCurrency &
                                      ",""" & supDuplicaAspas(parDados.FieldByName("scdclasse").AsCurrency) & """)",
                                      0, glbDatabase, glbDataBaseODBC, tpSnpNaoRetorna, modSUSQL.glbPlataforma) = 0 Then
                    ' A return value of 0 is success here, so the jump marks the pair as newly
                    ' recorded.
                    GoTo Erro

                End If
            Else
                ' The pair is already recorded: the recordset is closed, and the result stays
                ' False.
                snpControle.Close()
            End If
            Exit Function
Erro:
            snpControle.Close()
            funVerificaDadosFornecedorCategoria = True
        End If

    End Function


    ''' <summary>
    ''' Makes sure the supplier has a row in Pregao_Eletronico_Usuario, creating it from the
    ''' supplier's data if needed, and then writes a Usuario XML for each of its rows. It returns
    ''' False if the lookup or insert fails, or if verification finds the data unchanged.
    ''' </summary>
    Private Function geraXMLFornecedorUsuario(parID As Integer, parSEQUENCIA As Integer, parCodigoFornecedor As Integer) As Boolean

        Dim snpIdentificador As DAORecordset
        Dim strSql As String
        Dim strXML As String = ""

        Dim cdsFornecedor As clsContainer
        Dim cdsCategoria As clsContainer

        Dim strRootType As String
        strRootType = "usuariodto"

        geraXMLFornecedorUsuario = False
        strSql = "Select * From Pregao_Eletronico_Usuario Where FK_Fornecedor = " & parCodigoFornecedor

        ' The lookup only checks whether a row exists; the data for the XML is read again after
        ' any insert.
        If supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, tpSnpPadrao, modSUSQL.glbPlataforma, snpIdentificador) = 0 Then

            ' The row is created only when none exists; an existing row is never refreshed from
            ' FORNECEDOR here.
            If snpIdentificador.EOF Then
                strSql = ""

                ' The INSERT has no column list, so values go in by position in the table's column
                ' order. Email and phone are each taken from the lowest-sequence contact of types
                ' 3 and 1. The inner join on an email contact means a supplier with no type 3
                ' contact gets no row. Casting the document number through BIGINT drops leading
                ' zeros, so '00123' becomes '123'. The name is cut to 50 characters.
                strSql = strSql & " INSERT INTO PREGAO_ELETRONICO_USUARIO  " &
                    " SELECT DISTINCT FORNECEDOR.cdFornecedor AS FK_USUARIO " &
                    "     ,CAST(CAST(FORNECEDOR.nrCGCCPF AS BIGINT) AS VARCHAR(100))  " &
                    "     ,LEFT(FORNECEDOR.nmFornecedor, 50) AS NM_USUARIO " &
                    "     ,'' AS SN_USUARIO " &
                    "     ,COALESCE((SELECT TOP 1 ContatosFornecedorEmail.dsNumDescContato " &
                    "      FROM ContatosFornecedor ContatosFornecedorEmail  " &
                    "     WHERE ContatosFornecedorEmail.cdFornecedor = Fornecedor.cdFornecedor  " &
                    "          AND ContatosFornecedorEmail.cdTipoContato = 3  " &
                    "          AND ContatosFornecedorEmail.nrSequencia = (  " &
                    "                                      SELECT MIN(nrSequencia)  " &
                    "                                      FROM ContatosFornecedor  " &
                    "                                      WHERE cdFornecedor = Fornecedor.cdFornecedor  " &
                    "                                         AND cdTipoContato = 3  " &
                    "                                      ) " &
                    "   ),'teste@teste.com.br')  AS DS_EMAIL_USUARIO " &
                    "     ,COALESCE((SELECT TOP 1 ContatosFornecedorTel.dsNumDescContato  " &
                    "      FROM ContatosFornecedor ContatosFornecedorTel  " &
                    "     WHERE ContatosFornecedorTel.cdFornecedor = Fornecedor.cdFornecedor  " &
                    "      AND ContatosFornecedorTel.cdTipoContato = 1  " &
                    "      AND ContatosFornecedorTel.nrSequencia = (  " &
                    "                                      SELECT MIN(nrSequencia)  " &
                    "                                      FROM ContatosFornecedor  " &
                    "                                      WHERE cdFornecedor = Fornecedor.cdFornecedor  " &
                    "                                         AND cdTipoContato = 1  " &
                    "                                      )  " &
                    "   ),'Sem Telefone') AS NR_TELEFONE " &
                    "     ,3  AS ID_PERFIL " &
                    " FROM FORNECEDOR  " &
                    " INNER JOIN ContatosFornecedor ContatosFornecedorEmail ON ContatosFornecedorEmail.cdFornecedor = Fornecedor.cdFornecedor  " &
                    "        AND ContatosFornecedorEmail.cdTipoContato = 3 " &
                    "        AND ContatosFornecedorEmail.nrSequencia = (SELECT MIN(nrSequencia) " &
                    "                                                     FROM ContatosFornecedor  " &
                    "                                                    WHERE cdFornecedor = Fornecedor.cdFornecedor  " &
                    "                                                      AND cdTipoContato = 3 " &
                    "                                                  ) "

                strSql = strSql & " WHERE FORNECEDOR.CDFORNECEDOR = " & parCodigoFornecedor

                ' A failed insert ends the method with False.
                If supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, tpSnpNaoRetorna, modSUSQL.glbPlataforma) <> 0 Then
                    Exit Function
                End If

            End If

            ' Closed before the user rows are read into the container below.
            snpIdentificador.Close()
            strSql = ""

            ' Each user row is sent with status 1 and profile 3; the profile is also added to the
            ' XML as a list.
            strSql = strSql & "  SELECT CD_USUARIO AS scdusuario  " &
                    "     ,NM_USUARIO AS snmusuario  " &
                    "     ,DS_EMAIL_USUARIO AS sdsemailcontato  " &
                    "     ,1 AS ncdsituacao  " &
                    "     ,NR_TELEFONE AS snrtelefone  " &
                    "     ,FK_FORNECEDOR AS scdempresa  " &
                    "     ,3 AS lstidperfil  " &
                    " FROM PREGAO_ELETRONICO_USUARIO  "

            strSql = strSql & " WHERE FK_FORNECEDOR = " & parCodigoFornecedor

            cdsFornecedor = New clsContainer

            cdsFornecedor.DeleteAll()
            cdsFornecedor.LoadFieldsFromSQL(strSql, Nothing, 0)
            cdsFornecedor.LoadFromSQL(strSql, Nothing, 0, False)


            ' A one-field container, used to pass the profile to addConjuntoDadosXML as a list.
            cdsCategoria = New clsContainer
            cdsCategoria.AddField("int", enuContainerDataType.IntegerType)

            cdsCategoria.DeleteAll()
            cdsFornecedor.MoveFirst()
            While cdsFornecedor.EOF = False

                ' An unchanged user, or a failed control-table check, stops the whole method with
                ' False, so no XML is written for the rows after it.
                If glfVerificaDados = True AndAlso funVerificaDadosFornecedorUsuario(cdsFornecedor) = False Then

                    Exit Function

                End If

                strXML = ""
                If cdsFornecedor.FieldByName("scdusuario").AsString <> "" Then

                    'Tem endereço com esse email, Se não é pq o email não existe
                    If cdsFornecedor.FieldByName("sdsemailcontato").AsString = "" Then
                        ' An empty email is replaced with a fixed placeholder before the XML is
                        ' built.
                        cdsFornecedor.FieldByName("sdsemailcontato").AsString = "emailnaoexistente@fornecedor.example"
                    End If

                    'Criando o XML da Classe
                    strXML = montaXMLRegistro(cdsFornecedor, strRootType)

                    ' Holds exactly one profile row; it is emptied right after use, so profiles
                    ' never pile up from one row to the next.
                    cdsCategoria.Insert()

                    cdsCategoria.FieldByName("int").AsInteger = cdsFornecedor.FieldByName("lstidperfil").AsInteger
                    strXML = addConjuntoDadosXML(strXML, cdsCategoria, "lstidperfil")
                    cdsCategoria.DeleteAll()

                End If

                If strXML <> "" Then
                    subGravarXMLFornecedor(strXML, parID, parSEQUENCIA, "Usuario")
                End If

                cdsFornecedor.MoveNext()
            End While

            cdsFornecedor = Nothing
            cdsCategoria = Nothing

            ' True is reached only after every row has been processed.
            geraXMLFornecedorUsuario = True

        End If

    End Function


    ''' <summary>
    ''' Returns True when the supplier's control row was just inserted, or was updated because the
    ''' email, phone or name had changed. When the stored values match, or a query fails, it returns
    ''' False.
    ''' </summary>
    Public Function funVerificaDadosFornecedorUsuario(parDados As clsContainer) As Boolean

        Dim Auxstr As String

        Auxstr = "SELECT PKID,CD_FORNECEDOR, NR_CPF_CNPJ, DS_EMAIL, NR_TELEFONE, NM_FORNECEDOR"
        funVerificaDadosFornecedorUsuario = False
        ' The control row is found by the supplier code alone, so there is one control row per
        ' supplier.
        If supCreateRecordset(Auxstr &
                              " FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_USUARIO" &
                              " WHERE CD_FORNECEDOR = " & parDados.FieldByName("scdempresa").AsCurrency,
                              0, glbDatabase, glbDataBaseODBC, tpSnpPadrao, modSUSQL.glbPlataforma, snpControle) = 0 Then
            If snpControle.EOF Then
                ' The new PKID is the current maximum plus one. The user code is stored as a
                ' number in NR_CPF_CNPJ.
                If supCreateRecordset("INSERT INTO PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_USUARIO (PKID,CD_FORNECEDOR,NR_CPF_CNPJ, DS_EMAIL, NR_TELEFONE, NM_FORNECEDOR) VALUES" &
                                      "((SELECT COALESCE(MAX(PKID),0) + 1 FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_USUARIO)" &
                                      "," & parDados.FieldByName("scdempresa").AsCurrency &
                                      "," & parDados.FieldByName("scdusuario").AsCurrency &
                                      ",""" & supDuplicaAspas(parDados.FieldByName("sdsemailcontato").AsString) & """" &
                                      ",""" & supDuplicaAspas(parDados.FieldByName("snrtelefone").AsString) & """" &
                                      ",""" & supDuplicaAspas(parDados.FieldByName("snmusuario").AsString) & """)",
                                      0, glbDatabase, glbDataBaseODBC, tpSnpNaoRetorna, modSUSQL.glbPlataforma) = 0 Then
                    GoTo Erro

                End If
            Else
                ' Values are compared after trimming, so differences only in leading or trailing
                ' spaces do not count as a change.
                If Trim(snpControle("DS_EMAIL").Value) <> Trim(parDados.FieldByName("sdsemailcontato").AsString) _
                   Or Trim(snpControle("NR_TELEFONE").Value) <> Trim(parDados.FieldByName("snrtelefone").AsString) _
                   Or Trim(snpControle("NM_FORNECEDOR").Value) <> Trim(parDados.FieldByName("snmusuario").AsString) Then
                    ' Overwrites all three tracked values together, using the PKID of the row that
                    ' was read.
                    If supCreateRecordset("UPDATE PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_USUARIO " &
                                          " SET DS_EMAIL = """ & supDuplicaAspas(parDados.FieldByName("sdsemailcontato").AsString) & """" &
                                          "   , NR_TELEFONE = """ & supDuplicaAspas(parDados.FieldByName("snrtelefone").AsString) & """" &
                                          "   , NM_FORNECEDOR = """ & supDuplicaAspas(parDados.FieldByName("snmusuario").AsString) & """" &
                                          " WHERE PKID = " & snpControle("PKID").Value,
                                          0, glbDatabase, glbDataBaseODBC, tpSnpNaoRetorna, modSUSQL.glbPlataforma) = 0 Then
                        GoTo Erro
                    End If
                Else
                    ' Nothing changed: the recordset is closed, and the result stays False, which
                    ' makes the caller stop.
                    snpControle.Close()
                End If
            End If
            Exit Function
Erro:
            snpControle.Close()
            funVerificaDadosFornecedorUsuario = True
        End If

    End Function

#End Region

End Class
#End Region
