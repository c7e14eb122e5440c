' Lets the user schedule, save and delete 13th-salary instalments, either for one employee's
' contract (individual mode) or for a group chosen through the selection screen (lotação mode).
' The two option buttons change which frames and options are shown and which instalment entry the
' parcel combo holds. The lookup and calendar buttons fill the period and parcel fields. Save and
' Delete check the period, dates and values, then either call the group routines or work on the
' Periodo13SParcelas rows for the current registration, contract and 13th-salary type. Several
' steps pass data through shared module-level globals, so their order matters.
Imports SULibrary
Imports VBLibrary
Imports GP.Comum
Imports SUControls
Imports System.Windows.Forms
Imports Torravo.GP.GPForms

Partial Public Class clrProgramacao13Salario
    Inherits SUControlador
    ''' <summary>
    ''' Employee picker. The lookup loads the chosen person, registration and contract into it.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' Parcel rows read by LeituraParcela. Delete only runs its DELETE when this recordset is not
    ''' at EOF, and closes it afterwards.
    ''' </summary>
    Dim snpParcelas As DAORecordset
    ''' <summary>
    ''' Registration and contract used as the key in every individual-mode parcel query, delete and
    ''' financial-record check.
    ''' </summary>
    Dim LoccdMatricula As Integer
    Dim locSqcontrato As Short
    ''' <summary>
    ''' 13th-salary type code passed to BuscaValorFicha and DeletaCalculoMatricula. The SQL filters
    ''' use locTp13Salario instead.
    ''' </summary>
    Dim LocTp13SFicha As Short
    ''' <summary>
    ''' True only while the payment-date calendar is open as a modal window.
    ''' </summary>
    Dim locCalendarioAtivo As Boolean
    Public WithEvents mskNrMesProjetado As SUControls.ISUMask
    Public WithEvents optIndividual As SUControls.ISUOptionButton
    Public WithEvents cboParcela As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cboTp13Salario As SUControls.ISUComboBox
    Public WithEvents optLotacao As SUControls.ISUOptionButton
    Public WithEvents optinDescValor13sAnt As SUControls.ISUOptionButton
    Public WithEvents chkAniversariantes As SUControls.ISUCheckBox
    Public WithEvents msknrMesAniversario As SUControls.ISUMask
    Public WithEvents mskDtPeriodo As SUControls.ISUMask
    Public WithEvents mskDtParcela As SUControls.ISUMask
    Public WithEvents chkInPagaFolhaMes As SUControls.ISUCheckBox
    Public WithEvents mskDtPagamento As SUControls.ISUMask
    Public WithEvents chkPagarMesesPerdidos As SUControls.ISUCheckBox
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents frmIndividual As SUControls.ISUFrame
    Public WithEvents frmSaldo As SUControls.ISUFrame
    Public WithEvents Frame1 As SUControls.ISUFrame
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtValorPercentual As SUControls.ISUMask

    ''' <summary>
    ''' Sets up the shared lookup globals, runs the lookup, and loads the employee the user picks.
    ''' Only parcels for the period year in mskDtPeriodo and the current 13th-salary type are
    ''' listed.
    ''' </summary>
    Sub CmdBotaoConsultaEspecifica_Click()
        Try

            ' 11 shows the hourglass pointer during the lookup. The pointer is set back to 0 once
            ' the lookup is handled.
            Screen6.MousePointer = 11

            modSULIB.glbNomeDatabase = ""
            modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            modSULIB.glbTituloConsulta = "Programação das Parcelas do 13º Salário"
            modSULIB.glbNomeTabela = "Periodo13SParcelas"
            ' Field list, column titles, column widths and return fields are matched by position.
            ' The widths 10 5 30 7 11 go with the five displayed columns.
            modSULIB.glbCampo = "[CdMatricula] [sqContrato] @[NmFuncionario] [NrAnoPeriodo] [DtParcela]"
            modSULIB.glbNomeColunas = "[Matrícula] [Cont.] [Nome] [Período] [Dt.Parcela]"
            modSULIB.glbTamanhoColunas = "10 5 30 7 11"
            modSULIB.glbRetorno = "CdMatricula SqContrato cdPessoa"
            modSULIB.glbSQL = "SELECT Funcionario.CdMatricula,Funcionario.SqContrato,Pessoa.cdPessoa,Pessoa.NmFuncionario,NrAnoPeriodo,DtParcela"
            modSULIB.glbSQL = glbSQL & " FROM Pessoa, Funcionario,Periodo13SParcelas "
            modSULIB.glbSQL = glbSQL & " WHERE Funcionario.CdMatricula = Periodo13SParcelas.CdMatricula"
            modSULIB.glbSQL = glbSQL & " AND   Periodo13SParcelas.NrAnoPeriodo = " & Val(Me.mskDtPeriodo.Text)
            ' Single quotes in the type code are doubled so the value stays one SQL string
            ' literal.
            modSULIB.glbSQL = glbSQL & " AND   Periodo13SParcelas.Tp13Salario = '" & Replace(locTp13Salario, "'", "''") & "'"
            modSULIB.glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
            modSULIB.supConsultaTabela()

            ' An empty glbItemSelect means the lookup was closed without a choice.
            If glbItemSelect <> "" Then
                ' supRetiraRetorno hands back the return fields one at a time, in the glbRetorno
                ' order. These three calls must stay in that order: registration, then contract,
                ' then person.
                glbCdMatricula = modSULIB.supRetiraRetorno
                glbSqContrato = modSULIB.supRetiraRetorno
                glbCdPessoa = modSULIB.supRetiraRetorno
                Me.SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
                modSULIB.supVoltaCampo(Me.optinDescValor13sAnt)
            Else
                ' With no choice, focus goes back to the registration field if it can be edited,
                ' otherwise to the next option.
                If Me.txtCdMatricula.Enabled Then
                    modSULIB.supVoltaCampo(Me.txtCdMatricula)
                Else
                    modSULIB.supVoltaCampo(Me.optinDescValor13sAnt)
                End If
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Sets up the screen for individual mode when focus leaves the option. The employee and
    ''' balance frames are shown, and the birthday filter is hidden. The parcel combo is fixed on
    ''' entry 1. In any other mode the combo is editable and set to entry 2.
    ''' </summary>
    Sub optIndividual_Leave()
        Try
            If optIndividual.Value = True Then
                Me.frmIndividual.Visible = True
                Me.frmSaldo.Visible = True
                Me.chkAniversariantes.Visible = False
                Me.msknrMesAniversario.Visible = False
                Me.chkPagarMesesPerdidos.Enabled = True
                Me.chkPagarMesesPerdidos.Value = 0
                Me.cboParcela.Enabled = False
                Me.cboParcela.ListIndex = 1
                Me.Frame1.Enabled = False
            Else
                Me.cboParcela.Enabled = True
                Me.cboParcela.ListIndex = 2
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Group-mode entry point. It is also called again by Save and Delete when the period is
    ''' invalid and cannot be edited. A 13th-salary type must be chosen first, because the later
    ''' queries filter on it.
    ''' </summary>
    Sub OptLotacao_Click()
        Try

            If cboTp13Salario.ListIndex = -1 Then
                modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                modSULIB.supVoltaCampo(Me.cboTp13Salario)
                Exit Sub
            End If
            If Me.optLotacao.Value = True Then
                ' Each flag is "S" or "N" and tells the selection screen what to show: here no
                ' dismissed staff, with secondment and job shown.
                Me.dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                Me.dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                Me.dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                Me.dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                Me.dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
                Me.dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                Me.Frame1.Enabled = True
                GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                ' The period and parcel come from the selection's end date. An end date in
                ' November of year Y gives period Y and parcel text "11" followed by Y's four
                ' digits (mmyyyy).
                Me.mskDtPeriodo.Text = Year(CDate(dadosSelecaoFuncionario.dtAte))
                Me.mskDtParcela.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy")
                Me.mskDtPeriodo.Enabled = False
                Me.frmIndividual.Visible = False
                Me.frmSaldo.Visible = False
                Me.chkAniversariantes.Visible = True
                ' The birth-month field is shown only when the birthday filter is checked (value
                ' 1).
                If Me.chkAniversariantes.Value = 1 Then
                    Me.msknrMesAniversario.Visible = True
                Else
                    Me.msknrMesAniversario.Visible = False
                End If
                Me.mskDtParcela.Enabled = True
                ' Lost months cannot be paid in group mode, so that box is cleared and locked.
                Me.chkPagarMesesPerdidos.Value = 0
                Me.chkPagarMesesPerdidos.Enabled = False
                Me.cboParcela.Enabled = True
                Me.cboParcela.ListIndex = 2
            Else
                Me.cboParcela.Enabled = False
                Me.cboParcela.ListIndex = 1
                Me.Frame1.Enabled = False
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the shared calendar on the payment date. It does nothing when not running on the
    ''' desktop.
    ''' </summary>
    Sub mskDtPagamento_ButtonClick()
        Try

            If supAmbienteDesktop = False Then
                Exit Sub
            End If

            ' The calendar reads its start date and screen position from these globals and writes
            ' the chosen date back into glbdtCalendario.
            glbdtCalendario = mskDtPagamento.FormattedText
            ' The calendar is placed 700 units above and 500 to the right of the field's position
            ' on the form.
            glbTopCalendario = Me.Form.Top + Me.mskDtPagamento.Top - 700
            glbLeftCalendario = Me.Form.Left + Me.mskDtPagamento.Left + 500


            locCalendarioAtivo = True
            frmCalendario.Show(1)
            locCalendarioAtivo = False
            ' A result that is not a date leaves the field as it was. Focus goes back to the field
            ' either way.
            If VB6Methods.IsDate6(glbdtCalendario) = True Then
                Me.mskDtPagamento.Text = CStr(glbdtCalendario)
                modSULIB.supVoltaCampo(Me.mskDtPagamento)
            Else
                modSULIB.supVoltaCampo(Me.mskDtPagamento)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' In individual mode this first offers a list of existing parcel dates for the current
    ''' registration, contract, type and year. Choosing one fills the field and ends here. Closing
    ''' the list without a choice opens the calendar instead.
    ''' </summary>
    Sub mskDtParcela_ButtonClick()
        Try

            If optLotacao.Value = False Then
                modSULIB.glbTituloConsulta = "Adiantamento 13º Salário"
                modSULIB.glbNomeTabela = "Periodo13SParcelas"
                modSULIB.glbCampo = "[DtParcela]"
                modSULIB.glbNomeColunas = "[Data Parcela]"
                modSULIB.glbRetorno = "DtParcela"
                modSULIB.glbTamanhoColunas = "10"
                modSULIB.glbSQL = "select DtParcela, VlParcela from Periodo13SParcelas"
                modSULIB.glbSQL = glbSQL & " where (CdMatricula =" & LoccdMatricula
                modSULIB.glbSQL = glbSQL & " and SqContrato =" & CStr(locSqcontrato) & ")"
                modSULIB.glbSQL = glbSQL & " and Tp13Salario ='" & Replace(locTp13Salario, "'", "''") & "'"
                modSULIB.glbSQL = glbSQL & " and year(DtParcela) = " & Val(Me.mskDtPeriodo.Text)
                modSULIB.glbSQL = glbSQL & " order by DtParcela"
                modSULIB.glbNomeDatabase = ""
                modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
                modSULIB.supConsultaTabela()
                If glbItemSelect <> "" Then
                    ' The chosen parcel date is cut down to month and year, so the mask holds
                    ' mmyyyy.
                    Me.mskDtParcela.Text = VB6Methods.Format6(glbItemSelect, "mmyyyy")
                    modSULIB.supVoltaCampo(Me.mskDtParcela)
                    Exit Sub
                End If
            End If


            If supAmbienteDesktop = False Then
                Exit Sub
            End If

            ' The field holds only a month and year, so "01/" is put in front to give the calendar
            ' a full day-first date.
            modComum.glbdtCalendario = "01/" & Me.mskDtParcela.FormattedText
            glbTopCalendario = Me.Form.Top + Me.mskDtParcela.Top + 900
            glbLeftCalendario = Me.Form.Left + Me.mskDtParcela.Left + 700

            frmCalendario.Show(1)
            If VB6Methods.IsDate6(glbdtCalendario) = True Then
                Me.mskDtParcela.Text = VB6Methods.Format6(glbdtCalendario, "mmyyyy")
                modSULIB.supVoltaCampo(Me.mskDtParcela)
            Else
                modSULIB.supVoltaCampo(Me.mskDtParcela)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a scheduled 13th-salary parcel: for the whole group in group mode, or for one
    ''' registration and parcel month otherwise. Errors go to L2.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        On Error GoTo L2

        If optIndividual.Value = True Then
            ' A registration typed with a check digit has its hyphen removed by keeping everything
            ' before the last two characters plus the last one. For example "1234-5" becomes
            ' 12345.
            If InStr(txtCdMatricula.Text, "-", CompareMethod.Binary) <> 0 Then
                glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len(txtCdMatricula.Text), 1)))
            Else
                glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
            End If
            glbSqContrato = mskSqContrato.Text
        End If
        ' Only the payroll reference year or the year before is allowed. With reference year Y,
        ' only Y and Y-1 pass.
        If Val(mskDtPeriodo.Text) <> Year(glbDtRef) And Val(mskDtPeriodo.Text) <> Year(glbDtRef) - 1 Then
            modSULIB.supSMsgBox("Período deve ser igual ao Ano Atual ou Anterior.", vbExclamation)
            If mskDtPeriodo.Enabled = True Then
                modSULIB.supVoltaCampo(mskDtPeriodo)
            Else
                OptLotacao_Click()
            End If
            Exit Sub
        End If
        If modSULIB.supFMsgBox("M0002 - Confirma a Exclusão da Parcela de 13º Salário?", vbYesNo + vbQuestion) <> vbYes Then
            Exit Sub
        End If

        If Me.optIndividual.Value = True Then
            ' A value above zero means the employee already has a financial record of this
            ' 13th-salary type from the parcel month on. That calculation must be deleted, after a
            ' second confirmation, before the parcel can go.
            If modFOLHA.BuscaValorFicha("B", "VM", LoccdMatricula, locSqcontrato, "01/" & VB6Methods.Format6("01/" & mskDtParcela.FormattedText, "mm/yyyy"), LocTp13SFicha, 1, 2100, " ") > 0 Then
                If modSULIB.supFMsgBox("Funcionário com Ficha Financeira de " & cboTp13Salario.Text & " . Confirma a exclusão? ", vbYesNo + vbQuestion) = vbYes Then
                    Call modGPLIB.DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "cdPessoa"), LoccdMatricula, locSqcontrato, "01/" & mskDtParcela.FormattedText, LocTp13SFicha, 1, False, False, False, 0, True, 0)
                Else
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
            End If

            ' Looks for schedules of a type that sorts after the current one, in the same period
            ' and from the same parcel month on. Access date literals are written #mm/dd/yyyy#.
            locSql = "SELECT * from Periodo13SParcelas "
            locSql = locSql & " where (CdMatricula = " & LoccdMatricula
            locSql = locSql & " and SqContrato = " & CStr(locSqcontrato) & ")"
            locSql = locSql & " and NrAnoPeriodo = " & Val(Me.mskDtPeriodo.Text)
            locSql = locSql & " and  DtParcela >= #" & VB6Methods.Format6("01/" & mskDtParcela.FormattedText, "mm/dd/yyyy") & "#"
            locSql = locSql & " and  Tp13Salario > '" & Replace(locTp13Salario, "'", "''") & "'"
            locSql = locSql & " order by Tp13Salario"

            If Not supCreateRecordset(locSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, tpsnapshot, modSUSQL.glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then
                ' If the first such row is the final 13th salary ("F"), the earlier parcel cannot
                ' be deleted until that one is.
                If snpWork("Tp13Salario").Value = "F" Then
                    SULibrary.modSULIB.supSMsgBox("Existe Programação de 13º Salário Final deve ser Excluído Primeiro.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
            snpWork.Close()
        End If


        ' The menu permission check runs only after the data checks and the confirmation.
        If modSULIB.supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If

        If Me.optLotacao.Value = True Then
            If Not ExclusaoLotacao() Then
            End If
        Else
            modCALCULO.glbGrupo3370 = modCALCULO.LeituraGrupo3370
            Call LeituraParcela()
            If Not snpParcelas.EOF Then
                supBeginTrans()
                locSql = "DELETE from Periodo13SParcelas "
                locSql = locSql & " where (CdMatricula = " & LoccdMatricula
                locSql = locSql & " and SqContrato = " & CStr(locSqcontrato) & ")"
                locSql = locSql & " and Tp13Salario ='" & Replace(locTp13Salario, "'", "''") & "'"
                locSql = locSql & " and NrAnoPeriodo = " & Val(Me.mskDtPeriodo.Text)
                locSql = locSql & " and DtParcela = #" & VB6Methods.Format6("01/" & mskDtParcela.FormattedText, "mm/dd/yyyy") & "#"

                ' The DELETE statement is run through supCreateRecordset. On failure the parcel
                ' recordset is closed and control goes to the error handler.
                If Not supCreateRecordset(locSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, tpdynaset, modSUSQL.glbPlataforma) Then
                    snpParcelas.Close()
                    GoTo L2
                End If
                glcDataCalculo = modComum.glbDtRef
                ' The balance date is the reference date plus one month, minus one day. When the
                ' reference date is the first of a month, this is the last day of that month.
                glcDtSaldoSalario = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))
                ' The delete is committed only after AtualizaPeriodo13S has run for the
                ' registration and contract in sncFuncionario, so both changes are in one
                ' transaction.
                Call AtualizaPeriodo13S(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value)
                supCommitTrans()
            End If
            sncFuncionario.Close()
            snpInstalacaoGeral.Close()
            snpParcelas.Close()
        End If

        Call supLimpaForm(Form)
        Screen6.MousePointer = 0
        Exit Sub
