' Prints the movement section of a commitment position report by walking the open recordset
' snpMovimento one row at a time. Each printed line is built in the shared buffer locLinha with
' supMontaLinha and sent out with supImprimeLinha. The column header is repeated whenever
' glbSaltouPagina is set. A date is printed only when the day or month changes from
' locDtMovimento. For qualifying movement types, supporting documents are then read from
' state-specific tables (SC, RJ) or from DoctosEmpenho and printed one line each. The current row
' of snpRelatorio supplies the year, commitment number, sub-commitment and managing unit used to
' filter those documents.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio


Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

#Region "Procedimentos Privados"
    ''' <summary>
    ''' Runs until snpMovimento reaches EOF or the user cancels. It returns at once if any document
    ''' query cannot be opened, which leaves the remaining movements unprinted. It reads and updates
    ''' the shared fields locLinha and locDtMovimento, and reads locidNumeraLancamento.
    ''' </summary>
    Private Sub ListaMovimento()

        ' Reused for every document query inside the loop, and closed after each pass so it can be
        ' opened again for the next table or movement.
        Dim snpHistoricoSistema As DAORecordset
        ' Selects which of the five document tables is queried in the SC and RJ branches.
        Dim intCount As Short

        While Not snpMovimento.EOF

            ' Cancellation is checked before a row is printed, so lines already printed stay in
            ' the output and no partial row is started.
            If glbRelatorioCancelado = True Then
                Exit While
            End If

            ' On a new page, the managing unit of the current movement row is printed first, then
            ' the section title and the column header. The header gains a "Nro." column when
            ' locidNumeraLancamento is "S", matching the sequence number printed below.
            If glbSaltouPagina Then
                Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                Call supMontaLinha(locLinha, funBuscaUG(CInt(snpMovimento.Fields("cdUnidadeGestora").Value), False, ""), 50, "E", 19)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")
                ' The buffer is overwritten with a literal header line instead of being assembled
                ' field by field.
                locLinha = "---------------------------------------------------------- Movimentação ------------------------------------------------------------"
                Call supImprimeLinha(locLinha, "")
                If locidNumeraLancamento = "S" Then
                    locLinha = "   Nro. Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor"
                    Call supImprimeLinha(locLinha, "<N>")
                Else
                    locLinha = "        Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor"
                    Call supImprimeLinha(locLinha, "<N>")
                End If
                ' Emptying the buffer before printing emits a blank separator line under the
                ' header.
                locLinha = ""
                Call supImprimeLinha(locLinha, "")
            End If

            'Imprimi o número do Lançamento
            If locidNumeraLancamento = "S" Then
                ' The sequence number sits in a 7-character field starting at column 1, under the
                ' "Nro." heading.
                Call supMontaLinha(locLinha, snpMovimento.Fields("nrSequencia").Value, 7, "D", 1)
            End If
            ' The zero date #12/30/1899# means no date has been printed yet. After that, only the
            ' day and month are compared. For example, if the last printed date was 05.03.24,
            ' another row dated 05.03.24 leaves the date column blank, while 06.03.24 prints
            ' "06.03.24" at column 9 and becomes the new reference.
            If locDtMovimento > #12/30/1899# Then
                If VB6Methods.Format6(snpMovimento.Fields("dtMovimento").Value, "dd", 0, 0) <> VB6Methods.Format6(locDtMovimento, "dd", 0, 0) Or VB6Methods.Format6(snpMovimento.Fields("dtMovimento").Value, "mm", 0, 0) <> VB6Methods.Format6(locDtMovimento, "mm", 0, 0) Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento.Fields("dtMovimento").Value, "dd.mm.yy", 0, 0), 8, "E", 9)
                    locDtMovimento = snpMovimento.Fields("dtMovimento").Value
                End If
            Else
                ' The first movement always prints its date and seeds locDtMovimento for the
                ' comparisons on later rows.
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento.Fields("dtMovimento").Value, "dd.mm.yy", 0, 0), 8, "E", 9)
                locDtMovimento = snpMovimento.Fields("dtMovimento").Value
            End If
            ' Only when the movement type, system history and standard history codes all fall in
            ' the listed values is the standard history description used. Otherwise the system
            ' history code is looked up. Either text is cut to 25 characters to fit the column
            ' starting at 18.
            If (InInt(snpMovimento.Fields("cdTipoMovimento").Value, "453,454")) And _
               (InInt(snpMovimento.Fields("cdhistoricosistema").Value, "536,537")) And _
               (InInt(snpMovimento.Fields("cdHistoricoPadrao").Value, "576,577")) Then

                Call supMontaLinha(locLinha, VB.Mid(funBuscaHistoricoPadrao(snpMovimento.Fields("cdHistoricoPadrao").Value, False), 1, 25), 25, "E", 18)
            Else
                Call supMontaLinha(locLinha, VB.Mid(funBuscaHistoricoPadrao(snpMovimento.Fields("cdhistoricosistema").Value, False), 1, 25), 25, "E", 18)
            End If

            ' Counterpart details appear only for a positive counterpart code. The code goes at
            ' column 87 and its 40-character description at column 93.
            If snpMovimento.Fields("ContraPartida").Value > 0 Then
                Call supMontaLinha(locLinha, snpMovimento.Fields("ContraPartida").Value, 5, "D", 87)
                ' Types 453, 454, 472 and 473 with a revenue code describe the counterpart as a
                ' revenue. Types 433 and 434 do the same unless the system history is 576 or 577.
                ' Every other case describes it as an accounting account.
                If (snpMovimento.Fields("cdTipoMovimento").Value = 453 Or snpMovimento.Fields("cdTipoMovimento").Value = 454 Or snpMovimento.Fields("cdTipoMovimento").Value = 472 Or snpMovimento.Fields("cdTipoMovimento").Value = 473) And snpMovimento.Fields("cdReceita").Value > 0 Then
                    Call supMontaLinha(locLinha, funBuscadsReceita(CInt(snpMovimento.Fields("ContraPartida").Value), 9999, False), 40, "E", 93)

                    '----------------------------------------------------------
                    ' Buscar o código reduzido em preto para o SIGEM
                    '----------------------------------------------------------
                    '19/05/2017

                ElseIf ((snpMovimento.Fields("cdTipoMovimento").Value = 433 _
                        Or snpMovimento.Fields("cdTipoMovimento").Value = 434) _
                        And snpMovimento.Fields("cdhistoricosistema").Value <> 576 _
                        And snpMovimento.Fields("cdhistoricosistema").Value <> 577) Then

                    '----------------------------------------------------------
                    ' Buscar o código reduzido em preto para o SIGEM
                    '----------------------------------------------------------
                    '17/02/2017
                    Call supMontaLinha(locLinha, funBuscadsReceita(CInt(snpMovimento.Fields("ContraPartida").Value), 9999, False), 40, "E", 93)
                Else
                    ' The account lookup receives the zero date, the same "no date" value tested
                    ' above, and its name is cut to 40 characters.
                    Call supMontaLinha(locLinha, VB.Mid(funBuscaContaContabil(CInt(snpMovimento.Fields("ContraPartida").Value), 9999, False, #12/30/1899#, False), 1, 40), 40, "E", 93)
                End If
            End If
            ' The value is formatted with two decimals and digit grouping, then right-aligned in
            ' 19 characters from column 114, so it ends at column 132 under the "Valor" heading.
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento.Fields("vlMovimento").Value, "#####,###,###,##0.00", 0, 0), 19, "D", 114)

            'IMPRIMI OS DADOS DOS DOCUMENTOS REFERENTES A MOVIMENTAÇÃO
            If snpMovimento.Fields("nrDocumentoPagto").Value <> 0 Then
                Call supMontaLinha(locLinha, snpMovimento.Fields("nrDocumentoPagto").Value, 9, "D", 44)
            End If
            ' With a number the column reads, for example, "123 de 10/03/2024". Without one it
            ' reads "Documento de 10/03/2024". The 13-character prefix fills columns 44 to 56, so
            ' the date lands at column 57 in both forms.
            If Not IsNull(snpMovimento.Fields("dtDocumento").Value) Then
                If snpMovimento.Fields("nrDocumentoPagto").Value <> 0 Then
                    Call supMontaLinha(locLinha, "de", 2, "E", 54)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento.Fields("dtDocumento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 57)
                Else
                    Call supMontaLinha(locLinha, "Documento de ", 13, "E", 44)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento.Fields("dtDocumento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 57)
                End If
            End If

            ' The main movement line is printed before its complement and documents, so those
            ' always follow it.
            Call supImprimeLinha(locLinha, "")

            'Imprime Complemento Historico
            If snpMovimento.Fields("nrComplHistorico").Value > 0 Then
                Call supWordWrapString(funBuscaComplHistorico(snpMovimento.Fields("nrComplHistorico").Value, snpMovimento.Fields("cdUnidadeGestora").Value), 60, 17, True)
            End If
            'Inserido para múltiplos documentos
            If (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao And (snpMovimento.Fields("cdTipoMovimento").Value >= 440 And (snpMovimento.Fields("cdTipoMovimento").Value <= 444)) Or ((glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Or txtTipoOpcao.Text = "Posição Empenho Extra") And (snpMovimento.Fields("cdTipoMovimento").Value = 453 Or snpMovimento.Fields("cdTipoMovimento").Value = 454 Or snpMovimento.Fields("cdTipoMovimento").Value = 465 Or snpMovimento.Fields("cdTipoMovimento").Value = 467 Or snpMovimento.Fields("cdTipoMovimento").Value = 472 Or snpMovimento.Fields("cdTipoMovimento").Value = 473))) Then


                'Arquivo Faz Fácil
                If glbUFPrefeitura = "SC" Then

                    ' The five SC tables are read in a fixed order: invoices, receipts, per diems,
                    ' miscellaneous, then tickets. Each query aliases its columns to nrDocumento,
                    ' dtEmissao and vlDocumento so one printing block serves every table.
                    For intCount = 1 To 5

                        If intCount = 1 Then
                            glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoNotaFiscal"
                        ElseIf intCount = 2 Then
                            glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoRecibo"
                        ElseIf intCount = 3 Then
                            glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM SC_DocumentoDiarias"
                        ElseIf intCount = 4 Then
                            glbSQL = "SELECT nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoDiversos"
                        Else
                            glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlComprometido as vlDocumento FROM SC_DocumentoBilhete"
                        End If

                        ' Filters come from the current report row. Double quotes inside the
                        ' commitment number are doubled so it stays one quoted literal. The extra
                        ' commitment option uses idEmpenho 2 and sub-commitment 0; otherwise it
                        ' uses idEmpenho 1 and the row's sub-commitment.
                        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & snpRelatorio.Fields("AnoEmissao").Value
                        glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & Replace(snpRelatorio.Fields("Empenho").Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34)
                        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                            glbSQL = glbSQL & " AND idEmpenho = 2 AND nrSequenciaSubempenho = 0"
                        Else
                            glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & snpRelatorio.Fields("nrSubempenho").Value
                        End If
                        ' The date is written month first between # signs, the Jet/Access date
                        ' literal form. Only documents paid on this movement's date are matched.
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento.Fields("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

                        ' A failed open ends the whole routine, not just this table.
                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, snpHistoricoSistema)) Then
                            Exit Sub
                        End If

                        While Not snpHistoricoSistema.EOF
                            ' intCount, not a column of the result, chooses the label, because
                            ' each query reads a single document kind.
                            Select Case intCount
                                Case 1
                                    Call supMontaLinha(locLinha, "N.F. " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 2
                                    Call supMontaLinha(locLinha, "Recibo " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 3
                                    Call supMontaLinha(locLinha, "Diária " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 4
                                    Call supMontaLinha(locLinha, "Diversos " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 5
                                    Call supMontaLinha(locLinha, "Bilhete " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                            End Select
                            Call supImprimeLinha(locLinha, "")
                            ' After each document line the buffer is reset to 132 spaces, so the
                            ' next line starts from an empty layout.
                            locLinha = VB6Methods.String6(132, " ")
                            snpHistoricoSistema.MoveNext()
                        End While
                        ' Closing here lets snpHistoricoSistema be reopened for the next table in
                        ' the loop.
                        snpHistoricoSistema.Close()
                    Next

                ElseIf glbUFPrefeitura = "RJ" Then
                    ' The RJ branch mirrors SC but reads RJ tables, with different value columns
                    ' for receipts, miscellaneous documents and tickets. It also sets idEmpenho at
                    ' the start of the WHERE clause.
                    For intCount = 1 To 5

                        If intCount = 1 Then
                            glbSQL = "SELECT nrNotaFiscal as nrDocumento, dtEmissao, vlComprometido as vlDocumento FROM RJ_DocumentoNotaFiscal "
                        ElseIf intCount = 2 Then
                            glbSQL = "SELECT nrRecibo as nrDocumento, dtEmissao, vlRecibo as vlDocumento FROM RJ_DocumentoRecibo "
                        ElseIf intCount = 3 Then
                            glbSQL = "SELECT nrMatricula as nrDocumento, dtSaida as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiarias "
                        ElseIf intCount = 4 Then
                            glbSQL = "SELECT nrDocumento, dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoDiversos "
                        Else
                            glbSQL = "SELECT nrBilhete as nrDocumento, dtEmissaoBilhete as dtEmissao, vlTotal as vlDocumento FROM RJ_DocumentoBilhete "
                        End If
                        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                            ' The extra commitment option restricts to idEmpenho 2 with
                            ' sub-commitment 0, as in the SC branch.
                            glbSQL = glbSQL & "WHERE idEmpenho = 2 AND dtAnoEmpenho = " & snpRelatorio.Fields("AnoEmissao").Value
                            glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & Replace(snpRelatorio.Fields("Empenho").Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34)
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0 "
                        Else
                            glbSQL = glbSQL & "WHERE idEmpenho = 1 AND dtAnoEmpenho = " & snpRelatorio.Fields("AnoEmissao").Value
                            glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & Replace(snpRelatorio.Fields("Empenho").Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34)
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpRelatorio.Fields("nrSubempenho").Value
                        End If
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpMovimento.Fields("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

                        ' This query runs against the same database connection as the SC tables,
                        ' and a failure again ends the routine.
                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, snpHistoricoSistema)) Then
                            Exit Sub
                        End If

                        While Not snpHistoricoSistema.EOF
                            Select Case intCount
                                Case 1
                                    Call supMontaLinha(locLinha, "N.F. " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 2
                                    Call supMontaLinha(locLinha, "Recibo " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 3
                                    Call supMontaLinha(locLinha, "Diária " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 4
                                    Call supMontaLinha(locLinha, "Diversos " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Case 5
                                    Call supMontaLinha(locLinha, "Bilhete " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                            End Select
                            Call supImprimeLinha(locLinha, "")
                            snpHistoricoSistema.MoveNext()
                        End While
                        snpHistoricoSistema.Close()
                    Next
                Else
                    ' Other states use one table, DoctosEmpenho, opened on the movement database
                    ' rather than glbDataBaseTC. There the year column is dtAnoEmissao, the date
                    ' column is dtMovimento, and zero-value documents are excluded.
                    glbSQL = "SELECT * FROM DoctosEmpenho "

                    If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                        glbSQL = glbSQL & "WHERE idEmpenho = 2 AND dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                    Else
                        glbSQL = glbSQL & "WHERE idEmpenho = 1 AND dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                    End If

                    glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & Replace(snpRelatorio.Fields("Empenho").Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34)

                    If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0 "
                    Else
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpRelatorio.Fields("nrSubempenho").Value
                    End If

                    ' Documents are matched on the movement date written in the same month-first
                    ' literal form as above.
                    glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(snpMovimento.Fields("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND vlDocumento <> 0 "
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

                    ' A single recordset holds every document kind here, so the label comes from
                    ' each row instead of a loop counter.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpHistoricoSistema)) Then
                        Exit Sub
                    End If

                    While Not snpHistoricoSistema.EOF

                        ' Type 1 prints as "N.F.", type 2 as "Fatura", and any other type as
                        ' "Outros".
                        Select Case snpHistoricoSistema.Fields("idTipoDocumento").Value

                            Case 1
                                Call supMontaLinha(locLinha, "N.F. " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                            Case 2
                                Call supMontaLinha(locLinha, "Fatura " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                            Case Else
                                ' An "Outros" document with a blank number prints "(S/N)" in place
                                ' of the number.
                                If Trim(snpHistoricoSistema("nrDocumento").Value) = "" Then
                                    Call supMontaLinha(locLinha, "Outros (S/N) Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                Else
                                    Call supMontaLinha(locLinha, "Outros " & snpHistoricoSistema("nrDocumento").Value & "  Data: " & snpHistoricoSistema("dtEmissao").Value & "  Valor: " & VB6Methods.Format6(snpHistoricoSistema("vlDocumento").Value, "#,###,###,###,##0.00", 0, 0) & ".", 80, "E", 17)
                                End If
                        End Select

                        ' Each document gets its own line under the movement, in the order the
                        ' query returns them.
                        Call supImprimeLinha(locLinha, "")
                        snpHistoricoSistema.MoveNext()
                    End While
                    snpHistoricoSistema.Close()
                End If
            End If

            ' The cursor advances only after the movement's complement and documents are printed,
            ' which keeps each group together in the output.
            snpMovimento.MoveNext()

        End While

    End Sub



#End Region


End Class
