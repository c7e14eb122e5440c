' Validates the dismissal date typed on the termination screen and prepares everything that
' depends on it. The date's leave handler checks the date against admission, leave records, closed
' payroll and extra-service history, then clears or deletes dependent data such as the monthly
' financial record, later 13th-salary installments and vacation schedules, asking the user first.
' It then fills in the salary-balance date, notice-period span, indemnified months, payment date
' and other defaults. Most steps exchange data through form-level fields such as LoccdMatricula,
' locnrDiasAvisoPrevio and LocDiasAdTrabalhados, so the order of the calls matters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports GP.Dominio.Controladores
Imports GP.Comum.ExceptionExtensions

Partial Public Class clrRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Runs the checks first and the database changes after them; any failed check sends focus back
    ''' to a field and exits, and unexpected errors jump to TrataErro.
    ''' </summary>
    Sub mskDtDesligamento_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskDtDesligamento) Then
            Exit Sub
        End If

        If Trim(txtCdMatricula.Text) <> "" Then

            ' Builds the registration key by keeping the text up to Len6 minus two and then adding
            ' the character at position Len6, which drops the second-to-last character; with Len6
            ' = 7, "12345-6" becomes "123456".
            LoccdMatricula = CStr(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2)) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)

            ' A result of -1 means there is a leave movement with no end date, and termination is
            ' blocked until one is entered.
            If VerificaAfastamento() = -1 Then
                Call supSMsgBox("Funcionário com Movimento de Afastamento sem Data de Fim informada." & vbCr & "Para efetuar o registro da rescisão, informe a data de término do afastamento.", 48)
                supVoltaCampo(mskDtDesligamento)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

        End If

        ' Formatting as yyyymm turns the month into a number that can be compared, so any month
        ' before February 1753 gives a value below 175302.
        If CDbl(Format6(mskDtDesligamento.Text, "yyyymm")) < 175302 Then
            Call supSMsgBox("Data de Desligamento não pode ser menor que 02/1753 (" & mskDtDesligamento.Text & ").", 48)
            supVoltaCampo(mskDtDesligamento)
            Exit Sub
        End If

        ' Reads the year from the seventh character onward, which assumes the mask holds the date
        ' as dd/mm/yyyy.
        If CDbl(Mid(mskDtDesligamento.Text, 7)) < 1753 Then
            Call supSMsgBox("Data de Desligamento não pode ser menor que 01/1753 (" & mskDtDesligamento.Text & ").", 48)
            supVoltaCampo(mskDtDesligamento)
            Exit Sub
        End If

        'para novos trabalhadores
        If (txtCdMatricula.Text = "" Or IsNull(txtCdMatricula.Text)) And (IsNull(mskSqContrato.Text) Or mskSqContrato.Text = "") Then
            Exit Sub
        End If

        ' A zero registration number, or an empty admission date together with an empty name,
        ' means no employee has been loaded.
        If Val(txtCdMatricula.Text) = 0 Or (lblDtAdmissao.Caption = "" And Trim(txtNmFuncionario.Text) = "") Then
            Call supSMsgBox("Falta informar a matrícula.", 48)
            txtCdMatricula.Clear()
            Exit Sub
        End If

        ' Leaving the field toward the lookup button skips the remaining checks so the lookup can
        ' open.
        If Form.ActiveControl6 Is cmdBotaoConsultaEspecifica Then
            Exit Sub
        End If

        ' When the date is not valid, focus moves to the button bar if it is enabled and a TAB is
        ' sent, with no message shown.
        If Not IsDate6(mskDtDesligamento.FormattedText) Then
            If sbbButtonBar.Enabled Then supVoltaCampo(sbbButtonBar)
            SendKeys("{TAB}", False)
            Exit Sub
        End If

        If (Val(txtCdMatricula.Text) = 0 Or (lblDtAdmissao.Caption = "" And Trim(txtNmFuncionario.Text) = "")) Then
            Call supSMsgBox("Falta informar a matrícula.", 48)
            supVoltaCampo(txtCdMatricula)
            Exit Sub
        End If
        If Not IsDate6(mskDtDesligamento.FormattedText) Then
            Call supSMsgBox("Data inválida " & mskDtDesligamento.Text & ".", 48)
            supVoltaCampo(mskDtDesligamento)
            Exit Sub
        End If
        If lblDtAdmissao.Caption <> "" And IsDate6(mskDtDesligamento.FormattedText) Then
            ' Both dates are formatted as yyyy/mm/dd, so comparing the strings follows calendar
            ' order.
            If Format6(mskDtDesligamento.Text, "yyyy/mm/dd") < Format6(lblDtAdmissao.Caption, "yyyy/mm/dd") Then
                Call supSMsgBox("A data do desligamento deve ser maior ou igual que a data de admissão.", 48)
                supVoltaCampo(mskDtDesligamento)
            End If
        End If

        'Ficha Financeira Mensal
        'verifica se foi processada a folha fechada ou complementar para o mês
        If VerificaDataMovimentoFolha("01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy"), "01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy")) Then
            ' Both bounds are the first day of the dismissal month; a nonzero result from
            ' VerificaCalculoFechado means that month's payroll is closed, so the date is
            ' rejected.
            If VerificaCalculoFechado(-1, 9) <> 0 Then
                'cai aqui se o cálculo da folha está fechado para o mês da data da rescisão
                'volta pro campo data
                supVoltaCampo(mskDtDesligamento)
                Exit Sub
            Else
                'cai aqui se o cálculo da folha NÃO está fechado para o mês da data informada
                'se existir ficha financeira mensal pergunta se deseja excluir
                If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, CStr("01/" & Format6(mskDtDesligamento.Text, "mm/yyyy")), 9, 1, 0, " ") > 0 Then
                    ' Deleting the existing monthly calculation needs the user's consent;
                    ' declining keeps the record and sends focus back to the date.
                    If supFMsgBox("Funcionário COM Ficha Financeira Mensal. Confirma a exclusão?", 36, 0) = vbYes Then
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, CStr("01/" & Format6(mskDtDesligamento.Text, "mm/yyyy")), 9, 1, False, False, False, 0, True, 0)
                    Else
                        supVoltaCampo(mskDtDesligamento)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Clears dtAltFer13s for this contract before the remaining checks run; the numbers go
        ' through Val, so only numbers reach the SQL text.
        glbSQL = "UpDate Funcionario Set"
        glbSQL = glbSQL & "  dtAltFer13s = null"
        glbSQL = glbSQL & " Where (cdMatricula =" & Val(LoccdMatricula)
        glbSQL = glbSQL & "    and sqContrato =" & Val(mskSqContrato.Text) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supInsert, glbPlataforma) Then Exit Sub

        ' Checks the payment date before the dismissal date is confirmed again and before
        ' mskDtPagto is enabled.
        If Not supValidaCampo(mskDtPagto) Then Exit Sub
        If Not ValidaData(mskDtPagto) Then Exit Sub

        If Not mskDtDesligamento.Enabled Then Exit Sub

        If Not supValidaCampo(mskDtDesligamento) Then Exit Sub

        mskDtPagto.Enabled = True

        ' An empty result continues with no prompt, the two marker values stop silently, and any
        ' other text asks the user to confirm the dismissal.
        glbItemSelect = VerificaSaidas(LoccdMatricula, mskSqContrato.Text, mskDtDesligamento.FormattedText)

        If glbItemSelect <> "" Then
            'Período de férias posterior ao desligamento
            If glbItemSelect = "TemFeriasCalculadasPosterior" Then
                supVoltaCampo(mskDtDesligamento)
                Exit Sub
            ElseIf glbItemSelect = "EmAfastamento" Then
                supVoltaCampo(mskDtDesligamento)
                Exit Sub
            ElseIf supFMsgBox("Confirma Desligamento ? ", 36, 0) <> vbYes Then
                supVoltaCampo(mskDtDesligamento)
                Exit Sub
            End If
        End If

        'Descontinuaçao do Tempo de servico Adicional e reducao
        If funValidaTSAdicionalReducao() = False Then
            ' Stops when funValidaTSAdicionalReducao finds an extra-service or reduction period
            ' still running on the dismissal date.
            supVoltaCampo(mskDtDesligamento)
            Exit Sub
        End If

        ' Reads the 13th-salary installments of the dismissal year, excluding type 'R', newest
        ' first.
        glbSQL = "Select * FROM Periodo13SParcelas"
        glbSQL = glbSQL & " Where cdMatricula = " & Val(LoccdMatricula)
        glbSQL = glbSQL & " and sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and year(dtParcela) = " & Year(CDate(Format6("01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy"))))
        glbSQL = glbSQL & " and inParcela <> 'R' "
        glbSQL = glbSQL & " ORDER BY dtParcela Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenStaticReadOnly, glbPlataforma, snpWork) Then Exit Sub

        ' Because rows come newest first and each row with locMes 6 overwrites this value, it ends
        ' up holding the payment date of the oldest such installment.
        GlfDataPagamentoDecimo = ""
        While Not snpWork.EOF

            Dim locMes As System.Int16

            ' Turns the installment type into the code passed to BuscaValorFicha: "A" gives 5, "D"
            ' gives 6, and any other value gives 7.
            If snpWork("Tp13Salario").Value = "A" Then
                locMes = 5
            ElseIf snpWork("Tp13Salario").Value = "D" Then
                locMes = 6
            Else
                locMes = 7
            End If

            Dim locValor As String = BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato, snpWork("dtParcela").Value, locMes, 0, 0, "N")

            If locMes = 6 Then
                GlfDataPagamentoDecimo = snpWork("DtPagamento").Value
            End If

            ' Offers deletion only when the lookup result is not a date, the installment is paid
            ' on or after the dismissal date, and the dismissal month equals the glbDtRef month.
            If Not IsDate(locValor) Then
                If Format6(snpWork("DtPagamento").Value, "yyyy/mm/dd") >= Format6(mskDtDesligamento.FormattedText, "yyyy/mm/dd") And Format6(mskDtDesligamento.FormattedText, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                    If supFMsgBox("Confirma a exclusão parcelas 13s com data maior que Desligamento e SEM cálculo?", 36, 0) = vbYes Then
                        glbSQL = "DELETE Periodo13sParcelas.* "
                        glbSQL = glbSQL & " FROM Periodo13sParcelas "
                        glbSQL = glbSQL & " Where cdMatricula = " & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & " and sqContrato = " & snpWork("sqContrato").Value
                        ' Uses a #mm/dd/yyyy# date literal, so the key has to be reformatted in
                        ' month-first order.
                        glbSQL = glbSQL & " and dtParcela = #" & Format6(snpWork("dtParcela").Value, "mm/dd/yyyy") & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supInsert, glbPlataforma) Then Exit Sub
                    End If
                End If
            End If

            snpWork.MoveNext()
        End While

        snpWork.Close()

        ' Selects vacation concessions starting on or after both the first day of the dismissal
        ' month and glbDtRef, excluding type 'R' and interrupted ones.
        glbSQL = "SELECT * FROM PeriodoConcessao"
        glbSQL = glbSQL & " where cdMatricula =" & Val(LoccdMatricula)
        glbSQL = glbSQL & " and sqContrato =" & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and dtInicioConcessao >= #" & Format6("01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy"), "mm/dd/yyyy") & "#"
        'Verificar periodo posterior ao calculo
        glbSQL = glbSQL & " and dtInicioConcessao >= #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and inTipoConcessao <> 'R' "
        glbSQL = glbSQL & " and dtInterrupcao is null  "

        glbSQL = glbSQL & " ORDER BY dtInicioConcessao Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenStaticReadOnly, glbPlataforma, snpPeriodoConcessao) Then Exit Sub

        If snpPeriodoConcessao.EOF = False Then
            ' One confirmation covers every row found, but inside the loop only rows with no
            ' calculation are deleted.
            If supFMsgBox("Confirma a exclusão Programação Férias com data maior que Desligamento e SEM cálculo?", 36, 0) = vbYes Then
                Do While Not snpPeriodoConcessao.EOF

                    ' A result of 0 from BuscaValorFicha for this period number means it has not
                    ' been calculated.
                    If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato, glbDtRef, 3, snpPeriodoConcessao("NrPeriodo").Value, 0, "N") = 0 Then 'Se não houver cálculo, exclui a Concessão
                        glbSQL = "DELETE PeriodoConcessao.* "
                        glbSQL = glbSQL & " FROM PeriodoConcessao "
                        glbSQL = glbSQL & " Where cdMatricula = " & snpPeriodoConcessao("cdMatricula").Value
                        glbSQL = glbSQL & " and sqContrato = " & snpPeriodoConcessao("sqContrato").Value
                        glbSQL = glbSQL & " and dtInicioConcessao = #" & Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "mm/dd/yyyy") & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supInsert, glbPlataforma) Then Exit Sub
                        ' After each deletion, the acquisition period and the employee's last
                        ' enjoyed vacation date are recalculated so they match the remaining
                        ' concessions.
                        AtualizaPeriodoAquisicao()
                        AtualizaDtUltPerFerGozFuncionario(LoccdMatricula, mskSqContrato.Text, "")
                    End If

                    snpPeriodoConcessao.MoveNext()

                Loop

                ' Closes the employee and installation recordsets and then calls
                ' LeituraFuncionario, so the form reflects the updated records.
                sncFuncionario.Close()
                snpInstalacaoGeral.Close()
                LeituraFuncionario()
            End If
        End If

        snpPeriodoConcessao.Close()

        'Acerto para não apresentar erro sobre o saldo de salário.
        If chkInPagaDiaDesligamento.Value = 1 Then
            ' When the dismissal day itself is paid, the salary balance runs to the dismissal
            ' date; otherwise it runs to the day before, unless that day falls before admission.
            mskdtSaldoSalario.Text = mskDtDesligamento.Text
        Else
            If lblDtAdmissao.Caption <> "" And IsDate6(mskDtDesligamento.FormattedText) Then
                If Format6(DateAdd6("d", -1, mskDtDesligamento.FormattedText), "yyyy/mm/dd") < Format6(lblDtAdmissao.Caption, "yyyy/mm/dd") Then
                    mskdtSaldoSalario.Text = mskDtDesligamento.FormattedText
                Else
                    mskdtSaldoSalario.Text = DateAdd6("d", -1, mskDtDesligamento.FormattedText)
                End If
            End If
        End If

        'Sempre existindo Ficha Financeira do Trabalhador, deve recalcular Saldo de Salário.
        locdtFinalServico = mskDtDesligamento.FormattedText
        ' calculaMesesServico reads locdtFinalServico, which is set just before this call.
        calculaMesesServico()

        ' A glbSQL value of "erro" after the preceding calls is treated as a failure and stops
        ' processing.
        If glbSQL = "erro" Then Exit Sub

        LePeriodo13s()

        LePeriodo14s()

        ' Notice-period figures are computed only when a dismissal code has been entered.
        If Val(mskCdDesligamento.Text) <> 0 Then
            AvisoPrevio()
        End If

        ' A dismissal on day 1 to 7 enables and ticks the FGTS option; from day 8 on it is
        ' unticked and locked.
        If Day(CDate(mskDtDesligamento.FormattedText)) > 7 Then
            chkinFGTSAntGRFP.Enabled = False
            chkinFGTSAntGRFP.Value = 0
        Else
            chkinFGTSAntGRFP.Enabled = True
            chkinFGTSAntGRFP.Value = 1
        End If

        ' Valor padrão da data de pagamento preenchido de acordo com a data de desligamento
        ' somente quando o trabalhador não possuir rescisão; caso exista
        ' o valor será buscado do banco.
        If Not IsDate6(mskDtPagto.FormattedText) And Not haDadosCadastrados Then
            ' With no saved rescission, an empty or invalid payment date takes the dismissal date,
            ' while a valid one is replaced with the dismissal date plus 7 days.
            mskDtPagto.Text = mskDtDesligamento.Text
        ElseIf Not haDadosCadastrados Then
            mskDtPagto.Text = DateAdd6("d", 7, mskDtDesligamento.Text)
        End If

        If Not IsDate6(mskdtEmissaoTermo.FormattedText) Then
            mskdtEmissaoTermo.Text = mskDtDesligamento.Text
        End If

        ' A stored calculation date takes priority over the dismissal date.
        If IsDate6(locdtCalcResc) Then
            locDtCalcRescisao = locdtCalcResc
        Else
            locDtCalcRescisao = mskDtDesligamento.FormattedText
        End If

        ' With no rescission record, the complementary-rescission month defaults to the dismissal
        ' month as mmyyyy; the field is enabled only for the assignment.
        If snpRescisao.EOF Then
            mskDtRescComplementar.Enabled = True
            mskDtRescComplementar.Text = Format6(mskDtDesligamento.FormattedText, "mmyyyy")
            mskDtRescComplementar.Enabled = False
        End If

        If mskCdDesligamento.Text <> "" Then
            ' List positions 0 and 1 start the notice on the dismissal date, and the months come
            ' from the total span plus one, divided by 30.
            If cmbTipoAvisoPrevio.ListIndex = 0 Or cmbTipoAvisoPrevio.ListIndex = 1 Then
                LocDtAvisoPrevio = mskDtDesligamento.FormattedText
                locdtFinalServico = CStr(LocDtAvisoPrevio)
                locMesesIndenizado = 0
                ' With 30 notice days and 3 additional days, DateDiff gives 33, and (33 + 1) / 30
                ' rounds to 1 month.
                locMesesIndenizado = CShort((DateDiff6("d", LocDtAvisoPrevio, DateAdd6("d", locnrDiasAvisoPrevio + LocDiasAdTrabalhados, LocDtAvisoPrevio)) + 1) / 30)
            Else 'Aviso Previo Trabalhado
                If locnrDiasAvisoPrevio > 0 Then 'se for zero, desligamento na data de Admissao
                    ' Starts the worked notice (n - 1) days before the salary-balance date, so 30
                    ' days end on that date.
                    LocDtAvisoPrevio = DateAdd6("d", (locnrDiasAvisoPrevio - 1) * -1, mskdtSaldoSalario.FormattedText)
                End If
                locdtFinalServico = mskdtSaldoSalario.FormattedText
                locMesesIndenizado = 0
            End If

            If locnrDiasAvisoPrevio > 0 Then 'se for zero, desligamento na data de Admissao
                ' The caption shows the notice from its start to start plus notice days minus one
                ' plus additional days.
                lblDtAvisoPrevio.Caption = LocDtAvisoPrevio & " a " & DateAdd6("d", locnrDiasAvisoPrevio - 1 + LocDiasAdTrabalhados, LocDtAvisoPrevio)
            End If

            ' Runs after the caption is built, so any change it makes to LocDiasAdTrabalhados
            ' appears only in the fields set below.
            subPreencheDiasAdicTrab()

            mskNrDiasAvisoPrevio.Text = CStr(locnrDiasAvisoPrevio)
            ' List position 3 leaves the additional-days field as filled by
            ' subPreencheDiasAdicTrab.
            If cmbTipoAvisoPrevio.ListIndex <> 3 Then 'não for trabalhado
                OcxNrDiasAdicTrabalhados.Text = CStr(LocDiasAdTrabalhados)
            End If
            lblMesesIndenizado.Caption = CStr(locMesesIndenizado)
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Returns False when a non-SUMIC, non-rectification history row for this contract has a period
    ''' containing the dismissal date and ending after it. Any exception shows a message and leaves
    ''' the default False.
    ''' </summary>
    Private Function funValidaTSAdicionalReducao() As Boolean
        Dim objHistoricoTSReversao As clsHistoricoTSReversao = New clsHistoricoTSReversao
        Dim strWhere As String = ""
        Try
            Dim booRetorno As Boolean = False
            strWhere = objHistoricoTSReversao.Campo_cdMatricula & "=" & Val(LoccdMatricula)
            strWhere = strWhere & " AND " & objHistoricoTSReversao.Campo_sqContrato & "=" & Val(mskSqContrato.Text)
            ' The date returned by funSQLAjustaData is placed on the left side of BETWEEN, so the
            ' filter matches periods that contain the dismissal date.
            strWhere = strWhere & " AND " & funSQLAjustaData(mskDtDesligamento.FormattedText) & " BETWEEN " & objHistoricoTSReversao.Campo_DtInicial & " AND " & objHistoricoTSReversao.Campo_DtFinal
            strWhere = strWhere & " AND " & objHistoricoTSReversao.Campo_DtFinal & " > " & funSQLAjustaData(mskDtDesligamento.FormattedText)
            strWhere = strWhere & " AND " & objHistoricoTSReversao.Campo_TipoMovimento & " NOT IN ( " & HistoricoTSReversao.TipoMovimento.MovimentoSUMIC & " , " & HistoricoTSReversao.TipoMovimento.Retificação & " ) "

            ' A single matching row is enough to reject the date.
            If objHistoricoTSReversao.MovimentoPeriodoMatricula(CInt(LoccdMatricula), CShort(Val(mskSqContrato.Text)), strWhere).Count > 0 Then
                supSMsgBox("A Data de Desligamento não pode ser inferior a Tempo de Serviço Adicional e Redução.", 48)
            Else
                booRetorno = True
            End If

            funValidaTSAdicionalReducao = booRetorno
            objHistoricoTSReversao = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Gives 3 extra days per year worked, capped at 60, but only for dismissal types whose
    ''' InAvisoPrevio is "S"; otherwise the current value stays unchanged.
    ''' </summary>
    Sub subPreencheDiasAdicTrab()

        ' With Option Strict Off, the caption text is converted to a number for this comparison;
        ' zero or less sets the field to "0".
        If LblAnosTrabalhados.Caption > 0 Then

            If BuscaDescricao("TipoDesligamento", Val(mskCdDesligamento.Text), "cdDesligamento", "InAvisoPrevio", "") = "S" Then
                ' Twenty-five years gives 75 days, which the cap below reduces to 60.
                LocDiasAdTrabalhados = CShort(LblAnosTrabalhados.Caption * 3)
                If LocDiasAdTrabalhados > 60 Then
                    LocDiasAdTrabalhados = 60
                End If
                OcxNrDiasAdicTrabalhados.Text = CStr(LocDiasAdTrabalhados)
            End If

        Else
            OcxNrDiasAdicTrabalhados.Text = "0"
        End If

    End Sub

    ''' <summary>
    ''' Validates the termination-document issue date with the same guards as the dismissal date: it
    ''' skips moves to the lookup button, empty fields and invalid dates.
    ''' </summary>
    Sub mskdtEmissaoTermo_Leave()

        Try

            If Form.ActiveControl6 Is cmdBotaoConsultaEspecifica Then
                Exit Sub
            End If

            If Not supValidaCampo(mskdtEmissaoTermo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdtEmissaoTermo) Then
                Exit Sub
            End If

            ' ValidaData is the last check, and nothing else depends on this field here.
            If Not ValidaData(mskdtEmissaoTermo) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
