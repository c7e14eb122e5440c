' Builds and queries an in-memory evaluation calendar for one employee contract, then uses it to
' work out evaluation periods, absence counts and the stage-average rows stored in AV_Funcionario.
' CriaCalendarioAvaliacao must run first: it refills the shared ArrayCalendarioAvaliacao with a
' header in slot 0 and with dated entries for leaves, absences, function movements, cargo periods
' and past evaluations, each tagged by a Tipo code. ContaDiasEP, ContaDiasFaltas and
' ContaDiasFuncao walk dates one day at a time against that array. CriticaAvaliacao combines them
' with the contract-situation settings to return a pipe-delimited verdict. Database work goes
' through supCreateRecordset with the SQL text in the shared glbSQL, and calls that pass no
' recordset read their rows from the shared glbSnapShot.
Imports GP.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Public Module modAvaliacao
    ''' <summary>
    ''' Slot 0 holds the employee header: situação do contrato, cargo, admission date in DataInicio
    ''' and Tipo 0. Slots from 1 hold dated entries whose Tipo is 1 for leave intervals, 2 for
    ''' absences, 3 or 5 for function movements with or without inAvaliacao 'S', 4 for cargo periods
    ''' and 10 for evaluations; Tipo 0 also marks blanked entries. DataInicioValida and
    ''' DataFimValida are the ranges the day-counting functions test, and they can be narrower than
    ''' DataInicio and DataFim.
    ''' </summary>
    Public ArrayCalendarioAvaliacao() As typCalendarioAvaliacao

    ''' <summary>
    ''' Returns the date reached after counting parNroDias days from parDataInicio. Days inside
    ''' leave, absence or evaluated-function intervals (Tipo 1, 2, 3) are not counted and push the
    ''' end date past them. Example: start 01/03, parNroDias 3 and an absence valid 03/03 to 05/03.
    ''' Day 02/03 counts as 1, 03/03 jumps the date to 05/03 without counting, then 06/03 and 07/03
    ''' count, so 07/03 is returned. With parNroDias 0 the start date comes back unchanged.
    ''' </summary>
    Public Function ContaDiasEP(ByVal parDataInicio As Object, ByVal parCdCargo As Object, ByVal parNroDias As Short) As String
        Dim I As Short
        Dim X As Short
        Dim flag As Boolean
        Dim parDataFim As String
        Dim parDataInicioValida As String
        Dim parDataFimValida As String
        Dim TmpCdCargo As Short

        X = 0
        ' TmpCdCargo tracks the cargo currently in force, so only a change of cargo, not every day
        ' inside a cargo period, can restart the count.
        TmpCdCargo = CShort(parCdCargo)

        parDataFim = ""
        parDataInicioValida = ""
        parDataFimValida = ""

        parDataFim = parDataInicio

        ' X is the number of counted days; the loop can run more than parNroDias times because
        ' skipped days and count resets do not advance X.
        Do While X < parNroDias
            parDataFim = DateAdd6("d", 1, parDataFim)

            flag = True

            For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)

                ' Both bounds and the current day are formatted as yyyy/mm/dd so that the string
                ' comparisons below order dates chronologically.
                parDataInicioValida = Format6(ArrayCalendarioAvaliacao(I).DataInicioValida, "yyyy/mm/dd", 0, 0)
                parDataFimValida = Format6(ArrayCalendarioAvaliacao(I).DataFimValida, "yyyy/mm/dd", 0, 0)

                ' Entries are scanned in array order and the first Tipo 1, 2 or 3 entry covering
                ' the day wins; Exit For means later entries, including a Tipo 4 cargo change on
                ' that day, are not examined.
                If ArrayCalendarioAvaliacao(I).Tipo = 1 Or ArrayCalendarioAvaliacao(I).Tipo = 2 Or ArrayCalendarioAvaliacao(I).Tipo = 3 Then
                    If Format6(parDataFim, "yyyy/mm/dd", 0, 0) >= parDataInicioValida And Format6(parDataFim, "yyyy/mm/dd", 0, 0) <= parDataFimValida Then
                        ' Jumping to the end of the valid range makes the next DateAdd6 land on
                        ' the day after the interval, so the whole interval is skipped in one step
                        ' without being counted; an open leave valid to 31/12/2999 moves the date
                        ' there.
                        parDataFim = ArrayCalendarioAvaliacao(I).DataFimValida
                        flag = False
                        Exit For
                    End If
                End If

                If ArrayCalendarioAvaliacao(I).Tipo = 4 Then
                    ' A Tipo 4 cargo period matters only when it covers the day and carries a
                    ' cargo different from the one tracked; the tracked cargo is then switched so
                    ' the same period does not trigger again on its later days.
                    If Format6(parDataFim, "yyyy/mm/dd", 0, 0) >= parDataInicioValida And Format6(parDataFim, "yyyy/mm/dd", 0, 0) <= parDataFimValida And TmpCdCargo <> ArrayCalendarioAvaliacao(I).Cargo Then
                        TmpCdCargo = ArrayCalendarioAvaliacao(I).Cargo
                        ' A cargo change flagged inEnquadramento 'N' sets X to 0, and because the
                        ' day itself is still counted below, the change day becomes day 1 of a new
                        ' count; with any other flag the days already counted are kept.
                        If ArrayCalendarioAvaliacao(I).inEnquadramento = "N" Then
                            X = 0
                        End If
                    End If
                End If

            Next I

            ' flag is False only after a jump over a Tipo 1 to 3 interval, so only days outside
            ' those intervals advance the count.
            If flag Then
                X = X + 1
            End If
        Loop

        ContaDiasEP = parDataFim

    End Function

    ''' <summary>
    ''' Counts the days after parDataInicio up to and including pardataFim that fall inside the
    ''' valid range of any entry whose Tipo appears in parTipo, written as pipe-delimited codes such
    ''' as "|1|2|". Each day counts at most once even when several entries overlap it. Example:
    ''' start 01/03, end 05/03 and an absence valid 03/03 to 04/03: days 02/03 to 05/03 are examined
    ''' and 2 is returned. When the end is not after the start the result is 0.
    ''' </summary>
    Public Function ContaDiasFaltas(ByVal parDataInicio As Object, ByVal pardataFim As Object, ByVal parCdCargo As Object, ByVal parTipo As String) As Short
        Dim X As Short
        Dim I As Short
        Dim flag As Boolean
        Dim TmpCdCargo As Short
        Dim TmpDataDia As String
        Dim parDataInicioValida As String
        Dim parDataFimValida As String

        X = 0
        TmpCdCargo = CShort(parCdCargo)

        TmpDataDia = ""
        parDataInicioValida = ""
        parDataFimValida = ""

        TmpDataDia = parDataInicio

        ' The day is advanced before it is tested, so parDataInicio itself is never examined and
        ' the last day examined is pardataFim.
        Do While Format6(pardataFim, "yyyy/mm/dd", 0, 0) > Format6(TmpDataDia, "yyyy/mm/dd", 0, 0)
            TmpDataDia = DateAdd6("d", 1, TmpDataDia)

            flag = False

            For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)

                parDataInicioValida = Format6(ArrayCalendarioAvaliacao(I).DataInicioValida, "yyyy/mm/dd", 0, 0)
                parDataFimValida = Format6(ArrayCalendarioAvaliacao(I).DataFimValida, "yyyy/mm/dd", 0, 0)


                ' Wrapping the Tipo in pipes before searching makes "|1|" match only code 1 and
                ' never 10, so parTipo must begin and end with a pipe.
                If InStr(parTipo, "|" & ArrayCalendarioAvaliacao(I).Tipo & "|") > 0 Then
                    If Format6(TmpDataDia, "yyyy/mm/dd", 0, 0) >= parDataInicioValida And Format6(TmpDataDia, "yyyy/mm/dd", 0, 0) <= parDataFimValida Then
                        flag = True
                        Exit For
                    End If
                End If
            Next I

            If flag Then
                X = X + 1
            End If
        Loop

        ContaDiasFaltas = X

    End Function

    ''' <summary>
    ''' Accumulator for ContaDiasFuncao: the number of days attributed to one cargo/function pair,
    ''' where cdCargo receives a calendar entry's Cargo and cdFuncao its Funcao.
    ''' </summary>
    Friend Structure CargoFuncao
        Dim cdCargo As Short
        Dim cdFuncao As String
        Dim NrDias As Short
    End Structure

    ''' <summary>
    ''' Finds the cargo/function pair that covered the most days after parDataInicio up to and
    ''' including pardataFim and returns it as "cargo|function|days". Each day goes to the first
    ''' entry of a Tipo listed in parTipo that covers it; a day with no such entry goes to the first
    ''' Tipo 4 cargo period covering it. Example: 10 days under a listed movement and 20 further
    ''' days covered only by cargo period 7 give cargo 7 with 20 days. When no day is attributed the
    ''' result is parCdCargo, a single space and 0.
    ''' </summary>
    Public Function ContaDiasFuncao(ByVal parDataInicio As Object, ByVal pardataFim As Object, ByVal parCdCargo As Object, ByVal parTipo As String) As String
        Dim I As Short
        Dim K As Short
        Dim TmpCdCargo As Short
        Dim TmpcdFuncao As String
        Dim flag As Boolean
        Dim TmpDataDia As String
        Dim TmpDiasCargo As Short
        Dim prmDataInicio As String
        Dim prmDataFim As String
        Dim Arraycargo() As CargoFuncao
        Dim resposta As String

        TmpDiasCargo = 0
        TmpCdCargo = 0
        TmpcdFuncao = ""

        prmDataFim = ""
        prmDataInicio = ""
        TmpDataDia = ""

        TmpDataDia = parDataInicio

        ' Slot 0 of the accumulator is never used; pairs live from index 1, so UBound6 equals the
        ' number of pairs.
        ReDim Arraycargo(0)

        Do While Format6(pardataFim, "yyyy/mm/dd", 0, 0) > Format6(TmpDataDia, "yyyy/mm/dd", 0, 0)
            TmpDataDia = DateAdd6("d", 1, TmpDataDia)

            flag = False

            For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)

                prmDataInicio = Format6(ArrayCalendarioAvaliacao(I).DataInicioValida, "yyyy/mm/dd", 0, 0)
                prmDataFim = Format6(ArrayCalendarioAvaliacao(I).DataFimValida, "yyyy/mm/dd", 0, 0)

                If InStr(parTipo, "|" & ArrayCalendarioAvaliacao(I).Tipo & "|") > 0 Then
                    If Format6(TmpDataDia, "yyyy/mm/dd", 0, 0) >= prmDataInicio And Format6(TmpDataDia, "yyyy/mm/dd", 0, 0) <= prmDataFim Then

                        ' Linear search for an existing pair; when the loop runs to completion K
                        ' ends one past UBound6, which is how the test below recognises a new
                        ' pair.
                        For K = 1 To UBound6(Arraycargo, 1)
                            If Arraycargo(K).cdCargo = ArrayCalendarioAvaliacao(I).Cargo And Arraycargo(K).cdFuncao = ArrayCalendarioAvaliacao(I).Funcao Then
                                Exit For
                            End If
                        Next K

                        If K > UBound6(Arraycargo, 1) Then
                            ' ReDim Preserve grows the accumulator by one slot per new pair and
                            ' keeps the counts already gathered.
                            ReDim Preserve Arraycargo(UBound6(Arraycargo, 1) + 1)
                            Arraycargo(UBound6(Arraycargo, 1)).cdCargo = ArrayCalendarioAvaliacao(I).Cargo
                            Arraycargo(UBound6(Arraycargo, 1)).cdFuncao = ArrayCalendarioAvaliacao(I).Funcao
                            Arraycargo(UBound6(Arraycargo, 1)).NrDias = 1
                        Else
                            Arraycargo(K).NrDias += 1
                        End If

                        flag = True
                        Exit For
                    End If
                End If

            Next I

            ' Fallback for days not covered by a listed Tipo: the day is credited to the cargo
            ' period in force on it.
            If Not flag Then
                For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)

                    prmDataInicio = Format6(ArrayCalendarioAvaliacao(I).DataInicioValida, "yyyy/mm/dd", 0, 0)
                    prmDataFim = Format6(ArrayCalendarioAvaliacao(I).DataFimValida, "yyyy/mm/dd", 0, 0)

                    If ArrayCalendarioAvaliacao(I).Tipo = 4 Then
                        If Format6(TmpDataDia, "yyyy/mm/dd", 0, 0) >= prmDataInicio And Format6(TmpDataDia, "yyyy/mm/dd", 0, 0) <= prmDataFim Then

                            For K = 1 To UBound6(Arraycargo, 1)
                                If Arraycargo(K).cdCargo = ArrayCalendarioAvaliacao(I).Cargo And Arraycargo(K).cdFuncao = ArrayCalendarioAvaliacao(I).Funcao Then
                                    Exit For
                                End If
                            Next K

                            If K > UBound6(Arraycargo, 1) Then
                                ReDim Preserve Arraycargo(UBound6(Arraycargo, 1) + 1)
                                Arraycargo(UBound6(Arraycargo, 1)).cdCargo = ArrayCalendarioAvaliacao(I).Cargo
                                Arraycargo(UBound6(Arraycargo, 1)).cdFuncao = ArrayCalendarioAvaliacao(I).Funcao
                                Arraycargo(UBound6(Arraycargo, 1)).NrDias = 1
                                Exit For
                            Else
                                Arraycargo(K).NrDias += 1
                            End If


                            ' Reached after incrementing an existing pair; together with the Exit
                            ' For in the new-pair branch, each uncovered day is tallied against a
                            ' single cargo period.
                            Exit For
                        End If

                    End If
                Next I
            End If
        Loop

        TmpDiasCargo = 0
        TmpCdCargo = 0
        TmpcdFuncao = " "
        ' Strict greater-than keeps the earliest-added pair when two pairs have the same day
        ' count.
        For I = 1 To UBound6(Arraycargo, 1)
            If Arraycargo(I).NrDias > TmpDiasCargo Then
                TmpCdCargo = Arraycargo(I).cdCargo
                TmpcdFuncao = Arraycargo(I).cdFuncao
                TmpDiasCargo = Arraycargo(I).NrDias
            End If
        Next I

        ' A winning cargo of 0, or no pair at all, falls back to the caller's cargo.
        If TmpCdCargo = 0 Then
            TmpCdCargo = CShort(parCdCargo)
        End If

        resposta = CStr(TmpCdCargo) & "|" & TmpcdFuncao & "|" & CStr(TmpDiasCargo)

        ContaDiasFuncao = resposta


    End Function

    ''' <summary>
    ''' Rebuilds ArrayCalendarioAvaliacao for one matricula/contrato and must run before the
    ''' counting functions and CriticaAvaliacao. Sources are added in a fixed order: header, leaves,
    ''' absences, function movements, cargo periods, then evaluations; the clipping step needs the
    ''' function movements already loaded. If the leave, absence or function-movement query fails,
    ''' the routine exits and keeps only what was loaded so far. If the cargo-history query fails,
    ''' clipping and evaluations are skipped as well.
    ''' </summary>
    Public Sub CriaCalendarioAvaliacao(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short)
        Dim RESPONSE As Short
        Dim X As Short
        Dim W As Short
        Dim tmpdataInicio As String
        Dim tmpInEnquadramento As String
        Dim tmpcdCargo As Short
        Dim hstcontrato As DAORecordset

        tmpdataInicio = ""
        tmpInEnquadramento = ""

        ' ReDim without Preserve discards the calendar of any previous employee and leaves only
        ' the empty header slot.
        ReDim ArrayCalendarioAvaliacao(0)
        ' The header's Obs starts as "matricula / contrato", and the person's name is appended
        ' when the employee row is found.
        ArrayCalendarioAvaliacao(0).Obs = Trim(CStr(parCdMatricula)) & " / " & Trim(CStr(parSqContrato)) & "  "

        glbSQL = "Select nmPessoa, cdSituacaoContrato, cdCargo, dtAdmissao from Pessoa, Funcionario"
        glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " and (Funcionario.cdMatricula = " & CStr(parCdMatricula)
        glbSQL = glbSQL & " and Funcionario.sqContrato = " & CStr(parSqContrato) & ")"

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma)
        ' When the employee query fails or finds no row, the header keeps only Obs, so
        ' SituacaoContrato, Cargo and DataInicio stay at their defaults.
        If RESPONSE Then
            If Not glbSnapShot.EOF Then
                ArrayCalendarioAvaliacao(0).Obs &= glbSnapShot("nmPessoa").Value
                ArrayCalendarioAvaliacao(0).SituacaoContrato = glbSnapShot("cdSituacaoContrato").Value
                ArrayCalendarioAvaliacao(0).Cargo = glbSnapShot("cdCargo").Value
                ArrayCalendarioAvaliacao(0).DataInicio = glbSnapShot("dtAdmissao").Value
                ArrayCalendarioAvaliacao(0).Tipo = 0
            End If
        End If


        ' Only leave intervals whose motive interval is flagged inAvaliacao 'S' enter the
        ' calendar; the motive row is matched on cdAfastamento, sqIntervalo and nrDiasDe together.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* from HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & CStr(parCdMatricula)
        glbSQL = glbSQL & " and sqContrato = " & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"
        glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.sqIntervalo = MotivoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.nrDiasDe = MotivoAfastamentoIntervalo.nrDiasDe"
        glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.inAvaliacao = 'S'"

        glbSQL = glbSQL & " order by dtInicioIntervalo"

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, hstcontrato)
        If Not RESPONSE Then
            Exit Sub
        End If

        Do While Not hstcontrato.EOF
            ' Each record adds one slot at the end with ReDim Preserve, so entries keep the
            ' query's order within each source.
            ReDim Preserve ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1) + 1)
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 1
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicio = hstcontrato("dtInicioIntervalo").Value
            ' An open leave (null end date) is treated as running until 31/12/2999, so it covers
            ' every later day the counting functions can reach.
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFim = _
            If(IsNull(hstcontrato("dtFimIntervalo").Value), "31/12/2999", hstcontrato("dtFimIntervalo").Value)
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida = hstcontrato("dtInicioIntervalo").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida = _
            If(IsNull(hstcontrato("dtFimIntervalo").Value), "31/12/2999", hstcontrato("dtFimIntervalo").Value)
            ' Obs is display text: the leave code, its description looked up in MotivoAfastamento,
            ' and the inclusive length in days.
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Afastamento " & hstcontrato("cdAfastamento").Value & " - " & _
            modComum.BuscaDescricao("MotivoAfastamento", hstcontrato("cdAfastamento").Value, "cdAfastamento", "dsAfastamento", "")
            ' DateDiff6 gives the gap between the two dates, so 1 is added to make the length
            ' inclusive: 10/03 to 12/03 shows 3 dias.
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs += " ( " & _
            CStr(DateDiff6("d", ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida, ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) & " dias )"
            hstcontrato.MoveNext()
        Loop

        hstcontrato.Close()


        ' Only absences whose Ausencia code is flagged inAvaliacao 'S' are loaded, as Tipo 2
        ' entries.
        glbSQL = "Select MovimentoFrequencia.*, Ausencia.dsAusencia From MovimentoFrequencia, Ausencia "
        glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & CStr(parCdMatricula)
        glbSQL = glbSQL & " and MovimentoFrequencia.SqContrato =" & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL = glbSQL & " and inAvaliacao = 'S'"
        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, hstcontrato)
        If Not RESPONSE Then
            Exit Sub
        End If

        Do While Not hstcontrato.EOF
            ReDim Preserve ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1) + 1)
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 2
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicio = hstcontrato("dtInicio").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFim = hstcontrato("dtFim").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida = hstcontrato("dtInicio").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida = hstcontrato("dtFim").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Falta " & hstcontrato("CdAusencia").Value & " - " & hstcontrato("dsAusencia").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs += " ( " & _
            CStr(DateDiff6("d", ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida, ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) & " dias )"
            hstcontrato.MoveNext()
        Loop

        hstcontrato.Close()

        glbSQL = "Select * from MovimentoFuncao"
        glbSQL = glbSQL & " Where (cdMatricula = " & CStr(parCdMatricula)
        glbSQL = glbSQL & " and sqContrato = " & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " order by dtinicio"
        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, hstcontrato)
        If Not RESPONSE Then
            Exit Sub
        End If
        ' Every function movement is loaded. inAvaliacao 'S' gives Tipo 3, which the clipping step
        ' and ContaDiasEP treat as an interval to skip; any other value gives Tipo 5, which
        ' CriticaAvaliacao passes to ContaDiasFuncao.
        Do While Not hstcontrato.EOF
            ReDim Preserve ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1) + 1)
            If hstcontrato("inAvaliacao").Value = "S" Then
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 3
            Else
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 5
            End If
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicio = hstcontrato("dtInicio").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFim = hstcontrato("dtFim").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida = hstcontrato("dtInicio").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida = hstcontrato("dtFim").Value
            ' For these entries Cargo holds the movement's cdFuncao and Funcao holds its
            ' cdFuncaoCargo, the pair that ContaDiasFuncao tallies.
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Cargo = hstcontrato("cdFuncao").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Funcao = hstcontrato("cdFuncaoCargo").Value
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Movimento Contrato "
            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs += " ( " & _
            CStr(DateDiff6("d", ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida, ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) & " dias )"
            hstcontrato.MoveNext()
        Loop

        hstcontrato.Close()

        ' Cargo history is read in dtValidade order, limited to evolutions whose motive is flagged
        ' inAvaliacao 'S', so consecutive rows mark consecutive cargo periods.
        glbSQL = "SELECT * FROM HistoricoCargo, MotivoEvolucao "
        glbSQL = glbSQL & " WHERE (cdMatricula = " & CStr(parCdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and HistoricoCargo.cdMotivo = MotivoEvolucao.cdMotivo"
        glbSQL = glbSQL & " and MotivoEvolucao.inAvaliacao = 'S'"
        glbSQL = glbSQL & " ORDER BY dtValidade"
        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, hstcontrato)
        If RESPONSE Then

            ' Each cargo row closes the period opened by the row before it, which runs from the
            ' earlier dtValidade to the day before the current one. Example: rows dated 01/01/2020
            ' (cargo 5) and 01/06/2021 (cargo 7) give cargo 5 from 01/01/2020 to 31/05/2021, and
            ' after the loop cargo 7 from 01/06/2021, open-ended.
            If Not hstcontrato.EOF Then
                tmpdataInicio = hstcontrato("dtValidade").Value
                tmpcdCargo = hstcontrato("cdCargo").Value
                tmpInEnquadramento = hstcontrato("inEnquadramento").Value
                hstcontrato.MoveNext()
                Do While Not hstcontrato.EOF
                    ReDim Preserve ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1) + 1)
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 4
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicio = tmpdataInicio
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFim = DateAdd6("d", -1, hstcontrato("dtValidade").Value)
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida = tmpdataInicio
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida = DateAdd6("d", -1, hstcontrato("dtValidade").Value)
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Cargo = tmpcdCargo
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).inEnquadramento = tmpInEnquadramento
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Cargo " & CStr(tmpcdCargo)
                    ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs += " ( " & _
                    CStr(DateDiff6("d", ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida, ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) & " dias )"
                    tmpdataInicio = hstcontrato("dtValidade").Value
                    tmpcdCargo = hstcontrato("cdCargo").Value
                    tmpInEnquadramento = hstcontrato("inEnquadramento").Value
                    hstcontrato.MoveNext()
                Loop

                ' The last pending cargo row has no successor, so it is written as an open period
                ' ending 31/12/2999; this runs only when at least one row was found.
                ReDim Preserve ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1) + 1)
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 4
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicio = tmpdataInicio
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFim = "31/12/2999"
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida = tmpdataInicio
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida = "31/12/2999"
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Cargo = tmpcdCargo
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).inEnquadramento = tmpInEnquadramento
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Cargo " & CStr(tmpcdCargo)
                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs += " ( " & _
                CStr(DateDiff6("d", ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida, ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) & " dias )"
                hstcontrato.Close()

            End If

            '* força o fechamento dos intervalos tipo 1 e 2

            For X = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
                ' For each leave or absence (Tipo 1 or 2) and each evaluated function movement
                ' (Tipo 3), the part of the absence that overlaps the movement is cut from its
                ' valid range, so those days count under the movement and not the absence. The
                ' tests use the original DataInicio and DataFim, so with several movements each
                ' comparison starts from the raw dates.
                If ArrayCalendarioAvaliacao(X).Tipo = 1 Or ArrayCalendarioAvaliacao(X).Tipo = 2 Then
                    For W = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
                        If ArrayCalendarioAvaliacao(W).Tipo = 3 Then
                            If (Format6(ArrayCalendarioAvaliacao(X).DataInicio, "yyyy/mm/dd", 0, 0) <= Format6(ArrayCalendarioAvaliacao(W).DataFim, "yyyy/mm/dd", 0, 0)) Then
                                ' The absence starts inside the movement. If it outlasts the
                                ' movement, the valid start moves to the day after the movement
                                ' ends (absence 10/03–20/03 and movement 05/03–15/03 give
                                ' 16/03–20/03). If it ends inside, both valid bounds collapse to
                                ' 01/01/1900, so the entry covers only that date.
                                If (Format6(ArrayCalendarioAvaliacao(X).DataInicio, "yyyy/mm/dd", 0, 0) >= Format6(ArrayCalendarioAvaliacao(W).DataInicio, "yyyy/mm/dd", 0, 0)) Then
                                    If (Format6(ArrayCalendarioAvaliacao(X).DataFim, "yyyy/mm/dd", 0, 0) >= Format6(ArrayCalendarioAvaliacao(W).DataFim, "yyyy/mm/dd", 0, 0)) Then
                                        ArrayCalendarioAvaliacao(X).DataInicioValida = DateAdd6("d", 1, ArrayCalendarioAvaliacao(W).DataFim)
                                    Else
                                        ArrayCalendarioAvaliacao(X).DataInicioValida = "01/01/1900"
                                        ArrayCalendarioAvaliacao(X).DataFimValida = "01/01/1900"
                                    End If
                                Else
                                    ' The absence starts before the movement and reaches into it,
                                    ' so the valid end becomes the day before the movement starts
                                    ' (absence 01/03–12/03 and movement 05/03–15/03 give
                                    ' 01/03–04/03). An absence spanning the whole movement
                                    ' likewise keeps only its part before it.
                                    If (Format6(ArrayCalendarioAvaliacao(X).DataFim, "yyyy/mm/dd", 0, 0) >= Format6(ArrayCalendarioAvaliacao(W).DataInicio, "yyyy/mm/dd", 0, 0)) Then
                                        ArrayCalendarioAvaliacao(X).DataFimValida = DateAdd6("d", -1, Format6(ArrayCalendarioAvaliacao(W).DataInicio, "dd/mm/yyyy", 0, 0))
                                    End If
                                End If
                            End If
                        End If
                    Next W
                End If
            Next X


            glbSQL = "SELECT * FROM AV_Funcionario"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & CStr(parCdMatricula)
            glbSQL = glbSQL & " and sqContrato = " & CStr(parSqContrato) & ")"
            glbSQL = glbSQL & " order by dtAvaliacao,inRevisao"
            RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, hstcontrato)
            If RESPONSE Then
                ' tmpdataInicio starts at the admission date from the header and then follows each
                ' evaluation date read, skipped rows included, to give the window passed to
                ' BuscaHistCargo_AVD.
                tmpdataInicio = ArrayCalendarioAvaliacao(0).DataInicio
                Do While Not hstcontrato.EOF
                    ' Rows with inRevisao 3 are the stage-average rows written by GravaMedia and
                    ' are not listed as evaluations.
                    If hstcontrato("inRevisao").Value <> 3 Then
                        ReDim Preserve ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1) + 1)
                        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 10
                        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicio = hstcontrato("dtAvaliacao").Value
                        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFim = hstcontrato("dtAvaliacao").Value
                        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida = hstcontrato("dtAvaliacao").Value
                        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida = hstcontrato("dtAvaliacao").Value
                        ' The evaluation's cargo is taken from the latest qualifying cargo-history
                        ' row dated on or before the evaluation, or 0 when there is none.
                        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Cargo = BuscaHistCargo_AVD(parCdMatricula, parSqContrato, tmpdataInicio, hstcontrato("dtAvaliacao").Value, "cdCargo")

                        ' inRevisao 0, and any value other than 1 or 2, shows the final grade; 1
                        ' marks a re-evaluation and 2 an annulled one.
                        Select Case hstcontrato("inRevisao").Value
                            Case 0
                                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Avaliação NGD= " & hstcontrato("nrNotaFinal").Value
                            Case 1
                                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Avaliação Reavaliada NGD= " & hstcontrato("nrNotaFinal").Value
                            Case 2
                                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Avaliação Anulada"
                            Case Else
                                ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Avaliação NGD= " & hstcontrato("nrNotaFinal").Value
                        End Select


                        ' Status 0 marks evaluations loaded from the database;
                        ' InsereCalendarioAvaliacao uses 1 for in-memory ones, and
                        ' CriticaAvaliacao moves its start date only to Status 0 entries.
                        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Status = 0
                        ' Null columns leave the entry's field at its default instead of assigning
                        ' a null value.
                        If Not IsNull(hstcontrato("cdSituacaoContrato").Value) Then
                            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).SituacaoContrato = hstcontrato("cdSituacaoContrato").Value
                        End If
                        If Not IsNull(hstcontrato("nrNotaFinal").Value) Then
                            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).NGD = hstcontrato("nrNotaFinal").Value
                        End If
                        If Not IsNull(hstcontrato("nrPontos").Value) Then
                            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Pontos = hstcontrato("nrPontos").Value
                        End If
                        If Not IsNull(hstcontrato("nrSequencia").Value) Then
                            ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Ciclo = hstcontrato("nrSequencia").Value
                        End If

                    End If
                    tmpdataInicio = hstcontrato("dtAvaliacao").Value
                    hstcontrato.MoveNext()
                Loop
                hstcontrato.Close()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns column parCampo of the most recent HistoricoCargo row whose dtValidade is on or
    ''' before pardataFim and whose MotivoEvolucao is flagged inAvaliacao 'S'. Returns "0" when no
    ''' row matches or the query fails. Dates are written as #mm/dd/yyyy# literals, the month-first
    ''' Access SQL form used throughout.
    ''' </summary>
    Public Function BuscaHistCargo_AVD(ByVal parMatricula As Object, ByVal parContrato As Object, ByVal parDataInicio As Object, ByVal pardataFim As Object, ByVal parCampo As String) As String
        Dim TmpSelect As String
        Dim tmpHistorico As DAORecordset
        Dim RESPONSE As Short
        Dim TmpRetorno As String

        TmpSelect = "SELECT * FROM HistoricoCargo, MotivoEvolucao "
        TmpRetorno = "0"

        ' Descending dtValidade order puts the latest qualifying row first, and only that row is
        ' read.
        RESPONSE = supCreateRecordset(TmpSelect & " WHERE cdMatricula = " & CStr(CLng(parMatricula)) & " AND sqContrato = " & CStr(CLng(parContrato)) & " AND dtValidade <= #" & Format6(pardataFim, "mm/dd/yyyy", 0, 0) & "#" & " and HistoricoCargo.cdMotivo = motivoevolucao.cdMotivo" & " and motivoevolucao.inavaliacao = 'S'" & " ORDER BY dtValidade DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, tmpHistorico)
        If RESPONSE Then
            If Not tmpHistorico.EOF Then
                TmpRetorno = tmpHistorico.Fields(parCampo).Value
            End If
            tmpHistorico.Close()
            tmpHistorico = Nothing
        End If

        BuscaHistCargo_AVD = TmpRetorno

    End Function

    ''' <summary>
    ''' Same lookup as BuscaHistCargo_AVD, but returns cdCargo, inAvaliacao and inEnquadramento
    ''' joined with pipes, or an empty string when nothing matches or the query fails.
    ''' </summary>
    Public Function BuscaHistCargo_AVD_ENQ(ByVal parMatricula, ByVal parContrato, ByVal parDataInicio, ByVal pardataFim) As String
        Dim TmpSelect As String
        Dim tmpHistorico As DAORecordset
        Dim RESPONSE As Short
        Dim TmpRetorno As String

        TmpSelect = "SELECT * FROM HistoricoCargo, MotivoEvolucao "
        TmpRetorno = ""

        RESPONSE = supCreateRecordset(TmpSelect & " WHERE cdMatricula = " & CStr(CLng(parMatricula)) & " AND sqContrato = " & CStr(CLng(parContrato)) & " AND dtValidade <= #" & Format6(pardataFim, "mm/dd/yyyy", 0, 0) & "#" & " and HistoricoCargo.cdMotivo = motivoevolucao.cdMotivo" & " and motivoevolucao.inavaliacao = 'S'" & " ORDER BY dtValidade DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, tmpHistorico)
        If RESPONSE Then
            If Not tmpHistorico.EOF Then
                TmpRetorno = tmpHistorico("cdCargo").Value & "|" & tmpHistorico("inAvaliacao").Value & "|" & tmpHistorico("inEnquadramento").Value
            End If
            tmpHistorico.Close()
            tmpHistorico = Nothing
        End If

        BuscaHistCargo_AVD_ENQ = TmpRetorno

    End Function

    ''' <summary>
    ''' Returns column parCampo of the HistoricoCargo row with the latest dtHistorico among rows
    ''' whose dtValidade lies between parDataInicio and pardataFim inclusive. Unlike the two lookups
    ''' above it applies no MotivoEvolucao filter. Returns "0" when nothing matches.
    ''' </summary>
    Public Function BuscaHistDataCargo_AVD(ByVal parMatricula As Object, ByVal parContrato As Object, ByVal parDataInicio As Object, ByVal pardataFim As Object, ByVal parCampo As String) As String
        Dim TmpSelect As String
        Dim tmpHistorico As DAORecordset
        Dim RESPONSE As Short
        Dim TmpRetorno As String

        TmpSelect = "SELECT * FROM HistoricoCargo "
        TmpRetorno = "0"

        TmpSelect &= " WHERE cdMatricula = " & CStr(CLng(parMatricula))
        TmpSelect &= " AND sqContrato = " & CStr(CLng(parContrato))
        TmpSelect += " AND dtValidade between #" & Format6(parDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(pardataFim, "mm/dd/yyyy", 0, 0) & "#"
        TmpSelect += " ORDER BY dtHistorico DESC"

        RESPONSE = supCreateRecordset(TmpSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, tmpHistorico)
        If RESPONSE Then

            If Not tmpHistorico.EOF Then
                TmpRetorno = tmpHistorico.Fields(parCampo).Value
            End If
            tmpHistorico.Close()
            tmpHistorico = Nothing
        End If

        BuscaHistDataCargo_AVD = TmpRetorno

    End Function

    ''' <summary>
    ''' Works out the next evaluation period for the contract loaded by CriaCalendarioAvaliacao,
    ''' using the AV_SituacaoContrato row of the header's situation. Returns "verdict|end
    ''' date|cargo|situação|cdAvaliacao|dsAvaliacao|final EP days", where the verdict is empty, a
    ''' computed date, "Anula" or a limit message. A plain string without pipes comes back when the
    ''' situation query fails, when the situation has no row (empty), or when it is flagged not to
    ''' be evaluated.
    ''' </summary>
    Public Function CriticaAvaliacao(ByVal parCdMatricula As Integer, ByVal parsqMatricula As Short, ByVal parDataInicio As Object, ByVal parCargo As Object, ByVal parSeleciona As Boolean) As String
        Dim I As Short
        Dim RESPONSE As Short
        Dim hstcontrato As DAORecordset
        Dim tmpContaEP As Object
        Dim tmpInicioData As Object
        Dim tmpFimData As Object
        Dim tmppincAvaliacao As Object
        Dim tmpcdCargo As Short
        Dim TmpData As Object
        Dim tmpVetorDias() As String
        Dim tmpmontaSituacaoContrato As String
        Dim tmpciclo As Object
        Dim tmpcicloatual As Object
        Dim tmpdtavalexistente As Object

        CriticaAvaliacao = ""

        ' The situação comes from the header slot, so the calendar must already hold the same
        ' contract.
        glbSQL = "SELECT * from AV_SituacaoContrato where cdSituacaoContrato = " & ArrayCalendarioAvaliacao(0).SituacaoContrato
        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, hstcontrato)
        If Not RESPONSE Then
            CriticaAvaliacao = ""
            Exit Function
        End If

        If hstcontrato.EOF Then
            hstcontrato.Close()
            Exit Function
        End If

        tmppincAvaliacao = hstcontrato("inAvalia").Value

        If tmppincAvaliacao = "N" Then
            CriticaAvaliacao = "Situação de Contrato sem Avaliação!"
            hstcontrato.Close()
            hstcontrato = Nothing
            Exit Function
        End If


        TmpData = parDataInicio
        tmpcdCargo = parCargo

        If parSeleciona Then

            '* Ajusta data inicio avaliação se for para selecionar uma avaliação * - para pegar o ultimo parecer
            For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
                ' Among Status 0 evaluations dated after the current start, the scan keeps moving
                ' the start forward, so it ends on the latest one and takes that evaluation's
                ' cargo.
                If (ArrayCalendarioAvaliacao(I).Tipo = 10) Then
                    If Format6(ArrayCalendarioAvaliacao(I).DataInicio, "yyyy/mm/dd", 0, 0) > Format6(TmpData, "yyyy/mm/dd", 0, 0) And ArrayCalendarioAvaliacao(I).Status = 0 Then
                        TmpData = ArrayCalendarioAvaliacao(I).DataInicio
                        tmpcdCargo = ArrayCalendarioAvaliacao(I).Cargo
                    End If
                End If
            Next I
        End If

        ' A cargo of 0, such as an evaluation with no cargo history, falls back to parCargo.
        If tmpcdCargo = 0 Then
            tmpcdCargo = CShort(parCargo)
        End If

        ' Probationary stage: the nominal period is nrDiasCiclo days from the start. With
        ' inSomaFaltas 'S' the verdict becomes the ContaDiasEP date, which moves past leaves,
        ' absences and evaluated function movements, while tmpFimData keeps the nominal end used
        ' for the function tally and the returned end field.
        If hstcontrato("inEstagioProbatorio").Value = "S" Then

            tmpContaEP = DateAdd6("d", hstcontrato("nrDiasCiclo").Value, TmpData)

            tmpInicioData = TmpData
            tmpFimData = tmpContaEP

            If hstcontrato("inSomaFaltas").Value = "S" Then
                tmpContaEP = ContaDiasEP(tmpInicioData, tmpcdCargo, hstcontrato("nrDiasCiclo").Value)
                CriticaAvaliacao = tmpContaEP
            End If

            ' tmpciclo is the number of the cycle being evaluated: 1 plus each evaluation entry
            ' whose trimmed inRevisao is "0"; it is compared with nrCiclos at the end.
            tmpciclo = 1

            If UBound6(ArrayCalendarioAvaliacao, 1) > 0 Then
                For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
                    If ArrayCalendarioAvaliacao(I).Tipo = 10 Then
                        If Trim(ArrayCalendarioAvaliacao(I).inRevisao) = "0" Then
                            tmpciclo = tmpciclo + 1
                        End If
                    End If
                Next I
            End If

        Else

            If hstcontrato("inEstagioProbatorio").Value = "N" Then

                tmpInicioData = TmpData
                ' The yearly window ends on the same day and month of the following year, built as
                ' text: a start of 10/03/2022 gives 10/03/2023.
                tmpFimData = Format6(TmpData, "dd/mm", 0, 0) & "/" & CStr(Year(CDate(TmpData)) + 1)

                tmpdtavalexistente = ""

                ' The last cargo period in array order (which follows dtValidade) starting inside
                ' the window re-anchors the end one year after that start: a start of 10/03/2022
                ' and a cargo change on 01/09/2022 give 01/09/2023.
                For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
                    If (ArrayCalendarioAvaliacao(I).Tipo = 4) And Format6(ArrayCalendarioAvaliacao(I).DataInicioValida, "yyyy/mm/dd", 0, 0) >= Format6(tmpInicioData, "yyyy/mm/dd", 0, 0) And Format6(ArrayCalendarioAvaliacao(I).DataInicioValida, "yyyy/mm/dd", 0, 0) <= Format6(tmpFimData, "yyyy/mm/dd", 0, 0) Then
                        tmpdtavalexistente = ArrayCalendarioAvaliacao(I).DataInicioValida
                    End If
                Next I

                If IsDate6(tmpdtavalexistente) Then
                    tmpFimData = Format6(tmpdtavalexistente, "dd/mm", 0, 0) & "/" & CStr(Year(CDate(tmpdtavalexistente)) + 1)
                End If

                ' Annual cycle with nrCiclos 0: no cycle limit applies. When inSomaFaltas is 'S',
                ' leave, absence and evaluated-function days in the window are counted, and more
                ' than nrDiasFaltasAnula gives "Anula". Here tmpciclo holds that day count, not a
                ' cycle number.
                If (hstcontrato("nrDiasCiclo").Value = 365 Or hstcontrato("nrDiasCiclo").Value = 364) And hstcontrato("nrCiclos").Value = 0 Then
                    If hstcontrato("inSomaFaltas").Value = "S" Then
                        tmpciclo = ContaDiasFaltas(tmpInicioData, tmpFimData, tmpcdCargo, "|1|2|3|")
                        If tmpciclo > hstcontrato("nrDiasFaltasAnula").Value Then
                            CriticaAvaliacao = "Anula"
                        End If
                    End If
                Else

                    ' Other cycles: the cycle number is 1 plus the evaluations of the same cargo
                    ' whose trimmed inRevisao is empty.
                    tmpciclo = 1

                    If UBound6(ArrayCalendarioAvaliacao, 1) > 0 Then
                        For I = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
                            If (ArrayCalendarioAvaliacao(I).Tipo = 10) And (ArrayCalendarioAvaliacao(I).Cargo = tmpcdCargo) Then
                                If Trim(ArrayCalendarioAvaliacao(I).inRevisao) = "" Then
                                    tmpciclo = tmpciclo + 1
                                End If
                            End If
                        Next I
                    Else
                        tmpciclo = 1
                    End If

                    ' The limit message can still be replaced below by an end date or "Anula" when
                    ' inSomaFaltas is 'S'.
                    If tmpciclo > hstcontrato("nrCiclos").Value Then
                        CriticaAvaliacao = "Avaliação limitada ao nro de ciclos = " & CStr(hstcontrato("nrCiclos").Value)
                    End If

                    ' The period is recomputed as nrDiasCiclo days from the start, replacing the
                    ' yearly window.
                    tmpContaEP = DateAdd6("d", hstcontrato("nrDiasCiclo").Value, TmpData)

                    tmpInicioData = TmpData
                    tmpFimData = tmpContaEP

                    If hstcontrato("inSomaFaltas").Value = "S" Then
                        ' Only leave and absence days (Tipo 1 and 2) count here, and a limit of 0
                        ' means absences never annul but always extend the end. Example: start
                        ' 01/01/2023, nrDiasCiclo 180, 5 absence days and a limit of 10 give
                        ' 30/06/2023, extended to 05/07/2023.
                        tmpContaEP = ContaDiasFaltas(tmpInicioData, tmpFimData, tmpcdCargo, "|1|2|")

                        If hstcontrato("nrDiasFaltasAnula").Value = 0 Then
                            tmpFimData = DateAdd6("d", tmpContaEP, tmpFimData)
                            CriticaAvaliacao = CStr(tmpFimData)
                        Else
                            ' Above the limit the period is annulled and tmpFimData stays
                            ' unextended.
                            If tmpContaEP > hstcontrato("nrDiasFaltasAnula").Value Then
                                CriticaAvaliacao = "Anula"
                            Else
                                tmpFimData = DateAdd6("d", tmpContaEP, tmpFimData)
                                CriticaAvaliacao = CStr(tmpFimData)
                            End If
                        End If

                    End If
                End If
            End If
        End If

        ' The dominant cargo/function over the final period comes only from Tipo 5 movements
        ' (those not flagged for evaluation), falling back to cargo periods; its first two fields
        ' pick the evaluation form below.
        tmpVetorDias = Split6(ContaDiasFuncao(tmpInicioData, tmpFimData, tmpcdCargo, "|5|"), "|", -1, CompareMethod.Binary)


        '* Leitura de enquadramento *
        tmpmontaSituacaoContrato = LeituraCargoSituacao(ArrayCalendarioAvaliacao(0).SituacaoContrato, CShort(tmpVetorDias(0)), tmpVetorDias(1))

        ' nrDiasEPfinal is reported only when tmpciclo equals nrCiclos; otherwise the last field
        ' is 0.
        If tmpciclo = hstcontrato("nrCiclos").Value Then
            tmpcicloatual = hstcontrato("nrDiasEPfinal").Value
        Else
            tmpcicloatual = 0
        End If

        ' The verdict always comes first, so callers can split on the pipe and read the end date,
        ' cargo, situação, form code, form name and final EP days by position.
        CriticaAvaliacao = CriticaAvaliacao & "|" & tmpFimData & "|" & tmpcdCargo & "|" & ArrayCalendarioAvaliacao(0).SituacaoContrato & "|" & tmpmontaSituacaoContrato & "|" & tmpcicloatual

        hstcontrato.Close()
        hstcontrato = Nothing

    End Function

    ''' <summary>
    ''' Returns "cdAvaliacao|dsAvaliacao" for the evaluation form linked in AV_FatorCargo to a
    ''' cargo, or to a cargo and function. When no such row exists it falls back to the form of the
    ''' contract situation. When neither exists, or the first query fails, it returns "0|Cargo sem
    ''' Avaliação".
    ''' </summary>
    Public Function LeituraCargoSituacao(ByVal parcdSituacaoContrato As Short, ByVal parCdCargo As Short, ByVal parFuncao As String) As String
        Dim TmpRetorno As String
        Dim RESPONSE As Short

        TmpRetorno = CShort(0) & "|" & "Cargo sem Avaliação"


        ' A function code of "0" makes the lookup ignore function; any other value, including the
        ' single space ContaDiasFuncao returns when nothing was tallied, is matched as text with
        ' embedded quotes doubled.
        If Trim(parFuncao) = "0" Then
            glbSQL = "SELECT AV_FatorCargo.cdAvaliacao, AV_Avaliacao.dsAvaliacao"
            glbSQL = glbSQL & " FROM AV_FatorCargo, AV_Avaliacao"
            glbSQL = glbSQL & " WHERE AV_FatorCargo.cdCargo = " & CStr(parCdCargo)
            glbSQL = glbSQL & " and AV_FatorCargo.cdAvaliacao = AV_Avaliacao.cdAvaliacao"
        Else
            glbSQL = "SELECT AV_FatorCargo.cdAvaliacao, AV_Avaliacao.dsAvaliacao"
            glbSQL = glbSQL & " FROM AV_FatorCargo, AV_Avaliacao"
            glbSQL = glbSQL & " WHERE AV_FatorCargo.cdCargo = " & CStr(parCdCargo)
            glbSQL = glbSQL & " and AV_FatorCargo.cdFuncao = " & "'" & Replace(parFuncao, "'", "''") & "'"
            glbSQL = glbSQL & " and AV_FatorCargo.cdAvaliacao = AV_Avaliacao.cdAvaliacao"
        End If

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma)
        If RESPONSE Then
            ' Only the first matching row is used when several forms are linked.
            If Not glbSnapShot.EOF Then
                TmpRetorno = glbSnapShot("cdAvaliacao").Value & "|" & glbSnapShot("dsAvaliacao").Value
            Else
                ' The empty recordset is closed before glbSnapShot is refilled by the fallback
                ' query.
                glbSnapShot.Close()

                glbSQL = "SELECT AV_SituacaoContrato.*, AV_Avaliacao.dsAvaliacao"
                glbSQL = glbSQL & " from AV_SituacaoContrato, AV_Avaliacao"
                glbSQL = glbSQL & " Where AV_SituacaoContrato.cdSituacaoContrato = " & CStr(parcdSituacaoContrato)
                glbSQL = glbSQL & " and AV_Avaliacao.cdAvaliacao = AV_SituacaoContrato.cdAvaliacao"
                RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma)
                ' A failed fallback query returns the default text.
                If Not RESPONSE Then
                    LeituraCargoSituacao = TmpRetorno
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    TmpRetorno = glbSnapShot("cdAvaliacao").Value & "|" & glbSnapShot("dsAvaliacao").Value
                End If


            End If
            glbSnapShot.Close()

        End If

        LeituraCargoSituacao = TmpRetorno

    End Function

    ''' <summary>
    ''' Replaces the stage-average row for one date. Any inRevisao 3 row for the contract on
    ''' pardtAvaliacao is deleted, then a new one is inserted with parNGDMedia as nrNotaFinal, zero
    ''' points, zero nrFaltas and inTreinamento, empty observations and null dates. If the delete
    ''' fails, the insert is not attempted.
    ''' </summary>
    Private Sub GravaMedia(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parcdAvaliacao As Short, ByVal pardtAvaliacao As Object, ByVal parcdSituacaoContrato As Short, ByVal parNGDMedia As Object)
        Dim RESPONSE As Short

        glbSQL = "DELETE from AV_Funcionario"
        glbSQL = glbSQL & " Where (AV_Funcionario.cdMatricula = " & CStr(parCdMatricula)
        glbSQL = glbSQL & " and AV_Funcionario.sqContrato = " & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and dtAvaliacao = #" & Format6(pardtAvaliacao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and inREvisao = 3"

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MANUTSNAP, glbPlataforma)

        If Not RESPONSE Then
            Exit Sub
        End If

        glbSQL = "INSERT INTO AV_Funcionario ("
        glbSQL = glbSQL & "cdMatricula, "
        glbSQL = glbSQL & "sqContrato, "
        glbSQL = glbSQL & "dtAvaliacao, "
        glbSQL = glbSQL & "dtAvaliacaoSYS, "
        glbSQL = glbSQL & "inRevisao, "
        glbSQL = glbSQL & "cdAvaliacao, "
        glbSQL = glbSQL & "nrPontos, "
        glbSQL = glbSQL & "nrNotaFinal, "
        glbSQL = glbSQL & "dtEmissao, "
        glbSQL = glbSQL & "dtRealizacao, "
        glbSQL = glbSQL & "dtDevolucao, "
        glbSQL = glbSQL & "dtDigitacao, "
        glbSQL = glbSQL & "dsObsAvaliador, "
        glbSQL = glbSQL & "dsObsAvaliado, "
        glbSQL = glbSQL & "inTreinamento, "
        glbSQL = glbSQL & "nrFaltas,"
        glbSQL = glbSQL & "cdSituacaoContrato)"
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & CStr(parCdMatricula)
        glbSQL = glbSQL & ", " & CStr(parSqContrato)
        glbSQL = glbSQL & ", #" & Format6(pardtAvaliacao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ", #" & Format6(pardtAvaliacao, "mm/dd/yyyy", 0, 0) & "#"
        ' inRevisao 3 tags the row as an average, so CriaCalendarioAvaliacao skips it and
        ' VerificaMedia's cleanup deletes it.
        glbSQL = glbSQL & ", 3"
        glbSQL = glbSQL & ", " & CStr(parcdAvaliacao)
        glbSQL = glbSQL & ", 0"
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parNGDMedia)
        glbSQL = glbSQL & ", NULL"
        glbSQL = glbSQL & ", NULL"
        glbSQL = glbSQL & ", NULL"
        glbSQL = glbSQL & ", NULL"
        glbSQL = glbSQL & ", ''"
        glbSQL = glbSQL & ", ''"
        glbSQL = glbSQL & ", 0"
        glbSQL = glbSQL & ", 0"
        glbSQL = glbSQL & ", " & CStr(parcdSituacaoContrato)
        glbSQL = glbSQL & ")"

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MANUTSNAP, glbPlataforma)

        If Not RESPONSE Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Adds an in-memory evaluation entry (Tipo 10, Status 1) on parDataAvaliacao for parCargo
    ''' unless an evaluation with that DataInicio already exists; nothing is written to the
    ''' database. The duplicate test compares DataInicio with parDataAvaliacao directly, so both
    ''' must use the same representation to be seen as equal.
    ''' </summary>
    Public Sub InsereCalendarioAvaliacao(ByVal parDataAvaliacao As Object, ByVal parCargo As Short)
        Dim i As Short

        For i = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
            If (ArrayCalendarioAvaliacao(i).Tipo = 10) Then
                If ArrayCalendarioAvaliacao(i).DataInicio = parDataAvaliacao Then
                    Exit Sub
                End If
            End If
        Next i
        ReDim Preserve ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1) + 1)
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Tipo = 10
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicio = parDataAvaliacao
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFim = parDataAvaliacao
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataInicioValida = parDataAvaliacao
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).DataFimValida = parDataAvaliacao
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Cargo = parCargo
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Obs = "Avaliação Inserida"
        ArrayCalendarioAvaliacao(UBound6(ArrayCalendarioAvaliacao, 1)).Status = 1


    End Sub

    ''' <summary>
    ''' Blanks each evaluation entry whose DataInicio equals parDataAvaliacao instead of removing
    ''' it. Tipo becomes 0, which no Tipo filter selects, and the array keeps its length so other
    ''' indexes stay valid. Status and grade fields keep their values.
    ''' </summary>
    Public Sub DeletaCalendarioAvaliacao(ByVal parDataAvaliacao)
        Dim i As Short

        For i = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
            If (ArrayCalendarioAvaliacao(i).Tipo = 10) Then
                If ArrayCalendarioAvaliacao(i).DataInicio = parDataAvaliacao Then
                    ArrayCalendarioAvaliacao(i).Tipo = 0
                    ArrayCalendarioAvaliacao(i).DataInicio = ""
                    ArrayCalendarioAvaliacao(i).DataFim = ""
                    ArrayCalendarioAvaliacao(i).DataInicioValida = ""
                    ArrayCalendarioAvaliacao(i).DataFimValida = ""
                    ArrayCalendarioAvaliacao(i).Cargo = 0
                    ArrayCalendarioAvaliacao(i).Obs = ""
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Recomputes stage-average rows from a contract's stored evaluations. Rows are read in date
    ''' and revision order and grouped by consecutive cdSituacaoContrato. Within a group each
    ''' regular evaluation (inRevisao 0) raises the count, shifts the previous grade into
    ''' tmpNGDs1Etapa and records its date. When a probationary group ends with exactly nrCiclos
    ''' regular evaluations, GravaMedia stores the mean of its last two grades on the last
    ''' evaluation date: grades 7.0 then 8.0 give 7.5.
    ''' </summary>
    Public Sub VerificaMedia(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short)
        Dim RESPONSE As Short
        Dim tmpcontrato As DAORecordset
        Dim TmpcdAvaliacao As Short
        Dim tmpciclos As Short
        Dim tmpEtapas As String
        Dim tmpcdSituacaoPrimeraEtapa As Short
        Dim tmpQtdrevisao As Short
        Dim tmpNGDs1Etapa As Double
        Dim tmpNGDs2Etapa As Double
        Dim tmpdt1Avaliacao As String

        tmpEtapas = ""
        tmpdt1Avaliacao = ""

        glbSQL = "Select AV_Funcionario.*, AV_SituacaoContrato.inEstagioProbatorio, AV_SituacaoContrato.nrCiclos from AV_Funcionario left join AV_SituacaoContrato on AV_Funcionario.cdSituacaoContrato = AV_SituacaoContrato.cdSituacaoContrato"
        glbSQL = glbSQL & " Where (AV_Funcionario.cdMatricula = " & CStr(parCdMatricula)
        glbSQL = glbSQL & " and AV_Funcionario.sqContrato = " & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " order by AV_Funcionario.dtAvaliacao, AV_Funcionario.inRevisao"

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, tmpcontrato)
        If RESPONSE Then
            If tmpcontrato.EOF Then
                tmpcontrato.Close()
                tmpcontrato = Nothing
                Exit Sub
            End If
            TmpcdAvaliacao = 0
            tmpcdSituacaoPrimeraEtapa = 0
            tmpNGDs1Etapa = 0
            tmpNGDs2Etapa = 0
            tmpQtdrevisao = 0
            Do While Not tmpcontrato.EOF
                ' A change of situação closes the previous group; on the first row the stored
                ' situation is 0 and tmpEtapas is empty, so nothing is written.
                If tmpcdSituacaoPrimeraEtapa <> tmpcontrato("cdSituacaoContrato").Value Then
                    If tmpEtapas = "S" And tmpQtdrevisao = tmpciclos Then
                        GravaMedia(parCdMatricula, parSqContrato, TmpcdAvaliacao, tmpdt1Avaliacao, tmpcdSituacaoPrimeraEtapa, (tmpNGDs1Etapa + tmpNGDs2Etapa) / 2)
                    End If
                    TmpcdAvaliacao = tmpcontrato("cdAvaliacao").Value
                    tmpcdSituacaoPrimeraEtapa = tmpcontrato("cdSituacaoContrato").Value
                    ' Null settings from the left join mean nrCiclos 0 and a non-probationary
                    ' situation.
                    tmpciclos = If(IsNull(tmpcontrato("nrCiclos").Value), 0, tmpcontrato("nrCiclos").Value)
                    tmpEtapas = If(IsNull(tmpcontrato("inEstagioProbatorio").Value), "N", tmpcontrato("inEstagioProbatorio").Value)
                    tmpQtdrevisao = 0
                End If
                ' Only inRevisao 0 rows count; re-evaluations (1) and other codes, stored averages
                ' (3) included, are ignored.
                If tmpcontrato("inRevisao").Value <> 1 Then
                    If tmpcontrato("inRevisao").Value = 0 Then
                        tmpQtdrevisao = tmpQtdrevisao + 1
                        tmpNGDs1Etapa = tmpNGDs2Etapa
                        tmpNGDs2Etapa = tmpcontrato("nrNotaFinal").Value
                        tmpdt1Avaliacao = tmpcontrato("dtAvaliacao").Value
                    End If
                End If
                tmpcontrato.MoveNext()

            Loop

            tmpcontrato.Close()


            ' The final group uses >= rather than =, so a probationary group with more regular
            ' evaluations than nrCiclos still gets its average.
            If tmpEtapas = "S" And tmpQtdrevisao >= tmpciclos Then
                GravaMedia(parCdMatricula, parSqContrato, TmpcdAvaliacao, tmpdt1Avaliacao, tmpcdSituacaoPrimeraEtapa, (tmpNGDs1Etapa + tmpNGDs2Etapa) / 2)
            Else

                ' Otherwise, average rows dated after the last regular evaluation are removed.
                glbSQL = "DELETE from AV_Funcionario"
                glbSQL = glbSQL & " Where (AV_Funcionario.cdMatricula = " & CStr(parCdMatricula)
                glbSQL = glbSQL & " and AV_Funcionario.sqContrato = " & CStr(parSqContrato) & ")"
                glbSQL = glbSQL & " and dtAvaliacao > #" & Format6(tmpdt1Avaliacao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and inREvisao = 3"
                RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MANUTSNAP, glbPlataforma)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Accepts a column name only if it is non-empty and made of letters, digits, underscores and
    ''' dots (table.column), because callers concatenate it directly into SQL text.
    ''' </summary>
    Private Function IsNomeColuna(ByVal parNome As String) As Boolean
        If String.IsNullOrEmpty(parNome) Then
            Return False
        End If
        For Each c As Char In parNome
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Function AtualizarAvaliacaoFuncionario(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parcdAvaliacao As Short, ByVal pardtAvaliacao As Object, ByVal parinRevisao As Short, ByVal parCampo As String, ByVal parConteudo As Object, ByVal parTipoCampo As String) As Boolean
        '*===============================================================================================================================================
        '* Função...........: AtualizarAvaliacaoFuncionario()
        '* Objetivo.........: Função que executa a gravacao na tabela de movimento de avaliacao do funcionario.
        '* Parâmetro........: parCdMatricula..:....: Matricula a ser pesquisada (in)
        '*                    parSqContrato.:....: Sq Matricula a ser pesquisada (in)
        '*                    parcdAvaliacao....:  Codigo da avaliacao da tabela AV_Funcionario
        '*                    pardtAvaliacao ...:  Data da avaliacao da tabela AV_Funcionario
        '*                    parinRevisao......:  Indicador de revisao da tabela AV_Funcionario
        '*                    parCampo: ........:  Nome do campo da tabela a ser atualizado (in)
        '*                    parConteudo......:   Conteúdo a ser gravado (in)
        '*                    parTipoCampo....:    Tipo de campo (´A´, ´N´ OU ´D´)
        '* Retorno..........: Boolean (True se a gravação foi executada)
        '*===============================================================================================================================================

        AtualizarAvaliacaoFuncionario = False

        ' An invalid column name returns False before any SQL is built.
        If Not IsNomeColuna(parCampo) Then
            Exit Function
        End If

        '* Alerta não pode ter campos em branco
        glbSQL = "Update AV_Funcionario set " & parCampo & " = "
        ' Text goes through supDuplicaAspas and is wrapped in double-quote characters, numbers go
        ' through supConverteNumeroFormatoAmericano, and dates become #mm/dd/yyyy# literals; any
        ' other parTipoCampo appends no value after the equals sign.
        Select Case parTipoCampo
            Case "A"
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(parConteudo) & Chr(34)
            Case "N"
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(parConteudo)
            Case "D"
                glbSQL = glbSQL & "#" & Format6(parConteudo, "mm/dd/yyyy", 0, 0) & "#"
        End Select
        ' The row is identified by matricula, contrato, cdAvaliacao, date and inRevisao, so a
        ' revision and its original are updated separately.
        glbSQL = glbSQL & " Where (cdMatricula = " & CStr(parCdMatricula)
        glbSQL = glbSQL & " and sqContrato = " & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and cdAvaliacao = " & CStr(parcdAvaliacao)
        glbSQL = glbSQL & " and dtAvaliacao = #" & Format6(pardtAvaliacao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and inRevisao = " & CStr(parinRevisao)


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MANUTSNAP, glbPlataforma) Then
            AtualizarAvaliacaoFuncionario = True
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Returns the dsDocumento text of the FD_FormataDocumento row for a document type, number and
    ''' sequence, read through the main database connection rather than the company one used
    ''' elsewhere here; empty when nothing matches or the query fails.
    ''' </summary>
    Public Function LeituraDocumento(ByVal parcdTipoDocumentoReduzido As Short, ByVal parnrDocumento As Short, ByVal parSeqDocumento As Short) As String

        Dim RESPONSE As Short

        LeituraDocumento = ""

        glbSQL = "Select * from FD_FormataDocumento"
        glbSQL = glbSQL & " Where FD_FormataDocumento.cdTipoDocumento =" & CStr(parcdTipoDocumentoReduzido)
        glbSQL = glbSQL & " and FD_FormataDocumento.nrDocumento = " & CStr(parnrDocumento)
        glbSQL = glbSQL & " and FD_FormataDocumento.nrSequencia = " & CStr(parSeqDocumento)

        RESPONSE = supCreateRecordset(glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, TipoRecordset.COMPLETO, SULibrary.modSUSQL.glbPlataforma)
        If RESPONSE Then
            If Not glbSnapShot.EOF Then
                LeituraDocumento = glbSnapShot("dsDocumento").Value

            End If
            glbSnapShot.Close()

        End If

    End Function

    ''' <summary>
    ''' Totals the days of leave intervals and absence movements within
    ''' PdtInicioPeriodo–PdtFimPeriodo whose motive has 'S' in the column named by PIndicador. Day
    ''' counts for clipped ranges come from modESCALA.BuscaDiasFaltaAfast for the branch and work
    ''' schedule. The result is assigned only after both loops, so an invalid indicator or a failed
    ''' query returns 0.
    ''' </summary>
    Function VerificaDiasAusenAfast_Avaliacao(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PdtInicioPeriodo As Object, ByVal PdtFimPeriodo As Object, ByVal PTipoCalendario As Short, ByVal PIndicador As Object, ByVal PFilial As Object, ByVal PEscalaTrabalho As Object) As Short
        Dim I As Integer
        Dim RESPONSE As Short
        Dim tmphistorico As DAORecordset
        Dim PDataInicio, PDataFim As String
        Dim tmpFilial, tmpEscala As String
        Dim TmpInstFer As String

        tmpFilial = PFilial
        tmpEscala = PEscalaTrabalho

        PDataInicio = ""
        PDataFim = ""
        I = 0

        If Not IsNomeColuna(CStr(PIndicador)) Then
            Exit Function
        End If

        ' BuscaInstalacaoFeriado returns text of the form "installation@flag"; a flag of "0"
        ' switches the branch to "0" for the day count, and the part before "@" becomes the
        ' installation passed along.
        TmpInstFer = modComum.BuscaInstalacaoFeriado(PMatricula, PContrato, PFilial)
        If Mid(TmpInstFer, InStr(TmpInstFer, "@") + 1) = "0" Then
            tmpFilial = "0"
        Else
            tmpFilial = PFilial
        End If

        TmpInstFer = Mid(TmpInstFer, 1, InStr(TmpInstFer, "@") - 1)

        ' Selects intervals that start in the period, end in the period, are still open and
        ' started by the period end, or end after the period but started by its end; together
        ' these catch every interval overlapping the period, including one spanning it.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL &= " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & CStr(CLng(PMatricula))
        glbSQL &= "    and HistoricoAfastamentoIntervalo.SqContrato=" & CStr(CLng(PContrato)) & ")"
        glbSQL += " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL += "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL += "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL += "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL += "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL += "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL += "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL += "   and MotivoAfastamentoIntervalo.nrDiasDe = HistoricoAfastamentoIntervalo.nrDiasDe"
        glbSQL &= "   and  " & PIndicador & " = 'S')"


        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, tmphistorico)

        If Not RESPONSE Then
            Exit Function
        End If

        Do While Not tmphistorico.EOF
            PDataInicio = tmphistorico("dtInicioIntervalo").Value
            ' Each interval is clipped to the period, and an open end counts up to the period end.
            ' Example: period 01/03–31/03 and leave 20/02–10/03 are counted from 01/03 to 10/03.
            If Format6(tmphistorico("dtInicioIntervalo").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                PDataInicio = PdtInicioPeriodo
            End If

            If Not IsDate6(tmphistorico("dtFimIntervalo").Value) Then
                PDataFim = PdtFimPeriodo
            Else
                If Format6(tmphistorico("dtFimIntervalo").Value, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                    PDataFim = PdtFimPeriodo
                Else
                    PDataFim = tmphistorico("dtFimIntervalo").Value
                End If
            End If

            I = I + modESCALA.BuscaDiasFaltaAfast(PDataInicio, PDataFim, tmpFilial, tmpEscala, PTipoCalendario, TmpInstFer)

            tmphistorico.MoveNext()
        Loop

        tmphistorico.Close()
        tmphistorico = Nothing

        '* Verifica afastamentos em movimento.

        glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
        glbSQL &= " Where (MovimentoFrequencia.CdMatricula =" & CStr(CLng(PMatricula))
        glbSQL &= "    and MovimentoFrequencia.SqContrato =" & CStr(CLng(PContrato)) & ")"
        glbSQL += "   and ((MovimentoFrequencia.DtInicio Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL += "     or (MovimentoFrequencia.DtFim Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL += "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL += "   and  MovimentoFrequencia.cdAusencia > 0"
        glbSQL &= "   and  " & PIndicador & " = 'S')"

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, tmphistorico)

        If Not RESPONSE Then
            Exit Function
        End If
        Dim flagdiascompletos As Short

        Do While Not tmphistorico.EOF
            PDataInicio = tmphistorico("dtInicio").Value
            PDataFim = tmphistorico("dtFim").Value
            ' flagdiascompletos stays -1 when the movement lies wholly inside the period, so its
            ' stored NrDias is used as is; when either end is clipped, the days are recounted over
            ' the clipped range.
            flagdiascompletos = -1
            If Format6(tmphistorico("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                PDataInicio = PdtInicioPeriodo
                flagdiascompletos = 0
            End If

            If Format6(tmphistorico("dtFim").Value, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                PDataFim = PdtFimPeriodo
                flagdiascompletos = 0
            End If
            If flagdiascompletos <> 0 Then
                I = I + tmphistorico("NrDias").Value
            Else
                I = I + modESCALA.BuscaDiasFaltaAfast(PDataInicio, PDataFim, tmpFilial, tmpEscala, PTipoCalendario, TmpInstFer)
            End If

            tmphistorico.MoveNext()
        Loop

        tmphistorico.Close()
        tmphistorico = Nothing

        '*  Fim Modulo de verificacao no Movimento.


        VerificaDiasAusenAfast_Avaliacao = I

    End Function
    Public Function VerificaDiasFuncao(ByVal PMatricula, ByVal PContrato, ByVal PdtInicioPeriodo, ByVal PdtFimPeriodo) As Short
        '*===============================================================================================================================================
        '* Função...........: VerificaDiasFuncao()
        '* Objetivo.........: Função que retorna a quantidade de dias de uma funçâo
        '* Retorno..........: short numero de dias no periodo
        '*===============================================================================================================================================

        Dim PDataInicio As Object
        Dim PDataFim As Object
        Dim X As Short

        PDataInicio = Nothing
        PDataFim = Nothing
        VerificaDiasFuncao = 0

        glbSQL = "Select * from MovimentoFuncao"
        glbSQL = glbSQL & " Where (cdMatricula = " & CStr(CLng(PMatricula))
        glbSQL = glbSQL & " and sqContrato = " & CStr(CLng(PContrato)) & ")"
        glbSQL = glbSQL & " and inAvaliacao = 'S'"
        glbSQL = glbSQL & " and (dtinicio between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtFim between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " order by dtinicio"


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma) Then
            X = 0
            Do While Not glbSnapShot.EOF
                ' The trailing slash is on both sides, so the comparison still orders dates. A
                ' movement starting before the period counts from the period start, while its end
                ' is taken as stored, even past the period end. Example: period
                ' 01/01/2023–31/12/2023 and a movement 15/12/2022–10/01/2023 add 9, since
                ' DateDiff6 gives the gap without adding 1.
                If Format6(PdtInicioPeriodo, "yyyy/mm/dd/", 0, 0) > Format6(glbSnapShot("dtInicio").Value, "yyyy/mm/dd/", 0, 0) Then
                    PDataInicio = PdtInicioPeriodo
                Else
                    PDataInicio = glbSnapShot("dtInicio").Value
                End If
                PDataFim = glbSnapShot("dtFim").Value
                X = X + DateDiff6("d", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)


                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            VerificaDiasFuncao = X
        End If

    End Function

    ''' <summary>
    ''' Returns True when any AV_Funcionario row uses the evaluation code, and also when the query
    ''' fails, since False is set only after an empty result is confirmed.
    ''' </summary>
    Function AvaliacaoVerificaExisteFuncionarioTeste(ByVal parcdAvaliacao As Integer) As Boolean
        Dim Response As Integer

        AvaliacaoVerificaExisteFuncionarioTeste = True

        glbSQL = "Select cdAvaliacao from AV_Funcionario"
        glbSQL += " Where AV_Funcionario.cdAvaliacao = " & CStr(parcdAvaliacao)

        Response = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma)
        If Response Then

            If glbSnapShot.EOF Then
                AvaliacaoVerificaExisteFuncionarioTeste = False
            End If
            glbSnapShot.Close()

        End If

    End Function

    Public Function CalculaMediaEstagio(ByVal parCdMatricula, ByVal parSqContrato, ByVal pardtAvaliacao) As Double
        Dim RESPONSE As Short
        Dim tmphistorico As DAORecordset
        Dim tmpValdatas() As Object


        glbSQL = "SELECT * FROM AV_Funcionario"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & CStr(CLng(parCdMatricula))
        glbSQL = glbSQL & " and sqContrato = " & CStr(CLng(parSqContrato)) & ")"
        glbSQL = glbSQL & " order by dtAvaliacao,inRevisao"

        RESPONSE = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.COMPLETO, glbPlataforma, tmphistorico)
        If Not RESPONSE Then
            Exit Function
        End If
        ReDim tmpValdatas(0)

        Do While Not tmphistorico.EOF

            tmphistorico.MoveNext()
        Loop

        tmphistorico.Close()
    End Function

End Module
