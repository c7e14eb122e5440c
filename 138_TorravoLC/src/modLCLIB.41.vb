' Ranks suppliers on the comparison map (MAPACOMPARATIVO) by global price, and flags ties. It also
' sets a default validation rule from the state code, and realigns saved process steps
' (TRAMITEPROCESSO) with their route codes and approvals. The ranking function works in two passes
' over the same user's rows, first marking ties and the top supplier, then writing every
' supplier's position. Both passes build SQL in the shared glbSQL and run it through
' supCreateRecordset against glbDatabase and glbDataBaseODBC. The step-adjustment function runs
' its statements in a fixed order. Approvals are linked to steps before out-of-route steps are
' deleted, and only then are selected route and order pairs handed to the contract-instrument or
' commitment helpers.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Math
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum.modXLIB
Imports [AS].Comum.modTrataErrosCompat
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDialogs
Imports [AS].Comum.frmAGUARDE
Imports SULibrary.modSULista
Imports SULibrary.clsContainer

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns True only when both ranking passes finish. An empty map, a failed statement or an
    ''' exception leaves it False, and some rows may already be updated by then.
    ''' </summary>
    Public Function fun_VerificaEmpateMaiorLanceOfertaGlobal(ByVal pDtAnoProcesso As Short, ByVal pcdTipoProcesso As Short, _
                                                             ByVal pcdTipoModalidade As Short, ByVal pNrProcesso As Integer) As Boolean
        fun_VerificaEmpateMaiorLanceOfertaGlobal = False
        Try

            ' Zero works as a "not read yet" marker. The query keeps only prices above zero, so
            ' after the first row this value is never zero again.
            Dim locVlPrecoGlobal As Decimal = 0
            Dim locCdFornecedor As Short

            Dim rst As DAORecordset


            glbSQL = ""
            ' Grouping by supplier and price yields each pair once. Descending order puts the
            ' highest global price first, and that first row becomes the reference for ties and
            ' for the winner.
            glbSQL = "SELECT CDFORNECEDOR, VLPRECOGLOBAL"
            glbSQL = glbSQL & " FROM MAPACOMPARATIVO WHERE CDUSUARIO = " & glbCdUsuario
            glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
            glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND CDTIPOMODALIDADE = " & pcdTipoModalidade
            glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
            ' não valorizado pode ter preco 0, mas o sistema permite
            glbSQL = glbSQL & " AND VLPRECOGLOBAL > 0"
            glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"
            glbSQL = glbSQL & " GROUP BY CDFORNECEDOR, VLPRECOGLOBAL"
            glbSQL = glbSQL & " ORDER BY VLPRECOGLOBAL DESC"

            If supCreateRecordset(glbSQL, 0, glbDatabase, _
                                  glbDataBaseODBC, TipoRecordset.vis_OPEN_DYNASET, _
                                  glbPlataforma, _
                                  rst) Then
                ' No priced, non-disqualified row for this process means nothing to rank. The user
                ' is warned and the function returns False.
                If rst.EOF Then
                    supSMsgBox("Não há proposta comercial cadastrada!", vbExclamation)
                    rst.Close()
                    Exit Function
                End If

            Else
                Exit Function
            End If
            ' Every later row is compared with the first row's price. With rows A 500, B 500, C
            ' 300, the B row matches 500 and marks the tie, and the C row differs, so A is marked
            ' winner with classification 1. With a single row, neither branch runs in this pass.
            Do While Not rst.EOF
                If locVlPrecoGlobal = 0 Then
                    locVlPrecoGlobal = rst("vlPrecoGlobal").Value
                    locCdFornecedor = rst("cdFornecedor").Value
                Else
                    If locVlPrecoGlobal = rst("vlPrecoGlobal").Value Then
                        ' Atualiza os empatados
                        glbSQL = ""
                        ' The tie flag is set on every non-disqualified row at the top price,
                        ' whichever supplier owns it, so the first supplier is flagged along with
                        ' the one just read.
                        glbSQL = "UPDATE MAPACOMPARATIVO SET ITEMEMPATADO = 1"
                        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0 "
                        ' The price goes through supConverteNumeroFormatoAmericano before it is
                        ' written into the SQL text, rather than being concatenated as a Decimal.
                        glbSQL = glbSQL & " AND VLPRECOGLOBAL = " & supConverteNumeroFormatoAmericano(rst("vlPrecoGlobal").Value)

                        If supCreateRecordset(glbSQL, _
                                              0, _
                                              glbDatabase, _
                                              glbDataBaseODBC, TipoRecordset.vis_SNAPSHOT, _
                                              glbPlataforma) Then
                            'ok
                        Else
                            Exit Function
                        End If
                    Else
                        glbSQL = ""
                        ' This runs for each later row whose price differs from the top one, and
                        ' each time it repeats the same update on the first supplier at the top
                        ' price.
                        glbSQL = "UPDATE MAPACOMPARATIVO SET inVencedor = 1, nrClassificacao = 1 "
                        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                        glbSQL = glbSQL & " AND CDFORNECEDOR = " & locCdFornecedor
                        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"
                        glbSQL = glbSQL & " AND VLPRECOGLOBAL = " & supConverteNumeroFormatoAmericano(locVlPrecoGlobal)

                        If supCreateRecordset(glbSQL, _
                                              0, _
                                              glbDatabase, _
                                              glbDataBaseODBC, TipoRecordset.vis_SNAPSHOT, _
                                              glbPlataforma) Then
                            'ok
                        Else
                            Exit Function
                        End If

                    End If
                End If

                rst.MoveNext()
            Loop

            rst.Close()

            glbSQL = ""
            ' In the second pass, each distinct supplier and price above zero gets a position by
            ' descending price. Unlike the first query, this select does not exclude disqualified
            ' rows, but each update below still does.
            glbSQL = "SELECT DISTINCT CDFORNECEDOR, VLPRECOGLOBAL FROM MAPACOMPARATIVO"
            glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
            glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
            glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
            ' não valorizado pode ter preco 0, mas o sistema permite
            glbSQL = glbSQL & " AND VLPRECOGLOBAL > 0"
            glbSQL = glbSQL & " ORDER BY VLPRECOGLOBAL DESC"

            If supCreateRecordset(glbSQL, 0, glbDatabase, _
                                  glbDataBaseODBC, TipoRecordset.vis_OPEN_DYNASET, _
                                  glbPlataforma, _
                                  rst) Then
                If rst.EOF Then
                    ' Reached only if no row has a price above zero. The user is told there is no
                    ' global winner, and the result stays False.
                    supSMsgBox("Não há vencedor global.", vbExclamation)
                    rst.Close()
                    Exit Function
                End If

            Else
                Exit Function
            End If

            ' The counter is the position in the ordered list. With A 500, B 500, C 300, A gets
            ' winner and 1, then B gets 2 and C gets 3. The query orders only by price, so which
            ' of two tied suppliers comes first depends on the database.
            Dim locClass As Short = 1
            Do While Not rst.EOF
                glbSQL = "UPDATE MAPACOMPARATIVO "
                If locClass = 1 Then
                    glbSQL = glbSQL & "SET inVencedor = 1"
                    glbSQL = glbSQL & " , nrClassificacao = 1 "
                Else
                    glbSQL = glbSQL & "SET inVencedor = 0"
                    glbSQL = glbSQL & " , nrClassificacao = " & locClass
                End If
                glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                ' The update is keyed by supplier, not price. A supplier listed at two prices is
                ' updated twice, and its later, lower position overwrites the earlier one.
                glbSQL = glbSQL & " AND CDFORNECEDOR = " & rst("cdFornecedor").Value
                glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"
                If supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, TipoRecordset.vis_SNAPSHOT, _
                                      glbPlataforma) Then
                    'ok
                Else
                    Exit Function
                End If
                locClass = locClass + 1
                rst.MoveNext()

            Loop

            rst.Close()

            fun_VerificaEmpateMaiorLanceOfertaGlobal = True

        Catch EX As Exception

            ' Any exception is shown as a translated error message, and the function returns
            ' False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' A value of 0 means the parameter has not been chosen yet. In that case the value is decided
    ''' from the state code, and it is written back to the caller through ByRef.
    ''' </summary>
    Public Sub InicializaParametroInRegraValidacaoQtdReqRP(ByRef locRegra As Short)
        Try
            If locRegra = 0 Then
                ' PR and SP default to rule 2, and every other state defaults to rule 1.
                If glbUF.Value = "PR" Or glbUF.Value = "SP" Then
                    locRegra = 2
                Else
                    locRegra = 1
                End If
            End If

            ' The parameter is saved on every call, including when the caller already passed a
            ' nonzero value.
            funGravaParametro("inRegraValidacaoQtdReqRP", locRegra)

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when any step raises an exception. Statement order matters: route codes are
    ''' fixed first, then approvals are linked to steps, then unlinked out-of-route steps are
    ''' deleted, and finally selected steps are passed to the contract-instrument and commitment
    ''' helpers.
    ''' </summary>
    Public Function subAjustaTramiteProcessosGravados() As Boolean
        Dim locSql As String = ""
        Dim locCodigoRoteiro As String = ""

        Dim cont As New clsContainer
        Try
            subAjustaTramiteProcessosGravados = True

            ' Each distinct process type, modality and route code found in the saved steps is
            ' written back onto the matching steps in the update below.
            locSql = "SELECT DISTINCT CDTPPROCESSO , CDTPMODALIDADE , CODIGO_ROTEIRO  FROM TRAMITEPROCESSO "
            cont.LoadFromSQL(locSql)
            cont.MoveFirst()

            Do While Not cont.EOF

                locCodigoRoteiro = cont.FieldByName("CODIGO_ROTEIRO").AsInteger
                locSql = "UPDATE TRAMITEPROCESSO SET CODIGO_ROTEIRO = " & locCodigoRoteiro
                locSql = locSql & " WHERE CDTPPROCESSO = " & cont.FieldByName("CDTPPROCESSO").AsInteger
                locSql = locSql & " AND CDTPMODALIDADE = " & cont.FieldByName("CDTPMODALIDADE").AsInteger
                locSql = locSql & " AND IDTPPROCESSO = " & cont.FieldByName("IDTPPROCESSO").AsInteger

                ' Each statement's result is checked, and a failure goes to LancaSilentAbort
                ' before the loop continues or the next statement runs.
                If supExecutaSQL(locSql, 512, glbDataBaseODBC) = False Then
                    LancaSilentAbort(Nothing)
                End If
                cont.MoveNext()
            Loop


            '************************* atualiza aprovatramite
            locSql = ""
            ' Each approval is pointed at the first step that matches it on year, process, process
            ' type, modality, step order and type id. The correlated subquery returns NULL where
            ' nothing matches. This must run before the delete, because the delete keeps any step
            ' an approval refers to through ID_TRAMITEPROCESSO.
            locSql = locSql & " UPDATE APROVATRAMITE "
            locSql = locSql & " SET ID_TRAMITEPROCESSO = ( "
            locSql = locSql & "     SELECT TOP 1 ID "
            locSql = locSql & "     FROM TRAMITEPROCESSO T "
            locSql = locSql & "     WHERE A.DTANO = T.DTANO "
            locSql = locSql & "        AND A.NRPROCESSO = T.NRPROCESSO "
            locSql = locSql & "        AND A.CDTPPROCESSO = T.CDTPPROCESSO "
            locSql = locSql & "        AND A.CDTPMODALIDADE = T.CDTPMODALIDADE "
            locSql = locSql & "        AND A.NRORDEMTRAMITE = T.NRORDEMTRAMITE "
            locSql = locSql & "        AND A.IDTPPROCESSO = T.IDTPPROCESSO "
            locSql = locSql & "     ) "
            locSql = locSql & " FROM APROVATRAMITE A "

            If supExecutaSQL(locSql, 512, glbDataBaseODBC) = False Then
                LancaSilentAbort(Nothing)
            End If

            '*********************** excluir os TRAMITES que estão FORA DO ROTEIRO e que não foram aprovados
            locSql = " DELETE FROM TRAMITEPROCESSO  "
            ' A step is deleted only when its route and step order have no row in
            ' ORGAOTRAMITEUSUARIO and no approval points to it.
            locSql = locSql & " WHERE  NOT EXISTS (SELECT TOP 1 1 FROM ORGAOTRAMITEUSUARIO OT WHERE OT.CDROTEIRO = TRAMITEPROCESSO.CODIGO_ROTEIRO " & _
                                                " AND OT.NRORDEMTRAMITE = TRAMITEPROCESSO.NRORDEMTRAMITE) "
            locSql = locSql & " AND NOT EXISTS (SELECT TOP 1 1 FROM APROVATRAMITE A WHERE A.ID_TRAMITEPROCESSO = TRAMITEPROCESSO.ID) "

            If supExecutaSQL(locSql, 512, glbDataBaseODBC) = False Then
                LancaSilentAbort(Nothing)
            End If

            locSql = ""
            ' The route and order pairs listed here mark the steps that depend on a contract
            ' instrument or a commitment. A pair is used only if it also exists in both
            ' ORGAOTRAMITEUSUARIO and TRAMITEROTEIRO.
            locSql = locSql & " SELECT DISTINCT O.CDROTEIRO , O.NRORDEMTRAMITE, TR.DSTRAMITE   FROM ORGAOTRAMITEUSUARIO O "
            locSql = locSql & " INNER JOIN TRAMITEROTEIRO TR ON TR.CDROTEIRO = O.CDROTEIRO  "
            locSql = locSql & "                    AND TR.NRORDEMTRAMITE = O.NRORDEMTRAMITE  "
            locSql = locSql & " WHERE (O.CDROTEIRO = 2 AND O.NRORDEMTRAMITE IN (110,120,130,140)) "
            locSql = locSql & "  OR (O.CDROTEIRO = 3 AND O.NRORDEMTRAMITE IN (170,180,190,200,210)) "
            locSql = locSql & "  OR (O.CDROTEIRO = 4 AND O.NRORDEMTRAMITE IN (150,160,170,180,190,200)) "
            locSql = locSql & "  OR (O.CDROTEIRO = 5 AND O.NRORDEMTRAMITE IN (180,190,200,210)) "

            cont.LoadFromSQL(locSql)
            ' When no pair is found, the whole block is skipped, so the query below is never built
            ' with an empty OR list.
            If Not cont.EOF Then
                cont.MoveFirst()
                locCodigoRoteiro = ""
                Do While Not cont.EOF

                    If locCodigoRoteiro <> "" Then
                        locCodigoRoteiro = locCodigoRoteiro & " OR "
                    End If

                    ' The variable is reused to build an OR filter. For example, the pairs (2,110)
                    ' and (3,170) give " (T.CODIGO_ROTEIRO = 2 AND T.NrOrdemTramite = 110) OR
                    ' (T.CODIGO_ROTEIRO = 3 AND T.NrOrdemTramite = 170)".
                    locCodigoRoteiro = locCodigoRoteiro & " (T.CODIGO_ROTEIRO = " & cont.FieldByName("CDROTEIRO").AsInteger
                    locCodigoRoteiro = locCodigoRoteiro & " AND T.NrOrdemTramite = " & cont.FieldByName("NRORDEMTRAMITE").AsInteger & ")"
                    cont.MoveNext()
                Loop

                ' The (1=1) lets the filter be appended with AND. Only steps that still have no
                ' additive term, contract instrument or commitment number are read.
                locSql = "SELECT * FROM TRAMITEPROCESSO T WHERE (1=1) AND ( " & locCodigoRoteiro & ")"
                locSql = locSql & "  AND ID_TERMO_ADITIVO IS NULL AND ID_INSTRUMENTO_CONTRATUAL IS NULL AND NUMERO_EMPENHO IS NULL "
                cont.LoadFromSQL(locSql)
                cont.MoveFirst()

                Do While Not cont.EOF

                    ' The branches below are a dispatch table by route and step order. Route 2
                    ' sends 110 and 140 to the instrument helper and 120 and 130 to the commitment
                    ' helper. Route 3 uses 170 and 200 for instruments and 180 and 190 for
                    ' commitments. Route 4 uses 150 and 200 for instruments and 170 to 190 for
                    ' commitments. Route 5 uses 180 and 210 for instruments and 190 and 200 for
                    ' commitments. Listed pairs with no branch, such as route 4 order 160 or route
                    ' 3 order 210, are read but left unchanged.
                    If (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 2) And (cont.FieldByName("nrOrdemTramite").AsInteger = 110)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 2) And (cont.FieldByName("nrOrdemTramite").AsInteger = 140))) Then
                        If subAtualizaTramiteProcessoInstrumentoContratual(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                                                           cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                                                           cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    ElseIf (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 2) And (cont.FieldByName("nrOrdemTramite").AsInteger = 120) Or (cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 2) And (cont.FieldByName("nrOrdemTramite").AsInteger = 130))) Then
                        If subAtualizaTramiteProcessoEmpenho(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                                             cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                                            cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger, False) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    ElseIf (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 3) And (cont.FieldByName("nrOrdemTramite").AsInteger = 170)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 3) And (cont.FieldByName("nrOrdemTramite").AsInteger = 200))) Then
                        If subAtualizaTramiteProcessoInstrumentoContratual(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                                                           cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                                                           cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    ElseIf (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 3) And (cont.FieldByName("nrOrdemTramite").AsInteger = 180)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 3) And (cont.FieldByName("nrOrdemTramite").AsInteger = 190))) Then
                        If subAtualizaTramiteProcessoEmpenho(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                                             cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                                            cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger, False) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    ElseIf (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 4) And (cont.FieldByName("nrOrdemTramite").AsInteger = 150)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 4) And (cont.FieldByName("nrOrdemTramite").AsInteger = 200))) Then
                        If subAtualizaTramiteProcessoInstrumentoContratual(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                                                           cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                                                           cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    ElseIf (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 4) And (cont.FieldByName("nrOrdemTramite").AsInteger = 170)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 4) And (cont.FieldByName("nrOrdemTramite").AsInteger = 180)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 4) And (cont.FieldByName("nrOrdemTramite").AsInteger = 190))) Then
                        ' Route 4 is the only branch that passes True as the last argument to the
                        ' commitment helper. Every other commitment branch passes False.
                        If subAtualizaTramiteProcessoEmpenho(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                                             cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                                            cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger, True) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    ElseIf (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 5) And (cont.FieldByName("nrOrdemTramite").AsInteger = 180)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 5) And (cont.FieldByName("nrOrdemTramite").AsInteger = 210))) Then
                        If subAtualizaTramiteProcessoInstrumentoContratual(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                                                           cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                                                           cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    ElseIf (((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 5) And (cont.FieldByName("nrOrdemTramite").AsInteger = 190)) Or ((cont.FieldByName("CODIGO_ROTEIRO").AsInteger = 5) And (cont.FieldByName("nrOrdemTramite").AsInteger = 200))) Then
                        If subAtualizaTramiteProcessoEmpenho(cont.FieldByName("dtAno").AsInteger, cont.FieldByName("nrProcesso").AsInteger, cont.FieldByName("cdTpProcesso").AsInteger, _
                                  cont.FieldByName("cdTpModalidade").AsInteger, cont.FieldByName("nrModalidade").AsInteger, cont.FieldByName("nrOrdemTramite").AsInteger, cont.FieldByName("idTpProcesso").AsInteger, _
                                 cont.FieldByName("CODIGO_ROTEIRO").AsInteger, cont.FieldByName("ID").AsInteger, False) = False Then
                            LancaSilentAbort(Nothing)
                        End If
                    End If
                    cont.MoveNext()
                Loop
            End If

            cont = Nothing
        Catch EX As Exception

            subAjustaTramiteProcessosGravados = False
            ' The rollback happens only if a transaction is already open (glbInTransacao), since
            ' this function does not begin one itself. Statements that finished before the error
            ' are otherwise kept.
            If glbInTransacao Then
                supRollback()
            End If
            ExibeException(Nothing)
        End Try
    End Function
End Module
