Imports SULibrary
Imports VBLibrary

' The screen's events that its form passes on and no piece of this controller held, written as
' the payroll's accounting integration (065 clrIntegracaoContabil) and this controller's own
' routines handle them: the calculation kind read on leaving (TesteTpCalculo) with its sequences
' reloaded, the integration kind showing the layout and file fields, the calendar buttons, the
' selection of employees, and the cancel button raising glbRelatorioCancelado for the running
' report, the checks on leaving the dates and the monthly payroll option (as mskDtDe_Leave and the
' other options here do). The generation itself (Grava) and the month's closing mark (chkFechaMes)
' are still in no file.
Partial Public Class clrIntegracaoContabilIC

    Public Sub cboTipoCalculo_Leave()
        Try
            If supValidaCampo(cboTipoCalculo) = False Then Exit Sub
            If supCampoPreenchido(cboTipoCalculo) = False Then Exit Sub

            TesteTpCalculo()
            Call cboSqCalculoCarregarTabela(cboSqCalculo, glfTpCalculo, mskdtDe.Text)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoIntegracao_Click()
        Try
            MostraCamposIntegracao()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoIntegracao_Leave()
        Try
            If supValidaCampo(cboTipoIntegracao) = False Then Exit Sub
            MostraCamposIntegracao()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Index 2 hides the layout and the file, index 0 shows both, any other shows the file only.
    Private Sub MostraCamposIntegracao()
        If cboTipoIntegracao.ListIndex = 2 Then
            mskCdFormatacao.Visible = False
            txtNmArquivo.Visible = False
        Else
            mskCdFormatacao.Visible = (cboTipoIntegracao.ListIndex = 0)
            txtNmArquivo.Visible = True
        End If
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cmdCancela_Click()
        Try
            If supFMsgBox("Confirma Cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then glbRelatorioCancelado = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtDe_ButtonClick()
        AbreCalendario(mskdtDe)
    End Sub

    Public Sub mskDtAte_ButtonClick()
        AbreCalendario(mskdtAte)
    End Sub

    Public Sub ocxDataEmpenho_ButtonClick()
        AbreCalendario(ocxDataEmpenho)
    End Sub

    ' The calendar over the date field; the date chosen (none: the field keeps its own) goes to
    ' the field, and the focus moves on as a TAB would.
    Private Sub AbreCalendario(ByVal parCampo As SUControls.ISUMask)
        Try
            If Not supAmbienteDesktop() Then Exit Sub

            glbTopCalendario = Me.Form.Top + CObj(parCampo).Top
            glbLeftCalendario = Me.Form.Left + CObj(parCampo).Left
            GPForms.frmCalendario.Show(1, Nothing)
            If glbdtCalendario <> "" Then
                parCampo.Text = CStr(glbdtCalendario)
            End If
            Call supVoltaCampo(parCampo)
            modRotinas.SendKeys("{TAB}", False)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskDtAte_Leave()
        Try
            If Not supValidaCampo(mskdtAte) Then Exit Sub
            If Not supCampoPreenchido(mskdtAte) Then Exit Sub
            If Not VB6Methods.IsDate6(mskdtAte.FormattedText) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskdtDe.FormattedText) AndAlso CDate(mskdtAte.FormattedText) < CDate(mskdtDe.FormattedText) Then
                supSMsgBox("Valor final (" & mskdtAte.Text & ") não pode ser menor valor inicial (" & mskdtDe.Text & ") para o campo Data Até.", vbExclamation)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If
            If Math.Abs(VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) > 1 Then
                supSMsgBox("Data deve ser de Competência, Mês Anterior ou Mês Posterior.", vbExclamation)
                supVoltaCampo(mskdtAte)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub ocxDataEmpenho_Leave()
        Try
            If Not supValidaCampo(ocxDataEmpenho) Then Exit Sub
            If ocxDataEmpenho.Text <> "" AndAlso Not VB6Methods.IsDate6(ocxDataEmpenho.FormattedText) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(ocxDataEmpenho)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optFolhaMensal_Leave()
        Try
            If Not supValidaCampo(optFolhaMensal) Then Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