' Error handler: code 1 from supVerificaErro retries the failed statement. Code 2 clears the form,
' resets the pointer and leaves.
L2:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = 0
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Checks every required field in order and stops at the first failure, putting focus back on
    ''' that field. It then saves the schedule for the group or for the single contract.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        On Error GoTo L1

        If Me.optIndividual.Value = True Then
            If InStr(txtCdMatricula.Text, "-", CompareMethod.Binary) <> 0 Then
                glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len(txtCdMatricula.Text), 1)))
            Else
                glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
            End If
            glbSqContrato = mskSqContrato.Text
        End If
        If locTp13Salario = "" Then
            modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            modSULIB.supVoltaCampo(cboTp13Salario)
            Exit Sub
        End If
        If Val(mskDtPeriodo.Text) <> Year(glbDtRef) And Val(mskDtPeriodo.Text) <> Year(glbDtRef) - 1 Then
            modSULIB.supSMsgBox("Período deve ser igual ao Ano Atual ou Anterior.", 48)
            If mskDtPeriodo.Enabled = True Then
                modSULIB.supVoltaCampo(mskDtPeriodo)
            Else
                OptLotacao_Click()
            End If
            Exit Sub
        End If
        ' The parcel month is read as the first day of that month. A parcel for a month earlier
        ' than the payroll reference date is refused.
        If VB6Methods.CDate6("01/" & Me.mskDtParcela.FormattedText) < VB6Methods.CDate6(modComum.glbDtRef) Then
            modSULIB.supSMsgBox("Data da Parcela não deve ser menor que a Data Folha.", 48)
            Me.mskDtParcela.Enabled = True
            modSULIB.supVoltaCampo(Me.mskDtParcela)
            Exit Sub
        End If

        ' A blank percentage or value becomes "0" and is then refused, so this field must hold a
        ' non-zero number.
        If Me.txtValorPercentual.Text = "" Then
            Me.txtValorPercentual.Text = "0"
        End If
        If Val(Me.txtValorPercentual.Text) = 0 Then
            modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            Me.Frame1.Enabled = True
            modSULIB.supVoltaCampo(Me.txtValorPercentual)
            Exit Sub
        End If
        If Me.mskNrMesProjetado.Text = "" Then
            Me.mskNrMesProjetado.Text = "0"
        End If
        ' The projected-months field is compared as text, so only a blank entry, which was turned
        ' into "0", or "0" itself is refused.
        If Me.mskNrMesProjetado.Text = "0" Then
            modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            modSULIB.supVoltaCampo(Me.mskNrMesProjetado)
            Exit Sub
        End If

        ' A separate payment date is needed only when the instalment is not paid in the monthly
        ' payroll.
        If Me.chkInPagaFolhaMes.Value <> 1 Then
            If Me.mskDtPagamento.Text = "" Then
                modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                modSULIB.supVoltaCampo(Me.mskDtPagamento)
                Exit Sub
            End If
            ' With vbSunday as the first day of the week, 1 means Sunday and 7 means Saturday, so
            ' payment dates on weekends are refused.
            If VB6Support.Weekday6(CDate(Me.mskDtPagamento.FormattedText), vbSunday) = 1 Then
                modSULIB.supSMsgBox("Data de Pagamento não pode ser no Domingo " & Me.mskDtPagamento.FormattedText & ".", 48)
                modSULIB.supVoltaCampo(Me.mskDtPagamento)
                Exit Sub
            End If
            If VB6Support.Weekday6(CDate(Me.mskDtPagamento.FormattedText), vbSunday) = 7 Then
                modSULIB.supSMsgBox("Data de Pagamento não pode ser no Sábado " & Me.mskDtPagamento.FormattedText & ".", 48)
                modSULIB.supVoltaCampo(Me.mskDtPagamento)
                Exit Sub
            End If
        End If

        If Me.optLotacao.Value = True Then
            ' In group mode the parcel combo must be on entry 1 or higher. Entry 0 cannot be
            ' scheduled.
            If Me.cboParcela.ListIndex < 1 Then
                modSULIB.supSMsgBox("Opção Inválida para Programação.", 48)
                modSULIB.supVoltaCampo(Me.cboParcela)
                Exit Sub
            End If
        End If

        Screen6.MousePointer = 11
        If Me.optLotacao.Value = True Then
            Call ProgramacaoLotacao()
        Else
            ' PreparaParcela reports problems through locInErro. GravaParcela only runs when that
            ' flag is still 0.
            Call PreparaParcela(0)
            If locInErro = 0 Then
                Call GravaParcela()
            End If
        End If
        Call supLimpaForm(Form)
        Screen6.MousePointer = 0
        Exit Sub
L2:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = 0
                Exit Sub
            Case Else : Exit Sub
        End Select
' Any runtime error in this routine comes here, where supTrataErro handles it.
L1:
        supTrataErro(Err)
    End Sub
End Class
