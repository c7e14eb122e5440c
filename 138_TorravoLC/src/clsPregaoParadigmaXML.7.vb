' Checks an imported electronic-auction return file before it is accepted. Given an event id, it
' loads the stored XML and the process keys, checks the document's structure, and compares lots,
' items, price tables and suppliers against the local bid notice and supplier registry. Processes
' flagged for highest discount on a price table are checked by VerificarItensMaiorDescontoTabela,
' which reports problems by throwing ValidacaoPregaoException. All other processes go through an
' item-by-item loop inside funValidarRetorno. Each rejection jumps to FIM_FUNCAO, which sets the
' auction's status to import error and shows the message with process number and year.
Imports [AS].Comum
Imports System.Data.Common
Imports SULibrary
Imports VBLibrary

Partial Public Class clsPregaoParadigmaXML

#Region " Validar Retorno "

    ''' <summary>
    ''' Returns True only after every check passes. When a recordset cannot be opened, it jumps to
    ''' fim and returns False with no message or status change. The missing-supplier case also goes
    ''' to fim, but it sets the status and shows its own grid first.
    ''' </summary>
    Public Shared Function funValidarRetorno(parIdEventoRetorno As Integer) As Boolean

        Dim rsTEMP As DAORecordset
        Dim rsARQUIVO As DAORecordset
        Dim rsFornecedor As DAORecordset
        Dim rsProduto As DAORecordset
        Dim objDom As MSXML2.DOMDocument = New MSXML2.DOMDocument
        Dim objRoot As MSXML2.IXMLDOMElement
        Dim objLista As MSXML2.IXMLDOMNode
        Dim objLista2 As MSXML2.IXMLDOMNode
        Dim objLance As MSXML2.IXMLDOMElement
        Dim objNode As MSXML2.IXMLDOMElement
        Dim strSQL As String = ""
        Dim strMsg As String = ""
        Dim bFirst As Boolean = False
        Dim strMaterial As String = ""
        Dim cdProduto As Integer
        Dim qtItem As Decimal
        Dim cFornecedor As clsContainer
        Dim cLances As clsContainer
        Dim cItensLance As clsContainer
        Dim clsDAO As New clsPregaoEletronico
        Dim cdFornecedor As Integer
        ' Holds the previous bid's supplier code during the per-item bid scan. It is reset to -9
        ' before each item, so the first bid of an item has nothing to compare with.
        Dim cdAux As Integer = -9
        Dim inAux As Boolean = False
        Dim objXML As clsSerializadorXMLPregaoParadigma.clsRoot

        funValidarRetorno = False

        ' loadXML runs synchronously, so parseError can be read right after loading. External
        ' resources are not fetched.
        objDom.resolveExternals = False
        objDom.validateOnParse = True
        objDom.async = False

        ' Joins file, event, auction and licitation process, linking the last two by the
        ' number/type/year triple. P.PKID is the auction key used for status updates. PL.PKID is
        ' aliased ID_Processo so both keys can be read.
        strSQL = strSQL & "  SELECT P.NR_PROCESSO  "
        strSQL = strSQL & "     ,P.PKID"
        strSQL = strSQL & "     ,P.DT_ANO_PROCESSO  "
        strSQL = strSQL & "     ,P.CD_TIPOPROCESSO  "
        strSQL = strSQL & "     ,P.Cd_Unidade_Gestora  "
        strSQL = strSQL & "     ,A.XML  "
        strSQL = strSQL & "  ,PL.inLancePorLote "
        strSQL = strSQL & "  ,PL.inMaiorDescontoTabela "
        strSQL = strSQL & "  ,PL.PKID as ID_Processo "
        strSQL = strSQL & " FROM PREGAO_ELETRONICO_ARQUIVO A  "
        strSQL = strSQL & " INNER JOIN PREGAO_ELETRONICO_EVENTO E ON A.FK_Pregao_Eletronico_Evento = E.PKID  "
        strSQL = strSQL & " INNER JOIN PREGAO_ELETRONICO P ON E.FK_PREGAO_ELETRONICO = P.PKID  "
        strSQL = strSQL & " INNER JOIN PROCESSOLICITATORIO PL ON PL.nrProcesso = P.NR_PROCESSO AND PL.cdTipoProcesso = P.CD_TIPOPROCESSO AND PL.dtAnoProcesso = P.DT_ANO_PROCESSO "
        strSQL = strSQL & " WHERE E.PKID = " & parIdEventoRetorno

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsTEMP) Then Exit Function

        With rsTEMP

            If .EOF Then
                strMsg = "Erro interno. Nenhum arquivo de retorno encontrado para o evento."
                GoTo FIM_FUNCAO
            End If

            ' The same XML text is loaded twice: into the DOM here for structural and bid checks,
            ' and into a typed object below for lot and discount-table checks.
            objDom.loadXML(rsTEMP("XML").Value)

            If objDom.parseError.reason <> "" Then
                strMsg = "[XML inválido] Erro do serviço remoto.." & vbCrLf & objDom.parseError.reason
                GoTo FIM_FUNCAO
            End If

            objRoot = objDom.documentElement

            ' The root name is compared after LCase, so any letter case of the tag is accepted.
            If LCase(objRoot.baseName) <> "pregaoeletronicodto" Then
                strMsg = "[XML inválido] Erro do serviço remoto. Não encontrado a tag raiz <pregaoeletronicodto>."
                GoTo FIM_FUNCAO
            End If

            objXML = clsSerializadorXMLPregaoParadigma.ObterObjeto(rsTEMP("XML").Value)

            If objRoot.selectSingleNode("lstpregaoeletronicoitemdto") Is Nothing Then
                strMsg = "Encontrado inconsistência nas informações do Pregão Eletrônico." & vbNewLine & _
                         "Não encontrado lista de itens para o pregão eletrônico." & vbNewLine & _
                         "É necessário ajustar as informações no serviço remoto para este processo."
                GoTo FIM_FUNCAO
            End If

            objLista = objRoot.selectSingleNode("lstpregaoeletronicoitemdto")

            If objLista.selectSingleNode("pregaoeletronicoitemdto") Is Nothing Then
                strMsg = "Encontrado inconsistência nas informações do Pregão Eletrônico." & vbNewLine & _
                         "Não encontrado item no pregão eletrônico." & vbNewLine & _
                         "É necessário ajustar as informações no serviço remoto para este processo."
                GoTo FIM_FUNCAO
            End If

            ' Lot consistency is checked only for processes that take bids per lot.
            If rsTEMP("inLancePorLote").Value Then
                If Not objXML.lstpregaoeletronicolotedto.Any Then
                    strMsg = "Encontrado inconsistência nas informações do Pregão Eletrônico." & vbNewLine & _
                         "Não encontrado lotes para o pregão eletrônico." + vbNewLine & _
                         "É necessário ajustar as informações no serviço remoto para este processo."
                    GoTo FIM_FUNCAO
                End If
                ' Lot numbers used in the bid notice for this process, without repeats, in
                ' ascending order.
                Dim lsteditallote As List(Of Integer)
                Using qry = clsQuery.NewRaw("")
                    qry.Append("select DISTINCT Lote")
                    qry.Append("from ItemObjeto")
                    qry.Append("where ID_ProcessoLicitatorio = " & CInt(rsTEMP("ID_Processo").Value))
                    qry.Append("and cdTipoProcesso = " & CInt(rsTEMP("CD_TIPOPROCESSO").Value))
                    qry.Append("order by Lote")
                    qry.Open("", -1)
                    lsteditallote = qry.ColumnToList(Of Integer)("Lote")
                End Using
                ' Sorts the XML lot codes and compares them with the notice lots element by
                ' element. For example, XML lots "2","1" become 1,2 and match notice lots 1,2. XML
                ' lots "1","1","2" fail, because the notice list has no repeats. A missing or
                ' extra lot on either side also fails.
                If Not objXML.lstpregaoeletronicolotedto.Select(Function(x) CInt(x.scdlotelegado)).OrderBy(Function(x) x).SequenceEqual(lsteditallote) Then
                    strMsg = "Existe inconsistência entre os lotes importados e os lotes presentes no edital."
                    GoTo FIM_FUNCAO
                End If
            End If

            ' cFornecedor gathers each distinct supplier code across all items. cLances holds one
            ' item's bids and is emptied after each item. cItensLance collects bids with no
            ' supplier, for display.
            cFornecedor = New clsContainer
            With cFornecedor
                .AddField("cdFornecedor", enuContainerDataType.dtInteger)
            End With

            cLances = New clsContainer
            With cLances
                .AddField("cdFornecedor", enuContainerDataType.dtInteger)
                .AddField("dtLance", enuContainerDataType.dtDate)
            End With

            cItensLance = New clsContainer
            With cItensLance
                .AddField("Item", enuContainerDataType.dtString)
                .AddField("Valor", enuContainerDataType.dtString)
                .AddField("Data", enuContainerDataType.dtString)
            End With

            ' First pass over all items, run before either validation path. Any bid with an empty
            ' company code blocks the import in both paths.
            For Each objNode In objLista.selectNodes("pregaoeletronicoitemdto")

                If LCase(objNode.nodeName) = "pregaoeletronicoitemdto" And objNode.nodeType = MSXML2.DOMNodeType.NODE_ELEMENT Then

                    objLista2 = objNode.selectSingleNode("lstpregaoeletronicoitemlancedto")

                    If objLista2 IsNot Nothing Then

                        For Each objLance In objLista2.selectNodes("pregaoeletronicoitemlancedto")

                            If objLance.selectSingleNode("scdempresa").text = "" Then '-- FORNECEDOR NAO ENCONTRADO

                                cItensLance.Insert()
                                cItensLance.FieldByName("Item").AsString = objNode.selectSingleNode("ncditemsequencial").text & " - " & objNode.selectSingleNode("sdsitem").text
                                cItensLance.FieldByName("Valor").AsString = objLance.selectSingleNode("dvllance").text
                                ' Builds date text from tdtlance: the first 10 characters with
                                ' dashes turned into slashes, then characters 12 to 19 as the
                                ' time. For example, "YYYY-MM-DDThh:mm:ss" becomes "YYYY/MM/DD
                                ' hh:mm:ss" before CDate6.
                                cItensLance.FieldByName("Data").AsString = VB6Methods.CDate6(Replace(Left(objLance.selectSingleNode("tdtlance").text, 10), "-", "/") & " " & Mid(objLance.selectSingleNode("tdtlance").text, 12, 8))

                            End If

                        Next

                    End If

                End If

            Next

            ' Lists every supplierless bid in a grid and sets the error status. It then jumps to
            ' fim instead of FIM_FUNCAO, so no second message box appears.
            If cItensLance.Count > 0 Then

                frmMsgBoxGrid.ShowForm( _
                    "Não foi possível obter os fornecedores responsáveis pelos lances listados a seguir." & vbNewLine & _
                    "Verifique se há alguma informação a ser ajustada no serviço remoto e efetue a importação novamente. " & vbNewLine, _
                    "Lances", cItensLance, False, False, True, True, False, Nothing, False)

                cItensLance = Nothing

                Call clsDAO.funSetStatus(rsTEMP("PKID").Value, enumSituacao.enuErroImportacao)
                GoTo fim

            End If

            ' For discount-table processes, each failure arrives as a ValidacaoPregaoException.
            ' Its message is routed to the shared error exit.
            If CBool(rsTEMP("inMaiorDescontoTabela").Value) Then
                Try
                    VerificarItensMaiorDescontoTabela(CInt(rsTEMP("ID_Processo").Value), objXML)
                Catch ex As ValidacaoPregaoException
                    strMsg = ex.Message
                    GoTo FIM_FUNCAO
                End Try
            Else

                'PROCESSO DE PREGÃO
                For Each objNode In objLista.selectNodes("pregaoeletronicoitemdto")

                    If LCase(objNode.nodeName) = "pregaoeletronicoitemdto" And objNode.nodeType = MSXML2.DOMNodeType.NODE_ELEMENT Then

                        ' The product code text is converted implicitly to Integer when assigned.
                        cdProduto = objNode.selectSingleNode("scdproduto").text
                        ' Swaps the decimal point for a comma before CDec, so XML "12.5" is read
                        ' as twelve and a half under a comma-decimal culture.
                        qtItem = CDec(Replace(objNode.selectSingleNode("dqtitem").text, ".", ","))
                        ' Each XML item must match an item of the same process whose material code
                        ' equals the XML product code.
                        If Not supCreateRecordset("SELECT nrItem FROM ItemObjeto " &
                                              " Where dtAnoProcesso = " & rsTEMP("DT_ANO_PROCESSO").Value &
                                              " AND nrProcesso = " & rsTEMP("NR_PROCESSO").Value &
                                              " AND cdTipoProcesso = " & rsTEMP("CD_TIPOPROCESSO").Value &
                                              " AND cdMaterial = " & cdProduto, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsARQUIVO) Then
                            GoTo fim
                        End If

                        ' When no notice item matches, the product description is looked up only
                        ' to word the message. Both branches end at FIM_FUNCAO.
                        If rsARQUIVO.EOF Then

                            If Not supCreateRecordset("SELECT DSMATERIAL FROM PRODUTO WHERE CDMATERIAL = " & cdProduto, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsProduto) Then
                                GoTo fim
                            End If

                            If rsProduto.EOF Then
                                strMsg = "Existe inconsistência entre os lotes/itens importados e os lotes/itens presentes no Edital." & vbNewLine & _
                                         "(Não encontrado material com código " & cdProduto & " cadastrado no sistema.)"
                                GoTo FIM_FUNCAO
                            Else
                                strMaterial = rsProduto("dsMaterial").Value
                                strMsg = "Existe inconsistência entre os lotes/itens importados e os lotes/itens presentes no Edital." & vbNewLine & _
                                         "(Não encontrado item '" & strMaterial & "', código " & cdProduto & ".)"
                            End If

                            GoTo FIM_FUNCAO

                        End If

                        If objNode.selectSingleNode("lstpregaoeletronicoitemlancedto") Is Nothing Then
                            strMsg = "Encontrado inconsistência nas informações do Pregão Eletrônico." & vbNewLine & _
                                     "Não encontrado lances para o pregão eletrônico." & vbNewLine & _
                                     "É necessário ajustar as informações no serviço remoto para este processo."
                            GoTo FIM_FUNCAO
                        End If
                        objLista2 = objNode.selectSingleNode("lstpregaoeletronicoitemlancedto")

                        For Each objLance In objLista2.selectNodes("pregaoeletronicoitemlancedto")

                            ' The company code text is converted implicitly to Integer. The first
                            ' pass has already guaranteed it is not empty.
                            cdFornecedor = objLance.selectSingleNode("scdempresa").text

                            cLances.Insert()
                            cLances.FieldByName("dtlance").AsDate = VB6Methods.CDate6(Replace(Left(objLance.selectSingleNode("tdtlance").text, 10), "-", "/") & " " & Mid(objLance.selectSingleNode("tdtlance").text, 12, 8))
                            cLances.FieldByName("cdFornecedor").AsInteger = cdFornecedor

                            inAux = False

                            ' A supplier is added only once. The Count test avoids calling Locate
                            ' on an empty container.
                            If cFornecedor.Count <= 0 Then
                                inAux = True
                            ElseIf Not cFornecedor.Locate("cdfornecedor", cdFornecedor) Then
                                inAux = True
                            End If

                            If inAux Then
                                cFornecedor.Insert()
                                cFornecedor.FieldByName("cdfornecedor").AsInteger = cdFornecedor
                            End If

                        Next

                        ' Walks the item's bids in date order. bFirst becomes True when two
                        ' consecutive bids come from the same supplier. Once set, it is not reset
                        ' for later items, and the comparison then stops running.
                        cLances.OrderBy("dtlance")

                        cdAux = -9

                        cLances.MoveFirst()

                        Do While Not cLances.EOF

                            If Not bFirst Then

                                If cdAux = cLances.FieldByName("cdFornecedor").AsInteger Then
                                    If Not bFirst Then
                                        bFirst = True
                                    End If
                                End If
                                cdAux = cLances.FieldByName("cdFornecedor").AsInteger

                            End If

                            cLances.MoveNext()

                        Loop

                        ' Empties the per-item bids so the next item's date scan sees only its own
                        ' bids.
                        Call cLances.DeleteAll()

                    End If

                Next

                ' Each distinct supplier collected from the bids must exist in FORNECEDOR. The
                ' first missing code stops the validation.
                If Not cFornecedor.EOF Then

                    cFornecedor.MoveFirst()

                    Do While Not cFornecedor.EOF

                        If Not supCreateRecordset("SELECT cdFornecedor FROM FORNECEDOR WHERE cdFornecedor = " & cFornecedor.FieldByName("cdFornecedor").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsFornecedor) Then
                            GoTo fim
                        End If

                        If rsFornecedor.EOF Then
                            strMsg = String.Format("O pregão eletrônico contém lances de um fornecedor que não está cadastrado no {0}.", "GARMETIX LC") & vbNewLine & _
                                     "(Não encontrado fornecedor com código " & cFornecedor.FieldByName("cdFornecedor").AsInteger & " cadastrado no sistema.)"
                            GoTo FIM_FUNCAO
                        End If

                        cFornecedor.MoveNext()

                    Loop

                End If

            End If

            ' Releases containers and recordsets before reporting success.
            cFornecedor = Nothing
            cLances = Nothing

            rsARQUIVO = Nothing

            rsFornecedor = Nothing

            rsTEMP = Nothing

            cItensLance = Nothing

            funValidarRetorno = True
        End With
        ' On success, skips FIM_FUNCAO so no status change or message occurs.
        GoTo fim

' Shared failure exit. It marks the auction by its PKID as an import error and shows strMsg with
' process number and year.
FIM_FUNCAO:
        Call clsDAO.funSetStatus(rsTEMP("PKID").Value, enumSituacao.enuErroImportacao)
        Call supSMsgBox(strMsg _
                        & vbNewLine + "Processo: " & rsTEMP("NR_PROCESSO").Value & " Ano: " & rsTEMP("DT_ANO_PROCESSO").Value, vbExclamation)

fim:
    End Function

#Region "MaiorDescontoTabelaXML"

    ''' <summary>
    ''' Enforces these rules in order. The process's table rows must equal the XML item count. Each
    ''' row must find an item with the same lot and sequence. That item's product code must start
    ''' with "4". Its table code must equal the row's table. Finally, every supplier in the item
    ''' proposals must be registered. The first failure throws.
    ''' </summary>
    Private Shared Sub VerificarItensMaiorDescontoTabela(idProcesso As Integer, dados As clsSerializadorXMLPregaoParadigma.clsRoot)
        Using qry = clsQuery.NewRaw("")
            qry.Append("select TPP.nr_Lote, TPP.nr_Sequencia, TP.cd_Tabela")
            qry.Append("from Tabela_Preco_Processo TPP")
            qry.Append("inner join Tabela_Preco TP on TP.PKID = TPP.FK_Tabela_Preco")
            qry.Append("where TPP.FK_Processo_Licitatorio = " & idProcesso)
            qry.Open("", -1)
            If qry.RecordCount <> dados.lstpregaoeletronicoitemdto.Count Then
                Throw New ValidacaoPregaoException("O número de tabelas do processo não corresponde ao número de itens obtidos do Pregão Eletrônico.")
            End If
            qry.Iterate(
                Sub()
                    Dim nrLote = qry.Field("nr_Lote").AsInteger
                    Dim nrSequencia = qry.Field("nr_Sequencia").AsInteger
                    Try
                        ' Compares lot and sequence as text. Row lot 3, sequence 7 matches an item
                        ' with scdlotelegado "3" and scditemlegado "7", but not "03".
                        Dim Item = dados.lstpregaoeletronicoitemdto.Find(Function(x) x.scdlotelegado = CStr(nrLote) AndAlso x.scditemlegado = CStr(nrSequencia))
                        If Item Is Nothing Then Throw New ValidacaoPregaoException("Item não foi encontrado nos dados obtidos do Pregão Eletrônico.")
                        If Not Item.scdproduto.StartsWith("4") Then Throw New ValidacaoPregaoException("Item não possui o código de produto que corresponde a Desconto sobre Tabela.")
                        If Item.ObterCodigoTabela() <> qry.Field("cd_Tabela").AsInteger Then Throw New ValidacaoPregaoException("A tabela utilizada no item não corresponde a recebida no Pregão Eletrônico.")
                    Catch ex As ValidacaoPregaoException
                        ' Each row failure is rethrown with a lot/sequence prefix, for example
                        ' "Erro no Lote 3 / Sequência 7: …". The original exception is kept as the
                        ' inner exception.
                        Throw New ValidacaoPregaoException(String.Format("Erro no Lote {0} / Sequência {1}: {2}", nrLote, nrSequencia, ex.Message), ex)
                    End Try
                End Sub)
        End Using
        ' Runs only after every table row has passed.
        For Each i In dados.ObterListaFornecedoresPropostasItens()
            If Not clsSQL.ConsultaTemRegistros("select 1 from Fornecedor where cdFornecedor=" & CInt(i), Nothing) Then
                Throw New ValidacaoPregaoException(String.Format("Fornecedor código {0} não está cadastrado no sistema.", i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks expected validation failures. funValidarRetorno catches only this type around the
    ''' discount check, so other exceptions propagate to its caller.
    ''' </summary>
    Private Class ValidacaoPregaoException
        Inherits Exception
        Public Sub New(msg As String, Optional innerException As Exception = Nothing)
            MyBase.New(msg, innerException)
        End Sub
    End Class

#End Region

#End Region

    ''' <summary>
    ''' Maps flag value 0 to _Nao and 1 to _Sim.
    ''' </summary>
    Private Enum Enum_PregaoEletronicoItemDTO As Integer
        BFlExclusivoMEEPP_Nao = 0
        BFlExclusivoMEEPP_Sim = 1
    End Enum

End Class
