' Works out the vacation periods shown on a rescission (termination) form. It fills either the
' expired-period group (controls ending in _000, array slot 0) or the proportional-period group
' (controls ending in _001, slot 1). The data comes from the PeriodoAquisicao, PeriodoConcessao
' and InstalacaoFerias tables. Each pass clears the group's labels and the loc* working values,
' then loads the chosen period and writes the day counts into both the controls and the arrays.
' The code checks snpRescisao, sncFuncionario and the glf* rescission flags to decide whether the
' user may tick the vacation checkbox.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic.Constants
Imports System.Math
Imports VBLibrary
Imports VBLibrary.ConversionRoutines
Imports SulLibrary.SUDialogBuilder
Imports GP.DAO
Imports SulLibrary.SUFormMensagem

Imports SulLibrary.RelatorioCrystal
Imports SulLibrary.ExportarRelCrystal
Imports System.Windows.Forms

Imports SUControls
Imports SULibrary
Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' PTipo chooses the work. A value of 2 runs only the expired-period part. A value of 3 runs
    ''' only the proportional part. Any other value runs the expired part and, if that part reaches
    ''' the label without finding a period, the proportional part as well. A glbSQL value of "erro"
    ''' on return means the vacation type was missing from the configuration.
    ''' </summary>
    Private Sub LePeriodoAquisicao(ByVal PTipo As Object)

        ' The whole routine does nothing until an admission date is shown, so calling it before an
        ' employee is loaded leaves the form untouched.
        If lblDtAdmissao.Caption <> "" Then

            Dim vDias As Double
            Dim gDtInicio As String = ""

            Dim inTipoFerias As Byte

            Dim ctrlTipoFerias As SUControls.SULabel
            Dim ctrlinFerias As SUControls.SUCheckBox
            Dim ctrlfraFerias As SUControls.SUFrame
            Dim ctrlSaldoVencido As SUControls.SULabel
            Dim ctrlDiasAdquiridos As SUControls.SULabel
            Dim ctrlDiasAbonadosAfa As SUControls.SUMask
            Dim ctrlDiasAbonadosAus As SUControls.SUMask

            Dim ctrlPeriodo As SUControls.SULabel
            Dim ctrlDiasFerias As SUControls.SULabel
            Dim ctrlMesesTrabalhados As SUControls.SULabel
            Dim ctrlDiasConcedidos As SUControls.SULabel
            Dim ctrlSaldoFerias As SUControls.SULabel
            Dim ctrlDiasAusencia As SUControls.SULabel
            Dim ctrlDiasPerdidosAus As SUControls.SULabel
            Dim ctrlDiasAfastamento As SUControls.SULabel
            Dim ctrlDiasPerdidosAfa As SUControls.SULabel

            ' The ctrl* variables point at one of two identical control sets. The rest of the
            ' routine can then fill either group without duplicated code. inTipoFerias remembers
            ' which set was chosen so the label section knows which flag to show.
            If PTipo = 2 Then
                inTipoFerias = 0
                ctrlTipoFerias = lblTipoFerias_000
                ctrlinFerias = chkinFerias_000
                ctrlfraFerias = fraFerias_000
                ctrlSaldoVencido = lblnrTotalDiasVencidos_000
                ctrlDiasAdquiridos = lblDiasAdquiridos_000
                ctrlDiasAbonadosAfa = mskDiasAbonadosAfa_000
                ctrlDiasAbonadosAus = mskDiasAbonadosAus_000
                ctrlPeriodo = lblPeriodo_000
                ctrlDiasFerias = lblDiasFerias_000
                ctrlMesesTrabalhados = lblMesesTrabalhados_000
                ctrlDiasConcedidos = lblDiasConcedidos_000
                ctrlSaldoFerias = lblSaldoFerias_000
                ctrlDiasAusencia = lblDiasAusencia_000
                ctrlDiasPerdidosAus = lblDiasPerdidosAus_000
                ctrlDiasAfastamento = lblDiasAfastamento_000
                ctrlDiasPerdidosAfa = lblDiasPerdidosAfa_000
            Else
                inTipoFerias = 1
                ctrlinFerias = chkinFerias_001
                ctrlTipoFerias = lblTipoFerias_001
                ctrlfraFerias = fraFerias_001
                ctrlSaldoVencido = lblnrTotalDiasVencidos_001
                ctrlDiasAdquiridos = lblDiasAdquiridos_001
                ctrlDiasAbonadosAfa = mskDiasAbonadosAfa_001
                ctrlDiasAbonadosAus = mskDiasAbonadosAus_001
                ctrlPeriodo = lblPeriodo_001
                ctrlDiasFerias = lblDiasFerias_001
                ctrlMesesTrabalhados = lblMesesTrabalhados_001
                ctrlDiasConcedidos = lblDiasConcedidos_001
                ctrlSaldoFerias = lblSaldoFerias_001
                ctrlDiasAusencia = lblDiasAusencia_001
                ctrlDiasPerdidosAus = lblDiasPerdidosAus_001
                ctrlDiasAfastamento = lblDiasAfastamento_001
                ctrlDiasPerdidosAfa = lblDiasPerdidosAfa_001
            End If

            ' The frame is enabled first. Later branches may disable it again, for example when a
            ' complementary rescission exists and the checkbox cannot be used.
            subHabilitaDesabilitaCtrlFrame(Me.Form, ctrlfraFerias, True)

            ' Every displayed figure is reset to blank or zero before any lookup. If a branch
            ' exits early, no values from a previous employee or date remain on screen.
            ctrlTipoFerias.Caption = ""
            ctrlPeriodo.Caption = ""
            ctrlMesesTrabalhados.Caption = "0"
            ctrlDiasFerias.Caption = "0"
            ctrlDiasAusencia.Caption = "0"
            ctrlDiasPerdidosAus.Caption = "0"
            ctrlDiasAbonadosAus.Text = "0"
            ctrlDiasAdquiridos.Caption = "0"
            ctrlDiasAfastamento.Caption = "0"
            ctrlDiasPerdidosAfa.Caption = "0"
            ctrlDiasAbonadosAfa.Text = "0"
            ctrlDiasConcedidos.Caption = "0"
            ctrlSaldoFerias.Caption = "0"

            ' These indemnity and period fields are cleared on each call, so they hold nothing
            ' from an earlier run.
            locMesesApurados = 0
            locMesesIndenizadosFerias = 0
            locInicioIndenizado = ""
            locFinalIndenizado = ""
            locInicioPeriodoApurado = ""
            locFinalPeriodoApurado = ""

            ' The frame stays hidden and the inputs stay disabled unless a period is found and the
            ' code below turns them back on.
            ctrlfraFerias.Visible = False
            ctrlinFerias.Enabled = False
            ctrlDiasAbonadosAfa.Enabled = False
            ctrlDiasAbonadosAus.Enabled = False

            ' An employee whose inFerias is "N" gets only the reset state. Because the checkbox
            ' was disabled just above, the inner test holds, so the frame is also disabled
            ' whenever a complementary rescission exists.
            If sncFuncionario("inFerias").Value = "N" Then
                If glfIdTemRescisaoComplementar Then
                    If ctrlinFerias.Enabled = False Then
                        subHabilitaDesabilitaCtrlFrame(Me.Form, ctrlfraFerias, False)
                        Return
                    End If
                End If
                Return
            End If


            ' For a normal rescission the checkbox can be edited only when no complementary
            ' rescission exists.
            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                If glfIdTemRescisaoComplementar Then
                    ctrlinFerias.Enabled = False
                Else
                    ctrlinFerias.Enabled = True
                End If
            End If

            ' Expired-period section, which uses array slot 0 for all loc* values.
            If PTipo <> 3 Then
                If sncFuncionario("inFerias").Value = "N" Then Exit Sub
                LocNrPeriodo(0) = 0
                LocSaldoFerias(0) = 0
                locDiasFerias(0) = 0
                locMesesAquisicao(0) = 0
                locMesesTrabalhados(0) = 0
                locDiasAusencia(0) = 0
                locDiasPerdidosAus(0) = 0
                locDiasAfastamento(0) = 0
                locDiasPerdidosAfa(0) = 0
                locDiasConcedidos(0) = 0

                ' When no rescission record is loaded yet, a normal rescission lets the user tick
                ' the checkbox.
                If snpRescisao.EOF = True Then
                    If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                        ctrlinFerias.Enabled = True
                    End If
                End If

                ' The three global dates are set around the ContaPeriodoFerias call. The
                ' rescission and balance dates are cleared again before AtualizaPeriodoFerias, so
                ' that second call runs with only glcDataCalculo set.
                glcDataCalculo = glbDtRef
                glcDtRescisao = mskDtDesligamento.FormattedText
                glcDtSaldoSalario = mskDtDesligamento.FormattedText

                ' glbSQL is reused here to carry the count returned by ContaPeriodoFerias, which
                ' the next line shows as the total of expired days.
                glbSQL = ContaPeriodoFerias(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, 0)

                ctrlSaldoVencido.Caption = glbSQL
                glcDtRescisao = ""
                glcDtSaldoSalario = ""
                Call AtualizaPeriodoFerias(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value)

                ' Selects periods that ended on or before the dismissal date. A period is skipped
                ' when its days lost to leave are positive and cover at least the entitled days.
                ' Dates are written month-first between # signs, the date literal form this SQL
                ' dialect expects. Ordering by NrPeriodo lets MoveLast land on the
                ' highest-numbered period.
                glbSQL = "select * from PeriodoAquisicao "
                glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL & " and DtFimPeriodo <= #" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and not(NrDiasPerdeAfastamento > 0 and NrDiasPerdeAfastamento >= NrDiasFeriasDireito)"
                glbSQL = glbSQL & " order by PeriodoAquisicao.NrPeriodo"
                ' If the recordset cannot be opened, the routine leaves with the reset state
                ' already on screen.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supFowardReadOnly, glbPlataforma, snpPeriodoAquisicao) Then Exit Sub


                ' With no finished period there is nothing expired to pay. The flag becomes "N",
                ' and in the expired group the checkbox is also unticked.
                If snpPeriodoAquisicao.EOF Then
                    ctrlinFerias.Enabled = False
                    locinFeriasVencidas.Value = "N"
                    If inTipoFerias = 0 Then
                        ctrlinFerias.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                    End If
                Else
                    ' A period is searched for only when the expired flag is not already "N".
                    If locinFeriasVencidas.Value <> "N" Then
                        snpPeriodoAquisicao.MoveLast(0)
                        ' Remaining days = acquired − (vacation calculated + abono calculated) −
                        ' (days lost to absence + days lost to leave). For example, 30 − (20 + 10)
                        ' − (0 + 0) = 0, which leads to the second query below.
                        vDias = snpPeriodoAquisicao("NrDiasAdquiridos").Value - (snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value) - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value + snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value)
                        gDtInicio = snpPeriodoAquisicao("dtInicioPeriodo").Value
                        ' When the latest period is fully used, the code looks for another period
                        ' instead. It must have no prescribed balance and either a positive
                        ' balance or a concession of type 'R'. Results are ordered newest start
                        ' date first, so the current record is the most recent match.
                        If vDias = 0 Then
                            snpPeriodoAquisicao.Close()
                            glbSQL = "select * from PeriodoAquisicao "
                            glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                            glbSQL = glbSQL & " and DtFimPeriodo <= #" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " and nrSaldoPrescritoAquisicao = 0 "
                            glbSQL = glbSQL & " and nrSaldoPrescritoPeriodo = 0 "
                            glbSQL = glbSQL & " and (NrDiasSaldoFeriasPeriodo > 0 or "
                            glbSQL = glbSQL & "  exists (select * from PeriodoConcessao where PeriodoConcessao.cdMatricula = PeriodoAquisicao.CdMatricula"
                            glbSQL = glbSQL & "  and PeriodoConcessao.SqContrato = PeriodoAquisicao.sqContrato"
                            glbSQL = glbSQL & "  and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
                            glbSQL = glbSQL & "  and InTipoConcessao = 'R'))"
                            glbSQL = glbSQL & " order by PeriodoAquisicao.dtInicioPeriodo Desc"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supFowardReadOnly, glbPlataforma, snpPeriodoAquisicao) Then Exit Sub
                            ' gDtInicio is cleared so that, if the new query is empty, the IsDate
                            ' test below fails and the code treats it as no period to pay.
                            gDtInicio = ""

                            If Not snpPeriodoAquisicao.EOF Then
                                gDtInicio = snpPeriodoAquisicao("dtInicioPeriodo").Value
                                vDias = snpPeriodoAquisicao("NrDiasAdquiridos").Value - (snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value) - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value + snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value)
                            End If
                        End If

                        ' When days remain, the count is rebuilt from the concession side:
                        ' acquired days minus every conceded vacation and abono day whose
                        ' situation is F or C. For example, 30 acquired − (20 + 10) conceded = 0,
                        ' which means nothing is left.
                        If vDias > 0 Then
                            vDias = snpPeriodoAquisicao("NrDiasAdquiridos").Value
                            glbSQL = "Select * From PeriodoConcessao"
                            glbSQL = glbSQL & " Where (cdMatricula = " & snpPeriodoAquisicao("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato = " & snpPeriodoAquisicao("sqContrato").Value & ")"
                            glbSQL = glbSQL & "   and DtInicioPeriodo =#" & VB6Methods.Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & "   and (InSituacaoConcessao = 'F' or InSituacaoConcessao = 'C')"
                            ' With no target recordset given, the result is read from glbSnapShot.
                            ' glbParametro starts as the string "0" and then gathers the sum of
                            ' conceded vacation and abono days.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supFowardReadOnly, glbPlataforma) Then Exit Sub
                            glbParametro = "0"

                            Do While Not glbSnapShot.EOF
                                glbParametro = glbParametro + (glbSnapShot("NrDiasFeriasConcedidas").Value + glbSnapShot("NrDiasAbonoConcedidas").Value)
                                glbSnapShot.MoveNext()
                            Loop

                            glbSnapShot.Close()
                            vDias = vDias - glbParametro

                            If vDias = 0 Then
                                locinFeriasVencidas.Value = "N"
                                snpPeriodoAquisicao.Close()
                                GoTo Nao_existe_periodo_para_Indenizar
                            Else
                                ' Inclusive length of the period: DateDiff plus one. A period from
                                ' 01/01 to 12/31 of a 365-day year gives 364 + 1 = 365. If leave
                                ' days reach that figure, the whole period was spent on leave and
                                ' nothing is owed.
                                If snpPeriodoAquisicao("NrDiasAfastamento").Value > 0 Then
                                    glbParametro1 = VB6VariantMethods.DateDiff6("d", snpPeriodoAquisicao("dtInicioPeriodo").Value, snpPeriodoAquisicao("dtFimPeriodo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                    If snpPeriodoAquisicao("NrDiasAfastamento").Value >= glbParametro1 Then
                                        locinFeriasVencidas.Value = "N"
                                        snpPeriodoAquisicao.Close()
                                        GoTo Nao_existe_periodo_para_Indenizar
                                    End If
                                End If
                            End If
                        Else
                            ' With no remaining days, the period is kept only if a concession of
                            ' type 'R' exists for its start date. Without a valid start date, or
                            ' without that concession, the expired flag is set to "N".
                            If VB6Methods.IsDate6(gDtInicio) Then
                                glbSQL = "select * from PeriodoConcessao "
                                glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                                glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6Methods.Format6(gDtInicio, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and InTipoConcessao = 'R'"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supFowardReadOnly, glbPlataforma, snpPeriodoConcessao) Then Exit Sub
                                If snpPeriodoConcessao.EOF Then
                                    locinFeriasVencidas.Value = "N"
                                    snpPeriodoConcessao.Close()
                                    GoTo Nao_existe_periodo_para_Indenizar
                                Else
                                    snpPeriodoConcessao.Close()
                                End If
                            Else
                                locinFeriasVencidas.Value = "N"
                                GoTo Nao_existe_periodo_para_Indenizar
                            End If
                        End If

                        ' Reads the vacation type's configuration. QtDiasFerias comes from the
                        ' first absence row (SqAusencia = 1) for the same type and serves below as
                        ' the cap on acquired days.
                        glbSQL = "Select InstalacaoFerias.*,QtDiasFerias From InstalacaoFerias, InstalacaoAusenciaFerias "
                        glbSQL = glbSQL & " Where InstalacaoFerias.cdTipoFerias =" & snpPeriodoAquisicao("cdTipoFerias").Value
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supFowardReadOnly, glbPlataforma, snpInstalacaoFerias) Then Exit Sub

                        ' A vacation type missing from the configuration stops the routine. The
                        ' user is warned, glbSQL is set to "erro" for the caller, and focus goes
                        ' back to the dismissal date.
                        If snpInstalacaoFerias.EOF Then
                            supSMsgBox("Tipo de Férias " & snpPeriodoAquisicao("cdTipoFerias").Value & " não cadastrado para este empregado.", vbExclamation)
                            glbSQL = "erro"
                            supVoltaCampo(mskDtDesligamento)
                            Exit Sub
                        End If
                        fraFerias_000.Visible = True

                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                            ctrlinFerias.Enabled = True
                        End If
                        ' From here the chosen period fills slot 0 and the matching labels.
                        LocNrPeriodo(0) = snpPeriodoAquisicao("NrPeriodo").Value
                        ctrlTipoFerias.Caption = snpPeriodoAquisicao("cdTipoFerias").Value & " - " & snpInstalacaoFerias("dsTipoFerias").Value
                        ctrlPeriodo.Caption = VB6Methods.Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0) & "   a   " & VB6Methods.Format6(snpPeriodoAquisicao("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
                        locDtInicioPeriodo(0) = snpPeriodoAquisicao("dtInicioPeriodo").Value
                        locMesesTrabalhados(0) = snpInstalacaoFerias("qtMesesAquisicao").Value
                        locDiasFerias(0) = snpPeriodoAquisicao("NrDiasFeriasDireito").Value
                        locDiasAusencia(0) = snpPeriodoAquisicao("NrDiasAusencia").Value
                        locDiasPerdidosAus(0) = snpPeriodoAquisicao("nrDiasPerdeAusencia").Value

                        ctrlMesesTrabalhados.Caption = locMesesTrabalhados(0)
                        ctrlDiasFerias.Caption = locDiasFerias(0)
                        ctrlDiasAusencia.Caption = locDiasAusencia(0)
                        ctrlDiasPerdidosAus.Caption = locDiasPerdidosAus(0)

                        ' The acquired days shown are capped at the configured QtDiasFerias. For
                        ' example, 32 acquired with a limit of 30 shows 30, and the update further
                        ' down stores 30 in the table.
                        If snpPeriodoAquisicao("NrDiasAdquiridos").Value > snpInstalacaoFerias("QtDiasFerias").Value Then
                            ctrlDiasAdquiridos.Caption = snpInstalacaoFerias("QtDiasFerias").Value
                        Else
                            ctrlDiasAdquiridos.Caption = snpPeriodoAquisicao("NrDiasAdquiridos").Value
                        End If

                        locDiasAfastamento(0) = snpPeriodoAquisicao("NrDiasAfastamento").Value
                        ctrlDiasAfastamento.Caption = locDiasAfastamento(0)

                        locDiasPerdidosAfa(0) = snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value
                        ctrlDiasPerdidosAfa.Caption = locDiasPerdidosAfa(0)
                        ' locprivez works as a first-time flag. On the first load the abono days
                        ' come from the record. After that, later calls reuse whatever
                        ' locDiasAbonadosAfa holds instead of reading the record again.
                        If locprivez(0) = 0 Then
                            locDiasAbonadosAfa(0) = snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value
                            ctrlDiasAbonadosAus.Text = snpPeriodoAquisicao("NrDiasAbonoAusencia").Value
                            locprivez(0) = -1
                        End If
                        ctrlDiasAbonadosAfa.Text = locDiasAbonadosAfa(0)
                        ctrlDiasAbonadosAus.Text = locDiasAbonadosAus(0)

                        ' Days granted = vacation calculated + abono calculated on the period.
                        locDiasConcedidos(0) = snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value
                        ctrlDiasConcedidos.Caption = locDiasConcedidos(0)
                        ' Balance = entitled + abono for absence + abono for leave − (lost to
                        ' absence + lost to leave + granted). For example, 30 + 2 + 0 − (6 + 0 +
                        ' 10) = 16. A negative result is clamped to 0.
                        LocSaldoFerias(0) = locDiasFerias(0) + locDiasAbonadosAus(0) + locDiasAbonadosAfa(0) - (locDiasPerdidosAus(0) + locDiasPerdidosAfa(0) + locDiasConcedidos(0))
                        If LocSaldoFerias(0) < 0 Then
                            LocSaldoFerias(0) = 0
                        End If

                        ctrlSaldoFerias.Caption = LocSaldoFerias(0)

                        ' The abono inputs become editable only when days were actually lost on
                        ' the matching side, absence or leave.
                        If Val(ctrlDiasPerdidosAfa.Caption) > 0 Then
                            ctrlDiasAbonadosAfa.Enabled = True
                        End If
                        If Val(ctrlDiasPerdidosAus.Caption) > 0 Then
                            ctrlDiasAbonadosAus.Enabled = True
                        End If


                        ' Writes the capped acquired-days value back to the period row, matched by
                        ' employee, contract, period number and start date. The statement runs
                        ' through supCreateRecordset opened as updatable.
                        If snpPeriodoAquisicao("NrDiasAdquiridos").Value > snpInstalacaoFerias("QtDiasFerias").Value Then
                            glbSQL = "update PeriodoAquisicao set NrDiasAdquiridos =" & snpInstalacaoFerias("QtDiasFerias").Value
                            glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                            glbSQL = glbSQL & " and NrPeriodo =" & snpPeriodoAquisicao("NrPeriodo").Value
                            glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6Methods.Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnlyUpdatable, glbPlataforma) Then Exit Sub
                        End If
                        ' The double-payment setting is stored before
                        ' subIdentificaPeriodosPagtoemDobro runs.
                        GlfinPagtoFeriasDobroInst = snpInstalacaoFerias("inPagtoFeriasDobro").Value
                        Call subIdentificaPeriodosPagtoemDobro()

                        ' Once an expired period is shown, the routine ends here, so the
                        ' proportional part is skipped on this call.
                        Exit Sub
                    End If
                End If
            End If

' Reached when no expired period applies, or directly when PTipo is 3. The checkbox mirrors the
' expired flag in the _000 group or the proportional flag in the _001 group: "S" ticks it and any
' other value clears it.
Nao_existe_periodo_para_Indenizar:
            If inTipoFerias = 0 Then
                ctrlinFerias.Value = IIf(locinFeriasVencidas.Value = "S", 1, 0)
            Else
                ctrlinFerias.Value = IIf(locInFeriasProporcionais.Value = "S", 1, 0)

            End If

            ' With a complementary rescission and the checkbox disabled, the whole frame is
            ' disabled as well.
            If glfIdTemRescisaoComplementar Then
                If ctrlinFerias.Enabled = False Then
                    subHabilitaDesabilitaCtrlFrame(Me.Form, ctrlfraFerias, False)
                End If
            End If

            ' Proportional-period section, which uses array slot 1.
            If PTipo <> 2 Then
                If locInFeriasProporcionais.Value <> "N" Then
                    ' The calculation date becomes the first day of the dismissal month, written
                    ' day-first. For a dismissal on 15/07/2023 it becomes "01/07/2023". The
                    ' balance date comes from its own field here, unlike the expired section.
                    glcDataCalculo = "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)
                    glcDtRescisao = mskDtDesligamento.FormattedText
                    glcDtSaldoSalario = mskdtSaldoSalario.FormattedText
                    Call AtualizaPeriodoFerias(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value)
                    If snpRescisao.EOF = True Then
                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                            If glfIdTemRescisaoComplementar Then
                                ctrlinFerias.Enabled = False
                            Else
                                ctrlinFerias.Enabled = True
                            End If
                        End If
                    End If

                    ' Slot 1 is zeroed so an empty query leaves no stale proportional figures.
                    LocNrPeriodo(1) = 0
                    LocSaldoFerias(1) = 0
                    locDiasFerias(1) = 0
                    locMesesAquisicao(1) = 0
                    locMesesTrabalhados(1) = 0
                    locDiasAusencia(1) = 0
                    locDiasPerdidosAus(1) = 0
                    locDiasAfastamento(1) = 0
                    locDiasPerdidosAfa(1) = 0
                    locDiasConcedidos(1) = 0

                    ' Selects the period still open on the dismissal date: it started before that
                    ' date and ends after it. Periods whose days lost to leave are positive and
                    ' equal to the entitled days are skipped.
                    glbSQL = "select * from PeriodoAquisicao "
                    glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL & " and DtFimPeriodo > #" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and DtInicioPeriodo < #" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and not(NrDiasPerdeAfastamento > 0 and NrDiasPerdeAfastamento = NrDiasFeriasDireito)"
                    glbSQL = glbSQL & " order by NrPeriodo"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supFowardReadOnly, glbPlataforma, snpPeriodoAquisicao) Then Exit Sub
                    ' Without an open period there is nothing proportional to pay, so the flag
                    ' becomes "N" and the routine ends.
                    If snpPeriodoAquisicao.EOF Then
                        locInFeriasProporcionais.Value = "N"
                        Exit Sub
                    End If

                    ' Moves to the highest-numbered open period.
                    snpPeriodoAquisicao.MoveLast(0)

                    glbSQL = "Select InstalacaoFerias.*,QtDiasFerias From InstalacaoFerias, InstalacaoAusenciaFerias "
                    glbSQL = glbSQL & " Where InstalacaoFerias.cdTipoFerias =" & snpPeriodoAquisicao("cdTipoFerias").Value
                    glbSQL = glbSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                    glbSQL = glbSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supFowardReadOnly, glbPlataforma, snpInstalacaoFerias) Then Exit Sub

                    ' The same missing-configuration handling as in the expired section.
                    If snpInstalacaoFerias.EOF Then
                        supSMsgBox("Tipo de Férias " & snpPeriodoAquisicao("cdTipoFerias").Value & " não cadastrado para este empregado.", vbExclamation)
                        glbSQL = "erro"
                        supVoltaCampo(mskDtDesligamento)
                        Exit Sub
                    End If

                    fraFerias_001.Visible = True
                    If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                        If glfIdTemRescisaoComplementar Then
                            ctrlinFerias.Enabled = False
                        Else
                            ctrlinFerias.Enabled = True
                        End If
                    End If
                    LocNrPeriodo(1) = snpPeriodoAquisicao("NrPeriodo").Value
                    ctrlTipoFerias.Caption = snpPeriodoAquisicao("cdTipoFerias").Value & " - " & snpInstalacaoFerias("dsTipoFerias").Value
                    ' The period shown runs only up to the dismissal date, not to the period's own
                    ' end.
                    ctrlPeriodo.Caption = VB6Methods.Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0) & "   a   " & VB6Methods.Format6(mskDtDesligamento.FormattedText, "dd/mm/yyyy", 0, 0)
                    locDtInicioPeriodo(1) = snpPeriodoAquisicao("dtInicioPeriodo").Value

                    locMesesTrabalhados(1) = snpInstalacaoFerias("qtMesesAquisicao").Value
                    locDiasFerias(1) = snpPeriodoAquisicao("NrDiasFeriasDireito").Value
                    locDiasAusencia(1) = snpPeriodoAquisicao("NrDiasAusencia").Value
                    locDiasPerdidosAus(1) = snpPeriodoAquisicao("nrDiasPerdeAusencia").Value

                    ctrlMesesTrabalhados.Caption = locMesesTrabalhados(1)
                    ctrlDiasFerias.Caption = locDiasFerias(1)
                    ctrlDiasAusencia.Caption = locDiasAusencia(1)
                    ctrlDiasPerdidosAus.Caption = locDiasPerdidosAus(1)

                    ' Unlike the expired section, the acquired days are shown as stored, with no
                    ' cap.
                    ctrlDiasAdquiridos.Caption = snpPeriodoAquisicao("NrDiasAdquiridos").Value

                    locDiasAfastamento(1) = snpPeriodoAquisicao("NrDiasAfastamento").Value
                    ctrlDiasAfastamento.Caption = locDiasAfastamento(1)

                    locDiasPerdidosAfa(1) = snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value
                    ctrlDiasPerdidosAfa.Caption = locDiasPerdidosAfa(1)

                    If locprivez(1) = 0 Then
                        locDiasAbonadosAfa(1) = snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value
                        ctrlDiasAbonadosAus.Text = snpPeriodoAquisicao("NrDiasAbonoAusencia").Value
                        locprivez(1) = -1
                    End If

                    ctrlDiasAbonadosAfa.Text = locDiasAbonadosAfa(1)
                    ctrlDiasAbonadosAus.Text = locDiasAbonadosAus(1)

                    locDiasConcedidos(1) = snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value
                    ctrlDiasConcedidos.Caption = locDiasConcedidos(1)

                    ' Proportional balance = acquired − granted − (lost to absence + lost to
                    ' leave). For example, 15 − 0 − (3 + 0) = 12.
                    LocSaldoFerias(1) = snpPeriodoAquisicao("NrDiasAdquiridos").Value - locDiasConcedidos(1) - (locDiasPerdidosAus(1) + locDiasPerdidosAfa(1))

                    ' The "yyyy/mm" strings compare in date order because the year comes first and
                    ' both parts are zero-padded. When days were lost to absence and the period
                    ' ends in or after the calculation month, the stored NrDiasSaldoAquisicao
                    ' replaces the computed balance.
                    If snpPeriodoAquisicao("nrDiasPerdeAusencia").Value > 0 And CStr(VB6Methods.Format6(snpPeriodoAquisicao("dtFimPeriodo").Value, "yyyy/mm", 0, 0)) >= CStr(VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0)) Then
                        LocSaldoFerias(1) = snpPeriodoAquisicao("NrDiasSaldoAquisicao").Value
                    End If

                    ' Counts days from the period start to the dismissal date, both ends included.
                    ' If leave covers all of them, no proportional vacation applies: both
                    ' recordsets are closed and the routine ends.
                    If snpPeriodoAquisicao("NrDiasAfastamento").Value > 0 Then
                        glbParametro1 = VB6VariantMethods.DateDiff6("d", snpPeriodoAquisicao("dtInicioPeriodo").Value, mskDtDesligamento.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        If snpPeriodoAquisicao("NrDiasAfastamento").Value >= glbParametro1 Then
                            locInFeriasProporcionais.Value = "N"
                            snpPeriodoAquisicao.Close()
                            snpInstalacaoFerias.Close()
                            Exit Sub
                        End If
                    End If

                    ' A negative proportional balance is shown as 0.
                    If LocSaldoFerias(1) < 0 Then
                        LocSaldoFerias(1) = 0
                    End If

                    ctrlSaldoFerias.Caption = LocSaldoFerias(1)

                    ' As in the expired section, each abono input opens only when days were lost
                    ' on the matching side.
                    If Val(ctrlDiasPerdidosAfa.Caption) > 0 Then
                        ctrlDiasAbonadosAfa.Enabled = True
                    End If
                    If Val(ctrlDiasPerdidosAus.Caption) > 0 Then
                        ctrlDiasAbonadosAus.Enabled = True
                    End If

                    snpInstalacaoFerias.Close()
                End If
            End If

        End If

    End Sub

End Class
