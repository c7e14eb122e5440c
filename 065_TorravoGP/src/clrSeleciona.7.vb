' Loads a stored employee-selection setup held in dadosSelecaoFuncionario into the screen's
' controls. InicializaObjetos first fills in missing values (organograma, dates, analytic mode)
' and writes them back into dadosSelecaoFuncionario, so callers reading it later see those
' defaults. It then sets the check boxes, option buttons, level fields and their descriptions.
' Next it clears the local arrays behind the lotação, matrícula, vínculo, cargo, cargo-group and
' entity grids and fills them from the stored selections, with a lookup for each description. The
' filter state comes from the shared glbArrayFiltro and the Filtro table, and each grid ends with
' one trailing blank row before it is refreshed.
Imports SULibrary, SUControls, VBLibrary
Imports GP.Comum.DadosGlobais
Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Order matters here: mskDtDe.Text must be set before VerificaDataNBCASP and
    ''' cboSqCalculoCarregarTabela read it, and mskCdNivel0.Text must be set before the "I" filter
    ''' branch passes it to BuscaSequenciaIndicador.
    ''' </summary>
    Private Sub InicializaObjetos()

        ' A code of 0 means no organograma was chosen. The default is stored back so that
        ' ProcuraNivel and ProcuraLotacaoOrganograma below look up against a real organograma.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = ProcuraOrganogramaPadrao()
        End If

        mskcdOrganograma.Text = dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True Then
            ' When the quebra is blocked, or when the accounting organograma is shown, no lookup
            ' is done and the label is built from the code. For example, code 3 gives "Organograma
            ' 3". Only the remaining case uses ProcuraOrganograma.
            mskcdOrganograma.Description = "Organograma " & dadosSelecaoFuncionario.cdOrganograma
        Else
            '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
            'param contabil
            '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@

            If Not dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
                mskcdOrganograma.Description = "Organograma " & dadosSelecaoFuncionario.cdOrganograma
            Else
                mskcdOrganograma.Description = ProcuraOrganograma(dadosSelecaoFuncionario.cdOrganograma)
            End If

        End If

        ' inSituacaoFuncional is read at positions 1 to 4 (active, inactive, pensioner,
        ' court-ordered pension). Each True becomes the check value 1 and each False becomes 0.
        chkAtivo.Value = If(dadosSelecaoFuncionario.inSituacaoFuncional(1) = True, 1, 0)
        chkInativo.Value = If(dadosSelecaoFuncionario.inSituacaoFuncional(2) = True, 1, 0)
        chkPensionista.Value = If(dadosSelecaoFuncionario.inSituacaoFuncional(3) = True, 1, 0)
        chkPensaoJudicial.Value = If(dadosSelecaoFuncionario.inSituacaoFuncional(4) = True, 1, 0)

        ' If none of the four situations is stored, all four are checked, so the screen never
        ' opens with an empty situation set.
        If chkAtivo.Value = 0 And chkInativo.Value = 0 And chkPensionista.Value = 0 And chkPensaoJudicial.Value = 0 Then
            chkAtivo.Value = 1
            chkInativo.Value = 1
            chkPensionista.Value = 1
            chkPensaoJudicial.Value = 1
        End If

        chkHistoricoBancario.Value = If(dadosSelecaoFuncionario.inDesconsideraHistoricoBancario, 1, 0)
        chkReintegrados.Value = If(dadosSelecaoFuncionario.inReintegrados, 1, 0)
        ' Numeric flags count as checked whenever they are non-zero. The "S"/"N" fields are
        ' instead compared through their .Value string.
        chkDemitidosMes.Value = If(dadosSelecaoFuncionario.inDemitidosMes = 0, 0, 1)
        chkinIncluiDemitidos.Value = If(dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S", 1, 0)
        chkFuncao.Value = If(dadosSelecaoFuncionario.inFuncao = 0, 0, 1)

        ' In "N" mode only one date is shown. dtAte is derived as the last day of dtDe's month:
        ' dtDe 15/03 becomes "01/03", plus one month gives 01/04, minus one day gives 31/03. An
        ' invalid dtDe first defaults to glbDtRef plus one month minus one day.
        If dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N" Then
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)))
            mskDtDe.Caption = "Data:"
            mskdtAte.Visible = False
        Else
            ' In range mode each date is defaulted separately and only when it is not a valid
            ' date. dtDe becomes the first day of glbDtRef's month, and dtAte becomes glbDtRef
            ' plus one month minus one day.
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            mskDtDe.Caption = "Data De:"
            mskdtAte.Visible = True
        End If

        ' The text boxes are filled only after the defaults above, so they show the derived dates
        ' rather than the raw stored ones.
        mskDtDe.Text = dadosSelecaoFuncionario.dtDe
        mskdtAte.Text = dadosSelecaoFuncionario.dtAte

        If dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S" Then
            chkinIncluiDemitidos.Visible = True
        Else
            chkinIncluiDemitidos.Visible = False
        End If

        chkCedencia.Value = If(dadosSelecaoFuncionario.inCedencia = 0, 0, 1)
        ' The cedência value is still loaded from the stored flag even though the box is always
        ' hidden here.
        chkCedencia.Visible = False

        If dadosSelecaoFuncionario.inMostraFuncao.Value = "S" Then
            chkFuncao.Visible = True
        Else
            chkFuncao.Visible = False
        End If

        ' Each quebra option (cargo, lotação, vínculo) has two flags. One sets whether it is
        ' selected, and the Enabled flag drives both Enabled and Visible together.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            optQcargo.Value = True
        Else
            optQcargo.Value = False
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraCargoEnabled Then
            optQcargo.Enabled = True
            optQcargo.Visible = True
        Else
            optQcargo.Enabled = False
            optQcargo.Visible = False
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraLotacao Then
            optQlotacao.Value = True
        Else
            optQlotacao.Value = False
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraLotacaoEnabled Then
            optQlotacao.Enabled = True
            optQlotacao.Visible = True
        Else
            optQlotacao.Enabled = False
            optQlotacao.Visible = False
        End If
        If dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
            optQvinculo.Value = True
        Else
            optQvinculo.Value = False
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraVinculoEnabled Then
            optQvinculo.Enabled = True
            optQvinculo.Visible = True
        Else
            optQvinculo.Enabled = False
            optQvinculo.Visible = False
        End If

        ' Both conditions must hold for the user to control the box. In every other case it is
        ' disabled and forced to checked (1), whatever inConsideraDadosAlterados holds.
        If locHistorico.VerificaDataNBCASP(mskDtDe.Text) And dadosSelecaoFuncionario.inHabilitaDadosAlterados Then
            chkConsDadosAlt.Enabled = dadosSelecaoFuncionario.inHabilitaDadosAlterados
            chkConsDadosAlt.Value = If(dadosSelecaoFuncionario.inConsideraDadosAlterados, 1, 0)
        Else
            chkConsDadosAlt.Enabled = False
            chkConsDadosAlt.Value = 1
        End If

        ' When neither inopcaoQuebra nor the lotação quebra is set, the lotação option is forced
        ' on and made visible. This overrides the Value and Visible set from inOpcaoQuebraLotacao
        ' and inOpcaoQuebraLotacaoEnabled above.
        If Not dadosSelecaoFuncionario.inopcaoQuebra And Not dadosSelecaoFuncionario.inOpcaoQuebraLotacao Then
            optQlotacao.Value = True
            optQlotacao.Visible = True
        End If

        ' The sequence fields are numeric, and any non-zero value selects the matching order
        ' option.
        optLotacaoCargo.Value = If(dadosSelecaoFuncionario.inSeqLotacaoCargo = 0, False, True)
        optCargoLotacao.Value = If(dadosSelecaoFuncionario.inSeqCargoLotacao = 0, False, True)
        chkinCargoSaltaPagina.Value = If(dadosSelecaoFuncionario.inCargoSaltaPagina = 0, 0, 1)

        optLotacaoVinculo.Value = If(dadosSelecaoFuncionario.inSeqLotacaoVinculo = 0, False, True)
        optVinculoLotacao.Value = If(dadosSelecaoFuncionario.inSeqVinculoLotacao = 0, False, True)
        chkinQuebraPaginaVinculo.Value = If(dadosSelecaoFuncionario.inVinculoSaltaPagina = 0, 0, 1)

        mskCdNivel0.Text = dadosSelecaoFuncionario.nrNivelOrganograma

        ' The meaning of level 0 depends on the filter mode. With "O" it is an organograma level
        ' described by ProcuraNivel. In any other mode the same number is looked up as a code in
        ' the IndicadorFuncional table.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
            lblNivel0.Caption = ProcuraNivel(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma)
        Else
            lblNivel0.Caption = BuscaDescricao("IndicadorFuncional", dadosSelecaoFuncionario.nrNivelOrganograma, "cdIndicador", "dsIndicador", "")
        End If

        mskCdNivel1.Text = dadosSelecaoFuncionario.nrNivelTotalizacao

        '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
        'param contabil
        '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@

        If Not dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
            ' In accounting mode the totalization level is described from the ICNiveisCB7 table
            ' using the text just placed in mskCdNivel1. Otherwise, level 0 shows "Não utilizar"
            ' and any other level is resolved against the organograma.
            mskCdNivel1.Description = BuscaDescricao("ICNiveisCB7", CStr(mskCdNivel1.Text), "cdNivel", "dsNivel", "")
        Else
            mskCdNivel1.Description = If(dadosSelecaoFuncionario.nrNivelTotalizacao = 0, "Não utilizar", ProcuraNivel(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelTotalizacao))
        End If

        mskCdNivel2.Text = dadosSelecaoFuncionario.nrNivelSaltoPagina
        mskCdNivel2.Description = If(dadosSelecaoFuncionario.nrNivelSaltoPagina = 0, "Não utilizar", ProcuraNivel(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelSaltoPagina))

        ' When the new-page option is hidden, its value is also reset to 0, so a stored setting
        ' cannot act through an invisible box.
        If dadosSelecaoFuncionario.inMostraOpcaoNovaPagina Then
            chkTotalNovaPagina.Visible = True
            chkTotalNovaPagina.Value = If(dadosSelecaoFuncionario.inOpcaoNovaPagina = 0, 0, 1)
        Else
            chkTotalNovaPagina.Visible = False
            chkTotalNovaPagina.Value = 0
        End If

        ' Any ordering code other than "N" or "A" forces analytic mode, and that choice is written
        ' back into dadosSelecaoFuncionario.
        If dadosSelecaoFuncionario.inOrdemClass.Value <> "N" And dadosSelecaoFuncionario.inOrdemClass.Value <> "A" Then
            dadosSelecaoFuncionario.inAnalitico = True
        End If

        If dadosSelecaoFuncionario.inAnalitico Then
            optAnalitico.Value = True
        Else
            optSintetico.Value = True
        End If

        If dadosSelecaoFuncionario.inSemOpcaoAnaliticoSintetico = True Then
            optAnalitico.Enabled = False
            optSintetico.Enabled = False
        Else
            optAnalitico.Enabled = True
            optSintetico.Enabled = True
        End If

        If dadosSelecaoFuncionario.inSelecionaExceto Then
            chkExceto.Value = 1
        Else
            chkExceto.Value = 0
        End If

        ' Only "N" selects numeric order. "A" and every other code, including those that forced
        ' analytic mode above, select alphabetical order.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
            optNumerica.Value = True
        Else
            optAlfabetica.Value = True
        End If

        ' Each local array is reset to the single slot 0. Every loop below calls its
        ' IncluiNovaLinha helper and then writes into the index UBound6 reports, so the slot
        ' filled is whatever the helper leaves last.
        ReDim locMatrizLotacao(0)
        ReDim locMatrizMatricula(0)
        ReDim locMatrizVinculo(0)
        ReDim locMatrizCargo(0)
        ReDim locMatrizCargoGrupo(0)
        ReDim locMatrizEntidade(0)

        Dim j As Short

        ' The stored selection arrays are read from index 1. When UBound6 is 0 the loop does not
        ' run and the related check box keeps its earlier value.
        For j = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1)

            Call IncluiNovaLinhaVinculo()
            locMatrizVinculo(VB6ArrayMethods.UBound6(locMatrizVinculo, 1)).campo1 = Trim(dadosSelecaoFuncionario.SelecaoVinculo(j))
            locMatrizVinculo(VB6ArrayMethods.UBound6(locMatrizVinculo, 1)).campo2 = ProcuraVinculo(dadosSelecaoFuncionario.SelecaoVinculo(j))
            chkVinculo.Value = 1

        Next

        For j = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)

            Call IncluiNovaLinhaCargo()
            ' Each stored cargo entry packs the cargo code in characters 1 to 4 and the função
            ' code in characters 6 to 11. For example, "0012 000345" yields campo1 "0012" and
            ' campo2 "000345". campo3 then becomes the cargo description plus "\" and the função
            ' description when a função is present.
            locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo1 = Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(j), 1, 4))
            locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo3 = LeituraCargo(locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo1)
            locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo2 = Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(j), 6, 6))
            If Trim(locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo2) <> "" Then
                locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo3 = locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo3 & "\" & BuscaFuncaoCargo(locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo1, locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1)).campo2)
            End If
            chkCargo.Value = 1
            ' The headers and the grid refresh are repeated on every pass of the loop, and they
            ' are not applied at all when there are no cargo selections.
            trgCargo.Column(1).Header = "Cargo"
            trgCargo.Column(2).Header = "Função"
            trgCargo.Refresh(0)
        Next

        For j = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1)
            Call IncluiLinhaCargoGrupo()
            ' Unlike the other lists, the group code is the first four characters taken without
            ' Trim.
            locMatrizCargoGrupo(VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1)).campo1 = Mid(dadosSelecaoFuncionario.SelecaoCargoGrupo(j), 1, 4)
            locMatrizCargoGrupo(VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1)).campo2 = BuscaDescricao("CargoGrupo", locMatrizCargoGrupo(VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1)).campo1, "cdCargoGrupo", "dsCargoGrupo", "")
            chkGrupoCargo.Value = 1

        Next


        ' The filter mode decides which list is loaded. "O" and "I" both fill locMatrizLotacao
        ' from SelecaoLotacao, but with different headers and description lookups. Any other value
        ' selects "all" and loads no list.
        Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
            Case "O" 'Órgão

                For j = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)

                    Call IncluiNovaLinha()
                    locMatrizLotacao(VB6ArrayMethods.UBound6(locMatrizLotacao, 1)).campo1 = Trim(dadosSelecaoFuncionario.SelecaoLotacao(j))
                    locMatrizLotacao(VB6ArrayMethods.UBound6(locMatrizLotacao, 1)).campo2 = ProcuraLotacaoOrganograma(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(j))

                Next
                trgLotacao.Column(1).Header = "Lotação"
                trgLotacao.Column(2).Header = "Descrição"
                Label10.Caption = "Nível:"
                optLotacao.Value = True

            Case "M" 'Matrícula

                For j = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                    Call IncluiNovaLinhaMatricula()
                    Dim strMatricula As String
                    strMatricula = dadosSelecaoFuncionario.SelecaoMatricula(j).cdMatricula
                    ' A matrícula stored without a hyphen is given the "######-#" mask, so
                    ' "1234567" becomes "123456-7". Values that already contain a hyphen are kept
                    ' as they are.
                    If InStr(strMatricula, "-") = 0 Then
                        strMatricula = VB6Methods.Format6(strMatricula, "######-#", 0, 0)
                    End If
                    locMatrizMatricula(VB6ArrayMethods.UBound6(locMatrizMatricula, 1)).cdMatricula = strMatricula
                    locMatrizMatricula(VB6ArrayMethods.UBound6(locMatrizMatricula, 1)).Sqcontrato = Trim(dadosSelecaoFuncionario.SelecaoMatricula(j).Sqcontrato)
                    locMatrizMatricula(VB6ArrayMethods.UBound6(locMatrizMatricula, 1)).nmFuncionario = Trim(dadosSelecaoFuncionario.SelecaoMatricula(j).nmFuncionario)

                Next

                ' The row count is set before the trailing blank row is added further down, so it
                ' equals the number of loaded matrículas at this point.
                trgmatricula.Rows = VB6ArrayMethods.UBound6(locMatrizMatricula, 1)
                trgmatricula.Refresh(0)
                optMatricula.Value = True

            Case "E" 'Entidade externa

                For j = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)

                    Call IncluiNovaLinhaEntidade()
                    locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1)).campo1 = Trim(dadosSelecaoFuncionario.SelecaoEntidade(j))
                    ' Entity code "0" is shown as "Todas" without a table lookup.
                    locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1)).campo2 = If(dadosSelecaoFuncionario.SelecaoEntidade(j) = "0", "Todas", BuscaDescricao("EntidadeExterna", dadosSelecaoFuncionario.SelecaoEntidade(j), "cdEntidade", "nmEntidade", ""))

                Next

                optEntidade.Value = True

            Case "I" 'Indicador funcional

                For j = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)

                    Call IncluiNovaLinha()
                    locMatrizLotacao(VB6ArrayMethods.UBound6(locMatrizLotacao, 1)).campo1 = Trim(dadosSelecaoFuncionario.SelecaoLotacao(j))
                    ' A "Todas" entry keeps an empty sequence column. Any other entry looks up its
                    ' sequence with the level-0 indicator code set earlier in mskCdNivel0.
                    If Trim(dadosSelecaoFuncionario.SelecaoLotacao(j)) <> "Todas" Then
                        'depois que encontrou a lotacao localiza a seq dela
                        locMatrizLotacao(VB6ArrayMethods.UBound6(locMatrizLotacao, 1)).campo2 = BuscaSequenciaIndicador(mskCdNivel0.Text, dadosSelecaoFuncionario.SelecaoLotacao(j))
                    End If

                Next

                optIndicadorFuncional.Value = True
                trgLotacao.Column(1).Header = "Indicador"
                trgLotacao.Column(2).Header = "Sequência"
                Label10.Caption = "Seq.:"
                trgLotacao.Refresh(0)

            Case Else ' filtra todos

                optFiltraTodos.Value = True

        End Select

        ' Filter code 0 discards any conditions held in the shared glbArrayFiltro, so the
        ' condition grid below starts empty.
        If dadosSelecaoFuncionario.cdFiltro = 0 Then
            glbArrayFiltro = New typQualquer(0) {}
        End If

        ' An array with only slot 0 holds no conditions. In that case the filter is reloaded
        ' through LeituraDoFiltro when a code exists. Otherwise the existing conditions are kept,
        ' and only the filter name is read from the Filtro table.
        If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) = 0 Then

            glbArrayFiltro = New typQualquer(0) {}

            If dadosSelecaoFuncionario.cdFiltro > 0 Then
                mskcdFiltro.Text = dadosSelecaoFuncionario.cdFiltro
                LeituraDoFiltro()
            End If

        Else

            mskcdFiltro.Text = dadosSelecaoFuncionario.cdFiltro

            ' The code is turned into a number with Val and CLng before being concatenated into
            ' the query. The snapshot is closed only when supCreateRecordset succeeds.
            If supCreateRecordset("SELECT * FROM Filtro Where cdFiltro = " & CLng(Val(mskcdFiltro.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    txtnmFiltro.Text = glbSnapShot("DsFiltro").Value
                End If
                glbSnapShot.Close()

            End If

            trgCondicao.Rows = VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
            trgCondicao.Refresh(0)

        End If

        ' The calculation type is restored only when a filter is set. Its stored code is turned
        ' into a description to find the list position, and the code is then read back from the
        ' selected text into locTpCalculo.
        If CDbl(Val(dadosSelecaoFuncionario.cdFiltro)) <> 0 Then
            subExibeTpCalculo()
            cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, BuscaDescricao("TipoCalculo", dadosSelecaoFuncionario.tpCalculo, "cdTipoCalculo", "dsTipoCalculo", ""))
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            ' Types 8 and 10 also show the calculation-sequence list, loaded for mskDtDe's date.
            ' Its ListIndex is zero-based, so a stored SqCalculo of 1 selects index 0.
            If locTpCalculo = 8 Or locTpCalculo = 10 Then
                cboSqCalculo.Visible = True
                lblsqCalculo.Visible = True
                cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtDe.FormattedText)
                cboSqCalculo.ListIndex = (dadosSelecaoFuncionario.SqCalculo - 1)
            End If

            chkinConsideraRetificacao.Value = If(dadosSelecaoFuncionario.inConsideraRetificacao, 1, 0)
        End If

        ' A movement type of 0 selects cedido, and any other value selects recebido.
        If dadosSelecaoFuncionario.inTipoMovimentacao = 0 Then
            optCedido.Value = True
            optRecebido.Value = False
        Else
            optCedido.Value = False
            optRecebido.Value = True
        End If

        chkPgtoEmpresa.Value = If(dadosSelecaoFuncionario.inPagtoEmpresa = 0, 0, 1)
        chkPgtoEntidade.Value = If(dadosSelecaoFuncionario.inPagtoEntidade = 0, 0, 1)

        ' This only ever enables the quebra frame. A False inopcaoQuebra leaves whatever state the
        ' frame already had.
        If dadosSelecaoFuncionario.inopcaoQuebra = True Then
            fraQuebra.Enabled = True
        End If


        chkLocalCCheque.Visible = True
        chkLocalCCheque.Visible = True
        chkLocalCCheque.Value = If(dadosSelecaoFuncionario.inConsideraLocalCCheque = 0, 0, 1)

        'INICIALIZAR ULTIMA LINHA DO OBJETO
        '------------------------------------
        IncluiNovaLinha()
        ' Together with the IncluiNovaLinha call just above, each grid's array gets one extra
        ' blank row after the loaded entries. All six grids are then refreshed so they display the
        ' rebuilt arrays.
        IncluiNovaLinhaMatricula()
        IncluiNovaLinhaVinculo()
        IncluiNovaLinhaCargo()
        IncluiLinhaCargoGrupo()
        IncluiNovaLinhaEntidade()

        trgLotacao.Refresh(0)
        trgmatricula.Refresh(0)
        trgVinculo.Refresh(0)
        trgCargo.Refresh(0)
        trgGrupoCargo.Refresh(0)
        trgEntidade.Refresh(0)

    End Sub

End Class
