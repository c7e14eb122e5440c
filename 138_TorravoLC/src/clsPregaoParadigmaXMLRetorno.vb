' Translates the XML return file stored for an electronic auction event into containers that the
' rest of the program reads for proposals, bids, negotiations, lots and suppliers.
' subTraduzirRetorno must run first. It loads the XML and checks it with MSXML, deserializes it
' again into glfDados, and fills glfLances (one row per bid, flagged by idProposta and
' idNegociacao) and glfFornecedores (one row per supplier). It does this through one of three
' paths chosen by the process flags inMaiorDescontoTabela and inLancePorLote. The funMonta
' functions then build display containers from glfLances or glfDados, resolving supplier names
' through a per-instance cache.
Imports VBLibrary
Imports [AS].Comum
Imports SULibrary
Imports MSXML2
Imports System.Xml
Imports Torravo.LC.clsSerializadorXMLPregaoParadigma

Public Class clsPregaoParadigmaXMLRetorno
    ''' <summary>
    ''' Object form of the same XML, assigned by subTraduzirRetorno. The lot path, the price-table
    ''' path, InserirFornecedor and most funMonta functions read it, so it stays Nothing until
    ''' subTraduzirRetorno has run.
    ''' </summary>
    Public glfDados As clsRoot

    ''' <summary>
    ''' Fornecedores participantes do Pregão. Em relação aos fornecedores, trouxe apenas os que deram proposta.
    ''' </summary>
    ''' <remarks>Responsável, também, por montar propostas por item.</remarks>
    Private glfFornecedores As clsContainer

    ''' <summary>
    ''' Lances dados por fornecedores para cada item.
    ''' Além dos lances, também traz a informação das propostas.
    ''' Aqui, portanto, aconteceu a mescla das informações de lances e propostas
    ''' por item e fornecedor.
    ''' </summary>
    ''' <remarks>
    ''' Responsável, também, por montar lances por item e lances por lote.
    ''' </remarks>
    Private glfLances As clsContainer

    'Implementando um sistema de cache para o cadastro de fornecedores do sistema,
    'pois a cada leitura de lance/proposta/execução de método, é feito uma nova
    'leitura ao banco de dados
    Private Class clsDadosFornecedor
        ''' <summary>
        ''' Values are set only by the constructor and exposed read-only, so an entry stored in the
        ''' cache keeps the name and size read at first lookup.
        ''' </summary>
        Private _Codigo As Integer
        Private _Nome As String
        Private _Porte As String

        Public ReadOnly Property Codigo As Integer
            Get
                Return _Codigo
            End Get
        End Property

        Public ReadOnly Property Nome As String
            Get
                Return _Nome
            End Get
        End Property

        Public ReadOnly Property Porte As String
            Get
                Return _Porte
            End Get
        End Property

        Public Sub New(codigo As Integer, nome As String, porte As String)
            Me._Codigo = codigo
            Me._Nome = nome
            Me._Porte = porte
        End Sub
    End Class
    ''' <summary>
    ''' Keyed by supplier code and filled lazily by ObterDadosFornecedor. Nothing here removes
    ''' entries, so every lookup after the first for a code is answered without a query for the life
    ''' of this instance.
    ''' </summary>
    Private glfFornecedoresCache As New Dictionary(Of Integer, clsDadosFornecedor)




    ''' <summary>
    ''' Carrega o XML de retorno do servidor para a _XMLRetorno e analisa os
    ''' dados do Licitante vencedor
    ''' </summary>
    ''' <param name="parIdEventoRetorno">ID_EVENTO que contém o arquivo de retorno
    ''' para tratamento.</param>
    Public Sub subTraduzirRetorno(parIdEventoRetorno As Integer)
        Dim xmlDoc As DOMDocument
        Dim pregaoEletronicoDTO As IXMLDOMElement
        Dim lstPregaoEletronicoItemDTO As IXMLDOMNode
        Dim pregaoEletronicoItemDTO As IXMLDOMElement
        Dim lstPregaoEletronicoItemLanceDTO As IXMLDOMNode
        Dim pregaoEletronicoItemLanceDTO As IXMLDOMElement
        Dim recordsetInfoProcesso As VBLibrary.DAORecordset
        Dim recordsetInfoItem As VBLibrary.DAORecordset
        ' Mirrors the XML flag bflaplicalei123. It decides whether the per-bid beneficiary flag is
        ' read at all and what idLei123Ativa each new supplier row gets.
        Dim bfl123Ativa As Boolean
        ' Holds the bflbeneficiariolei123 value of the current bid. It is reset to 0 for every
        ' bid, so with bfl123Ativa False each new supplier row gets 0.
        Dim ncdtipo_lote As Short
        Dim ncditemsequencial As Short
        ' True only while the current item has at least one bid node. Items without bids are
        ' skipped entirely in the item-by-item path.
        Dim exibelances As Boolean


        ' csItens holds every item of the process as read from ItemObjeto and is used to resolve
        ' lot and item numbers. csNegociacao is a per-item scratch list of the current item's
        ' bids, used to decide which bid of each supplier is its proposal.
        Dim csItens, csNegociacao As clsContainer

        Dim cdproduto As Integer
        Dim dqtitem As Double
        Dim cdlote As Integer

        csItens = New clsContainer
        csNegociacao = New clsContainer

        ' Supplier, lot, item and bid date together form the key later matched against glfLances
        ' to copy the proposal flag back; idProposta is the flag subDefinePropostas sets here.
        csNegociacao.AddField("nrItem", enuContainerDataType.ContainerDataTypeInteger)
        csNegociacao.AddField("cdLote", enuContainerDataType.ContainerDataTypeInteger)
        csNegociacao.AddField("cdFornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csNegociacao.AddField("dtLance", enuContainerDataType.ContainerDataTypeDate)
        csNegociacao.AddField("idProposta", enuContainerDataType.ContainerDataTypeInteger)

        ' Material plus item number is the lookup key when the XML gives no scdlotelegado; item
        ' number alone is the lookup key when each bid is attached to its item.
        csItens.AddField("cdMaterial", enuContainerDataType.ContainerDataTypeInteger)
        csItens.AddField("nrItem", enuContainerDataType.ContainerDataTypeInteger)
        csItens.AddField("lote", enuContainerDataType.ContainerDataTypeInteger)

        ' Recreated on every call, so a second translation on the same instance starts from an
        ' empty bid list instead of appending to the old one.
        glfLances = New clsContainer

        glfLances.AddField("nrSeq", enuContainerDataType.ContainerDataTypeInteger) 'Número sequencial
        glfLances.AddField("vlCotacaoProposta", enuContainerDataType.ContainerDataTypeCurrency)
        glfLances.AddField("cdFornecedor", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("ehVencedor", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("cdLote", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("nrItem", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("qtItem", enuContainerDataType.ContainerDataTypeCurrency)
        glfLances.AddField("vlUnitario", enuContainerDataType.ContainerDataTypeCurrency)
        glfLances.AddField("nrValidade", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("idValidade", enuContainerDataType.ContainerDataTypeString)
        glfLances.AddField("idprazo", enuContainerDataType.ContainerDataTypeString)
        glfLances.AddField("nrPrazo", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("dtLance", enuContainerDataType.ContainerDataTypeDate)
        glfLances.AddField("dsRodada", enuContainerDataType.ContainerDataTypeString)
        glfLances.AddField("nrClassificacao", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("cdMaterial", enuContainerDataType.ContainerDataTypeInteger)

        ' idNegociacao is a 0/1 flag for negotiation rows; idNegociacao_Sequencia carries the
        ' negotiation number from the serialized data (0 when absent).
        glfLances.AddField("idNegociacao", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("idNegociacao_Sequencia", enuContainerDataType.ContainerDataTypeInteger)

        ' idProposta = 1 marks the row taken as a supplier's proposal. A row with both idProposta
        ' and idNegociacao at 0 is an ordinary bid, which is the only kind funMontaLancesPorItem
        ' lists.
        glfLances.AddField("idProposta", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("stItem", enuContainerDataType.ContainerDataTypeInteger)
        glfLances.AddField("dsMarca", enuContainerDataType.ContainerDataTypeString)
        ' Filled only by the price-table path, where bids are percentages: vlPercentual is the bid
        ' itself and vlPercentualVencedor the supplier's highest percentage on that item.
        glfLances.AddField("vlPercentual", enuContainerDataType.ContainerDataTypeCurrency)
        glfLances.AddField("vlPercentualVencedor", enuContainerDataType.ContainerDataTypeCurrency)
        glfLances.AddField("idTabelaPrecoProcesso", enuContainerDataType.ContainerDataTypeInteger)
        ' Bid number within its round, copied from the serialized bid in the paths that read
        ' glfDados.
        glfLances.AddField("numeroLanceRodada", enuContainerDataType.ContainerDataTypeInteger)

        ' Also recreated per call. In the item-by-item path a supplier code is inserted only when
        ' Locate fails, so each code appears once there. vlPropostaGlobal accumulates that
        ' supplier's bid values.
        glfFornecedores = New clsContainer
        glfFornecedores.AddField("cdFornecedor", enuContainerDataType.ContainerDataTypeInteger)
        glfFornecedores.AddField("vlPropostaGlobal", enuContainerDataType.ContainerDataTypeCurrency)
        glfFornecedores.AddField("idPorte", enuContainerDataType.ContainerDataTypeInteger)
        glfFornecedores.AddField("cdRepLegal", enuContainerDataType.ContainerDataTypeInteger)
        glfFornecedores.AddField("idPresenca", enuContainerDataType.ContainerDataTypeInteger)
        glfFornecedores.AddField("idBeneficiarioLei123", enuContainerDataType.ContainerDataTypeInteger)
        glfFornecedores.AddField("idLei123Ativa", enuContainerDataType.ContainerDataTypeInteger)

        ' resolveExternals False keeps external references out of parsing. async False makes
        ' loadXML finish before returning, so parseError can be inspected on the next statement.
        xmlDoc = New DOMDocument
        xmlDoc.resolveExternals = False
        xmlDoc.validateOnParse = True
        xmlDoc.async = False

        ' Follows the file to its event, the event to its auction, and the auction to the
        ' licitatory process (matched by number, type and year). One row brings the XML text and
        ' the two flags that pick the translation path.
        Call clsSQL.Consulta("" _
                      & "  SELECT P.NR_PROCESSO  " _
                      & "     ,P.DT_ANO_PROCESSO  " _
                      & "     ,P.CD_TIPOPROCESSO  " _
                      & "     ,P.Cd_Unidade_Gestora  " _
                      & "     ,A.XML  " _
                      & "     ,PL.PKID as ID_Processo " _
                      & "     ,PL.inLancePorLote " _
                      & "     ,PL.inMaiorDescontoTabela " _
                      & " FROM PREGAO_ELETRONICO_ARQUIVO A  " _
                      & " INNER JOIN PREGAO_ELETRONICO_EVENTO E ON A.FK_Pregao_Eletronico_Evento = E.PKID  " _
                      & " INNER JOIN PREGAO_ELETRONICO P ON E.FK_PREGAO_ELETRONICO = P.PKID  " _
                      & " INNER JOIN PROCESSOLICITATORIO PL ON PL.nrProcesso = P.NR_PROCESSO AND PL.cdTipoProcesso = P.CD_TIPOPROCESSO AND PL.dtAnoProcesso = P.DT_ANO_PROCESSO " _
                      & " WHERE E.PKID = " & parIdEventoRetorno, recordsetInfoProcesso, 0)
        ' Without a row there is no XML to read, so the empty case goes to LancaMsgInterrupcao
        ' before the XML column is touched.
        If (recordsetInfoProcesso.EOF) Then
            Call modTrataErrosCompat.LancaMsgInterrupcao("Erro interno. Nenhum arquivo de retorno encontrado para o evento.", Nothing)
        End If

        ' The XML column is read again later for the serializer; this copy feeds the DOM used for
        ' structure checks and the item-by-item loop.
        xmlDoc.loadXML(CStr(recordsetInfoProcesso("XML").Value))

        ' MSXML fills parseError.reason with a message when loadXML rejects the text; that message
        ' is appended to the user-facing error.
        If (xmlDoc.parseError.reason <> "") Then
            Call modTrataErrosCompat.LancaMsgInterrupcao("O XML está inválido." & vbNewLine & xmlDoc.parseError.reason, Nothing)
        End If

        ' Loads every item of the process once, so the per-bid lookups below run against memory
        ' rather than the database.
        Call clsSQL.Consulta(("SELECT lote, nrItem, cdMaterial FROM ItemObjeto " _
                                            & " Where dtAnoProcesso = " & recordsetInfoProcesso("DT_ANO_PROCESSO").Value) _
                                            & " AND nrProcesso = " & recordsetInfoProcesso("NR_PROCESSO").Value _
                                            & " AND cdTipoProcesso = " & recordsetInfoProcesso("CD_TIPOPROCESSO").Value, recordsetInfoItem, 0)
        Do While Not recordsetInfoItem.EOF
            csItens.Insert()

            csItens.FieldByName("cdMaterial").AsInteger = CInt(recordsetInfoItem("cdMaterial").Value)

            csItens.FieldByName("nrItem").AsInteger = CInt(recordsetInfoItem("nrItem").Value)

            csItens.FieldByName("lote").AsInteger = CInt(recordsetInfoItem("Lote").Value)

            recordsetInfoItem.MoveNext()
        Loop
        recordsetInfoItem.Close()

        ' baseName drops any namespace prefix and LCase makes the check case-insensitive, so
        ' <PregaoEletronicoDTO> is also accepted as the root.
        pregaoEletronicoDTO = xmlDoc.documentElement
        If (LCase(pregaoEletronicoDTO.baseName) <> "pregaoeletronicodto") Then
            Call modTrataErrosCompat.LancaMsgInterrupcao("O XML está incorreto. Não encontrado a tag raiz <pregaoeletronicodto>.", Nothing)

        End If

        ' Deserializes the same XML text into objects. The price-table and lot paths work only
        ' from glfDados, while the item-by-item path below keeps using the DOM.
        glfDados = clsSerializadorXMLPregaoParadigma.ObterObjeto(CStr(recordsetInfoProcesso("XML").Value))


        'Verificando a informação do Lote Adivindo do 123
        'Os lotes abaixo são adivindo do 123
        bfl123Ativa = False
        ' An absent tag leaves the flag False. A present tag is converted with CDbl and compared
        ' with 1, so a text of 1 turns it on and 0 leaves it off.
        If (Not pregaoEletronicoDTO.selectSingleNode("bflaplicalei123") Is Nothing) Then
            bfl123Ativa = (CDbl(pregaoEletronicoDTO.selectSingleNode("bflaplicalei123").text) = 1)
        End If

        exibelances = False


        ' Both the item list and at least one item node are required before branching, so even the
        ' lot and price-table paths reject an XML without items.
        If (pregaoEletronicoDTO.selectSingleNode("lstpregaoeletronicoitemdto") Is Nothing) Then
            Call modTrataErrosCompat.LancaMsgInterrupcao("Não encontrado a lista dos itens <lstpregaoeletronicoitemdto>.", Nothing)
        End If

        lstPregaoEletronicoItemDTO = pregaoEletronicoDTO.selectSingleNode("lstpregaoeletronicoitemdto")

        If (lstPregaoEletronicoItemDTO.selectSingleNode("pregaoeletronicoitemdto") Is Nothing) Then
            Call modTrataErrosCompat.LancaMsgInterrupcao("Não encontrado uma tag de item <pregaoeletronicoitemdto>.", Nothing)
        End If

        ' Order matters: inMaiorDescontoTabela is tested first, so a process with both flags set
        ' is translated as a price-table discount and never as lots.
        If CBool(recordsetInfoProcesso("inMaiorDescontoTabela").Value) Then
            '- Maior desconto sobre tabela de preço
            Call TraduzirRetornoDescontoSobreTabela(recordsetInfoProcesso("ID_Processo").Value)
        ElseIf CBool(recordsetInfoProcesso("inLancePorLote").Value) Then
            '- Lances por lote
            Call TraduzirRetornoLancesPorLote()
        Else
            '- Normal
            For Each pregaoEletronicoItemDTO In lstPregaoEletronicoItemDTO.selectNodes("pregaoeletronicoitemdto")
                ' selectNodes already filters by name; this extra check also requires an element
                ' node before any child is read.
                If LCase(pregaoEletronicoItemDTO.nodeName) = "pregaoeletronicoitemdto" And pregaoEletronicoItemDTO.nodeType = DOMNodeType.NODE_ELEMENT Then

                    cdproduto = CInt(pregaoEletronicoItemDTO.selectSingleNode("scdproduto").text)
                    ncditemsequencial = CShort(pregaoEletronicoItemDTO.selectSingleNode("ncditemsequencial").text)

                    ' Without scdlotelegado, the lot comes from ItemObjeto by material and item
                    ' together. For example, scdproduto 15 with ncditemsequencial 3 searches
                    ' "cdMaterial = 15 AND nrItem = 3". With the tag, its number is used as is.
                    If pregaoEletronicoItemDTO.selectSingleNode("scdlotelegado") Is Nothing Then
                        If Not csItens.LocateWhere("cdMaterial = " & cdproduto & " AND nrItem = " & CStr(ncditemsequencial), True) Then
                            Call modTrataErrosCompat.LancaMsgInterrupcao("Não encontrado Lote do Produto " & cdproduto & ".", Nothing)
                        End If

                        cdlote = csItens.FieldByName("lote").AsInteger
                    Else
                        cdlote = CInt(pregaoEletronicoItemDTO.selectSingleNode("scdlotelegado").text)
                    End If

                    ' Dots are swapped for commas before CDec so a decimal such as 12.5, written
                    ' "12.5" in the XML, is read as 12,5 under a comma-decimal culture. The same
                    ' conversion is repeated for dvlreferencia, dqtitem and dvllance below.
                    dqtitem = CDec(Replace(pregaoEletronicoItemDTO.selectSingleNode("dqtitem").text, ".", ","))

                    If (pregaoEletronicoItemDTO.selectSingleNode("lstpregaoeletronicoitemlancedto") Is Nothing) Then
                        Call modTrataErrosCompat.LancaMsgInterrupcao("Não encontrado a lista dos lances <lstpregaoeletronicoitemlancedto>.", Nothing)
                    End If

                    ' A missing bid list is an error, but an empty list only clears exibelances,
                    ' so the item is skipped without a message.
                    lstPregaoEletronicoItemLanceDTO = pregaoEletronicoItemDTO.selectSingleNode("lstpregaoeletronicoitemlancedto")
                    exibelances = True

                    If (lstPregaoEletronicoItemLanceDTO.selectSingleNode("pregaoeletronicoitemlancedto") Is Nothing) Then
                        exibelances = False
                    End If

                    ' Cleared per item so that subDefinePropostas and the matching loop below only
                    ' see the current item's bids.
                    csNegociacao.DeleteAll()

                    If exibelances Then
                        For Each pregaoEletronicoItemLanceDTO In lstPregaoEletronicoItemLanceDTO.selectNodes("pregaoeletronicoitemlancedto")

                            ' Reset before each bid so a beneficiary value from a previous bid
                            ' never reaches a new supplier row.
                            ncdtipo_lote = 0

                            ' Each bid gets a twin row in csNegociacao carrying the same supplier,
                            ' lot, item and date, so the two can be matched later.
                            csNegociacao.Insert()

                            glfLances.Insert()
                            ' The container's Index right after Insert becomes the row's running
                            ' sequence number across all items.
                            glfLances.FieldByName("nrSeq").AsInteger = glfLances.Index

                            ' dvlreferencia is optional; when it is missing, vlCotacaoProposta
                            ' keeps whatever the new row starts with.
                            If Not pregaoEletronicoItemDTO.selectSingleNode("dvlreferencia") Is Nothing Then
                                glfLances.FieldByName("vlcotacaoproposta").AsCurrency = CDec(Replace(pregaoEletronicoItemDTO.selectSingleNode("dvlreferencia").text, ".", ","))
                            End If

                            glfLances.FieldByName("cdfornecedor").AsInteger = CInt(pregaoEletronicoItemLanceDTO.selectSingleNode("scdempresa").text)
                            glfLances.FieldByName("ehvencedor").AsInteger = CInt(pregaoEletronicoItemLanceDTO.selectSingleNode("bflvencedor").text)
                            glfLances.FieldByName("cdMaterial").AsInteger = CInt(pregaoEletronicoItemDTO.selectSingleNode("scdproduto").text)
                            glfLances.FieldByName("qtitem").AsCurrency = CDec(Replace(pregaoEletronicoItemDTO.selectSingleNode("dqtitem").text, ".", ","))
                            glfLances.FieldByName("vlunitario").AsCurrency = CDec(Replace(pregaoEletronicoItemLanceDTO.selectSingleNode("dvllance").text, ".", ","))

                            ' The first 10 characters are the date, with '-' turned into '/', and
                            ' characters 12 to 19 are the time. For text shaped
                            ' yyyy-MM-ddTHH:mm:ss this gives "yyyy/MM/dd HH:mm:ss", skipping the
                            ' separator at position 11.
                            glfLances.FieldByName("dtlance").AsDate = VB6Methods.CDate6(Replace(Left(pregaoEletronicoItemLanceDTO.selectSingleNode("tdtlance").text, 10), "-", "/") & " " & Mid(pregaoEletronicoItemLanceDTO.selectSingleNode("tdtlance").text, 12, 8))
                            ' Keeps the untouched tdtlance text alongside the parsed date.
                            glfLances.FieldByName("dsRodada").AsString = pregaoEletronicoItemLanceDTO.selectSingleNode("tdtlance").text
                            glfLances.FieldByName("nrclassificacao").AsInteger = CInt(pregaoEletronicoItemLanceDTO.selectSingleNode("nnrranking").text)

                            If pregaoEletronicoItemLanceDTO.selectSingleNode("sdsmarca") Is Nothing Then
                                glfLances.FieldByName("dsMarca").AsString = ""
                            Else
                                ' Brand text is cut to its first 30 characters; a missing sdsmarca
                                ' node stores an empty string instead.
                                glfLances.FieldByName("dsMarca").AsString = Left(pregaoEletronicoItemLanceDTO.selectSingleNode("sdsmarca").text, 30)
                            End If

                            glfLances.FieldByName("idNegociacao").AsInteger = 0 'Para evitar erro em classes que ainda não executaram update do campo
                            glfLances.FieldByName("idProposta").AsInteger = 0   'Para evitar erro em classes que ainda não executaram update do campo
                            ' The nstitem text is converted implicitly to the integer field.
                            glfLances.FieldByName("stItem").AsInteger = pregaoEletronicoItemDTO.selectSingleNode("nstitem").text

                            If bfl123Ativa Then
                                ' Read only when bfl123Ativa is set; the text is converted
                                ' implicitly to Short.
                                ncdtipo_lote = pregaoEletronicoItemLanceDTO.selectSingleNode("bflbeneficiariolei123").text
                            End If

                            glfLances.FieldByName("cdLote").AsInteger = cdlote

                            ' Locating by item number also moves csItens to that row, and the
                            ' nrItem stored below is read from that row rather than from the XML.
                            If Not csItens.Locate("nrItem", ncditemsequencial) Then
                                Call modTrataErrosCompat.LancaMsgInterrupcao("Não encontrado item do pregão com sequencial " & CStr(ncditemsequencial) & ".", Nothing)
                            End If

                            glfLances.FieldByName("nrItem").AsInteger = csItens.FieldByName("nrItem").AsInteger

                            ' These four values are the match key used by the loop after
                            ' subDefinePropostas; the date is copied from glfLances so both sides
                            ' hold the same parsed value.
                            csNegociacao.FieldByName("cdfornecedor").AsInteger = CInt(pregaoEletronicoItemLanceDTO.selectSingleNode("scdempresa").text)
                            csNegociacao.FieldByName("cdLote").AsInteger = cdlote
                            csNegociacao.FieldByName("nrItem").AsInteger = csItens.FieldByName("nrItem").AsInteger

                            csNegociacao.FieldByName("dtlance").AsDate = glfLances.FieldByName("dtlance").AsDate

                            Dim bfl_inserir_fornecedor As Boolean
                            bfl_inserir_fornecedor = False

                            ' The first bid of a supplier creates its row with vlPropostaGlobal
                            ' equal to that bid. Later bids from the same supplier, on any item,
                            ' are added to it. For example, bids of 100 and then 90 leave 190.
                            If glfFornecedores.Count <= 0 Then
                                bfl_inserir_fornecedor = True
                            Else
                                If Not glfFornecedores.Locate("cdfornecedor", glfLances.FieldByName("cdfornecedor").AsInteger) Then
                                    bfl_inserir_fornecedor = True
                                Else
                                    With glfFornecedores.FieldByName("vlpropostaglobal")
                                        .AsCurrency = .AsCurrency + glfLances.FieldByName("vlunitario").AsCurrency
                                    End With
                                End If
                            End If

                            If bfl_inserir_fornecedor Then
                                glfFornecedores.Insert()

                                glfFornecedores.FieldByName("cdfornecedor").AsInteger = glfLances.FieldByName("cdfornecedor").AsInteger
                                glfFornecedores.FieldByName("vlpropostaglobal").AsCurrency = glfLances.FieldByName("vlunitario").AsCurrency
                                ' New suppliers start with idPorte 0 and idPresenca -1.
                                ' idBeneficiarioLei123 comes from the bid that created the row and
                                ' is not revisited by later bids.
                                glfFornecedores.FieldByName("idporte").AsInteger = 0
                                glfFornecedores.FieldByName("idpresenca").AsInteger = -1

                                glfFornecedores.FieldByName("idBeneficiarioLei123").AsInteger = ncdtipo_lote
                                glfFornecedores.FieldByName("idLei123Ativa").AsInteger = If(bfl123Ativa, 1, 0)

                            End If
                        Next

                        ' With csNegociacao passed as the bid list, subDefinePropostas sets
                        ' idProposta on each known supplier's earliest bid for this lot and item.
                        ' Lot and item are read from the last bid inserted in glfLances, which
                        ' belongs to the current item.
                        Call subDefinePropostas(glfFornecedores, csNegociacao, glfLances.FieldByName("cdLote").AsInteger, glfLances.FieldByName("nrItem").AsInteger)

                        'Definição de Negociação
                        csNegociacao.MoveFirst()

                        Do While Not csNegociacao.EOF()
                            If csNegociacao.FieldByName("idProposta").AsInteger = 1 Then
                                glfLances.MoveFirst()

                                For iCont01 = 1 To glfLances.Count

                                    If csNegociacao.FieldByName("cdFornecedor").AsInteger = glfLances.FieldByName("cdFornecedor").AsInteger And _
                                        csNegociacao.FieldByName("cdLote").AsInteger = glfLances.FieldByName("cdLote").AsInteger And _
                                        csNegociacao.FieldByName("nrItem").AsInteger = glfLances.FieldByName("nrItem").AsInteger And _
                                        csNegociacao.FieldByName("dtLance").AsDate = glfLances.FieldByName("dtLance").AsDate Then

                                        glfLances.FieldByName("idProposta").AsInteger = 1

                                        Exit For
                                    End If

                                    glfLances.MoveNext()
                                Next

                            End If

                            csNegociacao.MoveNext()
                        Loop

                        ' Marks the trailing run of bids that follows the proposal flags as
                        ' negotiation rows; the traced rule is in subDefineNegociacao.
                        Call subDefineNegociacao(glfLances, glfLances.FieldByName("cdLote").AsInteger, glfLances.FieldByName("nrItem").AsInteger)
                    End If
                End If


            Next pregaoEletronicoItemDTO
        End If


        ' Drops the local references once the shared containers are filled.
        recordsetInfoProcesso = Nothing
        csNegociacao = Nothing
        csItens = Nothing

    End Sub

    ''' <summary>
    ''' Método único para inserção de fornecedor participante do processo.
    ''' Inserir de forma padronizada os participantes.
    ''' </summary>
    Private Sub InserirFornecedor(cdFornecedor As Integer)
        'Considerando que TODOS os fornecedores tem bloqueio de lei 123
        ' será determinado por (a) bfl123Ativa: Se processo está ou não fazendo bloqueio de lote para 123
        '                       (b) Se companhia é participante do 123
        Dim bfl123Ativa As Boolean = (glfDados.bflaplicalei123 = 1)

        ' Scans items in order and returns the beneficiary flag of the first bid found for this
        ' supplier, or False if the supplier has no bid anywhere. The match compares scdempresa
        ' text with CStr of the code, so the XML must write the code exactly as CStr renders it.
        Dim fornecedorECasa123 = Function() As Boolean
                                     For Each item In glfDados.lstpregaoeletronicoitemdto
                                         Dim lance = item.lstpregaoeletronicoitemlancedto.Find(Function(x) x.scdempresa = CStr(cdFornecedor))
                                         If lance IsNot Nothing Then Return lance.bflbeneficiariolei123 = 1
                                     Next
                                     Return False
                                 End Function

        With glfFornecedores
            .Insert()
            .FieldByName("cdfornecedor").AsInteger = cdFornecedor
            ' Unlike the item-by-item path, the global value starts at 0 here and no bid amounts
            ' are added afterwards.
            .FieldByName("vlpropostaglobal").AsCurrency = 0
            .FieldByName("idporte").AsInteger = 0
            .FieldByName("idpresenca").AsInteger = -1
            ' AndAlso skips the bid scan entirely when the process flag is off, and the row then
            ' records 0.
            .FieldByName("idBeneficiarioLei123").AsInteger = If(bfl123Ativa AndAlso fornecedorECasa123(), 1, 0)
            .FieldByName("idLei123Ativa").AsInteger = If(bfl123Ativa, 1, 0)
        End With
    End Sub

    ''' <summary>
    ''' Método para calcular o valor global do fornecedor, utilizando valores
    ''' unitários das propostas.
    ''' </summary>
    Private Function ObterValorGlobalFornecedor(cdFornecedor As Integer) As Decimal
        ' Adds every dvlproposta of this supplier across all items. For example, proposals of 100
        ' and 50 on two items give 150, and a supplier with none gives 0.
        ObterValorGlobalFornecedor = 0
        For Each item In glfDados.lstpregaoeletronicoitemdto
            ObterValorGlobalFornecedor += (From prop As clsSerializadorXMLPregaoParadigma.clsProposta In item.lstpregaoeletronicopropostadto Where prop.scdempresa = CStr(cdFornecedor)).Sum(Function(x) x.dvlproposta)
        Next
    End Function

    ''' <summary>
    ''' Executa a tradução de XML no sistema legado para maior facilidade de
    ''' impressão das propostas e adjudicação.
    ''' </summary>
    Private Sub TraduzirRetornoJulgamentoPorItemNormal(idProcesso As Integer)
        'Identificando os fornecedores participantes
        For Each cdFornecedor In glfDados.ObterListaFornecedoresPropostasItens
            ' One supplier row per code returned from the items' proposals, inserted before any
            ' bid row is written.
            InserirFornecedor(cdFornecedor)
        Next

        Dim cdLote As Integer
        Dim nrItem As Integer
        Dim cdMaterial As Integer

        For Each item In glfDados.lstpregaoeletronicoitemdto
            ' Item number and material come from the serialized item as text and are converted
            ' with CInt; they are the keys for the ItemObjeto query.
            nrItem = CInt(item.scditemlegado)
            cdMaterial = CInt(item.scdproduto)

            'OBTENDO INFORMAÇÕES DO ITEM

            Using q = clsQuery.NewRaw("")
                ' Exactly one ItemObjeto row must match the process, item and material; none or
                ' several both go to LancaMsgInterrupcao before the lot is read.
                q.Append("select Lote")
                q.Append("from ItemObjeto")
                q.Append("where ID_ProcessoLicitatorio = " & idProcesso)
                q.Append("  and nrItem = " & nrItem)
                q.Append("  and cdMaterial = " & cdMaterial)
                q.Open("", -1)
                If q.Empty Then
                    Call modTrataErrosCompat.LancaMsgInterrupcao($"Não encontrado item no processo (Item {nrItem} / Material {cdMaterial}).", Nothing)
                End If

                If q.RecordCount > 1 Then
                    Call modTrataErrosCompat.LancaMsgInterrupcao($"Encontrado mais de um item com o mesmo número e código de material no processo (Item {nrItem} / Material {cdMaterial}).", Nothing)
                End If

                cdLote = q.Field("Lote").AsInteger


            End Using

            'OBTENDO INFORMAÇÕES DE LANCES DO ITEM

            For Each lance In item.lstpregaoeletronicoitemlancedto
                ' One glfLances row per serialized bid. Here the proposal and negotiation flags
                ' come straight from IsProposta and IsNegociacao instead of being derived as in
                ' the DOM path.
                glfLances.Insert()
                glfLances.FieldByName("nrSeq").AsInteger = glfLances.Index
                glfLances.FieldByName("vlcotacaoproposta").AsCurrency = item.dvlreferencia
                glfLances.FieldByName("cdfornecedor").AsInteger = CInt(lance.scdempresa)
                glfLances.FieldByName("ehvencedor").AsInteger = If(lance.bflvencedor = 1, 1, 0)
                glfLances.FieldByName("cdMaterial").AsInteger = cdMaterial
                glfLances.FieldByName("qtitem").AsCurrency = item.dqtitem
                glfLances.FieldByName("vlunitario").AsCurrency = lance.dvllance
                glfLances.FieldByName("dtlance").AsDate = lance.tdtlance
                glfLances.FieldByName("nrclassificacao").AsInteger = lance.nnrranking
                glfLances.FieldByName("dsMarca").AsString = lance.sdsmarca
                glfLances.FieldByName("idNegociacao").AsInteger = If(lance.IsNegociacao, 1, 0)
                glfLances.FieldByName("idProposta").AsInteger = If(lance.IsProposta, 1, 0)
                glfLances.FieldByName("stItem").AsInteger = item.nstitem
                glfLances.FieldByName("cdLote").AsInteger = cdLote
                glfLances.FieldByName("nrItem").AsInteger = nrItem
                ' GetValueOrDefault stores 0 when the bid carries no negotiation number.
                glfLances.FieldByName("idNegociacao_Sequencia").AsInteger = lance.IDNegociacao.GetValueOrDefault()
                glfLances.FieldByName("numeroLanceRodada").AsInteger = lance.NumeroLance
            Next

        Next

    End Sub

    ''' <summary>
    ''' Executa a tradução de XML no sistema legado para maior facilidade de
    ''' impressão das propostas e adjudicação.
    ''' </summary>
    Private Sub TraduzirRetornoDescontoSobreTabela(idProcesso As Integer)
        'Identificando os fornecedores participantes
        For Each cdFornecedor In glfDados.ObterListaFornecedoresPropostasItens
            ' As in the other object-based paths, suppliers are inserted first through
            ' InserirFornecedor, with a zero global value.
            InserirFornecedor(cdFornecedor)
        Next

        Dim cdLote As Integer
        Dim nrItem As Integer
        Dim idTabelaPrecoProcesso As Integer

        For Each item In glfDados.lstpregaoeletronicoitemdto
            ' Lot and sequence come from the legacy fields and locate the matching
            ' Tabela_Preco_Processo row, whose PKID is stamped on every bid of the item.
            cdLote = CInt(item.scdlotelegado)
            nrItem = CInt(item.scditemlegado)


            Using q = clsQuery.NewRaw("")
                q.Append("select PKID from Tabela_Preco_Processo")
                q.Append("where fk_Processo_Licitatorio = " & idProcesso)
                q.Append("  and nr_Lote = " & cdLote)
                q.Append("  and nr_Sequencia = " & nrItem)
                q.Open("", -1)

                If q.Empty Then
                    Call modTrataErrosCompat.LancaMsgInterrupcao($"Não foi encontrado no processo a tabela de preço que corresponde ao Lote {cdLote} / Sequência {nrItem}.", Nothing)
                End If

                idTabelaPrecoProcesso = q.Field("PKID").AsInteger
            End Using

            For Each lance In item.lstpregaoeletronicoitemlancedto
                glfLances.Insert()
                glfLances.FieldByName("nrSeq").AsInteger = glfLances.Index

                ' In this path bids are percentages, so quotation, quantity, material and unit
                ' value are stored as 0, and the bid value goes to vlPercentual instead.
                glfLances.FieldByName("vlCotacaoProposta").AsCurrency = 0

                glfLances.FieldByName("cdFornecedor").AsInteger = CInt(lance.scdempresa)
                glfLances.FieldByName("ehVencedor").AsInteger = If(lance.bflvencedor = 1, 1, 0)

                glfLances.FieldByName("cdLote").AsInteger = cdLote
                glfLances.FieldByName("nrItem").AsInteger = nrItem

                glfLances.FieldByName("qtItem").AsCurrency = 0

                glfLances.FieldByName("dtLance").AsDate = lance.tdtlance
                glfLances.FieldByName("nrClassificacao").AsInteger = lance.nnrranking
                glfLances.FieldByName("cdMaterial").AsInteger = 0

                glfLances.FieldByName("idNegociacao").AsInteger = If(lance.IsNegociacao, 1, 0)
                glfLances.FieldByName("idProposta").AsInteger = If(lance.IsProposta, 1, 0)
                glfLances.FieldByName("stItem").AsInteger = item.nstitem

                glfLances.FieldByName("dsMarca").AsString = lance.sdsmarca
                glfLances.FieldByName("vlUnitario").AsCurrency = 0

                ' The bid amount is kept as a percentage here; funMontaPropostasPorItem, which
                ' reads vlUnitario, would show 0 for these rows.
                glfLances.FieldByName("vlPercentual").AsCurrency = lance.dvllance
                glfLances.FieldByName("idTabelaPrecoProcesso").AsInteger = idTabelaPrecoProcesso

                glfLances.FieldByName("idNegociacao_Sequencia").AsInteger = lance.IDNegociacao.GetValueOrDefault()
                glfLances.FieldByName("numeroLanceRodada").AsInteger = lance.NumeroLance

                'Atualização do campo VlPercentualVencedor
                glfLances.FieldByName("vlPercentualVencedor").AsCurrency = item.lstpregaoeletronicoitemlancedto.Where(Function(x) x.scdempresa = lance.scdempresa).Max(Function(x) x.dvllance)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes one glfLances row per lot proposal and per item of that lot, so a lot with 3 items
    ''' and 4 ranked proposals yields 12 rows, all flagged as proposals.
    ''' </summary>
    Private Sub TraduzirRetornoLancesPorLote()
        'Identificando os fornecedores participantes
        For Each cdFornecedor In glfDados.ObterListaFornecedoresPropostasLotes
            ' Suppliers here come from lot proposals rather than item proposals.
            InserirFornecedor(cdFornecedor)
        Next

        For Each lote In glfDados.lstpregaoeletronicolotedto
            For Each proposta In lote.ObterListaPropostas
                ' Items are tied to the lot by equal scdlotelegado text.
                For Each item In glfDados.lstpregaoeletronicoitemdto.Where(Function(x) x.scdlotelegado = lote.scdlotelegado)
                    ' The lot bid looked up is the first with a positive ranking for the
                    ' proposal's supplier and does not depend on the item. A supplier with no
                    ' ranked lot bid gets no rows at all.
                    Dim lance = lote.lstpregaoeletronicolotelancedto.Find(Function(x) x.nnrranking > 0 AndAlso x.scdempresa = proposta.scdempresa)
                    If lance IsNot Nothing Then
                        glfLances.Insert()
                        glfLances.FieldByName("nrSeq").AsInteger = glfLances.Index
                        ' The whole-lot proposal value is repeated on every item row of the lot,
                        ' as is the lot proposal date below.
                        glfLances.FieldByName("vlCotacaoProposta").AsCurrency = proposta.dvllotelance

                        glfLances.FieldByName("cdFornecedor").AsInteger = CInt(proposta.scdempresa)
                        glfLances.FieldByName("ehVencedor").AsInteger = If(lance.bflvencedor = 1, 1, 0)

                        glfLances.FieldByName("cdLote").AsInteger = CInt(item.scdlotelegado)
                        glfLances.FieldByName("nrItem").AsInteger = CInt(item.scditemlegado)

                        glfLances.FieldByName("qtItem").AsCurrency = item.dqtitem

                        glfLances.FieldByName("dtLance").AsDate = proposta.tdtlotelance
                        glfLances.FieldByName("nrClassificacao").AsInteger = lance.nnrranking
                        glfLances.FieldByName("cdMaterial").AsInteger = CInt(item.scdproduto)

                        glfLances.FieldByName("idNegociacao").AsInteger = 0
                        ' Every row in this path is a proposal and none is a negotiation, so
                        ' funMontaPropostasPorItem lists them and funMontaLancesPorItem does not.
                        glfLances.FieldByName("idProposta").AsInteger = 1
                        glfLances.FieldByName("stItem").AsInteger = item.nstitem
                        glfLances.FieldByName("dsMarca").AsString = String.Empty

                        Dim propostaVencedor As clsSerializadorXMLPregaoParadigma.clsItemLance
                        ' The unit value is filled only when this supplier has a winning
                        ' item-level bid on the item; otherwise vlUnitario is not assigned for the
                        ' row.
                        propostaVencedor = item.lstpregaoeletronicoitemlancedto.Find(Function(x) x.bflvencedor = 1 AndAlso x.scdempresa = proposta.scdempresa)
                        If propostaVencedor IsNot Nothing Then
                            glfLances.FieldByName("vlUnitario").AsCurrency = propostaVencedor.dvllance
                        End If
                    End If
                Next
            Next
        Next
    End Sub


    ''' <summary>
    ''' TryGetValue writes straight into the function's return variable, so a cache hit returns
    ''' without querying. On a miss the supplier is read with a left join, so a missing size row
    ''' does not drop the supplier; an unknown code throws. The result is cached before returning.
    ''' </summary>
    Private Function ObterDadosFornecedor(cdFornecedor As Integer) As clsDadosFornecedor
        If Not glfFornecedoresCache.TryGetValue(cdFornecedor, ObterDadosFornecedor) Then
            Using q = clsQuery.NewRaw("")
                q.Append("select F.nmFantasia, Porte.nmPorteEmpresa")
                q.Append("from Fornecedor F")
                q.Append("left join PorteEmpresa Porte on Porte.cdPorteEmpresa = F.cdPorteEmpresa")
                q.Append("where F.cdFornecedor = " & cdFornecedor)
                q.Open("", -1)
                If q.Empty Then
                    Throw New Exception($"Fornecedor com código '{cdFornecedor}' não está cadastrado no sistema")
                End If

                ObterDadosFornecedor = New clsDadosFornecedor(cdFornecedor, q.Field("nmFantasia").AsString, q.Field("nmPorteEmpresa").AsString)

                glfFornecedoresCache.Add(cdFornecedor, ObterDadosFornecedor)
            End Using
        End If
    End Function

    ''' <summary>
    ''' Retorna container com informações dos fornecedores presentes na sessão
    ''' </summary>
    ''' <returns>Campos: Fornecedor (Integer), Porte (String), Nome (String)</returns>
    Public Function funMontaFornecedores() As clsContainer
        ' Requires subTraduzirRetorno to have filled glfFornecedores. Each supplier row costs at
        ' most one query, since repeated codes are served from the cache.
        Dim csResultado As clsContainer

        csResultado = New clsContainer
        csResultado.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Porte", enuContainerDataType.ContainerDataTypeString)
        csResultado.AddField("Nome", enuContainerDataType.ContainerDataTypeString)

        ' Starts from the first row because other methods may have left the cursor elsewhere.
        glfFornecedores.MoveFirst()

        Do While Not glfFornecedores.EOF
            Dim dadosFornecedor = ObterDadosFornecedor(glfFornecedores.FieldByName("cdFornecedor").AsInteger)

            csResultado.Insert()
            csResultado.FieldByName("Fornecedor").AsInteger = dadosFornecedor.Codigo
            csResultado.FieldByName("Porte").AsString = dadosFornecedor.Porte
            csResultado.FieldByName("Nome").AsString = dadosFornecedor.Nome

            glfFornecedores.MoveNext()
        Loop

        Return csResultado

    End Function

    ''' <summary>
    ''' Monta container com a proposta por item.
    ''' </summary>
    ''' <returns>Campos: Lote (Integer), Item (Integer), Descrição (String), Fornecedor (Integer)</returns>
    Public Function funMontaPropostasPorItem() As clsContainer
        Dim csResultado As clsContainer

        Dim sComandoSQL As String
        Dim csProduto As clsContainer
        Dim sDescricao As String = ""

        ' The whole Produto table is loaded once so each proposal row finds its description in
        ' memory instead of with its own query.
        sComandoSQL = "select cdMaterial, dsMaterial from Produto "

        csResultado = New clsContainer()
        csProduto = New clsContainer

        csProduto.AddField("cdMaterial", enuContainerDataType.ContainerDataTypeInteger)
        csProduto.AddField("dsMaterial", enuContainerDataType.ContainerDataTypeString)

        csResultado.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Descricao", enuContainerDataType.ContainerDataTypeString)
        csResultado.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Quantidade", enuContainerDataType.ContainerDataTypeCurrency)
        csResultado.AddField("ValorUnitario", enuContainerDataType.ContainerDataTypeCurrency)
        csResultado.AddField("ValorTotal", enuContainerDataType.ContainerDataTypeCurrency)

        csProduto.LoadFromSQL(sComandoSQL, Nothing, 0, False)

        ' Sorting reorders the shared glfLances, so later readers see it in lot, item and date
        ' order.
        glfLances.OrderBy("cdLote,nrItem,dtLance")
        glfLances.MoveFirst()

        Do While Not glfLances.EOF
            ' Only proposal rows are listed. Rows from the lot path qualify too, while price-table
            ' rows show quantity and unit value 0.
            If glfLances.FieldByName("idProposta").AsInteger = 1 Then
                'CdMaterial(cdProduto), DsMarca, VlUnitário é referente à Proposta de Preço do Fornecedor
                sDescricao = ""

                ' A material missing from Produto, such as the 0 stored by the price-table path,
                ' leaves the description blank.
                If (csProduto.Locate("cdMaterial", glfLances.FieldByName("cdMaterial").AsInteger)) Then
                    sDescricao = csProduto.FieldByName("dsMaterial").AsString
                End If

                'Agora está gravando a proposta, se o fornecedor desistir, vai ser deletada a proposta referente
                csResultado.Insert()

                csResultado.FieldByName("Lote").AsInteger = glfLances.FieldByName("cdLote").AsInteger
                csResultado.FieldByName("Item").AsInteger = glfLances.FieldByName("nrItem").AsInteger

                csResultado.FieldByName("Descricao").AsString = sDescricao
                csResultado.FieldByName("Quantidade").AsCurrency = glfLances.FieldByName("qtItem").AsCurrency
                csResultado.FieldByName("ValorUnitario").AsCurrency = glfLances.FieldByName("vlUnitario").AsCurrency

                ' Total is quantity times unit value, e.g. 10 × 2.50 gives 25.00.
                csResultado.FieldByName("ValorTotal").AsCurrency = (glfLances.FieldByName("qtItem").AsCurrency * glfLances.FieldByName("vlUnitario").AsCurrency)
                csResultado.FieldByName("Fornecedor").AsInteger = glfLances.FieldByName("cdFornecedor").AsInteger
            End If

            glfLances.MoveNext()
        Loop

        funMontaPropostasPorItem = csResultado

        csProduto = Nothing

    End Function

    ''' <summary>
    ''' Monta container com a proposta por item.
    ''' </summary>
    ''' <returns>Campos: Lote (Integer), Item (Integer), Descrição (String), Fornecedor (Integer)</returns>
    Public Function funMontaPropostasPorItem_DescontoSobreTabela() As clsContainer
        Dim csResultado As New clsContainer

        csResultado.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Descricao", enuContainerDataType.ContainerDataTypeString)
        csResultado.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Quantidade", enuContainerDataType.ContainerDataTypeCurrency)
        csResultado.AddField("ValorUnitario", enuContainerDataType.ContainerDataTypeCurrency)
        csResultado.AddField("ValorTotal", enuContainerDataType.ContainerDataTypeCurrency)

        For Each item In glfDados.lstpregaoeletronicoitemdto
            ' One query per item fetches the description of the price table whose code
            ' ObterCodigoTabela returns.
            Dim descricaoTabela As String = clsSQL.LerValorAsString($"select ds_Tabela from Tabela_Preco where cd_Tabela={item.ObterCodigoTabela}")

            ' One row per item proposal with quantity and unit value at 0; the proposal amount
            ' goes to ValorTotal.
            For Each prop In item.lstpregaoeletronicopropostadto
                csResultado.Insert()
                csResultado.FieldByName("Lote").AsInteger = CInt(item.scdlotelegado)
                csResultado.FieldByName("Item").AsInteger = CInt(item.scditemlegado)
                csResultado.FieldByName("Descricao").AsString = descricaoTabela
                csResultado.FieldByName("Fornecedor").AsInteger = CInt(prop.scdempresa)
                csResultado.FieldByName("Quantidade").AsCurrency = 0
                csResultado.FieldByName("ValorUnitario").AsCurrency = 0
                csResultado.FieldByName("ValorTotal").AsCurrency = prop.dvlproposta 'Quando for desconto sobre tabela de preço, no item normal, a proposta grava o desconto, enquanto no lote, grava o percentual de desconto
            Next
        Next

        Return csResultado
    End Function

    ''' <summary>
    ''' Prepara o container para exibir propostas por lote.
    ''' </summary>
    ''' <param name="pardtAnoProcesso">Data Ano do processo</param>
    ''' <param name="parNrProcesso">Número do Processo</param>
    ''' <param name="parcdTipoProcesso">Tipo de Processo</param>
    ''' <returns>Campos: Lote (Integer), Descricao (String), Fornecedor (Integer), ValorTotal (Currency)</returns>
    Public Function funMontaPropostasPorLote(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As clsContainer
        Dim csResultado As clsContainer

        csResultado = New clsContainer()
        csResultado.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Descricao", enuContainerDataType.ContainerDataTypeString)
        csResultado.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("ValorTotal", enuContainerDataType.ContainerDataTypeCurrency)

        For Each lote In glfDados.lstpregaoeletronicolotedto
            ' scdlotelegado is converted implicitly to Integer. The lot name below is taken from
            ' the first ItemObjeto row of that lot in the given process.
            Dim cdLote As Integer = lote.scdlotelegado

            'Monta a Descrição do Lote
            Dim dsLote As String = clsSQL.LerValorAsString($"
                select TOP 1 nmLote from ItemObjeto
                where dtAnoProcesso = {pardtAnoProcesso}
                  and nrProcesso = {parNrProcesso}
                  and cdTipoProcesso = {parcdTipoProcesso}
                  and Lote = {cdLote}")

            ' One row per lot proposal, carrying the whole-lot value as ValorTotal.
            For Each proposta In lote.ObterListaPropostas
                csResultado.Insert()
                csResultado.FieldByName("Lote").AsInteger = cdLote

                csResultado.FieldByName("Descricao").AsString = dsLote
                csResultado.FieldByName("ValorTotal").AsCurrency = proposta.dvllotelance
                csResultado.FieldByName("Fornecedor").AsInteger = CInt(proposta.scdempresa)
            Next
        Next

        funMontaPropostasPorLote = csResultado
    End Function

    ''' <summary>
    ''' Realiza a montagem do container de lances por item.
    ''' </summary>
    ''' <param name="parFornecedores">Conteiner de Fornecedores</param>
    ''' <returns>Campos: Fornecedor (Integer), Nome (String), Lance (Integer), Lote (Integer), Item (Integer)</returns>
    Public Function funMontaLancesPorItem(parFornecedores As clsContainer) As clsContainer
        Dim csLances As clsContainer
        Dim sFornecedor As String = ""

        csLances = New clsContainer

        csLances.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csLances.AddField("Nome", enuContainerDataType.ContainerDataTypeString)
        csLances.AddField("Lance", enuContainerDataType.ContainerDataTypeInteger)
        csLances.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csLances.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)

        ' The list comes out in lot, item and date order, and the shared glfLances keeps that
        ' order afterwards.
        glfLances.OrderBy("cdLote,nrItem,dtLance")
        glfLances.MoveFirst()

        Do While Not glfLances.EOF
            ' Only plain bids pass: rows flagged as proposal or as negotiation are excluded.
            If ((glfLances.FieldByName("idNegociacao").AsInteger = 0) And (glfLances.FieldByName("idProposta").AsInteger = 0)) Then
                sFornecedor = ""

                ' parFornecedores is expected to have Fornecedor and Nome fields, as returned by
                ' funMontaFornecedores; an unknown supplier keeps an empty name.
                If (parFornecedores.Locate("Fornecedor", glfLances.FieldByName("cdFornecedor").AsInteger)) Then
                    sFornecedor = parFornecedores.FieldByName("nome").AsString
                End If

                csLances.Insert()

                csLances.FieldByName("Fornecedor").AsInteger = glfLances.FieldByName("cdFornecedor").AsInteger
                csLances.FieldByName("Nome").AsString = sFornecedor
                csLances.FieldByName("Lance").AsCurrency = glfLances.FieldByName("vlUnitario").AsCurrency
                csLances.FieldByName("Lote").AsInteger = glfLances.FieldByName("cdLote").AsInteger
                csLances.FieldByName("Item").AsInteger = glfLances.FieldByName("nrItem").AsInteger
            End If
            glfLances.MoveNext()
        Loop

        Return csLances
    End Function

    ''' <summary>
    ''' Monta container com a proposta por item.
    ''' </summary>
    ''' <returns>Campos: Lote (Integer), Item (Integer), Descrição (String), Fornecedor (Integer)</returns>
    Public Function funcMontaLancesPorItem_DescontoSobreTabela() As clsContainer
        Dim csResultado As New clsContainer

        csResultado.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Nome", enuContainerDataType.ContainerDataTypeString)
        csResultado.AddField("Lance", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)

        ' Built from glfDados rather than glfLances. Each supplier is resolved through the cache,
        ' so an uncached code not in the Fornecedor table throws.
        For Each item In glfDados.lstpregaoeletronicoitemdto
            For Each lance In item.ObterListaLances(False)
                With ObterDadosFornecedor(lance.scdempresa)
                    csResultado.Insert()
                    csResultado.FieldByName("Fornecedor").AsInteger = .Codigo
                    csResultado.FieldByName("Nome").AsString = .Nome
                    csResultado.FieldByName("Lance").AsCurrency = lance.dvllance
                    csResultado.FieldByName("Lote").AsInteger = CInt(item.scdlotelegado)
                    csResultado.FieldByName("Item").AsInteger = CInt(item.scditemlegado)
                End With
            Next
        Next
        Return csResultado
    End Function

    Public Function funMontaLancesPorLote() As clsContainer
        Dim csLances As clsContainer

        csLances = New clsContainer

        csLances.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csLances.AddField("Nome", enuContainerDataType.ContainerDataTypeString)
        csLances.AddField("Lance", enuContainerDataType.ContainerDataTypeInteger)
        csLances.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)

        ' Same shape as the item version but per lot, using the lot bid value and no item column.
        For Each lote In glfDados.lstpregaoeletronicolotedto
            For Each lance In lote.ObterListaLances(False)
                With ObterDadosFornecedor(lance.scdempresa)
                    csLances.Insert()
                    csLances.FieldByName("Fornecedor").AsInteger = .Codigo
                    csLances.FieldByName("Nome").AsString = .Nome
                    csLances.FieldByName("Lance").AsCurrency = lance.dvllotelance
                    csLances.FieldByName("Lote").AsInteger = CInt(lote.scdlotelegado)
                End With
            Next
        Next

        Return csLances
    End Function

    ''' <summary>
    ''' Realiza a montagem do container de negociação por item.
    ''' </summary>
    ''' <param name="parFornecedores">Conteiner de Fornecedores</param>
    ''' <returns>Campos: Fornecedor (Integer), Nome (String), Lance (Integer), Lote (Integer), Item (Integer)</returns>
    Public Function funMontaNegociacaoPorItem(parFornecedores As clsContainer) As clsContainer
        Dim csNegociacao As clsContainer
        Dim sFornecedor As String

        sFornecedor = ""
        csNegociacao = New clsContainer

        csNegociacao.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csNegociacao.AddField("Nome", enuContainerDataType.ContainerDataTypeString)
        csNegociacao.AddField("Lance", enuContainerDataType.ContainerDataTypeInteger)
        csNegociacao.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csNegociacao.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)

        glfLances.OrderBy("cdLote,nrItem,dtLance")
        glfLances.MoveFirst()

        Do While Not glfLances.EOF
            ' Only rows flagged as negotiation are listed, in lot, item and date order.
            If glfLances.FieldByName("idNegociacao").AsInteger = 1 Then
                sFornecedor = ""

                If parFornecedores.Locate("Fornecedor", glfLances.FieldByName("cdFornecedor").AsInteger) Then
                    sFornecedor = parFornecedores.FieldByName("nome").AsString
                End If

                csNegociacao.Insert()

                csNegociacao.FieldByName("Fornecedor").AsInteger = glfLances.FieldByName("cdFornecedor").AsInteger
                csNegociacao.FieldByName("Nome").AsString = sFornecedor
                csNegociacao.FieldByName("Lance").AsCurrency = glfLances.FieldByName("vlUnitario").AsCurrency
                csNegociacao.FieldByName("Lote").AsInteger = glfLances.FieldByName("cdLote").AsInteger
                csNegociacao.FieldByName("Item").AsInteger = glfLances.FieldByName("nrItem").AsInteger
            End If
            glfLances.MoveNext()
        Loop

        Return csNegociacao
    End Function

    ''' <summary>
    ''' Monta container com a proposta por item.
    ''' </summary>
    ''' <returns>Campos: Lote (Integer), Item (Integer), Descrição (String), Fornecedor (Integer)</returns>
    Public Function funMontaNegociacaoPorItem_DescontoSobreTabela() As clsContainer
        Dim csResultado As New clsContainer


        csResultado.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Nome", enuContainerDataType.ContainerDataTypeString)
        csResultado.AddField("Lance", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)

        For Each item In glfDados.lstpregaoeletronicoitemdto
            ' Negotiation bids come from each serialized item, with names resolved through the
            ' supplier cache.
            For Each lance In item.ObterListaNegociacao
                With ObterDadosFornecedor(lance.scdempresa)
                    csResultado.Insert()
                    csResultado.FieldByName("Fornecedor").AsInteger = .Codigo
                    csResultado.FieldByName("Nome").AsString = .Nome
                    csResultado.FieldByName("Lance").AsCurrency = lance.dvllance
                    csResultado.FieldByName("Lote").AsInteger = CInt(item.scdlotelegado)
                    csResultado.FieldByName("Item").AsInteger = CInt(item.scditemlegado)
                End With
            Next
        Next
        Return csResultado
    End Function

    Public Function funMontaNegociacaoPorLote() As clsContainer
        Dim csResultado As New clsContainer

        csResultado.AddField("Fornecedor", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Nome", enuContainerDataType.ContainerDataTypeString)
        csResultado.AddField("Lance", enuContainerDataType.ContainerDataTypeInteger)
        csResultado.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)

        For Each lote In glfDados.lstpregaoeletronicolotedto
            ' Per-lot negotiation bids from glfDados, with the value taken from dvllotelance.
            For Each lance In lote.ObterListaNegociacao
                With ObterDadosFornecedor(lance.scdempresa)
                    csResultado.Insert()
                    csResultado.FieldByName("Fornecedor").AsInteger = .Codigo
                    csResultado.FieldByName("Nome").AsString = .Nome
                    csResultado.FieldByName("Lance").AsCurrency = lance.dvllotelance
                    csResultado.FieldByName("Lote").AsInteger = CInt(lote.scdlotelegado)
                End With
            Next
        Next
        Return csResultado
    End Function

    Public Function funMontaLote(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As clsContainer

        Dim csLote As clsContainer
        Dim csInfoLote As clsContainer
        Dim recordset As VBLibrary.DAORecordset

        csLote = New clsContainer()
        csInfoLote = New clsContainer

        csLote.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csLote.AddField("Descricao", enuContainerDataType.ContainerDataTypeString)

        csInfoLote.AddField("cdLote", enuContainerDataType.ContainerDataTypeInteger)

        ' Copies only the cdLote column of every bid and groups it, leaving one row per distinct
        ' lot in ascending order.
        csInfoLote.LoadFromContainer(glfLances, "", False)
        csInfoLote.GroupBy("cdLote", False)
        csInfoLote.OrderBy("cdLote")

        csInfoLote.MoveFirst()
        Do While Not csInfoLote.EOF

            'Descrição do Lote
            If Not supCreateRecordset("SELECT TOP 1 NMLOTE FROM ITEMOBJETO" & " WHERE NRPROCESSO = " & parNrProcesso & " AND CDTIPOPROCESSO = " & parcdTipoProcesso & " AND DTANOPROCESSO = " & pardtAnoProcesso & " AND LOTE = " & csInfoLote.FieldByName("cdLote").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, recordset) Then
                ' If the recordset cannot be created the function leaves before its result is
                ' assigned, so the caller receives Nothing rather than a partial list.
                Exit Function
            End If

            csLote.Insert()
            csLote.FieldByName("Lote").AsInteger = csInfoLote.FieldByName("cdLote").AsInteger
            ' The lot name comes from the first ItemObjeto row of that lot in the given process.
            csLote.FieldByName("Descricao").AsString = recordset("nmLote").Value
            csInfoLote.MoveNext()
        Loop

        funMontaLote = csLote

    End Function
    Public Function funMontaLoteItem() As clsContainer

        Dim csLote As clsContainer
        Dim csInfoLote As clsContainer
        Dim recordset As VBLibrary.DAORecordset

        csLote = New clsContainer()
        csInfoLote = New clsContainer

        csLote.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csLote.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)
        csLote.AddField("Descricao", enuContainerDataType.ContainerDataTypeString)

        ' Sorting before the copy makes the grouped list follow lot and item order; it also
        ' reorders the shared glfLances.
        glfLances.OrderBy("cdLote,nrItem,dtLance")

        csInfoLote.AddField("cdLote", enuContainerDataType.ContainerDataTypeInteger)
        csInfoLote.AddField("nrItem", enuContainerDataType.ContainerDataTypeInteger)
        csInfoLote.AddField("cdMaterial", enuContainerDataType.ContainerDataTypeInteger)

        csInfoLote.LoadFromContainer(glfLances, "", False)

        ' One row per distinct lot, item and material combination among the bids.
        csInfoLote.GroupBy("cdLote,nrItem,cdMaterial", False)

        csInfoLote.MoveFirst()
        Do While Not csInfoLote.EOF
            'Descrição do Item
            If Not supCreateRecordset("SELECT DSMATERIAL FROM PRODUTO" & " WHERE CDMATERIAL = " & csInfoLote.FieldByName("cdMaterial").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, recordset) Then
                Exit Function
            End If

            csLote.Insert()
            csLote.FieldByName("Lote").AsInteger = csInfoLote.FieldByName("cdLote").AsInteger
            csLote.FieldByName("Item").AsInteger = csInfoLote.FieldByName("nrItem").AsInteger
            ' The description is read from Produto by the grouped material code.
            csLote.FieldByName("Descricao").AsString = recordset("dsMaterial").Value

            csInfoLote.MoveNext()
        Loop

        funMontaLoteItem = csLote

    End Function

    ''' <summary>
    ''' Monta container com a proposta por item.
    ''' </summary>
    ''' <returns>Campos: Lote (Integer), Item (Integer), Descrição (String), Fornecedor (Integer)</returns>
    Public Function funMontaLoteItem_DescontoSobreTabela() As clsContainer
        Dim csLote = New clsContainer()

        csLote.AddField("Lote", enuContainerDataType.ContainerDataTypeInteger)
        csLote.AddField("Item", enuContainerDataType.ContainerDataTypeInteger)
        csLote.AddField("Descricao", enuContainerDataType.ContainerDataTypeString)

        ' One row per serialized item without grouping, each with its own price table description
        ' query.
        For Each item In glfDados.lstpregaoeletronicoitemdto
            csLote.Insert()
            csLote.FieldByName("Lote").AsInteger = CInt(item.scdlotelegado)
            csLote.FieldByName("Item").AsInteger = CInt(item.scditemlegado)
            csLote.FieldByName("Descricao").AsString = clsSQL.LerValorAsString($"select ds_Tabela from Tabela_Preco where cd_Tabela={item.ObterCodigoTabela}")
        Next

        Return csLote
    End Function

    Public Function getRetornoFornecedores() As clsContainer
        ' Returns the container filled by subTraduzirRetorno, which is Nothing before that call.
        getRetornoFornecedores = glfFornecedores
    End Function

    Public Function getRetornoLances() As clsContainer
        ' Returns the bid container, in whatever order the last sorting method left it.
        getRetornoLances = glfLances
    End Function

    ''' <summary>
    ''' Flags the trailing run of bids as negotiation. Sort by lot, item and date, take the supplier
    ''' of the last row, then walk upward; each earlier row of the same supplier on parLote and
    ''' parNrItem that is not a proposal marks the row just below it. Example for one item: A
    ''' proposal, B proposal, B bid, A bid, A bid. Row 4 matches and marks row 5, row 3 is B and
    ''' stops, so only the last bid is flagged.
    ''' </summary>
    Private Sub subDefineNegociacao(cLances As clsContainer, parLote As Integer, parNrItem As Integer)
        ' SaveIndex and LoadIndex bracket the reordering and scanning, so the cursor position
        ' saved here is put back at the end.
        cLances.SaveIndex()
        cLances.OrderBy("cdLote,nrItem,dtLance")
        cLances.MoveLast()

        Dim cdFornecedorAtual As Integer

        cdFornecedorAtual = cLances.FieldByName("cdFornecedor").AsInteger

        cLances.MovePrevious()


        'Lógica:

        'Procura todos os registros do Fornecedor no Lote/Item a partir do último lance dado
        'subindo até o primeiro registro encontrado cuja proposta que não está marcado
        'e marca todo os lances dele como negociação


        Do While cLances.Index > 1
            ' Leaving the lot and item, or hitting another supplier or a proposal, ends the walk.
            ' The earliest bid of the trailing run therefore stays unflagged.
            If cLances.FieldByName("cdLote").AsInteger = parLote And _
               cLances.FieldByName("nrItem").AsInteger = parNrItem Then
                If (cdFornecedorAtual = cLances.FieldByName("cdFornecedor").AsInteger) And (cLances.FieldByName("idProposta").AsInteger = 0) Then
                    cLances.MoveNext()
                    cLances.FieldByName("idNegociacao").AsInteger = 1

                    cLances.MovePrevious()
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If

            cLances.MovePrevious()
        Loop

        cLances.LoadIndex()

    End Sub

    ''' <summary>
    ''' For each known supplier, the earliest bid on parLote and parNrItem, after ordering by date,
    ''' gets idProposta = 1. Suppliers without a bid there are skipped. For example, bids at 10:00
    ''' and 10:05 by the same supplier flag only the 10:00 row.
    ''' </summary>
    Private Sub subDefinePropostas(cFornecedores As clsContainer, cLances As clsContainer, parLote As Integer, parNrItem As Integer)
        cFornecedores.SaveIndex()
        cLances.SaveIndex()

        cLances.OrderBy("cdLote,nrItem,dtLance")
        cLances.MoveFirst()

        cFornecedores.MoveFirst()

        Do While Not cFornecedores.EOF
            ' The bid cursor is rewound before every search so each LocateWhere starts from the
            ' earliest row rather than from the previous match.
            cLances.MoveFirst()
            If cLances.LocateWhere(" cdFornecedor = " & cFornecedores.FieldByName("cdFornecedor").AsInteger & " AND cdLote = " & parLote & " AND nrItem = " & parNrItem, True) Then
                cLances.FieldByName("idProposta").AsInteger = 1
            End If
            cFornecedores.MoveNext()
        Loop

        cFornecedores.LoadIndex()
        cLances.LoadIndex()

    End Sub

End Class
