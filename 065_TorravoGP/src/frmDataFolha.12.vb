' Saves and reloads the calculation-enabling rows of a payroll form, along with the payment dates
' attached to one selected row. Grava rewrites both tables inside one transaction. It deletes
' every row held in the snpHabilitacaoCalculo and snpDataPagamento recordsets, then inserts fresh
' ones from locArrayHabilitacaoCalculo and locArrayDataPagamento. LeituraDataPagamento must run
' for a row before saving, since it sets locLinha and fills the payment-date array that Grava
' writes back. The two add-row routines grow these arrays by one slot and set their grid's row
' count to the array's upper bound.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' Delete-then-insert makes the tables match the arrays: rows removed from the grid disappear,
    ''' and changed key values do not leave the old row behind. A failed statement jumps to L1.
    ''' </summary>
    Private Sub Grava()

        Dim locLinhaPagamento As Short

        ' A False return from supCreateRecordset is also routed here through GoTo L1, so every
        ' failure ends in the same handler.
        On Error GoTo L1

        ' The deletes and inserts below are committed together at the end or undone together by
        ' supRollback in the handler.
        supBeginTrans()

        ' Rewinds the snapshot, which may already sit at EOF. The RecordCount check avoids moving
        ' within an empty set.
        If snpHabilitacaoCalculo.RecordCount > 0 Then snpHabilitacaoCalculo.MoveFirst()

        Do While Not snpHabilitacaoCalculo.EOF
            glbSQL = "DELETE FROM HabilitacaoCalculo WHERE "
            ' Keys are written as #-delimited date literals in month/day/year order, whatever
            ' order the stored value has on screen.
            glbSQL = glbSQL & "dtCompetencia = #" & VB6Methods.Format6(snpHabilitacaoCalculo("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " And tpCalculo = " & snpHabilitacaoCalculo("tpCalculo").Value
            glbSQL = glbSQL & " And sqHabilitacao = " & snpHabilitacaoCalculo("sqHabilitacao").Value
            ' supCreateRecordset is used here to execute the DELETE. A False result aborts to the
            ' handler.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L1
            supLogAtualizacao(sbbButtonBar.Menu, "EXC HabilitacaoCalculo - dtCompetencia: " & snpHabilitacaoCalculo("DtCompetencia").Value & ";tpCalculo: " & snpHabilitacaoCalculo("tpCalculo").Value & ";sqHabilitacao: " & snpHabilitacaoCalculo("sqHabilitacao").Value)
            snpHabilitacaoCalculo.MoveNext()
        Loop

        'para habilitacao
        For locContador = 0 To VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)
            ' Rows whose first column is blank are skipped, including slot 0 and a fresh empty row
            ' from subIncluiNovaLinha. locContador is a form-level counter, not a local.
            If Not Trim(locArrayHabilitacaoCalculo(locContador).campo1) = "" Then

                'inclui um novo registro
                glbSQL = "INSERT INTO HabilitacaoCalculo ("
                glbSQL = glbSQL + "dtCompetencia, "
                glbSQL = glbSQL + "tpCalculo, "
                glbSQL = glbSQL + "sqHabilitacao, "
                glbSQL = glbSQL + "dtCalculo, "
                glbSQL = glbSQL + "inSituacao, "
                glbSQL = glbSQL + "inOpcaoFiltragem "

                glbSQL = glbSQL + ", cdParametrosFolhaComp"
                glbSQL = glbSQL + ", cdIndEconomico"
                glbSQL = glbSQL + ", inSituacaoEncargosComp"
                glbSQL = glbSQL + ", inTransitaFolhaComp"
                glbSQL = glbSQL + ", inPagaCompJuntoFolha"
                glbSQL = glbSQL + ", inPagaDifCompAcumulada"

                glbSQL = glbSQL + ") "
                glbSQL = glbSQL + "VALUES ("
                ' The competence is always stored as the first day of the month typed in
                ' mskDataCompetencia.
                glbSQL = glbSQL + "#" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                ' The type text becomes a numeric code: Adiantamento 8, Mensal 9, Complementar 10.
                ' Any other text also falls back to 9.
                Select Case locArrayHabilitacaoCalculo(locContador).campo1
                    Case "Adiantamento"
                        glbSQL = glbSQL & ", " & 8
                    Case "Mensal"
                        glbSQL = glbSQL & ", " & 9
                    Case "Complementar"
                        glbSQL = glbSQL & ", " & 10
                    Case Else
                        glbSQL = glbSQL & ", " & 9
                End Select
                glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locContador).campo2)
                ' A blank calculation date is inserted as SQL null rather than as an empty
                ' literal.
                glbSQL = glbSQL & ", " & If(Trim(locArrayHabilitacaoCalculo(locContador).campo3) = "", "null", "#" & VB6Methods.Format6(locArrayHabilitacaoCalculo(locContador).campo3, "mm/dd/yyyy", 0, 0) & "#")
                ' inSituacao keeps only the first letter, upper-cased, so a status
                ' "Encerrado(Total)" is stored as "E". An empty status defaults to "H".
                If locArrayHabilitacaoCalculo(locContador).campo4 = "" Then
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("H") & Chr(34)
                Else
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(UCase(Mid(locArrayHabilitacaoCalculo(locContador).campo4, 1, 1))) & Chr(34)
                End If

                glbSQL = glbSQL & ","

                ' A blank filter option is stored as a single space, so this column never receives
                ' null from this path.
                If Trim(locArrayHabilitacaoCalculo(locContador).campo5) <> "" Then
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(locArrayHabilitacaoCalculo(locContador).campo5)) & Chr(34)
                Else
                    glbSQL = glbSQL & "' '"
                End If

                ' Val turns blank or partly numeric text into a number for these six columns. For
                ' example, "12abc" gives 12 and "" gives 0.
                glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locContador).campo6)
                glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locContador).campo7)
                glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locContador).campo8)
                glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locContador).campo9)
                glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locContador).campo10)
                glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locContador).campo11)
                glbSQL = glbSQL + ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L1
                ' The log records the type name, not the numeric code sent to the database.
                supLogAtualizacao(sbbButtonBar.Menu, "INC HabilitacaoCalculo - dtCompetencia: " & "01/" & mskDataCompetencia.FormattedText & ";tpCalculo: " & locArrayHabilitacaoCalculo(locContador).campo1 & ";sqHabilitacao: " & locArrayHabilitacaoCalculo(locContador).campo2)
            End If


            'para datapagamento
            If locContador = locLinha Then
                'deleta todos as linhas relativas a esta(s) linha(s) e recria.

                If snpDataPagamento.RecordCount > 0 Then snpDataPagamento.MoveFirst()
                ' Payment dates are rewritten only for the row last opened by LeituraDataPagamento
                ' (locLinha). Every record in snpDataPagamento is deleted by its full key before
                ' the array is reinserted. LeituraDataPagamento closes this recordset after
                ' loading, and for the two error numbers tested at L1 the handler reopens it and
                ' resumes.
                Do While Not snpDataPagamento.EOF
                    glbSQL = "DELETE FROM DataPagamento WHERE "
                    glbSQL = glbSQL & "dtCompetencia = #" & VB6Methods.Format6(snpDataPagamento("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = " & snpDataPagamento("tpCalculo").Value
                    glbSQL = glbSQL & " AND sqHabilitacao = " & snpDataPagamento("sqHabilitacao").Value
                    glbSQL = glbSQL & " AND cdFilial = " & snpDataPagamento("cdFilial").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L1
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC DataPagamento - dtCompetencia: " & snpDataPagamento("DtCompetencia").Value & ";tpCalculo: " & snpDataPagamento("tpCalculo").Value & ";sqHabilitacao: " & snpDataPagamento("sqHabilitacao").Value & ";cdFilial: " & snpDataPagamento("cdFilial").Value)
                    snpDataPagamento.MoveNext()
                Loop

                For locLinhaPagamento = 0 To VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)
                    ' Slots with a blank filial are not inserted, such as slot 0 and the trailing
                    ' empty row from IncluiNovaLinha1.
                    If Not locArrayDataPagamento(locLinhaPagamento).campo1 = "" Then
                        'inclui um novo registro
                        glbSQL = "INSERT INTO DataPagamento ("
                        glbSQL = glbSQL + "dtCompetencia, "
                        glbSQL = glbSQL + "tpCalculo, "
                        glbSQL = glbSQL + "sqHabilitacao, "
                        glbSQL = glbSQL + "cdFilial, "
                        glbSQL = glbSQL + "dtPagamento) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL + "#" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        ' locContador equals locLinha inside this block, so this mapping and the
                        ' campo2 below read the same calculation row.
                        Select Case locArrayHabilitacaoCalculo(locContador).campo1
                            Case "Adiantamento"
                                glbSQL = glbSQL & ", " & 8
                            Case "Mensal"
                                glbSQL = glbSQL & ", " & 9
                            Case "Complementar"
                                glbSQL = glbSQL & ", " & 10
                            Case Else
                                glbSQL = glbSQL & ", " & 9
                        End Select
                        glbSQL = glbSQL & ", " & Val(locArrayHabilitacaoCalculo(locLinha).campo2)
                        ' cdFilial is Val of the first column. Code 0 is what the read below
                        ' labels "Todas".
                        glbSQL = glbSQL & ", " & Val(locArrayDataPagamento(locLinhaPagamento).campo1)
                        ' Dates are loaded into the grid as day/month/year text and converted back
                        ' to month/day/year for the literal.
                        glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(locArrayDataPagamento(locLinhaPagamento).campo3, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L1
                        supLogAtualizacao(sbbButtonBar.Menu, "INC DataPagamento - dtCompetencia: " & "01/" & mskDataCompetencia.FormattedText & ";tpCalculo: " & locArrayHabilitacaoCalculo(locContador).campo1 & ";sqHabilitacao: " & locArrayHabilitacaoCalculo(locLinha).campo2 & ";cdFilial: " & locArrayDataPagamento(locLinhaPagamento).campo1)
                    End If
                Next
            End If
        Next locContador

        ' Commit happens only after every delete and insert has succeeded. The form is then
        ' cleared, so the saved rows are shown only after reloading.
        supCommitTrans()
        supLimpaForm(Me)
        Exit Sub

L1:
        ' For these two error numbers the handler does not roll back. It reopens snpDataPagamento
        ' as a dynaset for the grid's current row, and Resume retries the failing statement inside
        ' the still-open transaction. If the reopen fails, control goes to L2 and the normal
        ' rollback path.
        If Err.Number = 91 Or Err.Number = 3420 Then
            'provavelmente estamos querendo atualizar a datapagamento
            glbSQL = "SELECT * FROM DataPagamento"
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo2)
            glbSQL = glbSQL & " AND tpCalculo = "
            Select Case locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1
                Case "Adiantamento"
                    glbSQL = glbSQL & " 8"
                Case "Mensal"
                    glbSQL = glbSQL & " 9"
                Case "Complementar"
                    glbSQL = glbSQL & " 10"
            End Select

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDataPagamento) Then GoTo L2

            Resume

