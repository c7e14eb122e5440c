' Prints the current row of the snpMovimento recordset as one or more 132-character report lines,
' followed by the wrapped history complement and one line per document linked to the movement.
' ListaMovimento picks one of two column layouts. The first is for the two advance-annulment types
' and for rows whose sub-commitment sequence is above zero; the second is for all other rows. Each
' line is built in locLinha through supMontaLinha, sent with supImprimeLinha, and then reset to
' blanks. locdtMovimento and locSaltouPagina keep their values between calls, so a date is printed
' only when it changes or after a page break, and CabecalhoMovimento runs whenever glbSaltouPagina
' is nonzero. The method never advances snpMovimento; the caller owns its position.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6File
Imports VBLibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUDAO
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCAMPOS
Imports SULibrary
Imports VBLibrary.VB6Collection
Imports VBLibrary.Information_Renamed


Partial Public Class frmRazaoCredor
	Inherits SUControls.SUForm
	
	
    ''' <summary>
    ''' Formats the current movement. The account/description column, the sign column and the
    ''' document listing each depend on Tipo, the emission year and the settings
    ''' glbidUtilizaDoctoPagto, glbUFPrefeitura and chkDocumento. If any document recordset fails to
    ''' open, the method returns at once, so no lines are printed for the remaining document tables
    ''' of this movement.
    ''' </summary>
    Private Sub ListaMovimento()
        ' Reused by every document query below, and closed after each read loop before the next
        ' query opens it again.
        Dim rs As DAORecordset
        ' Loop counter from 1 to 5; the same value picks both the document table and the label
        ' printed for its rows.
        Dim i As Short
        ' The instance created here is replaced by the result of fugRetornaRetencao, and it is
        ' read only in the retention branch.
        Dim ResultadoRet As New SULibrary.clsContainer

        ' Every line starts as 132 blanks so supMontaLinha can place each field by column. The
        ' widest positions used here are the value ending at column 131 and the sign at 132.
        locLinha = New String(" ", 132)

        'Print Linha Mvto
        If snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAdiantamentoContrato Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAdiantamento Or snpMovimento("nrSequenciaSubEmpenhoNumerico").Value > 0 Then
            ' First layout. Nothing in this branch is printed unless locidNumeraLancamento is "N".
            If locidNumeraLancamento = "N" Then
                ' Pads the unit code to four digits, so 7 becomes "0007", in a four-character
                ' field starting at column 1.
                supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
                ' The date is written only when it differs from the last printed date or a page
                ' break has just happened, so later rows with the same date leave the column
                ' blank. Clearing locSaltouPagina here limits the forced date to the first line
                ' after a new page.
                If locdtMovimento <> snpMovimento("dtMovimento").Value Or locSaltouPagina Then
                    locdtMovimento = snpMovimento("dtMovimento").Value
                    ' Writes the date in a 10-character field at column 6.
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 6)
                    locSaltouPagina = False
                End If
                ' Mid keeps at most 24 characters, matching the width of the history field at
                ' column 17.
                supMontaLinha(locLinha, Mid(snpMovimento("dsHistoricoRelato").Value, 1, 24), 24, "E", 17)
                ' A payment document number of zero leaves its 9-character field at column 42
                ' blank.
                If snpMovimento("nrDocumentoPagto").Value <> 0 Then
                    supMontaLinha(locLinha, snpMovimento("nrDocumentoPagto").Value, 9, "D", 42)
                End If
                ' Given the outer condition, the Else below is reached only by the two
                ' advance-annulment types. "##00" pads short sequences to two digits, so 3 gives
                ' "03" and 125 stays "125"; the result reads sequence/year/commitment number in a
                ' 16-wide field at column 52.
                If snpMovimento("nrSequenciaSubEmpenhoNumerico").Value > 0 Then
                    supMontaLinha(locLinha, (VB6Methods.Format6(snpMovimento("nrSequenciaSubEmpenhoNumerico").Value, "##00", 0, 0) & "/" & VB6Methods.Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/") & snpMovimento("nrEmpenho").Value, 16, "D", 52)
                Else
                    ' Without a sequence, only the four-digit year and the commitment number fill
                    ' the same field.
                    supMontaLinha(locLinha, (VB6Methods.Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/") & snpMovimento("nrEmpenho").Value, 16, "D", 52)
                End If

                ' The two advance-annulment types skip the account column entirely. For other
                ' types the ElseIf chain takes the first source that matches, so its order decides
                ' which code is shown when several are filled.
                If snpMovimento("Tipo").Value <> enuTipoMovimento.enuAnulacaoAdiantamentoContrato And snpMovimento("Tipo").Value <> enuTipoMovimento.enuAnulacaoAdiantamento Then
                    ' And binds before Or, so cdReceita > 0 applies only to the two
                    ' reclassification types; the two revenue-reversal types show cdReceita
                    ' whatever its value. The code goes in 5 columns at 69, and the description is
                    ' cut to 37 characters at 75.
                    If snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoReceita Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoDeducaoReceita Or (snpMovimento("Tipo").Value = enuTipoMovimento.enuReclassificacaoCP_Debito Or snpMovimento("Tipo").Value = enuTipoMovimento.enuReclassificacaoCP_Credito) And snpMovimento("cdReceita").Value > 0 Then
                        supMontaLinha(locLinha, snpMovimento("cdReceita").Value, 5, "D", 69)
                        supMontaLinha(locLinha, VB.Left(funBuscaDsNaturezaReceita(snpMovimento("cdReceita").Value, snpMovimento("cdUnidadeGestora").Value), 37), 37, "E", 75)
                    ElseIf (snpMovimento("Tipo").Value = enuTipoMovimento.enuLiquidacaoCP Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao) And snpMovimento("dtAnoEmissao").Value = Val(glbExercicio) Then
                        ' Liquidations and their annulments for commitments issued in the current
                        ' exercise show the counterpart code cdContra with its accounting-account
                        ' description. glbExercicio is compared through Val.
                        supMontaLinha(locLinha, snpMovimento("cdContra").Value, 5, "D", 69)
                        supMontaLinha(locLinha, VB.Left(modFuncoesGerais.funBuscaContaContabil(snpMovimento("cdContra").Value, 9999, False, #12/30/1899#, False), 37), 37, "E", 75)
                    ElseIf snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarRetencao And snpMovimento("cdhistoricosistema").Value = cte_HistRetencao Then


                        ' For retention annulments with retention history, the retention is looked
                        ' up by unit, retention code and movement date.
                        ResultadoRet = fugRetornaRetencao(snpMovimento("cdUnidadeGestora").Value, snpMovimento("cdRetencao").Value, snpMovimento("dtMovimento").Value, False)

                        ' When no retention is found, the code and description columns stay blank.
                        If Not ResultadoRet.EOF Then
                            'Print Conta Contábil
                            supMontaLinha(locLinha, ResultadoRet.FieldByName("cdContaContabil").AsInteger, 5, "D", 69)

                            'Print Retenção
                            supMontaLinha(locLinha, VB.Left(ResultadoRet.FieldByName("dsRetencao").AsString, 37), 37, "E", 75)

                        End If

                    ElseIf snpMovimento("ctaContabil").Value > 0 Then

                        ' An accounting account on the movement takes precedence over the expense
                        ' and counterpart codes checked below.
                        supMontaLinha(locLinha, snpMovimento("ctaContabil").Value, 5, "D", 69)
                        supMontaLinha(locLinha, VB.Left(modFuncoesGerais.funBuscaContaContabil(snpMovimento("ctaContabil").Value, 9999, False, #12/30/1899#, False), 37), 37, "E", 75)
                    ElseIf snpMovimento("cdDespesaSecundaria").Value > 0 Then
                        ' The secondary expense code is checked before cdDespesa, so it wins when
                        ' both are positive.
                        supMontaLinha(locLinha, snpMovimento("cdDespesaSecundaria").Value, 5, "D", 69)
                        supMontaLinha(locLinha, VB.Left(modFuncoes.funBuscaDsDespesa(snpMovimento("cdDespesaSecundaria").Value, snpMovimento("cdUnidadeGestora").Value, False), 37), 37, "E", 75)
                    ElseIf snpMovimento("cdDespesa").Value > 0 Then
                        ' Falls back to the main expense code, described through the same lookup
                        ' for the row's unit.
                        supMontaLinha(locLinha, snpMovimento("cdDespesa").Value, 5, "D", 69)
                        supMontaLinha(locLinha, VB.Left(modFuncoes.funBuscaDsDespesa(snpMovimento("cdDespesa").Value, snpMovimento("cdUnidadeGestora").Value, False), 37), 37, "E", 75)

                    ElseIf snpMovimento("cdContra").Value > 0 Then
                        ' The counterpart code is described as a revenue nature for collection and
                        ' deduction types and their reversals. For any other type it is described
                        ' as an accounting account.
                        supMontaLinha(locLinha, snpMovimento("cdContra").Value, 5, "D", 69)
                        If snpMovimento("Tipo").Value = enuTipoMovimento.enuArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuDeducaoDaReceita Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoDeducao Then
                            supMontaLinha(locLinha, VB.Left(funBuscaDsNaturezaReceita(snpMovimento("cdContra").Value, snpMovimento("cdUnidadeGestora").Value), 37), 37, "E", 75)
                        Else
                            supMontaLinha(locLinha, VB.Left(modFuncoesGerais.funBuscaContaContabil(snpMovimento("cdContra").Value, 9999, False, #12/30/1899#, False), 37), 37, "E", 75)
                        End If

                    ElseIf (snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho And snpMovimento("cdhistoricosistema").Value = cte_HistNormal Or snpMovimento("cdhistoricosistema").Value = cte_HistRetencao) And snpMovimento("dtAnoEmissao").Value < glbExercicio Then

                        ' Reached only when every code tested above is zero. By precedence the
                        ' condition reads: (subempenho annulment with normal history) or (any
                        ' retention-history row), and in both cases an emission year earlier than
                        ' the exercise. Only the description is printed here, with no code.
                        supMontaLinha(locLinha, VB.Left(modNaturezaDespesa.fugRetornadsNaturezaDespesa(snpMovimento("idNaturezaDespesaRestos").Value, #12/30/1899#), 37), 37, "E", 75)
                    End If

                End If
                ' Value in a 20-wide field at column 112, so it ends at column 131. For example,
                ' 1234.5 prints as 1,234.50 when the culture uses comma grouping.
                supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("ValorMovimento").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)

                ' Puts "-" in the last column. EstornoAPagarRetencao gets the sign only when its
                ' history is not the payment-retention one.
                If snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarContrato Or snpMovimento("Tipo").Value = enuTipoMovimento.enuArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuDeducaoDaReceita Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoDeducao Or (snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAPagarRetencao And snpMovimento("cdhistoricosistema").Value <> cte_HistPagRetencao) Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuReclassificacaoCP_Debito Then
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                End If
                ' The "+" test runs after the "-" test on the same column. AnulacaoAPagarContrato,
                ' DeducaoDaReceita, EstornoArrecadacao, EstornoDeducao and EstornoLiquidacao
                ' appear in both lists, so both calls write column 132 in that order. Each history
                ' condition binds only to the type it is joined to by And.
                If snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarRetencao And snpMovimento("cdhistoricosistema").Value <> cte_HistEstoRetencao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAnulacaoAPagar And snpMovimento("cdhistoricosistema").Value <> cte_HistEstoNormal Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarContrato Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAnulacaoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoDeducao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoRestoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuReclassificacaoCP_Credito Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAdiantamentoContrato Or snpMovimento("Tipo").Value = enuTipoMovimento.enuDeducaoDaReceita Then
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                End If
                ' Sends the finished line, then clears the buffer for the complement and document
                ' lines that follow.
                supImprimeLinha(locLinha, "")
                locLinha = New String(" ", 132)

                ' After a page break, the flag makes the next movement reprint its date, and the
                ' header is reprinted below the line just sent.
                If Not glbSaltouPagina = 0 Then
                    locSaltouPagina = True
                    CabecalhoMovimento()
                End If

                ' The wrap call gets 50 and 16 here and 50 and 23 in the other layout. In each
                ' layout the third argument is one less than the history column (17 and 24).
                If Not IsDBNull(snpMovimento("dsComplHistorico").Value) Then
                    funWordWrapString(snpMovimento("dsComplHistorico").Value, 50, 16, True)
                End If

                ' Documents are listed in three cases. The first uses the liquidation setting with
                ' Tipo inside the numeric range from enuLiquidacaoCP to enuAnulacaoLiquidacao, so
                ' it depends on the order of the enum values. The second requires chkDocumento
                ' checked (Value = 1), the liquidation setting and UF "RS", for six types. The
                ' third uses the payment setting with the same six types.
                If (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And (snpMovimento("Tipo").Value >= enuTipoMovimento.enuLiquidacaoCP And snpMovimento("Tipo").Value <= enuTipoMovimento.enuAnulacaoLiquidacao)) _
                    Or (CType(chkDocumento, VB6CheckBox).Value = 1 And glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And glbUFPrefeitura = "RS" And _
                        (snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or _
                             snpMovimento("Tipo").Value = enuTipoMovimento.Transferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoTransferencia Or _
                             snpMovimento("Tipo").Value = enuTipoMovimento.enuCancelamentoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamentoAdiantamento)) _
                    Or (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento And _
                        (snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.Transferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoTransferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuCancelamentoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamentoAdiantamento)) Then

                    ' For SC, five document tables are queried in turn. Each one aliases its
                    ' number, date and value columns to nrDocumento, dtEmissao and vlDocumento so
                    ' one print loop can read any of them.
                    If glbUFPrefeitura = "SC" Then

                        ' i maps to the invoice, receipt, per-diem, miscellaneous and ticket
                        ' tables, in that order.
                        For i = 1 To 5

                            If i = 1 Then
                                ' These SELECT strings end without a space, so the WHERE clause
                                ' appended below starts with one.
                                glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoNotaFiscal Documento"
                            ElseIf i = 2 Then
                                glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoRecibo Documento"
                            ElseIf i = 3 Then
                                ' Per-diem rows use the registration number and the departure date
                                ' as their number and date.
                                glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM SC_DocumentoDiarias Documento"
                            ElseIf i = 4 Then
                                glbSQL = "SELECT nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoDiversos Documento"
                            Else
                                glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoBilhete Documento"
                            End If

                            ' Matches documents to the movement's commitment: id, emission year
                            ' (stored as dtAnoEmpenho), number and sub-commitment sequence.
                            glbSQL = glbSQL & " WHERE idEmpenho = " & snpMovimento("idEmpenho").Value & _
                                     " AND dtAnoEmpenho = " & snpMovimento("dtAnoEmissao").Value

                            ' The commitment number is put in double quotes with any inner quote
                            ' doubled, so ab"c becomes "ab""c".
                            glbSQL = glbSQL & _
                                    " AND nrEmpenho = " & """" & Replace(snpMovimento("nrEmpenho").Value & "", """", """""") & """"
                            ' The sub-commitment sequence is matched exactly, so documents of
                            ' other sub-commitments of the same commitment are excluded.
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenhoNumerico").Value

                            'Apresenta somente os documentos pagos até a data do movimento
                            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                            ' The supplier filter uses the movement's cdFornecedor.
                            glbSQL = glbSQL & " AND cdFornecedor = " & snpMovimento("cdFornecedor").Value

                            ' The unit column is qualified with the Documento alias given in each
                            ' SELECT.
                            glbSQL = glbSQL & String.Format(" AND Documento.cdUnidadeGestora = {0}", snpMovimento("cdUnidadeGestora").Value)

                            ' If the query cannot be opened, the method returns, and the later
                            ' tables and this movement's remaining output are skipped.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, CursorTypeConstants.OpenForwardOnly, glbPlataforma, rs) Then
                                Exit Sub
                            End If

                            ' Each document row prints one line, up to 80 characters, starting at
                            ' column 17.
                            While Not rs.EOF

                                Select Case i

                                    Case 1
                                        ' The line reads label, number, emission date and
                                        ' formatted value, and ends with a period.
                                        supMontaLinha(locLinha, "N.F. " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case 2
                                        supMontaLinha(locLinha, "Recibo " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case 3
                                        supMontaLinha(locLinha, "Diária " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case 4
                                        supMontaLinha(locLinha, "Diversos " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case Else
                                        supMontaLinha(locLinha, "Bilhete " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                End Select

                                ' Each document is printed on its own line, and the buffer is
                                ' cleared before the next row.
                                supImprimeLinha(locLinha, "")

                                locLinha = New String(" ", 132)

                                ' A forward-only cursor, so the rows are read once in order.
                                rs.MoveNext()

                            End While 'rs
                            ' Closed here because rs is reopened by the next table's query.
                            rs.Close()

                        Next i

                    ElseIf glbUFPrefeitura = "RJ" Then

                        ' Same five-table pass for RJ. The RJ tables differ in value columns:
                        ' receipts use vlRecibo, and miscellaneous and ticket rows use vlTotal.
                        For i = 1 To 5

                            If i = 1 Then

                                ' These SELECT strings end with a space, so the WHERE appended
                                ' below starts directly with the keyword.
                                glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM RJ_DocumentoNotaFiscal Documento "

                            ElseIf i = 2 Then

                                glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlRecibo as vlDocumento FROM RJ_DocumentoRecibo Documento "

                            ElseIf i = 3 Then

                                glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiarias Documento "

                            ElseIf i = 4 Then

                                glbSQL = "SELECT nrDocumento, dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiversos Documento "

                            Else

                                glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoBilhete Documento "


                            End If

                            ' Same commitment, year, sequence, payment date, supplier and unit
                            ' filters as the SC pass.
                            glbSQL = glbSQL & "WHERE idEmpenho = " & snpMovimento("idEmpenho").Value & _
                                   " AND dtAnoEmpenho = " & snpMovimento("dtAnoEmissao").Value

                            glbSQL = glbSQL & " AND nrEmpenho = " & """" & Replace(snpMovimento("nrEmpenho").Value & "", """", """""") & """"
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenhoNumerico").Value
                            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                            glbSQL = glbSQL & " AND cdFornecedor = " & snpMovimento("cdFornecedor").Value

                            glbSQL = glbSQL & " AND Documento.cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value

                            ' A failed open ends the method, as in the SC pass.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, CursorTypeConstants.OpenForwardOnly, glbPlataforma, rs) Then
                                Exit Sub
                            End If


                            ' RJ document lines also start at column 17 in this layout.
                            While Not rs.EOF
                                Select Case i
                                    Case 1
                                        supMontaLinha(locLinha, "N.F. " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case 2
                                        supMontaLinha(locLinha, "Recibo " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case 3
                                        supMontaLinha(locLinha, "Diária " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case 4
                                        supMontaLinha(locLinha, "Diversos " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Case Else
                                        supMontaLinha(locLinha, "Bilhete " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                End Select

                                supImprimeLinha(locLinha, "")
                                locLinha = New String(" ", 132)

                                rs.MoveNext()
                            End While 'rs
                            ' Closed before the next iteration reuses rs.
                            rs.Close()

                        Next i

                    Else

                        glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoNotaFiscal Documento "


                        'Apresenta somente os documentos pagos até a data do movimento
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                    End If

                End If

            End If

        Else

            ' Second layout. Its main line and complement print only when locidNumeraLancamento is
            ' "N". The DoctosEmpenho listing further down runs for every row that reaches this
            ' branch.
            If locidNumeraLancamento = "N" Then
                ' Unit code padded to three digits, so 7 becomes "007", in a 3-wide field at
                ' column 1.
                supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("cdUnidadeGestora").Value, "000", 0, 0), 3, "D", 1)
                ' The sequence number at column 5 and the "*" marker at column 12 (when
                ' idBcteFinanceiro is "S") are written on every line. Only the date at column 13
                ' depends on a date change or a page break.
                If locdtMovimento <> snpMovimento("dtMovimento").Value Or locSaltouPagina Then
                    supMontaLinha(locLinha, snpMovimento("nrSequencia").Value, 7, "D", 5)
                    If snpMovimento("idBcteFinanceiro").Value = "S" Then
                        supMontaLinha(locLinha, "*", 1, "D", 12)
                    End If
                    locdtMovimento = snpMovimento("dtMovimento").Value
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 13)
                    ' Cleared so that only the first line after a page break forces the date.
                    locSaltouPagina = False
                Else
                    supMontaLinha(locLinha, snpMovimento("nrSequencia").Value, 7, "D", 5)
                    If snpMovimento("idBcteFinanceiro").Value = "S" Then
                        supMontaLinha(locLinha, "*", 1, "D", 12)
                    End If
                End If

                ' History starts at column 24 in this layout, seven columns right of the first
                ' layout.
                supMontaLinha(locLinha, Mid(snpMovimento("dsHistoricoRelato").Value, 1, 24), 24, "E", 24)
                If snpMovimento("nrDocumentoPagto").Value <> 0 Then
                    ' Payment document number at column 49; zero leaves it blank.
                    supMontaLinha(locLinha, snpMovimento("nrDocumentoPagto").Value, 9, "D", 49)
                End If
                ' This layout tests for any nonzero sequence, where the first one tests for a
                ' sequence above zero.
                If snpMovimento("nrSequenciaSubEmpenhoNumerico").Value <> 0 Then
                    ' Sequence/year/number in a 16-wide field at column 59.
                    supMontaLinha(locLinha, (VB6Methods.Format6(snpMovimento("nrSequenciaSubEmpenhoNumerico").Value, "##00", 0, 0) & "/" & VB6Methods.Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/") & snpMovimento("nrEmpenho").Value, 16, "D", 59)
                Else
                    ' Without a sequence, year/number go in an 11-wide field at column 64, using
                    ' the other alignment flag.
                    supMontaLinha(locLinha, (VB6Methods.Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/") & snpMovimento("nrEmpenho").Value, 11, "E", 64)
                End If

                ' In this layout the two revenue-reversal types always show cdReceita. The code
                ' goes in 5 columns at 76, and the description is cut to 30 characters at 82.
                If snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoReceita Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoDeducaoReceita Then

                    supMontaLinha(locLinha, snpMovimento("cdReceita").Value, 5, "D", 76)
                    supMontaLinha(locLinha, VB.Left(funBuscaDsNaturezaReceita(snpMovimento("cdReceita").Value, snpMovimento("cdUnidadeGestora").Value), 30), 30, "E", 82)
                ElseIf (snpMovimento("Tipo").Value = enuTipoMovimento.enuLiquidacaoCP Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao) And snpMovimento("dtAnoEmissao").Value = Val(glbExercicio) Then

                    ' Same current-exercise rule for liquidations as in the first layout, with the
                    ' narrower columns.
                    supMontaLinha(locLinha, snpMovimento("cdContra").Value, 5, "D", 76)
                    supMontaLinha(locLinha, VB.Left(modFuncoesGerais.funBuscaContaContabil(snpMovimento("cdContra").Value, 9999, False, #12/30/1899#, False), 30), 30, "E", 82)
                ElseIf snpMovimento("ctaContabil").Value > 0 Then

                    ' Accounting account before expense codes, in the same precedence as the first
                    ' layout.
                    supMontaLinha(locLinha, snpMovimento("ctaContabil").Value, 5, "D", 76)
                    supMontaLinha(locLinha, VB.Left(modFuncoesGerais.funBuscaContaContabil(snpMovimento("ctaContabil").Value, 9999, False, #12/30/1899#, False), 30), 30, "E", 82)
                ElseIf snpMovimento("cdDespesaSecundaria").Value > 0 Then

                    ' The secondary expense code again takes precedence over cdDespesa.
                    supMontaLinha(locLinha, snpMovimento("cdDespesaSecundaria").Value, 5, "D", 76)
                    supMontaLinha(locLinha, VB.Left(modFuncoes.funBuscaDsDespesa(snpMovimento("cdDespesaSecundaria").Value, snpMovimento("cdUnidadeGestora").Value, False), 30), 30, "E", 82)
                ElseIf snpMovimento("cdDespesa").Value > 0 Then

                    ' Main expense code as the fallback.
                    supMontaLinha(locLinha, snpMovimento("cdDespesa").Value, 5, "D", 76)
                    supMontaLinha(locLinha, VB.Left(modFuncoes.funBuscaDsDespesa(snpMovimento("cdDespesa").Value, snpMovimento("cdUnidadeGestora").Value, False), 30), 30, "E", 82)
                ElseIf snpMovimento("cdContra").Value > 0 Then

                    ' Counterpart code at 76. Its description, revenue nature or accounting
                    ' account by type, starts at column 79.
                    supMontaLinha(locLinha, snpMovimento("cdContra").Value, 5, "D", 76)
                    If snpMovimento("Tipo").Value = enuTipoMovimento.enuArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuDeducaoDaReceita Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoDeducao Then
                        supMontaLinha(locLinha, VB.Left(funBuscaDsNaturezaReceita(snpMovimento("cdContra").Value, snpMovimento("cdUnidadeGestora").Value), 30), 30, "E", 79)
                    Else
                        supMontaLinha(locLinha, VB.Left(modFuncoesGerais.funBuscaContaContabil(snpMovimento("cdContra").Value, 9999, False, #12/30/1899#, False), 30), 30, "E", 79)

                    End If
                ElseIf (snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho And snpMovimento("cdhistoricosistema").Value = cte_HistNormal Or snpMovimento("cdhistoricosistema").Value = cte_HistRetencao) And snpMovimento("dtAnoEmissao").Value < glbExercicio Then
                    ' Same grouping as the first layout: normal-history subempenho annulments or
                    ' any retention-history row, with an emission year earlier than the exercise.
                    ' Only the description is printed.
                    supMontaLinha(locLinha, VB.Left(modNaturezaDespesa.fugRetornadsNaturezaDespesa(snpMovimento("idNaturezaDespesaRestos").Value, #12/30/1899#), 30), 30, "E", 82)

                End If
                ' The value column is the same in both layouts.
                supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("ValorMovimento").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)

                ' The "-" list is the same as in the first layout.
                If snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarContrato Or snpMovimento("Tipo").Value = enuTipoMovimento.enuArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuDeducaoDaReceita Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoArrecadacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoDeducao Or (snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAPagarRetencao And snpMovimento("cdhistoricosistema").Value <> cte_HistPagRetencao) Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuReclassificacaoCP_Debito Then
                    supMontaLinha(locLinha, "-", 1, "D", 132)
                End If
                ' The "+" list here differs from the first layout; for example, it adds
                ' EstornoAnulacaoAPagarSubempenho, the advance reversals and EstornoTransferencia.
                ' It is checked after the "-" list on the same column.
                If snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarRetencao And snpMovimento("cdhistoricosistema").Value <> cte_HistEstoRetencao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAnulacaoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoRestoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAdiantamentoContrato Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoAnulacaoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarContrato Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamentoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoTransferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuReclassificacaoCP_Credito Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarRetencao Then
                    supMontaLinha(locLinha, "+", 1, "D", 132)
                End If
                supImprimeLinha(locLinha, "")
                locLinha = New String(" ", 132)

                ' Same page-break handling: flag the next date and reprint the header.
                If Not glbSaltouPagina = 0 Then
                    locSaltouPagina = True
                    CabecalhoMovimento()
                End If

                ' The complement is read into a string first; null-to-empty, blank and
                ' whitespace-only values print nothing.
                Dim auxComplHistorico As String = snpMovimento("dsComplHistorico").Value
                If Not String.IsNullOrWhiteSpace(auxComplHistorico) Then
                    funWordWrapString(auxComplHistorico, 50, 23, True)
                End If

                ' Same three document-listing cases as in the first layout, written in a different
                ' order.
                If (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And (snpMovimento("Tipo").Value >= enuTipoMovimento.enuLiquidacaoCP And snpMovimento("Tipo").Value <= enuTipoMovimento.enuAnulacaoLiquidacao)) _
                    Or (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento And _
                        (snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or _
                        snpMovimento("Tipo").Value = enuTipoMovimento.Transferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoTransferencia Or _
                        snpMovimento("Tipo").Value = enuTipoMovimento.enuCancelamentoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamentoAdiantamento)) _
                    Or (CType(chkDocumento, VB6CheckBox).Value = 1 And glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And glbUFPrefeitura = "RS" And _
                    (snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or _
                     snpMovimento("Tipo").Value = enuTipoMovimento.Transferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoTransferencia Or _
                     snpMovimento("Tipo").Value = enuTipoMovimento.enuCancelamentoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamentoAdiantamento)) Then


                    ' SC pass for this layout; the lines start at column 24 to line up with its
                    ' history column.
                    If glbUFPrefeitura = "SC" Then

                        For i = 1 To 5

                            If i = 1 Then
                                glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoNotaFiscal Documento "
                            ElseIf i = 2 Then
                                glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoRecibo Documento "
                            ElseIf i = 3 Then
                                glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM SC_DocumentoDiarias Documento "
                            ElseIf i = 4 Then
                                glbSQL = "SELECT nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoDiversos Documento "
                            Else
                                glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoBilhete Documento "
                            End If

                            ' The SELECT strings above end with a space, so WHERE is appended
                            ' without a leading one.
                            glbSQL = glbSQL & "WHERE idEmpenho = " & snpMovimento("idEmpenho").Value & _
                                     " AND dtAnoEmpenho = " & snpMovimento("dtAnoEmissao").Value

                            glbSQL = glbSQL & " AND nrEmpenho = " & """" & Replace(snpMovimento("nrEmpenho").Value & "", """", """""") & """"
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenhoNumerico").Value
                            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                            glbSQL = glbSQL & " AND cdFornecedor = " & snpMovimento("cdFornecedor").Value

                            glbSQL = glbSQL & " AND Documento.cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value

                            ' A failed open ends the method and skips the DoctosEmpenho listing
                            ' below.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, CursorTypeConstants.OpenForwardOnly, glbPlataforma, rs) Then
                                Exit Sub
                            End If
                            While Not rs.EOF
                                Select Case i
                                    Case 1
                                        ' Same label, number, date and value format as the first
                                        ' layout, moved to column 24.
                                        supMontaLinha(locLinha, "N.F. " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case 2
                                        supMontaLinha(locLinha, "Recibo " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case 3
                                        supMontaLinha(locLinha, "Diária " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case 4
                                        supMontaLinha(locLinha, "Diversos " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case Else
                                        supMontaLinha(locLinha, "Bilhete " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                End Select

                                supImprimeLinha(locLinha, "")
                                locLinha = New String(" ", 132)

                                rs.MoveNext()

                            End While 'rs
                            ' Closed before the next table reuses rs.
                            rs.Close()

                        Next i

                    ElseIf glbUFPrefeitura = "RJ" Then

                        ' RJ pass for this layout, with the same RJ-specific value columns.
                        For i = 1 To 5

                            If i = 1 Then
                                glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM RJ_DocumentoNotaFiscal Documento "
                            ElseIf i = 2 Then
                                glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlRecibo as vlDocumento FROM RJ_DocumentoRecibo Documento "
                            ElseIf i = 3 Then
                                glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiarias Documento "
                            ElseIf i = 4 Then
                                glbSQL = "SELECT nrDocumento, dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiversos Documento "
                            Else
                                glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoBilhete Documento "
                            End If

                            glbSQL = glbSQL & "WHERE idEmpenho = " & snpMovimento("idEmpenho").Value & " AND dtAnoEmpenho = " & snpMovimento("dtAnoEmissao").Value

                            glbSQL = glbSQL & " AND nrEmpenho = " & """" & Replace(snpMovimento("nrEmpenho").Value & "", """", """""") & """"
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenhoNumerico").Value
                            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                            glbSQL = glbSQL & " AND cdFornecedor = " & snpMovimento("cdFornecedor").Value

                            glbSQL = glbSQL & " AND Documento.cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value

                            ' A failed open here also ends the method.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, CursorTypeConstants.OpenForwardOnly, glbPlataforma, rs) Then
                                Exit Sub
                            End If

                            While Not rs.EOF
                                Select Case i
                                    Case 1
                                        supMontaLinha(locLinha, "N.F. " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case 2
                                        supMontaLinha(locLinha, "Recibo " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case 3
                                        supMontaLinha(locLinha, "Diária " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case 4
                                        supMontaLinha(locLinha, "Diversos " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                    Case Else
                                        supMontaLinha(locLinha, "Bilhete " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                                End Select

                                supImprimeLinha(locLinha, "")
                                locLinha = New String(" ", 132)

                                rs.MoveNext()

                            End While 'rs
                            ' Closed before the next iteration reuses rs.
                            rs.Close()

                        Next i

                    Else

                        glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoNotaFiscal Documento "


                        'Apresenta somente os documentos pagos até a data do movimento
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                    End If

                End If

            End If


            ' For RS with chkDocumento checked and the liquidation setting, six types take their
            ' document date from another movement. That movement is the Movimento row whose
            ' nrSequencia equals this row's nrSequenciaSistema.
            If CType(chkDocumento, VB6CheckBox).Value = 1 And glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And glbUFPrefeitura = "RS" Then

                If snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or snpMovimento("Tipo").Value = enuTipoMovimento.Transferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoTransferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuCancelamentoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamentoAdiantamento Then

                    glbSQL = "SELECT dtMovimento FROM Movimento WHERE nrSequencia = " & snpMovimento("nrSequenciaSistema").Value
                    ' This call, with no recordset argument, leaves its result in glbSnapShot,
                    ' which is closed after the date is read.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CursorTypeConstants.OpenForwardOnly, glbPlataforma) Then Exit Sub

                    ' locDtLiquidacao is set only when a row is found; otherwise it keeps whatever
                    ' value it had before.
                    If Not glbSnapShot.EOF Then locDtLiquidacao = glbSnapShot("dtMovimento").Value

                    glbSnapShot.Close()
                End If

            End If

            ' DoctosEmpenho is read from the movement database for every movement in this layout,
            ' after any state-specific tables.
            glbSQL = "SELECT * FROM DoctosEmpenho "
            glbSQL = glbSQL & "WHERE idEmpenho = " & snpMovimento("idEmpenho").Value & _
                    " AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value

            ' The commitment number is quoted with inner quotes doubled, as in the state queries.
            glbSQL = glbSQL & " AND nrEmpenho = " & """" & Replace(snpMovimento("nrEmpenho").Value & "", """", """""") & """"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenhoNumerico").Value

            glbSQL = glbSQL & " AND cdFornecedor = " & snpMovimento("cdFornecedor").Value

            ' Repeats the RS condition of 479 and 481, so the date looked up there is used only
            ' for those same rows.
            If (CType(chkDocumento, VB6CheckBox).Value = 1 And glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And glbUFPrefeitura = "RS" And _
            (snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoAPagarSubempenho Or snpMovimento("Tipo").Value = enuTipoMovimento.enuAnulacaoLiquidacao Or _
             snpMovimento("Tipo").Value = enuTipoMovimento.Transferencia Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoTransferencia Or _
             snpMovimento("Tipo").Value = enuTipoMovimento.enuCancelamentoAdiantamento Or snpMovimento("Tipo").Value = enuTipoMovimento.enuEstornoCancelamentoAdiantamento)) Then
                glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(locDtLiquidacao, "mm/dd/yyyy", 0, 0) & "#"
            Else
                ' For all other rows, documents must share the movement's own date.
                glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
            End If
            ' Documents with a value of zero are left out.
            glbSQL = glbSQL & " AND vlDocumento <> 0"

            glbSQL = glbSQL & " AND DoctosEmpenho.cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value

            ' If this query fails, the method returns without printing documents.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CursorTypeConstants.OpenForwardOnly, glbPlataforma, rs) Then Exit Sub
            While Not rs.EOF
                ' Type 1 prints as "N.F.", type 2 as "Fatura", and any other type as "Outros".
                Select Case rs("idTipoDocumento").Value

                    Case 1
                        supMontaLinha(locLinha, "N.F. " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                    Case 2
                        supMontaLinha(locLinha, "Fatura " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                    Case Else
                        ' A blank number prints "(S/N)" instead, followed straight by the date.
                        If Trim(rs("nrDocumento").Value) = "" Then
                            supMontaLinha(locLinha, "Outros (S/N) Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                        Else
                            supMontaLinha(locLinha, "Outros " & rs("nrDocumento").Value & "  Data: " & rs("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(rs("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 24)
                        End If
                End Select
                ' One line per document, with the buffer cleared after each.
                supImprimeLinha(locLinha, "")
                locLinha = New String(" ", 132)

                rs.MoveNext()
            End While 'rs
            ' Closes the DoctosEmpenho recordset, the last recordset this method opens.
            rs.Close()

        End If
    End Sub
    
End Class
