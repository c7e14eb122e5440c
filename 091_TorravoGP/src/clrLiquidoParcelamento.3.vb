' Handles a calendar pop-up for two payment-date fields and deletes net-pay ("Liquido") records
' for the screen's filters. Each date button seeds a shared calendar date from glbDtRef, opens
' frmCalendario modally and writes the chosen date back. Deletion asks for confirmation, then
' authorization, opens a transaction and picks one of three modes from the option buttons: value
' selection, one registration number, or each marked row in LocMovimento. Each deletion made here
' is logged before the commit and the form is cleared. Errors go to erro_Exclui, where
' supVerificaErro decides between retrying and clearing.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrLiquidoParcelamento
    Inherits SUControlador

    ''' <summary>
    ''' Its Menu property is passed to both the authorization check and the update log.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub mskDataPagamentoAte_ButtonClick()
        Try

            'glbDtRef - Tratamento conforme programação na tela
            glbdtCalendario = VB6Methods.CDate6(glbDtRef)

            If supAmbienteDesktop() Then
                ' Places the pop-up at the field's bottom-right corner, measured from the form's
                ' origin; other environments keep their earlier coordinates.
                glbTopCalendario = Form.Top + mskDataPagamentoAte.Top + mskDataPagamentoAte.Height
                glbLeftCalendario = Form.Left + mskDataPagamentoAte.Left + mskDataPagamentoAte.Width
            End If

            ' The modal call blocks, so the next line reads glbdtCalendario only after the
            ' calendar has set it.
            frmCalendario.Show(1, Nothing)
            mskDataPagamentoAte.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

            supVoltaCampo(mskDataPagamentoAte)

            'Garantido que a proxima linha sera executada apos o lostfocus
            SendKeys("{TAB}", False)

        Catch e As Exception
            ' Any exception is handed to supTrataErro, so a failed pick leaves the field text
            ' unchanged.
            supTrataErro((Err), vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the date-until button, but it targets the installment payment-date field.
    ''' </summary>
    Public Sub mskDataPagtoParcelado_ButtonClick()
        Try

            'glbDtRef - Tratamento conforme programação na tela
            glbdtCalendario = VB6Methods.CDate6(glbDtRef)

            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + mskDataPagtoParcelado.Top + mskDataPagtoParcelado.Height
                glbLeftCalendario = Form.Left + mskDataPagtoParcelado.Left + mskDataPagtoParcelado.Width
            End If

            frmCalendario.Show(1, Nothing)
            mskDataPagtoParcelado.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

            supVoltaCampo(mskDataPagtoParcelado)

            'Garantido que a proxima linha sera executada apos o lostfocus
            SendKeys("{TAB}", False)

        Catch e As Exception
            supTrataErro((Err), vbNullString)

        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        'Exclui os registros conforme os filtros informados

        If supConfirmaExclusao = False Then
            ' Declining ends the method before the error handler or the transaction is set up.
            Exit Sub
        End If

        On Error GoTo erro_Exclui

        ' The check runs before supBeginTrans, so a refusal leaves no transaction open.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If

        supBeginTrans()

        'verifica o tipo de selecao
        If optValor.Value = True Then
            ExcluiSeleciona()

        ElseIf optMatricula.Value = True Then

            If InStr(txtCdMatricula.Text, "-") Then
                ' Removes the hyphen but keeps only the last character after it, so "1234-5"
                ' becomes "1234" & "5", which is 12345.
                LoccdMatricula = CInt(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1))
            Else
                LoccdMatricula = txtCdMatricula.Text

            End If


            ' Val turns non-numeric contract text into 0 rather than raising an error.
            glbSQL = "DELETE from Liquido where cdMatricula = " & LoccdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"

            glbSQL = glbSQL & " and TpCalculo = " & locTipoCalculo

            ' Calculation type 3 is not filtered by habilitation sequence; every other type is.
            If locTipoCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqHabilitacao.Text)
            End If

            ' Puts day 01 before the reference-period text and reformats it month-first inside #
            ' delimiters as a date literal.
            glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and inLiquido = 1"
            ' Restricts the delete to records still flagged unpaid ("N").
            glbSQL = glbSQL & " and inPago = """ & supDuplicaAspas("N") & """"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOPEN_DYNASET, glbPlataforma) Then
                GoTo erro_Exclui
            End If

            'Txt padrão utilizar o caracter ";" para quebrar linha( Tam. 1024 bytes)

            locDescricaoLog = "EXC Liquido - Matrícula:" & LoccdMatricula
            locDescricaoLog = locDescricaoLog & " ;Contrato:" & mskSqContrato.Text
            locDescricaoLog = locDescricaoLog & " ;TpCalculo:" & cboTipoCalculo.Text
            locDescricaoLog = locDescricaoLog & " ;sqHabilitacao:" & cboSqHabilitacao.Text
            locDescricaoLog = locDescricaoLog & " ;dtCompetencia:" & VB6Methods.Format6("01/" & mskDtRef.Text, "mm/dd/yyyy", 0, 0)


            ' The log result is evaluated but does not stop or undo the deletion.
            If CBool(supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)) = False Then
            End If


        Else 'Exclui os selecionados

            ' Starts at index 1, so element 0 of LocMovimento is never examined.
            For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)

                ' Only rows flagged "S" that also have a registration number produce a DELETE.
                If LocMovimento(locContador).campo11 = "S" Then

                    If LocMovimento(locContador).campo1 <> "" Then
                        glbSQL = "DELETE from Liquido where "

                        If InStr(LocMovimento(locContador).campo1, "-") Then
                            LoccdMatricula = CInt(Mid(LocMovimento(locContador).campo1, 1, VB6Methods.Len6(LocMovimento(locContador).campo1) - 2) & Mid(LocMovimento(locContador).campo1, VB6Methods.Len6(LocMovimento(locContador).campo1), 1))
                        Else
                            LoccdMatricula = LocMovimento(locContador).campo1
                        End If


                        glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " AND SqContrato = " & CShort(LocMovimento(locContador).campo2)

                        glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"

                        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                        glbSQL = glbSQL & " AND TpCalculo = " & locTipoCalculo

                        If locTipoCalculo <> 3 Then
                            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqHabilitacao.Text)
                        End If

                        ' This mode alone also limits by payment date, and BETWEEN includes both
                        ' ends of the range.
                        glbSQL = glbSQL & " and dtPagamento between #" & VB6Methods.Format6(mskDataPagamento.Text, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and inLiquido = 1"

                        ' A failed statement jumps to the handler and skips the commit for the
                        ' whole batch.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOPEN_DYNASET, glbPlataforma) Then
                            GoTo erro_Exclui
                        End If

                        'Txt padrão utilizar o caracter ";" para quebrar linha( Tam. 1024 bytes)
                        locDescricaoLog = "EXC Liquido - Matrícula:" & LoccdMatricula
                        locDescricaoLog = locDescricaoLog & " ;Contrato:" & mskSqContrato.Text
                        locDescricaoLog = locDescricaoLog & " ;TpCalculo:" & cboTipoCalculo.Text
                        locDescricaoLog = locDescricaoLog & " ;sqHabilitacao:" & cboSqHabilitacao.Text
                        locDescricaoLog = locDescricaoLog & " ;dtCompetencia:" & VB6Methods.Format6("01/" & mskDtRef.Text, "mm/dd/yyyy", 0, 0)
                        supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)

                    End If
                End If

            Next


        End If

        ' Reached only when every statement in the chosen mode succeeded.
        supCommitTrans()

        supLimpaForm(Form)
        Exit Sub

erro_Exclui:
        ' Restores the default cursor before the user sees any error prompt.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro((Err))

            Case 1
                ' Re-executes the statement that raised the error.
                Resume

            Case 2
                ' Any other result simply leaves the method with no commit.
                supLimpaForm((Form))

        End Select
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            ' Only "Seleciona" is handled; any other event name is ignored.
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select

        Catch e As Exception
            ' Errors are translated and shown as a critical message instead of being rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
