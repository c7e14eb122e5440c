' Builds the contract-instrument timeline tree from the rows of glfInstrumentosContratuais,
' nesting each event under year, month and day nodes taken from its Data field. A first pass over
' the container writes a running number into an added SequenciaNodes column. A second pass builds
' the nodes and uses that number to keep every event key distinct. Each event's key and caption
' are chosen from its TpEvento value, and a second selection on the same value hangs detail nodes
' under it, some only when global flags or the state code of glbPrefeitura allow. For addenda in
' PR the types are read from the database. Any error is shown in a message box, and the cursor is
' put back to normal at the end.
Imports SULibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRO
Imports SULibrary.modSUWRK
Imports LC.Comum
Imports [AS].Comum
Imports VBLibrary
Imports VBLibrary.VBCompatibility
Imports VBLibrary.VB6Compatibility
Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Rebuilds tvwInstrumentoContratual from scratch on each call by reading
    ''' glfInstrumentosContratuais from its first row to EOF, so the container must already hold the
    ''' rows to show. The container's cursor is left at EOF afterwards.
    ''' </summary>
    Private Sub subMoveDadosTreeview()
        Try
            ' strANO, strMES and strDIA hold the keys of the last year, month and day nodes
            ' created. A new grouping node is added only when the current row's key differs from
            ' them, so the grouping matches the dates only when rows arrive ordered by Data.
            Dim strANO As String = String.Empty
            Dim strMES As String = String.Empty
            Dim strDIA As String = String.Empty
            Dim strChave As String = String.Empty
            ' strChave and strValor are set by the first Select Case for each row and then reused
            ' as the parent key of that row's detail nodes. A TpEvento that matches no case leaves
            ' them as they were after the previous row.
            Dim strValor As String = "String.Empty"

            ' The hourglass is shown for the whole build. The Finally block restores the default
            ' pointer even when an exception has been caught.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Clearing first means every key added below goes into an empty collection, so the
            ' year, month, day and event keys only need to be unique within this one build.
            tvwInstrumentoContratual.Nodes.Clear()
            Dim intCount As Integer = 0
            Dim strTXTANO As String = String.Empty
            Dim strTXTMES As String = String.Empty
            Dim strTXTDIA As String = String.Empty

            ' With no rows the tree gets a single top-level node keyed "N" that carries the
            ' message, and no grouping is built.
            If glfInstrumentosContratuais.Count = 0 Then
                tvwInstrumentoContratual.Nodes.Add(Nothing, 2, "N", "Processo não possui instrumentos contratuais", 0, 0)
            Else
                ' Adds the SequenciaNodes column before numbering. The values it receives, from 1
                ' for the first row up to Count for the last, are appended to every event key
                ' later. This lets two rows with the same type and document number still produce
                ' different node keys.
                glfInstrumentosContratuais.AddField("SequenciaNodes", CType(4, SULibrary.enuContainerDataType))
                glfInstrumentosContratuais.MoveFirst()
                ' First pass: visits each row once and writes the running counter into it, so with
                ' three rows the values are 1, 2 and 3 in row order.
                Do While (Not glfInstrumentosContratuais.EOF)
                    intCount += 1
                    glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger = intCount
                    glfInstrumentosContratuais.MoveNext()
                Loop
                ' The numbering pass leaves the cursor at EOF, so it must return to the first row
                ' here or the build loop would not run at all.
                glfInstrumentosContratuais.MoveFirst()
                Do While (Not glfInstrumentosContratuais.EOF)
                    ' The year key is "A#" plus the year of Data, so a date in 2023 gives
                    ' "A#2023". The A, B and C prefixes keep year, month and day keys from ever
                    ' colliding with one another.
                    strTXTANO = "A#" & Year(CDate(glfInstrumentosContratuais.FieldByName("Data").AsString))
                    If Not strANO = strTXTANO Then
                        strANO = strTXTANO
                        ' Year nodes are added at the top level with no relative and labelled with
                        ' the bare year, then expanded and made bold. Later month nodes use strANO
                        ' as their parent key.
                        tvwInstrumentoContratual.Nodes.Add(Nothing, 2, strANO, Year(CDate(glfInstrumentosContratuais.FieldByName("Data").AsString)), 0, 0).Expanded = True
                        tvwInstrumentoContratual.Nodes(strANO).Bold = True
                    End If
                    ' The month key joins the month number and the year with no separator. For
                    ' example, March 2023 gives "B#32023" and December 2023 gives "B#122023", so
                    ' the same month in another year gets its own node.
                    strTXTMES = "B#" & Month(CDate(glfInstrumentosContratuais.FieldByName("Data").AsString)) & Year(CDate(glfInstrumentosContratuais.FieldByName("Data").AsString))
                    If Not strMES = strTXTMES Then
                        strMES = strTXTMES
                        ' The month node goes under the current year node and is labelled with the
                        ' name funRetornaMes returns for the month number. It is then made bold
                        ' and expanded.
                        Dim nodMES As VB6Node = tvwInstrumentoContratual.Nodes.Add(strANO, 4, strMES, funRetornaMes(CShort(Month(CDate(glfInstrumentosContratuais.FieldByName("Data").AsString)))), 0, 0)
                        tvwInstrumentoContratual.Nodes(strMES).Bold = True
                        nodMES.Expanded = True
                    End If
                    ' The day key is "C#" plus Data formatted with the "dd/mm/yyyy" pattern. The
                    ' same formatted text becomes the day node's label in the Add below.
                    strTXTDIA = "C#" & VB6Methods.Format6(glfInstrumentosContratuais.FieldByName("Data").AsString, "dd/mm/yyyy", 0, 0)
                    If Not strDIA = strTXTDIA Then
                        strDIA = strTXTDIA
                        ' Day nodes hang under the month node held in strMES, so a day always sits
                        ' under the month and year computed from the same row.
                        tvwInstrumentoContratual.Nodes.Add(strMES, 4, strDIA, VB6Methods.Format6(glfInstrumentosContratuais.FieldByName("Data").AsString, "dd/mm/yyyy", 0, 0), 0, 0).Expanded = True
                        tvwInstrumentoContratual.Nodes(strDIA).Bold = True
                    End If
                    ' TpEvento is read as text and compared with the enuTipoEventoContrato
                    ' members. Each branch builds strChave from the type value and identifying
                    ' fields joined by "@", ending in SequenciaNodes, and builds strValor as the
                    ' caption.
                    Dim strTXTCHAVE As String = glfInstrumentosContratuais.FieldByName("TpEvento").AsString
                    Select Case strTXTCHAVE
                        ' Example: an addendum row with nrTermoAditivo 2, CNT_TERMOADITIVO 15 and
                        ' SequenciaNodes 7 gets the Aditamento value followed by "@2@15@7" as its
                        ' key. Its caption is "Aditivo: 2 - Contrato: 15".
                        Case enuTipoEventoContrato.Aditamento
                            strChave = enuTipoEventoContrato.Aditamento & "@" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & "@" & glfInstrumentosContratuais.FieldByName(CNT_TERMOADITIVO).AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Aditivo: " & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & " - Contrato: " & glfInstrumentosContratuais.FieldByName(CNT_TERMOADITIVO).AsString
                        ' This key starts with the Aditamento value, the same prefix plain addenda
                        ' use. The trailing SequenciaNodes still keeps the keys apart, and the
                        ' detail pass below selects on the row's own TpEvento.
                        Case enuTipoEventoContrato.AditamentoAta
                            strChave = enuTipoEventoContrato.Aditamento & "@" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & "@" & glfInstrumentosContratuais.FieldByName(CNT_TERMOADITIVO).AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Aditivo: " & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & " - Ata: " & glfInstrumentosContratuais.FieldByName(CNT_TERMOADITIVO).AsString
                        ' Keys for both kinds of pedido de empenho carry only the PedidoEmpenho
                        ' number and the sequence number.
                        Case enuTipoEventoContrato.PedidoEmpenho
                            strChave = enuTipoEventoContrato.PedidoEmpenho & "@" & glfInstrumentosContratuais.FieldByName("PedidoEmpenho").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Pedido de Empenho: " & glfInstrumentosContratuais.FieldByName("PedidoEmpenho").AsString
                        Case enuTipoEventoContrato.PedidoEmpenhoComplementar
                            strChave = enuTipoEventoContrato.PedidoEmpenhoComplementar & "@" & glfInstrumentosContratuais.FieldByName("PedidoEmpenho").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Pedido de Empenho Complementar: " & glfInstrumentosContratuais.FieldByName("PedidoEmpenho").AsString
                        Case enuTipoEventoContrato.Contrato
                            strChave = enuTipoEventoContrato.Contrato & "@" & glfInstrumentosContratuais.FieldByName(CNT_CONTRATO).AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Contrato: " & glfInstrumentosContratuais.FieldByName(CNT_CONTRATO).AsString
                        Case enuTipoEventoContrato.CartaContrato
                            strChave = enuTipoEventoContrato.CartaContrato & "@" & glfInstrumentosContratuais.FieldByName(CNT_CARTACONTRATO).AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Carta Contrato: " & glfInstrumentosContratuais.FieldByName(CNT_CARTACONTRATO).AsString
                        Case enuTipoEventoContrato.Publicacao
                            ' Publication keys place the Seq field before the published document
                            ' field, and the captions append MeioDivulgacao after " - ".
                            strChave = enuTipoEventoContrato.Publicacao & "@" & glfInstrumentosContratuais.FieldByName("Seq").AsString & "@" & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Publicação de Contrato: " & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & " - " & glfInstrumentosContratuais.FieldByName("MeioDivulgacao").AsString
                        Case enuTipoEventoContrato.PublicacaoCartaContrato
                            strChave = enuTipoEventoContrato.PublicacaoCartaContrato & "@" & glfInstrumentosContratuais.FieldByName("Seq").AsString & "@" & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Publicação de Carta Contrato: " & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & " - " & glfInstrumentosContratuais.FieldByName("MeioDivulgacao").AsString
                        Case enuTipoEventoContrato.PublicacaoAditamento
                            ' Addendum publication keys carry Seq, PublicacaoContrato and
                            ' nrTermoAditivo, then the sequence number. The caption lists the
                            ' addendum number first and the contract second.
                            strChave = enuTipoEventoContrato.PublicacaoAditamento & "@" & glfInstrumentosContratuais.FieldByName("Seq").AsString & "@" & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & "@" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Publicação de Aditivo: " & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & " - Contrato: " & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & " - " & glfInstrumentosContratuais.FieldByName("MeioDivulgacao").AsString
                        Case enuTipoEventoContrato.AtaRegistroPreco
                            strChave = enuTipoEventoContrato.AtaRegistroPreco & "@" & glfInstrumentosContratuais.FieldByName("NrAta").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "ATA: " & glfInstrumentosContratuais.FieldByName("nrAta").AsString
                        Case enuTipoEventoContrato.PublicacaoAta
                            strChave = enuTipoEventoContrato.PublicacaoAta & "@" & glfInstrumentosContratuais.FieldByName("Seq").AsString & "@" & glfInstrumentosContratuais.FieldByName("ATA").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Publicação de Ata: " & glfInstrumentosContratuais.FieldByName("ATA").AsString & " - " & glfInstrumentosContratuais.FieldByName("MeioDivulgacao").AsString
                        Case enuTipoEventoContrato.PublicacaoAditamentoAta
                            strChave = enuTipoEventoContrato.PublicacaoAditamentoAta & "@" & glfInstrumentosContratuais.FieldByName("Seq").AsString & "@" & glfInstrumentosContratuais.FieldByName("ATA").AsString & "@" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Publicação de Aditivo: " & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString & " - Ata: " & glfInstrumentosContratuais.FieldByName("ATA").AsString & " - " & glfInstrumentosContratuais.FieldByName("MeioDivulgacao").AsString
                        ' AutorizacaoCompras and OrdemExecucaoServicos both take their number from
                        ' the AUTORIZACAOCOMPRA field and differ only in the type prefix and the
                        ' caption.
                        Case enuTipoEventoContrato.AutorizacaoCompras
                            strChave = enuTipoEventoContrato.AutorizacaoCompras & "@" & glfInstrumentosContratuais.FieldByName("AUTORIZACAOCOMPRA").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Autorização de Compras: " & glfInstrumentosContratuais.FieldByName("AUTORIZACAOCOMPRA").AsString
                        Case enuTipoEventoContrato.OrdemExecucaoServicos
                            strChave = enuTipoEventoContrato.OrdemExecucaoServicos & "@" & glfInstrumentosContratuais.FieldByName("AUTORIZACAOCOMPRA").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Ordem de Execução de Serviços: " & glfInstrumentosContratuais.FieldByName("AUTORIZACAOCOMPRA").AsString
                        Case enuTipoEventoContrato.Rescisao
                            strChave = enuTipoEventoContrato.Rescisao & "@" & glfInstrumentosContratuais.FieldByName("RESCISAO").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Rescisão de Contrato: " & glfInstrumentosContratuais.FieldByName("RESCISAO").AsString
                        Case enuTipoEventoContrato.PublicacaoRescisao
                            strChave = enuTipoEventoContrato.PublicacaoRescisao & "@" & glfInstrumentosContratuais.FieldByName("Seq").AsString & "@" & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Publicação de Rescisão Contratual: " & glfInstrumentosContratuais.FieldByName("PublicacaoContrato").AsString & " - " & glfInstrumentosContratuais.FieldByName("MeioDivulgacao").AsString
                        ' For Reajuste, the key's shape depends on
                        ' glfProcesso.IsChamamentoPublicoCredenciamento. The detail pass checks
                        ' the same flag, so the key and its child nodes stay consistent.
                        Case enuTipoEventoContrato.Reajuste
                            ' In this case the key is just the type and the sequence number, and
                            ' the caption is fixed text with no document number.
                            If glfProcesso.IsChamamentoPublicoCredenciamento Then
                                strChave = enuTipoEventoContrato.Reajuste & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                                strValor = "Manutenção do Valor de Referência"
                            Else
                                ' Otherwise the key uses the AUTORIZACAO and CONTRATO fields. The
                                ' caption writes the authorization as number/year using
                                ' DTANOAUTORIZACAO, for example "Reajuste de Contrato: 4/2023 -
                                ' Contrato: 15".
                                strChave = enuTipoEventoContrato.Reajuste & "@" & glfInstrumentosContratuais.FieldByName("AUTORIZACAO").AsString & "@" & glfInstrumentosContratuais.FieldByName("CONTRATO").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                                strValor = "Reajuste de Contrato: " & glfInstrumentosContratuais.FieldByName("AUTORIZACAO").AsString & "/" & glfInstrumentosContratuais.FieldByName("DTANOAUTORIZACAO").AsString & " - Contrato: " & glfInstrumentosContratuais.FieldByName("CONTRATO").AsString
                            End If
                        ' Suspension and cancellation both read NR_SUSPENSAO and SUSPENSAO, and
                        ' only the type prefix and the caption wording separate them.
                        Case enuTipoEventoContrato.SuspensaoContrato
                            strChave = enuTipoEventoContrato.SuspensaoContrato & "@" & glfInstrumentosContratuais.FieldByName("NR_SUSPENSAO").AsString & "@" & glfInstrumentosContratuais.FieldByName("SUSPENSAO").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Suspensão de Contrato: " & glfInstrumentosContratuais.FieldByName("NR_SUSPENSAO").AsString & " - Contrato: " & glfInstrumentosContratuais.FieldByName("SUSPENSAO").AsString
                        Case enuTipoEventoContrato.CancelamentoContrato
                            strChave = enuTipoEventoContrato.CancelamentoContrato & "@" & glfInstrumentosContratuais.FieldByName("NR_SUSPENSAO").AsString & "@" & glfInstrumentosContratuais.FieldByName("SUSPENSAO").AsString & "@" & glfInstrumentosContratuais.FieldByName("SequenciaNodes").AsInteger
                            strValor = "Cancelamento de Contrato: " & glfInstrumentosContratuais.FieldByName("NR_SUSPENSAO").AsString & " - Contrato: " & glfInstrumentosContratuais.FieldByName("SUSPENSAO").AsString
                    End Select
                    ' Each event node becomes a child of the current day node and is keyed by
                    ' strChave, so the detail nodes below can name it as their parent.
                    tvwInstrumentoContratual.Nodes.Add(strDIA, 4, strChave, strValor, 0, 0)
                    ' Reads the node back by position, treating the last node in the collection as
                    ' the one just added. It stores the container's current row index on that
                    ' node's Tag, tying the node to its source row.
                    tvwInstrumentoContratual.Nodes(tvwInstrumentoContratual.Nodes.Count).Tag = glfInstrumentosContratuais.Index

                    ' Detalhe dos Nodos dos Instrumentos Contratuais.
                    Dim strCHVANT As String = glfInstrumentosContratuais.FieldByName("TpEvento").AsString
                    ' The second selection on the same TpEvento adds detail nodes under the event
                    ' node. Each child key is strChave plus a short suffix such as "F" or "V",
                    ' which stays unique because strChave is unique. Types with no branch here get
                    ' no details.
                    Select Case strCHVANT
                        ' For a pedido de empenho, Fornecedor, Valor (through funFormataValor),
                        ' Despesa, UG Despesa and Fonte are added every time. The CP and Aplicação
                        ' lines depend on the flags tested below.
                        Case enuTipoEventoContrato.PedidoEmpenho
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("Valor").AsString), 0, 0)
                            ' The Empenho CP and reserve number lines appear only when
                            ' glfIntegraCP is exactly "S". An empty nrEmpenhoCP is shown as "Não
                            ' Emitido".
                            If glfIntegraCP = "S" Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "CP", "Empenho CP: " & If(String.IsNullOrEmpty(glfInstrumentosContratuais.FieldByName("nrEmpenhoCP").AsString), "Não Emitido", glfInstrumentosContratuais.FieldByName("nrEmpenhoCP").AsString), 0, 0)
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "RE", "Num. Reserva: " & glfInstrumentosContratuais.FieldByName("nrReservaSaldoCP").AsString, 0, 0)
                            End If
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DE", "Despesa: " & glfInstrumentosContratuais.FieldByName("dsDespesa").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UDE", "UG Despesa: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestoraDespesa").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "FO", "Fonte: " & glfInstrumentosContratuais.FieldByName("cdFonteRecurso").AsString & " - " & glfInstrumentosContratuais.FieldByName("DSFONTERECURSO").AsString, 0, 0)
                            ' The Aplicação node, with code plus name, appears only when
                            ' glbUsaAudesp is non-zero.
                            If glbUsaAudesp <> 0 Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "AP", "Aplicação: " & glfInstrumentosContratuais.FieldByName("cdAplicacao").AsString & " - " & glfInstrumentosContratuais.FieldByName("NMAPLICACAO").AsString, 0, 0)
                            End If
                        ' Same details as a plain pedido de empenho, preceded by a node showing
                        ' PedidoEmpenhoPai.
                        Case enuTipoEventoContrato.PedidoEmpenhoComplementar
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "P", "Pedido de Empenho Pai: " & glfInstrumentosContratuais.FieldByName("PedidoEmpenhoPai").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("Valor").AsString), 0, 0)
                            If glfIntegraCP = "S" Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "CP", "Empenho CP: " & If(String.IsNullOrEmpty(glfInstrumentosContratuais.FieldByName("nrEmpenhoCP").AsString), "Não Emitido", glfInstrumentosContratuais.FieldByName("nrEmpenhoCP").AsString), 0, 0)
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "RE", "Num. Reserva: " & glfInstrumentosContratuais.FieldByName("nrReservaSaldoCP").AsString, 0, 0)
                            End If
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DE", "Despesa: " & glfInstrumentosContratuais.FieldByName("dsDespesa").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UDE", "UG Despesa: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestoraDespesa").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "FO", "Fonte: " & glfInstrumentosContratuais.FieldByName("cdFonteRecurso").AsString & " - " & glfInstrumentosContratuais.FieldByName("DSFONTERECURSO").AsString, 0, 0)
                            If glbUsaAudesp <> 0 Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "AP", "Aplicação: " & glfInstrumentosContratuais.FieldByName("cdAplicacao").AsString & " - " & glfInstrumentosContratuais.FieldByName("NMAPLICACAO").AsString, 0, 0)
                            End If
                        ' Contract details are UG, Fornecedor, Valor, Vigência and the
                        ' CNT_TERMOADITIVO field, all added unconditionally.
                        Case enuTipoEventoContrato.Contrato
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString), 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "VI", "Vigência: " & CStr(glfInstrumentosContratuais.FieldByName("vigencia").AsString), 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "TA", "Termo Aditivo: " & glfInstrumentosContratuais.FieldByName(CNT_TERMOADITIVO).AsString, 0, 0)
                        Case enuTipoEventoContrato.CartaContrato
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                        Case enuTipoEventoContrato.Aditamento
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            ' Only the exact text "0" is shown as "Não informado". Any other text,
                            ' including a zero written another way, goes through funFormataValor.
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & If(glfInstrumentosContratuais.FieldByName("valor").AsString = "0", "Não informado", funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString)), 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DT", "Data de Expiração: " & CStr(glfInstrumentosContratuais.FieldByName("dtExpiracao").AsString), 0, 0)
                            ' Não informar esse tto como obrigatório.
                            If glbPrefeitura.sgUF = "SC" Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "SC", "Número Termo Aditivo TCE/SC: " & CStr(glfInstrumentosContratuais.Fields("TERMO_ADITIVO_FENRETEC").AsString), 0, 0)
                            End If
                            ' The addendum type node depends on the state code. MG shows
                            ' TipoAditivo from the row, or "Não informado" when it is empty. PR
                            ' reads the types from the database. Other states add no type node.
                            ' The SC node above is added on its own test, before this one.
                            If glbPrefeitura.sgUF = "MG" Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "TAD", "Tipo: " & If(String.IsNullOrEmpty(glfInstrumentosContratuais.FieldByName("TipoAditivo").AsString), "Não informado", glfInstrumentosContratuais.FieldByName("TipoAditivo").AsString), 0, 0)
                            ElseIf glbPrefeitura.sgUF = "PR" Then
                                ' The query is assembled in the shared glbSQL string. It joins the
                                ' addendum-type link table to TERMOADITIVOTCE on the country and
                                ' state of glbPrefeitura. It filters by the row's instrument year,
                                ' instrument number, addendum number and unidade gestora, each
                                ' concatenated as text.
                                glbSQL = " SELECT TAT.dsTermoAditivo"
                                glbSQL &= " ,TAT.cdTermoAditivoTCE"
                                glbSQL &= " FROM TERMOADITIVOxTIPOADITIVO TATA"
                                glbSQL &= " INNER JOIN TERMOADITIVOTCE TAT ON TAT.cdPais = " & glbPrefeitura.cdPais
                                glbSQL &= "   AND TAT.cdUF = " & glbPrefeitura.cdUF
                                glbSQL &= "   AND TAT.cdTermoAditivoTCE = TATA.cdTermoAditivoTCE"
                                glbSQL &= " Where TATA.dtAnoInstrumentoContratual = " & glfInstrumentosContratuais.FieldByName("dtAnoInstrumentoContratual").AsString
                                glbSQL &= "   AND TATA.nrInstrumentoContratual = " & glfInstrumentosContratuais.FieldByName("nrInstrumentoContratual").AsString
                                glbSQL &= "   AND TATA.nrTermoAditivo = " & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsString
                                glbSQL &= "   AND TATA.cdUnidadeGestora = " & glfInstrumentosContratuais.FieldByName("cdUnidadeGestora").AsString
                                Dim rsoRegistro As DAORecordset = Nothing
                                ' When supCreateRecordset reports failure, no type node is added
                                ' and the build carries on with the next row.
                                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, rsoRegistro) Then
                                    Do While (Not rsoRegistro.EOF)
                                        ' Adds one child per returned type, keyed "DSA" plus
                                        ' cdTermoAditivoTCE, so an addendum linked to several
                                        ' types shows several "Tipo:" lines.
                                        tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DSA" & rsoRegistro("cdTermoAditivoTCE").Value, "Tipo: " & rsoRegistro("dsTermoAditivo").Value, 0, 0)
                                        rsoRegistro.MoveNext()
                                    Loop
                                    ' The recordset is closed only on the branch where it was
                                    ' created, after the loop reaches EOF.
                                    rsoRegistro.Close()
                                End If
                            End If
                        ' For ata addenda, the type comes straight from the row's
                        ' cdTermoAditivoTCE and dsTermoAditivo. It uses the same "DSA" key pattern
                        ' as the PR query but produces a single node.
                        Case enuTipoEventoContrato.AditamentoAta
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & If(glfInstrumentosContratuais.FieldByName("valor").AsString = "0", "Não informado", funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString)), 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DT", "Data de Expiração: " & CStr(glfInstrumentosContratuais.FieldByName("dtExpiracao").AsString), 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DSA" & CStr(glfInstrumentosContratuais.FieldByName("cdTermoAditivoTCE").AsString), "Tipo: " & CStr(glfInstrumentosContratuais.FieldByName("dsTermoAditivo").AsString), 0, 0)
                        Case enuTipoEventoContrato.Publicacao
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString), 0, 0)
                        Case enuTipoEventoContrato.PublicacaoCartaContrato
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                        Case enuTipoEventoContrato.PublicacaoAditamento
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString), 0, 0)
                        ' Fornecedor and Valor are added together only when dsFornecedor is not
                        ' empty. Vigência is added only when present, and the CNT_TERMOADITIVO
                        ' line is added every time.
                        Case enuTipoEventoContrato.AtaRegistroPreco
                            If Not String.IsNullOrEmpty(glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString) Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString), 0, 0)
                            End If
                            If Not String.IsNullOrEmpty(glfInstrumentosContratuais.FieldByName("vigencia").AsString) Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "VI", "Vigência: " & glfInstrumentosContratuais.FieldByName("vigencia").AsString, 0, 0)
                            End If
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "TA", "Termo Aditivo: " & glfInstrumentosContratuais.FieldByName(CNT_TERMOADITIVO).AsString, 0, 0)
                        ' Ata publications show only the supplier, and only when it is not empty.
                        Case enuTipoEventoContrato.PublicacaoAta
                            If Not String.IsNullOrEmpty(glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString) Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            End If
                        Case enuTipoEventoContrato.PublicacaoAditamentoAta
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString), 0, 0)
                        Case enuTipoEventoContrato.AutorizacaoCompras
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString), 0, 0)
                            ' Purchase authorizations show "Não Informado" for an empty
                            ' LocalEntrega. Service orders in the next branch show the raw value
                            ' even when it is empty.
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "LE", "Local de Entrega: " & If(String.IsNullOrEmpty(glfInstrumentosContratuais.FieldByName("LocalEntrega").AsString), "Não Informado", glfInstrumentosContratuais.FieldByName("LocalEntrega").AsString), 0, 0)
                        Case enuTipoEventoContrato.OrdemExecucaoServicos
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("valor").AsString), 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "LE", "Local de Entrega: " & glfInstrumentosContratuais.FieldByName("LocalEntrega").AsString, 0, 0)
                        Case enuTipoEventoContrato.Rescisao
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            ' dsMotivo goes through funFormataValor here, as it does in the motive
                            ' and type lines below, the same as money values.
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DSMV", "Descrição: " & funFormataValor(glfInstrumentosContratuais.FieldByName("dsMotivo").AsString), 0, 0)
                        Case enuTipoEventoContrato.PublicacaoRescisao
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                        ' Credenciamento readjustments get only the value node, matching their key
                        ' that carries no document numbers. Other readjustments add supplier,
                        ' value, TIPO and dsMotivo.
                        Case enuTipoEventoContrato.Reajuste
                            If glfProcesso.IsChamamentoPublicoCredenciamento Then
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("VALORREAJUSTE").AsString), 0, 0)
                            Else
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "V", "Valor: " & funFormataValor(glfInstrumentosContratuais.FieldByName("VALORREAJUSTE").AsString), 0, 0)
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DSTP", "Tipo: " & funFormataValor(glfInstrumentosContratuais.FieldByName("TIPO").AsString), 0, 0)
                                tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DSMV", "Motivo: " & funFormataValor(glfInstrumentosContratuais.FieldByName("dsMotivo").AsString), 0, 0)
                            End If
                        Case enuTipoEventoContrato.SuspensaoContrato
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DSMV", "Motivo: " & funFormataValor(glfInstrumentosContratuais.FieldByName("dsMotivo").AsString), 0, 0)
                        Case enuTipoEventoContrato.CancelamentoContrato
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "UG", "UG: " & glfInstrumentosContratuais.FieldByName("dsUnidadeGestora").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "F", "Fornecedor: " & glfInstrumentosContratuais.FieldByName("dsFornecedor").AsString, 0, 0)
                            tvwInstrumentoContratual.Nodes.Add(strChave, 4, strChave & "DSMV", "Motivo: " & funFormataValor(glfInstrumentosContratuais.FieldByName("dsMotivo").AsString), 0, 0)
                    End Select
                    ' Moves to the next row only after both selections, so a row's key and its
                    ' details are always built from the same row.
                    glfInstrumentosContratuais.MoveNext()
                Loop
            End If
        Catch objException As System.Exception
            ' Any exception stops the build where it is and leaves the nodes added so far in the
            ' tree. The message shown is the one supRetornaErroTraduzido builds from Err.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            ' Runs both on normal completion and after the error message box, restoring the
            ' pointer set at the start.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
End Class
