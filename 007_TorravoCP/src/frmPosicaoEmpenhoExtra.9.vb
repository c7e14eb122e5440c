' Prints two sections of a paged text report for the empenho row currently held in snpRelatorio:
' its retentions with a total, and, when electronic bank orders are processed, the bank-order
' movements followed by a per-status summary. Each printed row is built column by column into the
' shared buffer locLinha with supMontaLinha and then sent out with supImprimeLinha. Every query is
' built in the shared glbSQL. txtTipoOpcao.Text selects the idEmpenho and subempenho filters. When
' glbSaltouPagina is set, the header is printed again, and locResumo decides whether the
' bank-order header repeats the movement column headings.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports Microsoft.Office.Interop

Imports SULibrary
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.frmResumoDespesaSP
Imports VBLibrary.frmPesquisa
Imports SULibrary.frmTextoLongo
Imports Torravo.CP.frmSolicitaValor
Imports SULibrary.frmCarregaPlanilha
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modFuncoesString
Imports Torravo.CP.modRotinas
Imports Torravo.CP.modIAFinanceiro
Imports VBLibrary

Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns 0 when a query fails and True (stored as -1 in the Short) after the whole retention
    ''' list has been printed.
    ''' </summary>
    Public Function funListaRetencoes() As Short

        Dim snpRetencao As DAORecordset
        Dim vlTotalRetencao As Decimal
        ' Declared as Short but used as a flag: it is set to True (-1) after the first row, so Not
        ' gives 0 from then on and the section header prints only once.
        Dim blnImprimiuCabec As Short


        funListaRetencoes = 0
        blnImprimiuCabec = 0
        vlTotalRetencao = 0

        glbSQL = "SELECT idConta, cdConta, dsContaContabil, vlRetencao, dsHistoricoRelato, dsComplHistorico"
        glbSQL = glbSQL & "  FROM RETENCAOEMPENHO R"
        ' HistoricoPadrao is joined by the WHERE clause below, so a retention with no matching
        ' historic row is dropped, while a missing account still leaves the row in with a null
        ' description.
        glbSQL = glbSQL & "  LEFT JOIN QueryContaContabil CC on R.cdConta = CC.cdContaContabil, QueryHistoricoPadrao HP"
        glbSQL = glbSQL & " WHERE R.cdHistoricoPadrao = HP.cdHistoricoPadrao"
        ' The option text decides the idEmpenho value: 2 for "Posição Empenho Extra" and 1 for any
        ' other option.
        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
            glbSQL = glbSQL & "   AND R.idEmpenho = 2"
        Else
            glbSQL = glbSQL & "   AND R.idEmpenho = 1"
        End If
        glbSQL = glbSQL & "   AND R.dtAnoEmissao = " & snpRelatorio("AnoEmissao").Value
        glbSQL = glbSQL & "   AND R.nrEmpenho = " & funSQLAjustaString(snpRelatorio("Empenho").Value)

        ' The unit filter is added only for a non-consolidated group; a consolidated group lists
        ' retentions from every unit.
        If (Not clsGrupoUnidadeGestora.Consolidado) Then
            glbSQL = glbSQL & "   AND R.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' Only the subempenho option filters on the report row's subempenho number; every other
        ' option keeps sequence 0, the retentions of the empenho itself.
        If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
            glbSQL = glbSQL & " AND R.nrSequenciaSubempenho = " & snpRelatorio("nrSubempenho").Value
        Else
            glbSQL = glbSQL & " AND R.nrSequenciaSubempenho = 0"
        End If
        glbSQL = glbSQL & " ORDER BY cdConta"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpRetencao) Then
            Exit Function
        End If

        Do While Not snpRetencao.EOF

            ' The header prints lazily, right before the first row, so an empenho with no
            ' retentions adds nothing to the report, not even the closing dashed line.
            If Not blnImprimiuCabec Then
                blnImprimiuCabec = True
                subImprimeCabecalhoRetencoes()
            End If

            ' After a page break, the general header and the retention headings are printed again
            ' before the next row.
            If glbSaltouPagina Then
                subImprimeCabecalho()
                subImprimeCabecalhoRetencoes()
            End If
            ' idConta 1 marks an accounting account; any other value is shown as a revenue and
            ' gets its description from the revenue nature lookup below.
            If snpRetencao("idConta").Value = 1 Then
                supMontaLinha(locLinha, "Conta Contábil", 14, "E", 3)
            Else
                supMontaLinha(locLinha, "Receita", 14, "E", 3)
            End If

            supMontaLinha(locLinha, snpRetencao("cdConta").Value, 5, "D", 19)

            If snpRetencao("idConta").Value = 1 Then
                supMontaLinha(locLinha, Mid(snpRetencao("dsContaContabil").Value, 1, 22), 22, "E", 25)
            Else

                ' Runs one query per revenue row. The description comes from the first nature that
                ' matches the revenue code within the unit group, and the code is not quoted, so
                ' it is used as a number.
                glbSQL = "SELECT dsnaturezareceita From Receita rec, dataview_natureza_receita dnr "
                glbSQL = glbSQL & " WHERE rec.cdReceita = " & snpRetencao("cdConta").Value
                glbSQL = glbSQL & " AND rec.idNaturezaReceita = dnr.idNaturezaReceita "
                glbSQL = glbSQL & " AND rec.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora


                Dim snpReceitaUGR As DAORecordset


                ' If this lookup fails, the outer recordset is closed and the function returns 0,
                ' leaving the section partly printed.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpReceitaUGR) Then
                    snpRetencao.Close()
                    Exit Function
                End If

                If Not snpReceitaUGR.EOF Then
                    supMontaLinha(locLinha, VB.Left(snpReceitaUGR("dsNaturezaReceita").Value, 22), 22, "E", 25)
                Else
                    ' With no matching revenue nature, the line falls back to the accounting
                    ' description from the main query.
                    supMontaLinha(locLinha, Mid(snpRetencao("dsContaContabil").Value, 1, 22), 22, "E", 25)
                End If
                snpReceitaUGR.Close()

            End If

            supMontaLinha(locLinha, VB6Methods.Format6(snpRetencao("vlRetencao").Value, "####,###,###,##0.00", 0, 0), 11, "D", 50)

            ' The running total adds up every printed retention value, whatever its account type.
            vlTotalRetencao = vlTotalRetencao + snpRetencao("vlRetencao").Value
            supMontaLinha(locLinha, Mid(snpRetencao("dsHistoricoRelato").Value, 1, 25), 25, "E", 63)
            supMontaLinha(locLinha, Mid(snpRetencao("dsComplHistorico").Value, 1, 25), 25, "E", 89)
            supImprimeLinha(locLinha, "")
            snpRetencao.MoveNext()
        Loop
        snpRetencao.Close()

        ' The total line appears only for a positive sum. For example, rows of 30.00 and 20.00
        ' print a total of 50.00, while a sum of zero prints no total line.
        If vlTotalRetencao > 0 Then
            supMontaLinha(locLinha, "Total", 5, "E", 25)
            supMontaLinha(locLinha, VB6Methods.Format6(vlTotalRetencao, "####,###,###,##0.00", 0, 0), 11, "D", 50)
            supImprimeLinha(locLinha, "")
        End If

        If blnImprimiuCabec Then
            Dim pvTracejado As String = "--------------------------------------------------------------------------------------------------------------------------------------"
            supImprimeLinha(pvTracejado, "")
        End If

        funListaRetencoes = True

    End Function
    ''' <summary>
    ''' Prints the retention title bar, the column headings passed with the "&lt;N&gt;" flag, and a
    ''' blank separator line.
    ''' </summary>
    Public Sub subImprimeCabecalhoRetencoes()
        Dim pvLinha As String
        pvLinha = "------------------------------------------------------------ Retenções -------------------------------------------------------------"
        supImprimeLinha(pvLinha, "")
        pvLinha = "   Tipo de Conta  Conta Descrição                      Valor  Historico                 Complemento Histórico                       "
        supImprimeLinha(pvLinha, "<N>")
        pvLinha = ""
        supImprimeLinha(pvLinha, "")
    End Sub
    ''' <summary>
    ''' Returns False only when a query fails. When the bank-order setting is not
    ''' enuProcessaRetornoOBE, nothing is printed and the function returns True.
    ''' </summary>
    Private Function funListaOrdemBancaria() As Boolean
        Dim snpDados As DAORecordset
        Dim blnImprimiuOrdemBancaria As Boolean
        funListaOrdemBancaria = False
        ' Cleared so that page-break headers during the movement list include the movement column
        ' headings.
        locResumo = False

        If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
            blnImprimiuOrdemBancaria = False
            glbSQL = "SELECT cdContaContabil,nrDocumentoPagto,dtEmissaoCheque,Sum(vlEmpenho) as vlEmpenho,dtRetorno,idStatusOBE,nrLancamento"
            glbSQL = glbSQL & " FROM ("
            glbSQL = glbSQL & " SELECT ItensChequeBordero.cdContaContabil, ItensChequeBordero.nrDocumentoPagto, ChequeBordero.dtEmissaoCheque, ItensChequeBordero.vlEmpenho, "
            ' For statuses above 1, the return date is the payment date of the first matching
            ' OBE_Movimento row. AND binds tighter than OR on the next line, so status 1, or
            ' status 0 with idPago 'N', gives no date, and the remaining cases use the item's own
            ' dtPagamento.
            glbSQL = glbSQL & " CASE WHEN ItensChequeBordero.idStatusOBE > 1 THEN"
            glbSQL = glbSQL & " (SELECT TOP 1 dtPagamento FROM OBE_Movimento"
            glbSQL = glbSQL & " WHERE OBE_Movimento.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
            glbSQL = glbSQL & " AND OBE_Movimento.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
            glbSQL = glbSQL & " AND OBE_Movimento.nrSequenciaSistema = ItensChequeBordero.nrSequenciaSistema"
            glbSQL = glbSQL & " AND OBE_Movimento.inMovimentoRestos = ItensChequeBordero.inMovimentoRestos"
            glbSQL = glbSQL & " AND OBE_Movimento.cdContaContabil = ItensChequeBordero.cdContaContabil"
            glbSQL = glbSQL & " AND OBE_Movimento.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
            glbSQL = glbSQL & " AND OBE_Movimento.cdContaResto = ItensChequeBordero.cdContaResto)"
            glbSQL = glbSQL & " ELSE CASE WHEN ItensChequeBordero.idStatusOBE = 1 OR ItensChequeBordero.idStatusOBE = 0 AND idPago = 'N' THEN NULL"
            glbSQL = glbSQL & " ELSE dtPagamento END END"
            glbSQL = glbSQL & " AS dtRetorno,"
            ' An item with status 0 that is marked paid ('S') is reported as status 2. Such items
            ' and status-2 items show their payment sequence as the entry number, and all others
            ' show the system sequence.
            glbSQL = glbSQL & " CASE WHEN ItensChequeBordero.idStatusOBE = 0 AND idPago = 'S' THEN 2 ELSE idStatusOBE END AS idStatusOBE, "
            glbSQL = glbSQL & " CASE WHEN ItensChequeBordero.idStatusOBE = 2 OR (ItensChequeBordero.idStatusOBE = 0 AND idPago = 'S') THEN ItensChequeBordero.nrSequenciaPagamento ELSE ItensChequeBordero.nrSequenciaSistema END AS nrLancamento "
            glbSQL = glbSQL & " FROM ChequeBordero INNER JOIN DATAVIEW_ITENSCHEQUEOB as ItensChequeBordero"
            glbSQL = glbSQL & " ON ChequeBordero.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
            glbSQL = glbSQL & " AND ChequeBordero.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
            glbSQL = glbSQL & " AND ChequeBordero.cdContaContabil = ItensChequeBordero.cdContaContabil"
            glbSQL = glbSQL & " AND ChequeBordero.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
            ' Only documents with idDocumentoPagto 2 are listed, on both the header and the item
            ' side of the join.
            glbSQL = glbSQL & " AND ChequeBordero.idDocumentoPagto = 2"
            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                glbSQL = glbSQL & " AND ItensChequeBordero.idEmpenho = 2"
            Else
                glbSQL = glbSQL & " AND ItensChequeBordero.idEmpenho = 1"
            End If
            glbSQL = glbSQL & " AND ItensChequeBordero.dtAnoEmissao = " & snpRelatorio("AnoEmissao").Value
            ' Single quotes in the empenho number are doubled so the number stays inside the SQL
            ' string literal.
            glbSQL = glbSQL & " AND ItensChequeBordero.nrEmpenho = '" & Replace(snpRelatorio("Empenho").Value & "", "'", "''") & "'"
            If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                glbSQL = glbSQL & " AND ItensChequeBordero.nrSequenciaSubempenho = " & snpRelatorio("nrSubempenho").Value
            Else
                glbSQL = glbSQL & " AND ItensChequeBordero.nrSequenciaSubempenho = 0"
            End If
            If (Not clsGrupoUnidadeGestora.Consolidado) Then
                glbSQL = glbSQL & " AND ChequeBordero.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ) as X"
            ' Items that share account, document, dates, status and entry number collapse into one
            ' line. For example, items of 100.00 and 50.00 on the same paid document print as a
            ' single 150.00 line.
            glbSQL = glbSQL & " GROUP BY cdContaContabil,nrDocumentoPagto,dtEmissaoCheque,dtRetorno,idStatusOBE,nrLancamento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpDados) Then
                Exit Function
            End If

            ' With no movements, control skips the headings and the loop, and
            ' blnImprimiuOrdemBancaria stays False, so the summary is skipped too. The recordset
            ' is still closed at proximo.
            If snpDados.EOF Then GoTo proximo
            blnImprimiuOrdemBancaria = True
            Dim pvLinha As String = ""
            supImprimeLinha(pvLinha, "")
            pvLinha = "---------------------------------------- Movimentação de Ordem Bancária ------------------------------------------------------------"
            supImprimeLinha(pvLinha, "")
            pvLinha = "    Lançamento   Conta Contábil   Ordem Bancária     Data da Emissão    Data do Retorno                   Valor          Situação   "
            supImprimeLinha(pvLinha, "<N>")


            Do While Not snpDados.EOF

                blnImprimiuOrdemBancaria = True

                ' After a page break, the general header and the movement headings are printed
                ' again, because locResumo is still False here.
                If glbSaltouPagina Then
                    ImprimeCabecalhoOrdemBancaria()
                End If

                supMontaLinha(locLinha, snpDados("nrLancamento").Value, 6, "D", 9)
                supMontaLinha(locLinha, snpDados("cdContaContabil").Value, 6, "D", 21)
                supMontaLinha(locLinha, snpDados("nrDocumentoPagto").Value, 15, "D", 31)
                supMontaLinha(locLinha, VB6Methods.Format6(snpDados("dtEmissaoCheque").Value, "dd/mm/yyyy", 0, 0), 10, "E", 57)
                ' A null return date, meaning not yet returned, leaves that column blank.
                If Not IsNull(snpDados("dtRetorno").Value) Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpDados("dtRetorno").Value, "dd/mm/yyyy", 0, 0), 10, "E", 76)
                End If
                supMontaLinha(locLinha, VB6Methods.Format6(snpDados("vlEmpenho").Value, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                ' Statuses 0 to 3 have their own labels, and any other value prints as
                ' "Cancelada". Because the query turned paid status-0 items into 2, "Emitida"
                ' appears only for unpaid status-0 items.
                If snpDados("idStatusOBE").Value = 0 Then
                    supMontaLinha(locLinha, "Emitida", 9, "E", 122)
                ElseIf snpDados("idStatusOBE").Value = 1 Then
                    supMontaLinha(locLinha, "Gerada", 9, "E", 122)
                ElseIf snpDados("idStatusOBE").Value = 2 Then
                    supMontaLinha(locLinha, "Paga", 9, "E", 122)
                ElseIf snpDados("idStatusOBE").Value = 3 Then
                    supMontaLinha(locLinha, "Rejeitada", 9, "E", 122)
                Else
                    supMontaLinha(locLinha, "Cancelada", 9, "E", 122)
                End If
                supImprimeLinha(locLinha, "")

                snpDados.MoveNext()

            Loop

proximo:
            snpDados.Close()

            If blnImprimiuOrdemBancaria = True Then

                ' The inner query groups by status and idPago, and the CASE expressions route each
                ' group's sum into at most one bucket; the outer SUM then adds the buckets. For
                ' example, groups (2) = 300.00 and (0,'S') = 200.00 both go to vlPago, which gives
                ' 500.00.
                glbSQL = "SELECT SUM(vlAPagar) as vlAPagar, SUM(vlPago) as vlPago, SUM(vlRejeitado) as vlRejeitado, SUM(vlCancelado) as vlCancelado FROM"
                glbSQL = glbSQL & " (SELECT CASE WHEN idStatusOBE = 1 OR (idStatusOBE = 0 AND idPago = 'N') THEN SUM(vlEmpenho) ELSE 0 END vlAPagar,"
                glbSQL = glbSQL & " CASE WHEN idStatusOBE = 2 OR (idStatusOBE = 0 AND idPago = 'S') THEN SUM(vlEmpenho) ELSE 0 END vlPago,"
                glbSQL = glbSQL & " CASE WHEN idStatusOBE = 3  THEN SUM(vlEmpenho) ELSE 0 END vlRejeitado,"
                glbSQL = glbSQL & " CASE WHEN idStatusOBE = 4  THEN SUM(vlEmpenho) ELSE 0 END vlCancelado"
                ' This query reads the item view without the ChequeBordero join used above, so the
                ' idDocumentoPagto 2 condition of the movement list does not apply here.
                glbSQL = glbSQL & " FROM DATAVIEW_ITENSCHEQUEOB as ItensChequeBordero"
                If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                    glbSQL = glbSQL & " WHERE idEmpenho = 2"
                Else
                    glbSQL = glbSQL & " WHERE idEmpenho = 1"
                End If
                glbSQL = glbSQL & " AND dtAnoEmissao = " & snpRelatorio("AnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpRelatorio("Empenho").Value & "", "'", "''") & "'"
                If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpRelatorio("nrSubempenho").Value
                Else
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
                End If

                If (Not clsGrupoUnidadeGestora.Consolidado) Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' Status 0 rows whose idPago is neither 'S' nor 'N', and statuses above 4, fall
                ' into no bucket and so are missing from every total.
                glbSQL = glbSQL & " GROUP BY idStatusOBE, idPago) X"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpDados) Then
                    Exit Function
                End If

                If Not snpDados.EOF Then
                    ' Set before any page break, so a header printed from here on leaves out the
                    ' movement column headings.
                    locResumo = True
                    ' The summary block takes four lines (blank, title, headings, values). With
                    ' three or fewer lines left, it moves to a new page with the header so the
                    ' block stays together.
                    If glbLinhasRestantes < 4 Then
                        supNovaPagina()
                        ImprimeCabecalhoOrdemBancaria()
                    End If

                    pvLinha = ""
                    supImprimeLinha(pvLinha, "")
                    pvLinha = "---------------------------------------------- Resumo da Ordem Bancária ------------------------------------------------------------"
                    supImprimeLinha(pvLinha, "")
                    pvLinha = "                       Cancelado                  Pago                    Rejeitado                        A Pagar                  "
                    supImprimeLinha(pvLinha, "<N>")
                    supMontaLinha(locLinha, VB6Methods.Format6(snpDados("vlCancelado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpDados("vlPago").Value, "####,###,###,##0.00", 0, 0), 19, "D", 36)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpDados("vlRejeitado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 65)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpDados("vlAPagar").Value, "####,###,###,##0.00", 0, 0), 19, "D", 96)
                    supImprimeLinha(locLinha, "")
                End If

                snpDados.Close()

                ' The closing dashed line prints whenever movements were listed, even if the
                ' summary query returned no row.
                Dim pvTracejado As String = "------------------------------------------------------------------------------------------------------------------------------------"
                supImprimeLinha(pvTracejado, "")

            End If

        End If

        funListaOrdemBancaria = True

    End Function
    ''' <summary>
    ''' Prints the empenho header: the unit code padded to four digits (7 becomes "0007") with its
    ''' name, then year/number, and an optional subempenho line. A last line carries the category
    ''' from column 80 on, or prints blank when there is no category.
    ''' </summary>
    Private Sub subImprimeCabecalho()

        supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 25)
        supMontaLinha(locLinha, funBuscaUG(CInt(snpRelatorio("cdUnidadeGestora").Value), False, ""), 50, "E", 31)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Nº Empenho .: ", 14, "E", 10)
        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("AnoEmissao").Value, "0000", 0, 0), 4, "D", 24)

        supMontaLinha(locLinha, "/", 1, "E", 28)
        supMontaLinha(locLinha, snpRelatorio("Empenho").Value, 6, "E", 29)
        supImprimeLinha(locLinha, "")
        ' Keeps the printed empenho number, as text, in locnrEmpenho for use outside this method.
        locnrEmpenho = snpRelatorio("Empenho").Value & ""

        ' The subempenho line appears only for a positive subempenho number.
        If snpRelatorio("nrSubempenho").Value > 0 Then
            supMontaLinha(locLinha, "Subempenho  : ", 14, "E", 10)
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("nrSubempenho").Value, "0000", 0, 0), 4, "D", 24)
            supImprimeLinha(locLinha, "")
        End If

        If snpRelatorio("cdCatEmpenho").Value <> 0 Then
            supMontaLinha(locLinha, "Categoria:", 10, "E", 80)
            supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 91)
            glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpRelatorio("cdCatEmpenho").Value
            ' The category lookup runs against the CP database through the shared glbSnapShot. On
            ' failure it resets the mouse pointer and leaves before the pending category line is
            ' printed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                supMontaLinha(locLinha, Mid(glbSnapShot("dsCatEmpenho").Value, 1, 35), 35, "E", 94)
            End If
            glbSnapShot.Close()
        End If

        supImprimeLinha(locLinha, "")


    End Sub
    ''' <summary>
    ''' Used both on page breaks in the movement list and before a summary moved to a new page. The
    ''' movement column headings follow the general header only while locResumo is False.
    ''' </summary>
    Public Sub ImprimeCabecalhoOrdemBancaria()
        subImprimeCabecalho()
        If Not locResumo Then
            Dim pvLinha As String = "---------------------------------------- Movimentação de Ordem Bancária ------------------------------------------------------------"
            supImprimeLinha(pvLinha, "")
            pvLinha = "    Lançamento     Ordem Bancária       Data da Emissão      Data do Retorno                     Valor         Situação             "
            supImprimeLinha(pvLinha, "<N>")
        End If
    End Sub

End Class
