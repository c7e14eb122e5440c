' Rebuilds the stored day-band history of one employee contract's absences, optionally for a
' single motive. It sets dated work-table names and runs a prerequisite routine, then reads the
' absences ordered by motive, CID and start date, deletes the matching rows in
' HistoricoAfastamentoIntervalo, and reloads ArrayMAI, the per-motive band table indexed by motive
' code. Each absence's inclusive day count is spread over the motive's bands, collected in
' ArrayHAI and inserted at the end. An absence starting within the recurrence window after the
' previous one of the same group keeps filling bands where that one stopped; otherwise ArrayMAI is
' reloaded and counting restarts.
Imports VBLibrary
Imports SULibrary

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Returns True only when every step succeeds; an empty motive argument of 0 rebuilds all
    ''' motives of the contract.
    ''' </summary>
    Public Function RebuildAbsenceIntervalHistory(PcdMatricula As Double, pSqContrato As Short, PcdMotivoAfastamento As Short) As Boolean
        Dim iContador As Short
        ' Despite its type and name, this holds the cdCID of the current group, not a date.
        Dim DtInicio As String
        ' End of the recurrence window: the last absence's end plus the motive's
        ' nrDiasReincidenciaAfast days.
        Dim DtFim As String

        ' Both names embed today's date in day-month-year form and are set here, ahead of the call
        ' below.
        glbTabelaWork1 = "WORK_" & Now.ToString("ddMMyyyy") & "_MOTIVOAFASTAMENTO_VIGENCIA"
        glbTabelaWork2 = "WORK_" & Now.ToString("ddMMyyyy") & "_MOTIVOAFASTAMENTOINTERVALO_VIGENCIA"

        ' Failing here exits before the return value is set to True, so the function returns
        ' False; errors raised inside this call are not caught by the handler below.
        If RefazHistoricoAfastamentoIntervalo_VIGENCIA_5160103() = False Then GoTo Final

        ' From here on, any runtime error returns False through ErrorHandler.
        On Error GoTo ErrorHandler

        ' Stays True unless a later step explicitly returns False.
        RebuildAbsenceIntervalHistory = True

        ' ArrayMAI is shared state reset here and filled by
        ' RefazHistoricoAfastamentoIntervalo_CarregaArray.
        ReDim ArrayMAI(0)

        Dim ArrayHAI() As typHistoricoAfastamentoIntervalo_Refaz
        ' Slot 0 is never written; rows start at index 1, which the insert loop relies on.
        ReDim ArrayHAI(0)

        ' Motive code of the current group; 0 means no group has started yet.
        Dim iDe As Short
        Dim strDtInicioIntervalo As String

        Dim bGravaEspelho As Boolean

        ' Days of the current absence still to be placed in bands.
        Dim iDiasDisponiveis As Integer
        ' Free capacity of the band being examined.
        Dim iDias As Integer

        iDe = 0
        DtInicio = ""
        DtFim = ""
        iDias = 0
        strDtInicioIntervalo = ""

        ' The CID column is '0' for motives that ignore CID, so ordering groups those absences by
        ' motive alone; an open absence gets the far-future end date, making its day count very
        ' large.
        glbSQL = "SELECT CASE WHEN MA.inConsideraCIDAfastamento = 0 THEN '0' ELSE HA.cdCID END as CID," &
                 " HA.cdMatricula, HA.sqContrato, HA.cdMotivoAfastamento, HA.dtInicioAfastamento, HA.cdCID, Coalesce(ha.dtfimafastamento, '12/31/2999', ha.dtfimafastamento) as dtFimAfastamento" &
                 " FROM HistoricoAfastamento HA" &
                 " INNER JOIN MotivoAfastamento MA ON (MA.cdAfastamento = HA.cdMotivoAfastamento)"
        glbSQL += " WHERE HA.cdMatricula = " & PcdMatricula
        glbSQL += " AND HA.sqContrato = " & pSqContrato
        ' Val of the motive code means 0 or negative widens the query to every motive.
        If Val(PcdMotivoAfastamento) > 0 Then glbSQL += " AND HA.cdMotivoAfastamento = " & PcdMotivoAfastamento
        glbSQL += " ORDER BY HA.cdMotivoAfastamento, CID, HA.dtInicioAfastamento"

        ' The loop below reads these rows through glbSnapShot.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma) Then
            Return False
        End If

        '''glbCHG04491 - Apaga dados considerando o parametro PcdMotivoAfastamento caso seja passado pelo chamador
        glbSQL = "DELETE * FROM HistoricoAfastamentoIntervalo"
        ' Old rows are deleted only after the select has succeeded, and in the same scope as the
        ' select, so only rows about to be rebuilt are removed.
        glbSQL += " WHERE cdMatricula = " & PcdMatricula
        glbSQL += " AND sqContrato = " & pSqContrato
        If Val(PcdMotivoAfastamento) > 0 Then glbSQL += " AND HistoricoAfastamentoIntervalo.cdAfastamento = " & PcdMotivoAfastamento
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taAction, glbPlataforma) Then
            Return False
        End If

        iDe = 0
        DtInicio = ""

        bGravaEspelho = True
        ' Loads the bands as of the global reference date so ArrayMAI is populated before the
        ' first row is indexed by its motive code.
        If RefazHistoricoAfastamentoIntervalo_CarregaArray(glbDtRef) = False Then GoTo ErrorHandler

        While glbSnapShot.EOF = False

            ' Ajusta a Data Inicial para as reincidencias
            If ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).inConsideraCIDAfastamento = True Then
                ' A null or empty CID never starts a new group, so such absences join the previous
                ' CID's count.
                If iDe <> glbSnapShot("cdMotivoAfastamento").Value Or (DtInicio <> glbSnapShot("cdCID").Value And Not IsNullOrEmpty(glbSnapShot("cdCID").Value)) Then
                    ' Computed from the current row, so a group's first row always falls inside
                    ' its own window unless the window is 0.
                    DtFim = VB6VariantMethods.DateAdd6("d", ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast, glbSnapShot("dtFimAfastamento").Value)
                    iDe = glbSnapShot("cdMotivoAfastamento").Value
                    DtInicio = glbSnapShot("cdCID").Value
                    iDias = 0
                    bGravaEspelho = True
                    ' Reloading as of the absence start resets the band allocations for the new
                    ' group.
                    If RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) = False Then GoTo ErrorHandler
                End If
            Else
                If iDe <> glbSnapShot("cdMotivoAfastamento").Value Then
                    DtFim = VB6VariantMethods.DateAdd6("d", ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast, glbSnapShot("dtFimAfastamento").Value)
                    iDe = glbSnapShot("cdMotivoAfastamento").Value
                    DtInicio = glbSnapShot("cdCID").Value
                    iDias = 0
                    bGravaEspelho = True
                    If RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) = False Then GoTo ErrorHandler
                End If
            End If

            ' Dates are compared as yyyymmdd text, which orders chronologically. Example: previous
            ' end 10 Jan with a 60-day window gives DtFim 11 Mar; a row starting 12 Mar restarts
            ' counting, one starting 1 Feb continues.
            If VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "yyyymmdd", 0, 0) > VB6Methods.Format6(DtFim, "yyyymmdd", 0, 0) Or ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast = 0 Then
                iDias = 0
                bGravaEspelho = True
                If RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) = False Then GoTo ErrorHandler
            Else
                'Somente guardar um array antigo para o reenvio de afastamento do SINE quando os dias do auxilio forem maiores que 90
                'LP 50240 - Alteração de vegencia 45 para 90
                If ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).inAuxilioDoencaINSS = True Then
                    ' Text comparison against a fixed yyyymmdd cutoff; only later absences take
                    ' this path.
                    If VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "yyyymmdd", 0, 0) > "20150617" Then
                        If bGravaEspelho = True Then
                            Dim ArrayIntervalo_old() As typMotivoAfastamento_Refaz
                            ReDim ArrayIntervalo_old(0)
                            ' Snapshot of the current allocations before the reload below replaces
                            ' them.
                            ArrayIntervalo_old = VB6Support.CloneArray6(ArrayMAI, False)

                            ' Reloads the band definitions valid at this absence's start date.
                            If RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) = False Then GoTo ErrorHandler

                            Dim contInter As Short
                            ' Allocations are carried over by band index only where the old
                            ' snapshot has that index; extra new bands keep the loaded values.
                            For contInter = 1 To VB6ArrayMethods.UBound6(ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1)
                                If contInter <= VB6ArrayMethods.UBound6(ArrayIntervalo_old(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1) Then
                                    ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(contInter).NrDiasAlocados = ArrayIntervalo_old(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(contInter).NrDiasAlocados
                                End If
                            Next
                        End If
                    End If
                End If
            End If

            ' Inclusive count: an absence from 3 to 5 March gives 2 + 1 = 3 days.
            iDiasDisponiveis = VB6VariantMethods.DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, glbSnapShot("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

            Dim qtdInterv As Short
            ' Start date for the next band slice; it advances as bands fill.
            strDtInicioIntervalo = glbSnapShot("dtInicioAfastamento").Value
            qtdInterv = VB6ArrayMethods.UBound6(ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1)

            For iContador = 1 To qtdInterv
                ' A row is appended for each band tried and removed again if the band is full or
                ' the next band already has days allocated, so days go after the furthest band
                ' already in use. Capacity example: band 16 to 90 with 20 allocated leaves 90 - 16
                ' + 1 - 20 = 55 days.
                ReDim Preserve ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1) + 1)

                ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).cdMatricula = glbSnapShot("cdMatricula").Value
                ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).Sqcontrato = glbSnapShot("Sqcontrato").Value
                ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioAfastamento = glbSnapShot("dtInicioAfastamento").Value
                ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).cdAfastamento = glbSnapShot("cdMotivoAfastamento").Value
                ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).sqIntervalo = iContador
                ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasDe = ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasDe
                ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte = ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAte

                'Calcula os dias disponiveis no intervalo corrente
                iDias = ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte - ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasDe + 1 - ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados

                'Verifica se o intervalo corrente está cheio.
                If iDias <= 0 Then
                    'CHG17706 29/01/2007
                    ReDim Preserve ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1) - 1)

                ElseIf iContador < VB6ArrayMethods.UBound6(ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1) AndAlso ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador + 1).NrDiasAlocados > 0 Then
                    'Move adicionalmente os subsequentes com muitos dias.
                    ReDim Preserve ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1) - 1)

                Else

                    'Esse afastamento nao preencheu os dia que resta no intervalo corrente,
                    'Verifica se sao os ultimos dias do ultimo intervalo da lista
                    If ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte >= 9999 Then

                        'Atualiza os dias alocados do intervalo
                        ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo = strDtInicioIntervalo
                        ' A band whose upper bound is 9999 or more is the open-ended last band and
                        ' takes all remaining days at once.
                        ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", iDiasDisponiveis - 1, ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo)
                        ' Very long absences set the allocation to 999 instead of adding the day
                        ' count.
                        If iDiasDisponiveis > 9999 Then
                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados = 999
                        Else
                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados += iDiasDisponiveis
                        End If
                        iDias = 0
                        Exit For
                    ElseIf iDias > 0 Then
                        ' With 55 free days, a 10-day absence from 1 March gives a row from 1 to
                        ' 10 March, adds 10 to the band and stops.
                        If iDiasDisponiveis <= iDias Then

                            ' Move todos os dias disponiveis para este intervalo
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo = strDtInicioIntervalo
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", iDiasDisponiveis - 1, ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo)

                            ' Atualiza contadores
                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados += iDiasDisponiveis
                            iDias = iDias - iDiasDisponiveis

                            Exit For
                        Else
                            ' Move apenas a qtde de dias conforme a qtde disponivel
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo = strDtInicioIntervalo
                            ' Otherwise the band is filled: with 55 free and 70 days, this row
                            ' covers 55 days and 15 move on to the next band.
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", iDias - 1, ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo)

                            ' Atualiza contadores
                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados += iDias
                            ' The next band's slice starts the day after this one ends.
                            strDtInicioIntervalo = VB6VariantMethods.DateAdd6("d", 1, ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtFimIntervalo)

                            'GLB56551 - Acerta o saldo de dias para o proximo periodo de afastamento
                            iDiasDisponiveis = iDiasDisponiveis - iDias

                            ' Atualiza contadores
                            iDias = 0
                        End If
                    Else
                        ' Move apenas a qtde de dias conforme a qtde de dias do proximo
                        ' instervalo intervalo. Verifica se excede a qtde de dias disponiveis
                        ' do afastamento

                        ' Verifica se a qtde de dias do afastamento excede o proximo
                        If iDiasDisponiveis <= ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte - ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasDe + 1 - ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados Then
                            ' Move todos os dias disponiveis para este intervalo
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo = strDtInicioIntervalo
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", iDiasDisponiveis - 1, ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo)

                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados += iDiasDisponiveis

                            ' Atualiza contadores
                            iDias = ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte - iDiasDisponiveis
                            Exit For
                        Else
                            ' Move apenas a qtde de dias conforme a qtde disponivel
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo = strDtInicioIntervalo
                            ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtFimIntervalo = VB6VariantMethods.DateAdd6("d", ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte, ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtInicioIntervalo)
                            strDtInicioIntervalo = VB6VariantMethods.DateAdd6("d", 1, ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).dtFimIntervalo)
                            ' Atualiza contadores

                            ' Bug do abono - 22/10/2010
                            iDiasDisponiveis = iDiasDisponiveis - (ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte - ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados)

                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(iContador).NrDiasAlocados += ArrayHAI(VB6ArrayMethods.UBound6(ArrayHAI, 1)).NrDiasAte

                            iDias = 0
                        End If
                    End If

                End If
            Next

            ' The window is refreshed from each row's own end, so recurrence is measured from the
            ' most recent absence, not the first of the group.
            DtFim = VB6VariantMethods.DateAdd6("d", ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast, glbSnapShot("dtFimAfastamento").Value)

            glbSnapShot.MoveNext()
        End While

        ' The snapshot is closed before the inserts run.
        glbSnapShot.Close()

        '''GLB54646 Grava afastamento
        For iContador = 1 To VB6ArrayMethods.UBound6(ArrayHAI, 1)
            glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
            glbSQL += "cdMatricula,"
            glbSQL += "sqContrato,"
            glbSQL += "dtInicioAfastamento,"
            glbSQL += "cdAfastamento,"
            glbSQL += "sqIntervalo,"
            glbSQL += "nrDiasDe,"
            glbSQL += "nrDiasAte,"
            glbSQL += "dtInicioIntervalo,"
            glbSQL += "dtFimIntervalo"
            glbSQL += ") VALUES ("
            glbSQL &= ArrayHAI(iContador).cdMatricula
            glbSQL += "," & ArrayHAI(iContador).Sqcontrato
            ' Dates are written as #mm/dd/yyyy# literals regardless of how they are held in the
            ' array.
            glbSQL += ",#" & VB6Methods.Format6(ArrayHAI(iContador).dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL += "," & ArrayHAI(iContador).cdAfastamento
            glbSQL += "," & ArrayHAI(iContador).sqIntervalo
            glbSQL += "," & ArrayHAI(iContador).NrDiasDe
            glbSQL += "," & ArrayHAI(iContador).NrDiasAte
            glbSQL += ",#" & VB6Methods.Format6(ArrayHAI(iContador).dtInicioIntervalo, "mm/dd/yyyy", 0, 0) & "#"
            ' Se a data fim for 31/12/2999, grava valor NULL
            ' Caso contrario, formata como data
            If ArrayHAI(iContador).dtFimIntervalo = "31/12/2999" Then
                ' This end value arises from an open absence, whose far-future end makes its final
                ' slice end exactly on that date.
                glbSQL += ",NULL"
            Else
                glbSQL += ",#" & VB6Methods.Format6(ArrayHAI(iContador).dtFimIntervalo, "mm/dd/yyyy", 0, 0) & "#"
            End If

            glbSQL += ")"

            ' The first failing insert stops the loop and returns False.
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taAction, glbPlataforma) Then
                Return False
            End If
        Next

' Reached with True after a normal run, or with the default False when the prerequisite routine
' fails.
Final:
        Exit Function

' Runtime errors and failed band reloads land here and return False.
ErrorHandler:
        Return False

    End Function

End Module
