' Manages the vacation-concession grid of the form: it reloads the employee and acquisition-period
' records, picks the period that still has a balance, and reacts to grid events on the shared
' GlbProgramacaoFerias array. A column change first re-totals vacation and bonus days over every
' scheduled row. It then either closes the receipt form or opens it modally. Before opening, it
' decides which receipt fields stay editable from the payroll ficha, the reference month, the
' retroactive permission and the double-pay setting. SQL text travels through the shared glbSQL.
' The receipt form reference glfClrReciboConcessao must be set before it is opened or closed, and
' is cleared again afterwards.
Imports Torravo.GP.clrConcessaoFerias
Imports Torravo.GP.clrReciboconcessao
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrConcessaoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Re-queries the current employee and contract into sncFuncionario, then the contract's
    ''' acquisition periods into snpPeriodoAquisicao. Each branch runs only when supCreateRecordset
    ''' returns True, because only then does Not give 0.
    ''' </summary>
    Private Sub ReabreArquivo()
        ' The hourglass is put back to default only inside the inner success branch below.
        Screen6.MousePointer = vbHourglass
        ' Copies the reference date into the calculation date before the period update runs.
        glcDataCalculo = glbDtRef
        glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
        glbSQL = glbSQL & " From Funcionario "
        ' Val turns the text into a number, so text that is not numeric becomes 0 in the filter
        ' instead of breaking the SQL.
        glbSQL = glbSQL & " where cdMatricula = " & Val(LoccdMatricula)
        glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ABERTURA_SOMENTE_LEITURA, glbPlataforma, sncFuncionario)) = 0 Then
            ' Caso seja CLT 1 calcula o período de goso de férias 
            If LoccdTipoFerias > 0 Then
                ' Runs before the PeriodoAquisicao query below, so that query reads the rows after
                ' this update.
                AtualizaPeriodoFerias(LoccdMatricula, mskSqContrato.Text)
                ' The contract type label is looked up from the code in the recordset opened just
                ' above.
                lblDsVinculoEmpresa.Caption = ProcuraVinculoEmpregaticio(sncFuncionario("cdVinculoEmpregaticio").Value)
            End If

            ' Reloads every acquisition period of the contract, with no ordering, into the
            ' form-level snpPeriodoAquisicao.
            glbSQL = "SELECT cdTipoFerias, CdMatricula, SqContrato, NrPeriodo, DtInicioPeriodo, DtFimPeriodo, " & _
             " DtInicioSuspensao, DtFimSuspensao, NrDiasAdquiridos, NrDiasSaldoAquisicao, NrDiasFeriasDireito, NrDiasAbonoDireito,"
            glbSQL = glbSQL & " NrDiasAusencia, NrDiasPerdeAusencia, NrDiasAfastamento, nrDiasPerdeAfastamento, NrDiasFeriasCalculadas," & _
             " NrDiasAbonoCalculadas, NrDiasSaldoFeriasPeriodo, NrDiasSaldoAbonoPeriodo, NrDiasFeriasProgramadas,"
            glbSQL = glbSQL & " NrDiasAbonoProgramadas, NrDiasAbonoAusencia, NrDiasAbonoAfastamento, vlBaseFeriasProv, vlProvFeriasMaisTerco, vlBaseMediaProv, dtUltimaProvisao, vlProvFerAdqAnt, vlProvFerAdqAntFGTS, vlProvFerAdqAntINSS,"
            glbSQL = glbSQL & " vlProvFerPerdAnt, vlProvFerAdqAno, vlProvFerAdqAnoFGTS, vlProvFerAdqAnoINSS, vlProvFerAdqMes, vlProvFerAdqMesFGTS, vlProvFerAdqMesINSS, vlProvFerPerdAno, vlProvFerPerdMes, vlProvFerGozMes, vlProvFerGozMesFGTS,"
            glbSQL = glbSQL & " vlProvFerGozMesINSS, inSituacaoOrigem, nrDiasSaldoSemRemuner, dtPrescricao, nrSaldoPrescritoAquisicao, nrSaldoPrescritoPeriodo"
            glbSQL = glbSQL & " from PeriodoAquisicao where CdMatricula = " & Val(LoccdMatricula) & " and SqContrato = " & Val(mskSqContrato.Text)
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ABERTURA_SOMENTE_LEITURA, glbPlataforma, snpPeriodoAquisicao)) = 0 Then
                ' On a desktop host, stores the form's window handle in the shared glbhWnd.
                If supAmbienteDesktop() Then glbhWnd = Me.Form.hWnd
                Screen6.MousePointer = vbDefault
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns the NrPeriodo of the earliest period by DtInicioPeriodo that still has vacation
    ''' balance, or that has a concession starting on or after the reference date. If no row matches
    ''' or the query fails, the Short default of 0 is returned. Example: period 1 has balance 0 and
    ''' no concession, period 2 has balance 10, period 3 has balance 30; the result is 2.
    ''' </summary>
    Private Function SelecionaPeriodoSaldo() As Short

        glbSQL = "Select NrPeriodo from PeriodoAquisicao "
        glbSQL = glbSQL & " where PeriodoAquisicao.CdMatricula =" & Val(LoccdMatricula)
        glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and (NrDiasSaldoFeriasPeriodo > 0 "
        glbSQL = glbSQL & " or exists(Select dtInicioConcessao from PeriodoConcessao "
        glbSQL = glbSQL & "            where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula "
        glbSQL = glbSQL & "              and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato "
        glbSQL = glbSQL & "              and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
        ' The reference date is written as mm/dd/yyyy between # signs, the Jet/Access date literal
        ' form, so day and month are not swapped.
        glbSQL = glbSQL & "              and dtInicioConcessao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " order by PeriodoAquisicao.DtInicioPeriodo"

        Dim sncSelecionaPeriodoSaldo As DAORecordset

        ' The local recordset is closed only when it was opened successfully.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ABERTURA_SOMENTE_LEITURA, glbPlataforma, sncSelecionaPeriodoSaldo)) = 0 Then
            If Not sncSelecionaPeriodoSaldo.EOF Then
                SelecionaPeriodoSaldo = sncSelecionaPeriodoSaldo("NrPeriodo").Value
            End If
            sncSelecionaPeriodoSaldo.Close()
        End If
    End Function


    ''' <summary>
    ''' Runs when the user leaves a grid column. It recomputes the day totals, then chooses what to
    ''' do from the column index: columns 2 and 3 lead to the modal receipt, columns 1 and 4 close
    ''' it, and columns 4 and 6 may move focus.
    ''' </summary>
    Public Sub trgDataFerias_ColumnChange()

        Try
            ' An upper bound of 0 means no schedule rows are loaded, so there is nothing to total
            ' or open.
            If UBound6(GlbProgramacaoFerias, 1) = 0 Then Exit Sub

            ' Column 7 is the blank spacer column, as seen in Fetch, so a TAB is sent to move past
            ' it.
            If trgDataFerias.ColumnIndex = 7 Then
                modRotinas.SendKeys("{TAB}", False)
                Exit Sub
            Else
                ' Both totals restart at zero and are re-summed over rows 1 to the upper bound on
                ' every column change.
                LocNrDiasAbono = 0
                LocnrDiasFerias = 0
                Screen6.MousePointer = vbHourglass
                If trgDataFerias.RowIndex > 0 Then
                    ' A row with both dates valid whose vacation days equal the full right gets
                    ' its bonus days cleared. Example: a right of 30 and a row with 30 days sets
                    ' that row's bonus to 0.
                    If IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) And IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtFimConcessao) _
                         AndAlso CShort(GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas) = Val(mskNrDiasFeriasDireito.Text) Then
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0
                    End If
                    Dim lonLoop As Short
                    For lonLoop = 1 To UBound6(GlbProgramacaoFerias, 1)
                        LocnrDiasFerias = LocnrDiasFerias + CShort(GlbProgramacaoFerias(lonLoop).NrDiasFeriasConcedidas)
                        LocNrDiasAbono = LocNrDiasAbono + CShort(GlbProgramacaoFerias(lonLoop).NrDiasAbonoConcedidas)
                    Next
                    ' When vacation plus bonus reaches the real balance, no bonus remains;
                    ' otherwise the remainder is the bonus right minus the bonus used. Example: a
                    ' balance of 30, a bonus right of 10, and rows of 15+5 vacation days with 0
                    ' bonus give 10. Rows of 20 vacation plus 10 bonus give 0.
                    If LocnrDiasFerias + LocNrDiasAbono >= Me.locNrDiasSaldoDireitoReal Then
                        locNrDiasSaldoAbono = 0
                    Else
                        locNrDiasSaldoAbono = locNrDiasAbonoDireito - LocNrDiasAbono
                    End If
                    ' Indicar que os campos estão habilitados ...
                    glfClrReciboConcessao.locTudoDesabilitado.Caption = "0"
                    ' Column 1 is the start date, so the receipt form is closed.
                    If trgDataFerias.ColumnIndex = 1 Then
                        FinalizaReciboConcessao()
                    ElseIf trgDataFerias.ColumnIndex = 2 Or trgDataFerias.ColumnIndex = 3 Then
                        MostraReciboFerias()
                        If IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) Then
                            ' The ficha check uses the row's SqHabilitacaoFicha, falling back to
                            ' the period number when it is 0. When it succeeds, this branch
                            ' handles the receipt and exits, so the block further down is skipped.
                            If VerificaFichaFinanceira(LoccdMatricula, mskSqContrato.Text, GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao,
                                If(GlbProgramacaoFerias(trgDataFerias.RowIndex).SqHabilitacaoFicha = 0, Val(mskNrPeriodo.Text), GlbProgramacaoFerias(trgDataFerias.RowIndex).SqHabilitacaoFicha)) Then
                                ' A row not marked as changed is locked: flag "1" is set and every
                                ' receipt field is disabled.
                                If Trim(GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado) = "" Then
                                    ' Indicar que os campos estão desabilitados ...
                                    glfClrReciboConcessao.locTudoDesabilitado.Caption = "1"
                                    Desabilita_Campos(glfClrReciboConcessao.Form)
                                End If
                                ' Only rows with a vacation type above 0 open the receipt.
                                If GlbProgramacaoFerias(trgDataFerias.RowIndex).cdTipoFerias > 0 Then
                                    Screen6.MousePointer = vbDefault
                                    glbFrmReciboConcessao = True
                                    If glfDataMenorCompetencia Then
                                        ' Somente permite alterar a conta crédito
                                        If glfPermiteProgramacaoRetroativa Then
                                            DesabilitaCamposProgramacaoRetroativa()
                                        End If
                                    Else
                                        ' The months are compared as "yyyy/mm" text, which sorts
                                        ' correctly because the year comes first and the month is
                                        ' zero-padded. This case covers a concession that starts
                                        ' in the reference month but is paid in a later payroll
                                        ' month.
                                        If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) And
                        Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                            If locinPermitePagtoFeriasAposIni Then
                                                DesabilitaCamposProgramacaoPagtoAposInicio()
                                            End If
                                        End If
                                    End If

                                    ' A payroll month earlier than the start month, not paid as an
                                    ' advance and with vacation payment "N", gets the
                                    ' anticipated-payment restrictions.
                                    If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) < Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) _
                        AndAlso (GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagarComoAdto = 0 And GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoFerias.Value = "N") Then
                                        DesabilitaCamposProgramacaoAntecipada()
                                    End If
                                    ' The double-pay box starts enabled. If the installation flag
                                    ' is on and the row is not marked "N" as new, the box is
                                    ' checked when FuncionarioPossuiFeriasDobro says so; otherwise
                                    ' it is unchecked and disabled. If the flag is off, the box is
                                    ' disabled. When the row is marked "N", the box keeps its
                                    ' current value.
                                    glfClrReciboConcessao.chkInPagtoFeriasDobro.Enabled = True
                                    If snpInstalacaoFerias("inPagtoFeriasDobro").Value = -1 Then
                                        If GlbProgramacaoFerias(trgDataFerias.RowIndex).inNovoRegistro <> "N" Then
                                            If modCALCULO.FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), Val(mskSqContrato.Text),
                                               Val(mskNrPeriodo.Text), mskDtInicioPeriodo.Text, GlbProgramacaoFerias(trgDataFerias.RowIndex).DtFimConcessao, 0) Then
                                                glfClrReciboConcessao.chkInPagtoFeriasDobro.Value = vbChecked
                                            Else
                                                glfClrReciboConcessao.chkInPagtoFeriasDobro.Value = vbUnchecked
                                                glfClrReciboConcessao.chkInPagtoFeriasDobro.Enabled = False
                                            End If
                                        End If
                                    Else
                                        glfClrReciboConcessao.chkInPagtoFeriasDobro.Enabled = False
                                    End If

                                    ' The form is shown modally. AbreReciboConcessao clears the
                                    ' global form reference once the form returns.
                                    AbreReciboConcessao()
                                    ' If the row ends with zero vacation and zero bonus days, the
                                    ' balances are recomputed.
                                    If GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = 0 And GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0 Then
                                        AtualizaSaldoFeriasAbono()
                                    End If
                                    ' If excluilinha succeeds, the change is saved; if not, the
                                    ' screen is cleared.
                                    If GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado = "C" Then ' Cancelar
                                        If excluilinha() Then
                                            sbbButtonBar_Grava()
                                        Else
                                            sbbButtonBar_Limpa()
                                        End If
                                    End If
                                End If
                                Screen6.MousePointer = vbDefault
                                Exit Sub
                            End If
                        End If

                        ' This path handles rows that passed no ficha lock and starts the receipt
                        ' fully enabled with flag "0".
                        If GlbProgramacaoFerias(trgDataFerias.RowIndex).cdTipoFerias > 0 Then
                            Screen6.MousePointer = vbDefault
                            glfClrReciboConcessao.locTudoDesabilitado.Caption = "0"
                            glbFrmReciboConcessao = True
                            If glfDataMenorCompetencia Then
                                ' Somente permite alterar a conta crédito
                                If glfPermiteProgramacaoRetroativa Then
                                    DesabilitaCamposProgramacaoRetroativa()
                                End If
                            Else
                                If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) And
                                Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    If locinPermitePagtoFeriasAposIni Then
                                        DesabilitaCamposProgramacaoPagtoAposInicio()
                                    End If
                                End If
                            End If
                            If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) < Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) _
                AndAlso (GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagarComoAdto = 0 And GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoFerias.Value = "N") Then
                                DesabilitaCamposProgramacaoAntecipada()
                            End If

                            glfClrReciboConcessao.chkInPagtoFeriasDobro.Enabled = True
                            If snpInstalacaoFerias("inPagtoFeriasDobro").Value = -1 Then
                                If GlbProgramacaoFerias(trgDataFerias.RowIndex).inNovoRegistro <> "N" Then
                                    If modCALCULO.FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), Val(mskSqContrato.Text),
                                       Val(mskNrPeriodo.Text), mskDtInicioPeriodo.Text, GlbProgramacaoFerias(trgDataFerias.RowIndex).DtFimConcessao, 0) Then
                                        glfClrReciboConcessao.chkInPagtoFeriasDobro.Value = vbChecked
                                    Else
                                        glfClrReciboConcessao.chkInPagtoFeriasDobro.Value = vbUnchecked
                                        glfClrReciboConcessao.chkInPagtoFeriasDobro.Enabled = False
                                    End If
                                End If
                            Else
                                ' With double pay off, a collective row copies the shared
                                ' collective closing date into the row and into the receipt, and
                                ' checks and enables the close-period box.
                                If GlbProgramacaoFerias(trgDataFerias.RowIndex).inColetivo = -1 And IsDate6(modCALCULO.glfdtFechamentoColetivo) Then
                                    GlbProgramacaoFerias(trgDataFerias.RowIndex).DtFechamento = modCALCULO.glfdtFechamentoColetivo
                                    glfClrReciboConcessao.mskDtFechamento.Text = modCALCULO.glfdtFechamentoColetivo
                                    glfClrReciboConcessao.chkFecharPeriodo.Value = vbChecked
                                    glfClrReciboConcessao.chkFecharPeriodo.Enabled = True
                                End If
                                glfClrReciboConcessao.chkInPagtoFeriasDobro.Enabled = False
                            End If


                            AbreReciboConcessao()

                            ' After the receipt closes, the row's closing date becomes the shared
                            ' collective closing date, and the employee and period records are
                            ' reloaded.
                            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inColetivo = -1 And IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtFechamento) Then
                                modCALCULO.glfdtFechamentoColetivo = GlbProgramacaoFerias(trgDataFerias.RowIndex).DtFechamento
                                ReabreArquivo()
                            End If
                            ' Programação retroativa, precisa verificar se deve alterar a data do pagamento
                            If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) And _
                               glfPermiteProgramacaoRetroativa And _
                               GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento = "" Then
                                If GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "N" Then
                                    If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, "yyyy/mm", 0, 0) <> Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                        GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento = glbDtRef
                                    End If
                                End If
                                If GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "S" Then
                                    If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) <> Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                        GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha = glbDtRef
                                    End If
                                End If
                            ElseIf GlbProgramacaoFerias(trgDataFerias.RowIndex).inColetivo = -1 And Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) And _
                                   GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento = "" Then
                                If GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "N" Then
                                    If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, "yyyy/mm", 0, 0) <> Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                        GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento = glbDtRef
                                        GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha = ""
                                        trgDataFerias.ColumnStyle(5) = 8208
                                        trgDataFerias.ColumnStyle(6) = 16
                                    End If
                                End If
                            End If

                            ' The balances are recomputed only when the row's vacation days reach
                            ' or pass the real balance.
                            If GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas < Me.locNrDiasSaldoDireitoReal Then
                            Else ' Teste incluido para correção sistêmica
                                AtualizaSaldoFeriasAbono()
                            End If
                            RegraHabilitaTransitaFerias(glfClrReciboConcessao)
                        End If
                    ElseIf trgDataFerias.ColumnIndex = 4 Then
                        If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value <> "S" Then
                            If GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "S" Then
                                trgDataFerias.ColumnIndex = 5
                                Exit Sub
                            Else
                                trgDataFerias.ColumnIndex = 6
                            End If
                        End If
                        FinalizaReciboConcessao()
                    ElseIf trgDataFerias.ColumnIndex = 6 Then
                        ' In column 6 (advance), payroll-paid rows send focus back to column 5
                        ' (payroll month).
                        If GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "S" Then
                            trgDataFerias.ColumnIndex = 5
                        End If
                    End If
                End If
            End If
            ' Only the normal path resets the pointer here; errors go to supTrataErro with Err.
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the receipt modally, then clears the global so the next opening needs a freshly
    ''' assigned form.
    ''' </summary>
    Private Sub AbreReciboConcessao()
        supAbreFormModal(glfClrReciboConcessao, "", True)
        glfClrReciboConcessao = Nothing
    End Sub
    ''' <summary>
    ''' Closes the receipt through its Form and clears the global; the reference must be set when
    ''' this is called.
    ''' </summary>
    Private Sub FinalizaReciboConcessao()
        supFechaForm(glfClrReciboConcessao.Form)
        glfClrReciboConcessao = Nothing
    End Sub

    ''' <summary>
    ''' The grid pulls each cell's text from GlbProgramacaoFerias by row and column. Day counts are
    ''' truncated to whole numbers, and the payroll date is shown as mm/yyyy. Any column outside 1
    ''' to 8 leaves Value unchanged.
    ''' </summary>
    Public Sub trgDataFerias_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDataFerias.Fetch
        Try
            Select Case Col
                Case 1 ' Inicio
                    Value = GlbProgramacaoFerias(Row).dtInicioConcessao
                Case 2 ' Termino
                    Value = GlbProgramacaoFerias(Row).DtFimConcessao
                Case 3 ' Nr. Dias Ferias
                    Value = Str6(TruncaDecimal(GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas, 0))
                Case 4 ' Nr. Dias Abono
                    Value = Str6(TruncaDecimal(GlbProgramacaoFerias(Row).NrDiasAbonoConcedidas, 0))
                Case 5 ' Folha Pgto
                    Value = Format6(GlbProgramacaoFerias(Row).DtPgtoFolha, "mm/yyyy", 0, 0)
                Case 6 ' Adiantamento 
                    Value = Trim(GlbProgramacaoFerias(Row).DtPagamento)
                Case 7 ' Espaco em branco
                    Value = " "
                Case 8 ' Observações
                    Value = GlbProgramacaoFerias(Row).dsObservacoes
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When the row's bonus-payment choice differs from its previous value, the vacation and bonus
    ''' balances are recomputed.
    ''' </summary>
    Public Sub trgDataFerias_Enter()

        Try
            If UBound6(GlbProgramacaoFerias, 1) = 0 Then Exit Sub

            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value <> GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbonoAnt.Value Then
                AtualizaSaldoFeriasAbono()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A new row is allowed only while the Save button is enabled. A row that has bonus days but
    ''' bonus payment "N" is refused with a message.
    ''' </summary>
    Public Sub trgDataFerias_RowInsert(ByVal Row As Integer)
        Try
            If Not sbbButtonBar.Buttons("Grava").Enabled Then Exit Sub

            If GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas > 0 AndAlso GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value = "N" Then
                supSMsgBox("Dias de abono sem opção pagamento de abono.", MB_ICONEXCLAMATION)
                Exit Sub
            End If
            IncluiNovaLinha()
            Dim lonLoop As Integer
            ' After the row is added, locExcluiFicha is rebuilt from index 0 to the current upper
            ' bound. Each entry keeps a snapshot of that row's start date, payment date and ficha
            ' sequence.
            ReDim locExcluiFicha(UBound6(GlbProgramacaoFerias, 1))
            For lonLoop = 0 To UBound6(GlbProgramacaoFerias, 1)
                locExcluiFicha(lonLoop).dtInicioConcessao = GlbProgramacaoFerias(lonLoop).dtInicioConcessao
                locExcluiFicha(lonLoop).DtPagamento = GlbProgramacaoFerias(lonLoop).DtPagamento
                locExcluiFicha(lonLoop).SqHabilitacaoFicha = GlbProgramacaoFerias(lonLoop).SqHabilitacaoFicha
            Next

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

End Class
