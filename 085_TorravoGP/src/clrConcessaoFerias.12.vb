' Validates the fields of a vacation-grant form as the user leaves each one. The fields cover
' vacation and bonus day counts, the start, leave, closing, payroll and payment dates, the absence
' and leave bonus days, and the period number. Each handler first passes the field to
' supValidaCampo and returns silently if that yields False. It then checks the value against
' related fields, shows a message through supSMsgBox and returns focus with supVoltaCampo when a
' rule fails. Most checks need the start date in mskDtInicioConcLot first, and the bonus handlers
' refresh shared class-level day balances before calling AtualizaSaldoFeriasAbono.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrConcessaoFerias
	Inherits SULibrary.SUControlador
	
    ''' <summary>
    ''' Shown or hidden only by optIndividual_Click, always together with lblDsVinculoEmpresa.
    ''' </summary>
    Public WithEvents lblVinculoEmpresa As SUControls.ISULabel

    ''' <summary>
    ''' Checks the bonus days against the vacation days and the start date. A sum above 30 is
    ''' rejected, so 25 vacation days plus 10 bonus days (35) stops here, while exactly 30 passes.
    ''' </summary>
    Public Sub mskDiasAbonoLot_Leave()
        ' FG-8744 - 22/04/2008
        Try
            If supValidaCampo(mskDiasAbonoLot) = False Then
                Exit Sub
            End If
            ' Val reads empty text as 0, so this check runs even before the bonus field has been
            ' filled.
            If Val(mskDiasFeriasLot.Text) + Val(mskDiasAbonoLot.Text) > 30 Then
                supSMsgBox("Dias de férias + abono maior que 30.", 48)
                Exit Sub
            End If
            ' Focus goes back to optLotacao rather than to the date field, so the user re-enters
            ' the lot section from its start.
            If Not IsDate6(mskDtInicioConcLot.FormattedText) Then
                supSMsgBox("Informe primeiro a data de início das férias.", 48)
                supVoltaCampo(optLotacao)
                Exit Sub
            End If
            ' An empty entry becomes "0" and the handler returns, so the checkbox and closing-date
            ' rules below are skipped for it.
            If mskDiasAbonoLot.Text = "" Then
                mskDiasAbonoLot.Text = "0"
                Exit Sub
            End If
            If supValidaCampo(Me.chkinTransitarIntegMesInicio) = False Then
                Exit Sub
            End If
            ' Combined with the sum check above, the integral-transfer option forces the sum to be
            ' exactly 30. For example, 20 + 5 = 25 is rejected and 20 + 10 = 30 is accepted.
            If Me.chkinTransitarIntegMesInicio.Value = 1 AndAlso Val(mskDiasFeriasLot.Text) + Val(mskDiasAbonoLot.Text) < 30 Then
                supSMsgBox("Dias de férias + abono não deve ser menor que 30, para a opção Transitar Verbas de Férias Integral no Mês de Início", 48)
                supVoltaCampo(Me.mskDiasFeriasLot)
                Exit Sub
            End If
            ' Bonus days and a closing date exclude each other. mskDtFechamento_Leave checks the
            ' same rule, so whichever field is left last receives focus back.
            If IsDate(Me.mskdtFechamento.FormattedText) And Me.mskDiasAbonoLot.FormattedText > 0 Then
                supSMsgBox("Os dias de abono não podem ser informados com data de fechamento.", 48)
                supVoltaCampo(Me.mskDiasAbonoLot)
                Exit Sub
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the vacation days and then derives the end date of the grant from the start date
    ''' and the day count.
    ''' </summary>
    Public Sub mskDiasFeriasLot_Leave()

        ' FG-8744 - 22/04/2008
        Try
            If supValidaCampo(mskDiasFeriasLot) = False Then
                Exit Sub
            End If
            ' The end date computed below needs a real start date, so the handler stops here
            ' without one.
            If IsDate6(mskDtInicioConcLot.FormattedText) = False Then
                supSMsgBox("Informe primeiro a data de início das férias.", 48)
                supVoltaCampo(optLotacao)
                Exit Sub
            End If
            ' This only warns and does not exit, so the end date is still computed from the
            ' entered value.
            If Val(mskDiasFeriasLot.Text) > 30 Then
                supSMsgBox("Os dias de férias poderão ser no máximo 30.", 48)
            End If
            If supValidaCampo(Me.chkinTransitarIntegMesInicio) = False Then
                Exit Sub
            End If
            ' Unlike the bonus handler, the exact-30 sum rule is applied here only when some bonus
            ' days are already entered.
            If Me.chkinTransitarIntegMesInicio.Value = 1 And Val(mskDiasAbonoLot.Text) > 0 Then
                If Val(mskDiasFeriasLot.Text) + Val(mskDiasAbonoLot.Text) < 30 Then
                    supSMsgBox("Dias de férias + abono não deve ser menor que 30, para a opção Transitar Verbas de Férias Integral no Mês de Início", 48)
                    supVoltaCampo(Me.mskDiasFeriasLot)
                    Exit Sub
                End If
            End If
            ' The start day counts as a vacation day, hence the minus 1. For example, a start on
            ' the 10th with 20 days gives 10 + 19, the 29th. With 0 or empty days the result is
            ' the day before the start.
            mskDtFimConcLot.Text = DateAdd6("d", Val(mskDiasFeriasLot.Text) - 1, CDate6(mskDtInicioConcLot.FormattedText))
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a leave date only if it falls strictly before the grant start date. An empty or
    ''' non-date entry exits without any message.
    ''' </summary>
    Public Sub mskDtAfastamento_Leave()
        ' Comentários  : Derivação do evento de leave da máscara mskDtAfastamento (COL-3744)
        ' Data         : 29/08/2007
        ' Observações  : Data não pode ser maior ou igual que o início de concessão de férias.
        Try
            If supValidaCampo(mskdtAfastamento) = False Then
                Exit Sub
            End If
            If IsDate6(mskdtAfastamento.FormattedText) = False Then
                Exit Sub
            End If
            ' When VerificarDataValida returns False, focus returns to the field and no further
            ' check runs.
            If VerificarDataValida(mskdtAfastamento.Text, True) = False Then
                supVoltaCampo(mskdtAfastamento)
                Exit Sub
            End If
            If IsDate6(mskDtInicioConcLot.FormattedText) = False Then
                supSMsgBox("A data de início de concessão deve ser informada.", 48)
                supVoltaCampo(mskDtInicioConcLot)
                Exit Sub
            End If
            ' The yyyy/mm/dd text is zero-padded and ordered from year down to day, so comparing
            ' the strings follows calendar order, which the entry's day-first text would not. An
            ' equal date is rejected too.
            If Format6(mskdtAfastamento.FormattedText, "yyyy/mm/dd", 0, 0) >= Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("A data não pode ser maior ou igual do que o início de concessão.", 48)
                supVoltaCampo(mskdtAfastamento)
                Exit Sub
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a closing date only before the grant start date and only when no bonus days are
    ''' entered. Unlike the leave-date handler, the start date is checked here before
    ''' VerificarDataValida.
    ''' </summary>
    Public Sub mskDtFechamento_Leave()
        ' Comentários  : Derivação do evento de leave da máscara mskDtFechamento (COL-3744)
        ' Data         : 29/08/2007
        ' Observações  : Data não pode ser maior ou igual que o início de concessão.
        Try
            If supValidaCampo(mskdtFechamento) = False Then
                Exit Sub
            End If
            If IsDate6(mskDtInicioConcLot.FormattedText) = False Then
                supSMsgBox("A data de início de concessão deve ser informada.", 48)
                supVoltaCampo(mskDtInicioConcLot)
                Exit Sub
            End If
            ' Altera : 29/08/2007
            ' Objetivo : Mensagem de confirmação após  a cada data incorreta. 
            If VerificarDataValida(mskdtFechamento.Text, True) = False Then
                supVoltaCampo(mskdtFechamento)
                Exit Sub
            End If
            ' FIM da alteração em 29/08/2007 
            If Format6(mskdtFechamento.FormattedText, "yyyy/mm/dd", 0, 0) >= Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm/dd", 0, 0) Then
                ' There is no exit after this message, so the bonus-day rule below still runs on
                ' the same entry.
                supSMsgBox("A data não pode ser maior ou igual que início de concessão.", 48)
                supVoltaCampo(mskdtFechamento)
            End If
            If IsDate(Me.mskdtFechamento.FormattedText) And Me.mskDiasAbonoLot.FormattedText > 0 Then
                supSMsgBox("Os dias de abono não podem ser informados com data de fechamento.", 48)
                supVoltaCampo(Me.mskdtFechamento)
                Exit Sub
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the payroll month, entered as mm/yyyy, against the reference date glbDtRef and the
    ''' grant start date.
    ''' </summary>
    Public Sub mskDtFolha_Leave()
        ' Comentários  : Derivação do evento de leave da máscara MskDtFolha
        ' Data         : 26/09/2005
        ' Observações  : Data da folha deve ser menor que a data de início de concessão e maior
        '                que mês/ano de competência da Folha. Dados no formato mm/aaaa (COL-3053)
        '                Corrigir data digitada por inicio de concessao de ferias (COL-3743)
        Try

            If supValidaCampo(Me.mskDtFolha) = False Then
                Exit Sub
            End If

            If Me.mskDtFolha.Text = "" Then
                Exit Sub
            End If

            ' Prefixing "01/" turns the month/year text into the first day of that month, so
            ' IsDate6 and CDate6 can read it as a full date.
            If IsDate6("01/" & Me.mskDtFolha.FormattedText) = False Then
                supSMsgBox("Data inválida.", 48)
                supVoltaCampo(Me.mskDtFolha)
                Exit Sub
            End If
            If IsDate6(mskDtInicioConcLot.FormattedText) = False Then
                supSMsgBox("Informe primeiro a data de início das férias.", 48)
                supVoltaCampo(optLotacao)
                Exit Sub
            End If
            ' A month whose first day falls before glbDtRef is always rejected in the Else branch.
            ' A later month is rejected only when all three conditions below hold. Because of
            ' AndAlso, ValidarDataDePagamento is called only when both flags are False.
            If CDate6("01/" & Me.mskDtFolha.FormattedText) >= CDate6(glbDtRef) Then
                ' 8932: verificar se o parâmetro glfPermiteProgramacaoRetroativa permite a data de início no último mês.
                If Not glfPermiteProgramacaoRetroativa _
                    AndAlso Not locinPermitePagtoFeriasAposIni _
                    AndAlso Not ValidarDataDePagamento(Me.mskDtFolha.FormattedText, Me.mskDtInicioConcLot.FormattedText) Then
                    supSMsgBox("O mês/ano deve ser igual ou superior ao mês/ano de competência da Folha e igual ou inferior ao mês/ano de início da concessão.", 48)
                    supVoltaCampo(Me.mskDtFolha)
                    Exit Sub
                End If
            Else
                supSMsgBox("A data deve ser entre o mês de início das férias e a data da folha.", 48)
                supVoltaCampo(Me.mskDtFolha)
                Exit Sub
            End If


        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the grant start date, which most other handlers require. An empty field exits
    ''' without a message.
    ''' </summary>
    Public Sub mskDtInicioConcLot_Leave()
        ' Comentários  : Derivação do evento de leave da máscara MskDtInicioConcLot COL-3054
        ' Data         : 21/03/2006
        ' Observações  : VALIDAÇÃO
        Try
            If supValidaCampo(mskDtInicioConcLot) = False Then
                Exit Sub
            End If

            If mskDtInicioConcLot.Text = "" Then
                Exit Sub
            End If
            ' Altera : 26/08/2007
            ' Objetivo : Verifica se é uma data válida.
            If IsDate6(mskDtInicioConcLot.FormattedText) = False Then
                supSMsgBox("Data inválida.", 48)
                supVoltaCampo(optLotacao)
                Exit Sub
            End If
            ' FIM da alteração em 26/08/2007
            If CDate6(mskDtInicioConcLot.FormattedText) < CDate6(glbDtRef) Then
                supSMsgBox("Data de início das férias menor que a data folha.", 48)
                supVoltaCampo(optLotacao)
                Exit Sub
            End If
            ' Altera : 13/08/2007
            ' Objetivo : Permitir início de férias no sábado e domingo.
            If Weekday6(CDate(mskDtInicioConcLot.FormattedText), vbSunday) = 1 _
                Or Weekday6(CDate(mskDtInicioConcLot.FormattedText), vbSunday) = 7 Then
                ' With vbSunday as the first day, 1 is Sunday and 7 is Saturday. This is a warning
                ' only, so a weekend date is kept and Exclui is still enabled below.
                supSMsgBox("A data deverá ser dia útil.", 48)
            End If
            ' Fim da alteração em 13/08/2007
            sbbButtonBar.Buttons("Exclui").Enabled = True
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Skips an empty payment date and hands every other value to ValidaDataPagamentoLot for the
    ''' actual rules.
    ''' </summary>
    Public Sub mskDtPagamentoLot_Leave()
        ' Comentários  : Derivação do evento de leave da máscara MskDtPagamentoLot COL-3054
        ' Data         : 21/03/2006
        ' Observações  : VALIDAÇÃO
        Try
            If supValidaCampo(mskDtPagamentoLot) = False Then
                Exit Sub
            End If

            If mskDtPagamentoLot.Text = "" Then
                Exit Sub
            End If
            ValidaDataPagamentoLot()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates the bonus days for leave and recomputes the vacation balance, then opens the date
    ''' grid when bonus days are given.
    ''' </summary>
    Public Sub mskNrDiasAbonoAfast_Leave()
        Try
            ' Moving to optLotacao skips all validation, so switching sections never triggers
            ' these messages.
            If Me.Form.ActiveControl6 Is optLotacao Then
                Exit Sub
            End If
            If supValidaCampo(mskNrDiasAbonoAfast) = False Then
                Exit Sub
            End If
            ' supCampoPreenchido returning False for matrícula, contract, name or period stops the
            ' handler silently, because the balance needs a loaded employee and period.
            If supCampoPreenchido(txtCdMatricula) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskSqContrato) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(txtNmFuncionario) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskNrPeriodo) = False Then
                Exit Sub
            End If

            If mskNrDiasAbonoAfast.Text = "" Then
                mskNrDiasAbonoAfast.Text = "0"
            End If

            ' The bonus days for leave cannot exceed the days lost to leave. For example, 3 lost
            ' days allow 0 to 3 bonus days.
            If Val(mskNrDiasAbonoAfast.Text) > Val(mskNrDiasPerdeAfast.Text) Then
                supSMsgBox("Os dias abonados não poderão ser maiores que os dias de afastamento.", 48)
                supVoltaCampo(mskNrDiasAbonoAfast)
                Exit Sub
            End If

            ' Balance = entitled + absence bonus + leave bonus − leave lost − absence lost. For
            ' example, 30 + 2 + 1 − 3 − 4 = 26. The same value is stored in both fields.
            locNrDiasSaldoDireitoReal = Val(mskNrDiasFeriasDireito.Text) + Val(mskNrDiasAbonoAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text)
            locNrDiasFeriasDireitoReal = Val(mskNrDiasFeriasDireito.Text) + Val(mskNrDiasAbonoAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text)

            ' When the balance equals LocNrDiasFeriasDireito, the bonus is based on that value and
            ' locPercentDiasDireito. Otherwise it uses the real balance and
            ' locPercentDiasDireitoReal. For example, a balance of 26 at 10 percent gives 2.6 +
            ' 0.009 = 2.609.
            If locNrDiasSaldoDireitoReal = LocNrDiasFeriasDireito Then
                locNrDiasAbonoDireito = (Me.LocNrDiasFeriasDireito * locPercentDiasDireito / 100) + 0.009

            Else
                locNrDiasAbonoDireito = locNrDiasSaldoDireitoReal * locPercentDiasDireitoReal / 100 + 0.009
            End If

            ' Runs only after the balance fields are set, since it works from the values just
            ' computed.
            AtualizaSaldoFeriasAbono()

            ' With positive leave bonus days, trgDataFerias is enabled, a new row is added and
            ' focus moves into the grid to enter the dates.
            If Val(mskNrDiasAbonoAfast.Text) > 0 Then
                Me.trgDataFerias.Enabled = True
                IncluiNovaLinha()


                supVoltaCampo(trgDataFerias)


            End If

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as mskNrDiasAbonoAfast_Leave for absence bonus days, capped by the
    ''' absence days lost, but does not open the date grid.
    ''' </summary>
    Public Sub mskNrDiasAbonoAusencia_Leave()
        Try

            If Me.Form.ActiveControl6 Is optLotacao Then
                Exit Sub
            End If
            If supValidaCampo(mskNrDiasAbonoAusencia) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(txtCdMatricula) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskSqContrato) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(txtNmFuncionario) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskNrPeriodo) = False Then
                Exit Sub
            End If

            If mskNrDiasAbonoAusencia.Text = "" Then
                mskNrDiasAbonoAusencia.Text = "0"
            End If

            If Val(mskNrDiasAbonoAusencia.Text) > Val(mskNrDiasPerdeAusencia.Text) Then
                supSMsgBox("Os dias abonados não poderão ser maiores que os dias de ausência.", 48)
                supVoltaCampo(mskNrDiasAbonoAusencia)
                Exit Sub
            End If

            locNrDiasSaldoDireitoReal = Val(mskNrDiasFeriasDireito.Text) + Val(mskNrDiasAbonoAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text)
            locNrDiasFeriasDireitoReal = Val(mskNrDiasFeriasDireito.Text) + Val(mskNrDiasAbonoAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text)
            If locNrDiasSaldoDireitoReal = LocNrDiasFeriasDireito Then
                locNrDiasAbonoDireito = (Me.LocNrDiasFeriasDireito * locPercentDiasDireito / 100) + 0.009

            Else
                locNrDiasAbonoDireito = locNrDiasSaldoDireitoReal * locPercentDiasDireitoReal / 100 + 0.009
            End If

            AtualizaSaldoFeriasAbono()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskNrPeriodo_Enter()

        Try
            ' Clearing this flag on entry ensures that the next leave of the period field is
            ' processed normally.
            locLimpando = False

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskNrPeriodo_Leave()
        Try
            If supValidaCampo(mskNrPeriodo) = False Then
                Exit Sub
            End If
            ' Entra aqui quando está limpando o form.
            If locLimpando Then
                ' The flag is used up once, so only one leave event is ignored per clearing.
                locLimpando = False
                Exit Sub
            End If
            If supCampoPreenchido(txtCdMatricula) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskSqContrato) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(txtNmFuncionario) = False Then
                Exit Sub
            End If

            ' Without a matrícula, the period is reset to "0" and focus and selection go back to
            ' the matrícula field.
            If txtCdMatricula.Text = "" Then
                supSMsgBox("Falta informar matrícula com dígito.", 48)
                mskNrPeriodo.Text = "0"
                supVoltaCampo(txtCdMatricula)
                supSelecionaCampo(txtCdMatricula)
                Exit Sub
            End If

            ' Leaving toward the button bar skips loading, so a toolbar action does not first load
            ' a period.
            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            LocExcluido = False
            If mskNrPeriodo.Text = "" Then
                mskNrPeriodo.Text = "0"
            End If

            ' Leaving toward a period navigation button, the field itself, optLotacao or
            ' chkHistoricos also skips loading, because those controls handle the period on their
            ' own.
            If Me.Form.ActiveControl6 Is cmdUltimoPeriodo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdProximoPeriodo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdPeriodoAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdPrimeiroPeriodo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is mskNrPeriodo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is optLotacao Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is chkHistoricos Then
                Exit Sub
            End If
            If supValidaCampo(mskNrPeriodo) = False Then
                Exit Sub
            End If
            If mskNrPeriodo.Text = "" Then
                mskNrPeriodo.Text = "0"
            End If
            ' A period of 0 opens the period selection through mskNrPeriodo_ButtonClick. A
            ' positive period is loaded with mostraFerias and then locked. A negative period is
            ' replaced by the value from SelecionaPeriodoSaldo.
            If Val(mskNrPeriodo.Text) = 0 Then
                mskNrPeriodo_ButtonClick()
            ElseIf Val(mskNrPeriodo.Text) > 0 Then

                mostraFerias()


                mskNrDiasAbonoAfast.Enabled = False
                mskNrDiasAbonoAusencia.Enabled = False

                ' Habilitar a gravação somente se a rescisão estiver em condição que possa confirmar o afastamento
                If Not IsDate6(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao")) Then
                    Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                End If


                mskNrPeriodo.Enabled = False
            Else
                ' 30/03/99: erro qdo nao existia feria
                mskNrPeriodo.Text = CStr(SelecionaPeriodoSaldo())
            End If

            ' Recomputed after loading so that the real entitled days reflect the period just
            ' shown.
            locNrDiasFeriasDireitoReal = Val(mskNrDiasFeriasDireito.Text) + Val(mskNrDiasAbonoAusencia.Text) + Val(mskNrDiasAbonoAfast.Text) - Val(mskNrDiasPerdeAfast.Text) - Val(mskNrDiasPerdeAusencia.Text)
            ' When locMensagem is set, saving is blocked and the period field is unlocked with
            ' focus returned, so another period can be chosen.
            If locMensagem Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                mskNrPeriodo.Enabled = True
                supVoltaCampo(mskNrPeriodo)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Every click disables Grava and shows chkHistoricos. Choosing individual hides the lot frame,
    ''' shows the individual frame and its labels, and sets the form height to 6160. Otherwise only
    ''' the two labels are hidden, and the frames are left as they are here.
    ''' </summary>
    Public Sub optIndividual_Click()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            chkHistoricos.Visible = True


            If optIndividual.Value Then
                frmLotacao.Visible = False
                frmIndividual.Visible = True

                lblVinculoEmpresa.Visible = True
                lblDsVinculoEmpresa.Visible = True
                supFormHeight(Me.Form, 6160)
            Else
                lblVinculoEmpresa.Visible = False
                lblDsVinculoEmpresa.Visible = False
            End If

        Catch e As Exception


            supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
