' Handles the value fields of a form for documents tied to an empenho and subempenho, and keeps
' the paid and proved totals for that empenho current. When a value field is left, it is formatted
' first. Then buscaValoresEmpenho reconciles the stored ValoresEmpenho row, changes or deletes
' linked RJ document rows when the stored proved amount exceeds the paid amount, and repaints the
' totals labels. Last, FunValidarCampoValor caps the entered value at the amount still to prove,
' up to the month in mskMes. The lookup functions build their SQL in the shared glbSQL. They leave
' their results in the snpFornecedor and snpDocumentos recordsets, which later code reads.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    'Seta na propriedade para saber se está Alterando

    Private Sub txtValorRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorRecibo.KeyDown
        ' KeyCode is passed ByRef, so supVerificaTeclasEspeciais can change it before the key
        ' reaches the field.
        Call supVerificaTeclasEspeciais(txtValorRecibo, KeyCode)
    End Sub

    Private Sub txtValorRecibo_KeyPress(ByRef KeyAscii As Short) Handles txtValorRecibo.KeyPress
        ' KeyAscii is passed ByRef, so supInputNumerico can change the typed character before the
        ' field receives it.
        Call supInputNumerico(txtValorRecibo, KeyAscii)
    End Sub

    ''' <summary>
    ''' The order matters: validate, require a filled number, format, refresh the empenho totals,
    ''' and only then compare against the amount available to prove.
    ''' </summary>
    Private Sub txtValorRecibo_Leave() Handles txtValorRecibo.Leave
        'Pendente - verificação do valor

        If Not supValidaCampo(txtValorRecibo) Then Exit Sub

        ' An empty field stops here, so no empty text ever reaches the CDec comparisons further
        ' down.
        If Not supNumericoPreenchido(txtValorRecibo) Then Exit Sub

        Call supFormataConteudo(txtValorRecibo)

        ' Val turns empty or non-numeric mask text into 0, so an empty subempenho is looked up as
        ' subempenho 0.
        If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text),
                               Val(mskcdUG.Text)) Then
            ' If the refresh fails, the cursor goes back to the default pointer and the cap check
            ' is skipped for this exit.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The Boolean result is ignored here. When the value is too large, FunValidarCampoValor
        ' itself resets the field and returns focus to it.
        Call FunValidarCampoValor(txtValorRecibo)
    End Sub

    Private Sub txtViajanteBilhete_Leave() Handles txtViajanteBilhete.Leave
        If Not supValidaCampo(txtViajanteBilhete) Then Exit Sub

        If Not supCampoPreenchido(txtViajanteBilhete) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Applies only to new entries (locAltera False). The committed value is clamped to the note
    ''' value before editing, e.g. note 100,00 with committed 150,00 becomes 100,00.
    ''' </summary>
    Private Sub txtVlComprometidoNota_Enter() Handles txtvlComprometidoNota.Enter
        If Not locAltera Then
            ' An empty committed field is skipped, because CDec cannot convert empty text.
            If txtvlComprometidoNota.Text <> "" Then
                If CDec(txtValorNota.Text) < CDec(txtvlComprometidoNota.Text) Then
                    txtvlComprometidoNota.Text = txtValorNota.Text
                End If
            End If
        End If

        ' Display formatting is removed on entry so the user edits the bare number; the Leave
        ' handler formats it again.
        Call supTiraFormatoNumerico(txtvlComprometidoNota)
    End Sub

    Private Sub txtVlComprometidoNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlComprometidoNota.KeyDown
        Call supVerificaTeclasEspeciais(txtvlComprometidoNota, KeyCode)
    End Sub

    Private Sub txtVlComprometidoNota_KeyPress(ByRef KeyAscii As Short) Handles txtvlComprometidoNota.KeyPress
        Call supInputNumerico(txtvlComprometidoNota, KeyAscii)
    End Sub

    ''' <summary>
    ''' Returns two sums through the ByRef parameters. The paid total comes from DATAVIEW_MOVIMENTO
    ''' on the movement connection, and the proved total comes from DATAVIEW_DOCTOSEMPENHO_RJ on the
    ''' TC connection. Both are limited to months up to mskMes, so the difference is the amount
    ''' still to prove as of that month.
    ''' </summary>
    Private Sub SubObterValoresEmpenho(ByVal parNrEmpenho As String,
                                       ByVal parNrSubEmpenho As Integer,
                                       ByVal parDtAnoEmpenho As Integer,
                                       ByVal parCdUnidadeGestora As Integer,
                                       ByRef parValorPago As Decimal,
                                       ByRef parValorComprovado As Decimal)

        Dim lSql As String

        lSql = "SELECT SUM(vlPagoComRetencaoMenosEstorno) vlPago"
        lSql = lSql & "   FROM DATAVIEW_MOVIMENTO"
        ' Only the empenho number goes through ToSqlComString; the integer keys are written into
        ' the text directly.
        lSql = lSql & String.Format(" WHERE nrEmpenho = {0}", parNrEmpenho.ToSqlComString())
        lSql = lSql & String.Format("   AND cdUnidadeGestora = {0}", parCdUnidadeGestora)
        lSql = lSql & String.Format("   AND dtAnoEmissao = {0}", parDtAnoEmpenho)
        lSql = lSql & String.Format("   AND nrSequenciaSubEmpenho = {0}", parNrSubEmpenho)
        ' The month comes from mskMes, not from a parameter. If that mask is empty, Val gives 0
        ' and no movement month qualifies.
        lSql = lSql & String.Format("   AND MONTH(dtMovimento) <= {0}", Val(mskMes.Text))
        lSql = lSql & "   AND idEmpenho = 1 "
        ' Rows with idEmpenho other than 1 and movement types 824 and 827 are left out of the paid
        ' sum.
        lSql = lSql & "   AND cdTipoMovimento NOT in (824 , 827) "

        parValorPago = CDec(supValorSQL(lSql, 512, glbDatabaseMvtoODBC, "vlPago", 0))

        lSql = "SELECT SUM(vlTotal) vlTotal"
        lSql = lSql & "   FROM DATAVIEW_DOCTOSEMPENHO_RJ"
        lSql = lSql & String.Format(" WHERE nrEmpenho = {0}", parNrEmpenho.ToSqlComString())
        lSql = lSql & String.Format("   AND cdUnidadeGestora = {0}", parCdUnidadeGestora)
        lSql = lSql & String.Format("   AND dtAnoEmpenho = {0}", parDtAnoEmpenho)
        lSql = lSql & String.Format("   AND nrSequenciaSubEmpenho = {0}", parNrSubEmpenho)
        ' On the documents side the month filter uses the stored dtMesMovimento column rather than
        ' a date function.
        lSql = lSql & String.Format("   AND dtMesMovimento <= {0}", Val(mskMes.Text))

        parValorComprovado = CDec(supValorSQL(lSql, 512, glbDataBaseTCODBC, "vlTotal", 0))

    End Sub

    ''' <summary>
    ''' Shows paid, proved and to-prove values with two decimals. Example: paid 1.000,00 and proved
    ''' 400,00 show 600,00 to prove. The difference is shown as is, so it can be negative.
    ''' </summary>
    Private Sub SubPreencherQuadroValores(ByVal parNrEmpenho As String,
                               ByVal parNrSubEmpenho As Integer,
                               ByVal parDtAnoEmpenho As Integer,
                               ByVal parCdUnidadeGestora As Integer)

        Dim locValorPago As Decimal
        Dim locValorComprovado As Decimal

        SubObterValoresEmpenho(parNrEmpenho, parNrSubEmpenho, parDtAnoEmpenho, parCdUnidadeGestora,
                               locValorPago, locValorComprovado)

        lblTlPagamentos.Text = FormatNumber(locValorPago, 2)
        lblVlComprovado.Text = FormatNumber(locValorComprovado, 2)
        lblVlAComprovar.Text = FormatNumber(locValorPago - locValorComprovado, 2)
    End Sub

    ''' <summary>
    ''' Same calculation as SubPreencherQuadroValores, but returned instead of shown. Every
    ''' validation therefore runs both aggregate queries again.
    ''' </summary>
    Private Function FunObterValorAComprovarAteMes(ByVal parNrEmpenho As String,
                                                   ByVal parNrSubEmpenho As Integer,
                                                   ByVal parDtAnoEmpenho As Integer,
                                                   ByVal parCdUnidadeGestora As Integer) As Decimal
        Dim locValorPago As Decimal
        Dim locValorComprovado As Decimal

        SubObterValoresEmpenho(parNrEmpenho, parNrSubEmpenho, parDtAnoEmpenho, parCdUnidadeGestora,
                               locValorPago, locValorComprovado)

        Return locValorPago - locValorComprovado
    End Function

    ''' <summary>
    ''' Reads the stored vlPago/vlComprovado pair from ValoresEmpenho. If proved exceeds paid on a
    ''' non-zero subempenho, it changes the linked documents and rewrites vlComprovado, then
    ''' repaints the labels. Any failed statement jumps to Cancel, returns False and leaves the
    ''' labels as they were.
    ''' </summary>
    Private Function buscaValoresEmpenho(ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As Integer,
                                     ByVal parDtAnoEmpenho As Integer, ByVal parCdUnidadeGestora As Integer) As Boolean

        Dim lSql As String
        Dim lRs As DAORecordset

        lSql = " SELECT vlPago, vlComprovado" &
               "  FROM ValoresEmpenho " &
               String.Format(" WHERE nrEmpenho = {0}", parNrEmpenho.ToSqlComString()) &
               String.Format("   And nrSequenciaSubempenho = {0}", parNrSubEmpenho) &
               String.Format("   AND dtAnoEmissao = {0}", parDtAnoEmpenho) &
               String.Format("   AND cdUnidadeGestora = {0}", parCdUnidadeGestora)

        If Not supConsultaSQL(lSql, 512, glbDatabaseMvtoODBC, lRs) Then GoTo Cancel

        ' Example: vlPago 500 and vlComprovado 700 give -200, so reconciliation runs; equal or
        ' smaller proved amounts skip it.
        If lRs("vlPago").AsDecimal() - lRs("vlComprovado").AsDecimal() < 0 Then
            ' Subempenho 0 is never reconciled here, but its labels are still refreshed below.
            If parNrSubEmpenho <> 0 Then
                ' The paid amount is passed as the balance. A positive value marks the month's
                ' documents invalid, and zero or less deletes them.
                If Not funAtualizaValidadeDoctos(parDtAnoEmpenho, parCdUnidadeGestora,
                                                 parNrEmpenho, parNrSubEmpenho, Val(mskMes.Text),
                                                 lRs("vlPago").AsDecimal()) Then GoTo Cancel


                ' This runs only after the documents were changed, so the recomputed vlComprovado
                ' stored back in ValoresEmpenho reflects their new state.
                If Not supExecutaSQL(String.Format(" UPDATE ValoresEmpenho SET vlComprovado = {0}", funBuscaValorComprovado(parNrEmpenho, parNrSubEmpenho, parDtAnoEmpenho, parCdUnidadeGestora).ToSqlComDecimal()) &
                    String.Format(" WHERE nrEmpenho = {0}", parNrEmpenho.ToSqlComString()) &
                    "   And nrSequenciaSubempenho = " & parNrSubEmpenho &
                    "   AND dtAnoEmissao = " & parDtAnoEmpenho &
                    "   AND cdUnidadeGestora = " & parCdUnidadeGestora,
                     0, glbDatabaseMvtoODBC) Then GoTo Cancel
            End If
        End If

        ' The labels are filled from the two data views, not from the ValoresEmpenho row read
        ' above.
        Call SubPreencherQuadroValores(parNrEmpenho, parNrSubEmpenho, parDtAnoEmpenho, parCdUnidadeGestora)

        buscaValoresEmpenho = True

        Exit Function

