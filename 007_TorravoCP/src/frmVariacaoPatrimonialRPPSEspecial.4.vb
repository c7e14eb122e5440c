' Validates the report's filter fields as the user leaves each one, and writes revenue rows into a
' spreadsheet report. ReceitaCorrente, ReceitaCapital and ReceitaCapitalIntra each handle the
' current row of the snpReceita recordset. Each prints a category heading when the category starts
' or changes, prints the row's description and its value divided by locValor, and adds the value
' to running totals. They share form-level state (locCatReceita, locImprimiuDedutora,
' locVlDeducao, locLinhaXLS and the sums), so they depend on being called once per record, in
' record order. When revenue deductions are enabled, each one peeks at the next record to insert a
' subtotal and a deduction heading before a category's first deduction row, then steps back to the
' current record.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm


#Region " Variáveis Locais "

#End Region

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' The unit code is checked against all unit group types; the result of the check is not
        ' used here.
        clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)

    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave

        mskdtMesFinal.Text = mskdtMesFinal.Text

        ' The month checks run only when both supValidaCampo and supCampoPreenchido return true
        ' for the field.
        If supValidaCampo(mskdtMesFinal) Then
            If supCampoPreenchido(mskdtMesFinal) Then
                ' Val turns the typed text into a number, so "13" fails here: M1624 is shown,
                ' focus goes back to the field, and the period label is left unchanged.
                If Val(mskdtMesFinal.Text) > 12 Then
                    Call supSMsgBox("M1624 - Mês Inválido!", vbInformation)
                    Call supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                Else
                    ' Only a non-zero end month is compared with the start month. For example,
                    ' start 5 and end 3 is rejected, but start 5 and end 0 passes.
                    If Val(mskdtMesFinal.Text) <> 0 Then ' 0 significa todos os meses de um exercício
                        If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                            Call supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", vbExclamation)
                            Call supVoltaCampo(mskdtMesFinal)
                            Exit Sub
                        End If
                    End If
                End If

                ' The period label is rebuilt only here, from both month fields as they now stand,
                ' so it is refreshed only when the end month is left and passes its checks.
                lblDsMesExtenso.Caption = funPeriodoExtenso(Val(mskdtMesInicial.Text), Val(mskdtMesFinal.Text), "de")
            End If
        End If

    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        mskdtMesInicial.Text = mskdtMesInicial.Text
        If supValidaCampo(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesInicial) Then
                ' A start month above 12 is rejected with the same rollback as the end month, but
                ' with an exclamation icon instead of an information icon.
                If Val(mskdtMesInicial.Text) > 12 Then
                    Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    Call supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                ElseIf Val(mskdtMesInicial.Text) > Month(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    Call supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation)
                    Call supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If
            End If
        End If

    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

        ' The page number only goes through the common validation; a filled value triggers nothing
        ' further.
        If supValidaCampo(mskNrPaginaInicial) Then
            If supCampoPreenchido(mskNrPaginaInicial) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one capital-revenue row of the recordset. The heading and deduction state are reset
    ''' only when Nivel1 differs from the category last seen in locCatReceita.
    ''' </summary>
    Private Sub ReceitaCapital()

        ' (+) Receitas Correntes

        ' (+) Outras Receitas de Capital
        ' (-) Dedução
        If locCatReceita <> CStr(snpReceita!Nivel1.Value) Then
            locCatReceita = snpReceita!Nivel1.Value
            Call supXLSImprimeCelula("Receitas de Capital", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 1)
            Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
            ' Pula linha
            Call supXLSPulaLinha(1, locLinhaXLS)

            ' Resetting the flag lets the "(-)Dedução das Receitas" heading appear once per
            ' category.
            locImprimiuDedutora = False
            locVlDeducao = 0
        End If

        '* *************************************************************************************
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And snpReceita!Nivel2.Value > 500 Then
            'Monta Linha para Impressão em Excel
            Call supXLSImprimeCelula(funBuscaDedutora(snpReceita!Nivel2.Value), locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 3)
            ' A row is treated as a deduction only when deductions are enabled and Nivel2 exceeds
            ' 500. Its label comes from funBuscaDedutora, and its value is accumulated in
            ' locVlDeducao.
            locVlDeducao = locVlDeducao + snpReceita!vlReceita.Value
        Else
            ' For other rows, the economic category description is cut to its first 26 characters.
            Call supXLSImprimeCelula(Mid(funBuscaCatEconomica(snpReceita!Nivel1.Value, snpReceita!Nivel2.Value, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False), 1, 26), locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 2)
        End If
        ' Values are scaled by locValor before printing, so locValor must be non-zero. For
        ' example, a value of 1500000 with locValor 1000 prints as 1500, formatted by locMascara
        ' in column 2.
        Call supXLSImprimeCelula(snpReceita!vlReceita.Value / locValor, locLinhaXLS, 2, "D", locFontexls, 0, "", 0, 0, "", locMascara, "", False, 0)
        Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)

        ' Both totals take every row, deduction rows included, because the additions sit outside
        ' the branch above.
        locTotalRecCapital = locTotalRecCapital + snpReceita!vlReceita.Value
        locSomaCap = locSomaCap + snpReceita!vlReceita.Value
        '* *************************************************************************************
        'Item Base 24/08/2005 - Tratamento de receitas dedutoras
        '*************************************************************************************
        ' Se módulo de patrimônio instalado, verifica existência de deduções de receitas
        '*************************************************************************************
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            ' Looks one record ahead so the subtotal can be closed before the first deduction row
            ' is printed.
            snpReceita.MoveNext()
            If Not snpReceita.EOF Then
                ' The subtotal and the deduction heading are written only when the next row is in
                ' the same category, is a deduction code, and the heading has not yet been printed
                ' for this category. At that point locSomaCap holds the rows summed so far.
                If CStr(snpReceita!Nivel1.Value) = locCatReceita And snpReceita!Nivel2.Value > 500 And Not locImprimiuDedutora Then
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    Call supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 1)
                    Call supXLSImprimeCelula(locSomaCap / locValor, locLinhaXLS, 2, "D", locFontexls, 0, "", 0, 0, "", locMascara, "", False, 0)
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)

                 
                    '* *************************************************************************************
                    ' Pula linha
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    Call supXLSImprimeCelula("(-)Dedução das Receitas", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 2)
                    locImprimiuDedutora = True
                  
                End If
            End If
            ' Steps back so the caller's cursor stays on the current record. This also runs when
            ' MoveNext reached EOF, which moves the cursor back onto the last record.
            snpReceita.MovePrevious()
        End If
        '*************************************************************************************
    End Sub

    ''' <summary>
    ''' Returns a character count for the given level. glbItemSelect is first reset to a mask: a
    ''' zero formatted with locMascaraContabil when SISTEMA_ENTRADA is "IAcetil", otherwise
    ''' glbMascaraContabil. Then funRetiraPonto is called once per level and the pieces it returns
    ''' are concatenated.
    ''' </summary>
    Function funBuscaNivel(ByVal parNivel As Integer) As Integer

        If SISTEMA_ENTRADA = "IAcetil" Then
            glbItemSelect = VB6Methods.Format6(0, locMascaraContabil, 0, 0)
        Else
            glbItemSelect = glbMascaraContabil
        End If
        ' The leading space is removed by Trim before measuring, so it never counts. With parNivel
        ' 0 the loop does not run and the result is 0.
        locTamanhoNivel = " "
        For locContador = 1 To parNivel
            locTamanhoNivel = locTamanhoNivel + funRetiraPonto()
        Next locContador
        funBuscaNivel = VB6Methods.Len6(Trim(locTamanhoNivel))

    End Function

    ''' <summary>
    ''' Same flow as ReceitaCapital for intra-budgetary capital revenue, but with its own heading
    ''' and its own totals (locTotalRecCapitalIntra, locSomaCapIntra).
    ''' </summary>
    Private Sub ReceitaCapitalIntra()
        ' (+) Receitas Correntes

        ' (+) Outras Receitas de Capital
        ' (-) Dedução
        If locCatReceita <> CStr(snpReceita!Nivel1.Value) Then
            ' The category change is detected through the same locCatReceita used by the other two
            ' writers.
            locCatReceita = snpReceita!Nivel1.Value
            ' Pula linha
            Call supXLSImprimeCelula("Receitas de Capital - Intra-orçamentárias", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 1)
            Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
            Call supXLSPulaLinha(1, locLinhaXLS)
            locImprimiuDedutora = False
            locVlDeducao = 0
        End If

        '* *************************************************************************************
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And snpReceita!Nivel2.Value > 500 Then
            'Monta Linha para Impressão em Excel
            Call supXLSImprimeCelula(funBuscaDedutora(snpReceita!Nivel2.Value), locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 3)
            locVlDeducao = locVlDeducao + snpReceita!vlReceita.Value
        Else
            ' Unlike the other two writers, the description is printed without truncation.
            Call supXLSImprimeCelula(funBuscaCatEconomica(snpReceita!Nivel1.Value, snpReceita!Nivel2.Value, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False), locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 2)
        End If

        Call supXLSImprimeCelula(snpReceita!vlReceita.Value / locValor, locLinhaXLS, 2, "D", locFontexls, 0, "", 0, 0, "", locMascara, "", False, 0)
        Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)

        locTotalRecCapitalIntra = locTotalRecCapitalIntra + snpReceita!vlReceita.Value
        locSomaCapIntra = locSomaCapIntra + snpReceita!vlReceita.Value
        '* *************************************************************************************
        'Item Base 24/08/2005 - Tratamento de receitas dedutoras
        '*************************************************************************************
        ' Se módulo de patrimônio instalado, verifica existência de deduções de receitas
        '*************************************************************************************
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            ' Looks ahead one record exactly as in ReceitaCapital, here using the intra subtotal.
            snpReceita.MoveNext()
            If Not snpReceita.EOF Then
                If CStr(snpReceita!Nivel1.Value) = locCatReceita And snpReceita!Nivel2.Value > 500 And Not locImprimiuDedutora Then
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    Call supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 1)
                    Call supXLSImprimeCelula(locSomaCapIntra / locValor, locLinhaXLS, 2, "D", locFontexls, 0, "", 0, 0, "", locMascara, "", False, 0)
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    '* *************************************************************************************
                    ' Pula linha
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    Call supXLSImprimeCelula("(-)Dedução das Receitas", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 2)
                    locImprimiuDedutora = True
                End If
            End If
            ' Restores the cursor to the current record, including after reaching EOF.
            snpReceita.MovePrevious()
        End If
        '*************************************************************************************
    End Sub

    ''' <summary>
    ''' Writes one current-revenue row. Unlike the capital writers, its heading is printed only
    ''' while locCatReceita is empty, so locCatReceita must be cleared before the first current row.
    ''' </summary>
    Private Sub ReceitaCorrente()

        ' (+) Receitas Correntes
        ' (+) Outras Receitas Correntes em 2004
        ' (+) Receita de Capital em 2004
        ' (-) Dedução
        If locCatReceita = "" Then
            ' Tratamento Categoria Novo RREO 20/02/2004
            locCatReceita = snpReceita!Nivel1.Value
            Call supXLSImprimeCelula("Receitas Correntes", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 1)
            Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
            ' Pula linha
            Call supXLSPulaLinha(1, locLinhaXLS)
            ' Deduction state is reset together with the heading, as in the capital writers.
            locImprimiuDedutora = False
            locVlDeducao = 0
        End If

        '* *************************************************************************************
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And snpReceita!Nivel2.Value > 500 Then
            'Monta Linha para Impressão em Excel
            Call supXLSImprimeCelula(funBuscaDedutora(snpReceita!Nivel2.Value), locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 3)
            locVlDeducao = locVlDeducao + snpReceita!vlReceita.Value
        Else
            ' Current-revenue descriptions are cut to their first 45 characters.
            Call supXLSImprimeCelula(Mid(funBuscaCatEconomica(snpReceita!Nivel1.Value, snpReceita!Nivel2.Value, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False), 1, 45), locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 2)
        End If
        Call supXLSImprimeCelula(snpReceita!vlReceita.Value / locValor, locLinhaXLS, 2, "D", locFontexls, 0, "", 0, 0, "", locMascara, "", False, 0)
        Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)

        ' Both totals include deduction rows, since the additions follow the branch above.
        locTotalRecCorrente = locTotalRecCorrente + snpReceita!vlReceita.Value
        locSomaCor = locSomaCor + snpReceita!vlReceita.Value
        '* *************************************************************************************
        'Item Base 24/08/2005 - Tratamento de receitas dedutoras
        '*************************************************************************************
        ' Se módulo de patrimônio instalado, verifica existência de deduções de receitas
        '*************************************************************************************
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            ' Looks ahead one record to place the locSomaCor subtotal before the first deduction
            ' row of the category.
            snpReceita.MoveNext()
            If Not snpReceita.EOF Then
                If CStr(snpReceita!Nivel1.Value) = locCatReceita And snpReceita!Nivel2.Value > 500 And Not locImprimiuDedutora Then
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    Call supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 1)
                    Call supXLSImprimeCelula(locSomaCor / locValor, locLinhaXLS, 2, "D", locFontexls, 0, "", 0, 0, "", locMascara, "", False, 0)
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    '* *************************************************************************************
                    ' Pula linha
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    Call supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, -4138, 0, 0, 0, 0, 0, 0)
                    Call supXLSImprimeCelula("(-)Dedução das Receitas", locLinhaXLS, 1, "E", locFontexls, 0, "", 0, 0, "", 0, "", False, 2)
                    locImprimiuDedutora = True
                End If
            End If
            ' Moves back so the caller's next MoveNext continues from the current record.
            snpReceita.MovePrevious()
        End If
        '*************************************************************************************
    End Sub

    ''' <summary>
    ''' Maps a deduction code to its printed label. Only the even codes 582 through 594 have labels;
    ''' any other code, such as 510, returns an empty string, so the description cell is left empty.
    ''' </summary>
    Private Function funBuscaDedutora(ByVal parCdNivel As Object) As String
    
        Dim locDsDedutora As String

        locDsDedutora = ""
        Select Case parCdNivel
            Case 582
                locDsDedutora = "Renúncia de Receitas"
            Case 584
                locDsDedutora = "Restituição de Receita"
            Case 586
                locDsDedutora = "Descontos Concedidos"
            Case 588
                locDsDedutora = "Compensações"
            Case 590
                locDsDedutora = "Outras Deduções"
            Case 592
                locDsDedutora = "Dedução para o FUNDEB"
            Case 594
                locDsDedutora = "Retificações"
        End Select

        Return locDsDedutora

    End Function

End Class
