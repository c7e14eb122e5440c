' Edits which target dependency code each dependency degree maps to, and keeps that mapping in the
' company table FuPrGrauDependencia. Leitura loads every GrauDependencia row from the main
' database into locArray, looks up each code's mapping, and formats it as a two-digit code
' followed by a label. The grid trgEstadoCivil reads its cells from locArray through Fetch and
' writes column 3 back through CellValidate. Grava rewrites the whole table inside one
' transaction, and Exclui empties it and reloads. locArray is the state shared by loading, display
' and saving.
#Region "ImportsType"
Imports SULibrary
Imports VBLibrary
#End Region

Friend Class frmFuPrGrauDependencia

    ''' <summary>
    ''' Asks for confirmation and checks authorization for the active button. It then deletes every
    ''' row of FuPrGrauDependencia in one transaction, committing when the statement succeeds and
    ''' rolling back when it fails. Leitura then rebuilds the grid, so after a commit every column 3
    ''' value comes back blank.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    On Error GoTo TrataErro

        If supFMsgBox("Confirma a exclusão ?", vbYesNo Or vbQuestion, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' The hourglass is reset before leaving, so an unauthorized user is not left with the
            ' busy cursor.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()
            'Apaga a Tabela FuPrGrauDependencia
            glbSQL = "DELETE from FuPrGrauDependencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_RDWR, glbPlataforma) Then
                supRollBack()
            Else
                supCommitTrans()
            End If
               
            Call Leitura()
            
        End If
    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        
    Exit Sub
    
' supVerificaErro picks the recovery: 1 re-executes the failing statement through Resume, 2 clears
' the form, and any other result just leaves the sub.
TrataErro:
    Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
                supLimpaForm(Me)
        End Select
    Exit Sub

End Sub

''' <summary>
''' Saves the grid by replacing the whole mapping table. All rows are deleted, then one INSERT is
''' run per grid line with a non-blank column 3, then everything is committed once, after which
''' Grava is disabled and the form is closed.
''' </summary>
Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    
    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
    On Error GoTo TrataErro
    
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If

    supBeginTrans()
    'Apaga a Tabela FuPrGrauDependencia.
    glbSQL = "DELETE from FuPrGrauDependencia"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_RDWR, glbPlataforma) Then
    Else
        Dim I As Int16
        ' The loop starts at 0, but Leitura never fills slot 0, so its blank campo3 makes that
        ' slot skipped.
        For I = 0 To VB6ArrayMethods.UBound6(locArray, 1)
            If Trim(locArray(I).Campo3) <> "" Then
                glbSQL = "INSERT into FuPrGrauDependencia (CdGrauDependencia,CdGrauDependenciaPara) "
                ' campo1 gives the source code, and the target code is the first two characters of
                ' the display text read by Val. For example, "03 - Pai/Mãe" inserts 3 and "90 -
                ' Outros" inserts 90.
                glbSQL = glbSQL & "Values (" & Val(locArray(I).Campo1) & "," & Val(Mid(locArray(I).Campo3, 1, 2)) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_RDWR, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        Next

        supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.ButtonEnabled("Grava") = False
        Call supFechaForm()
    End If
        
    Exit Sub
    
' Result 1 retries the statement; result 2 restores the default cursor and leaves.
TrataErro:
    Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
    End Select

End Sub
''' <summary>
''' Clearing goes through Limpa_Form, which reloads from the database, so unsaved grid edits are
''' discarded.
''' </summary>
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Try

        Call Limpa_Form()
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Standard form properties are applied before the grid is filled by Leitura, with the hourglass
''' shown while loading.
''' </summary>
Private Sub Form_Load()
    Try
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ajustaPropriedadesPadrao(Me)
       
        'Pega os Dados do registro para a visualização
        Call Leitura()
        
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Slot 0 of locArray stays empty, and each GrauDependencia row, in code order, goes into the next
''' slot. Grid row N therefore reads locArray(N).
''' </summary>
Private Sub Leitura()
    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    
    glbSQL = "Select * from GrauDependencia order by cdGrauDependencia"
    Dim dbParametrosRdoPe As DAORecordset
    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DB_RDONLY, glbPlataforma, dbParametrosRdoPe) Then
        Exit Sub
    End If
    With dbParametrosRdoPe
        ' The grid settings below sit inside the non-EOF branch, so with an empty source table the
        ' grid keeps its previous row count.
        ReDim locArray(0)
        If Not .EOF Then
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            Do While Not .EOF
                ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = .Fields("cdGrauDependencia").Value
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = .Fields("dsGrauDependencia").Value
                glbSQL = "Select * from FuPrGrauDependencia Where cdGrauDependencia = " & .Fields("cdGrauDependencia").Value
                ' No output recordset is passed here, so the lookup result is read through
                ' glbSnapShot, which is closed once the row is handled.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_RDONLY, glbPlataforma) Then
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                Else
                    If Not glbSnapShot.EOF Then
                        ' Only codes 1 to 14 and 90 get a label here, and any other stored code
                        ' leaves campo3 without a value from this step. The two-digit prefix of
                        ' each label is what Grava parses back into a number, so labels must keep
                        ' that format.
                        Select Case glbSnapShot.Fields("CdGrauDependenciaPara").Value
                            Case 1
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "01 - Filho(a)"
                            Case 2
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "02 - Conjuge"
                            Case 3
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "03 - Pai/Mãe"
                            Case 4
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "04 - Avô/Avó"
                            Case 5
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "05 - Bisavô/Bisavó"
                            Case 6
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "06 - Sobrinho(a)"
                            Case 7
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "07 - Tio(a)"
                            Case 8
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "08 - Neto(a)"
                            Case 9
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "09 - Sogro(a)"
                            Case 10
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "10 - Genro/Nora"
                            Case 11
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "11 - Enteado(a)"
                            Case 12
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "12 - Irmão/Irmã"
                            Case 13
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "13 - Pensão Judicial"
                            Case 14
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "14 - Filho(a) Adotivo(a)"
                            Case 90
                                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "90 - Outros"
                        End Select
                    Else
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                    End If
                    glbSnapShot.Close()
                End If
                .MoveNext()
                'Loop até o final dos itens.
            Loop
            ' UBound equals the number of loaded rows because slot 0 is unused. For example, 5
            ' source rows give indexes 0 to 5, so Rows is 5 and rows 1 to 5 are fetched.
            trgEstadoCivil.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            trgEstadoCivil.RowIndex = 1
            trgEstadoCivil.Refresh(0)
        End If
    End With
