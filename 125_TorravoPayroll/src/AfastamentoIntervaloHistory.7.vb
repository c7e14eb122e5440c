' Rebuilds the breakdown of employee absences in HistoricoAfastamentoIntervalo from the raw
' absence records in HistoricoAfastamento. SIS_AtualizaHistoricoAfastamentoIntervalos walks each
' employee/contract pair that has recently recorded absences. For each pair it replays every
' absence through SIS_GravaHistoricoAfastamentoIntervalos, calls
' SIS_RefazHistoricoAfastamentoIntervalo to recompute all interval rows, and clears two date
' fields on Funcionario. SIS_RefazHistoricoAfastamentoIntervalo splits each absence across the day
' brackets configured for its reason. Unfilled bracket days carry over to a later absence with the
' same reason and CID when it starts within the reason's recurrence window. All SQL is built in
' the shared glbSQL string and run through supCreateRecordset, and results are read from shared
' recordsets that these methods do not declare.
Imports SULibrary
Imports VBLibrary

Partial Module AfastamentoIntervaloHistory

    ''' <summary>
    ''' Batch pass over the pairs returned by the query below. For each pair it deletes the interval
    ''' rows, replays the history rows, rebuilds the intervals for all reasons and clears the
    ''' Funcionario fields, in that order. Any failed statement ends the whole pass at once.
    ''' </summary>
    Public Sub SIS_AtualizaHistoricoAfastamentoIntervalos()
        Dim I As Short

        ' Only pairs with at least one history row whose dtGravacao is on or after the literal
        ' cutoff are processed. DISTINCT makes each pair appear once even when it has several
        ' absences.
        glbSQL = "Select distinct cdMatricula, sqContrato from HistoricoAfastamento"
        glbSQL = glbSQL & " where dtGravacao >= #08/01/2010#"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
            ' The progress display is created once for the whole pass and destroyed only after the
            ' loop ends normally.
            InstanciaProgressoCria("", 1, False, "Atualizando Base de Dados", "", " ", " ", False)

            Do While Not snpWork.EOF
                I = I + 1
                InstanciaProgressoAtualiza("Aguarde... ", "Atualizando Base de Dados ", CStr(I) & " de " & CStr(snpWork.RecordCount), "", 0)

                ' Clears this pair's interval rows for every reason before the history is
                ' replayed.
                glbSQL = "Delete * from HistoricoAfastamentoIntervalo"
                glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpWork("Sqcontrato").Value

                ' A failed delete, select or update returns from the Sub at once, so the remaining
                ' pairs in snpWork are not processed.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "Select * from HistoricoAfastamento"
                glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpWork("Sqcontrato").Value

                ' Reads every history row of the pair, not only the recent ones, into the shared
                ' snpWork1 so each absence is replayed with its dates and reason.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork1) Then
                    Exit Sub
                End If

                Do While Not snpWork1.EOF
                    SIS_GravaHistoricoAfastamentoIntervalos(snpWork1("cdMatricula").Value, snpWork1("Sqcontrato").Value, snpWork1("dtInicioAfastamento").Value, snpWork1("dtFimAfastamento").Value, snpWork1("cdMotivoAfastamento").Value)
                    snpWork1.MoveNext()
                Loop

                ' Closes the same snpWork1 cursor opened above, reached through modComum, so the
                ' next pair reopens it fresh.
                modComum.snpWork1.Close()

                ' Motivo 0 turns off the reason filter, so this call deletes and recomputes every
                ' interval row of the pair from all its history rows. Its Boolean result is not
                ' checked before the update below.
                SIS_RefazHistoricoAfastamentoIntervalo(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, 0)

                'Atualiza o campo Data de Ultimo Ferias do 13º na Ficha do Funcionário para que seja lancado
                glbSQL = "UpDate Funcionario Set"
                ' Both dtAltFer13s and dtAltFxaTpo are set to null, only for this employee and
                ' contract.
                glbSQL = glbSQL & "  dtAltFer13s = null"
                glbSQL = glbSQL & ", dtAltFxaTpo = null"
                glbSQL = glbSQL & " Where (cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & "    and sqContrato =" & snpWork("Sqcontrato").Value & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                snpWork.MoveNext()
            Loop

            snpWork.Close()

            InstanciaProgressoDestroi()
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the interval rows of one employee/contract, limited to one reason when
    ''' PcdMotivoAfastamento &gt; 0. It loads the bracket table and the absences into arrays,
    ''' deletes the old rows, assigns each absence's days to consecutive brackets in memory, then
    ''' inserts the result. Returns False if any query or insert fails.
    ''' </summary>
    Public Function SIS_RefazHistoricoAfastamentoIntervalo(ByVal PcdMatricula As Double, ByVal pSqContrato As Short, ByVal PcdMotivoAfastamento As Short) As Boolean
        Dim s As Short
        Dim ti As Short
        ' Sequence number of the bracket the next days go into, matched against
        ' regMotivo().sqIntervalo.
        Dim WsSQ_Intervalo As Short
        ' Last end date of the current reason/CID group plus its recurrence days. An absence
        ' starting on or before it counts as a recurrence.
        Dim WsDT_Ant As String
        ' Start date for the next interval row. The string "0" marks it as unset, so the absence
        ' start is used instead.
        Dim WsDT_Atu As String
        Dim VarDia As Integer
        ' Bracket sequence left partly filled, or next to use, by the previous absence. A
        ' recurrence resumes it and then resets it to 0.
        Dim WsSQGRAVADO As Short
        ' Days still free in the partly filled bracket; 0 means no bracket is pending.
        Dim Ws_Dias_Int_Acumulado As Short
        Dim regAnterior As SIS_typHistoricoAfastamento
        Dim regHistorico() As SIS_typHistoricoAfastamento
        Dim regHistoricoIntervalo() As SIS_typHistoricoAfastamentoIntervalo
        Dim regMotivo() As SIS_typMotivoAfastamento

        ' Each array starts with only slot 0, which stays unused, and rows are appended from index
        ' 1. All loops run 1 To UBound6, so an empty query leaves the bound at 0 and the loops do
        ' nothing.
        ReDim regHistorico(0)
        ReDim regHistoricoIntervalo(0)
        ReDim regMotivo(0)

        WsDT_Ant = ""
        WsDT_Atu = ""
        WsSQGRAVADO = 0
        Ws_Dias_Int_Acumulado = 0
        regAnterior.cdMotivoAfastamento = 0
        regAnterior.cdCID = ""
        SIS_RefazHistoricoAfastamentoIntervalo = True


        ' Loads the brackets of all reasons, sorted by reason then sqIntervalo. After one bracket
        ' is used up, the scan below relies on this order to find the next bracket further on in
        ' the array.
        glbSQL = "Select MA.cdAfastamento, MA.nrDiasReincidenciaAfast, MAI.sqIntervalo, MAI.nrDiasDe, MAI.nrDiasAte"
        glbSQL = glbSQL & " From MotivoAfastamento MA"
        glbSQL = glbSQL & " Inner Join MotivoAfastamentoIntervalo MAI ON (MAI.cdAfastamento = MA.cdAfastamento)"
        glbSQL = glbSQL & " Order By MA.cdAfastamento, MAI.sqIntervalo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            SIS_RefazHistoricoAfastamentoIntervalo = False
            Exit Function
        End If

        Do While Not glbSnapShot.EOF
            ReDim Preserve regMotivo(VB6ArrayMethods.UBound6(regMotivo, 1) + 1)
            regMotivo(VB6ArrayMethods.UBound6(regMotivo, 1)).cdAfastamento = glbSnapShot("cdAfastamento").Value
            regMotivo(VB6ArrayMethods.UBound6(regMotivo, 1)).nrDiasReincidenciaAfast = glbSnapShot("nrDiasReincidenciaAfast").Value
            regMotivo(VB6ArrayMethods.UBound6(regMotivo, 1)).sqIntervalo = glbSnapShot("sqIntervalo").Value
            regMotivo(VB6ArrayMethods.UBound6(regMotivo, 1)).NrDiasDe = glbSnapShot("NrDiasDe").Value
            regMotivo(VB6ArrayMethods.UBound6(regMotivo, 1)).NrDiasAte = glbSnapShot("NrDiasAte").Value
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        'Pega os afastamentos do funcionário em ordem de motivo e data
        glbSQL = "SELECT HistoricoAfastamento.*, MotivoAfastamento.nrDiasReincidenciaAfast"
        glbSQL = glbSQL & " FROM HistoricoAfastamento"
        glbSQL = glbSQL & " INNER JOIN MotivoAfastamento ON (MotivoAfastamento.cdAfastamento = HistoricoAfastamento.cdMotivoAfastamento)"
        glbSQL = glbSQL & " WHERE HistoricoAfastamento.cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND HistoricoAfastamento.sqContrato = " & pSqContrato
        ' With a reason code only that reason's absences are loaded, and the delete below uses the
        ' same filter, so rows for other reasons stay untouched.
        If Val(PcdMotivoAfastamento) > 0 Then
            glbSQL = glbSQL & " AND HistoricoAfastamento.cdMotivoAfastamento = " & PcdMotivoAfastamento
        End If
        ' Sorting by reason, CID and start date groups each reason/CID pair together in date
        ' order. The comparisons with regAnterior and WsDT_Ant depend on this.
        glbSQL = glbSQL & " ORDER BY HistoricoAfastamento.cdMotivoAfastamento, HistoricoAfastamento.cdCID, HistoricoAfastamento.dtInicioAfastamento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            SIS_RefazHistoricoAfastamentoIntervalo = False
            Exit Function
        End If

        Do While Not glbSnapShot.EOF
            ReDim Preserve regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1) + 1)
            regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1)).cdMatricula = glbSnapShot("cdMatricula").Value
            regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1)).Sqcontrato = glbSnapShot("Sqcontrato").Value
            regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1)).dtInicioAfastamento = glbSnapShot("dtInicioAfastamento").Value
            ' An open absence gets the string end date 31/12/2999, which gives it a very large day
            ' count and is written back as NULL by the insert at the end.
            regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1)).dtFimAfastamento = CStr(If(IsNull(glbSnapShot("dtFimAfastamento").Value), "31/12/2999", glbSnapShot("dtFimAfastamento").Value))
            regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1)).cdMotivoAfastamento = glbSnapShot("cdMotivoAfastamento").Value
            regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1)).cdCID = glbSnapShot("cdCID").Value
            regHistorico(VB6ArrayMethods.UBound6(regHistorico, 1)).nrDiasReincidenciaAfast = glbSnapShot("nrDiasReincidenciaAfast").Value
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        glbSQL = "DELETE * FROM HistoricoAfastamentoIntervalo"
        glbSQL = glbSQL & " WHERE cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & pSqContrato
        If Val(PcdMotivoAfastamento) > 0 Then
            glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.cdAfastamento = " & PcdMotivoAfastamento
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            SIS_RefazHistoricoAfastamentoIntervalo = False
            Exit Function
        End If

        WsSQ_Intervalo = 1
        For s = 1 To VB6ArrayMethods.UBound6(regHistorico, 1)

            ' A row continues the previous group only when reason and CID both match and the
            ' reason has recurrence days. Otherwise a new group starts at bracket 1.
            If (regHistorico(s).cdMotivoAfastamento = regAnterior.cdMotivoAfastamento And regHistorico(s).cdCID = regAnterior.cdCID) And (regHistorico(s).nrDiasReincidenciaAfast > 0) Then
                'Enquanto nao chegar uma data de início superior a data final do movimento anterior mais o tempo de reincidencia e esteja
                'dentro do mesmo afastamento.
                'Soma os dias de reincidencia a partir da data final do afastamento
                If VB6Methods.Format6(WsDT_Ant, "yyyymmdd", 0, 0) >= VB6Methods.Format6(regHistorico(s).dtInicioAfastamento, "yyyymmdd", 0, 0) Then
                    ' A recurrence resumes the bracket left pending by the previous absence, or
                    ' goes to bracket 2 when none is pending. WsDT_Atu is not reset, so a "0" left
                    ' by the last row makes the new interval start at this absence's start.
                    If WsSQGRAVADO > 0 Then
                        WsSQ_Intervalo = WsSQGRAVADO
                        WsSQGRAVADO = 0
                    Else
                        WsSQ_Intervalo = 2
                    End If
                    WsDT_Ant = VB6VariantMethods.DateAdd6("d", regHistorico(s).nrDiasReincidenciaAfast, regHistorico(s).dtFimAfastamento)
                Else
                    ' The gap is longer than the recurrence window, so counting starts again at
                    ' bracket 1 with nothing pending.
                    WsSQ_Intervalo = 1
                    Ws_Dias_Int_Acumulado = 0
                    WsDT_Atu = regHistorico(s).dtInicioAfastamento
                    WsDT_Ant = VB6VariantMethods.DateAdd6("d", regHistorico(s).nrDiasReincidenciaAfast, regHistorico(s).dtFimAfastamento)
                End If
            Else
                WsSQ_Intervalo = 1
                regAnterior.cdMotivoAfastamento = regHistorico(s).cdMotivoAfastamento
                regAnterior.cdCID = regHistorico(s).cdCID
                WsDT_Atu = regHistorico(s).dtInicioAfastamento
                'Soma os dias de reincidencia a partir da data final do afastamento
                WsDT_Ant = VB6VariantMethods.DateAdd6("d", regHistorico(s).nrDiasReincidenciaAfast, regHistorico(s).dtFimAfastamento)
                Ws_Dias_Int_Acumulado = 0
            End If

            'Calcula quantidade de dias do intervalo atual
            VarDia = VB6VariantMethods.DateDiff6("d", regHistorico(s).dtInicioAfastamento, regHistorico(s).dtFimAfastamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

            ' If a bracket still has free days from the previous absence and this absence is
            ' longer, those free days are filled first. Example: 5 days pending in bracket 1 and
            ' an 8-day absence give a bracket 1 row for the first 5 days, and the other 3 days go
            ' on to bracket 2.
            If (Ws_Dias_Int_Acumulado > 0 And VarDia > Ws_Dias_Int_Acumulado) Then
                'Grava intervalo anterior
                For ti = 1 To VB6ArrayMethods.UBound6(regMotivo, 1)
                    If (regMotivo(ti).cdAfastamento = regHistorico(s).cdMotivoAfastamento) AndAlso _
                        (regMotivo(ti).sqIntervalo = WsSQ_Intervalo) Then
                        ReDim Preserve regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1) + 1)
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).cdMatricula = regHistorico(s).cdMatricula
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).Sqcontrato = regHistorico(s).Sqcontrato
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtInicioAfastamento = regHistorico(s).dtInicioAfastamento
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).cdAfastamento = regHistorico(s).cdMotivoAfastamento
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).sqIntervalo = WsSQ_Intervalo
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).NrDiasDe = regMotivo(ti).NrDiasDe
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).NrDiasAte = regMotivo(ti).NrDiasAte
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtInicioIntervalo = regHistorico(s).dtInicioAfastamento
                        If (VarDia > Ws_Dias_Int_Acumulado) Then
                            WsDT_Atu = VB6VariantMethods.DateAdd6("d", Ws_Dias_Int_Acumulado, regHistorico(s).dtInicioAfastamento)
                        Else
                            WsDT_Atu = "0"
                        End If

                        ' The filled part ends at start + pending - 1, so 5 pending days from
                        ' 01/03 end on 05/03. The next row starts the day after.
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", (Ws_Dias_Int_Acumulado - 1), regHistorico(s).dtInicioAfastamento)

                        'Subtrai quantidade de dias do mov atual para prox interacao
                        VarDia = VarDia - Ws_Dias_Int_Acumulado
                        ' Pending state is cleared and the sequence moves on, so the scan below
                        ' places the remaining days in the next bracket.
                        WsSQGRAVADO = 0
                        Ws_Dias_Int_Acumulado = 0

                        WsSQ_Intervalo = WsSQ_Intervalo + 1
                        Exit For
                    End If
                Next
            End If

            ' Walks the brackets of this reason. After a bracket is used up in full, the loop
            ' keeps going and meets the next sequence further on, so one absence can produce
            ' several rows.
            For ti = 1 To VB6ArrayMethods.UBound6(regMotivo, 1)

                'Procura intervalo a ser gravado
                If (regMotivo(ti).cdAfastamento = regHistorico(s).cdMotivoAfastamento) AndAlso (regMotivo(ti).sqIntervalo = WsSQ_Intervalo) Then
                    'Grava e sai
                    ReDim Preserve regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1) + 1)
                    regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).cdMatricula = regHistorico(s).cdMatricula
                    regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).Sqcontrato = regHistorico(s).Sqcontrato
                    regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtInicioAfastamento = regHistorico(s).dtInicioAfastamento
                    regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).cdAfastamento = regHistorico(s).cdMotivoAfastamento
                    regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).sqIntervalo = WsSQ_Intervalo
                    regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).NrDiasDe = regMotivo(ti).NrDiasDe
                    regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).NrDiasAte = regMotivo(ti).NrDiasAte
                    ' WsDT_Atu holds a date only when an earlier step set where this row starts.
                    ' Otherwise the absence start is used and becomes the new position.
                    If VB6Methods.IsDate6(WsDT_Atu) Then
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtInicioIntervalo = WsDT_Atu
                    Else
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtInicioIntervalo = regHistorico(s).dtInicioAfastamento
                        WsDT_Atu = regHistorico(s).dtInicioAfastamento
                    End If

                    ' A bracket with NrDiasAte of 9999 or more has no upper limit and takes all
                    ' remaining days. WsSQGRAVADO keeps its number so a recurrence continues in
                    ' it.
                    If regMotivo(ti).NrDiasAte >= 9999 Then
                        'Intervalor com o nrdiasAte = 9999 e unico e deve ficar por ultimo tendo seu intervalo atribuido a todos os dias do
                        'Afastamento.
                        regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", VarDia - 1, WsDT_Atu)
                        WsDT_Atu = "0"
                        Ws_Dias_Int_Acumulado = 0 'Zera quantidade de dias acumulado
                        WsSQGRAVADO = regMotivo(ti).sqIntervalo
                        Exit For
                    Else
                        ' The remaining days fit inside this bracket's width (NrDiasAte - NrDiasDe
                        ' + 1). The row ends on the absence's last day, and the unused width stays
                        ' pending.
                        If VarDia < (regMotivo(ti).NrDiasAte - regMotivo(ti).NrDiasDe) + 1 Then
                            regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", VarDia - 1, WsDT_Atu)
                            WsDT_Atu = "0"
                            If (Ws_Dias_Int_Acumulado > 0) Then
                                ' When a partly filled bracket is resumed, its free count shrinks
                                ' by the days just used.
                                Ws_Dias_Int_Acumulado = Ws_Dias_Int_Acumulado - VarDia
                            Else
                                ' For a fresh bracket, free days are width minus days used. For
                                ' example, a bracket from 1 to 15 with a 10-day absence leaves 15
                                ' - 10 = 5 pending.
                                Ws_Dias_Int_Acumulado = ((regMotivo(ti).NrDiasAte - regMotivo(ti).NrDiasDe) + 1) - VarDia
                            End If

                            ' With no free days left the sequence advances and nothing is pending.
                            ' Otherwise this bracket's number is kept for a recurrence.
                            If Ws_Dias_Int_Acumulado = 0 Then
                                WsSQ_Intervalo = WsSQ_Intervalo + 1
                                WsSQGRAVADO = 0
                            Else
                                WsSQGRAVADO = regMotivo(ti).sqIntervalo
                            End If

                            Exit For
                        Else
                            ' The absence covers the whole bracket: the row ends width - 1 days
                            ' after its start, and the next row starts the day after. Example: a
                            ' 20-day absence with brackets 1-15 and 16-9999 puts days 1 to 15 in
                            ' bracket 1, leaving VarDia 5 for bracket 2.
                            regHistoricoIntervalo(VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", (regMotivo(ti).NrDiasAte - regMotivo(ti).NrDiasDe), WsDT_Atu)
                            WsDT_Atu = VB6VariantMethods.DateAdd6("d", (regMotivo(ti).NrDiasAte - regMotivo(ti).NrDiasDe) + 1, WsDT_Atu)
                            WsSQ_Intervalo = WsSQ_Intervalo + 1
                            WsSQGRAVADO = WsSQ_Intervalo
                            Ws_Dias_Int_Acumulado = 0
                            VarDia = VarDia - ((regMotivo(ti).NrDiasAte - regMotivo(ti).NrDiasDe) + 1)
                            ' The absence ended exactly at the bracket's end, so scanning stops,
                            ' and WsSQGRAVADO already points at the next bracket.
                            If VarDia = 0 Then
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' Writes each row built above in the order it was built. Nothing is inserted until every
        ' absence has been processed.
        For s = 1 To VB6ArrayMethods.UBound6(regHistoricoIntervalo, 1)
            glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
            glbSQL = glbSQL & "cdMatricula,"
            glbSQL = glbSQL & "sqContrato,"
            glbSQL = glbSQL & "dtInicioAfastamento,"
            glbSQL = glbSQL & "cdAfastamento,"
            glbSQL = glbSQL & "sqIntervalo,"
            glbSQL = glbSQL & "nrDiasDe,"
            glbSQL = glbSQL & "nrDiasAte,"
            glbSQL = glbSQL & "dtInicioIntervalo,"
            glbSQL = glbSQL & "dtFimIntervalo"
            glbSQL = glbSQL & ") VALUES ("

            glbSQL = glbSQL & regHistoricoIntervalo(s).cdMatricula
            glbSQL = glbSQL & "," & regHistoricoIntervalo(s).Sqcontrato
            ' Dates are sent as Jet #...# literals in mm/dd/yyyy, which Jet SQL reads month first.
            glbSQL = glbSQL & ",#" & VB6Methods.Format6(regHistoricoIntervalo(s).dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "," & regHistoricoIntervalo(s).cdAfastamento
            glbSQL = glbSQL & "," & regHistoricoIntervalo(s).sqIntervalo
            glbSQL = glbSQL & "," & regHistoricoIntervalo(s).NrDiasDe
            glbSQL = glbSQL & "," & regHistoricoIntervalo(s).NrDiasAte
            glbSQL = glbSQL & ",#" & VB6Methods.Format6(regHistoricoIntervalo(s).dtInicioIntervalo, "mm/dd/yyyy", 0, 0) & "#"
            ' The open-end sentinel from the load is stored as NULL instead of a date.
            If (regHistoricoIntervalo(s).dtFimIntervalo = "31/12/2999") Then
                glbSQL = glbSQL & ",NULL"
            Else
                glbSQL = glbSQL & ",#" & VB6Methods.Format6(regHistoricoIntervalo(s).dtFimIntervalo, "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL = glbSQL & ")"
            ' The first failed insert stops the loop and returns False. Rows inserted before it
            ' remain, and the old rows were already deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                SIS_RefazHistoricoAfastamentoIntervalo = False
                Exit For
            End If
        Next
    End Function

End Module
