' Prints, for the current row of the snpRelatorio report recordset, each retention movement in
' snpMvtoRetencao that matches it, as fixed-column lines built with supMontaLinha and sent with
' supImprimeLinha. ImprimeRetencao scans snpMvtoRetencao from its current position to EOF and
' skips rows from another management unit or rows that fail the type-specific matching. For each
' match it handles page breaks and fills the line. It also updates the day, month, paid, reversal,
' organ and bank totals shared with the rest of the form, and it can add to the locResumoRetencao
' summary. The recordset is rewound at the end, so the next call scans from its first record
' again.
Imports VB = Microsoft.VisualBasic
Imports SUCONTROLS.SUForm
Imports SUCONTROLS.SUCommandButtom
Imports SUCONTROLS.SUMSFlexGrid
Imports SUCONTROLS.SUTextBox
Imports SUCONTROLS.SUMask
Imports SUCONTROLS.SUCheckBox
Imports SUCONTROLS.SUDate
Imports SUCONTROLS.SUListBox
Imports SUCONTROLS.SUOptionButton
Imports SUCONTROLS.SUDataCombo
Imports SULIBRARY.modSUDIALOG
Imports SULIBRARY.modSUMENU
Imports SULIBRARY.modSUPRINT
Imports SULibrary.modSUListView
Imports SULIBRARY.modSUGenerica
Imports SULIBRARY.modSUMaskEdBox
Imports SULIBRARY.modSUDate
Imports SULIBRARY.modSUCombo
Imports SULIBRARY.modSUGRID
Imports SULIBRARY.modSUText
Imports SULIBRARY.modSUMoeda
Imports SULIBRARY.DAO
Imports GARMETIX.Financeira.CP.Aplicacao
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VarTypeConstants

Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Matching depends on the report row's movement type: 445 pairs with retention types 445 or
    ''' 472, and 446 pairs with 446 or 473. Every rejecting branch advances the cursor and
    ''' continues, so each remaining record is visited once.
    ''' </summary>
    Private Sub ImprimeRetencao()
        Do While Not snpMvtoRetencao.EOF
            ' Rows from a different unidade gestora never print for this report row.
            If snpRelatorio("cdUnidadeGestora").Value <> snpMvtoRetencao("cdUnidadeGestora").Value Then
                snpMvtoRetencao.MoveNext()
                If snpMvtoRetencao.EOF Then Exit Do
                Continue Do
            End If

            ' And binds tighter than Or, so this reads as report type 445 together with retention
            ' type 445 or 472. An equal sequence number prints the row at once.
            If (snpRelatorio("cdTipoMovimento").Value = 445) And snpMvtoRetencao("cdTipoMovimento").Value = 445 _
            Or (snpRelatorio("cdTipoMovimento").Value = 445) And snpMvtoRetencao("cdTipoMovimento").Value = 472 Then
                If snpRelatorio("nrSequencia").Value = snpMvtoRetencao("nrSequenciaSistema").Value Then
                    GoTo Imprime
                End If
                ' Without a sequence match, the row still prints if the empenho is the same,
                ' optMovimentacoes(1) is selected and FunEhValidarRetencaoParaPagto accepts the
                ' pair. The validation call runs only when the first two conditions hold.
                Dim bln As Boolean = snpRelatorio("nrEmpenho").Value = snpMvtoRetencao("nrEmpenho").Value
                bln = bln And optMovimentacoes(1).Value
                If bln Then
                    bln = FunEhValidarRetencaoParaPagto(snpRelatorio("nrEmpenho").Value, _
                                                        snpMvtoRetencao("cdUnidadeGestora").Value, _
                                                        snpMvtoRetencao("nrSequenciaSistema").Value, _
                                                        snpRelatorio("nrSequencia").Value)
                End If
                If bln Then
                    GoTo Imprime
                End If
                snpMvtoRetencao.MoveNext()
                If snpMvtoRetencao.EOF Then Exit Do
                Continue Do
            End If

            ' Report type 446 matches retention type 446 or 473 only when year of emission,
            ' empenho and subempenho sequence are all equal. Any other pairing falls to the Else
            ' and is skipped, including a 445 report row with a 446 or 473 retention row.
            If (snpRelatorio("cdTipoMovimento").Value = 446) And snpMvtoRetencao("cdTipoMovimento").Value = 446 _
            Or (snpRelatorio("cdTipoMovimento").Value = 446) And snpMvtoRetencao("cdTipoMovimento").Value = 473 Then
                If snpRelatorio("dtAnoEmissao").Value = snpMvtoRetencao("dtAnoEmissao").Value _
                And snpRelatorio("nrEmpenho").Value = snpMvtoRetencao("nrEmpenho").Value _
                And snpRelatorio("SequenciaSubempenho").Value = snpMvtoRetencao("SequenciaSubempenho").Value Then
                    GoTo Imprime
                Else
                    snpMvtoRetencao.MoveNext()
                    If snpMvtoRetencao.EOF Then Exit Do
                    Continue Do
                End If
            Else
                snpMvtoRetencao.MoveNext()
                If snpMvtoRetencao.EOF Then Exit Do
                Continue Do
            End If

' Only matched rows reach this label. From here on, one retention line is printed and the totals
' are updated.
Imprime:
            ' After a page skip the header is reprinted. The emission date is repeated only when
            ' locDia and locMes equal the day and month of the report row's DataMovto.
            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
                If locDia = Format6(snpRelatorio("DataMovto").Value, "dd", 0, 0) And locMes = Format6(snpRelatorio("DataMovto").Value, "mm", 0, 0) Then
                    ImprimeDataEmissao()
                End If
            End If

            ' With fewer than 3 lines left a new page starts. Character 12 (form feed) is sent
            ' only when glbSaltouPagina is zero, while the header and date are always reprinted.
            If glbLinhasRestantes < 3 Then
                If Not glbSaltouPagina Then
                    supImprimeLinha(CStr(Chr6(12S)), "")
                End If
                ImprimeCabecalho()
                ImprimeDataEmissao()
            End If

            ' The UG column appears only when the code in mskcdUG has a numeric value of at least
            ' 9000. Val returns 0 for non-numeric text, so the column is then left out.
            If Val(mskcdUG.Text) >= 9000 Then
                supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 5)
            End If

            ' The first column shows the subempenho sequence padded to four digits (7 becomes
            ' "0007"), or the year of emission when the sequence is zero. A "/" and the empenho
            ' number follow it.
            If snpMvtoRetencao("SequenciaSubempenho").Value <> 0 Then
                supMontaLinha(locLinha, Format6(snpMvtoRetencao("SequenciaSubempenho").Value, "0000", 0, 0), 4, "D", 10)
            Else
                supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 10)
            End If
            supMontaLinha(locLinha, "/", 1, "E", 14)
            supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 15)
            supMontaLinha(locLinha, snpRelatorio("cdDespesa").Value, 5, "D", 22)
            ' The process number is cut to nine characters and the supplier name to 30, matching
            ' the widths passed.
            supMontaLinha(locLinha, Mid(snpRelatorio("nrProcessoCompra").Value, 1, 9), 9, "E", 28)
            If snpRelatorio("dtAnoProcessoCompra").Value > 0 Then
                supMontaLinha(locLinha, snpRelatorio("dtAnoProcessoCompra").Value, 4, "E", 38)
            End If

            supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 43)
            supMontaLinha(locLinha, Mid(snpRelatorio("nmFornecedor").Value, 1, 30), 30, "E", 49)

            supMontaLinha(locLinha, Format6(snpMvtoRetencao("vlMovimento").Value, "######,###,##0.00", 0, 0), 17, "D", 80)

            ' Types 446 and 473 are reversals. They are marked "- Estorno", subtracted from the
            ' day, month, organ and bank totals and added to locvlEstorno. Other matched types add
            ' to those totals and to locvlPago. For example, 100 paid and then 30 reversed leaves
            ' a day total of 70, locvlPago 100 and locvlEstorno 30.
            If snpMvtoRetencao("cdTipoMovimento").Value = 446 Or snpMvtoRetencao("cdTipoMovimento").Value = 473 Then
                supMontaLinha(locLinha, "-", 1, "E", 97)
                supMontaLinha(locLinha, "Estorno", 7, "E", 98)
                locvlDia -= snpMvtoRetencao("vlMovimento").Value
                locvlMes -= snpMvtoRetencao("vlMovimento").Value
                locvlEstorno += snpMvtoRetencao("vlMovimento").Value
                locVlTotalOrgao -= snpMvtoRetencao("vlMovimento").Value
                locVlTotalBanco -= snpMvtoRetencao("vlMovimento").Value
            Else
                locvlDia += snpMvtoRetencao("vlMovimento").Value
                locvlMes += snpMvtoRetencao("vlMovimento").Value
                locvlPago += snpMvtoRetencao("vlMovimento").Value
                locVlTotalOrgao += snpMvtoRetencao("vlMovimento").Value
                locVlTotalBanco += snpMvtoRetencao("vlMovimento").Value
            End If

            If snpMvtoRetencao("SequenciaSubempenho").Value <> 0 Then
                supMontaLinha(locLinha, "Subemp.", 7, "E", 98)
            End If

            ' Column 107 carries the revenue code for 472 and 473, and the accounting account
            ' otherwise.
            If snpMvtoRetencao("cdTipoMovimento").Value = 472 Or snpMvtoRetencao("cdTipoMovimento").Value = 473 Then
                supMontaLinha(locLinha, snpMvtoRetencao("cdReceita").Value, 5, "D", 107)
            Else
                supMontaLinha(locLinha, snpMvtoRetencao("cdContaContabil").Value, 5, "D", 107)
            End If

            ' With optQuebra(3) selected, the value is also folded into locResumoRetencao, one
            ' entry per UG and account. Entries start at index 1.
            If optQuebra(3).Value Then
                locContador = 1
                Dim locItemGravado As Short = 0
                If UBound6(locResumoRetencao, 1) > 0 Then
                    For locContador = 1 To UBound6(locResumoRetencao, 1)
                        ' cdConta holds a one-digit prefix plus five digits, so Val of
                        ' Mid(cdConta, 2, 5) recovers the numeric code: "200123" gives 123. Types
                        ' 472 and 445 add to a matching entry, while 473 and 446 subtract.
                        If snpMvtoRetencao("cdTipoMovimento").Value = 472 _
                        And snpMvtoRetencao("cdReceita").Value = Val(Mid(locResumoRetencao(locContador).cdConta, 2, 5)) _
                        And snpMvtoRetencao("cdUnidadeGestora").Value = Val(locResumoRetencao(locContador).cdUG) Then
                            locResumoRetencao(locContador).vlRetencao += snpMvtoRetencao("vlMovimento").Value
                            ' -1 is the numeric True, so Not locItemGravado is False once an entry
                            ' has absorbed the value.
                            locItemGravado = -1
                            Exit For
                        Else
                            If snpMvtoRetencao("cdTipoMovimento").Value = 473 _
                            And snpMvtoRetencao("cdReceita").Value = Val(Mid(locResumoRetencao(locContador).cdConta, 2, 5)) _
                            And snpMvtoRetencao("cdUnidadeGestora").Value = Val(locResumoRetencao(locContador).cdUG) Then
                                locResumoRetencao(locContador).vlRetencao -= snpMvtoRetencao("vlMovimento").Value
                                locItemGravado = -1
                                Exit For
                            Else
                                If snpMvtoRetencao("cdTipoMovimento").Value = 445 _
                                And snpMvtoRetencao("cdContaContabil").Value = Val(Mid(locResumoRetencao(locContador).cdConta, 2, 5)) _
                                And snpMvtoRetencao("cdUnidadeGestora").Value = Val(locResumoRetencao(locContador).cdUG) Then
                                    locResumoRetencao(locContador).vlRetencao += snpMvtoRetencao("vlMovimento").Value
                                    locItemGravado = -1
                                    Exit For
                                Else
                                    If snpMvtoRetencao("cdTipoMovimento").Value = 446 _
                                    And snpMvtoRetencao("cdContaContabil").Value = Val(Mid(locResumoRetencao(locContador).cdConta, 2, 5)) _
                                    And snpMvtoRetencao("cdUnidadeGestora").Value = Val(locResumoRetencao(locContador).cdUG) Then
                                        locResumoRetencao(locContador).vlRetencao -= snpMvtoRetencao("vlMovimento").Value
                                        locItemGravado = -1
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

                ' When nothing matched, locContador is one past the last index after a full loop,
                ' or 1 when there are no entries. ReDim Preserve therefore appends exactly one
                ' slot.
                If Not locItemGravado Then
                    ReDim Preserve locResumoRetencao(locContador)
                    locResumoRetencao(locContador).cdUG = Format6(snpMvtoRetencao("cdUnidadeGestora").Value, "0000", 0, 0)

                    If snpMvtoRetencao("cdTipoMovimento").Value = 472 Or snpMvtoRetencao("cdTipoMovimento").Value = 473 Then
                        ' New keys are "2" plus the five-digit revenue code for 472/473, or "1"
                        ' plus the five-digit account for 445/446, with the UG as four digits. For
                        ' example, a 472 row with receita 123, UG 5 and value 50 creates
                        ' "0005"/"200123" holding 50. A later 473 row with value 20 finds it and
                        ' leaves 30.
                        locResumoRetencao(locContador).cdConta = "2" & Format6(snpMvtoRetencao("cdReceita").Value, "00000", 0, 0)
                    Else
                        If snpMvtoRetencao("cdTipoMovimento").Value = 445 Or snpMvtoRetencao("cdTipoMovimento").Value = 446 Then
                            locResumoRetencao(locContador).cdConta = "1" & Format6(snpMvtoRetencao("cdContaContabil").Value, "00000", 0, 0)
                        End If
                    End If

                    If snpMvtoRetencao("cdTipoMovimento").Value = 445 Or snpMvtoRetencao("cdTipoMovimento").Value = 472 Then
                        locResumoRetencao(locContador).vlRetencao = snpMvtoRetencao("vlMovimento").Value
                    Else
                        If snpMvtoRetencao("cdTipoMovimento").Value = 446 Or snpMvtoRetencao("cdTipoMovimento").Value = 473 Then
                            locResumoRetencao(locContador).vlRetencao = snpMvtoRetencao("vlMovimento").Value * -1
                        End If
                    End If
                    locContador += 1

                End If
            End If

            ' The complement is fetched only for a positive nrComplHistorico, and it gets the
            ' prefix "Retenção " when cdRetencao is positive. An empty result becomes one space,
            ' which survives the split with RemoveEmptyEntries, so the row still prints.
            If snpMvtoRetencao("nrComplHistorico").Value > 0 Then
                Dim complHist As String = funBuscaComplHistorico(snpMvtoRetencao("nrComplHistorico").Value, snpMvtoRetencao("cdUnidadeGestora").Value)

                If snpMvtoRetencao("cdRetencao").Value > 0 Then
                    complHist = complHist.Insert(0, "Retenção ")
                End If
                If String.IsNullOrEmpty(complHist) Then
                    complHist = Space(1)
                End If

                ' With the item list unchecked, the text is wrapped at 20 characters and each
                ' piece goes to column 113, with backslashes turned into slashes. The first piece
                ' is printed on the same line as the columns built above.
                If chkListaItens.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    Dim linhasComplHist As String() = fugWrapStringNewLine(complHist, 20).Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                    For pos As Integer = 0 To (linhasComplHist.Count - 1)
                        supMontaLinha(locLinha, linhasComplHist(pos).Replace("\", "/"), 20, "E", 113)
                        supImprimeLinha(locLinha, "")
                    Next
                ElseIf chkListaItens.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ' With the item list checked, the row prints on its own first. The "Histórico
                    ' :" label at column 28 follows with "<CR>", and then supWordWrapString writes
                    ' the text.
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Histórico :", 11, "E", 28)
                    supImprimeLinha(locLinha, "<CR>")
                    If supWordWrapString(complHist, 90, 40, True) > 0 Then
                    End If
                End If
            Else
                ' Without a complement the row prints once, with "Retenção" at column 113 when
                ' cdRetencao is positive.
                If snpMvtoRetencao("cdRetencao").Value > 0 Then
                    supMontaLinha(locLinha, "Retenção", 11, "E", 113)
                End If
                supImprimeLinha(locLinha, "")
            End If

            snpMvtoRetencao.MoveNext()
        Loop

        ' Rewinding lets the next report row scan every retention record again. The RecordCount
        ' check avoids MoveFirst on an empty recordset.
        If snpMvtoRetencao.RecordCount > 0 Then snpMvtoRetencao.MoveFirst()
    End Sub

End Class
