' Builds the in-memory array of work schedules ("escalas") that the monthly calculation for
' PDataCalculo reads. Calendario_A0_MatrizEscala_FolhaCompl first regenerates the history tables
' and checks whether the arrays already in memory can be reused. It then reloads
' MatrizInstalacaoEscala from Escala_Historico, one slot per cdEscala, and works out each
' schedule's reference, time-clock and absence periods and its monthly hour totals. The arrays,
' the SQL string and several counters live at module level, so later routines of modESCALA read
' what this routine leaves behind. funExistemEscalasCadastro is a separate check for whether the
' ESCALA table has any row at all.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modESCALA

    ''' <summary>
    ''' Returns True only when the TOP 1 query both loads and returns a row. If LoadFromSQL fails,
    ''' the function returns its default value, False.
    ''' </summary>
    Private Function funExistemEscalasCadastro() As Boolean

        Dim clsExistemEscalasCadastro As New SULibrary.clsContainer

        If clsExistemEscalasCadastro.LoadFromSQL("SELECT TOP 1 CDESCALA FROM ESCALA", glbDatabaseEmpresaODBC, 0, False) Then
            funExistemEscalasCadastro = (clsExistemEscalasCadastro.Count > 0)
            clsExistemEscalasCadastro = Nothing
        End If

    End Function

    ''' <summary>
    ''' Must run before any routine that reads MatrizInstalacaoEscala for the month of PDataCalculo.
    ''' PcdEscala = 0 means every schedule with cdEscala &gt; 0; any other value limits every query
    ''' to that one schedule.
    ''' </summary>
    Sub Calendario_A0_MatrizEscala_FolhaCompl(PDataCalculo As String, PcdEscala As Short)
        '*------------------------------------------------------------------------------------------------------------------------*
        '| Rotina...: Calendario_A0_MatrizEscala_FolhaCompl                                                                       |
        '| Objetivo.: Movimenta matriz com dados da escala para preparo do cálculo do mês                                         |
        '|              Seleciona Dados da Escala - definição das datas de Falta e cálculo.                                       |
        '|              Seleciona Datas para pagamento das Faltas configuradas na Tela de Definição da Jornada                    |
        '*------------------------------------------------------------------------------------------------------------------------*

        Dim LocDataFaltaEscalaDe As String
        Dim LocDataPontoEscalaDe As String
        Dim LocDiaPontoIni As Short
        Dim LocDiaFaltaIni As Short
        ' Runs first so that the Escala_Historico and HistoricoCalendarioDia_Historico rows
        ' queried below exist for the month being calculated.
        Call GeraTabelasHistoricasEscala(PDataCalculo)

        'TRATAMENTO PARA VERSAO 04/08/2013

        On Error Resume Next
        Err.Number = 0
        Dim LocHrsMesDiaEscala As Double

        If PcdEscala = 0 Then
            If MatrizInstalacaoCalendario(1).inPerdeFeriado.Value = "S" Then
            End If
        Else
            LocHrsMesDiaEscala = MatrizInstalacaoEscala(PcdEscala).HrsMesDiaEscala
        End If

        ' The probe succeeded, so the arrays hold data and the code below decides whether that
        ' data can be kept. If the probe failed, control goes to the Else branch, which restores
        ' normal error handling, and a full reload follows.
        If Err.Number = 0 Then
            On Error GoTo 0
            Dim LocInd As Short


            ' A return of -1 from this call forces both arrays to be cleared below.
            LocInd = AtualizaIndicadorMatrizCalendario(False, 0)

            ' Looks for monthly constant rows (dtEscala 01/01/1900) of this month and year whose
            ' schedule has no HistoricoCalendarioDia entry dated in or after the year of glbDtRef.
            ' Any such row means the cached arrays are stale.
            LocSqlEscala = "Select * from Escala_Historico WITH(NOLOCK) "
            If PcdEscala > 0 Then
                LocSqlEscala = LocSqlEscala & " where cdEscala = " & PcdEscala
            Else
                LocSqlEscala = LocSqlEscala & " where cdEscala > 0 "
            End If
            LocSqlEscala = LocSqlEscala & " and dtEscala = #" + "01/01/1900" + "#"
            LocSqlEscala = LocSqlEscala & " and nrMes =" & Month(PDataCalculo)
            LocSqlEscala = LocSqlEscala & " and nrAno =" & Year(PDataCalculo)

            LocSqlEscala = LocSqlEscala & " and not Exists(Select sqContrato from HistoricoCalendarioDia "
            LocSqlEscala = LocSqlEscala & " where sqContrato = cdEscala "
            LocSqlEscala = LocSqlEscala & " and year(dtAfastAusen) >=" & Year(glbDtRef) & ") "

            If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            ' When the cache is stale, both arrays are emptied. ReDim without Preserve discards
            ' every loaded schedule.
            If Not glbSnapShot.EOF Or LocInd = -1 Then
                Call Redim6(MatrizInstalacaoCalendario, 0, 0)

                ReDim MatrizInstalacaoEscala(0)

            Else

                ' glbParametro is a shared global reused here as a flag. It becomes True as soon
                ' as one loaded schedule has neither its dtPontoDe nor its dtPontoAte in the
                ' year/month of PDataCalculo, meaning the array was built for another month.
                glbParametro = False

                'Verificar se a escala existe no período de cálculo passado
                For i = 1 To UBound6(MatrizInstalacaoEscala, 1)
                    If Format6(MatrizInstalacaoEscala(i).dtPontoDe, "yyyy/mm", 0, 0) <> Format6(PDataCalculo, "yyyy/mm", 0, 0) And
                       Format6(MatrizInstalacaoEscala(i).dtPontoAte, "yyyy/mm", 0, 0) <> Format6(PDataCalculo, "yyyy/mm", 0, 0) Then
                        glbParametro = True
                        Exit For
                    End If
                Next i

                If CBool(glbParametro) = True Then
                    Call Redim6(MatrizInstalacaoCalendario, 0, 0)

                    ReDim MatrizInstalacaoEscala(0)
                Else
                    ' Every loaded schedule belongs to this month, so the routine returns and
                    ' leaves the arrays untouched.
                    glbSnapShot.Close()
                    Exit Sub '-> Sai pois já foi feita a leitura
                End If
            End If
            glbSnapShot.Close()
        Else
            On Error GoTo 0
        End If

        ' These module-level "previous code" trackers are reset so that later routines sharing
        ' them start fresh after the reload.
        locCdEscalaAnt_B0 = 0
        locCdFilialAnt_B0 = 0

        ' Picks rows for this month that are either the monthly constant or dated on the
        ' calculation day. The NOT EXISTS keeps only schedules not yet recorded in TabelaEscala
        ' for this dtCalculo. Dates go between # delimiters in month-first order.
        LocSqlEscala = "SELECT * FROM Escala_Historico WITH(NOLOCK) "
        If PcdEscala > 0 Then
            LocSqlEscala = LocSqlEscala & " Where (cdEscala =" & PcdEscala & ")"
        Else
            LocSqlEscala = LocSqlEscala & " Where (cdEscala > 0)"
        End If
        LocSqlEscala = LocSqlEscala & " and (dtEscala = #" & "01/01/1900" & "#" '-> Constante de todo mês
        LocSqlEscala = LocSqlEscala & "   or dtEscala = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)" '-> Data do Cálculo
        LocSqlEscala = LocSqlEscala & " and nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and not exists (SELECT * From TabelaEscala "
        LocSqlEscala = LocSqlEscala & " Where cdEscala = Escala_Historico.cdEscala"
        LocSqlEscala = LocSqlEscala & " and dtCalculo = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"  '-> Já foi liberado para Pagto no Cálculo em Pagto Separado

        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        ' If any such row exists, the schedule array is emptied before the rebuild below.
        If Not glbSnapShot.EOF Then
            ReDim MatrizInstalacaoEscala(0)
        End If
        glbSnapShot.Close()

        ' Same row selection without the TabelaEscala filter. The descending cdEscala order lets
        ' the first row give the array size. Within one code, the ascending dtEscala order puts
        ' the 1900 constant row first, so a row dated on the calculation day is read afterwards
        ' and overwrites its values.
        LocSqlEscala = "SELECT * FROM Escala_Historico WITH(NOLOCK)"
        If PcdEscala > 0 Then
            LocSqlEscala = LocSqlEscala & " Where (cdEscala =" & PcdEscala & ")"
        Else
            LocSqlEscala = LocSqlEscala & " Where (cdEscala > 0)"
        End If
        LocSqlEscala = LocSqlEscala & " and (dtEscala = #" & "01/01/1900" & "#" '-> Constante de todo mês
        LocSqlEscala = LocSqlEscala & "   or dtEscala = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)" '-> Data do Cálculo
        LocSqlEscala = LocSqlEscala & " and nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " order by cdEscala Desc, dtEscala"

        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.tpSnapShot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        If snpWork.EOF Then
            snpWork.Close()
            Exit Sub
        End If

        ' The first row carries the largest cdEscala, so sizing the array to it gives every later
        ' code a valid index. Codes with no row keep zeroed slots.
        ReDim MatrizInstalacaoEscala(snpWork("cdEscala").Value)

        While Not snpWork.EOF
            ' The schedule code is used directly as the array index, so two rows with the same
            ' code write to the same slot.
            i = snpWork("cdEscala").Value
            MatrizInstalacaoEscala(i).NrDiasCiclo = snpWork("NrDias").Value
            ' A cycle of zero days only raises a message box. Loading of the row still continues.
            If MatrizInstalacaoEscala(i).NrDiasCiclo = 0 Then
                MsgBox6("", MsgBoxStyle.OkOnly, Nothing)
            End If
            MatrizInstalacaoEscala(i).InHorario = snpWork("InHorario").Value
            MatrizInstalacaoEscala(i).InAjusteMes30Dias = snpWork("InAjusteMes30Dias").Value
            MatrizInstalacaoEscala(i).InAjusteFev30Dias = snpWork("InAjusteFev30Dias").Value
            MatrizInstalacaoEscala(i).InAjusteHorasJornada = snpWork("InAjusteHorasJornada").Value
            MatrizInstalacaoEscala(i).InJornadaMensal = snpWork("InJornadaMensal").Value
            MatrizInstalacaoEscala(i).DsConteudoEscala = snpWork("dsConteudo").Value
            MatrizInstalacaoEscala(i).InRegraFaltasDias = snpWork("InRegraFaltasDias").Value
            ' Defaults assume a period that starts on day 1 of the current month. The database
            ' columns read further down replace them only when they are positive or not null.
            MatrizInstalacaoEscala(i).inContaDiasNaoTrabalhados = 0
            MatrizInstalacaoEscala(i).NrDiaInicioFalta = 1
            MatrizInstalacaoEscala(i).InMesAntFalta = 0
            MatrizInstalacaoEscala(i).NrDiaInicioPonto = 1
            MatrizInstalacaoEscala(i).InMesAntPonto = 0
            MatrizInstalacaoEscala(i).dtRefDe = glbDtRef
            ' Adding one month and then subtracting one day gives the last day of glbDtRef's
            ' month. For example, the first of a 30-day month yields day 30 of that month.
            MatrizInstalacaoEscala(i).dtRefAte = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
            ' dtPontoDe and dtPontoAte span exactly one calendar month only when PDataCalculo is
            ' the first day of a month.
            MatrizInstalacaoEscala(i).dtPontoDe = PDataCalculo
            MatrizInstalacaoEscala(i).dtPontoAte = DateAdd6("d", -1, DateAdd6("m", 1, PDataCalculo))
            MatrizInstalacaoEscala(i).dtFaltaDe = MatrizInstalacaoEscala(i).dtPontoDe
            MatrizInstalacaoEscala(i).dtFaltaAte = MatrizInstalacaoEscala(i).dtPontoAte

            If Not IsNull(snpWork("inContaDiasNaoTrabalhados").Value) Then
                MatrizInstalacaoEscala(i).inContaDiasNaoTrabalhados = snpWork("inContaDiasNaoTrabalhados").Value
            End If

            If snpWork("NrDiaInicioFalta").Value > 0 Then
                MatrizInstalacaoEscala(i).NrDiaInicioFalta = snpWork("NrDiaInicioFalta").Value
                MatrizInstalacaoEscala(i).InMesAntFalta = snpWork("InMesAntFalta").Value
            End If

            If snpWork("NrDiaInicioPonto").Value > 0 Then
                MatrizInstalacaoEscala(i).NrDiaInicioPonto = snpWork("NrDiaInicioPonto").Value
                MatrizInstalacaoEscala(i).InMesAntPonto = snpWork("InMesAntPonto").Value
            End If

            ' The absence period is moved only when it starts on a day other than 1 or is flagged
            ' to begin in the previous month.
            If MatrizInstalacaoEscala(i).NrDiaInicioFalta = 1 And MatrizInstalacaoEscala(i).InMesAntFalta = 0 Then
                LocDataFaltaEscalaDe = PDataCalculo
            Else
                ' Example: a start day of 21 with the previous month having 31 days.
                ' LocDiaFaltaIni is 31 and dtFaltaDe is day 21 of the previous month. dtFaltaAte
                ' is then dtFaltaDe + 30 days, which is day 20 of the calculation month.
                LocDataFaltaEscalaDe = CDate(DateAdd6("m", -1, PDataCalculo))
                LocDiaFaltaIni = Day(DateAdd6("d", -1, DateAdd6("m", 1, LocDataFaltaEscalaDe)))

                ' The day is padded to two digits and joined with the previous month as dd/mm/yyyy
                ' before AchaDataValida turns it into a date.
                MatrizInstalacaoEscala(i).dtFaltaDe = AchaDataValida(Format6(MatrizInstalacaoEscala(i).NrDiaInicioFalta, "00", 0, 0) & "/" & Format6(LocDataFaltaEscalaDe, "mm/yyyy", 0, 0))

                MatrizInstalacaoEscala(i).dtFaltaAte = CDate(DateAdd6("d", CDbl(LocDiaFaltaIni - 1), MatrizInstalacaoEscala(i).dtFaltaDe))
            End If

            ' The same shift rule and day-count arithmetic apply to the time-clock period, using
            ' the Ponto columns instead of the Falta columns.
            If MatrizInstalacaoEscala(i).NrDiaInicioPonto = 1 And MatrizInstalacaoEscala(i).InMesAntPonto = 0 Then
                LocDataPontoEscalaDe = PDataCalculo
            Else
                LocDataPontoEscalaDe = CDate(DateAdd6("m", -1, PDataCalculo))
                LocDiaPontoIni = Day(DateAdd6("d", -1, DateAdd6("m", 1, LocDataPontoEscalaDe)))

                MatrizInstalacaoEscala(i).dtPontoDe = AchaDataValida(Format6(MatrizInstalacaoEscala(i).NrDiaInicioPonto, "00", 0, 0) & "/" & Format6(LocDataPontoEscalaDe, "mm/yyyy", 0, 0))
                MatrizInstalacaoEscala(i).dtPontoAte = CDate(DateAdd6("d", CDbl(LocDiaPontoIni - 1), MatrizInstalacaoEscala(i).dtPontoDe))
            End If

            ' Opens a ten-day window ending the day before the absence period starts. For example,
            ' a dtFaltaDe on day 21 gives days 11 to 20.
            MatrizInstalacaoEscala(i).dtFaltaAntDe = DateAdd6("d", -10, MatrizInstalacaoEscala(i).dtFaltaDe) '-> Data da Falta das Horas
            MatrizInstalacaoEscala(i).dtFaltaAntAte = DateAdd6("d", -1, MatrizInstalacaoEscala(i).dtFaltaDe) '-> Data da Falta das Horas

            locPeriodoHrsDe = Format6(MatrizInstalacaoEscala(i).dtFaltaAntDe, "mm/dd/yyyy", 0, 0)
            locPeriodoHrsAte = Format6(MatrizInstalacaoEscala(i).dtFaltaAntAte, "mm/dd/yyyy", 0, 0)

            '-> Verificar se tem alguma ausência no mês anterior
            LocSqlEscala = "Select top 1 * From HistoricoCalendarioDia_Historico WITH(NOLOCK) "
            ' cdMatricula = 0 selects schedule-level calendar rows, where sqContrato holds the
            ' schedule code. Only tpDia 'R' rows with tpCalendario > 0 inside the window count.
            LocSqlEscala = LocSqlEscala & " Where (cdMatricula = 0 and sqContrato =" & snpWork("cdEscala").Value & ")"
            LocSqlEscala = LocSqlEscala & " and (dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
            LocSqlEscala = LocSqlEscala & " and (tpCalendario > 0)"
            LocSqlEscala = LocSqlEscala & " and nrMes =" & Month(PDataCalculo)
            LocSqlEscala = LocSqlEscala & " and nrAno =" & Year(PDataCalculo)
            LocSqlEscala = LocSqlEscala & " and (tpDia = 'R')"

            LocSqlEscala = LocSqlEscala & " order by dtAfastAusen Desc"

            If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            ' Because of the descending order, TOP 1 returns the latest matching day, and the
            ' window start moves up to that day. With no match, the start stays at ten days before
            ' dtFaltaDe.
            If Not glbSnapShot.EOF Then
                MatrizInstalacaoEscala(i).dtFaltaAntDe = glbSnapShot("dtAfastAusen").Value
            End If

            glbSnapShot.Close()

            ' Daily hours are turned into monthly hours on a fixed 30-day basis. The 0.0001 nudge
            ' makes 7.3333 give 220.002 instead of 219.999, so cutting to two decimals yields
            ' 220.00. A value of zero or less leaves the field as it was, which is 0 after the
            ' ReDim.
            If snpWork("nrHorasDia").Value > 0 Then _
               MatrizInstalacaoEscala(i).HrsMesDiaEscala = TruncaDecimal((snpWork("nrHorasDia").Value + 0.0001) * 30, 2)
            If snpWork("nrHorasNoturnasDia").Value > 0 Then _
               MatrizInstalacaoEscala(i).HrsMesNotEscala = TruncaDecimal((snpWork("nrHorasNoturnasDia").Value + 0.0001) * 30, 2)
            If snpWork("nrHorasExcedeDia").Value > 0 Then _
               MatrizInstalacaoEscala(i).HrsMesDiaExced = TruncaDecimal((snpWork("nrHorasExcedeDia").Value + 0.0001) * 30, 2)

            If snpWork("nrHorasExcedeNoturnasDia").Value > 0 Then _
               MatrizInstalacaoEscala(i).HrsMesNotExced = TruncaDecimal((snpWork("nrHorasExcedeNoturnasDia").Value + 0.0001) * 30, 2)

            snpWork.MoveNext()
        End While
        snpWork.Close()

        ' Called with True once the array is rebuilt. It is the counterpart of the earlier call
        ' with False, whose -1 result forced a reload.
        Call AtualizaIndicadorMatrizCalendario(True, False)
    End Sub
End Module
