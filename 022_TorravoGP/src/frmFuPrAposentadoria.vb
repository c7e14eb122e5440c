' Lets the user map each row of TipoAposentadoria to a retirement category in a grid, and stores
' the pairs in FuPrTipoAposentadoria. Leitura reads every type in code order into locEstadoCivil.
' It also looks up each type's saved mapping and turns that code into a numbered label. The grid
' pulls its cells from that array through Fetch, and CellValidate writes column 3 edits back into
' it. Saving deletes every mapping and reinserts one row per non-blank label in a single
' transaction, while deleting only clears the table and reloads.
Imports SULibrary
Imports VBLibrary

Friend Class frmFuPrAposentadoria
    Inherits frmBase
    Dim LoccdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Backing store for the grid, holding one element per TipoAposentadoria row from index 1 on;
    ''' index 0 stays empty so grid row numbers match array indices directly. campo1 holds the type
    ''' code, campo2 its description, and campo3 the chosen label such as "3 - Idade", or blank when
    ''' no mapping exists.
    ''' </summary>
    Dim locEstadoCivil() As typQualquer

    ''' <summary>
    ''' Removes every mapping in the table, not just the selected row, once the user confirms and
    ''' the active button passes the authorization check. The DELETE runs in its own transaction and
    ''' is rolled back if the command fails.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Trata_Erro

        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Authorization is checked only after confirmation, when the hourglass is already
            ' showing, so the pointer must be reset before this early exit.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()

            glbSQL = "DELETE from FuPrTipoAposentadoria"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            ' The reload runs after either commit or rollback, so the grid matches what the table
            ' now holds; after a successful delete every label shows blank.
            Leitura()
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' A result of 1 from supVerificaErro retries the failing statement with Resume, and 2 clears the
' form.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the whole mapping table with the grid contents: one DELETE of all rows, then one
    ''' INSERT per labelled row, committed together. The commit is reached only if every statement
    ''' succeeds, because a failed statement jumps to Trata_Erro first. On success the Grava button
    ''' is disabled and the form closes.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim Ind As Short
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()

        glbSQL = "DELETE from FuPrTipoAposentadoria"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            GoTo Trata_Erro
        End If
        ' The loop starts at index 0, the empty slot Leitura leaves, and its blank campo3 makes
        ' the test below skip it.
        For Ind = 0 To VB6ArrayMethods.UBound6(locEstadoCivil, 1)

            ' A row with no chosen label gets no INSERT, so after saving that type has no mapping
            ' and Leitura will show it blank.
            If Trim(locEstadoCivil(Ind).campo3) = "" Then

            Else
                glbSQL = "INSERT into FuPrTipoAposentadoria (cdTipoAposentadoria,cdTipoAposentadoriaPara) "

                glbSQL = glbSQL & "Values (" & Val(locEstadoCivil(Ind).campo1) & ","
                ' Only the first character of the label becomes the target code, which works
                ' because every label Leitura builds starts with one digit. For example, campo1
                ' "4" with campo3 "7 - Compulsória" builds Values (4,7).
                glbSQL = glbSQL & Val(Mid(locEstadoCivil(Ind).campo3, 1, 1))
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    GoTo Trata_Erro
                End If

            End If
        Next
        supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.ButtonEnabled("Grava") = False
        supFechaForm()
        Exit Sub
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Clearing reloads the grid from the database, so unsaved edits held in locEstadoCivil are
    ''' discarded.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_Form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            'precisamos ligar o botao de visualizacao em todas as colunas que mostrem Visualizar.
            trgEstadoCivil.ColumnButton(3) = True

            ' Row 1 is the first filled row, because locEstadoCivil leaves index 0 empty.
            trgEstadoCivil.RowIndex = 1
            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Rebuilds locEstadoCivil and resizes the grid. For each type a second query into glbSnapShot
    ''' finds its mapping. A failed query or no matching row gives a blank label, and a stored code
    ''' outside 1 to 9 matches no case below.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        glbSQL = "Select * from TipoAposentadoria order by cdTipoAposentadoria"
        Dim rs As DAORecordset = Nothing
        ' If this query fails, the method returns before the array is reset, leaving the array and
        ' grid as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rs) Then Exit Sub
        ' Resets to a single empty slot at index 0; each record then grows the array by one, so
        ' the first type lands at index 1.
        ReDim locEstadoCivil(0)

        If Not rs.EOF Then          'Preenchimento do GRID.

            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            With rs
                Do While Not .EOF
                    ReDim Preserve locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1) + 1)
                    locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo1 = CStr(rs("cdTipoAposentadoria").Value)
                    locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo2 = CStr(rs("dsTipoAposentadoria").Value)
                    glbSQL = "Select * from FuPrTipoAposentadoria Where cdTipoAposentadoria = " & rs("cdTipoAposentadoria").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                        locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = ""
                    ElseIf glbSnapShot.EOF Then
                        locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = ""
                    Else
                        ' Each label begins with its code digit because Grava reads that digit
                        ' back as the value to insert; new cases must keep this format.
                        Select Case glbSnapShot("cdTipoAposentadoriaPara").Value
                            Case 1
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "1 - Tempo de serviço"
                            Case 2
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "2 - Tempo de serviço Proporcional"
                            Case 3
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "3 - Idade"
                            Case 4
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "4 - Invalidez"
                            Case 5
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "5 - Invalidez por acidente de trabalho"
                            Case 6
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "6 - Invalidez por doença profissional"
                            Case 7
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "7 - Compulsória"
                            Case 8
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "8 - Tempo de contribuição"
                            Case 9
                                locEstadoCivil(VB6ArrayMethods.UBound6(locEstadoCivil, 1)).campo3 = "9 - Tempo de contribuição proporcional"
                        End Select
                    End If
                    ' The lookup result is closed on every pass, since the next iteration's query
                    ' fills glbSnapShot again.
                    glbSnapShot.Close()
                    .MoveNext()
                Loop

                With trgEstadoCivil
                    ' Rows equals UBound, which is the record count because index 0 is empty:
                    ' three types give indices 0 to 3 and Rows 3. With no records this block is
                    ' skipped and the grid is not resized.
                    .Rows = VB6ArrayMethods.UBound6(locEstadoCivil, 1)
                    .RowIndex = 1
                    .Refresh(0)
                End With

                supVoltaCampo(trgEstadoCivil)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Disables both buttons first, then Leitura enables them again according to the permission
    ''' checks.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            Call Leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    'TRATAMENTO GRID

    Private Sub trgEstadoCivil_CellChange() Handles trgEstadoCivil.CellChange
        Try
            supTGCellChange(trgEstadoCivil)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
        Try
            ' Every click moves the current column to 3, so the user always lands on the label
            ' column.
            trgEstadoCivil.ColumnIndex = 3
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_ButtonClick() Handles trgEstadoCivil.ButtonClick

        Dim Col As Integer

        Try
            Col = trgEstadoCivil.ColumnIndex
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_ColumnChange() Handles trgEstadoCivil.ColumnChange
        Try
            Select Case trgEstadoCivil.ColumnIndex

                Case 1
                    trgEstadoCivil.HelpContextID = 0

                Case 2
                    trgEstadoCivil.HelpContextID = 0

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell it draws. Row indexes locEstadoCivil directly, columns 1 to 3
    ''' map to campo1 to campo3, and any other column leaves Value unchanged.
    ''' </summary>
    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch
        Try
            Select Case col

                Case 1
                    Value = Trim(locEstadoCivil(Row).campo1)

                Case 2
                    Value = locEstadoCivil(Row).campo2

                Case 3
                    Value = locEstadoCivil(Row).campo3

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_Enter() Handles trgEstadoCivil.Enter
        Try
            supTGGotFocus(trgEstadoCivil)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEstadoCivil.KeyDown
        Try
            ' A result of 1200 from supTGKeyDown runs the same handler as the column button. The
            ' other listed codes deliberately do nothing here.
            Select Case supTGKeyDown(trgEstadoCivil, KeyCode, Shift)
                Case 1200
                    trgEstadoCivil_ButtonClick()
                Case 800
                Case 900
                Case 1000
                Case 1100
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_RowInsert(Row As Integer) Handles trgEstadoCivil.RowInsert
    End Sub

    Private Sub trgEstadoCivil_RowDelete(Row As Integer) Handles trgEstadoCivil.RowDelete
    End Sub

    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave
        Try
            ' When supTGLostFocus returns 1, supVoltaCampo is called on the grid, the same call
            ' Leitura makes after filling it.
            If supTGLostFocus(trgEstadoCivil) = 1 Then
                supVoltaCampo(trgEstadoCivil)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_RowChange() Handles trgEstadoCivil.RowChange
        Try
            supTGRowChange(trgEstadoCivil)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the array in step with edits so Grava sees them. If supValidaCampo rejects the cell,
    ''' the method returns before storing anything. Only column 3 is copied, so edits to other
    ''' columns never reach the array, and Fetch keeps showing the loaded values.
    ''' </summary>
    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
        Try
            If Not supValidaCampo(trgEstadoCivil) Then
                Exit Sub
            End If

            Select Case col

                Case 3
                    locEstadoCivil(Row).campo3 = Value
                    Call trgEstadoCivil.Refresh(0)

            End Select

            trgEstadoCivil.RefreshRow = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
