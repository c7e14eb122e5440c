' Resets the filters and formats the lines of a comparative expense report. The spin handlers keep
' the month range and the level inside their limits. testa_se_tem_subNiveis starts from the
' current snpValores row and locCategoriaValores, a 12-digit category code. It looks ahead for
' deeper codes under the same organizational key, adds their amounts to the current row's, prints
' one line, then moves to the next row and rebuilds locCategoriaValores from it. Before printing
' it calls VerificaImpressaoLinhaEmBranco, which compares the code's significant length with the
' saved locNivelSav and locCategoriaSav to decide whether to print a blank separator line.
Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Restores default filters: months 1 through the month of glbDtMovimento, and organ, unit and
    ''' department set to the all-nines code that means every entry.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskdtMesInicial.Text = "1"
        mskDtMesFinal.Text = Month(glbDtMovimento)
        PeriodoPorExtenso()

        mskcdOrgao.Text = "99"
        ' The all-nines width follows the configured mask length: unit uses 2 or 3 digits;
        ' department uses 2, 3, or 4 for any other length.
        mskCdUnidade.Text = IIf(glbTamMascaraUnidade = 2, "99", "999")
        mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, "99", IIf(glbTamMascaraDepartamento = 3, "999", "9999"))

        mskcdOrgao.Description = "99 - Todos"
        mskCdUnidade.Description = IIf(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
        mskcdDepartamento.Description = _
        IIf(glbTamMascaraDepartamento = 2, "99 - Todos", IIf(glbTamMascaraDepartamento = 3, "999 - Todos", "9999 - Todos"))

        mskCdUnidade.Enabled = True
        If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
            locTodosDepartamentos = True
        End If

        locTodosOrgaos = True
        locTodasUnidades = True

        ' A permission value of 9999 selects the creation UG; any other value is used as the UG
        ' itself, padded to four digits.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The group record is read for the UG just chosen, so this must run after mskcdUG.Text is
        ' set.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        supVoltaCampo(mskdtMesInicial)

        fraOrgaoUnidade.Enabled = True

        mskcdNivel.Text = "4"
        sbbButtonBar.ButtonEnabled("Imprime") = True

        chkListaContasTitulo.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked

        ' Report code 91 and the titles are the defaults that go with this report.
        loccdRelatorio = 91
        locdsTitulo1 = "Anexo 11 - Comparativo da Despesa"
        locdsTitulo2 = ""
        mskNrPaginaInicial.Text = "1"

        chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
        chkIntra.Visible = False

    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled; any exception it raises is shown as a translated
    ''' critical message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Dim X As Exception

        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch X
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    ''' <summary>
    ''' Lowers the final month within 1..12, where any value above 12 snaps back to 12. If the final
    ''' month drops below the initial one, the initial one follows it, e.g. 3/3 becomes 2/2.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick
        If Val(mskDtMesFinal.Text) > 12 Then
            mskDtMesFinal.Text = 12
        ElseIf Val(mskDtMesFinal.Text) > 1 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
            If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If

        PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Raises the final month up to 12 and rewrites the period text.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
            If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Lowers the initial month; if it ends up above the final month, the final month is moved up
    ''' to match.
    ''' </summary>
    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick
        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = 12
        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
            If Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Raises the initial month up to 12, pushing the final month along so the range never inverts,
    ''' e.g. initial 5 and final 5 become 6 and 6.
    ''' </summary>
    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick
        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
            If Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub


    ''' <summary>
    ''' Down stops at 2, and any value above 7 is pulled back to 7.
    ''' </summary>
    Private Sub spnNivel_DownClick() Handles spnNivel.DownClick
        If Val(mskcdNivel.Text) > 7 Then
            mskcdNivel.Text = 7
        ElseIf Val(mskcdNivel.Text) > 2 Then
            mskcdNivel.Text = Val(mskcdNivel.Text) - 1
        End If
        supVoltaCampo(mskcdNivel)

    End Sub

    ''' <summary>
    ''' Up stops at 7.
    ''' </summary>
    Private Sub spnNivel_UpClick() Handles spnNivel.UpClick
        If Val(mskcdNivel.Text) < 7 Then
            mskcdNivel.Text = Val(mskcdNivel.Text) + 1
        End If
        supVoltaCampo(mskcdNivel)

    End Sub

    ''' <summary>
    ''' Prints one line for the current row, with its amounts plus those of any deeper category rows
    ''' that follow under the same organizational key, and leaves the cursor ready for the caller.
    ''' </summary>
    Private Sub testa_se_tem_subNiveis()
        Dim loccdOrgaoWk As String
        Dim loccdCOnta As String
        Dim loccdDespesaSecundaria As Integer

        locTemSubNiveis = 0
        locCategoria = locCategoriaValores
        ' Concatenated organizational key of the starting row; only following rows with the
        ' identical key count as sub-levels.
        loccdOrgaoWk = _
               snpValores.Item("cdOrgao").Value & _
                snpValores.Item("cdUnidade").Value & _
               snpValores.Item("cdDepartamento").Value & _
               snpValores.Item("cdFuncao").Value & _
               snpValores.Item("cdPrograma").Value & _
               snpValores.Item("cdSubprograma").Value & _
               snpValores.Item("cdDestino").Value & _
               snpValores.Item("cdProjetoAtividade").Value & _
               snpValores.Item("cdSubprojetoSubatividade").Value

        ' Finds how many leading digits of the code are significant by trimming "00" pairs from
        ' the right, e.g. "331900300000" gives 8, since positions 7-8 hold "30".
        locNivel = 12
        If Mid(locCategoria, 11, 2) = "00" Then
            locNivel = 10
            If Mid(locCategoria, 9, 2) = "00" Then
                locNivel = 8
                If Mid(locCategoria, 7, 2) = "00" Then
                    locNivel = 6
                    If Mid(locCategoria, 5, 2) = "00" Then
                        locNivel = 4
                        If Mid(locCategoria, 3, 2) = "00" Then
                            locNivel = 2
                            If Mid(locCategoria, 2, 1) = "0" Then
                                locNivel = 1
                            Else
                                locNivel = 0
                            End If
                        End If
                    End If
                End If
            End If
        End If

        loccdDespesaSecundaria = snpValores.Item("cdDespesaSecundaria").Value

        ' Saves the starting row's bookmark so the cursor can return to it after the look-ahead.
        ReDim Preserve locChavePrev(snpValores.Bookmark.LongLength - 1)
        Array.Copy(snpValores.Bookmark, locChavePrev, snpValores.Bookmark.LongLength)

        Do
            snpValores.MoveNext()

            If snpValores.EOF Then Exit Do

            ' Builds the 12-character code from the level fields, padding levels 3 to 7 to two
            ' digits so positions line up with locCategoriaValores.
            locCategoria = _
                snpValores.Item("Nivel1").Value & snpValores.Item("Nivel2").Value & _
                VBLibrary.VB6Methods.Format6(snpValores.Item("Nivel3").Value, "00", 0, 0) & _
                 VBLibrary.VB6Methods.Format6(snpValores.Item("Nivel4").Value, "00", 0, 0) & _
                  VBLibrary.VB6Methods.Format6(snpValores.Item("Nivel5").Value, "00", 0, 0) & _
                   VBLibrary.VB6Methods.Format6(snpValores.Item("Nivel6").Value, "00", 0, 0) & _
                    VBLibrary.VB6Methods.Format6(snpValores.Item("Nivel7").Value, "00", 0, 0)

            loccdCOnta = _
            snpValores.Item("cdOrgao").Value & _
                snpValores.Item("cdUnidade").Value & _
               snpValores.Item("cdDepartamento").Value & _
               snpValores.Item("cdFuncao").Value & _
               snpValores.Item("cdPrograma").Value & _
               snpValores.Item("cdSubprograma").Value & _
               snpValores.Item("cdDestino").Value & _
               snpValores.Item("cdProjetoAtividade").Value & _
               snpValores.Item("cdSubprojetoSubatividade").Value

            ' The scan ends at the first row whose prefix or organizational key differs, or at
            ' EOF.
            If Mid(locCategoria, 1, locNivel) = Mid(locCategoriaValores, 1, locNivel) And _
             loccdOrgaoWk = loccdCOnta Then

                ' Only rows with nonzero digits beyond the prefix, the deeper codes, are summed;
                ' rows with the same code are passed over.
                If Val(Mid(locCategoria, locNivel + 1, 12 - locNivel)) <> 0 Then
                    locVlOrcadoSubNivel = locVlOrcadoSubNivel + _
                    IIf(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value)

                    locVlEspecialSubNivel = locVlEspecialSubNivel + _
                    IIf(IsNull(snpValores.Item("ValorEspecial").Value), 0, snpValores.Item("ValorEspecial").Value)

                    ' Realized amounts are taken net of the secondary realized value, and nulls
                    ' count as zero. These totals add to whatever the sub-level fields already
                    ' hold; they are not zeroed here.
                    locVlRealizadoSubNivel = locVlRealizadoSubNivel + _
                    (IIf(IsNull(snpValores.Item("ValorRealizado").Value), 0, snpValores.Item("ValorRealizado").Value) _
                    - IIf(IsNull(snpValores.Item("ValorRealizadoSecund").Value), 0, snpValores.Item("ValorRealizadoSecund").Value))

                    locTemSubNiveis = True
                End If
            Else
                Exit Do
            End If
        Loop

        ' With sub-levels, the cursor returns to the starting row. Without them it steps back one
        ' row and keeps that position only if its cdDespesaSecundaria matches the starting row's.
        If locTemSubNiveis Then
            snpValores.Bookmark = locChavePrev
        Else
            snpValores.MovePrevious()
            If loccdDespesaSecundaria <> snpValores.Item("cdDespesaSecundaria").Value Then
                snpValores.Bookmark = locChavePrev
            End If
        End If

        ' Line totals are the sub-level sums plus the current row's own amounts.
        If locTemSubNiveis Then
            locVlOrcado = locVlOrcadoSubNivel + _
            IIf(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value)

            locVlEspecial = locVlEspecialSubNivel + _
            IIf(IsNull(snpValores.Item("ValorEspecial").Value), 0, snpValores.Item("ValorEspecial").Value)

            locVlRealizado = locVlRealizadoSubNivel + _
            (IIf(IsNull(snpValores.Item("ValorRealizado").Value), 0, snpValores.Item("ValorRealizado").Value) _
            - IIf(IsNull(snpValores.Item("ValorRealizadoSecund").Value), 0, snpValores.Item("ValorRealizadoSecund").Value))

            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoriaValores, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)

            ' Linear search for the description whose seven level codes match slices of the code
            ' (1, 2, 3-4, 5-6, 7-8, 9-10, 11-12). If nothing matches, the previous description is
            ' kept.
            snpCategoria.MoveFirst()
            Do Until snpCategoria.EOF
                If snpCategoria.Item("cdCategoriaNivel1").Value = Val(Mid(locCategoriaValores, 1, 1)) And _
                snpCategoria.Item("cdCategoriaNivel2").Value = Val(Mid(locCategoriaValores, 2, 1)) And _
                snpCategoria.Item("cdCategoriaNivel3").Value = Val(Mid(locCategoriaValores, 3, 2)) And _
                snpCategoria.Item("cdCategoriaNivel4").Value = Val(Mid(locCategoriaValores, 5, 2)) And _
                snpCategoria.Item("cdCategoriaNivel5").Value = Val(Mid(locCategoriaValores, 7, 2)) And _
                snpCategoria.Item("cdCategoriaNivel6").Value = Val(Mid(locCategoriaValores, 9, 2)) And _
                snpCategoria.Item("cdCategoriaNivel7").Value = Val(Mid(locCategoriaValores, 11, 2)) Then
                    locdsNaturezaDespesa = snpCategoria.Item("dsCategoria").Value
                    Exit Do
                Else
                    snpCategoria.MoveNext()
                End If
            Loop

            VerificaImpressaoLinhaEmBranco()

            ' locTipo1 is 0 for rows with a secondary expense and -1 otherwise, and it is reset to
            ' -1 after printing.
            locTipo1 = -1
            If snpValores.Item("cdDespesaSecundaria").Value > 0 Then locTipo1 = 0
            funImprimeLinha(locdsNaturezaDespesa)

            locTipo1 = -1
            locTemSubNiveis = 0

            ' Moves to the next row and rebuilds locCategoriaValores from its eight level fields,
            ' with the mask stripped.
            snpValores.MoveNext()
            If Not snpValores.EOF Then
                locCategoriaValores = funJuntaNivel(glbMascaraDespesa, snpValores.Item("Nivel1").Value, _
                snpValores.Item("Nivel2").Value, snpValores.Item("Nivel3").Value, snpValores.Item("Nivel4").Value, _
                snpValores.Item("Nivel5").Value, snpValores.Item("Nivel6").Value, snpValores.Item("Nivel7").Value, _
                snpValores.Item("Nivel8").Value)

                locCategoriaValores = supTiraMascara(locCategoriaValores, 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recomputes locNivel as the significant length of locCategoriaValores. It checks pairs from
    ''' 11-12 down to 3-4, then single digits 2 and 1, so an all-zero code gives 0.
    ''' </summary>
    Private Sub VerificaImpressaoLinhaEmBranco()
        Dim locNaoEntrouLinha As Short
        locNaoEntrouLinha = True

        locNivel = 12
        Do
            If Mid(locCategoriaValores, locNivel - 1, 2) <> "00" Then
                locNaoEntrouLinha = False
                Exit Do
            End If
            locNivel = locNivel - 2
        Loop Until locNivel < 4

        If locNaoEntrouLinha Then
            locNivel = 2
            Do
                If Mid(locCategoriaValores, locNivel, 1) <> "0" Then Exit Do
                locNivel = locNivel - 1
            Loop While locNivel >= 1
        End If

        If locImprimiuContaTitulo = 0 Then
            ' A blank line is printed only when no title line is pending. That happens when the
            ' code becomes shallower than the saved one, or when the saved level is below 5 and
            ' the prefixes differ, e.g. saved "31..." at level 2 and new "32..." also at level 2.
            If locNivelSav > locNivel Then
                supImprimeLinha(" ", "")
                locNivelSav = locNivel
                locCategoriaSav = locCategoriaValores
                locImprimiuContaTitulo = 0
            ElseIf locNivelSav < 5 AndAlso (locNivelSav > locNivel Or _
            Mid(locCategoriaValores, 1, locNivel) <> Mid(locCategoriaSav, 1, locNivelSav)) Then
                supImprimeLinha(" ", "")
                locNivelSav = locNivel
                locCategoriaSav = locCategoriaValores
                locImprimiuContaTitulo = 0
            End If
        End If
    End Sub


End Class
