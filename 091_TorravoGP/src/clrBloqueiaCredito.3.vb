' Event handlers for the blocked-credit form controller. The date Leave handlers check the typed
' dates and keep start date, end date and occurrence count in step with each other. The grid
' FetchAttributes handlers colour rows by a status column. The delete button removes
' HistoricoCreditoBloqueado rows inside a transaction. LocDtInicio and LocDtFim are shared scratch
' values, rewritten by several handlers, so each handler relies on the value the last one left
' behind. Many Leave handlers return early when focus is moving to the competência field, the date
' fields or the option buttons, so that moving to those controls does not trigger validation.
Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class clrBloqueiaCredito
    Inherits SUControlador


    ''' <summary>
    ''' Second payment date mask; its Leave handler validates it and stores its text in LocDtInicio.
    ''' </summary>
    Public WithEvents mskDtpagamento2 As ISUMask
    ''' <summary>
    ''' Print-option checkboxes; their Leave handlers only run supValidaCampo and ignore its result.
    ''' </summary>
    Public WithEvents chkImprimeBloqueado_000 As ISUCheckBox
    Public WithEvents chkImprimeBloqueado_001 As ISUCheckBox
    Public WithEvents chkImprimeBloqueado_002 As ISUCheckBox
    Public WithEvents fraInformar As ISUFrame
    ''' <summary>
    ''' Button that asks the user to confirm and records the answer in locCancelaProcesso.
    ''' </summary>
    Public WithEvents cmdCancelaProcesso As ISUCommandButton


    ''' <summary>
    ''' Validates the start date and then recomputes the inclusive day count in msknrOcorrencia from
    ''' the start and end dates. Focus returns to the field when the date is invalid, missing while
    ''' chkSubstitui or chkgera is checked, or later than the end date.
    ''' </summary>
    Public Sub mskDtInicio_Leave()

        Try
            If Me.Form.ActiveControl6 Is mskdtCompetencia Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDtDe Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDtAte Then Exit Sub
            If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Me.Form.ActiveControl6 Is optSeleciona Then Exit Sub
            If Not supValidaCampo(mskDtInicio) Then Exit Sub

            ' LocDtInicio now holds this field's formatted text, replacing whatever another
            ' handler left there.
            LocDtInicio = mskDtInicio.FormattedText

            If VB6Methods.IsDate6(LocDtInicio) = True Then
                If Not ValidaData(mskDtInicio) Then
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If
            End If

            If chkSubstitui.Value = 1 Or chkgera.Value = 1 Then
                If Not VB6Methods.IsDate6(LocDtInicio) Then
                    supSMsgBox("Informe a Data Início.", 48)
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                Else
                    ' verificar se e igual ao mes referencia
                    If VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
                        ' Both sides are cut to year and month before comparing, so any day in the
                        ' reference month matches. A mismatch only shows a warning and does not
                        ' send focus back.
                        If VB6Methods.CDate6(VB6Methods.Format6(mskdtCompetencia.FormattedText, "yyyy/mm", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6(CStr(LocDtInicio), "yyyy/mm", 0, 0)) Then
                            supSMsgBox("Data Início fora do mês Referência.", 48)
                        End If
                    End If
                    If VB6Methods.IsDate6("01/" & mskDtDe.FormattedText) Then
                        If VB6Methods.CDate6(VB6Methods.Format6(mskDtDe.FormattedText, "yyyy/mm", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6(CStr(LocDtInicio), "yyyy/mm", 0, 0)) Then
                            supSMsgBox("Data Início fora do mês Referência.", 48)
                        End If
                    End If
                End If
            End If

            ' The check reads the raw Text of both masks, while the comparison below uses the
            ' formatted LocDtInicio.
            If VB6Methods.IsDate6(mskDtInicio.Text) And VB6Methods.IsDate6(mskDtFim.Text) Then
                If VB6Methods.CDate6(LocDtInicio) > VB6Methods.CDate6(mskDtFim.Text) Then
                    supSMsgBox("Data não deve ser Maior que Data Fim.", 48)
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                Else
                    ' The count is rewritten unless both mask texts already equal LocDtInicio and
                    ' LocDtFim.
                    If Not (mskDtInicio.Text = LocDtInicio And mskDtFim.Text = LocDtFim) Then
                        ' The day difference is counted inclusively: start day 1 and end day 5
                        ' give 4 + 1 = 5.
                        msknrOcorrencia.Text = VB6VariantMethods.DateDiff6("d", mskDtInicio.Text, mskDtFim.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    End If
                End If
            End If

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same date check as the start date, with no early exits and no count update. It also
    ''' overwrites LocDtInicio.
    ''' </summary>
    Public Sub mskDtInicioDe_Leave()

        Try
            If Not supValidaCampo(mskDtInicioDe) Then Exit Sub

            LocDtInicio = mskDtInicioDe.FormattedText

            If VB6Methods.IsDate6(LocDtInicio) = True Then
                If Not ValidaData(mskDtInicioDe) Then
                    supVoltaCampo(mskDtInicioDe)
                End If
            End If

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the second payment date. It overwrites LocDtInicio in the same way as the other
    ''' date handlers.
    ''' </summary>
    Public Sub mskDtpagamento2_Leave()

        Try
            If Not supValidaCampo(mskDtpagamento2) Then Exit Sub
            LocDtInicio = mskDtpagamento2.FormattedText

            If VB6Methods.IsDate6(LocDtInicio) = True Then
                If Not ValidaData(mskDtpagamento2) Then
                    supVoltaCampo(mskDtpagamento2)
                End If
            End If
        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the count only when it is blank or zero (Val of empty text is 0), so a count the user
    ''' typed is kept.
    ''' </summary>
    Public Sub msknrOcorrencia_Enter()

        Try
            If VB6Methods.IsDate6(mskDtInicio.Text) And VB6Methods.IsDate6(mskDtFim.Text) And Val(msknrOcorrencia.Text) = 0 Then
                msknrOcorrencia.Text = VB6VariantMethods.DateDiff6("d", mskDtInicio.Text, mskDtFim.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            End If

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Derives the end date from start + count − 1 days, the inverse of the count calculation in
    ''' mskDtInicio_Leave. For example, start day 10 with count 5 gives day 14.
    ''' </summary>
    Public Sub msknrOcorrencia_Leave()

        Try
            If Me.Form.ActiveControl6 Is mskdtCompetencia Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDtInicio Then Exit Sub
            If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Me.Form.ActiveControl6 Is optSeleciona Then Exit Sub
            If Not supValidaCampo(msknrOcorrencia) Then Exit Sub
            LocDtInicio = mskDtInicio.Text
            LocDtFim = mskDtFim.Text
            ' A zero or non-numeric count leaves the end date untouched.
            If Val(msknrOcorrencia.Text) > 0 Then
                LocDtFim = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", Val(msknrOcorrencia.Text), LocDtInicio), "dd/mm/yyyy", 0, 0)
                LocDtFim = VB6VariantMethods.DateAdd6("d", -1, LocDtFim)
                mskDtFim.Text = LocDtFim
            End If

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkImprimeBloqueado_000_Leave()

        Try
            supValidaCampo(chkImprimeBloqueado_000)

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkImprimeBloqueado_001_Leave()

        Try
            supValidaCampo(chkImprimeBloqueado_001)

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkImprimeBloqueado_002_Leave()

        Try
            supValidaCampo(chkImprimeBloqueado_002)

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled; every other event name is ignored. Errors here are
    ''' shown directly as a critical message instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"

                    cmdSeleciona_Click()

            End Select

        Catch exError As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Sets ReferenceRow so that ColumnText reads the row being painted. Column 10 "Sim" and "Mov"
    ''' each get their own background; other values keep the incoming colours. Exceptions are
    ''' swallowed so painting never raises an error.
    ''' </summary>
    Public Sub trgDataControl_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try
            trgDataControl.ReferenceRow = Row
            If trgDataControl.ColumnText(10) = "Sim" Then
                FgColor = 0
                BgColor = &H80FFFF
            End If

            If trgDataControl.ColumnText(10) = "Mov" Then
                FgColor = 0
                BgColor = &HE0FFFF
            End If

        Catch exError As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same row colouring as trgDataControl, but only for the "Mov" status.
    ''' </summary>
    Public Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try
            trgMovimento.ReferenceRow = Row
            If trgMovimento.ColumnText(10) = "Mov" Then
                FgColor = 0
                BgColor = &HE0FFFF
            End If

        Catch exError As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Requires a motivo when substitui or gera is checked. It then makes sure LocMovimento has at
    ''' least one row, moves the grid to the last row, and calls ReabreArquivo when chkCancela_000
    ''' is disabled or substitui or gera is checked.
    ''' </summary>
    Public Sub txtDsMotivo_000_Leave()

        Try

            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecificaMotivo_000 Then Exit Sub
            If Me.Form.ActiveControl6 Is mskdtCompetencia Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDtInicio Then Exit Sub
            If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Me.Form.ActiveControl6 Is optSeleciona Then Exit Sub

            If Not supValidaCampo(txtDsMotivo_000) Then Exit Sub

            If chkSubstitui.Value = 1 Or chkgera.Value = 1 Then
                If Trim(txtDsMotivo_000.Text) = "" Then
                    supSMsgBox("falta informar motivo.", 48)
                    supVoltaCampo(txtDsMotivo_000)
                    Exit Sub
                End If

            End If

            ' UBound of dimension 2 at 0 or below means no movement row exists yet, so one is
            ' added before the grid is positioned.
            If VB6ArrayMethods.UBound6(LocMovimento, 2) <= 0 Then
                IncluiNovaLinha()
            End If

            supTGPosicionaUltimaLinha(trgMovimento)

            If chkCancela_000.Enabled = False Then
                ReabreArquivo()
            Else
                If chkSubstitui.Value = 1 Or chkgera.Value = 1 Then
                    ReabreArquivo()
                End If
            End If

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only validates; unlike motivo 000 it has no required-value check and no reload.
    ''' </summary>
    Public Sub txtDsMotivo_001_Leave()

        Try
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecificaMotivo_001 Then Exit Sub
            If Me.Form.ActiveControl6 Is mskdtCompetencia Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDtInicio Then Exit Sub
            If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Me.Form.ActiveControl6 Is optSeleciona Then Exit Sub

            If Not supValidaCampo(txtDsMotivo_001) Then Exit Sub

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hides the print panel, then re-enables and shows the frames and grids. FraMatricula or
    ''' fraDados is shown depending on which selection mode is active.
    ''' </summary>
    Public Sub cmdCancela_Click()

        Try
            pnlImprime.Visible = False
            fraInformar.Enabled = True
            fraGera.Enabled = True
            fraDados.Enabled = True
            trgMovimento.Enabled = True
            trgDataControl.Enabled = True
            fraInformar.Visible = True
            fraGera.Visible = True
            If optMatricula.Value = True Then
                FraMatricula.Visible = True
            Else
                fraDados.Visible = True
            End If
            trgMovimento.Visible = True
        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_Click()
        Try
            ' Only sets the flag from the user's answer; this handler does not stop any work
            ' itself.
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                locCancelaProcesso = True
            Else
                locCancelaProcesso = False
            End If
        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the mouse pointer and puts focus on the cancel button while the mouse is over it.
    ''' </summary>
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try
            VB6Methods.Screen6.MousePointer = 0
            supVoltaCampo(cmdCancelaProcesso)

        Catch exError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes blocked-credit records after confirmation. Selection mode hands off to
    ''' ExcluiSeleciona. Otherwise, after an authorization check, it deletes by matricula and
    ''' contract, or for each flagged row of LocMovimento, writing a log entry per delete.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        If VB6Methods.MsgBox6("Excluir todos os lançamentos? " & Chr(13) & "Para excluir individualmente, utilize as teclas shift+del", vbYesNo + vbQuestion, "Mensagem") = vbNo Then
            Exit Sub
        End If
        If optSeleciona.Value = True Then
            ExcluiSeleciona("Exclui")
        Else
            On Error GoTo Trata_Erro
            On Error GoTo 0
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            ' All deletes and log writes share one transaction; the commit is reached only if
            ' every call succeeds.
            supBeginTrans()
            If optMatricula.Value = True Then
                ' Matricula mode removes every competência of the matricula and contract in a
                ' single statement.
                glbSQL = "DELETE from HistoricoCreditoBloqueado where cdMatricula = " & LocCdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo Trata_Erro

                locDescricaoLog = "EXC MOVTO CREDITO BLOQUEADO- Matrícula:" & LocCdMatricula
                locDescricaoLog &= " ;Contrato:" & mskSqContrato.Text
                If Not supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) Then GoTo Trata_Erro
            Else
                ' LocMovimento is indexed (field, row): field 15 is the status, 1 the matricula, 2
                ' the contract and 4 the competência. Only rows marked "Sim", "Mov" or "Dup" that
                ' have a matricula are deleted.
                For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                    If LocMovimento(15, locContador) = "Sim" Or LocMovimento(15, locContador) = "Mov" Or LocMovimento(15, locContador) = "Dup" Then
                        If LocMovimento(1, locContador) <> "" Then
                            glbSQL = "DELETE FROM HistoricoCreditoBloqueado WHERE"

                            ' A dashed matricula has its second-to-last character dropped:
                            ' "1234-5" becomes "1234" & "5" = "12345". LocCdMatricula keeps this
                            ' string for later use.
                            If InStr(LocMovimento(1, locContador), "-") Then
                                glbSQL &= " CdMatricula = " & CInt(Mid(LocMovimento(1, locContador), 1, VB6Methods.Len6(LocMovimento(1, locContador)) - 2) & Mid(LocMovimento(1, locContador), VB6Methods.Len6(LocMovimento(1, locContador)), 1))
                                LocCdMatricula = Mid(LocMovimento(1, locContador), 1, VB6Methods.Len6(LocMovimento(1, locContador)) - 2) & Mid(LocMovimento(1, locContador), VB6Methods.Len6(LocMovimento(1, locContador)), 1)
                            Else
                                glbSQL &= " CdMatricula = " & CInt(LocMovimento(1, locContador))
                                LocCdMatricula = LocMovimento(1, locContador)
                            End If
                            glbSQL &= " AND SqContrato = " & LocMovimento(2, locContador)
                            ' The competência is written as a #mm/dd/yyyy# literal for the query,
                            ' while the log below uses dd/mm/yyyy.
                            glbSQL &= " AND DtCompetencia = #" & VB6Methods.Format6(LocMovimento(4, locContador), "mm/dd/YYYY", 0, 0) & "#"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo Trata_Erro

                            locDescricaoLog = "EXC MOVTO CREDITO BLOQUEADO- Matrícula:" & LocMovimento(1, locContador)
                            locDescricaoLog &= " ;Contrato:" & LocMovimento(2, locContador)
                            locDescricaoLog &= " ;DtCompetencia:" & VB6Methods.Format6(LocMovimento(4, locContador), "dd/mm/YYYY", 0, 0)
                            If Not supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) Then GoTo Trata_Erro


                        End If
                    End If
                Next
            End If
            supCommitTrans()
            ' The form is cleared only after a successful commit.
            supLimpaForm(Me.Form)
            Exit Sub
' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 falls
' through to clear the form, and any other value exits, leaving the form as it is.
Trata_Erro:
            VB6Methods.Screen6.MousePointer = 0

            Select Case supVerificaErro(Err)
                Case 1 'resume
                    Resume

                Case 2
                Case Else
                    Exit Sub

            End Select

            supLimpaForm(Me.Form)
        End If

    End Sub

End Class
