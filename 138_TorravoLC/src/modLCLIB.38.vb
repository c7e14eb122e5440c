' Detects ties for the lowest unit price in a purchasing process's comparative quotation map, then
' re-ranks every supplier for each item. One function makes two passes over the same set of
' lot/item pairs. Both passes read MAPACOMPARATIVO rows limited to the current glbCdUsuario and
' the given process. The first pass flags tied lowest bids, or marks as winner the supplier that
' DESEMPATE names. The second pass depends on those flags and writes nrClassificacao and
' inVencedor in price order, building all SQL in the shared glbSQL string.
#Region "Imports"

Imports [AS].GridPaginada
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

#End Region

Partial Public Module modLCLIB
#Region " Ajustado "

    ''' <summary>
    ''' Returns True only when both passes finish; a failed query, an empty map or an exception
    ''' leaves it False. A pLote of zero or less processes every lot, while a positive value
    ''' restricts both passes to that lot.
    ''' </summary>
    Public Function fun_VerificaEmpateMenorPrecoUnitario(pDtAnoProcesso As Short, pcdTipoProcesso As Short, pcdTipoModalidade As Short, pNrProcesso As Integer, pLote As Integer) As Boolean
        Try
            ' Set first so that every Exit Function and the Catch branch return False.
            fun_VerificaEmpateMenorPrecoUnitario = False
            Dim lrsLote As DAORecordset
            glbSQL = "SELECT LOTE, NRITEM FROM MAPACOMPARATIVO"
            glbSQL &= " WHERE CDUSUARIO = " & CStr(glbCdUsuario)
            glbSQL &= " AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
            glbSQL &= " AND CDTIPOPROCESSO = " & CStr(pcdTipoProcesso)
            glbSQL &= " AND CDTIPOMODALIDADE = " & CStr(pcdTipoModalidade)
            glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
            glbSQL &= " AND ITEMDESCLASSIFICADO = 0"
            If Val(pLote) > 0 Then glbSQL &= " AND LOTE = " & CStr(pLote)
            glbSQL &= " GROUP BY LOTE, NRITEM"
            ' GROUP BY yields one row per lot/item pair, so each item is checked once however many
            ' supplier rows it has.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trOpenForwardOnly, glbPlataforma, lrsLote) Then Exit Function

            ' No pair means no commercial proposal was entered, so the user is warned and nothing
            ' is updated.
            If lrsLote.EOF Then
                supSMsgBox("Não há proposta comercial cadastrada!", 48)
                Exit Function
            End If

            Do While Not lrsLote.EOF
                Dim lrsMenorPreco As DAORecordset
                glbSQL = "SELECT CDFORNECEDOR, VLCOTACAOPROPOSTA FROM MAPACOMPARATIVO"
                glbSQL &= " WHERE CDUSUARIO = " & CStr(glbCdUsuario)
                glbSQL &= " AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
                glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
                glbSQL &= " AND LOTE = " & lrsLote("Lote").Value
                glbSQL &= " AND NRITEM = " & lrsLote("nrItem").Value
                ' The subquery takes the lowest positive, non-disqualified quotation for this
                ' item, so zero bids never count as the minimum. The outer query returns every
                ' supplier quoting exactly that value.
                glbSQL &= " AND VLCOTACAOPROPOSTA = "
                glbSQL &= " (SELECT MIN(VLCOTACAOPROPOSTA)"
                glbSQL &= "     FROM MAPACOMPARATIVO"
                glbSQL &= "     WHERE CDUSUARIO = " & CStr(glbCdUsuario)
                glbSQL &= "     AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
                glbSQL &= "     AND NRPROCESSO = " & CStr(pNrProcesso)
                glbSQL &= "     AND LOTE = " & lrsLote("Lote").Value
                glbSQL &= "     AND NRITEM = " & lrsLote("nrItem").Value
                glbSQL &= "     AND VLCOTACAOPROPOSTA > 0"
                glbSQL &= "     AND ITEMDESCLASSIFICADO = 0)"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trOpenForwardOnly, glbPlataforma, lrsMenorPreco) Then Exit Function

                ' A single supplier at the minimum is not a tie and gets no flag here; the second
                ' pass makes it the winner.
                If lrsMenorPreco.RecordCount > 1 Then
                    '-- Verifica se o item possui desempate
                    glbSQL = "SELECT CDFORNECEDOR FROM DESEMPATE"
                    glbSQL &= " WHERE DTANOPROCESSO = " & CStr(pDtAnoProcesso)
                    glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
                    glbSQL &= " AND LOTE  = " & lrsLote("Lote").Value
                    glbSQL &= " AND NRITEM = " & lrsLote("nrItem").Value
                    ' Only a DESEMPATE row marked INVENCEDOR = 'SIM' resolves the tie, and the
                    ' supplier is taken from the first such row.
                    glbSQL &= " AND INVENCEDOR = 'SIM'"
                    Dim lrsFornecedor As DAORecordset
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trOpenForwardOnly, glbPlataforma, lrsFornecedor) Then Exit Function

                    If Not lrsFornecedor.EOF Then
                        '-- Atualiza status do fornecedor do desempate
                        glbSQL = "UPDATE MAPACOMPARATIVO SET inVencedor = 1, nrClassificacao = 1, "
                        glbSQL &= " ITEMEMPATADO = 2 "
                        glbSQL &= " WHERE CDUSUARIO = " & CStr(glbCdUsuario)
                        glbSQL &= " AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
                        glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
                        ' ITEMEMPATADO = 2 marks a resolved tie for this supplier only; the other
                        ' tied suppliers keep their current flag.
                        glbSQL &= " AND CDFORNECEDOR = " & lrsFornecedor("cdFornecedor").Value
                        glbSQL &= " AND LOTE = " & lrsLote("Lote").Value
                        glbSQL &= " AND NRITEM = " & lrsLote("nrItem").Value
                        glbSQL &= " AND ITEMDESCLASSIFICADO = 0 "
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trUpdate, glbPlataforma) Then Exit Function
                    Else
                        '-- Atualiza status de empate
                        glbSQL = "UPDATE MAPACOMPARATIVO SET ITEMEMPATADO = 1"
                        glbSQL &= " WHERE CDUSUARIO = " & CStr(glbCdUsuario)
                        glbSQL &= " AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
                        glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
                        glbSQL &= " AND LOTE = " & lrsLote("Lote").Value
                        glbSQL &= " AND NRITEM = " & lrsLote("nrItem").Value
                        glbSQL &= " AND ITEMDESCLASSIFICADO = 0 "
                        ' The price is converted to US number format so the SQL decimal separator
                        ' is a period. Every non-disqualified row at that price, e.g. two
                        ' suppliers both quoting 8.50, gets ITEMEMPATADO = 1.
                        glbSQL &= " AND VLCOTACAOPROPOSTA = " & supConverteNumeroFormatoAmericano(lrsMenorPreco("vlCotacaoProposta").Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trUpdate, glbPlataforma) Then Exit Function
                    End If
                    lrsFornecedor.Close()
                End If
                lrsMenorPreco.Close()
                lrsLote.MoveNext()
            Loop
            lrsLote.Close()

            '-- Atualiza classificação da cotação
            glbSQL = "SELECT LOTE, NRITEM FROM MAPACOMPARATIVO"
            ' The forward-only cursor from the first pass was consumed and closed, so the pairs
            ' are queried again with the same filters.
            glbSQL &= " WHERE CDUSUARIO = " & CStr(glbCdUsuario)
            glbSQL &= " AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
            glbSQL &= " AND CDTIPOPROCESSO = " & CStr(pcdTipoProcesso)
            glbSQL &= " AND CDTIPOMODALIDADE = " & CStr(pcdTipoModalidade)
            glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
            glbSQL &= " AND ITEMDESCLASSIFICADO = 0"
            If Val(pLote) > 0 Then glbSQL &= " AND LOTE = " & CStr(pLote)
            glbSQL &= " GROUP BY LOTE, NRITEM"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trOpenForwardOnly, glbPlataforma, lrsLote) Then Exit Function

            Do While Not lrsLote.EOF
                Dim lrsCotacao As DAORecordset
                glbSQL = "SELECT CDFORNECEDOR, ITEMEMPATADO, INVENCEDOR FROM MAPACOMPARATIVO"
                glbSQL &= " WHERE CDUSUARIO = " & CStr(glbCdUsuario)
                glbSQL &= " AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
                glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
                glbSQL &= " AND LOTE = " & lrsLote("Lote").Value
                glbSQL &= " AND NRITEM = " & lrsLote("nrItem").Value
                glbSQL &= " AND VLCOTACAOPROPOSTA > 0"
                ' Cheapest comes first. Among equal prices NRCLASSIFICACAO decides, so a supplier
                ' already set to 1 by the tie-break sorts ahead of equally priced ones with a
                ' higher stored classification.
                glbSQL &= " ORDER BY VLCOTACAOPROPOSTA, NRCLASSIFICACAO"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trOpenForwardOnly, glbPlataforma, lrsCotacao) Then Exit Function

                ' The rank restarts at 1 for every item and grows by one per row, so suppliers
                ' with equal prices still get distinct ranks.
                Dim intClassificação As Short = 1
                Do While Not lrsCotacao.EOF
                    glbSQL = "UPDATE MAPACOMPARATIVO SET"
                    ' Only the first row can become winner, and only when its tie is resolved (2)
                    ' or absent (0) and it is not already winner. An unresolved tie (1) gets rank
                    ' 1 without the winner flag. Example: A 8.50, B 9.00, C 9.75 with no tie gives
                    ' A rank 1 as winner, B 2 and C 3.
                    If intClassificação = 1 Then
                        '-- Classificação maior
                        If lrsCotacao("ItemEmpatado").Value = 2 And lrsCotacao("inVencedor").Value = 0 Then
                            glbSQL &= " inVencedor = 1,"
                        ElseIf lrsCotacao("ItemEmpatado").Value = 0 And lrsCotacao("inVencedor").Value = 0 Then
                            glbSQL &= " inVencedor = 1,"
                        End If
                        glbSQL &= " nrClassificacao = 1 "
                    Else
                        ' Later rows only receive their position; any inVencedor already set on
                        ' them is left unchanged.
                        glbSQL &= " nrClassificacao = " & CStr(intClassificação)
                    End If
                    glbSQL &= " WHERE CDUSUARIO = " & CStr(glbCdUsuario)
                    glbSQL &= " AND DTANOPROCESSO = " & CStr(pDtAnoProcesso)
                    glbSQL &= " AND NRPROCESSO = " & CStr(pNrProcesso)
                    glbSQL &= " AND CDFORNECEDOR = " & lrsCotacao("cdFornecedor").Value
                    glbSQL &= " AND LOTE = " & lrsLote("Lote").Value
                    glbSQL &= " AND NRITEM = " & lrsLote("nrItem").Value
                    glbSQL &= " AND ITEMDESCLASSIFICADO = 0"
                    ' The update matches supplier plus lot/item, so every non-disqualified row of
                    ' that supplier for the item gets the same rank.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trUpdate, glbPlataforma) Then Exit Function

                    intClassificação = intClassificação + 1
                    lrsCotacao.MoveNext()
                Loop
                lrsCotacao.Close()

                lrsLote.MoveNext()
            Loop
            lrsLote.Close()

            fun_VerificaEmpateMenorPrecoUnitario = True
        Catch ex As Exception
            ' The error is shown translated in an error box, and the function still returns False.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Function

#End Region
End Module
