' Turns the ItensEmpenho rows of the movement that snpMovimento is positioned on into rows of the
' NotaAImprimir table, each carrying a form field's value plus the page, line and column where it
' goes. MontaItensGerador reads the items twice. The first pass only measures how many wrapped
' lines each description takes and counts the pages the item area will fill. The second pass walks
' snpConfiguracaoFormulario for field codes 25 to 30 and inserts one row per field per item, and
' one row per wrapped description line. snpMovimento and snpConfiguracaoFormulario must already be
' open, and locComprimentoLinha, locDtPedido, locUGConfigFormulario, glbSequenciaNota and
' glfOrdemPagto must be set before the call. locNrPaginas, locvlCampo and locDsConstante are
' module-level and are overwritten here; when items spill over pages, page-number label rows come
' from the configuration row with field code 356.
Imports System.Data.OleDb
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados.Impressoras
Imports GARMETIX.Financeira.Dados.Impressoras.DefinicoesImpressao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio.ConfiguracaoFormulario
Imports GARMETIX.Financeira.CP.Dominio
Partial Public Module modImpNota

    ''' <summary>
    ''' Returns True when every item row was written, or when the movement has no items. It returns
    ''' False when the item query fails, an insert fails or a duplicate field position is found;
    ''' only the duplicate case sets glbRetorno. parNrLinhasItens is how many item lines fit on one
    ''' page. Rows inserted before a failure are not removed anywhere in this function.
    ''' </summary>
    Private Function MontaItensGerador(ByVal paridFormulario As Short, ByVal parNrLinhasItens As Short) As Boolean

        Dim rtItens As DAORecordset
        Dim rtConf As DAORecordset
        ' Number of wrapped lines the current item's description occupies. It is recomputed per
        ' item in both passes by the same probing loop.
        Dim locNrLinhasItem As Short
        Dim PosicaoItem As Short

        ' Lines of the item area already used on the current page. After an overflow it carries
        ' the spill-over onto the next page, and it can go negative inside the description branch.
        Dim locNrPosicao As Short
        Dim locNrLinha As Short
        ' Total item pages counted by the first pass. The second pass uses it to decide whether a
        ' page-number label is still needed.
        Dim locNrPaginasItenssGeradas As Short
        Dim locNrPaginaLinhaItem As Short
        Dim locNrLinhaItem As Short
        ' Declared Short but assigned True/False, so it holds -1 or 0. It acts as a flag that a
        ' page break happened and a page-number label may be due.
        Dim locEstouraPagina As Short
        ' Page number the next page label will carry. It stays 0 when everything fits on one page.
        Dim locNrPaginaEstouroPagina As Short
        Dim locDsItem As String = ""
        Dim locSQL As String = ""

        ' Starts pessimistic, so every Exit Function path before the final success assignment
        ' reports failure.
        MontaItensGerador = False

        ' Selects the items of exactly this movement's commitment by its key columns taken from
        ' the current snpMovimento row. Only nrEmpenho is quoted, with apostrophes doubled.
        glbSQL = "Select * From ItensEmpenho " & _
                 "Where cdUnidadeGestora = " & snpMovimento.Cell("cdUnidadeGestora").Value & _
                 " And dtAnoEmissao = " & snpMovimento.Cell("dtAnoEmissao").Value & _
                 " And nrEmpenho = '" & Replace(snpMovimento.Cell("nrEmpenho").Value & "", "'", "''") & "'" & _
                 " And nrSequenciaSubempenho = " & snpMovimento.Cell("nrSequenciaSubEmpenho").Value & _
                 " And idEmpenho = " & snpMovimento.Cell("idEmpenho").Value
        ' Rows with nrSequenciaItens equal to 200000, or with nrItem equal to 100000 (next line),
        ' are always excluded whatever the movement type.
        glbSQL = glbSQL & _
                 " And nrSequenciaItens <> " & CStr(100000 * 2)
        glbSQL = glbSQL & _
                 " And nrItem <> " & CStr(100000)
        ' Which item set is printed depends on the movement: these five type codes read idItem 1
        ' rows for the whole commitment, with no nrSequenciaMovimento filter.
        If snpMovimento.Cell("cdTipoMovimento").Value = 430 Or _
           snpMovimento.Cell("cdTipoMovimento").Value = 431 Or _
           snpMovimento.Cell("cdTipoMovimento").Value = 432 Or _
           snpMovimento.Cell("cdTipoMovimento").Value = 440 Or _
           snpMovimento.Cell("cdTipoMovimento").Value = 450 Then

            glbSQL = glbSQL & _
                          " And idItem = 1"

            ' For types 430 to 432 with glbImprimeItemSimplificadoLC on, only the item whose
            ' number, quantity and unit price are all zero is kept. This narrows the output to
            ' that one placeholder row.
            If (snpMovimento.Cell("cdTipoMovimento").Value = 430 Or _
                snpMovimento.Cell("cdTipoMovimento").Value = 431 Or _
                snpMovimento.Cell("cdTipoMovimento").Value = 432) And _
               glbImprimeItemSimplificadoLC _
            Then
                glbSQL = glbSQL & _
                       " And nrItem = 0" & _
                       " And qtItem = 0" & _
                       " And vlUnitarioItem = 0"
            End If

        Else
            ' These type codes, the two system history codes, and the two type/history pairs read
            ' idItem 2 rows. They are tied to this specific movement through nrSequenciaMovimento,
            ' not to the whole commitment.
            If snpMovimento.Cell("cdTipoMovimento").Value = 433 Or
               snpMovimento.Cell("cdTipoMovimento").Value = 441 Or
               snpMovimento.Cell("cdTipoMovimento").Value = 451 Or
               snpMovimento.Cell("cdhistoricosistema").Value = 538 Or
               snpMovimento.Cell("cdhistoricosistema").Value = 541 Or
               (snpMovimento.Cell("cdTipoMovimento").Value = 453 And snpMovimento.Cell("cdHistoricoPadrao").Value = 576) Or
               (snpMovimento.Cell("cdTipoMovimento").Value = 446 And snpMovimento.Cell("cdhistoricosistema").Value = 512) Then

                glbSQL = glbSQL &
                         " And idItem = 2"

                glbSQL = glbSQL & _
                         " And nrSequenciaMovimento = " & snpMovimento.Cell("nrSequencia").Value


            Else
                ' Same pattern as the previous branch, but for idItem 3 rows. The branch order
                ' matters: a movement matching both condition lists gets idItem 2.
                If snpMovimento.Cell("cdTipoMovimento").Value = 434 Or
                   snpMovimento.Cell("cdTipoMovimento").Value = 442 Or
                   snpMovimento.Cell("cdTipoMovimento").Value = 452 Or
                   snpMovimento.Cell("cdhistoricosistema").Value = 539 Or
                   snpMovimento.Cell("cdhistoricosistema").Value = 542 Or
                   (snpMovimento.Cell("cdTipoMovimento").Value = 454 And snpMovimento.Cell("cdHistoricoPadrao").Value = 577) Then

                    glbSQL = glbSQL &
                             " And idItem = 3"

                    glbSQL = glbSQL & _
                            " And nrSequenciaMovimento = " & snpMovimento.Cell("nrSequencia").Value

                Else

                    ' Any movement not matched above falls back to the whole-commitment idItem 1
                    ' items.
                    glbSQL = glbSQL & _
                         " And idItem = 1"

                End If

            End If

        End If


        ' Both passes walk the items in this order, so the page counts from the first pass line up
        ' with the positions written in the second.
        glbSQL = glbSQL & _
                 " Order by nrSequenciaItens"

        ' A failed query leaves the result False and exits before rtItens is opened, so there is
        ' nothing to close.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardReadOnly, glbPlataforma, rtItens) Then
            Exit Function
        End If

        ' No items is not an error: the function succeeds without inserting anything.
        If rtItens.EOF Then
            MontaItensGerador = True
            rtItens.Close()
            Exit Function
        End If

        ' First pass: counts pages only, starting on page 1 with an empty item area.
        locNrPosicao = 0
        locNrPaginasItenssGeradas = 1
        Do Until rtItens.EOF

            For PosicaoItem = 1 To 999

                ' A blank line from funLinhaItem only ends the count when the text is really
                ' exhausted. It is not enough that this wrapped piece happens to be blank.
                If VB6Methods.Len6(Trim(funLinhaItem(PosicaoItem, locComprimentoLinha, If(rtItens.Cell("dsItem").Value = "", ".", RTrim(rtItens.Cell("dsItem").Value))))) = 0 Then

                    ' Text exhausted. For example, with width 40 and a 95-character description,
                    ' if position 4 comes back blank then 4*40 = 160 > 95, so the item takes 3
                    ' lines.
                    If PosicaoItem * locComprimentoLinha > VB6Methods.Len6(rtItens.Cell("dsItem").Value) Then
                        locNrLinhasItem = PosicaoItem - 1
                        Exit For
                    Else
                        ' Otherwise the count also ends when everything after the first
                        ' PosicaoItem*width+1 characters is blanks. This covers descriptions
                        ' padded with trailing spaces.
                        If (VB6Methods.Len6(rtItens.Cell("dsItem").Value) - (PosicaoItem * locComprimentoLinha + 1)) >= 0 Then
                            If Trim(Right(rtItens.Cell("dsItem").Value, VB6Methods.Len6(rtItens.Cell("dsItem").Value) - (PosicaoItem * locComprimentoLinha + 1))) = "" Then
                                locNrLinhasItem = PosicaoItem - 1
                                Exit For
                            End If
                        End If
                    End If

                End If

            Next PosicaoItem

            ' Page overflow: the item's excess lines move onto a new page. Example: 10 lines per
            ' page, 8 used, a 4-line item gives 12 > 10, so the page count becomes 2 and the
            ' position becomes 8 + (4 - 10) + 10 = 2.
            If locNrPosicao + locNrLinhasItem > parNrLinhasItens Then
                locNrPaginasItenssGeradas = locNrPaginasItenssGeradas + 1
                locNrPosicao = locNrPosicao + (locNrLinhasItem - parNrLinhasItens)
            Else
                locNrPosicao = locNrPosicao + locNrLinhasItem
            End If

            rtItens.MoveNext()

        Loop

        ' An item longer than a whole page leaves the position above capacity after its single
        ' page increment, so one more page is added here. Example: capacity 10 and one 25-line
        ' item give position 15, for 3 pages.
        If locNrPosicao > parNrLinhasItens Then
            locNrPaginasItenssGeradas = locNrPaginasItenssGeradas + 1
        End If

        ' Rewinds the item recordset so the second pass sees the same rows in the same order.
        rtItens.MoveFirst()

        ' With more than one page, the label flag starts set for page 1. The first description
        ' line written then triggers a "Página Nº 1" label.
        If locNrPaginasItenssGeradas > 1 Then
            locEstouraPagina = True
            locNrPaginaEstouroPagina = 1
        Else
            locEstouraPagina = False
            locNrPaginaEstouroPagina = 0
        End If

        ' Second pass: resets the shared page counter and the position. From here they move
        ' exactly as in the first pass, except where the description branch advances them
        ' mid-item.
        locNrPaginas = 1
        locNrPosicao = 0


        ' Each item is measured again, then every configured item field is written for it.
        Do Until rtItens.EOF

            ' Same line-count probe as the first pass. The two must stay identical, or page
            ' numbers written here will disagree with locNrPaginasItenssGeradas.
            For PosicaoItem = 1 To 999

                If VB6Methods.Len6(Trim(funLinhaItem(PosicaoItem, locComprimentoLinha, If(rtItens.Cell("dsItem").Value = "", ".", RTrim(rtItens.Cell("dsItem").Value))))) = 0 Then

                    If PosicaoItem * locComprimentoLinha > VB6Methods.Len6(rtItens.Cell("dsItem").Value) Then
                        locNrLinhasItem = PosicaoItem - 1
                        Exit For
                    Else
                        If (VB6Methods.Len6(rtItens.Cell("dsItem").Value) - (PosicaoItem * locComprimentoLinha + 1)) >= 0 Then
                            If Trim(Right(rtItens.Cell("dsItem").Value, VB6Methods.Len6(rtItens.Cell("dsItem").Value) - (PosicaoItem * locComprimentoLinha + 1))) = "" Then
                                locNrLinhasItem = PosicaoItem - 1
                                Exit For
                            End If
                        End If
                    End If

                End If


            Next PosicaoItem

                ' The form configuration is rewound for every item, because each item needs every
                ' configured field written again.
                snpConfiguracaoFormulario.MoveFirst()
                Do Until snpConfiguracaoFormulario.EOF

                    ' Only item field codes 25 to 30 are handled here; every other configuration
                    ' row is skipped.
                    If snpConfiguracaoFormulario.Cell("cdCampoGerador").Value < 25 Or snpConfiguracaoFormulario.Cell("cdCampoGerador").Value > 30 Then
                        snpConfiguracaoFormulario.MoveNext()
                        Continue Do
                    End If

                    ' Codes 25, 26 and 27 go on the item's first line: the configured line plus
                    ' the lines already used. If even one more line does not fit, they go at the
                    ' configured line of the next page.
                    If snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 25 Or snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 26 Or snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 27 Then
                        If locNrPosicao + 1 > parNrLinhasItens Then
                            locNrPaginaLinhaItem = CShort(locNrPaginas + 1)
                            locNrLinhaItem = CShort(snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value)
                        Else
                            locNrPaginaLinhaItem = CShort(locNrPaginas)
                            locNrLinhaItem = CShort(snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value + locNrPosicao)
                            ' locNrPosicao can be negative after the description branch has
                            ' already moved to the next page mid-item. In that case the line is
                            ' clamped back to the configured start line.
                            If locNrLinhaItem < snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value Then
                                locNrLinhaItem = CShort(snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value)
                            End If
                        End If
                    ElseIf snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 29 Or snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 30 Then
                        If locNrPosicao + locNrLinhasItem > parNrLinhasItens Then
                            locNrPaginaLinhaItem = CShort(locNrPaginas + 1)
                            locNrLinhaItem = CShort((snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value + locNrPosicao + (locNrLinhasItem - 1)) - parNrLinhasItens)
                        Else
                            locNrPaginaLinhaItem = CShort(locNrPaginas)
                            locNrLinhaItem = CShort(snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value + locNrPosicao + (locNrLinhasItem - 1))
                        End If
                    End If

                    ' Picks the value for the field. Numeric fields carry locvlCampo with a blank
                    ' text, and the unit (27) carries text with value 0.
                    If snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 25 Then
                        locvlCampo = If(Trim(CStr(rtItens.Cell("nrItem").Value)) = "", 0, rtItens.Cell("nrItem").Value)
                        locDsConstante = " "
                    ElseIf snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 26 Then
                        locvlCampo = If(Trim(CStr(rtItens.Cell("qtItem").Value)) = "", 0, rtItens.Cell("qtItem").Value)
                        locDsConstante = " "
                    ElseIf snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 27 Then
                        ' Code 28, the description, is not inserted through the shared insert
                        ' below. Each wrapped line is written right here as its own row.
                        locvlCampo = 0
                        locDsConstante = rtItens.Cell("unItem").Value
                    ElseIf snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 28 Then
                        ' Writes one NotaAImprimir row per wrapped line, each placed by the
                        ' current page and position.
                        For locNrLinha = 1 To locNrLinhasItem

                            ' The column list and the VALUES list are built in parallel, so an
                            ' added or moved column must be added or moved in both.
                            glbSQL = "INSERT INTO NotaAImprimir ("
                            glbSQL = glbSQL & _
                                     "idFormularioGerador, "
                            glbSQL = glbSQL & _
                                     "cdUnidadeGestora, "
                            glbSQL = glbSQL & _
                                     "dtAnoEmissao, "
                            glbSQL = glbSQL & _
                                     "nrEmpenho, "
                            glbSQL = glbSQL & _
                                     "nrSequenciaSubempenho, "
                            glbSQL = glbSQL & _
                                     "nrViaCampoGerador, "
                            glbSQL = glbSQL & _
                                     "NRcolunaCAMPOGERADOR, "
                            glbSQL = glbSQL & _
                                     "cdCampoGerador, "
                            glbSQL = glbSQL & _
                                     "nrSequencia, "
                            glbSQL = glbSQL & _
                                     "idCampoGerador, "
                            glbSQL = glbSQL & _
                                     "NRTAMANHOCAMPO, "
                            glbSQL = glbSQL & _
                                     "nrDecimaisCampo, "
                            glbSQL = glbSQL & _
                                     "idMascaraCampo, "
                            glbSQL = glbSQL & _
                                     "idNegrito, "
                            glbSQL = glbSQL & _
                                     "ALINHAMENTO, "
                            glbSQL = glbSQL & _
                                     "dtPedido, "
                            glbSQL = glbSQL & _
                                     "nrPaginaCampoGerador, "
                            glbSQL = glbSQL & _
                                     "NRLINHACAMPOGERADOR, "
                            glbSQL = glbSQL & _
                                     "vlCampo, "
                            glbSQL = glbSQL & _
                                     "dsConstante, "
                            glbSQL = glbSQL & _
                                     "dtCampo, "
                            glbSQL = glbSQL & _
                                     "idSistemaOrigem"
                            glbSQL = glbSQL & _
                                     ") VALUES ("
                            glbSQL = glbSQL & _
                                     CStr(paridFormulario)
                            glbSQL = glbSQL & _
                                     ", " & snpMovimento.Cell("cdUnidadeGestora").Value

                            ' For form 3 the row is keyed by year 0 and the glfOrdemPagto value
                            ' instead of the movement's year and nrEmpenho.
                            If snpConfiguracaoFormulario.Cell("idFormularioGerador").Value = 3 Then
                                glbSQL = glbSQL & ", " & CStr(0)
                                glbSQL = glbSQL & ", " & funSQLAjustaString(glfOrdemPagto)
                            Else
                                glbSQL = glbSQL & _
                                    ", " & snpMovimento.Cell("dtAnoEmissao").Value
                                glbSQL = glbSQL & _
                                         ", " & funSQLAjustaString(snpMovimento.Cell("nrEmpenho").Value)
                            End If


                            glbSQL = glbSQL & _
                                     ", " & snpMovimento.Cell("nrSequenciaSubEmpenho").Value
                            ' nrViaCampoGerador is glbSequenciaNota with the configured copy
                            ' number appended as text. For example, 2 and 1 give 21, not 3.
                            glbSQL = glbSQL & _
                                     ", " & CStr(glbSequenciaNota) & snpConfiguracaoFormulario.Cell("nrViaCampoGerador").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("NRcolunaCAMPOGERADOR").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("cdCampoGerador").Value
                            glbSQL = glbSQL & _
                                     ", " & CStr(glbSequenciaNota)
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("idCampoGerador").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("nrTamanhoCampo").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("nrDecimaisCampo").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("idMascaraCampo").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("idNegrito").Value
                            glbSQL = glbSQL & _
                                     ", '" & Replace(snpConfiguracaoFormulario.Cell("Alinhamento").Value & "", "'", "''") & "'"
                            ' Written as a #month/day/year# date literal, so the order is fixed
                            ' regardless of the machine's regional settings.
                            glbSQL = glbSQL & _
                                        ", #" & VB6Methods.Format6(locDtPedido, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"


                            If locNrPosicao + locNrLinha > parNrLinhasItens Then
                                glbSQL = glbSQL & _
                                                       ", " & CStr(locNrPaginas + 1)
                                glbSQL = glbSQL & _
                                        ", " & (snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value + locNrPosicao + locNrLinha - 1 - parNrLinhasItens)
                                locEstouraPagina = True
                                ' A second spilled line of the same item finds the label page
                                ' already equal to the next page. It advances locNrPaginas now and
                                ' subtracts a page from the position, leaving it negative.
                                ' Example: 8 - 10 = -2, and after this 4-line item the end-of-item
                                ' update gives -2 + 4 = 2, matching the first pass.
                                If locNrPaginaEstouroPagina = locNrPaginas + 1 Then
                                    locNrPaginas = locNrPaginas + 1
                                    locNrPosicao = locNrPosicao - parNrLinhasItens
                                End If
                                ' Marks the next page as the one whose page-number label is due.
                                locNrPaginaEstouroPagina = locNrPaginas + 1
                            Else
                                glbSQL = glbSQL & _
                                         ", " & CStr(locNrPaginas)
                                glbSQL = glbSQL & _
                                         ", " & (snpConfiguracaoFormulario.Cell("NRLINHACAMPOGERADOR").Value + locNrPosicao + locNrLinha - 1)
                            End If

                            glbSQL = glbSQL & _
                                                                       ", " & supConverteNumeroFormatoAmericano(0)
                            ' A blank description becomes a single space so the line still has
                            ' content. supDuplicaAspas is applied before the line breaks are
                            ' removed and before justification.
                            locDsItem = supDuplicaAspas(funLinhaItem(locNrLinha, locComprimentoLinha, If(RTrim(rtItens.Cell("dsItem").Value) = "", " ", RTrim(rtItens.Cell("dsItem").Value))))
                            locDsItem = locDsItem.Replace(vbCrLf, "")
                            ' Justification only applies to lines shorter than the line width, and
                            ' only when the field is configured with alignment "J".
                            If (CStr(snpConfiguracaoFormulario.Cell("Alinhamento").Value) = "J" AndAlso locDsItem.Length() < locComprimentoLinha) Then
                                locDsItem = funJustificaTexto(locDsItem, locComprimentoLinha)
                            End If
                            glbSQL = glbSQL & String.Format(", {0}", locDsItem.ToSqlComString())
                            glbSQL = glbSQL & ",  Null "
                            ' idSistemaOrigem falls back to 1 when no source system is set.
                            glbSQL = glbSQL & ", " & If(glfSistemaOrigem = enumSistemaOrigem.eNuloSistema, 1, glfSistemaOrigem) & _
                                         ")"

                            ' A failed insert jumps to the common exit, which closes rtItens and
                            ' returns False.
                            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpcommandNonExecuteNonQuery, glbPlataforma) Then
                                GoTo trataErro
                            End If

                            ' The label is written only for pages before the last counted page.
                            ' For example, with 3 pages, labels go out for pages 1 and 2.
                            If (locEstouraPagina And locNrPaginaEstouroPagina > 0 And locNrPaginaEstouroPagina < locNrPaginasItenssGeradas) Then
                                ' The label's layout comes from configuration field 356 of form 1
                                ' for locUGConfigFormulario. It is read from the CP database, not
                                ' the movement database where rows are inserted.
                                locSQL = "Select * From ConfiguracaoFormulario Where idFormularioGerador = 1 And cdCampoGerador = 356"
                                locSQL = locSQL & " AND cdUnidadeGestora = " & locUGConfigFormulario

                                If Not supCreateRecordset(locSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardReadOnly, glbPlataforma, rtConf) Then GoTo trataErro

                                If Not rtConf.EOF Then
                                    glbSQL = "INSERT INTO NotaAImprimir ("
                                    glbSQL = glbSQL & _
                                             "idFormularioGerador, "
                                    glbSQL = glbSQL & _
                                             "cdUnidadeGestora, "
                                    glbSQL = glbSQL & _
                                             "dtAnoEmissao, "
                                    glbSQL = glbSQL & _
                                             "nrEmpenho, "
                                    glbSQL = glbSQL & _
                                             "nrSequenciaSubempenho, "
                                    glbSQL = glbSQL & _
                                             "nrViaCampoGerador, "
                                    glbSQL = glbSQL & _
                                             "NRcolunaCAMPOGERADOR, "
                                    glbSQL = glbSQL & _
                                             "cdCampoGerador, "
                                    glbSQL = glbSQL & _
                                             "nrSequencia, "
                                    glbSQL = glbSQL & _
                                             "idCampoGerador, "
                                    glbSQL = glbSQL & _
                                             "NRTAMANHOCAMPO, "
                                    glbSQL = glbSQL & _
                                             "nrDecimaisCampo, "
                                    glbSQL = glbSQL & _
                                             "idMascaraCampo, "
                                    glbSQL = glbSQL & _
                                             "idNegrito, "
                                    glbSQL = glbSQL & _
                                             "ALINHAMENTO, "
                                    glbSQL = glbSQL & _
                                             "dtPedido, "
                                    glbSQL = glbSQL & _
                                             "nrPaginaCampoGerador, "
                                    glbSQL = glbSQL & _
                                             "NRLINHACAMPOGERADOR, "
                                    ' In this insert dsConstante is listed before vlCampo, the
                                    ' reverse of the other inserts. The VALUES below follow the
                                    ' same order: text first, then 0.
                                    glbSQL = glbSQL & _
                                             "dsConstante, "
                                    glbSQL = glbSQL & _
                                             "vlCampo, "
                                    glbSQL = glbSQL & _
                                             "dtCampo, "
                                    glbSQL = glbSQL & _
                                             "idSistemaOrigem "
                                    glbSQL = glbSQL & _
                                             ") VALUES ("
                                    glbSQL = glbSQL & _
                                             CStr(paridFormulario)
                                    glbSQL = glbSQL & _
                                             ", " & snpMovimento.Cell("cdUnidadeGestora").Value
                                    If snpConfiguracaoFormulario.Cell("idFormularioGerador").Value = 3 Then
                                        glbSQL = glbSQL & ", " & CStr(0)
                                        glbSQL = glbSQL & ", " & funSQLAjustaString(glfOrdemPagto)
                                    Else
                                        glbSQL = glbSQL & _
                                           ", " & snpMovimento.Cell("dtAnoEmissao").Value
                                        glbSQL = glbSQL & _
                                                 ", " & funSQLAjustaString(snpMovimento.Cell("nrEmpenho").Value)
                                    End If
                                    glbSQL = glbSQL & _
                                             ", " & snpMovimento.Cell("nrSequenciaSubEmpenho").Value
                                    glbSQL = glbSQL & _
                                             ", " & CStr(glbSequenciaNota) & rtConf.Cell("nrViaCampoGerador").Value
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("NRcolunaCAMPOGERADOR").Value
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("cdCampoGerador").Value
                                    glbSQL = glbSQL & _
                                             ", " & CStr(glbSequenciaNota)
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("idCampoGerador").Value
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("nrTamanhoCampo").Value
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("nrDecimaisCampo").Value
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("idMascaraCampo").Value
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("idNegrito").Value
                                    glbSQL = glbSQL & _
                                             ", '" & Replace(rtConf.Cell("Alinhamento").Value & "", "'", "''") & "'"
                                    glbSQL = glbSQL & _
                                                ", #" & VB6Methods.Format6(locDtPedido, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"
                                    ' The label goes on the page that triggered it, at the line
                                    ' configured for field 356, not at an item-relative line.
                                    glbSQL = glbSQL & _
                                             ", " & CStr(locNrPaginaEstouroPagina)
                                    glbSQL = glbSQL & _
                                             ", " & rtConf.Cell("NRLINHACAMPOGERADOR").Value
                                    ' The label text is the page number prefixed with "Página Nº
                                    ' ", in double quotes with inner quotes doubled.
                                    glbSQL = glbSQL & _
                                             ", """ & supDuplicaAspas("Página Nº " & CStr(locNrPaginaEstouroPagina)) & """"
                                    glbSQL = glbSQL & _
                                                         ", 0"
                                    glbSQL = glbSQL & ",  Null "
                                    glbSQL = glbSQL & ", " & If(glfSistemaOrigem = enumSistemaOrigem.eNuloSistema, 1, glfSistemaOrigem) & _
                                                 ")"

                                    If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpcommandNonExecuteNonQuery, glbPlataforma) Then
                                        rtConf.Close()
                                        GoTo trataErro
                                    End If
                                End If
                                rtConf.Close()
                                ' Clears the flag so only one label is written per triggering
                                ' line. The next page break sets it again.
                                locEstouraPagina = 0
                            End If

                        Next locNrLinha

                    ElseIf snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 29 Then
                        locvlCampo = 0
                        ' Unit price and total are left at 0 when the unit price is not positive.
                        ' The check below then skips them entirely.
                        If rtItens.Cell("vlUnitarioItem").Value > 0 Then
                            locvlCampo = rtItens.Cell("vlUnitarioItem").Value
                        End If
                        locDsConstante = " "
                    ElseIf snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 30 Then
                        locvlCampo = 0
                        If rtItens.Cell("vlUnitarioItem").Value > 0 Then
                            ' Total is quantity times unit price, converted to Decimal.
                            locvlCampo = CDec(rtItens.Cell("qtItem").Value * rtItens.Cell("vlUnitarioItem").Value)
                        End If
                        locDsConstante = " "
                    End If

                    ' Codes 29 and 30 with a zero value produce no row at all, so zero or missing
                    ' prices are not printed.
                    If (Not ((snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 29 Or snpConfiguracaoFormulario.Cell("cdCampoGerador").Value = 30) And locvlCampo = 0)) Then

                        ' Code 28 has already written its own rows above; every other field gets a
                        ' single row per item.
                        If snpConfiguracaoFormulario.Cell("cdCampoGerador").Value <> 28 Then
                            'Verifica se o cdCampoGerador ja foi inserido anteriormente


                            If funVerificaRegistroRepetidoNota(snpMovimento.Cell("cdUnidadeGestora").Value, paridFormulario, snpMovimento.Cell("dtAnoEmissao").Value, snpMovimento.Cell("nrEmpenho").Value, snpMovimento.Cell("nrSequenciaSubEmpenho").Value, locNrPaginaLinhaItem, locNrLinhaItem, snpConfiguracaoFormulario.Cell("NRcolunaCAMPOGERADOR").Value, snpConfiguracaoFormulario.Cell("cdCampoGerador").Value, CInt(glbSequenciaNota & snpConfiguracaoFormulario.Cell("nrViaCampoGerador").Value)) Then
                                ' A row already at this page, line, column, field and copy means
                                ' two configuration entries collide. The function stops with this
                                ' message in glbRetorno.
                                glbRetorno = "Existe uma inconsistência na configuração da Formatação de Formulários. Verifique se o campo de código " & snpConfiguracaoFormulario.Cell("cdCampoGerador").Value & " está definido mais de uma vez para linha diferentes."
                                GoTo trataErro
                            End If

                            ' Unlike the description rows, this insert always uses the movement's
                            ' year and nrEmpenho, even for form 3, and quotes nrEmpenho with
                            ' double quotes.
                            glbSQL = "INSERT INTO NotaAImprimir ("
                            glbSQL = glbSQL & _
                                     "idFormularioGerador, "
                            glbSQL = glbSQL & _
                                     "cdUnidadeGestora, "
                            glbSQL = glbSQL & _
                                     "dtAnoEmissao, "
                            glbSQL = glbSQL & _
                                     "nrEmpenho, "
                            glbSQL = glbSQL & _
                                     "nrSequenciaSubempenho, "
                            glbSQL = glbSQL & _
                                     "nrViaCampoGerador, "
                            glbSQL = glbSQL & _
                                     "NRcolunaCAMPOGERADOR, "
                            glbSQL = glbSQL & _
                                     "cdCampoGerador, "
                            glbSQL = glbSQL & _
                                     "nrSequencia, "
                            glbSQL = glbSQL & _
                                     "idCampoGerador, "
                            glbSQL = glbSQL & _
                                     "NRTAMANHOCAMPO, "
                            glbSQL = glbSQL & _
                                     "nrDecimaisCampo, "
                            glbSQL = glbSQL & _
                                     "idMascaraCampo, "
                            glbSQL = glbSQL & _
                                     "idNegrito, "
                            glbSQL = glbSQL & _
                                     "ALINHAMENTO, "
                            glbSQL = glbSQL & _
                                     "dtPedido, "
                            glbSQL = glbSQL & _
                                     "nrPaginaCampoGerador, "
                            glbSQL = glbSQL & _
                                     "NRLINHACAMPOGERADOR, "
                            glbSQL = glbSQL & _
                                     "vlCampo, "
                            glbSQL = glbSQL & _
                                     "dsConstante, "
                            glbSQL = glbSQL & _
                                     "dtCampo, "
                            glbSQL = glbSQL & _
                                     "idSistemaOrigem"
                            glbSQL = glbSQL & _
                                     ") VALUES ("
                            glbSQL = glbSQL & _
                                     CStr(paridFormulario)
                            glbSQL = glbSQL & _
                                     ", " & snpMovimento.Cell("cdUnidadeGestora").Value
                            glbSQL = glbSQL & _
                                     ", " & snpMovimento.Cell("dtAnoEmissao").Value
                            glbSQL = glbSQL & _
                                     ", """ & supDuplicaAspas(snpMovimento.Cell("nrEmpenho").Value) & """"
                            glbSQL = glbSQL & _
                                     ", " & snpMovimento.Cell("nrSequenciaSubEmpenho").Value
                            glbSQL = glbSQL & _
                                     ", " & CStr(glbSequenciaNota) & snpConfiguracaoFormulario.Cell("nrViaCampoGerador").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("NRcolunaCAMPOGERADOR").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("cdCampoGerador").Value
                            glbSQL = glbSQL & _
                                     ", " & CStr(glbSequenciaNota)
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("idCampoGerador").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("nrTamanhoCampo").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("nrDecimaisCampo").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("idMascaraCampo").Value
                            glbSQL = glbSQL & _
                                     ", " & snpConfiguracaoFormulario.Cell("idNegrito").Value
                            glbSQL = glbSQL & _
                                     ", '" & Replace(snpConfiguracaoFormulario.Cell("Alinhamento").Value & "", "'", "''") & "'"
                            glbSQL = glbSQL & _
                                        ", #" & VB6Methods.Format6(locDtPedido, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"
                            ' Page and line are the ones computed earlier for this field code: the
                            ' item's first line for 25 to 27, and its last line for 29 and 30.
                            glbSQL = glbSQL & _
                                     ", " & CStr(locNrPaginaLinhaItem)
                            glbSQL = glbSQL & _
                                     ", " & CStr(locNrLinhaItem)
                            ' The value is passed through supConverteNumeroFormatoAmericano so the
                            ' decimal separator in the SQL does not depend on the machine's
                            ' regional settings.
                            glbSQL = glbSQL & _
                                       ", " & supConverteNumeroFormatoAmericano(locvlCampo)
                            glbSQL = glbSQL & _
                                     ", """ & supDuplicaAspas(locDsConstante) & """"
                            glbSQL = glbSQL & ",  Null "
                            glbSQL = glbSQL & ", " & If(glfSistemaOrigem = enumSistemaOrigem.eNuloSistema, 1, glfSistemaOrigem) & _
                                         ")"

                            ' Same failure handling as the description rows: close and return
                            ' False.
                            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpcommandNonExecuteNonQuery, glbPlataforma) Then
                                GoTo trataErro
                            End If

                        End If

                    End If

                    snpConfiguracaoFormulario.MoveNext()
                Loop

            ' Advances to the next item exactly as the first pass did. If the description branch
            ' already moved locNrPaginas, the negative position keeps this from counting the page
            ' twice.
            If (locNrPosicao + locNrLinhasItem > parNrLinhasItens) Then
                locNrPaginas = locNrPaginas + 1
                locNrPosicao = locNrPosicao + (locNrLinhasItem - parNrLinhasItens)
            Else
                locNrPosicao = locNrPosicao + locNrLinhasItem
            End If

            rtItens.MoveNext()

        Loop

        ' Normal end: all items were written.
        rtItens.Close()
        MontaItensGerador = True
        Exit Function

' Common failure exit. The result is still False from the start, and rows already inserted are
' left in NotaAImprimir.
trataErro:
        rtItens.Close()
        Exit Function

    End Function

End Module
