' Writes the expense side of a revenue and expense statement into an Excel sheet, one snpDespesa
' row per call. Each routine prints the row's economic category description in column 5 and its
' value in column 6. When the first option is selected, it subtracts a matching amount from
' snpDespesaCorrecao, which moves forward in step with snpDespesa. The routines share form-level
' state: the output row locLinhaXLS, the running total locVlDespesa, the row counter
' locContaDespesa and the flag locSnpDespesa, which each routine clears when snpDespesa reaches
' EOF. Group totals go to column 7 once the counter reaches the expected row count. With
' chkPercentual checked, column 8 shows each value as a percentage of locTotalReceita instead.
Imports System.Data.SqlClient
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm



    ''' <summary>
    ''' Handles one capital expense row per call. It first prints the capital section headings if
    ''' the statement is switching over from the current section.
    ''' </summary>
    Private Sub DespesaCapital()

        On Error GoTo TrataErro

        ' **** 23/02/2007: Inclusão das Intras junto com suas Despesas Primarias de Capital ***

        If Year(glbDtMovimento) >= 2007 And chkIntra.Value = 1 Then
            ' Runs only while the revenue side is on category 1 or 7 and the expense side is still
            ' on 3. TotalCorrente is called before the counters and totals are zeroed below.
            If ((locCatReceita = "1" Or locCatReceita = "7") And locCatDespesa = "3") Then

                Call TotalCorrente()

                ' Zeroing here starts fresh capital totals, so the current-section sums do not
                ' carry into the capital total.
                locVlReceita = 0
                locVlDespesa = 0
                locContaReceita = 0
                locContaDespesa = 0

                Call supXLSImprimeCelula("Receitas de Capital", locLinhaXLS, 1, , , , , , , , , , , 0)
                Call supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 5, , , , , , , , , , , 0)

                If chkPercentual.Value = 0 Then
                    ' Without percentages, columns 3-4 and 7-8 of the heading row are merged.
                    Call supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    Call supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If

                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)
                Call supXLSPulaLinha(1, locLinhaXLS)

                locImprimeTotCapital = True
                ' Storing the current row's category stops the heading condition above from
                ' matching again, so the headings print only once.
                locCatDespesa = snpDespesa("cdCategoriaNivel1").Value
            End If
        End If

        If Not snpDespesa.EOF Then
            ' Only category 4 rows are printed and counted, but the row is still advanced below
            ' whatever its category.
            If snpDespesa("cdCategoriaNivel1").Value = 4 Then
                locContaDespesa += 1
                locdsCatEconomica = funBuscaCatEconomica(snpDespesa.Campos("cdCategoriaNivel1").Value, snpDespesa.Campos("cdCategoriaNivel2").Value, 0, 0, 0, 0, 0, 0)

                ' An empty lookup result prints a placeholder; otherwise the description is cut to
                ' its first 25 characters.
                If locdsCatEconomica = "" Then
                    Call supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 5)
                Else
                    Call supXLSImprimeCelula(" " & Mid(locdsCatEconomica, 1, 25), locLinhaXLS, 5)
                End If

                ' A null value counts as zero.
                locVlTemporario = If(IsNull(snpDespesa("vlDespesa").Value), 0, snpDespesa("vlDespesa").Value)

                If optOpcao(0).Value = True Then


                    ' The correction recordset works like a merge join. It moves only when its
                    ' concatenated key equals this row's key; for example, categories 4 and 4 give
                    ' the key "44". Both recordsets must therefore come in the same key order, or
                    ' corrections are passed over.
                    If Not snpDespesaCorrecao.EOF Then
                        If snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value = snpDespesaCorrecao("cdCategoriaNivel1").Value & snpDespesaCorrecao("cdCategoriaNivel2").Value Then

                            ' Example: a vlDespesa of 1000 with a vlCorrecao of 150 prints 850.
                            locVlTemporario = locVlTemporario - If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)

                            snpDespesaCorrecao.MoveNext()

                        End If
                    End If
                End If

                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 6, locVlTemporario)

                If chkPercentual.Value = 1 Then
                    ' A zero value or a zero revenue total prints 0, which also avoids dividing by
                    ' zero. For example, 250 against a revenue total of 1000 prints 25.
                    If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, ((locVlTemporario / locTotalReceita) * 100))
                    Else
                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                    End If
                End If

                locVlDespesa = locVlDespesa + locVlTemporario

                If chkPercentual.Value = 0 Then
                    ' The running total is printed on the row whose count equals the expected
                    ' number of capital rows, e.g. the third row when locDespesaCapital is 3.
                    If locContaDespesa = locDespesaCapital Then
                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)
                    End If
                End If
            End If

            snpDespesa.MoveNext()
        End If

        ' Clearing locSnpDespesa marks the expense rows as used up; the closing step below reads
        ' this flag.
        If snpDespesa.EOF Then
            locSnpDespesa = False
        End If


        If chkPercentual.Value = 0 Then

            ' The closing totals apply only without percentages and only under this year, UG and
            ' intra condition.
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1) Then

                If locSnpDespesa = False Then
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, CDec(locVlDespesa))
                ElseIf locContaDespesa = locDespesaCapital - 1 Or (locSnpDespesa And snpDespesa.Campos("Tipo").Value = 6) Then
                    If Not snpDespesa.EOF Then
                        If snpDespesa.Campos("Tipo").Value = 6 Then
                            Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, CDec(locVlDespesa))
                        End If
                    End If
                End If

            End If

        End If

        Exit Sub

