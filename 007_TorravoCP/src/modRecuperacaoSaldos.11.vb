' Recalculates the vlComprovado totals of commitment rows from the payment documents stored in six
' tables: nota fiscal, bilhete, diárias, diversos, folha de pagamento and recibo. Each pass reads
' one document table from the glbDataBaseTC connection. For each document it looks up the matching
' row in ValoresEmpenho or ValoresEmpenhoExtra on the glbDatabaseMvto connection. When that row
' exists, it adds the document amount to its vlComprovado. The passes share the global glbSQL text
' and the snpDoctoPagamento and snpValoresEmpenho recordsets, so each recordset is closed before
' the next query reuses it.
Imports VBLibrary.ADODB
Imports VBLibrary.DAO
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Partial Public Module modRecuperacaoSaldos

#Region "VARIAVEIS GLOBAIS"

#End Region

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal as one string;
    ''' for example AB'12 becomes AB''12 and is written as 'AB''12'. Convert.ToString turns Nothing
    ''' into an empty string. Only nrEmpenho goes through here; the other key fields are
    ''' concatenated unquoted as numbers.
    ''' </summary>
    Private Function locLiteralSQL(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs the six passes in a fixed order and returns True only if every query and update
    ''' succeeds. The first failure of supCreateRecordset jumps to the closing label and skips all
    ''' remaining passes. Updates already issued by earlier documents or passes stay applied,
    ''' because nothing here reverses them.
    ''' </summary>
    Private Function RecuperaValorComprovadoRJ() As Boolean

        ' Set to False first so that every GoTo to the exit label returns False. Only the
        ' assignment after the last pass changes it.
        RecuperaValorComprovadoRJ = False

        'Recuperando os Documentos Notas Fiscais

        glbSQL = "Select RJ_DocumentoNotaFiscal.* From RJ_DocumentoNotaFiscal"

        ' When locTipoInstituicao is 1, a comma join with QueryUnidadeGestora limits the documents
        ' to units listed there with idFormaContabilizacao = 1. For any other value the query has
        ' no WHERE clause and reads every document in the table.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , QueryUnidadeGestora "
            glbSQL = glbSQL & "WHERE RJ_DocumentoNotaFiscal.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "And idFormaContabilizacao = 1"
        End If

        ' Opens the nota fiscal documents as a dynaset on the glbDataBaseTC connection. If this
        ' fails, none of the six passes runs.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenDynaset, glbPlataforma, snpDoctoPagamento) Then
            GoTo atualizarComprovadoDiversos
        End If

        ' Handles one document per iteration. An empty table skips the loop, and the recordset is
        ' closed below.
        Do While snpDoctoPagamento.EOF = False

            ' An idEmpenho of 1 selects ValoresEmpenho, matched on unit, year, empenho number and
            ' sub-empenho sequence. Any other value selects ValoresEmpenhoExtra, matched on the
            ' first three keys only. For example, a document with idEmpenho 2, cdUnidadeGestora 12
            ' and nrEmpenho AB'12 queries ValoresEmpenhoExtra with cdUnidadeGestora = 12 and
            ' nrEmpenho = 'AB''12'.
            If snpDoctoPagamento("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                ' Escaped because nrEmpenho is the only key written as a quoted text literal.
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
            End If

            ' The lookup runs on the glbDatabaseMvto connection, which differs from the one
            ' holding the documents. Its only use is to decide whether an UPDATE is issued.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
                ' Closes the open document recordset before leaving the function on this path.
                snpDoctoPagamento.Close()
                GoTo atualizarComprovadoDiversos
            End If

            ' Documents with no matching commitment row are skipped without error, and no row is
            ' inserted for them.
            If snpValoresEmpenho.EOF = False Then

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If

                ' The statement adds to the stored value instead of replacing it, so vlComprovado
                ' grows by the document amount on every run. For example, a stored 100 and a
                ' vlComprometido of 25.5 give 125.5. The nota fiscal pass uses vlComprometido, and
                ' the number passes through supConverteNumeroFormatoAmericano before it is
                ' concatenated.
                glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlComprometido").Value)

                ' The WHERE clause repeats the lookup keys, so the UPDATE touches the same rows
                ' the SELECT found. If the keys match several rows, each of them receives the
                ' amount.
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                ' The sequence condition is added only for ValoresEmpenho, the same way as in the
                ' lookup above.
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                End If

                ' The UPDATE text goes to supCreateRecordset as a snapshot request with no target
                ' recordset. A False result ends the whole function.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    GoTo atualizarComprovadoDiversos
                End If

            End If

            ' Closed on every iteration, whether or not a row matched, because the next document
            ' reopens snpValoresEmpenho with a new query.
            snpValoresEmpenho.Close()

            ' Advances to the next document. Without this step the loop would never reach EOF.
            snpDoctoPagamento.MoveNext()
        Loop

        ' Must be closed before the next pass reopens snpDoctoPagamento on another table.
        snpDoctoPagamento.Close()

        'Recuperando os Documentos Bilhete Passagens

        glbSQL = "Select RJ_DocumentoBilhete.* From RJ_DocumentoBilhete"

        ' The bilhete pass applies the same unit filter and the same lookup and update rules as
        ' the nota fiscal pass.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , QueryUnidadeGestora "
            glbSQL = glbSQL & "WHERE RJ_DocumentoBilhete.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "And idFormaContabilizacao = 1"
        End If

        ' A failure to open the bilhete documents stops the function with False. The nota fiscal
        ' increments are already applied by this point.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenDynaset, glbPlataforma, snpDoctoPagamento) Then
            GoTo atualizarComprovadoDiversos
        End If

        Do While snpDoctoPagamento.EOF = False

            If snpDoctoPagamento("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
            End If

            ' A failed lookup here jumps straight to the exit and returns False.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
                GoTo atualizarComprovadoDiversos
            End If

            If snpValoresEmpenho.EOF = False Then

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If

                ' Bilhete documents contribute vlTotal instead of vlComprometido.
                glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlTotal").Value)

                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                End If

                ' A failed update ends the run with False. Documents after this one in this pass
                ' and all later passes are not processed.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    GoTo atualizarComprovadoDiversos
                End If

            End If

            snpValoresEmpenho.Close()

            snpDoctoPagamento.MoveNext()
        Loop

        snpDoctoPagamento.Close()

        'Recuperando os Documentos Diárias Viagens

        glbSQL = "Select RJ_DocumentoDiarias.* From RJ_DocumentoDiarias"

        ' The diárias pass uses the same filter, lookup and additive update rules.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , QueryUnidadeGestora "
            glbSQL = glbSQL & "WHERE RJ_DocumentoDiarias.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "And idFormaContabilizacao = 1"
        End If

        ' Opening failure returns False. Earlier passes stay applied.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenDynaset, glbPlataforma, snpDoctoPagamento) Then
            GoTo atualizarComprovadoDiversos
        End If

        Do While snpDoctoPagamento.EOF = False

            If snpDoctoPagamento("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
                GoTo atualizarComprovadoDiversos
            End If

            If snpValoresEmpenho.EOF = False Then

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If

                ' Diárias documents also contribute vlTotal.
                glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlTotal").Value)

                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                End If

                ' A failed update ends the run with False.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    GoTo atualizarComprovadoDiversos
                End If

            End If

            snpValoresEmpenho.Close()

            snpDoctoPagamento.MoveNext()
        Loop

        snpDoctoPagamento.Close()

        'Recuperando os Documentos Diversos

        glbSQL = "Select RJ_DocumentoDiversos.* From RJ_DocumentoDiversos"

        ' The diversos pass uses the same filter, lookup and additive update rules.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , QueryUnidadeGestora "
            glbSQL = glbSQL & "WHERE RJ_DocumentoDiversos.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "And idFormaContabilizacao = 1"
        End If

        ' Opening failure returns False. Earlier passes stay applied.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenDynaset, glbPlataforma, snpDoctoPagamento) Then
            GoTo atualizarComprovadoDiversos
        End If

        Do While snpDoctoPagamento.EOF = False

            If snpDoctoPagamento("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
                GoTo atualizarComprovadoDiversos
            End If

            If snpValoresEmpenho.EOF = False Then

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If

                ' Diversos documents contribute vlTotal.
                glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlTotal").Value)

                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                End If

                ' A failed update ends the run with False.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    GoTo atualizarComprovadoDiversos
                End If

            End If

            snpValoresEmpenho.Close()

            snpDoctoPagamento.MoveNext()
        Loop

        snpDoctoPagamento.Close()

        'Recuperando os Documentos Folha Pagamento

        glbSQL = "Select RJ_DocumentoFolhaPagto.* From RJ_DocumentoFolhaPagto"

        ' The folha de pagamento pass uses the same filter, lookup and additive update rules.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , QueryUnidadeGestora "
            glbSQL = glbSQL & "WHERE RJ_DocumentoFolhaPagto.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "And idFormaContabilizacao = 1"
        End If

        ' Opening failure returns False. Earlier passes stay applied.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenDynaset, glbPlataforma, snpDoctoPagamento) Then
            GoTo atualizarComprovadoDiversos
        End If

        Do While snpDoctoPagamento.EOF = False

            If snpDoctoPagamento("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
                GoTo atualizarComprovadoDiversos
            End If

            If snpValoresEmpenho.EOF = False Then

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If

                ' Folha documents contribute vlTotal.
                glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlTotal").Value)

                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                End If

                ' A failed update ends the run with False.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    GoTo atualizarComprovadoDiversos
                End If

            End If

            snpValoresEmpenho.Close()

            snpDoctoPagamento.MoveNext()
        Loop

        snpDoctoPagamento.Close()

        'Recuperando os Documentos Recibos

        glbSQL = "Select RJ_DocumentoRecibo.* From RJ_DocumentoRecibo"

        ' The recibo pass, the last one, uses the same filter, lookup and additive update rules.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , QueryUnidadeGestora "
            glbSQL = glbSQL & "WHERE RJ_DocumentoRecibo.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "And idFormaContabilizacao = 1"
        End If

        ' Opening failure returns False, even though the other five passes have already been
        ' applied.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenDynaset, glbPlataforma, snpDoctoPagamento) Then
            GoTo atualizarComprovadoDiversos
        End If

        Do While snpDoctoPagamento.EOF = False

            If snpDoctoPagamento("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
                GoTo atualizarComprovadoDiversos
            End If

            If snpValoresEmpenho.EOF = False Then

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If

                ' Recibo documents contribute vlRecibo. It is the only pass besides nota fiscal
                ' that reads a different amount field.
                glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlRecibo").Value)

                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmpenho").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & locLiteralSQL(snpDoctoPagamento("nrEmpenho").Value) & "'"
                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                End If

                ' A failed update ends the run with False.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    GoTo atualizarComprovadoDiversos
                End If

            End If

            snpValoresEmpenho.Close()

            snpDoctoPagamento.MoveNext()
        Loop

        ' Closes the last document recordset before the success flag is set.
        snpDoctoPagamento.Close()

        ' Reached only after all six loops finish without a failed query.
        RecuperaValorComprovadoRJ = True

' The shared exit for every failure path. It has no statements, so the function returns the value
' assigned last: False after any GoTo, True after a complete run.
atualizarComprovadoDiversos:

    End Function

End Module
