' Deletes the vacation concessions that start on the date in mskDtInicioConcLot, for one employee
' or for a selection, and prints a report line for each employee it looks at. Lotações and
' employees are read in cdLotacao order and walked together, so each lotação name is printed as an
' indented heading above its employees. For each employee with a matching PeriodoConcessao row,
' payroll calculations may be removed, but only after a single confirmation asked once per run. A
' transaction then recomputes the PeriodoAquisicao balances, deletes the related MovimentoVariavel
' and PeriodoConcessao rows, and may delete later acquisition periods. After the loop the work
' table is dropped, each committed deletion is queued for eSocial and the form is reset;
' throughout, the code shares glbSQL, glbParametro, glbColunas and several Loc* fields with the
' rest of the class.
Imports System.Math
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUFuncoesString

Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador

#Region "Métodos Nativos"
    ''' <summary>
    ''' Button-bar delete handler. It needs a valid concession start date in mskDtInicioConcLot and
    ''' the selection already stored in dadosSelecaoFuncionario; the write steps run inside one
    ''' transaction per employee.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim rsmTemp As VBLibrary.DAORecordset
        Dim intPosicaoInicialMascaraNiveis As Short
        Dim strArray() As String
        Dim strMascaraOrganograma As String = ""
        Dim x As Short
        Dim k As Short
        Dim StrUnidade As String
        Dim strDataBase As String
        Dim strTabWork As Object
        Dim intDiasAPerderComoAfastamento As Short

        On Error GoTo Trata_Erro

        ' Builds the reference month as "01/mm/yyyy" from mskDtFolha when that forms a date,
        ' otherwise from the month of the concession start date.
        If VB6.IsDate6("01/" & mskDtFolha.FormattedText) Then
            glbParametro = "01/" & mskDtFolha.FormattedText
        Else
            glbParametro = "01/" & VB6.Format6(mskDtInicioConcLot.FormattedText, "mm/yyyy", 0, 0)
        End If

        ' When VerificaDataMovimentoFolha passes, a nonzero result from VerificaCalculoFechado(-1,
        ' 9) stops the run before any data is read or changed.
        If VerificaDataMovimentoFolha(glbParametro, glbParametro) Then
            If VerificaCalculoFechado(-1, 9) <> 0 Then
                Exit Sub
            End If
        End If
        'Verifica se a data de início de férias está preenchida
        If Not VB6.IsDate6(mskDtInicioConcLot.FormattedText) Then
            supSMsgBox("Falta a data de início das férias.", vbExclamation)
            supVoltaCampo(optLotacao)
            Exit Sub
        End If

        VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Slot 0 of locExcluidos is never filled; deleted concessions are appended from index 1
        ' and sent to eSocial after the loop.
        ReDim locExcluidos(0)

        ' In individual mode the array grows by one, but the current employee is written into slot
        ' 0, so the selection is driven by that first entry.
        If optIndividual.Value = True Then
            With dadosSelecaoFuncionario
                ReDim Preserve .SelecaoMatricula(UBound6(.SelecaoMatricula, 1) + 1)
                .SelecaoMatricula(0).cdMatricula = LoccdMatricula
                .SelecaoMatricula(0).Sqcontrato = mskSqContrato.Text
                .SelecaoMatricula(0).nmFuncionario = glbnmFuncionario
            End With
        End If

        ' By default the query reads the Funcionario table directly. A work table named "Work"
        ' plus the six-digit Timer value (for example Timer 4529 gives "Work004529") is built when
        ' the selection's dtAte month differs from glbDtRef, or when the cedência or função
        ' filters are on. That table is substituted into the SQL and dropped at the end.
        strTabWork = "Funcionario"
        If VB6.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            strTabWork = "Work" & VB6.Format6(VB6.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(strTabWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Only employees with InFerias = 'S' are read, joined to cargo, lotação and
        ' InstalacaoFerias to get qtMesesConcessao. The ORDER BY on cdLotacao is required, because
        ' the inner loop consumes employees while their lotação matches the current lotação row.
        glbSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.NmFuncionario, Cargo.DsCargo,"
        glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Funcionario.CdTipoFerias, Pessoa.cdPessoa,"
        glbSQL = glbSQL & "  Lotacao.CdLotacao, InstalacaoFerias.qtMesesConcessao"
        glbSQL = glbSQL & " from Funcionario, Pessoa, Cargo, Lotacao, InstalacaoFerias "
        glbSQL = glbSQL & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
        glbSQL = glbSQL & " and Funcionario.InFerias = 'S'"
        glbSQL = glbSQL & " and Cargo.CdCargo = Funcionario.CdCargo "
        glbSQL = glbSQL & " and Lotacao.CdLocal = Funcionario.CdLocal "
        glbSQL = glbSQL & " and Funcionario.cdTipoFerias = InstalacaoFerias.cdTipoFerias"

        ' Limits the query to the selection's organogram, then appends the selection filters built
        ' by funSQLSelecao.
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & CInt(dadosSelecaoFuncionario.cdOrganograma)
        glbSQL = glbSQL & modSELECAO.funSQLSelecao(strTabWork, dadosSelecaoFuncionario)
        glbSQL = glbSQL & " ORDER BY Lotacao.cdLotacao, Funcionario.cdMatricula, Funcionario.SqContrato "

        ' Rewrites table references so the query reads from the work table.
        If strTabWork <> "Funcionario" Then glbSQL = subTabWorkFuncionarioSubstituicao(strTabWork, glbSQL)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpFuncionario) Then Exit Sub

        ' All lotações of the same organogram, in the same cdLotacao order as the employee query.
        ' The outer loop steps through these rows and the inner loop advances the employee
        ' recordset in step with them.
        glbSQL = "Select cdLotacao, NmLotacao, nrNivel from Lotacao where Lotacao.cdOrganograma = " & CInt(dadosSelecaoFuncionario.cdOrganograma)
        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, rsmTemp) Then Exit Sub

        'Inicializa o relatório
        If Not supInicializaRelatorio(97, "<@" & glbNomeEmpresa & "@>" & "<@" & VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub
        'Se não tem permissão SAIR
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        ' strArray collects the names of lotações passed since the last heading was printed; index
        ' 0 stays empty.
        ReDim strArray(0)


        ' intPosicaoInicialMascaraNiveis is passed to supTiraMascara and later compared with each
        ' lotação's nrNivel to decide when collected names are discarded.
        strMascaraOrganograma = BuscaMascaraOrganograma(dadosSelecaoFuncionario.cdOrganograma)
        StrUnidade = supTiraMascara(strMascaraOrganograma, intPosicaoInicialMascaraNiveis)

        ' LocPerguntaExcl = -1 means the confirmation has not yet been asked. LocPerguntaExclGer =
        ' 0 means no consent has been given to delete financial calculations.
        LocPerguntaExcl = -1
        LocPerguntaExclGer = 0

        'Inicializa a sequencia do array
        Do Until rsmTemp.EOF
            ' The lotação name is appended before its employees are checked, so lotações without
            ' employees pile up. They are printed as a stair of headings (1, 2, 3 leading spaces
            ' for three names) above the next employee found.
            ReDim Preserve strArray(UBound6(strArray, 1) + 1)
            strArray(UBound6(strArray, 1)) = rsmTemp("nmLotacao").Value
            ' Once all employees are consumed, no further lotações are collected or printed.
            If snpFuncionario.EOF Then Exit Do
            ' k = -1 marks that this lotação's heading is still pending. The first matching
            ' employee prints a blank line and the collected names, then clears the array and
            ' resets k.
            k = -1
            Do While snpFuncionario("cdLotacao").Value = rsmTemp("cdLotacao").Value
                If k Then
                    supImprimeLinha("", "")
                    k = 0
                    For x = 1 To UBound6(strArray, 1)
                        supImprimeLinha(Space(x) & strArray(x), "")
                    Next

                    ReDim strArray(0)

                End If
                ' Cancelling the report leaves only the inner loop; the outer loop then moves on
                ' to the next lotação.
                If glbRelatorioCancelado Then Exit Do

                ' Columns 1, 3, 5 and 7 hold matrícula/contract, name, cargo and admission date.
                ' The "@@@@@@-@" mask turns matrícula 1234567 with contract 1 into "123456-7/1".
                glbColunas(1).dsTexto = VB6.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("sqContrato").Value
                glbColunas(3).dsTexto = snpFuncionario("nmFuncionario").Value
                glbColunas(5).dsTexto = snpFuncionario("DsCargo").Value
                glbColunas(7).dsTexto = snpFuncionario("dtAdmissao").Value

                ' Looks up the employee's concession that starts exactly on the typed date; every
                ' field is read because the later steps use several of them.
                glbSQL = "SELECT inFeriasProporcional, inMediaProporcional, inPagarComoAdto, inPgtoMediaAbono, inVerbasProcesso20, CdMatricula, SqContrato , NrPeriodo , DtInicioPeriodo,"
                glbSQL = glbSQL & " DtInicioConcessao, DtFimConcessao, NrDiasFeriasConcedidas, NrDiasAbonoConcedidas, NrDiasConcedidasPeriodo, InTipoConcessao, InSituacaoConcessao,"
                glbSQL = glbSQL & " DtPagamento, inPgto13Salario, inPgtoFerias ,inPgtoAbono ,inPgtoMediaFerias, inPgtoSalarioMesFerias, vlPercTercoFerias, vlPercTercoAbono,"
                glbSQL = glbSQL & " vlPercTercoMedia, vlPerc13Salario,vlBaseFerias, vlBaseMedia,SqHabilitacaoFicha, CdTipoMedia, InPagtoFolha, DtPgtoFolha, InTransicaoVerbas,"
                glbSQL = glbSQL & " InColetivo, inReciboFeriasEmitido, vlBaseFeriasRecibo, vlBaseFerias1Mes, vlBaseFeriasPeriodo, vlBaseMediaRecibo, vlBaseMedia1Mes, vlBaseMediaPeriodo,"
                glbSQL = glbSQL & " vlFerias, vlFeriasTerco, vlAbono , vlAbonoTerco, vlMedia, vlMediaTerco , vlTotalFerRecibo, vlTotalFer1Mes, vlTotalFerPeriodo , vlTotalFerAnterior, "
                glbSQL = glbSQL & " vlTotalAbonoRecibo, vlTotalAbono1Mes, vlTotalAbonoPeriodo ,vlTotalAbonoAnterior, vlDiferencaFerias, vlDiferencaAbono, inMediaAbonoSeparado, "
                glbSQL = glbSQL & " inPagaAdtoAnalitico, inSituacaoAnalitico, inSituacaoOrigem, dtInterrupcao , dsMotivoInterrupcao, inTipoPeriodo, inTipoPeriodoAuxTemp,"
                glbSQL = glbSQL & " inVerbasProcesso38, IN_PAGAADIANTAMENTOLIQUIDO, DsObservacoes,  FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA, inTemDoisPeriodos, InPagtoFeriasDobro,"
                glbSQL = glbSQL & " inTransitarIntegMesInicio, IdMovtoAtoLegalInt"
                glbSQL = glbSQL & " from PeriodoConcessao "

                glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and SqContrato = " & snpFuncionario("sqContrato").Value

                glbSQL = glbSQL & " and dtInicioConcessao = #" & VB6.Format6(mskDtInicioConcLot.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                ' With LocInColetivo below 1, only concessions whose inColetivo equals it are
                ' taken; otherwise the flag is ignored.
                If LocInColetivo < 1 Then
                    glbSQL = glbSQL & " and inColetivo = " & LocInColetivo
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpPeriodoConcessao) Then Exit Sub


                ' Employees without a matching concession print nothing and go straight to the
                ' next record.
                If Not snpPeriodoConcessao.EOF Then


                    ' Loads the acquisition period the concession draws from, keyed by matrícula,
                    ' contract, NrPeriodo and the period start stored on the concession.
                    glbSQL = "Select cdTipoFerias, CdMatricula, SqContrato, NrPeriodo, DtInicioPeriodo, DtFimPeriodo, "
                    glbSQL = glbSQL & " DtInicioSuspensao, DtFimSuspensao, NrDiasAdquiridos, NrDiasSaldoAquisicao, NrDiasFeriasDireito, NrDiasAbonoDireito,"
                    glbSQL = glbSQL & " NrDiasAusencia, NrDiasPerdeAusencia, NrDiasAfastamento, nrDiasPerdeAfastamento, NrDiasFeriasCalculadas, NrDiasAbonoCalculadas, NrDiasSaldoFeriasPeriodo, NrDiasSaldoAbonoPeriodo, NrDiasFeriasProgramadas, "
                    glbSQL = glbSQL & " NrDiasAbonoProgramadas, NrDiasAbonoAusencia, NrDiasAbonoAfastamento, vlBaseFeriasProv, vlProvFeriasMaisTerco, vlBaseMediaProv, dtUltimaProvisao, vlProvFerAdqAnt, vlProvFerAdqAntFGTS, vlProvFerAdqAntINSS,"
                    glbSQL = glbSQL & " vlProvFerPerdAnt, vlProvFerAdqAno, vlProvFerAdqAnoFGTS, vlProvFerAdqAnoINSS, vlProvFerAdqMes, vlProvFerAdqMesFGTS, vlProvFerAdqMesINSS, vlProvFerPerdAno, vlProvFerPerdMes, vlProvFerGozMes, vlProvFerGozMesFGTS, "
                    glbSQL = glbSQL & " vlProvFerGozMesINSS, inSituacaoOrigem, nrDiasSaldoSemRemuner, dtPrescricao, nrSaldoPrescritoAquisicao, nrSaldoPrescritoPeriodo"
                    glbSQL = glbSQL & " from PeriodoAquisicao "
                    glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6.Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpPeriodoAquisicao) Then Exit Sub

                    ' Columns 9, 11 and 13 show the period start, the period end, and the end plus
                    ' qtMesesConcessao months (for example 12 months after dtFimPeriodo).
                    glbColunas(9).dsTexto = snpPeriodoConcessao("dtInicioPeriodo").Value
                    glbColunas(11).dsTexto = snpPeriodoAquisicao("dtFimPeriodo").Value
                    glbColunas(13).dsTexto = DateAdd6("m", CShort(snpFuncionario("qtMesesConcessao").Value), snpPeriodoAquisicao("dtFimPeriodo").Value)

                    ' Concessions paid through payroll in a month before the period's start month
                    ' are only reported and skipped. The months are compared as "yyyy/mm" strings,
                    ' which sort in date order.
                    If snpPeriodoConcessao("InPagtoFolha").Value = "S" Then
                        If VB6.Format6(snpPeriodoConcessao("DtPgtoFolha").Value, "yyyy/mm", 0, 0) < VB6.Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            glbColunas(15).dsTexto = "Progr. com Pagto Folha Mês Anterior"
                            supMontaImprimeLinhaDetalhe()
                            snpPeriodoAquisicao.Close()
                            GoTo Proximo
                        End If
                    End If

                    'Verifica se tem calculo nesta/esta data de referencia
                    If VerificaFichaFinanceira(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "01/" & VB6.Format6(mskDtInicioConcLot.FormattedText, "mm/yyyy", 0, 0), snpPeriodoConcessao("NrPeriodo").Value) Then
                        ' The confirmation is shown only for the first employee found with a
                        ' vacation financial record. LocPerguntaExcl is then cleared whatever the
                        ' answer, so a "No" also holds for every later employee in the run.
                        If LocPerguntaExcl Then
                            If supFMsgBox("Funcionário COM Ficha Financeira de Férias. Confirma exclusão geral? ", vbQuestion + vbYesNo, 0) = vbYes Then
                                LocPerguntaExclGer = -1

                            End If
                            LocPerguntaExcl = 0
                        End If
                        ' With consent, calculation type 3 for the start month and this period is
                        ' removed. The payroll payment date is then taken when it is valid,
                        ' otherwise DtPagamento.
                        If LocPerguntaExclGer Then
                            DeletaCalculoMatricula(snpFuncionario("cdPessoa").Value, snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "01/" & VB6.Format6(mskDtInicioConcLot.FormattedText, "mm/yyyy", 0, 0), 3, snpPeriodoConcessao("NrPeriodo").Value, False, False, False, 0, True, 0)
                            If VB6.IsDate6(snpPeriodoConcessao("DtPgtoFolha").Value) Then
                                glbParametro = snpPeriodoConcessao("DtPgtoFolha").Value
                            Else
                                glbParametro = snpPeriodoConcessao("DtPagamento").Value
                            End If

                            ' When that payment month or the concession start month equals the
                            ' month of glbDtRef, calculation type 9 for glbDtRef is removed as
                            ' well.
                            If VB6.Format6(glbParametro, "yyyy/mm", 0, 0) = VB6.Format6(glbDtRef, "yyyy/mm", 0, 0) Or VB6.Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) = VB6.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                DeletaCalculoMatricula(snpFuncionario("cdPessoa").Value, snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                            End If
                        Else
                            ' Without consent the employee is reported as having a financial
                            ' record and nothing is changed.
                            glbColunas(15).dsTexto = "Progr. com Ficha Financeira"
                            supMontaImprimeLinhaDetalhe()
                            snpPeriodoAquisicao.Close()
                            GoTo Proximo
                        End If
                    End If
                    'Inicia a transação
                    supBeginTrans()

                    If snpPeriodoConcessao("InPagtoFolha").Value = "S" Then
                        strDataBase = snpPeriodoConcessao("DtPgtoFolha").Value
                    Else
                        strDataBase = snpPeriodoConcessao("DtPagamento").Value
                    End If

                    '13o Salário
                    EliminaParcela13Salario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, mskDtInicioConcLot.FormattedText)

                    ' LoccdTipoFerias persists across employees, so AbreInstalacaoFerias is called
                    ' again only when the acquisition period carries a different vacation type.
                    If Not IsNull(snpPeriodoAquisicao("cdTipoFerias").Value) Then
                        If LoccdTipoFerias <> snpPeriodoAquisicao("cdTipoFerias").Value Then
                            LoccdTipoFerias = snpPeriodoAquisicao("cdTipoFerias").Value
                            Call AbreInstalacaoFerias(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, LoccdTipoFerias)
                        End If
                    End If
                    ' A type of "0" falls back to the value stored on the employee record.
                    If LoccdTipoFerias = "0" Then
                        LoccdTipoFerias = BuscaInformacaoFuncionario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "cdTipoFerias")
                    End If
                    ' Full entitlement and the share of it that glbQtDiasAbono represents. For
                    ' example, 30 entitlement days and 10 abono days give 33.33 percent.
                    LocNrDiasFeriasDireito = VerificaDiasFeriasDireito(CShort(LoccdTipoFerias), 0, 0, 0)
                    locPercentDiasDireito = (glbQtDiasAbono * 100) / LocNrDiasFeriasDireito

                    locNrDiasFeriasDireitoReal = LocNrDiasFeriasDireito
                    locPercentDiasDireitoReal = locPercentDiasDireito
                    ' Absences recompute the entitlement and the percentage. For example, if
                    ' entitlement drops to 24, the percentage becomes 10*100/24 = 41.67.
                    If snpPeriodoAquisicao("NrDiasAusencia").Value > 0 Then
                        locNrDiasFeriasDireitoReal = VerificaDiasFeriasDireito(CShort(LoccdTipoFerias), snpPeriodoAquisicao("NrDiasAusencia").Value, 0, 0)
                        locPercentDiasDireitoReal = (glbQtDiasAbono * 100) / locNrDiasFeriasDireitoReal
                    End If

                    ' Days lost to leave are subtracted from the real entitlement, and the global
                    ' flag glfAplicouPerdeAfastamento is set.
                    If snpPeriodoAquisicao("NrDiasPerdeAfastamento").Value > 0 Then
                        intDiasAPerderComoAfastamento = snpPeriodoAquisicao("NrDiasPerdeAfastamento").Value
                        If intDiasAPerderComoAfastamento > 0 Then
                            glfAplicouPerdeAfastamento = True
                        End If
                        locNrDiasFeriasDireitoReal = locNrDiasFeriasDireitoReal - intDiasAPerderComoAfastamento
                    End If
                    ' The real balance adds back the abono days recorded for absence and for
                    ' leave.
                    locNrDiasSaldoDireitoReal = locNrDiasFeriasDireitoReal + snpPeriodoAquisicao("NrDiasAbonoAusencia").Value + snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value

                    ' Abono days are the balance times the percentage, plus 0.009 before CShort
                    ' rounds. With a full balance, 30*33.33/100 = 9.999 becomes 10. A real
                    ' entitlement of 24 with 2 abono days added back gives 26*41.67/100 = 10.83,
                    ' which becomes 11.
                    If locNrDiasSaldoDireitoReal = LocNrDiasFeriasDireito Then
                        locNrDiasAbonoDireito = CShort((LocNrDiasFeriasDireito * locPercentDiasDireito) / 100 + 0.009)
                    Else
                        locNrDiasAbonoDireito = CShort((locNrDiasSaldoDireitoReal * locPercentDiasDireitoReal) / 100 + 0.009)
                    End If
                    'Atualiza os dados na tabela PeriodoAquisicao
                    glbSQL = "UPDATE PeriodoAquisicao SET "
                    ' Programmed days are reduced by the days this concession granted, so 30
                    ' programmed minus 20 granted leaves 10.
                    glbSQL = glbSQL & " NrDiasFeriasProgramadas = " & snpPeriodoAquisicao("nrDiasFeriasProgramadas").Value - snpPeriodoConcessao("NrDiasFeriasConcedidas").Value
                    glbSQL = glbSQL & ", NrDiasAbonoProgramadas = " & snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value - snpPeriodoConcessao("NrDiasAbonoConcedidas").Value
                    ' The vacation balance is the real balance minus the remaining programmed
                    ' vacation and abono days and the already calculated vacation and abono days,
                    ' floored at 0. For example, 30 - (0 + 0 + 10 + 0) = 20.
                    locNrDiasSaldoFeriasPeriodo = locNrDiasSaldoDireitoReal - (snpPeriodoAquisicao("nrDiasFeriasProgramadas").Value - snpPeriodoConcessao("NrDiasFeriasConcedidas").Value + snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value - snpPeriodoConcessao("NrDiasAbonoConcedidas").Value + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)
                    If locNrDiasSaldoFeriasPeriodo < 0 Then
                        locNrDiasSaldoFeriasPeriodo = 0
                    End If
                    ' The abono balance is computed the same way from the abono entitlement, also
                    ' floored at 0.
                    locNrDiasSaldoAbonoPeriodo = locNrDiasAbonoDireito - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value - snpPeriodoConcessao("NrDiasAbonoConcedidas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)
                    If locNrDiasSaldoAbonoPeriodo < 0 Then
                        locNrDiasSaldoAbonoPeriodo = 0
                    End If
                    ' Balances are written with the period decimal separator the SQL expects.
                    glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoFeriasPeriodo)
                    glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoAbonoPeriodo)
                    glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6.Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                    ' A failed statement rolls back only this employee's transaction and ends the
                    ' whole run; employees committed earlier keep their changes.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTransacao, glbPlataforma) Then
                        supRollback()
                        snpPeriodoAquisicao.Close()
                        snpPeriodoConcessao.Close()
                        Exit Sub
                    End If

                    glbColunas(15).dsTexto = "Programação Excluida"
                    supMontaImprimeLinhaDetalhe()

                    'Deleta os dados da SulWinfolha
                    glbSQL = "DELETE from MovimentoVariavel "
                    ' Deletes the variable payroll entries for calculation type 3, habilitação 1
                    ' and integration 0 whose competence falls in the start month, the end month
                    ' (mskDtFimConcLot must parse as a date) or the payment month. The payment
                    ' month comes from DtPagamento when valid, otherwise DtPgtoFolha. The nested
                    ' parentheses close the OR group.
                    glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and tpCalculo = 3"
                    glbSQL = glbSQL & " and sqHabilitacao = 1"
                    glbSQL = glbSQL & " and SqIntegracao =0"
                    glbSQL = glbSQL & " and ((month(DtCompetencia) =" & Month(CDate(mskDtInicioConcLot.FormattedText))
                    glbSQL = glbSQL & " and year(DtCompetencia) =" & Year(CDate(mskDtInicioConcLot.FormattedText)) & ")"

                    glbSQL = glbSQL & " or (month(DtCompetencia) =" & Month(CDate(mskDtFimConcLot.FormattedText))
                    glbSQL = glbSQL & " and year(DtCompetencia) =" & Year(CDate(mskDtFimConcLot.FormattedText)) & ")"
                    If VB6.IsDate6(snpPeriodoConcessao("DtPagamento").Value) Then
                        glbSQL = glbSQL & " or (month(DtCompetencia) =" & Month(CDate(snpPeriodoConcessao("DtPagamento").Value))
                        glbSQL = glbSQL & " and year(DtCompetencia) =" & Year(CDate(snpPeriodoConcessao("DtPagamento").Value)) & "))"
                    Else
                        glbSQL = glbSQL & " or (month(DtCompetencia) =" & Month(CDate(snpPeriodoConcessao("DtPgtoFolha").Value))
                        glbSQL = glbSQL & " and year(DtCompetencia) =" & Year(CDate(snpPeriodoConcessao("DtPgtoFolha").Value)) & "))"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTransacao, glbPlataforma) Then
                        supRollback()
                        snpPeriodoAquisicao.Close()
                        snpPeriodoConcessao.Close()
                        Exit Sub
                    End If


                    ' Keeps the acquisition period start before the concession row is deleted,
                    ' because AtualizaDtUltPerFerGozFuncionario needs it afterwards.
                    LocDtInicioPeriodoAquisitivo = ""
                    If Not snpPeriodoConcessao.EOF Then
                        LocDtInicioPeriodoAquisitivo = snpPeriodoConcessao("dtInicioPeriodo").Value
                    End If
                    'Deleta os dados da tabela PeriodoConcessao
                    glbSQL = "Delete from PeriodoConcessao "
                    ' Uses the same keys and inColetivo filter as the earlier lookup, so exactly
                    ' the rows that were reported are deleted.
                    glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and dtInicioConcessao = #" & VB6.Format6(mskDtInicioConcLot.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                    If LocInColetivo < 1 Then
                        glbSQL = glbSQL & " and inColetivo = " & LocInColetivo
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTransacao, glbPlataforma) Then
                        supRollback()
                        snpPeriodoAquisicao.Close()
                        snpPeriodoConcessao.Close()
                        Exit Sub
                    End If

                    ' When the suspension starts after the period end (compared as "yyyy/mm/dd"
                    ' strings), the suspension is removed and every acquisition period starting on
                    ' or after this period's end is deleted.
                    If VB6.IsDate6(snpPeriodoAquisicao("DtInicioSuspensao").Value) Then
                        If VB6.Format6(snpPeriodoAquisicao("DtInicioSuspensao").Value, "yyyy/mm/dd", 0, 0) > VB6.Format6(snpPeriodoAquisicao("dtFimPeriodo").Value, "yyyy/mm/dd", 0, 0) Then
                            'Exclui a data de suspensão
                            ExcluiDataSuspensaoPeriodo(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpPeriodoAquisicao("NrPeriodo").Value, snpPeriodoAquisicao("dtInicioPeriodo").Value, snpPeriodoAquisicao("DtInicioSuspensao").Value)
                            'Deleta os dados da tabela PeriodoAquisicao
                            glbSQL = "Delete from PeriodoAquisicao "
                            glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & " and SqContrato = " & snpFuncionario("sqContrato").Value
                            glbSQL = glbSQL & " and dtInicioPeriodo >= #" & VB6.Format6(snpPeriodoAquisicao("dtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTransacao, glbPlataforma) Then
                                supRollback()
                                snpPeriodoAquisicao.Close()
                                snpPeriodoConcessao.Close()
                                Exit Sub
                            End If
                        End If
                    End If

                    'Executar UPDATE em funcionario com o campo DtUltPerFerGoz  ===>    BUSCAR O ANTERIOR dpeis de atualizaçÃo de periodo aquisitivo 
                    AtualizaDtUltPerFerGozFuncionario(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, LocDtInicioPeriodoAquisitivo)

                    '--- Entra aqui para ver se ja existe calculo para essa pessoa/matricula/contrato
                    glcDataCalculo = glbDtRef
                    ' glcDataCalculo is set to glbDtRef first. The employee's recordsets are then
                    ' built, and only after that are the vacation periods recalculated.
                    CriarRecordSetsncFuncionario(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
                    Call AtualizaPeriodoFerias(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)

                    'Grava o log da atualização
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC PROGRAMACAOFERIAS" & "-Matricula:" & snpFuncionario("cdMatricula").Value & ",Contr.:" & snpFuncionario("sqContrato").Value)
                    ' The audit entry records matrícula, contract, the period number from
                    ' mskNrPeriodo, and the period start and end.
                    GravaLogCadastroAtualizacao(6, "EXC", 1, snpFuncionario("cdMatricula").Value & " " & snpFuncionario("sqContrato").Value, "", "nrPeriodo = " & (mskNrPeriodo.Text) & " " & (snpPeriodoConcessao("dtInicioPeriodo").Value) & (snpPeriodoAquisicao("dtFimPeriodo").Value), "")
                    ' Remembers the deleted concession so it can be queued for eSocial once every
                    ' employee is processed.
                    ReDim Preserve locExcluidos(UBound6(locExcluidos, 1) + 1)
                    locExcluidos(UBound6(locExcluidos, 1)).cdMatricula = snpFuncionario("cdMatricula").Value
                    locExcluidos(UBound6(locExcluidos, 1)).sqContrato = snpFuncionario("sqContrato").Value
                    locExcluidos(UBound6(locExcluidos, 1)).dtInicioAfast = snpPeriodoConcessao("dtInicioConcessao").Value
                    'Termina o processo de atualização no banco de dados
                    supCommitTrans()
                    ' The acquisition recordset is closed only after the commit, because the log
                    ' and array steps above still read it.
                    snpPeriodoAquisicao.Close()

                End If

                ' Reached by every employee whose concession lookup ran, whether or not a row was
                ' found.
                snpPeriodoConcessao.Close()

' Skip paths jump here to advance to the next employee without changing data.
Proximo:
                snpFuncionario.MoveNext()
                ' Leaving here lets the outer loop finish the current lotação and stop on its next
                ' pass.
                If snpFuncionario.EOF Then Exit Do
            Loop
            ' When the lotação sits at the level found in the organogram mask, the collected names
            ' are discarded, so the next heading starts again below that level.
            If intPosicaoInicialMascaraNiveis = rsmTemp("nrNivel").Value Then
                ReDim strArray(0)
            End If
            rsmTemp.MoveNext()
        Loop
        'Exclui os dados da tabela Work
        If strTabWork <> "Funcionario" Then
            ' The temporary table exists only when it was built earlier in this run.
            subTabWorkFuncionarioDelecao(strTabWork)
        End If

        snpFuncionario.Close()
        rsmTemp.Close()
        DeletaFiltroResultadoCod(0, 0, 36)

        ' Only concessions committed in this run are queued, starting at index 1.
        For x = 1 To UBound6(locExcluidos, 1)
            eSocial_EnviaFilaExcluirS2230(locExcluidos(x).cdMatricula, locExcluidos(x).sqContrato, locExcluidos(x).dtInicioAfast)
        Next
        VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        supFinalizaRelatorio(Nothing)
        ' Clears the form, returns to individual mode and puts the selection's dtAte into the
        ' start date field for the next operation.
        Call sbbButtonBar_Limpa()
        optIndividual.Value = True
        mskDtInicioConcLot.Text = dadosSelecaoFuncionario.dtAte
        Exit Sub
Trata_Erro:
        ' A result of 1 retries the failing statement. A result of 2 clears the form and restores
        ' the mouse pointer. Any other result leaves the Select and ends the Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(MyBase.Form)
                VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

#End Region

End Class
