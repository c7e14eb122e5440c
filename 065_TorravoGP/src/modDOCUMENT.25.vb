' Works out one contract's salary for a month from the salary history. It fixes the month from
' parData (or glbDtRef) and reads the schedule's hours per day and the number of days to count. It
' then pulls matching history rows, either from the employee's own record or from function
' movements that overlap the month. Each row is handed to BuscaSalarioDeAteFD, after which this
' routine reads the module-level loc fields and fills at most two salary slots (the ret fixed and
' band pairs), each with its own day count. When a salary starts mid-month, an earlier record
' supplies the remaining days. The slots are then combined into a prorated monthly figure, also
' kept in glbSlrFixoFaixaMes, and turned into daily or hourly rates by pay type.
Imports VBLibrary
Imports SULibrary

Partial Public Module modDOCUMENT

    ' Var do visual basic

    Public Sub BuscaSalarioFD(ByVal parMatricula As String, _
                           ByVal parContrato As String, _
                           ByVal ParEscala As String, _
                           ByVal parInFuncao As Short, _
                           ByVal parData As String, _
                           ByRef retTpPagto As String, _
                           ByRef retSlrFixo As Double, _
                           ByRef retSlrFaixa As Double, _
                           ByRef retDiasMes As Short, _
                           ByRef retDiasSlrFixo As Short, _
                           ByRef retDiasSlrFaixa As Short, _
                           ByRef retDiasValidade As Short, _
                           ByRef retSlrFixoFaixaMes As Double, _
                           ByVal PSimulado As Short, _
                           ByVal PHrsMvtoVerba2100 As Double) ' PSimulado = 1 entao ignora fncsimulado no hist salarial
        ' 29/04/2015 - Salario Simulado p/ display
        ' 28/07/2015 - Informar Horas Vb2100 p/calcular Salario Mes qdo salario diario e faixa

        Dim wAuxDtHistoricoFuncao As String
        Dim wAuxDtHistoricoFuncaoFim As String
        ' Stays 0 unless PSimulado is 1; it then moves the history cut-off date to the end of the
        ' requested month.
        Dim wSlrSimulado As Short

        ' Val then CStr drops leading zeros and turns non-numeric text into 0, so "007" becomes
        ' "7" and only a number is spliced into the SQL below.
        parMatricula = CStr(Val(parMatricula))
        parContrato = CStr(Val(parContrato))
        ParEscala = CStr(Val(ParEscala))

        wAuxDtHistoricoFuncao = ""

        ' The period always starts on day 1: a parData of 15/03/2015 gives 01/03/2015, and a
        ' parData that is not a date falls back to the month of glbDtRef.
        If VB6Methods.IsDate6(parData) = True Then
            locDtSalarioDe = "01/" & VB6Methods.Format6(parData, "mm/yyyy", 0, 0)
        Else
            locDtSalarioDe = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
        End If
        ' Adding a month and stepping back a day gives the month's last day, e.g. 01/02/2016 gives
        ' 29/02/2016, so leap years need no special case.
        locDtSalarioAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, locDtSalarioDe))
        ' Preset global values skip the Escala lookup; both must be positive to be used.
        If glbHrsDiaJornadaEscala > 0 And glcUltimoDiaMes > 0 Then
            locUltimoDiaMes = glcUltimoDiaMes
            locHrsDiaEscala = glbHrsDiaJornadaEscala
        Else
            ' Looks for the schedule row dated on the month's first day, with the date written
            ' month-first for the SQL literal; the 01/01/1900 row below is the schedule's default
            ' when no dated row exists.
            glbSQL = "SELECT * FROM Escala"
            glbSQL = glbSQL & " Where cdEscala = " & ParEscala
            glbSQL = glbSQL & "   and dtEscala = #" & VB6Methods.Format6(locDtSalarioDe, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSQL = "SELECT * FROM Escala"
                glbSQL = glbSQL & " Where cdEscala = " & ParEscala
                glbSQL = glbSQL & "   and dtEscala = #01/01/1900#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            If Not glbSnapShot.EOF Then
                ' February counts as 30 days when InAjusteFev30Dias is set, and a 31-day month
                ' counts as 30 when InAjusteMes30Dias is set; otherwise the real day count of
                ' locDtSalarioAte is used.
                If Month(CDate(locDtSalarioAte)) = 2 And glbSnapShot![InAjusteFev30Dias].Value = True Then
                    locUltimoDiaMes = 30
                Else
                    locUltimoDiaMes = Day(CDate(locDtSalarioAte))
                    If locUltimoDiaMes = 31 And glbSnapShot![InAjusteMes30Dias].Value = True Then
                        locUltimoDiaMes = 30
                    End If
                End If
                locHrsDiaEscala = glbSnapShot![nrHorasDia].Value
            End If
            glbSnapShot.Close()
        End If

        ' Clears the loc state so the merge below starts from zero.
        locGeraHistoricoSalarial = 0
        loccdMotivoReajuste = 0

        locTpPagto = ""
        locDiasMes = 0
        locVlSalarioFixo = 0
        locVlCotacaoFixo = 0
        locDtFixoDe = ""
        locDtFixoAte = ""
        locDiasSlrFixo = 0

        locVlSalarioFaixa = 0
        locVlCotacaoFaixa = 0
        locDtFaixaDe = ""
        locDtFaixaAte = ""
        locDiasSlrFaixa = 0

        ' A zero day count in a ret slot means that slot is still empty, which is what the merge
        ' loop further down tests.
        retTpPagto = ""
        retDiasMes = 0
        retDiasSlrFixo = 0
        retDiasSlrFaixa = 0
        retSlrFixo = 0
        retSlrFaixa = 0
        glbSlrFixoFaixaMes = 0
        retSlrFixoFaixaMes = 0

        ' Without hours per day no rate can be derived, so the routine returns with the cleared
        ' values.
        If locHrsDiaEscala = 0 Then
            Exit Sub
        End If

        locInFuncao = parInFuncao

        ' PSimulado = 1 reads the non-simulated history (inSimulado = 0). Any other value selects
        ' history rows with that inSimulado value.
        If PSimulado = 1 Then
            wSlrSimulado = -1
            locSlrSimulado = 0
        Else
            locSlrSimulado = PSimulado
        End If

        ' Runs at most twice. When a non-zero inSimulado finds nothing, it retries with inSimulado
        ' = 0; an empty result with 0 ends the routine.
        Do While True

            If locInFuncao = 0 Then

                ' Comparing fixed-width yyyy/mm strings orders months correctly. For the current
                ' or a later month, the history must match the cargo, level and function now
                ' recorded in Funcionario; for earlier months, any history row of the contract
                ' qualifies.
                If VB6Methods.Format6(locDtSalarioAte, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then

                    glbSQL = "SELECT top 1"
                    glbSQL = glbSQL & " HistoricoSalarial.CdMatricula,"
                    glbSQL = glbSQL & "HistoricoSalarial.SqContrato,"
                    glbSQL = glbSQL & "HistoricoSalarial.CdCargo,"
                    glbSQL = glbSQL & "HistoricoSalarial.nrNivelCargo,"
                    glbSQL = glbSQL & "HistoricoSalarial.cdFuncaoCargo,"
                    glbSQL = glbSQL & "HistoricoSalarial.DtHistorico,"
                    glbSQL = glbSQL & "HistoricoSalarial.inSimulado,"
                    glbSQL = glbSQL & "HistoricoSalarial.CdMotivo,"
                    glbSQL = glbSQL & " HistoricoSalarial.inMovtoFuncao,"
                    glbSQL = glbSQL & "HistoricoSalarial.TpPagamento,"
                    glbSQL = glbSQL & "HistoricoSalarial.VlSalarioFaixa,"
                    glbSQL = glbSQL & "HistoricoSalarial.VlSalario,"
                    glbSQL = glbSQL & "HistoricoSalarial.dtFinalValidadeSalario,"
                    glbSQL = glbSQL & "HistoricoSalarial.dtInicioValidadeSalario,"
                    glbSQL = glbSQL & "HistoricoSalarial.dtValidade,"
                    glbSQL = glbSQL & " HistoricoSalarial.dtFinalValidade,"
                    glbSQL = glbSQL & "HistoricoSalarial.cdIndicadorSalarioFixo,"
                    glbSQL = glbSQL & "HistoricoSalarial.cdIndicadorSalarioFaixa,"
                    glbSQL = glbSQL & "HistoricoSalarial.vlCotacaoIndicadorFixo,"
                    glbSQL = glbSQL & "HistoricoSalarial.vlCotacaoIndicadorFaixa,"
                    glbSQL = glbSQL & "HistoricoSalarial.cdEstruturaSalarial,"
                    glbSQL = glbSQL & "HistoricoSalarial.cdGrupoFaixaSalarial,"
                    glbSQL = glbSQL & " HistoricoSalarial.dtGravacao,"
                    glbSQL = glbSQL & "HistoricoSalarial.nrHorasSalarioFaixa,"
                    glbSQL = glbSQL & "HistoricoSalarial.nrSequenciaFaixa"
                    glbSQL = glbSQL & " FROM Funcionario, HistoricoSalarial"
                    glbSQL = glbSQL & " Where (Funcionario.cdMatricula =" & parMatricula & " and Funcionario.sqContrato = " & parContrato & ")"
                    glbSQL = glbSQL & " and (HistoricoSalarial.cdMatricula = Funcionario.cdMatricula "
                    glbSQL = glbSQL & "  and HistoricoSalarial.sqContrato = Funcionario.sqContrato"
                    glbSQL = glbSQL & "  and HistoricoSalarial.inMovtoFuncao = " & CStr(locInFuncao)
                    glbSQL = glbSQL & "  and HistoricoSalarial.inSimulado =" & CStr(locSlrSimulado)
                    glbSQL = glbSQL & "  and HistoricoSalarial.cdCargo = Funcionario.cdCargo"
                    glbSQL = glbSQL & "  and HistoricoSalarial.nrNivelCargo = Funcionario.nrNivelCargo"
                    glbSQL = glbSQL & "  and HistoricoSalarial.cdFuncaoCargo = Funcionario.cdFuncaoCargo)"

                Else

                    glbSQL = "SELECT top 1 HistoricoSalarial.* FROM HistoricoSalarial"
                    glbSQL = glbSQL & " Where (HistoricoSalarial.cdMatricula =" & parMatricula
                    glbSQL = glbSQL & " and HistoricoSalarial.sqContrato = " & parContrato
                    glbSQL = glbSQL & " and HistoricoSalarial.inMovtoFuncao = " & CStr(locInFuncao)
                    glbSQL = glbSQL & " and HistoricoSalarial.inSimulado =" & CStr(locSlrSimulado) & ")"

                End If

                ' Apenas 1 registro do historico p/ definir 
                If wSlrSimulado Then
                    ' With PSimulado = 1, records up to the requested month's end count; otherwise
                    ' the cut-off is the last day of glbDtRef's month.
                    glbSQL = glbSQL & " and (HistoricoSalarial.dtHistorico <= #" & VB6Methods.Format6(locDtSalarioAte, "mm/dd/yyyy", 0, 0) & "#)"

                Else
                    glbSQL = glbSQL & " and (HistoricoSalarial.dtHistorico <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
                End If


                ' A record applies when its salary validity start, or else its validity date, is
                ' on or before the month's last day.
                glbSQL = glbSQL & " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario <= #" & VB6Methods.Format6(locDtSalarioAte, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade <= #" & VB6Methods.Format6(locDtSalarioAte, "mm/dd/yyyy", 0, 0) & "#))"
            Else

                ' Each movement overlapping the month (starting on or before its last day and
                ' ending on or after its first day) is joined to history rows for the same
                ' function, level and function-in-cargo. Several rows can therefore come back.
                glbSQL = "SELECT HistoricoSalarial.*, MovimentoFuncao.dtInicio as dtMvtoSlrDe, MovimentoFuncao.dtFim as dtMvtoSlrAte FROM MovimentoFuncao, HistoricoSalarial"
                glbSQL = glbSQL & " WHERE ((MovimentoFuncao.cdMatricula =" & parMatricula & " and MovimentoFuncao.sqContrato =" & parContrato & ")"
                glbSQL = glbSQL & "    and (MovimentoFuncao.dtInicio <= #" & VB6Methods.Format6(locDtSalarioAte, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "    and (MovimentoFuncao.dtFim >= #" & VB6Methods.Format6(locDtSalarioDe, "mm/dd/yyyy", 0, 0) & "#))"

                glbSQL = glbSQL & " and (HistoricoSalarial.cdMatricula = MovimentoFuncao.cdMatricula "
                glbSQL = glbSQL & "  and HistoricoSalarial.sqContrato = MovimentoFuncao.sqContrato"
                glbSQL = glbSQL & "  and HistoricoSalarial.inMovtoFuncao = " & CStr(locInFuncao)
                glbSQL = glbSQL & "  and HistoricoSalarial.inSimulado =" & CStr(locSlrSimulado)
                glbSQL = glbSQL & "  and HistoricoSalarial.cdCargo = MovimentoFuncao.cdFuncao"
                glbSQL = glbSQL & "  and HistoricoSalarial.nrNivelCargo = MovimentoFuncao.nrNivelCargo"
                glbSQL = glbSQL & "  and HistoricoSalarial.cdFuncaoCargo = MovimentoFuncao.cdFuncaoCargo)"


                ' Keeps history records dated from the movement's start month up to its end date,
                ' with years and months compared as concatenated text.
                glbSQL = glbSQL & " and ((cstr(Year(HistoricoSalarial.dtHistorico)) + cstr(Month(HistoricoSalarial.dtHistorico))) >= (cstr(Year(MovimentoFuncao.dtInicio)) + cstr(Month(MovimentoFuncao.dtInicio)))"
                glbSQL = glbSQL & "  and HistoricoSalarial.dtHistorico <= MovimentoFuncao.dtFim)"

                glbSQL = glbSQL & " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario <= #" & VB6Methods.Format6(locDtSalarioAte, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade <= #" & VB6Methods.Format6(locDtSalarioAte, "mm/dd/yyyy", 0, 0) & "#))"

            End If

            ' Only rows with a fixed salary, or with a band salary that has a salary structure and
            ' a band group, are usable.
            glbSQL = glbSQL & " and (HistoricoSalarial.VlSalario > 0"
            glbSQL = glbSQL & "  or (HistoricoSalarial.VlSalarioFaixa > 0 And HistoricoSalarial.cdEstruturaSalarial > 0 And HistoricoSalarial.cdGrupoFaixaSalarial > 0))"

            ' Most recently recorded rows come first; where TOP 1 is used, only the latest
            ' recorded qualifying row is read.
            glbSQL = glbSQL & " ORDER BY HistoricoSalarial.dtGravacao Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpHistoricoSlr) Then
                Exit Sub
            End If
            ' When rows were found, the recordset stays open for the loop below.
            If snpHistoricoSlr.EOF Then
                If locSlrSimulado = 0 Then
                    snpHistoricoSlr.Close()
                    Exit Sub
                Else
                    locSlrSimulado = 0
                    snpHistoricoSlr.Close()
                End If
            Else
                Exit Do
            End If
        Loop

        wAuxDtHistoricoFuncao = ""

        ' Walks the rows newest-recorded first; only the first rows that bring days into an empty
        ' slot are kept.
        Do While Not snpHistoricoSlr.EOF

            If locInFuncao Then

                ' A row whose movement start equals that of the previously used row is skipped, so
                ' a run of rows from one movement contributes only its newest recorded row.
                If VB6Methods.Format6(wAuxDtHistoricoFuncao, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(snpHistoricoSlr![dtMvtoSlrDe].Value, "yyyy/mm/dd", 0, 0) Then
                    GoTo proximohistoricofuncao
                End If

                wAuxDtHistoricoFuncao = snpHistoricoSlr![dtMvtoSlrDe].Value
                wAuxDtHistoricoFuncaoFim = snpHistoricoSlr![dtMvtoSlrAte].Value

            End If

            ' Results are read back from the module-level loc fields right after this call.
            BuscaSalarioDeAteFD(PHrsMvtoVerba2100, 0)

            ' The first usable row fills both slots and sets the pay type and days in month. Later
            ' rows only fill a slot that is still empty, taking the row's fixed part when it has
            ' fixed days and its band part otherwise; once both slots hold days, further rows
            ' change nothing. The fixed slot can thus carry a band salary.
            If retDiasSlrFixo = 0 And retDiasSlrFaixa = 0 Then

                retDiasMes = locDiasMes
                retTpPagto = locTpPagto

                retDiasSlrFixo = locDiasSlrFixo
                retSlrFaixa = locVlSalarioFaixa
                retDiasSlrFaixa = locDiasSlrFaixa
                retSlrFixo = locVlSalarioFixo

            ElseIf retDiasSlrFixo = 0 Then
                If locDiasSlrFixo > 0 Then
                    retDiasSlrFixo = locDiasSlrFixo
                    retSlrFixo = locVlSalarioFixo
                Else
                    retDiasSlrFixo = locDiasSlrFaixa
                    retSlrFixo = locVlSalarioFaixa
                End If
            ElseIf retDiasSlrFaixa = 0 Then
                If locDiasSlrFixo > 0 Then
                    retDiasSlrFaixa = locDiasSlrFixo
                    retSlrFaixa = locVlSalarioFixo
                Else
                    retDiasSlrFaixa = locDiasSlrFaixa
                    retSlrFaixa = locVlSalarioFaixa
                End If

            End If
proximohistoricofuncao:

            snpHistoricoSlr.MoveNext()

        Loop

        snpHistoricoSlr.Close()

        If locInFuncao = 0 Then
            ' A validity start after the month's first day means the salary found covers only part
            ' of the month. The salary in force before that day is then looked up for the
            ' remaining days.
            If VB6Methods.Format6(locDtValidadeDe, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locDtSalarioDe, "yyyy/mm/dd", 0, 0) Then

                glbSQL = "SELECT top 1 HistoricoSalarial.* FROM HistoricoSalarial"
                glbSQL = glbSQL & " Where (HistoricoSalarial.cdMatricula =" & parMatricula
                glbSQL = glbSQL & " and HistoricoSalarial.sqContrato = " & parContrato
                glbSQL = glbSQL & " and HistoricoSalarial.inMovtoFuncao = " & CStr(locInFuncao)
                glbSQL = glbSQL & " and HistoricoSalarial.inSimulado =" & CStr(locSlrSimulado) & ")"
                ' Same filters as the main query, except the validity must fall strictly before
                ' the month's first day.
                glbSQL = glbSQL & " and (HistoricoSalarial.dtHistorico <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario < #" & VB6Methods.Format6(locDtSalarioDe, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade < #" & VB6Methods.Format6(locDtSalarioDe, "mm/dd/yyyy", 0, 0) & "#))"
                glbSQL = glbSQL & " ORDER BY HistoricoSalarial.dtGravacao Desc"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpHistoricoSlr) Then
                    Exit Sub
                End If

                ' With no earlier salary, each filled slot is stretched to the whole month,
                ' locUltimoDiaMes days.
                If snpHistoricoSlr.EOF Then
                    If retDiasSlrFixo > 0 Then
                        retDiasSlrFixo = locUltimoDiaMes
                    End If
                    If retDiasSlrFaixa > 0 Then
                        retDiasSlrFaixa = locUltimoDiaMes
                    End If
                Else
                    ' Subtracting the days already assigned leaves the earlier salary's share. If
                    ' loc holds 30 fixed days and the fixed slot holds 20, the remaining 10 days
                    ' and the loc fixed value go into the empty band slot.
                    BuscaSalarioDeAteFD(PHrsMvtoVerba2100, -1)
                    locDiasSlrFixo = locDiasSlrFixo - retDiasSlrFixo
                    locDiasSlrFaixa = locDiasSlrFaixa - retDiasSlrFaixa
                    If retDiasSlrFixo = 0 Then
                        If locDiasSlrFixo > 0 Then
                            retDiasSlrFixo = locDiasSlrFixo
                            retSlrFixo = locVlSalarioFixo
                        Else
                            retDiasSlrFixo = locDiasSlrFaixa
                            retSlrFixo = locVlSalarioFaixa
                        End If
                    ElseIf retDiasSlrFaixa = 0 Then
                        If locDiasSlrFixo > 0 Then
                            retDiasSlrFaixa = locDiasSlrFixo
                            retSlrFaixa = locVlSalarioFixo
                        Else
                            retDiasSlrFaixa = locDiasSlrFaixa
                            retSlrFaixa = locVlSalarioFaixa
                        End If
                    End If
                End If
            End If
        End If

        ' Total days covered by both slots.
        retDiasValidade = retDiasSlrFixo + retDiasSlrFaixa

        ' Two slots are prorated by their days over retDiasMes: 3000 for 20 of 30 days plus 2400
        ' for 10 days gives 2000 + 800 = 2800. A single slot is taken as the monthly value.
        If retDiasSlrFixo > 0 And retDiasSlrFaixa > 0 Then
            retSlrFixoFaixaMes = ((retSlrFixo / retDiasMes) * retDiasSlrFixo) + ((retSlrFaixa / retDiasMes) * retDiasSlrFaixa)
        ElseIf retDiasSlrFixo > 0 Then
            retSlrFixoFaixaMes = retSlrFixo
        Else
            retSlrFixoFaixaMes = retSlrFaixa
        End If

        ' With a comma as the decimal separator, this truncates to two decimals without rounding.
        ' 1234.5678 formats as 1.234,5678, the text up to two places after the comma is 1.234,56,
        ' and that converts back to 1234.56.
        retSlrFixoFaixaMes = Mid$(VB6Methods.Format6(retSlrFixoFaixaMes, "#,##0.0000", 0, 0), 1, InStr(VB6Methods.Format6(retSlrFixoFaixaMes, "#,##0.0000", 0, 0), ",") + 2)
        ' The global keeps the monthly figure; only the slot values are turned into rates below.
        glbSlrFixoFaixaMes = retSlrFixoFaixaMes

        ' Pay type M keeps monthly values. D gives a daily rate by dividing by the month's hours
        ' and multiplying by the hours per day, e.g. 2200 / 220 * 8 = 80. Any other non-empty type
        ' gives an hourly rate, e.g. 2200 / 220 = 10. PHrsMvtoVerba2100 replaces locHrsMesEscala
        ' as the month's hours when it is positive.
        If retTpPagto = "M" Then
        ElseIf retTpPagto = "D" Then
            If PHrsMvtoVerba2100 > 0 Then
                retSlrFaixa = retSlrFaixa / PHrsMvtoVerba2100 * locHrsDiaEscala
                retSlrFixo = retSlrFixo / PHrsMvtoVerba2100 * locHrsDiaEscala

            Else
                retSlrFaixa = retSlrFaixa / locHrsMesEscala * locHrsDiaEscala
                retSlrFixo = retSlrFixo / locHrsMesEscala * locHrsDiaEscala
            End If
        ElseIf retTpPagto <> "" Then
            If PHrsMvtoVerba2100 > 0 Then
                retSlrFaixa = retSlrFaixa / PHrsMvtoVerba2100
                retSlrFixo = retSlrFixo / PHrsMvtoVerba2100
            Else
                retSlrFaixa = retSlrFaixa / locHrsMesEscala
                retSlrFixo = retSlrFixo / locHrsMesEscala
            End If

        End If

        ' The returned rates get the same two-decimal truncation as the monthly figure.
        retSlrFaixa = Mid$(VB6Methods.Format6(retSlrFaixa, "#,##0.0000", 0, 0), 1, InStr(VB6Methods.Format6(retSlrFaixa, "#,##0.0000", 0, 0), ",") + 2)
        retSlrFixo = Mid$(VB6Methods.Format6(retSlrFixo, "#,##0.0000", 0, 0), 1, InStr(VB6Methods.Format6(retSlrFixo, "#,##0.0000", 0, 0), ",") + 2)

    End Sub

End Module
