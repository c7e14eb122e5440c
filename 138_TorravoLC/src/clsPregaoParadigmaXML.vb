' Turns database rows about a licitation process into small XML documents and stores each one as a
' row of PREGAO_ELETRONICO_ARQUIVO for an electronic auction. Each geraXML* method builds a SQL
' query for one kind of record (company, unit of measure, class, company-class pair or product)
' and loads it into a clsContainer. It then serializes each qualifying row with montaXMLRegistro
' and hands the text to subGravarXMLPregao with a fixed service name. The shared flag
' glfDescontoSobreTabela switches the unit, class and product queries from the process's
' ItemObjeto rows to the price tables linked to the process. Each insert links to the newest event
' row of the auction that exists when it runs, so the event must be created before these methods
' are called.
Imports [AS].Comum.modTrataErrosCompat
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

#Region "Objetos de dados para envio / processo"

Partial Public Class clsPregaoParadigmaXML

    Private snpControle As DAORecordset
    Private glfVerificaDados As Boolean
    Private glfQtXMLGerados As Integer
    ''' <summary>
    ''' When True, units of measure, classes and products are taken from the price tables tied to
    ''' the process through TABELA_PRECO_PROCESSO, and the unit comes from the integration
    ''' parameters. When False, they come from the process's ItemObjeto rows.
    ''' </summary>
    Private glfDescontoSobreTabela As Boolean

    ''' <summary>
    ''' Stores one XML document for an auction. The row gets situation 1, the caller's sequence
    ''' number and service name, and an event key resolved inside the INSERT as the highest PKID of
    ''' PREGAO_ELETRONICO_EVENTO for the same auction. When the auction has no event rows, that
    ''' subquery yields NULL. Every geraXML* method here writes through this routine, all with the
    ''' same parSEQUENCIA, so rows from one run are told apart by NM_SERVICO.
    ''' </summary>
    Private Sub subGravarXMLPregao(ByVal parXML As String, ByVal parIdPregaoEletr As Integer, _
                                   ByVal parSEQUENCIA As Integer, ByVal parServico As String)
        Dim locSQL As String, locXml As String

        locSQL = ""
        '
        '   Exclui o caracter aspas_simples ' para tratar na inclusao
        '
        locXml = Replace(parXML, "'", "''")

        locSQL = locSQL & " INSERT INTO PREGAO_ELETRONICO_ARQUIVO (XML, FK_SITUACAOARQUIVO, FK_PREGAO_ELETRONICO, NR_SEQUENCIA, NM_SERVICO, FK_PREGAO_ELETRONICO_EVENTO)  "
        ' parServico is placed between quotes without doubling. The callers here pass only fixed
        ' names such as "Empresa" or "Produto".
        locSQL = locSQL & "      VALUES ( '" & locXml & "', " & CStr(1) & " , " & parIdPregaoEletr & ", " & parSEQUENCIA & ", '" & parServico & "', (SELECT TOP 1 PKID FROM PREGAO_ELETRONICO_EVENTO WHERE FK_PREGAO_ELETRONICO =  " & parIdPregaoEletr & " ORDER BY PKID DESC) ) "
        ' The statement runs as a plain execution on the global connection. A False return from
        ' supCreateRecordset only ends the method; the caller receives nothing either way.
        If Not supCreateRecordset(locSQL, _
                                0, _
                                glbDataBase, _
                                glbDataBaseODBC, _
                                TipoRecordset.snpTipoExecucaoSQL, _
                                glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Same storage as subGravarXMLPregao, but for a supplier. The row is tied to
    ''' FK_PREGAO_ELETRONICO_FORNECEDOR and to the newest event of that supplier, and the auction
    ''' column is not set.
    ''' </summary>
    Private Sub subGravarXMLFornecedor(ByVal parXML As String, ByVal parIdFornecedor As Integer, _
                                   ByVal parSEQUENCIA As Integer, ByVal parServico As String)
        Dim locSQL As String, locXml As String

        locSQL = ""
        '
        '   Exclui o caracter aspas_simples ' para tratar na inclusao
        '
        locXml = Replace(parXML, "'", "''")

        locSQL = locSQL & " INSERT INTO PREGAO_ELETRONICO_ARQUIVO (XML, FK_SITUACAOARQUIVO, FK_PREGAO_ELETRONICO_FORNECEDOR, NR_SEQUENCIA, NM_SERVICO, FK_PREGAO_ELETRONICO_EVENTO)  "
        locSQL = locSQL & "      VALUES ( '" & locXml & "', " & CStr(1) & " , " & parIdFornecedor & ", " & parSEQUENCIA & ", '" & parServico & "', (SELECT TOP 1 PKID FROM PREGAO_ELETRONICO_EVENTO WHERE FK_PREGAO_ELETRONICO_FORNECEDOR =  " & parIdFornecedor & " ORDER BY PKID DESC)) "
        If Not supCreateRecordset(locSQL, _
                                0, _
                                glbDataBase, _
                                glbDataBaseODBC, _
                                TipoRecordset.snpTipoExecucaoSQL, _
                                glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Serializes only the container's current row. It builds a root element named parRootNodeName
    ''' with one child per field, in field order, each named after the field and holding its
    ''' AsString text. Callers position the cursor before each call. Assigning the text property
    ''' lets MSXML escape characters such as &amp; and &lt; on output.
    ''' </summary>
    Private Function montaXMLRegistro(ByVal parRegistro As clsContainer, parRootNodeName As String) As String

        Dim locXml As MSXML2.DOMDocument
        Dim locRoot As MSXML2.IXMLDOMNode
        Dim locNode As MSXML2.IXMLDOMNode
        Dim locSeqNr As Int16
        Dim locConteudoCampo As String

        locXml = New MSXML2.DOMDocument
        locXml.resolveExternals = True
        locXml.validateOnParse = True
        locXml.async = False

        'Para cada registro existente no cliente/login do Container (ie: parRegistro)...

        'Cria o elemento root...
        locRoot = locXml.createElement(parRootNodeName)
        locXml.appendChild(locRoot)

        'Cada campo existente no Container será um nó...
        locConteudoCampo = ""
        ' Field indices run from 1 to FieldCount, so the container's fields are addressed from 1.
        For locSeqNr = 1 To parRegistro.FieldCount
            locNode = locRoot.ownerDocument.createElement(parRegistro.Field(locSeqNr).Name)
            '   Substitui "," por "." para buscar uma resposta correta do fabricante relacionada a conversao de valores.
            If parRegistro.FieldByName(parRegistro.Field(locSeqNr).Name).DataType = enuContainerDataType.snpNumericFieldDataType Then
                locConteudoCampo = Replace(parRegistro.FieldByName(parRegistro.Field(locSeqNr).Name).AsString, ",", ".")
            Else
                locConteudoCampo = parRegistro.FieldByName(parRegistro.Field(locSeqNr).Name).AsString
            End If
            locNode.text = locConteudoCampo
            locRoot.appendChild(locNode)
        Next

        ' The text comes from the whole document, which holds only this root element.
        Return locXml.xml

    End Function

    ''' <summary>
    ''' Builds the same element tree as montaXMLRegistro for the current row, but returns the root
    ''' node itself. That node still belongs to the DOMDocument created here, not to any document of
    ''' the caller.
    ''' </summary>
    Private Function montaXMLChild(ByVal parRegistro As clsContainer, parRootNodeName As String) As MSXML2.IXMLDOMNode

        Dim locXml As MSXML2.DOMDocument
        Dim locRoot As MSXML2.IXMLDOMNode
        Dim locNode As MSXML2.IXMLDOMNode
        Dim locSeqNr As Int16
        Dim locConteudoCampo As String

        locXml = New MSXML2.DOMDocument
        locXml.resolveExternals = True
        locXml.validateOnParse = True
        locXml.async = False

        'Para cada registro existente no cliente/login do Container (ie: parRegistro)...

        'Cria o elemento root...
        locRoot = locXml.createElement(parRootNodeName)
        locXml.appendChild(locRoot)

        'Cada campo existente no Container será um nó...
        locConteudoCampo = ""
        For locSeqNr = 1 To parRegistro.FieldCount
            locNode = locRoot.ownerDocument.createElement(parRegistro.Field(locSeqNr).Name)
            '   Substitui "," por "." para buscar uma resposta correta do fabricante relacionada a conversao de valores.
            If parRegistro.FieldByName(parRegistro.Field(locSeqNr).Name).DataType = enuContainerDataType.snpNumericFieldDataType Then
                locConteudoCampo = Replace(parRegistro.FieldByName(parRegistro.Field(locSeqNr).Name).AsString, ",", ".")
            Else
                locConteudoCampo = parRegistro.FieldByName(parRegistro.Field(locSeqNr).Name).AsString
            End If
            locNode.text = locConteudoCampo
            locRoot.appendChild(locNode)
        Next

        Return locRoot

    End Function

    ''' <summary>
    ''' Parses parXML and adds, under its document element, a new element named locRootNode filled
    ''' from the first row of parDados. It then returns the re-serialized document. On a parse error
    ''' it shows a message and returns Nothing, because the return value is never assigned on that
    ''' path.
    ''' </summary>
    Private Function addConjuntoDadosXML(parXML As String, parDados As clsContainer, locRootNode As String) As String
        Dim locXml As MSXML2.DOMDocument
        Dim locRoot As MSXML2.IXMLDOMElement
        Dim locNewNode As MSXML2.IXMLDOMNode
        Dim locChildNode As MSXML2.IXMLDOMNode
        Dim locConteudoCampo As String
        Dim locSeqNr As Int16

        locXml = New MSXML2.DOMDocument
        locXml.resolveExternals = False
        locXml.validateOnParse = True
        locXml.async = False
        locXml.loadXML(parXML)

        ' An empty parseError.reason means loadXML accepted the text.
        If locXml.parseError.reason <> "" Then
            'Erro ao executar LoadXML
            supSMsgBox("O XML está inválido." & vbCrLf & locXml.parseError.reason, vbInformation)
            Exit Function
        End If

        'Encontra elemento root e adiciona um node para os dados enviados como parâmetro...
        locRoot = locXml.documentElement
        ' The element is created through ownerDocument so it belongs to the parsed document and
        ' can be appended under its root.
        locNewNode = locRoot.ownerDocument.createElement(locRootNode)
        locRoot.appendChild(locNewNode)

        'Para cada registro existente no Container de dados (ie: parDados)...

        'Para cada campo existente no Container será criado um nó (child node / elemento)...
        locConteudoCampo = ""
        ' MoveFirst with no row loop means only the first row is written; any other rows of
        ' parDados are ignored.
        parDados.MoveFirst()
        For locSeqNr = 1 To parDados.FieldCount
            locChildNode = locNewNode.ownerDocument.createElement(parDados.Field(locSeqNr).Name)
            ' Numeric values get the same comma-to-point replacement as in montaXMLRegistro.
            If parDados.FieldByName(parDados.Field(locSeqNr).Name).DataType = enuContainerDataType.snpNumericFieldDataType Then
                locConteudoCampo = Replace(parDados.FieldByName(parDados.Field(locSeqNr).Name).AsString, ",", ".")
            Else
                locConteudoCampo = parDados.FieldByName(parDados.Field(locSeqNr).Name).AsString
            End If
            locChildNode.text = locConteudoCampo
            locNewNode.appendChild(locChildNode)
        Next

        addConjuntoDadosXML = locXml.xml

    End Function

    ''' <summary>
    ''' Writes the "Empresa" record: the process's managing unit combined with the address fields of
    ''' PREFEITURA, serialized under "empresadto". TOP 1 limits the query to one row, so at most one
    ''' document is stored.
    ''' </summary>
    Private Function geraXMLEmpresa(parNrProcesso As Integer,
                                    parAnoProcesso As Short,
                                    parcdTipoProcesso As Short,
                                    parIdPregaoEletronico As Integer,
                                    parSEQUENCIA As Integer) As String
        Dim lcSQL As String
        Dim locXML As String, locRootNode As String
        Dim locRegistro As clsContainer
        Dim locTextoXmlExibir As String

        lcSQL = ""
        locRootNode = "empresadto"
        locTextoXmlExibir = ""

        locRegistro = New clsContainer

        'Alterado a montagem do campo smcdempresa em 20/03/2014.
        lcSQL = lcSQL & "  SELECT TOP 1 'UG' + Completa(UG.cdunidadegestora,'0000') AS scdempresa "
        lcSQL = lcSQL & "     ,UG.dsunidadegestora AS snmempresa "
        lcSQL = lcSQL & "     ,UG.dsunidadegestora AS snmfantasia "
        ' Casting to BIGINT drops leading zeros, so a stored "00123" is sent as 123.
        lcSQL = lcSQL & "     ,CAST(UG.nrCNPJ AS BIGINT) AS snrcnpj "
        lcSQL = lcSQL & "     ,PM.dsEndereco AS sdsendereco "
        lcSQL = lcSQL & "     ,PM.cdCEP AS sdscep "
        lcSQL = lcSQL & "     ,PM.dsBairro AS snmbairro "
        lcSQL = lcSQL & "     ,PM.nmCidade AS snmcidade "
        lcSQL = lcSQL & "     ,PM.sgUF AS ssgestado "
        lcSQL = lcSQL & "     ,'BR' AS ssgpais "
        lcSQL = lcSQL & "     ,1 AS ncdsituacao "
        lcSQL = lcSQL & "     ,2 AS ncdtipo "
        lcSQL = lcSQL & "     ,1 AS ncdidioma "
        ' The two tables are listed without a join condition, so every PREFEITURA row pairs with
        ' every matching unit row. TOP 1 with ORDER BY UG.DTANO DESC keeps one pair from the
        ' unit's latest year, and the address comes from the PREFEITURA row in that pair.
        lcSQL = lcSQL & " FROM UNIDADEGESTORA UG, PREFEITURA PM "
        lcSQL = lcSQL & " WHERE UG.cdUnidadeGestora IN "
        lcSQL = lcSQL & "   (SELECT P.cdUnidadeGestora FROM PROCESSOLICITATORIO P "
        lcSQL = lcSQL & "     WHERE P.nrProcesso = " & parNrProcesso
        lcSQL = lcSQL & "       AND P.dtAnoProcesso = " & parAnoProcesso
        lcSQL = lcSQL & "       AND P.cdTipoProcesso = " & parcdTipoProcesso & ")"
        ' Although this clause is appended after the subquery's closing parenthesis, the ORDER BY
        ' belongs to the outer SELECT TOP 1.
        lcSQL = lcSQL & "       ORDER BY UG.DTANO DESC"

        locRegistro.DeleteAll()

        ' The same SQL text is given to both loads, so the field list and the rows come from one
        ' statement.
        locRegistro.LoadFieldsFromSQL(lcSQL, Nothing, 0)
        locRegistro.LoadFromSQL(lcSQL, Nothing, 0, False)

        locRegistro.MoveFirst()
        While Not locRegistro.EOF
            locTextoXmlExibir = ""
            ' A row with an empty company code produces no XML, and the empty-text check below
            ' then skips the insert.
            If locRegistro.FieldByName("scdempresa").AsString <> "" Then
                locTextoXmlExibir = montaXMLRegistro(locRegistro, locRootNode)
            End If
            If locTextoXmlExibir <> "" Then
                subGravarXMLPregao(locTextoXmlExibir, parIdPregaoEletronico, parSEQUENCIA, "Empresa")
            End If

            locRegistro.MoveNext()
        End While

        locRegistro = Nothing
    End Function

''' <summary>
''' Reads the unit-of-measure code configured for the auction integration and validates it. A value
''' of 0 is treated as not configured, and a nonzero code with no UnidadeMedida row is rejected;
''' both cases go through LancaMsgInterrupcao. Every call runs both queries again, and the method is
''' called while SQL text is being built in geraXMLUnidadeMedida and geraXMLProduto.
''' </summary>
Private Function ObterCodigoUnidadMedidaParametro() As Integer
Dim codigoUnidMedidaParametro = clsSQL.LerValorAsInteger("select CODIGO_UNIDADE_MEDIDA_TABELA from INTEGRACAO_PREGAO_ELETRONICO")

If (codigoUnidMedidaParametro = 0) Then LancaMsgInterrupcao("Unidade de Medida para Pregão Eletrônico não está definida nos Parâmetros Gerais.", Nothing)

If (Not clsSQL.ConsultaTemRegistros($"select 1 from UnidadeMedida where cdUnidadeMedida={codigoUnidMedidaParametro}", Nothing)) Then LancaMsgInterrupcao("Unidade de Medida definida nos Parâmetros Gerais não é válida.", Nothing)

Return codigoUnidMedidaParametro
End Function

''' <summary>
''' Writes one "UnidadeMedida" document per unit of measure. In price-table mode only the configured
''' unit is written; otherwise every distinct unit of the products on the process's items is
''' written.
''' </summary>
Private Sub geraXMLUnidadeMedida(ByVal parNrProcesso As Integer, _
                                   ByVal parAnoProcesso As Short, _
                                   ByVal parcdTipoProcesso As Short, _
                                   ByVal parIdPregaoEletronico As Integer, _
                                   ByVal parSEQUENCIA As Integer)

        Dim locSQL As String, locSQLCategoria As String, locSQLProduto As String, loc As String
        Dim locSNPCategoria As clsContainer, locSNPProduto As clsContainer
        Dim locXML As String, locRootNode As String, locTextoXmlExibir As String
        Dim locSiglaUnidadeGestora As String

        locSQL = ""
        locSNPCategoria = New clsContainer
        locTextoXmlExibir = ""
        locSQLCategoria = ""

        locRootNode = "unidademedidadto"

        'Alterado o nome de smcdempresa para scdempresa. 20/03/2014.

        locSiglaUnidadeGestora = "UG" & VB6Methods.Format6(modLCUG.funRetornaUGAdministracaoDireta, "0000", 0, 0)

' The interpolated query embeds the result of ObterCodigoUnidadMedidaParametro, so the parameter
' is validated while the string is built, before any query runs.
If (glfDescontoSobreTabela) Then
locSQL +=
$"
                select 
                    cdUnidadeMedida as scdunidademedida,
                    dsUnidadeMedida as sdsunidademedida,
                    sgUnidadeMedida as ssgunidademedida,
                    '{locSiglaUnidadeGestora}' as scdempresa,
                    1 as bflstatus
                from UnidadeMedida
                where cdUnidadeMedida = {ObterCodigoUnidadMedidaParametro()}
                "
Else
' DISTINCT removes repeats when several items or products share a unit. The joins go from the
' process to its ItemObjeto rows (on year, number and type), then to Produto and UnidadeMedida.
locSQL = locSQL & " Select Distinct "
locSQL = locSQL & "    UnidadeMedida.CdUnidadeMedida as scdunidademedida "
locSQL = locSQL & "   ,UnidadeMedida.DsUnidadeMedida as sdsunidademedida "
locSQL = locSQL & "   ,UnidadeMedida.sgUnidadeMedida as ssgunidademedida "
locSQL = locSQL & "   ,'" & locSiglaUnidadeGestora & "' As scdempresa "
locSQL = locSQL & "   ,1 AS bflstatus "
locSQL = locSQL & " from ProcessoLicitatorio "
locSQL = locSQL & "      Inner Join ItemObjeto "
locSQL = locSQL & "        on ProcessoLicitatorio.DtAnoProcesso = ItemObjeto.DtAnoProcesso "
locSQL = locSQL & "           and ProcessoLicitatorio.NrProcesso = ItemObjeto.NrProcesso "
locSQL = locSQL & "           and ProcessoLicitatorio.CdTipoProcesso = ItemObjeto.CdTipoProcesso "
locSQL = locSQL & "      Inner Join Produto "
locSQL = locSQL & "        on Produto.CdMaterial = ItemObjeto.cdMaterial "
locSQL = locSQL & "      Inner Join UnidadeMedida "
locSQL = locSQL & "        on UnidadeMedida.CdUnidadeMedida = Produto.CdUnidadeMedida "
locSQL = locSQL & " Where "
locSQL = locSQL & "   ProcessoLicitatorio.DtAnoProcesso = " & CStr(parAnoProcesso) & " and "
locSQL = locSQL & "   ProcessoLicitatorio.NrProcesso = " & CStr(parNrProcesso) & " and "
locSQL = locSQL & "   ProcessoLicitatorio.CdTipoProcesso = " & CStr(parcdTipoProcesso)
End If

locSNPCategoria.DeleteAll()

        locSNPCategoria.LoadFieldsFromSQL(locSQL, Nothing, 0)
        locSNPCategoria.LoadFromSQL(locSQL, Nothing, 0, False)

        locSNPCategoria.MoveFirst()
        While Not locSNPCategoria.EOF
            locTextoXmlExibir = ""
            ' Rows without a unit code are not written.
            If locSNPCategoria.FieldByName("scdunidademedida").AsString <> "" Then
                locTextoXmlExibir = montaXMLRegistro(locSNPCategoria, locRootNode)
            End If
            If locTextoXmlExibir <> "" Then
                subGravarXMLPregao(locTextoXmlExibir, parIdPregaoEletronico, parSEQUENCIA, "UnidadeMedida")
            End If

            locSNPCategoria.MoveNext()
        End While

        locSNPCategoria = Nothing

    End Sub

    ''' <summary>
    ''' Writes one "CategoriaProduto" document per material class used by the process. scdclasse
    ''' joins the material-type digit with the reduced class code padded to five digits. For
    ''' example, TpMaterial 2 and CdClasseReduzido 37 give "2" + Right("00000" + "37", 5) =
    ''' "200037".
    ''' </summary>
    Private Function geraXMLCategoriaProduto(ByVal parNrProcesso As Integer, _
                                             ByVal parAnoProcesso As Short, _
                                             ByVal parcdTipoProcesso As Short, _
                                             ByVal parIdPregaoEletronico As Integer, _
                                             ByVal parSEQUENCIA As Integer) As String
        Dim locSQL As String, locSQLCategoria As String, locSQLProduto As String
        Dim locSNPCategoria As clsContainer, locSNPProduto As clsContainer
        Dim locXML As String, locRootNode As String, locTextoXmlExibir As String
        Dim locSiglaUnidadeGestora As String

        locSQL = ""
        locRootNode = "categoriadto"
        locSNPCategoria = New clsContainer
        locTextoXmlExibir = ""
        locSQLCategoria = ""


        locSiglaUnidadeGestora = "UG" & VB6Methods.Format6(modLCUG.funRetornaUGAdministracaoDireta, "0000", 0, 0)

        'Alterado a montagem do campo smCdEmpresa em 20/03/2014.
        locSQL = locSQL & "Select Distinct "
        locSQL = locSQL & "  (Cast(Categoria.TpMaterial as Varchar(1)) + Right('00000' + Cast(Categoria.CdClasseReduzido as Varchar(5)), 5)) as scdclasse "
        locSQL = locSQL & "  ,Categoria.DsClassificacao as sdsclasse "
        ' cdclassepai finds the parent class in Classificacao (T2) by the leading part of
        ' CdClassificacao. Level 1 takes 0 characters, level 2 takes 3 and deeper levels take 6,
        ' so a level-2 code "001002" looks for "001". The parent code carries the child's
        ' TpMaterial digit, and Coalesce gives 0 when no parent row matches.
        locSQL = locSQL & "  ,Coalesce((Select(Cast(Categoria.TpMaterial as Varchar(1)) + Right('00000' + Cast(T2.CdClasseReduzido AS VARCHAR(5)), 5)) "
        locSQL = locSQL & "                   from Classificacao T2 "
        locSQL = locSQL & "                   Where "
        locSQL = locSQL & "                   T2.CdClassificacao = Left(Categoria.CdClassificacao, "
        locSQL = locSQL & "                   Case When Categoria.NrNivel = 1 Then 0 "
        locSQL = locSQL & "                   Else Case When Categoria.NrNivel = 2 Then 3 "
        locSQL = locSQL & "                   Else 6 End "
        locSQL = locSQL & "                   End)), 0) as cdclassepai "
        locSQL = locSQL & "  ,'" & locSiglaUnidadeGestora & "' AS scdempresa "
        locSQL = locSQL & "  ,1 AS sCdSituacao "
        locSQL = locSQL & "  From "
        '#Arquivo criado para fazer a leitura da classificacao
        locSQL = locSQL & "  (Select 1 as TpMaterial "
        locSQL = locSQL & "     ,CdClasseReduzido "
        locSQL = locSQL & "     ,CdClassificacao "
        locSQL = locSQL & "     ,DsClassificacao "
        locSQL = locSQL & "     ,Nrnivel "
        locSQL = locSQL & "     From Classificacao "
        locSQL = locSQL & "   Union All "
        locSQL = locSQL & "   Select 2 as TpMaterial "
        locSQL = locSQL & "     ,CdClasseReduzido "
        locSQL = locSQL & "     ,CdClassificacao "
        locSQL = locSQL & "     ,DsClassificacao "
        locSQL = locSQL & "     ,Nrnivel "
        locSQL = locSQL & "     From Classificacao_Bens "
        locSQL = locSQL & "   Union All "
        locSQL = locSQL & "   Select 3 as TpMaterial "
        locSQL = locSQL & "     ,CdClasseReduzido "
        locSQL = locSQL & "     ,CdClassificacao "
        locSQL = locSQL & "     ,DsClassificacao "
        locSQL = locSQL & "     ,NrNivel "
        locSQL = locSQL & "     From Classificacao_Obras"
        locSQL = locSQL & "  ) as Categoria "
        '#Join para buscar as classes referentes ao processo
        locSQL = locSQL & "  Inner Join "
        locSQL = locSQL & "  (Select Produto.TpMaterial "
        locSQL = locSQL & "     ,Produto.CdClasseReduzido"
        locSQL = locSQL & "     ,P.CdUnidadeGestora "
        locSQL = locSQL & "     from "
        locSQL = locSQL & "     ProcessoLicitatorio P "


' In price-table mode, each price table linked to the process through P.PKID contributes only its
' first item by PKID, via CROSS APPLY TOP 1. That item's product class then stands for the whole
' table.
If (glfDescontoSobreTabela) Then
locSQL +=
$"
                inner join TABELA_PRECO_PROCESSO TPP on TPP.FK_PROCESSO_LICITATORIO = P.PKID
			    cross apply (select TOP 1 CD_PRODUTO from TABELA_PRECO_ITEM where FK_TABELA_PRECO = TPP.FK_TABELA_PRECO order by PKID) as TPI
			    inner join Produto on Produto.cdMaterial = TPI.CD_PRODUTO
                "
Else
' Otherwise every item of the process contributes the class of its product.
locSQL = locSQL & "     Inner Join ItemObjeto I On "
locSQL = locSQL & "     I.DtAnoProcesso = P.DtAnoProcesso and "
locSQL = locSQL & "     I.NrProcesso = P.NrProcesso and "
locSQL = locSQL & "     I.CdTipoProcesso = P.cdTipoProcesso "
locSQL = locSQL & "     Inner Join Produto On "
locSQL = locSQL & "     I.CdMaterial = Produto.CdMaterial "
End If


locSQL = locSQL & "     Where "
        locSQL = locSQL & "         P.nrProcesso = " & parNrProcesso
        locSQL = locSQL & "     and P.dtAnoProcesso = " & parAnoProcesso
        ' This closes the DadosProcesso derived table. Its WHERE restricts it to this one process
        ' before it is joined with Categoria.
        locSQL = locSQL & "     and P.CdTipoProcesso = " & CStr(parcdTipoProcesso) & ") as DadosProcesso "
        ' Matching on both type and reduced code keeps classes from different tables apart when
        ' they share a reduced code. DISTINCT then leaves one row per class.
        locSQL = locSQL & "  ON Categoria.TpMaterial = DadosProcesso.TpMaterial "
        locSQL = locSQL & " AND Categoria.CdClasseReduzido = DadosProcesso.CdClasseReduzido "

        locSNPCategoria.DeleteAll()

        locSNPCategoria.LoadFieldsFromSQL(locSQL, Nothing, 0)
        locSNPCategoria.LoadFromSQL(locSQL, Nothing, 0, False)

        locSNPCategoria.MoveFirst()
        While Not locSNPCategoria.EOF
            locTextoXmlExibir = ""
            ' Rows with an empty class code are not written.
            If locSNPCategoria.FieldByName("scdclasse").AsString <> "" Then
                locTextoXmlExibir = montaXMLRegistro(locSNPCategoria, locRootNode)
            End If
            If locTextoXmlExibir <> "" Then
                subGravarXMLPregao(locTextoXmlExibir, parIdPregaoEletronico, parSEQUENCIA, "CategoriaProduto")
            End If

            locSNPCategoria.MoveNext()
        End While

        locSNPCategoria = Nothing

    End Function

    ''' <summary>
    ''' Writes one "EmpresaClasse" document per distinct class of the process, each paired with the
    ''' direct-administration company code. It returns the text built for the last row read, or ""
    ''' when the query returns nothing.
    ''' </summary>
    Private Function geraXMLEmpresaCategoria(parNrProcesso As Integer,
                                             ByVal parAnoProcesso As Short,
                                             ByVal parcdTipoProcesso As Short,
                                             ByVal parIdPregaoEletronico As Integer,
                                             ByVal parSEQUENCIA As Integer) As String
        Dim locSQL As String
        Dim locXML As String, locRootNode As String
        Dim locRegistro As clsContainer
        Dim locTextoXmlExibir As String
        Dim locSiglaUnidadeGestora As String


        locSQL = ""
        locRootNode = "empresaclassedto"
        locRegistro = New clsContainer
        locTextoXmlExibir = ""


        locSiglaUnidadeGestora = "UG" & VB6Methods.Format6(modLCUG.funRetornaUGAdministracaoDireta, "0000", 0, 0)


        'Alterado a montagem do campo smCdEmpresa em 20/03/2014.
        locSQL = locSQL & "  SELECT DISTINCT '" & locSiglaUnidadeGestora & "' AS scdempresa "
        locSQL = locSQL & "     , (cast(categoria.tpmaterial AS VARCHAR(1)) + right('00000' + cast(categoria.cdclassereduzido AS VARCHAR(5)), 5)) AS scdclasse  "
        locSQL = locSQL & " FROM PROCESSOLICITATORIO P  "

' The product source is the same as in geraXMLCategoriaProduto: either the first item of each
' linked price table or every item of the process.
If (glfDescontoSobreTabela) Then
locSQL +=
$"
                inner join TABELA_PRECO_PROCESSO TPP on TPP.FK_PROCESSO_LICITATORIO = P.PKID
			    cross apply (select TOP 1 CD_PRODUTO from TABELA_PRECO_ITEM where FK_TABELA_PRECO = TPP.FK_TABELA_PRECO order by PKID) as TPI
			    inner join Produto on Produto.cdMaterial = TPI.CD_PRODUTO
                "
Else
locSQL = locSQL & " INNER JOIN ITEMOBJETO I ON I.dtAnoProcesso = P.dtAnoProcesso  "
locSQL = locSQL & "     AND I.nrProcesso = P.nrProcesso  "
locSQL = locSQL & "     AND I.cdTipoProcesso = P.cdTipoProcesso  "
locSQL = locSQL & " INNER JOIN PRODUTO ON I.cdMaterial = PRODUTO.cdMaterial  "
End If

' This classification union omits NrNivel, because the join needs only the type and the reduced
' code.
locSQL = locSQL & " INNER JOIN (  "
        locSQL = locSQL & "     SELECT 1 AS tpMaterial  "
        locSQL = locSQL & "         ,cdClasseReduzido  "
        locSQL = locSQL & "         ,cdClassificacao  "
        locSQL = locSQL & "         ,dsClassificacao  "
        locSQL = locSQL & "     FROM CLASSIFICACAO  "
        locSQL = locSQL & "       "
        locSQL = locSQL & "     UNION ALL  "
        locSQL = locSQL & "       "
        locSQL = locSQL & "     SELECT 2 AS tpMaterial  "
        locSQL = locSQL & "         ,cdClasseReduzido  "
        locSQL = locSQL & "         ,cdClassificacao  "
        locSQL = locSQL & "         ,dsClassificacao  "
        locSQL = locSQL & "     FROM CLASSIFICACAO_Bens  "
        locSQL = locSQL & "       "
        locSQL = locSQL & "     UNION ALL  "
        locSQL = locSQL & "       "
        locSQL = locSQL & "     SELECT 3 AS tpMaterial  "
        locSQL = locSQL & "         ,cdClasseReduzido  "
        locSQL = locSQL & "         ,cdClassificacao  "
        locSQL = locSQL & "         ,dsClassificacao  "
        locSQL = locSQL & "     FROM CLASSIFICACAO_Obras  "
        locSQL = locSQL & "     ) CATEGORIA ON CATEGORIA.tpMaterial = PRODUTO.tpMaterial  "
        locSQL = locSQL & "     AND CATEGORIA.cdClasseReduzido = PRODUTO.cdClasseReduzido  "
        locSQL = locSQL & " WHERE P.nrProcesso = " & parNrProcesso
        locSQL = locSQL & "   AND P.dtAnoProcesso = " & parAnoProcesso
        locSQL = locSQL & "   AND P.cdTipoProcesso = " & parcdTipoProcesso


        locRegistro.DeleteAll()

        locRegistro.LoadFieldsFromSQL(locSQL, Nothing, 0)
        locRegistro.LoadFromSQL(locSQL, Nothing, 0, False)

        locRegistro.MoveFirst()
        While Not locRegistro.EOF
            locTextoXmlExibir = ""
            ' scdempresa holds the constant "UG" code in every row, so this test passes for every
            ' row the query returns.
            If locRegistro.FieldByName("scdempresa").AsString <> "" Then
                locTextoXmlExibir = montaXMLRegistro(locRegistro, locRootNode)
            End If
            If locTextoXmlExibir <> "" Then
                subGravarXMLPregao(locTextoXmlExibir, parIdPregaoEletronico, parSEQUENCIA, "EmpresaClasse")
            End If
            locRegistro.MoveNext()
        End While

        locRegistro = Nothing

        ' locTextoXmlExibir is reset at the start of each pass, so only the last row's XML is
        ' returned.
        geraXMLEmpresaCategoria = locTextoXmlExibir

    End Function

    ''' <summary>
    ''' Returns a correlated subquery, to be embedded as a column, that turns the outer query's
    ''' PROD.tpMaterial and PROD.cdClasseReduzido into the six-character class code used for
    ''' scdclasse elsewhere. The surrounding query must expose a source named PROD. When no
    ''' classification row matches, the column is NULL.
    ''' </summary>
    Private Function ObterSQLCampoClasse() As String
        Return "
            (Select (Cast(Categoria.TpMaterial as Varchar(1)) + Right('00000' + Cast(Categoria.CdClasseReduzido as Varchar(5)),5)) 
               from 
               (Select 1 as TpMaterial, CdClasseReduzido from Classificacao 
               Union All 
                Select 2 as TpMaterial, CdClasseReduzido from Classificacao_Bens 
               Union All 
                Select 3 as TpMaterial, CdClasseReduzido from Classificacao_Obras 
               ) CATEGORIA WHERE CATEGORIA.tpMaterial = PROD.tpMaterial AND CATEGORIA.cdClasseReduzido = PROD.cdClasseReduzido  
            )
            "
    End Function

    ''' <summary>
    ''' Writes one "Produto" document per product. In price-table mode, each linked price table
    ''' becomes one product whose class comes from its first item and whose unit is the configured
    ''' parameter. Otherwise, each distinct material on the process's items becomes a product with
    ''' its own unit.
    ''' </summary>
    Private Function geraXMLProduto(ByVal parNrProcesso As Integer, _
                                    ByVal parAnoProcesso As Short, _
                                    ByVal parcdTipoProcesso As Short, _
                                    ByVal parIdPregaoEletronico As Integer, _
                                    ByVal parSEQUENCIA As Integer) As String
        Dim locSQL As String, locSQLCategoria As String, locSQLProduto As String
        Dim locSNPCategoria As clsContainer, locSNPProduto As clsContainer
        Dim locXML As String, locRootNode As String, locTextoXmlExibir As String
        Dim locSiglaUnidadeGestora As String

        locSQL = ""
        locRootNode = "produtodto"
        locSNPCategoria = New clsContainer
        locTextoXmlExibir = ""
        locSQLCategoria = ""


        locSiglaUnidadeGestora = "UG" & VB6Methods.Format6(modLCUG.funRetornaUGAdministracaoDireta, "0000", 0, 0)


If (glfDescontoSobreTabela) Then
locSQL +=
$"
                select DISTINCT
                    '{"4"}'+right('00000'+cast(TP.cd_Tabela as VARCHAR(5)), 5) as scdproduto,
                    TP.ds_Tabela as sdsproduto,
                    {ObterSQLCampoClasse()} as scdclasse,
                    {ObterCodigoUnidadMedidaParametro()} as scdunidademedida,
                    '{locSiglaUnidadeGestora}' as scdempresa
                from ProcessoLicitatorio PL                
                inner join Tabela_Preco_Processo TPP on TPP.FK_Processo_Licitatorio = PL.PKID
                inner join Tabela_Preco as TP on TP.PKID = TPP.FK_Tabela_Preco

                cross apply (select TOP 1 xPro.tpMaterial, xPro.cdClasseReduzido 
                             from Tabela_Preco_Item xTPI
                             inner join Produto xPro on xPro.cdMaterial = xTPI.cd_Produto
                             where xTPI.FK_Tabela_Preco = TP.PKID
                             order by xTPI.PKID) as PROD

                where PL.nrProcesso = {parNrProcesso}
                  and PL.dtAnoProcesso = {parAnoProcesso}
                  and PL.cdTipoProcesso = {parcdTipoProcesso}
                "
Else
locSQL = locSQL & " Select Distinct "
locSQL = locSQL & "        Prod.Cdmaterial as scdproduto "
' The cast to Varchar(3000) cuts longer descriptions to 3000 characters.
locSQL = locSQL & "       ,Cast(Prod.DsMaterial as Varchar(3000)) as sdsproduto "
' Prod is the alias that the embedded class subquery refers to as PROD.
locSQL = locSQL & $"       ,{ObterSQLCampoClasse()} as scdclasse "
locSQL = locSQL & "        ,Prod.CdUnidadeMedida as scdunidademedida "
locSQL = locSQL & "        ,'" & locSiglaUnidadeGestora & "' as scdempresa "
locSQL = locSQL & "        From Produto as Prod "
locSQL = locSQL & "             Inner Join ItemObjeto I "
locSQL = locSQL & "               on I.CdMaterial = Prod.CdMaterial "
locSQL = locSQL & "             Inner Join ProcessoLicitatorio P "
locSQL = locSQL & "               on I.DtAnoProcesso = P.DtAnoProcesso "
locSQL = locSQL & "              and I.nrProcesso = P.NrProcesso  "
locSQL = locSQL & "              and I.CdTipoProcesso = P.CdTipoProcesso "
locSQL = locSQL & "        Where "
locSQL = locSQL & "          P.NrProcesso = " & parNrProcesso & " and "
locSQL = locSQL & "          P.DtAnoProcesso = " & parAnoProcesso & " and "
locSQL = locSQL & "          P.CdTipoProcesso = " & parcdTipoProcesso
End If

        locSNPCategoria.DeleteAll()

        locSNPCategoria.LoadFieldsFromSQL(locSQL, Nothing, 0)
        locSNPCategoria.LoadFromSQL(locSQL, Nothing, 0, False)

        locSNPCategoria.MoveFirst()
        While Not locSNPCategoria.EOF
            locTextoXmlExibir = ""
            ' Rows with an empty product code are not written.
            If locSNPCategoria.FieldByName("scdproduto").AsString <> "" Then
                locTextoXmlExibir = montaXMLRegistro(locSNPCategoria, locRootNode)
            End If
            If locTextoXmlExibir <> "" Then
                subGravarXMLPregao(locTextoXmlExibir, parIdPregaoEletronico, parSEQUENCIA, "Produto")
            End If

            locSNPCategoria.MoveNext()
        End While

        locSNPCategoria = Nothing

    End Function

End Class
#End Region
