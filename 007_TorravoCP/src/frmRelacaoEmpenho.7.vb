' Builds and prints the commitment (empenho) listing as a text report, and handles the form events
' that set its filters. ImprimeRelatorio resets the accumulators, reads the report kind from the
' option buttons and starts the report output. It then walks snpRelatorio once and hands each
' qualifying row to the printing routines. The day, month, counterpart-source,
' peculiar-characteristic and contract totals come out through the helpers below. The unit, start
' date and end date fields are checked on Leave, and their values feed the UG code and the
' locdtInicial/locdtFinal dates that the report uses.
Option Strict Off
Option Explicit On

Imports SUControls.SUFormataGrid
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Validated start and end dates, filled by supValidaData in the Leave handlers. They seed the
    ''' calendar popup and are passed to fugImprimeInformacaoAdicionalRelatorio at the end of the
    ''' report.
    ''' </summary>
    Private locdtInicial As Object, locdtFinal As Object

#Region "Relatório"

    ''' <summary>
    ''' Runs in three stages: setup (accumulators, titles, header parameters), the row loop over
    ''' snpRelatorio, then the closing totals. Both early exits before the Try restore the mouse
    ''' pointer, because the Finally block that ends the report only covers the stages after them.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim cdUG As Integer

        ' Val of the unit field gives 0 when the text is empty or not numeric.
        cdUG = Val(mskcdUG.Text)

        ' These are form-level accumulators that persist between runs, so each run zeroes them
        ' first; otherwise a second report would add to the first one's totals.
        locvlDia = 0
        locvlMes = 0
        locvlTotal = 0

        locAnoContrato = 0
        locNroContrato = ""
        locNroAditivo = ""
        locVlContrato = 0
        locVlAditivo = 0
        locVlTotalContrato = 0
        locContadorAditivo = 0
        locContadorContrato = 0

        locvlContrapartidaFonte = 0
        locvlCaracteristicaPeculiar = 0
        'Essa flag está com valor -1 pois, pode ocorrer da despesa não ser do tipo 4
        locCaracteristicaPeculiar = -1

        'AGRUPA POR CONTRA..
        glfAgrupamentoEspecial = PorContrapartidaFonte Or PorCaracteristicaPeculiar

        With glfFiltro
            ' When no commitment subtype was picked in the filter, the subtitle lists the three
            ' default kinds. Otherwise it joins the chosen descriptions with "/".
            If .funRetornaValorInformado(enuCamposDoFiltro.SubTipoEmpenho, True) <> "" Then
                locTipoEmpenho = .funRetornaListaValoresInformados(enuCamposDoFiltro.SubTipoEmpenho).FieldByName("Descricao").Join("/")
            Else
                locTipoEmpenho = "Ordinário/Global/Estimativa"
            End If
        End With

        ' Only options 1 to 8 set a title. If none is selected, locTipoRelatorio keeps whatever
        ' value it held before.
        If optRelatorio.Item(1).Value = True Then
            locTipoRelatorio = "Emitidos"
        ElseIf optRelatorio.Item(2).Value = True Then
            locTipoRelatorio = "Liquidados"
        ElseIf optRelatorio.Item(3).Value = True Then
            locTipoRelatorio = "Pagos"
        ElseIf optRelatorio.Item(4).Value = True Then
            locTipoRelatorio = "Anulados"
        ElseIf optRelatorio.Item(5).Value = True Then
            locTipoRelatorio = "A Liquidar"
        ElseIf optRelatorio.Item(6).Value = True Then
            locTipoRelatorio = "A Pagar"
        ElseIf optRelatorio.Item(7).Value = True Then
            locTipoRelatorio = "Liquidados não Pagos"
        ElseIf optRelatorio.Item(8).Value = True Then
            locTipoRelatorio = "Em Liquidação"
        End If


        Dim paramStr As String

        ' Header parameters: each <@ ... @> pair carries one title value (state, report kind,
        ' fiscal year, municipality, subtypes). The margins are formatted to two digits, so a top
        ' margin of 3 becomes <MS:03>. <SR> is appended only when footer printing is set to "N".
        paramStr = "<@ " & glbnmEstado & "@><@ " & locTipoRelatorio & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locTipoEmpenho & "@>" &
          "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" &
          "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
          "<1/6>" &
          If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")


        ' Signers are published before the report is initialised; if either call fails, nothing is
        ' printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, cdUG, enuTipoSaidaRelatorio.enuTexto, paramStr) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, paramStr) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Try

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Seeds the current contract or agreement identifiers from the row snpRelatorio is on
            ' before the loop, so the first printed row already has a reference for contract
            ' totals. Agreement data is read only when its year is not null.
            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
                If FiltroPorContrato() Then
                    locAnoContrato = snpRelatorio.Fields("DtAnoContrato").Value
                    locNroContrato = Trim(snpRelatorio.Fields("nrContrato").Value)
                    locNroAditivo = Trim(snpRelatorio.Fields("nrContratoSuperior").Value)
                ElseIf FiltroPorConvenio() Then
                    If Not IsNull(snpRelatorio.Fields("dtAnoConvenio").Value) Then
                        locAnoContrato = snpRelatorio.Fields("dtAnoConvenio").Value
                        locNroContrato = Trim(snpRelatorio.Fields("cdConvenio").Value)
                        locNroAditivo = Trim(snpRelatorio.Fields("nrConvenioSuperior").Value)
                    End If
                End If
            End If

            If PorContrapartidaFonte Then
                ' Likewise takes the first row's counterpart resource source as the starting group
                ' value.
                locContrapartidaFonte = Val((snpRelatorio.Fields("cdContraFonteRecurso").Value))

            End If

            ' Each pass handles at most one row and always advances, so a row that fails its
            ' option's condition is simply skipped. Setting glbRelatorioCancelado stops the walk
            ' early.
            Do Until snpRelatorio.EOF 'LOOP principal
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' Option 1 with numeric ordering checked goes to its own routine. Options 1, 2, 4
                ' and 8 print every row unchanged.
                If optRelatorio.Item(1).Value And chkOrdemNumerica.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                    subImprimeOrdemNumerica()
                ElseIf optRelatorio.Item(1).Value Then
                    ImprimeEmpenhos()
                ElseIf optRelatorio.Item(2).Value Or optRelatorio.Item(8).Value Then
                    ImprimeEmpenhos()
                ElseIf optRelatorio.Item(3).Value Then
                    ' "Pagos" prints only rows with a nonzero paid amount.
                    If snpRelatorio.Fields("vlPago").Value <> 0 Then
                        ImprimeEmpenhos()
                    End If
                ElseIf optRelatorio.Item(4).Value Then
                    ImprimeEmpenhos()
                ElseIf optRelatorio.Item(5).Value Then
                    ' "A Liquidar" prints a row only when its still-to-settle amount is positive.
                    ' The value is kept in locvlApagarLiquidar for the printing routine.
                    locvlApagarLiquidar = CDec(snpRelatorio.Fields("VlALiquidar").Value)
                    If locvlApagarLiquidar > 0 Then
                        ImprimeEmpenhos()
                    End If
                ElseIf optRelatorio.Item(6).Value Then
                    ' "A Pagar" uses settled minus paid. For example, 1000 settled and 400 paid
                    ' gives 600 and the row prints; 500 settled and 500 paid gives 0 and the row
                    ' is skipped.
                    locvlApagarLiquidar = CDec(snpRelatorio.Fields("vlLiquidado").Value - snpRelatorio.Fields("vlPago").Value)
                    If locvlApagarLiquidar > 0 Then
                        ImprimeEmpenhos()
                    End If
                ElseIf optRelatorio.Item(7).Value Then
                    ImprimeLiquidadosNPagos()
                End If

                snpRelatorio.MoveNext()

            Loop

            ' Closing for numeric order: no day or month totals are printed here, only the group
            ' totals, contract totals and the grand total.
            If optRelatorio.Item(1).Value And chkOrdemNumerica.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then

                If PorContrapartidaFonte Then
                    TotalizaContrapartidaFonte()
                End If

                If PorCaracteristicaPeculiar Then
                    TotalizaCaracteristicaPeculiar()
                End If

                If fugHabilitaContrato() Then
                    ' When the contract value equals the amendment value, the counter is forced to
                    ' 1, so the amendment subtotal is skipped. It is printed only when the counter
                    ' is above 1.
                    If FiltroPorContrato() And Trim(locNroAditivo) <> "" Then
                        If locVlContrato = locVlAditivo Then
                            locContadorAditivo = 1
                        End If
                        If Trim(locNroAditivo) <> "" Then
                            If locContadorAditivo > 1 Then
                                Call AudespTotalizaAditivo()
                            End If
                        Else
                            locVlAditivo = 0
                        End If
                    End If
                    If FiltroPorContrato() Or FiltroPorConvenio() Then
                        Call AudespTotalizaContrato()
                    End If
                End If
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
                supMontaLinha(locLinha, "Total Geral .: ", 15, "E", 60)
                ' In this layout the grand total value is right-aligned at column 107. The
                ' date-ordered layout below puts it at 85.
                supMontaLinha(locLinha, VB6Methods.Format6(locvlTotal, "####,###,###,##0.00"), 19, "D", 107)
                supImprimeLinha(locLinha, "")

            Else
                ' Closing totals are printed only if something was accumulated, so an empty result
                ' prints no total lines. Before each block, the header is reprinted if the
                ' previous output caused a page break.
                If locvlMes <> 0 Or locvlTotal <> 0 Then
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If
                    Call ImprimeTotalDia()
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If
                    Call ImprimeTotalMes()


                    If PorContrapartidaFonte Then
                        If glbSaltouPagina Then
                            Call ImprimeCabecalho()
                        End If
                        TotalizaContrapartidaFonte()
                    End If

                    If PorCaracteristicaPeculiar Then
                        If glbSaltouPagina Then
                            Call ImprimeCabecalho()
                        End If
                        TotalizaCaracteristicaPeculiar()
                    End If

                    If fugHabilitaContrato() Then
                        If FiltroPorContrato() And Trim(locNroAditivo) <> "" Then
                            If locVlContrato = locVlAditivo Then
                                locContadorAditivo = 1
                            End If
                            If Trim(locNroAditivo) <> "" Then
                                If locContadorAditivo > 1 Then
                                    Call AudespTotalizaAditivo()
                                End If
                            Else
                                locVlAditivo = 0
                            End If
                        End If
                        If FiltroPorContrato() Or FiltroPorConvenio() Then
                            Call AudespTotalizaContrato()
                        End If
                    End If

                    supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
                    supMontaLinha(locLinha, "Total Geral .: ", 15, "E", 60)
                    supMontaLinha(locLinha, VB6Methods.Format6(locvlTotal, "####,###,###,##0.00"), 19, "D", 85)
                    supImprimeLinha(locLinha, "")
                End If
            End If

            ' The standard closing comment is printed only when no additional report information
            ' was printed for this unit and period.
            If Not fugImprimeInformacaoAdicionalRelatorio(cdUG, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locdtInicial, locdtFinal) Then
                ImprimeComentarioFinal()
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            glbRelatorioCancelado = True
            Call sugTrataMensagensSistema(ex)
            Exit Sub
        Finally
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints and clears the day subtotal. If rows remain, contract or agreement filtering is
    ''' active, and the next row is still in locMes, it checks whether a contract total is due. At a
    ''' month change that check is left to ImprimeTotalMes.
    ''' </summary>
    Private Sub ImprimeTotalDia()
        supMontaLinha(locLinha, "Total do Dia : ", 15, "E", 60)
        supMontaLinha(locLinha, VB6Methods.Format6(locvlDia, "####,###,###,##0.00"), 19, "D", 85)
        supImprimeLinha(locLinha, "")
        locvlDia = 0
        If Not snpRelatorio.EOF Then
            If (fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio()) Then
                If locMes = Month(snpRelatorio.Fields("DataMovto").Value) Then
                    subVerificaSeTotalizaContrato()
                End If
            End If
        End If

    End Sub

    Private Sub ImprimeTotalMes()
        supMontaLinha(locLinha, "Total do Mes : ", 15, "E", 60)
        supMontaLinha(locLinha, VB6Methods.Format6(locvlMes, "####,###,###,##0.00"), 19, "D", 85)
        supImprimeLinha(locLinha, "")
        ' The grand total only grows here, by adding each month total before clearing it. For
        ' example, months of 150.00 and 250.00 give a grand total of 400.00.
        locvlTotal = locvlTotal + locvlMes
        locvlMes = 0
        If Not snpRelatorio.EOF Then
            If (fugHabilitaContrato() OrElse fugHabilitaConvenio()) And (FiltroPorContrato() Or FiltroPorConvenio()) Then
                Call subVerificaSeTotalizaContrato()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints each item description of the current commitment, wrapped to lines of
    ''' locnrEspecificacao characters at column 40.
    ''' </summary>
    Private Sub ListaItensEmpenho()
        Dim NrQuebraPonto As Short

        Do While Not snpItensEmpenho.EOF

            If glbRelatorioCancelado Then
                Exit Do
            End If

            NrQuebraPonto = 0
            ' The branch for widths under 46 and the else branch carry out the same wrapping
            ' steps.
            If locnrEspecificacao < 46 Then
                supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 40)
                supImprimeLinha(locLinha, "")

                If VB6Methods.Len6(snpItensEmpenho.Fields("dsItem").Value) > locnrEspecificacao Then
                    ' With Step 0 the counter moves only through the additions inside the body.
                    ' With width 40 and a 100-character text, line one prints characters 1 to 40.
                    ' The loop starts at 40, is bumped to 41, then prints 41 to 80, then 81 to 120
                    ' (Mid returns up to 100), and stops once the counter reaches 121.
                    For NrQuebraPonto = locnrEspecificacao To VB6Methods.Len6(snpItensEmpenho.Fields("dsItem").Value) Step 0

                        If NrQuebraPonto = locnrEspecificacao Then
                            NrQuebraPonto = NrQuebraPonto + 1
                        End If

                        If Mid(snpItensEmpenho.Fields("dsItem").Value, NrQuebraPonto, locnrEspecificacao) <> "" Then
                            ' After a page break, the header is reprinted along with the
                            ' commitment's year/number (and its unit code when the typed unit is
                            ' 9000 or above) and the items caption, so continuation lines on the
                            ' new page can be traced to their commitment.
                            If glbSaltouPagina Then
                                Call ImprimeCabecalho()
                                If Val(mskcdUG.Text) >= 9000 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("cdUnidadeGestora").Value, "###0"), 4, "D", 5)
                                End If
                                supMontaLinha(locLinha, snpRelatorio.Fields("dtAnoEmissao").Value, 4, "D", 10)
                                supMontaLinha(locLinha, "/", 1, "E", 14)
                                Call supMontaLinha(locLinha, snpRelatorio.Fields("nrEmpenho").Value, 6, "E", 15)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
                                supImprimeLinha(locLinha, "<CR>")
                            End If
                            supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, NrQuebraPonto, locnrEspecificacao), locnrEspecificacao, "E", 40)
                            supImprimeLinha(locLinha, "")
                        End If
                        NrQuebraPonto = NrQuebraPonto + locnrEspecificacao
                    Next
                End If
            Else
                supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 40)
                supImprimeLinha(locLinha, "")

                If VB6Methods.Len6(snpItensEmpenho.Fields("dsItem").Value) > locnrEspecificacao Then
                    For NrQuebraPonto = locnrEspecificacao To VB6Methods.Len6(snpItensEmpenho.Fields("dsItem").Value) Step 0

                        If NrQuebraPonto = locnrEspecificacao Then
                            NrQuebraPonto = NrQuebraPonto + 1
                        End If

                        If Mid(snpItensEmpenho.Fields("dsItem").Value, NrQuebraPonto, locnrEspecificacao) <> "" Then
                            If glbSaltouPagina Then
                                Call ImprimeCabecalho()
                                If Val(mskcdUG.Text) >= 9000 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("cdUnidadeGestora").Value, "###0"), 4, "D", 5)
                                End If
                                supMontaLinha(locLinha, snpRelatorio.Fields("dtAnoEmissao").Value, 4, "D", 10)
                                supMontaLinha(locLinha, "/", 1, "E", 14)
                                Call supMontaLinha(locLinha, snpRelatorio.Fields("nrEmpenho").Value, 6, "E", 15)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
                                supImprimeLinha(locLinha, "<CR>")
                            End If
                            supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, NrQuebraPonto, locnrEspecificacao), locnrEspecificacao, "E", 40)
                            supImprimeLinha(locLinha, "")
                        End If
                        NrQuebraPonto = NrQuebraPonto + locnrEspecificacao
                    Next
                End If
            End If

            ' Checked again after each item, so the next item starts under a fresh header when
            ' this one filled the page.
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If
            snpItensEmpenho.MoveNext()

        Loop
        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' The counterpart-source grouping box is enabled only while the filter has a value for the
    ''' extra-budget programmed-source field. Every filter change disables it first, then re-enables
    ''' it if that value is present.
    ''' </summary>
    Private Sub glfFiltro_AlterouRegistro() Handles glfFiltro.AlterouRegistro
        chkAgruparContrapartidaFonte.Enabled = False
        With glfFiltro
            If .funRetornaValorInformado(enuCamposDoFiltro.ContaExtraOrcamentoUsaProgramacaoFonte, True) <> "" Then
                chkAgruparContrapartidaFonte.Enabled = True
            End If
        End With

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Validates the unit code, resolves the accounting form and the unit used for queries,
    ''' enforces the user's unit permission, and rebuilds the filters when the unit changed.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

            ' Codes below 9000 are looked up in UnidadeGestora to read their accounting form.
            ' Codes of 9000 or more skip the lookup and are given form 1.
            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CLng(Val(mskcdUG.Text))

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PadraoExclusivo, glbPlataforma, snpUnidadeGestora) Then
                    Exit Sub
                End If

                If snpUnidadeGestora.EOF Then
                    supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                    snpUnidadeGestora.Close()
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If

                locidFormaContabilizacao = snpUnidadeGestora.Fields("idFormaContabilizacao").Value
                snpUnidadeGestora.Close()
            Else
                locidFormaContabilizacao = 1
            End If

            ' For institution type 1 with accounting form 1, queries use the creation unit instead
            ' of the typed one. For example, typed 9001 with institution type 1 resolves to
            ' glbCdUgCriacao.
            If glbTipoInstituicao = 1 And locidFormaContabilizacao = 1 Then
                locCdUG = Val(glbCdUgCriacao)
            Else
                locCdUG = Val(mskcdUG.Text)
            End If

            ' A permission of 9999 allows any unit. Any other value must equal the typed code, or
            ' focus returns to the field.
            If glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then

                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If

            ' Filters are rebuilt only when the unit differs from the last one accepted, so
            ' leaving the field again without a change keeps the user's filter choices.
            If glfUltimaUGConsultada <> mskcdUG.Text Then
                SubCriarFiltros()
            End If

            glfUltimaUGConsultada = mskcdUG.Text

        End If

    End Sub

    ''' <summary>
    ''' Appends one row with the given field id to the container. The idCampo column is defined on
    ''' first use, when the container is empty, and must exist before Insert and FieldByName.
    ''' </summary>
    Private Sub subIncluiFiltros(ByVal parCampos As clsContainer, ByVal paridCampo As Integer)

        If parCampos.Count = 0 Then
            parCampos.AddField("idCampo", enuContainerDataType.adConstFieldInteger)
        End If

        parCampos.Insert()
        parCampos.FieldByName("idCampo").AsInteger = paridCampo

    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        ' The calendar is seeded with the current end date and opened as a modal popup positioned
        ' from the field's and form's coordinates. The picked value is copied back only if it is a
        ' valid date.
        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + Me.Top + 1260
        glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Me.Left + 270
        ' When the computed left position exceeds Screen6.Height, the popup is moved 2655 units to
        ' the left.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = glbDtCalendario
        End If

    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        If supValidaCampo(mskdtFinal) Then

            If Not supValidaData(mskdtFinal, locdtFinal) Then
                supVoltaCampo(mskdtFinal)
                Exit Sub
            Else

                ' A negative day difference means the end date is before the start date. For
                ' example, start 10/03 and end 05/03 gives -5, which clears the field; equal dates
                ' give 0 and are accepted.
                If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal) < 0 Then
                    supSMsgBox("A data final não pode ser menor que data inicial!", vbExclamation)
                    mskdtFinal.Text = ""
                    supVoltaCampo(mskdtFinal)
                End If

            End If

        End If

    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        ' Same popup handling as the end date, seeded with the current start date.
        glbDtCalendario = locdtInicial
        glbTopCalendario = mskdtInicial.Top + Me.Top + 1260
        glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = glbDtCalendario
        End If

    End Sub

    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo(mskdtInicial) Then
            If Not supValidaData(mskdtInicial, locdtInicial) Then
                supVoltaCampo(mskdtInicial)
                Exit Sub
            End If

            ' The start date must fall in the same year as the movement date; otherwise focus goes
            ' back to the field.
            If Year(locdtInicial) <> Year(glbDtMovimento) Then
                supSMsgBox("M1591 - Data Inicial Inválida!", vbExclamation)
                supVoltaCampo(mskdtInicial)
                Exit Sub
            End If

        End If

    End Sub

#End Region

End Class
