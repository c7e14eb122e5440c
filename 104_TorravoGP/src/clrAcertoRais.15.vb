' Handles focus events on the controller's masked fields, checking each entry as the user leaves
' it and sending focus on to the next field. Most Leave handlers first call supValidaCampo and
' stop if it returns False. An empty or zero entry is usually turned into "0" instead of an error.
' On a failed check the handler shows supSMsgBox and calls supVoltaCampo to move focus back. The
' handlers share form-level state such as locAnoBase, locDlgRais/locDlgSis, locDias1..3 and
' LocControle. Every handler sends exceptions to supTrataErro.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Public Class clrAcertoRais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' These masks hold start/final pairs for CPF, date, registration number and day/month ranges.
    ''' Each start handler sends focus to its final field, and each final handler checks the pair's
    ''' order before moving focus to cmdOK.
    ''' </summary>
    Public WithEvents PmskCpfFinal As ISUMask
    Public WithEvents PmskCpfInicio As ISUMask
    Public WithEvents PmskDtInicio As ISUMask
    Public WithEvents PmskDtFinal As ISUMask
    Public WithEvents PmskMatriculaInicio As ISUMask
    Public WithEvents PmskMatriculaFinal As ISUMask
    Public WithEvents PmskDemInicio As ISUMask
    Public WithEvents PmskDemFinal As ISUMask
    ''' <summary>
    ''' Gets focus when the third tab opens while mskFeriasIndenizadas is disabled.
    ''' </summary>
    Public WithEvents mskAssociativa1 As ISUMask

    ''' <summary>
    ''' The checks run in order: blank, date format, not after glbDtRef, then ValidaData. The first
    ''' failure stops the rest, and every failure except a blank field puts focus back on the field.
    ''' </summary>
    Public Sub mskDtNascimento_Leave()
        Try

            If Not supValidaCampo(mskDtNascimento) Then Exit Sub
            If mskDtNascimento.Text = "" Then
                Exit Sub
            End If
            If Not IsDate6(mskDtNascimento.Text) Then
                supSMsgBox("Data inválida " & mskDtNascimento.Text & "!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtNascimento)
                Exit Sub
            End If
            If CDate6(mskDtNascimento.Text) > CDate6(glbDtRef) Then
                supSMsgBox("Data de Nascimento maior que a Data da Folha!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtNascimento)
                Exit Sub
            End If

            ' This check runs only after the format and reference-date checks have passed.
            If Not ValidaData(mskDtNascimento) Then supVoltaCampo(mskDtNascimento)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub mskNrCpf_Leave()
        Try

            If Not supValidaCampo(mskNrCpf) Then Exit Sub

            ' A blank or zero CPF is stored as "0", so supValidaCPF only ever sees nonzero input.
            If mskNrCpf.Text = "" Or Val(mskNrCpf.Text) = 0 Then
                mskNrCpf.Text = "0"
                Exit Sub

            End If

            If Not supValidaCPF(mskNrCpf) Then
                supSMsgBox("Número do CPF não esta correto!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskNrCpf)

            End If


        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub mskNrPis_Leave()
        Try

            If Not supValidaCampo(mskNrPis) Then Exit Sub

            ' As with the CPF, a blank or zero PIS is normalized to "0" and not validated.
            If mskNrPis.Text = "" Or Val(mskNrPis.Text) = 0 Then
                mskNrPis.Text = "0"
                Exit Sub
            End If
            ' The exact value "99999999999" is accepted and skips the PIS digit check.
            If mskNrPis.Text = "99999999999" Then
                Exit Sub
            End If
            ' An invalid PIS only shows a message here, and focus is not moved back to the field.
            If Not supValidaPis(mskNrPis.Text) Then
                supSMsgBox("Número do PIS não esta correto!", vbExclamation + vbOKOnly)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub msknrPrefixo_Leave()
        Try

            ' supCampoPreenchido is consulted only when the prefix is blank. Non-blank text goes
            ' straight to CShort, so non-numeric or out-of-range text throws and ends in
            ' supTrataErro.
            If msknrPrefixo.Text = "" Then
                If Not supCampoPreenchido(msknrPrefixo) Then Exit Sub
            End If
            ' The prefix is stored before DesProtegeChave runs and focus moves to txtCdMatricula.
            locNrPrefixo = CShort(msknrPrefixo.Text)
            DesProtegeChave()
            supVoltaCampo(txtCdMatricula)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub mskqtDias_Leave()
        Try

            If Not supValidaCampo(mskqtDias) Then Exit Sub

            If mskqtDias.Text = "" Then mskqtDias.Text = "0"

            ' The total is rebuilt from the three interval counts on every leave. For example, 5 +
            ' 10 + 3 = 18 rejects an entry of 15 but accepts 18 or more.
            locDiasToT = locDias1 + locDias2 + locDias3

            If CDbl(mskqtDias.Text) < locDiasToT Then
                supSMsgBox("Total Nr. Dias Afastado não pode ser menor que a soma de dias dos intervalos!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskqtDias)

            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub msktpAdmissao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
                Case Else
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub msktpAdmissao_Leave()
        Try

            If Not supValidaCampo(msktpAdmissao) Then Exit Sub

            ' For a nonzero code, LeituraAdmissao is expected to fill Description, and an empty
            ' Description marks the code as not registered. A blank or zero code instead clears
            ' Description and stores "0".
            If msktpAdmissao.Text <> "" And Val(msktpAdmissao.Text) <> 0 Then
                LeituraAdmissao()
                If msktpAdmissao.Description = "" Then
                    supSMsgBox("Código Admissão RAIS não cadastrado!", vbExclamation + vbOKOnly)
                    supVoltaCampo(msktpAdmissao)
                End If
            Else
                msktpAdmissao.Description = ""
                msktpAdmissao.Text = "0"
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub msktpDesligamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case KeyCode
                Case Else
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    ''' <summary>
    ''' The description lookup depends on the code. When the typed code equals locDlgRais, the
    ''' record is looked up by locDlgSis in cdDesligamento. Otherwise the typed text is looked up in
    ''' cdRais.
    ''' </summary>
    Public Sub msktpDesligamento_Leave()
        Try

            If msktpDesligamento.Text = "" Then
                msktpDesligamento.Description = ""
            End If

            ' When supValidaCampo fails, the handler still looks up the description. An
            ' unregistered code is cleared and cmdValores_Click runs, then the handler exits
            ' without setting the value fields' Enabled state or moving focus.
            If Not supValidaCampo(msktpDesligamento) Then
                If Val(msktpDesligamento.Text) = locDlgRais Then
                    msktpDesligamento.Description = BuscaDescricao("TipoDesligamento", locDlgSis, "cdDesligamento", "dsDesligamento", "")
                Else
                    msktpDesligamento.Description = BuscaDescricao("TipoDesligamento", msktpDesligamento.Text, "cdRais", "dsDesligamento", "")
                End If
                If msktpDesligamento.Description = "" And msktpDesligamento.Text <> "" Then
                    If msktpDesligamento.Text <> "" Then
                        supSMsgBox("Tipo de Desligamento não cadastrado!", vbExclamation + vbOKOnly)
                    End If
                    msktpDesligamento.Clear()
                    cmdValores_Click()
                End If
                Exit Sub
            End If
            If Val(msktpDesligamento.Text) = locDlgRais Then
                msktpDesligamento.Description = BuscaDescricao("TipoDesligamento", locDlgSis, "cdDesligamento", "dsDesligamento", "")
            Else
                msktpDesligamento.Description = BuscaDescricao("TipoDesligamento", msktpDesligamento.Text, "cdRais", "dsDesligamento", "")
            End If

            If msktpDesligamento.Text <> "" And Val(msktpDesligamento.Text) <> 0 Then
                ' Codes 30 and 31 disable the nine indemnity and termination value fields. Any
                ' other nonzero code enables them.
                If Val(msktpDesligamento.Text) = 30 Or Val(msktpDesligamento.Text) = 31 Then
                    txtVlIndenizado.Enabled = False
                    mskFeriasIndenizadas.Enabled = False
                    mskBancoHoras.Enabled = False
                    mskqtBancoHoras.Enabled = False
                    mskDissidio.Enabled = False
                    mskqtDissidio.Enabled = False
                    mskGratificacoes.Enabled = False
                    mskqtGratificacoes.Enabled = False
                    mskMultaRescisao.Enabled = False
                Else
                    txtVlIndenizado.Enabled = True
                    mskFeriasIndenizadas.Enabled = True
                    mskBancoHoras.Enabled = True
                    mskqtBancoHoras.Enabled = True
                    mskDissidio.Enabled = True
                    mskqtDissidio.Enabled = True
                    mskGratificacoes.Enabled = True
                    mskqtGratificacoes.Enabled = True
                    mskMultaRescisao.Enabled = True
                End If
            Else
                ' A blank or zero code is stored as "0" and leaves all nine value fields disabled.
                msktpDesligamento.Text = "0"
                txtVlIndenizado.Enabled = False
                mskFeriasIndenizadas.Enabled = False
                mskBancoHoras.Enabled = False
                mskqtBancoHoras.Enabled = False
                mskDissidio.Enabled = False
                mskqtDissidio.Enabled = False
                mskGratificacoes.Enabled = False
                mskqtGratificacoes.Enabled = False
                mskMultaRescisao.Enabled = False
            End If
            ' This check runs after the Enabled state has been set. An unregistered code is
            ' cleared and focus goes back to the field.
            If msktpDesligamento.Description = "" And msktpDesligamento.Text <> "" Then
                supSMsgBox("Tipo de Desligamento não cadastrado!", vbExclamation + vbOKOnly)
                msktpDesligamento.Clear()
                supVoltaCampo(msktpDesligamento)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    ''' <summary>
    ''' The tab index selects LocControle: tab 0 gives "1", tab 1 gives "2", tab 2 gives "3".
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)
        Try

            Select Case picPrincipal.Tab
                Case 0
                    LocControle = "1"
                Case 1
                    LocControle = "2"
                    ' Focus moves to txtVlFaixaSal only when the page panel is enabled, a
                    ' registration number above zero is loaded, and the field is visible.
                    If panPagina2.Enabled Then
                        If Val(txtCdMatricula.Text) > 0 Then
                            If txtVlFaixaSal.Visible Then supVoltaCampo(txtVlFaixaSal)
                        End If
                    End If
                Case 2
                    LocControle = "3"
                    ' On the third tab, focus goes to the first enabled field.
                    ' mskFeriasIndenizadas is disabled for termination codes 30/31 and for a zero
                    ' code.
                    If mskFeriasIndenizadas.Enabled Then
                        supVoltaCampo(mskFeriasIndenizadas)
                    Else
                        supVoltaCampo(mskAssociativa1)
                    End If
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskCpfFinal_Leave()
        Try

            If Not supValidaCampo(PmskCpfFinal) Then Exit Sub

            ' A blank or zero final CPF means no upper bound, so it is stored as "0" and the range
            ' check is skipped.
            If PmskCpfFinal.Text = "" Or Val(PmskCpfFinal.Text) = 0 Then
                PmskCpfFinal.Text = "0"
                supVoltaCampo(cmdOK)
                Exit Sub
            End If
            If Not supValidaCPF(PmskCpfFinal) Then
                supSMsgBox("Número do CPF não esta correto!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskCpfFinal)
                Exit Sub
            End If
            ' The CPF bounds are compared as numbers. For example, a start of 200 and a final of
            ' 100 shows the message and puts focus back on the final field.
            If Val(PmskCpfInicio.Text) > Val(PmskCpfFinal.Text) Then
                supSMsgBox("Número do CPF inicial maior que o CPF final!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskCpfFinal)
                Exit Sub
            End If
            supVoltaCampo(cmdOK)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskCpfInicio_Leave()
        Try

            If Not supValidaCampo(PmskCpfInicio) Then Exit Sub

            ' A blank start CPF becomes "0", so Val reads it as the lowest bound in
            ' PmskCpfFinal_Leave.
            If PmskCpfInicio.Text = "" Or Val(PmskCpfInicio.Text) = 0 Then
                PmskCpfInicio.Text = "0"
                Exit Sub
            End If
            If Not supValidaCPF(PmskCpfInicio) Then
                supSMsgBox("Número do CPF não esta correto!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskCpfInicio)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskDemFinal_Enter()
        Try

            ' Entering either day/month field resets mskdtSaida to 1 January of locAnoBase.
            mskdtSaida.Text = "01/01/" & locAnoBase
        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskDemFinal_Leave()
        Try

            If Not supValidaCampo(PmskDemFinal) Then Exit Sub

            ' "__/__" is the mask's empty day/month form, and it is treated like blank text.
            If PmskDemFinal.Text = "__/__" Or PmskDemFinal.Text = "" Then
                supVoltaCampo(cmdOK)
                Exit Sub
            End If
            ' The field holds only day and month. The year comes from locAnoBase, so "15/03" with
            ' base year 2020 is checked as "15/03/2020".
            If Not IsDate6(PmskDemFinal.FormattedText & "/" & locAnoBase) Then
                supSMsgBox("Data inválida " & PmskDemFinal.FormattedText & "!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskDemFinal)
                Exit Sub
            End If
            If CDate6(PmskDemFinal.FormattedText & "/" & locAnoBase) > CDate6("31/12/" & locAnoBase) Then
                supSMsgBox("Data superior ao ano base!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskDemFinal)
                Exit Sub
            End If
            If PmskDemInicio.Text <> "" Then
                ' The start value is completed with the same base year before the two dates are
                ' compared. On failure, focus goes to the start field.
                If CDate6(PmskDemInicio.FormattedText & "/" & locAnoBase) > CDate6(PmskDemFinal.FormattedText & "/" & locAnoBase) Then
                    supSMsgBox("Data início maior que a Data final!", vbExclamation + vbOKOnly)
                    supVoltaCampo(PmskDemInicio)
                    Exit Sub
                End If
            End If
            supVoltaCampo(cmdOK)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskDemInicio_Enter()
        Try

            ' This does the same reset as PmskDemFinal_Enter, so either field of the pair sets
            ' mskdtSaida.
            mskdtSaida.Text = "01/01/" & locAnoBase
        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskDemInicio_Leave()
        Try

            If Not supValidaCampo(PmskDemInicio) Then Exit Sub

            ' This handler tests FormattedText against the empty mask, while the final-field
            ' handler tests Text.
            If PmskDemInicio.FormattedText = "__/__" Or Trim(PmskDemInicio.Text) = "" Then
                Exit Sub
            End If
            If Not IsDate6(PmskDemInicio.FormattedText & "/" & locAnoBase) Then
                supSMsgBox("Data inválida " & PmskDemInicio.FormattedText & "!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskDemInicio)
                Exit Sub
            End If
            supVoltaCampo(PmskDemFinal)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskDtFinal_Leave()
        Try

            If Not supValidaCampo(PmskDtFinal) Then Exit Sub

            If PmskDtFinal.Text = "" Then
                supVoltaCampo(cmdOK)
                Exit Sub
            End If
            ' The year check compares characters 7–10 as strings. "15/03/1899" gives "1899", which
            ' sorts below "1900" and is rejected. Or evaluates both sides, so Mid runs even when
            ' IsDate6 fails.
            If Not IsDate6(PmskDtFinal.Text) Or Mid(PmskDtFinal.Text, 7, 4) < "1900" Then
                supSMsgBox("Data inválida!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskDtFinal)
                Exit Sub
            End If
            ' Dates after today are rejected, so a range cannot end in the future.
            If CDate6(PmskDtFinal.Text) > CDate6(Now) Then
                supSMsgBox("Data maior que a Data de hoje!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskDtFinal)
                Exit Sub
            End If
            If PmskDtInicio.Text <> "" Then
                ' The order check runs only when a start date exists. A violation sends focus back
                ' to the start field.
                If CDate6(PmskDtInicio.Text) > CDate6(PmskDtFinal.Text) Then
                    supSMsgBox("Data início maior que a Data final!", vbExclamation + vbOKOnly)
                    supVoltaCampo(PmskDtInicio)
                    Exit Sub
                End If
            End If
            supVoltaCampo(cmdOK)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskDtInicio_Leave()
        Try

            If Not supValidaCampo(PmskDtInicio) Then Exit Sub

            If PmskDtInicio.Text = "" Then
                Exit Sub
            End If
            If Not IsDate6(PmskDtInicio.Text) Or Mid(PmskDtInicio.Text, 7, 4) < "1900" Then
                supSMsgBox("Data inválida!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskDtInicio)
                Exit Sub
            End If
            ' The start date gets the same format, year and future checks as the final date. The
            ' order check is left to PmskDtFinal_Leave.
            If CDate6(PmskDtInicio.Text) > CDate6(Now) Then
                supSMsgBox("Data maior que a Data de hoje!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskDtInicio)
                Exit Sub
            End If
            supVoltaCampo(PmskDtFinal)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskMatriculaFinal_Leave()
        Try

            If Not supValidaCampo(PmskMatriculaFinal) Then Exit Sub

            ' A blank or zero final registration number is stored as "0" and focus goes to cmdOK
            ' without an order check.
            If PmskMatriculaFinal.Text = "" Or Val(PmskMatriculaFinal.Text) = 0 Then
                PmskMatriculaFinal.Text = "0"
                supVoltaCampo(cmdOK)
                Exit Sub
            End If
            ' When the start exceeds the final value, focus returns to the start field, unlike the
            ' CPF pair, which returns to the final field.
            If Val(PmskMatriculaInicio.Text) > Val(PmskMatriculaFinal.Text) Then
                supSMsgBox("Matrícula inicial maior que a final!", vbExclamation + vbOKOnly)
                supVoltaCampo(PmskMatriculaInicio)
                Exit Sub
            End If
            supVoltaCampo(cmdOK)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub

    Public Sub PmskMatriculaInicio_Leave()
        Try

            If Not supValidaCampo(PmskMatriculaInicio) Then Exit Sub

            ' A blank start registration number becomes "0" and focus stays in normal tab order. A
            ' nonzero start sends focus straight to the final field.
            If PmskMatriculaInicio.Text = "" Or Val(PmskMatriculaInicio.Text) = 0 Then
                PmskMatriculaInicio.Text = "0"
                Exit Sub
            End If
            supVoltaCampo(PmskMatriculaFinal)

        Catch e As Exception
            supTrataErro(Err, Nothing)


        End Try
    End Sub
End Class
