' Handles the filter form for the function-by-unit budget report: resetting its fields, keeping
' the spin-controlled month range and level in bounds, and writing one totals line per function
' group. sbbButtonBar_Limpa fills every filter with its default and selects the first report
' option. TotalizaFuncao shares form-level state with the printing code: the open recordsets
' snpValores and snpDespesaCorrecao, the current group keys in locOrgao, locUnidade,
' locDepartamento and locFuncao, the line buffer locLinha, and the header flag
' locImprimiuCabecalho. It must be called with snpValores positioned on the first row of a
' function group, and it leaves both recordsets where it found them.
Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa 'Implementa o botão Limpar

        ' When the permission code is 9999, the unit field takes the creation unit code and
        ' description; any other value is used directly as the code, padded to four digits.
        If glbPermissaoUG = 9999 Then

            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao

        Else

            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG

        End If

        ' The group record is read from the unit code that was just written to the mask, so this
        ' must come after the If block above.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        mskcdOrgao.Enabled = True
        mskcdDepartamento.Enabled = True
        mskCdUnidade.Enabled = True

        fraPeriodo.Visible = False
        fraOrgaoUnidade.Enabled = True
        fraNivel.Visible = False

        optPrograma(0).Value = True

        mskdtMesInicial.Text = "1"
        ' The default period runs from January to the month of the movement date. For example, a
        ' movement date in May gives the range 1 to 5.
        mskDtMesFinal.Text = Month(glbDtMovimento)

        mskcdOrgao.Text = "99"

        ' The unit default follows the unit mask width: width 2 gives "99" described as "Todas",
        ' and any other width gives "999".
        mskCdUnidade.Text = IIf(glbTamMascaraUnidade = 2, 99, 999)

        ' Department masks of width 2 and 3 get 99 and 999; every other width falls through to the
        ' four-digit 9999 default.
        If glbTamMascaraDepartamento = 2 Then
            mskcdDepartamento.Text = "99"
        ElseIf glbTamMascaraDepartamento = 3 Then
            mskcdDepartamento.Text = "999"
        Else
            mskcdDepartamento.Text = "9999"
        End If

        mskcdOrgao.Description = "Todos"

        mskCdUnidade.Description = IIf(glbTamMascaraUnidade = 2, "Todas", "999 - Todas")

        If glbTamMascaraDepartamento = 2 Then
            mskcdDepartamento.Description = "99 - Todas"
        ElseIf glbTamMascaraDepartamento = 3 Then
            mskcdDepartamento.Description = "999 - Todas"
        Else
            mskcdDepartamento.Description = "9999 - Todas"
        End If

        lblDsMesExtenso.Caption = ""

        mskNrPaginaInicial.Text = "1"

        sbbButtonBar.ButtonEnabled("Imprime") = True

        chkListaCategoria.Value = VBRUN.CheckBoxConstants.vbUnchecked

        chkListaObjetivo.Value = VBRUN.CheckBoxConstants.vbUnchecked

        chkIntra.Visible = False

        chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked

        ' Fixes the report number and titles for the printing code, then puts focus back on the
        ' first report option.
        loccdRelatorio = 124
        locdsTitulo1 = "Anexo 6 - Programa de Trabalho por Órgão Unidade"
        locdsTitulo2 = ""

        optOpcaoRelatorio.Item(0).Value = True

        locOpcao = 1

        supVoltaCampo(optOpcaoRelatorio.Item(0))

    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled, and other event names are ignored. Any exception is
    ''' shown to the user as a translated error message and is not raised again.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            'Tratamento de comandos vindos da Barra de Botões.
            Select Case parEvento
                Case "Configura"
                    'Chama rotina que trata o botão Configura.
                    cmdConfigura_Click()
            End Select
        Catch e As Exception
            'Em caso de erro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' A value above 12 is clamped to 12 rather than decremented, and a value of 1 or less is left
    ''' alone. When the final month drops below the initial month, the initial month follows it. For
    ''' example, initial 3 and final 3 become 2 and 2.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles spnDtMesFinal.DownClick
        If Val(mskDtMesFinal.Text) > 12 Then
            mskDtMesFinal.Text = "12"
        ElseIf Val(mskDtMesFinal.Text) > 1 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
            If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub


    ''' <summary>
    ''' Increments the final month up to a maximum of 12, then pulls the initial month down if it is
    ''' higher than the final month.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles spnDtMesFinal.UpClick
        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
            If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Mirrors the final-month handler: values above 12 clamp to 12 and values of 1 or less stay
    ''' unchanged.
    ''' </summary>
    Private Sub spnDtMesInicial_DownClick() Handles SpnDtMesInicial.DownClick
        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"
        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
            If Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Raising the initial month past the final month pushes the final month up with it. For
    ''' example, initial 5 and final 5 become 6 and 6.
    ''' </summary>
    Private Sub spnDtMesInicial_UpClick() Handles SpnDtMesInicial.UpClick
        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
            If Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Keeps the level between 2 and 7. A value above 7 clamps to 7, and a value of 2 or less is
    ''' not decremented.
    ''' </summary>
    Private Sub spnNivel_DownClick() Handles spnNivel.DownClick
        If Val(mskcdNivel.Text) > 7 Then
            mskcdNivel.Text = "7"
        ElseIf Val(mskcdNivel.Text) > 2 Then
            mskcdNivel.Text = Val(mskcdNivel.Text) - 1
        End If
        supVoltaCampo(mskcdNivel)

    End Sub

    Private Sub spnNivel_UpClick() Handles spnNivel.UpClick
        If Val(mskcdNivel.Text) < 7 Then
            mskcdNivel.Text = Val(mskcdNivel.Text) + 1
        End If
        supVoltaCampo(mskcdNivel)

    End Sub

    ''' <summary>
    ''' Sums the budgeted or realized amounts for the current function group and subtracts
    ''' corrections when report option 0 is chosen. It then prints one line with the function
    ''' description, its code and the amounts.
    ''' </summary>
    Private Sub TotalizaFuncao()

        locVlOrcadoProjeto = 0
        locVlOrcadoAtividade = 0
        locVlOrcadoOperEsp = 0
        locVlRealizadoProjeto = 0
        locVlRealizadoAtividade = 0
        locVlRealizadoOperEsp = 0

        ' A blank separator line is printed unless a header was printed just before. Clearing the
        ' flag makes the next call print the separator.
        If Not locImprimiuCabecalho Then
            supImprimeLinha(locLinha, "")
        End If

        locImprimiuCabecalho = False

        locChavePrev = VBLibrary.VB6Support.StringToByteArray6("")
        If Not snpValores.EOF() Then
            ' The starting bookmark is saved so the cursor can be returned to the group's first
            ' row after scanning.
            locChavePrev = VBLibrary.VB6Support.CloneArray6(snpValores.Bookmark, False)

            ' locFuncao is taken from the current row, so the loop runs at least once unless the
            ' organ, unit or department keys already differ.
            locFuncao = snpValores("cdFuncao").Value

            Do Until locOrgao <> snpValores("cdOrgao").Value Or _
                locUnidade <> snpValores("cdUnidade").Value Or _
                locDepartamento <> snpValores("cdDepartamento").Value Or _
                locFuncao <> snpValores("cdFuncao").Value

                Dim TotalizaSubfuncao As Boolean

                TotalizaSubfuncao = True

                ' With categories listed and report option 2 selected, funCarregarNiveis decides
                ' whether this row counts toward the totals. Rows it rejects are still stepped
                ' over.
                If chkListaCategoria.Value = VBRUN.CheckBoxConstants.vbChecked And optOpcaoRelatorio.Item(2).Value Then

                    TotalizaSubfuncao = funCarregarNiveis(clsNivelCategoria)

                End If

                If TotalizaSubfuncao Then

                    ' Only one family of accumulators is filled, budgeted or realized, chosen by
                    ' locPeloOrcamento. Null amounts count as 0, and the special-operations column
                    ' is summed only when glbPortaria42 is 2.
                    If locPeloOrcamento Then

                        locVlOrcadoProjeto = locVlOrcadoProjeto + IIf(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                        locVlOrcadoAtividade = locVlOrcadoAtividade + IIf(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                        If glbPortaria42 = 2 Then
                            locVlOrcadoOperEsp = locVlOrcadoOperEsp + IIf(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                        End If
                    Else
                        locVlRealizadoProjeto = locVlRealizadoProjeto + IIf(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                        locVlRealizadoAtividade = locVlRealizadoAtividade + IIf(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                        If glbPortaria42 = 2 Then
                            locVlRealizadoOperEsp = locVlRealizadoOperEsp + IIf(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                        End If
                    End If

                End If

                snpValores.MoveNext()

                If snpValores.EOF() Then Exit Do

                ' When the unit filter is not "0", the scan also stops as soon as the unit
                ' changes.
                If mskCdUnidade.Text <> "0" Then

                    If locUnidade <> snpValores("cdUnidade").Value Then Exit Do

                End If

            Loop

            ' Restoring the bookmark makes the cdFuncao read below see the group's first row
            ' again.
            snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev, False)

        End If

        locDeletarNivel = True

        ' Corrections are subtracted only for report option 0, and only from the budgeted
        ' accumulators. They are matched by organ and function, with the same early stop on a unit
        ' change.
        If optOpcaoRelatorio.Item(0).Value Then

            If Not snpDespesaCorrecao.EOF Then

                locChavePrev = VBLibrary.VB6Support.StringToByteArray6("")

                locChavePrev = VBLibrary.VB6Support.CloneArray6(snpDespesaCorrecao.Bookmark, False)

                Do Until locOrgao <> snpDespesaCorrecao("cdOrgao").Value Or _
                    locFuncao <> snpDespesaCorrecao("cdFuncao").Value

                    locVlOrcadoProjeto = locVlOrcadoProjeto - IIf(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                    locVlOrcadoAtividade = locVlOrcadoAtividade - IIf(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                    If glbPortaria42 = 2 Then
                        locVlOrcadoOperEsp = locVlOrcadoOperEsp - IIf(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                    End If

                    snpDespesaCorrecao.MoveNext()

                    If snpDespesaCorrecao.EOF() Then Exit Do

                    If mskCdUnidade.Text <> "0" Then

                        If locUnidade <> snpDespesaCorrecao("cdUnidade").Value Then Exit Do

                    End If

                Loop

                ' The correction recordset is returned to its starting row, just like snpValores
                ' above.
                snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev, False)

            End If

        End If

        ' Looks up the function description for the active layout, using the function code of the
        ' group's first row.
        glbSQL = "SELECT dsFuncao FROM QueryFuncao WHERE cdFuncao = " & snpValores("cdFuncao").Value & " AND idPortaria42 = " & glbPortaria42

        ' If the lookup cannot be opened, the mouse pointer is reset and the method exits without
        ' printing this group's line.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Cadastro, glbPlataforma, snpFuncao) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not snpFuncao.EOF() Then
            ' The description starts at column 23. The placeholder "Não Cadastrado!" is used when
            ' no row is found.
            supMontaLinha(locLinha, snpFuncao("dsFuncao").Value, 40, "E", 23)
        Else
            supMontaLinha(locLinha, "Não Cadastrado!", 31, "E", 23)
        End If

        ' The two-digit function code goes at column 1, followed by a zero-filled code suffix at
        ' column 3. The suffix is 17 characters long when glbPortaria42 is 1 and 19 when it is 2,
        ' and no suffix is printed for any other value.
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 1)

        If glbPortaria42 = 1 Then

            supMontaLinha(locLinha, ".00.000.0.000.000", 17, "D", 3)

        ElseIf glbPortaria42 = 2 Then

            supMontaLinha(locLinha, ".000.0000.0.000.000", 19, "D", 3)

        End If

        ' Zero amounts are left blank. When glbPortaria42 is 2, there are three 17-wide columns at
        ' 63, 80 and 97 and a 19-wide total at 114. Otherwise there are two 21-wide columns at 70
        ' and 91 and a total at 112. For example, project 100, activity 0 and special operations
        ' 50 fill columns 63 and 97, leave 80 blank, and print 150 at 114.
        If locPeloOrcamento Then

            If glbPortaria42 = 2 Then
                If locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                End If
                If locVlOrcadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                End If
                If (locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp) <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
                End If
            Else
                If locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                End If
                If (locVlOrcadoAtividade + locVlOrcadoProjeto) <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade + locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
                End If
            End If

        Else

            ' Same layout as the budgeted branch, using the realized accumulators.
            If glbPortaria42 = 2 Then

                If locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                End If
                If locVlRealizadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                End If
                If locVlRealizadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                End If
                If (locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp) <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
                End If

            Else

                If locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                End If
                If locVlRealizadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                End If
                If (locVlRealizadoAtividade + locVlRealizadoProjeto) <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade + locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
                End If

            End If

        End If

        supImprimeLinha(locLinha, "")

        ' If printing the line moved to a new page, the page header is printed again before
        ' continuing.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        ' The description recordset is opened anew on each call, so it is closed here after its
        ' value has been placed in the line.
        snpFuncao.Close()

    End Sub

End Class
