' Maintains the mapping between each civil status code in the EstadoCivil table and a SIPREV civil
' status code stored in SiprevEstadoCivil in the company database. leitura reads every EstadoCivil
' row into locEstadoCivil and looks up any saved mapping for that row. The grid is virtual and
' pulls its display values from that array through the Fetch event. CellValidate writes column 3
' choices back into the array, and Grava replaces the whole table with the array contents inside
' one transaction. leitura has to run before Fetch, CellValidate or Grava touch the array.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Friend Class frmSiprevEstadoCivil
    Inherits Torravo.GP.frmBase

    Dim locCdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Rows are 1-based so that a grid row number can index the array directly; element 0 is a
    ''' placeholder left by ReDim in leitura and always has an empty campo3. campo1 holds the local
    ''' code, campo2 the description and campo3 the chosen SIPREV code as text.
    ''' </summary>
    Dim locEstadoCivil() As typQualquer
    ''' <summary>
    ''' Removes every mapping row at once, not just the selected one, and then reloads the grid so
    ''' every row shows an empty SIPREV code.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro

        ' 36 asks a Yes/No question and 6 is the Yes answer, so anything else skips the delete and
        ' just restores the pointer.
        If supFMsgBox("Confirma a exclusão ?", 36, 0) = 6 Then
            Screen6.MousePointer = 11

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            Call supBeginTrans()

            glbSQL = "DELETE from SiprevEstadoCivil"

            ' A failed DELETE rolls back the transaction, so the table keeps its previous rows.
            If Not supCreateRecordset(glbSQL, OPENRECORDSETTYPE.Dynamicforward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsChangeReadOnly, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If

            Call leitura()
        End If

        Screen6.MousePointer = 0

        Exit Sub

TrataErro:
        ' A result of 1 retries the failing statement through Resume; 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
        End Select
    End Sub
    ''' <summary>
    ''' Validates every loaded row first and writes nothing unless all rows have a code. It then
    ''' deletes the whole table and re-inserts one row per mapped code inside a single transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim iCont As Short

        On Error GoTo TrataErro

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Starts at 1 to skip the placeholder element. A row whose value is "A", the data of the
        ' blank list entry, counts as unfilled just like an empty one.
        For iCont = 1 To UBound6(locEstadoCivil, 1)
            If Trim(locEstadoCivil(iCont).campo3) = "" Or locEstadoCivil(iCont).campo3 = "A" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", 48)
                modRotinas.SendKeys("{HOME}", False)
                ' Puts the cursor on the first offending row's column 3 so the user can fix it.
                trgEstadoCivil.RowIndex = iCont
                trgEstadoCivil.ColumnIndex = 3
                supVoltaCampo(trgEstadoCivil)
                Exit Sub
            End If
        Next iCont

        Screen6.MousePointer = 11

        Call supBeginTrans()

        glbSQL = "DELETE from SiprevEstadoCivil"

        If Not supCreateRecordset(glbSQL, OPENRECORDSETTYPE.Dynamicforward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsChangeReadOnly, glbPlataforma) Then
            GoTo TrataErro
        End If

        ' Starting at 0 includes the placeholder, but its empty campo3 fails the check below, so
        ' it never produces an INSERT.
        For iCont = 0 To UBound6(locEstadoCivil, 1)
            If Trim(locEstadoCivil(iCont).campo3) <> "" Then
                glbSQL = "INSERT into SiprevEstadoCivil (cdEstadoCivil,cdEstadoCivilSiprev) "
                glbSQL = glbSQL & "Values (" & locEstadoCivil(iCont).campo1 & ","
                ' Only the first character of the stored value is written as a number. For
                ' example, "6" with local code 3 becomes Values (3,6).
                glbSQL = glbSQL & Mid(locEstadoCivil(iCont).campo3, 1, 1) & ")"

                If Not supCreateRecordset(glbSQL, OPENRECORDSETTYPE.Dynamicforward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsChangeReadOnly, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
        Next iCont

        Call supCommitTrans()

        Screen6.MousePointer = 0

        ' Grava stays disabled until a grid click enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

TrataErro:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Screen6.MousePointer = 0
        End Select
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Call Limpa_form()

            Screen6.MousePointer = 0

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    Private Sub Form_Load()

        Try

            Screen6.MousePointer = 11

            ajustaPropriedadesPadrao(Me)


            ' Turns column 3 into a value list. Entry 1 shows a blank but carries "A", which the
            ' validations reject as unfilled. The other entries carry the SIPREV codes 1 to 6 and
            ' 9.
            With trgEstadoCivil
                .VListColumn = 3
                .VListStyle = 17
                .VListData(1) = "A"
                .VListText(1) = " "
                .VListText(2) = "1 - SOLTEIRO (A)"
                .VListData(2) = "1"
                .VListText(3) = "2 - CASADO (A)"
                .VListData(3) = "2"
                .VListText(4) = "3 - VIÚVO (A)"
                .VListData(4) = "3"
                .VListText(5) = "4 - SEPARADO (A) JUDICIALMENTE"
                .VListData(5) = "4"
                .VListText(6) = "5 - DIVORCIADO (A)"
                .VListData(6) = "5"
                .VListText(7) = "6 - UNIÃO ESTÁVEL"
                .VListData(7) = "6"
                .VListText(8) = "9 - OUTROS"
                .VListData(8) = "9"
            End With

            Call leitura()


            Screen6.MousePointer = 0

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub
    ''' <summary>
    ''' Reloads locEstadoCivil from the database, discarding any unsaved grid choices, and resizes
    ''' the grid to match.
    ''' </summary>
    Private Sub leitura()

        Dim rsEstadoCivil As DAORecordset

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        glbSQL = "Select * from EstadoCivil order by cdEstadoCivil"

        ' Not True is False, which compares equal to 0, so the block runs only when the query
        ' succeeded.
        If (Not supCreateRecordset(glbSQL, OPENRECORDSETTYPE.Dynamicforward, glbDatabase, glbDataBaseODBC, TipoRecordset.trsReadOnly, glbPlataforma, rsEstadoCivil)) = 0 Then

            ' Resets the array to the single placeholder. Each record below is appended after it,
            ' so three EstadoCivil rows give UBound 3.
            ReDim locEstadoCivil(0)

            If rsEstadoCivil.EOF <> True Then

                trgEstadoCivil.Clear()
                trgEstadoCivil.RowIndex = 1

                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                While rsEstadoCivil.EOF <> True

                    ReDim Preserve locEstadoCivil(UBound6(locEstadoCivil, 1) + 1)

                    locEstadoCivil(UBound6(locEstadoCivil, 1)).campo1 = rsEstadoCivil("cdEstadoCivil").Value
                    locEstadoCivil(UBound6(locEstadoCivil, 1)).campo2 = rsEstadoCivil("DSEstadoCivil").Value

                    ' Looks up the saved mapping for this code. The check below reads the result
                    ' through glbSnapShot, not through a returned recordset.
                    glbSQL = "Select * from SiprevEstadoCivil Where cdEstadoCivil = " & rsEstadoCivil("cdEstadoCivil").Value

                    If Not supCreateRecordset(glbSQL, OPENRECORDSETTYPE.Dynamicforward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsReadOnly, glbPlataforma) Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = ""
                    Else
                        If glbSnapShot.EOF = True Then
                            locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = ""
                        Else
                            ' Converts the stored numeric SIPREV code back to the text form used
                            ' by the value list, so the grid shows the matching entry.
                            Select Case glbSnapShot("cdEstadoCivilSiprev").Value
                                Case 0 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "0"
                                Case 1 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "1"
                                Case 2 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "2"
                                Case 3 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "3"
                                Case 4 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "4"
                                Case 5 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "5"
                                Case 6 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "6"
                                Case 9 : locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "9"
                            End Select
                        End If
                    End If

                    glbSnapShot.Close()

                    rsEstadoCivil.MoveNext()

                End While

                ' The row count is cut to 1 so the cursor can sit on row 1, column 3 and focus can
                ' return to the grid. The count then becomes UBound, which is the number of loaded
                ' rows, since element 0 is not displayed.
                trgEstadoCivil.Rows = 1
                trgEstadoCivil.RowIndex = 1
                trgEstadoCivil.ColumnIndex = 3

                If trgEstadoCivil.Visible = True Then supVoltaCampo(trgEstadoCivil)

                trgEstadoCivil.Rows = UBound6(locEstadoCivil, 1)
                Call trgEstadoCivil.Refresh(0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reloads from the database, so edits not yet saved are lost.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            Call leitura()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

#Region "Grid"

    ''' <summary>
    ''' Any click moves the cursor to column 3 and enables Grava, marking the form as having changes
    ''' to save.
    ''' </summary>
    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click

        Try

            trgEstadoCivil.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    ''' <summary>
    ''' Supplies each cell on demand. Row indexes locEstadoCivil directly, which is why the array
    ''' keeps a placeholder at 0.
    ''' </summary>
    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch

        Try

            Select Case col
                Case 1 : Value = Trim(locEstadoCivil(Row).campo1)
                Case 2 : Value = locEstadoCivil(Row).campo2
                Case 3 : Value = locEstadoCivil(Row).campo3
            End Select


        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    Private Sub trgEstadoCivil_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEstadoCivil.KeyDown
        Dim retval As Short

        Try

            retval = supTGKeyDown(trgEstadoCivil, KeyCode, Shift)

            Select Case retval
                Case 800

                Case 900

                Case 1000

                Case 1100

            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave

        Dim retval As Short

        Try

            retval = supTGLostFocus(trgEstadoCivil)

            '-> Verifica os campos
            If retval = 1 Then supVoltaCampo(trgEstadoCivil)

            '-> Valida o campo
            Call supValidaCampo(trgEstadoCivil)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    ''' <summary>
    ''' Only column 3 is stored. A blank or "A" value cancels the edit so the cursor stays on the
    ''' cell; any other value updates the array row that Grava later persists.
    ''' </summary>
    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate

        Try

            If Not supValidaCampo(trgEstadoCivil) Then Exit Sub

            Select Case col
                Case 3
                    If Trim(Value) = "A" Or Trim(Value) = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório!", 48)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        locEstadoCivil(Row).campo3 = Value
                    End If

                    trgEstadoCivil.Refresh(0)
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