' Any error lands here and shows the translated message, plus the failing line from Erl when one
' is known. It then leaves the sub, so snpDespesa may stay on the same row.
TrataErro:
        Call supSMsgBox("O seguinte erro aconteceu na Sub: DespesaCapital" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)

    End Sub
    ''' <summary>
    ''' Handles rows the same way as DespesaCapital, but only category 4 rows with Tipo 6, with no
    ''' heading logic, and with their sum also kept in locTotalDesCapIntra.
    ''' </summary>
    Private Sub DespesaCapitalIntra()

        On Error GoTo TrataErro


        If Not snpDespesa.EOF Then
            If snpDespesa("cdCategoriaNivel1").Value = 4 And snpDespesa("Tipo").Value = 6 Then
                locContaDespesa += 1
                locdsCatEconomica = funBuscaCatEconomica(snpDespesa.Campos("cdCategoriaNivel1").Value, snpDespesa.Campos("cdCategoriaNivel2").Value, 0, 0, 0, 0, 0, 0)

                If locdsCatEconomica = "" Then
                    Call supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 5)
                Else
                    Call supXLSImprimeCelula(" " & Mid(locdsCatEconomica, 1, 25), locLinhaXLS, 5)
                End If

                locVlTemporario = If(IsNull(snpDespesa("vlDespesa").Value), 0, snpDespesa("vlDespesa").Value)

                If optOpcao(0).Value = True Then
                    If Not snpDespesaCorrecao.EOF Then
                        ' Under the year, UG and intra condition, the correction key also includes
                        ' Tipo, so rows of the same category but a different Tipo do not match.
                        ' Otherwise, only the two category levels are compared.
                        If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1) Then

                            If ((snpDespesa("Tipo").Value & snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value) = (snpDespesaCorrecao("Tipo").Value & snpDespesaCorrecao("cdCategoriaNivel1").Value & snpDespesaCorrecao("cdCategoriaNivel2").Value)) Then

                                locVlTemporario = locVlTemporario - If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)

                                snpDespesaCorrecao.MoveNext()

                            End If

                        Else

                            If snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value = snpDespesaCorrecao("cdCategoriaNivel1").Value & snpDespesaCorrecao("cdCategoriaNivel2").Value Then

                                locVlTemporario = locVlTemporario - If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)

                                snpDespesaCorrecao.MoveNext()

                            End If
                        End If

                    End If
                End If

                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 6, locVlTemporario)

                If chkPercentual.Value = 1 Then
                    If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, ((locVlTemporario / locTotalReceita) * 100))
                    Else
                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                    End If
                End If

                locVlDespesa = locVlDespesa + locVlTemporario
                ' locVlDespesa still grows as well, so the overall total includes these rows,
                ' while column 7 below shows only the intra sum.
                locTotalDesCapIntra = locTotalDesCapIntra + locVlTemporario

                If chkPercentual.Value = 0 Then
                    If locContaDespesa = locDespesaCapital Then
                        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDesCapIntra)
                    End If
                End If

            End If
            snpDespesa.MoveNext()
        End If

        If snpDespesa.EOF Then
            locSnpDespesa = False
        End If


        Exit Sub

