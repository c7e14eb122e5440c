' Checks the payment movements of the selected exercise and month range and writes a critique line
' for each payment that lacks required dates in SC_Movimento. ValidaPagamentos reads the payments
' into the module-level recordset snpTabela, runs lookups for each row, and calls
' ImprimeCriticaPagamentos for each failure. The two routines share the flags locPrimeiraCritica
' and locImprimiuCabecalho. ValidaPagamentos resets both before its loop, so the header is written
' once, at the first critique, and the closing lines are written only when a header was written.
' Errors go to the global error log.
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary

Partial Module modValidacaoFENRETEC


    ''' <summary>
    ''' On success, control falls through into Trata_Erro; with Err.Number at zero the handler does
    ''' nothing, so that label is also the end of the normal path.
    ''' </summary>
    Private Sub ValidaPagamentos()

        ' snpEmp and snpAjustado are reused for different lookups in each iteration and are closed
        ' before they are reopened.
        Dim snpEmp As VBLibrary.DAORecordset
        Dim snpAjustado As VBLibrary.DAORecordset

        On Error GoTo Trata_Erro

        glbSQL = "SELECT Movimento.dtAnoEmissao, Movimento.nrEmpenho, Movimento.NrSequenciaSubempenho, Movimento.idEmpenho, "
        glbSQL = glbSQL & " Empenho.cdDespesa, cdOrgao, cdUnidade, cdCatEmpenho, Movimento.nrSequencia, "
        glbSQL = glbSQL & " dtMovimento, vlMovimento, Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " FROM Movimento, Empenho, Despesa, UnidadeGestora "
        ' The month range includes both ends; for example, months 1 and 3 select January through
        ' March of the exercise year filtered below.
        glbSQL = glbSQL & " WHERE MONTH(dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & " AND cdTipoMovimento IN (445, 472)"
        glbSQL = glbSQL & " AND Empenho.DtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL = glbSQL & " AND Empenho.NrEmpenho = Movimento.nrEmpenho"
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Movimento.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = " & glbExercicio
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"

        'MELHORIA 18847
        If funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) = 1 Then
            glbSQL = glbSQL & " AND UnidadeGestora.idFormaContabilizacao = 1"
            glbSQL = glbSQL & " AND UnidadeGestora.cdunidadegestora < 8000"
        End If
        'MELHORIA 18847

        If (glbExercicio > 2007) Then
            glbSQL = glbSQL & " AND vlMovimento > 0"
        End If

        ' This ordering groups the report by UG, then by commitment, sub-commitment and date, and
        ' the critiques print in this order.
        glbSQL = glbSQL & " ORDER BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho, Movimento.nrSequenciaSubempenho, dtMovimento, nrSequencia"

        ' On failure the routine leaves without writing anything. snpTabela stays the iterated
        ' recordset while glbSQL is rebuilt for the lookups below.
        If Not supCreateRecordset(glbSQL, enumSnapShot, Nothing, glbDatabaseMvtoODBC, enumAbreComoLeitura, glbPlataforma, snpTabela) Then Exit Sub

        ' Reset here so that ImprimeCriticaPagamentos writes the header at the first critique of
        ' this run.
        locPrimeiraCritica = True
        locImprimiuCabecalho = False
        Do While (Not snpTabela.EOF)

            'MELHORIA 22467 - verificação para não registrar crítica de pagamento quando vlMovimento = 0 referente a uma nota de lançamento.
            Dim pularCritica As Boolean
            pularCritica = False
            ' In the posting-note retention mode, a payment is skipped when its system-linked
            ' movement is an AjustePassivo of value zero. Both lookups match on sequence and UG.
            If (glbidApropriacaoRetencao = enuidApropriacaoRetencao.NotaLancamento) Then
                glbSQL = "SELECT nrSequenciaSistema FROM Movimento "
                glbSQL = glbSQL & "WHERE nrSequencia = " & snpTabela!nrSequencia.Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpTabela!cdUnidadeGestora.Value

                If Not supCreateRecordset(glbSQL, enumSnapShot, Nothing, glbDatabaseMvtoODBC, enumAbreComoLeitura, glbPlataforma, snpEmp) Then Exit Sub

                If Not snpEmp.EOF Then
                    glbSQL = "SELECT cdTipoMovimento, vlMovimento FROM Movimento "
                    glbSQL = glbSQL & "WHERE nrSequencia = " & snpEmp!nrSequenciaSistema.Value
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpTabela!cdUnidadeGestora.Value

                    ' If the second lookup fails, snpEmp is closed before leaving so it is not
                    ' left open.
                    If Not supCreateRecordset(glbSQL, enumSnapShot, Nothing, glbDatabaseMvtoODBC, enumAbreComoLeitura, glbPlataforma, snpAjustado) Then
                        snpEmp.Close()
                        Exit Sub
                    End If

                    If Not snpAjustado.EOF Then
                        If snpAjustado!cdTipoMovimento.Value = enuTipoMovimento.AjustePassivo And _
                           snpAjustado!vlMovimento.Value = 0 Then
                            pularCritica = True
                        End If
                    End If

                    snpAjustado.Close()

                End If
                snpEmp.Close()
            End If

            If Not pularCritica Then

                ' A SC_Movimento row for the payment's own sequence is checked directly; if there
                ' is none, the row of the linked movement with history 455 is tried below.
                glbSQL = "SELECT * FROM SC_Movimento "
                glbSQL = glbSQL & "WHERE nrSequencia = " & snpTabela!nrSequencia.Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpTabela!cdUnidadeGestora.Value

                If Not supCreateRecordset(glbSQL, enumSnapShot, Nothing, glbDatabaseMvtoODBC, enumAbreComoLeitura, glbPlataforma, snpEmp) Then Exit Sub


                If snpEmp.EOF Then
                    'Verifica se a empresa é do SC... se não for critica
                    glbSQL = "SELECT dtExigibilidade, dtJustificativa, dtPrazoPrestacaoContas "
                    glbSQL = glbSQL & "FROM SC_Movimento "
                    glbSQL = glbSQL & "WHERE SC_Movimento.cdUnidadeGestora = " & snpTabela!cdUnidadeGestora.Value
                    ' TOP 1 keeps the subquery to a single value when more than one history-455
                    ' movement is linked to the same payment.
                    glbSQL = glbSQL & " AND SC_Movimento.nrSequencia = (SELECT TOP 1 nrSequenciaSistema FROM Movimento "
                    glbSQL = glbSQL & " WHERE cdHistoricoSistema = 455 AND Movimento.nrSequencia = " & snpTabela!nrSequencia.Value
                    glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & snpTabela!cdUnidadeGestora.Value & ")"

                    If Not supCreateRecordset(glbSQL, enumSnapShot, Nothing, glbDatabaseMvtoODBC, enumAbreComoLeitura, glbPlataforma, snpAjustado) Then
                        snpEmp.Close()
                        Exit Sub
                    End If

                    ' If neither route finds a SC_Movimento row, the payment has no exigibility or
                    ' justification dates recorded and is reported.
                    If snpAjustado.EOF Then
                        ImprimeCriticaPagamentos(snpTabela!cdUnidadeGestora.Value, snpTabela!dtAnoEmissao.Value, snpTabela!nrEmpenho.Value, _
                                                 snpTabela!nrSequenciaSubEmpenho.Value, snpTabela!nrSequencia.Value, snpTabela!vlMovimento.Value, "PAGAMENTO S/ DATA DE EXIGIBIL./JUSTIFIC.")
                    Else
                        ' Only categories 2 through 7 are checked for dtPrazoPrestacaoContas; a
                        ' null value produces the PREST.CONTAS critique, and other categories
                        ' pass.
                        If snpTabela!cdCatEmpenho.Value > 1 And snpTabela!cdCatEmpenho.Value < 8 Then
                            If IsNull(snpAjustado!dtPrazoPrestacaoContas.Value) Then
                                ImprimeCriticaPagamentos(snpTabela!cdUnidadeGestora.Value, snpTabela!dtAnoEmissao.Value, snpTabela!nrEmpenho.Value, _
                                                         snpTabela!nrSequenciaSubEmpenho.Value, snpTabela!nrSequencia.Value, snpTabela!vlMovimento.Value, "PAGTO REC.ANTECIPADOS S/DATA PREST.CONTAS")
                            End If
                        End If
                    End If

                    snpAjustado.Close()
                Else
                    ' Applies the same category rule as above to the SC_Movimento row found
                    ' directly.
                    If snpTabela!cdCatEmpenho.Value > 1 And snpTabela!cdCatEmpenho.Value < 8 Then
                        If IsNull(snpEmp!dtPrazoPrestacaoContas.Value) Then
                            ImprimeCriticaPagamentos(snpTabela!cdUnidadeGestora.Value, snpTabela!dtAnoEmissao.Value, snpTabela!nrEmpenho.Value, _
                                                     snpTabela!nrSequenciaSubEmpenho.Value, snpTabela!nrSequencia.Value, snpTabela!vlMovimento.Value, "PAGTO REC.ANTECIPADOS S/DATA PREST.CONTAS")
                        End If
                    End If
                End If

                snpEmp.Close()

            End If

            snpTabela.MoveNext()

        Loop

        snpTabela.Close()

        ' The closing lines are written only when at least one critique printed the header.
        If (locImprimiuCabecalho) Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Pagamentos ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If


