' Rebuilds the in-memory schedule matrix MatrizInstalacaoEscala, indexed by cdEscala, for one
' calculation month, and mirrors each entry's computed date windows into TabelaEscala. The routine
' first decides whether the matrices already in memory can be reused. It then reads Escala rows
' into snpWork, while every secondary query goes through the shared glbSnapShot, so the outer
' loop's recordset is not disturbed. For each schedule it derives reference, ponto, falta and
' previous-falta windows plus monthly hour totals, then reconciles TabelaEscala for that date by
' deleting duplicate or outdated rows and inserting a fresh one. MatrizInstalacaoCalendario is
' only cleared here, never filled.
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modESCALA

#Region "Métodos da rotina BO - ao montar a matriz de Escala de trabalho"

    ''' <summary>
    ''' PDataCalculo is a date string whose month selects the ponto and falta windows. PcdEscala
    ''' limits the work to one schedule, while 0 processes every schedule with cdEscala above 0.
    ''' Reusing the existing matrix ends the routine early, and a failed supCreateRecordset call
    ''' exits without further changes.
    ''' </summary>
    Public Sub Calendario_A0_MatrizEscala(ByVal PDataCalculo As String, ByVal PcdEscala As Short)

        Dim LocDataTrab As String = ""
        Dim LocDataDSR As String = ""
        Dim LocBanco As String = ""

        '----------------------------------------------------------
        '--- Verificar se existe alguma escala cadastro no sist ---
        '----------------------------------------------------------
        If PcdEscala = 0 And Not funExistemEscalasCadastro() Then Exit Sub

        ' Error trapping acts as a probe here. Reading MatrizInstalacaoCalendario(1) or
        ' MatrizInstalacaoEscala(PcdEscala) raises an error when the array is not dimensioned or
        ' is too small, and the empty If bodies exist only to make that read happen.
        On Error Resume Next
        Err.Number = 0

        If PcdEscala = 0 Then
            If MatrizInstalacaoCalendario(1).inPerdeFeriado.Value = "S" Then

            End If
        Else
            With MatrizInstalacaoEscala(PcdEscala)
                If .HrsMesDiaEscala = 0 Then

                End If
            End With
        End If

        ' No error means a matrix is already in memory, so the code below decides whether it is
        ' still valid; on error it falls straight through to the full rebuild.
        If Err.Number = 0 Then
            On Error GoTo 0
            Dim LocIndicadorCalendario As Short = AtualizaIndicadorMatrizCalendario(False, 0)
            ' Finds schedules whose 01/01/1900 row has no HistoricoCalendarioDia entry (sqContrato
            ' = cdEscala) in or after the year of glbDtRef. Any such schedule, or the indicator
            ' read just above, forces both matrices to be cleared and rebuilt.
            LocSqlEscala = "Select * from Escala WITH(NOLOCK) "
            If PcdEscala > 0 Then
                LocSqlEscala = LocSqlEscala & " where cdEscala = " & PcdEscala
            Else
                LocSqlEscala = LocSqlEscala & " where cdEscala > 0 "
            End If
            LocSqlEscala = LocSqlEscala & " and dtEscala = #01/01/1900#"
            LocSqlEscala = LocSqlEscala & " and not Exists(Select sqContrato from HistoricoCalendarioDia WITH(NOLOCK) "
            LocSqlEscala = LocSqlEscala & " where sqContrato = cdEscala "
            LocSqlEscala = LocSqlEscala & " and year(dtAfastAusen) >=" & Year(glbDtRef) & ") "
            If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF = False Or
                        LocIndicadorCalendario = True Then
                Redim6(MatrizInstalacaoCalendario, 0, 0)
                ReDim MatrizInstalacaoEscala(0)
            Else
                ' Otherwise the cached matrix is reused unless it is stale. An entry is stale when
                ' neither dtPontoDe nor dtPontoAte falls in the month of PDataCalculo. The loop
                ' starts at 1 because index 0 is never filled.
                glbParametro = False
                For i = 1 To UBound6(MatrizInstalacaoEscala, 1)
                    ' The yyyy/mm strings are zero padded, so they compare correctly as text, e.g.
                    ' "2024/02" < "2024/03". An entry whose window runs 21/02 to 20/03 still
                    ' matches a March calculation through dtPontoAte.
                    If Format6(MatrizInstalacaoEscala(i).dtPontoDe, "yyyy/mm", 0, 0) <> Format6(PDataCalculo, "yyyy/mm", 0, 0) And _
                            Format6(MatrizInstalacaoEscala(i).dtPontoAte, "yyyy/mm", 0, 0) <> Format6(PDataCalculo, "yyyy/mm", 0, 0) Then
                        glbParametro = True
                        Exit For
                    End If
                Next
                ' Calculating a month earlier than glbDtRef also invalidates the cache, since the
                ' text comparison orders months chronologically.
                If Format6(PDataCalculo, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbParametro = True
                End If
                If glbParametro Then
                    Redim6(MatrizInstalacaoCalendario, 0, 0)
                    ReDim MatrizInstalacaoEscala(0)
                Else
                    ' Nothing is stale, so the existing matrices are kept and the routine ends
                    ' here, skipping the TabelaEscala reconciliation.
                    glbSnapShot.Close()
                    Exit Sub
                End If
            End If
            glbSnapShot.Close()
        Else
            On Error GoTo 0
        End If

        locCdEscalaAnt_B0 = 0
        locCdFilialAnt_B0 = 0
        ' If any selected schedule still lacks a TabelaEscala row for this dtCalculo,
        ' MatrizInstalacaoEscala is emptied before the rebuild.
        LocSqlEscala = "SELECT * FROM Escala"
        If PcdEscala > 0 Then
            LocSqlEscala = LocSqlEscala & " Where (cdEscala =" & PcdEscala & ")"
        Else
            LocSqlEscala = LocSqlEscala & " Where (cdEscala > 0)"
        End If
        LocSqlEscala = LocSqlEscala & " and (dtEscala = #01/01/1900#"
        LocSqlEscala = LocSqlEscala & "   or dtEscala = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        LocSqlEscala = LocSqlEscala & " and not exists (SELECT * From TabelaEscala "
        LocSqlEscala = LocSqlEscala & " Where cdEscala = Escala.cdEscala"
        LocSqlEscala = LocSqlEscala & " and dtCalculo = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then ReDim MatrizInstalacaoEscala(0)
        glbSnapShot.Close()
        ' Main read: the 01/01/1900 row plus any row dated exactly on PDataCalculo for each
        ' schedule. Ordering by cdEscala Desc puts the highest code first. Ordering by dtEscala
        ' ascending within a code processes the 1900 row before the dated one, so values from the
        ' dated row overwrite it in the matrix.
        LocSqlEscala = "SELECT * FROM Escala"
        If PcdEscala > 0 Then
            LocSqlEscala = LocSqlEscala & " Where (cdEscala =" & PcdEscala & ")"
        Else
            LocSqlEscala = LocSqlEscala & " Where (cdEscala > 0)"
        End If
        LocSqlEscala = LocSqlEscala & " and (dtEscala = #01/01/1900#"
        LocSqlEscala = LocSqlEscala & "   or dtEscala = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        LocSqlEscala = LocSqlEscala & " order by cdEscala Desc, dtEscala"
        ' snpWork is passed so this outer recordset survives the glbSnapShot queries run inside
        ' the loop.
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
        ' With no rows, the matrix stays as the earlier steps left it and the indicator update at
        ' the end is skipped.
        If snpWork.EOF Then
            snpWork.Close()

        Else
            'Bug 15270 - Ele poderia fazer em uma única consulta
            ReDim MatrizInstalacaoEscala(CInt(snpWork("cdEscala").Value))

            ' The array was sized from the first row's cdEscala, which is the highest code, so
            ' every i read below is a valid index. For example, codes 12, 7 and 3 give slots
            ' 0..12, and unused slots stay empty. ReDim without Preserve discards earlier
            ' contents.
            Do While Not snpWork.EOF
                i = snpWork("cdEscala").Value
                ' A cycle of zero days only raises a message box with empty text; processing of
                ' the schedule continues.
                MatrizInstalacaoEscala(i).NrDiasCiclo = snpWork("NrDias").Value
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
                ' Defaults before optional columns are applied: windows start on day 1 of the
                ' current month, and inContaDiasNaoTrabalhados stays 0 unless its column is
                ' non-null.
                MatrizInstalacaoEscala(i).inContaDiasNaoTrabalhados = 0
                MatrizInstalacaoEscala(i).NrDiaInicioFalta = 1
                MatrizInstalacaoEscala(i).InMesAntFalta = 0
                MatrizInstalacaoEscala(i).NrDiaInicioPonto = 1
                MatrizInstalacaoEscala(i).InMesAntPonto = 0
                ' dtRefAte and dtPontoAte are one month later minus one day, so a start on
                ' 01/02/2024 gives 29/02/2024. The falta window starts as a copy of the ponto
                ' window.
                MatrizInstalacaoEscala(i).dtRefDe = glbDtRef
                MatrizInstalacaoEscala(i).dtRefAte = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                MatrizInstalacaoEscala(i).dtPontoDe = PDataCalculo
                MatrizInstalacaoEscala(i).dtPontoAte = DateAdd6("d", -1, DateAdd6("m", 1, PDataCalculo))
                MatrizInstalacaoEscala(i).dtFaltaDe = MatrizInstalacaoEscala(i).dtPontoDe
                MatrizInstalacaoEscala(i).dtFaltaAte = MatrizInstalacaoEscala(i).dtPontoAte
                If IsNull(snpWork("inContaDiasNaoTrabalhados").Value) = False Then
                    MatrizInstalacaoEscala(i).inContaDiasNaoTrabalhados = snpWork("inContaDiasNaoTrabalhados").Value
                End If
                ' A start day of 0 or less keeps the defaults, and the previous-month flag is read
                ' only together with a positive start day.
                If snpWork("NrDiaInicioFalta").Value > 0 Then
                    MatrizInstalacaoEscala(i).NrDiaInicioFalta = snpWork("NrDiaInicioFalta").Value
                    MatrizInstalacaoEscala(i).InMesAntFalta = snpWork("InMesAntFalta").Value
                End If
                If snpWork("NrDiaInicioPonto").Value > 0 Then
                    MatrizInstalacaoEscala(i).NrDiaInicioPonto = snpWork("NrDiaInicioPonto").Value
                    MatrizInstalacaoEscala(i).InMesAntPonto = snpWork("InMesAntPonto").Value
                End If
                Dim LocAtualDias As Short
                Dim locFimDias As Short
                ' The current-month window is kept only for start day 1 without the previous-month
                ' flag. Any other combination places the window in the month before PDataCalculo,
                ' even when InMesAntFalta is 0. Example: PDataCalculo 01/03/2024 with start day 21
                ' gives February 2024 (29 days), so dtFaltaDe is 21/02/2024 and dtFaltaAte is 28
                ' days later, 20/03/2024. Start day 1 with the flag set gives 01/02 to 29/02.
                If MatrizInstalacaoEscala(i).NrDiaInicioFalta = 1 And _
                    MatrizInstalacaoEscala(i).InMesAntFalta = 0 Then
                    LocDataDSR = PDataCalculo
                Else
                    LocDataDSR = DateAdd6("m", -1, PDataCalculo)
                    LocAtualDias = Day(DateAdd6("d", -1, DateAdd6("m", 1, LocDataDSR)))
                    MatrizInstalacaoEscala(i).dtFaltaDe = AchaDataValida(Format6(MatrizInstalacaoEscala(i).NrDiaInicioFalta, "00", 0, 0) & "/" & Format6(LocDataDSR, "mm/yyyy", 0, 0))
                    MatrizInstalacaoEscala(i).dtFaltaAte = DateAdd6("d", LocAtualDias - 1, MatrizInstalacaoEscala(i).dtFaltaDe)
                End If
                ' Same rule as the falta window, applied to the ponto window with NrDiaInicioPonto
                ' and InMesAntPonto.
                If MatrizInstalacaoEscala(i).NrDiaInicioPonto = 1 And _
                    MatrizInstalacaoEscala(i).InMesAntPonto = 0 Then
                    LocDataTrab = PDataCalculo
                Else
                    LocDataTrab = DateAdd6("m", -1, PDataCalculo)
                    locFimDias = Day(DateAdd6("d", -1, DateAdd6("m", 1, LocDataTrab)))
                    MatrizInstalacaoEscala(i).dtPontoDe = AchaDataValida(Format6(MatrizInstalacaoEscala(i).NrDiaInicioPonto, "00", 0, 0) & "/" & Format6(LocDataTrab, "mm/yyyy", 0, 0))
                    MatrizInstalacaoEscala(i).dtPontoAte = DateAdd6("d", locFimDias - 1, MatrizInstalacaoEscala(i).dtPontoDe)
                End If
                'Data Ponto(i).dtFaltaAnt Inicio e Data Ponto(i).dtFaltaAnt fim
                MatrizInstalacaoEscala(i).dtFaltaAntDe = DateAdd6("d", -10, MatrizInstalacaoEscala(i).dtFaltaDe)
                ' The previous-falta window covers the ten days before dtFaltaDe and ends the day
                ' before it, so dtFaltaDe 21/02/2024 gives 11/02 to 20/02.
                MatrizInstalacaoEscala(i).dtFaltaAntAte = DateAdd6("d", -1, MatrizInstalacaoEscala(i).dtFaltaDe)
                ' Formatted month-first because the SQL below uses #mm/dd/yyyy# date literals.
                locPeriodoHrsDe = Format6(MatrizInstalacaoEscala(i).dtFaltaAntDe, "mm/dd/yyyy", 0, 0)
                locPeriodoHrsAte = Format6(MatrizInstalacaoEscala(i).dtFaltaAntAte, "mm/dd/yyyy", 0, 0)

                ' The latest schedule-level day (cdMatricula 0) in that window with tpCalendario
                ' above 0 and tpDia 'R' moves dtFaltaAntDe forward to that date. With no match,
                ' the ten-day start stays.
                LocSqlEscala = "Select top 1 * From HistoricoCalendarioDia"
                LocSqlEscala = LocSqlEscala & " Where (cdMatricula = 0 and sqContrato =" & snpWork("cdEscala").Value & ")"
                LocSqlEscala = LocSqlEscala & " and (dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                LocSqlEscala = LocSqlEscala & " and (tpCalendario > 0)"
                LocSqlEscala = LocSqlEscala & " and (tpDia = 'R')"
                LocSqlEscala = LocSqlEscala & " order by dtAfastAusen Desc"
                If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    MatrizInstalacaoEscala(i).dtFaltaAntDe = glbSnapShot("dtAfastAusen").Value
                End If
                glbSnapShot.Close()

                'Bug 17264 - Tolerância de Horas não cumpre os dias menos que o padrão (30 dias no mês)
                If snpWork("nrHorasDia").Value > 0 Then
                    ' Monthly hours are the daily value times 30, truncated to two decimals. The
                    ' added 0.0001 keeps a value stored just under a fraction from losing a cent:
                    ' 7.3333 gives 7.3334 × 30 = 220.002, truncated to 220.00, whereas 7.3333 × 30
                    ' = 219.999 would give 219.99. A zero column leaves the field unchanged, so a
                    ' dated row with 0 keeps the 1900 row's value.
                    MatrizInstalacaoEscala(i).HrsMesDiaEscala = TruncaDecimal((snpWork("nrHorasDia").Value + 0.0001) * 30, 2)
                End If
                If snpWork("nrHorasNoturnasDia").Value > 0 Then
                    MatrizInstalacaoEscala(i).HrsMesNotEscala = TruncaDecimal((snpWork("nrHorasNoturnasDia").Value + 0.0001) * 30, 2)
                End If
                If snpWork("nrHorasExcedeDia").Value > 0 Then
                    MatrizInstalacaoEscala(i).HrsMesDiaExced = TruncaDecimal((snpWork("nrHorasExcedeDia").Value + 0.0001) * 30, 2)
                End If
                If snpWork("nrHorasExcedeNoturnasDia").Value > 0 Then
                    MatrizInstalacaoEscala(i).HrsMesNotExced = TruncaDecimal((snpWork("nrHorasExcedeNoturnasDia").Value + 0.0001) * 30, 2)
                End If
                ' Reconciles TabelaEscala for this schedule and date. More than one row, or one
                ' row whose dtFaltaDe, dtPontoDe or dtFaltaAntDe differs from the computed values,
                ' deletes every row for the key and queries again. The loop ends when the single
                ' row matches or none remain. Stored values are converted with CStr for the
                ' comparison.
                Do
                    LocSqlEscala = "SELECT * from TabelaEscala "
                    LocSqlEscala = LocSqlEscala & " where cdEscala =" & i
                    LocSqlEscala = LocSqlEscala & " and dtCalculo = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                    If glbSnapShot.RecordCount > 1 Then
                        glbSnapShot.Close()
                        LocSqlEscala = "DELETE from TabelaEscala "
                        LocSqlEscala = LocSqlEscala & " where cdEscala =" & i
                        LocSqlEscala = LocSqlEscala & " and dtCalculo = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                        End If
                    Else
                        If Not glbSnapShot.EOF Then
                            If CStr(glbSnapShot("dtFaltaDe").Value) <> MatrizInstalacaoEscala(i).dtFaltaDe Or
                                CStr(glbSnapShot("dtPontoDe").Value) <> MatrizInstalacaoEscala(i).dtPontoDe Or
                                CStr(glbSnapShot("dtFaltaAntDe").Value) <> MatrizInstalacaoEscala(i).dtFaltaAntDe Then
                                LocSqlEscala = "DELETE from TabelaEscala "
                                LocSqlEscala = LocSqlEscala & " where cdEscala =" & i
                                LocSqlEscala = LocSqlEscala & " and dtCalculo = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                                If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                End If
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    End If
                Loop
                ' After the loop, glbSnapShot still holds the last SELECT. EOF means no row
                ' remains, so a new one is inserted; a matching row is left alone.
                If glbSnapShot.EOF Then
                    'Passar para Period ... Inicio e Fim
                    If glbPlataforma = 3 Then
                        ' For platform 3, the Escala row is read first, and an explicit INSERT ...
                        ' VALUES is issued only if it exists. cdEscala comes from that row, and
                        ' the nine dates come from PDataCalculo and the computed matrix entry.
                        LocBanco = "Select * from Escala"
                        LocBanco = "Select * FROM Escala Where cdEscala=" & i
                        LocBanco = LocBanco & " and (dtEscala = #01/01/1900#"
                        LocBanco = LocBanco & "   or dtEscala = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                        LocBanco = LocBanco & " order by dtEscala Desc"
                        If supCreateRecordset(LocBanco, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            Dim rstE As DAORecordset = glbSnapShot.Clone()
                            If Not rstE.EOF Then
                                LocSqlEscala = "INSERT INTO TabelaEscala ("
                                LocSqlEscala = LocSqlEscala & " cdEscala"
                                LocSqlEscala = LocSqlEscala & ",dtCalculo"
                                LocSqlEscala = LocSqlEscala & ",dtRefDe"
                                LocSqlEscala = LocSqlEscala & ",dtRefAte"
                                LocSqlEscala = LocSqlEscala & ",dtPontoDe"
                                LocSqlEscala = LocSqlEscala & ",dtPontoAte"
                                LocSqlEscala = LocSqlEscala & ",dtFaltaDe"
                                LocSqlEscala = LocSqlEscala & ",dtFaltaAte"
                                LocSqlEscala = LocSqlEscala & ",dtFaltaAntDe"
                                LocSqlEscala = LocSqlEscala & ",dtFaltaAntAte"
                                LocSqlEscala = LocSqlEscala & ") VALUES ("
                                LocSqlEscala = LocSqlEscala & rstE("cdEscala").Value
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtRefDe, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtRefAte, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtPontoDe, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtPontoAte, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaDe, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaAte, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaAntDe, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaAntAte, "mm/dd/yyyy", 0, 0) & "#"
                                LocSqlEscala = LocSqlEscala & ")"
                                If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                End If
                            End If
                        End If
                    Else
                        ' Other platforms use INSERT ... SELECT top 1 from Escala, so a row is
                        ' written only when the schedule has a matching Escala row. With no column
                        ' list, the ten expressions must follow TabelaEscala's column order.
                        LocSqlEscala = "INSERT INTO TabelaEscala SELECT top 1"
                        LocSqlEscala = LocSqlEscala & " Escala.cdEscala"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "# as dtCalculo"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtRefDe, "mm/dd/yyyy", 0, 0) & "# as dtRefDe"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtRefAte, "mm/dd/yyyy", 0, 0) & "# as dtRefAte"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtPontoDe, "mm/dd/yyyy", 0, 0) & "# as dtPontoDe"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtPontoAte, "mm/dd/yyyy", 0, 0) & "# as dtPontoAte"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaDe, "mm/dd/yyyy", 0, 0) & "# as dtFaltaDe"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaAte, "mm/dd/yyyy", 0, 0) & "# as dtFaltaAte"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaAntDe, "mm/dd/yyyy", 0, 0) & "# as dtFaltaAntDe"
                        LocSqlEscala = LocSqlEscala & ", #" & Format6(MatrizInstalacaoEscala(i).dtFaltaAntAte, "mm/dd/yyyy", 0, 0) & "# as dtFaltaAntAte"
                        LocSqlEscala = LocSqlEscala & " FROM Escala Where cdEscala=" & i
                        LocSqlEscala = LocSqlEscala & " and (dtEscala = #01/01/1900#"
                        LocSqlEscala = LocSqlEscala & "   or dtEscala = #" & Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                        LocSqlEscala = LocSqlEscala & " order by dtEscala Desc"

                        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                        End If
                        'Passar para Period ... Inicio e Fim

                    End If
                End If
                ' Closes whichever recordset the last glbSnapShot call left open, then moves
                ' snpWork on. The next row may repeat the same cdEscala for its dated row, which
                ' then rewrites the entry and reconciles TabelaEscala again.
                glbSnapShot.Close()
                snpWork.MoveNext()
            Loop

            snpWork.Close()

            ' Called with True once every schedule has been processed; the earlier call passed
            ' False and its result drove the cache check above.
            If AtualizaIndicadorMatrizCalendario(True, False) Then

            End If
        End If

    End Sub

#End Region

End Module
