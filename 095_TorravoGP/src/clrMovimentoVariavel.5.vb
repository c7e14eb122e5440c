' Saves the variable-payroll movement grid into the MovimentoVariavel table. The grid is held in
' glfMovimento, indexed (column, row) with rows in the second dimension; the INSERTs and log lines
' show column 1 as registration, 2 as contract, 5 as integration, 6 as sequence, 7 as pay item, 9
' as rectification, 10 as complement, 11 as value and 15 as row status. After validation, the
' handler compares the grid with glfArrayAnterior to write INC/ALT/EXC log entries. It then writes
' inside one transaction: registration and income modes delete the month and reinsert it, and the
' other grid modes update or append row by row. A temporary table named by strTemp is created
' before the writes, used by GravaHistoricoMatricula after the commit, and dropped at the end or
' in the error handler.
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GP.DAO
Imports SULibrary
Imports GP.Dominio

Partial Public Class clrMovimentoVariavel
    Inherits SUControlador

    ''' <summary>
    ''' Save button handler. It runs validation first, then logging, then the database writes, and
    ''' each stage can leave early through Exit Sub. The option buttons optMatricula,
    ''' optRendimentos, optVerba and optValor decide which checks and which write path apply:
    ''' optValor is handed to GravaSeleciona after the absence checks, and the grid is never written
    ''' here in that mode.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim snfTemp As DAORecordset
        ' Holds two things at different times: the running counter used to renumber column 6, and
        ' later the next free sqMovimento read from the database for appended rows.
        Dim dblMaiorSequencia As Double
        Dim lngRow As Short
        ' Also used as a flag in the deletion check, where 3 means the previous row was not found
        ' in the grid and 0 means it was; later it becomes the row index of the write loops.
        Dim lngRow2 As Short
        Dim strTemp As String
        Dim strVerbas As String
        Dim strSql As String
        Dim i As Short

        ' The temporary table name is "TMP" plus Timer6() formatted to six digits. For example, a
        ' value of 3725.4 becomes "003725", giving "TMP003725". The same name is passed to
        ' CriaTabelaTemp, GravaHistoricoMatricula and DestroiTabelaTemp, so it must not change
        ' during the save.
        strTemp = "TMP" & Format6(Timer6(), "000000")
        strVerbas = ""
        ' These shared flags are reset at the start of each save so that nothing from an earlier
        ' save carries over. glfLog must start empty because the critique report further down is
        ' printed only when it is non-empty.
        glfPrimeiraGravação = True
        glfLog = ""
        glfMatriculaAnt = 0

        'Verificar se a Data de Movimento da tela é superior a data de pagamento do último
        'calculo fechado do funcionário
        If VerificaDataMovimentoFolha("01/" & mskDtMov.FormattedText, "01/" & mskDtMov.FormattedText) Then
            ' The closed-calculation check runs only when the movement date check returns True. If
            ' a closed calculation is found, both the save and the delete buttons are disabled and
            ' nothing is written.
            If VerificaCalculoFechado(-1, 9) Then
                glfInCalculoFechado = False
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                Exit Sub
            End If
        End If
        'Verifica obrgatoriedade antes de iniciar o processo
        If optRendimentos.Value Then
            ' Required-field checks for income mode, run over every grid row. A row whose pay item
            ' (column 7) is zero is accepted only when it is the last row, which lets a trailing
            ' blank row pass. The grid column that gets focus differs from the array column: array
            ' column 7 maps to grid column 5, and array column 11 maps to grid column 7.
            For lngRow = 1 To UBound6(glfMovimento, 2) Step 1
                'Matrícula
                If Val(glfMovimento(7, lngRow)) = 0 And lngRow = UBound6(glfMovimento, 2) Then
                    Exit For
                ElseIf Val(glfMovimento(7, lngRow)) = 0 Then
                    ' supVoltaCampo returns focus to the grid, and the row and column settings
                    ' then place the cursor on the cell that failed, so the user lands on the
                    ' field to fill in.
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(trgMovimento)
                    trgMovimento.RowIndex = lngRow
                    trgMovimento.ColumnIndex = 5
                    Exit Sub
                End If

                'Valor
                If glfMovimento(11, lngRow) & "" = "" Then
                    ' An empty value in column 11 is rejected first. The next branch rejects a
                    ' zero value, so a row with a value of 0 cannot be saved in this mode.
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(trgMovimento)
                    trgMovimento.RowIndex = lngRow
                    trgMovimento.ColumnIndex = 7
                    Exit Sub
                ElseIf glfMovimento(11, lngRow) = 0 And optRendimentos.Value Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(trgMovimento)
                    trgMovimento.RowIndex = lngRow
                    trgMovimento.ColumnIndex = 7
                    Exit Sub
                End If
                'Verba
                If glfMovimento(7, 1) & "" = "" Or glfMovimento(7, 1) = 0 Then
                    ' This check and the calculation-type check below look at row 1 only,
                    ' whichever row the loop is on. The calculation-type value in column 13 later
                    ' becomes nrMesesAcumulados in the INSERT.
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(trgMovimento)
                    trgMovimento.RowIndex = 1
                    trgMovimento.ColumnIndex = 5
                    Exit Sub
                End If
                'Tipo Calculo
                If glfMovimento(13, 1) & "" = "" Or glfMovimento(13, 1) = 0 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(trgMovimento)
                    trgMovimento.RowIndex = 1
                    trgMovimento.ColumnIndex = 13
                    Exit Sub
                End If
            Next lngRow
        End If

        ' Absence ("falta") checks. Grid modes scan glfMovimento, while optValor scans the records
        ' in snfDataControl, because in that mode the data to save lives in the recordset rather
        ' than the grid.
        If Not optValor.Value Then

            For lngRow = 1 To UBound6(glfMovimento, 2) Step 1

                ' Outside pay-item mode the scan stops at the first row whose pay item is zero. In
                ' pay-item mode the pay item comes from mskcdVerba, so every row is examined.
                If Not optVerba.Value Then
                    If Val(glfMovimento(7, lngRow)) = 0 Then
                        Exit For
                    End If
                End If
                ' glfVerbasFaltas is searched for the pay item padded to four digits, so 50 is
                ' looked for as "0050". InStr returns a position, and a nonzero position counts as
                ' True. Position And True keeps the position, while position And False gives 0.
                ' The row is examined only when either the row's pay item or the header pay item
                ' is in the list and the registration is above zero.
                If ((InStr(1, glfVerbasFaltas, Format6(glfMovimento(7, lngRow), "0000")) Or _
                    (InStr(1, glfVerbasFaltas, Format6(mskcdVerba.Text, "0000")) And (Val(mskcdVerba.Text) > 0))) _
                    And (Val(glfMovimento(1, lngRow)) > 0)) Then

                    ' The registration is passed with its dash removed, so "123-4" is sent as
                    ' "1234". A False result means the employee is on leave in the month, and the
                    ' save is aborted. Otherwise an absence pay item is still refused unless the
                    ' calculation type text is "FOLHA MENSAL", compared after trimming and in
                    ' upper case.
                    If VerificaFuncAfastamento(Replace(glfMovimento(1, lngRow), "-", ""), glfMovimento(2, lngRow), "01/" & mskDtMov.FormattedText, "01/" & mskDtMov.FormattedText) = False Then
                        ' The message names the employee only in pay-item mode, where the grid
                        ' lists several employees. In the other modes the form already shows the
                        ' employee, so the message just says "this employee".
                        If optVerba.Value Then
                            supSMsgBox("A verba " & glfMovimento(7, lngRow) & " não poderá ser gravada para o(a) funcionário(a) " & _
                                        glfMovimento(3, lngRow) & " (" & glfMovimento(1, lngRow) & "/" & glfMovimento(2, lngRow) & ")" & _
                                        ", pois o mesmo está afastado neste período, e a verba gerará um movimento de falta.", vbExclamation)
                        Else
                            supSMsgBox("A verba " & glfMovimento(7, lngRow) & " não poderá ser gravada para este funcionário, " & _
                                        "pois o mesmo está afastado neste período, e a verba gerará um movimento de falta.", vbExclamation)
                        End If
                        Exit Sub
                    Else
                        If UCase(Trim(cboTpCalculo.Text)) <> "FOLHA MENSAL" Then
                            If optVerba.Value Then
                                supSMsgBox("A verba " & glfMovimento(7, lngRow) & " não poderá ser gravada para o(a) funcionário(a) " & _
                                        glfMovimento(3, lngRow) & " (" & glfMovimento(1, lngRow) & "/" & glfMovimento(2, lngRow) & ")" & _
                                        ", pois esta verba está parametrizada na funcionalidade ""Motivo Falta Verba"" e gerará um movimento de falta, " & _
                                        "permitido somente para o tipo de cálculo ""Folha Mensal"".", vbExclamation)
                            Else
                                supSMsgBox("A verba " & glfMovimento(7, lngRow) & " não poderá ser gravada para este funcionário, " & _
                                            "pois esta verba está parametrizada na funcionalidade ""Motivo Falta Verba"" e gerará um movimento de falta, " & _
                                            "permitido somente para o tipo de cálculo ""Folha Mensal"".", vbExclamation)
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            Next lngRow
        Else
            ' The recordset is taken to its last record and back to the first before the scan. It
            ' is returned to the first record at the end of the loop so that GravaSeleciona starts
            ' from the top.
            snfDataControl.MoveLast(0)
            snfDataControl.MoveFirst()
            Do While snfDataControl.EOF = False
                If ((InStr(1, glfVerbasFaltas, Format6(snfDataControl("cdVerba").Value, "0000")) Or _
                    (InStr(1, glfVerbasFaltas, Format6(mskcdVerba.Text, "0000")) And (Val(mskcdVerba.Text) > 0)))) Then

                    ' The same two rules as the grid check, but the registration, contract and
                    ' employee name come from the current record instead of the grid columns.
                    If VerificaFuncAfastamento(CInt(snfDataControl("cdMatricula").Value), CShort(snfDataControl("Sqcontrato").Value), "01/" & mskDtMov.FormattedText, "01/" & mskDtMov.FormattedText) = False Then
                        supSMsgBox("A verba " & snfDataControl("cdVerba").Value & " não poderá ser gravada para o(a) funcionário(a) " & _
                                        snfDataControl("nmFuncionario").Value & " (" & snfDataControl("cdMatricula").Value & "/" & snfDataControl("Sqcontrato").Value & ")" & _
                                        ", pois o mesmo está afastado neste período, e a verba gerará um movimento de falta.", vbExclamation)
                        Exit Sub
                    Else
                        If UCase(Trim(cboTpCalculo.Text)) <> "FOLHA MENSAL" Then
                            supSMsgBox("A verba " & snfDataControl("cdVerba").Value & " não poderá ser gravada para o(a) funcionário(a) " & _
                                        snfDataControl("nmFuncionario").Value & " (" & snfDataControl("cdMatricula").Value & "/" & snfDataControl("Sqcontrato").Value & ")" & _
                                        ", pois esta verba está parametrizada na funcionalidade ""Motivo Falta Verba"" e gerará um movimento de falta, " & _
                                         "permitido somente para o tipo de cálculo ""Folha Mensal"".", vbExclamation)
                            Exit Sub
                        End If
                    End If
                End If

                snfDataControl.MoveNext()
            Loop
            snfDataControl.MoveFirst()
        End If

        ' The fixed-movement prompt appears only when none of the three grid options is chosen,
        ' which in this handler means optValor. Its answer sets glfRejeitarFuncMovFixo, which
        ' decides after the commit whether the rejected-employee report is printed.
        If optMatricula.Value = False And optVerba.Value = False And optRendimentos.Value = False Then
            If supFMsgBox("Rejeitar funcionários com Movimento Fixo?", 36, 0) = vbYes Then
                glfRejeitarFuncMovFixo = True
            Else
                glfRejeitarFuncMovFixo = False
            End If
        End If

        ' The optValor path ends here. Everything below, including the transaction, applies only
        ' to the grid modes.
        If optValor.Value Then
            GravaSeleciona()

        Else
            'Verifica se não foi informado nada no movimento
            If trgMovimento.Rows = 1 And ((glfMovimento(1, 1) & "") = "") And ((glfMovimento(7, 1) & "") = "") Then
                ' An empty grid is detected as a single row whose registration and pay item are
                ' both blank. The user is sent back to the grid without anything being written.
                supSMsgBox("Falta informar Movimento.", vbExclamation)
                supVoltaCampo(trgMovimento)
                Exit Sub
            End If

            'Verifica Obrigariedade Campos antes de gravar o functionario
            For lngRow = 1 To UBound6(glfMovimento, 2) Step 1
                ' The scan stops at the last row if its pay item is zero, or at any row with a
                ' blank pay item. The rows after that point are not checked for a zero value.
                If Val(glfMovimento(7, lngRow)) = 0 And lngRow = UBound6(glfMovimento, 2) Then
                    Exit For
                End If
                If (glfMovimento(7, lngRow) & "" = "") Then
                    Exit For
                End If

                ' Somente a verba 2100 não permite valor zerado
                If ((glfMovimento(7, lngRow) = 2100)) And (CDbl(glfMovimento(11, lngRow)) = 0) Then
                    supSMsgBox("Verba não permite valor zerado.", vbExclamation)
                    supVoltaCampo(trgMovimento)
                    Exit Sub
                End If
            Next lngRow

            'Renumera Sequência
            If optMatricula.Value Or optRendimentos.Value Then
                ' In registration and income modes the sequence in column 6 is rewritten as 1, 2,
                ' 3… in grid order. The delete-and-reinsert path then inserts Val(column 6) as
                ' SqMovimento, so each reinserted row gets a distinct sequence regardless of what
                ' was loaded.
                dblMaiorSequencia = 0
                For lngRow = 1 To UBound6(glfMovimento, 2) Step 1
                    dblMaiorSequencia = dblMaiorSequencia + 1
                    glfMovimento(6, lngRow) = CStr(dblMaiorSequencia)
                Next lngRow
            End If

            ' The hourglass is set before the permission check. If supVerificaAutorizacao refuses
            ' "Grava", the handler exits before the transaction is opened.
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' Every DELETE, INSERT and UPDATE issued below runs inside this transaction, up to
            ' supCommitTrans.
            Call supBeginTrans()

            lngRow2 = 0
            'Verifica quem foi apagado.
            If optMatricula.Value Or optRendimentos.Value Then
                ' Deletion check for per-employee modes. A row loaded into glfArrayAnterior counts
                ' as removed when no grid row matches it on registration, contract, pay item and
                ' rectification (columns 1, 2, 7, 9). Each one is logged as "EXC" with its old
                ' value, and the frequency movement is updated with the first boolean set to True,
                ' whereas the inclusion calls pass False.
                For lngRow = 1 To UBound6(glfArrayAnterior, 2) Step 1
                    lngRow2 = 3
                    For i = 1 To UBound6(glfMovimento, 2) Step 1
                        ' The comparison appends "" to both sides, so an empty cell and a Nothing
                        ' cell count as equal, and the values are compared as text.
                        If glfArrayAnterior(1, lngRow) & "" = glfMovimento(1, i) & "" _
                            And glfArrayAnterior(2, lngRow) & "" = glfMovimento(2, i) & "" _
                            And glfArrayAnterior(7, lngRow) & "" = glfMovimento(7, i) & "" _
                            And glfArrayAnterior(9, lngRow) & "" = glfMovimento(9, i) & "" Then
                            lngRow2 = 0
                            Exit For
                        End If
                    Next i

                    If lngRow2 = 3 Then
                        glfDescricaoLog = "EXC MOVIMENTO VARIAVEL- Matrícula:" & glfArrayAnterior(1, lngRow)
                        glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfArrayAnterior(2, lngRow)
                        glfDescricaoLog = glfDescricaoLog & " ;Verba:" & glfArrayAnterior(7, lngRow) & " - " & glfArrayAnterior(8, lngRow)
                        glfDescricaoLog = glfDescricaoLog & " ;Retificação:" & glfArrayAnterior(9, lngRow)
                        glfDescricaoLog = glfDescricaoLog & " ;Valor:" & glfArrayAnterior(11, lngRow)
                        glfDescricaoLog = glfDescricaoLog & " ;Integração:" & glfArrayAnterior(5, lngRow)
                        supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                        ' Rotina de atualização do movimento de frequência
                        Call AtualizaMovimentoFrequencia(glfCdMatricula, mskSqContrato.Text, CShort(glfArrayAnterior(7, lngRow)), "01/" & mskDtMov.FormattedText, glfArrayAnterior(9, lngRow), CDbl(glfArrayAnterior(11, lngRow)), True, False, glfTpCalculo)
                    End If
                Next lngRow
            End If

            ' Inclusion/alteration log. Rows without a registration are skipped, and in
            ' registration and income modes rows without a pay item are skipped too.
            For lngRow2 = 1 To UBound6(glfMovimento, 2) Step 1

                If optMatricula.Value Or optRendimentos.Value Then
                    If glfMovimento(1, lngRow2) & "" = "" Or glfMovimento(7, lngRow2) & "" = "" Then
                        Continue For
                    End If
                Else
                    If glfMovimento(1, lngRow2) & "" = "" Then
                        Continue For
                    End If
                End If

                ' i starts at 1, meaning new. It becomes 0 when the row is unchanged and 2 when
                ' only the value differs. The scan ends at the first previous row whose column 15
                ' is "Sim" or "Mov", and i is then 0, so no log is written for this grid row.
                i = 1
                For lngRow = 1 To UBound6(glfArrayAnterior, 2) Step 1
                    If glfArrayAnterior(15, lngRow) = "Sim" Or glfArrayAnterior(15, lngRow) = "Mov" Then
                        i = 0
                        Exit For
                    End If
                    ' The grid registration is compared with its dash removed and converted by
                    ' CInt, so "123-4" matches a stored 1234. The contract, pay item and
                    ' rectification are compared directly.
                    If glfArrayAnterior(1, lngRow) = CInt(Replace(glfMovimento(1, lngRow2), "-", "")) And _
                        glfArrayAnterior(2, lngRow) = glfMovimento(2, lngRow2) And _
                        glfArrayAnterior(7, lngRow) = glfMovimento(7, lngRow2) And _
                        glfArrayAnterior(9, lngRow) = glfMovimento(9, lngRow2) Then
                        i = 0
                        If glfArrayAnterior(11, lngRow) <> glfMovimento(11, lngRow2) Then
                            i = 2
                        End If
                        Exit For
                    End If
                Next lngRow
                ' A new row is logged with the grid's own values.
                If i = 1 Then
                    glfDescricaoLog = "INC MOVIMENTO VARIAVEL- Matrícula:" & glfMovimento(1, lngRow2)
                    glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfMovimento(2, lngRow2)
                    glfDescricaoLog = glfDescricaoLog & " ;Verba:" & glfMovimento(7, lngRow2) & " - " & glfMovimento(8, lngRow2)
                    glfDescricaoLog = glfDescricaoLog & " ;Retificação:" & glfMovimento(9, lngRow2)
                    glfDescricaoLog = glfDescricaoLog & " ;Valor:" & glfMovimento(11, lngRow2)
                    glfDescricaoLog = glfDescricaoLog & " ;Integração:" & glfMovimento(5, lngRow2)
                    supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)

                ElseIf i = 2 Then
                    ' A changed row is logged with the values of the matching previous row, found
                    ' at index lngRow where the inner scan stopped, so the log records the old
                    ' value.
                    glfDescricaoLog = "ALT MOVIMENTO VARIAVEL- Matrícula:" & glfArrayAnterior(1, lngRow)
                    glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfArrayAnterior(2, lngRow)
                    glfDescricaoLog = glfDescricaoLog & " ;Verba:" & glfArrayAnterior(7, lngRow) & " - " & glfArrayAnterior(8, lngRow)
                    glfDescricaoLog = glfDescricaoLog & " ;Retificação:" & glfArrayAnterior(9, lngRow)
                    glfDescricaoLog = glfDescricaoLog & " ;Valor:" & glfArrayAnterior(11, lngRow)
                    glfDescricaoLog = glfDescricaoLog & " ;Integração:" & glfArrayAnterior(5, lngRow)
                    supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                End If
            Next lngRow2

            ' From here on, runtime errors jump to TrataErro. Failed supCreateRecordset calls also
            ' branch there explicitly with GoTo.
            On Error GoTo TrataErro

            If optMatricula.Value Or optRendimentos.Value Then

                ' Guarda a matrícula a ser gravada.
                If InStr(txtCdMatricula.Text, "-") Then
                    ' The registration is normalized by dropping the character just before the
                    ' last one. For "1234-5", Mid(…, 1, 4) is "1234" and the last character is
                    ' "5", giving "12345". The same rule is repeated for grid values wherever a
                    ' dash is found.
                    glfCdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
                Else
                    glfCdMatricula = txtCdMatricula.Text
                End If

                'Grava log de integração do movimento variável
                CriaTabelaTemp(strTemp, glfCdMatricula, mskSqContrato.Text, "")

            Else
                ' strVerbas collects the normalized registrations of every grid row as a comma
                ' list. Mid then trims the trailing comma, so "12,34," becomes "12,34" before it
                ' is passed to CriaTabelaTemp.
                strVerbas = ""
                For lngRow = 1 To UBound6(glfMovimento, 2) Step 1
                    ' Guarda a matrícula a ser gravada.
                    If InStr(glfMovimento(1, lngRow), "-") Then
                        glfCdMatricula = Mid(glfMovimento(1, lngRow), 1, Len6(glfMovimento(1, lngRow)) - 2) & Mid(glfMovimento(1, lngRow), Len6(glfMovimento(1, lngRow)), 1)
                    Else
                        glfCdMatricula = glfMovimento(1, lngRow)
                    End If
                    strVerbas = strVerbas & glfCdMatricula & ","
                Next lngRow
                strVerbas = Mid(strVerbas, 1, Len6(strVerbas) - 1)
                'Grava log de integração do movimento variável
                CriaTabelaTemp(strTemp, 0, 0, strVerbas)
            End If

            ' Per-employee write: the month's existing rows for this employee are deleted, then
            ' every grid row is reinserted. This keeps the table equal to the grid even when a row
            ' was edited, so the previous-row comparison above affects only the log.
            If optMatricula.Value Or optRendimentos.Value Then
                ' Exclusão das verbas variáveis do banco de dados.
                strSql = "DELETE from MovimentoVariavel where cdMatricula = " & Val(glfCdMatricula)
                ' The date range runs from the first of the month to the day before the first of
                ' the following month, so February ends on day 28 or 29. Both ends are formatted
                ' mm/dd/yyyy inside # delimiters as date literals.
                strSql = strSql & " and sqContrato = " & Val(mskSqContrato.Text)
                strSql = strSql & " and TpCalculo = " & glfTpCalculo
                strSql = strSql & " and dtCompetencia Between #"
                strSql = strSql & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"
                strSql = strSql & " And #"
                strSql = strSql & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy")
                strSql = strSql & "#"
                ' The two modes keep separate rows. Registration mode deletes only rows with no
                ' accumulated months (null or 0), while income mode deletes only rows with
                ' nrMesesAcumulados above 0, so neither mode removes the other's rows.
                ' Registration mode takes sqHabilitacao from cboSqCalculo2 with dots removed, for
                ' example "1.002" becomes 1002.
                If optMatricula.Value Then
                    strSql = strSql & " and sqHabilitacao = " & Val(Replace(cboSqCalculo2.Text, ".", ""))
                    strSql = strSql & " and (nrMesesAcumulados is null"
                    strSql = strSql & " or nrMesesAcumulados = 0)"
                Else
                    'Quando o calculo é rescisão, não deleta os retroativos do calculo normal
                    strSql = strSql & " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
                    If optRendimentos.Value Then
                        strSql = strSql & " and nrMesesAcumulados > 0"
                    End If
                End If
                ' A DELETE that fails jumps to the error handler, and the INSERTs are then not
                ' attempted.
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo TrataErro
                End If

                ' Reinsertion stops at the first row with a blank pay item. Rows after it are not
                ' written even though the month was already cleared.
                For lngRow2 = 1 To UBound6(glfMovimento, 2) Step 1
                    If Trim(glfMovimento(7, lngRow2)) = "" Then
                        Exit For
                    End If

                    ' glfFuncDuplicado is cleared before VerificarFuncionarioMvtoFixo so that a
                    ' value left by the previous row cannot block this one. The row is written
                    ' only when it is still 0 after the call.
                    glfFuncDuplicado = 0
                    Call VerificarFuncionarioMvtoFixo(glfCdMatricula, CShort(mskSqContrato.Text), CShort(glfMovimento(7, lngRow2)))

                    If Not glfFuncDuplicado Then

                        ' Income rows are written with an empty integration and rectification, so
                        ' Val gives SqIntegracao 0 and InRetificacao falls back to "B".
                        ' Registration rows get column 13 set to 0, so the inserted
                        ' nrMesesAcumulados is 0, which matches the delete filter of that mode.
                        If optRendimentos.Value Then
                            glfMovimento(5, lngRow2) = ""
                            glfMovimento(9, lngRow2) = ""
                        Else
                            glfMovimento(13, lngRow2) = 0
                        End If
                        If glfMovimento(7, lngRow2) & "" = "" Then Exit For ' Se verba não estiver preenchida não efetua a gravação 

                        ' Inclusão de uma nova verba.
                        If Trim(glfMovimento(7, lngRow2)) <> "" And (glfMovimento(7, lngRow2) & "" <> "0") Then
                            strSql = "INSERT INTO MovimentoVariavel ("
                            strSql = strSql & "CdMatricula, "
                            strSql = strSql & "SqContrato, "
                            strSql = strSql & "TpCalculo, "
                            strSql = strSql & "sqHabilitacao, "
                            strSql = strSql & "SqIntegracao, "
                            strSql = strSql & "CdVerba, "
                            strSql = strSql & "InRetificacao, "
                            strSql = strSql & "SqMovimento, "
                            strSql = strSql & "DtCompetencia, "
                            strSql = strSql & "vlMovimento, "
                            strSql = strSql & "nrMesesAcumulados, "
                            strSql = strSql & "vlComplemento, "
                            strSql = strSql & "IdCalculoRetroFuncionarioPagto  "
                            strSql = strSql & ") "
                            strSql = strSql & "VALUES ("
                            strSql = strSql & Val(glfCdMatricula)
                            strSql = strSql & ", " & Val(mskSqContrato.Text)
                            strSql = strSql & ", " & glfTpCalculo
                            If optMatricula.Value Then
                                strSql = strSql & ", " & Val(Replace(cboSqCalculo2.Text, ".", ""))
                            Else
                                strSql = strSql & ", " & Val(Me.cboSqCalculo.Text)
                            End If
                            strSql = strSql & ", " & Val(glfMovimento(5, lngRow2))
                            strSql = strSql & ", " & CShort(glfMovimento(7, lngRow2))
                            ' A blank rectification is stored as "B". The text is passed through
                            ' supDuplicaAspas and wrapped in double quotes as a string literal.
                            ' The same rule is used in every statement below that matches on
                            ' InRetificacao.
                            strSql = strSql & ", " & Chr(34) & supDuplicaAspas(IIf(Trim(glfMovimento(9, lngRow2)) = "", "B", glfMovimento(9, lngRow2))) & Chr(34)
                            ' SqMovimento is the sequence renumbered from 1 above, which keeps the
                            ' reinserted rows distinct.
                            strSql = strSql & ", " & Val(glfMovimento(6, lngRow2))
                            strSql = strSql & ", #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"
                            ' The value is converted with supConverteNumeroFormatoAmericano before
                            ' it is placed in the SQL text.
                            strSql = strSql & ", " & supConverteNumeroFormatoAmericano(CDbl(glfMovimento(11, lngRow2)))
                            strSql = strSql & ", " & CShort(glfMovimento(13, lngRow2))
                            strSql = strSql & ", " & Chr(34) & supDuplicaAspas(glfMovimento(10, lngRow2)) & Chr(34)
                            ' A zero in column 16 is written as NULL, and any other value is
                            ' written as the number.
                            strSql = strSql & ", " & IIf(CShort(glfMovimento(16, lngRow2)) = 0, "NULL", CShort(glfMovimento(16, lngRow2)))
                            strSql = strSql & ")"
                            ' After each successful insert, AtualizaMovimentoFrequencia is called
                            ' for the same pay item, rectification and value.
                            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                GoTo TrataErro
                            End If

                            'Atualiza Movimento Frequência
                            Call AtualizaMovimentoFrequencia(glfCdMatricula, mskSqContrato.Text, CShort(glfMovimento(7, lngRow2)), "01/" & mskDtMov.FormattedText, glfMovimento(9, lngRow2), CDbl(glfMovimento(11, lngRow2)), False, False, glfTpCalculo)

                        End If
                    End If
                Next lngRow2

                'Deleta Filtro Historico
                Call DeletaFiltroResultado(glfCdMatricula, mskSqContrato.Text, "MovimentoVariavel", 0)

                'Se a Data de Movimento é igual ou superior a data de referência do SUW apaga calculo do funcionário
                If Format6("01/" & mskDtMov.FormattedText, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                    ' The employee's calculation is deleted only when the movement month is not
                    ' earlier than glbDtRef. The months are compared as "yyyy/mm" text, which
                    ' sorts correctly because the year comes first and the month is zero-padded.
                    ' cdPessoa is looked up through BuscaInformacaoFuncionario.
                    Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfCdMatricula, mskSqContrato.Text, "cdPessoa"), _
                                                       glfCdMatricula, mskSqContrato.Text, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy"), glfTpCalculo, Val(Me.cboSqCalculo.Text), False, False, False, 0, True, 0)

                    ' RESCISÃO --------------------------------------------------------------------------------
                    If IsDate6(BuscaInformacaoFuncionario(glfCdMatricula, mskSqContrato.Text, "dtRescisao")) Then
                        ' When the employee has a valid termination date, a second deletion runs
                        ' with fixed calculation arguments in place of glfTpCalculo and the
                        ' selected sequence.
                        Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfCdMatricula, mskSqContrato.Text, "cdPessoa"), _
                                                                   glfCdMatricula, mskSqContrato.Text, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy"), 1, 1, False, False, False, 0, True, 0)
                    End If
                End If
            Else
                ' Row-by-row write for the remaining grid modes. The loop stops at the first blank
                ' pay item. Rows whose column 15 is "Sim", "Mov" or "Dup" are skipped and left as
                ' they are in the database.
                For lngRow2 = 1 To UBound6(glfMovimento, 2) Step 1
                    If optMatricula.Value Or optRendimentos.Value Then
                        If Trim(glfMovimento(1, lngRow2)) = "" Then Exit For
                    Else
                        If Trim(glfMovimento(7, lngRow2)) = "" Then Exit For
                    End If

                    If glfMovimento(15, lngRow2) = "Sim" Or _
                       glfMovimento(15, lngRow2) = "Mov" Or _
                       glfMovimento(15, lngRow2) = "Dup" Then Continue For
                    If Trim(glfMovimento(1, lngRow2)) <> "" And glfMovimento(1, lngRow2) & "" <> "0" Then
                        If optValor.Value Then
                            ' Exclusão das verbas variáveis do banco de dados.
                            strSql = "DELETE FROM MovimentoVariavel WHERE "
                            If InStr(glfMovimento(1, lngRow2), "-") Then
                                strSql = strSql & "CdMatricula = " & CInt(Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1))
                                glfCdMatricula = Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1)
                            Else
                                strSql = strSql & "CdMatricula = " & CInt(glfMovimento(1, lngRow2))
                                glfCdMatricula = glfMovimento(1, lngRow2)
                            End If
                            Call VerificarFuncionarioMvtoFixo(glfCdMatricula, CInt(glfMovimento(2, lngRow2)), CInt(glfMovimento(7, lngRow2)))

                            If (glfFuncDuplicado = 0) Then
                                strSql = strSql & " AND SqContrato = " & CShort(glfMovimento(2, lngRow2))
                                strSql = strSql & " AND TpCalculo = " & glfTpCalculo
                                If optMatricula.Value Then
                                    strSql = strSql & " AND sqHabilitacao = " & Val(Replace(cboSqCalculo2.Text, ".", ""))
                                Else
                                    strSql = strSql & " AND sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
                                End If
                                strSql = strSql & " AND SqIntegracao = " & Val(glfMovimento(5, lngRow2))
                                strSql = strSql & " AND CdVerba = " & CShort(glfMovimento(7, lngRow2))
                                strSql = strSql & " AND InRetificacao = " & Chr(34) & supDuplicaAspas(IIf(Trim(glfMovimento(9, lngRow2)) = "", "B", glfMovimento(9, lngRow2))) & Chr(34)
                                strSql = strSql & " AND SqMovimento = " & IIf(Trim(glfMovimento(6, lngRow2)) = "", 1, Val(glfMovimento(6, lngRow2)))
                                strSql = strSql & " AND DtCompetencia = #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"

                                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    GoTo TrataErro
                                End If
                                strSql = "INSERT INTO MovimentoVariavel ("
                                strSql = strSql & "CdMatricula, "
                                strSql = strSql & "SqContrato, "
                                strSql = strSql & "TpCalculo, "
                                strSql = strSql & "sqHabilitacao, "
                                strSql = strSql & "SqIntegracao, "
                                strSql = strSql & "SqMovimento, "
                                strSql = strSql & "CdVerba, " 'antes vinha antes do sqmovimento
                                strSql = strSql & "InRetificacao, "
                                strSql = strSql & "DtCompetencia, "
                                strSql = strSql & "vlMovimento, "
                                strSql = strSql & "vlComplemento "
                                strSql = strSql & ") "
                                strSql = strSql & "VALUES ("
                                If InStr(glfMovimento(1, lngRow2), "-") Then
                                    strSql = strSql & CInt(Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1))
                                    glfCdMatricula = Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1)
                                Else
                                    strSql = strSql & CInt(glfMovimento(1, lngRow2))
                                    glfCdMatricula = glfMovimento(1, lngRow2)
                                End If
                                strSql = strSql & ", " & CShort(glfMovimento(2, lngRow2))
                                strSql = strSql & ", " & glfTpCalculo
                                If optMatricula.Value Then
                                    strSql = strSql & ", " & Val(Replace(cboSqCalculo2.Text, ".", ""))
                                Else
                                    strSql = strSql & ", " & Val(Me.cboSqCalculo.Text)
                                End If
                                strSql = strSql & ", " & Val(glfMovimento(5, lngRow2))
                                strSql = strSql & ", " & Val(glfMovimento(6, lngRow2))
                                strSql = strSql & ", " & CShort(glfMovimento(7, lngRow2))
                                strSql = strSql & ", " & Chr(34) & supDuplicaAspas(IIf(Trim(glfMovimento(9, lngRow2)) = "", "B", glfMovimento(9, lngRow2))) & Chr(34)
                                strSql = strSql & ", #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"
                                strSql = strSql & ", " & supConverteNumeroFormatoAmericano(CDbl(glfMovimento(11, lngRow2)))
                                strSql = strSql & ", " & Chr(34) & supDuplicaAspas(glfMovimento(10, lngRow2)) & Chr(34)
                                strSql = strSql & ")"
                                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    GoTo TrataErro
                                End If
                            Else
                                Continue For
                            End If
                        Else

                            ' A row marked "Falta" only has vlMovimento updated on the existing
                            ' record. That record is matched on registration, contract, type,
                            ' sequence, integration, pay item, rectification, movement sequence
                            ' and month. A blank movement sequence is matched as 1.
                            If glfMovimento(15, lngRow2) = "Falta" Then ' Só atualiza o valor da verba, se vier como movimento de falta.
                                ' The SET clause is built before the registration check. It is
                                ' used only if VerificarFuncionarioMvtoFixo leaves
                                ' glfFuncDuplicado at 0; otherwise the row goes to Continue For.
                                strSql = "Update MovimentoVariavel set vlMovimento =" & supConverteNumeroFormatoAmericano(CDbl(glfMovimento(11, lngRow2)))
                                strSql = strSql & " WHERE "
                                If InStr(glfMovimento(1, lngRow2), "-") Then
                                    glfCdMatricula = Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1)
                                Else
                                    glfCdMatricula = glfMovimento(1, lngRow2)
                                End If
                                Call VerificarFuncionarioMvtoFixo(glfCdMatricula, CShort(glfMovimento(2, lngRow2)), CShort(glfMovimento(7, lngRow2)))

                                If (glfFuncDuplicado = 0) Then
                                    strSql = strSql & "CdMatricula = " & Val(glfCdMatricula)
                                    strSql = strSql & " AND SqContrato = " & CShort(glfMovimento(2, lngRow2))
                                    strSql = strSql & " AND TpCalculo = " & glfTpCalculo
                                    If optMatricula.Value Then
                                        strSql = strSql & " AND sqHabilitacao = " & Val(Replace(cboSqCalculo2.Text, ".", ""))
                                    Else
                                        strSql = strSql & " AND sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
                                    End If

                                    strSql = strSql & " AND SqIntegracao = " & Val(glfMovimento(5, lngRow2))
                                    strSql = strSql & " AND CdVerba = " & CShort(glfMovimento(7, lngRow2))
                                    strSql = strSql & " AND InRetificacao = " & Chr(34) & supDuplicaAspas(IIf(Trim(glfMovimento(9, lngRow2)) = "", "B", glfMovimento(9, lngRow2))) & Chr(34)
                                    strSql = strSql & " AND SqMovimento = " & IIf(Trim(glfMovimento(6, lngRow2)) = "", 1, Val(glfMovimento(6, lngRow2)))
                                    strSql = strSql & " AND DtCompetencia = #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"

                                    If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        GoTo TrataErro
                                    End If
                                Else
                                    Continue For
                                End If
                            Else
                                ' Any other row is appended as a new record. It is not matched
                                ' against an existing one, so its SqMovimento must come from the
                                ' database.
                                If InStr(glfMovimento(1, lngRow2), "-") Then
                                    glfCdMatricula = Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1)
                                Else
                                    glfCdMatricula = glfMovimento(1, lngRow2)
                                End If
                                Call VerificarFuncionarioMvtoFixo(glfCdMatricula, CShort(glfMovimento(2, lngRow2)), CShort(glfMovimento(7, lngRow2)))
                                If (glfFuncDuplicado = 0) Then
                                    ' The next sequence is the highest sqMovimento plus 1 among
                                    ' the rows with this registration, contract, type, sequence,
                                    ' integration and month. The pay item is not part of the
                                    ' filter, so all pay items of the employee share one numbering
                                    ' in the month.
                                    strSql = "Select max(sqMovimento) as MaiorSequencia FROM MovimentoVariavel WHERE "
                                    If InStr(glfMovimento(1, lngRow2), "-") Then
                                        strSql = strSql & "CdMatricula = " & CInt(Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1))
                                        glfCdMatricula = Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1)
                                    Else
                                        strSql = strSql & "CdMatricula = " & CInt(glfMovimento(1, lngRow2))
                                        glfCdMatricula = glfMovimento(1, lngRow2)
                                    End If
                                    strSql = strSql & " AND SqContrato = " & CShort(glfMovimento(2, lngRow2))
                                    strSql = strSql & " AND TpCalculo = " & glfTpCalculo
                                    If optMatricula.Value Then
                                        strSql = strSql & " AND sqHabilitacao = " & Val(Replace(cboSqCalculo2.Text, ".", ""))
                                    Else
                                        strSql = strSql & " AND sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
                                    End If
                                    strSql = strSql & " AND SqIntegracao = " & Val(glfMovimento(5, lngRow2))
                                    strSql = strSql & " AND DtCompetencia = #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"
                                    If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfTemp) Then
                                        GoTo TrataErro
                                    Else
                                        If snfTemp.EOF Then
                                            dblMaiorSequencia = 1
                                        Else
                                            ' If the highest existing sequence is 3, the new row
                                            ' gets 4. An empty group yields NULL and starts at 1,
                                            ' and a result with no rows also starts at 1.
                                            dblMaiorSequencia = CDbl(If(IsNull(snfTemp("MaiorSequencia").Value), 1, snfTemp("MaiorSequencia").Value + 1))
                                        End If
                                    End If
                                    ' The snapshot is closed before the INSERT, which reuses
                                    ' strSql.
                                    snfTemp.Close()
                                    strSql = "INSERT INTO MovimentoVariavel ("
                                    strSql = strSql & "CdMatricula, "
                                    strSql = strSql & "SqContrato, "
                                    strSql = strSql & "TpCalculo, "
                                    strSql = strSql & "sqHabilitacao, "
                                    strSql = strSql & "SqIntegracao, "
                                    strSql = strSql & "SqMovimento, "
                                    strSql = strSql & "CdVerba, "
                                    strSql = strSql & "InRetificacao, "
                                    strSql = strSql & "DtCompetencia, "
                                    strSql = strSql & "vlMovimento, "
                                    strSql = strSql & "vlComplemento"
                                    strSql = strSql & ")"
                                    strSql = strSql & "VALUES ("
                                    If InStr(glfMovimento(1, lngRow2), "-") Then
                                        strSql = strSql & CInt(Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1))
                                        glfCdMatricula = Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1)
                                    Else
                                        strSql = strSql & CInt(glfMovimento(1, lngRow2))
                                        glfCdMatricula = glfMovimento(1, lngRow2)
                                    End If
                                    strSql = strSql & ", " & CShort(glfMovimento(2, lngRow2))
                                    strSql = strSql & ", " & glfTpCalculo
                                    If optMatricula.Value Then
                                        strSql = strSql & ", " & Val(Replace(cboSqCalculo2.Text, ".", ""))
                                    Else
                                        strSql = strSql & ", " & Val(Me.cboSqCalculo.Text)
                                    End If
                                    strSql = strSql & ", " & Val(glfMovimento(5, lngRow2))
                                    ' dblMaiorSequencia here is the value just read, not the
                                    ' renumbering counter used in the per-employee path.
                                    strSql = strSql & ", " & dblMaiorSequencia
                                    strSql = strSql & ", " & CShort(glfMovimento(7, lngRow2))
                                    strSql = strSql & ", " & Chr(34) & supDuplicaAspas(IIf(Trim(glfMovimento(9, lngRow2)) = "", "B", glfMovimento(9, lngRow2))) & Chr(34)
                                    strSql = strSql & ", #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"
                                    strSql = strSql & ", " & supConverteNumeroFormatoAmericano(CDbl(glfMovimento(11, lngRow2)))
                                    strSql = strSql & ", " & Chr(34) & supDuplicaAspas(glfMovimento(10, lngRow2)) & Chr(34)
                                    strSql = strSql & ")"
                                    If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        GoTo TrataErro
                                    End If

                                Else
                                    Continue For
                                End If
                            End If
                        End If

                        'Deleta Filtro Historico
                        Call DeletaFiltroResultado(glfCdMatricula, CShort(glfMovimento(2, lngRow2)), "MovimentoVariavel", 0)

                        'Atualiza Movimento Frequência
                        Call AtualizaMovimentoFrequencia(glfCdMatricula, glfMovimento(2, lngRow2), CShort(glfMovimento(7, lngRow2)), "01/" & mskDtMov.FormattedText, glfMovimento(9, lngRow2), CDbl(glfMovimento(11, lngRow2)), False, False, glfTpCalculo)

                        'Se a Data de Movimento é igual ou superior a data de referência do SUW apaga calculo do funcionário
                        If Format6("01/" & mskDtMov.FormattedText, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                            ' These follow-up steps run for every row written in this loop, each
                            ' time with the row's own registration and contract: the history
                            ' filter delete, the frequency update and the conditional calculation
                            ' deletion. Rows skipped with Continue For get none of them.
                            Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfCdMatricula, glfMovimento(2, lngRow2), "cdPessoa"), _
                                                               glfCdMatricula, glfMovimento(2, lngRow2), Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy"), glfTpCalculo, Val(Me.cboSqCalculo.Text), False, False, False, 0, True, 0)

                            ' RESCISÃO --------------------------------------------------------------------------------
                            If IsDate6(BuscaInformacaoFuncionario(glfCdMatricula, glfMovimento(2, lngRow2), "dtRescisao")) Then
                                ' The termination case repeats the second deletion with fixed
                                ' arguments, as in the per-employee path.
                                Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfCdMatricula, glfMovimento(2, lngRow2), "cdPessoa"), _
                                                                           glfCdMatricula, glfMovimento(2, lngRow2), Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy"), 1, 1, False, False, False, 0, True, 0)
                            End If
                        End If
                    End If
                Next lngRow2
            End If

            ' The commit comes before the report, the reload and the history writes, so those
            ' steps see the saved rows but are outside the transaction.
            Call supCommitTrans()

            'Exibe as matrículas com movimentos rejeitados por já ter o movimento fixo
            If glfRejeitarFuncMovFixo And (glfLog <> "") Then
                ' The report is shown only if the user chose to reject employees with fixed
                ' movements and glfLog, cleared at the start, is no longer empty.
                Call ImprimeRelatorioCritica()
            End If

            ' snfLog is reloaded with all of the employee's rows for the contract, ordered by
            ' competence date and filtered by the same accumulated-months rule as the mode.
            ' GravaHistoricoMatricula is then called with the temporary table.
            If optMatricula.Value Or optRendimentos.Value Then
                strSql = "Select * from MovimentoVariavel "
                strSql = strSql & " where CdMatricula = " & Val(glfCdMatricula)
                strSql = strSql & " And SqContrato = " & Val(mskSqContrato.Text)
                If optMatricula.Value Then
                    strSql = strSql & " and (nrMesesAcumulados is null"
                    strSql = strSql & " or nrMesesAcumulados = 0)"
                ElseIf optRendimentos.Value Then
                    strSql = strSql & " and nrMesesAcumulados > 0"
                End If
                strSql = strSql & " Order By dtCompetencia"

                ' If the reload fails, the handler exits without clearing the form or dropping the
                ' temporary table.
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfLog) Then Exit Sub
                ' ESOCIAL - 17/05/2018
                Call GravaHistoricoMatricula(glfCdMatricula, CShort(mskSqContrato.Text), strTemp)
            Else
                ' In the other grid modes the reload and the history write are repeated for each
                ' grid row, with that row's normalized registration and contract.
                For lngRow2 = 1 To UBound6(glfMovimento, 2) Step 1
                    If InStr(glfMovimento(1, lngRow2), "-") Then
                        glfCdMatricula = Mid(glfMovimento(1, lngRow2), 1, Len6(glfMovimento(1, lngRow2)) - 2) & Mid(glfMovimento(1, lngRow2), Len6(glfMovimento(1, lngRow2)), 1)
                    Else
                        glfCdMatricula = glfMovimento(1, lngRow2)
                    End If
                    ' Rows whose registration normalizes to 0 are skipped.
                    If glfCdMatricula = 0 Then Continue For
                    strSql = "Select * from MovimentoVariavel "
                    strSql = strSql & " where CdMatricula = " & Val(glfCdMatricula)
                    strSql = strSql & " And SqContrato = " & CShort(glfMovimento(2, lngRow2))
                    strSql = strSql & " Order By dtCompetencia"

                    If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfLog) Then Exit Sub
                    ' ESOCIAL - 17/05/2018
                    Call GravaHistoricoMatricula(glfCdMatricula, CShort(glfMovimento(2, lngRow2)), strTemp)
                Next lngRow2
            End If

            ' Re-inicializa os campos.
            Call Limpa_form()
            ' The temporary table is dropped only after every GravaHistoricoMatricula call has
            ' used it, and the pointer is reset last.
            Call DestroiTabelaTemp(strTemp)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

        ' Keeps the normal path from running into the error handler.
        Exit Sub

' The temporary table is dropped first, whatever supVerificaErro decides.
TrataErro:
        Call DestroiTabelaTemp(strTemp)
        ' A result of 1 resumes at the statement that failed. A result of 2 falls through to clear
        ' the form and reset the pointer. Any other result leaves at once, keeping the form as it
        ' is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        ' Reached only when supVerificaErro returns 2. The form is cleared through the base form
        ' and the pointer is restored.
        Call supLimpaForm(MyBase.Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

End Class