End Sub

''' <summary>
''' Both buttons are disabled first, then Leitura re-enables them according to the user's
''' permissions.
''' </summary>
Private Sub Limpa_Form()
    On Error GoTo TrataErro

    sbbButtonBar.ButtonEnabled("Grava") = False
    sbbButtonBar.ButtonEnabled("Exclui") = False

    Call Leitura()

    Exit Sub
    
TrataErro:
    Call supTrataErro(Err, Nothing)
    Exit Sub
End Sub

#Region "suaCodigo"

#Region "Controls"

''' <summary>
''' Holds one grid line per element: campo1 is the source code, campo2 its description, and campo3
''' the formatted mapping text. Index 0 is unused.
''' </summary>
Private locArray() As typQualquer

Private Sub trgEstadoCivil_CellChange() Handles trgEstadoCivil.CellChange
    Try
    
        Call supTGCellChange(trgEstadoCivil)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' A click always moves the cursor to column 3, the only column whose edits are stored.
''' </summary>
Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
    Try
    
        trgEstadoCivil.ColumnIndex = 3

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Columns 1 and 2 switch the grid's help context to 0; column 3 keeps whatever context it already
''' had.
''' </summary>
Private Sub trgEstadoCivil_ColumnChange() Handles trgEstadoCivil.ColumnChange
    Try
    
        'Alterno Help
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
''' The grid calls this for each cell it draws. Row indexes locArray directly, which relies on grid
''' rows starting at 1 to match slot 1.
''' </summary>
Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch
    Try
    
        Select Case col
            Case 1
                Value = Trim(locArray(Row).campo1)
            Case 2
                Value = (locArray(Row).campo2)
            Case 3
                Value = locArray(Row).campo3
        End Select

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Only the reference row is set to the row being drawn; colors and font style are left as passed
''' in.
''' </summary>
Private Sub trgEstadoCivil_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgEstadoCivil.FetchAttributes
    trgEstadoCivil.ReferenceRow = Row
End Sub

Private Sub trgEstadoCivil_Enter() Handles trgEstadoCivil.Enter
    Try

        Call supTGGotFocus(trgEstadoCivil)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

Private Sub trgEstadoCivil_KeyPress(ByRef KeyAscii As Short) Handles trgEstadoCivil.KeyPress
    On Error GoTo TrataErro

    ' Keystrokes in column 3 are discarded before supTGKeyPress sees them, so that column's value
    ' changes only through what CellValidate receives.
    If trgEstadoCivil.ColumnIndex = 3 Then
        KeyAscii = 0
    End If

    Call supTGKeyPress(Me.trgEstadoCivil, KeyAscii)
    
    Exit Sub
TrataErro:
    Call supTrataErro(Err, Nothing)
End Sub

Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave
    Try
    
        ' A result of 1 from supTGLostFocus sends focus back to the grid instead of letting it
        ' leave.
        If supTGLostFocus(trgEstadoCivil) = 1 Then
            supVoltaCampo(trgEstadoCivil)
            Exit Sub
        End If

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

Private Sub trgEstadoCivil_RowChange() Handles trgEstadoCivil.RowChange
    Try

        Call supTGRowChange(trgEstadoCivil)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Once supValidaCampo passes, a column 3 value is copied into locArray(Row).campo3, which is what
''' Grava later saves. Edits in other columns are not stored.
''' </summary>
Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
    Try
    
        If Not supValidaCampo(trgEstadoCivil) Then
            Exit Sub
        End If
    
        Select Case col
        
            Case 3
                locArray(Row).campo3 = Value
                trgEstadoCivil.Refresh(0)
        End Select

        ' RefreshRow is reset to 0 after every validation, whichever column was edited.
        trgEstadoCivil.RefreshRow = 0

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

#End Region
#End Region

End Class
