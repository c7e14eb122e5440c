' Lets the user map each legal document type to a SIPREV act-type code, stored in the
' SiprevTipoAtoLegal table. leitura reads every document type, left-joined with any existing
' mapping, into locArray. The grid pulls its cell text from locArray through Fetch, and
' CellValidate writes edits in column 3 back into it. Grava replaces the whole table from locArray
' inside one transaction. Exclui empties the table and reloads, so locArray and the grid must
' always be rebuilt together through leitura.
Imports SULibrary
Imports VBLibrary

Friend Class frmSiprevTipoAtoLegal

    Private locCdMatricula As String
    Private locLen As Short
    ''' <summary>
    ''' Holds one entry per document type: campo1 is the code, campo2 the description and campo3 the
    ''' SIPREV code or blank. Index 0 is left empty so grid row numbers match array indices.
    ''' </summary>
    Private locArray() As typQualquer

    Dim locChama As String
    ''' <summary>
    ''' Removes every mapping, since the DELETE has no WHERE clause, after confirmation and
    ''' authorization. It then clears the grid and reloads, so every SIPREV cell shows blank.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui


        On Error GoTo ErrorHandler

        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Testar autotirisçaõ para o botao
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Call supBeginTrans()

            glbSQL = "DELETE from SiprevTipoAtoLegal"

            ' supCreateRecordset runs the DELETE here. Failure rolls back, success commits, and
            ' the reload below happens in both cases.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma) Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If
            trgTipoAtoLegal.Clear()
            leitura()
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Exit Sub

ErrorHandler:
        ' A result of 1 retries the failing statement through Resume, and vbCancel clears the
        ' form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case vbCancel
                Call supLimpaForm(Me)
        End Select


    End Sub

    ''' <summary>
    ''' Saves by replace-all: it deletes every row, then inserts one row per array entry that has a
    ''' SIPREV code, all in one transaction. The table ends up matching the grid.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo ErrorHandler


        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()

        glbSQL = "DELETE from SiprevTipoAtoLegal"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma) Then
            ' If the DELETE fails, control jumps to the handler and no inserts run.
            GoTo ErrorHandler
        End If


        ' Starts at 1 because leitura leaves index 0 as an empty placeholder.
        For i As Short = 1 To VB6ArrayMethods.UBound6(locArray, 1)
            ' Blank entries are skipped, so clearing a cell drops that mapping on save. Example:
            ' three entries whose second has campo3 "" produce two INSERTs.
            If Trim(locArray(i).campo3) <> "" Then

                glbSQL = "INSERT into SiprevTipoAtoLegal  (cdTipoAtoLegal,cdTipoAtoLegalSIPREV) "
                ' Val turns both fields into numbers that are joined unquoted. For example, campo1
                ' "5" and campo3 "12" give "Values (5,12)".
                glbSQL = glbSQL & "Values (" & Val(locArray(i).campo1) & "," & Val(locArray(i).campo3) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma) Then
                    GoTo ErrorHandler
                End If

            End If
        Next i

        Call supCommitTrans()


        ' Stays disabled until a grid click or Enter enables it again.
        Me.sbbButtonBar.ButtonEnabled("Grava") = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Exit Sub

ErrorHandler:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case vbCancel
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Load()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)
            leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub leitura()

        ' Both buttons follow the permission checks each time data is reloaded.
        Me.sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        Me.sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        glbSQL = "Select TipoDocumentoLegal.cdTipoDocumentoLegal, TipoDocumentoLegal.dsTipoDocumentolegal, SiprevTipoAtoLegal.cdTipoAtoLegalSiprev"
        glbSQL = glbSQL + " from TipoDocumentoLegal "
        ' The left join keeps document types that have no mapping, with a null SIPREV code.
        glbSQL = glbSQL + " Left Join SiprevTipoAtoLegal on (SiprevTipoAtoLegal.cdTipoAtoLegal = TipoDocumentoLegal.cdTipoDocumentoLegal) "
        glbSQL = glbSQL + " order by TipoDocumentoLegal.cdTipoDocumentoLegal"

        Dim rsTmp As DAORecordset

        ' The block runs when supCreateRecordset returns True, because Not True is False, which
        ' compares equal to 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDynaset, glbPlataforma, rsTmp)) = 0 Then

            ReDim locArray(0)

            Do While Not rsTmp.EOF

                ' Grows the array by one slot per record. After three records UBound is 3.
                ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)

                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = rsTmp("CdTipoDocumentoLegal").Value
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = rsTmp("dsTipoDocumentoLegal").Value

                ' A null code leaves campo3 unset for that document type.
                If Not IsNull(rsTmp("cdTipoAtoLegalSIPREV").Value) Then
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = rsTmp("cdTipoAtoLegalSIPREV").Value
                End If

                rsTmp.MoveNext()

            Loop

            rsTmp.Close()

            ' The row count equals the number of records read, because index 0 holds no record.
            trgTipoAtoLegal.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            trgTipoAtoLegal.Refresh(0)
            trgTipoAtoLegal.RowIndex = 1

        End If

    End Sub

    ''' <summary>
    ''' leitura runs last and reapplies both buttons from the permission checks, so those checks
    ''' decide the final state.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            Me.trgTipoAtoLegal.Clear()
            Me.sbbButtonBar.ButtonEnabled("Grava") = True
            Me.sbbButtonBar.ButtonEnabled("Exclui") = False
            Call leitura()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgTipoAtoLegal_click() Handles trgTipoAtoLegal.Click

        Try
            ' A click on any of the first three columns moves the cursor to column 3, the only
            ' column that CellValidate stores.
            If trgTipoAtoLegal.ColumnIndex <= 3 Then
                trgTipoAtoLegal.ColumnIndex = 3
            End If

            Me.sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies each cell's text from locArray by row and column.
    ''' </summary>
    Private Sub trgTipoAtoLegal_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTipoAtoLegal.Fetch

        Try

            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    ' A value that is not positive shows as blank. For example, campo3 "0" or ""
                    ' displays "".
                    Value = If(Val(locArray(Row).campo3) > 0, Val(locArray(Row).campo3), "")
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgTipoAtoLegal_Enter() Handles trgTipoAtoLegal.Enter

        Try
            trgTipoAtoLegal.ColumnIndex = 3

            Me.sbbButtonBar.ButtonEnabled("Grava") = True


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgTipoAtoLegal_Leave() Handles trgTipoAtoLegal.Leave
        Try

            supValidaCampo(trgTipoAtoLegal)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgTipoAtoLegal_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTipoAtoLegal.CellValidate

        Try

            Select Case col

                Case 3

                    ' Input that is non-numeric or not positive is stored as blank. For example,
                    ' "abc" gives "", while "7x" gives 7 because Val reads leading digits.
                    locArray(Row).campo3 = If(Val(Value) > 0, Val(Value), "")
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
