' Works out, for one entry of LocMovimento, the balance of a parcelled net payment stored in the
' Liquido table. Each procedure queries the Liquido rows for a contract, calculation type,
' reference month and beneficiary, and walks them in inLiquido then payment-date order. The
' inLiquido 0 row sets the starting balance, and later rows are either subtracted from it or
' picked as the installment to show. When no row is picked, a new installment is proposed from
' txtValor and mskDataPagtoParcelado. Both procedures share glbSQL, locTipoCalculo and the form
' controls, and differ in which dates they subtract and which row they pick.
Imports VBLibrary.VB6Methods
Imports VBLibrary.Utils
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.Strings
Imports VBLibrary.DataBase
Imports VBLibrary.FileSystem
Imports VBLibrary.Conversion
Imports SUControls
Partial Public Class clrLiquidoParcelamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills LocMovimento(pLinha) for the single pension type PPensao: campo4 installment number,
    ''' campo5 criterion, campo6/7/8 balance before, installment and balance after, campo9 date,
    ''' campo10 paid flag, campo11 "S" or empty. Rows paid before PDataPagamento reduce the balance,
    ''' and a row dated from PDataPagamento through PdataPagamentoAte is the one shown.
    ''' </summary>
    Private Sub LeituraSaldo(ByVal PMatricula, ByVal PContrato, ByVal PPensao, ByVal PBeneficiario, ByVal pLinha, ByVal PDataPagamento, ByVal PdataPagamentoAte)
        Dim locAdr As VBLibrary.DAORecordset
        Dim locParc As Double
        ' Never assigned before use, so it starts at the VB default of 0 and an empty query writes
        ' campo4 = 1.
        Dim LocCriterio As Short
        ' These Short flags hold only 0 or -1, so that the bitwise Not and If tests below act as
        ' Boolean; a value such as 1 would make Not(1) = -2, which still counts as true.
        Dim locFlagLiqGeradoPeriodo As Short
        Dim locSaldoId As Short
        Dim locFilial As String
        Dim locPagamentoAntecipado As Short

        locParc = 0
        locFlagLiqGeradoPeriodo = 0
        locSaldoId = 0

        ' dtCompetencia is matched against the first day of the mskDtRef month, formatted
        ' mm/dd/yyyy inside # date delimiters.
        glbSQL = "Select * from Liquido where cdMatricula = " & PMatricula & " and sqContrato = " & PContrato
        glbSQL = glbSQL & " and (TpCalculo = " & locTipoCalculo
        ' Calculation type 3 omits the habilitação filter, so its rows from every habilitação are
        ' read together.
        If locTipoCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & cboSqHabilitacao.Text
        End If
        glbSQL = glbSQL & ") and dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpPensao = " & PPensao
        glbSQL = glbSQL & " and cdBeneficiario = " & PBeneficiario
        ' Sorting by inLiquido first puts the inLiquido 0 row ahead of rows with a higher
        ' inLiquido, so the starting balance is set before any installment is subtracted from it.
        glbSQL = glbSQL & " order by inLiquido, dtPagamento"

        ' The body runs only when supCreateRecordset returns True (-1); on any other result
        ' LocMovimento(pLinha) is left unchanged.
        If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, locAdr)) = 0 Then
            ' With no rows, the entry becomes installment 1 with zero amounts, the requested
            ' payment date and campo11 "S".
            If locAdr.EOF Then
                LocMovimento(pLinha).campo4 = LocCriterio + 1
                LocMovimento(pLinha).campo5 = "0"
                LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                LocMovimento(pLinha).campo9 = PDataPagamento
                LocMovimento(pLinha).campo10 = ""
                LocMovimento(pLinha).campo11 = "S"
                locAdr.Close()
                Exit Sub
            End If
            Do While Not locAdr.EOF
                LocCriterio = LocCriterio + 1
                ' The inLiquido 0 row carries the total: its vlParcela is the starting balance
                ' only while inPago is "N"; otherwise the balance starts at 0.
                If locAdr!inLiquido.Value = 0 Then
                    If locAdr!inPago.Value <> "N" Then
                        locParc = 0
                    Else
                        locParc = locAdr!vlParcela.Value
                    End If
                    ' Resetting to 0 here means the installments that follow the base row are
                    ' numbered 1, 2, 3 in date order.
                    LocCriterio = 0
                Else
                    ' Both dates are formatted yyyy/mm/dd, so the string comparison follows
                    ' calendar order; an installment paid before the period just lowers the
                    ' balance.
                    If VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(PDataPagamento, "yyyy/mm/dd", 0, 0) Then
                        locParc = locParc - locAdr!vlParcela.Value
                    Else
                        ' A row dated after the period marks the entry as paid in advance, and the
                        ' balance is not changed.
                        If (VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) > VBLibrary.VB6Methods.Format6(PdataPagamentoAte, "yyyy/mm/dd", 0, 0)) Then
                            locPagamentoAntecipado = -1
                        Else
                            ' Only dates inside the period reach this point. The row is copied
                            ' into the entry, with its balance before and after, so campo6 minus
                            ' campo7 equals campo8.
                            If VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) >= VBLibrary.VB6Methods.Format6(PDataPagamento, "yyyy/mm/dd", 0, 0) And VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) <= VBLibrary.VB6Methods.Format6(PdataPagamentoAte, "yyyy/mm/dd", 0, 0) Then
                                LocMovimento(pLinha).campo4 = LocCriterio
                                LocMovimento(pLinha).campo5 = locAdr!cdCriterio.Value
                                LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                                LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(locAdr!vlParcela.Value, "###,##0.00", 0, 0)
                                locParc = locParc - locAdr!vlParcela.Value
                                LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                                LocMovimento(pLinha).campo9 = locAdr!dtPagamento.Value
                                LocMovimento(pLinha).campo10 = locAdr!inPago.Value
                                If locAdr!inPago.Value <> "N" Then
                                    locPagamentoAntecipado = -1
                                End If
                                locFlagLiqGeradoPeriodo = -1
                            End If
                        End If
                    End If
                End If
                ' These assignments run for every row, so campo13 and campo15 end up holding the
                ' values from the last row read.
                LocMovimento(pLinha).campo13 = locAdr!tpPensao.Value
                LocMovimento(pLinha).campo15 = locAdr!sqHabilitacao.Value
                locSaldoId = locAdr!sqHabilitacao.Value
                locAdr.MoveNext()
            Loop
            ' No installment fell inside the period. The entry becomes the next number after the
            ' last row, with criterion "0".
            If Not (locFlagLiqGeradoPeriodo) Then
                LocMovimento(pLinha).campo4 = LocCriterio + 1
                LocMovimento(pLinha).campo5 = "0"
                If locPagamentoAntecipado Then
                    LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                    LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                    LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                    LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                    LocMovimento(pLinha).campo10 = ""
                Else
                    LocMovimento(pLinha).campo10 = ""
                    LocMovimento(pLinha).campo15 = locSaldoId
                    ' Worked example: base 1000.00 unpaid, one earlier installment of 300.00, so
                    ' locParc = 700. With txtValor 250 the entry shows 700.00 / 250.00 / 450.00.
                    ' With txtValor 800 it shows 700.00 / 700.00 / 0.00, because the last
                    ' installment takes the whole remaining balance.
                    If locParc > 0 Then
                        LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                        ' txtValor.Text is converted implicitly to a number for this comparison
                        ' and the subtraction below.
                        If locParc > txtValor.Text Then
                            LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(txtValor.Text, "###,##0.00", 0, 0)
                            locParc = locParc - txtValor.Text
                            LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                            LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                        Else
                            LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                            LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                            LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                        End If
                    Else
                        ' A balance of zero or less proposes nothing. The entry is zeroed and
                        ' flagged the same way as an advance payment.
                        LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                        LocMovimento(pLinha).campo10 = ""
                        locPagamentoAntecipado = -1
                    End If
                End If
            End If
            ' campo11 becomes "S" whenever the advance flag was raised, either by a later-dated
            ' row, a paid in-period row or an exhausted balance.
            If locPagamentoAntecipado Then
                LocMovimento(pLinha).campo11 = "S"
            Else
                LocMovimento(pLinha).campo11 = ""
            End If

            ' campo11 is also forced to "S" when VerificaFeriado reports that the proposed date is
            ' a holiday for the employee's branch (cdFilial).
            locFilial = BuscaInformacaoFuncionario(PMatricula, PContrato, "cdFilial")
            If VerificaFeriado(mskDataPagtoParcelado.Text, locFilial) Then
                LocMovimento(pLinha).campo11 = "S"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Same shape as LeituraSaldo, but for the pension types listed in
    ''' dadosSelecaoFuncionario.dsLiquido. Rows dated inside the period are subtracted from the
    ''' balance. An earlier row whose date equals mskDataPagtoParcelado is the one shown.
    ''' </summary>
    Private Sub LeituraSaldoSeleciona(ByVal PMatricula, ByVal PContrato, ByVal PPensao, ByVal PBeneficiario, ByVal pLinha, ByVal PDataPagamento, ByVal PdataPagamentoAte)
        Dim locAdr As VBLibrary.DAORecordset
        Dim locParc As Double
        Dim LocCriterio As Short
        Dim locFlagLiqGeradoPeriodo As Short
        Dim locSaldoId As Short
        Dim locFilial As String
        Dim locPagamentoAntecipado As Short

        locParc = 0
        locFlagLiqGeradoPeriodo = 0
        locSaldoId = 0
        ' Starting at -1 makes an empty query write campo4 = 0. If the first row is not an
        ' inLiquido 0 row, it is numbered 0.
        LocCriterio = -1

        glbSQL = "Select * from Liquido where cdMatricula = " & PMatricula & " and sqContrato = " & PContrato
        glbSQL = glbSQL & " and (TpCalculo = " & locTipoCalculo
        If locTipoCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & cboSqHabilitacao.Text
        End If
        glbSQL = glbSQL & ") and dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' dsLiquido is inserted verbatim into the IN list, so it must already be a comma-separated
        ' list that is valid SQL.
        glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"
        glbSQL = glbSQL & " and cdBeneficiario = " & PBeneficiario
        glbSQL = glbSQL & " order by inLiquido, dtPagamento"

        If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, locAdr)) = 0 Then
            If locAdr.EOF Then
                LocMovimento(pLinha).campo4 = LocCriterio + 1
                LocMovimento(pLinha).campo5 = "0"
                LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                LocMovimento(pLinha).campo9 = PDataPagamento
                LocMovimento(pLinha).campo10 = ""
                LocMovimento(pLinha).campo11 = "S"
                locAdr.Close()
                Exit Sub
            End If

            Do While Not locAdr.EOF
                LocCriterio = LocCriterio + 1
                If locAdr!inLiquido.Value = 0 Then
                    If locAdr!inPago.Value <> "N" Then
                        locParc = 0
                    Else
                        locParc = locAdr!vlParcela.Value
                    End If
                    LocCriterio = 0
                Else
                    ' Installments already dated inside the period count as consumed and lower the
                    ' balance, instead of being shown.
                    If VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) >= VBLibrary.VB6Methods.Format6(PDataPagamento, "yyyy/mm/dd", 0, 0) And VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) <= VBLibrary.VB6Methods.Format6(PdataPagamentoAte, "yyyy/mm/dd", 0, 0) Then
                        locParc = locParc - locAdr!vlParcela.Value
                    Else
                        ' A row dated after the period raises the advance flag, as in
                        ' LeituraSaldo.
                        If VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) > VBLibrary.VB6Methods.Format6(PdataPagamentoAte, "yyyy/mm/dd", 0, 0) Then
                            locPagamentoAntecipado = -1
                        Else
                            ' Only a row before the period whose date exactly matches the
                            ' parcelled payment date is copied into the entry.
                            If VBLibrary.VB6Methods.Format6(locAdr!dtPagamento.Value, "yyyy/mm/dd", 0, 0) = VBLibrary.VB6Methods.Format6(mskDataPagtoParcelado.Text, "yyyy/mm/dd", 0, 0) Then
                                LocMovimento(pLinha).campo4 = LocCriterio
                                LocMovimento(pLinha).campo5 = locAdr!cdCriterio.Value
                                LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                                LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(locAdr!vlParcela.Value, "###,##0.00", 0, 0)
                                locParc = locParc - locAdr!vlParcela.Value
                                LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                                LocMovimento(pLinha).campo9 = locAdr!dtPagamento.Value
                                LocMovimento(pLinha).campo10 = locAdr!inPago.Value
                                ' When chkGera is set and chkSubstitui is not, the matched row is
                                ' also flagged as an advance, even if it is still unpaid.
                                If chkGera.Value And Not chkSubstitui.Value Then
                                    locPagamentoAntecipado = -1
                                End If
                                If locAdr!inPago.Value <> "N" Then
                                    locPagamentoAntecipado = -1
                                End If
                                locFlagLiqGeradoPeriodo = -1
                            End If
                        End If
                    End If
                End If
                ' Overwritten on each row, so the last row read decides campo13, campo15 and
                ' locSaldoId.
                LocMovimento(pLinha).campo13 = locAdr!tpPensao.Value
                locSaldoId = locAdr!sqHabilitacao.Value
                LocMovimento(pLinha).campo15 = locAdr!sqHabilitacao.Value
                locAdr.MoveNext()
            Loop
            If Not (locFlagLiqGeradoPeriodo) Then
                LocMovimento(pLinha).campo4 = LocCriterio + 1
                LocMovimento(pLinha).campo5 = "0"
                ' Unlike LeituraSaldo, campo15 is set here for both outcomes that follow, the
                ' advance payment and the new installment.
                LocMovimento(pLinha).campo15 = locSaldoId
                If locPagamentoAntecipado Then
                    LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                    LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                    LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                    LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                    LocMovimento(pLinha).campo10 = ""
                Else
                    LocMovimento(pLinha).campo10 = ""
                    ' Worked example: base 1000.00 unpaid and one in-period installment of 200.00,
                    ' so locParc = 800. With txtValor 300 the entry shows 800.00 / 300.00 /
                    ' 500.00.
                    If locParc > 0 Then
                        LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                        If locParc > txtValor.Text Then
                            LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(txtValor.Text, "###,##0.00", 0, 0)
                            locParc = locParc - txtValor.Text
                            LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                            LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                        Else
                            LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(locParc, "###,##0.00", 0, 0)
                            LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                            LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                        End If
                    Else
                        LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(pLinha).campo9 = mskDataPagtoParcelado.Text
                        LocMovimento(pLinha).campo10 = ""
                        locPagamentoAntecipado = -1
                    End If
                End If
            End If
            ' The final flags follow the same rule as in LeituraSaldo: the advance flag first,
            ' then a holiday override for the employee's branch.
            If locPagamentoAntecipado Then
                LocMovimento(pLinha).campo11 = "S"
            Else
                LocMovimento(pLinha).campo11 = ""
            End If

            locFilial = BuscaInformacaoFuncionario(PMatricula, PContrato, "cdFilial")
            If VerificaFeriado(mskDataPagtoParcelado.Text, locFilial) Then
                LocMovimento(pLinha).campo11 = "S"
            End If

        End If
    End Sub


End Class
