' Validates and saves a work schedule (escala) entered on the form. It checks the header fields
' and the per-day grid held in LocEscala, derives average daily hours, packs the grid into one
' fixed-layout string, and inserts or updates the Escala row keyed by code and month inside a
' transaction. Control runs top to bottom through sbbButtonBar_Grava and leaves at the first
' failed check. State is carried by LocEscala, the form controls and globals such as glbParametro,
' glbDtRef and locProcesso. After the commit it deletes and rebuilds the scale's calendar rows for
' two years, may resend the scale to eSocial, and the normal exit clears the form.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports GARMETIX.eSocial.Layouts

Partial Public Class clrEscala
    Inherits SULibrary.SUControlador

#Region "Controles de Formulário"

#Region "Botões Form"


    ''' <summary>
    ''' Save action of the button bar. Every check before the transaction shows a message on
    ''' failure, usually returns focus to the offending control, and returns without writing
    ''' anything.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim Parametro As String
        ' The four totals start at zero. They first sum the per-day hours and are then turned into
        ' per-day averages, which are stored as the NrHoras...Dia columns.
        Dim TotHrNor As Double, TotHrNorNot As Double, TotHrExc As Double, TotHrExcNot As Double
        Dim QtDias As Short, DsConteudo As String
        Dim DtEscala As String
        Dim TpGravacao As Short
        Dim REV As Short, MES As Short, ContAno As Short


        ' The description is required, and a text of blanks counts as empty because of Trim.
        If Trim(txtDsEscala.Text) = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(txtDsEscala)
            Exit Sub
        End If

        If supCampoPreenchido(msknrDiaInicioFalta) = False Then
            Exit Sub
        End If

        ' The start day of the time-clock period is required too; it later feeds nrDiaInicioPonto
        ' and the derived InDataPonto.
        If supCampoPreenchido(msknrDiaInicioPonto) = False Then
            Exit Sub
        End If


        ' Regime and journey type must be chosen here because their ItemData is written into
        ' CdRegimeJornada and CdTpRegJor, which needs a selected ListIndex.
        If Not supCampoPreenchido(cboRegimeJornada) Then
            supVoltaCampo(cboRegimeJornada)
            Exit Sub
        ElseIf Not supCampoPreenchido(cboTipoJornada) Then
            supVoltaCampo(cboTipoJornada)
            Exit Sub
        ElseIf (Val(mskNrDias.Text) < 1) Or (Val(mskNrDias.Text) > 365) Then
            ' The cycle length must be 1 to 365 days; it also bounds the averaging loop below.
            supSMsgBox("Número de dias da escala deve ser entre 1 e 365.", vbExclamation)
            supVoltaCampo(mskNrDias)
            Exit Sub
            ' 3.0.11 - 18/07/2018
            ' Verifica se existe Ficha Financeira gerada
            ' 4.6.69
            ' 4.6.74
        ElseIf eSocial_TemFichaFinanceira_FolhaPagamento() Then
            ' se positivo, arruma mouse pointer
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' When the call reports an existing financial record the save is abandoned, and only
            ' the mouse pointer is restored here.
            Exit Sub
        ElseIf (Val(txtHrMensal.Text) > 220) Then
            ' Monthly hours above 220 block the save. The same limit on the night-additional and
            ' overtime fields below only warns and lets the save continue.
            Call supSMsgBox("Atenção: O total de horas mensais é superior a 220 horas.", vbExclamation)
            Call supVoltaCampo(txtHrMensal)
            Exit Sub
        End If
        If Val(txtHrAdicNoturnoMensal.Text) > 220 Then
            Call supSMsgBox("Atenção: O total de horas adic. noturno é superior a 220 horas.", vbExclamation)
        End If
        If (Val(txtHrExcDiurnaMensal.Text) > 220) Then
            Call supSMsgBox("Atenção: O total de horas exc. diurna é superior a 220 horas.", vbExclamation)
        End If
        If (Val(txtHrExcNoturnaMensal.Text) > 220) Then
            Call supSMsgBox("Atenção: O total de horas exc. noturna é superior a 220 horas.", vbExclamation)
        End If
        ' Zero or non-numeric monthly hours (Val gives 0) are treated as missing.
        If (Val(txtHrMensal.Text) = 0) Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(txtHrMensal)
            Exit Sub
        End If
        ' More than 44 weekly hours is only a warning.
        If (Val(txtHrSemanal.Text) > 44) Then
            Call supSMsgBox("Atenção: O total de horas semanais é superior a 44 horas.", vbExclamation)
        End If
        'Mensagem para validar o contrato em tempo parcial
        'DESENVOLVIMENTO - FEV/12
        'INICIO
        If cbotmpParc.ListIndex < 1 Then
            ' ListIndex 0 counts as not chosen, so option 1 or later is required; this also keeps
            ' the later ItemData lookup for tmpParc valid.
            Call supSMsgBox("Informe a opção de Contrato em Tempo Parcial", vbExclamation)
            Exit Sub
        End If
        ' Part-time options cap monthly hours at five times the weekly limit: option 2 allows 30 ×
        ' 5 = 150 hours and option 3 allows 26 × 5 = 130. Other options have no cap here.
        Select Case (cbotmpParc.ListIndex)
            Case 2
                If Val(txtHrMensal.Text) > 150 Then
                    Call supSMsgBox("O número de Horas Mês não pode ser maior que 150, para a opção de Contrato em Tempo Parcial = 2 - Limitado a 30 horas semanais", vbExclamation)
                    Exit Sub
                End If

            Case 3
                If Val(txtHrMensal.Text) > 130 Then
                    Call supSMsgBox("O número de Horas Mês não pode ser maior que 130, para a opção de Contrato em Tempo Parcial = 3 - Limitado a 26 horas semanais", vbExclamation)
                    Exit Sub
                End If

        End Select
        'FIM
        If UBound6(LocEscala, 1) < Val(mskNrDias.Text) Then
            ' The grid's upper bound must be at least NrDias, because the averaging loop reads
            ' LocEscala(0) to LocEscala(NrDias - 1); for example, NrDias = 7 needs an upper bound
            ' of 7 or more.
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskNrDias)
            Exit Sub
        End If

        If optInJornadaMovtoEscala.Value = True Then
            ' A schedule-movement journey cannot be combined with the second horário option.
            If optHorario2.Value = True Then
                Call supSMsgBox("Movimento escala não pode ser horário escala.", vbExclamation)
                supVoltaCampo(trgEscala)
                Exit Sub
            End If
        End If

        ' Day 1 together with the previous-month flag is rejected. This is the combination
        ' excluded before InDataPonto is derived from the same two fields.
        If Val(msknrDiaInicioPonto.Text) = 1 And chkInMesAntPonto.Value = 1 Then
            'DESENVOLVIMENTO - MAIO/12 - OK
            'INICIO
            '- Caso o usuário tenha informado no campo "Dia do Mês para Período Ponto",
            'a opção 1:, e tenha marcado a opção Mês > Ponto Anterior = Sim, emitir a
            'mensagem que a opção não é válida
            Call supSMsgBox("Opção período ponto não pode ser dia 1.", vbExclamation)
            Call supVoltaCampo(chkInMesAntPonto)
            Exit Sub
            'FIM
        End If

        ' glbParametro is used as scratch here. It holds the cdHorario of the first day that is
        ' neither Repouso nor Não Trabalhado, and later working days are compared with it.
        glbParametro = ""
        ' Validation covers indexes 0 through UBound - 1 of the grid.
        For x = 0 To UBound6(LocEscala, 1) - 1

            If Trim(LocEscala(x).cdSituacao) = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(trgEscala)
                Exit Sub
            End If
            'DESENVOLVIMENTO - JAN/12
            'INICIO
            '-Caso a linha possua o conteúdo da coluna Situação = Compensado ou
            'Trabalhado, verificar o preenchimento dos conteúdos das colunas Diurnas,
            'Noturnas, Diurnas Excede e Noturnas Excede.
            'Caso o conteúdo das quatro colunas de horas estiver zerado, emitir a mensagem
            'Falta informar o número de horas e retornar
            'FIM
            If Trim(LocEscala(x).cdSituacao) = "Compensado" Or Trim(LocEscala(x).cdSituacao) = "Trabalhado" Then
                ' A worked or compensated day needs at least one of its four hour columns above
                ' zero.
                If (LocEscala(x).nrHorasDiurnas = 0 And LocEscala(x).nrHorasNoturnas = 0) And _
                (LocEscala(x).nrHorasDiurnasExcede = 0 And LocEscala(x).nrhorasNoturnasExcede = 0) Then
                    Call supSMsgBox("Falta informar o número de horas.", vbExclamation)
                    Call supVoltaCampo(trgEscala)
                    Exit Sub
                End If
            End If

            ' The empty Then branch skips rest days. The first other day sets the reference before
            ' the comparison below, so that day always matches itself.
            If Trim(LocEscala(x).cdSituacao) = "Repouso" Or Trim(LocEscala(x).cdSituacao) = "Não Trabalhado" Then
            ElseIf glbParametro = "" Then
                glbParametro = LocEscala(x).cdHorario
            End If

            If glbParametro <> LocEscala(x).cdHorario Then
                If Trim(LocEscala(x).cdSituacao) = "Repouso" Or Trim(LocEscala(x).cdSituacao) = "Não Trabalhado" Then
                ElseIf glbParametro = "" Then
                ElseIf Val(glbParametro) > 0 And Val(LocEscala(x).cdHorario) = 0 Then
                    ' The reference day has a horário but this day has 0, so the user must fill it
                    ' in.
                    Call supSMsgBox("Falta informar o horário na escala.", vbExclamation)
                    Call supVoltaCampo(trgEscala)
                    Exit Sub
                ElseIf Val(glbParametro) = 0 And Val(LocEscala(x).cdHorario) > 0 Then
                    ' The reference is 0 but this day has a horário. The user may zero every day's
                    ' horário, after which the grid is redrawn and the loop continues with the
                    ' reference still 0.
                    If supFMsgBox("Horário inválido na escala. Zerar horário para todos os dias?", vbQuestion + vbYesNo, 0) = vbYes Then
                        For Y = 0 To UBound6(LocEscala, 1) - 1
                            LocEscala(Y).cdHorario = "0"
                        Next
                        Call trgEscala.Refresh(0)
                    Else
                        ' Declining keeps the mixed horários and aborts the save.
                        Call supVoltaCampo(trgEscala)
                        Exit Sub
                    End If
                End If
            End If

            ' Rest and not-worked days must carry horário "0"; the comparisons above skip them, so
            ' this is where they are checked.
            If Trim(LocEscala(x).cdSituacao) = "Repouso" Or Trim(LocEscala(x).cdSituacao) = "Não Trabalhado" Then
                If Trim(LocEscala(x).cdHorario) <> "0" Then
                    Call supSMsgBox("Existe horário inválido na Escala.", vbExclamation)
                    Call supVoltaCampo(trgEscala)
                    Exit Sub
                End If
            End If

        Next

        QtDias = 0
        DsConteudo = ""
        DtEscala = ""
        ' Averaging runs over exactly NrDias days. Only Repouso and blank days are left out, so
        ' Não Trabalhado days are summed and counted. Example: a 7-day cycle with six days of 8
        ' diurnal hours and one Repouso gives TotHrNor = 48, QtDias = 6, average 8.
        For x = 0 To CDbl(mskNrDias.Text) - 1
            If LocEscala(x).cdSituacao <> "Repouso" And Trim(LocEscala(x).cdSituacao) <> "" Then
                If Trim(LocEscala(x).nrHorasDiurnas) <> "" Then
                    TotHrNor = TotHrNor + CDbl(LocEscala(x).nrHorasDiurnas)
                    TotHrNorNot = TotHrNorNot + CDbl(LocEscala(x).nrHorasNoturnas)
                    TotHrExc = TotHrExc + CDbl(LocEscala(x).nrHorasDiurnasExcede)
                    TotHrExcNot = TotHrExcNot + CDbl(LocEscala(x).nrhorasNoturnasExcede)
                    QtDias = QtDias + 1
                End If
            End If
        Next
        ' With no diurnal hours at all, the monthly hours spread over 30 days stand in; 220
        ' monthly hours gives 220 / 30 ≈ 7.33 per day. The night and overtime sums are then also
        ' divided by 30.
        If TotHrNor = 0 Then
            TotHrNor = CDbl(txtHrMensal.Text)
            QtDias = 30
        End If
        If QtDias <> 0 Then
            TotHrNor = TotHrNor / QtDias
            TotHrNorNot = TotHrNorNot / QtDias
            TotHrExc = TotHrExc / QtDias
            TotHrExcNot = TotHrExcNot / QtDias
        End If

        ' The hourglass is shown while the permission check, the lookup and the writes run.
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If
        ' Looks up the existing row for this code and month, which decides between INSERT and
        ' UPDATE.
        Parametro = "SELECT CdEscala, dtEscala FROM Escala "
        Parametro = Parametro & " WHERE CdEscala = " & mskCdEscala.Text
        ' The masked field holds only month and year, so "01/" is prefixed to make the first day
        ' of that month, then written month first as an Access date literal. With a day-first
        ' regional format, 03/2019 becomes #03/01/2019#. An invalid or empty month maps to
        ' 01/01/1900, the key of the undated base row.
        If IsDate6("01/" & mskDtEscala.FormattedText) Then
            Parametro = Parametro & "and dtEscala = #" & Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        Else
            Parametro = Parametro & "and dtEscala = #01/01/1900#"
        End If
        If Not supCreateRecordset(Parametro, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSnapShotReadOnly, glbPlataforma, SnpEscala) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' From here on, runtime errors jump to Erro_Grava_Escala.
        On Error GoTo Erro_Grava_Escala

        Call supBeginTrans()
        ' locProcesso marks a save in progress and is cleared only after the calendar rebuild.
        locProcesso = True

        DsConteudo = ""

        ' Builds DsConteudo as one segment per day. Each segment is a situation letter (T, R, C,
        ' N, or a space for anything else), the horário padded to four digits, then the four hour
        ' values in the "00.0000" mask. A worked day with horário 12 starts "T0012". This loop
        ' includes the upper bound, so it encodes every element, not only the first NrDias.
        For x = 0 To UBound6(LocEscala, 1)
            Select Case LocEscala(x).cdSituacao
                Case "Trabalhado"
                    DsConteudo = DsConteudo & "T"
                Case "Repouso"
                    DsConteudo = DsConteudo & "R"
                Case "Compensado"
                    DsConteudo = DsConteudo & "C"
                Case "Não Trabalhado"
                    DsConteudo = DsConteudo & "N"
                Case Else
                    DsConteudo = DsConteudo & " "
            End Select
            DsConteudo = DsConteudo & Format6(LocEscala(x).cdHorario, "0000", 0, 0)
            DsConteudo = DsConteudo & Format6(LocEscala(x).nrHorasDiurnas, "00.0000", 0, 0)
            DsConteudo = DsConteudo & Format6(LocEscala(x).nrHorasNoturnas, "00.0000", 0, 0)
            DsConteudo = DsConteudo & Format6(LocEscala(x).nrHorasDiurnasExcede, "00.0000", 0, 0)
            DsConteudo = DsConteudo & Format6(LocEscala(x).nrhorasNoturnasExcede, "00.0000", 0, 0)
        Next

        ' No matching row means the month is inserted, otherwise the existing row is updated.
        ' TpGravacao records which one (0 for insert, -1 for update) for the change log.
        If SnpEscala.EOF Then
            ' This column list must line up item by item with the VALUES built below; inDataPonto
            ' comes before inMesAntPonto and nrDiaInicioPonto.
            Parametro = "INSERT INTO Escala ("
            Parametro = Parametro & "CdEscala, "
            Parametro = Parametro & "DtEscala, "
            Parametro = Parametro & "DsEscala, "
            Parametro = Parametro & "Nrdias, "
            Parametro = Parametro & "NrHorasDia, "
            Parametro = Parametro & "NrHorasNoturnasDia, "
            Parametro = Parametro & "NrHorasExcedeDia, "
            Parametro = Parametro & "NrHorasExcedeNoturnasDia, "
            Parametro = Parametro & "DsConteudo,"
            Parametro = Parametro & "InAjusteMes30Dias,"
            'DESENVOLVIMENTO - FEV/12
            'INICIO
            Parametro = Parametro & "inHorario,"
            Parametro = Parametro & "inAjusteFev30Dias,"
            'FIM
            Parametro = Parametro & "inJornadaMensal,"
            Parametro = Parametro & "inAjusteHorasJornada,"

            'DESENVOLVIMENTO - DEZ/11
            Parametro = Parametro & "nrDiaInicioFalta,"
            Parametro = Parametro & "inMesAntFalta,"
            Parametro = Parametro & "dsRevezamento,"
            'FIM
            Parametro = Parametro & "inContaDiasNaoTrabalhados,"
            Parametro = Parametro & "inDataPonto,"
            Parametro = Parametro & "inMesAntPonto,"
            Parametro = Parametro & "nrDiaInicioPonto,"

            '3.0.11 - 18.07.2018
            Parametro = Parametro & "inRegraFaltasDias,"
            Parametro = Parametro & "CdRegimeJornada,"
            Parametro = Parametro & "CdTpRegJor,"
            Parametro = Parametro & "tmpParc)" 'Contrato em tempo parcial

            Parametro = Parametro & " VALUES ( "
            Parametro = Parametro & mskCdEscala.Text & ", "

            If IsDate6("01/" & mskDtEscala.FormattedText) Then
                Parametro = Parametro & "#" & Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0) & "#, "
                ' DtEscala keeps the date text only for the audit message.
                DtEscala = Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0)
            Else
                Parametro = Parametro & "#01/01/1900#, "
                DtEscala = "01/01/1900"
            End If
            ' Single quotes are doubled inside the SQL string literal, and an empty description is
            ' stored as one space.
            Parametro = Parametro & "'" & IIf(txtDsEscala.Text = "" Or IsNull(txtDsEscala.Text) = True, " ", Replace(txtDsEscala.Text, "'", "''")) & "', "
            Parametro = Parametro & mskNrDias.Text & ", "
            Parametro = Parametro & supConverteNumeroFormatoAmericano(TotHrNor) & ", "
            Parametro = Parametro & supConverteNumeroFormatoAmericano(TotHrNorNot) & ", "
            Parametro = Parametro & supConverteNumeroFormatoAmericano(TotHrExc) & ", "
            Parametro = Parametro & supConverteNumeroFormatoAmericano(TotHrExcNot) & ", "
            Parametro = Parametro & "'" & IIf(DsConteudo = "" Or IsNull(DsConteudo) = True, " ", DsConteudo) & "',"
            ' Checkboxes are stored as -1 when checked and 0 otherwise; the same convention is
            ' used for every flag below.
            Parametro = Parametro & IIf(chkInAjusteMes30Dias.Value = 1, "-1", "0") & ","

            'DESENVOLVIMENTO - FEV/12
            'INICIO
            If optHorario0.Value = True Then
                ' inHorario is 1, 2 or 3 for the first, the second or any other horário option.
                Parametro = Parametro & "1,"
            ElseIf optHorario1.Value = True Then
                Parametro = Parametro & "2,"
            Else
                Parametro = Parametro & "3,"
            End If
            Parametro = Parametro & IIf(chkinAjusteFev30Dias.Value = 1, "-1", "0") & ","
            'FIM

            Parametro = Parametro & optInJornadaCiclo.Value & ","
            Parametro = Parametro & IIf(chkInAjusteHorasJornada.Value = 1, "-1", "0") & ","

            'DESENVOLVIMENTO - DEZ/11
            Parametro = Parametro & Val(msknrDiaInicioFalta.Text) & ","
            Parametro = Parametro & IIf(chkInMesAntFalta.Value = 1, "-1", "0") & ","
            ' dsRevezamento is delimited with double quotes, unlike the description.
            Parametro = Parametro & """" & supDuplicaAspas(TrataNulo(txtdsRevezamento.Text, "S")) & ""","
            'FIM

            Parametro = Parametro & IIf(chkContaDiasNaoTrabalhados.Value = 1, "-1", "0") & ","

            '3.0.11 - 18/07/2018
            If (chkInMesAntPonto.Value = 1) Or (Val(msknrDiaInicioPonto.Text) > 1) Then
                ' InDataPonto is true when the previous-month flag is set or the start day is 2 or
                ' later. Day 15 unchecked gives -1; day 1 unchecked gives 0.
                Parametro = Parametro & "-1,"   ' Usuário marcou opção Mês > ponto anterior = "Sim" ou dia do mês foi informado "2" ou acima
            Else
                Parametro = Parametro & "0,"
            End If
            '3.0.11 - fim

            Parametro = Parametro & IIf(chkInMesAntPonto.Value = 1, "-1", "0") & ","
            Parametro = Parametro & Val(msknrDiaInicioPonto.Text) & ","

            '3.0.11 -16/07/2018
            ' Regra de Faltas
            ' se optHorasEscalaFalta.value = TRUE:  regra de faltas é "Considera horas" (compara com a escala de horário)
            ' se optHorasEscalaFalta.value = FALSE: regra de faltas é "Considera dias" (não compara com a escala de horário)
            If optHorasEscalaFalta.Value = True Then
                ' -1 selects the hour-based absence rule and 0 the day-based one.
                Parametro = Parametro & "-1,"
            Else
                Parametro = Parametro & "0,"
            End If

            '3.0.11 - 25/07/2018 - Inclusão do Regime e Tipo de Jornada no banco de dados, Insert
            Parametro = Parametro & cboRegimeJornada.ItemData(cboRegimeJornada.ListIndex) & ","
            Parametro = Parametro & cboTipoJornada.ItemData(cboTipoJornada.ListIndex) & ","
            ' The three ItemData codes rely on the selections checked at the start of the method.
            Parametro = Parametro & cbotmpParc.ItemData(cbotmpParc.ListIndex)

            Parametro = Parametro & ")"

            ' The audit entry is written before the statement runs, so it is logged even if the
            ' write then fails.
            Dim ParametrosAuditoria As String = "INC   ESCALA - cdEscala : " & Val(mskCdEscala.Text) & " dtEscala : " & DtEscala
            eSocial_LogParametrosCalculo_Grava("Escala de Horário", ParametrosAuditoria)

            TpGravacao = 0
        Else
            ' The update rewrites every column except CdEscala, deriving InDataPonto and
            ' inRegraFaltasDias the same way as the insert.
            Parametro = "UPDATE Escala SET "
            If IsDate6("01/" & mskDtEscala.FormattedText) Then
                'DESENVOLVIMENTO - MAIO/10 - OK
                'INICIO
                Parametro = Parametro & " dtEscala = #" & Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0) & "#,"
                'FIM
            Else
                Parametro = Parametro & " dtEscala = #01/01/1900#,"
            End If

            Parametro = Parametro & "DsEscala = '" & IIf(txtDsEscala.Text = "" Or IsNull(txtDsEscala.Text) = True, " ", Replace(txtDsEscala.Text, "'", "''")) & "', "
            Parametro = Parametro & "NrDias = " & mskNrDias.Text & ", "
            Parametro = Parametro & "NrHorasDia = " & supConverteNumeroFormatoAmericano(TotHrNor) & ", "
            Parametro = Parametro & "NrHorasNoturnasDia = " & supConverteNumeroFormatoAmericano(TotHrNorNot) & ", "
            Parametro = Parametro & "nrHorasExcedeDia = " & supConverteNumeroFormatoAmericano(TotHrExc) & ", "
            Parametro = Parametro & "nrHorasExcedeNoturnasDia = " & supConverteNumeroFormatoAmericano(TotHrExcNot) & ", "
            Parametro = Parametro & "DsConteudo = '" & IIf(DsConteudo = "" Or IsNull(DsConteudo) = True, " ", DsConteudo) & "',"
            Parametro = Parametro & "InAjusteMes30Dias =" & IIf(chkInAjusteMes30Dias.Value = 1, "-1", "0") & ","


            'DESENVOLVIMENTO - FEV/12
            'INICIO
            If optHorario0.Value = True Then
                Parametro = Parametro & "inHorario = 1,"
            ElseIf optHorario1.Value = True Then
                Parametro = Parametro & "inHorario = 2,"
            Else
                Parametro = Parametro & "inHorario = 3,"
            End If
            Parametro = Parametro & "inAjusteFev30Dias =" & IIf(chkinAjusteFev30Dias.Value = 1, "-1", "0") & ","
            'FIM

            Parametro = Parametro & "InJornadaMensal =" & optInJornadaCiclo.Value & ","
            Parametro = Parametro & "InAjusteHorasJornada =" & IIf(chkInAjusteHorasJornada.Value = 1, "-1", "0") & ","

            'DESENVOLVIMENTO - DEZ/11
            'INICIO
            Parametro = Parametro & "nrDiaInicioFalta =" & Val(msknrDiaInicioFalta.Text) & ","
            Parametro = Parametro & "inMesAntFalta =" & IIf(chkInMesAntFalta.Value = 1, "-1", "0") & ","

            Parametro = Parametro & "dsRevezamento = " & """" & supDuplicaAspas(TrataNulo(txtdsRevezamento.Text, "S")) & ""","
            'FIM
            Parametro = Parametro & "InContaDiasNaoTrabalhados = " & IIf(chkContaDiasNaoTrabalhados.Value = 1, "-1", "0") & ","

            Parametro = Parametro & "nrDiaInicioPonto = " & Val(msknrDiaInicioPonto.Text) & ","

            Parametro = Parametro & "InMesAntPonto = " & IIf(chkInMesAntPonto.Value = 1, "-1", "0") & ","

            '3.0.11 - 18/07/2018
            If chkInMesAntPonto.Value = 1 Or Val(msknrDiaInicioPonto.Text) > 1 Then
                Parametro = Parametro & "InDataPonto = -1,"     ' opção Mês > ponto anterior = "Sim" ou dia do mês foi informado "2" ou acima - Variável configurada em TRUE
            Else
                Parametro = Parametro & "InDataPonto = 0,"
            End If
            '3.0.11 - fim

            ' Regra de Faltas
            ' se optHorasEscalaFalta.value = TRUE:  regra de faltas é "Considera horas" (compara com a escala de horário)
            ' se optHorasEscalaFalta.value = FALSE: regra de faltas é "Considera dias" (não compara com a escala de horário)
            If optHorasEscalaFalta.Value = True Then
                Parametro = Parametro & "inRegraFaltasDias = -1,"
            Else
                Parametro = Parametro & "inRegraFaltasDias = 0,"
            End If


            Parametro = Parametro & "CdTpRegJor = " & cboTipoJornada.ItemData(cboTipoJornada.ListIndex) & ","
            Parametro = Parametro & "CdRegimeJornada = " & cboRegimeJornada.ItemData(cboRegimeJornada.ListIndex) & ","

            Parametro = Parametro & "tmpParc = " & cbotmpParc.ItemData(cbotmpParc.ListIndex)

            Parametro = Parametro & " WHERE CdEscala = " & mskCdEscala.Text

            If IsDate6("01/" & mskDtEscala.FormattedText) Then
                ' The key date comes from the row just read, which matched the same month, so the
                ' WHERE targets exactly that row.
                Parametro = Parametro & " and dtEscala = #" & Format6(SnpEscala("DtEscala").Value, "mm/dd/yyyy", 0, 0) & "#"
                DtEscala = Format6(SnpEscala("DtEscala").Value, "mm/dd/yyyy", 0, 0)
            Else
                'DESENVOLVIMENTO - MAIO/12 - OK
                'INICIO
                Parametro = Parametro & "and dtEscala = #01/01/1900#"
                DtEscala = "01/01/1900"
                'FIM
            End If

            Dim ParametrosAuditoria As String = "ALT   ESCALA - cdEscala : " & Val(mskCdEscala.Text) & "dtEscala : " & DtEscala
            eSocial_LogParametrosCalculo_Grava("Escala de Horário", ParametrosAuditoria)

            TpGravacao = -1
        End If
        ' Runs the insert or update. On failure the transaction is rolled back and Sai_Grava
        ' clears the form.
        If Not supCreateRecordset(Parametro, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSQLUpdate, glbPlataforma) Then
            Call supRollback()
            GoTo Sai_Grava
        End If

        'DESENVOLVIMENTO - MAIO/12 - OK
        'INICIO
        If mskDtEscala.Text = "" Then
            ' When the undated base row is saved, its adjustment and horário flags are copied to
            ' every dated row of the same code; that is why the WHERE excludes 01/01/1900.
            Parametro = "UPDATE Escala SET "
            Parametro = Parametro & "InAjusteMes30Dias =" & IIf(chkInAjusteMes30Dias.Value = 1, "-1", "0") & ","
            '3.0.11 - 23/07/2018
            If optHorario0.Value = True Then
                Parametro = Parametro & "inHorario = 1,"
            ElseIf optHorario1.Value = True Then
                Parametro = Parametro & "inHorario = 2,"
            Else
                Parametro = Parametro & "inHorario = 3,"
            End If
            '3.0.11 - fim

            Parametro = Parametro & " inAjusteFev30Dias =" & IIf(chkinAjusteFev30Dias.Value = 1, "-1", "0") & ","
            Parametro = Parametro & " InJornadaMensal =" & optInJornadaCiclo.Value & ","
            Parametro = Parametro & " InAjusteHorasJornada =" & IIf(chkInAjusteHorasJornada.Value = 1, "-1", "0")
            Parametro = Parametro & " WHERE CdEscala = " & mskCdEscala.Text
            Parametro = Parametro & " and dtEscala <> #01/01/1900#"
            If Not supCreateRecordset(Parametro, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSQLUpdate, glbPlataforma) Then
                Call supRollback()
                GoTo Sai_Grava
            Else
                ' This audit entry is written only after the propagation succeeds.
                Dim ParametrosAuditoria2 As String = "ALT   ESCALA - cdEscala : " & mskCdEscala.Text & " dtEscala <> 01/01/1900"
                eSocial_LogParametrosCalculo_Grava("Escala de Horário", ParametrosAuditoria2)
            End If
        End If

        'FIM
        Call supLogAtualizacao(sbbButtonBar.Menu, IIf(TpGravacao = 0, "INC", "ALT") & " ESCALA" & "-cdEscala:" & mskCdEscala.Text)

        ' Clears stored filter results with codes 5 and 6 while still inside the transaction.
        Call DeletaFiltroResultadoCod(0, 0, 5)
        Call DeletaFiltroResultadoCod(0, 0, 6)

        ' The Escala changes become permanent here. The calendar deletes and the rebuild that
        ' follow run after the commit.
        Call supCommitTrans()

        '- Quando liberar a escala para um  funcionário :
        'O filtro tem que ser pela Matrícula e sqContrato da tabela de movimento
        '3.0.11 - 10/07/2018
        Parametro = ("Delete From HistoricoCalendarioDia")
        ' Targets the scale's own calendar rows, stored with matrícula 0 and the scale code in
        ' sqContrato, from the year before glbDtRef onward; with glbDtRef in 2020, rows from 2019
        ' on are removed. CInt limits the code to the Integer range.
        Parametro = Parametro & " Where (cdMatricula = 0 and sqContrato =" & CInt(mskCdEscala.Text) & ")"
        Parametro = Parametro & " and (year(dtAfastAusen) >=" & Year(DateAdd6("yyyy", -1, glbDtRef)) & ")"
        If Not supCreateRecordset(Parametro, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSQLUpdate, glbPlataforma) Then
            Call supRollback()
            GoTo Sai_Grava
        End If

        ' TabelaEscala rows for this code are cleared before the months are regenerated.
        Parametro = "DELETE * from TabelaEscala"
        Parametro = Parametro & " where cdEscala =" & Val(mskCdEscala.Text)
        If Not supCreateRecordset(Parametro, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSQLUpdate, glbPlataforma) Then
            Call supRollback()
            GoTo Sai_Grava
        End If

        ' REV holds the year being rebuilt, starting one year before glbDtRef.
        REV = Year(DateAdd6("yyyy", -1, glbDtRef))
        Call InstanciaProgressoCria(" ", 1, False, "Aguarde Atualização", "HistoricoCalendarioDia", "Ano/Mês: " & REV & "/" & MES, "", False)

        ' Two years of twelve months each. With glbDtRef in 2020, the loop regenerates January
        ' 2019 through December 2020, passing Calendario_A0_GeraEscala the first day of each month
        ' as dd/MM/yyyy text.
        For ContAno = 1 To 2
            For MES = 1 To 12
                Call InstanciaProgressoAtualiza("Aguarde Atualização", "HistoricoCalendarioDia", "Ano/Mês: " & REV & "/" & MES, "", 0)
                ' Lets the progress window repaint during the 24 generation calls.
                DoEvents6()
                Call Calendario_A0_GeraEscala("01/" & Format6(MES, "00", 0, 0) & "/" & REV, mskCdEscala.Text, 0, 0, False, True)
            Next
            REV = REV + 1
        Next

        '4.6.40
        If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Or eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2300, 0) Then
            ' The scale is resent only when the initial load of S-2200 or S-2300 has already gone
            ' out.
            EnviaeSocial(Val(mskCdEscala.Text))
        End If

        ' The progress window is removed and the in-progress flag cleared only on this success
        ' path.
        Call InstanciaProgressoDestroi()
        locProcesso = False

        'DESENVOLVIMENTO - JUNHO/12
        Call AtualizaIndicadorMatrizCalendario(True, True)
' Common exit for success and for failed writes: the form is cleared and the pointer restored.
Sai_Grava:
        Call supLimpaForm(MyBase.Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Erro_Grava_Escala:
        ' supVerificaErro decides what happens next: 2 leaves through Sai_Grava, and 1 retries the
        ' failing statement with Resume. Any other result matches no Case and falls out of the Sub
        ' without clearing the form.
        Select Case supVerificaErro(Err)
            Case 2
                GoTo Sai_Grava
            Case 1
                Resume
        End Select

    End Sub

#End Region


#End Region

End Class
