' Reverses cheque-issue amounts on commitment balance rows. It first reads every cheque item
' joined to its cheque header with idSituacaoCheque = 1. Row by row, it subtracts each item's
' vlEmpenho from vlEmissaoCheque in ValoresEmpenho when idEmpenho = 1, or in ValoresEmpenhoExtra
' for any other idEmpenho. It then runs two set-based updates that subtract summed RetencaoEmpenho
' amounts from the same columns. Every statement goes through supCreateRecordset with the shared
' glbSQL string and the movement database globals. When locTipoInstituicao = 1, all three
' selections also filter on UnidadeGestora.idFormaContabilizacao = 1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Partial Public Module modRecuperacaoSaldos

    ''' <summary>
    ''' Returns False as soon as any query fails. This function issues no reversal of statements
    ''' already run, so the balances can be left partly adjusted. Returns True only after all three
    ''' phases finish.
    ''' </summary>
    Private Function RecuperaValorEmissaoCheque() As Boolean

        RecuperaValorEmissaoCheque = False

        glbSQL = "Select ItensChequeBordero.cdUnidadeGestora, idEmpenho, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, vlEmpenho, idSituacaoCheque From ItensChequeBordero, ChequeBordero "
        ' In this branch the WHERE begins here and ties both tables to UnidadeGestora. The else
        ' branch opens WHERE with the account join instead, so the AND clauses below fit after
        ' either branch.
        If (locTipoInstituicao = 1) Then
            glbSQL = glbSQL & " , UnidadeGestora "
            glbSQL = glbSQL & "WHERE ItensChequeBordero.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ChequeBordero.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & " AND idFormaContabilizacao = 1"
            glbSQL = glbSQL & " AND ItensChequeBordero.cdContaContabil = ChequeBordero.cdContaContabil"
        Else
            glbSQL = glbSQL & "WHERE ItensChequeBordero.cdContaContabil = ChequeBordero.cdContaContabil"
        End If
        glbSQL = glbSQL & " AND ItensChequeBordero.idDocumentoPagto = ChequeBordero.idDocumentoPagto"
        glbSQL = glbSQL & " AND ItensChequeBordero.nrDocumentoPagto = ChequeBordero.nrDocumentoPagto"
        glbSQL = glbSQL & " AND idSituacaoCheque = 1"

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTraditional, glbPlataforma,
                              snpDoctoPagamento) Then
            Exit Function
        End If

        Do While Not snpDoctoPagamento.EOF
            ' This late-bound comparison on the field value compiles because Option Strict is Off.
            ' Only idEmpenho = 1 rows are matched on nrSequenciaSubempenho; the extra table is
            ' keyed without it.
            If snpDoctoPagamento("idEmpenho").Value = 1 Then
                glbSQL = "SELECT 1 FROM ValoresEmpenho WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                ' Single quotes are doubled so nrEmpenho can be embedded as a string literal. The
                ' numeric keys are concatenated unquoted.
                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(Convert.ToString(snpDoctoPagamento("nrEmpenho").Value), "'", "''") & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = "SELECT 1 FROM ValoresEmpenhoExtra WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(Convert.ToString(snpDoctoPagamento("nrEmpenho").Value), "'", "''") & "'"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTraditional, glbPlataforma,
                              snpValoresEmpenho) Then
                ' Only the outer recordset is open at this point, since the failed lookup produced
                ' no snpValoresEmpenho to close.
                snpDoctoPagamento.Close()
                Exit Function
            End If

            ' The update runs only when the lookup found a matching balance row. A cheque item
            ' without one is skipped with no error.
            If Not snpValoresEmpenho.EOF Then

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = "UPDATE ValoresEmpenho SET "
                Else
                    glbSQL = "UPDATE ValoresEmpenhoExtra SET "
                End If

                ' Each item is subtracted separately, so two items of 300 and 200 for the same
                ' commitment lower vlEmissaoCheque by 500 in total.
                glbSQL = glbSQL & "VlEmissaoCheque = VlEmissaoCheque - " & supConverteNumeroFormatoAmericano(snpDoctoPagamento("vlEmpenho").Value)
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpDoctoPagamento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpDoctoPagamento("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(Convert.ToString(snpDoctoPagamento("nrEmpenho").Value), "'", "''") & "'"

                If snpDoctoPagamento("idEmpenho").Value = 1 Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpDoctoPagamento("nrSequenciaSubEmpenho").Value
                End If

                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTransaction, glbPlataforma) Then
                    snpDoctoPagamento.Close()
                    snpValoresEmpenho.Close()
                    Exit Function
                End If

            End If
            ' Closed on every iteration because the next row reopens snpValoresEmpenho with a new
            ' query.
            snpValoresEmpenho.Close()
            snpDoctoPagamento.MoveNext()
        Loop

        snpDoctoPagamento.Close()

        'ubdate valores empenho
        glbSQL = "UPDATE ValoresEmpenho SET"
        ' Retentions are summed per commitment and subsequence in derived table T, then subtracted
        ' once per matching row. For example, retentions of 100 and 50 on the same key give
        ' T.vlRetencao = 150, which turns a vlEmissaoCheque of 1000 into 850.
        glbSQL = glbSQL & " vlEmissaoCheque = VlEmissaoCheque - T.vlRetencao "
        glbSQL = glbSQL & " FROM (SELECT RetencaoEmpenho.cdUnidadeGestora, "
        glbSQL = glbSQL & " RetencaoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrSequenciaSubempenho, "
        glbSQL = glbSQL & " SUM(vlRetencao) AS vlRetencao  FROM RetencaoEmpenho "
        If (locTipoInstituicao = 1) Then
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON RetencaoEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            ' The trailing AND lets the idEmpenho condition that follows attach to either branch.
            glbSQL = glbSQL & "    AND "
        Else
            glbSQL = glbSQL & "    WHERE "
        End If
        glbSQL = glbSQL & " RetencaoEmpenho.idEmpenho = 1 "
        glbSQL = glbSQL & " GROUP BY RetencaoEmpenho.cdUnidadeGestora, "
        glbSQL = glbSQL & " RetencaoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrSequenciaSubempenho) T "

        glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = T.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = T.dtAnoEmissao"
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = T.nrEmpenho"
        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = T.nrSequenciaSubempenho"
        ' Rows whose vlEmissaoCheque is already zero or negative are left unchanged, even when
        ' they have retentions.
        glbSQL = glbSQL & " AND ValoresEmpenho.vlEmissaoCheque > 0"

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTransaction, glbPlataforma) Then
            Exit Function
        End If

        'update valores empenho extra
        glbSQL = "UPDATE ValoresEmpenhoExtra SET"
        glbSQL = glbSQL & " ValoresEmpenhoExtra.vlEmissaoCheque = ValoresEmpenhoExtra.VlEmissaoCheque - T.vlRetencao "
        glbSQL = glbSQL & " FROM (SELECT RetencaoEmpenho.cdUnidadeGestora, "
        glbSQL = glbSQL & " RetencaoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrSequenciaSubempenho, "
        glbSQL = glbSQL & " SUM(vlRetencao) AS vlRetencao  FROM RetencaoEmpenho "
        If (locTipoInstituicao = 1) Then
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON RetencaoEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "    AND "
        Else
            glbSQL = glbSQL & "    WHERE "
        End If
        glbSQL = glbSQL & " RetencaoEmpenho.idEmpenho = 2 "
        ' The outer match on ValoresEmpenhoExtra does not compare nrSequenciaSubempenho.
        ' Restricting retentions to sequence 0 leaves one T row per commitment key, so each target
        ' row is matched by a single group.
        glbSQL = glbSQL & " AND RetencaoEmpenho.nrSequenciaSubEmpenho = 0"
        glbSQL = glbSQL & " GROUP BY RetencaoEmpenho.cdUnidadeGestora, "
        glbSQL = glbSQL & " RetencaoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & " RetencaoEmpenho.nrSequenciaSubempenho) T "

        glbSQL = glbSQL & " WHERE ValoresEmpenhoExtra.cdUnidadeGestora = T.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ValoresEmpenhoExtra.dtAnoEmissao = T.dtAnoEmissao"
        glbSQL = glbSQL & " AND ValoresEmpenhoExtra.nrEmpenho = T.nrEmpenho"
        glbSQL = glbSQL & " AND ValoresEmpenhoExtra.vlEmissaoCheque > 0"

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTransaction, glbPlataforma) Then
            Exit Function
        End If

        RecuperaValorEmissaoCheque = True
    End Function

End Module