Cancel:

        buscaValoresEmpenho = False

    End Function

    ''' <summary>
    ''' Does nothing and returns True unless glbUFPrefeitura is "RJ". Otherwise it touches the six
    ''' RJ document tables for one empenho, subempenho and month. The statements run in sequence,
    ''' and the first failure jumps to Cancel, so tables updated before it stay changed.
    ''' </summary>
    Private Function funAtualizaValidadeDoctos(ByVal parAnoEmpenho As Integer,
                                               ByVal parCdUnidadeGestora As Integer,
                                               ByVal parNrEmpenho As String,
                                               ByVal parNrSequenciaEmpenho As Integer,
                                               ByVal parMesMovimento As Integer,
                                               ByVal parValorSaldo As Double) As Boolean

        If glbUFPrefeitura = "RJ" Then
            ' A positive balance keeps the documents but flags them (VALIDO = 0); zero or less
            ' removes them in the Else branch.
            If parValorSaldo > 0 Then
                ' buscaSQLDocumentos is put in front of this text, and the query selects from det.
                ' The message is shown when a matching row has VALIDO other than 0.
                If supExisteSQL(buscaSQLDocumentos & $" SELECT 1 FROM det
                                                    WHERE det.nrEmpenho = {parNrEmpenho.ToSqlComString()} AND det.nrSequenciaSubempenho = {parNrSequenciaEmpenho}
                                                      AND dtMesMovimento = {parMesMovimento} AND det.dtAnoEmpenho = {parAnoEmpenho}
                                                      AND det.cdUnidadeGestora = {parCdUnidadeGestora} AND det.VALIDO != 0", 512, glbDataBaseTCODBC) Then
                    ' The message only informs; the updates below run whether or not it was shown.
                    supSMsgBox("Existem documentos vinculados ao Empenho/Subempenho que estão inválidos. Necessário revisar.", vbInformation)
                End If
                ' The six updates use the same key set: unit, empenho year, month, empenho number
                ' and subempenho.
                If Not supExecutaSQL($"UPDATE RJ_DOCUMENTOBILHETE SET VALIDO = 0
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                            AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                     0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"UPDATE RJ_DOCUMENTODIARIAS SET VALIDO = 0
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                            AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                     0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"UPDATE RJ_DOCUMENTODIVERSOS SET VALIDO = 0
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                            AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                     0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"UPDATE RJ_DOCUMENTOFOLHAPAGTO SET VALIDO = 0
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                            AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                     0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"UPDATE RJ_DOCUMENTONOTAFISCAL SET VALIDO = 0
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                            AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                     0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"UPDATE RJ_DOCUMENTORECIBO SET VALIDO = 0
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                            AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                     0, glbDataBaseTCODBC) Then GoTo Cancel
            Else
                ' The deletes use exactly the same filter as the updates above, so both branches
                ' cover the same document rows.
                If Not supExecutaSQL($"DELETE FROM RJ_DOCUMENTOBILHETE
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                              AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                 0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"DELETE FROM RJ_DOCUMENTODIARIAS
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                              AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                 0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"DELETE FROM RJ_DOCUMENTODIVERSOS
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                              AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                 0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"DELETE FROM RJ_DOCUMENTOFOLHAPAGTO
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                              AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                 0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"DELETE FROM RJ_DOCUMENTONOTAFISCAL
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                              AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                 0, glbDataBaseTCODBC) Then GoTo Cancel

                If Not supExecutaSQL($"DELETE FROM RJ_DOCUMENTORECIBO
                            WHERE cdUnidadeGestora = {parCdUnidadeGestora} AND dtAnoEmpenho = {parAnoEmpenho} AND dtMesMovimento = {parMesMovimento}
                              AND nrEmpenho = {parNrEmpenho.ToSqlComString()} AND nrSequenciaSubempenho = {parNrSequenciaEmpenho}",
                 0, glbDataBaseTCODBC) Then GoTo Cancel
            End If
        End If

        ' Reached when every statement succeeded or when the RJ branch did not apply.
        funAtualizaValidadeDoctos = True

        Exit Function

Cancel:

        funAtualizaValidadeDoctos = False
    End Function

    ''' <summary>
    ''' Caps the committed value at the note value before the balance check. Example: note 80,00 and
    ''' typed 100,00 give a message, the field reset to 80,00, reformatted, and focus sent back.
    ''' </summary>
    Private Sub txtVlComprometidoNota_Leave() Handles txtvlComprometidoNota.Leave
        If Not supValidaCampo(txtvlComprometidoNota) Then Exit Sub

        If Not supNumericoPreenchido(txtvlComprometidoNota) Then Exit Sub

        Call supFormataConteudo(txtvlComprometidoNota)

        ' Both fields are formatted by now, and CDec reads them back as numbers for the
        ' comparison.
        If CDec(txtvlComprometidoNota.Text) > CDec(txtValorNota.Text) Then
            Call supSMsgBox("Valor comprometido maior que valor da nota!", vbCritical)
            txtvlComprometidoNota.Text = txtValorNota.Text
            Call supFormataConteudo(txtvlComprometidoNota)
            Call supVoltaCampo(txtvlComprometidoNota)
        End If

        ' Even after the note cap, the empenho is refreshed and the value is checked against the
        ' amount available to prove.
        If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text),
                               Val(mskcdUG.Text)) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call FunValidarCampoValor(txtvlComprometidoNota)
    End Sub

    ''' <summary>
    ''' For a new entry the limit is the amount still to prove. When editing, the field's previous
    ''' value (locValorAnterior) is added back, since it is already counted as proved. Example: 300
    ''' to prove plus previous 200 gives a limit of 500, and typing 550 restores 200. The limit is
    ''' also kept in the shared locvlCalculo.
    ''' </summary>
    Private Function FunValidarCampoValor(ByVal parCampo As SUMask) As Boolean

        Dim locValorAComprovar As Decimal
        locValorAComprovar = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text),
                               Val(mskcdUG.Text))

        If Not locAltera Then

            If CDec(parCampo.Text) > locValorAComprovar Then
                Call supSMsgBox("Valor maior que o valor disponível para comprovar.",
                            vbExclamation)
                ' A new entry that is too high is set to the full available amount, not cleared.
                parCampo.Text = locValorAComprovar
                Call supVoltaCampo(parCampo)
                FunValidarCampoValor = False
                Exit Function
            End If
        Else
            locvlCalculo = locValorAComprovar + locValorAnterior

            If CDec(parCampo.Text) > locvlCalculo Then
                Call supSMsgBox("Valor maior que o valor disponível para comprovar.",
                           vbExclamation)
                ' An edit that is too high falls back to the previous value, not to the computed
                ' limit.
                parCampo.Text = locValorAnterior
                Call supVoltaCampo(parCampo)
                FunValidarCampoValor = False
                Exit Function
            End If
        End If

        FunValidarCampoValor = True
    End Function

    ''' <summary>
    ''' Looks up the supplier within a unit: glbTipoInstituicao 1 uses glbCdUgCriacao, any other
    ''' value uses the unit typed in mskcdUG. The row is left in snpFornecedor, and the function
    ''' returns True only when a row is found.
    ''' </summary>
    Public Function buscaFornecedor(ByVal parFornecedor As Integer) As Boolean
        Dim locCdUG As Object

        If glbTipoInstituicao = 1 Then
            locCdUG = glbCdUgCriacao
        Else
            locCdUG = Val(mskcdUG.Text)
        End If

        'RF05 RF05_03
        glbSQL = "SELECT nmFornecedor, nrCgcCpf, idTipoFornecedor FROM Fornecedor"
        glbSQL = glbSQL & " WHERE cdFornecedor = " & parFornecedor
        glbSQL = glbSQL & "   AND cdUnidadeGestora = " & locCdUG

        ' The cursor is reset only on query failure; a supplier not found below returns False
        ' without touching it.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFornecedor) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            buscaFornecedor = False
            Exit Function
        End If

        If snpFornecedor.EOF Then
            buscaFornecedor = False
            Exit Function
        End If

        buscaFornecedor = True

    End Function

    ''' <summary>
    ''' Looks for a ticket document by year, month, empenho, subempenho, ticket number and unit.
    ''' Year and subempenho arrive as strings and are converted with Val. The result is left in
    ''' snpDocumentos, and the function returns True when at least one row matches.
    ''' </summary>
    Private Function buscaDocBilhete(parAnoEmpenho As String, ByVal parMesMovimento As Integer, ByVal parNrEmpenho As String, ByVal parnrSubEmpenho As String, ByVal parNrBilhete As String, ByVal parCdUnidadeGestora As Integer) As Boolean
        ' glbSQL is shared, so this overwrites any statement another routine left there.
        glbSQL = "SELECT * FROM RJ_DocumentoBilhete"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(parAnoEmpenho)
        glbSQL = glbSQL & " AND dtMesMovimento = " & parMesMovimento
        glbSQL = glbSQL & " AND nrEmpenho = " & parNrEmpenho.ToSqlComString()
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
        glbSQL = glbSQL & " AND nrBilhete = " & parNrBilhete.ToSqlComString()
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpDocumentos) Then
            buscaDocBilhete = False
            Exit Function
        End If

        buscaDocBilhete = Not snpDocumentos.EOF
    End Function

    ''' <summary>
    ''' Forwards with an empty payment date, so the lookup below adds no date filter.
    ''' </summary>
    Private Function buscaDocDiaria(parAnoEmpenho As String, ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As String, ByVal parNrMatricula As String, ByVal parCdUnidadeGestora As Integer) As Boolean
        Return buscaDocDiaria(parAnoEmpenho, parNrEmpenho, parNrSubEmpenho, parNrMatricula, parCdUnidadeGestora, "")
    End Function

    ''' <summary>
    ''' Same pattern as buscaDocBilhete, but there is no month filter and the lookup key is the
    ''' registration number. It also leaves its rows in snpDocumentos.
    ''' </summary>
    Private Function buscaDocDiaria(parAnoEmpenho As String, ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As String, ByVal parNrMatricula As String, ByVal parCdUnidadeGestora As Integer, ByVal parDtPagamento As String) As Boolean
        glbSQL = "SELECT * FROM RJ_DocumentoDiarias"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(parAnoEmpenho)
        glbSQL = glbSQL & " AND nrEmpenho = " & parNrEmpenho.ToSqlComString()
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(parNrSubEmpenho)
        glbSQL = glbSQL & " AND nrMatricula = " & parNrMatricula.ToSqlComString()
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
        If parDtPagamento <> "" Then
            ' The date text goes between # delimiters exactly as received; no conversion is done
            ' here.
            glbSQL = glbSQL & " AND dtPagamento = #" & parDtPagamento & "#"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpDocumentos) Then
            buscaDocDiaria = False
            Exit Function
        End If

        buscaDocDiaria = Not snpDocumentos.EOF
    End Function

    ''' <summary>
    ''' Forwards with an empty final argument to the six-parameter buscaDocDiversos overload.
    ''' </summary>
    Private Function buscaDocDiversos(ByVal parDtAnoEmpenho As String, ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As String, ByVal parNrDocumento As String, ByVal parCdUnidadeGestora As Integer) As Boolean
        Return buscaDocDiversos(parDtAnoEmpenho, parNrEmpenho, parNrSubEmpenho, parNrDocumento, parCdUnidadeGestora, "")
    End Function

End Class
