' Loads a termination history record from snpRescisao into the form, or offers to create one when
' the employee is already dismissed but has no record yet. When no record exists, the user
' confirms, the form is prefilled from locdtResc, GravaRescisao is called, and control jumps back
' to reopen the recordset so the newly saved row is read by the loading branch. When a record
' exists, each field is copied into controls and module-level loc* variables. BuscaValorFicha
' lookups and comparisons with glbDtRef then decide which buttons and fields stay editable.
' Percentages come from the IntervaloDesligamento row matching the service months, and
' LePeriodo13s and LePeriodo14s run last.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador


    Private Sub LeituraHistoricoRescisao()

' Jump target for the retry loop: after a record is saved, execution returns here so ReabreArquivo
' re-reads snpRescisao and the filled record takes the loading branch.
VerificaDemitido:

        ReabreArquivo()

        ' With no record and a type other than enuTipoRescisaoNormal, nothing is set at all and
        ' haDadosCadastrados keeps its prior value.
        If snpRescisao.EOF Then
            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                ' A valid locdtResc means the employee already has a dismissal date, so every date
                ' mask is seeded from it before saving.
                If IsDate6(locdtResc) Then
                    If supFMsgBox("Funcionário Demitido Confirma Geração do Histórico de Rescisão?", vbQuestion + vbYesNo) = vbYes Then
                        mskCdDesligamento.Text = locCdMotivoRescisao

                        mskDtPagto.Text = locdtResc
                        ' The complementary competence is kept as month and year only, in mmyyyy
                        ' form.
                        mskDtRescComplementar.Text = Format6(locdtResc, "mmyyyy")
                        mskdtSaldoSalario.Text = locdtResc
                        locdtFinalServico = locdtResc
                        mskDtDesligamento.Text = locdtResc
                        mskdtEmissaoTermo.Text = locdtResc
                        txtCdMatricula.Enabled = False
                        mskCdDesligamento.Enabled = True
                        ' Sends a Tab keystroke before saving, which moves focus off the current
                        ' control first.
                        SendKeys("{TAB}")
                        GravaRescisao()
                        ' locdtResc is replaced with the mask's formatted text, so the next pass
                        ' through the loop works from the same date text the mask shows.
                        locdtResc = mskDtDesligamento.FormattedText
                        ' If the saved record is still not found, the prompt is shown again; the
                        ' loop ends only when a record appears or the user answers No.
                        GoTo VerificaDemitido
                    Else
                        ' Answering No leaves glbSQL holding "erro" as a marker of the cancelled
                        ' generation.
                        glbSQL = "erro"
                    End If
                Else
                    ' With no dismissal date in locdtResc, the payment date defaults to seven days
                    ' after the date in the dismissal mask, so a dismissal on the 10th gives a
                    ' payment date on the 17th.
                    mskDtPagto.Text = VB6VariantMethods.DateAdd6("d", 7, mskDtDesligamento.Text)
                    mskDtRescComplementar.Text = Format6(mskDtDesligamento.FormattedText, "mmyyyy")
                    mskDtRescComplementar.Enabled = False
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    chkinSemPagtoFer13s.Enabled = False

                End If
                ' Runs after both inner branches, so Exclui ends disabled even when the branch
                ' above enabled it; the Yes path skips this because of its GoTo.
                sbbButtonBar.Buttons("Exclui").Enabled = False
                haDadosCadastrados = False
            End If

        Else
            ' Loading branch: the record exists, so the employee data is read before the record
            ' fields are copied.
            haDadosCadastrados = True
            LeituraFuncionario()
            ' Prazo determinado

            CboTipoCOntrato.Clear()
            ' Item positions are zero-based while the captions start at 1, so a stored
            ' CdTipoContrato of 2 selects "3 - Prazo Determinado SEM ...".
            CboTipoCOntrato.AddItem("1 - Prazo Indeterminado", 0)
            CboTipoCOntrato.AddItem("2 - Prazo Determinado COM Direito Recíproco de Rescisão Antecipada", 1)
            CboTipoCOntrato.AddItem("3 - Prazo Determinado SEM Direito Recíproco de Rescisão Antecipada", 2)

            ' A null contract type falls back to the first item, the indeterminate-term contract.
            If IsNull(snpRescisao("CdTipoContrato").Value) = True Then
                CboTipoCOntrato.ListIndex = 0
            Else
                CboTipoCOntrato.ListIndex = snpRescisao("CdTipoContrato").Value
            End If


            ' A stored percentage of zero is shown as an empty mask, not as 0.
            mskPerPensaoTRCT.Text = If(snpRescisao("PerPensaoAlimenticiaTRCT").Value = 0, "", snpRescisao("PerPensaoAlimenticiaTRCT").Value)
            mskPerPensaoFGTS.Text = If(snpRescisao("PerPensaoAlimenticiaFGTS").Value = 0, "", snpRescisao("PerPensaoAlimenticiaFGTS").Value)
            txtNrProcTrab.Text = snpRescisao("nrProcTrab").Value
            txtDsObservacao.Text = snpRescisao("DsObservacao").Value
            mskDtDesligamento.Text = snpRescisao("dtRescisao").Value


            ' An already valid locdtCalcResc is kept as the calculation date; otherwise both
            ' calculation variables take the dismissal date just loaded.
            If IsDate6(locdtCalcResc) = True Then
                locDtCalcRescisao = locdtCalcResc
            Else
                locdtCalcResc = mskDtDesligamento.FormattedText
                locDtCalcRescisao = mskDtDesligamento.FormattedText

            End If


            txtNrIdeRecPgto.Text = funBuscaNrReciboPagto(LoccdMatricula, mskSqContrato.Text)

            mskCdDesligamento.Text = snpRescisao("cdDesligamento").Value
            ' Keeps the code as loaded from the record, separate from later edits to the mask.
            glfcdDesligamentoAtual = mskCdDesligamento.Text
            mskCdDesligamento.Description = LeituraTipoDesligamento(mskCdDesligamento.Text)
            ConsisteCodigo()

            txtNrProcTrab.Enabled = False

            ' The eSocial reason is looked up only for a positive code; otherwise
            ' locCdMotivoDesligamentoeSocial keeps whatever value it already held.
            If Val(mskCdDesligamento.Text) > 0 Then
                locCdMotivoDesligamentoeSocial = funRetornaCodigoMotivoDesligamentoeSocial(mskCdDesligamento.Text)
            End If
            ' The process number field becomes editable only when the eSocial reason code equals
            ' 17.
            If locCdMotivoDesligamentoeSocial > 0 And locCdMotivoDesligamentoeSocial = 17 Then
                txtNrProcTrab.Enabled = True
            End If

            subCarregaComboAvisoPrevio()

            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                cmbTipoAvisoPrevio.Enabled = True
            End If

            If snpRescisao("tpAvisoPrevio").Value = "D" Then
                cmbTipoAvisoPrevio.ListIndex = 0
            ElseIf snpRescisao("tpAvisoPrevio").Value = "I" Then
                cmbTipoAvisoPrevio.ListIndex = 1
            ElseIf snpRescisao("tpAvisoPrevio").Value = "T" Then
                cmbTipoAvisoPrevio.ListIndex = 2
            Else
                cmbTipoAvisoPrevio.ListIndex = 3
            End If
            chkInRecolheGRFP.Value = If(snpRescisao("InRecolheGRFP").Value = "S", 1, 0)
            chkinFGTSAntGRFP.Value = If(snpRescisao("inFGTSAntGRFP").Value = "S", 1, 0)

            locnrDiasAvisoPrevio = snpRescisao("NrDiasAvisoPrevio").Value
            mskNrDiasAvisoPrevio.Text = locnrDiasAvisoPrevio

            ' A null additional-days field counts as zero so the notice end date below can still
            ' be added up.
            If IsNull(snpRescisao("NrDiasAdicionaisAvisoPrevio").Value) = True Then
                LocDiasAdTrabalhados = 0
            Else
                LocDiasAdTrabalhados = snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
            End If
            OcxNrDiasAdicTrabalhados.Text = LocDiasAdTrabalhados
            LocDtAvisoPrevio = If(IsNull(snpRescisao("dtAvisoPrevio").Value) = True, "", snpRescisao("dtAvisoPrevio").Value)

            ' Notice fields are editable only when notice days are stored and the termination is
            ' of the normal type; with zero days both are locked.
            If locnrDiasAvisoPrevio > 0 Then
                If LocDtAvisoPrevio = "" Then
                    lblDtAvisoPrevio.Caption = ""
                Else
                    ' The end date counts the start day itself: 30 notice days plus 3 additional
                    ' days add 32 days to the start, giving an inclusive 33-day span.
                    lblDtAvisoPrevio.Caption = LocDtAvisoPrevio & " a " & VB6VariantMethods.DateAdd6("d", mskNrDiasAvisoPrevio.Text - 1 + OcxNrDiasAdicTrabalhados.Text, LocDtAvisoPrevio)
                End If
                If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                    OcxNrDiasAdicTrabalhados.Enabled = True
                    mskNrDiasAvisoPrevio.Enabled = True
                End If
            Else
                mskNrDiasAvisoPrevio.Enabled = False
                OcxNrDiasAdicTrabalhados.Enabled = False
            End If

            loccdTipoMediaAvisoPrevio = snpRescisao("cdTipoMediaAvisoPrevio").Value
            locpcFGTSMulta = snpRescisao("pcFGTSMulta").Value

            lblMesesIndenizado.Caption = CStr(snpRescisao("NrMesesIndenizado").Value)

            ' The stored S/N flag is turned into the 1/0 check box value; any value other than S
            ' leaves it unchecked.
            If snpRescisao("inPagaDiaDesligamento").Value = "S" Then
                chkInPagaDiaDesligamento.Value = 1
            Else
                chkInPagaDiaDesligamento.Value = 0
            End If

            mskdtSaldoSalario.Text = snpRescisao("dtSaldoSalario").Value
            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                ' Detailed checks run only when there is no complementary termination or its date
                ' fails validation; otherwise the last branch marks one as existing and locks both
                ' buttons.
                If Not funExisteRescisaoComplementar() Or Not ValidaDataRescisaoComplementar() Then
                    ' Year-first strings compare in calendar order, so this asks whether the
                    ' dismissal month is the reference month or later.
                    If Format6(snpRescisao("dtRescisao").Value, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                        mskDtRescComplementar.Text = Format6(snpRescisao("dtRescisao").Value, "mmyyyy")
                        mskDtRescComplementar.Enabled = False
                        ' A zero result for the calculation month means no termination sheet
                        ' values, so the dismissal date and both buttons are simply opened for
                        ' editing.
                        If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locdtCalcResc, "mm/yyyy"), 1, 1, 0, " ") = 0 Then
                            mskDtDesligamento.Enabled = True
                            sbbButtonBar.Buttons("Grava").Enabled = True
                            sbbButtonBar.Buttons("Exclui").Enabled = True
                        Else
                            If supFMsgBox("Funcionário COM Ficha de Rescisão. Confirma a exclusão?", vbQuestion + vbYesNo) = vbYes Then
                                ' Deletion is blocked and focus returns to the dismissal date when
                                ' the payroll movement check passes and VerificaCalculoFechado
                                ' reports the calculation as closed.
                                If VerificaDataMovimentoFolha("01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy"), "01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy")) Then
                                    If VerificaCalculoFechado(-1, 9) Then
                                        supVoltaCampo(mskDtDesligamento)
                                        Exit Sub
                                    End If
                                End If
                                'Exclui rescisao
                                Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locdtCalcResc, "mm/yyyy"), 1, 1, False, False, False, 0, True, 0)
                                ' After the calculation is deleted, holiday and 13th/14th data are
                                ' adjusted; if that adjustment returns False the Sub exits with
                                ' the controls left as they were.
                                If funAjustaDadosFerias1314ExclusaoRescisao(LoccdMatricula, mskSqContrato.Text, _
                                                                            mskDtDesligamento.FormattedText, _
                                                                            LocDtAdmissao, _
                                                                            locDtCalcRescisao) Then
                                    mskDtDesligamento.Enabled = True
                                    sbbButtonBar.Buttons("Grava").Enabled = True
                                    sbbButtonBar.Buttons("Exclui").Enabled = True
                                Else
                                    Exit Sub
                                End If

                            Else
                                ' Declining the deletion resets the mouse pointer and locks the
                                ' date and Grava, but leaves Exclui enabled so the record can
                                ' still be removed later.
                                Screen6.MousePointer = 0
                                mskDtDesligamento.Enabled = False
                                sbbButtonBar.Buttons("Grava").Enabled = False
                                sbbButtonBar.Buttons("Exclui").Enabled = True
                            End If
                        End If
                    ElseIf Format6(glbDtRef, "mm/yyyy") = Format6(locdtCalcResc, "mm/yyyy") Then
                        ' Reached when the dismissal month is before the reference month but the
                        ' calculation month equals the reference month, so both actions stay
                        ' available.
                        mskDtRescComplementar.Text = Format6(locdtCalcResc, "mmyyyy")
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        sbbButtonBar.Buttons("Exclui").Enabled = True
                    ElseIf BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locdtCalcResc, "mm/yyyy"), 2, 1, 1013, " ") > 0 Then ' execucao para 13 integral
                        mskDtRescComplementar.Text = Format6(locdtCalcResc, "mmyyyy")
                        mskDtDesligamento.Enabled = True
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        If Format6(glbDtRef, "mm/yyyy") = Format6(locdtCalcResc, "mm/yyyy") Then
                            sbbButtonBar.Buttons("Exclui").Enabled = True
                        End If
                        supSMsgBox("Funcionário com Ficha de Rescisão Complementar (" & Format6(locdtCalcResc, "mm/yyyy") & ").", vbExclamation)
                    ElseIf BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locdtCalcResc, "mm/yyyy"), 1, 1, 0, " ") = 0 Then


                        ' Retroactive dismissal with no sheet values: the competence is fixed to
                        ' the dismissal month and the user is warned but may still edit and
                        ' delete.
                        mskDtRescComplementar.Text = Format6(snpRescisao("dtRescisao").Value, "mmyyyy")
                        mskDtRescComplementar.Enabled = False

                        supSMsgBox("Rescisão Retroativa Sem Ficha Financeira.", vbExclamation)
                        mskDtDesligamento.Enabled = True
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        sbbButtonBar.Buttons("Exclui").Enabled = True
                    Else
                        ' Remaining case: the dismissal date is locked and the complementary
                        ' competence becomes editable, seeded from the term date when it is a
                        ' valid date, else from the dismissal date.
                        mskDtDesligamento.Enabled = False
                        If IsDate6(snpRescisao("dtTermoRescisao").Value) Then
                            mskDtRescComplementar.Text = Format6(snpRescisao("dtTermoRescisao").Value, "mmyyyy")
                        Else
                            mskDtRescComplementar.Text = Format6(snpRescisao("dtRescisao").Value, "mmyyyy")
                        End If
                        mskDtRescComplementar.Enabled = True

                        ' Same month for dismissal and term dates means no separate complementary
                        ' month, so the main termination sheet is reported on.
                        If Format6(snpRescisao("dtRescisao").Value, "yyyy/mm") = Format6(snpRescisao("dtTermoRescisao").Value, "yyyy/mm") Then
                            If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locdtCalcResc, "mm/yyyy"), 1, 1, 0, " ") = 0 Then
                                supSMsgBox("Funcionário sem de Ficha Rescisão (" & Format6(locdtCalcResc, "mm/yyyy") & ").", vbExclamation)
                            Else
                                supSMsgBox("Funcionário com de Ficha Rescisão (" & Format6(locdtCalcResc, "mm/yyyy") & ").", vbExclamation)
                            End If


                            ' A calculation month at or after the reference month allows only
                            ' deletion.
                            If Format6(locdtCalcResc, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                                sbbButtonBar.Buttons("Grava").Enabled = False
                                sbbButtonBar.Buttons("Exclui").Enabled = True
                            Else
                                ' For a past calculation month, a reinstatement date offers to
                                ' remove the whole history row for this registration and contract;
                                ' Val turns both values into plain numbers inside the SQL.
                                If IsDate6(sncFuncionario("DtReintegracao").Value) Then
                                    If supFMsgBox("Funcionário possui data de reintegração em (" & sncFuncionario("DtReintegracao").Value & "). Confirma a exclusão desta Rescisão?", vbQuestion + vbYesNo) = vbYes Then
                                        glbSQL = "Delete from HistoricoRescisao "
                                        glbSQL = glbSQL & " WHERE CdMatricula = " & Val(LoccdMatricula)
                                        glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                                        ' The delete runs against the company database; the False
                                        ' branch does nothing, so glbSQL is set and the Sub exits
                                        ' either way.
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                            'deu erro
                                        End If
                                        glbSQL = "erro"
                                        Exit Sub
                                    End If
                                    ' Declining the removal keeps the record and allows only
                                    ' saving.
                                    sbbButtonBar.Buttons("Grava").Enabled = True
                                    sbbButtonBar.Buttons("Exclui").Enabled = False
                                Else
                                    sbbButtonBar.Buttons("Grava").Enabled = False
                                    sbbButtonBar.Buttons("Exclui").Enabled = False
                                End If


                            End If
                        Else
                            ' Different dismissal and term months: this lookup decides whether a
                            ' complementary sheet already holds values, which allows deletion
                            ' only.
                            If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locdtCalcResc, "mm/yyyy"), 2, 1, 0, " ") = 0 Then
                                sbbButtonBar.Buttons("Grava").Enabled = True
                                sbbButtonBar.Buttons("Exclui").Enabled = True
                            Else
                                supSMsgBox("Funcionário com Ficha Rescisão Complementar (" & Format6(locdtCalcResc, "mm/yyyy") & ").", vbExclamation)
                                sbbButtonBar.Buttons("Grava").Enabled = False
                                sbbButtonBar.Buttons("Exclui").Enabled = True
                            End If
                        End If
                    End If
                Else
                    ' An existing, valid complementary termination locks saving and deleting, and
                    ' its competences are listed instead.
                    glfIdTemRescisaoComplementar = True
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    subExibeCompetenciasRescComp()
                End If

            End If

            ' From here on every loaded record is processed, whatever its type and whichever
            ' button branch ran above.
            mskdtEmissaoTermo.Text = snpRescisao("DtEmissaoTermo").Value
            If snpRescisao("inPagtoJuntoFolha").Value = "S" Then
                chkInPagtoJuntoFolha.Value = 1
            Else
                chkInPagtoJuntoFolha.Value = 0
            End If
            mskDtPagto.Text = If(IsDate6(snpRescisao("dtPagtoRescisao").Value), snpRescisao("dtPagtoRescisao").Value, "")
            locDtPagamentoOrigem = mskDtPagto.FormattedText ' Usado para verificar alterações

            locdtInicioServico = snpRescisao("dtInicioServico").Value
            locdtFinalServico = snpRescisao("dtFinalServico").Value
            ' The period caption starts at the admission date, not at the stored service start
            ' date.
            lblPeriodoServico.Caption = LocDtAdmissao & " a " & locdtFinalServico
            lblMeses.Caption = CStr(snpRescisao("NrMesesServico").Value)
            locMeses = snpRescisao("NrMesesServico").Value
            ' Integer division by 12 gives whole years: 125 service months give "10".
            LocNrAnosTrabalhados = CStr(locMeses \ 12)
            ' Under Option Strict Off the year string is compared as a number; two characters are
            ' shown from 10 years up and one below, so 30 months shows "2".
            If LocNrAnosTrabalhados > 9 Then
                LblAnosTrabalhados.Caption = Mid(LocNrAnosTrabalhados, 1, 2)
            Else
                LblAnosTrabalhados.Caption = Mid(LocNrAnosTrabalhados, 1, 1)
            End If

            ' Reset to zero first so that, when no interval row matches, earlier values are not
            ' carried into this record.
            loccdTipoMediaFeriasVencidas = 0
            locpcFeriasVencidas1Terco = 0
            locpcFeriasVencidas1TercoMedia = 0
            loccdTipoMediaFeriasProporcionais = 0
            locpcFeriasProporcionais1Terco = 0
            locpcFeriasProporcionaisTercoMed = 0
            loccdTipoMedia13Salario = 0
            loccdTipoMedia14Salario = 0


            ' Selects the interval for this dismissal code whose inclusive month range holds
            ' locMeses; with limits 12 and 23, 14 service months match.
            glbSQL = "Select * From IntervaloDesligamento "
            glbSQL = glbSQL & " Where cdDesligamento = " & Val(mskCdDesligamento.Text)
            glbSQL = glbSQL & " And " & locMeses & " Between vlMesesMinimo and vlMesesMaximo"
            ' When the query fails, nothing below this point runs, so the salary, holiday, 13th
            ' and 14th flags and periods are not loaded.
            If Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDataBase,
                                  glbDataBaseODBC,
                                  2,
                                  glbPlataforma,
                                  snpIntervaloDesligamento) Then
                'deu erro
            Else
                ' Only the first matching row is read; with no match the zeros set above remain.
                If Not snpIntervaloDesligamento.EOF Then
                    locpcFeriasProporcionais1Terco = snpIntervaloDesligamento("pcFeriasProporcionais1Terco").Value
                    locpcFeriasProporcionaisTercoMed = snpIntervaloDesligamento("pcFeriasProporcionaisTercoMed").Value
                    locpcFeriasVencidas1Terco = snpIntervaloDesligamento("pcFeriasVencidas1Terco").Value
                    locpcFeriasVencidas1TercoMedia = snpIntervaloDesligamento("pcFeriasVencidas1TercoMedia").Value
                    loccdTipoMediaFeriasVencidas = snpIntervaloDesligamento("cdTipoMediaFeriasVencidas").Value
                    loccdTipoMediaFeriasProporcionais = snpIntervaloDesligamento("cdTipoMediaFeriasProporcionais").Value
                End If
                snpIntervaloDesligamento.Close()
                subLeIntervaloDesligamento()

                locInSaldoSalario.Value = snpRescisao("InSaldoSalario").Value
                chkinSaldoSalario.Value = If(locInSaldoSalario.Value = "S", 1, 0)
                ' The analytic flag is read only while salary balance is on; otherwise it is
                ' forced to N and locked.
                If chkinSaldoSalario.Value = 1 Then
                    locInSaldoSalarioAnalitico.Value = snpRescisao("InSaldoSalarioAnalitico").Value
                    chkinSaldoSalarioAnalitico.Value = If(locInSaldoSalarioAnalitico.Value = "S", 1, 0)
                    If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                        chkinSaldoSalarioAnalitico.Enabled = True
                    End If

                Else
                    locInSaldoSalarioAnalitico.Value = "N"
                    chkinSaldoSalarioAnalitico.Value = 0
                    chkinSaldoSalarioAnalitico.Enabled = False
                End If

                locinFeriasVencidas.Value = snpRescisao("inFeriasVencidas").Value
                locInFeriasProporcionais.Value = snpRescisao("InFeriasProporcionais").Value

                ' Position 0 holds the overdue holidays flag and position 1 the proportional
                ' holidays flag.
                LocInFerias(0) = If(locinFeriasVencidas.Value = "S", True, False)
                LocInFerias(1) = If(locInFeriasProporcionais.Value = "S", True, False)

                locIn13Salario.Value = snpRescisao("in13Salario").Value


                chkin13Salario.Value = If(locIn13Salario.Value = "S", 1, 0)

                ' The same stored field is kept in two separate holders.
                locIn14Salario.Value = snpRescisao("In14sal").Value
                locIn14SalarioAux.Value = snpRescisao("In14sal").Value


                chkin14Salario.Value = If(locIn14Salario.Value = "S", 1, 0)
                ' A null or zero value leaves the box unchecked; any other stored value checks it.
                If Not IsNull(snpRescisao("inSemPagtoFer13s").Value) Then
                    If snpRescisao("inSemPagtoFer13s").Value = 0 Then
                        chkinSemPagtoFer13s.Value = 0
                    Else
                        chkinSemPagtoFer13s.Value = 1
                    End If
                Else
                    chkinSemPagtoFer13s.Value = 0
                End If

                ' The option applies only to an indemnified notice (I); for any other type it is
                ' cleared and locked.
                If snpRescisao("tpAvisoPrevio").Value = "I" Then
                    If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                        chkinSemPagtoFer13s.Enabled = True
                    End If
                Else
                    chkinSemPagtoFer13s.Value = 0
                    chkinSemPagtoFer13s.Enabled = False
                End If
                ' Holiday and 13th/14th flags are set before the periods are read.
                LePeriodo13s()
                LePeriodo14s()
                locnrDiasFeriasSemRemunVenc = snpRescisao("NR_DIASFERVENCSEMREMUNERACAO").Value
                locnrDiasFeriasSemRemunProp = snpRescisao("NR_DIASFERPROPSEMREMUNERACAO").Value

                ' A dismissal month before the reference month locks these fields whatever the
                ' termination type, overriding the enabling done earlier in this Sub.
                If Format6(mskDtDesligamento.FormattedText, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
                    mskCdDesligamento.Enabled = False
                    cmbTipoAvisoPrevio.Enabled = False
                    chkinSemPagtoFer13s.Enabled = False
                    chkInRecolheGRFP.Enabled = False
                    chkinFGTSAntGRFP.Enabled = False
                    chkinSaldoSalario.Enabled = False
                    chkinSaldoSalarioAnalitico.Enabled = False
                    mskNrDiasAvisoPrevio.Enabled = False
                    OcxNrDiasAdicTrabalhados.Enabled = False

                End If
            End If
        End If
    End Sub


End Class
