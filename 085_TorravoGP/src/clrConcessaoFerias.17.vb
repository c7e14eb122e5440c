' Validates each cell edited in the vacation schedule grid trgDataFerias and, when the edit
' passes, writes it into the matching element of the shared GlbProgramacaoFerias array. The
' handler first totals vacation and bonus days already granted on other rows, then branches on the
' column: start date (1), vacation days (3), bonus days (4), payroll month/year (5) and payment
' date (6). A rejected edit shows a message, sets Cancel, usually refreshes the row and exits. An
' edit that reaches the end recomputes the row's end date and checks the resulting range against
' the employee's recorded absences.
Imports SULibrary
Imports VBLibrary.VB6Methods
Partial Public Class clrConcessaoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Row and Col locate the edited cell and Value holds the proposed text; column 5 may rewrite
    ''' Value before it is stored. Setting Cancel to True makes the grid refuse the edit. A plain
    ''' Exit Sub without Cancel accepts the text but skips every later step, including the end-date
    ''' recalculation at the bottom.
    ''' </summary>
    Public Sub trgDataFerias_CellValidate(ByRef Row As Integer, ByRef Col As Short,
                                          ByRef Value As String, ByRef Cancel As Boolean) _
                                          Handles trgDataFerias.CellValidate
        Try
            ' These totals are fields, not locals, so they are cleared on every call before
            ' columns 3 and 4 compare against them.
            LocNrDiasAbono = 0
            LocnrDiasFerias = 0
            ' The loop stops one below the array's upper bound, so the element at the upper bound
            ' is never summed. For example, with an upper bound of 3 and grid row 2 selected, only
            ' element 1 contributes to the totals.
            For x As Short = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) - 1
                ' The skip uses the grid's current RowIndex rather than the Row argument, so the
                ' edited row's own days are kept out of the totals.
                If x <> trgDataFerias.RowIndex Then
                    LocnrDiasFerias += GlbProgramacaoFerias(x).NrDiasFeriasConcedidas
                    LocNrDiasAbono += GlbProgramacaoFerias(x).NrDiasAbonoConcedidas

                End If
            Next

            ' An edit on a row beyond the array's upper bound is dropped silently, without Cancel.
            ' The guard does not run when the upper bound is 0.
            If VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) > 0 Then
                If Row > VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) Then Exit Sub
            End If

            ' Cleared so the overlap test after VerificaPeriodoAnterior only sees previous-period
            ' bounds filled during this call.
            LocDtFimAnterior = ""
            LocDtInicioAnterior = ""
            Select Case Col
                Case 1 'Data de Início
                    If IsDate6(Value) Then
                        ' The formatted year-month is compared numerically. A date in month 12 of
                        ' year 1752 gives 175212, which is below 175302, so the edit is rejected
                        ' and the whole grid is refreshed.
                        If Format6(Value, "yyyymm", 0, 0) < 175302 Then
                            Call supSMsgBox("Data de Início não pode ser menor que 01/01/1753 (" & Value & ").", vbExclamation + vbOKOnly)
                            Cancel = True
                            trgDataFerias.Refresh(0)
                            Exit Sub
                        ElseIf Mid(Value, 7) < 1753 Then
                            Call supSMsgBox("Data de Início não pode ser menor que 01/01/1753 (" & Value & ").", vbExclamation + vbOKOnly)
                            Cancel = True
                            trgDataFerias.Refresh(0)
                            Exit Sub
                        End If
                    End If

                    If IsDate6(Value) Then
                        ' Any message comes from VerificarDataValida itself; this line only
                        ' cancels the edit.
                        If Not VerificarDataValida(Value, True) Then
                            Cancel = True
                            Exit Sub
                        End If

                        ' Builds the first day of the edited month, for example dd/03/yyyy becomes
                        ' 01/03/yyyy. It is passed as both bounds so the payroll-movement check
                        ' covers exactly that month.
                        glbParametro = "01/" & Format6(Value, "mm/yyyy", 0, 0)
                        If VerificaDataMovimentoFolha(glbParametro, glbParametro) Then
                            ' The edit is blocked only when the month has payroll movement and
                            ' VerificaCalculoFechado reports a nonzero result.
                            If VerificaCalculoFechado(-1, 9) <> 0 Then
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' When the start month is at or before the reference month, the
                        ' advance-payment options are cleared and disabled on the receipt form and
                        ' on the row. The exception is a row already in situation "C" whose
                        ' payroll payment date precedes the reference date. All three inner parts
                        ' are joined with And, so each one is evaluated.
                        If Format6(Value, "yyyy/mm", 0, 0) <= Format6(glbDtRef, "yyyy/mm", 0, 0) AndAlso
                            Not (IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha) And GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value = "C" And
                            Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0)) Then
                            glfClrReciboConcessao.chkinPagarComoAdto.Value = False
                            glfClrReciboConcessao.chkinPagaAdtoAnalitico.Value = False
                            glfClrReciboConcessao.chkinPagarComoAdto.Enabled = False
                            glfClrReciboConcessao.chkinPagaAdtoAnalitico.Enabled = False
                            GlbProgramacaoFerias(Row).inPagarComoAdto = False
                            GlbProgramacaoFerias(Row).inPagaAdtoAnalitico = False
                        End If
                    End If

                    ' Confirmation is asked only when the start date actually changes and
                    ' PossuiSaldoFeriasInterrompidas reports a pending balance. Answering No
                    ' refreshes the row and cancels the edit.
                    If GlbProgramacaoFerias(Row).dtInicioConcessao <> Value AndAlso PossuiSaldoFeriasInterrompidas() Then
                        If supFMsgBox("Funcionário com saldo de dias de Férias Interrompidas. Confirma a concessão do período de férias?",
                                       vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' An unchanged start date is accepted as is and skips every following check
                    ' and recalculation.
                    If GlbProgramacaoFerias(Row).dtInicioConcessao = Value Then
                        Exit Sub
                    End If

                    ' An empty start date is accepted without touching the stored value.
                    If Value = "" Then
                        Exit Sub
                    End If

                    ' A row with zero vacation days and zero bonus days cannot get a start date.
                    If GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas + GlbProgramacaoFerias(Row).NrDiasAbonoConcedidas = 0 Then
                        Call supSMsgBox("Saldo de dias de direito (0).", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Weekday6 with first-day argument 1 counts from Sunday. A weekend start only
                    ' produces a warning; the edit is not cancelled.
                    If VBLibrary.VB6Support.Weekday6(CDate(Value), 1) = vbSunday _
                    Or VBLibrary.VB6Support.Weekday6(CDate(Value), 1) = vbSaturday Then
                        Call supSMsgBox("A data não é um dia útil.", vbExclamation + vbOKOnly)
                    End If

                    ' A start date before the admission date shown in mskDtAdmissao blocks the
                    ' edit.
                    If VerificarDataMenor(Value, mskDtAdmissao.Text) Then
                        Call supSMsgBox("Data de Início da Concessão de Férias Não pode ser menor que a Data de Admissão. Programação não é permitida.",
                                       vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The deadline and retroactive checks apply only to rows whose situation is
                    ' not "F".
                    If GlbProgramacaoFerias(Row).InSituacaoConcessao.Value <> "F" Then
                        ' Passing the limit date in mskDtVenc only informs the user and refreshes
                        ' the row. It applies only when qtMesesConcessao is positive and does not
                        ' cancel the edit.
                        If snpInstalacaoFerias("qtMesesConcessao").Value > 0 AndAlso CDate6(Value) > CDate6(mskDtVenc.FormattedText) Then
                            Call supSMsgBox("A data é maior que a data limite.", vbInformation + vbOKOnly)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        End If

                        ' For a start date before the reference date, the retroactive setting
                        ' decides the outcome. When it is on, the row becomes situation "N" and
                        ' glfDataMenorCompetencia is set. When it is off, the user either moves
                        ' the row to "F" or the edit is cancelled.
                        If CDate6(Value) < CDate6(glbDtRef) Then
                            If glfPermiteProgramacaoRetroativa Then
                                Call supSMsgBox("Concessão retroativa permite pagar somente 1/3 de férias e média.",
                                           vbInformation + vbOKOnly)
                                GlbProgramacaoFerias(Row).InSituacaoConcessao.Value = "N"
                                glfDataMenorCompetencia = True
                            Else
                                glfDataMenorCompetencia = False
                                If supFMsgBox("Data menor que a data da folha. Ação permitida apenas para a opção Ignora Calculo e Fecha Período Aquisitivo. ",
                                              vbQuestion + vbYesNo, 0) = vbYes Then
                                    GlbProgramacaoFerias(Row).InSituacaoConcessao.Value = "F"
                                Else
                                    trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If

                    ' funValidaDoisPeriodos is consulted only when the start month/year changes.
                    ' If it returns True, the key is rebuilt by appending "01" to the period
                    ' number (period 3 becomes 301) and the edit is still cancelled.
                    If Format6(Value, "mmyyyy", 0, 0) <> Format6(GlbProgramacaoFerias(Row).dtInicioConcessao, "mmyyyy", 0, 0) Then
                        If funValidaDoisPeriodos(Value) Then
                            GlbProgramacaoFerias(Row).SqHabilitacaoFicha = CShort(Val(mskNrPeriodo.Text & "01"))
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                        If locConcessaoCalculada(x) And (Format6(Value, "mmyyyy", 0, 0) = Format6(GlbProgramacaoFerias(x).dtInicioConcessao, "mmyyyy", 0, 0)) Then
                            Format6(GlbProgramacaoFerias(x).dtInicioConcessao, "mmyyyy", 0, 0)
                        End If
                    Next

                    ' A start date before the end of the acquisition period marks the period as
                    ' open (-1) and requires confirmation. Otherwise the period is marked as
                    ' closed (0).
                    If CDate6(Value) < CDate6(mskDtFimPeriodo.FormattedText) Then
                        LocTipoPeriodo = -1
                        If supFMsgBox("Período aberto. Deseja conceder férias?", vbQuestion + vbYesNo, 0) <> vbYes Then
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        LocTipoPeriodo = 0
                    End If

                    ' The period argument is the row's SqHabilitacaoFicha when it is positive, and
                    ' otherwise the period number text.
                    If VerificaPeriodoAnterior(LoccdMatricula, mskSqContrato.Text, CDate6(Value), False, If(GlbProgramacaoFerias(Row).SqHabilitacaoFicha > 0, GlbProgramacaoFerias(Row).SqHabilitacaoFicha, mskNrPeriodo.Text), Row, GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas) = True Then
                        If IsDate6(LocDtFimAnterior) Then

                            ' Dates are compared as yyyy/mm/dd strings, so string order matches
                            ' date order. A start inside the previous period's range is refused
                            ' unless that range ends on this row's own end date.
                            If Format6(Value, "yyyy/mm/dd", 0, 0) >= Format6(LocDtInicioAnterior, "yyyy/mm/dd", 0, 0) And
                            Format6(Value, "yyyy/mm/dd", 0, 0) <= Format6(LocDtFimAnterior, "yyyy/mm/dd", 0, 0) And
                            LocDtFimAnterior <> GlbProgramacaoFerias(Row).DtFimConcessao Then
                                Call supSMsgBox("Data de Início (" & Value & ") menor ou igual ao Término Anterior (" & LocDtFimAnterior & ").",
                                               vbExclamation + vbOKOnly)
                                trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Refused when an earlier programming in the same month pays salary in the
                    ' vacation month.
                    If VerificaProgramacaoNoMesmoMesVencimentos(LoccdMatricula, mskSqContrato.Text, CDate6(Value), CShort(mskNrPeriodo.Text)) Then
                        Call supSMsgBox("A programação anterior esta com  a opção de pagamento de Vencimentos no mês. Não existe dias de escala disponível para a concessão do segundo período de férias no mês. Programação não é permitida.",
                                       vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Refused when another programming in the same month/year has the
                    ' integral-transit option, judged against this row's inTransitarIntegMesInicio
                    ' flag.
                    If VerificaProgramacaoNoMesmoMes(LoccdMatricula, mskSqContrato.Text, CDate6(Value), CShort(mskNrPeriodo.Text), GlbProgramacaoFerias(Row).inTransitarIntegMesInicio) Then
                        Call supSMsgBox("Existe outra Programação com o Mês/Ano igual a Data de Início Informada com a opção 'Transitar Verbas de Férias Integral no Mês de Início'.",
                                       vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If

                    '//INICIO - BUG SULIB 16515
                    If mskPrescricao.Text <> "" AndAlso
                        Format6(Value, "yyyymmdd", 0, 0) > Format6(mskPrescricao.Text, "yyyymmdd", 0, 0) Then
                        ' The yyyymmdd strings compare in date order. The check runs only when a
                        ' prescription date is filled in.
                        Call supSMsgBox("Programação acima da data de prescrição.", vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub

                    End If
                    '//FIM

                    'Trata Duplo período Iniciais
                    locContDoisPerio = False
                    ' The row being edited takes part too, and it still holds its old start date
                    ' at this point, so keeping the same month also raises the flag.
                    For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                        If Format6(GlbProgramacaoFerias(x).dtInicioConcessao, "mmyyyy", 0, 0) = Format6(Value, "mmyyyy", 0, 0) Then
                            locContDoisPerio = True
                        End If
                    Next

                    If locContDoisPerio Then
                        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                            ' With two periods in the same month, no row may start later than the
                            ' new date unless the edited row is in situation "F".
                            If Format6(GlbProgramacaoFerias(x).dtInicioConcessao, "yyyymmdd", 0, 0) > Format6(Value, "yyyymmdd", 0, 0) And
                            GlbProgramacaoFerias(Row).InSituacaoConcessao.Value <> "F" Then
                                Call supSMsgBox("Não é permitida a programação de um segundo período de concessão com data inferior à anterior.",
                                               vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        'Seta NR_CHAVE com valor fixo, ao trocar a data início, para não ocorrer erro de chave primária
                        GlbProgramacaoFerias(Row).SqHabilitacaoFicha = CShort(Val(mskNrPeriodo.Text & "01"))
                        ' The flag is a field shared with columns 5 and 6, whose loops only ever
                        ' set it to True, so it is cleared after use.
                        locContDoisPerio = False
                    End If

                    'Pagamento no mês de vencimentos
                    If VBLibrary.VB6Methods.Right6(GlbProgramacaoFerias(Row).SqHabilitacaoFicha, 2) = "01" Then
                        ' Right6 turns the numeric key into text, so a key such as 301 yields
                        ' "01". For that key, the element just before this row decides the
                        ' outcome; when Row is 1, that is element 0.
                        If GlbProgramacaoFerias(Row - 1).inPgtoSalarioMesFerias = "S" Then
                            Call supSMsgBox("A programação anterior esta com  a opção de pagamento de Vencimentos no mês. Não existe dias de escala disponível para a concessão do segundo período de férias no mês. Programação não é permitida.",
                                           vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' The new start date is stored only after every rejection above has been
                    ' passed.
                    GlbProgramacaoFerias(Row).dtInicioConcessao = Value

                    ' For a start month after the reference month with no payroll payment date
                    ' yet, the receipt form's advance checkbox takes the installation default.
                    If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "YYYYMM", 0, 0) > Format6(glbDtRef, "YYYYMM", 0, 0) And
                        Not IsDate6(GlbProgramacaoFerias(Row).DtPgtoFolha) Then
                        glfClrReciboConcessao.chkPgtoAdiantamento.Value = snpInstalacaoFerias("IN_PAGAADIANTAMENTOLIQUIDO").Value
                    End If

                    'Pagamento Fora da Folha
                    If GlbProgramacaoFerias(Row).InPagtoFolha = "N" Then
                        ' Payment outside payroll is dated on the start date itself.
                        GlbProgramacaoFerias(Row).DtPagamento = CDate6(GlbProgramacaoFerias(Row).dtInicioConcessao)
                    Else
                        ' Only the integral transition mode "I" with advance payment and a future
                        ' start month moves the payroll date. DateAdd6 with -1 months puts it one
                        ' month before the start, so a start in month 5 pays in month 4.
                        If GlbProgramacaoFerias(Row).InTransicaoVerbas = "I" Then
                            If GlbProgramacaoFerias(Row).inPagarComoAdto = True And
                            Format6(GlbProgramacaoFerias(Row).dtInicioConcessao, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                GlbProgramacaoFerias(Row).DtPgtoFolha = VBLibrary.VB6VariantMethods.DateAdd6("m", -1, GlbProgramacaoFerias(Row).dtInicioConcessao)
                            ElseIf GlbProgramacaoFerias(Row).inPagarComoAdto = True And
                            Format6(GlbProgramacaoFerias(Row).dtInicioConcessao, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                GlbProgramacaoFerias(Row).DtPgtoFolha = glbDtRef
                            Else
                                ' In every other case the payroll date is the start date, stored
                                ' as text.
                                GlbProgramacaoFerias(Row).DtPgtoFolha = CStr(CDate6(GlbProgramacaoFerias(Row).dtInicioConcessao))
                            End If
                        Else
                            GlbProgramacaoFerias(Row).DtPgtoFolha = CStr(CDate6(GlbProgramacaoFerias(Row).dtInicioConcessao))
                        End If
                    End If

                ' Column 3 holds the vacation days of the row.
                Case 3
                    ' Unless the row's bonus is paid ("S"), the new days plus the row's bonus and
                    ' the other rows' totals must not pass the balance. Adding 0.1 and formatting
                    ' with "00" rounds the balance to a whole number, so 29.5 becomes 30. For
                    ' example, with a balance of 30 and 20 days on other rows, typing 12 gives 32
                    ' and is refused.
                    If GlbProgramacaoFerias(Row).inPgtoAbono.Value <> "S" AndAlso Val(Value) + CShort(GlbProgramacaoFerias(Row).NrDiasAbonoConcedidas) + LocnrDiasFerias + LocNrDiasAbono > CDbl(Format6(locNrDiasSaldoDireitoReal + 0.1, "00", 0, 0)) Then
                        ' The message depends on the vacation-right value. When it is not
                        ' positive, a zero balance is reported instead of the actual one.
                        If locNrDiasFeriasDireitoReal > 0 Then
                            Call supSMsgBox("Dias de férias + abono é maior que o saldo de dias de direito (" & locNrDiasSaldoDireitoReal & ").",
                                           vbExclamation + vbOKOnly)
                        Else
                            Call supSMsgBox("Saldo de dias de direito (0).",
                                           vbExclamation + vbOKOnly)
                        End If
                        Cancel = True
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Exit Sub
                    End If

                    ' With the integral-transit option the total must reach the balance exactly.
                    ' Any shortfall is refused, and any excess was already refused above.
                    If GlbProgramacaoFerias(Row).inTransitarIntegMesInicio AndAlso Val(Value) + CShort(GlbProgramacaoFerias(Row).NrDiasAbonoConcedidas) + LocnrDiasFerias + LocNrDiasAbono < locNrDiasSaldoDireitoReal Then
                        Call supSMsgBox("Dias de férias + abono deve ser igual ao saldo de dias de direito (" & locNrDiasFeriasDireitoReal & "), para a opção Transitar Verbas de Férias Integral no Mês de Início",
                                       vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Both dates are taken from the stored row. The end date is the one computed
                    ' after the previous accepted edit, not one derived from the new day count.
                    If VerificarDataMenor(CDate(GlbProgramacaoFerias(Row).DtFimConcessao), CDate(GlbProgramacaoFerias(Row).dtInicioConcessao)) Then
                        Call supSMsgBox("Data Fim da Concessão de Férias Não pode ser menor que a Data de Inicio da Concessão. Programação não é permitida.",
                                       vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Val drops any non-numeric tail. The end date is recomputed from this value
                    ' at the bottom of the handler.
                    GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas = Val(Value)
                Case 4
                    ' The bonus check uses the raw balance, without the rounding or the paid-bonus
                    ' exemption applied in column 3.
                    If Val(Value) + CShort(GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas) + LocnrDiasFerias + LocNrDiasAbono > locNrDiasSaldoDireitoReal Then
                        Call supSMsgBox("Dias de férias + abono maior que o saldo de dias de direito (" & locNrDiasFeriasDireitoReal & ").",
                                       vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If

                    If GlbProgramacaoFerias(Row).inTransitarIntegMesInicio AndAlso Val(Value) + CShort(GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas) + LocnrDiasFerias + LocNrDiasAbono < locNrDiasSaldoDireitoReal Then
                        Call supSMsgBox("Dias de férias + abono deve ser igual ao saldo de dias de direito (" & locNrDiasFeriasDireitoReal & "), para a opção Transitar Verbas de Férias Integral no Mês de Início",
                                vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Val drops any non-numeric tail before the bonus days are stored.
                    GlbProgramacaoFerias(Row).NrDiasAbonoConcedidas = Val(Value)

                Case 5
                    ' Empty or zero input falls to the Else branch, which clears the payroll date.
                    ' And evaluates both sides here.
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        ' Masks the typed digits into mm/yyyy form, so six digits mmyyyy become
                        ' mm/yyyy before any further check.
                        Value = Format6(Value, "00/0000", 0, 0)
                        If Format6(Value, "yyyymm", 0, 0) < 175302 Then
                            Call supSMsgBox("Mês/Ano da Folha não pode ser menor que 01/1753 (" & Value & ").", vbExclamation + vbOKOnly)
                            Cancel = True
                            trgDataFerias.Refresh(0)
                            Exit Sub
                        ElseIf Mid(Value, 4) < 1753 Then
                            Call supSMsgBox("Mês/Ano da Folha não pode ser menor que 01/1753 (" & Value & ").", vbExclamation + vbOKOnly)
                            Cancel = True
                            trgDataFerias.Refresh(0)
                            Exit Sub
                        End If
                        ' A payroll month needs a start date on the row to compare against.
                        If Not IsDate6(GlbProgramacaoFerias(Row).dtInicioConcessao) Then
                            Call supSMsgBox("Data de Início não informada.", vbExclamation + vbOKOnly)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                        ' When the row is paid as an advance, the payroll month must be the month
                        ' before the start. A match is stored and accepted at once, skipping every
                        ' later check in this column. A mismatch is allowed only when
                        ' VerificaProgramacaoMes with argument "2" returns a positive count.
                        If GlbProgramacaoFerias(Row).inPagarComoAdto <> 0 Then
                            If Format6(VBLibrary.VB6VariantMethods.DateAdd6("m", -1, GlbProgramacaoFerias(Row).dtInicioConcessao), "yyyy/mm", 0, 0) <> Format6(Format6(("01/" & Value), "yyyy/mm", 0, 0), "yyyy/mm", 0, 0) Then
                                If VerificaProgramacaoMes(LoccdMatricula, mskSqContrato.Text, GlbProgramacaoFerias(Row).dtInicioConcessao, "2") <= 0 Then
                                    Call supSMsgBox("O mês/ano deve ser IGUAL ao mês/ano anterior da data de início da concessão, pagar como adiantamento na folha.", vbExclamation + vbOKOnly)
                                    trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Else
                                GlbProgramacaoFerias(Row).DtPgtoFolha = Format6(CDate6(("01/" & Value)), "mm/yyyy", 0, 0)
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        ' Rows that are not calculated, not in situation "F" and whose
                        ' inNovoRegistro flag is not "N" cannot be paid before the reference
                        ' month.
                        If Not locConcessaoCalculada(Row) AndAlso (GlbProgramacaoFerias(Row).InSituacaoConcessao.Value <> "F" And GlbProgramacaoFerias(Row).inNovoRegistro <> "N") _
                        AndAlso Format6(("01/" & Value), "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            Call supSMsgBox("Mês/Ano da Folha não pode ser menor que " & Format6(glbDtRef, "mm/yyyy", 0, 0) & " (" & Value & ").", vbExclamation + vbOKOnly)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                        ' This covers a start in the reference month with payment in a later
                        ' month. When payment after the start is allowed, the related fields are
                        ' disabled and the value is stored and accepted immediately.
                        If Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) And
                           Format6(CDate6(("01/" & Value)), "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) And
                           Format6(CDate6(("01/" & Value)), "yyyy/mm", 0, 0) > Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) Then
                            If locinPermitePagtoFeriasAposIni = True Then
                                Call supSMsgBox("Concessão com Mês/Ano de pagamento maior que Mês/Ano de início concessão permite pagar somente 1/3 e média com Pagamento na Folha.",
                                   vbInformation + vbOKOnly)
                                DesabilitaCamposProgramacaoPagtoAposInicio()
                                DoEvents6()
                                GlbProgramacaoFerias(Row).DtPgtoFolha = Format6(CDate6(("01/" & Value)), "mm/yyyy", 0, 0)
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        ' This applies when the payroll month is after the reference month and
                        ' differs from both the start month and the month before the start. The
                        ' latter is tested by adding one month to Value and comparing with the
                        ' start month.
                        If Format6(("01/" & Format6(Value, "mm/yyyy", 0, 0)), "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) _
                        AndAlso Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) <> Format6(("01/" & Format6(Value, "mm/yyyy", 0, 0)), "yyyy/mm", 0, 0) _
                        AndAlso Format6(VBLibrary.VB6VariantMethods.DateAdd6("m", 1, Value), "yyyy/mm", 0, 0) <> Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) Then
                            ' With neither permission, ValidarDataDePagamento decides. With only
                            ' the retroactive permission, the edit is refused outright. With
                            ' payment after the start allowed, the value passes.
                            If Not glfPermiteProgramacaoRetroativa And Not locinPermitePagtoFeriasAposIni Then
                                If Not ValidarDataDePagamento(Value, GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) Then
                                    Call supSMsgBox("O mês/ano deve ser igual ou superior ao mês/ano de competência da Folha e igual ou inferior ao mês/ano de início da concessão.",
                                        vbExclamation + vbOKOnly)
                                    trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                    Cancel = True
                                    Exit Sub
                                End If
                            ElseIf locinPermitePagtoFeriasAposIni = False Then
                                Call supSMsgBox("O mês/ano não pode ser diferente que o mês/ano de competência da Folha.",
                                          vbExclamation + vbOKOnly)
                                trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' Paying before the start month, without advance payment and with
                        ' inPgtoFerias "N", disables the fields for anticipated programming.
                        If Format6(("01/" & Value), "yyyy/mm", 0, 0) < Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) Then
                            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagarComoAdto = False And
                                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoFerias.Value = "N" Then
                                DesabilitaCamposProgramacaoAntecipada()
                            End If
                        End If
                        DoEvents6()
                        ' Stored as mm/yyyy after converting the first day of that month.
                        GlbProgramacaoFerias(Row).DtPgtoFolha = Format6(CDate6(("01/" & Value)), "mm/yyyy", 0, 0)
                    Else
                        GlbProgramacaoFerias(Row).DtPgtoFolha = ""
                    End If

                    ' Net payment rows that are not collective must be paid in a month before the
                    ' start month.
                    If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoLiquido = 1 _
                    AndAlso GlbProgramacaoFerias(trgDataFerias.RowIndex).inColetivo <> True _
                    AndAlso Format6(Value, "yyyy/mm", 0, 0) >= Format6(GlbProgramacaoFerias(Row).dtInicioConcessao, "yyyy/mm", 0, 0) Then
                        Call supSMsgBox("Mês/Ano de pagamento deverá ser menor que a Data de Início.",
                                           vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If

                    'Trata Duplo período Iniciais
                    For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                        ' Compares other rows' payroll months with the new one. The flag is only
                        ' set here, never cleared.
                        If x <> Row Then
                            If Format6(GlbProgramacaoFerias(x).DtPgtoFolha, "mmyyyy", 0, 0) = Format6(Value, "mmyyyy", 0, 0) Then
                                locContDoisPerio = True
                            End If
                        End If
                    Next

                    If locContDoisPerio Then
                        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                            ' When the flag is set, no row may have a later payroll date unless
                            ' the edited row is in situation "F".
                            If Format6(GlbProgramacaoFerias(x).DtPgtoFolha, "yyyymmdd", 0, 0) > Format6(Value, "yyyymmdd", 0, 0) And
                            GlbProgramacaoFerias(Row).InSituacaoConcessao.Value <> "F" Then
                                Call supSMsgBox("Não é permitida a programação de um segundo período de concessão com data inferior à anterior.",
                                               vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        'Seta NR_CHAVE com valor fixo, ao trocar a data início, para não ocorrer erro de chave primária
                        GlbProgramacaoFerias(Row).SqHabilitacaoFicha = CShort(Val(mskNrPeriodo.Text & "01"))
                        ' Cleared so the next call starts without the flag raised.
                        locContDoisPerio = False
                    End If
                ' Column 6 holds the payment date of the row.
                Case 6
                    ' An empty payment date is accepted without changing the stored value.
                    If Value = "" Then
                        Exit Sub
                    End If

                    ' Rows not yet calculated and not in situation "F" cannot be paid before the
                    ' reference month. With the retroactive permission, a later month is also
                    ' refused, so the payment month must equal the reference month.
                    If Not locConcessaoCalculada(Row) Then
                        If GlbProgramacaoFerias(Row).InSituacaoConcessao.Value <> "F" AndAlso Format6(("01/" & Format6(Value, "mm/yyyy", 0, 0)), "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            If glfPermiteProgramacaoRetroativa Then
                                Call supSMsgBox("A data deve ser igual a data da folha.", vbExclamation + vbOKOnly)
                            Else
                                Call supSMsgBox("A data deve ser igual ou maior que a data da folha.", vbExclamation + vbOKOnly)
                            End If
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                        If GlbProgramacaoFerias(Row).InSituacaoConcessao.Value <> "F" AndAlso (Format6(("01/" & Format6(Value, "mm/yyyy", 0, 0)), "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) And glfPermiteProgramacaoRetroativa) Then
                            Call supSMsgBox("A data deve ser igual a data da folha.", vbExclamation + vbOKOnly)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' ValidaData returns an empty string for a non-working day. This only warns
                    ' and does not cancel the edit.
                    If ValidaData(Value, LoccdMatricula, mskSqContrato.Text) = "" Then
                        Call supSMsgBox("A data deverá ser um dia útil.",
                          vbExclamation + vbOKOnly)
                    End If

                    ' The payment month must equal the reference month for a changed row in
                    ' situation "F" when retroactive programming is allowed and the date lies
                    ' before the reference month.
                    If Format6(Value, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) _
                    AndAlso glfPermiteProgramacaoRetroativa _
                    AndAlso (Format6(glbDtRef, "yyyy/mm", 0, 0) <> Format6(Value, "yyyy/mm", 0, 0) _
                    And GlbProgramacaoFerias(Row).InSituacaoConcessao.Value = "F" _
                    And Trim(GlbProgramacaoFerias(Row).inAlterado) <> "") Then
                        Call supSMsgBox("Mês/Ano de pagamento deverá ser o mesmo da competência.",
                                           vbExclamation + vbOKOnly)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If
                    'Trata Duplo período Iniciais
                    For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                        ' Same pairing rule as column 5, applied to payment dates instead of
                        ' payroll months.
                        If x <> Row Then
                            If Format6(GlbProgramacaoFerias(x).DtPagamento, "mmyyyy", 0, 0) = Format6(Value, "mmyyyy", 0, 0) Then
                                locContDoisPerio = True
                            End If
                        End If
                    Next

                    If locContDoisPerio Then
                        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                            ' When the flag is set, no row may have a later payment date unless
                            ' the edited row is in situation "F".
                            If Format6(GlbProgramacaoFerias(x).DtPagamento, "yyyymmdd", 0, 0) > Format6(Value, "yyyymmdd", 0, 0) And
                            GlbProgramacaoFerias(Row).InSituacaoConcessao.Value <> "F" Then
                                Call supSMsgBox("Não é permitida a programação de um segundo período de concessão com data inferior à anterior.",
                                               vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        'Seta NR_CHAVE com valor fixo, ao trocar a data início, para não ocorrer erro de chave primária
                        GlbProgramacaoFerias(Row).SqHabilitacaoFicha = CShort(Val(mskNrPeriodo.Text & "01"))
                        ' Cleared so the next call starts without the flag raised.
                        locContDoisPerio = False
                    End If

                    GlbProgramacaoFerias(Row).DtPagamento = Value
            End Select
            ' Refreshes the grid only after a column branch has finished without exiting.
            trgDataFerias.Refresh(0)

            ' The end date is the start date plus the vacation days minus one, so 30 days from day
            ' 1 end on day 30. With zero days, the end date equals the start date.
            If IsDate6(GlbProgramacaoFerias(Row).dtInicioConcessao) Then
                GlbProgramacaoFerias(Row).DtFimConcessao = If(GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas > 0,
                                                              VBLibrary.VB6VariantMethods.DateAdd6("d", GlbProgramacaoFerias(Row).NrDiasFeriasConcedidas - 1, CDate6(GlbProgramacaoFerias(Row).dtInicioConcessao)),
                                                              CDate6(GlbProgramacaoFerias(Row).dtInicioConcessao))

                'INICIO BUG CRM 22726
                If GlbProgramacaoFerias(Row).DtInterrupcao <> "" Then
                    ' With an interruption, the absence check ends the day before the interruption
                    ' instead of at the end date.
                    locdtInterrupcao = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, GlbProgramacaoFerias(Row).DtInterrupcao)
                Else
                    locdtInterrupcao = ""
                End If

                ' VerificaSaidas returns message text. A non-empty result is shown and cancels the
                ' edit, while the values already written to the row stay as they are.
                glbItemSelect = VerificaSaidas(LoccdMatricula, mskSqContrato.Text, GlbProgramacaoFerias(Row).dtInicioConcessao, If(locdtInterrupcao <> "", locdtInterrupcao, GlbProgramacaoFerias(Row).DtFimConcessao))
                If glbItemSelect <> "" Then
                    Call supSMsgBox(glbItemSelect, vbExclamation + vbOKOnly)
                    Cancel = True
                End If
                'FIM BUG CRM 22726
            End If

        Catch ex As Exception
            ' Any exception, such as CDate on text that is not a date, goes to supTrataErro.
            ' Cancel keeps whatever value it had when the exception occurred.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
