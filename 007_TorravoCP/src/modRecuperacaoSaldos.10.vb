' Adds the amounts of payment documents into the proved totals of their commitments.
' RecuperaValorComprovadoOutros reads DoctosEmpenho and matches each row to a ValoresEmpenho or
' ValoresEmpenhoExtra row. It raises that row's vlComprovado by the document's VlDocumento. The
' function returns False when any recordset operation fails and True otherwise.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Partial Public Module modRecuperacaoSaldos

    Private Function RecuperaValorComprovadoOutros() As Boolean

        RecuperaValorComprovadoOutros = False

        ' This returns True without touching any data only for exercises from 2016 on outside the
        ' five listed states. For example, "MG" with 2017 skips, while "SP" with 2017 or "MG" with
        ' 2015 go on.
        If glbUFPrefeitura <> "ES" And glbUFPrefeitura <> "SP" And glbUFPrefeitura <> "PA" And glbUFPrefeitura <> "PR" And glbUFPrefeitura <> "RO" And glbExercicio >= 2016 Then
            RecuperaValorComprovadoOutros = True
            Exit Function
        End If

        glbSQL = "Select DoctosEmpenho.* From DoctosEmpenho"
        ' Only when locTipoInstituicao is 1 is the query filtered, to documents whose management
        ' unit has idFormaContabilizacao 1. Otherwise every DoctosEmpenho row is processed.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , UnidadeGestora "
            glbSQL = glbSQL & "WHERE DoctosEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "And idFormaContabilizacao = 1"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpNormal, glbPlataforma, snpDoctoPagamento) Then
            Exit Function
        End If

        Do While Not snpDoctoPagamento.EOF
            ' An idEmpenho of 1 selects the ValoresEmpenho table, which is also keyed by
            ' subcommitment sequence. Any other value selects ValoresEmpenhoExtra, keyed only by
            ' unit, year and number.
            If snpDoctoPagamento.Fields("idEmpenho").Value = 1 Then
                glbSQL = "SELECT * FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento.Fields("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Fields("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento.Fields("nrEmpenho").Value & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Fields("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT * FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento.Fields("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Fields("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento.Fields("nrEmpenho").Value & "'"
            End If
            If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpNormal, glbPlataforma, snpValoresEmpenho) Then
                snpDoctoPagamento.Close()
                Exit Function
            End If
            ' A document with no matching value row is skipped without error.
            If Not snpValoresEmpenho.EOF Then
                If snpDoctoPagamento.Fields("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If
                ' The update adds to the stored vlComprovado rather than replacing it. The result
                ' therefore depends on what the column held before the call.
                glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(snpDoctoPagamento.Fields("VlDocumento").Value)
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento.Fields("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento.Fields("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & snpDoctoPagamento.Fields("nrEmpenho").Value & "'"
                If snpDoctoPagamento.Fields("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento.Fields("nrSequenciaSubEmpenho").Value
                End If
                If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpUpdate, glbPlataforma) Then
                    ' Both recordsets are closed before returning False, so a failed update leaves
                    ' none open.
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If
            End If
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()
        Loop

        snpDoctoPagamento.Close()

        RecuperaValorComprovadoOutros = True

    End Function

End Module