L2:
        End If

        ' Any other error undoes every delete and insert made so far in this call.
        supRollback()

        ' After the rollback, vbOK retries the failing statement and vbCancel clears the form. Any
        ' other answer simply leaves the routine.
        Select Case supVerificaErro(Err)
            Case vbOK
                Resume
            Case vbCancel
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Appends an empty calculation row only when every existing row from slot 1 onward is closed.
    ''' A Complementar row needs "Encerrado" anywhere in its status, and any other type needs
    ''' exactly "Encerrado(Total)". Example: with two rows, a Mensal row at "Encerrado(Total)" and a
    ''' Complementar row whose status contains "Encerrado", the upper bound goes from 2 to 3. A
    ''' single open row returns early and adds nothing.
    ''' </summary>
    Private Sub subIncluiNovaLinha()

        ' When only slot 0 exists no check is made, so the first row is always allowed.
        If VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1) > 0 Then
            For locContador = 1 To VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)
                If locArrayHabilitacaoCalculo(locContador).campo1 = "Complementar" Then
                    If InStr(locArrayHabilitacaoCalculo(locContador).campo4, "Encerrado") = 0 Then Exit Sub
                Else
                    If locArrayHabilitacaoCalculo(locContador).campo4 <> "Encerrado(Total)" Then Exit Sub
                End If
            Next
        End If

        ReDim Preserve locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1) + 1)
        ' The grid row count follows the new upper bound, for example 3 after growing from 2.
        trgHabilitacaoCalculo.Rows = VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)
        trgHabilitacaoCalculo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Appends one empty payment-date slot with no conditions. It leaves a blank line for input
    ''' after loading.
    ''' </summary>
    Private Sub IncluiNovaLinha1()

        ReDim Preserve locArrayDataPagamento(VB6ArrayMethods.UBound6(locArrayDataPagamento, 1) + 1)
        trgDataPagamento.Rows = VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)
        trgDataPagamento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Loads the payment dates of calculation row pLinha into locArrayDataPagamento and its grid,
    ''' and records pLinha in locLinha for Grava. If pLinha is out of range, the grid stays cleared
    ''' and the array holds only slot 0.
    ''' </summary>
    Private Sub LeituraDataPagamento(ByVal pLinha As Short)

        ' In the consulta caption, saving, deleting and "Cálculo OK" are disabled. Otherwise
        ' saving and deleting follow the user's permissions, and "Cálculo OK" is left unchanged.
        If MyBase.Caption = "Habilitação do Cálculo (Consulta)" Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Cálculo OK") = False
        Else
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        End If

        ' Resets the array to slot 0 only, so records read below are appended starting at slot 1.
        ReDim locArrayDataPagamento(0)

        trgDataPagamento.Clear()

        ' Set before the range check, so Grava's payment-date branch targets this row even when
        ' nothing is read.
        locLinha = pLinha

        'Se a linha nao esta vazia, le
        If pLinha >= 1 AndAlso pLinha <= VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1) Then
            ' A row whose status is exactly "Encerrado(Total)" gets its own styles for columns 1
            ' and 3 and loses their buttons. Any other status restores the other styles and the
            ' buttons.
            If locArrayHabilitacaoCalculo(pLinha).campo4 = "Encerrado(Total)" Then
                trgDataPagamento.ColumnStyle(1) = 8208
                trgDataPagamento.ColumnStyle(3) = 8225
                trgDataPagamento.ColumnButton(1) = False
                trgDataPagamento.ColumnButton(3) = False
            Else
                trgDataPagamento.ColumnStyle(1) = 16
                trgDataPagamento.ColumnStyle(3) = 33
                trgDataPagamento.ColumnButton(1) = True
                trgDataPagamento.ColumnButton(3) = True
            End If
            ' A row without a type or a sequence has nothing to look up, so only one blank entry
            ' row is offered.
            If Trim(locArrayHabilitacaoCalculo(pLinha).campo1) = "" Or Trim(locArrayHabilitacaoCalculo(pLinha).campo2) = "" Then
                IncluiNovaLinha1()
                trgDataPagamento.Refresh(0)
                Exit Sub
            End If

            glbSQL = "SELECT * FROM DataPagamento"
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(pLinha).campo2)
            glbSQL = glbSQL & " AND tpCalculo = "
            Select Case locArrayHabilitacaoCalculo(pLinha).campo1
                Case "Adiantamento"
                    glbSQL = glbSQL & " 8"
                Case "Mensal"
                    glbSQL = glbSQL & " 9"
                Case "Complementar"
                    glbSQL = glbSQL & " 10"
            End Select

            ' The block runs when the query call succeeds. Otherwise no array rows are built and
            ' the recordset is not closed here.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDataPagamento)) = 0 Then

                If Not snpDataPagamento.EOF Then

                    Do While Not snpDataPagamento.EOF
                        ReDim Preserve locArrayDataPagamento(VB6ArrayMethods.UBound6(locArrayDataPagamento, 1) + 1)
                        ' Each record appends a slot holding the filial code, its name ("Todas"
                        ' for code 0) and the payment date as day/month/year text.
                        locArrayDataPagamento(VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)).campo1 = snpDataPagamento("cdFilial").Value
                        If snpDataPagamento("cdFilial").Value = 0 Then
                            locArrayDataPagamento(VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)).campo2 = "Todas"
                        Else
                            locArrayDataPagamento(VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)).campo2 = LeituraFilial(snpDataPagamento("cdFilial").Value)
                        End If
                        locArrayDataPagamento(VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)).campo3 = VB6Methods.Format6(snpDataPagamento("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                        snpDataPagamento.MoveNext()
                    Loop

                    ' Rows are set to the count read, then one blank row is added. For example,
                    ' two records give 2 rows, then 3.
                    trgDataPagamento.Rows = VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)

                    IncluiNovaLinha1()
                Else
                    IncluiNovaLinha1()
                End If

                ' Closed after loading; Grava touches snpDataPagamento again later and relies on
                ' its L1 handler to reopen it.
                snpDataPagamento.Close()
                trgDataPagamento.Enabled = True

                supTGPosicionaUltimaLinha(trgDataPagamento)

            End If

        End If

    End Sub

End Class
