' Backs an editing form for the VerbasHomologanet table, split over two grids: rows with
' InVerbaProvento = -1 go to GrdProventos and rows with 0 go to GrdDescontos. Leitura loads each
' set into a 1-based array of typQualquer whose index 0 is never shown. The grids' Fetch handlers
' read cells straight from those arrays, while the CellValidate, RowInsert and RowDelete handlers
' write edits and row changes back into them. Nothing reaches the database until
' sbbButtonBar_Grava: inside one transaction it empties the table, re-inserts every entry of both
' arrays, then renames codes in DeParaVerbasHomologanet from the old/new pairs gathered in
' LocAlteraProventos. Form_Load must run first, so the arrays and the rename list exist before any
' grid event fires.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Statements
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

''' <summary>
''' Derives from SUControlador, whose Form member is what supPermiteGravacao, ValidaTab and the form
''' helpers receive throughout this class.
''' </summary>
Public Class clrVerbasHomologanet
    Inherits SULibrary.SUControlador

    Dim LoccdMatricula As String = ""

    ''' <summary>
    ''' Set to True by Form_Load, the Limpa button and tab clicks, and cleared by grid clicks and
    ''' several handlers. The CellWillChange handlers block leaving an empty code cell only while it
    ''' is False, so the first such move after a reset is let through.
    ''' </summary>
    Dim locPrimeiraVez
    ''' <summary>
    ''' True from GrdProventos_RowInsert until a successful save or the rejection of that new row.
    ''' While it is set, CellValidate goes on to validate a row past the array's upper bound, and it
    ''' deletes a new row left with no code and no description.
    ''' </summary>
    Dim locinserelinha
    ''' <summary>
    ''' Same role as locinserelinha, but for the descontos grid and its insert and validate
    ''' handlers.
    ''' </summary>
    Dim locinserelindadescontos
    Dim locLen As Short
    ''' <summary>
    ''' Proventos entries: campo1 code, campo2 description, campo3 operation sign, campo4 "Mensal"
    ''' or "Integral", campo5 the InVerbaProvento value. Slot 0 is never shown, so UBound is the
    ''' grid's row count.
    ''' </summary>
    Dim locArray() As typQualquer
    ''' <summary>
    ''' Descontos entries with the same layout as locArray; new rows get campo5 = "0".
    ''' </summary>
    Dim locArrayDescontos() As typQualquer
    ''' <summary>
    ''' Old/new code pairs (campo1 old, campo2 new) appended by both grids' code edits. Grava
    ''' replays them as UPDATEs on DeParaVerbasHomologanet. Only Form_Load resets the list, so
    ''' recorded pairs survive saves and clears.
    ''' </summary>
    Dim LocAlteraProventos() As typQualquer
    Dim LocAlteraDescontos() As typQualquer
    Dim locColunaFocu As Short
    Dim locColunaAnt As Short
    Dim locColuna As Short
    Dim locColunaF As Short
    Dim Coluna As Short
    ''' <summary>
    ''' Reset to 0 after a clear, a whole-table delete or a successful save.
    ''' </summary>
    Dim locControleAbandona As Short
    Dim locTabItens() As String
    Dim LocControle As String = ""
    ''' <summary>
    ''' Set to True by both CellWillChange handlers when an empty code or description cell is being
    ''' left.
    ''' </summary>
    Dim glfVoltaCelulaSemPreencher

    ''' <summary>
    ''' Only Fetch and CellValidate are bound with Handles clauses; the other handlers are public
    ''' subs named after control and event.
    ''' </summary>
    Public WithEvents GrdDescontos As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents GrdProventos As SUControls.ISUGrid
    Public WithEvents TabProventos As SUControls.ISUSSTab

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' A click clears locPrimeiraVez, so a later move off an empty code cell in a described row is
    ''' blocked on desktop.
    ''' </summary>
    Public Sub GrdDescontos_Click()
        Try
            locPrimeiraVez = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Keeps the cursor in the code column while the current row's code is blank. Moving to column
    ''' 2 or beyond snaps back to column 1.
    ''' </summary>
    Public Sub GrdDescontos_ColumnChange()

        Try
            If GrdDescontos.ColumnIndex > 1 And Trim(locArrayDescontos(GrdDescontos.RowIndex).campo1) = "" Then
                GrdDescontos.ColumnIndex = 1
                Call supVoltaCampo(GrdDescontos)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Refuses the delete when the row's code is referenced in DeParaVerbasHomologanet. Otherwise
    ''' it shifts the later entries up one slot and shrinks the array, which never drops below one
    ''' slot.
    ''' </summary>
    Public Sub GrdDescontos_RowDelete(ByVal Row As Integer)

        Dim i As Short
        Dim rst As DAORecordset
        Try
            'Localiza no cadastro de De-Para (DeParaVerbasHomologanet).

            glbSQL = "SELECT * FROM DeParaVerbasHomologanet"
            ' The code is wrapped in double quotes after supDuplicaAspas, the same way Grava
            ' writes it.
            glbSQL = glbSQL & " WHERE CdVerbaHomologanet = " & Chr(34) & supDuplicaAspas(locArrayDescontos(Row).campo1) & Chr(34)

            ' If the lookup cannot be opened, the row stays where it is.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbBaseTipoRecordset, glbPlataforma, rst) Then
                Exit Sub
            End If

            If rst.RecordCount > 0 Then

                Call supSMsgBox("Não foi possível excluir este registro, pois o mesmo já possui De-Para.", 64)
                rst.Close()
                Exit Sub
            End If

            rst.Close()

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            ' The shift starts at the grid's current row. For example, with rows 1..3 and row 2
            ' current, i = 3 copies entry 3 into slot 2; the array then drops to UBound 2 and the
            ' grid shows two rows.
            If GrdDescontos.RowIndex > 0 Then
                For i = GrdDescontos.RowIndex + 1 To GrdDescontos.Rows
                    locArrayDescontos(i - 1).campo1 = locArrayDescontos(i).campo1
                    locArrayDescontos(i - 1).campo2 = locArrayDescontos(i).campo2
                    locArrayDescontos(i - 1).campo3 = locArrayDescontos(i).campo3
                    locArrayDescontos(i - 1).campo4 = locArrayDescontos(i).campo4
                Next i

                ' An array emptied to UBound 0 is regrown to one blank slot, so the grid still has
                ' a row to edit.
                If UBound6(locArrayDescontos, 1) > 0 Then
                    ReDim Preserve locArrayDescontos(UBound6(locArrayDescontos, 1) - 1)
                    If UBound6(locArrayDescontos, 1) = 0 Then
                        ReDim Preserve locArrayDescontos(1)
                    End If
                Else
                    ReDim Preserve locArrayDescontos(1)
                End If
                GrdDescontos.Rows = UBound6(locArrayDescontos, 1)

                GrdDescontos.Refresh(0)
            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls each cell on demand. Columns 1 to 5 map to campo1 to campo5 of the row's
    ''' entry, with the code trimmed; any other column leaves Value unchanged.
    ''' </summary>
    Public Sub GrdDescontos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles GrdDescontos.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(locArrayDescontos(Row).campo1)
                Case 2
                    Value = locArrayDescontos(Row).campo2
                Case 3
                    Value = locArrayDescontos(Row).campo3
                Case 4
                    Value = locArrayDescontos(Row).campo4
                Case 5
                    Value = locArrayDescontos(Row).campo5
            End Select


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Grows the array by one slot and gives entry Row the defaults "+", "Mensal" and campo5 "0",
    ''' which is the InVerbaProvento value Leitura uses to load descontos. The flag lets
    ''' CellValidate treat the still-empty row as new.
    ''' </summary>
    Public Sub GrdDescontos_RowInsert(ByVal Row As Integer)

        Try

            ReDim Preserve locArrayDescontos(UBound6(locArrayDescontos, 1) + 1)

            GrdDescontos.Rows = UBound6(locArrayDescontos, 1)
            locArrayDescontos(Row).campo5 = "0"
            locArrayDescontos(Row).campo4 = "Mensal"
            locArrayDescontos(Row).campo3 = "+"

            GrdDescontos.Refresh(0)

            locinserelindadescontos = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' In the code column, letters are uppercased and only digits, A-Z, '.' and backspace survive.
    ''' VB's And binds tighter than Or, so the test is three alternatives. For example, 'a' (97)
    ''' becomes 'A' (65) and passes, while '-' (45) is below 48 and is neither 8 nor 46, so it is
    ''' set to 0 and discarded.
    ''' </summary>
    Public Sub GrdDescontos_keyPress(ByRef KeyAscii As Short)
        Try
            If GrdDescontos.ColumnIndex = 1 Then
                KeyAscii = Asc(UCase(Chr6(KeyAscii)))

                If KeyAscii < 48 And KeyAscii <> 8 And KeyAscii <> 46 Or KeyAscii > 57 And KeyAscii < 65 And KeyAscii <> 46 Or KeyAscii > 90 And KeyAscii <> 46 Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Runs the framework's field check on the grid when focus leaves it.
    ''' </summary>
    Public Sub GrdDescontos_Leave()

        Try
            supValidaCampo(GrdDescontos)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Commits a descontos cell edit into locArrayDescontos after column-specific checks; setting
    ''' Cancel keeps the user in the cell. Grava is disabled first and re-enabled through
    ''' supPermiteGravacao only after a value is stored, column 5 excepted.
    ''' </summary>
    Public Sub GrdDescontos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles GrdDescontos.CellValidate
        Dim i As Short
        Try
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Select Case col
                Case 1
                    ' Codes are cut to 6 characters before any check.
                    If Len6(Value) > 6 Then
                        Value = Mid(Value, 1, 6)
                    End If
                    ' A row past the array end is ignored unless a row insert is in progress.
                    If Row > UBound6(locArrayDescontos, 1) And locinserelindadescontos = False Then Exit Sub
                    ' A newly inserted row left with neither code nor description is removed
                    ' rather than kept.
                    If locArrayDescontos(Row).campo2 = "" And Value = "" And locinserelindadescontos = True Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True

                        GrdDescontos_RowDelete(Row)
                        GrdProventos.RowIndex = Row
                        GrdProventos.ColumnIndex = 1

                        locinserelindadescontos = False

                        Exit Sub

                    ElseIf ((IsNull(Value) Or Value = "") And locArrayDescontos(Row).campo2 <> "") Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Call TrocaTab(TabProventos, 1)
                        GrdProventos.RowIndex = Row
                        GrdProventos.ColumnIndex = 1
                        Exit Sub
                    End If

                    ' Codes must be unique within this grid, and a clash with any other row
                    ' cancels the edit. Codes in the proventos grid are not compared here; Grava's
                    ' per-row lookup catches those.
                    For i = 1 To UBound6(locArrayDescontos, 1)

                        If i <> Row Then
                            If locArrayDescontos(i).campo1 = Value Then
                                Call supSMsgBox("Campo já informado.", 64)
                                Cancel = True

                                Exit Sub
                            End If

                        End If

                    Next i

                    ' A changed code is logged as an (old, new) pair in LocAlteraProventos, the
                    ' list Grava replays against DeParaVerbasHomologanet. For a new row the logged
                    ' old code is empty.
                    If locArrayDescontos(Row).campo1 <> Value Then

                        ReDim Preserve LocAlteraProventos(UBound6(LocAlteraProventos, 1) + 1)

                        LocAlteraProventos(UBound6(LocAlteraProventos, 1)).campo1 = locArrayDescontos(Row).campo1
                        LocAlteraProventos(UBound6(LocAlteraProventos, 1)).campo2 = Value


                    End If
                    locArrayDescontos(Row).campo1 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Case 2
                    ' Descriptions are cut to 150 characters.
                    If Len6(Value) > 150 Then
                        Value = Mid(Value, 1, 150)
                    End If
                    ' An empty description is never stored. On desktop the edit is cancelled only
                    ' when the pointer sits left of the current column; otherwise the handler just
                    ' returns.
                    If IsNull(Value) Or Trim(Value) = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        locPrimeiraVez = False
                        If supAmbienteDesktop() Then
                            If CObj(GrdDescontos).ColumnAtPoint < GrdDescontos.ColumnIndex Then
                                Cancel = True
                                locPrimeiraVez = False
                            End If
                        End If
                        Exit Sub
                    End If
                    locArrayDescontos(Row).campo2 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                Case 3
                    ' Columns 3 and 4 warn and cancel on empty input, but still store the value.
                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                    End If
                    locArrayDescontos(Row).campo3 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Case 4
                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                    End If
                    locArrayDescontos(Row).campo4 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Case 5
                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                    End If
                    ' Column 5 is always stored as "-0". Grava writes it unquoted, so it lands as
                    ' the number 0.
                    locArrayDescontos(Row).campo5 = "-0"
            End Select


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Runs before the cursor leaves a cell. It blocks leaving an empty code cell with Proxima
    ''' False on desktop when the pointer is over column 1, the row has a description and
    ''' locPrimeiraVez is False. Leaving an empty description cell is blocked while the row has no
    ''' code.
    ''' </summary>
    Public Sub GrdDescontos_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            ' Column 0 is ignored.
            If GrdDescontos.ColumnIndex = 0 Then Exit Sub
            If col = 1 And Proxima = False And GrdDescontos.Text = "" Then
                glfVoltaCelulaSemPreencher = True

                If supAmbienteDesktop() Then


                    ' When the move is allowed here, locPrimeiraVez is cleared, so only the first
                    ' attempt after a reset passes.
                    If CObj(GrdDescontos).ColumnAtPoint() = 1 And locArrayDescontos(GrdDescontos.RowIndex).campo2 <> "" And locPrimeiraVez = False Then
                        Cancel = True
                    Else
                        locPrimeiraVez = False
                    End If
                End If


            ElseIf col = 2 And GrdDescontos.Text = "" Then
                glfVoltaCelulaSemPreencher = True

                If locArrayDescontos(GrdDescontos.RowIndex).campo1 = "" Then
                    Cancel = True
                End If

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub GrdProventos_Click()
        Try
            locPrimeiraVez = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same De-Para guard and shift as the descontos version. Whenever the array ends with a single
    ''' slot, that slot is refilled with the proventos defaults "+", "Mensal" and "-1".
    ''' </summary>
    Public Sub GrdProventos_RowDelete(ByVal Row As Integer)

        Dim i As Short
        Dim rst As DAORecordset
        Try
            'Localiza no cadastro de De-Para (DeParaVerbasHomologanet).

            glbSQL = "SELECT * FROM DeParaVerbasHomologanet"
            glbSQL = glbSQL & " WHERE CdVerbaHomologanet = " & Chr(34) & supDuplicaAspas(locArray(Row).campo1) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbBaseTipoRecordset, glbPlataforma, rst) Then
                Exit Sub
            End If

            If rst.RecordCount > 0 Then

                Call supSMsgBox("Não foi possível excluir este registro, pois o mesmo já possui De-Para.", 64)
                rst.Close()
                Exit Sub
            End If

            rst.Close()

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            If GrdProventos.RowIndex > 0 Then
                For i = GrdProventos.RowIndex + 1 To GrdProventos.Rows
                    locArray(i - 1).campo1 = locArray(i).campo1
                    locArray(i - 1).campo2 = locArray(i).campo2
                    locArray(i - 1).campo3 = locArray(i).campo3
                    locArray(i - 1).campo4 = locArray(i).campo4
                Next i

                ' Example: with UBound 1 and row 1 deleted, the loop does nothing, the array drops
                ' to 0 and is regrown to one slot with the defaults.
                ReDim Preserve locArray(UBound6(locArray, 1) - 1)
                If UBound6(locArray, 1) = 0 Then
                    ReDim Preserve locArray(1)


                    locArray(1).campo5 = "-1"
                    locArray(1).campo4 = "Mensal"
                    locArray(1).campo3 = "+"
                End If
            Else
                ReDim Preserve locArray(1)


                locArray(1).campo5 = "-1"
                locArray(1).campo4 = "Mensal"
                locArray(1).campo3 = "+"
            End If
            GrdProventos.Rows = UBound6(locArray, 1)
            GrdProventos.Refresh(0)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Grows locArray and gives the new entry campo5 "-1", matching the InVerbaProvento = -1 filter
    ''' Leitura uses for proventos.
    ''' </summary>
    Public Sub GrdProventos_RowInsert(ByVal Row As Integer)

        Try

            ReDim Preserve locArray(UBound6(locArray, 1) + 1)

            locinserelinha = True

            GrdProventos.Rows = UBound6(locArray, 1)

            locArray(Row).campo5 = "-1"
            locArray(Row).campo4 = "Mensal"
            locArray(Row).campo3 = "+"
            GrdProventos.Refresh(0)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Same empty-code rule as the descontos handler; this grid has no description-column check.
    ''' </summary>
    Public Sub GrdProventos_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            If GrdProventos.ColumnIndex = 0 Then Exit Sub
            If col = 1 And Proxima = False And GrdProventos.Text = "" Then
                glfVoltaCelulaSemPreencher = True

                If supAmbienteDesktop() Then


                    If CObj(GrdProventos).ColumnAtPoint() = 1 And locArray(GrdProventos.RowIndex).campo2 <> "" And locPrimeiraVez = False Then
                        Cancel = True
                    Else
                        locPrimeiraVez = False
                    End If
                End If
            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' After a Yes answer and an authorization check, empties the whole VerbasHomologanet table
    ''' inside a transaction, then clears and reloads both grids. DeParaVerbasHomologanet is not
    ''' touched.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()


        On Error GoTo Trata_Erro

        ' 36 and 6 follow the VB MsgBox values for a Yes/No question and a Yes answer.
        If supFMsgBox("Confirma a exclusão?", 36, 0) = 6 Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE from VerbasHomologanet"

            ' A failed delete is rolled back, and the grids keep their contents.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRepTipoRecordset, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()

                Call Limpa_form()
                Call Leitura()

                locControleAbandona = 0
            End If


        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2 clears
' the form.
Trata_Erro:

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2 '' consultou
                Call supLimpaForm(Me.Form)

        End Select
    End Sub
    ''' <summary>
    ''' Rewrites the table from the two arrays. The old rows are deleted and every entry is
    ''' re-inserted inside one transaction, so a duplicate found midway rolls back to the previous
    ''' contents.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim rst As DAORecordset
        Dim i As Short

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' Because the table is emptied first, the SELECT below can only find a code inserted
        ' earlier in this same save. For example, "A1" used as both a provento and a desconto
        ' passes each grid's own check, but is found in the descontos loop and rolls everything
        ' back.
        glbSQL = "DELETE from VerbasHomologanet"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRepTipoRecordset, glbPlataforma) Then
            Exit Sub
        End If

        ' Atualiza as Verbas de Proventos
        '=====================

        For i = 1 To UBound6(locArray, 1)

            glbSQL = "SELECT * FROM  VerbasHomologanet where CdVerbaHomologanet = " & Chr(34) & supDuplicaAspas(locArray(i).campo1) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbBaseTipoRecordset, glbPlataforma, rst) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If rst.RecordCount > 0 Then

                Call supSMsgBox(Chr(34) & supDuplicaAspas(locArray(i).campo1) & Chr(34) & " - Não foi possível incluir o registro, pois o mesmo já está cadastrado.", 64)
                rst.Close()

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supRollback()

                Exit Sub

            End If

            rst.Close()
            ' Code and description go in double quotes after supDuplicaAspas, and the sign in
            ' single quotes with quotes doubled. campo5 goes unquoted as InVerbaProvento, and
            ' "Mensal" maps to VM while anything else maps to VI. For example, ("A1", "Salario",
            ' "+", "Mensal", "-1") gives Values ("A1","Salario",'+',-1,'VM').
            glbSQL = "INSERT into VerbasHomologanet (CdVerbaHomologanet,DscVerbaHomologanet,inOperacao,InVerbaProvento,TpLancamento) "
            glbSQL = glbSQL & "Values ("
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArray(i).campo1) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArray(i).campo2) & Chr(34) & ",'"

            glbSQL = glbSQL & Replace(locArray(i).campo3, "'", "''") & "',"

            glbSQL = glbSQL & locArray(i).campo5 & ",'"
            glbSQL = glbSQL & IIf(locArray(i).campo4 = "Mensal", "VM", "VI") & "')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRepTipoRecordset, glbPlataforma) Then
                Exit Sub
            End If

        Next
        ' Descontos are inserted the same way; their campo5 ("0" or "-0") becomes InVerbaProvento
        ' 0.
        For i = 1 To UBound6(locArrayDescontos, 1)

            glbSQL = "SELECT * FROM  VerbasHomologanet where CdVerbaHomologanet = " & Chr(34) & supDuplicaAspas(locArrayDescontos(i).campo1) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbBaseTipoRecordset, glbPlataforma, rst) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If rst.RecordCount > 0 Then

                Call supSMsgBox(Chr(34) & supDuplicaAspas(locArrayDescontos(i).campo1) & Chr(34) & " - Não foi possível incluir o registro, pois o mesmo já está cadastrado.", 64)
                rst.Close()

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supRollback()

                Exit Sub

            End If

            rst.Close()
            glbSQL = "INSERT into VerbasHomologanet (CdVerbaHomologanet,DscVerbaHomologanet,inOperacao,InVerbaProvento,TpLancamento) "
            glbSQL = glbSQL & "Values ("
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArrayDescontos(i).campo1) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArrayDescontos(i).campo2) & Chr(34) & ",'"

            glbSQL = glbSQL & Replace(locArrayDescontos(i).campo3, "'", "''") & "',"

            glbSQL = glbSQL & locArrayDescontos(i).campo5 & ",'"
            glbSQL = glbSQL & IIf(locArrayDescontos(i).campo4 = "Mensal", "VM", "VI") & "')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRepTipoRecordset, glbPlataforma) Then
                Exit Sub
            End If

        Next

        ' Each recorded code change renames the matching De-Para rows, in the order the changes
        ' were made. For example, A1 to B1 followed by B1 to C1 leaves those rows on C1.
        For i = 1 To UBound6(LocAlteraProventos, 1)


            glbSQL = " Update DeParaVerbasHomologanet  "
            glbSQL = glbSQL & " set CdVerbaHomologanet =  " & Chr(34) & supDuplicaAspas(LocAlteraProventos(i).campo2) & Chr(34)

            glbSQL = glbSQL & " WHERE CdVerbaHomologanet = " & Chr(34) & supDuplicaAspas(LocAlteraProventos(i).campo1) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRepTipoRecordset, glbPlataforma) Then
                Exit Sub
            End If
        Next

        ' Commits only after all inserts and renames have succeeded.
        supCommitTrans()

        ' Clears the insert flags and leaves Grava disabled until the next validated edit.
        locinserelinha = False
        locinserelindadescontos = False
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        DoEvents6()

        If GrdProventos.RowIndex > 1 Then
            GrdProventos.RowIndex -= 1
        End If

        locControleAbandona = 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Error handling: result 1 retries with Resume, and result 2 only restores the mouse pointer.
Trata_Erro:

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2 '' consultou
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Select

    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading both grids from the database and resetting the insert
    ''' flags and locPrimeiraVez. It then returns to tab 0 with the cursor on the first editable
    ''' proventos column. LocAlteraProventos is left as it is.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            DoEvents6()

            Call Limpa_form()
            Call Leitura()


            locPrimeiraVez = True
            locinserelinha = False
            locinserelindadescontos = False
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Call TrocaTab(TabProventos, 0)
            supVoltaCampo(GrdProventos)
            GrdProventos.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(GrdProventos)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' The grids are cleared and filled before the flags and rename lists are set up, and Tab is
    ''' set to 1 last.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call TrocaTab(TabProventos, 0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me.Form)

            Call Limpa_form()

            Call Leitura()

            locPrimeiraVez = True

            locinserelindadescontos = False
            locinserelinha = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Slot 0 is unused, so UBound 0 means an empty list and Grava's rename loop does not
            ' run.
            ReDim LocAlteraProventos(0)
            ReDim LocAlteraDescontos(0)

            ' The permission result is overwritten on the next line, so the form opens with Grava
            ' disabled until an edit is validated.
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False

            TabProventos.Tab = 1

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Loads proventos (InVerbaProvento = -1) and then descontos (= 0), each ordered by code, into
    ''' fresh arrays, skipping rows with a blank description. If a query cannot be opened the method
    ''' stops, leaving that array and any later one empty.
    ''' </summary>
    Private Sub Leitura()

        Dim rst As DAORecordset

        ReDim locArray(0)
        ReDim locArrayDescontos(0)

        glbSQL = "Select * from VerbasHomologanet "
        glbSQL = glbSQL & " WHERE InVerbaProvento = -1"

        glbSQL = glbSQL & " order by CdVerbaHomologanet"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbBaseTipoRecordset, glbPlataforma, rst) Then
            Exit Sub
        End If

        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        Do While rst.EOF = False

            If Trim(CType(rst("DscVerbaHomologanet").Value, String)) <> "" Then
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)


                locArray(UBound6(locArray, 1)).campo1 = rst("cdVerbaHomologanet").Value
                locArray(UBound6(locArray, 1)).campo2 = rst("DscVerbaHomologanet").Value
                locArray(UBound6(locArray, 1)).campo3 = rst("inOperacao").Value
                ' A tpLancamento of VM shows as Mensal and any other value as Integral; Grava maps
                ' these back to VM or VI.
                If rst("tpLancamento").Value = "VM" Then
                    locArray(UBound6(locArray, 1)).campo4 = "Mensal"
                Else
                    locArray(UBound6(locArray, 1)).campo4 = "Integral"
                End If
                locArray(UBound6(locArray, 1)).campo5 = rst("InVerbaProvento").Value
            End If

            rst.MoveNext()

        Loop
        rst.Close()

        GrdProventos.Rows = UBound6(locArray, 1)
        ' The grid's Tag keeps the row index from before it is reset to 1.
        CType(Me.GrdProventos, SUControls.ISUControl).Tag = Trim(Str6(GrdProventos.RowIndex))
        GrdProventos.RowIndex = 1
        GrdProventos.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(GrdProventos)
        supTGPosicionaUltimaLinha(GrdProventos)

        glbSQL = "Select * from VerbasHomologanet "
        glbSQL = glbSQL & " WHERE InVerbaProvento = 0"
        glbSQL = glbSQL & " order by CdVerbaHomologanet"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbBaseTipoRecordset, glbPlataforma, rst) Then
            Exit Sub
        End If

        Do While rst.EOF = False

            If Trim(CType(rst("DscVerbaHomologanet").Value, String)) <> "" Then
                ReDim Preserve locArrayDescontos(UBound6(locArrayDescontos, 1) + 1)


                locArrayDescontos(UBound6(locArrayDescontos, 1)).campo1 = rst("cdVerbaHomologanet").Value
                locArrayDescontos(UBound6(locArrayDescontos, 1)).campo2 = rst("DscVerbaHomologanet").Value
                locArrayDescontos(UBound6(locArrayDescontos, 1)).campo3 = rst("inOperacao").Value
                If rst("tpLancamento").Value = "VM" Then
                    locArrayDescontos(UBound6(locArrayDescontos, 1)).campo4 = "Mensal"
                Else
                    locArrayDescontos(UBound6(locArrayDescontos, 1)).campo4 = "Integral"
                End If
                locArrayDescontos(UBound6(locArrayDescontos, 1)).campo5 = rst("InVerbaProvento").Value
            End If

            rst.MoveNext()

        Loop
        rst.Close()

        GrdDescontos.Rows = UBound6(locArrayDescontos, 1)
        CType(Me.GrdDescontos, SUControls.ISUControl).Tag = Trim(Str6(GrdDescontos.RowIndex))
        GrdDescontos.RowIndex = 1
        GrdDescontos.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(GrdDescontos)
        supTGPosicionaUltimaLinha(GrdDescontos)

        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

    End Sub
    ''' <summary>
    ''' Empties both arrays down to the unused slot 0 and clears both grids without touching the
    ''' database.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            ReDim locArray(0)
            ReDim locArrayDescontos(0)

            GrdProventos.Clear()

            GrdDescontos.Clear()

            locControleAbandona = 0

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Same column-to-field mapping as the descontos Fetch, read from locArray.
    ''' </summary>
    Public Sub GrdProventos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles GrdProventos.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
                Case 4
                    Value = locArray(Row).campo4
                Case 5
                    Value = locArray(Row).campo5

            End Select


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Applies the same code-column key filter as the descontos grid. In addition, keys typed into
    ''' the description column of the row whose code is "50" are discarded.
    ''' </summary>
    Public Sub GrdProventos_keyPress(ByRef KeyAscii As Short)
        Try
            If GrdProventos.ColumnIndex = 1 Then
                KeyAscii = Asc(UCase(Chr6(KeyAscii)))

                If KeyAscii < 48 And KeyAscii <> 8 And KeyAscii <> 46 Or KeyAscii > 57 And KeyAscii < 65 And KeyAscii <> 46 Or KeyAscii > 90 And KeyAscii <> 46 Then
                    KeyAscii = 0
                End If
            End If
            If locArray(GrdProventos.RowIndex).campo1 = "50" And GrdProventos.ColumnIndex = 2 Then
                KeyAscii = 0
            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the descontos version on locArray. Column 5 is forced to "-1", Grava is re-enabled
    ''' after each stored column, and a closing Refresh redraws any truncated value.
    ''' </summary>
    Public Sub GrdProventos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles GrdProventos.CellValidate
        Dim i As Short
        Try
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Select Case col
                Case 1
                    If Len6(Value) > 6 Then
                        Value = Mid(Value, 1, 6)
                    End If

                    If Row > UBound6(locArray, 1) And locinserelinha = False Then Exit Sub
                    If locArray(Row).campo2 = "" And Value = "" And locinserelinha = True Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True

                        GrdProventos_RowDelete(Row)
                        GrdProventos.RowIndex = Row
                        GrdProventos.ColumnIndex = 1

                        locinserelinha = False

                        Exit Sub

                    ElseIf ((IsNull(Value) Or Value = "") And locArray(Row).campo2 <> "") Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        ' Returns to tab 0 before repositioning on the blanked code.
                        Call TrocaTab(TabProventos, 0)
                        GrdProventos.RowIndex = Row
                        GrdProventos.ColumnIndex = 1
                        Exit Sub
                    End If

                    For i = 1 To UBound6(locArray, 1)

                        If i <> Row Then
                            If locArray(i).campo1 = Value Then
                                Call supSMsgBox("Campo já informado.", 64)
                                Cancel = True

                                Exit Sub
                            End If

                        End If

                    Next i

                    If locArray(Row).campo1 <> Value Then

                        ReDim Preserve LocAlteraProventos(UBound6(LocAlteraProventos, 1) + 1)

                        LocAlteraProventos(UBound6(LocAlteraProventos, 1)).campo1 = locArray(Row).campo1
                        LocAlteraProventos(UBound6(LocAlteraProventos, 1)).campo2 = Value

                    End If
                    locArray(Row).campo1 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Case 2
                    If Len6(Value) > 150 Then
                        Value = Mid(Value, 1, 150)
                    End If
                    If IsNull(Value) Or Trim(Value) = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        locPrimeiraVez = False
                        If supAmbienteDesktop() Then
                            If CObj(GrdProventos).ColumnAtPoint < GrdProventos.ColumnIndex Then
                                Cancel = True
                                locPrimeiraVez = False
                            End If
                        End If
                        Exit Sub
                    End If
                    locArray(Row).campo2 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                Case 3
                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                    End If
                    locArray(Row).campo3 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Case 4
                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                    End If
                    locArray(Row).campo4 = Value
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Case 5
                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                    End If
                    locArray(Row).campo5 = "-1"
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            End Select
            GrdProventos.Refresh(0)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Switching tabs re-arms locPrimeiraVez, so the first move off an empty code cell in the other
    ''' grid is allowed.
    ''' </summary>
    Public Sub TabProventos_Click(ByRef PreviousTab As Short)
        Try
            locPrimeiraVez = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' ValidaTab decides whether the tab may change; when it fails, the switch is cancelled and the
    ''' user stays on the current tab.
    ''' </summary>
    Public Sub TabProventos_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, TabProventos) Then
                Cancel = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
