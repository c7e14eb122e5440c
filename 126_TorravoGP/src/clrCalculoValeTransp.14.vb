' Removes transport-voucher movement rows that no longer apply to the apportionment date
' glfDtApura. When ceded quantities are not being considered, it first takes the ceded amounts
' back out of the rows for the discount month. LimpaMovto runs three stages in order: an optional
' row-by-row update that zeroes QtCedido and recomputes quantities and VlGasto, then three
' set-based DELETE statements, then a row-by-row pass that deletes movements whose employee,
' lotação or line assignment fails its checks. Both row-by-row stages pick employees through
' dadosSelecaoFuncionario, reading either Funcionario or a temporary work table. Progress,
' cancellation flags and the shared glf/glb values are module state, and any failed query jumps
' straight to the exit label.
Imports SSDataWidgets_B
Imports System.Windows.Forms
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUERROS
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.ctlFont

Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The order of stages matters: the update stage sets QtCedido to 0 and lowers QtTotal, so rows
    ''' it touches can then match the first DELETE below, which tests those same columns.
    ''' </summary>
    Private Sub LimpaMovto()

        ' snpLimpaMovto holds every movement row of one employee for the discount date, while the
        ' outer recordset snpMovimentoTransporte holds the employees themselves.
        Dim snpLimpaMovto As DAORecordset
        Dim lclSQL As String
        ' lclFrom holds the name of the table used to select employees: either "Funcionario" or a
        ' generated work-table name. It is compared against "Funcionario" later to decide on
        ' substitution and cleanup.
        Dim lclFrom As Object


        ' The status panel and label stay up for the whole method and are hidden only on the
        ' normal path near the end.
        lblFuncionario.Caption = "Eliminando Movimento VT - Aguarde"
        pnlFuncionario.Visible = True
        lblFuncionario.Visible = True

        lclSQL = ""
        ' The hourglass is restored either at the end of the method or when glfCancelaCalculo
        ' stops the last stage.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass           ' Coloca ampulheta
        lclFrom = Nothing
        ' The update stage runs only when glfConsideraQtCedida is anything other than vbTrue;
        ' otherwise the method starts directly with the DELETE statements.
        If glfConsideraQtCedida <> vbTrue Then
            lclFrom = "Funcionario"
            'Ver os casos da devolucao de cedido
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
            Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' A work table is used when the selection's end month differs from the month of
                ' glbDtRef, or when inCedencia or inFuncao is set. Its name is "Work" followed by
                ' the Timer6 value formatted to six digits.
                lclFrom = "Work" & Format6(Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(lclFrom, dadosSelecaoFuncionario, False, False, False)
            End If
            ' Placeholders are {0} the organogram code, {1} the extra filter text from
            ' funSQLSelecao and {2} the discount date. Only employees with at least one movement
            ' on that date with qtCedido > 0 come back, and DISTINCT reduces their several lines
            ' to one row per employee and contract.
            lclSQL = "SELECT DISTINCT Pessoa.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario " & vbCrLf & _
                     "                        FROM Funcionario, Pessoa , Lotacao, MovimentoTransporte " & vbCrLf & _
                     "                       WHERE Funcionario.CdPessoa  = Pessoa.CdPessoa" & vbCrLf & _
                     "                         And Funcionario.CdLocal   = Lotacao.cdLocal" & vbCrLf & _
                     "                         AND Lotacao.cdOrganograma = {0}" & vbCrLf & _
                     "                         {1}" & vbCrLf & _
                     "                         AND (" & vbCrLf & _
                     "                                MovimentoTransporte.DtRefDesconto   = #{2}# " & vbCrLf & _
                     "                                AND MovimentoTransporte.cdMatricula = Funcionario.cdMatricula" & vbCrLf & _
                     "                                AND MovimentoTransporte.sqContrato  = Funcionario.sqContrato " & vbCrLf & _
                     "                                AND MovimentoTransporte.qtCedido    > 0 " & vbCrLf & _
                     "                             )"

            ' Dates are written as mm/dd/yyyy between # marks, the date-literal form that
            ' Jet/Access SQL reads regardless of the machine's regional settings.
            lclSQL = String.Format(lclSQL, dadosSelecaoFuncionario.cdOrganograma, _
                                   funSQLSelecao(lclFrom, dadosSelecaoFuncionario), _
                                   Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0))

            ' When a work table was created, subTabWorkFuncionarioSubstituicao rewrites the
            ' statement so it reads from that table instead of Funcionario.
            If lclFrom <> "Funcionario" Then
                lclSQL = subTabWorkFuncionarioSubstituicao(lclFrom, lclSQL)
            End If

            If Not supCreateRecordset(lclSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    tpRecordSet, glbPlataforma, snpMovimentoTransporte) Then GoTo PONTO_SAIDA

            ' glfPcProgresso is the percentage per employee: with 40 employees each step adds 2.5,
            ' so the bar reaches 100 after the last one. The check on EOF skips the division when
            ' the set is empty.
            If snpMovimentoTransporte.EOF = False Then
                glfTotalFunc = snpMovimentoTransporte.RecordCount
                glfPcProgresso = 100 / snpMovimentoTransporte.RecordCount
            End If

            Do Until snpMovimentoTransporte.EOF

                ' glfQtdeProcessados drives the progress bar and is reset after this stage.
                ' glfContador is only incremented here.
                glfContador += 1
                glfQtdeProcessados += 1
                If supAmbienteDesktop() Then pnlPercentual.FloodPercent = glfQtdeProcessados * glfPcProgresso
                ' This query reloads all of the employee's rows for the discount date, not only
                ' those with qtCedido > 0, so the update below runs for each of them.
                lclSQL = String.Format("SELECT DISTINCT * " & vbCrLf & _
                                       "                             FROM  MovimentoTransporte " & vbCrLf & _
                                       "                            WHERE (" & vbCrLf & _
                                       "                                     cdMatricula    = {0}" & vbCrLf & _
                                       "                                     AND sqContrato = {1}" & vbCrLf & _
                                       "                                  )" & vbCrLf & _
                                       "                             AND DtRefDesconto = #{2}# ", _
                                      snpMovimentoTransporte![cdMatricula].Value, _
                                      snpMovimentoTransporte![sqContrato].Value, _
                                      Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0))

                If Not supCreateRecordset(lclSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        tpRecordSet, glbPlataforma, snpLimpaMovto) Then GoTo PONTO_SAIDA

                Do Until snpLimpaMovto.EOF

                    ' Zera movimento calculado
                    lclSQL = "UPDATE MovimentoTransporte " & vbCrLf & _
                             "                                 SET QtCedido = 0"


                    ' Each row's ceded quantity is taken back out of QtExtraInformado and QtTotal,
                    ' with both floored at 0, and QtCedido is set to 0. For example,
                    ' QtExtraInformado 5, QtTotal 20 and QtCedido 3 give 2 and 17; with QtCedido
                    ' 8, QtExtraInformado becomes 0 rather than -3.
                    glfTotal = Val(snpLimpaMovto![QtExtraInformado].Value - snpLimpaMovto![QtCedido].Value)

                    If glfTotal < 0 Then
                        glfTotal = 0
                    End If
                    lclSQL = lclSQL & ", QtExtraInformado = " & Val(glfTotal)

                    glfTotal = Val(snpLimpaMovto![QtTotal].Value - snpLimpaMovto![QtCedido].Value)
                    If glfTotal < 0 Then
                        glfTotal = 0
                    End If

                    lclSQL = lclSQL & ", QtTotal = " & Val(glfTotal)

                    ' Monthly fares are spread over the period's days: VlTarifa 110, QtDiasPeriodo
                    ' 22 and a total of 17 add 110/22*17 = 85. Other fares are per unit, so 4.50 *
                    ' 17 adds 76.50. The amount is added to glfValor, which is not reset inside
                    ' this method, and that running glfValor is what is written to VlGasto.
                    If snpLimpaMovto![inTarifaMensal].Value Then
                        glfValor += CDbl(snpLimpaMovto![VlTarifa].Value / snpLimpaMovto![QtDiasPeriodo].Value * glfTotal)
                    Else
                        glfValor += CDbl(snpLimpaMovto![VlTarifa].Value * glfTotal)
                    End If

                    If glfValor < 0 Then
                        glfValor = 0
                    End If
                    ' The WHERE clause repeats the row's full key (employee, contract, company,
                    ' line, period, direction and discount date) so that only this row changes.
                    ' supConverteNumeroFormatoAmericano writes the value with a decimal point, and
                    ' supDuplicaAspas doubles quotes in InSentido because it sits inside a
                    ' double-quoted literal.
                    lclSQL = lclSQL & _
                             String.Format(", VlGasto = {0} " & vbCrLf & _
                                           "                               WHERE (" & vbCrLf & _
                                           "                                        cdMatricula         = {1}" & vbCrLf & _
                                           "                                        AND sqContrato      = {2}" & vbCrLf & _
                                           "                                        AND CdEmpresaTransp = {3}" & vbCrLf & _
                                           "                                        AND CdLinhaTransp   = {4}" & vbCrLf & _
                                           "                                        AND CdPeriodoTransp = {5}" & vbCrLf & _
                                           "                                        AND InSentido       = ""{6}""" & vbCrLf & _
                                           "                                        AND DtRefDesconto   =  #{7}#" & vbCrLf & _
                                           "                                     ) ", _
                                                    supConverteNumeroFormatoAmericano(glfValor), _
                                                    snpMovimentoTransporte![cdMatricula].Value, _
                                                    snpMovimentoTransporte![sqContrato].Value, _
                                                    snpLimpaMovto![CdEmpresaTransp].Value, _
                                                    snpLimpaMovto![CdLinhaTransp].Value, _
                                                    snpLimpaMovto![CdPeriodoTransp].Value, _
                                                    supDuplicaAspas(snpLimpaMovto![InSentido].Value), _
                                                    Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0))


                    ' The statement runs as a command (tpExecute) rather than opening a recordset.
                    ' On failure the method jumps to PONTO_SAIDA with both recordsets still open.
                    If Not supCreateRecordset(lclSQL, 128, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, tpExecute, glbPlataforma) Then GoTo PONTO_SAIDA



                    ' The employee's keys are copied into the shared glb values before
                    ' DeletaCalculoMatricula is called for the discount date. The call sits inside
                    ' the row loop, so an employee with three movement lines reaches it three
                    ' times.
                    glbCdPessoa = snpMovimentoTransporte![cdPessoa].Value
                    glbCdMatricula = snpMovimentoTransporte![cdMatricula].Value
                    glbSqContrato = snpMovimentoTransporte![sqContrato].Value
                    DeletaCalculoMatricula(glbCdPessoa, glbCdMatricula, glbSqContrato, glfDtRefDesconto, 9, 1, False, False, False, 0, True, 0)
                    snpLimpaMovto.MoveNext()
                Loop
                snpLimpaMovto.Close()
                snpMovimentoTransporte.MoveNext()
            Loop
            snpMovimentoTransporte.Close()
        End If
        ' The bar and counter are cleared so that the final stage counts its own rows from zero.
        If supAmbienteDesktop() Then pnlPercentual.FloodPercent = 0
        glfQtdeProcessados = 0

        ' Elimina movimento de transporte sem calculo e sem valor
        lclSQL = String.Format("DELETE FROM MovimentoTransporte " & vbCrLf & _
                               "                         WHERE MovimentoTransporte.DtRefPeriodo = #{0}#" & vbCrLf & _
                               "                           AND (" & vbCrLf & _
                               "                                  VlGasto    < 0.01 " & vbCrLf & _
                               "                                  OR qtTotal = 0 " & vbCrLf & _
                               "                                  OR (" & vbCrLf & _
                               "                                       qtDiasCalculado       = 0 " & vbCrLf & _
                               "                                       AND qtDiasInformado   = 0 " & vbCrLf & _
                               "                                       AND qtMensal          = 0 " & vbCrLf & _
                               "                                       AND QtMensalInformado = 0 " & vbCrLf & _
                               "                                       AND QtExtra           = 0 " & vbCrLf & _
                               "                                       AND QtExtraInformado  = 0 " & vbCrLf & _
                               "                                       AND QtCedido          = 0" & vbCrLf & _
                               "                                     )" & vbCrLf & _
                               "                               )", Format6(glfDtApura, "mm/dd/yyyy", 0, 0))
        ' The first DELETE works only on rows with DtRefPeriodo = glfDtApura. It drops rows worth
        ' less than one cent, rows with QtTotal 0, and rows where every calculated, informed,
        ' monthly, extra and ceded quantity is 0.
        If Not supCreateRecordset(lclSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                tpExecute, glbPlataforma) Then GoTo PONTO_SAIDA


        ' Elimina movimento de transporte deslocamento.
        lclSQL = String.Format("DELETE FROM MovimentoTransporte " & vbCrLf & _
                               "                         WHERE (" & vbCrLf & _
                               "                                  MovimentoTransporte.DtRefPeriodo = #{0}#" & vbCrLf & _
                               "                                  AND (" & vbCrLf & _
                               "                                         qtDiasInformado       = 0 " & vbCrLf & _
                               "                                         and QtMensalInformado = 0 " & vbCrLf & _
                               "                                         And QtExtraInformado  = 0 " & vbCrLf & _
                               "                                         And QtCedido          = 0" & vbCrLf & _
                               "                                      )" & vbCrLf & _
                               "                                  AND NOT EXISTS (SELECT vlTarifa " & vbCrLf & _
                               "                                                    FROM LinhaPeriodo " & vbCrLf & _
                               "                                                   WHERE (" & vbCrLf & _
                               "                                                            MovimentoTransporte.CdEmpresaTransp     = LinhaPeriodo.CdEmpresaTransp " & vbCrLf & _
                               "                                                            AND MovimentoTransporte.CdLinhaTransp   = LinhaPeriodo.CdLinhaTransp" & vbCrLf & _
                               "                                                            AND MovimentoTransporte.CdPeriodoTransp =  LinhaPeriodo.CdPeriodoTransp" & vbCrLf & _
                               "                                                            AND MovimentoTransporte.vlTarifa        = LinhaPeriodo.VlTarifa" & vbCrLf & _
                               "                                                            AND LinhaPeriodo.DtRefPeriodo           = #{1}#" & vbCrLf & _
                               "                                                          )" & vbCrLf & _
                               "                                                 )" & vbCrLf & _
                               "                               )", Format6(glfDtApura, "mm/dd/yyyy", 0, 0), Format6(glfDtApura, "mm/dd/yyyy", 0, 0))

        ' The second DELETE drops rows with no informed and no ceded quantity whose company, line,
        ' period and fare match no LinhaPeriodo row for the same date. A fare that changed on
        ' LinhaPeriodo therefore removes such rows.
        If Not supCreateRecordset(lclSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                tpExecute, glbPlataforma) Then GoTo PONTO_SAIDA

        ' The third DELETE drops movements whose employee and contract have no FuncionarioLinha
        ' row for that company and line. Validity and suspension dates are not checked here; that
        ' happens per row in the last stage.
        lclSQL = String.Format("DELETE FROM MovimentoTransporte " & vbCrLf & _
                               "                         WHERE DtRefPeriodo = #{0}#" & vbCrLf & _
                               "                           AND (NOT EXISTS(SELECT * " & vbCrLf & _
                               "                                             FROM FuncionarioLinha " & vbCrLf & _
                               "                                            WHERE (" & vbCrLf & _
                               "                                                     FuncionarioLinha.cdMatricula     = MovimentoTransporte.cdMatricula" & vbCrLf & _
                               "                                                     AND  FuncionarioLinha.sqContrato = MovimentoTransporte.sqContrato" & vbCrLf & _
                               "                                                  )" & vbCrLf & _
                               "                                              AND (" & vbCrLf & _
                               "                                                     FuncionarioLinha.CdEmpresaTransp    = MovimentoTransporte.CdEmpresaTransp" & vbCrLf & _
                               "                                                     AND  FuncionarioLinha.cdLinhaTransp = MovimentoTransporte.cdLinhaTransp" & vbCrLf & _
                               "                                                  )" & vbCrLf & _
                               "                                            )" & vbCrLf & _
                               "                                 )", Format6(glfDtApura, "mm/dd/yyyy", 0, 0))

        If Not supCreateRecordset(lclSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                tpExecute, glbPlataforma) Then GoTo PONTO_SAIDA




        ' The employee source is chosen again by the same rule as the first stage. This choice
        ' also decides whether a work table is deleted at the end.
        lclFrom = "Funcionario"
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
        Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            lclFrom = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(lclFrom, dadosSelecaoFuncionario, False, False, False)
        End If
        ' This stage selects whole MovimentoTransporte rows for glfDtApura, limited to the
        ' organogram and the selection filter, so that each line is judged on its own.
        lclSQL = String.Format("SELECT DISTINCT MovimentoTransporte.*" & vbCrLf & _
                               "                     FROM Funcionario, Pessoa, lotacao, MovimentoTransporte" & vbCrLf & _
                               "                    WHERE Funcionario.CdPessoa             = Pessoa.CdPessoa" & vbCrLf & _
                               "                      AND Funcionario.CdLocal              = Lotacao.cdLocal" & vbCrLf & _
                               "                      AND Funcionario.CdMatricula          = MovimentoTransporte.CdMatricula" & vbCrLf & _
                               "                      AND Funcionario.SqContrato           = MovimentoTransporte.SqContrato" & vbCrLf & _
                               "                      AND MovimentoTransporte.DtRefPeriodo = #{0}#" & vbCrLf & _
                               "                      AND Lotacao.cdOrganograma            =  {1}" & vbCrLf & _
                               "                      {2}", Format6(glfDtApura, "mm/dd/yyyy", 0, 0), dadosSelecaoFuncionario.cdOrganograma, _
                               funSQLSelecao(lclFrom, dadosSelecaoFuncionario))

        If lclFrom <> "Funcionario" Then
            lclSQL = subTabWorkFuncionarioSubstituicao(lclFrom, lclSQL)
            ' The rewritten statement is also kept in glcSQL.
            glcSQL = lclSQL
        End If

        If Not supCreateRecordset(lclSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                tpRecordSet, glbPlataforma, snpMovimentoTransporte) Then GoTo PONTO_SAIDA

        ' An empty result skips the loop, but the recordset is still closed below.
        If snpMovimentoTransporte.EOF = False Then
            glfTotalFunc = snpMovimentoTransporte.RecordCount
            glfPcProgresso = 100 / snpMovimentoTransporte.RecordCount

            snpMovimentoTransporte.MoveFirst()
            ' Cancellation is checked through glbRelatorioCancelado before and after each row, and
            ' through glfCancelaCalculo after the counter moves. The glfCancelaCalculo path also
            ' restores the cursor, hides the bar, sets glfProcessando to 0 and glfControle to
            ' vbTrue. Both exits still reach the recordset close and work-table removal after the
            ' loop.
            Do Until snpMovimentoTransporte.EOF
                ' Se relatorio foi cancelado pelo usuário, encerra!
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                glfQtdeProcessados += 1
                If supAmbienteDesktop() Then pnlPercentual.FloodPercent = glfQtdeProcessados * glfPcProgresso

                If glfCancelaCalculo = vbTrue Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If supAmbienteDesktop() Then pnlPercentual.Visible = False
                    glfProcessando = 0
                    glfControle = vbTrue
                    Exit Do
                End If


                ' glfDeletar is cleared for every row, and any branch below that sets it to "S"
                ' leads to the DELETE after the checks.
                glfDeletar.Value = ""
                ' A row whose calculated, informed, monthly and extra quantities are all 0 is
                ' marked without any lookup. QtCedido is not part of this test, unlike the first
                ' DELETE.
                If snpMovimentoTransporte![DtRefPeriodo].Value = glfDtApura _
                AndAlso (snpMovimentoTransporte![QtDiasCalculado].Value = 0 _
                And snpMovimentoTransporte![QtDiasInformado].Value = 0 _
                And snpMovimentoTransporte![qtMensal].Value = 0 _
                And snpMovimentoTransporte![QtMensalInformado].Value = 0 _
                And snpMovimentoTransporte![QtExtra].Value = 0 _
                And snpMovimentoTransporte![QtExtraInformado].Value = 0) Then
                    glfDeletar.Value = "S"
                Else
                    ' Elimina Funcionario com rescisao menor que periodo apurado
                    lclSQL = String.Format("SELECT CdMatricula, SqContrato, CdFilial, cdLocal, dtRescisao, DtAdmissao, CdEscalaTrabalho " & vbCrLf & _
                                           "                             FROM Funcionario " & vbCrLf & _
                                           "                            WHERE CdMatricula = {0} " & vbCrLf & _
                                           "                              AND SqContrato  = {1}", snpMovimentoTransporte![cdMatricula].Value, _
                                                                       snpMovimentoTransporte![sqContrato].Value)
                    ' Otherwise the employee is read. A missing Funcionario row, or a valid
                    ' dtRescisao earlier than glfDtApura, marks the row. A rescission one day
                    ' before glfDtApura deletes the row, while one on the same day keeps it.
                    If Not supCreateRecordset(lclSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordSet, _
                            glbPlataforma, snpFuncionario) Then GoTo PONTO_SAIDA

                    If snpFuncionario.EOF = True Then
                        glfDeletar.Value = "S"
                        snpFuncionario.Close()

                    ElseIf IsDate6(snpFuncionario![dtRescisao].Value) _
                    AndAlso CDate6(snpFuncionario![dtRescisao].Value) < CDate6(glfDtApura) Then
                        glfDeletar.Value = "S"
                        snpFuncionario.Close()

                    Else
                        ' The órgão of the employee's local comes from AcessaOrgao.
                        ' ProcuraOrgaoPai is called only when glfInQuebraVale is positive and
                        ' glfNivel is greater than it.
                        glfcdOrgao = AcessaOrgao(snpFuncionario![cdlocal].Value)
                        snpFuncionario.Close()
                        If glfInQuebraVale > 0 And glfNivel > glfInQuebraVale Then
                            ProcuraOrgaoPai()
                        End If

                        ' When glfInQuebraVale is nonzero, the expected lotação is glfcdOrgao with
                        ' its mask removed by supTiraMascara. When it is 0 the expected value is a
                        ' single space, so only rows stored with a single-space cdLotacao pass.
                        ' Any mismatch marks the row.
                        If glfInQuebraVale Then
                            glfTeste = supTiraMascara(glfcdOrgao, glfRetorno)
                        Else
                            glfTeste = Space(1)
                        End If

                        If glfTeste <> snpMovimentoTransporte![cdLotacao].Value Then
                            glfDeletar.Value = "S"
                        Else
                            ' The employee's assignment to this company and line is read, and only
                            ' the first returned row is examined below.
                            lclSQL = String.Format("SELECT * " & vbCrLf & _
                                                   "                             FROM FuncionarioLinha " & vbCrLf & _
                                                   "                            WHERE CdMatricula     = {0} " & vbCrLf & _
                                                   "                              AND SqContrato      = {1}" & vbCrLf & _
                                                   "                              AND cdEmpresaTransp = {2} " & vbCrLf & _
                                                   "                              AND cdLinhaTransp   = {3}", _
                                                   snpMovimentoTransporte![cdMatricula].Value, _
                                                   snpMovimentoTransporte![sqContrato].Value, _
                                                   snpMovimentoTransporte![CdEmpresaTransp].Value, _
                                                   snpMovimentoTransporte![CdLinhaTransp].Value)

                            If Not supCreateRecordset(lclSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    tpRecordSet, glbPlataforma, snpFuncionarioLinha) Then GoTo PONTO_SAIDA

                            ' The row is marked when no assignment exists, when both validity
                            ' dates are set and glfDtApura falls before the start or after the
                            ' end, or when dtFimSuspenso is set and glfDtApura is earlier than it.
                            ' If either validity date is missing, the range test is skipped. Every
                            ' branch closes snpFuncionarioLinha.
                            If snpFuncionarioLinha.EOF = True Then
                                snpFuncionarioLinha.Close()
                                glfDeletar.Value = "S"

                            ElseIf IsDate6(snpFuncionarioLinha![dtInicioValidade].Value) _
                            And IsDate6(snpFuncionarioLinha![DtFinalValidade].Value) _
                            AndAlso (CDate6(glfDtApura) < CDate6(snpFuncionarioLinha![dtInicioValidade].Value) _
                            Or CDate6(glfDtApura) > CDate6(snpFuncionarioLinha![DtFinalValidade].Value)) Then
                                snpFuncionarioLinha.Close()
                                glfDeletar.Value = "S"

                            ElseIf IsDate6(snpFuncionarioLinha![dtFimSuspenso].Value) _
                            AndAlso CDate6(glfDtApura) < CDate6(snpFuncionarioLinha![dtFimSuspenso].Value) Then
                                snpFuncionarioLinha.Close()
                                glfDeletar.Value = "S"

                            Else
                                snpFuncionarioLinha.Close()
                            End If
                        End If
                    End If
                End If

                ' The DELETE names the current row by its full key, including date, lotação,
                ' company, line, period, employee, contract and direction, so that only that
                ' movement is removed. Text parts pass through supDuplicaAspas because they sit
                ' inside double quotes.
                If glfDeletar.Value = "S" Then
                    lclSQL = String.Format("DELETE FROM MovimentoTransporte " & vbCrLf & _
                                           "                                     WHERE DtRefPeriodo    = #{0}#" & vbCrLf & _
                                           "                                       AND CdLotacao       = ""{1}""" & vbCrLf & _
                                           "                                       AND CdEmpresaTransp =   {2}" & vbCrLf & _
                                           "                                       AND CdLinhaTransp   =   {3}" & vbCrLf & _
                                           "                                       AND CdPeriodoTransp =   {4}" & vbCrLf & _
                                           "                                       AND CdMatricula     =   {5}" & vbCrLf & _
                                           "                                       AND SqContrato      =   {6}" & vbCrLf & _
                                           "                                       AND InSentido       = ""{7}""", _
                                           Format6(snpMovimentoTransporte![DtRefPeriodo].Value, "mm/dd/yyyy", 0, 0), _
                                           supDuplicaAspas(snpMovimentoTransporte![cdLotacao].Value), _
                                           snpMovimentoTransporte![CdEmpresaTransp].Value, _
                                           snpMovimentoTransporte![CdLinhaTransp].Value, _
                                           snpMovimentoTransporte![CdPeriodoTransp].Value, _
                                           snpMovimentoTransporte![cdMatricula].Value, _
                                           snpMovimentoTransporte![sqContrato].Value, _
                                           supDuplicaAspas(snpMovimentoTransporte![InSentido].Value))

                    If Not supCreateRecordset(lclSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            tpExecute, glbPlataforma) Then GoTo PONTO_SAIDA
                End If

                ' The cursor moves past the row after its delete has been sent.
                snpMovimentoTransporte.MoveNext()

                ' DoEvents6 lets pending window events run between rows before the cancel flag is
                ' read again.
                DoEvents6()

                ' Se relatorio foi cancelado pelo usuário, encerra!
                If glbRelatorioCancelado Then
                    Exit Do
                End If
            Loop
        End If

        ' This close is reached after normal completion and after either cancellation exit.
        snpMovimentoTransporte.Close()

        ' Only a work table created for the last stage is dropped here.
        If lclFrom <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(lclFrom)

        If supAmbienteDesktop() Then pnlPercentual.Visible = False

        pnlFuncionario.Visible = False
        lblFuncionario.Visible = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault              ' Coloca ponteiro padrao

' Every failed supCreateRecordset call jumps here directly, so the closing of recordsets, removal
' of the work table, hiding of the panels and restoring of the cursor above do not run on that
' path.
PONTO_SAIDA:

    End Sub

End Class
