' Builds the printed ledger line or lines for the movement record currently in snpMovimento and
' adds that record's effect to the running balance locSaldoMovimentacao. Each field is laid into a
' 132-character buffer at a fixed column with supMontaLinha. The buffer is printed with
' supImprimeLinha, and the page header is reprinted through CabecalhoMovimento when
' glbSaltouPagina reports a page break. The caller must position snpMovimento on a record before
' each call. locDtMovimento, locSaltouPagina and locSaldoMovimentacao carry state from one call to
' the next, so records are expected in print order.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmRazaoDespesa
    Inherits SUControls.SUForm


    '*******************************************************************************************
    '  Função....: ListaMovimento()
    '  Objetivo..: Lança as movimentações do banco de dados para o relatório
    '******************************************************************************************
    Private Sub ListaMovimento()
' Recordsets for the two side lookups: the reserve note's purchase process (rdoCriaSub) and the
' expense's nature (rdoPrj). On the normal path each is closed right after it is read.
Dim rdoCriaSub As DAORecordset, rdoPrj As DAORecordset
' Fixed length 9 matches the longest legal-basis label, "Resolução" (9 characters).
Dim locAuxfundamentoLegal As New VB6FixedString(9)

    ' The buffer length matches the layout: the value field starts at column 113 with width 20, so
    ' it ends exactly at column 132.
    locLinha = String6(132, " ")

    ' Two column layouts. When locidNumeraLancamento is "N", no sequence number is printed.
    ' Otherwise nrSequencia takes columns 1–6 and the other fields move right or shrink:
    ' descriptions drop from 40 to 35 characters, and the history text is cut to 24.
    If locidNumeraLancamento = "N" Then
        ' Records whose idBcteFinanceiro is "S" or "M" get an asterisk marker ahead of the history
        ' text.
        If snpMovimento("idBcteFinanceiro").Value = "S" Or snpMovimento("idBcteFinanceiro").Value = "M" Then
            supMontaLinha(locLinha, "*", 1, "D", 11)
        End If
        ' The date is printed only when it differs from the last printed date, or on the first
        ' line after a page break. Lines in a run of same-day records therefore leave the date
        ' column blank.
        If locDtMovimento <> snpMovimento("dtMovimento").Value Or locSaltouPagina Then
            supMontaLinha(locLinha, Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy"), 10, "E", 1)
            ' The date is remembered across calls, so its suppression depends on the records
            ' arriving sorted by date.
            locDtMovimento = snpMovimento("dtMovimento").Value
            locSaltouPagina = False
        End If
        ' In this layout the standard history text is placed at column 12 with width 25 and is not
        ' cut with Left, unlike the numbered layout.
        supMontaLinha(locLinha, funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 25, "E", 12)
        ' A reserved-value label is shown only when vlReservado is non-zero. Types 430–432 and 434
        ' show the reserve label, type 433 shows the cancellation label, and other types show
        ' nothing.
        If snpMovimento("vlReservado").Value <> 0 Then
            If snpMovimento("cdTipoMovimento").Value = 430 Or _
               snpMovimento("cdTipoMovimento").Value = 431 Or _
               snpMovimento("cdTipoMovimento").Value = 432 Or _
               snpMovimento("cdTipoMovimento").Value = 434 Then
                supMontaLinha(locLinha, "Est.Reservado", 15, "E", 38)
            Else
                If snpMovimento("cdTipoMovimento").Value = 433 Then
                    supMontaLinha(locLinha, "Anul.Est.Reserv", 15, "E", 38)
                End If
            End If
        End If

        ' A history complement of up to 15 trimmed characters fits the 15-wide field on the main
        ' line. A longer one is word-wrapped after the line is printed (see the later block). The
        ' tests "< 16" and "> 15" are complementary, so each complement appears in exactly one
        ' place.
        If snpMovimento("nrComplHistorico").Value > 0 Then
            If Len6(Trim$(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value))) < 16 Then
                supMontaLinha(locLinha, Trim$(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value)), 15, "E", 38)
            End If
        End If

        ' A sub-commitment sequence takes precedence over the issue year. Both are zero-padded to
        ' four digits before "/" and nrEmpenho; for example, sequence 3 and commitment 123 give
        ' "0003/123".
        If snpMovimento("nrSequenciaSubEmpenho").Value <> 0 Or snpMovimento("dtAnoEmissao").Value <> 0 Then
            If snpMovimento("nrSequenciaSubEmpenho").Value <> 0 Then
                supMontaLinha(locLinha, Format6(snpMovimento("nrSequenciaSubEmpenho").Value, "0000") + "/" & snpMovimento("nrEmpenho").Value, 11, "E", 54)
            Else
                supMontaLinha(locLinha, Format6(snpMovimento("dtAnoEmissao").Value, "0000") + "/" & snpMovimento("nrEmpenho").Value, 11, "E", 54)
            End If
        End If

        ' Exactly one code-and-description pair is filled: the first non-zero of accounting
        ' account, revenue, supplier or counterpart, in that order. Descriptions are cut to the
        ' 40-character field that starts at column 72.
        If snpMovimento("cdContaContabil").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdContaContabil").Value, 5, "D", 66)
            supMontaLinha(locLinha, Strings.Left(funBuscaContaContabil(snpMovimento("cdContaContabil").Value, 9999, False, #12/30/1899#, False), 40), 40, "E", 72)
        ElseIf snpMovimento("cdReceita").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdReceita").Value, 5, "D", 66)
            supMontaLinha(locLinha, Strings.Left(funBuscadsReceita(snpMovimento("cdReceita").Value, snpMovimento("cdUnidadeGestora").Value, False), 40), 40, "E", 72)
        ElseIf snpMovimento("cdFornecedor").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdFornecedor").Value, 5, "D", 66)
            supMontaLinha(locLinha, Strings.Left(funBuscaFornecedor(snpMovimento("cdFornecedor").Value, snpMovimento("cdUnidadeGestora").Value, False), 40), 40, "E", 72)
        ElseIf snpMovimento("cdContrapartida").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdContrapartida").Value, 5, "D", 66)
            ' For types 480 and 481 the counterpart is an expense code. Its description is the
            ' nature category looked up through the Despesa row, not an accounting account name.
            If snpMovimento("cdTipoMovimento").Value = 480 Or snpMovimento("cdTipoMovimento").Value = 481 Then
                'Para recuperar a Despesa
                glbSQL = "SELECT * FROM Despesa"
                glbSQL = glbSQL & " WHERE cdDespesa = " & CLng(snpMovimento("cdContrapartida").Value)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CLng(snpMovimento("cdUnidadeGestora").Value)
                ' If the lookup fails, control jumps to the end label. This skips printing and the
                ' balance update for this record.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supOpenDynamicSnapshot, glbPlataforma, rdoPrj) Then GoTo End_Lista_Movimento
                ' An empty result leaves the description blank but still prints the line.
                If Not rdoPrj.EOF Then
                    locAuxcdNaturezaDespesa = fugRetornacdNaturezaDespesa(rdoPrj("idNaturezaDespesa").Value)
                    supMontaLinha(locLinha, fugRetornadsCatNaturezaDespesa(locAuxcdNaturezaDespesa, ""), 40, "E", 72)
                End If
                rdoPrj.Close()
            Else
                supMontaLinha(locLinha, Strings.Left(funBuscaContaContabil(snpMovimento("cdContrapartida").Value, 9999, False, #12/30/1899#, False), 40), 40, "E", 72)
            End If
        End If

        ' Types 411 and 412 place the reserve note number in the same code column used by the
        ' counterpart block, and the process number in the description column. These placements
        ' come after the counterpart block.
        If snpMovimento("cdTipoMovimento").Value = 411 Or snpMovimento("cdTipoMovimento").Value = 412 Then
            supMontaLinha(locLinha, snpMovimento("nrNotaReservaSaldo").Value, 5, "D", 66)
            ' A zero note number prints the code but skips the ReservaSaldo query.
            If snpMovimento("nrNotaReservaSaldo").Value <> 0 Then
                glbSQL = "SELECT nrProcessoCompra FROM ReservaSaldo"
                glbSQL = glbSQL & " WHERE nrNotaReservaSaldo = " & CLng(snpMovimento("nrNotaReservaSaldo").Value)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CLng(snpMovimento("cdUnidadeGestora").Value)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supOpenDynamicSnapshot, glbPlataforma, rdoCriaSub) Then GoTo End_Lista_Movimento
                If Not rdoCriaSub.EOF Then
                    supMontaLinha(locLinha, "Processo nº " & rdoCriaSub("nrProcessoCompra").Value, 40, "E", 72)
                End If
                rdoCriaSub.Close()
            End If
        End If

        ' The amount uses thousands grouping and two decimals, for example 1234567.5 gives
        ' "1,234,567.50".
        supMontaLinha(locLinha, Format6(snpMovimento("vlMovimento").Value, "#,###,###,###,##0.00"), 20, "D", 113)
        ' After printing, glbSaltouPagina tells whether a page break happened. If so, the header
        ' is reprinted and locSaltouPagina is set so the next printed line repeats the date.
        supImprimeLinha(locLinha, "")
        ' The buffer is cleared so the extra lines below start from blanks, not from the movement
        ' line.
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            locSaltouPagina = True
            CabecalhoMovimento()
        End If
        ' The disbursement schedule is listed only when the global setting and the form check box
        ' are both on. A failure ends the routine before the balance is updated.
        If glbUsaCronograma And chkListaCronDesembolso.Value = 1 Then
            If Not funListaCronogramaDesembolso() Then GoTo End_Lista_Movimento
        End If

        ' Complements longer than 15 characters, which were left off the main line, are printed
        ' here through funWordWrapString. For example, a 20-character complement is wrapped, while
        ' a 15-character one was already printed inline.
        If snpMovimento("nrComplHistorico").Value > 0 Then
            If Len6(Trim$(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value))) > 15 Then
                funWordWrapString(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value), 50, 11, True)
            End If
        End If

        ' The legal-basis line is printed only for types 402 to 410 (both bounds are exclusive)
        ' and only when nrFundamentoLegal is not blank.
        If Trim$(snpMovimento("nrFundamentoLegal").Value) <> "" And (snpMovimento("cdTipoMovimento").Value > 401 And snpMovimento("cdTipoMovimento").Value < 411) Then
            ' Codes 1–4 map to named kinds, and any other value, including zero, prints as
            ' "Outros".
            Select Case snpMovimento("idFundamentoLegal").Value
                Case 1
                    locAuxfundamentoLegal.Value = "Decreto"
                Case 2
                    locAuxfundamentoLegal.Value = "Portaria"
                Case 3
                    locAuxfundamentoLegal.Value = "Resolução"
                Case 4
                    locAuxfundamentoLegal.Value = "Edital"
                Case Else
                    locAuxfundamentoLegal.Value = "Outros"
            End Select
            ' The whole legal-basis text goes into one 120-wide field starting at column 12. A
            ' long number or ementa code is limited by that width.
            supMontaLinha(locLinha, "Fundamento Legal: " & snpMovimento("nrFundamentoLegal").Value & "   Tipo: " & snpMovimento("idFundamentoLegal").Value & "-" & locAuxfundamentoLegal.Value & "   Código da Ementa: " & snpMovimento("cdEmenta").Value, 120, "E", 12)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            ' Same page-break handling as after the movement line, so the header is repeated if
            ' this extra line broke the page.
            If glbSaltouPagina Then
                locSaltouPagina = True
                CabecalhoMovimento()
            End If
        End If

    Else
        ' The sequence number fills columns 1–6. The marker moves to column 7 and the date to
        ' column 8.
        supMontaLinha(locLinha, snpMovimento("nrSequencia").Value, 6, "D", 1)
        If snpMovimento("idBcteFinanceiro").Value = "S" Or snpMovimento("idBcteFinanceiro").Value = "M" Then
            supMontaLinha(locLinha, "*", 1, "D", 7)
        End If
        If locDtMovimento <> snpMovimento("dtMovimento").Value Or locSaltouPagina Then
            supMontaLinha(locLinha, Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy"), 10, "E", 8)
            locDtMovimento = snpMovimento("dtMovimento").Value
            locSaltouPagina = False
        End If
        ' The history text is cut to 24 characters to fit before the complement field at column
        ' 44.
        supMontaLinha(locLinha, Strings.Left(funBuscaHistoricoPadrao(snpMovimento("cdHistoricoPadrao").Value, False), 24), 24, "E", 19)
        If snpMovimento("vlReservado").Value <> 0 Then
            If snpMovimento("cdTipoMovimento").Value = 430 Or _
               snpMovimento("cdTipoMovimento").Value = 431 Or _
               snpMovimento("cdTipoMovimento").Value = 432 Or _
               snpMovimento("cdTipoMovimento").Value = 434 Then
                supMontaLinha(locLinha, "Est.Reservado", 15, "E", 38)
            Else
                If snpMovimento("cdTipoMovimento").Value = 433 Then
                    supMontaLinha(locLinha, "Anul.Est.Reserv", 15, "E", 38)
                End If
            End If
        End If
        If snpMovimento("nrComplHistorico").Value > 0 Then
            If Len6(Trim$(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value))) < 16 Then
                ' Here the complement is placed at column 44 rather than 38, to follow the wider
                ' left-hand columns.
                supMontaLinha(locLinha, Strings.Left(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value), 15), 15, "E", 44)
            End If
        End If
        If snpMovimento("nrSequenciaSubEmpenho").Value <> 0 Or snpMovimento("dtAnoEmissao").Value <> 0 Then
            If snpMovimento("nrSequenciaSubEmpenho").Value <> 0 Then
                ' The commitment field starts at column 60 instead of 54, and it uses the same
                ' precedence of sub-commitment sequence over issue year.
                supMontaLinha(locLinha, Format6(snpMovimento("nrSequenciaSubEmpenho").Value, "0000") + "/" & snpMovimento("nrEmpenho").Value, 11, "E", 60)
            Else
                supMontaLinha(locLinha, Format6(snpMovimento("dtAnoEmissao").Value, "0000") + "/" & snpMovimento("nrEmpenho").Value, 11, "E", 60)
            End If
        End If
        If snpMovimento("cdContaContabil").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdContaContabil").Value, 5, "D", 72)
            ' Descriptions are cut to 35 characters so that the field from column 78 ends at 112,
            ' just before the value column.
            supMontaLinha(locLinha, Strings.Left(funBuscaContaContabil(snpMovimento("cdContaContabil").Value, 9999, False, #12/30/1899#, False), 35), 35, "E", 78)
        ElseIf snpMovimento("cdReceita").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdReceita").Value, 5, "D", 72)
            supMontaLinha(locLinha, Strings.Left(funBuscadsReceita(snpMovimento("cdReceita").Value, snpMovimento("cdUnidadeGestora").Value, False), 35), 35, "E", 78)
        ElseIf snpMovimento("cdFornecedor").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdFornecedor").Value, 5, "D", 72)
            supMontaLinha(locLinha, Strings.Left(funBuscaFornecedor(snpMovimento("cdFornecedor").Value, snpMovimento("cdUnidadeGestora").Value, False), 35), 35, "E", 78)
        ElseIf snpMovimento("cdContrapartida").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdContrapartida").Value, 5, "D", 72)
            If snpMovimento("cdTipoMovimento").Value = 480 Or snpMovimento("cdTipoMovimento").Value = 481 Then
                'Para recuperar a Despesa
                glbSQL = "SELECT * FROM Despesa"
                glbSQL = glbSQL & " WHERE cdDespesa = " & CLng(snpMovimento("cdContrapartida").Value)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CLng(snpMovimento("cdUnidadeGestora").Value)
                ' Same expense lookup as the unnumbered layout. A failure skips the rest of the
                ' routine.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supOpenDynamicSnapshot, glbPlataforma, rdoPrj) Then GoTo End_Lista_Movimento
                If Not rdoPrj.EOF Then
                    locAuxcdNaturezaDespesa = fugRetornacdNaturezaDespesa(rdoPrj("idNaturezaDespesa").Value)
                    supMontaLinha(locLinha, fugRetornadsCatNaturezaDespesa(locAuxcdNaturezaDespesa, ""), 35, "E", 78)
                End If
                rdoPrj.Close()
            Else
                supMontaLinha(locLinha, Strings.Left(funBuscaContaContabil(snpMovimento("cdContrapartida").Value, 9999, False, #12/30/1899#, False), 35), 35, "E", 78)
            End If
        End If
        If snpMovimento("cdTipoMovimento").Value = 411 Or snpMovimento("cdTipoMovimento").Value = 412 Then
            supMontaLinha(locLinha, snpMovimento("nrNotaReservaSaldo").Value, 5, "D", 72)
            If snpMovimento("nrNotaReservaSaldo").Value <> 0 Then
                glbSQL = "SELECT nrProcessoCompra FROM ReservaSaldo"
                glbSQL = glbSQL & " WHERE nrNotaReservaSaldo = " & CLng(snpMovimento("nrNotaReservaSaldo").Value)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CLng(snpMovimento("cdUnidadeGestora").Value)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supOpenDynamicSnapshot, glbPlataforma, rdoCriaSub) Then GoTo End_Lista_Movimento
                If Not rdoCriaSub.EOF Then
                    ' The process number is cut to 23 characters so that "Processo nº " (12
                    ' characters) plus the number fills the 35-wide field exactly.
                    supMontaLinha(locLinha, "Processo nº " & Mid(rdoCriaSub("nrProcessoCompra").Value, 1, 23), 35, "E", 78)
                End If
                rdoCriaSub.Close()
            End If
        End If
        supMontaLinha(locLinha, Format6(snpMovimento("vlMovimento").Value, "#,###,###,###,##0.00"), 20, "D", 113)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            locSaltouPagina = True
            CabecalhoMovimento()
        End If
        If glbUsaCronograma And chkListaCronDesembolso.Value = 1 Then
            If Not funListaCronogramaDesembolso() Then GoTo End_Lista_Movimento
        End If

        If snpMovimento("nrComplHistorico").Value > 0 Then
            If Len6(Trim$(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value))) > 15 Then
                ' The wrap call differs from the unnumbered layout only in its third argument, 18
                ' instead of 11, to match the shifted layout.
                funWordWrapString(funBuscaComplHistorico(snpMovimento("nrComplHistorico").Value, snpMovimento("cdUnidadeGestora").Value), 50, 18, True)
            End If
        End If

        If Trim$(snpMovimento("nrFundamentoLegal").Value) <> "" And (snpMovimento("cdTipoMovimento").Value > 401 And snpMovimento("cdTipoMovimento").Value < 411) Then
            Select Case snpMovimento("idFundamentoLegal").Value
                Case 1
                    locAuxfundamentoLegal.Value = "Decreto"
                Case 2
                    locAuxfundamentoLegal.Value = "Portaria"
                Case 3
                    locAuxfundamentoLegal.Value = "Resolução"
                Case 4
                    locAuxfundamentoLegal.Value = "Edital"
                Case Else
                    locAuxfundamentoLegal.Value = "Outros"
            End Select
            ' The field width is 113 instead of 120 because the text starts at column 19 here.
            supMontaLinha(locLinha, "Fundamento Legal: " & snpMovimento("nrFundamentoLegal").Value & "   Tipo: " & snpMovimento("idFundamentoLegal").Value & "-" & locAuxfundamentoLegal.Value & "   Código da Ementa: " & snpMovimento("cdEmenta").Value, 113, "E", 19)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            If glbSaltouPagina Then
                locSaltouPagina = True
                CabecalhoMovimento()
            End If
        End If

    End If

    '441 - Subvenção Econômica Normal
    '442 - Pensão Especial
    '443 - Pensão Vitalícia
    '444 - Aposentadoria Rural
    '445 - Invalidez Rural
    '446 - Renda Mensal vitalícia
    '814-Repasse Financeiro(Rec.Ordinária)
    '815-Repasse Financeiro(Rec.Vinculada)
    '825-Repasse Financeiro Bloqueado
    '824-Repasse Financeiro Desbloq

    If snpMovimento("cdhistoricosistema").Value <> 512 _
    And snpMovimento("cdhistoricosistema").Value <> 513 _
    And snpMovimento("cdhistoricosistema").Value <> 578 _
    And snpMovimento("cdhistoricosistema").Value <> 579 _
    And (snpMovimento("cdhistoricosistema").Value < 801 _
    Or snpMovimento("cdhistoricosistema").Value > 805) Then
        'Estes não deverão ser contabilizados.

        If optOpcao(2).Value Then
            'Tipo Extrato
            If snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 434 _
            Or snpMovimento("cdTipoMovimento").Value = 826 Or snpMovimento("cdTipoMovimento").Value = 480 _
            Or snpMovimento("cdTipoMovimento").Value = 481 Then
                'Devem apresentar valores de deb.
                If snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 432 Or snpMovimento("cdTipoMovimento").Value = 434 Or snpMovimento("cdTipoMovimento").Value = 480 Then
                    ' The system-history codes 512, 513, 578, 579 and 801–805 are kept out of the
                    ' balance entirely. Under the extract option, only types 430–434, 826, 480 and
                    ' 481 count: 430–432, 434 and 480 add their value, and 433, 826 and 481
                    ' subtract it. All other types leave the balance unchanged.
                    locSaldoMovimentacao = locSaldoMovimentacao + snpMovimento("vlMovimento").Value
                Else
                    locSaldoMovimentacao = locSaldoMovimentacao - snpMovimento("vlMovimento").Value
                End If
                GoTo End_Lista_Movimento
            End If
        Else
            ' Outside the extract option, types 440–446, 472, 473, 814, 815, 824 and 825 print but
            ' do not change the balance.
            If snpMovimento("cdTipoMovimento").Value <> 440 _
            And snpMovimento("cdTipoMovimento").Value <> 441 _
            And snpMovimento("cdTipoMovimento").Value <> 442 _
            And snpMovimento("cdTipoMovimento").Value <> 443 _
            And snpMovimento("cdTipoMovimento").Value <> 444 _
            And snpMovimento("cdTipoMovimento").Value <> 445 _
            And snpMovimento("cdTipoMovimento").Value <> 446 _
            And snpMovimento("cdTipoMovimento").Value <> 472 _
            And snpMovimento("cdTipoMovimento").Value <> 473 _
            And snpMovimento("cdTipoMovimento").Value <> 814 _
            And snpMovimento("cdTipoMovimento").Value <> 815 _
            And snpMovimento("cdTipoMovimento").Value <> 824 _
            And snpMovimento("cdTipoMovimento").Value <> 825 Then



                '401-440
                If snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 432 _
                Or snpMovimento("cdTipoMovimento").Value = 434 _
                Or snpMovimento("cdTipoMovimento").Value >= 405 And snpMovimento("cdTipoMovimento").Value <= 408 _
                Or snpMovimento("cdTipoMovimento").Value = 409 _
                Or (snpMovimento("cdTipoMovimento").Value = 411 _
                And (snpMovimento("vlReservado").Value > 0 _
                Or snpMovimento("nrEmpenho").Value = "000000" _
                Or snpMovimento("nrNotaReservaSaldo").Value > 0)) _
                Or snpMovimento("cdTipoMovimento").Value = 413 _
                Or snpMovimento("cdTipoMovimento").Value = 480 Then

                    ' Adding types are 405–409, 413, 430–432, 434, 480, and 411 when it has a
                    ' reserved value, a "000000" commitment or a reserve note. And binds tighter
                    ' than Or, so each range test groups as written.
                    locSaldoMovimentacao = locSaldoMovimentacao + snpMovimento("vlMovimento").Value

                    ' A reserve type without a reserve note adds only the unreserved part. For
                    ' example, a movement of 100 with 40 reserved nets +60.
                    If (snpMovimento("cdTipoMovimento").Value = 430 _
                    Or snpMovimento("cdTipoMovimento").Value = 431 _
                    Or snpMovimento("cdTipoMovimento").Value = 432 _
                    Or snpMovimento("cdTipoMovimento").Value = 434) _
                    And snpMovimento("nrNotaReservaSaldo").Value = 0 _
                    And snpMovimento("vlReservado").Value <> 0 Then

                        locSaldoMovimentacao = locSaldoMovimentacao - snpMovimento("vlReservado").Value
                    End If
                Else
                    ' Everything else subtracts its value, except 411 in all cases and 412 unless
                    ' it has a reserved value, a "000000" commitment or a reserve note. Those
                    ' exceptions leave the balance unchanged.
                    If snpMovimento("cdTipoMovimento").Value <> 411 _
                    And snpMovimento("cdTipoMovimento").Value <> 412 _
                    Or (snpMovimento("cdTipoMovimento").Value = 412 _
                    And (snpMovimento("vlReservado").Value > 0 _
                    Or snpMovimento("nrEmpenho").Value = "000000" _
                    Or snpMovimento("nrNotaReservaSaldo").Value > 0)) Then
                        'Quando empenho contabiliza, e inclusão de valor anulação por cancelamento
                        locSaldoMovimentacao = locSaldoMovimentacao - snpMovimento("vlMovimento").Value
                    End If
                    ' A 433 without a note first subtracts the full movement and then adds back
                    ' the reserved part. For example, 100 with 40 reserved nets −60.
                    If snpMovimento("cdTipoMovimento").Value = 433 _
                    And snpMovimento("nrNotaReservaSaldo").Value = 0 _
                    And snpMovimento("vlReservado").Value <> 0 Then
                        locSaldoMovimentacao = locSaldoMovimentacao + snpMovimento("vlReservado").Value
                    End If
                End If
            End If
        End If
    ElseIf optOpcao(0).Value Then
        ' This branch runs only for the excluded system-history codes under option 0. Among those
        ' records, type 446 subtracts its value, type 445 adds it, and other types are ignored.
        If snpMovimento("cdTipoMovimento").Value = 446 Then
            locSaldoMovimentacao = locSaldoMovimentacao - snpMovimento("vlMovimento").Value
        ElseIf snpMovimento("cdTipoMovimento").Value = 445 Then
            locSaldoMovimentacao = locSaldoMovimentacao + snpMovimento("vlMovimento").Value
        End If
    End If
' Every lookup failure and the extract-option shortcut jump here. Open recordsets are not closed
' on those paths.
End_Lista_Movimento:

End Sub

End Class
