' Maps each absence code to an absence type: the grid lists every row of PhobosFaltas, and its
' third column picks a type from PhobosTipoFaltas. Leitura fills both the value list and the row
' array locArray, Fetch feeds grid cells from that array, and CellValidate writes column 3 edits
' back into it. Grava replaces the whole Phobos2TipoFaltas table with the array's non-blank
' choices inside one transaction, then closes the form. Exclui empties the table and reloads.
' Every query is built only when locChama is "1".
Imports VBLibrary
Imports VisualBasic6_Support
Imports SULibrary

Friend Class frmPhobosDeParaFaltas
    Inherits frmBase

    Dim locCdMatricula As String, locLen As Short
    ''' <summary>
    ''' One grid row: campo1 holds cdFalta, campo2 holds dsFalta, and campo3 holds the chosen type
    ''' as text, or "" when no type is mapped.
    ''' </summary>
    Private Structure typQualquer
        Dim campo1 As String
        Dim campo2 As String
        Dim campo3 As String
    End Structure

    ''' <summary>
    ''' Element 0 is never filled. Leitura appends from index 1, so array indexes match grid row
    ''' numbers and UBound equals the row count.
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Copied from glbItemSelect in Form_Load and compared with "1" before each SQL statement is
    ''' built.
    ''' </summary>
    Private locChama As String
    Dim snpUnidFederacao As DAORecordset

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.ButtonEnabled("GRAVA") = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro

        ' Deletes every mapping row, not just the selected one, then reloads the grid so every
        ' type cell shows blank.
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()
            If locChama = "1" Then
                glbSQL = "DELETE from Phobos2TipoFaltas"
            End If
            ' A failed DELETE is rolled back. Either way, the grid is cleared and rebuilt from the
            ' database.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            trgPhobos.Clear()
            Leitura()
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
            supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim Index As Short

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()

        ' Saving is a full replace: first delete all mappings, then insert one row per mapped
        ' absence, all in the transaction opened above.
        If locChama = "1" Then
            glbSQL = "DELETE from Phobos2TipoFaltas"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
        Else
            ' Starts at 0, but element 0 has an empty campo3, so the blank check skips it.
            For Index = 0 To VB6ArrayMethods.UBound6(locArray, 1)
                If Trim(locArray(Index).campo3) <> "" Then
                    If locChama = "1" Then
                        glbSQL = "INSERT into Phobos2TipoFaltas (cdFalta,cdFaltaPhobos) "
                        ' Val(Mid(campo3, 1, 3)) reduces either form of the cell text to a number.
                        ' A list entry "007-..." gives Mid "007" and Val 7. A loaded value "12"
                        ' gives 12.
                        glbSQL = glbSQL & "Values (" & locArray(Index).campo1 & "," & Val(Mid(locArray(Index).campo3, 1, 3)) & ")"
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
                        ' An insert failure leaves the loop before commit, so the save stops there
                        ' and the form stays open.
                        GoTo TrataErro
                    End If
                End If
            Next Index
            supCommitTrans()
            ' Saving is disabled before the form closes.
            sbbButtonBar.ButtonEnabled("Grava") = 0
            supFechaForm()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
TrataErro:
        Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            locChama = glbItemSelect
            If locChama = "1" Then
                Me.Caption = "Tipo Faltas - Tipo Faltas"
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)

            ' Column 3 becomes a value-list column. This has to be set before Leitura runs,
            ' because Leitura fills the list entries.
            trgPhobos.VListColumn = 3
            trgPhobos.VListStyle = 17

            ' Carrega as informacoes
            Call Leitura()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    Private Sub Leitura()
        Dim snpDadoPhobos As DAORecordset, locIndice As Short, snpDadoPhobosPonto As DAORecordset

        ' Buttons are enabled from permissions up front. Later checks may turn them off again when
        ' the setup tables are empty.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        If locChama = "1" Then
            glbSQL = "Select * from PhobosTipoFaltas order by cdFalta"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, snpDadoPhobos) Then
        Else
            ' List entry 1 is left blank so a type can be cleared. Types start at entry 2.
            trgPhobos.VListText(1) = ""
            locIndice = 2
            Do While Not snpDadoPhobos.EOF
                If locChama = "1" Then
                    ' VListData holds the bare code and VListText holds the zero-padded label. For
                    ' cdFalta 7, the data is "7" and the text starts with "007-".
                    trgPhobos.VListData(locIndice) = VB6Methods.Format6(snpDadoPhobos("cdFalta").Value, "###", 0, 0)
                    trgPhobos.VListText(locIndice) = VB6Methods.Format6(snpDadoPhobos("cdFalta").Value, "000", 0, 0) & "-" & snpDadoPhobos("dsFalta").Value
                End If
                locIndice = locIndice + 1
                Call snpDadoPhobos.MoveNext()
            Loop
            Call snpDadoPhobos.Close()
            ' Resets the row array before the absence rows are appended.
            ReDim locArray(0)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            If locChama = "1" Then
                glbSQL = "Select *  from PhobosTipoFaltas"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, snpDadoPhobos) Then
                    GoTo TrataErro
                End If
                ' With no absence types there is nothing to pick. The user is warned, both buttons
                ' are disabled, and the grid is left unfilled.
                If snpDadoPhobos.EOF Then
                    supSMsgBox("Parametrização do Tipo de Falta não informado!", vbExclamation + vbOKOnly)
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                    Exit Sub
                End If

                glbSQL = "Select cdFalta, dsFalta from PhobosFaltas"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, snpDadoPhobos) Then
                    GoTo TrataErro
                End If
                If snpDadoPhobos.EOF Then
                    supSMsgBox("Parametrização das Faltas não informado!", vbExclamation + vbOKOnly)
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                    Exit Sub
                End If

                Do While Not snpDadoPhobos.EOF
                    ' Grows the array by one and writes into the new last slot, so the first
                    ' absence lands at index 1.
                    ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = snpDadoPhobos("cdFalta").Value
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = snpDadoPhobos("dsFalta").Value
                    ' Looks up any saved mapping for this absence. A failed query or no matching
                    ' row both leave campo3 blank.
                    glbSQL = "Select * from Phobos2TipoFaltas Where cdFalta = " & snpDadoPhobos("cdFalta").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, snpDadoPhobosPonto) Then
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                    Else
                        If snpDadoPhobosPonto.EOF Then
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                        Else
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = VB6Methods.Format6(snpDadoPhobosPonto("cdFaltaPhobos").Value, "###", 0, 0)
                        End If
                    End If
                    Call snpDadoPhobos.MoveNext()
                Loop
                Call snpDadoPhobos.Close()
            End If
            ' Row count equals the number of absences appended, because slot 0 is not counted.
            trgPhobos.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            ' Before the cursor moves back to row 1, the previous row index is kept in the grid's
            ' Tag as trimmed text.
            trgPhobos.Tag = Trim(VB6Methods.Str6(trgPhobos.RowIndex))
            trgPhobos.RowIndex = 1
            trgPhobos.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgPhobos)
            trgPhobos.Refresh(0)
        End If
TrataErro:
    End Sub

    Private Sub Limpa_form()
        Try
            ' Both buttons are switched off first. Leitura enables them again from permissions.
            sbbButtonBar.ButtonEnabled("Grava") = 0
            sbbButtonBar.ButtonEnabled("Exclui") = 0
            trgPhobos.Clear()
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub trgPhobos_click() Handles trgPhobos.Click
        Try
            ' Any click moves the cursor to column 3, which is the only column written back to the
            ' array.
            trgPhobos.ColumnIndex = 3
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub trgPhobos_ColumnChange() Handles trgPhobos.ColumnChange
        Try
            Select Case trgPhobos.ColumnIndex
            Case 1
                trgPhobos.HelpContextID = 314110
            Case 2
                trgPhobos.HelpContextID = 314120
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls each cell's text on demand. Row indexes locArray directly, so it relies on
    ''' the array layout starting at index 1.
    ''' </summary>
    Private Sub trgPhobos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgPhobos.Fetch
        Try
            Select Case Col
            Case 1
                ' The code is trimmed because the array holds the database value as text.
                value = Trim(locArray(Row).campo1)
            Case 2
                value = locArray(Row).campo2
            Case 3
                value = locArray(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub trgPhobos_Leave() Handles trgPhobos.Leave
        Try
            If supTGLostFocus(trgPhobos) = 1 Then
                Call supVoltaCampo(trgPhobos)
            End If

            ' Validation runs on every exit from the grid, whether or not supTGLostFocus returned
            ' 1.
            supValidaCampo(trgPhobos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgPhobos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgPhobos.CellValidate
        Try
            ' Only values that pass validation reach the array. A rejected value leaves campo3
            ' unchanged.
            If Not supValidaCampo(trgPhobos) Then
                Exit Sub
            End If

            Select Case Col
            Case 3
                ' Only column 3 edits are kept. This text is what Grava later parses with
                ' Val(Mid(..., 1, 3)).
                locArray(Row).campo3 = value
            End Select
            ' Sets the grid's RefreshRow to 0 after the array has been updated.
            trgPhobos.RefreshRow = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
