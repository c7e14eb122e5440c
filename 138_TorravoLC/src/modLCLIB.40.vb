' Resolves ties for the highest unit bid on each lot and item of a process held in MAPACOMPARATIVO
' for the current user, then ranks each positive bid. Two passes run over the same lot/item list.
' The first flags ties at the maximum value and, when DESEMPATE holds a supplier marked INVENCEDOR
' = 'SIM', makes that supplier the winner. The second walks the bids in descending value and
' writes sequential classifications, reading the ITEMEMPATADO, INVENCEDOR and NRCLASSIFICACAO
' values the first pass may have written, so it must run after it. Every query is built in the
' shared glbSQL global, which each step overwrites, and is run through supCreateRecordset.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Module modLCLIB

#Region "PorLote+PorITem"

    ''' <summary>
    ''' Returns True only when both passes finish. It returns False when a query fails, when no
    ''' non-disqualified lot/item exists (after showing a warning), or when an exception is caught.
    ''' A pLote of zero or less processes every lot of the process.
    ''' </summary>
    Public Function fun_VerificaEmpateMaiorLanceOfertaUnitaria(pDtAnoProcesso As Short,
                                                               pcdTipoProcesso As Short,
                                                               pcdTipoModalidade As Short,
                                                               pNrProcesso As Integer,
                                                               pLote As Integer) As Boolean

        Dim rs As DAORecordset
        Dim rsParam As DAORecordset
        Dim rsPEmp As DAORecordset
        ' Running rank within one lot/item in the second pass, restarting at 1 for each pair.
        Dim iNrClassificacao As Short

        Try
            fun_VerificaEmpateMaiorLanceOfertaUnitaria = False

            ' GROUP BY yields one row per distinct lot/item pair and ignores disqualified rows, so
            ' each pair is processed once however many suppliers bid on it.
            glbSQL = "SELECT LOTE, NRITEM FROM MAPACOMPARATIVO"
            glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
            glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
            glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND CDTIPOMODALIDADE = " & pcdTipoModalidade
            glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
            glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"

            If Val(pLote) > 0 Then
                glbSQL = glbSQL & " AND LOTE = " & pLote
            End If

            glbSQL = glbSQL & " GROUP BY LOTE, NRITEM"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taOpenDynaset, glbPlataforma, rs) Then
                Exit Function
            End If

            ' An empty list is reported as having no commercial proposal, and the function returns
            ' False before any update.
            If rs.EOF Then
                supSMsgBox("Não há proposta comercial cadastrada!", vbExclamation)
                Exit Function
            End If

            Do While Not rs.EOF
                ' The subquery computes the item's highest positive quote among non-disqualified
                ' rows, and the outer query returns each supplier row carrying that value. Because
                ' zero quotes are excluded, an item with no real bid returns no rows here.
                glbSQL = "SELECT CDFORNECEDOR, VLCOTACAOPROPOSTA FROM MAPACOMPARATIVO"
                glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                glbSQL = glbSQL & " AND LOTE = " & rs!Lote.Value
                glbSQL = glbSQL & " AND NRITEM = " & rs!nrItem.Value
                glbSQL = glbSQL & " AND VLCOTACAOPROPOSTA = "
                glbSQL = glbSQL & " (SELECT MAX(VLCOTACAOPROPOSTA)"
                glbSQL = glbSQL & "     FROM MAPACOMPARATIVO"
                glbSQL = glbSQL & "     WHERE CDUSUARIO = " & glbCdUsuario
                glbSQL = glbSQL & "     AND DTANOPROCESSO = " & pDtAnoProcesso
                glbSQL = glbSQL & "     AND NRPROCESSO = " & pNrProcesso
                glbSQL = glbSQL & "     AND LOTE = " & rs!Lote.Value
                glbSQL = glbSQL & "     AND NRITEM = " & rs!nrItem.Value
                glbSQL = glbSQL & "     AND VLCOTACAOPROPOSTA > 0"
                glbSQL = glbSQL & "     AND ITEMDESCLASSIFICADO = 0)"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taOpenDynaset, glbPlataforma, rsParam) Then
                    Exit Function
                End If

                ' More than one row means a tie at the top. With a single row nothing is written
                ' here, and the second pass decides the winner.
                If rsParam.RecordCount > 1 Then
                    glbSQL = "SELECT CDFORNECEDOR FROM DESEMPATE"
                    glbSQL = glbSQL & " WHERE DTANOPROCESSO = " & pDtAnoProcesso
                    glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                    glbSQL = glbSQL & " AND LOTE  = " & rs!Lote.Value
                    glbSQL = glbSQL & " AND NRITEM = " & rs!nrItem.Value
                    glbSQL = glbSQL & " AND INVENCEDOR = 'SIM'"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taOpenDynaset, glbPlataforma, rsPEmp) Then
                        Exit Function
                    End If

                    ' A recorded tie-break winner gets inVencedor = 1, classification 1 and
                    ' ITEMEMPATADO = 2, which is the state the second pass treats as a resolved
                    ' tie.
                    If Not rsPEmp.EOF Then
                        glbSQL = "UPDATE MAPACOMPARATIVO SET inVencedor = 1, nrClassificacao = 1, "
                        glbSQL = glbSQL & " ITEMEMPATADO = 2 "
                        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                        glbSQL = glbSQL & " AND CDFORNECEDOR = " & rsPEmp!cdFornecedor.Value
                        glbSQL = glbSQL & " AND LOTE = " & rs!Lote.Value
                        glbSQL = glbSQL & " AND NRITEM = " & rs!nrItem.Value
                        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0 "

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taAppendNoTransaction, glbPlataforma) Then
                            Exit Function
                        End If
                    Else
                        ' Without a tie-break record, every row at the maximum value is marked
                        ' ITEMEMPATADO = 1, and the second pass ranks these rows without setting
                        ' inVencedor. For example, quotes of 500, 500 and 300 with no DESEMPATE
                        ' winner leave both 500 rows flagged 1. They later receive classifications
                        ' 1 and 2, and the 300 row receives 3.
                        glbSQL = "UPDATE MAPACOMPARATIVO SET ITEMEMPATADO = 1"
                        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                        glbSQL = glbSQL & " AND LOTE = " & rs!Lote.Value
                        glbSQL = glbSQL & " AND NRITEM = " & rs!nrItem.Value
                        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0 "
                        ' The maximum read in rsParam is formatted with
                        ' supConverteNumeroFormatoAmericano before it is concatenated, so the
                        ' literal compares against the stored quote.
                        glbSQL = glbSQL & " AND VLCOTACAOPROPOSTA = " & supConverteNumeroFormatoAmericano(rsParam!vlCotacaoProposta.Value)

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taAppendNoTransaction, glbPlataforma) Then
                            Exit Function
                        End If
                    End If

                    ' rsPEmp is opened only inside the tie branch, so it is closed there.
                    rsPEmp.Close()
                End If

                rsParam.Close()
                rs.MoveNext()
            Loop
            rs.Close()

            ' The lot/item list is queried again with the same filters for the ranking pass.
            glbSQL = "SELECT LOTE, NRITEM FROM MAPACOMPARATIVO"
            glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
            glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
            glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND CDTIPOMODALIDADE = " & pcdTipoModalidade
            glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
            glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"

            If Val(pLote) > 0 Then
                glbSQL = glbSQL & " AND LOTE = " & pLote
            End If

            glbSQL = glbSQL & " GROUP BY LOTE, NRITEM"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taOpenDynaset, glbPlataforma, rs) Then
                Exit Function
            End If

            Do While Not rs.EOF
                ' Descending quote order puts the highest bid first. NRCLASSIFICACAO orders equal
                ' quotes, so a tie-break winner already set to classification 1 comes ahead of
                ' tied bids with a higher stored classification.
                glbSQL = "SELECT CDFORNECEDOR, ITEMEMPATADO, INVENCEDOR FROM MAPACOMPARATIVO"
                glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                glbSQL = glbSQL & " AND LOTE = " & rs!Lote.Value
                glbSQL = glbSQL & " AND NRITEM = " & rs!nrItem.Value
                glbSQL = glbSQL & " AND VLCOTACAOPROPOSTA > 0"
                glbSQL = glbSQL & " ORDER BY VLCOTACAOPROPOSTA DESC, NRCLASSIFICACAO"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taOpenDynaset, glbPlataforma, rsParam) Then
                    Exit Function
                End If

                iNrClassificacao = 1
                Do While Not rsParam.EOF
                    glbSQL = "UPDATE MAPACOMPARATIVO SET"

                    ' Only the first row can become the winner. inVencedor is set when the item
                    ' was a resolved tie (2) or was not tied (0) and the row is not already a
                    ' winner. An unresolved tie (1) receives classification 1 only.
                    If iNrClassificacao = 1 Then
                        If rsParam!ItemEmpatado.Value = 2 And rsParam!inVencedor.Value = 0 Then
                            glbSQL = glbSQL & " inVencedor = 1,"

                        ElseIf rsParam!ItemEmpatado.Value = 0 And rsParam!inVencedor.Value = 0 Then
                            glbSQL = glbSQL & " inVencedor = 1,"
                        End If

                        glbSQL = glbSQL & " nrClassificacao = 1 "
                    Else
                        ' Later rows get the running rank; for example, the third bid in
                        ' descending order gets 3.
                        glbSQL = glbSQL & " nrClassificacao = " & iNrClassificacao
                    End If

                    glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                    glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                    glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                    glbSQL = glbSQL & " AND CDFORNECEDOR = " & rsParam!cdFornecedor.Value
                    glbSQL = glbSQL & " AND LOTE = " & rs!Lote.Value
                    glbSQL = glbSQL & " AND NRITEM = " & rs!nrItem.Value
                    glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"

                    ' Each update targets one supplier's row in this lot/item through
                    ' CDFORNECEDOR.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.taAppendNoTransaction, glbPlataforma) Then
                        Exit Function
                    End If

                    iNrClassificacao = iNrClassificacao + 1
                    rsParam.MoveNext()
                Loop
                rsParam.Close()
                rs.MoveNext()
            Loop
            rs.Close()

            ' True is set only after both passes have closed their recordsets.
            fun_VerificaEmpateMaiorLanceOfertaUnitaria = True
        Catch ex As Exception
            ' Any exception shows the translated error and leaves the result False from the
            ' initial assignment.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

#End Region

End Module
