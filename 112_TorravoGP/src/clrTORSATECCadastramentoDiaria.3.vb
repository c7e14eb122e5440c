' Saves the grid of diária movements held in LocMovimento to TORSATECMovimentoDiaria, after
' validating every row and writing audit log lines that compare the grid with ArrayAnterior.
' optMatricula and optDiaria select one of two modes. Matrícula mode works on one matrícula and
' contract taken from the text boxes: it deletes their stored rows and reinserts the whole grid.
' Diária mode works on rows for several matrículas: it updates rows marked "Falta" and inserts the
' rest. All checks run before the transaction starts, and most failures show a message, focus the
' grid cell and leave without saving.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SULibrary.SUControlador

    Public Sub sbbButtonBar_Grava()
        Dim rs As DAORecordset
        Dim i As Short
        Dim j As Short
        Dim Seq As Short

        ' Resets class-level state for this save so that values left over from an earlier save do
        ' not carry into the logging and writing below.
        PrimeiraVez = True
        LocLog = ""
        LocmatriculaAnt = 0

        ' An untouched grid still has one row, so "no movement" means a single row whose matrícula
        ' (column 1) and column 7 are both blank.
        If trgMovimento.Rows = 1 And
            CStr6(LocMovimento(1, 1)) = "" And
            CStr6(LocMovimento(7, 1)) = "" Then
            Call supSMsgBox("Falta informar o movimento!", vbExclamation)
            Call supVoltaCampo(trgMovimento)
            Exit Sub
        End If

        ' First validation pass. Scanning stops at the first row whose column 1 evaluates to 0
        ' through Val or whose payment date (column 4) is not a date, so rows after it are never
        ' checked. Val reads only the leading digits, so "1234-5" counts as 1234 and passes.
        For i = 1 To UBound6(LocMovimento, 2)
            If Val(LocMovimento(1, i)) = 0 Then
                Exit For
            End If

            'verificar duplicidade
            If Not IsDate6(LocMovimento(4, i)) Then
                Exit For
            End If

            ' In matrícula mode, every pair of rows that share a payment date only triggers a
            ' warning. The loop then continues and the save can still proceed.
            If optMatricula.Value Then
                If UBound6(LocMovimento, 2) > i Then
                    For j = i + 1 To UBound6(LocMovimento, 2)
                        If LocMovimento(4, i) = LocMovimento(4, j) And
                            j <> i Then
                            Call supSMsgBox("Lançamento com data de pagamento duplicado! (Ocorrência " & i & " e " & j & ").", vbExclamation)
                        End If
                    Next
                End If
            End If

            ' In diária mode, rows are duplicates when matrícula, contract (column 2) and payment
            ' date all match. The first pair found stops the save and focuses the matrícula cell
            ' of the earlier row.
            If optDiaria.Value Then
                If UBound6(LocMovimento, 2) > i Then
                    For j = i + 1 To UBound6(LocMovimento, 2)
                        If LocMovimento(1, i) = LocMovimento(1, j) And
                            LocMovimento(2, i) = LocMovimento(2, j) And
                            LocMovimento(4, i) = LocMovimento(4, j) And
                            j <> i Then
                            Call supSMsgBox("Lançamento com Matrícula duplicada! (Ocorrência " & i & " e " & j & ").", vbExclamation)
                            trgMovimento.RowIndex = i
                            trgMovimento.ColumnIndex = 1
                            Call supVoltaCampo(Me.trgMovimento)
                            Exit Sub
                        End If
                    Next
                End If
            End If

        Next

        'Fase 2 validacoes

        For i = 1 To UBound6(LocMovimento, 2)
            If Val(LocMovimento(1, i)) = 0 Then
                Exit For
            End If

            If Not IsDate6(LocMovimento(4, i)) Then
                Exit For
            End If

            If optMatricula.Value Then
                ' Verifica_Intervalos_Grid returns "OK" when the row passes. Any other return
                ' value is treated as the message to display, and the focus goes to grid column
                ' 11.
                locmsg = Me.Verifica_Intervalos_Grid(i)
                If locmsg <> "OK" Then
                    Call supSMsgBox(locmsg, vbExclamation)
                    trgMovimento.RowIndex = i
                    trgMovimento.ColumnIndex = 11
                    Call supVoltaCampo(Me.trgMovimento)
                    Exit Sub
                End If
            End If

            If optDiaria.Value Then

                Dim Resposta As Boolean

                ' In diária mode, a row is rejected when VerificaSeExisteRegistrogravadoNobanco
                ' reports that a matching record is already stored for it.
                Resposta = Me.VerificaSeExisteRegistrogravadoNobanco(i)
                If Resposta = True Then
                    Call supSMsgBox("Já existe lançamento com esta data de pagamento para matrícula " & Val(LocMovimento(1, i)) & ".", vbExclamation)
                    trgMovimento.RowIndex = i
                    trgMovimento.ColumnIndex = 1
                    Call supVoltaCampo(Me.trgMovimento)
                    Exit Sub
                End If

            End If

            ' Start date (column 11) and end date (column 12) must both be valid, and the start
            ' must not be later than the end. Each failure focuses a different grid column, so
            ' grid column indexes do not match LocMovimento column numbers.
            If IsDate6(LocMovimento(11, i)) Then
                If IsDate6(LocMovimento(12, i)) Then
                    If CDate6(LocMovimento(11, i)) > CDate6(LocMovimento(12, i)) Then
                        Call supSMsgBox("Data de início não deve ser maior que data de fim.", vbExclamation)
                        trgMovimento.RowIndex = i
                        trgMovimento.ColumnIndex = 8
                        Call supVoltaCampo(Me.trgMovimento)
                        Exit Sub
                    End If
                Else
                    Call supSMsgBox("Data fim inválida!", vbExclamation)
                    trgMovimento.RowIndex = i
                    trgMovimento.ColumnIndex = 11
                    Call supVoltaCampo(Me.trgMovimento)
                    Exit Sub
                End If
            Else
                Call supSMsgBox("Data início inválida!", vbExclamation)
                trgMovimento.RowIndex = i
                trgMovimento.ColumnIndex = 9
                Call supVoltaCampo(Me.trgMovimento)
                Exit Sub
            End If

            ' Repeats the end-date rule as its own check on the row, with a message worded from
            ' the end date's side.
            If IsDate6(LocMovimento(12, i)) Then
                If CDate6(LocMovimento(12, i)) < CDate6(LocMovimento(11, i)) Then
                    Call supSMsgBox("Data fim não deve ser menor que data de início.", vbExclamation)
                    trgMovimento.RowIndex = i
                    trgMovimento.ColumnIndex = 11
                    Call supVoltaCampo(Me.trgMovimento)
                    Exit Sub
                End If
            Else
                Call supSMsgBox("Data fim inválida.", vbExclamation)
                trgMovimento.RowIndex = i
                trgMovimento.ColumnIndex = 11
                Call supVoltaCampo(Me.trgMovimento)
                Exit Sub
            End If

            ' When ato legal is in use, the document year (column 14) must be non-blank and
            ' positive. A valid act date (column 18) must not be later than the start date. A
            ' blank act date is rejected.
            If locUtilizaAtoLegal Then
                If Trim(LocMovimento(14, i)) = "" Or
                    LocMovimento(14, i) <= 0 Then
                    Call supSMsgBox("Ano do documento do ato legal inválido!", vbExclamation)
                    trgMovimento.RowIndex = i
                    trgMovimento.ColumnIndex = 13
                    Call supVoltaCampo(Me.trgMovimento)
                    Exit Sub
                End If

                If IsDate6(LocMovimento(18, i)) Then
                    If CDate6(LocMovimento(18, i)) > CDate6(LocMovimento(11, i)) Then
                        Call supSMsgBox("Data do Ato deve ser menor ou igual a data de início da diária.", vbExclamation)
                        trgMovimento.RowIndex = i
                        trgMovimento.ColumnIndex = 15
                        Call supVoltaCampo(Me.trgMovimento)
                        Exit Sub
                    End If
                Else
                    If Trim(LocMovimento(18, i)) = "" Then
                        Call supSMsgBox("Data do Ato inválida!", vbExclamation)
                        trgMovimento.RowIndex = i
                        trgMovimento.ColumnIndex = 15
                        Call supVoltaCampo(Me.trgMovimento)
                        Exit Sub
                    End If
                End If
            End If

            ' A local code in column 20 is optional; 0 or blank skips this check. A non-zero code
            ' must exist as a LOCAL row that is linked through LOTACAO to the main organograma and
            ' to a budget unit.
            If Val(LocMovimento(20, i)) > 0 Then

                glbSQL = "SELECT A.CDLOCAL CDLOCAL "
                glbSQL = glbSQL & " FROM LOCAL A"
                glbSQL = glbSQL & " INNER JOIN LOTACAO B ON (B.CDLOCAL = A.CDLOCAL)"
                glbSQL = glbSQL & " INNER JOIN ORGANOGRAMA D ON (D.CDORGANOGRAMA = B.CDORGANOGRAMA)"
                ' The budget unit is matched on the part of CDLOTACAO before the first dot in the
                ' organograma mask. For example, with mask "99.999" the dot is at position 3, so
                ' the first 2 characters of CDLOTACAO are compared.
                glbSQL = glbSQL & " INNER JOIN TCPAUNIDADEORCAMENTARIA C ON (C.CDLOTACAO = substring(B.CDLOTACAO,1,charindex ('.',D.DSMASCARA)-1))"
                glbSQL = glbSQL & " Where D.cdOrganograma = " & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & " AND  A.CDLOCAL =" & Val(LocMovimento(20, i))

                ' If the lookup cannot run, the method resets the mouse pointer and leaves without
                ' a message.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If glbSnapShot.EOF Then
                    Call supSMsgBox("Local informado não cadastrado!", vbExclamation)
                    trgMovimento.RowIndex = i
                    trgMovimento.ColumnIndex = 15
                    Call supVoltaCampo(Me.trgMovimento)
                    glbSnapShot.Close()
                    Exit Sub
                End If

                ' The shared glbSnapShot is closed on both the not-found path and the found path
                ' before the next row is checked.
                glbSnapShot.Close()

            End If

        Next

        'Renumerando SQmovimento

        If optMatricula.Value Then
            ' Matrícula mode renumbers column 5 as 1, 2, 3 … over every row of the array,
            ' including trailing rows that the validation loops stopped before. For example, rows
            ' 1 to 4 get "1" to "4".
            Seq = 0

            For i = 1 To UBound6(LocMovimento, 2)
                Seq = Seq + 1
                LocMovimento(5, i) = CStr(Seq)
            Next i

        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Checks that the user holds the "Grava" permission on this menu before the transaction or
        ' any log write.
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The log writes and the table changes below all happen inside this transaction. They are
        ' committed together only when the method reaches supCommitTrans.
        supBeginTrans()

        ' StatusAlteracao codes used by the logging below: 0 = row unchanged, 1 = new row, 2 =
        ' changed row, 3 = row removed.
        Dim StatusAlteracao As Short

        StatusAlteracao = 0


        If optMatricula.Value Then
            ' Deletions are logged only in matrícula mode, because only that mode rewrites the
            ' whole stored set. A previous row counts as removed when no current row matches its
            ' matrícula, contract, payment date and start date. For example, 3 previous rows with
            ' only 2 matches give one "EXC" line.
            For j = 1 To UBound6(ArrayAnterior, 2)
                StatusAlteracao = 3
                For i = 1 To UBound6(LocMovimento, 2)
                    If ArrayAnterior(1, j) = LocMovimento(1, i) And
                         ArrayAnterior(2, j) = LocMovimento(2, i) And
                         ArrayAnterior(4, j) = LocMovimento(4, i) And
                         ArrayAnterior(11, j) = LocMovimento(11, i) Then
                        StatusAlteracao = 0
                        Exit For
                    End If
                Next
                If StatusAlteracao = 3 Then
                    locDescricaoLog = "EXC MOVIMENTO DIARIA- Matrícula:" & ArrayAnterior(1, j)
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & ArrayAnterior(2, j)
                    locDescricaoLog = locDescricaoLog & " ;dtPagamento:" & ArrayAnterior(4, j)
                    locDescricaoLog = locDescricaoLog & " ;Valor:" & ArrayAnterior(17, j)
                    locDescricaoLog = locDescricaoLog & " ;dtInicio:" & ArrayAnterior(11, j)
                    locDescricaoLog = locDescricaoLog & " ;DtFim:" & ArrayAnterior(12, j)
                    locDescricaoLog = locDescricaoLog & " ;cdMunicipio:" & ArrayAnterior(9, j)
                    locDescricaoLog = locDescricaoLog & " ;nmMunicipio:" & Trim(ArrayAnterior(10, j))
                    locDescricaoLog = locDescricaoLog & " ;cdLocal:" & ArrayAnterior(20, j)
                    locDescricaoLog = locDescricaoLog & " ;nmLocal:" & Trim(ArrayAnterior(21, j))
                    Call supLogAtualizacao(Me.sbbButtonBar.Menu, locDescricaoLog)
                End If
            Next
        End If

        ' Rows left out of logging: in matrícula mode, rows with a blank matrícula or an invalid
        ' payment date; in diária mode, rows with a blank matrícula only.
        For i = 1 To UBound6(LocMovimento, 2)
            If optMatricula.Value Then
                If Trim(LocMovimento(1, i)) = "" Or
                    IsDate6(LocMovimento(4, i)) = False Then
                    Continue For
                End If
            Else
                If Trim(LocMovimento(1, i)) = "" Then
                    Continue For
                End If
            End If

            ' A row starts as new (1). If it matches a previous row on the same four key columns,
            ' it becomes unchanged (0). It becomes changed (2) when column 10, logged as
            ' nmMunicipio, differs. No other column change is detected.
            StatusAlteracao = 1
            For j = 1 To UBound6(ArrayAnterior, 2)
                If ArrayAnterior(1, j) = LocMovimento(1, i) And
                    ArrayAnterior(2, j) = LocMovimento(2, i) And
                    ArrayAnterior(4, j) = LocMovimento(4, i) And
                    ArrayAnterior(11, j) = LocMovimento(11, i) Then
                    StatusAlteracao = 0
                    If ArrayAnterior(10, j) <> LocMovimento(10, i) Then
                        StatusAlteracao = 2
                    End If
                    Exit For
                End If
            Next

            If StatusAlteracao = 1 Then
                locDescricaoLog = "INC MOVIMENTO DIARIA- Matrícula:" & LocMovimento(1, i)
                locDescricaoLog = locDescricaoLog & " ;Contrato:" & LocMovimento(2, i)
                locDescricaoLog = locDescricaoLog & " ;dtPagamento:" & LocMovimento(4, i)
                locDescricaoLog = locDescricaoLog & " ;Valor:" & LocMovimento(17, i)
                locDescricaoLog = locDescricaoLog & " ;dtInicio:" & LocMovimento(11, i)
                locDescricaoLog = locDescricaoLog & " ;DtFim:" & LocMovimento(12, i)
                locDescricaoLog = locDescricaoLog & " ;cdMunicipio:" & LocMovimento(9, i)
                locDescricaoLog = locDescricaoLog & " ;nmMunicipio:" & Trim(LocMovimento(10, i))
                locDescricaoLog = locDescricaoLog & " ;cdLocal:" & LocMovimento(20, i)
                locDescricaoLog = locDescricaoLog & " ;nmLocal:" & Trim(LocMovimento(21, i))
                Call supLogAtualizacao(Me.sbbButtonBar.Menu, locDescricaoLog)
            ElseIf StatusAlteracao = 2 Then
                ' The "ALT" line records the previous values. The match loop left through Exit
                ' For, so j still indexes the matched ArrayAnterior row.
                locDescricaoLog = "ALT MOVIMENTO DIARIA- Matrícula:" & ArrayAnterior(1, j)
                locDescricaoLog = locDescricaoLog & " ;Contrato:" & ArrayAnterior(2, j)
                locDescricaoLog = locDescricaoLog & " ;dtPagamento:" & ArrayAnterior(4, j)
                locDescricaoLog = locDescricaoLog & " ;Valor:" & ArrayAnterior(17, j)
                locDescricaoLog = locDescricaoLog & " ;dtInicio:" & ArrayAnterior(11, j)
                locDescricaoLog = locDescricaoLog & " ;DtFim:" & ArrayAnterior(12, j)
                locDescricaoLog = locDescricaoLog & " ;cdMunicipio:" & ArrayAnterior(9, j)
                locDescricaoLog = locDescricaoLog & " ;nmMunicipio:" & Trim(ArrayAnterior(10, j))
                locDescricaoLog = locDescricaoLog & " ;cdLocal:" & ArrayAnterior(20, j)
                locDescricaoLog = locDescricaoLog & " ;nmLocal:" & Trim(ArrayAnterior(21, j))
                Call supLogAtualizacao(Me.sbbButtonBar.Menu, locDescricaoLog)
            End If

        Next i

        ' From here on, runtime errors jump to TrataErro. Each failed supCreateRecordset call is
        ' also routed there explicitly.
        On Error GoTo TrataErro

        If optMatricula.Value Then
            ' The matrícula comes from the text box with the hyphen removed by
            ' TxtMatriculaSemHifen. All stored rows for that matrícula and contract are deleted,
            ' and then the grid is inserted again, so the grid must hold the complete set.
            LoccdMatricula = TxtMatriculaSemHifen(CType(txtCdMatricula, ISUControl).Text)

            glbSQL = "DELETE from TORSATECMovimentoDiaria where cdMatricula = " & LoccdMatricula & " and sqContrato = " & Val(CType(mskSqContrato, ISUControl).Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Exec, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Inserting stops at the first row without a valid payment date. Rows after it are not
            ' written, even though the delete above has already removed them.
            For i = 1 To UBound6(LocMovimento, 2)
                If IsDate6(LocMovimento(4, i)) = False Then
                    Exit For
                End If

                LocFuncDuplicado = False

                If LocMovimento(4, i) = "" Then
                    Exit For
                End If

                If IsDate6(LocMovimento(4, i)) Then
                    glbSQL = "INSERT INTO TORSATECMovimentoDiaria ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "DtPagamento, "
                    glbSQL = glbSQL & "SqMovimento, "
                    glbSQL = glbSQL & "VlMovimento, "
                    glbSQL = glbSQL & "DsMotivo, "
                    glbSQL = glbSQL & "CdPais, "
                    glbSQL = glbSQL & "CdUF, "
                    glbSQL = glbSQL & "CdMunicipio, "
                    glbSQL = glbSQL & "DtAnoDocumentoLegal, "
                    glbSQL = glbSQL & "NrDocumentoLegal, "
                    glbSQL = glbSQL & "NrDocumentoAto, "
                    glbSQL = glbSQL & "DtAto, "
                    glbSQL = glbSQL & "DtInicioDiaria, "
                    glbSQL = glbSQL & "DtFimDiaria, "
                    glbSQL = glbSQL & "NrDias, "
                    glbSQL = glbSQL & "cdLocal) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & LoccdMatricula
                    glbSQL = glbSQL & ", " & Val(CType(mskSqContrato, ISUControl).Text)
                    ' Dates are written as #mm/dd/yyyy# literals, month first, whatever the
                    ' display format of the grid value.
                    glbSQL = glbSQL & ", #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
                    ' SqMovimento is the row's position in the grid. This matches the column 5
                    ' renumbering above as long as the rows are contiguous.
                    glbSQL = glbSQL & ", " & i
                    ' CDbl raises an error on a blank or non-numeric value in column 17. That
                    ' error goes to TrataErro and is handled by supVerificaErro.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(LocMovimento(17, i)))
                    ' Text values are placed inside double-quoted SQL literals after passing
                    ' through supDuplicaAspas.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(LocMovimento(6, i))) & """"
                    glbSQL = glbSQL & ", " & Val(LocMovimento(7, i))
                    glbSQL = glbSQL & ", " & Val(LocMovimento(8, i))
                    glbSQL = glbSQL & ", " & Val(LocMovimento(9, i))
                    ' Without ato legal, the document year and number are 0 and NrDocumentoAto
                    ' takes column 19. With ato legal, the year comes from column 14 (0 when it
                    ' evaluates to 0), the number from column 13, and NrDocumentoAto gets a single
                    ' space.
                    If locUtilizaAtoLegal <> True Then
                        glbSQL = glbSQL & ", " & "0"
                        glbSQL = glbSQL & ", " & "0"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(19, i)) & """"
                    Else
                        glbSQL = glbSQL & ", " & If(Val(LocMovimento(14, i)) = 0, "0", Val(LocMovimento(14, i)))
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(13, i)) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(Space(1)) & """"
                    End If
                    ' Optional dates (act, start, end) are written as Null when the grid value is
                    ' not a valid date.
                    glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(18, i)), "#" & Format6(LocMovimento(18, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
                    glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(11, i)), "#" & Format6(LocMovimento(11, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
                    glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(12, i)), "#" & Format6(LocMovimento(12, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
                    ' NrDias comes from column 16 and cdLocal from column 20. Val turns blank
                    ' values into 0.
                    glbSQL = glbSQL & ", " & Val(LocMovimento(16, i))
                    glbSQL = glbSQL & ", " & Val(LocMovimento(20, i))
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Exec, glbPlataforma) Then
                        GoTo TrataErro
                    End If

                End If

            Next

        Else
            ' Diária mode deletes nothing. Each row with a valid payment date is either updated
            ' (when marked "Falta") or inserted. The loop stops at the first row without a valid
            ' payment date.
            For i = 1 To UBound6(LocMovimento, 2)
                If IsDate6(LocMovimento(4, i)) = False Then
                    Exit For
                End If

                ' Rows whose matrícula is blank or the literal "0" are skipped, but the loop keeps
                ' scanning later rows.
                If Trim(LocMovimento(1, i)) <> "" And
                    LocMovimento(1, i) <> "0" Then
                    ' A row whose column 15 holds "Falta" updates vlMovimento of an existing
                    ' record with the value from column 10 and is not inserted again. Continue For
                    ' skips the insert path.
                    If LocMovimento(15, i) = "Falta" Then
                        glbSQL = "Update TORSATECMovimentoDiaria set vlMovimento =" & supConverteNumeroFormatoAmericano(LocMovimento(10, i))
                        glbSQL = glbSQL & " WHERE "
                        If InStr(LocMovimento(1, i), "-") Then
                            ' A hyphenated matrícula drops its second-to-last character and keeps
                            ' the last one. For example, "1234-5" gives "1234" & "5" = 12345. This
                            ' assumes a single check digit after the hyphen.
                            LoccdMatricula = CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
                        Else
                            LoccdMatricula = CInt(LocMovimento(1, i))
                        End If
                        glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " AND SqContrato = " & CShort(LocMovimento(2, i))
                        glbSQL = glbSQL & " AND dtpagamento = #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
                        ' The record to update is picked by column 6; a blank value there targets
                        ' SqMovimento 1.
                        glbSQL = glbSQL & " AND SqMovimento = " & If(Trim(LocMovimento(6, i)) = "", 1, Val(LocMovimento(6, i)))
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Exec, glbPlataforma) Then
                            GoTo TrataErro
                        End If

                        Continue For
                    End If

                    If InStr(LocMovimento(1, i), "-") Then
                        LoccdMatricula = CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
                    Else
                        LoccdMatricula = LocMovimento(1, i)
                    End If

                    ' Reads the highest SqMovimento already stored for this matrícula, contract
                    ' and payment date.
                    glbSQL = "Select max(sqMovimento) as MaiorSequencia FROM TORSATECMovimentoDiaria WHERE "
                    If InStr(LocMovimento(1, i), "-") Then
                        glbSQL = glbSQL & "CdMatricula = " & CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
                        LoccdMatricula = CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
                    Else
                        glbSQL = glbSQL & "CdMatricula = " & CInt(LocMovimento(1, i))
                        LoccdMatricula = CInt(LocMovimento(1, i))
                    End If

                    glbSQL = glbSQL & " AND SqContrato = " & CShort(LocMovimento(2, i))
                    glbSQL = glbSQL & " AND dtPagamento = #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rs) Then
                        GoTo TrataErro
                    End If

                    If rs.EOF Then
                        Seq = 1
                    Else
                        ' With no row, or a Null maximum, Seq is 1; otherwise it is the maximum
                        ' plus 1. For example, a stored maximum of 3 gives 4.
                        Seq = CShort(If(IsNull(rs!MaiorSequencia.Value), 1, rs!MaiorSequencia.Value + 1))
                    End If

                    ' The recordset is closed before the next statement runs.
                    rs.Close()

                    ' Builds the same column list and value rules as the matrícula-mode insert.
                    ' Here the matrícula comes from column 1 and the contract from column 2 of
                    ' each row.
                    glbSQL = "INSERT INTO TORSATECMovimentoDiaria ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "DtPagamento, "
                    glbSQL = glbSQL & "SqMovimento, "
                    glbSQL = glbSQL & "VlMovimento, "
                    glbSQL = glbSQL & "DsMotivo, "
                    glbSQL = glbSQL & "CdPais, "
                    glbSQL = glbSQL & "CdUF, "
                    glbSQL = glbSQL & "CdMunicipio, "
                    glbSQL = glbSQL & "DtAnoDocumentoLegal, "
                    glbSQL = glbSQL & "NrDocumentoLegal, "
                    glbSQL = glbSQL & "NrDocumentoAto, "
                    glbSQL = glbSQL & "DtAto, "
                    glbSQL = glbSQL & "DtInicioDiaria, "
                    glbSQL = glbSQL & "DtFimDiaria, "
                    glbSQL = glbSQL & "NrDias, "
                    glbSQL = glbSQL & "cdLocal) "
                    glbSQL = glbSQL & "VALUES ("

                    If InStr(LocMovimento(1, i), "-") Then
                        glbSQL = glbSQL & CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
                        LoccdMatricula = CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
                    Else
                        glbSQL = glbSQL & CInt(LocMovimento(1, i))
                        LoccdMatricula = CInt(LocMovimento(1, i))
                    End If

                    glbSQL = glbSQL & ", " & CShort(LocMovimento(2, i))
                    glbSQL = glbSQL & ", #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
                    ' As in matrícula mode, SqMovimento is written as the grid row index i.
                    glbSQL = glbSQL & ", " & i
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(LocMovimento(17, i)))
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(LocMovimento(6, i))) & """"
                    glbSQL = glbSQL & ", " & Val(LocMovimento(7, i))
                    glbSQL = glbSQL & ", " & Val(LocMovimento(8, i))
                    glbSQL = glbSQL & ", " & Val(LocMovimento(9, i))
                    If locUtilizaAtoLegal <> True Then
                        glbSQL = glbSQL & ", " & "0"
                        glbSQL = glbSQL & ", " & "0"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(19, i)) & """"
                    Else
                        glbSQL = glbSQL & ", " & If(Val(LocMovimento(14, i)) = 0, "0", Val(LocMovimento(14, i)))
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(13, i)) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(Space(1)) & """"
                    End If
                    glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(18, i)), "#" & Format6(LocMovimento(18, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
                    glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(11, i)), "#" & Format6(LocMovimento(11, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
                    glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(12, i)), "#" & Format6(LocMovimento(12, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
                    glbSQL = glbSQL & ", " & Val(LocMovimento(16, i))
                    glbSQL = glbSQL & ", " & Val(LocMovimento(20, i))
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Exec, glbPlataforma) Then
                        GoTo TrataErro
                    End If

                End If
            Next
        End If

        ' Commits the log entries and every table change together.
        supCommitTrans()

        ' Limpa_form resets the screen after a successful save.
        Call Limpa_form()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        ' supVerificaErro decides the outcome. A result of 1 retries the failing statement with
        ' Resume. A result of 2 falls through to clear the form and restore the mouse pointer. Any
        ' other result leaves immediately.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        ' Clearing the form here discards the grid contents after the handled error.
        Call supLimpaForm(Me.Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

    End Sub

End Class
