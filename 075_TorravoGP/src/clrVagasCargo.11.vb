' Prints a 132-column report of positions against the budget. For each cargo it compares the
' employees listed with the budgeted positions, can add blank rows for unfilled vacancies, and
' prints listed, budgeted and excess totals. QuebraCargo adds each cargo's counts to the
' tipo-de-cargo and secretaria accumulators, which TotalTipoCargo and TotalLotacao print and then
' zero. QuebraLotacao and QuebraNivel print budgeted, occupied and balance lines at lotação or
' nível breaks, and TotalGeral closes the report. All output is built in the shared locLinha
' buffer, and each block first calls a VerificaImpressaoCabecalho method, which reprints the page
' heading only when glbSaltouPagina is set.
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports System.Runtime.InteropServices
Imports VBLibrary.modAPI
Imports VBLibrary.VB6
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum
Partial Public Class clrVagasCargo
    Inherits SUControlador

    ''' <summary>
    ''' Selection options: inAnalitico decides whether vacancy rows are printed or discarded, and
    ''' cdOrganograma chooses the organograma used to name the lotação in the lotação heading.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Mask that supEditaMascara applies to the truncated lotação code in the lotação heading.
    ''' </summary>
    Dim LocMascara As String = ""
    ''' <summary>
    ''' Shared line buffer that every method fills with supMontaLinha (text, width, alignment flag,
    ''' column) and emits with supImprimeLinha; the heading methods reset it to Space(132) before
    ''' building.
    ''' </summary>
    Dim locLinha As String = ""
    Private LocDataReferencia As String = ""
    Dim locNomeTabela As String = ""
    ''' <summary>
    ''' Previous record's lotação, passed with locCargoAnt to the budget lookups in QuebraLotacao
    ''' and QuebraNivel.
    ''' </summary>
    Dim locLotacaoAnt As String = ""
    Dim locMarca As String = ""
    Dim locDtInicioAfastamento As String = ""
    Dim locDtFimfastamento As String = ""

    Dim locDsTipoCargo As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Closes one cargo group. It looks up the budgeted count, optionally draws a fill-in row per
    ''' unfilled vacancy, prints the listed/budgeted/excess lines, adds the cargo's figures to the
    ''' type and secretaria accumulators, and zeroes locTotalCargo for the next cargo.
    ''' </summary>
    Private Sub QuebraCargo(ParCargo, parLotacao)

        Dim i As Short

        locExcedeLotacao = 0
        locOrcadasLotacao = BuscaOrcadasLotacao(ParCargo, parLotacao)
        'MONTA LINHAS VAGAS NA QUEBRA DO CARGO
        If chkLinhaVaga.Value = 1 Then
            locTotalCargo = locTotalCargo + Val(glbParametro1)
            ' One row per budgeted position above the listed count. For example, 3 listed,
            ' parameter 0 and 5 budgeted give i = 3 and 4, so two rows; when the listed count
            ' already reaches the budget, no rows are drawn.
            For i = locTotalCargo To locOrcadasLotacao - 1

                modSUPRINT.supMontaLinha(locLinha, "____", 4, "D", 1)
                modSUPRINT.supMontaLinha(locLinha, "____________", 12, "D", 6)
                modSUPRINT.supMontaLinha(locLinha, "____", 4, "D", 19)
                modSUPRINT.supMontaLinha(locLinha, "________", 8, "D", 24)
                modSUPRINT.supMontaLinha(locLinha, "/__", 3, "E", 32)
                modSUPRINT.supMontaLinha(locLinha, VB6Methods.String6(30, "_"), 30, "E", 37)

                ' With the admission-date column on, the date blank takes column 70, so the cargo
                ' text moves from column 72 to 90; this matches the two header layouts in
                ' VerificaImpressaoCabecalhoLotacao.
                If chkDtAdmissao.Value = 1 Then


                    modSUPRINT.supMontaLinha(locLinha, "________", 10, "E", 70)

                    modSUPRINT.supMontaLinha(locLinha, "__", 2, "D", 84)
                    modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(ParCargo, "####", 0, 0) & " " & Mid$(LeituraCargo(ParCargo), 1, 30), 35, "E", 90)
                    modSUPRINT.supMontaLinha(locLinha, VB6Methods.String6(6, "_"), 6, "E", 126)
                Else

                    modSUPRINT.supMontaLinha(locLinha, "__", 2, "D", 69)
                    modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(ParCargo, "####", 0, 0) & " " & Mid$(LeituraCargo(ParCargo), 1, 30), 35, "E", 72)
                    modSUPRINT.supMontaLinha(locLinha, VB6Methods.String6(24, "_"), 24, "E", 108)
                End If

                ' In summary mode the row is built but thrown away by resetting the buffer, so
                ' only the analytic listing shows vacancy rows.
                If dadosSelecaoFuncionario.inAnalitico Then
                    modSUPRINT.supImprimeLinha(locLinha, "")
                Else
                    locLinha = Space(132)
                End If
            Next

            locTotalCargo = locTotalCargo - Val(glbParametro1)
        End If

        ' In summary mode there is no detail, so a single line with the cargo code and the first
        ' 25 characters of its name introduces the totals.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(ParCargo, "####", 0, 0) & " " & Mid$(LeituraCargo(ParCargo), 1, 25), 30, "E", 72)
            modSUPRINT.supImprimeLinha(locLinha, "")
        End If

        VerificaImpressaoCabecalhoLotacao()
        'MONTA LINHAS VALORES TOTAIS CARGOS.
        modSUPRINT.supMontaLinha(locLinha, "Total Listado:..........", 24, "E", 1)
        modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locTotalCargo, "##,###", 0, 0))), 6, "D", 26)
        modSUPRINT.supImprimeLinha(locLinha, "")
        VerificaImpressaoCabecalhoLotacao()
        modSUPRINT.supMontaLinha(locLinha, "Total de Vagas:.........", 24, "E", 1)
        modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locOrcadasLotacao, "##,###", 0, 0))), 6, "D", 26)
        modSUPRINT.supImprimeLinha(locLinha, "")
        VerificaImpressaoCabecalhoLotacao()
        ' The excess line appears only when more are listed than budgeted, and it prints budgeted
        ' minus listed. For example, 7 listed against 5 budgeted prints -2.
        If locTotalCargo > locOrcadasLotacao Then
            modSUPRINT.supMontaLinha(locLinha, "Total Excedente:........", 24, "E", 1)
            modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locOrcadasLotacao - locTotalCargo, "##,###", 0, 0))), 6, "D", 26)
            modSUPRINT.supImprimeLinha(locLinha, "")
        End If

        'INCREMENTA TOTAIS.
        locListadoTipoCargo = locListadoTipoCargo + locTotalCargo
        ' The cargo's figures roll up into both levels here; TotalTipoCargo and TotalLotacao read
        ' and reset these sums, so they must run after the QuebraCargo calls of their group.
        locOrcadoTipoCargo = locOrcadoTipoCargo + locOrcadasLotacao
        locExcedeTipoCargo = locExcedeTipoCargo + locExcedeLotacao

        locListadoSecretaria = locListadoSecretaria + locTotalCargo
        locOrcadoSecretaria = locOrcadoSecretaria + locOrcadasLotacao
        locExcedeSecretaria = locExcedeSecretaria + locExcedeLotacao

        locTotalCargo = 0

        Dim parLinha As String
        parLinha = ""
        modSUPRINT.supImprimeLinha(parLinha, "")
    End Sub
    ''' <summary>
    ''' Prints the budgeted, occupied and balance line for the previous lotação, then zeroes the
    ''' counters so the next lotação starts from zero.
    ''' </summary>
    Private Sub QuebraLotacao()

        ' Skipped when no cargo value was accumulated or when printing by lotação is off, and in
        ' that case the counters are not reset here.
        If locVlrTotalCargo > 0 And optImprimeLotacao.Value Then
            locOrcadasLotacao = BuscaOrcadasLotacao(locCargoAnt,
                                                     locLotacaoAnt)
            modSUPRINT.supMontaLinha(locLinha, "  Total Lotação..........:", 26, "E", 1)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locOrcadasLotacao, "###,##0", 0, 0), 7, "D", 28)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 38)
            ' The three figures sit under the Previsto, Ocupado and Saldo headings at columns 28,
            ' 38 and 47. For example, 10 budgeted and 7 occupied give a balance of 3.
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locOrcadasLotacao - locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 47)

            modSUPRINT.supImprimeLinha(locLinha, "")
            locOcupadasLotacao = 0
            locOrcadasLotacao = 0
        End If
    End Sub
    ''' <summary>
    ''' Same as QuebraLotacao, but for the nível layout: the budget comes from BuscaOrcadasNivel,
    ''' and it runs only when optCargoNivel is selected.
    ''' </summary>
    Private Sub QuebraNivel()

        If locVlrTotalCargo > 0 And optCargoNivel.Value Then
            locOrcadasLotacao = BuscaOrcadasNivel(locCargoAnt, locLotacaoAnt)
            modSUPRINT.supMontaLinha(locLinha, "  Total Nível..........:", 26, "E", 1)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locOrcadasLotacao, "###,##0", 0, 0), 7, "D", 28)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 38)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locOrcadasLotacao - locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 47)

            modSUPRINT.supImprimeLinha(locLinha, "")
            locOcupadasLotacao = 0
            locOrcadasLotacao = 0
        End If
    End Sub
    ''' <summary>
    ''' Prints the grand-total line, using the heading variant of the active layout, with budgeted,
    ''' occupied and balance figures.
    ''' </summary>
    Private Sub TotalGeral()

        Dim t As String
        t = ""

        modSUPRINT.supImprimeLinha(t, "")

        If optCargoNivel.Value Then
            VerificaImpressaoCabecalhoNivel()
        Else
            VerificaImpressaoCabecalho()
        End If

        ' With breaks by tipo de cargo, the grand total comes from the per-type sums; otherwise it
        ' comes from the report-wide counters.
        If chkQuebraTipoCargo.Value = CheckState.Checked Then

            modSUPRINT.supMontaLinha(locLinha, "Total Geral..........:", 30, "E", 1)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locSomaTipoCargoOrcadas, "###,##0", 0, 0), 7, "D", 28)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locSomaTipoCargoOcupadas, "###,##0", 0, 0), 7, "D", 38)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locSomaTipoCargoOrcadas - locSomaTipoCargoOcupadas, "###,##0", 0, 0), 7, "D", 47)
        Else
            modSUPRINT.supMontaLinha(locLinha, "Total Geral..........:", 30, "E", 1)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrcadasRel, "###,##0", 0, 0), 7, "D", 28)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 38)
            modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrcadasRel - locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 47)

        End If

        If locMatriculaComVacancia Then
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supMontaLinha(locLinha, "* Funcionário com Afastamento gerando Vacância", 50, "E", 50)

        End If

        modSUPRINT.supImprimeLinha(locLinha, "")
    End Sub
    ''' <summary>
    ''' Prints the secretaria-level listed, budgeted and excess lines from the sums QuebraCargo
    ''' accumulated, then zeroes them.
    ''' </summary>
    Private Sub TotalLotacao(ByVal PcdLotacao)

        Dim t As String
        t = ""
        VerificaImpressaoCabecalhoLotacao()
        ' t is always empty, so the label is 21 characters wide and the number is placed at column
        ' 22.
        modSUPRINT.supMontaLinha(locLinha, "Total Listado " & t & " :.....", 21 + VB6Methods.Len6(t), "E", 1)
        modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locListadoSecretaria, "##,###", 0, 0))), 6, "D", 22 + VB6Methods.Len6(t))
        modSUPRINT.supImprimeLinha(locLinha, "")
        VerificaImpressaoCabecalhoLotacao()
        modSUPRINT.supMontaLinha(locLinha, "Total de Vagas " & t & " :....", 21 + VB6Methods.Len6(t), "E", 1)
        modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locOrcadoSecretaria, "##,###", 0, 0))), 6, "D", 22 + VB6Methods.Len6(t))
        modSUPRINT.supImprimeLinha(locLinha, "")

        VerificaImpressaoCabecalhoLotacao()
        If locListadoSecretaria > locOrcadoSecretaria Then

            modSUPRINT.supMontaLinha(locLinha, "Total Excedente " & t & " :...", 21 + VB6Methods.Len6(t), "E", 1)
            ' As at cargo level, the excess is budgeted minus listed and is printed only when it
            ' is negative.
            modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locOrcadoSecretaria - locListadoSecretaria, "##,###", 0, 0))), 6, "D", 22 + VB6Methods.Len6(t))
            modSUPRINT.supImprimeLinha(locLinha, "")

        End If

        ' Resetting here starts the next secretaria from zero; without it, counts would carry over
        ' between groups.
        locListadoSecretaria = 0
        locOrcadoSecretaria = 0
        locExcedeSecretaria = 0

        Dim parLinha As String
        parLinha = ""
        modSUPRINT.supImprimeLinha(parLinha, "")
    End Sub
    ''' <summary>
    ''' Prints the listed, budgeted and excess lines for one tipo de cargo, with the type's
    ''' description inside each label, then zeroes the type accumulators.
    ''' </summary>
    Private Sub TotalTipoCargo(ByVal PdsTipoCargo)

        VerificaImpressaoCabecalhoLotacao()
        ' The label width grows with the description, so the number shifts right. For example,
        ' "Efetivo" (7 characters) gives a 28-character label, and the number starts at column 29.
        modSUPRINT.supMontaLinha(locLinha, "Total Listado " & PdsTipoCargo & " :.....", 21 + VB6Methods.Len6(PdsTipoCargo), "E", 1)
        modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locListadoTipoCargo, "##,###", 0, 0))), 6, "D", 22 + VB6Methods.Len6(PdsTipoCargo))
        modSUPRINT.supImprimeLinha(locLinha, "")
        VerificaImpressaoCabecalhoLotacao()
        modSUPRINT.supMontaLinha(locLinha, "Total de Vagas " & PdsTipoCargo & " :....", 21 + VB6Methods.Len6(PdsTipoCargo), "E", 1)
        modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locOrcadoTipoCargo, "##,###", 0, 0))), 6, "D", 22 + VB6Methods.Len6(PdsTipoCargo))
        modSUPRINT.supImprimeLinha(locLinha, "")

        VerificaImpressaoCabecalhoLotacao()
        If locListadoTipoCargo > locOrcadoTipoCargo Then
            modSUPRINT.supMontaLinha(locLinha, "Total Excedente " & PdsTipoCargo & " :...", 21 + VB6Methods.Len6(PdsTipoCargo), "E", 1)
            modSUPRINT.supMontaLinha(locLinha, CStr(Val(VB6Methods.Format6(locOrcadoTipoCargo - locListadoTipoCargo, "##,###", 0, 0))), 6, "D", 22 + VB6Methods.Len6(PdsTipoCargo))
            modSUPRINT.supImprimeLinha(locLinha, "")
        End If

        locListadoTipoCargo = 0
        locOrcadoTipoCargo = 0

        locExcedeTipoCargo = 0
        Dim parLinha As String
        parLinha = ""
        modSUPRINT.supImprimeLinha(parLinha, "")
    End Sub
    ''' <summary>
    ''' Reprints the cargo/função column heading only after a page break, and clears
    ''' locImprimeCabecalho.
    ''' </summary>
    Private Sub VerificaImpressaoCabecalho()
        If glbSaltouPagina Then
            locImprimeCabecalho = 0
            Dim strLinha As String
            strLinha = VB6Methods.String6(132, "-")
            modSUPRINT.supImprimeLinha(strLinha, "")

            locLinha = Space(132)
            modSUPRINT.supMontaLinha(locLinha, "Cargo/Função               Previsto  Ocupado  Saldo", 132, "E", 1)
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supMontaLinha(locLinha, "   Lotação", 132, "E", 1)
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supMontaLinha(locLinha, "      Situação Contrato" & Space(22) & "    Data        Data       Regime   " & Space(27) & "Relação com outro cargo", 132, "E", 1)
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supMontaLinha(locLinha, "         Vaga  Matrícula" & Space(20) & "   Admissão    Concurso    Contrato     Movto Cargo (De/Até)    Cargo  Seq.     Titular", 132, "E", 1)

            modSUPRINT.supImprimeLinha(locLinha, "")
            strLinha = VB6Methods.String6(132, "-")
            modSUPRINT.supImprimeLinha(strLinha, "")


            ' With breaks by tipo de cargo, the type description and a rule follow the heading,
            ' but only when the recordset's AbsolutePosition is 0.
            If chkQuebraTipoCargo.Value = CheckState.Checked Then
                If snpRelatorio.AbsolutePosition = 0 Then
                    modSUPRINT.supMontaLinha(locLinha, snpRelatorio("dsTipoCargo").Value, 132, "E", 1)
                    modSUPRINT.supImprimeLinha(locLinha, "")
                    strLinha = VB6Methods.String6(132, "-")
                    modSUPRINT.supImprimeLinha(strLinha, "")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The nível variant of the heading, with the same gating on glbSaltouPagina.
    ''' </summary>
    Private Sub VerificaImpressaoCabecalhoNivel()
        If glbSaltouPagina Then
            locImprimeCabecalho = 0
            Dim strLinha As String
            strLinha = VB6Methods.String6(132, "-")
            modSUPRINT.supImprimeLinha(strLinha, "")

            locLinha = Space(132)
            modSUPRINT.supMontaLinha(locLinha, "Cargo/Nível               Previsto  Ocupado  Saldo", 132, "E", 1)
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supMontaLinha(locLinha, "   Nível", 132, "E", 1)
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supMontaLinha(locLinha, "      Situação Contrato" & Space(22) & "    Data        Data       Regime   " & Space(27) & "Relação com outro cargo", 132, "E", 1)
            modSUPRINT.supImprimeLinha(locLinha, "")
            modSUPRINT.supMontaLinha(locLinha, "         Vaga  Matrícula" & Space(20) & "   Admissão    Concurso    Contrato     Movto Cargo (De/Até)    Cargo  Seq.     Titular", 132, "E", 1)

            modSUPRINT.supImprimeLinha(locLinha, "")
            strLinha = VB6Methods.String6(132, "-")
            modSUPRINT.supImprimeLinha(strLinha, "")

            ' Unless the general layout is chosen, the current record's tipo de cargo is printed
            ' under the heading (a blank line at end of recordset) followed by a rule; otherwise
            ' the buffer is printed once without a rule.
            If optImprimeGeral.Value = False Then
                locLinha = Space(132)
                If Not snpRelatorio.EOF Then
                    modSUPRINT.supMontaLinha(locLinha, snpRelatorio("dsTipoCargo").Value, 132, "E", 1)
                End If
                modSUPRINT.supImprimeLinha(locLinha, "")
                strLinha = VB6Methods.String6(132, "-")
                modSUPRINT.supImprimeLinha(strLinha, "")
            Else
                modSUPRINT.supImprimeLinha(locLinha, "")
            End If

        End If
    End Sub
    ''' <summary>
    ''' Heading for the lotação listing used before every total line, so a page break in the middle
    ''' of a totals block still gets a heading.
    ''' </summary>
    Private Sub VerificaImpressaoCabecalhoLotacao()
        Dim strLinha As String

        If glbSaltouPagina Then
            locImprimeCabecalho = 0


            strLinha = VB6Methods.String6(132, "-")
            modSUPRINT.supImprimeLinha(strLinha, "")

            locLinha = Space(132)
            modSUPRINT.supMontaLinha(locLinha, "Lotação               Tipo Cargo", 132, "E", 1)
            modSUPRINT.supImprimeLinha(locLinha, "")
            ' The second heading line follows chkDtAdmissao so its columns match the fill-in rows
            ' drawn in QuebraCargo.
            If chkDtAdmissao.Value = 1 Then
                modSUPRINT.supMontaLinha(locLinha, "Vinc. Lotação    Local Matrícula Sq Nome                            Data Admissão  Afa.  Cargo                               Função", 132, "E", 1)
            Else
                modSUPRINT.supMontaLinha(locLinha, "Vinc. Lotação    Local Matrícula Sq Nome                          Afa.  Cargo                                   Função         ", 132, "E", 1)
            End If
            modSUPRINT.supImprimeLinha(locLinha, "")
            strLinha = VB6Methods.String6(132, "-")
            modSUPRINT.supImprimeLinha(strLinha, "")
            locLinha = Space(132)
            ' At end of recordset there is no current lotação, so a blank line is printed in its
            ' place.
            If Not snpRelatorio.EOF Then
                ' Only the first LocTamanhoMascara characters of cdLotacao are used, both for the
                ' masked code and for the name lookup, so the heading shows the lotação at mask
                ' depth.
                modSUPRINT.supMontaLinha(locLinha, supEditaMascara(Mid$(snpRelatorio("cdLotacao").Value, 1, LocTamanhoMascara), LocMascara) & "-" & LeituraLotacao(Mid$(snpRelatorio("cdLotacao").Value, 1, LocTamanhoMascara), dadosSelecaoFuncionario.cdOrganograma), 80, "E", 1)
                modSUPRINT.supMontaLinha(locLinha, snpRelatorio("dsTipoCargo").Value, 20, "E", 85)
            End If
            modSUPRINT.supImprimeLinha(locLinha, "")
            strLinha = VB6Methods.String6(132, "-")
            modSUPRINT.supImprimeLinha(strLinha, "")
        End If
    End Sub

    ''' <summary>
    ''' Declared WithEvents so methods of this class can handle the button bar's events through
    ''' Handles clauses.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
End Class