TrataErro:
        Call supSMsgBox("O seguinte erro aconteceu na Sub: DespesaCapitalIntra" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)

    End Sub
    ''' <summary>
    ''' Handles one current expense row per call. Unlike the capital routines, it reads snpDespesa
    ''' without an EOF check, so a row must be available on entry.
    ''' </summary>
    Private Sub DespesaCorrente()

        On Error GoTo TrataErro


        ' An empty revenue category together with expense category "99" marks the first call.
        ' Storing the real category afterwards stops the headings from printing again.
        If locCatReceita = "" And locCatDespesa = "99" Then

            Call supXLSImprimeCelula("Receitas Correntes", locLinhaXLS, 1)
            Call supXLSImprimeCelula("Despesas Correntes", locLinhaXLS, 5)

            If locSnpDespesa = True Then
                locCatDespesa = snpDespesa("cdCategoriaNivel1").Value
            End If

        End If

        locContaDespesa += 1

        locdsCatEconomica = funBuscaCatEconomica(snpDespesa("cdCategoriaNivel1").Value, snpDespesa("cdCategoriaNivel2").Value, 0, 0, 0, 0, 0, 0)

        If locdsCatEconomica = "" Then
            Call supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 5)
        Else
            Call supXLSImprimeCelula(" " & Mid(locdsCatEconomica, 1, 25), locLinhaXLS, 5)
        End If

        locVlTemporario = If(IsNull(snpDespesa("vlDespesa").Value), 0, snpDespesa("vlDespesa").Value)

        If optOpcao(0).Value = True Then
            If Not snpDespesaCorrecao.EOF Then
                If snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value = snpDespesaCorrecao("cdCategoriaNivel1").Value & snpDespesaCorrecao("cdCategoriaNivel2").Value Then

                    locVlTemporario = locVlTemporario - If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)

                    snpDespesaCorrecao.MoveNext()

                End If
            End If
        End If

        Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 6, locVlTemporario)

        If chkPercentual.Value = 1 Then
            If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, ((locVlTemporario / locTotalReceita) * 100))
            Else
                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
            End If
        End If

        locVlDespesa = locVlDespesa + locVlTemporario

        If chkPercentual.Value = 0 Then
            ' Example: with locDespesaCorrente at 4, the sum of the four rows appears on the
            ' fourth row.
            If locContaDespesa = locDespesaCorrente Then
                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)
            End If
        End If

        snpDespesa.MoveNext()

        If snpDespesa.EOF Then
            locSnpDespesa = False
        End If

        If chkPercentual.Value = 0 Then

            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1) Then

                If locSnpDespesa = False Then
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, CDec(locVlDespesa))
                ElseIf locContaDespesa = locDespesaCorrente - 1 Then
                    If Not snpDespesa.EOF Then
                        If snpDespesa.Campos("Tipo").Value = 4 Then
                            Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, CDec(locVlDespesa))
                        End If
                    End If

                End If

            End If

        End If

        Exit Sub

TrataErro:
        Call supSMsgBox("O seguinte erro aconteceu na Sub: DespesaCorrente" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)

    End Sub
End Class
