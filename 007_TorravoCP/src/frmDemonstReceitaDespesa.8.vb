' Builds a spreadsheet report that places current revenue and current expense accounts side by
' side on the same rows. ReceitaCorrente writes one revenue row per call and shares row, counter
' and running-total fields with DespesaCorrente, which it calls on that same row. When option 0 is
' selected, it reads a revenue-correction recordset in step with the main recordset.
' funPodeImprimir checks the inputs before the report is produced.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    Private Sub ReceitaCorrente()
        On Error GoTo trata
        locVlTemporario = 0
        ' An empty locCatReceita marks the first call. That call writes the header row, merges
        ' columns 3–4 and 7–8 only when percentages are off, borders columns 1–8 and moves to the
        ' next row. It also records the expense category if the expense recordset is open.
        If locCatReceita = "" Then
            locCatReceita = snpRelatorio("cdCategoriaNivel1").Value

            modSUEXCEL.supXLSImprimeCelula("Receitas Correntes", locLinhaXLS, 1)
            modSUEXCEL.supXLSImprimeCelula("Despesas Correntes", locLinhaXLS, 5)

            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If
            modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)
            modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
            If locSnpDespesa = True Then
                locCatDespesa = snpDespesa("cdCategoriaNivel1").Value
            End If
        End If
        locContaReceita += 1
        ' When idContaRedutora is 2, the label is a deduction line whose fund name depends on the
        ' movement year. Otherwise the label is the category description cut to 25 characters, or
        ' an invalid-category text if the lookup returns empty.
        If snpRelatorio("idContaRedutora").Value = 2 Then
            If Year(glbDtMovimento) < 2007 Then
                modSUEXCEL.supXLSImprimeCelula(" (-) Dedução para o FUNDEF", locLinhaXLS, 1)
            Else
                modSUEXCEL.supXLSImprimeCelula(" (-) Dedução para o FUNDEB", locLinhaXLS, 1)
            End If
        Else
            locdsCatEconomica = funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value, snpRelatorio("cdCategoriaNivel2").Value, 0, 0, 0, 0, 0, 0)
            If locdsCatEconomica = "" Then
                modSUEXCEL.supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 1)
            Else
                modSUEXCEL.supXLSImprimeCelula(" " & Mid(locdsCatEconomica, 1, 25), locLinhaXLS, 1)
            End If
        End If
        ' A null revenue value counts as 0.
        locVlTemporario = If(IsNull(snpRelatorio("vlReceita").Value), 0, snpRelatorio("vlReceita").Value)
        If optOpcao(0).Value Then 'Parcial
            ' The correction cursor advances only when its level-1 and level-2 categories and its
            ' reducer flag match the current row, so both recordsets must come in the same order.
            ' Example: vlReceita 1000 and vlCorrecao 50 give 950 in deduction mode or for a flag
            ' other than 2, and 1050 for flag 2 without deduction mode.
            If Not snpReceitaCorrecao.EOF Then
                If snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value = snpReceitaCorrecao("cdCategoriaNivel1").Value & snpReceitaCorrecao("cdCategoriaNivel2").Value And snpRelatorio("idContaRedutora").Value = snpReceitaCorrecao("idContaRedutora").Value Then
                    If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                        locVlTemporario -= If(IsNull(snpReceitaCorrecao("vlCorrecao").Value), 0, snpReceitaCorrecao("vlCorrecao").Value)
                    ElseIf snpReceitaCorrecao("idContaRedutora").Value = 2 Then
                        locVlTemporario += If(IsNull(snpReceitaCorrecao("vlCorrecao").Value), 0, snpReceitaCorrecao("vlCorrecao").Value)
                    Else
                        locVlTemporario -= If(IsNull(snpReceitaCorrecao("vlCorrecao").Value), 0, snpReceitaCorrecao("vlCorrecao").Value)
                    End If
                    snpReceitaCorrecao.MoveNext()
                End If
            End If
        End If
        SubImprimeCelulaNumericoDecimal(locLinhaXLS, 2, locVlTemporario)
        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The share is a percentage of the report total, so 250 of 1000 prints 25. A zero
            ' total prints 0 instead of dividing.
            If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, (locVlTemporario / locTotalReceita) * 100)
            Else
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
            End If
        End If
        ' The running total appears in column 3 only on the last current-revenue account, when the
        ' counter reaches locReceitaCorrente.
        locVlReceita += locVlTemporario
        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            If locContaReceita = locReceitaCorrente Then
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlReceita)
            End If
        End If
        ' In the first branch an expense row is written only while expense records remain and the
        ' current one has Tipo 3. In the other branch it is written whenever fewer expense
        ' accounts have been printed than locDespesaCorrente.
        If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = VBRUN.CheckBoxConstants.vbChecked) Then
            If locContaDespesa < locDespesaCorrente And snpDespesa.EOF = False Then
                If snpDespesa("Tipo").Value = 3 Then
                    DespesaCorrente()
                End If
            End If
        Else
            If locContaDespesa < locDespesaCorrente Then
                DespesaCorrente()
            End If
        End If
        Exit Sub
' Shows the translated error, and the line number when Erl is nonzero.
trata:
        supSMsgBox("O seguinte erro aconteceu na Sub: ReceitaCorrente" & vbNewLine & vbNewLine & vbNewLine & _
                  supRetornaErroTraduzido(Err, True) & IIf(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)
    End Sub

    Private Function funPodeImprimir() As Boolean
        Dim ls As String

        ' Option 2 needs both the initial and the final month, option 1 needs only the final
        ' month, and option 0 needs neither.
        If optOpcao(2).Value Then
            If Not supCampoPreenchido(mskdtMesInicial) Then
                Return False
            End If

            If Not supCampoPreenchido(mskdtMesFinal) Then
                Return False
            End If
        End If

        If optOpcao(1).Value Then
            If Not supCampoPreenchido(mskdtMesFinal) Then
                Return False
            End If
        End If

        Dim lcErro As String = Nothing
        If fugExisteMovimentacaoNaturezaDesativada(lcErro) = True Then
            supSMsgBox(lcErro, vbInformation)
            Return False
        End If

        Dim lcCdUg = CShort(Val(mskcdUG.Text))

        ' Option 0 passes month 0 to the monthly-closing check, and the other options pass the
        ' final month.
        Dim lcMesInicial = CShort(If(optOpcao(0).Value = True, 0, Val(Me.mskdtMesFinal.Text)))
        Dim lcAtribuiuIntraSiafi = False

        ls = ""

        If Not fugEncerramentoMensalPodeEmitirRelatorio(lcCdUg, lcMesInicial, lcAtribuiuIntraSiafi, ls, False, False) Then
            Return False
        End If

        Return True
    End Function

End Class