Trata_Erro:

        ' This is reached both on error and at normal completion; only a nonzero error number is
        ' logged, under the routine's name.
        If Err.Number <> 0 Then

            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaPagamentos")
            glbObjLogErros = Nothing
            Err.Clear()

        End If


    End Sub

    ''' <summary>
    ''' Writes one aligned critique line. Each field is left-aligned by appending spaces up to a
    ''' fixed width, and a value already at or beyond that width is kept unpadded.
    ''' </summary>
    Private Sub ImprimeCriticaPagamentos(parUG As Integer, parAnoEmpenho As Short, parnrEmpenho As String, parnrSubEmpenho As Short, parSequencia As Integer, parValor As Decimal, parMensagem As String)


        ' ReDim without Preserve clears every element on each call. Fields 4 and 5 therefore stay
        ' blank when the sub-commitment or sequence is not positive, instead of keeping the
        ' previous line's values.
        ReDim locCampo(7)

        ' The header is written only at the first critique after ValidaPagamentos reset the flag.
        If locPrimeiraCritica Then
            locImprimiuCabecalho = True
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("Início: Criticando Pagamentos ...", False)
            sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)

            locLinha = "UG  Ano/Empenho  Sub.  Seqüência                Valor"

            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel(locLinha, False)

        End If

        locCampo(1) = If(VB6Methods.Len6(parUG) < 4, parUG & VB6Methods.String6(4 - VB6Methods.Len6(parUG), " "), parUG)
        ' Example: year 2015 gives "2015/", which is already five characters, so no spaces are
        ' added.
        locCampo(2) = If(VB6Methods.Len6(parAnoEmpenho & "/") < 5, parAnoEmpenho & "/" & VB6Methods.String6(5 - VB6Methods.Len6(parAnoEmpenho & "/"), " "), parAnoEmpenho & "/")
        ' Example: commitment "123" has three characters and gets four spaces, reaching width 7.
        locCampo(3) = If(VB6Methods.Len6(parnrEmpenho) < 7, parnrEmpenho & VB6Methods.String6(7 - VB6Methods.Len6(parnrEmpenho), " "), parnrEmpenho)

        If (parnrSubEmpenho > 0) Then
            locCampo(4) = If(VB6Methods.Len6(CStr(parnrSubEmpenho)) < 6, parnrSubEmpenho & VB6Methods.String6(6 - VB6Methods.Len6(CStr(parnrSubEmpenho)), " "), parnrSubEmpenho)
        End If

        If parSequencia > 0 Then
            locCampo(5) = If(VB6Methods.Len6(parSequencia) < 8, parSequencia & VB6Methods.String6(8 - VB6Methods.Len6(parSequencia), " "), parSequencia)
        End If

        ' Uses group separators and two decimals; for example, 1234.5 becomes 1,234.50 where the
        ' culture uses comma grouping and a point decimal.
        locCampo(6) = VB6Methods.Format6(parValor, "####,###,###,##0.00", 0, 0)
        locCampo(7) = parMensagem

        ' A single space separates the sequence column from the value, and the value from the
        ' message.
        locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5) & " " & locCampo(6) & " " & locCampo(7)

        sugGravaLogStatusRel(locLinha, False)

        ' Clearing the flag keeps the header from repeating for later critiques in the same run.
        locPrimeiraCritica = False

    End Sub

End Module
