' Validates the fields of a receipts-and-expenses statement form as focus leaves them, and writes
' capital-receipt rows into a spreadsheet. The option buttons show or hide the period frame and
' seed default months, and PeriodoPorExtenso turns the month range into a caption. ReceitaCapital
' is driven one snpRelatorio row at a time and shares form-level state with TotalCorrente and
' DespesaCapital: the sheet row locLinhaXLS, running totals, row counters and the current
' category. It also reads snpReceitaCorrecao and snpDespesa, moving only the correction recordset
' forward here.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

#Region "Controles"

    ''' <summary>
    ''' Opens the management-unit group lookup with every group type allowed, and the lookup fills
    ''' mskcdUG directly.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Try

            clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so the form stays usable after a
            ' failed lookup; the line number is added only when Erl() is nonzero.
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_ClickButton" & _
                                    vbCrLf & vbCrLf & vbCrLf & _
                                    supRetornaErroTraduzido(Err, True) & _
                                    IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Try

            ' A unit that fails validation ends the handler here, so neither the Intra checkbox
            ' nor the user permission is evaluated for it.
            If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = False Then Exit Sub

            ' Both conditions are always evaluated. With a movement year of 2008 and unit 9001 the
            ' Intra box is checked and shown; with unit 150, or a movement year of 2006, it is
            ' cleared and hidden.
            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                chkIntra.Value = VBRUN.CheckBoxConstants.vbChecked
                chkIntra.Visible = True
            Else
                chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked
                chkIntra.Visible = False
            End If


            'criando condição para perminssão de UG de acordo com a nova implementação (usuarioUG) - 08/08/2011
            If glbPermissaoUG <> 9999 Then
                ' Any glbPermissaoUG value other than 9999 must equal the typed unit number;
                ' otherwise the user is warned and sent back to the field.
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbOKOnly + vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_LostFocus" & _
                                    vbCrLf & vbCrLf & vbCrLf & _
                                    supRetornaErroTraduzido(Err, True) & _
                                    IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave
        Try

            ' Validation runs before the text is reassigned, and a failed check skips the caption
            ' update too.
            If supValidaCampo(mskdtMesFinal) = False Then Exit Sub

            mskdtMesFinal.Text = mskdtMesFinal.Text

            ' The 1–12 range is enforced only for options 1 and 2; under any other option any
            ' value passes and only the caption is rebuilt. For example, "13" is rejected with
            ' M1604 while option 2 is selected.
            If optOpcao(1).Value = True Or optOpcao(2).Value = True Then

                If supCampoPreenchido(mskdtMesFinal) = False Then Exit Sub

                If Val(mskdtMesFinal.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If
            End If

            ' Reached only after the checks pass, so the caption always reflects an accepted final
            ' month.
            PeriodoPorExtenso()

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskdtMesFinal_LostFocus" & _
                                    vbCrLf & vbCrLf & vbCrLf & _
                                    supRetornaErroTraduzido(Err, True) & _
                                    IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave
        Try

            ' Unlike the final month, leaving this field does not rebuild the period caption; it
            ' changes only when the final month loses focus or an option is chosen.
            mskdtMesInicial.Text = mskdtMesInicial.Text

            If supValidaCampo(mskdtMesInicial) = False Then Exit Sub

            If supCampoPreenchido(mskdtMesInicial) = False Then Exit Sub

            If Val(mskdtMesInicial.Text) > 12 Then
                supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtMesInicial)
                Exit Sub
            End If

            ' The month is padded to two digits, for example 3 becoming "03", before being
            ' compared with locMesMvto; a start month after the movement month is refused with
            ' M1626.
            If VB6Methods.Format6(Val(mskdtMesInicial.Text), "00", 0, 0) > locMesMvto Then
                supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtMesInicial)
                Exit Sub
            End If


        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskdtMesInicial_LostFocus" & _
                                    vbCrLf & vbCrLf & vbCrLf & _
                                    supRetornaErroTraduzido(Err, True) & _
                                    IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        Try

            If supValidaCampo(mskNrPaginaInicial) = False Then Exit Sub

            ' Only validity and presence are checked; no range is imposed on the starting page
            ' number.
            If supCampoPreenchido(mskNrPaginaInicial) = False Then Exit Sub

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskNrPaginaInicial_LostFocus" & _
                        vbCrLf & vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(Err, True) & _
                        IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Options 1 and 2 show the period frame; any other option hides it without clearing the
    ''' months. Option 1 locks the start month and option 2 leaves both months editable.
    ''' </summary>
    Private Sub optOpcao_Click(ByRef index As Short)
        Try

            If optOpcao(1).Value = True Or optOpcao(2).Value = True Then
                fraPeriodo.Visible = True
                mskdtMesInicial.Enabled = True
                SpndtMesInicial.Enabled = True

                ' An empty caption marks a period that was never set, so defaults are applied only
                ' once. With a movement date in May the range becomes 1 to 5, captioned "Meses 1-5
                ' de" plus the year, and a range already typed is kept when options change.
                If lblDsMesExtenso.Caption = "" Then
                    mskdtMesInicial.Text = "1"
                    mskdtMesFinal.Text = Month(glbDtMovimento)
                    PeriodoPorExtenso()
                End If

                If optOpcao(1).Value = True Then
                    mskdtMesInicial.Enabled = False
                    SpndtMesInicial.Enabled = False
                End If
            Else
                fraPeriodo.Visible = False
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: optOpcao_Click" & _
                        vbCrLf & vbCrLf & _
                        "Parâmetro(s) da Sub:" & vbCrLf & _
                        "Index = " & index & vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(Err, True) & _
                        IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Repeats the click logic after validating the option that lost focus; both routines must be
    ''' changed together to keep the frame state consistent.
    ''' </summary>
    Private Sub optOpcao_Leave(ByRef index As Short)
        Try

            If Not supValidaCampo(optOpcao(index)) Then Exit Sub

            If optOpcao(1).Value = True Or optOpcao(2).Value = True Then
                fraPeriodo.Visible = True
                mskdtMesInicial.Enabled = True
                SpndtMesInicial.Enabled = True

                If lblDsMesExtenso.Caption = "" Then
                    mskdtMesInicial.Text = "1"
                    mskdtMesFinal.Text = Month(glbDtMovimento)
                    PeriodoPorExtenso()
                End If

                If optOpcao(1).Value = True Then
                    mskdtMesInicial.Enabled = False
                    SpndtMesInicial.Enabled = False
                End If
            Else
                fraPeriodo.Visible = False
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: optOpcao_LostFocus" & _
                        vbCrLf & vbCrLf & _
                        "Parâmetro(s) da Sub:" & vbCrLf & _
                        "Index = " & index & vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(Err, True) & _
                        IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region "Sub's e Funções"

    ''' <summary>
    ''' The order of tests matters: equal months are checked first, so 3 to 3 yields the month name,
    ''' and 1 to 12 is tested before the quarters. For example, 4 to 6 gives "2º Trimestre", while 2
    ''' to 5 falls to "Meses 2-5". The fallback copies the field text as typed, and the year always
    ''' comes from glbDtMovimento.
    ''' </summary>
    Private Sub PeriodoPorExtenso()
        Try
            If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
                lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)

            ElseIf Val(mskdtMesInicial.Text) = 1 And _
                   Val(mskdtMesFinal.Text) = 12 Then

                lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)

            ElseIf Val(mskdtMesInicial.Text) = 1 And _
                   Val(mskdtMesFinal.Text) = 3 Then

                lblDsMesExtenso.Caption = "1º Trimestre de " & Year(glbDtMovimento)

            ElseIf Val(mskdtMesInicial.Text) = 4 And _
                   Val(mskdtMesFinal.Text) = 6 Then

                lblDsMesExtenso.Caption = "2º Trimestre de " & Year(glbDtMovimento)

            ElseIf Val(mskdtMesInicial.Text) = 7 And _
                   Val(mskdtMesFinal.Text) = 9 Then

                lblDsMesExtenso.Caption = "3º Trimestre de " & Year(glbDtMovimento)

            ElseIf Val(mskdtMesInicial.Text) = 10 And _
                   Val(mskdtMesFinal.Text) = 12 Then

                lblDsMesExtenso.Caption = "4º Trimestre de " & Year(glbDtMovimento)

            Else
                lblDsMesExtenso.Caption = "Meses " & mskdtMesInicial.Text & "-" & mskdtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: PeriodoPorExtenso" & _
                                    vbCrLf & vbCrLf & vbCrLf & _
                                    supRetornaErroTraduzido(Err, True) & _
                                    IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' On the first row of a new level-1 category, the previous section is closed with
    ''' TotalCorrente, then the totals and counters are reset and the capital headings are printed
    ''' on the same sheet row. After that the current receipt row is always printed.
    ''' </summary>
    Private Sub ReceitaCapital()
        Try
            'Verifica se categoria econômica não e igual a 4Receita de capital
            'Se nao for imprimien o total e o titulo das despesas
            'e as despesas de capital

            If locCatReceita <> snpRelatorio("cdCategoriaNivel1").Value Then
                ' Called before the running values are zeroed, so it still sees what was
                ' accumulated for the earlier category.
                Call TotalCorrente()

                locVlReceita = 0
                locVlDespesa = 0

                locContaReceita = 0
                locContaDespesa = 0

                locCatReceita = snpRelatorio("cdCategoriaNivel1").Value

                supXLSImprimeCelula("Receitas de Capital", locLinhaXLS, 1, "E", 0)
                supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 5, "E", 0)

                If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    ' Without a percentage column, columns 3–4 and 7–8 are merged on the heading
                    ' row.
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3)
                supXLSPulaLinha(1, locLinhaXLS)

                locImprimeTotCapital = True

                ' When the expense recordset is available, its current category is recorded
                ' alongside the receipt category.
                If locSnpDespesa = True Then
                    locCatDespesa = snpDespesa("cdCategoriaNivel1").Value
                End If
            End If
            locContaReceita += 1

            ' The description comes from the level-1 and level-2 codes and is cut to 25
            ' characters; an empty result prints a fixed invalid-category text instead.
            locdsCatEconomica = funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value, snpRelatorio("cdCategoriaNivel2").Value, 0, 0, 0, 0, 0, 0)
            If locdsCatEconomica = "" Then
                supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 1)
            Else
                supXLSImprimeCelula(" " & Mid(locdsCatEconomica, 1, 25), locLinhaXLS, 1)
            End If

            'Para o cálculo da estimativa da receita, caso a opção seja correção,
            'deve subtrair o valor correção do vlTemporario para determinar a base.

            locVlTemporario = CDec(IIf(IsNull(snpRelatorio("vlReceita").Value), 0, snpRelatorio("vlReceita").Value))

            ' Under option 0 a matching correction is subtracted, and the correction recordset
            ' advances only on a match. It must therefore be ordered like snpRelatorio. For
            ' example, vlReceita 1000 with vlCorrecao 150 prints 850.
            If optOpcao(0).Value = True Then
                If Not (snpReceitaCorrecao.EOF) Then
                    If (snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value) = (snpReceitaCorrecao("cdCategoriaNivel1").Value & snpReceitaCorrecao("cdCategoriaNivel2").Value) Then

                        locVlTemporario -= CDec(IIf(IsNull(snpReceitaCorrecao("vlCorrecao").Value), 0, snpReceitaCorrecao("vlCorrecao").Value))
                        snpReceitaCorrecao.MoveNext()
                    End If
                End If
            End If

            Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 2, locVlTemporario)

            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then

                If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                    ' The share of the overall receipt total goes in column 4; for example, 850 of
                    ' 3400 prints 25. A zero value or zero total prints 0, which avoids a division
                    ' by zero.
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, locVlTemporario / locTotalReceita * 100)
                Else
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
                End If
            End If
            locVlReceita += locVlTemporario

            'Caso a variável Locaçao Ctareceita atingiu o contador da Receita Capital
            'e o CharView nao esta marcado imprime o total
            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                ' The section total is written only on the row where the counter reaches
                ' locReceitaCapital. With three capital receipts, column 3 of the third row holds
                ' their sum.
                If locContaReceita = locReceitaCapital Then
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlReceita)
                End If
            End If

            ' From 2007 on, for units below 9000 or with Intra checked, an expense is printed
            ' beside the receipt only if snpDespesa is not at its end and its current row has Tipo
            ' 5. Otherwise one pending capital expense is printed per receipt until
            ' locDespesaCapital is reached.
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = VBRUN.CheckBoxConstants.vbChecked) Then
                If locContaDespesa < locDespesaCapital Then
                    If Not (snpDespesa.EOF) Then
                        If snpDespesa("Tipo").Value = 5 Then
                            Call DespesaCapital()
                        End If
                    End If
                End If
            Else
                If locContaDespesa < locDespesaCapital Then
                    Call DespesaCapital()
                End If
            End If


        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: ReceitaCapital" & _
                        vbCrLf & vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(Err, True) & _
                        IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

End Class
