' Handles the employee-registration part of a form's controller. Two masked registration boxes
' accept only digits, jump to their lookup buttons on F2 and are reshaped into a six-digits,
' hyphen, check-digit layout when focus leaves them. When an employee selection completes, the
' handler reads admission and termination dates, branch, location and allocation for the current
' registration and contract into labels, then moves focus to the competence date field.
' Intermediate results pass through the shared glbSQL value, which each step overwrites before
' using it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrTransferenciaHistorico
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    Private locDtCompetencia As String = ""

    ' Campos do registro
    Dim locinTransferencia As New VB6FixedString(1)
    Dim LocMascara As String = ""
    Dim locLinha As String = ""
    Dim locConteudo As String = ""
    Dim LocAux As String = ""
    Dim locString As String = ""

    Public WithEvents cmdCalendarioPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdCalendarioAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdCalendarioProximo As SUControls.ISUCommandButton
    Public WithEvents cmdCalendarioUltimo As SUControls.ISUCommandButton


    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    Public Sub txtMatricula1_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
        txtMatricula_KeyDown(1, keyCode, shift)
    End Sub


    Private Sub txtMatricula_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' 113 is the key code for F2; it sends focus to the lookup button that matches the
            ' box, index 0 or any other index.
            If KeyCode = 113 Then
                If Index = 0 Then
                    supVoltaCampo(cmdConsultaMatricula0)
                Else
                    supVoltaCampo(cmdConsultaMatricula1)
                End If
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtMatricula0_KeyPress(ByRef keyAscii As Short)
        txtMatricula_KeyPress(keyAscii)
    End Sub

    Public Sub txtMatricula1_KeyPress(ByRef keyAscii As Short)
        txtMatricula_KeyPress(keyAscii)
    End Sub

    Private Sub txtMatricula_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Backspace (8) passes through; any other key outside the ASCII digits 48 to 57 is
            ' zeroed through the ByRef argument, so the box never receives it.
            If KeyAscii = 8 Then Exit Sub
            If KeyAscii < 48 Or KeyAscii > 57 Then KeyAscii = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtMatricula0_Leave()
        txtMatricula_Leave(txtMatricula0)
    End Sub

    Public Sub txtMatricula1_Leave()
        txtMatricula_Leave(txtMatricula1)
    End Sub

    Private Sub txtMatricula_Leave(ByVal txtMatricula As SUControls.ISUMask)
        Try
            locLen = InStr(1, txtMatricula.Text, "-")
            If locLen <> 0 Then
                glbSQL = Mid(txtMatricula.Text, 1, Len6(txtMatricula.Text) - 2) & Mid(txtMatricula.Text, Len6(txtMatricula.Text), 1)
            Else
                ' A bare entry of 2 to 7 characters gets its hyphen here, e.g. 1234567 becomes
                ' 123456-7; a single character or 8 or more characters is left for the checks
                ' below.
                If Len6(txtMatricula.Text) > 1 And Len6(txtMatricula.Text) < 8 Then txtMatricula.Text = Format6(txtMatricula.Text, "######-#")
            End If

            ' If focus is moving to this box's own lookup button, validation is skipped so the
            ' lookup can open without error messages.
            Select Case txtMatricula Is txtMatricula0
                Case True
                    If Me.Form.ActiveControl6 Is cmdConsultaMatricula0 Then Exit Sub
                Case False
                    If Me.Form.ActiveControl6 Is cmdConsultaMatricula1 Then Exit Sub
            End Select

            If supValidaCampo(txtMatricula) = False Then Exit Sub

            ' The hyphen is removed by keeping all but the last two characters and then appending
            ' the last one: 123456-7 becomes 1234567.
            locLen = InStr(1, txtMatricula.Text, "-")
            If locLen <> 0 Then
                glbSQL = Mid(txtMatricula.Text, 1, Len6(txtMatricula.Text) - 2) & Mid(txtMatricula.Text, Len6(txtMatricula.Text), 1)
            Else
                glbSQL = txtMatricula.Text
            End If

            ' Empty or zero entries leave silently, without a message.
            If glbSQL = "" Or Val(glbSQL) = 0 Then Exit Sub

            If Len6(glbSQL) = 1 Then
                supSMsgBox("número da matrícula inexistente.", vbOKOnly + vbExclamation)
                supVoltaCampo(txtMatricula)
                Exit Sub
            End If

            locLen = InStr(1, glbSQL, "-")
            ' Eight or more digits without a hyphen cannot fit the mask, so the entry is rejected
            ' and focus returns to the box.
            If locLen = 0 And Len6(glbSQL) > 7 Then
                supSMsgBox("número da matrícula inválido.", vbOKOnly + vbExclamation)
                supVoltaCampo(txtMatricula)
                Exit Sub
            End If

            If InStr(1, glbSQL, "-") <> 0 Then glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 2) & Mid(glbSQL, Len6(glbSQL), 1)

            txtMatricula.Text = Format6(glbSQL, "######-#") 'Número da matrícula fica formatada com hífen antes do DV

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try

            ' Nothing is loaded while locPessoaIndicada holds a nonzero value.
            If locPessoaIndicada <> 0 Then Exit Sub

            LoccdMatricula = Val(SelecaoFuncionario.Matricula)

            Loccdpessoa = SelecaoFuncionario.Codigo

            locCdMatriculaH = CDbl(SelecaoFuncionario.Matricula)
            locSqContratoH = SelecaoFuncionario.Contrato

            ' Data de Admissão ( dtAdmissao - TbFuncionariohistorico )
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")
            lblDtAdmissao.Caption = Format6(glbSQL, "dd/mm/yyyy")

            ' Data de Rescisao ( dtRescisao - TbFuncionariohistorico )
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtRescisao")

            ' The termination date labels appear only when the employee has a termination date.
            If glbSQL <> "" Then
                lblRescisao.Visible = True
                lblDtRescisao.Visible = True
                lblDtRescisao.Caption = Format6(glbSQL, "dd/mm/yyyy")
            Else
                lblRescisao.Visible = False
                lblDtRescisao.Visible = False
            End If

            locCdAux = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdFilial")
            ' Codes are padded to three digits before the description, so branch 7 shows as 007
            ' followed by a dash and its name.
            lblFilial.Caption = Format6(locCdAux, "000") & " - " & BuscaDescricao(0, "Filial", locCdAux, "cdFilial", "nmFilial")

            locCdAux = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdLocal")
            lblLocal.Caption = Format6(locCdAux, "000") & " - " & ProcuraLocalX(0, locCdAux)

            ' Allocation is read with the location code just fetched into locCdAux, so this step
            ' must stay after the CdLocal lookup.
            lblLota.Caption = LeituraLotacao(0, locCdAux)

            CmdBotaoConsultaEspecifica.Enabled = False

            supVoltaCampo(mskdtCompetencia)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
