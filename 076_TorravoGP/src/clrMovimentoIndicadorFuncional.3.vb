' Saves the functional-indicator assignments edited on the form, either for one employee's
' contract or for a list of employees, and keeps the dated history table in step. The routine
' works from two shared grids indexed (field, row) from 1. glfArrayAnterior holds the earlier
' state that the code compares against, and glfMovimento holds the rows as they are now. It
' validates, checks authorization and opens a transaction. It then writes audit-log entries by
' comparing the two grids, rewrites IndicadorFuncionalFuncionario, and opens, closes or merges
' HistoricoIndicadorFuncional periods around the reference date glbDtRef before committing. The
' option buttons optValor and optMatricula choose the path, and glfViaRegContrato changes the log
' target and whether the form closes afterwards.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SUControlador

    ''' <summary>
    ''' Save handler for the button bar. Every SQL statement is built by string concatenation and
    ''' run through supCreateRecordset. A False result jumps to the shared error label, so the
    ''' commit at the end is reached only when every statement in the chosen branch succeeded.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        ' Reused for several SELECTs in turn. Each lookup is closed before the next query assigns
        ' RSSQL again, which is why a Close follows every lookup block.
        Dim RSSQL As DAORecordset

        Dim intI As Short
        Dim intX As Short
        ' State flag for the logging loops: 0 means a matching row was found, 1 a new row, 2 a
        ' changed row, and 3 an earlier row with no current counterpart.
        Dim intResultadoUpdate As Short
        Dim strSQL As String
        ' Stays True while an earlier row has no current row with the same matrícula, contract and
        ' indicator. That earlier row's history period is then closed.
        Dim blnBusca As Boolean
        ' i and j index rows of glfMovimento and glfArrayAnterior, but which one is which swaps
        ' between loops, so check each loop header before editing.
        Dim i, j As Short

        ' The value-based mode is handled entirely by GravaSeleciona. None of the validation,
        ' logging or SQL below runs for it.
        If optValor.Value Then
            Call GravaSeleciona(True)
            Exit Sub
        End If

        ' A row is mandatory when field 11 is truthy, and field 8 must then be filled.
        ' Concatenating with an empty string turns a Null into text, so Null and blank are both
        ' caught. The first offending row aborts the save before any transaction starts.
        For intI = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
            If glfMovimento(11, intI) And glfMovimento(8, intI) & "" = "" Then
                Call supSMsgBox("Falta informar os indicadores funcionais obrigatórios.", 48)
                Exit Sub
            End If
        Next

        ' Authorization is checked only after validation, so a user without permission still sees
        ' the missing-indicator message first.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If

        ' The transaction is opened before any audit-log call below, so those calls already run
        ' after it has begun.
        Call supBeginTrans()

        intResultadoUpdate = 0

        ' Exclusion logging, single-employee mode only. An earlier row is compared with every
        ' current row on matrícula (field 1), contract (field 2), and earlier field 7 against
        ' current field 9.
        If optMatricula.Value Then
            For i = 1 To VB6ArrayMethods.UBound6(glfArrayAnterior, 2)
                ' Reset to 3 for every earlier row, so the flag means "not found" until a match
                ' sets it to 0. With an empty glfMovimento, every earlier row is logged as an
                ' exclusion.
                intResultadoUpdate = 3
                For j = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                    If glfArrayAnterior(1, i) = glfMovimento(1, j) And glfArrayAnterior(2, i) = glfMovimento(2, j) And glfArrayAnterior(7, i) = glfMovimento(9, j) Then
                        intResultadoUpdate = 0
                        Exit For
                    End If
                Next
                If intResultadoUpdate = 3 Then
                    ' The exclusion text is built from earlier fields 1, 2, 4, 5 and 6 under the
                    ' labels shown, and glfDescricaoLog is overwritten for each entry.
                    glfDescricaoLog = "EXC INDICADORFUNCIONALFUNCIONARIO - Matrícula:" & glfArrayAnterior(1, i)
                    glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfArrayAnterior(2, i)
                    glfDescricaoLog = glfDescricaoLog & " ;Indicador:" & glfArrayAnterior(4, i) & " - " & glfArrayAnterior(5, i)
                    glfDescricaoLog = glfDescricaoLog & " ;Sequência:" & glfArrayAnterior(6, i)

                    ' When the form was opened through contract registration, the log call
                    ' receives True instead of the button bar's menu. The same choice is repeated
                    ' for every log entry below.
                    If glfViaRegContrato Then
                        Call supLogAtualizacao(True, glfDescricaoLog)
                    Else
                        Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                    End If
                End If
            Next
        End If

        ' Inclusion and alteration logging. Rows without a matrícula are skipped as empty grid
        ' lines, and in single-employee mode rows without field 9 are skipped too.
        For intI = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
            If optMatricula.Value Then
                If glfMovimento(1, intI) = "" Or glfMovimento(9, intI) = "" Then
                    Continue For
                End If
            Else
                If glfMovimento(1, intI) = "" Then
                    Continue For
                End If
            End If
            ' Starts at 1 (insert). The loop below walks every earlier row by intX and compares it
            ' with the current row at the same position intX, independent of intI. For example,
            ' with three earlier rows, any one differing sets 2 on every pass of intI. With no
            ' earlier rows, the flag stays 1 and an inclusion is logged.
            intResultadoUpdate = 1
            For intX = 1 To VB6ArrayMethods.UBound6(glfArrayAnterior, 2)
                ' Each differing field writes a field-level change entry with code 11 and ALT. The
                ' earlier value is passed through TrataNulo, and the current value is passed as
                ' is.
                If glfArrayAnterior(1, intX) <> glfMovimento(1, intX) Then
                    intResultadoUpdate = 2
                    Call GravaLogCadastroAtualizacao(11, "ALT", intX, glfCdMatricula & " " & mskSqContrato.Text, "dsIndicador", TrataNulo(glfArrayAnterior(1, intX), "S"), glfMovimento(1, intX))
                End If
                If glfArrayAnterior(2, intX) <> glfMovimento(2, intX) Then
                    intResultadoUpdate = 2
                    Call GravaLogCadastroAtualizacao(11, "ALT", intX, glfCdMatricula & " " & mskSqContrato.Text, "dsIndicador", TrataNulo(glfArrayAnterior(2, intX), "S"), glfMovimento(2, intX))
                End If
                ' Earlier field 7 pairs with current field 9, the same pairing the exclusion check
                ' above uses.
                If glfArrayAnterior(7, intX) <> glfMovimento(9, intX) Then
                    intResultadoUpdate = 2
                    Call GravaLogCadastroAtualizacao(11, "ALT", intX, glfCdMatricula & " " & mskSqContrato.Text, "dsIndicador", TrataNulo(glfArrayAnterior(7, intX), "S"), glfMovimento(9, intX))
                End If
            Next
            ' Inclusion entries describe the current row (fields 1, 2, 6, 7 and 8). Alteration
            ' entries describe the earlier row at position intI (fields 1, 2, 4, 5 and 6).
            If intResultadoUpdate = 1 Then
                glfDescricaoLog = "INC INDICADORFUNCIONALFUNCIONARIO- Matrícula:" & glfMovimento(1, intI)
                glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfMovimento(2, intI)
                glfDescricaoLog = glfDescricaoLog & " ;Indicador:" & glfMovimento(6, intI) & " - " & glfMovimento(7, intI)
                glfDescricaoLog = glfDescricaoLog & " ;Sequência:" & glfMovimento(8, intI)

                If glfViaRegContrato Then
                    Call supLogAtualizacao(True, glfDescricaoLog)
                Else
                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                End If

                ' intX here holds the value left after the comparison loop ended: one past the
                ' last earlier row, or 1 when there were none. The record identifier combines
                ' glfCdMatricula with the numeric contract of the current row.
                Call GravaLogCadastroAtualizacao(11, "INC", intX, glfCdMatricula & " " & Val(glfMovimento(2, intI)), "", "", "cdIndicador = " & glfMovimento(6, intI))
            ElseIf intResultadoUpdate = 2 Then
                glfDescricaoLog = "ALT INIICADORFUNCIONALFUNCIONARIO- Matrícula:" & glfArrayAnterior(1, intI)
                glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfArrayAnterior(2, intI)
                glfDescricaoLog = glfDescricaoLog & " ;Indicador:" & glfArrayAnterior(4, intI) & " - " & glfArrayAnterior(5, intI)
                glfDescricaoLog = glfDescricaoLog & " ;Sequência:" & glfArrayAnterior(6, intI)

                If glfViaRegContrato Then
                    Call supLogAtualizacao(True, glfDescricaoLog)
                Else
                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                End If
            End If
        Next


        ' The error handler is armed only from here on. Failures during validation, authorization
        ' or logging are not routed to sbbButtonBar_Grava_Err.
        On Error GoTo sbbButtonBar_Grava_Err

        If optMatricula.Value Then

            ' The matrícula may be typed with a digit after a hyphen. The hyphen is removed by
            ' keeping all but the last two characters and then appending the last one. For
            ' example, 1234-5 has length 6: Mid from 1 for 4 gives 1234, Mid at 6 gives 5, so
            ' glfCdMatricula becomes 12345. The cut relies on the hyphen being second-to-last.
            If InStr(txtCdMatricula.Text, "-") Then
                glfCdMatricula = Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1)
            Else
                glfCdMatricula = txtCdMatricula.Text
            End If

            ' Current assignments for this matrícula and contract are replaced wholesale: every
            ' existing row is deleted, then the grid is re-inserted. Val turns non-numeric text
            ' into 0.
            strSQL = "DELETE FROM IndicadorFuncionalFuncionario " & vbNewLine & _
                     "                WHERE cdMatricula = " & Val(glfCdMatricula) & " " & vbNewLine & _
                     "                    AND sqContrato = " & Val(mskSqContrato.Text)

            ' A False result sends control to the error label. The same pattern follows every
            ' statement below.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

            For i = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                ' Only grid rows with a non-blank field 9 are re-inserted. Rows left blank there
                ' disappear through the delete above. The sequence comes from Val of field 8, so a
                ' blank sequence is stored as 0.
                If Trim(glfMovimento(9, i)) <> "" Then
                    strSQL = "INSERT INTO IndicadorFuncionalFuncionario " & vbNewLine & _
                    "                        (" & vbNewLine & _
                    "                            CdPessoa" & vbNewLine & _
                    "                            ,CdMatricula" & vbNewLine & _
                    "                            ,SqContrato" & vbNewLine & _
                    "                            ,cdIndicador" & vbNewLine & _
                    "                            ,nrSequencia" & vbNewLine & _
                    "                        ) " & vbNewLine & _
                    "                        VALUES " & vbNewLine & _
                    "                        (" & vbNewLine & _
                    "                            " & glbCdPessoa & vbNewLine & _
                    "                            ," & Val(glfCdMatricula) & vbNewLine & _
                    "                            ," & Val(mskSqContrato.Text) & vbNewLine & _
                    "                            ," & Val(glfMovimento(6, i)) & vbNewLine & _
                    "                            ," & Val(glfMovimento(8, i)) & vbNewLine & _
                    "                        )"

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                End If
            Next

            ' History maintenance for indicators whose sequence changed. A current row is paired
            ' with an earlier row on matrícula, contract and indicator code (earlier field 6
            ' against current field 6).
            For i = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                For j = 1 To VB6ArrayMethods.UBound6(glfArrayAnterior, 2)
                    ' The current code goes through Val, so the indicator comparison is numeric.
                    ' AndAlso stops at the first mismatching field.
                    If glfArrayAnterior(1, j) = glfMovimento(1, i) AndAlso glfArrayAnterior(2, j) = glfMovimento(2, i) AndAlso glfArrayAnterior(6, j) = Val(glfMovimento(6, i)) Then
                        ' If the sequence is unchanged, history is left alone. Exit For leaves
                        ' only the inner loop, so the remaining earlier rows are not checked for
                        ' this current row.
                        If Trim(glfArrayAnterior(8, j)) = Trim(glfMovimento(8, i)) Then
                            Exit For
                        End If
                        'BUSCA O REGISTRO DO HISTÓRICO COM DATA REFERENCIA
                        strSQL = "SELECT * " & vbNewLine & _
                                 "                                FROM HistoricoIndicadorFuncional " & vbNewLine & _
                                 "                                WHERE cdMatricula = " & Val(glfCdMatricula) & vbNewLine & _
                                 "                                    AND sqContrato = " & Val(mskSqContrato.Text) & vbNewLine & _
                                 "                                    AND cdIndicador = " & Val(glfMovimento(6, i)) & vbNewLine & _
                                 "                                    AND dtInicio = '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                 "                                    AND dtFim IS NULL"

                        ' An open period that already starts on glbDtRef means the sequence was
                        ' changed before for the same reference date. That period is updated in
                        ' place rather than a second one being opened on the same day. Otherwise a
                        ' new open period starting at glbDtRef is inserted.
                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, RSSQL) Then GoTo sbbButtonBar_Grava_Err

                        If Not RSSQL.EOF Then
                            ' The WHERE clause reuses the found row's own key values, including
                            ' its old nrSequencia and dtInicio, so only that one open period is
                            ' rewritten.
                            strSQL = "UPDATE HistoricoIndicadorFuncional SET " & vbNewLine & _
                            "                                        nrSequencia = " & Val(glfMovimento(8, i)) & vbNewLine & _
                            "                                    WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                            "                                        AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                            "                                        AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                            "                                        AND nrSequencia = " & RSSQL("nrSequencia").Value & vbNewLine & _
                            "                                        AND dtInicio = '" & VB6Methods.Format6(RSSQL("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                            "                                        AND dtFim IS NULL"

                            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                        Else
                            ' dtFim is stored as NULL for an open period. Dates are sent as
                            ' mm/dd/yyyy text literals throughout.
                            strSQL = "INSERT INTO HistoricoIndicadorFuncional " & vbNewLine & _
                                     "                                    (" & vbNewLine & _
                                     "                                        CdPessoa" & vbNewLine & _
                                     "                                        ,CdMatricula" & vbNewLine & _
                                     "                                        ,SqContrato" & vbNewLine & _
                                     "                                        ,cdIndicador" & vbNewLine & _
                                     "                                        ,nrSequencia" & vbNewLine & _
                                     "                                        ,dtInicio" & vbNewLine & _
                                     "                                        ,dtFim" & vbNewLine & _
                                     "                                    ) " & vbNewLine & _
                                     "                                    VALUES " & vbNewLine & _
                                     "                                    (" & vbNewLine & _
                                     "                                        " & glbCdPessoa & vbNewLine & _
                                     "                                        ," & Val(glfCdMatricula) & vbNewLine & _
                                     "                                        ," & Val(mskSqContrato.Text) & vbNewLine & _
                                     "                                        ," & Val(glfMovimento(6, i)) & vbNewLine & _
                                     "                                        ," & Val(glfMovimento(8, i)) & vbNewLine & _
                                     "                                        ,'" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                     "                                        ,null" & vbNewLine & _
                                     "                                    )"

                            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                        End If

                        ' Closed here because RSSQL is reassigned by the previous-period query
                        ' just below.
                        RSSQL.Close()

                        ' Finds the most recent period that began before glbDtRef for this
                        ' indicator (TOP 1 with dtInicio descending). The result decides whether
                        ' that period is closed or merged back.
                        strSQL = "SELECT TOP 1 * FROM " & vbNewLine & _
                                 "                                    HistoricoIndicadorFuncional" & vbNewLine & _
                                 "                                WHERE cdMatricula = " & Val(glfCdMatricula) & vbNewLine & _
                                 "                                    AND sqContrato = " & Val(mskSqContrato.Text) & vbNewLine & _
                                 "                                    AND cdIndicador = " & Val(glfArrayAnterior(6, j)) & vbNewLine & _
                                 "                                    AND dtInicio < '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                 "                                ORDER BY dtInicio DESC"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, RSSQL) Then GoTo sbbButtonBar_Grava_Err

                        If Not RSSQL.EOF Then
                            ' Same sequence as the new value means the earlier period already
                            ' carries it. If that period was closed exactly the day before
                            ' glbDtRef, it is reopened and the period starting on glbDtRef is
                            ' deleted, merging the two into one. For example, with glbDtRef on the
                            ' 10th, an earlier period ending on the 9th with sequence 2, and
                            ' sequence 2 chosen again, the earlier period gets dtFim NULL and the
                            ' row from the 10th is removed.
                            If RSSQL("nrSequencia").Value = Val(glfMovimento(8, i)) Then
                                ' An open previous period needs no merge, so only a filled dtFim
                                ' goes on to the date comparison.
                                If Not IsNull(RSSQL("dtFim").Value) Then
                                    ' DateAdd6 with interval d and -1 gives the day before
                                    ' glbDtRef.
                                    If RSSQL("dtFim").Value = VB6VariantMethods.DateAdd6("d", -1, glbDtRef) Then

                                        strSQL = "UPDATE HistoricoIndicadorFuncional SET " & vbNewLine & _
                                                 "                                                dtFim = NULL" & vbNewLine & _
                                                 "                                            WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                                                 "                                                AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                                                 "                                                AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                                                 "                                                AND nrSequencia = " & RSSQL("nrSequencia").Value & vbNewLine & _
                                                 "                                                AND dtInicio = '" & VB6Methods.Format6(RSSQL("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'"

                                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

                                        ' The delete does not filter on nrSequencia. Every period
                                        ' starting on glbDtRef for this indicator is removed,
                                        ' including the one inserted or updated a few steps
                                        ' earlier.
                                        strSQL = "DELETE FROM HistoricoIndicadorFuncional" & vbNewLine & _
                                                 "                                            WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                                                 "                                                AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                                                 "                                                AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                                                 "                                                AND dtInicio = '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'"

                                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

                                    End If
                                End If
                            Else
                                ' Different sequence: the earlier period must end the day before
                                ' glbDtRef. It is set when the period is still open, or rewritten
                                ' when it already ends on that day. A period that ended earlier is
                                ' left as it is. For example, with glbDtRef on the 10th, dtFim
                                ' becomes the 9th.
                                If IsNull(RSSQL("dtFim").Value) Or (Not IsNull(RSSQL("dtFim").Value) AndAlso RSSQL("dtFim").Value = VB6VariantMethods.DateAdd6("d", -1, glbDtRef)) Then

                                    strSQL = "UPDATE HistoricoIndicadorFuncional SET " & vbNewLine & _
                                             "                                                dtFim = '" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                             "                                            WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                                             "                                                AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                                             "                                                AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                                             "                                                AND nrSequencia = " & RSSQL("nrSequencia").Value & vbNewLine & _
                                             "                                                AND dtInicio = '" & VB6Methods.Format6(RSSQL("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'"

                                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

                                End If
                            End If
                        End If

                        ' Closes the previous-period lookup before the next pair of rows is
                        ' examined.
                        RSSQL.Close()

                    End If
                Next
            Next

            ' Indicators removed from the grid. An earlier row with no current row on matrícula,
            ' contract and earlier field 4 against the numeric current field 6 has its latest
            ' history period closed. Here the earlier code is read from field 4, while the loop
            ' above used field 6.
            For j = 1 To VB6ArrayMethods.UBound6(glfArrayAnterior, 2)
                blnBusca = True
                For i = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                    If glfArrayAnterior(1, j) = glfMovimento(1, i) And glfArrayAnterior(2, j) = glfMovimento(2, i) And glfArrayAnterior(4, j) = Val(glfMovimento(6, i)) Then
                        blnBusca = False
                        Exit For
                    End If
                Next

                If blnBusca Then

                    ' Takes the latest period for the indicator regardless of its dates, so the
                    ' one closed may be open or already ended.
                    strSQL = "SELECT TOP 1 * " & vbNewLine & _
                        "                        FROM HistoricoIndicadorFuncional" & vbNewLine & _
                        "                        WHERE cdMatricula = " & Val(glfCdMatricula) & vbNewLine & _
                        "                            AND sqContrato = " & Val(mskSqContrato.Text) & vbNewLine & _
                        "                            AND cdIndicador = " & Val(glfArrayAnterior(4, j)) & vbNewLine & _
                        "                        ORDER BY dtInicio DESC"

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, RSSQL) Then GoTo sbbButtonBar_Grava_Err

                    ' No history for that indicator means there is nothing to close, and the loop
                    ' moves to the next earlier row.
                    If Not RSSQL.EOF Then

                        ' Ends the latest period on the day before glbDtRef, whatever its dtFim
                        ' held before.
                        strSQL = "UPDATE HistoricoIndicadorFuncional SET " & vbNewLine & _
                        "                                dtFim = '" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                        "                            WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                        "                                AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                        "                                AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                        "                                AND nrSequencia = " & RSSQL("nrSequencia").Value & vbNewLine & _
                        "                                AND dtInicio = '" & VB6Methods.Format6(RSSQL("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

                        ' Then drops every period starting on glbDtRef. If the latest period
                        ' itself began on glbDtRef, the row just closed is deleted too, so an
                        ' indicator added and removed on the same reference date leaves no period
                        ' for that date.
                        strSQL = "DELETE FROM HistoricoIndicadorFuncional" & vbNewLine & _
                        "                            WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                        "                                AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                        "                                And cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                        "                                AND dtInicio = '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

                    End If

                    ' Runs on both outcomes of the EOF check, because the SELECT always opened
                    ' RSSQL.
                    RSSQL.Close()

                End If
            Next

            ' Clears stored filter results for this matrícula and contract with code 46. It runs
            ' only after every statement above succeeded.
            Call DeletaFiltroResultadoCod(glfCdMatricula, Val(mskSqContrato.Text), 46)
        Else

            ' Multi-employee mode. Each grid row names its own matrícula (field 1), contract
            ' (field 2), indicator (field 6) and sequence (field 8). The same upsert and history
            ' logic runs per row, all inside the one transaction.
            For i = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)

                ' The first row with an empty matrícula ends processing, and rows after it are
                ' ignored. The logging loop above only skips such rows.
                If glfMovimento(1, i) = "" Then
                    Exit For
                End If

                ' Whitespace-only or 0 matrículas skip the database work, but
                ' DeletaFiltroResultadoCod below still runs for those rows.
                If Trim(glfMovimento(1, i)) <> "" And glfMovimento(1, i) <> "0" Then

                    ' glfCdMatricula and glbCdPessoa are overwritten per row. After the loop they
                    ' hold the last processed row's values, and the INSERTs below read them.
                    glfCdMatricula = glfMovimento(1, i)
                    ' The person code is looked up from this row's matrícula and contract, because
                    ' the INSERTs below need cdPessoa.
                    glbCdPessoa = CDbl(BuscaInformacaoFuncionario(CStr(glfCdMatricula), CStr(glfMovimento(2, i)), "cdPessoa"))

                    strSQL = "SELECT * " & vbNewLine & _
                        "                        FROM IndicadorFuncionalFuncionario " & vbNewLine & _
                        "                        WHERE cdPessoa = " & glbCdPessoa & vbNewLine & _
                        "                            AND CdMatricula = " & Val(glfCdMatricula) & vbNewLine & _
                        "                            AND SqContrato = " & Val(glfMovimento(2, i)) & vbNewLine & _
                        "                            AND cdIndicador = " & Val(glfMovimento(6, i))

                    ' Looks for an existing assignment by person, matrícula, contract and
                    ' indicator.
                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, RSSQL) Then GoTo sbbButtonBar_Grava_Err

                    ' Upsert: insert when no row exists, otherwise update only the sequence.
                    ' Unlike the single-employee path, assignments for other indicators of the
                    ' same employee are left untouched.
                    If RSSQL.EOF Then
                        strSQL = "INSERT INTO IndicadorFuncionalFuncionario " & vbNewLine & _
                            "                            (" & vbNewLine & _
                            "                                CdPessoa" & vbNewLine & _
                            "                                ,CdMatricula" & vbNewLine & _
                            "                                ,SqContrato" & vbNewLine & _
                            "                                ,cdIndicador" & vbNewLine & _
                            "                                ,nrSequencia" & vbNewLine & _
                            "                            ) " & vbNewLine & _
                            "                            VALUES " & vbNewLine & _
                            "                            (" & vbNewLine & _
                            "                                " & glbCdPessoa & vbNewLine & _
                            "                                ," & Val(glfCdMatricula) & vbNewLine & _
                            "                                ," & Val(glfMovimento(2, i)) & vbNewLine & _
                            "                                ," & Val(glfMovimento(6, i)) & vbNewLine & _
                            "                                ," & Val(glfMovimento(8, i)) & vbNewLine & _
                            "                            )"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                    Else

                        ' The UPDATE filters on matrícula, contract and indicator but not on
                        ' cdPessoa, which the SELECT above did include.
                        strSQL = "UPDATE IndicadorFuncionalFuncionario SET " & vbNewLine & _
                        "                                nrSequencia = " & Val(glfMovimento(8, i)) & vbNewLine & _
                        "                            WHERE cdMatricula = " & Val(glfCdMatricula) & vbNewLine & _
                        "                                AND sqContrato = " & Val(glfMovimento(2, i)) & vbNewLine & _
                        "                                AND cdIndicador = " & Val(glfMovimento(6, i))

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                    End If

                    ' Closed before RSSQL is reused for the history lookup.
                    RSSQL.Close()

                    'BUSCA O REGISTRO DO HISTÓRICO COM DATA REFERENCIA
                    strSQL = "SELECT * " & vbNewLine & _
                        "                        FROM HistoricoIndicadorFuncional " & vbNewLine & _
                        "                        WHERE cdMatricula = " & Val(glfCdMatricula) & vbNewLine & _
                        "                            AND sqContrato = " & Val(glfMovimento(2, i)) & vbNewLine & _
                        "                            AND cdIndicador = " & Val(glfMovimento(6, i)) & vbNewLine & _
                        "                            AND dtInicio = '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                        "                            AND dtFim IS NULL"

                    ' The same open-period-on-glbDtRef check as the single-employee branch, keyed
                    ' by this row's own contract.
                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, RSSQL) Then GoTo sbbButtonBar_Grava_Err

                    If Not RSSQL.EOF Then
                        ' Rewrites the sequence of the period already opened on glbDtRef, matching
                        ' it by its stored key values.
                        strSQL = "UPDATE HistoricoIndicadorFuncional SET " & vbNewLine & _
                        "                                nrSequencia = " & Val(glfMovimento(8, i)) & vbNewLine & _
                        "                            WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                        "                                AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                        "                                AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                        "                                AND nrSequencia = " & RSSQL("nrSequencia").Value & vbNewLine & _
                        "                                AND dtInicio = '" & VB6Methods.Format6(RSSQL("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                        "                                AND dtFim IS NULL"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                    Else
                        ' No period starts on glbDtRef yet, so a new open one begins there with
                        ' the row's sequence.
                        strSQL = "INSERT INTO HistoricoIndicadorFuncional " & vbNewLine & _
                            "                            (" & vbNewLine & _
                            "                                CdPessoa" & vbNewLine & _
                            "                                ,CdMatricula" & vbNewLine & _
                            "                                ,SqContrato" & vbNewLine & _
                            "                                ,cdIndicador" & vbNewLine & _
                            "                                ,nrSequencia" & vbNewLine & _
                            "                                ,dtInicio" & vbNewLine & _
                            "                                ,dtFim" & vbNewLine & _
                            "                            )" & vbNewLine & _
                            "                            VALUES " & vbNewLine & _
                            "                            (" & vbNewLine & _
                            "                                " & glbCdPessoa & vbNewLine & _
                            "                                ," & Val(glfCdMatricula) & vbNewLine & _
                            "                                ," & Val(glfMovimento(2, i)) & vbNewLine & _
                            "                                ," & Val(glfMovimento(6, i)) & vbNewLine & _
                            "                                ," & Val(glfMovimento(8, i)) & vbNewLine & _
                            "                                ,'" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                            "                                ,NULL" & vbNewLine & _
                            "                             )"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                    End If

                    ' Closed before the previous-period lookup reuses RSSQL.
                    RSSQL.Close()

                    ' Previous-period lookup, here keyed by the current row's indicator (field 6)
                    ' rather than by a field of an earlier grid row.
                    strSQL = "SELECT TOP 1 * " & vbNewLine & _
                        "                        FROM HistoricoIndicadorFuncional" & vbNewLine & _
                        "                        WHERE cdMatricula = " & Val(glfCdMatricula) & vbNewLine & _
                        "                            AND sqContrato = " & Val(glfMovimento(2, i)) & vbNewLine & _
                        "                            AND cdIndicador = " & Val(glfMovimento(6, i)) & vbNewLine & _
                        "                            AND dtInicio < '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                        "                        ORDER BY dtInicio DESC"

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, RSSQL) Then GoTo sbbButtonBar_Grava_Err

                    ' No earlier period means the row at glbDtRef is the indicator's first, and
                    ' nothing else changes.
                    If Not RSSQL.EOF Then
                        ' A sequence equal to the new one leads to the merge case. Any other
                        ' sequence leads to closing the earlier period.
                        If RSSQL("nrSequencia").Value = Val(glfMovimento(8, i)) Then
                            ' Merges only when the earlier period ended exactly on the day before
                            ' glbDtRef.
                            If RSSQL("dtFim").Value = VB6VariantMethods.DateAdd6("d", -1, glbDtRef) Then
                                ' Reopens the earlier period. The delete that follows removes the
                                ' glbDtRef period, mirroring the single-employee branch.
                                strSQL = "UPDATE HistoricoIndicadorFuncional SET " & vbNewLine & _
                                "                                        dtFim = NULL" & vbNewLine & _
                                "                                    WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                                "                                        AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                                "                                        AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                                "                                        AND nrSequencia = " & RSSQL("nrSequencia").Value & vbNewLine & _
                                "                                        AND dtInicio = '" & VB6Methods.Format6(RSSQL("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'"

                                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

                                ' Removes every period for the indicator starting on glbDtRef,
                                ' regardless of sequence.
                                strSQL = "DELETE FROM HistoricoIndicadorFuncional" & vbNewLine & _
                                         "                                    WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                                         "                                        AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                                         "                                        AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                                         "                                        AND dtInicio = '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'"

                                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err

                            End If
                        Else
                            ' Closes the earlier period on the day before glbDtRef when it is open
                            ' or already ends on that day, as in the single-employee branch.
                            If IsNull(RSSQL("dtFim").Value) Or (Not IsNull(RSSQL("dtFim").Value) AndAlso RSSQL("dtFim").Value = VB6VariantMethods.DateAdd6("d", -1, glbDtRef)) Then
                                strSQL = "UPDATE HistoricoIndicadorFuncional SET " & vbNewLine & _
                                         "                                        dtFim = '" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                         "                                     WHERE cdMatricula = " & RSSQL("cdMatricula").Value & vbNewLine & _
                                         "                                        AND sqContrato = " & RSSQL("Sqcontrato").Value & vbNewLine & _
                                         "                                        AND cdIndicador = " & RSSQL("cdIndicador").Value & vbNewLine & _
                                         "                                        AND nrSequencia = " & RSSQL("nrSequencia").Value & vbNewLine & _
                                         "                                        AND dtInicio = '" & VB6Methods.Format6(RSSQL("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'"

                                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo sbbButtonBar_Grava_Err
                            End If
                        End If
                    End If

                    ' Closes the previous-period lookup for this row.
                    RSSQL.Close()
                End If
                ' Runs for each row the loop reaches, whether or not it was saved. glfCdMatricula
                ' is reassigned only for saved rows, and the contract always comes from the row
                ' itself.
                Call DeletaFiltroResultadoCod(glfCdMatricula, Val(glfMovimento(2, i)), 46)
            Next
        End If

        ' Reached only when no statement jumped to the error label, so every change in the chosen
        ' branch is committed together.
        Call supCommitTrans()

        ' Restores the default mouse pointer before the form is cleared or closed.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' From contract registration in single-employee mode the form is cleared and closed.
        ' Otherwise it is only cleared for the next entry.
        If glfViaRegContrato And optMatricula.Value Then
            Call Limpa_form()
            Call supFechaForm()
        Else
            Call Limpa_form()
        End If

        ' Keeps normal completion from falling into the error handler below.
        Exit Sub

sbbButtonBar_Grava_Err:

        ' supVerificaErro decides the outcome. Result 1 retries, 2 falls through to clear the form
        ' and reset the pointer, and anything else leaves at once.
        Select Case supVerificaErro(Err)
            Case 1
                ' Re-runs the statement that raised the error.
                Resume
            ' Intentionally empty so control continues to the form reset after End Select.
            Case 2
            Case Else
                Exit Sub
        End Select

        ' Reached only for result 2. The whole form is cleared, discarding what the user entered.
        Call supLimpaForm(MyBase.Form)
        ' Restores the pointer on this error path as well as on the success path.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
