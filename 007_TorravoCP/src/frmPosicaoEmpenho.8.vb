' Prints the bank-order section of a commitment or sub-commitment position report, reading the
' current commitment from the form's snpRelatorio recordset. funListaOrdemBancaria lists each bank
' order tied to the commitment with its dates, value and status, then prints a summary of amounts
' by status. ImprimeCabecalhoOrdemBancaria prints the identifying header block and is called again
' whenever a page break is flagged. The form field locResumo is shared by the two: it is cleared
' when the listing starts and set once the summary begins, which decides whether the header
' repeats the movement column heading. subBuscarValores separately totals the financial and
' retained movement values of a commitment into two ByRef outputs.
Imports SULibrary.modSUSUBS
Imports SULibrary.modSUERROS
Imports SULibrary.modSUSCRN
Imports SULibrary.modSUPRINT, SULibrary.modSULIB, SULibrary.modSUEXEC, SULibrary.modSUSQL, SULibrary.modSUFORM
Imports SULibrary.modSUCONS
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary
Imports SUControls
Imports VBLibrary
Partial Public Class frmPosicaoEmpenho
    Inherits SUForm

    ''' <summary>
    ''' Returns False only when one of its queries cannot be opened; otherwise it returns True,
    ''' including when bank-order return processing is not in use or no order is found, in which
    ''' case nothing is printed.
    ''' </summary>
    Private Function funListaOrdemBancaria() As Boolean

        ' Declaração de Variáveis
        Dim snpOrdemBancaria As DAORecordset

        Dim locAchouOrdemBancaria As Boolean

        funListaOrdemBancaria = False

        ' Cleared so that any header printed during the listing still carries the movement column
        ' heading.
        locResumo = False

        ' The whole section runs only when glbUsaOrdemBancaria equals enuProcessaRetornoOBE.
        If (glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE = True) Then
            locAchouOrdemBancaria = False

            ' The outer query sums vlEmpenho over the derived table X, so several items with the
            ' same account, order number, emission date, return date, status and entry number are
            ' collapsed into one printed line.
            glbSQL = "SELECT cdContaContabil,nrDocumentoPagto,dtEmissaoCheque,Sum(vlEmpenho) as vlEmpenho,dtRetorno,idStatusOBE,nrLancamento"
            glbSQL += " FROM ("
            glbSQL += "SELECT ItensChequeBordero.cdContaContabil, ItensChequeBordero.nrDocumentoPagto, ChequeBordero.dtEmissaoCheque, ItensChequeBordero.vlEmpenho, "
            ' Data do Pagamento 
            glbSQL += " CASE WHEN ItensChequeBordero.idStatusOBE > 1 THEN"
            ' For statuses above 1, the return date is the dtPagamento of the OBE_Movimento row
            ' matching the item on all seven key columns with the highest nrReferenciaEnvio.
            glbSQL += " (SELECT TOP 1 dtPagamento FROM OBE_Movimento"
            glbSQL += " WHERE OBE_Movimento.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
            glbSQL += " AND OBE_Movimento.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
            glbSQL += " AND OBE_Movimento.nrSequenciaSistema = ItensChequeBordero.nrSequenciaSistema"
            glbSQL += " AND OBE_Movimento.inMovimentoRestos = ItensChequeBordero.inMovimentoRestos"
            glbSQL += " AND OBE_Movimento.cdContaContabil = ItensChequeBordero.cdContaContabil"
            glbSQL += " AND OBE_Movimento.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
            glbSQL += " AND OBE_Movimento.cdContaResto = ItensChequeBordero.cdContaResto"
            ' Ordenar para trazer a ultima baixa
            glbSQL += "  ORDER BY OBE_Movimento.nrReferenciaEnvio DESC)"
            ' Quando estiver Pago (em consequencia uma baixa OB já foi efetuada) ou Reprovado
            ' Nao tem data associada
            glbSQL += " ELSE CASE WHEN ItensChequeBordero.idStatusOBE = 1 OR ItensChequeBordero.idStatusOBE = 0 AND idPago = 'N' THEN NULL"
            ' A data da baixa da conta
            glbSQL += " ELSE dtPagamento END END"

            glbSQL += " AS dtRetorno,"
            ' Status 0 with idPago 'S' is reported as status 2. For example, such a row prints
            ' "Paga", and the next expression takes its entry number from nrSequenciaPagamento
            ' instead of nrSequenciaSistema.
            glbSQL += " CASE WHEN ItensChequeBordero.idStatusOBE = 0 AND idPago = 'S' THEN 2 ELSE idStatusOBE END AS idStatusOBE, "
            ' Número da Baixa da conta quando o status for 2 Pago 
            glbSQL += " CASE WHEN ItensChequeBordero.idStatusOBE = 2 OR (ItensChequeBordero.idStatusOBE = 0 AND idPago = 'S') THEN ItensChequeBordero.nrSequenciaPagamento ELSE ItensChequeBordero.nrSequenciaSistema END AS nrLancamento "
            ' Acerto para trazer as mesmas informações que estão sendo utilizadas nas demais telas referentes a DataView_ItensChequeOB (SULIB 14112019)
            glbSQL += " FROM ChequeBordero INNER JOIN DATAVIEW_ITENSCHEQUEOB as ItensChequeBordero"
            glbSQL += " ON ChequeBordero.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
            glbSQL += " AND ChequeBordero.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
            glbSQL += " AND ChequeBordero.cdContaContabil = ItensChequeBordero.cdContaContabil"
            glbSQL += " AND ChequeBordero.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
            ' Only documents of type 2 that come from a commitment (idEmpenho = 1) are joined.
            glbSQL += " AND ChequeBordero.idDocumentoPagto = 2"
            glbSQL += " AND ItensChequeBordero.idEmpenho = 1"

            glbSQL += " AND ItensChequeBordero.dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
            glbSQL += " AND ItensChequeBordero.nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"

            ' In sub-commitment mode the items are filtered to the report row's sequence.
            ' Otherwise only sequence 0, the commitment itself, is listed.
            If (txtTipoOpcao.Text = "Posição Subempenho") = True Then
                glbSQL += " AND ItensChequeBordero.nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value
            Else
                glbSQL += " AND ItensChequeBordero.nrSequenciaSubempenho = 0"
            End If

            ' The unit filter appends inGrupoUnidadeGestora straight after IN, so that property
            ' must already hold a parenthesised list.
            glbSQL += " AND ChequeBordero.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL += " ) as X"
            glbSQL += " GROUP BY cdContaContabil,nrDocumentoPagto,dtEmissaoCheque,dtRetorno,idStatusOBE,nrLancamento"

            If supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.lngOpenSnapshot, glbPlataforma, snpOrdemBancaria) <> SUCESSO Then
                Exit Function
            End If

            ' The section title and column heading are printed once, before the first row. Later
            ' pages get them through ImprimeCabecalhoOrdemBancaria.
            If snpOrdemBancaria.EOF = False Then

                locAchouOrdemBancaria = True

                supImprimeLinha("", "")
                supImprimeLinha("---------------------------------------- Movimentação de Ordem Bancária ------------------------------------------------------------", "")
                supImprimeLinha("    Lançamento   Conta Contábil   Ordem Bancária     Data da Emissão    Data do Retorno                   Valor          Situação   ", "<N>")
            End If

            Do While snpOrdemBancaria.EOF = False

                locAchouOrdemBancaria = True

                ' Once glbSaltouPagina is anything other than NAO, the header block is repeated
                ' before the row.
                If (glbSaltouPagina <> NAO) Then
                    ImprimeCabecalhoOrdemBancaria()
                End If

                supMontaLinha(locLinha, snpOrdemBancaria("nrLancamento").Value, 6, "D", 9)
                supMontaLinha(locLinha, snpOrdemBancaria("cdContaContabil").Value, 6, "D", 21)

                supMontaLinha(locLinha, snpOrdemBancaria("nrDocumentoPagto").Value, 15, "D", 31)
                supMontaLinha(locLinha, VB6Methods.Format6(snpOrdemBancaria("dtEmissaoCheque").Value, "dd/mm/yyyy", 0, 0), 10, "E", 57)
                ' A null return date, which the query gives for status 1 or for status 0 not yet
                ' paid, leaves that column blank.
                If IsNull(snpOrdemBancaria("dtRetorno").Value) = False Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpOrdemBancaria("dtRetorno").Value, "dd/mm/yyyy", 0, 0), 10, "E", 76)
                End If
                supMontaLinha(locLinha, VB6Methods.Format6(snpOrdemBancaria("vlEmpenho").Value, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                ' Status codes map to labels: 0 Emitida, 1 Gerada, 2 Paga and 3 Rejeitada. Any
                ' other value, such as 4, prints Cancelada.
                If snpOrdemBancaria("idStatusOBE").Value = 0 Then
                    supMontaLinha(locLinha, "Emitida", 9, "E", 122)
                ElseIf snpOrdemBancaria("idStatusOBE").Value = 1 Then
                    supMontaLinha(locLinha, "Gerada", 9, "E", 122)
                ElseIf snpOrdemBancaria("idStatusOBE").Value = 2 Then
                    supMontaLinha(locLinha, "Paga", 9, "E", 122)
                ElseIf snpOrdemBancaria("idStatusOBE").Value = 3 Then
                    supMontaLinha(locLinha, "Rejeitada", 9, "E", 122)
                Else
                    supMontaLinha(locLinha, "Cancelada", 9, "E", 122)
                End If

                supImprimeLinha(locLinha, "")
                snpOrdemBancaria.MoveNext()
            Loop
            snpOrdemBancaria.Close()

            ' The summary is queried only when at least one order line was printed.
            If locAchouOrdemBancaria = True Then
                glbSQL = "SELECT SUM(vlAPagar) as vlAPagar, SUM(vlPago) as vlPago, SUM(vlRejeitado) as vlRejeitado, SUM(vlCancelado) as vlCancelado FROM"
                ' The inner query groups by idStatusOBE and idPago and places each group's sum in
                ' exactly one of four columns; the outer SUM merges the groups into a single row.
                ' For example, a status-1 group of 100 and a status-2 group of 50 give vlAPagar
                ' 100 and vlPago 50. A status-0 group whose idPago is neither 'S' nor 'N' lands in
                ' none of the columns.
                glbSQL += " (SELECT CASE WHEN idStatusOBE = 1 OR (idStatusOBE = 0 AND idPago = 'N') THEN SUM(vlEmpenho) ELSE 0 END vlAPagar,"
                glbSQL += " CASE WHEN idStatusOBE = 2 OR (idStatusOBE = 0 AND idPago = 'S') THEN SUM(vlEmpenho) ELSE 0 END vlPago,"
                glbSQL += " CASE WHEN idStatusOBE = 3  THEN SUM(vlEmpenho) ELSE 0 END vlRejeitado,"
                glbSQL += " CASE WHEN idStatusOBE = 4  THEN SUM(vlEmpenho) ELSE 0 END vlCancelado"
                glbSQL += " FROM DATAVIEW_ITENSCHEQUEOB as ItensChequeBordero"
                glbSQL += " WHERE idEmpenho = 1"
                glbSQL += " AND dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
                glbSQL += " AND nrEmpenho = '" & snpRelatorio("nrEmpenho").Value & "'"
                If (txtTipoOpcao.Text = "Posição Subempenho") = True Then
                    glbSQL += " AND nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value
                Else
                    glbSQL += " AND nrSequenciaSubempenho = 0"
                End If
                glbSQL += " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                glbSQL += " GROUP BY idStatusOBE, idPago) X"

                If supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.lngOpenSnapshot, glbPlataforma, snpOrdemBancaria) <> SUCESSO Then
                    Exit Function
                End If
                If snpOrdemBancaria.EOF = False Then

                    ' From here on, a repeated header omits the movement column heading, since the
                    ' summary has its own.
                    locResumo = True

                    ' The blank line, title, heading and value line need four lines. With fewer
                    ' left, a new page is started and the header reprinted, so the summary is not
                    ' split.
                    If glbLinhasRestantes < 4 Then
                        supNovaPagina()
                        ImprimeCabecalhoOrdemBancaria()
                    End If

                    supImprimeLinha("", "")
                    supImprimeLinha("---------------------------------------------- Resumo da Ordem Bancária ------------------------------------------------------------", "")
                    supImprimeLinha("                       Cancelado                  Pago                    Rejeitado                        A Pagar                  ", "<N>")
                    supMontaLinha(locLinha, VB6Methods.Format6(snpOrdemBancaria("vlCancelado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpOrdemBancaria("vlPago").Value, "####,###,###,##0.00", 0, 0), 19, "D", 36)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpOrdemBancaria("vlRejeitado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 65)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpOrdemBancaria("vlAPagar").Value, "####,###,###,##0.00", 0, 0), 19, "D", 96)
                    supImprimeLinha(locLinha, "")

                End If
                snpOrdemBancaria.Close()

                ' This closing rule is printed whenever orders were found, even if the summary
                ' query returned no row.
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")

            End If

        End If

        funListaOrdemBancaria = True

        Exit Function

    End Function

    ''' <summary>
    ''' Prints the unit, commitment number, type, resource and category lines for the current
    ''' snpRelatorio row. It does not advance snpRelatorio, and it reuses the form's locLinha
    ''' buffer.
    ''' </summary>
    Public Sub ImprimeCabecalhoOrdemBancaria()

        ' Imprimir Unidade Gestora
        supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
        ' The unit code is zero-padded to four digits (7 becomes "0007") and followed by the
        ' description that funBuscaUG returns.
        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 25)
        supMontaLinha(locLinha, funBuscaUG(snpRelatorio("cdUnidadeGestora").Value, NAO, ""), 50, "E", 31)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Nº Empenho .: ", 14, "E", 10)
        ' In commitment mode the number is printed as year/number. In any other mode the four
        ' digits before the slash come from nrSequenciaSubEmpenho instead of the year.
        If txtTipoOpcao.Text = "Posição Empenho" Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtAnoEmissao").Value, "0000", 0, 0), 4, "D", 24)
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("nrSequenciaSubEmpenho").Value, "0000", 0, 0), 4, "D", 24)
        End If
        supMontaLinha(locLinha, "/", 1, "E", 28)
        supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 29)
        locnrEmpenho = snpRelatorio("nrEmpenho").Value
        If txtTipoOpcao.Text = "Posição Subempenho" Then
            supMontaLinha(locLinha, "Subempenho", 10, "E", 40)
        Else
            ' The type description is looked up only in commitment mode; sub-commitments show the
            ' fixed word "Subempenho".
            glbSQL = "Select * From TipoEmpenho Where cdTipoEmpenho =" & snpRelatorio("cdTipoEmpenho").Value
            ' If the lookup fails, the sub exits before the line is printed, so the header stays
            ' incomplete and the rest of the block is skipped.
            If supCreateRecordset(glbSQL, False, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.lngOpenSnapshot, glbPlataforma, snpTipoEmpenho) <> SUCESSO Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpTipoEmpenho.EOF = False Then

                supMontaLinha(locLinha, snpTipoEmpenho("dsTipoEmpenho").Value, 10, "E", 40)

            End If
            snpTipoEmpenho.Close()

        End If
        ' Resource codes 1 to 3 and 4 to 6 map to the same three labels: for example, 1 and 4 both
        ' print "Recurso Orçamentário". Any other code leaves the column empty.
        If snpRelatorio("idRecurso").Value = 1 Then

            supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)

        End If

        If snpRelatorio("idRecurso").Value = 2 Then

            supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)

        End If

        If snpRelatorio("idRecurso").Value = 3 Then

            supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)

        End If
        If snpRelatorio("idRecurso").Value = 4 Then

            supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)

        End If

        If snpRelatorio("idRecurso").Value = 5 Then

            supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)

        End If

        If snpRelatorio("idRecurso").Value = 6 Then

            supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)

        End If

        ' Category 0 means none, so neither the label nor the lookup is done.
        If snpRelatorio("cdCatEmpenho").Value <> 0 Then

            supMontaLinha(locLinha, "Categoria:", 10, "E", 80)
            supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 91)

            glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpRelatorio("cdCatEmpenho").Value

            ' This call passes no recordset argument, and the result is read from glbSnapShot.
            If supCreateRecordset(glbSQL, False, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.lngOpenSnapshot, glbPlataforma) <> SUCESSO Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF = False Then

                ' The description is cut to its first 35 characters to fit the column width.
                supMontaLinha(locLinha, Mid(glbSnapShot("dsCatEmpenho").Value, 1, 35), 35, "E", 94)

            End If
            glbSnapShot.Close()

        End If

        supImprimeLinha(locLinha, "")

        ' The movement heading follows the header only while the listing is in progress, before
        ' the summary starts.
        If locResumo = False Then

            supImprimeLinha("---------------------------------------- Movimentação de Ordem Bancária ------------------------------------------------------------", "")
            supImprimeLinha("    Lançamento     Ordem Bancária       Data da Emissão      Data do Retorno                     Valor         Situação             ", "<N>")

        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Fills parValorFinanceiro with the net non-retained movement total and parValorRetido with
    ''' the net retained total for one commitment, unit, sub-commitment and year. When a query fails
    ''' to open, the sub exits and leaves the outputs that have not yet been set at their incoming
    ''' values. An exception sets both outputs to zero.
    ''' </summary>
    Private Sub subBuscarValores(ByRef parValorFinanceiro As Decimal, ByRef parValorRetido As Decimal, ByVal parEmpenho As String, ByVal parUG As Integer, ByVal parSubempenho As Integer, ByVal parDataEmissao As Integer)

        Dim slSql As String = ""

        Dim slEmpenho As String = ""

        Try

            Dim snpMovimento As DAORecordset

            ' The commitment number comes from the txtnrEmpenho text box, trimmed and left-padded
            ' with zeros to six characters ("123" becomes "000123"). The parEmpenho argument is
            ' not used.
            slEmpenho = VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text)

            ' Types 445, 453 and 827 add and types 446, 454 and 824 subtract. For example, a 445
            ' movement of 1000 and a 446 movement of 200 give 800.
            slSql = "SELECT SUM(CASE "
            slSql &= "    WHEN cdTipoMovimento IN (445, 453, 827) THEN M.VLMOVIMENTO "
            slSql &= "    ELSE m.vlMovimento * -1"
            slSql &= "  END) AS SOMAVALOR"
            slSql &= " FROM MOVIMENTO M"
            slSql &= " WHERE idEmpenho = 1"
            ' The first total leaves out the listed history codes and counts only movements with
            ' no retention code (cdRetencao = 0) and a positive value.
            slSql &= "       AND M.cdHistoricoSistema NOT IN (455, 456, 464, 465, 512, 513)"
            slSql &= "       AND M.vlmovimento > 0"
            slSql &= "       AND M.cdTipoMovimento IN (445, 453, 446, 454, 824, 827)"
            slSql &= "       AND M.cdRetencao = 0"
            slSql &= "       AND M.nrEmpenho = " & funSQLAjustaString(slEmpenho)
            slSql &= "       AND M.cdUnidadeGestora = " & VB6Methods.Str6(parUG)
            ' Acerto para trazer empenhado do subempenho (SULIB 02072019)
            If parSubempenho > 0 Then
                slSql &= "     AND M.nrSequenciaSubempenho = " & parSubempenho
            End If
            slSql &= "       AND M.dtAnoEmissao = " & parDataEmissao

            If supCreateRecordset(slSql, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.lngOpenSnapshot, glbPlataforma, snpMovimento) <> SUCESSO Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpMovimento.EOF = False Then
                ' SUM over no matching rows yields NULL, which is turned into 0.
                parValorFinanceiro = If(IsNull(snpMovimento("SomaValor").Value) = True, 0, snpMovimento("SomaValor").Value)
            Else
                parValorFinanceiro = 0
            End If

            snpMovimento.Close()

            ' The second total keeps only history codes 455 and 456 with a retention code set,
            ' using the same sign rule per movement type.
            slSql = "SELECT SUM(CASE "
            slSql &= "    WHEN cdTipoMovimento IN (445, 453, 827) THEN M.vlMovimento "
            slSql &= "    ELSE m.vlMovimento * -1 "
            slSql &= "  END) AS SOMAVALOR"
            slSql &= " FROM MOVIMENTO M "
            slSql &= " WHERE  idEmpenho = 1"
            ' Unlike the first query, this one has no positive-value filter on vlMovimento.
            slSql &= "        AND M.cdhistoricosistema IN (455,456) "
            slSql &= "        AND M.CDTIPOMOVIMENTO IN (445, 453, 446, 454,824, 827)"
            slSql &= "        AND M.NREMPENHO = " & funSQLAjustaString(slEmpenho)
            slSql &= "        AND M.cdRetencao > 0 "
            slSql &= "        AND M.cdUnidadeGestora = " & VB6Methods.Str6(parUG)

            ' Acerto para trazer empenhado do subempenho (SULIB 02072019)
            If parSubempenho > 0 Then
                slSql &= "     AND M.nrSequenciaSubempenho = " & parSubempenho
            End If

            slSql &= "        AND M.dtAnoEmissao = " & parDataEmissao

            If supCreateRecordset(slSql, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.lngOpenSnapshot, glbPlataforma, snpMovimento) <> SUCESSO Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpMovimento.EOF = False Then
                ' A null sum is again turned into 0.
                parValorRetido = If(IsNull(snpMovimento("SomaValor").Value) = True, 0, snpMovimento("SomaValor").Value)
            Else
                parValorRetido = 0
            End If

            snpMovimento.Close()

        Catch ex As Exception

            ' Both outputs are zeroed on any exception, even if the first total had already been
            ' computed.
            parValorFinanceiro = 0
            parValorRetido = 0

        End Try

    End Sub

End Class
