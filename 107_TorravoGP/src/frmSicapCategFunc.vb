Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SUControls
Imports SULibrary
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modComum

Partial Friend Class frmSicapCategFunc
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Set to -1 (True) in Form_Load.
    ''' </summary>
    Dim locPrimeiraVez As Int16
    Dim locTopicoExiste As Int16
    ''' <summary>
    ''' Loop counter shared by the form's methods, so a method that loops over it must not call
    ''' another looping method inside its loop.
    ''' </summary>
    Dim x As Int16
    ''' <summary>
    ''' Declared but not read by the methods shown here.
    ''' </summary>
    Dim locTabItens() As String
    Dim locTabelaCampo() As Torravo.GP.typQualquer

    ''' <summary>
    ''' LeituraAgente declares a local snpWk that hides this field.
    ''' </summary>
    Dim snpWk As DAORecordset


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim mensagem As String

        mensagem = ""

        ' 36 is the Yes/No question style and 6 is the Yes answer, so the table is emptied only
        ' when the user confirms.
        If supFMsgBox(mensagem, 36, 0) = 6 Then
            On Error GoTo L0
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            supBeginTrans()
            ' Clears the whole table, not only the rows shown in the grid.
            glbSQL = "DELETE FROM  SicapCategFunCargo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TOPEN_DYNASNAPSHOT, glbPlataforma) Then
                supRollback
            Else
                supLogAtualizacao(sbbButtonBar.Menu, "EXC SicapCategFunCargo ")
                supCommitTrans
                Call supLimpaForm(Me)
                Exit Sub
            End If
L0:
            Screen6.MousePointer = 0
            ' A result of 1 retries the failing statement with Resume. A result of 2 falls through
            ' to clear the form. Any other result leaves the form as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    'Continua
                Case Else
                    Exit Sub
            End Select
            Call supLimpaForm(Me)
        End If
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If

        Screen6.MousePointer = 11
        On Error GoTo L3

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        supBeginTrans()
        ' When the array holds only the unused entry 0, nothing is deleted or inserted and the
        ' empty transaction is simply committed.
        If UBound6(locTabelaCampo, 1) > 0 Then
            glbSQL = "DELETE FROM  SicapCategFunCargo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TOPEN_DYNASNAPSHOT, glbPlataforma) Then
                supRollback
                GoTo ErrorGrava
            End If

            ' Rebuilds the table from the array. For codes "12", "" and "0", this inserts (0,12)
            ' and (0,0) and skips the blank row. Val turns the text into a number, so no quoting
            ' is needed.
            For x = 1 To UBound6(locTabelaCampo, 1)
                If Trim(locTabelaCampo(x).campo1) <> "" Then
                    glbSQL = "INSERT INTO SicapCategFunCargo ("
                    glbSQL = glbSQL & "cdPadrao, "
                    glbSQL = glbSQL & "CdCargo"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ") "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TOPEN_DYNASNAPSHOT, glbPlataforma) Then
                        supRollback
                        GoTo ErrorGrava
                    End If

                End If
            Next x

        End If
        supCommitTrans()

' Reached after a successful commit and after a rollback, so the form is cleared in both cases.
ErrorGrava:
        supLimpaForm(Me)
        Exit Sub
L3:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)

        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            MousePointer = 11

            ' Keeps only the unused entry 0, so the grid shows no rows.
            ReDim locTabelaCampo(0)
            tgrnrCampo.Clear()
            tgrnrCampo.Rows = 0
            tgrnrCampo.Refresh(0)

            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False

            ' Puts focus back on the grid.
            supVoltaCampo(tgrnrCampo)

            MousePointer = 0

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Private Sub excluilinha()

        ' Shifts every entry below the current row up one place, then shrinks the array. For rows
        ' 1 to 3, deleting row 2 copies row 3 into 2 and leaves an upper bound of 2. If the list
        ' becomes empty, a blank row is added so the grid still has one line to type in.
        If tgrnrCampo.RowIndex > 0 Then
            For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
                locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
                locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
                locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
            Next x

            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)
            If UBound6(locTabelaCampo, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If
        End If

    End Sub

    Private Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = -1

            ' Without a valid payroll date, the message is shown and a Ctrl+F4 keystroke is
            ' queued, the usual Windows shortcut for closing a child window. Loading still
            ' continues.
            If IsDate6(glbDtRef) = False Then
                supSMsgBox("Falta Data da Folha!", 16)
                SendKeys("^{F4}", False)
            End If

            ' Gives column 1 a button that opens the lookup in tgrnrCampo_ButtonClick.
            tgrnrCampo.ColumnButton(1) = True
            DoEvents6()

            Call LeituraAgente()
            Screen6.MousePointer = 0

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo L0

        Exit Sub
L0:
        Resume Next
    End Sub

    Private Sub IncluiNovaLinha()
        For x = 1 To UBound6(locTabelaCampo, 1)
            If Val(locTabelaCampo(x).campo1) = 0 Then
                Exit Sub
            End If
        Next x

        ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub
    Private Sub LeituraAgente()

        Dim snpWk As DAORecordset

        ReDim locTabelaCampo(0)

        tgrnrCampo.Clear()

        glbSQL = "SELECT * FROM SicapCategFunCargo "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TOPEN_DYNASET, glbPlataforma, snpWk) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        If snpWk.EOF Then
        Else
            ' Exclui is enabled only when the table already has rows.
            sbbButtonBar.ButtonEnabled("Exclui") = True

        End If

        Do While Not snpWk.EOF
            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = snpWk("cdCargo").Value

            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = If(snpWk("cdCargo").Value = 0, "Todos", LeituraCargo(snpWk("cdCargo").Value))

            snpWk.MoveNext()

        Loop

        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)

        tgrnrCampo.Refresh(0)
        Call IncluiNovaLinha()

        Call supTGPosicionaUltimaLinha(tgrnrCampo)

        snpWk.Close()

        sbbButtonBar.ButtonEnabled("Grava") = False
        DoEvents6()

    End Sub


    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        Try
            Call supTGCellChange(tgrnrCampo)

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Try
            ' Column 2 only shows the description, so a click there moves the cursor to the code
            ' column.
            If tgrnrCampo.ColumnIndex = 2 Then
                tgrnrCampo.ColumnIndex = 1
            End If

        Catch e As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Dim topicoExiste As Int16
        Try
            Screen6.MousePointer = 11

            ' The lookup reads these globals to find the database. Jet needs the database name,
            ' while other platforms need the ODBC connect string.
            If glbPlataforma = TP_JETENGINE Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Cargos de Magistério"

            glbTamanhoColunas = "7 50"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo]" & _
                       "[dsCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCargo"

            glbSQL = "SELECT * FROM Cargo "
            ' Leaves out codes already in the grid, but only when row 1 holds a positive code;
            ' that guarantees the list is not empty. For codes 3 and 7, the text ends "(3,7," and
            ' the last comma is trimmed, giving "(3,7)".
            If Val(locTabelaCampo(1).campo1) > 0 Then
                glbSQL = glbSQL & " where cdCargo not in ("
                For x = 1 To UBound6(locTabelaCampo, 1)
                    If Val(locTabelaCampo(x).campo1) > 0 Then
                        glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ","
                    End If
                Next x
                glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1) & ")"
                ' Records that a WHERE clause already exists, so the next filter is joined with
                ' AND.
                topicoExiste = True
            End If

            If topicoExiste Then
                glbSQL = glbSQL & " and "
            Else
                glbSQL = glbSQL & " where "
            End If
            ' Also leaves out codes already saved in the table.
            glbSQL = glbSQL & " cdCargo not in (select cdCArgo from SicapCategFunCargo)"
            glbSQL = glbSQL & " ORDER BY cdCargo"

            supConsultaTabela(CStr(""), Nothing)

            ' A non-empty glbItemSelect means the user picked an item. It is copied into the
            ' current cell, and Tab moves on, which triggers validation. The selection is then
            ' reset for the next lookup.
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = 0

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        Try
            Select Case tgrnrCampo.ColumnIndex
                Case 1
                    ' Both columns use the same help context.
                    tgrnrCampo.HelpContextID = 318040
                Case 2
                    tgrnrCampo.HelpContextID = 318040
            End Select

        Catch e As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The grid fetches each cell from the array. The grid row number is used directly as the array
    ''' index, since both start at 1.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            Select Case col
                Case 1
                    Value = locTabelaCampo(row).campo1
                Case 2
                    Value = locTabelaCampo(row).campo2
            End Select

        Catch e As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub
    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Try
            Call supTGGotFocus(tgrnrCampo)

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal row As Integer) Handles tgrnrCampo.RowInsert
        Try
            Call IncluiNovaLinha()

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal row As Integer) Handles tgrnrCampo.RowDelete
        Try
            Call excluilinha()

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Try
            Call supTGKeyPress(tgrnrCampo, KeyAscii)

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Try

            ' Saving is allowed once row 1 holds a code.
            If locTabelaCampo(1).campo1 <> "" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            ' A result of 1 sends focus back to the grid.
            If supTGLostFocus(tgrnrCampo) = 1 Then
                Call supVoltaCampo(tgrnrCampo)
            End If

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange
        Try
            Call supTGRowChange(tgrnrCampo)

        Catch e As Exception
            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            ' If the general cell check fails, the handler stops without further checks or storing
            ' the value.
            If supValidaCampo(tgrnrCampo) Then
            Else
                Exit Sub
            End If

            Select Case col
                Case 1
                    If Value <> "" Then
                        ' Re-entering the current value changes nothing.
                        If locTabelaCampo(row).campo1 = Value Then
                            Exit Sub
                        End If
                        If Val(Value) = 0 Then
                            glbSQL = "Select * from SicapCategFunCargo"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TOPEN_DYNASET, glbPlataforma) Then
                                Exit Sub
                            End If
                            If glbSnapShot.EOF Then

                            Else
                                supSMsgBox("Já Existe Cargos Cadastrados, exclua-os para que se possa reformular a nova estrutura", 48)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub

                            End If
                            glbSnapShot.Close()

                            locTabelaCampo(row).campo1 = Value
                            locTabelaCampo(row).campo2 = "Todos"
                            Exit Sub
                        Else
                            ' Rejects a code already used on another grid row. For rows 5 and 9,
                            ' typing 9 on row 1 matches row 2 and the edit is cancelled.
                            For x = 1 To UBound6(locTabelaCampo, 1)
                                If Val(locTabelaCampo(x).campo1) = Val(Value) And Not x = row Then
                                    supSMsgBox("Cargo já informado!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next x
                            ' Also rejects a code already saved in the table.
                            glbSQL = "Select * from SicapCategFunCargo"
                            glbSQL = glbSQL & " where cdCargo =" & Val(Value)
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TOPEN_DYNASET, glbPlataforma) Then
                                Exit Sub
                            End If
                            If glbSnapShot.EOF Then
                            Else
                                supSMsgBox("Cargo já informado!", 48)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If
                            glbSnapShot.Close()

                            locTabelaCampo(row).campo2 = LeituraCargo(Val(Value))
                            ' An empty description means LeituraCargo found no such cargo.
                            If Trim(locTabelaCampo(row).campo2) = "" Then
                                supSMsgBox("Cargo Inválido", 48)
                                Cancel = True

                                Exit Sub
                            End If
                        End If
                    End If

                    ' Stores a valid code, or an empty value, since blank input skips all the
                    ' checks above.
                    locTabelaCampo(row).campo1 = Value


            End Select

            tgrnrCampo.Refresh(0)

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
