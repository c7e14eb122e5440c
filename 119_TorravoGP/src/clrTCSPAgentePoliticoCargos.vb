' Maintains one record of TCSPAgentesPoliticos and the list of cargo codes linked to it in
' TCSPAgentesPoliticosCargos. The navigation buttons, the lookup button and leaving the code field
' each settle a cdAgente in mskcdAgente. LeituraAgente then loads the description and refills
' locTabelaCampo, the array behind the unbound grid tgrnrCampo. Grid events edit that array in
' place, and Fetch reads cell text back out of it. Grava replaces the agent's cargo rows inside a
' transaction by deleting and reinserting them, Exclui deletes them, and both clear the form
' afterwards.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports GP.Dominio
Imports VBLibrary

Public Class clrTCSPAgentePoliticoCargos
    Inherits SUControlador

    ''' <summary>
    ''' Form_Load sets this to -1 (True) and the first Form_Paint resets it to 0, so the form is
    ''' cleared only once, after it is first shown.
    ''' </summary>
    Dim LocPrimeiraVez As Int16

    ' Variáveis de Uso Local.

    Dim locTabelaCampo() As typQualquer


    Public WithEvents cmdAnterior As ISUCommandButton
    Public WithEvents mskcdAgente As ISUMask
    Public WithEvents txtDsAgente As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents tgrnrCampo As ISUGrid
    Public WithEvents cmdPrimeiro As ISUCommandButton
    Public WithEvents cmdProximo As ISUCommandButton
    Public WithEvents cmdUltimo As ISUCommandButton

    ''' <summary>
    ''' Finds the largest cdAgente below the current one. With codes 2, 4 and 7 and current 5, the
    ''' subquery gives 4. Below the lowest code, MAX yields NULL, IN (NULL) matches nothing, and the
    ''' cursor is at EOF.
    ''' </summary>
    Sub cmdAnterior_Click()

        Dim CursorAgente As DAORecordset
        Dim SQL As String

        Try

            ' Acts only when this button holds focus, so the event is ignored unless the button
            ' was really activated.
            If Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub

            ' Disabled while the lookup runs to block repeated clicks. It is re-enabled after a
            ' record loads or when no earlier agent exists.
            cmdAnterior.Enabled = False

            SQL = "SELECT * " & vbNewLine
            SQL = SQL & "FROM TCSPAgentesPoliticos " & vbNewLine
            SQL = SQL & "WHERE cdAgente IN (" & vbNewLine
            SQL = SQL & "    SELECT MAX(cdAgente) " & vbNewLine
            SQL = SQL & "    FROM TCSPAgentesPoliticos " & vbNewLine
            ' Val turns empty or non-numeric text into 0, so a blank field becomes cdAgente < 0.
            SQL = SQL & "    WHERE cdAgente < " & Val(mskcdAgente.Text) & ")"

            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma, CursorAgente) Then
                Exit Sub
            End If

            Try
                With CursorAgente
                    ' No earlier agent: focus goes back to the code field while it is editable,
                    ' otherwise to the description.
                    If .EOF Then
                        cmdAnterior.Enabled = True
                        If mskcdAgente.Enabled Then
                            supVoltaCampo(mskcdAgente)
                        Else
                            supVoltaCampo(txtDsAgente)
                        End If
                        Exit Sub
                    End If
                    mskcdAgente.Text = !cdAgente.Value
                End With
            Finally
                ' Finally closes the cursor on every path, including the Exit Sub inside the With
                ' block.
                CursorAgente.Close()
            End Try

            ' Runs only after this cursor is closed, because LeituraAgente opens its own cursors.
            LeituraAgente()

            cmdAnterior.Enabled = True

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters read by supConsultaTabela. The chosen code comes back in
    ''' glbItemSelect, and an empty value means nothing was chosen.
    ''' </summary>
    Sub mskcdAgente_ButtonClick()

        Try

            glbTituloConsulta = "Agentes Políticos"

            glbNomeTabela = "TCSPAgentesPoliticos"
            glbCampo = "cdAgente @dsAgente"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAgente"

            glbSQL = "SELECT * FROM TCSPAgentesPoliticos"
            glbSQL = glbSQL + " ORDER BY cdAgente"

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdAgente.Text = glbItemSelect
                LeituraAgente()
            Else
                supVoltaCampo(mskcdAgente)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes only the agent's cargo links, not the TCSPAgentesPoliticos row. The user confirms
    ''' first, authorization is checked second, and only then does the transaction start.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        Dim SQL As String

        Try

            ' A code that is empty, non-numeric or not positive leaves nothing to delete.
            If Val(mskcdAgente.Text) <= 0 Then
                Exit Sub
            End If

            If supFMsgBox("M0002 - Confirma a exclusão do Agente Político e seus Cargos?", VB.vbYesNo + VB.vbQuestion, 0) = VB.vbNo Then
                Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            SQL = "DELETE FROM TCSPAgentesPoliticosCargos WHERE cdAgente = " & Val(mskcdAgente.Text)

            supBeginTrans()

            ' The inner handler rolls back before rethrowing, so the outer supTrataErro reports
            ' the error with the transaction already closed.
            Try

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoExecute, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' The log entry is written inside the transaction, so it commits or rolls back
                ' together with the delete.
                Call supLogAtualizacao("Exclui", "EXC TCSPAgentesPoliticosCargos: Código:" & mskcdAgente.Text)

                Call supCommitTrans()

            Catch e As Exception
                Call supRollback()
                Throw

            End Try

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks form permission, the two required fields and authorization in that order, then
    ''' rewrites the cargo set for the code in mskcdAgente.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Dim SQL As String

        Try

            If supPermiteGravacao(Form, False, True) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskcdAgente) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(txtDsAgente) = False Then
                Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            supBeginTrans()

            Try

                ' An upper bound above 0 means the grid has at least one row. With none, nothing
                ' is deleted or inserted, and the empty transaction is committed.
                If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then

                    ' Delete-then-insert replaces the whole set. Grid rows "3", "" and "7" leave
                    ' exactly two stored rows, cargo 3 and cargo 7.
                    SQL = "DELETE FROM TCSPAgentesPoliticosCargos WHERE cdAgente = " & Val(mskcdAgente.Text)

                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoExecute, glbPlataforma) Then
                        Call supRollback()
                        Exit Sub
                    End If

                    For X = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)

                        ' Blank rows, such as the trailing entry line added by IncluiNovaLinha,
                        ' are skipped. A row holding "0" passes this test and is stored as cdCargo
                        ' 0.
                        If Trim(locTabelaCampo(X).campo1) <> "" Then
                            SQL = "INSERT INTO TCSPAgentesPoliticosCargos (" & "cdAgente, " & "cdCargo" & ") VALUES (" & Val(mskcdAgente.Text) & "," & Val(locTabelaCampo(X).campo1) & ") "

                            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoExecute, glbPlataforma) Then
                                Call supRollback()
                                Exit Sub
                            End If

                        End If
                    Next

                End If

                supCommitTrans()

            Catch e As Exception
                Call supRollback()
                Throw

            End Try

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to new-entry state: empty grid, unlocked code field, save and delete
    ''' disabled, and the next free code proposed by sequencia.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            ' Keeps only the unused slot 0, so the upper bound and the grid row count both become
            ' 0.
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            mskcdAgente.Clear()
            txtDsAgente.Clear()
            mskcdAgente.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            sequencia()

            supVoltaCampo(mskcdAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' TOP 1 in ascending order picks the lowest code. EOF happens only when the table is empty.
    ''' </summary>
    Sub cmdPrimeiro_Click()

        Dim CursorAgente As DAORecordset

        Try

            If Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub

            cmdPrimeiro.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM TCSPAgentesPoliticos ORDER BY cdAgente", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma, CursorAgente) Then
                Exit Sub
            End If

            Try
                With CursorAgente
                    If .EOF Then
                        cmdPrimeiro.Enabled = True
                        Exit Sub
                    End If
                    mskcdAgente.Text = !cdAgente.Value
                End With
            Finally
                CursorAgente.Close()
            End Try

            LeituraAgente()

            cmdPrimeiro.Enabled = True

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Picks the nearest higher code. With codes 2, 4 and 7 and current 4, the result is 7. Past
    ''' the highest code the cursor is at EOF and focus returns as in cmdAnterior_Click.
    ''' </summary>
    Sub cmdProximo_Click()

        Dim CursorAgente As DAORecordset
        Dim SQL As String

        Try

            If Form.ActiveControl6 IsNot cmdProximo Then Exit Sub

            cmdProximo.Enabled = False

            SQL = "SELECT TOP 1 * " & vbNewLine
            SQL = SQL & "FROM TCSPAgentesPoliticos " & vbNewLine
            SQL = SQL & "WHERE cdAgente > " & Val(mskcdAgente.Text) & " ORDER BY cdAgente"

            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma, CursorAgente) Then
                Exit Sub
            End If

            Try
                With CursorAgente
                    If .EOF Then
                        cmdProximo.Enabled = True
                        If mskcdAgente.Enabled Then
                            supVoltaCampo(mskcdAgente)
                        Else
                            supVoltaCampo(txtDsAgente)
                        End If
                        Exit Sub
                    End If
                    mskcdAgente.Text = !cdAgente.Value
                End With
            Finally
                CursorAgente.Close()
            End Try

            LeituraAgente()

            cmdProximo.Enabled = True

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Descending order makes TOP 1 the highest code.
    ''' </summary>
    Sub cmdUltimo_Click()

        Dim CursorAgente As DAORecordset

        Try

            If Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub

            cmdUltimo.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM TCSPAgentesPoliticos ORDER BY cdAgente DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma, CursorAgente) Then
                Exit Sub
            End If

            Try
                With CursorAgente
                    If .EOF Then
                        cmdUltimo.Enabled = True
                        Exit Sub
                    End If
                    mskcdAgente.Text = !cdAgente.Value
                End With
            Finally
                CursorAgente.Close()
            End Try

            LeituraAgente()

            cmdUltimo.Enabled = True

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the current grid row by shifting later entries down one slot and shrinking the
    ''' array. With rows A, B, C and RowIndex 2, the loop copies C into slot 2 and the ReDim leaves
    ''' A, C.
    ''' </summary>
    Private Sub excluilinha()


        ' RowIndex 0 means no current row, so nothing is removed.
        If tgrnrCampo.RowIndex > 0 Then
            For X = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows

                locTabelaCampo(X - 1).campo1 = locTabelaCampo(X).campo1
                locTabelaCampo(X - 1).campo2 = locTabelaCampo(X).campo2
                locTabelaCampo(X - 1).campo3 = locTabelaCampo(X).campo3

            Next

            ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) - 1)

            ' If the last row was removed, IncluiNovaLinha grows the array back to one blank row,
            ' so the grid keeps an entry line.
            If VB6ArrayMethods.UBound6(locTabelaCampo, 1) = 0 Then
                IncluiNovaLinha()
            Else
                tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Applies default properties, arms the first-paint clear, checks the reference date and
    ''' proposes the next code.
    ''' </summary>
    Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)

            LocPrimeiraVez = -1

            ' Without a valid glbDtRef the user is warned, and a Ctrl+F4 keystroke is queued to
            ' the form.
            If Not VB6Methods.IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha!", 16)
                SendKeys("^{F4}", False)
            End If

            ' Shows the help button in the code column, whose click raises tgrnrCampo_ButtonClick.
            tgrnrCampo.Column(1).HelpButton = True

            sequencia()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' VB treats -1 as True, so only the first paint passes this test before the flag is set to 0.
    ''' </summary>
    Sub Form_Paint()

        Try

            If LocPrimeiraVez Then
                LocPrimeiraVez = 0
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank row only if every existing row has a nonzero code. One row whose code is
    ''' empty or 0 already serves as the entry line. Codes 3 and 7 grow the array to 3 rows, while
    ''' codes 3 and "" change nothing.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        For X = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
            If Val(locTabelaCampo(X).campo1) = 0 Then
                Exit Sub
            End If
        Next
        ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Reads the agent header first, then its cargo rows into locTabelaCampo, adds the entry line,
    ''' and locks the code field so the key cannot change while its data is on screen.
    ''' </summary>
    Private Sub LeituraAgente()

        Dim CursorAgente As DAORecordset
        Dim SQL As String

        ' Cleared first, so a code with no matching agent leaves the description empty, which
        ' mskcdAgente_Leave reads as a new agent.
        txtDsAgente.Clear()

        SQL = "SELECT * " & vbNewLine
        SQL = SQL & "FROM TCSPAgentesPoliticos " & vbNewLine
        SQL = SQL & "WHERE cdAgente = " & Val(mskcdAgente.Text) & vbNewLine
        SQL = SQL & "ORDER BY cdAGente"


        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma, CursorAgente) Then
            Exit Sub
        End If

        Try
            With CursorAgente
                If Not .EOF Then
                    ' A NULL description is shown as a single space rather than "", so the record
                    ' is not taken for a new agent.
                    txtDsAgente.Text = If(IsNull(!dsAgente.Value), " ", !dsAgente.Value)
                End If
            End With
        Finally
            CursorAgente.Close()
        End Try

        ReDim locTabelaCampo(0)

        SQL = "SELECT * " & vbNewLine
        SQL = SQL & "FROM TCSPAgentesPoliticosCargos " & vbNewLine
        SQL = SQL & "WHERE cdAgente = " & Val(mskcdAgente.Text)

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma, CursorAgente) Then
            Exit Sub
        End If

        Try
            With CursorAgente

                Do While Not .EOF

                    ' Each stored cargo grows the array by one slot, and the grid's row count and
                    ' current row follow it.
                    ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo1 = !cdCargo.Value
                    ' Code 0 gets fixed text. Any other code takes its description from
                    ' LeituraCargo.
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo2 = If(!cdCargo.Value = 0, "Não possui cargo", LeituraCargo(!cdCargo.Value))
                    tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                    tgrnrCampo.RowIndex = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                    .MoveNext()


                Loop

                If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
                    tgrnrCampo.Refresh(0)
                End If

                ' Adds the trailing entry line unless some row already has code 0.
                IncluiNovaLinha()

                supTGPosicionaUltimaLinha(tgrnrCampo)

            End With
        Finally
            CursorAgente.Close()
        End Try

        ' Delete and save are enabled according to the permission helpers. Clear is always enabled
        ' once a record is loaded.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdAgente.Enabled = False

    End Sub

    ''' <summary>
    ''' Loads the agent whose code was typed. When focus moves to a navigation button this is
    ''' skipped, because that button loads its own record.
    ''' </summary>
    Sub mskcdAgente_Leave()

        Try

            If Form.ActiveControl6 Is cmdAnterior Then Exit Sub

            If Form.ActiveControl6 Is cmdPrimeiro Then Exit Sub

            If Form.ActiveControl6 Is cmdProximo Then Exit Sub

            If Form.ActiveControl6 Is cmdUltimo Then Exit Sub

            If supValidaCampo(mskcdAgente) = False Then Exit Sub

            If supCampoPreenchido(mskcdAgente) = False Then
                supVoltaCampo(mskcdAgente)
                Exit Sub
            End If

            ' The grid is emptied before loading, so rows from a previously shown agent cannot
            ' remain.
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0

            LeituraAgente()

            ' An empty description means no agent has this code. A blank cargo line is prepared,
            ' and focus moves to the description for a new entry.
            If txtDsAgente.Text = "" Then
                IncluiNovaLinha()
                supVoltaCampo(txtDsAgente)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Proposes MAX(cdAgente) + 1 as the next code: a maximum of 41 gives 42. On an empty table MAX
    ''' is NULL and the proposal is 1.
    ''' </summary>
    Private Sub sequencia()

        Dim CursorAgente As DAORecordset

        If Not supCreateRecordset("SELECT MAX(cdAgente) AS Ultimo FROM TCSPAgentesPoliticos ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma, CursorAgente) Then
            Exit Sub
        End If

        Try
            With CursorAgente
                If Not IsNull(!Ultimo.Value) Then
                    mskcdAgente.Text = !Ultimo.Value + 1
                Else
                    mskcdAgente.Text = "1"
                End If
            End With
        Finally
            CursorAgente.Close()
        End Try

    End Sub

    Sub tgrnrCampo_CellChange()

        Try

            ' Cell editing is handed to the shared grid helper.
            supTGCellChange(tgrnrCampo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 2 is the description and redirects to column 1. Column 3 is reachable only on rows
    ''' that already have a code.
    ''' </summary>
    Sub tgrnrCampo_Click()

        Try

            If tgrnrCampo.ColumnIndex = 2 Then tgrnrCampo.ColumnIndex = 1
            If tgrnrCampo.ColumnIndex = 3 Then
                If locTabelaCampo(tgrnrCampo.RowIndex).campo1 = "" Then
                    tgrnrCampo.ColumnIndex = 1
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the lookup on Cargo, excluding codes already in the grid. With rows 3 and 7 the loop
    ''' builds "not in (3,7,", and Mid drops the final comma before ")" is added.
    ''' </summary>
    Sub tgrnrCampo_ButtonClick()

        Try

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Cargos não Cadastrados para Agente"
            glbNomeTabela = "Cargo"

            glbCampo = "cdCargo @dsCargo"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCargo"

            glbSQL = "SELECT * FROM Cargo "

            ' The exclusion list is built only when the first row holds a positive code. Otherwise
            ' every cargo is listed.
            If Val(locTabelaCampo(1).campo1) > 0 Then

                glbSQL = glbSQL & " where cdCargo not in ("

                For X = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                    If Val(locTabelaCampo(X).campo1) > 0 Then
                        glbSQL = glbSQL & Val(locTabelaCampo(X).campo1) & ","
                    End If
                Next

                ' Len6 minus one removes the trailing comma left by the loop.
                glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1) & ")"

            End If

            glbSQL = glbSQL + " ORDER BY cdCargo"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The shared helper places the selected code into the current cell, and TAB moves
                ' on from it. glbItemSelect is then reset so a later lookup does not reuse it.
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub tgrnrCampo_ColumnChange()
    End Sub

    ''' <summary>
    ''' The unbound grid pulls each cell from locTabelaCampo by row. Only columns 1 and 2 are
    ''' supplied, and other columns keep the Value passed in.
    ''' </summary>
    Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Int16, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try

            ' With no current row, no value is supplied.
            If tgrnrCampo.RowIndex = 0 Then Exit Sub
            Select Case col
                Case 1
                    Value = locTabelaCampo(Row).campo1
                Case 2
                    Value = locTabelaCampo(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub tgrnrCampo_Enter()

        Try

            supTGGotFocus(tgrnrCampo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub tgrnrCampo_RowInsert(Row As Int32)

        Try

            ' The Row argument is not used. IncluiNovaLinha decides by itself whether a blank row
            ' is needed.
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub tgrnrCampo_RowDelete(Row As Int32)

        Try

            ' excluilinha removes the grid's current row, not necessarily the Row argument.
            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates column 1 only. Blank on a row above the last deletes that row. A zero code is
    ''' accepted as "Não possui cargo" without a duplicate check. Duplicate or unknown codes cancel
    ''' the edit.
    ''' </summary>
    Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Int16, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try

            If supValidaCampo(tgrnrCampo) = False Then Exit Sub

            Select Case col
                Case 1
                    If Value = "" Then
                        ' A blank on the last row is kept and stored as "", so the entry line
                        ' stays.
                        If Row < VB6ArrayMethods.UBound6(locTabelaCampo, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else
                        If Val(Value) = 0 Then
                            ' This branch exits early, so the code is stored here instead of at
                            ' the end of the case.
                            locTabelaCampo(Row).campo1 = Value
                            locTabelaCampo(Row).campo2 = "Não possui cargo"
                            tgrnrCampo.Refresh(0)
                            Exit Sub
                        End If

                        For X = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                            ' Comparison goes through Val, so "07" counts as a duplicate of an
                            ' existing "7".
                            If Val(locTabelaCampo(X).campo1) = Val(Value) And X <> Row Then
                                supSMsgBox("Cargo já informado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        locTabelaCampo(Row).campo2 = LeituraCargo(Val(Value))

                        ' A blank description from LeituraCargo is treated as an unknown code, and
                        ' the edit is cancelled with the row unchanged.
                        If Trim(locTabelaCampo(Row).campo2) = "" Then
                            supSMsgBox("Cargo Inválido", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        tgrnrCampo.Refresh(0)
                    End If
                    ' Reached after a blank on the last row or a successful lookup. The typed text
                    ' becomes the row's code.
                    locTabelaCampo(Row).campo1 = Value
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The description is required only while a code is present, so an empty form can be left
    ''' without a warning.
    ''' </summary>
    Sub txtDsAgente_Leave()

        Try

            If supValidaCampo(txtDsAgente) = False Then Exit Sub

            If mskcdAgente.Text <> "" Then
                If supCampoPreenchido(txtDsAgente) = False Then Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Passes the hosting form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
