' Rebuilds vlComprovado in ValoresEmpenho and ValoresEmpenhoExtra in the movement database from
' six SC_Documento tables read from the TC database. Each section runs the same steps: select the
' document rows, optionally filtered through QueryUnidadeGestora; look for the matching row in one
' of the two target tables; and when it exists, add the document's amount to vlComprovado with an
' UPDATE. The sections share glbSQL and the recordsets snpDoctoPagamento and snpValoresEmpenho, so
' each section must close its document recordset before the next one reopens it. The first query
' that fails stops the run and returns False.
Imports SULibrary

Partial Public Module modRecuperacaoSaldos

    ''' <summary>
    ''' Returns True only when all six sections finish. Each section adds to vlComprovado without
    ''' clearing it first, so calling this twice counts every document twice. The totals must
    ''' already be at their intended starting value before it runs.
    ''' </summary>
    Private Function RecuperaValorComprovadoSC() As Boolean

        ' Sets the failure result up front, so every Exit Function below returns False. Updates
        ' that ran before an exit stay in the database, because nothing here reverses them.
        RecuperaValorComprovadoSC = False

        'Garantir o vlComprovado da nota fiscal na tabela de empenhos.

        glbSQL = "Select SC_DocumentoNotaFiscal.* From SC_DocumentoNotaFiscal"
        ' When locTipoInstituicao is 1, the document table is joined to QueryUnidadeGestora only
        ' as a filter: rows are kept when their cdUnidadeGestora appears there and
        ' idFormaContabilizacao = 1. Only the document's own columns are selected, so the loop
        ' reads the same fields either way. With any other value, every row of the table is read.
        If locTipoInstituicao = 1 Then
            glbSQL &= " , QueryUnidadeGestora "
            glbSQL &= "WHERE SC_DocumentoNotaFiscal.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL &= "And idFormaContabilizacao = 1"
        End If
        ' Opens the document rows from the TC database into snpDoctoPagamento. If this fails, the
        ' function returns False before any invoice update has run.
        If Not supCreateRecordset(glbSQL, , glbDataBaseTC, glbDataBaseTCODBC, , glbPlataforma, snpDoctoPagamento) Then Exit Function

        ' Does one lookup and at most one UPDATE per document row. An empty table skips straight
        ' to the close after the loop.
        Do While Not snpDoctoPagamento.EOF

            ' idEmpenho = 1 routes the row to ValoresEmpenho, keyed by unit, year, number and
            ' sub-empenho sequence. Any other value routes it to ValoresEmpenhoExtra, which is
            ' matched without the sequence. The document's dtAnoEmpenho is compared against
            ' dtAnoEmissao. nrEmpenho is quoted as text, while the other keys are spliced in as
            ' bare numbers.
            If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
                glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
            End If

            ' The existence check runs against glbDatabaseMvto, not the TC database the documents
            ' come from. On failure only snpDoctoPagamento is open, so only it is closed.
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpValoresEmpenho) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If

            ' A document whose key has no row in the target table is skipped silently: nothing is
            ' inserted and no error is raised.
            If Not snpValoresEmpenho.EOF Then
                '-------------------
                'Não Precisa gerar log no arquivo de logs do sistema.
                '-------------------
                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If
                ' The amount is added to the stored value rather than replacing it, so documents
                ' on one key accumulate. For example, with vlComprovado at 0 and two invoices of
                ' 100 and 50 on the same empenho, the row ends at 150. Invoices contribute
                ' vlComprometido, which is passed through supConverteNumeroFormatoAmericano before
                ' being concatenated into the SQL text.
                glbSQL &= "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento.Item("vlComprometido").Value)
                glbSQL &= " WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"

                ' The WHERE repeats the lookup keys and includes the sequence only for
                ' ValoresEmpenho. For ValoresEmpenhoExtra, every row sharing unit, year and number
                ' receives the amount. The UPDATE runs once per document, however many rows the
                ' lookup returned.
                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
                End If

                ' supCreateRecordset is called here with 4 and no target recordset in order to run
                ' the UPDATE. On failure, both open recordsets are closed before returning False.
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

            End If
            ' The lookup recordset is closed on every pass, updated or not, because the next
            ' iteration reopens snpValoresEmpenho with a new query.
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()

        Loop

        ' Closing here frees snpDoctoPagamento for reuse by the ticket section below. Each later
        ' section repeats the invoice steps against its own table and differs only in the amount
        ' column it adds.
        snpDoctoPagamento.Close()
        '--------------
        'Bilhetes
        '--------------
        'Garantir o vlComprovado do bilhete na tabela de empenhos.
        glbSQL = "Select SC_DocumentoBilhete.* From SC_DocumentoBilhete"
        ' Same optional QueryUnidadeGestora filter as for invoices, applied to
        ' SC_DocumentoBilhete.
        If locTipoInstituicao = 1 Then
            glbSQL &= " , QueryUnidadeGestora "
            glbSQL &= "WHERE SC_DocumentoBilhete.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL &= "And idFormaContabilizacao = 1"
        End If
        ' If the ticket query fails, every invoice amount has already been added, and the function
        ' still returns False.
        If Not supCreateRecordset(glbSQL, , glbDataBaseTC, glbDataBaseTCODBC, , glbPlataforma, snpDoctoPagamento) Then Exit Function

        Do While Not snpDoctoPagamento.EOF

            ' Tickets are routed between the two target tables by idEmpenho in the same way as
            ' invoices.
            If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
                glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
            End If

            ' A lookup failure partway through the tickets leaves the tickets already processed
            ' counted in vlComprovado.
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpValoresEmpenho) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If

            If Not snpValoresEmpenho.EOF Then
                '-------------------
                'Não Precisa gerar log no arquivo de logs do sistema.
                '-------------------
                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If
                ' Tickets contribute vlTotal rather than vlComprometido. The value is converted in
                ' the same way before concatenation.
                glbSQL &= "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento.Item("vlTotal").Value)
                glbSQL &= " WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"

                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
                End If

                ' Runs the ticket UPDATE. On failure, both recordsets are closed before returning
                ' False.
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

            End If
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()

        Loop

        ' Releases the ticket recordset before the per diem section reassigns snpDoctoPagamento.
        snpDoctoPagamento.Close()
        '-------------------------
        'Diárias
        '-------------------------
        'Garantir o vlComprovado da diaria na tabela de empenhos.
        glbSQL = "Select SC_DocumentoDiarias.* From SC_DocumentoDiarias"
        ' Per diem rows from SC_DocumentoDiarias pass through the same filter when
        ' locTipoInstituicao is 1.
        If locTipoInstituicao = 1 Then
            glbSQL &= " , QueryUnidadeGestora "
            glbSQL &= "WHERE SC_DocumentoDiarias.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL &= "And idFormaContabilizacao = 1"
        End If
        ' Reads the per diem documents from the TC database. On failure, invoices and tickets have
        ' already been applied.
        If Not supCreateRecordset(glbSQL, , glbDataBaseTC, glbDataBaseTCODBC, , glbPlataforma, snpDoctoPagamento) Then Exit Function

        Do While Not snpDoctoPagamento.EOF

            If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
                glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
            End If

            ' Looks up the target row in the movement database. On failure, only the document
            ' recordset needs closing.
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpValoresEmpenho) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If

            If Not snpValoresEmpenho.EOF Then
                '-------------------
                'Não Precisa gerar log no arquivo de logs do sistema.
                '-------------------
                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If
                ' Per diems add vlTotal, so a per diem of 80 on a row holding 150 leaves 230.
                glbSQL &= "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento.Item("vlTotal").Value)
                glbSQL &= " WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"

                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
                End If

                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

            End If
            ' Closed on every pass because the next per diem reopens it.
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()

        Loop

        ' Releases the per diem recordset before the miscellaneous section reuses the variable.
        snpDoctoPagamento.Close()
        '-------------------------
        'Diversos
        '-------------------------
        'Garantir o vlComprovado da diversos na tabela de empenhos.
        glbSQL = "Select SC_DocumentoDiversos.* From SC_DocumentoDiversos"
        If locTipoInstituicao = 1 Then
            glbSQL &= " , QueryUnidadeGestora "
            ' Filters SC_DocumentoDiversos through QueryUnidadeGestora, exactly as the earlier
            ' tables are filtered.
            glbSQL &= "WHERE SC_DocumentoDiversos.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL &= "And idFormaContabilizacao = 1"
        End If
        If Not supCreateRecordset(glbSQL, , glbDataBaseTC, glbDataBaseTCODBC, , glbPlataforma, snpDoctoPagamento) Then Exit Function

        Do While Not snpDoctoPagamento.EOF

            If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
                glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
            End If

            ' If this lookup fails, documents of the miscellaneous table already handled remain
            ' counted.
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpValoresEmpenho) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If

            If Not snpValoresEmpenho.EOF Then
                '-------------------
                'Não Precisa gerar log no arquivo de logs do sistema.
                '-------------------
                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If
                ' Miscellaneous documents also add vlTotal.
                glbSQL &= "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento.Item("vlTotal").Value)
                glbSQL &= " WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"

                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
                End If

                ' Runs the miscellaneous UPDATE, with the same two-recordset cleanup on failure.
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

            End If
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()

        Loop

        ' Releases the miscellaneous recordset before the payroll section.
        snpDoctoPagamento.Close()
        '-------------------------
        'Folha de Pagamento
        '-------------------------
        'Garantir o vlComprovado da FolhaPagto na tabela de empenhos.
        glbSQL = "Select SC_DocumentoFolhaPagto.* From SC_DocumentoFolhaPagto"
        If locTipoInstituicao = 1 Then
            glbSQL &= " , QueryUnidadeGestora "
            ' Payroll rows from SC_DocumentoFolhaPagto are restricted the same way.
            glbSQL &= "WHERE SC_DocumentoFolhaPagto.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL &= "And idFormaContabilizacao = 1"
        End If
        If Not supCreateRecordset(glbSQL, , glbDataBaseTC, glbDataBaseTCODBC, , glbPlataforma, snpDoctoPagamento) Then Exit Function

        Do While Not snpDoctoPagamento.EOF

            ' Payroll documents follow the same idEmpenho routing, with the sequence used only for
            ' ValoresEmpenho.
            If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
                glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
            End If

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpValoresEmpenho) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If

            If Not snpValoresEmpenho.EOF Then
                '-------------------
                'Não Precisa gerar log no arquivo de logs do sistema.
                '-------------------
                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If
                ' Payroll documents add vlTotal.
                glbSQL &= "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento.Item("vlTotal").Value)
                glbSQL &= " WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"

                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
                End If

                ' Runs the payroll UPDATE. On failure, both recordsets are closed before returning
                ' False.
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

            End If
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()

        Loop

        ' Releases the payroll recordset before the last section.
        snpDoctoPagamento.Close()

        'Recibo
        '-------------------------
        'Garantir o vlComprovado da SC_DocumentoRecibo na tabela de empenhos.
        glbSQL = "Select SC_DocumentoRecibo.* From SC_DocumentoRecibo"
        If locTipoInstituicao = 1 Then
            glbSQL &= " , QueryUnidadeGestora "
            ' Receipts from SC_DocumentoRecibo are the final table and use the same optional
            ' filter.
            glbSQL &= "WHERE SC_DocumentoRecibo.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            glbSQL &= "And idFormaContabilizacao = 1"
        End If
        If Not supCreateRecordset(glbSQL, , glbDataBaseTC, glbDataBaseTCODBC, , glbPlataforma, snpDoctoPagamento) Then Exit Function

        Do While Not snpDoctoPagamento.EOF

            If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
                glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"
            End If

            ' Receipt lookup against glbDatabaseMvto. On failure, all five earlier sections are
            ' already applied.
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpValoresEmpenho) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If

            If Not snpValoresEmpenho.EOF Then
                '-------------------
                'Não Precisa gerar log no arquivo de logs do sistema.
                '-------------------
                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If
                ' Receipts add vlRecibo, the only section that uses that column.
                glbSQL &= "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento.Item("vlRecibo").Value)
                glbSQL &= " WHERE cdUnidadeGestora = " & snpDoctoPagamento.Item("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Item("dtAnoEmpenho").Value
                glbSQL &= " AND nrEmpenho = '" & snpDoctoPagamento.Item("nrEmpenho").Value & "'"

                If snpDoctoPagamento.Item("idEmpenho").Value = 1 Then
                    glbSQL &= " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Item("nrSequenciaSubEmpenho").Value
                End If

                ' Runs the receipt UPDATE, with the same cleanup and False result on failure.
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

            End If
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()

        Loop

        ' Closes the last document recordset before reporting success.
        snpDoctoPagamento.Close()
        ' Reached only when every query in all six sections succeeded. A False result does not
        ' tell the caller which section stopped, and rows updated before that point stay changed.
        RecuperaValorComprovadoSC = True

    End Function

End Module
