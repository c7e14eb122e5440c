' Builds per-month and yearly totals for one payroll summary row, preferring a manual adjustment
' from DirfAcerto over the row's own monthly amount whenever one exists. The caller passes a
' recordset positioned on a row whose cdCampo selects both the cdTopico/cdSubTopico pair to look
' up and the class-level array to update. Codes 305 to 308 fill slots 1 to 12 month by month,
' while 309 to 312 fold all twelve months into slot 13 of the same arrays. For every month a query
' keyed by cdMatricula, sqContrato, glfAnoBase and the month number is opened into the shared
' snpAcerto variable through supCreateRecordset, and either its vlDirfAcerto or the row's vlMesN
' column is merged into glfVlPrevOficial, glfVlPrevFAPI, glfVlPensao or glfVlDependentes. Those
' arrays are never cleared here, so every call adds to what earlier calls left, and a failed query
' stops the work with the months already handled still counted.
Imports GP.Comum
Imports SULibrary.modSUSQL
Imports VBLibrary
Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Only one of the eight If blocks below can match, because each tests a different cdCampo
    ''' value against the same row and the method never moves PsnpW2; a row with any other cdCampo
    ''' passes through with no query and no change. The row must expose cdCampo, cdMatricula,
    ''' sqContrato and twelve monthly value columns, and glfAnoBase must already hold the base year,
    ''' since every query reads it.
    ''' </summary>
    Public Sub ApuraValoresContinuacao_1_Ate2009(ByVal PsnpW2 As DAORecordset)
        'Campo 0101 31/12/2009 Tributacao Exclusiva
        If PsnpW2("cdCampo").Value = 305 Then
            ' Looks up the January adjustment for topic 3, subtopic 2 of the same registration and
            ' contract in the base year. The three key values are spliced into the SQL text
            ' without quotes, so they must render as plain numbers for the WHERE clause to parse.
            ' When Not turns the result of supCreateRecordset true, for example a result of 0 or
            ' False, the whole method returns at once and nothing from this branch is counted.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 1" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            ' With lets the block reach EOF and Close on snpAcerto directly; the same variable is
            ' reassigned by each month's query, so every block must leave it closed before the
            ' next one starts.
            With snpAcerto
                ' The Try has no Catch, so an exception from reading vlDirfAcerto or vlmes1 still
                ' reaches the caller, but only after the Finally has closed the recordset.
                Try
                    ' EOF right after opening means DirfAcerto holds no row for this month and
                    ' keys; that is the only condition under which the payroll figure from the
                    ' summary row is used.
                    If Not .EOF Then
                        ' An adjustment replaces this row's January amount instead of adding to
                        ' it; the recordset is not advanced, so only the first matching row counts
                        ' even if several exist. Example: slot 1 holds 100, the adjustment is 40
                        ' and vlmes1 is 90, giving 140 rather than 230.
                        glfVlPrevOficial(1) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Without an adjustment the row's own January value is added. Example:
                        ' slot 1 holds 100 from an earlier call and vlmes1 is 90, so it becomes
                        ' 190.
                        glfVlPrevOficial(1) += PsnpW2("vlmes1").Value
                    End If
                Finally
                    ' Closing in Finally releases the recordset whether the read succeeded or
                    ' raised, so the February query below starts from a closed snpAcerto.
                    .Close()
                End Try
            End With
            ' February repeats the January lookup with cdMes = 2. In this branch the month number
            ' in the query, the array index and the number in the vlMes column always match, so a
            ' change to one must be made to all three.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 2" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    ' The EOF test is the only decision per month: any row picks the adjustment
                    ' and no row picks the payroll column; the size of either value plays no part
                    ' in the choice.
                    If Not .EOF Then
                        ' Slots are indexed by month starting at 1, not 0, and the yearly branches
                        ' further down write slot 13, so each of the four arrays needs at least 14
                        ' elements when declared zero-based.
                        glfVlPrevOficial(2) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback for February. Accumulation is additive in this branch, unlike
                        ' the dependents branches, which keep the larger of the current slot and
                        ' the payroll value.
                        glfVlPrevOficial(2) += PsnpW2("vlMes2").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' March lookup; like every month here it selects only vlDirfAcerto, so the number of
            ' matching rows and any other DirfAcerto columns play no part in the result.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' The March adjustment goes to slot 3. Because the branch adds instead of
                        ' assigning, running this method twice for the same row doubles the
                        ' contribution, for instance an adjustment of 50 leaves 100 in an empty
                        ' slot.
                        glfVlPrevOficial(3) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' With no March adjustment vlMes3 is added as is; nothing checks its sign,
                        ' so a negative value lowers slot 3.
                        glfVlPrevOficial(3) += PsnpW2("vlMes3").Value
                    End If
                Finally
                    ' Same Finally close as every month; the April query below reassigns
                    ' snpAcerto, so the March recordset must be released first.
                    .Close()
                End Try
            End With
            ' If the April lookup fails, slots 1 to 3 have already been updated while 4 to 12 keep
            ' their old values, so a partial update is possible without any error being raised
            ' from here.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 4" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' Example for April: slot 4 holds 0, DirfAcerto has 75.50 and vlmes4 holds
                        ' 80; the result is 75.50 and the payroll figure is ignored.
                        glfVlPrevOficial(4) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(4) += PsnpW2("vlmes4").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' May lookup, cdMes = 5. Topic 3 with subtopic 2 is the pair tied to cdCampo 305; the
            ' other month-by-month branches use subtopics 3, 4 and 7 under the same topic.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' A negative adjustment is added just the same, so DirfAcerto can pull
                        ' slot 5 below what earlier calls built up; for example 300 plus -50
                        ' leaves 250.
                        glfVlPrevOficial(5) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback adds vlMes5 to slot 5 only; slots never borrow amounts from
                        ' each other, so each month's total depends solely on that month's lookup
                        ' and column.
                        glfVlPrevOficial(5) += PsnpW2("vlMes5").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' June lookup. Only equality tests are used, so an adjustment stored for another base
            ' year or another contract number is never picked up.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 6" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(6) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(6) += PsnpW2("vlMes6").Value
                    End If
                Finally
                    ' Skipping this close would leave the June recordset open when the July query
                    ' reassigns snpAcerto.
                    .Close()
                End Try
            End With
            ' July lookup. A failure here ends the Sub, which also means none of the later cdCampo
            ' tests run, though for a 305 row they could not match anyway.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 7" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' A zero-valued adjustment row still counts as present: EOF is false, 0 is
                        ' added, and vlMes7 is ignored for July.
                        glfVlPrevOficial(7) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(7) += PsnpW2("vlMes7").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' August lookup, cdMes = 8. The vbNewLine and tab characters only lay the statement
            ' out over several lines; the SQL parser treats them as whitespace.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 8" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(8) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: no August adjustment, vlMes8 is 1200 and slot 8 already holds
                        ' 300 from an earlier call, so slot 8 ends at 1500.
                        glfVlPrevOficial(8) += PsnpW2("vlMes8").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' September lookup. cdMatricula and sqContrato are read again from PsnpW2 for every
            ' month, so the row must stay on the same record throughout the call.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 9" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(9) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback for September, taken only when the lookup above found no row.
                        glfVlPrevOficial(9) += PsnpW2("vlMes9").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' October lookup, cdMes = 10. The fallback column here is spelled vlmes10 in lower
            ' case, as are vlmes1 and vlmes4, while the other months use vlMes.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 10" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(10) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(10) += PsnpW2("vlmes10").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' November lookup. Each query text is rebuilt from scratch, so PsnpW2 and glfAnoBase
            ' are read again at this point rather than captured once at the start.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 11" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(11) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(11) += PsnpW2("vlMes11").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' December lookup, the last of the twelve for cdCampo 305.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 12" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 2", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' After December each of slots 1 to 12 of glfVlPrevOficial has received
                        ' exactly one contribution from this row, either an adjustment or a
                        ' payroll value.
                        glfVlPrevOficial(12) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Last use of PsnpW2 in this branch; it writes only slots 1 to 12 of
                        ' glfVlPrevOficial and leaves slot 13 to the cdCampo 310 branch.
                        glfVlPrevOficial(12) += PsnpW2("vlMes12").Value
                    End If
                Finally
                    ' Final close for the 305 branch; control then falls through the remaining If
                    ' tests, none of which can match a 305 row.
                    .Close()
                End Try
            End With
        End If

        'Campo 0102 31/12/2009 Tributacao Com Ajuste
        If PsnpW2("cdCampo").Value = 306 Then
            ' Same twelve-month pattern for cdCampo 306, but with subtopic 3 and the glfVlPrevFAPI
            ' array; a lookup failure again ends the whole method.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 1" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            ' Same resource handling as the 305 branch: the shared snpAcerto is closed in Finally
            ' before the February query reopens it.
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' The January adjustment for subtopic 3 goes to glfVlPrevFAPI slot 1;
                        ' glfVlPrevOficial is not touched by this branch, so the two arrays keep
                        ' separate sums.
                        glfVlPrevFAPI(1) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: glfVlPrevFAPI(1) is 0, no adjustment row exists and vlmes1 is
                        ' 250, so the slot ends at 250; with an adjustment of 200 it would end at
                        ' 200 instead.
                        glfVlPrevFAPI(1) += PsnpW2("vlmes1").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' February lookup for subtopic 3. Only the cdSubTopico literal and the target array
            ' differ from the 305 branch, so a change to the query shape must be made in both.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 2" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' First matching row only; the recordset is never advanced past it.
                        glfVlPrevFAPI(2) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(2) += PsnpW2("vlMes2").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' March lookup; a failure here leaves slots 1 and 2 of glfVlPrevFAPI already updated.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(3) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' The fallback reads vlMes3 from the same summary row that supplied
                        ' cdMatricula and sqContrato, so the payroll figure and the lookup keys
                        ' always come from one record.
                        glfVlPrevFAPI(3) += PsnpW2("vlMes3").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' April lookup, cdMes = 4, keyed exactly like the other months of this branch.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 4" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' Adjustment present, so it alone contributes to slot 4 for this row.
                        glfVlPrevFAPI(4) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(4) += PsnpW2("vlmes4").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' May lookup. The base year is taken from glfAnoBase on every query, so changing it
            ' while the method runs is not possible from here, but it must hold the right year
            ' before the call.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' A zero or negative May adjustment is added without any check, just like
                        ' a positive one.
                        glfVlPrevFAPI(5) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(5) += PsnpW2("vlMes5").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' June lookup for topic 3, subtopic 3.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 6" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(6) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback for June; slot 6 grows by vlMes6 on every call for a 306 row
                        ' that has no June adjustment.
                        glfVlPrevFAPI(6) += PsnpW2("vlMes6").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' July lookup; from here on a failure would leave the first half of the year updated
            ' and the second half untouched.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 7" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(7) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(7) += PsnpW2("vlMes7").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' August lookup for subtopic 3.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 8" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' August adjustment added to slot 8, overriding vlMes8 for this row.
                        glfVlPrevFAPI(8) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(8) += PsnpW2("vlMes8").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' September lookup, cdMes = 9.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 9" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(9) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: slot 9 holds 80, no adjustment, vlMes9 is 20, so slot 9 becomes
                        ' 100.
                        glfVlPrevFAPI(9) += PsnpW2("vlMes9").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' October lookup; its fallback uses the lower-case column name vlmes10.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 10" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(10) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(10) += PsnpW2("vlmes10").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' November lookup for subtopic 3.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 11" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' Only the first returned row is read even if DirfAcerto holds duplicates
                        ' for November.
                        glfVlPrevFAPI(11) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(11) += PsnpW2("vlMes11").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' December lookup, the last for cdCampo 306.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 12" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 3", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' After December each of glfVlPrevFAPI slots 1 to 12 has received one
                        ' value from this row; slot 13 is left to the cdCampo 311 branch.
                        glfVlPrevFAPI(12) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(12) += PsnpW2("vlMes12").Value
                    End If
                Finally
                    ' Closes the last recordset of this branch before the remaining cdCampo tests
                    ' are evaluated.
                    .Close()
                End Try
            End With
        End If

        'Campo 0103 31/12/2009 Outras Pensões
        If PsnpW2("cdCampo").Value = 307 Then
            ' cdCampo 307 repeats the pattern with topic 3, subtopic 4 and writes to glfVlPensao
            ' slots 1 to 12.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 1" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' January adjustment for subtopic 4; it replaces vlmes1 for this row
                        ' rather than adding to it.
                        glfVlPensao(1) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: glfVlPensao(1) is 500 from an earlier call, no adjustment
                        ' exists and vlmes1 is 500, so the slot ends at 1000.
                        glfVlPensao(1) += PsnpW2("vlmes1").Value
                    End If
                Finally
                    ' Closed in Finally so the February query can reuse snpAcerto.
                    .Close()
                End Try
            End With
            ' February lookup for subtopic 4; a failure returns from the method with only January
            ' counted.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 2" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' Adjustment wins over vlMes2 whenever any February row exists, even one
                        ' holding 0.
                        glfVlPensao(2) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(2) += PsnpW2("vlMes2").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' March lookup, cdMes = 3.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(3) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback to vlMes3 when March has no adjustment.
                        glfVlPensao(3) += PsnpW2("vlMes3").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' April lookup for subtopic 4.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 4" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(4) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' The April fallback uses vlmes4 in lower case, matching the other
                        ' branches.
                        glfVlPensao(4) += PsnpW2("vlmes4").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' May lookup; cdMatricula and sqContrato are re-read from the same record of PsnpW2.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' May adjustment added to slot 5 only.
                        glfVlPensao(5) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(5) += PsnpW2("vlMes5").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' June lookup for topic 3, subtopic 4.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 6" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(6) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' A negative vlMes6 lowers slot 6, since nothing checks the sign.
                        glfVlPensao(6) += PsnpW2("vlMes6").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' July lookup; a failure here leaves slots 1 to 6 updated and 7 to 12 untouched.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 7" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(7) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback for July.
                        glfVlPensao(7) += PsnpW2("vlMes7").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' August lookup, cdMes = 8.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 8" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(8) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: slot 8 holds 0, no adjustment, vlMes8 is 320.75, so slot 8
                        ' becomes 320.75.
                        glfVlPensao(8) += PsnpW2("vlMes8").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' September lookup for subtopic 4.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 9" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(9) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback for September from vlMes9.
                        glfVlPensao(9) += PsnpW2("vlMes9").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' October lookup; its fallback reads vlmes10.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 10" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(10) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' October payroll value added when no adjustment row exists.
                        glfVlPensao(10) += PsnpW2("vlmes10").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' November lookup for subtopic 4.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 11" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(11) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback for November.
                        glfVlPensao(11) += PsnpW2("vlMes11").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' December lookup, last for cdCampo 307.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 12" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 4", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' After December, glfVlPensao slots 1 to 12 each hold one more
                        ' contribution; slot 13 belongs to the cdCampo 312 branch.
                        glfVlPensao(12) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(12) += PsnpW2("vlMes12").Value
                    End If
                Finally
                    ' Final close for the 307 branch.
                    .Close()
                End Try
            End With
        End If

        'Campo 0104 31/12/2009 Dependentes
        If PsnpW2("cdCampo").Value = 308 Then
            ' cdCampo 308 uses topic 3, subtopic 7 and writes glfVlDependentes slots 1 to 12, but
            ' its fallback keeps the larger value instead of adding.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 1" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            ' Same Try/Finally pattern as the earlier branches; only the fallback rule differs.
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' An adjustment is added to whatever the slot holds, so repeated calls
                        ' with adjustments still sum. Example: slot 1 is 100 and the adjustment is
                        ' 30, giving 130.
                        glfVlDependentes(1) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Without an adjustment the slot is raised to vlmes1 only if vlmes1 is
                        ' strictly greater; equal or smaller values leave it alone. Example: two
                        ' calls with vlmes1 = 100 and then 150 leave 150, not 250.
                        If PsnpW2("vlmes1").Value > glfVlDependentes(1) Then glfVlDependentes(1) = PsnpW2("vlmes1").Value
                    End If
                Finally
                    ' Closed before the February query reassigns snpAcerto.
                    .Close()
                End Try
            End With
            ' February lookup for subtopic 7 under topic 3; subtopic 7 also appears under topic 5
            ' in the cdCampo 310 branch, so the topic and subtopic pair, not the subtopic alone,
            ' picks the entry.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 2" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' February adjustment added to slot 2 regardless of its size.
                        glfVlDependentes(2) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Mixing both rules: slot 2 at 100 from a fallback, then an adjustment of
                        ' 30 on a later call gives 130; a later fallback of 120 leaves 130 because
                        ' 120 is not greater.
                        If PsnpW2("vlMes2").Value > glfVlDependentes(2) Then glfVlDependentes(2) = PsnpW2("vlMes2").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' March lookup for subtopic 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlDependentes(3) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Because only a larger value replaces the slot, a negative vlMes3 never
                        ' lowers slot 3 in this branch, unlike the additive branches.
                        If PsnpW2("vlMes3").Value > glfVlDependentes(3) Then glfVlDependentes(3) = PsnpW2("vlMes3").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' April lookup, cdMes = 4.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 4" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' April adjustment added to slot 4.
                        glfVlDependentes(4) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Raise-to-maximum fallback for April from vlmes4.
                        If PsnpW2("vlmes4").Value > glfVlDependentes(4) Then glfVlDependentes(4) = PsnpW2("vlmes4").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' May lookup; a failure here returns with slots 1 to 4 already updated.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlDependentes(5) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: slot 5 is 0 and vlMes5 is 189.59, so slot 5 becomes 189.59; a
                        ' second call with the same value leaves it there.
                        If PsnpW2("vlMes5").Value > glfVlDependentes(5) Then glfVlDependentes(5) = PsnpW2("vlMes5").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' June lookup for topic 3, subtopic 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 6" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' June adjustment added to slot 6.
                        glfVlDependentes(6) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback keeps the larger of slot 6 and vlMes6.
                        If PsnpW2("vlMes6").Value > glfVlDependentes(6) Then glfVlDependentes(6) = PsnpW2("vlMes6").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' July lookup, cdMes = 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 7" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlDependentes(7) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: slot 7 holds 300 and vlMes7 is 250, so nothing changes.
                        If PsnpW2("vlMes7").Value > glfVlDependentes(7) Then glfVlDependentes(7) = PsnpW2("vlMes7").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' August lookup for subtopic 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 8" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlDependentes(8) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback raises slot 8 to vlMes8 only when it is greater.
                        If PsnpW2("vlMes8").Value > glfVlDependentes(8) Then glfVlDependentes(8) = PsnpW2("vlMes8").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' September lookup for subtopic 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 9" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlDependentes(9) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Raise-to-maximum fallback for September.
                        If PsnpW2("vlMes9").Value > glfVlDependentes(9) Then glfVlDependentes(9) = PsnpW2("vlMes9").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' October lookup; its fallback reads vlmes10.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 10" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlDependentes(10) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' October fallback; the same column is read twice, once to compare and
                        ' once to assign.
                        If PsnpW2("vlmes10").Value > glfVlDependentes(10) Then glfVlDependentes(10) = PsnpW2("vlmes10").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' November lookup for subtopic 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 11" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlDependentes(11) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Fallback keeps the larger of slot 11 and vlMes11.
                        If PsnpW2("vlMes11").Value > glfVlDependentes(11) Then glfVlDependentes(11) = PsnpW2("vlMes11").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' December lookup, last for cdCampo 308.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 12" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' December adjustment added to slot 12.
                        glfVlDependentes(12) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' After this line each of glfVlDependentes slots 1 to 12 has been compared
                        ' or added once for this row; slot 13 belongs to the cdCampo 309 branch.
                        If PsnpW2("vlMes12").Value > glfVlDependentes(12) Then glfVlDependentes(12) = PsnpW2("vlMes12").Value
                    End If
                Finally
                    ' Final close for the 308 branch.
                    .Close()
                End Try
            End With
        End If

        'Campo 0105 31/12/2009 Plano Privado Coletivo (PGBL)
        If PsnpW2("cdCampo").Value = 310 Then
            ' cdCampo 310 switches to topic 5, subtopic 7 and folds every month into the single
            ' slot glfVlPrevOficial(13), giving one yearly figure instead of twelve monthly ones.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 1" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' January adjustment added to the yearly slot 13, not to slot 1.
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: twelve months with no adjustments and vlMes values of 100 each
                        ' add 1200 to slot 13 over this branch.
                        glfVlPrevOficial(13) += PsnpW2("vlmes1").Value
                    End If
                Finally
                    ' Closed before the February query reuses snpAcerto.
                    .Close()
                End Try
            End With
            ' February lookup for topic 5, subtopic 7; the month still filters the query even
            ' though all months land in one slot.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 2" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' Each month's adjustment replaces only that month's payroll value, so the
                        ' yearly slot can mix adjusted and unadjusted months.
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(13) += PsnpW2("vlMes2").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' March lookup for the yearly total.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: slot 13 holds 250 after two months, March has no adjustment and
                        ' vlMes3 is 125, so slot 13 becomes 375.
                        glfVlPrevOficial(13) += PsnpW2("vlMes3").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' April lookup, cdMes = 4.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 4" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' April fallback reads vlmes4 in lower case.
                        glfVlPrevOficial(13) += PsnpW2("vlmes4").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' May lookup; a failure returns with January to April already added to slot 13, so the
            ' yearly total is then only partial.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                 "	vlDirfAcerto" & vbNewLine & _
                                 "FROM DirfAcerto" & vbNewLine & _
                                 "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                 "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                 "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                 "	AND DirfAcerto.cdMes = 5" & vbNewLine & _
                                 "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                 "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' May adjustment added to slot 13.
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(13) += PsnpW2("vlMes5").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' June lookup for topic 5, subtopic 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 6" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' June payroll value added to the yearly slot.
                        glfVlPrevOficial(13) += PsnpW2("vlMes6").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' July lookup; the WHERE text is written on fewer source lines here, but it
            ' concatenates to the same clauses as the other months.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & "	AND DirfAcerto.cdMes = 7" & vbNewLine & "	AND DirfAcerto.cdTopico = 5" & vbNewLine & "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' July adjustment added to slot 13.
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(13) += PsnpW2("vlMes7").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' August lookup, built in the same compressed layout as July with identical resulting
            ' SQL.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & "	AND DirfAcerto.cdMes = 8" & vbNewLine & "	AND DirfAcerto.cdTopico = 5" & vbNewLine & "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' August payroll value added when no adjustment row exists.
                        glfVlPrevOficial(13) += PsnpW2("vlMes8").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' September lookup for topic 5, subtopic 7.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 9" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' September adjustment added to slot 13.
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(13) += PsnpW2("vlMes9").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' October lookup; its fallback reads vlmes10.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 10" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' October payroll value added to the yearly slot.
                        glfVlPrevOficial(13) += PsnpW2("vlmes10").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' November lookup for the yearly total.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 11" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' November adjustment added to slot 13.
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevOficial(13) += PsnpW2("vlMes11").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' December lookup, the last contribution to glfVlPrevOficial(13) from this row.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 12" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 7", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' With an adjustment of 0 for December, slot 13 is unchanged and vlMes12
                        ' is not used.
                        glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' After this line slot 13 has received one contribution for each of the
                        ' twelve months of this row.
                        glfVlPrevOficial(13) += PsnpW2("vlMes12").Value
                    End If
                Finally
                    ' Final close for the 310 branch.
                    .Close()
                End Try
            End With
        End If

        'Campo 0106 31/12/2009 Plano Privado Coletivo (PGBL)
        If PsnpW2("cdCampo").Value = 311 Then
            ' cdCampo 311 repeats the yearly pattern with topic 5, subtopic 8, summing every month
            ' into glfVlPrevFAPI(13).
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 1" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' January adjustment added to the yearly slot 13 of glfVlPrevFAPI.
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: slot 13 is 0, no January adjustment, vlmes1 is 90, so slot 13
                        ' becomes 90.
                        glfVlPrevFAPI(13) += PsnpW2("vlmes1").Value
                    End If
                Finally
                    ' Closed before the February query reuses snpAcerto.
                    .Close()
                End Try
            End With
            ' February lookup for topic 5, subtopic 8.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 2" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' February payroll value added to slot 13.
                        glfVlPrevFAPI(13) += PsnpW2("vlMes2").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' March lookup for the yearly total.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' March adjustment added to slot 13.
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(13) += PsnpW2("vlMes3").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' April lookup; a failure returns with January to March already added.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 4" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' April fallback reads vlmes4.
                        glfVlPrevFAPI(13) += PsnpW2("vlmes4").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' May lookup for topic 5, subtopic 8.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' May adjustment added to slot 13.
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(13) += PsnpW2("vlMes5").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' June lookup, cdMes = 6.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 6" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' June payroll value added to slot 13.
                        glfVlPrevFAPI(13) += PsnpW2("vlMes6").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' July lookup for the yearly total.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 7" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' July adjustment added to slot 13.
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(13) += PsnpW2("vlMes7").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' August lookup for topic 5, subtopic 8.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 8" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' August payroll value added to slot 13.
                        glfVlPrevFAPI(13) += PsnpW2("vlMes8").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' September lookup, cdMes = 9.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 9" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' September adjustment added to slot 13.
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(13) += PsnpW2("vlMes9").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' October lookup; its fallback reads vlmes10.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 10" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' October payroll value added to slot 13.
                        glfVlPrevFAPI(13) += PsnpW2("vlmes10").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' November lookup for the yearly total.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 11" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' November adjustment added to slot 13.
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPrevFAPI(13) += PsnpW2("vlMes11").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' December lookup, the last contribution to glfVlPrevFAPI(13) from this row.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 12" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 8", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: eleven months added 990 to slot 13 and December has no
                        ' adjustment with vlMes12 at 90, so slot 13 ends at 1080.
                        glfVlPrevFAPI(13) += PsnpW2("vlMes12").Value
                    End If
                Finally
                    ' Final close for the 311 branch.
                    .Close()
                End Try
            End With
        End If

        'Campo 0107 31/12/2009 Prevídência Privada
        If PsnpW2("cdCampo").Value = 312 Then
            ' cdCampo 312 uses topic 5, subtopic 9 and sums every month into glfVlPensao(13).
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 1" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' January adjustment added to glfVlPensao(13).
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' January payroll value added when no adjustment row exists.
                        glfVlPensao(13) += PsnpW2("vlmes1").Value
                    End If
                Finally
                    ' Closed before the February query reuses snpAcerto.
                    .Close()
                End Try
            End With
            ' February lookup for topic 5, subtopic 9.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 2" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' February adjustment added to slot 13.
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(13) += PsnpW2("vlMes2").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' March lookup for the yearly total.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 3" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' March payroll value added to slot 13.
                        glfVlPensao(13) += PsnpW2("vlMes3").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' April lookup; a failure returns with January to March already added.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 4" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' April fallback reads vlmes4.
                        glfVlPensao(13) += PsnpW2("vlmes4").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' May lookup for topic 5, subtopic 9.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' May adjustment added to slot 13.
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(13) += PsnpW2("vlMes5").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' June lookup, cdMes = 6.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 6" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' June payroll value added to slot 13.
                        glfVlPensao(13) += PsnpW2("vlMes6").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' July lookup, written in the compressed layout; it still yields the same WHERE
            ' clauses as the other months.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & "	AND DirfAcerto.cdMes = 7" & vbNewLine & "	AND DirfAcerto.cdTopico = 5" & vbNewLine & "	AND DirfAcerto.cdSubTopico = 9", ,
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' July adjustment added to slot 13.
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(13) += PsnpW2("vlMes7").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' August lookup; the argument list continues on the next source line, and the empty
            ' second argument sits there, matching the other calls.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & "	AND DirfAcerto.cdMes = 8" & vbNewLine & "	AND DirfAcerto.cdTopico = 5" & vbNewLine & "	AND DirfAcerto.cdSubTopico = 9",
                                , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' August payroll value added to slot 13.
                        glfVlPensao(13) += PsnpW2("vlMes8").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' September lookup for topic 5, subtopic 9.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 9" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' September adjustment added to slot 13.
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(13) += PsnpW2("vlMes9").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' October lookup; its fallback reads vlmes10.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 10" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' October payroll value added to slot 13.
                        glfVlPensao(13) += PsnpW2("vlmes10").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' November lookup for the yearly total.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 11" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        ' November adjustment added to slot 13.
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        glfVlPensao(13) += PsnpW2("vlMes11").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' December lookup, the last contribution to glfVlPensao(13) from this row.
            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "	vlDirfAcerto" & vbNewLine & _
                                "FROM DirfAcerto" & vbNewLine & _
                                "WHERE DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & vbNewLine & _
                                "	AND DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & vbNewLine & _
                                "	AND DirfAcerto.dtAnoBase = " & glfAnoBase & vbNewLine & _
                                "	AND DirfAcerto.cdMes = 12" & vbNewLine & _
                                "	AND DirfAcerto.cdTopico = 5" & vbNewLine & _
                                "	AND DirfAcerto.cdSubTopico = 9", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) Then Exit Sub
            With snpAcerto
                Try
                    If Not .EOF Then
                        glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' Example: slot 13 holds 600 after eleven months and vlMes12 is 60 with no
                        ' adjustment, so it ends at 660.
                        glfVlPensao(13) += PsnpW2("vlMes12").Value
                    End If
                Finally
                    ' Final close for the 312 branch.
                    .Close()
                End Try
            End With
        End If

        'Campo 0108 31/12/2009 Despesas Médicas
        If PsnpW2("cdCampo").Value = 309 Then
            ' cdCampo 309 uses topic 5, subtopic 6 into glfVlDependentes(13) and is built
            ' differently: each month runs only when the previous query returned exactly -1, the
            ' value True takes as an integer, so a failure skips the remaining months instead of
            ' calling Exit Sub. The parentheses only group AND conditions, so they do not change
            ' which rows match.
            If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                  " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                  "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                  ")" & _
                                  "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                  "   and  DirfAcerto.cdMes = 1" & _
                                  "   and  DirfAcerto.cdTopico = 5" & _
                                  "   and  DirfAcerto.cdSubTopico = 6))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                ' Here EOF is read on snpAcerto directly, without a With block.
                If Not snpAcerto.EOF Then
                    ' The adjustment is added to the single yearly slot, so January's amount is
                    ' the base that later months build on.
                    glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                Else
                    ' The fallback raises slot 13 to vlmes1 only when vlmes1 is greater, as in the
                    ' 308 branch, but here one slot serves all twelve months.
                    If PsnpW2("vlmes1").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlmes1").Value
                End If
                ' Closed before the February query reassigns snpAcerto.
                snpAcerto.Close()
                ' February runs only if January's query returned -1; any other result skips
                ' February to December, and since this is the last block the method then ends.
                If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                       " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                       "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                       ")" & _
                                       "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                       "   and  DirfAcerto.cdMes = 2" & _
                                       "   and  DirfAcerto.cdTopico = 5" & _
                                       "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                    ' February adjustment added to the running yearly value.
                    If Not snpAcerto.EOF Then
                        glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                    Else
                        ' The comparison is against the running value that may already include
                        ' January. Example: slot 13 is 0, January has no adjustment and vlmes1 is
                        ' 200 giving 200; February has an adjustment of 50 giving 250.
                        If PsnpW2("vlMes2").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes2").Value
                    End If
                    snpAcerto.Close()
                    ' March query, nested inside February's success.
                    If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                           " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                           "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                           ")" & _
                                           "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                           "   and  DirfAcerto.cdMes = 3" & _
                                           "   and  DirfAcerto.cdTopico = 5" & _
                                           "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                        ' March adjustment added to slot 13.
                        If Not snpAcerto.EOF Then
                            glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                        Else
                            ' Continuing the example: March has no adjustment and vlMes3 is 100;
                            ' 100 is not greater than 250, so slot 13 stays at 250.
                            If PsnpW2("vlMes3").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes3").Value
                        End If
                        snpAcerto.Close()
                        ' April query, run only after three successful lookups in a row.
                        If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                               " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                               "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                               ")" & _
                                               "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                               "   and  DirfAcerto.cdMes = 4" & _
                                               "   and  DirfAcerto.cdTopico = 5" & _
                                               "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                            ' April adjustment added to slot 13.
                            If Not snpAcerto.EOF Then
                                glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                            Else
                                ' Fallback reads vlmes4 in lower case; it raises slot 13 only when
                                ' that value is greater.
                                If PsnpW2("vlmes4").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlmes4").Value
                            End If
                            snpAcerto.Close()
                            ' May query for topic 5, subtopic 6.
                            If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                   " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                   "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                   ")" & _
                                                   "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                   "   and  DirfAcerto.cdMes = 5" & _
                                                   "   and  DirfAcerto.cdTopico = 5" & _
                                                   "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                If Not snpAcerto.EOF Then
                                    ' May adjustment added to slot 13.
                                    glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                Else
                                    ' If vlMes5 were 400 with slot 13 at 250, the slot would
                                    ' become 400 and the earlier sum would be replaced, not added
                                    ' to.
                                    If PsnpW2("vlMes5").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes5").Value
                                End If
                                snpAcerto.Close()
                                ' June query, nested one level deeper.
                                If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                       " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                       "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                       ")" & _
                                                       "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                       "   and  DirfAcerto.cdMes = 6" & _
                                                       "   and  DirfAcerto.cdTopico = 5" & _
                                                       "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                    If Not snpAcerto.EOF Then
                                        ' June adjustment added to slot 13.
                                        glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                    Else
                                        ' Raise-to-maximum fallback for June against the yearly
                                        ' value.
                                        If PsnpW2("vlMes6").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes6").Value
                                    End If
                                    snpAcerto.Close()
                                    ' July query for topic 5, subtopic 6.
                                    If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                           " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                           "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                           ")" & _
                                                           "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                           "   and  DirfAcerto.cdMes = 7" & _
                                                           "   and  DirfAcerto.cdTopico = 5" & _
                                                           "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                        If Not snpAcerto.EOF Then
                                            ' July adjustment added to slot 13.
                                            glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                        Else
                                            ' A negative vlMes7 never lowers slot 13 here, since
                                            ' only a greater value replaces it.
                                            If PsnpW2("vlMes7").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes7").Value
                                        End If
                                        snpAcerto.Close()
                                        ' August query, reached only after seven successful
                                        ' lookups.
                                        If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                               " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                               "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                               ")" & _
                                                               "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                               "   and  DirfAcerto.cdMes = 8" & _
                                                               "   and  DirfAcerto.cdTopico = 5" & _
                                                               "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                            If Not snpAcerto.EOF Then
                                                ' August adjustment added to slot 13.
                                                glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                            Else
                                                ' Raise-to-maximum fallback for August.
                                                If PsnpW2("vlMes8").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes8").Value
                                            End If
                                            snpAcerto.Close()
                                            ' September query for topic 5, subtopic 6.
                                            If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                                   " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                                   "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                                   ")" & _
                                                                   "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                                   "   and  DirfAcerto.cdMes = 9" & _
                                                                   "   and  DirfAcerto.cdTopico = 5" & _
                                                                   "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                                If Not snpAcerto.EOF Then
                                                    ' September adjustment added to slot 13.
                                                    glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                                Else
                                                    ' Raise-to-maximum fallback for September.
                                                    If PsnpW2("vlMes9").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes9").Value
                                                End If
                                                snpAcerto.Close()
                                                ' October query; its fallback reads vlmes10.
                                                If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                                       " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                                       "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                                       ")" & _
                                                                       "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                                       "   and  DirfAcerto.cdMes = 10" & _
                                                                       "   and  DirfAcerto.cdTopico = 5" & _
                                                                       "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                                    If Not snpAcerto.EOF Then
                                                        ' October adjustment added to slot 13.
                                                        glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                                    Else
                                                        ' The same column is read twice, once to compare and
                                                        ' once to assign.
                                                        If PsnpW2("vlmes10").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlmes10").Value
                                                    End If
                                                    snpAcerto.Close()
                                                    ' November query for topic 5, subtopic 6.
                                                    If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                                           " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                                           "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                                           ")" & _
                                                                           "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                                           "   and  DirfAcerto.cdMes = 11" & _
                                                                           "   and  DirfAcerto.cdTopico = 5" & _
                                                                           "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                                        If Not snpAcerto.EOF Then
                                                            ' November adjustment added to slot 13.
                                                            glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                                        Else
                                                            ' Raise-to-maximum fallback for November.
                                                            If PsnpW2("vlMes11").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes11").Value
                                                        End If
                                                        snpAcerto.Close()
                                                        ' December query, the innermost level; it runs only
                                                        ' if all eleven earlier lookups returned -1.
                                                        If supCreateRecordset("SELECT vlDirfAcerto FROM DirfAcerto " & _
                                                                               " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value & _
                                                                               "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & _
                                                                               ")" & _
                                                                               "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                                                                               "   and  DirfAcerto.cdMes = 12" & _
                                                                               "   and  DirfAcerto.cdTopico = 5" & _
                                                                               "   and  DirfAcerto.cdSubTopico = 6))", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAcerto) = -1 Then
                                                            If Not snpAcerto.EOF Then
                                                                ' December adjustment added, completing the yearly
                                                                ' value in glfVlDependentes(13) for this row.
                                                                glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                                                            Else
                                                                ' With no December adjustment the slot ends as the
                                                                ' larger of its running value and vlMes12.
                                                                If PsnpW2("vlMes12").Value > glfVlDependentes(13) Then glfVlDependentes(13) = PsnpW2("vlMes12").Value
                                                            End If
                                                            ' Last close of the method; the enclosing If levels
                                                            ' only close blocks, so no further work follows.
                                                            snpAcerto.Close()
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class
