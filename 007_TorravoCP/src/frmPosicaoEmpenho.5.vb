' Prints the movement section of the commitment position report, one fixed-column line for each
' row of the form-level recordset snpMovimento, which must already be open and positioned before
' ListaMovimento runs. Each field is placed into the shared buffer locLinha with supMontaLinha at
' a given width and column, and the buffer is printed with supImprimeLinha. Running totals of
' liquidated, annulled and paid amounts are printed as a summary when the month changes and once
' more after the loop. Rows can add cronograma lines, complementary history, supplier documents
' and a patrimonial incorporation line. After printed lines, glbSaltouPagina is checked and the
' header is reprinted, while locdtMovimento carries the last printed date from row to row.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class frmPosicaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Walks snpMovimento until EOF without rewinding or closing it. The monthly totals are locals
    ''' and start at zero on each call, but locdtMovimento is not reset here, so the first row's
    ''' date test uses whatever value it already holds. A failed lookup query ends the whole routine
    ''' with Exit Sub, so neither the remaining rows nor the final summary are printed.
    ''' </summary>
    Private Sub ListaMovimento()

        ' Receives supplier document rows for the current movement, with one query per table in
        ' the SC and RJ branches.
        Dim snpDocumentoFornecedor As VBLibrary.DAORecordset
        ' Used for lookups of related transfer movements in Movimento; it is distinct from the
        ' form-level snpMovimento being iterated.
        Dim snpMoviment As VBLibrary.DAORecordset

        ' Sum for the current month of types 440, 442 and 443, minus types 441 and 444.
        Dim vlLiquidadoMes As Decimal
        ' Sum for the current month of type 433, minus type 434.
        Dim vlEstornoLiqMes As Decimal
        ' Sum for the current month of types 445 (unless history 455) and 472, minus types 446 and
        ' 473.
        Dim vlPagoMes As Decimal
        Dim vlEmpenho As Decimal
        ' nrSequenciaSistema value used to find the movement whose account is printed as
        ' patrimonial incorporation.
        Dim nrMovimentoTransf As Integer
        Dim txtLinha As String

        ' The three monthly totals are zeroed again after each month summary, so each summary
        ' covers one month only.
        vlLiquidadoMes = 0
        vlEstornoLiqMes = 0
        vlPagoMes = 0

        'Varre todos os movimentos Empenho/Subempenho/Para Empenho/Para Subempenho
        'Enquanto não for o final do arquivo de movimento faça
        While Not snpMovimento.EOF 'Enquanto não for final do arquivo

            'Se o relatório foi cancelado, saia da rotina
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit While

            ' Catches a page break caused by the previous row's output before anything is placed
            ' for this row.
            If SULibrary.modSUPRINT.glbSaltouPagina Then

                '... imprime o cabeçalho
                ImprimeCabecalhoMvto()

            End If

            'Se o movimento for NP por conta financeira ou anulação de
            'conta financeira ou valor do movimento for diferente de 0
            If snpMovimento("cdhistoricosistema").Value = 512 Or snpMovimento("cdhistoricosistema").Value = 513 OrElse snpMovimento("vlMovimento").Value <> 0 Then

                'Se a data do movimento não for null e for diferente do mês
                'do último movimento
                If locdtMovimento > #12/30/1899# Then

                    ' Only the two-digit month is compared. For example, a row dated 15.03 after a
                    ' last printed date of 28.02 gives "03" against "02", so the February summary
                    ' is printed before the March row is built.
                    If VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm", 0, 0) <> VB6Methods.Format6(locdtMovimento, "mm", 0, 0) Then

                        'Imprime o resumo
                        'Imprime liquidado, estorno e pagamento no mês
                        supMontaLinha(locLinha, "Liquidado no Mes .:", 20, "E", 1)
                        ' Labels and amounts sit in three pairs at columns 1/21, 44/64 and 87/107.
                        ' Each amount is right aligned ("D") in 19 characters, while each label
                        ' uses "E".
                        supMontaLinha(locLinha, VB6Methods.Format6(vlLiquidadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 21)
                        supMontaLinha(locLinha, "Anulado no Mes ...:", 20, "E", 44)
                        supMontaLinha(locLinha, VB6Methods.Format6(vlEstornoLiqMes, "####,###,###,##0.00", 0, 0), 19, "D", 64)
                        supMontaLinha(locLinha, "Pago no Mes ......:", 20, "E", 87)
                        supMontaLinha(locLinha, VB6Methods.Format6(vlPagoMes, "####,###,###,##0.00", 0, 0), 19, "D", 107)
                        ' Sends the assembled summary line to the printer before the totals are
                        ' cleared.
                        supImprimeLinha(locLinha, "")

                        '... imprime o cabeçalho
                        If SULibrary.modSUPRINT.glbSaltouPagina Then ImprimeCabecalhoMvto()

                        'Zera o valores do mês
                        vlLiquidadoMes = 0
                        ' The totals are cleared before the current row's amounts are added
                        ' further down. As a result, the row that triggered the month change
                        ' counts toward the new month.
                        vlEstornoLiqMes = 0
                        vlPagoMes = 0

                        ' Separator printed between one month's block and the next.
                        txtLinha = "------------------------------------------------------------------------------------------------------------------------------------"
                        supImprimeLinha(txtLinha, "")

                        '... imprime o cabeçalho
                        If SULibrary.modSUPRINT.glbSaltouPagina Then ImprimeCabecalhoMvto()

                    End If

                End If

                ' When numbering is on, nrSequencia fills columns 1 to 6. Otherwise those columns
                ' stay blank, matching the two column-title variants printed in the header.
                If locidNumeraLancamento = "S" Then
                    'Imprime o número da linha
                    supMontaLinha(locLinha, snpMovimento("nrSequencia").Value, 6, "D", 1)
                End If


                'Imprime a data do movimento
                If locdtMovimento > #12/30/1899# Then

                    ' The date is placed only when it differs from the last printed date, so
                    ' several rows on the same day show it once. locdtMovimento is updated only at
                    ' that point.
                    If VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) <> VB6Methods.Format6(locdtMovimento, "mm/dd/yyyy", 0, 0) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd.mm.yy", 0, 0), 8, "E", 8)
                        locdtMovimento = snpMovimento("dtMovimento").Value
                    End If

                Else
                    ' A locdtMovimento not later than 30/12/1899 (the zero date) means no date has
                    ' been printed yet. The first row therefore prints its date and seeds
                    ' locdtMovimento.
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd.mm.yy", 0, 0), 8, "E", 8)
                    locdtMovimento = snpMovimento("dtMovimento").Value
                End If

                'Imprime o histórico padrão do movimento
                supMontaLinha(locLinha, Mid$(funBuscaHistoricoPadrao(snpMovimento("cdhistoricosistema").Value, False), 1, 25), 25, "E", 17)

                ' Column 69 holds a four-digit sub-commitment sequence when one exists, otherwise
                ' the year of issue. For example, sequence 7 prints "0007", followed by "/" and
                ' nrEmpenho.
                If snpMovimento("nrSequenciaSubEmpenho").Value <> 0 Then
                    'Imprime a sequência do movimento
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("nrSequenciaSubEmpenho").Value, "0000", 0, 0), 4, "D", 69)
                Else
                    'Imprime o ano do empenho
                    supMontaLinha(locLinha, snpMovimento("dtAnoEmissao").Value, 4, "D", 69)
                End If

                'Imprime a barra
                supMontaLinha(locLinha, "/", 1, "E", 73)

                'Imprime o empenho
                supMontaLinha(locLinha, snpMovimento("nrEmpenho").Value, 6, "E", 74)

                ' The contrapartida at column 81 is chosen by the first matching case. Types
                ' 411/412 show the reserve number; otherwise a positive accounting account shows
                ' its code and name, a positive revenue code shows its code and description, and a
                ' positive retention shows the retention account code. If none match, the column
                ' is left blank.
                If snpMovimento("cdTipoMovimento").Value = 411 Or snpMovimento("cdTipoMovimento").Value = 412 Then

                    'Imprime o número da reserva de saldo
                    supMontaLinha(locLinha, "Reserva nº " & snpMovimento("nrNotaReservaSaldo").Value, 30, "E", 81)

                ElseIf snpMovimento("cdContaContabil").Value > 0 Then

                    'Imprime o código da conta contábil
                    supMontaLinha(locLinha, snpMovimento("cdContaContabil").Value, 5, "D", 81)

                    'Imprime o nome da Conta Contábil
                    supMontaLinha(locLinha, VB.Left(funBuscaContaContabil(snpMovimento("cdContaContabil").Value, 9999, False, #12/30/1899#, False), 27), 27, "E", 87)

                ElseIf snpMovimento("cdReceita").Value > 0 Then

                    'Imprime o código da receita
                    supMontaLinha(locLinha, snpMovimento("cdReceita").Value, 5, "D", 81)

                    'Imprime a Descrição da Receita
                    glbSQL = "Select dsNaturezaReceita From DATAVIEW_RECEITA "
                    ' The revenue code is concatenated as a number, and the IN list from
                    ' clsGrupoUnidadeGestora limits the lookup to the current group of management
                    ' units.
                    glbSQL = glbSQL & "Where cdReceita = " & snpMovimento("cdReceita").Value
                    glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                    ' Without a recordset argument, the result is read from glbSnapShot. On
                    ' failure, the mouse pointer is restored and the routine exits without
                    ' printing the row being built.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' Only the first matching description is used, cut to 27 characters to fit
                    ' columns 87 to 113.
                    If Not glbSnapShot.EOF Then
                        supMontaLinha(locLinha, VB.Left(glbSnapShot("dsNaturezaReceita").Value, 27), 27, "E", 87)
                    End If

                    glbSnapShot.Close()

                ElseIf snpMovimento("cdRetencao").Value > 0 Then

                    'Imprime o código da conta contábil retenção
                    supMontaLinha(locLinha, snpMovimento("cdContaContabilRetencao").Value, 5, "D", 81)

                End If

                'Imprime o valor do movimento
                supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("vlMovimento").Value, "#####,###,###,##0.00", 0, 0), 19, "D", 114)

                '... Empenho ... 433 AJUSTE NA DESPESA POR ERRO NA CLASSIFICAÇÃO DA DESPESA ... ATRASAR
                '... Para Empenho ... 434 AJUSTE NA DESPESA POR ERRO NA CLASSIFICAÇÃO DA DESPESA ... ADIANTAR
                If snpMovimento("cdTipoMovimento").Value = 433 Then
                    ' Types 433 and 434 offset each other in the annulled total. For example, 433
                    ' of 100.00 and 434 of 30.00 in the same month give 70.00.
                    vlEstornoLiqMes = vlEstornoLiqMes + snpMovimento("vlMovimento").Value
                End If

                If snpMovimento("cdTipoMovimento").Value = 434 Then
                    vlEstornoLiqMes = vlEstornoLiqMes - snpMovimento("vlMovimento").Value
                End If

                vlEmpenho = snpMovimento("vlEmLiquidacaoMenosEstornoNaoLiquidado").Value

                ' Liquidated total. For example, 440 of 500.00 plus 442 of 200.00, less 441 of
                ' 50.00, gives 650.00.
                If snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 443 Or snpMovimento("cdTipoMovimento").Value = 442 Then
                    vlLiquidadoMes = vlLiquidadoMes + snpMovimento("vlMovimento").Value
                End If

                If snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 444 Then
                    vlLiquidadoMes = vlLiquidadoMes - snpMovimento("vlMovimento").Value
                End If

                ' Type 445 counts as paid only when its history code is not 455, while 472 counts
                ' regardless of history.
                If (snpMovimento("cdTipoMovimento").Value = 445 And snpMovimento("cdhistoricosistema").Value <> 455) Or snpMovimento("cdTipoMovimento").Value = 472 Then
                    vlPagoMes = vlPagoMes + snpMovimento("vlMovimento").Value
                End If

                If snpMovimento("cdTipoMovimento").Value = 446 Or snpMovimento("cdTipoMovimento").Value = 473 Then
                    vlPagoMes = vlPagoMes - snpMovimento("vlMovimento").Value
                End If

                ' Only a nonzero document number is printed. Numbers shorter than 10 characters
                ' take 9 columns from 42, leaving room for "de" and the date at 52 and 55. Longer
                ' numbers take 15 columns, and their date moves to column 58 without "de".
                If snpMovimento("nrDocumentoPagto").Value <> 0 Then

                    If VB6Methods.Len6(snpMovimento("nrDocumentoPagto").Value) < 10 Then
                        '... 565
                        supMontaLinha(locLinha, snpMovimento("nrDocumentoPagto").Value, 9, "D", 42)
                    Else
                        supMontaLinha(locLinha, snpMovimento("nrDocumentoPagto").Value, 15, "D", 42)
                    End If

                End If

                'Imprime o número e data da N.L.
                If Not IsNull(snpMovimento("dtDocumentoPagto").Value) Then

                    ' With a number of, say, 5 characters the text reads "<number> de <date>".
                    ' With a 12-character number the date follows directly at 58. With no number,
                    ' "Documento de" starts at 42.
                    If snpMovimento("nrDocumentoPagto").Value <> 0 Then
                        '... 565
                        If VB6Methods.Len6(snpMovimento("nrDocumentoPagto").Value) < 10 Then
                            supMontaLinha(locLinha, "de", 2, "E", 52)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtDocumentoPagto").Value, "dd/mm/yyyy", 0, 0), 10, "D", 55)
                        Else
                            supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtDocumentoPagto").Value, "dd/mm/yyyy", 0, 0), 10, "D", 58)
                        End If

                    Else
                        supMontaLinha(locLinha, "Documento de ", 13, "E", 42)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtDocumentoPagto").Value, "dd/mm/yyyy", 0, 0), 10, "D", 55)
                    End If

                End If

                ' Prints the main movement line.
                supImprimeLinha(locLinha, "")

                If glbUsaCronograma Then
                    ' Exit While, unlike Exit Sub, skips the remaining rows but still reaches the
                    ' closing summary after the loop.
                    If Not funListaCronogramaDesembolso() Then Exit While
                End If

                'Se saltou a página, imprime o cabeçalho
                If SULibrary.modSUPRINT.glbSaltouPagina Then
                    ImprimeCabecalhoMvto()
                End If

                If snpMovimento("nrComplHistorico").Value > 0 Then
                    ' The complementary history is looked up by its number and the row's
                    ' management unit. It is passed to supWordWrapString instead of locLinha, and
                    ' only positive numbers trigger it.
                    supWordWrapString(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value), 60, 16, True)
                End If

                ' Supplier documents are listed when the document setting matches the movement.
                ' The liquidation setting applies to types 430 to 432 and 440 to 444. The payment
                ' setting applies to 445, 446, 453, 454, 472 and 473.
                If (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And snpMovimento("cdTipoMovimento").Value >= 440 And snpMovimento("cdTipoMovimento").Value <= 444) Or (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And (snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 Or snpMovimento("cdTipoMovimento").Value = 432)) Or (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento And (snpMovimento("cdTipoMovimento").Value = 445 Or snpMovimento("cdTipoMovimento").Value = 446 Or snpMovimento("cdTipoMovimento").Value = 453 Or snpMovimento("cdTipoMovimento").Value = 454 Or snpMovimento("cdTipoMovimento").Value = 472 Or snpMovimento("cdTipoMovimento").Value = 473)) Then

                    ' For SC, five document tables are read in turn. intTable picks both the table
                    ' and the printed label, and every query aliases its columns to nrDocumento,
                    ' dtEmissao and vlDocumento so one printing block serves all five.
                    If glbUFPrefeitura = "SC" Then
                        For intTable As Int16 = 1 To 5
                            If intTable = 1 Then
                                glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoNotaFiscal "
                            ElseIf intTable = 2 Then
                                glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoRecibo "
                            ElseIf intTable = 3 Then
                                glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM SC_DocumentoDiarias "
                            ElseIf intTable = 4 Then
                                glbSQL = "SELECT nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoDiversos "
                            Else
                                glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoBilhete "
                            End If

                            ' The filter matches the row's year, quoted commitment number,
                            ' sub-commitment sequence and payment date. The date is formatted
                            ' month-first inside # delimiters as a Jet date literal, so 5 March
                            ' becomes #03/05/yyyy#.
                            glbSQL = glbSQL & "WHERE idEmpenho = 1 AND dtAnoEmpenho = " & snpMovimento("dtAnoEmissao").Value
                            glbSQL = glbSQL & " AND nrEmpenho = " & "" & """" & snpMovimento("nrEmpenho").Value & """" & ""
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & "" & snpMovimento("nrSequenciaSubEmpenho").Value & ""
                            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                            ' These tables are read through the glbDataBaseTC connection rather
                            ' than the movement database.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 2, glbPlataforma, snpDocumentoFornecedor) Then
                                Exit Sub
                            End If

                            ' Each document becomes its own line, 80 characters wide from column
                            ' 17, with the amount formatted with thousands separators and two
                            ' decimals.
                            While Not snpDocumentoFornecedor.EOF
                                If intTable = 1 Then
                                    supMontaLinha(locLinha, "N.F. " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                ElseIf intTable = 2 Then
                                    supMontaLinha(locLinha, "Recibo " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                ElseIf intTable = 3 Then
                                    supMontaLinha(locLinha, "Diária " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                ElseIf intTable = 4 Then
                                    supMontaLinha(locLinha, "Diversos " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Else
                                    supMontaLinha(locLinha, "Bilhete " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                End If

                                supImprimeLinha(locLinha, "")

                                If SULibrary.modSUPRINT.glbSaltouPagina Then ImprimeCabecalhoMvto()

                                snpDocumentoFornecedor.MoveNext()

                            End While

                            ' Closed before the next intTable pass reopens the same variable.
                            snpDocumentoFornecedor.Close()

                        Next
                    ElseIf glbUFPrefeitura = "RJ" Then
                        ' Same flow as the SC branch over RJ_ tables. The amount columns differ:
                        ' vlRecibo for receipts, and vlTotal for the miscellaneous and ticket
                        ' tables.
                        For intTable As Int16 = 1 To 5
                            If intTable = 1 Then
                                glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM RJ_DocumentoNotaFiscal "
                            ElseIf intTable = 2 Then
                                glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlRecibo as vlDocumento FROM RJ_DocumentoRecibo "
                            ElseIf intTable = 3 Then
                                glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiarias "
                            ElseIf intTable = 4 Then
                                glbSQL = "SELECT nrDocumento, dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiversos "
                            Else
                                glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoBilhete "
                            End If

                            glbSQL = glbSQL & "WHERE idEmpenho = 1 AND dtAnoEmpenho = " & snpMovimento("dtAnoEmissao").Value
                            glbSQL = glbSQL & " AND nrEmpenho = " & "" & """" & snpMovimento("nrEmpenho").Value & """" & ""
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & "" & snpMovimento("nrSequenciaSubEmpenho").Value & ""
                            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 2, glbPlataforma, snpDocumentoFornecedor) Then
                                Exit Sub
                            End If

                            While Not snpDocumentoFornecedor.EOF
                                If intTable = 1 Then
                                    supMontaLinha(locLinha, "N.F. " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                ElseIf intTable = 2 Then
                                    supMontaLinha(locLinha, "Recibo " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                ElseIf intTable = 3 Then
                                    supMontaLinha(locLinha, "Diária " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                ElseIf intTable = 4 Then
                                    supMontaLinha(locLinha, "Diversos " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Else
                                    supMontaLinha(locLinha, "Bilhete " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                End If

                                supImprimeLinha(locLinha, "")

                                If SULibrary.modSUPRINT.glbSaltouPagina Then ImprimeCabecalhoMvto()

                                snpDocumentoFornecedor.MoveNext()

                            End While

                            snpDocumentoFornecedor.Close()

                        Next
                    Else

                        ' Other states use the single DoctosEmpenho table in the movement
                        ' database. It is keyed by movement date rather than payment date and
                        ' skips zero-value documents.
                        glbSQL = "SELECT * FROM DoctosEmpenho "
                        glbSQL = glbSQL & "WHERE idEmpenho = 1 AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
                        glbSQL = glbSQL & " AND nrEmpenho = " & "" & """" & snpMovimento("nrEmpenho").Value & """" & ""
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & "" & snpMovimento("nrSequenciaSubEmpenho").Value & ""
                        glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND vlDocumento <> 0"
                        glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpDocumentoFornecedor) Then
                            Exit Sub
                        End If

                        While Not snpDocumentoFornecedor.EOF
                            ' Type 1 prints as N.F. and type 2 as Fatura. Any other type prints as
                            ' Outros, with "(S/N)" in place of the number when that number is
                            ' blank after trimming.
                            Select Case snpDocumentoFornecedor("idTipoDocumento").Value
                                Case 1
                                    supMontaLinha(locLinha, "N.F. " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 2
                                    supMontaLinha(locLinha, "Fatura " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case Else
                                    If Trim$(snpDocumentoFornecedor("nrDocumento").Value) = "" Then
                                        supMontaLinha(locLinha, "Outros (S/N) Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    Else
                                        supMontaLinha(locLinha, "Outros " & snpDocumentoFornecedor("nrDocumento").Value & "  Data: " & snpDocumentoFornecedor("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpDocumentoFornecedor("VlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                    End If
                            End Select

                            supImprimeLinha(locLinha, "")

                            If SULibrary.modSUPRINT.glbSaltouPagina Then ImprimeCabecalhoMvto()

                            snpDocumentoFornecedor.MoveNext()

                        End While

                        snpDocumentoFornecedor.Close()

                    End If

                End If

                ' The incorporation line is attempted for types 430 to 433 under the commitment
                ' setting, for 440 to 444 under the liquidation setting, or for every printed row
                ' when the state is PR and the numeric value of glbExercicio is at least 2007.
                If (snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 433 And glbidIncorporacao = enuidIncorporacao.enuIncorporacaoEmpenho) Or (snpMovimento("cdTipoMovimento").Value >= 440 And snpMovimento("cdTipoMovimento").Value <= 444 And glbidIncorporacao = enuidIncorporacao.enuIncorporacaoLiquidacao) Or (glbUFPrefeitura = "PR" And VB.Val(glbExercicio) >= 2007) Then

                    ' Reversal types 433, 441 and 444 first find the nrSequencia of the history
                    ' 578/type 464 movement that shares this row's nrSequenciaSistema. Other types
                    ' use their own nrSequencia directly.
                    If snpMovimento("cdTipoMovimento").Value = 433 Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 444 Then
                        glbSQL = "SELECT nrSequencia FROM Movimento"
                        glbSQL = glbSQL & " WHERE nrSequenciaSistema = " & snpMovimento("nrSequenciaSistema").Value
                        glbSQL = glbSQL & " AND inMovimentoRestos = 0"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " AND cdHistoricoSistema = 578 AND cdTipoMovimento = 464"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpMoviment) Then
                            Exit Sub
                        End If

                        ' If no row matches, nrMovimentoTransf keeps the value from an earlier
                        ' row, or 0 if none was set yet in this call.
                        If Not snpMoviment.EOF Then
                            nrMovimentoTransf = snpMoviment("nrSequencia").Value
                        End If

                        snpMoviment.Close()
                    Else
                        nrMovimentoTransf = snpMovimento("nrSequencia").Value
                    End If

                    'Monta comando SQL
                    glbSQL = "SELECT cdContaContabil FROM Movimento"
                    ' The second query looks for the movement whose nrSequenciaSistema equals the
                    ' number found. It uses history 579/type 465 for reversals and 578/type 464
                    ' otherwise, mirroring the pairing above.
                    glbSQL = glbSQL & " WHERE nrSequenciaSistema = " & nrMovimentoTransf
                    glbSQL = glbSQL & " AND inMovimentoRestos = 0"
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value

                    If snpMovimento("cdTipoMovimento").Value = 433 Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 444 Then
                        glbSQL = glbSQL & " AND cdHistoricoSistema = 579 AND cdTipoMovimento = 465"
                    Else
                        glbSQL = glbSQL & " AND cdHistoricoSistema = 578 AND cdTipoMovimento = 464"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpMoviment) Then
                        Exit Sub
                    End If

                    If Not snpMoviment.EOF Then

                        ' Printed only for a positive account. Reversal types get the "Est."
                        ' label, and both labels are right aligned in 25 columns from 21.
                        If snpMoviment("cdContaContabil").Value > 0 Then

                            If snpMovimento("cdTipoMovimento").Value = 433 Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 444 Then
                                supMontaLinha(locLinha, "Est. Incorp. Patrimonial:", 25, "D", 21)
                            Else
                                supMontaLinha(locLinha, "Incorporação Patrimonial:", 25, "D", 21)
                            End If

                            supMontaLinha(locLinha, snpMoviment("cdContaContabil").Value & " - ", 8, "D", 47)
                            ' The account name is looked up with glbCdUgCriacao and cut to 50
                            ' characters for columns 55 to 104.
                            supMontaLinha(locLinha, VB.Left(funBuscaContaContabil(snpMoviment("cdContaContabil").Value, glbCdUgCriacao, False, #12/30/1899#, False), 50), 50, "E", 55)

                            supImprimeLinha(locLinha, "")

                            If SULibrary.modSUPRINT.glbSaltouPagina Then ImprimeCabecalhoMvto()

                        End If

                    End If

                    snpMoviment.Close()

                End If

            End If

            ' Every row advances here, including those skipped by the history/value filter, so the
            ' loop ends at EOF.
            snpMovimento.MoveNext()

        End While

        ' If the last output left a page break pending, a full header is built from snpRelatorio
        ' instead of calling ImprimeCabecalhoMvto. It covers the management unit, number,
        ' commitment type, resource, category, section title and column titles.
        If SULibrary.modSUPRINT.glbSaltouPagina Then
            supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 25)
            supMontaLinha(locLinha, funBuscaUG(snpRelatorio("cdUnidadeGestora").Value, False, ""), 50, "E", 31)
            supImprimeLinha(locLinha, "")

            '__________________________________________________
            supMontaLinha(locLinha, "Nº Empenho .: ", 14, "E", 10)
            'Montando o N° da ordem
            If txtTipoOpcao.Text = "Posição Empenho" Then
                ' For "Posição Empenho" the prefix is the year of issue; otherwise it is the
                ' sub-commitment sequence, both as four digits.
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtAnoEmissao").Value, "0000", 0, 0), 4, "D", 24)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("nrSequenciaSubEmpenho").Value, "0000", 0, 0), 4, "D", 24)
            End If
            supMontaLinha(locLinha, "/", 1, "E", 28)
            supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 29)
            ' Keeps the commitment number of the report row in the form-level locnrEmpenho.
            locnrEmpenho = snpRelatorio("nrEmpenho").Value

            If txtTipoOpcao.Text = "Posição Subempenho" Then
                supMontaLinha(locLinha, "Subempenho", 10, "E", 40)
            Else
                '... ALIMENTA O TIPO DE EMPENHO
                glbSQL = "Select dsTipoEmpenho From TipoEmpenho Where cdTipoEmpenho =" & snpRelatorio("cdTipoEmpenho").Value

                ' Commitment type descriptions come from the glbDatabaseCP connection into
                ' snpTipoEmpenho. The first row is printed at column 40 in 10 characters.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, snpTipoEmpenho) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpTipoEmpenho.EOF Then
                    supMontaLinha(locLinha, snpTipoEmpenho("dsTipoEmpenho").Value, 10, "E", 40)
                End If
                snpTipoEmpenho.Close()
            End If

            ' idRecurso 1 and 4 print the same text, as do 2 and 5, and 3 and 6. Any other value
            ' leaves column 55 blank, and the longest label gets width 22.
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

            ' The category code and its description, cut to 35 characters, are printed only when
            ' the code is nonzero.
            If snpRelatorio("cdCatEmpenho").Value <> 0 Then
                supMontaLinha(locLinha, "Categoria:", 10, "E", 80)
                supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 91)
                glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpRelatorio("cdCatEmpenho").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supMontaLinha(locLinha, Mid$(glbSnapShot("dsCatEmpenho").Value, 1, 35), 35, "E", 94)
                End If
                glbSnapShot.Close()
            End If
            supImprimeLinha(locLinha, "")
            '__________________________________________________
            '... fim da montagem do cabecalho
            '__________________________________________________
            txtLinha = "---------------------------------------------------------- Movimentação ------------------------------------------------------------"
            supImprimeLinha(txtLinha, "")

            'Imprime o título das colunas do relatório
            If locidNumeraLancamento = "S" Then
                ' The two title variants differ only in the "Nº" over columns 1 to 6, matching
                ' whether nrSequencia is printed.
                txtLinha = "  Nº   Data     Historico                 Nº e Data do Documento        Empenho Contrapartida                                  Valor"
                supImprimeLinha(txtLinha, "<N>")
            Else
                txtLinha = "       Data     Historico                 Nº e Data do Documento        Empenho Contrapartida                                  Valor"
                supImprimeLinha(txtLinha, "<N>")
            End If

            txtLinha = ""
            supImprimeLinha(txtLinha, "")

        End If

        'Imprime liquidado, estorno e pagamento no mês
        supMontaLinha(locLinha, "Liquidado no Mes .:", 20, "E", 1)
        ' Summary for the last month seen, or zeros when no row was printed. It is also reached
        ' after cancellation or a failed cronograma listing.
        supMontaLinha(locLinha, VB6Methods.Format6(vlLiquidadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 21)
        supMontaLinha(locLinha, "Anulado no Mes ...:", 20, "E", 44)
        supMontaLinha(locLinha, VB6Methods.Format6(vlEstornoLiqMes, "####,###,###,##0.00", 0, 0), 19, "D", 64)
        supMontaLinha(locLinha, "Pago no Mes ......:", 20, "E", 87)
        supMontaLinha(locLinha, VB6Methods.Format6(vlPagoMes, "####,###,###,##0.00", 0, 0), 19, "D", 107)

        supImprimeLinha(locLinha, "")

        ' Closing separator after the final summary.
        txtLinha = "------------------------------------------------------------------------------------------------------------------------------------"
        supImprimeLinha(txtLinha, "")

    End Sub

End Class
