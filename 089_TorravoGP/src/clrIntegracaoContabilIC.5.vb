' Spreads a debit amount over ICMovimentoArquivo allocation rows of one expense type, largest
' vlLotacao first, and records in ICMovimentoAjusteNegativoTipoDespesa4 the negative balances that
' ICMovimento shows per registration and contract on the date typed in mskdtDe. The only method
' builds each SQL statement as text and runs it through supCreateRecordset against
' glbDataBaseEmpresa; lookups made without a recordset argument are then read through the shared
' glbSnapShot. Each allocation row is updated before the balances are summed, then adjustment rows
' are written, and a summary row follows for debit not matched by those adjustments. The remaining
' debit goes back to the caller through the ByRef amount.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrIntegracaoContabilIC
    Inherits SUControlador

    'Percorre o Loop de Registros e verifica se existe algum na mesma despesa
    'quando existir subtrai o valor debito para evitar Lotacao menor que 0
    'enquanto o valor debito não for igual a 0 continua verificando os
    'proximos registros para continuar fazendo a subtração
    'quando existir um registro com o valor maior ou igual ao valor debito,
    'pega somente o valor debito para subtrair do regisro e atualiza o registro
    Private Function funBuscaOutroRegistroDespesaTipo4MesmaDespesa( _
        ByVal parcdTipodespesa As Short, _
        ByVal parContaContabil As Integer, ByVal parDespesa As Integer, _
        ByVal parFornecedor As Integer, ByVal parUG As Short, _
        ByRef parValorDebito As Decimal) As Boolean

        ' Returns True once any allocation row has been reduced, and when the final fallback
        ' absorbs the remainder. It returns False when the first recordset cannot be opened, when
        ' no row of the given UG is touched, or when the debit is only partly consumed and the
        ' fallback finds nothing. parValorDebito is lowered by each row that is consumed whole,
        ' set to 0 by the fallback, and left unchanged when a single row absorbs it.
        Dim vlLinha As String
        Dim vlSnapShot As DAORecordset
        Dim vlSnapShotMovimento As DAORecordset
        ' Amount taken from the current allocation row. It starts as the full debit and becomes
        ' the row's whole vlLotacao when that row is smaller than what is left.
        Dim vlValorDebito As Decimal
        ' Sum of the negated negative balances written as adjustments during the loop. It is
        ' compared with vlDebitoTotal to decide whether a summary row is needed.
        Dim vlCreditoTotal As Decimal
        ' Sum of every amount subtracted from allocation rows in the loop.
        Dim vlDebitoTotal As Decimal
        ' True when the first query found a row larger than the debit. In that case a new
        ' adjustment for a contract without earlier adjustments records the amount taken instead
        ' of the balance. It stays False on the fallback path because VB.NET initialises the local
        ' to False.
        Dim vlRegistroNegativo As Boolean
        Dim vlUnico As Boolean

        vlUnico = False
        vlDebitoTotal = 0
        vlCreditoTotal = 0
        funBuscaOutroRegistroDespesaTipo4MesmaDespesa = False
        ' First try for rows whose dsConta holds the account, expense and supplier codes and whose
        ' vlLotacao alone exceeds the debit; descending order puts the largest row first.
        vlLinha = "SELECT * FROM ICMovimentoArquivo"

        vlLinha = vlLinha & "  Where "
        vlLinha = vlLinha & "  cdTipoDespesa = " & parcdTipodespesa
        ' With vlUnico False, the account code is part of the pattern.
        If Not vlUnico Then
            ' The pattern needs @account@ somewhere before expense@supplier@, with anything in
            ' between. For account 10, expense 5 and supplier 7 it reads %@10@%5@7@%.
            vlLinha = vlLinha & "  AND dsConta like '%@" & parContaContabil & "@%" & parDespesa & "@" & parFornecedor & "@%'"
        Else
            vlLinha = vlLinha & "  AND dsConta like '%@%@%" & parDespesa & "@" & parFornecedor & "@%'"
        End If

        ' The strict greater-than means a row exactly equal to the debit is not picked by this
        ' query.
        vlLinha = vlLinha & "  AND vlLotacao >  " & supConverteNumeroFormatoAmericano(parValorDebito)
        vlLinha = vlLinha & "  ORDER BY VLLOTACAO DESC"

        ' If this recordset cannot be opened, nothing else runs and the function returns False.
        If supCreateRecordset(vlLinha, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, _
                              glbPlataforma, vlSnapShot) Then
            ' No single row covers the debit. Fall back to every positive row of the same type
            ' whose dsConta holds the account code alone, ignoring expense and supplier, so
            ' several rows may have to be drained one after another.
            If vlSnapShot.EOF Then
                vlLinha = "SELECT * FROM ICMovimentoArquivo"

                vlLinha = vlLinha & "  Where "
                vlLinha = vlLinha & "  cdTipoDespesa = " & parcdTipodespesa
                vlLinha = vlLinha & " AND dsConta like '%@" & parContaContabil & "@%' "
                vlLinha = vlLinha & " AND  vlLotacao > 0 "
                vlLinha = vlLinha & "  ORDER BY VLLOTACAO DESC"

                If Not supCreateRecordset(vlLinha, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, _
                                  glbPlataforma, vlSnapShot) Then
                    ' If the fallback query fails, the function returns False with no row changed.
                    Exit Function
                End If
            Else
                vlRegistroNegativo = True
            End If
            ' Starts equal to the debit, so a row that can absorb it all is reduced by the full
            ' amount.
            vlValorDebito = parValorDebito
            Do While Not vlSnapShot.EOF
                ' Only rows whose dsConta carries parUG in its 16th @-separated segment are used.
                ' The leading @ added here puts an empty piece at index 0, so index 16 lands on
                ' that segment. A dsConta with fewer segments makes the index throw. Rows of
                ' another UG are passed over unchanged.
                If VB6Methods.Split6("@" & vlSnapShot("dsConta").Value, "@", -1, CompareMethod.Binary)(16) = CStr(parUG) Then

                    ' A row smaller than what is left is emptied: with 100 left and a row of 60,
                    ' 60 is taken and 40 remains. A row at least as large keeps vlValorDebito as
                    ' it stands.
                    If ((vlSnapShot("vlLotacao").Value - parValorDebito) < 0) Then
                        vlValorDebito = vlSnapShot("vlLotacao").Value
                        parValorDebito = parValorDebito - vlValorDebito
                    End If

                    ' The row is matched on all its key columns, with strings passed through
                    ' supDuplicaAspas inside double quotes and the date as a #mm/dd/yyyy# literal,
                    ' so only that row loses the amount.
                    vlLinha = "UPDATE ICMovimentoArquivo SET VLLOTACAO = VLLOTACAO - " & _
                            supConverteNumeroFormatoAmericano(vlValorDebito)
                    vlLinha = vlLinha & " WHERE cdLocalContabil = " & vlSnapShot("cdLocalContabil").Value
                    vlLinha = vlLinha & " AND cdLotacao = """ & supDuplicaAspas(vlSnapShot("cdLotacao").Value) & """"
                    vlLinha = vlLinha & " AND cdVerba = " & vlSnapShot("cdverba").Value
                    vlLinha = vlLinha & " AND cdVerbaRetencao = " & vlSnapShot("cdVerbaRetencao").Value
                    vlLinha = vlLinha & " AND cdCategoriaEconomica = """ & supDuplicaAspas(vlSnapShot("cdCategoriaEconomica").Value) & """"
                    vlLinha = vlLinha & " AND cdCategoriaRetencao = """ & supDuplicaAspas(vlSnapShot("cdCategoriaRetencao").Value) & """"
                    vlLinha = vlLinha & " AND cdTipoDespesa = " & vlSnapShot("cdTipoDespesa").Value
                    vlLinha = vlLinha & " AND cdTipoDespesaRetencao = " & vlSnapShot("cdTipoDespesaRetencao").Value
                    vlLinha = vlLinha & " AND dtLancamento = #" & VB6Methods.Format6(vlSnapShot("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    vlLinha = vlLinha & " AND idLancamento = """ & supDuplicaAspas(vlSnapShot("idLancamento").Value) & """"
                    vlLinha = vlLinha & " AND tpNatureza = """ & supDuplicaAspas(vlSnapShot("tpNatureza").Value) & """"
                    vlLinha = vlLinha & " AND dsConta = """ & supDuplicaAspas(vlSnapShot("dsConta").Value) & """"

                    ' A failed update ends the function at once. It returns False on the first
                    ' row, or True if an earlier row was already reduced.
                    If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseTransaction, glbPlataforma) Then
                        Exit Function
                    End If

                    ' Set as soon as one row is reduced, before the balances below are checked.
                    funBuscaOutroRegistroDespesaTipo4MesmaDespesa = True
                    vlDebitoTotal = vlDebitoTotal + vlValorDebito
                    ' Net balance per registration and contract from ICMovimento. Rows whose
                    ' INRETIFICACAO is not 'B' count negative and 'B' rows count positive, so 300
                    ' non-B and 100 B give -200. A null INRETIFICACAO falls to the ELSE branch
                    ' under standard SQL and counts as positive.
                    vlLinha = "SELECT sum( CASE WHEN INRETIFICACAO <> 'B' THEN vlLotacao * (-1) ELSE  vlLotacao  END ) AS vlSaldo, CDMATRICULA, SQCONTRATO FROM ICMovimento"
                    vlLinha = vlLinha & "  Where cdTipoDespesa = " & parcdTipodespesa
                    vlLinha = vlLinha & "  AND cdContaContabil = " & parContaContabil
                    vlLinha = vlLinha & "  AND cdFornecedor = " & parFornecedor
                    vlLinha = vlLinha & "  AND ( cdDespesa = " & parDespesa
                    ' An expense code of 0 also matches movements whose cdDespesa is null.
                    If parDespesa = 0 Then
                        vlLinha = vlLinha & "  OR cdDespesa is NUll "
                    End If
                    vlLinha = vlLinha & " ) "
                    vlLinha = vlLinha & "  AND cdtipoDespesa = " & parcdTipodespesa
                    ' The movement date comes from the text typed in mskdtDe, not from the
                    ' allocation row.
                    vlLinha = vlLinha & "  AND dtLancamento = #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                    vlLinha = vlLinha & "  GROUP BY CDMATRICULA, SQCONTRATO "
                    ' If the balance query fails, the function ends after the allocation row has
                    ' already been reduced.
                    If Not supCreateRecordset(vlLinha, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, _
                              glbPlataforma, vlSnapShotMovimento) Then
                        Exit Function
                    End If
                    Do While Not vlSnapShotMovimento.EOF
                        ' Only groups with a negative balance produce an adjustment row; zero and
                        ' positive groups are skipped.
                        If vlSnapShotMovimento("vlSaldo").Value < 0 Then

                            ' Earlier adjustment rows for this registration and contract decide
                            ' which of the two inserts below is used. A failed lookup is not acted
                            ' on.
                            vlLinha = " SELECT * FROM ICMovimentoAjusteNegativoTipoDespesa4 A"
                            vlLinha = vlLinha & "        WHERE A.CDMATRICULA = " & vlSnapShotMovimento("cdMatricula").Value
                            vlLinha = vlLinha & "        AND A.SQCONTRATO = " & vlSnapShotMovimento("Sqcontrato").Value
                            If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                            End If
                            If Not glbSnapShot.EOF Then
                                ' Only the first returned row is checked. When its account,
                                ' expense and supplier are all -1, that row is deleted before the
                                ' new row goes in, matched on its own values including vlNegativo.
                                If glbSnapShot("cdContaContabil").Value = -1 And _
                                    glbSnapShot("cdDespesa").Value = -1 And _
                                    glbSnapShot("cdFornecedor").Value = -1 Then
                                    vlLinha = " DELETE FROM ICMovimentoAjusteNegativoTipoDespesa4 "
                                    vlLinha = vlLinha & "        WHERE CDMATRICULA = " & glbSnapShot("cdMatricula").Value
                                    vlLinha = vlLinha & "        AND SQCONTRATO = " & glbSnapShot("Sqcontrato").Value
                                    vlLinha = vlLinha & "        AND VLNEGATIVO = " & supConverteNumeroFormatoAmericano(glbSnapShot("vlNegativo").Value)
                                    vlLinha = vlLinha & "        AND cdContacontabil = " & glbSnapShot("cdContaContabil").Value
                                    vlLinha = vlLinha & "        And cdDespesa = " & glbSnapShot("cdDespesa").Value
                                    vlLinha = vlLinha & "        And cdFornecedor = " & glbSnapShot("cdFornecedor").Value
                                    If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseTransaction, glbPlataforma) Then
                                    End If
                                End If
                                ' Adjustment row for a contract that already had one. vlNegativo
                                ' is the balance made positive (-200 becomes 200), and the Ajuste
                                ' columns copy the key of the allocation row just reduced.
                                ' cdContaContabilAjuste receives cdLocalContabil, the same value
                                ' the later summary lookup matches on, so the two must stay in
                                ' step.
                                vlLinha = "INSERT INTO ICMovimentoAjusteNegativoTipoDespesa4 ("
                                vlLinha = vlLinha & " cdMatricula, "
                                vlLinha = vlLinha & " sqContrato,"
                                vlLinha = vlLinha & " tpCalculo,"
                                vlLinha = vlLinha & " sqHabilitacao,"
                                vlLinha = vlLinha & " cdContaContabil,"
                                vlLinha = vlLinha & " cdDespesa,"
                                vlLinha = vlLinha & " cdFornecedor,"
                                vlLinha = vlLinha & " cdLocalContabil,"
                                vlLinha = vlLinha & " vlNegativo,"
                                vlLinha = vlLinha & " cdContaContabilAjuste,"
                                vlLinha = vlLinha & " cdLotacaoAjuste,"
                                vlLinha = vlLinha & " cdVerbaAjuste,"
                                vlLinha = vlLinha & " cdVerbaRetencaoAjuste,"
                                vlLinha = vlLinha & " cdCategoriaEconomicaAjuste,"
                                vlLinha = vlLinha & " cdCategoriaRetencaoAjuste,"
                                vlLinha = vlLinha & " cdTipoDespesaAjuste,"
                                vlLinha = vlLinha & " cdTipoDespesaRetencaoAjuste,"
                                vlLinha = vlLinha & " dtLancamentoAjuste,"
                                vlLinha = vlLinha & " idLancamentoAjuste,"
                                vlLinha = vlLinha & " tpNaturezaAjuste,"
                                vlLinha = vlLinha & " dsContaAjuste )"
                                vlLinha = vlLinha & " values ("
                                vlLinha = vlLinha & vlSnapShotMovimento("cdMatricula").Value & ","
                                vlLinha = vlLinha & vlSnapShotMovimento("Sqcontrato").Value & ","
                                vlLinha = vlLinha & glfTpCalculo & ","
                                ' Val turns the selected calculation text into a number and gives
                                ' 0 for text that does not start with digits.
                                vlLinha = vlLinha & Val(CType(cboSqCalculo, ISUControl).Text) & ","
                                vlLinha = vlLinha & parContaContabil & ","
                                vlLinha = vlLinha & parDespesa & ","
                                vlLinha = vlLinha & parFornecedor & ","
                                vlLinha = vlLinha & vlSnapShot("cdLocalContabil").Value & ","
                                vlLinha = vlLinha & supConverteNumeroFormatoAmericano(vlSnapShotMovimento("vlSaldo").Value * (-1)) & ","
                                vlLinha = vlLinha & vlSnapShot("cdLocalContabil").Value & ","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdLotacao").Value) & ""","
                                vlLinha = vlLinha & vlSnapShot("cdverba").Value & ","
                                vlLinha = vlLinha & vlSnapShot("cdVerbaRetencao").Value & ","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdCategoriaEconomica").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdCategoriaRetencao").Value) & ""","
                                vlLinha = vlLinha & vlSnapShot("cdTipoDespesa").Value & ","
                                vlLinha = vlLinha & vlSnapShot("cdTipoDespesaRetencao").Value & ","
                                vlLinha = vlLinha & "#" & VB6Methods.Format6(vlSnapShot("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#,"
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("idLancamento").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("tpNatureza").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("dsConta").Value) & """)"
                                If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseTransaction, glbPlataforma) Then
                                End If
                                ' The negated balance is added to the credit total that the
                                ' summary step weighs against vlDebitoTotal.
                                vlCreditoTotal = vlCreditoTotal + (vlSnapShotMovimento("vlSaldo").Value * (-1))
                            Else
                                ' First adjustment for this contract. The column layout is the
                                ' same as above, but the amount depends on which query supplied
                                ' the allocation rows.
                                vlLinha = "INSERT INTO ICMovimentoAjusteNegativoTipoDespesa4 ("
                                vlLinha = vlLinha & " cdMatricula, "
                                vlLinha = vlLinha & " sqContrato,"
                                vlLinha = vlLinha & " tpCalculo,"
                                vlLinha = vlLinha & " sqHabilitacao,"
                                vlLinha = vlLinha & " cdContaContabil,"
                                vlLinha = vlLinha & " cdDespesa,"
                                vlLinha = vlLinha & " cdFornecedor,"
                                vlLinha = vlLinha & " cdLocalContabil,"
                                vlLinha = vlLinha & " vlNegativo,"
                                vlLinha = vlLinha & " cdContaContabilAjuste,"
                                vlLinha = vlLinha & " cdLotacaoAjuste,"
                                vlLinha = vlLinha & " cdVerbaAjuste,"
                                vlLinha = vlLinha & " cdVerbaRetencaoAjuste,"
                                vlLinha = vlLinha & " cdCategoriaEconomicaAjuste,"
                                vlLinha = vlLinha & " cdCategoriaRetencaoAjuste,"
                                vlLinha = vlLinha & " cdTipoDespesaAjuste,"
                                vlLinha = vlLinha & " cdTipoDespesaRetencaoAjuste,"
                                vlLinha = vlLinha & " dtLancamentoAjuste,"
                                vlLinha = vlLinha & " idLancamentoAjuste,"
                                vlLinha = vlLinha & " tpNaturezaAjuste,"
                                vlLinha = vlLinha & " dsContaAjuste )"
                                vlLinha = vlLinha & " values ("
                                vlLinha = vlLinha & vlSnapShotMovimento("cdMatricula").Value & ","
                                vlLinha = vlLinha & vlSnapShotMovimento("Sqcontrato").Value & ","
                                vlLinha = vlLinha & glfTpCalculo & ","
                                vlLinha = vlLinha & Val(CType(cboSqCalculo, ISUControl).Text) & ","
                                vlLinha = vlLinha & parContaContabil & ","
                                vlLinha = vlLinha & parDespesa & ","
                                vlLinha = vlLinha & parFornecedor & ","
                                vlLinha = vlLinha & vlSnapShot("cdLocalContabil").Value & ","
                                ' When a single row covered the debit, vlNegativo records the
                                ' amount taken from that row; on the fallback path it records the
                                ' negated balance. The credit total adds the negated balance in
                                ' both cases.
                                If vlRegistroNegativo Then
                                    vlLinha = vlLinha & supConverteNumeroFormatoAmericano(vlValorDebito) & ","
                                Else
                                    vlLinha = vlLinha & supConverteNumeroFormatoAmericano(vlSnapShotMovimento("vlSaldo").Value * (-1)) & ","
                                End If
                                vlLinha = vlLinha & vlSnapShot("cdLocalContabil").Value & ","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdLotacao").Value) & ""","
                                vlLinha = vlLinha & vlSnapShot("cdverba").Value & ","
                                vlLinha = vlLinha & vlSnapShot("cdVerbaRetencao").Value & ","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdCategoriaEconomica").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdCategoriaRetencao").Value) & ""","
                                vlLinha = vlLinha & vlSnapShot("cdTipoDespesa").Value & ","
                                vlLinha = vlLinha & vlSnapShot("cdTipoDespesaRetencao").Value & ","
                                vlLinha = vlLinha & "#" & VB6Methods.Format6(vlSnapShot("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#,"
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("idLancamento").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("tpNatureza").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("dsConta").Value) & """)"
                                If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseTransaction, glbPlataforma) Then
                                End If
                                vlCreditoTotal = vlCreditoTotal + (vlSnapShotMovimento("vlSaldo").Value * (-1))
                            End If
                        End If
                        vlSnapShotMovimento.MoveNext()
                    Loop
                    ' The debit counts as settled when the remaining amount equals what was taken
                    ' from this row. For example, a debit of 100 and a row of 150 leave the row at
                    ' 50 and end here with True.
                    If parValorDebito - vlValorDebito = 0 Then
                        funBuscaOutroRegistroDespesaTipo4MesmaDespesa = True
                        ' A summary row is written only when adjustments were recorded and the
                        ' debit taken exceeds them; a debit of 100 with 70 of credits gives a row
                        ' of 30.
                        If (vlDebitoTotal - vlCreditoTotal) > 0 And vlCreditoTotal > 0 Then
                            ' Looks for a summary row with the same calculation, account, expense,
                            ' supplier and adjustment key; the insert below runs only when none is
                            ' found.
                            vlLinha = " SELECT * FROM ICMovimentoAjusteNegativoTipoDespesa4 A"
                            vlLinha = vlLinha & "        WHERE "
                            vlLinha = vlLinha & "        A.TPCALCULO = " & glfTpCalculo
                            vlLinha = vlLinha & "        AND A.SQHABILITACAO = " & Val(CType(cboSqCalculo, ISUControl).Text)
                            vlLinha = vlLinha & "        AND A.CDCONTACONTABIL = " & parContaContabil
                            vlLinha = vlLinha & "        AND A.CDDESPESA = " & parDespesa
                            vlLinha = vlLinha & "        AND A.CDFORNECEDOR = " & parFornecedor
                            vlLinha = vlLinha & "        AND A.CDLOCALCONTABIL = " & vlSnapShot("cdLocalContabil").Value
                            vlLinha = vlLinha & "        AND A.cdContaContabilAjuste = " & vlSnapShot("cdLocalContabil").Value
                            vlLinha = vlLinha & "        AND A.CDlOTACAOAJUSTE = """ & supDuplicaAspas(vlSnapShot("cdLotacao").Value) & """"
                            vlLinha = vlLinha & "        AND A.CDVERBAAJUSTE = " & vlSnapShot("cdverba").Value
                            vlLinha = vlLinha & "        AND A.CDVERBARETENCAOAJUSTE = " & vlSnapShot("cdVerbaRetencao").Value
                            vlLinha = vlLinha & "        AND A.CDCATEGORIAECONOMICAAJUSTE = """ & supDuplicaAspas(vlSnapShot("cdCategoriaEconomica").Value) & """"
                            vlLinha = vlLinha & "        AND A.CDCATEGORIARETENCAOAJUSTE = """ & supDuplicaAspas(vlSnapShot("cdCategoriaRetencao").Value) & """"
                            vlLinha = vlLinha & "        AND A.CDTIPODESPESARETENCAOAJUSTE = " & vlSnapShot("cdTipoDespesaRetencao").Value
                            vlLinha = vlLinha & "        AND A.DTLANCAMENTOAJUSTE = #" & VB6Methods.Format6(vlSnapShot("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                            vlLinha = vlLinha & "        AND A.IDLANCAMENTOAJUSTE = """ & supDuplicaAspas(vlSnapShot("idLancamento").Value) & """"
                            vlLinha = vlLinha & "        AND A.TPNATUREZAAJUSTE = """ & supDuplicaAspas(vlSnapShot("tpNatureza").Value) & """"
                            vlLinha = vlLinha & "        AND A.DSCONTAAJUSTE = """ & supDuplicaAspas(vlSnapShot("dsConta").Value) & """"
                            ' The result of this call is not checked; glbSnapShot is read
                            ' directly.
                            Call supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma)

                            If glbSnapShot.EOF Then


                                vlLinha = "INSERT INTO ICMovimentoAjusteNegativoTipoDespesa4 ("
                                vlLinha = vlLinha & " cdMatricula, "
                                vlLinha = vlLinha & " sqContrato,"
                                vlLinha = vlLinha & " tpCalculo,"
                                vlLinha = vlLinha & " sqHabilitacao,"
                                vlLinha = vlLinha & " cdContaContabil,"
                                vlLinha = vlLinha & " cdDespesa,"
                                vlLinha = vlLinha & " cdFornecedor,"
                                vlLinha = vlLinha & " cdLocalContabil,"
                                vlLinha = vlLinha & " vlNegativo,"
                                vlLinha = vlLinha & " cdContaContabilAjuste,"
                                vlLinha = vlLinha & " cdLotacaoAjuste,"
                                vlLinha = vlLinha & " cdVerbaAjuste,"
                                vlLinha = vlLinha & " cdVerbaRetencaoAjuste,"
                                vlLinha = vlLinha & " cdCategoriaEconomicaAjuste,"
                                vlLinha = vlLinha & " cdCategoriaRetencaoAjuste,"
                                vlLinha = vlLinha & " cdTipoDespesaAjuste,"
                                vlLinha = vlLinha & " cdTipoDespesaRetencaoAjuste,"
                                vlLinha = vlLinha & " dtLancamentoAjuste,"
                                vlLinha = vlLinha & " idLancamentoAjuste,"
                                vlLinha = vlLinha & " tpNaturezaAjuste,"
                                vlLinha = vlLinha & " dsContaAjuste )"
                                vlLinha = vlLinha & " values ("

                                ' Registration and contract set to -1 mark this as a summary row
                                ' rather than one tied to a contract.
                                vlLinha = vlLinha & " -1,"
                                vlLinha = vlLinha & " -1,"
                                vlLinha = vlLinha & glfTpCalculo & ","
                                vlLinha = vlLinha & Val(CType(cboSqCalculo, ISUControl).Text) & ","
                                vlLinha = vlLinha & parContaContabil & ","
                                vlLinha = vlLinha & parDespesa & ","
                                vlLinha = vlLinha & parFornecedor & ","
                                vlLinha = vlLinha & vlSnapShot("cdLocalContabil").Value & ","
                                ' vlNegativo holds the debit not matched by adjustments.
                                vlLinha = vlLinha & supConverteNumeroFormatoAmericano(vlDebitoTotal - vlCreditoTotal) & ","
                                vlLinha = vlLinha & vlSnapShot("cdLocalContabil").Value & ","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdLotacao").Value) & ""","
                                vlLinha = vlLinha & vlSnapShot("cdverba").Value & ","
                                vlLinha = vlLinha & vlSnapShot("cdVerbaRetencao").Value & ","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdCategoriaEconomica").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("cdCategoriaRetencao").Value) & ""","
                                vlLinha = vlLinha & vlSnapShot("cdTipoDespesa").Value & ","
                                vlLinha = vlLinha & vlSnapShot("cdTipoDespesaRetencao").Value & ","
                                vlLinha = vlLinha & "#" & VB6Methods.Format6(vlSnapShot("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#,"
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("idLancamento").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("tpNatureza").Value) & ""","
                                vlLinha = vlLinha & """" & supDuplicaAspas(vlSnapShot("dsConta").Value) & """)"
                                If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseTransaction, glbPlataforma) Then
                                End If
                            End If
                            ' The allocation recordset is closed only on this path, just before
                            ' leaving.
                            vlSnapShot.Close()
                        End If
                        ' Leaves after the first row that settles the debit, so later allocation
                        ' rows are not touched.
                        Exit Function
                    End If
                End If
                ' Rows of another UG, and rows that did not settle the debit, fall through to the
                ' next row.
                vlSnapShot.MoveNext()
            Loop
            ' Reached when the rows ran out with part of the debit still pending. If no row was
            ' reduced, vlValorDebito still equals the debit, so this step is skipped and the
            ' result stays False.
            If parValorDebito > 0 And Not vlValorDebito = parValorDebito Then
                funBuscaOutroRegistroDespesaTipo4MesmaDespesa = False
                ' Same per-contract balance query as in the loop, but only the first group
                ' returned is used, whatever its sign.
                vlLinha = "SELECT sum( CASE WHEN INRETIFICACAO <> 'B' THEN vlLotacao * (-1) ELSE  vlLotacao  END ) AS vlSaldo, CDMATRICULA, SQCONTRATO FROM ICMovimento"
                vlLinha = vlLinha & "  Where cdTipoDespesa = " & parcdTipodespesa
                vlLinha = vlLinha & "  AND cdContaContabil = " & parContaContabil
                vlLinha = vlLinha & "  AND cdFornecedor = " & parFornecedor
                vlLinha = vlLinha & "  AND ( cdDespesa = " & parDespesa
                If parDespesa = 0 Then
                    vlLinha = vlLinha & "  OR cdDespesa is NUll "
                End If
                vlLinha = vlLinha & " ) "
                vlLinha = vlLinha & "  AND cdtipoDespesa = " & parcdTipodespesa
                vlLinha = vlLinha & "  AND dtLancamento = #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                vlLinha = vlLinha & "  GROUP BY CDMATRICULA, SQCONTRATO "
                If supCreateRecordset(vlLinha, 0, _
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, _
                          glbPlataforma, vlSnapShotMovimento) Then
                    If Not vlSnapShotMovimento.EOF Then
                        ' The first group's registration and contract locate a lotação recorded on
                        ' an earlier adjustment row. A failed lookup is not acted on.
                        vlLinha = " SELECT cdLotacaoAjuste FROM ICMovimentoAjusteNegativoTipoDespesa4 A"
                        vlLinha = vlLinha & "        WHERE A.CDMATRICULA = " & vlSnapShotMovimento("cdMatricula").Value
                        vlLinha = vlLinha & "        AND A.SQCONTRATO = " & vlSnapShotMovimento("Sqcontrato").Value
                        If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                        End If
                        If Not glbSnapShot.EOF Then
                            vlLinha = "SELECT * FROM ICMovimentoArquivo"

                            vlLinha = vlLinha & "  Where "
                            vlLinha = vlLinha & "  cdTipoDespesa = " & parcdTipodespesa
                            ' cdLotacao is compared with LIKE against the stored value with no
                            ' wildcard added, and Replace doubles its single quotes. Only rows
                            ' whose vlLotacao exceeds the remaining debit qualify.
                            vlLinha = vlLinha & " AND cdLotacao like '" & Replace(glbSnapShot("cdLotacaoAjuste").Value & "", "'", "''") & "' "
                            vlLinha = vlLinha & " AND  vlLotacao > " & supConverteNumeroFormatoAmericano(parValorDebito)
                            vlLinha = vlLinha & "  ORDER BY VLLOTACAO DESC"
                            If supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, vlSnapShot) Then
                                ' Only the largest such row is reduced, and it is reduced by the
                                ' whole remaining debit.
                                If Not vlSnapShot.EOF Then
                                    vlLinha = "UPDATE ICMovimentoArquivo SET VLLOTACAO = VLLOTACAO - " & _
                                            supConverteNumeroFormatoAmericano(parValorDebito)
                                    vlLinha = vlLinha & " WHERE cdLocalContabil = " & vlSnapShot("cdLocalContabil").Value
                                    vlLinha = vlLinha & " AND cdLotacao = """ & supDuplicaAspas(vlSnapShot("cdLotacao").Value) & """"
                                    vlLinha = vlLinha & " AND cdVerba = " & vlSnapShot("cdverba").Value
                                    vlLinha = vlLinha & " AND cdVerbaRetencao = " & vlSnapShot("cdVerbaRetencao").Value
                                    vlLinha = vlLinha & " AND cdCategoriaEconomica = """ & supDuplicaAspas(vlSnapShot("cdCategoriaEconomica").Value) & """"
                                    vlLinha = vlLinha & " AND cdCategoriaRetencao = """ & supDuplicaAspas(vlSnapShot("cdCategoriaRetencao").Value) & """"
                                    vlLinha = vlLinha & " AND cdTipoDespesa = " & vlSnapShot("cdTipoDespesa").Value
                                    vlLinha = vlLinha & " AND cdTipoDespesaRetencao = " & vlSnapShot("cdTipoDespesaRetencao").Value
                                    vlLinha = vlLinha & " AND dtLancamento = #" & VB6Methods.Format6(vlSnapShot("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                    vlLinha = vlLinha & " AND idLancamento = """ & supDuplicaAspas(vlSnapShot("idLancamento").Value) & """"
                                    vlLinha = vlLinha & " AND tpNatureza = """ & supDuplicaAspas(vlSnapShot("tpNatureza").Value) & """"
                                    vlLinha = vlLinha & " AND dsConta = """ & supDuplicaAspas(vlSnapShot("dsConta").Value) & """"
                                    If supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseTransaction, glbPlataforma) Then
                                        ' The caller sees the debit as fully consumed, and the
                                        ' result becomes True.
                                        parValorDebito = 0

                                        funBuscaOutroRegistroDespesaTipo4MesmaDespesa = True
                                        ' Once the remainder is absorbed, the contract's
                                        ' adjustment rows for this expense type, account, supplier
                                        ' and expense are removed. Here cdDespesa must equal
                                        ' parDespesa exactly.
                                        vlLinha = " DELETE FROM ICMovimentoAjusteNegativoTipoDespesa4 "
                                        vlLinha = vlLinha & "        WHERE CDMATRICULA = " & vlSnapShotMovimento("cdMatricula").Value
                                        vlLinha = vlLinha & "        AND SQCONTRATO = " & vlSnapShotMovimento("Sqcontrato").Value
                                        vlLinha = vlLinha & "        AND cdTipoDespesaAjuste = " & parcdTipodespesa
                                        vlLinha = vlLinha & "        AND cdContaContabil = " & parContaContabil
                                        vlLinha = vlLinha & "        AND cdFornecedor = " & parFornecedor
                                        vlLinha = vlLinha & "        AND  cdDespesa = " & parDespesa
                                        If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseTransaction, glbPlataforma) Then
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

End Class
