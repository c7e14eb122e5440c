' Edits a one-to-one mapping between local codes and external codes, with the mode picked from
' glbItemSelect when the form loads. Only mode "2" (marital status) is read and deleted here; the
' other modes only add their insert statements when saving. Leitura fills two things: the grid's
' column 3 drop-down list from SicapEstadoCivil, and locArray, one row per EstadoCivil record
' holding its saved mapping. The grid reads locArray through Fetch and writes column 3 back
' through CellValidate. Grava replaces the mapping table from locArray inside one transaction, and
' Exclui empties that table and reloads.
Imports SULibrary
Imports VBLibrary

Friend Class frmSicapDePara
    Inherits frmBase

    Private LoccdMatricula As String

    Dim locLen As Short
    ''' <summary>
    ''' Backing store for the grid. Element 0 is an unused placeholder, so grid row n is
    ''' locArray(n). campo1 holds the local code, campo2 its description and campo3 the chosen
    ''' external code ("" means unmapped).
    ''' </summary>
    Dim locArray() As typQualquer
    ''' <summary>
    ''' Mode code copied from glbItemSelect in Form_Load; every SQL branch and the caption depend on
    ''' it.
    ''' </summary>
    Dim locChama As String

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo LbErro


        ' Nothing changes unless the user answers Yes to the confirmation.
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The authorization check runs after the confirmation, so a refused user has already
            ' said Yes before being stopped.
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            If locChama = "2" Then
                glbSQL = "DELETE from SicapEstadoCivilTC"
            End If
            ' Rolls back if the delete fails and commits otherwise. Leitura then runs in both
            ' cases, so the grid always shows what is in the database.
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If

            Leitura()
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

LbErro:
        ' supVerificaErro decides the outcome. A result of 1 retries the failing statement with
        ' Resume; 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Dim e As Short

        On Error GoTo LbErro

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()
        ' The mapping table is emptied first and rebuilt below from locArray, so rows left blank
        ' in the grid end up with no mapping at all.
        If locChama = "2" Then
            glbSQL = "DELETE from SicapEstadoCivilTC"
        End If
        ' A failed delete jumps to the error handler, skipping every insert and the commit.
        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo LbErro
        End If

        ' The loop starts at the placeholder element 0, whose blank campo3 makes it skip like any
        ' other unmapped row.
        For e = 0 To VB6ArrayMethods.UBound6(locArray, 1)
            If locArray(e).campo3 = "" Then
            Else
                If locChama = "1" Then
                    glbSQL = "INSERT into PRIDEMEX2Vinculo (cdVinculo,cdVinculoPridemex) "

                    ' Only the first three characters are parsed, and Val stops at the first
                    ' non-digit. For example, "12-ABC" gives Mid "12-", which Val turns into 12.
                    glbSQL = glbSQL & "Values (" & locArray(e).campo1 & "," & Val(Mid(locArray(e).campo3, 1, 3)) & ")"
                ElseIf locChama = "2" Then
                    glbSQL = "INSERT into SicapEstadoCivilTC (CdEstadoCivil,cdEstadoCivilTC) "

                    glbSQL = glbSQL & "Values (" & locArray(e).campo1 & "," & Val(locArray(e).campo3) & ")"
                ElseIf locChama = "3" Then
                    glbSQL = "INSERT into PRIDEMEXTipoEmpresa (CdTipoEmpresa,cdTipoEnte) "

                    glbSQL = glbSQL & "Values (" & locArray(e).campo1 & "," & Val(locArray(e).campo3) & ")"
                ElseIf locChama = "4" Then
                    glbSQL = "INSERT into PRIDEMEXGrauDependencia (CdGrauDependencia,cdGrauParentesco) "

                    glbSQL = glbSQL & "Values (" & locArray(e).campo1 & "," & Val(locArray(e).campo3) & ")"
                ElseIf locChama = "5" Then
                    glbSQL = "INSERT into PRIDEMEX2NivelEscola (cdNivelEscola,cdNivelEscolaPridemex) "

                    ' Same three-character parse as mode 1.
                    glbSQL = glbSQL & "Values (" & locArray(e).campo1 & "," & Val(Mid(locArray(e).campo3, 1, 3)) & ")"
                ElseIf locChama = "6" Then
                    glbSQL = "INSERT into PRIDEMEXTipoPrevidencia (CdTipoPrevidencia,cdTipoPrevidenciaTC) "

                    glbSQL = glbSQL & "Values (" & locArray(e).campo1 & "," & Val(locArray(e).campo3) & ")"
                End If
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    GoTo LbErro
                End If
            End If
        Next

        ' The commit comes only after the delete and all inserts, so they are saved together.
        supCommitTrans()


        sbbButtonBar.ButtonEnabled("Grava") = False

        ' After a successful save the save button is disabled and the form closes, so it is not
        ' reloaded.
        supFechaForm()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

LbErro:
        ' A result of 1 retries the failing statement; 2 only restores the mouse pointer.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            ' Set before the caption and Leitura, which both branch on it.
            locChama = glbItemSelect


            If locChama = "1" Then
                Me.Caption = "Vínculo Empregatício – Vínculo Empregatício PRIDEMEX-Nota 3"
            ElseIf locChama = "2" Then
                Me.Caption = "Estado Civil - Estado Civil SICAP-Registro 29"
            ElseIf locChama = "3" Then
                Me.Caption = "Tipo de Empresa - Vínculo Anterior PRIDEMEX-Nota 9"
            ElseIf locChama = "4" Then
                Me.Caption = "Grau de Parentesco - Grau de Parentesco PRIDEMEX-Nota 5"
            ElseIf locChama = "5" Then
                Me.Caption = "Grau de Instrução – Grau Instrução PRIDEMEX-Nota 10"
            ElseIf locChama = "6" Then
                Me.Caption = "Tipo Previdência - Tipo Previdência PRIDEMEX-Nota 8"
            End If


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me)


            ' Column 3 is the editable column. It draws its choices from the value list filled in
            ' Leitura.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17
            Leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    Private Sub Leitura()
        Dim locTabela As DAORecordset
        Dim locTabelaTC As DAORecordset

        'EstadoCivil

        If locChama = "2" Then
            Dim Li As Short

            glbSQL = "Select * from SicapEstadoCivil order by cdEstadoCivil"

            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                  glbPlataforma, locTabela) Then
                Exit Sub
            End If

            ' Value list entries are numbered from 1, one per SicapEstadoCivil row.
            Li = 1

            Do While Not locTabela.EOF
                If locChama = "2" Then
                    ' The data value is the code formatted as a plain integer. campo3 is formatted
                    ' the same way, so a saved mapping matches its list entry; for example, code 2
                    ' becomes "2" in both.
                    trgVinculo.VListData(Li) = VB6Methods.Format6(locTabela!cdEstadoCivil.Value, "0", 0, 0)
                    trgVinculo.VListText(Li) = VB6Methods.Format6(locTabela!cdEstadoCivil.Value, "0", 0, 0) & "-" &
                                  locTabela!DSEstadoCivil.Value
                End If

                Li = Li + 1
                locTabela.MoveNext()

            Loop

            locTabela.Close()
        End If


        ' Resets the array to the placeholder alone, so modes other than "2" show an empty grid.
        ReDim locArray(0)
        If locChama = "2" Then
            glbSQL = "Select * from EstadoCivil order by cdEstadoCivil"

            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenSnapshot,
                                  glbPlataforma, locTabela) Then
                Exit Sub
            End If

            Do While Not locTabela.EOF
                ' Grows the array by one per record, so after 4 records it spans 0..4 and each new
                ' row sits at the upper bound.
                ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = locTabela!cdEstadoCivil.Value
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = locTabela!DSEstadoCivil.Value

                ' Looks up the saved external code for this local code. No row, or a failed query,
                ' leaves campo3 blank.
                glbSQL = "Select * from SicapEstadoCivilTC Where CdEstadoCivil = " & locTabela!cdEstadoCivil.Value

                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, locTabelaTC) Then
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                Else
                    If locTabelaTC.EOF Then
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = VB6Methods.Format6(locTabelaTC!cdEstadoCivilTC.Value, "0", 0, 0)
                    End If
                End If

                locTabelaTC.Close()

                locTabela.MoveNext()
            Loop

            locTabela.Close()
        End If

        ' Because of the placeholder, the upper bound equals the record count. For example, 4
        ' records give UBound 4, and the grid shows rows 1..4.
        trgVinculo.Rows = VB6ArrayMethods.UBound6(locArray, 1)

        ' Keeps the previous row index as text in Tag before the row is reset to 1.
        trgVinculo.Tag = Trim(VB6Methods.Str6(trgVinculo.RowIndex))


        trgVinculo.RowIndex = 1


        trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgVinculo)
        trgVinculo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Clears only the in-memory mappings and disables both buttons; the database is untouched
    ''' until Grava or Exclui.
    ''' </summary>
    Private Sub Limpa_form()
        Dim Li As Short
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            ' Starts at 0, which also blanks the placeholder.
            For Li = 0 To VB6ArrayMethods.UBound6(locArray, 1)
                locArray(Li).campo3 = ""
            Next
            trgVinculo.Refresh(0)
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_click() Handles trgVinculo.Click

        Try

            ' Any click moves editing to column 3, the only column CellValidate writes back.
            trgVinculo.ColumnIndex = 3
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_ColumnChange() Handles trgVinculo.ColumnChange
        Try
            ' Sets the help topic by column; column 3 keeps whatever topic was last set.
            Select Case trgVinculo.ColumnIndex
                Case 1
                    trgVinculo.HelpContextID = 314110
                Case 2
                    trgVinculo.HelpContextID = 314120
            End Select
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid calls this for each visible cell instead of holding the data itself. row indexes
    ''' locArray directly, so row 1 is the first record.
    ''' </summary>
    Private Sub trgVinculo_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1 : Value = Trim(locArray(row).campo1)
                Case 2 : Value = locArray(row).campo2
                Case 3 : Value = locArray(row).campo3
            End Select
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_KeyPress(ByRef KeyAscii As Short) Handles trgVinculo.KeyPress
        Try
            ' Key handling is delegated to the shared grid routine.
            supTGKeyPress(trgVinculo, KeyAscii)
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Try


            ' The buttons are enabled only from row 1's mapping. If row 1 is blank but row 2 is
            ' set, both stay disabled.
            If locArray(1).campo3 <> "" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            If locArray(1).campo3 <> "" Then
                sbbButtonBar.ButtonEnabled("Exclui") = True
            End If

            ' A result of 1 from supTGLostFocus sends focus back to the grid before the field
            ' validation runs.
            If supTGLostFocus(trgVinculo) = 1 Then
                supVoltaCampo(trgVinculo)
            End If

            supValidaCampo(trgVinculo)
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            ' Only column 3 edits are kept in locArray; columns 1 and 2 come from the database.
            Select Case col
                Case 3
                    locArray(row).campo3 = Value

            End Select

            ' The refresh redraws the grid through Fetch, so the new value shows at once.
            trgVinculo.Refresh(0)

            ' Uses the same row-1 rule as the Leave handler to enable saving and deleting.
            If locArray(1).campo3 <> "" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            If locArray(1).campo3 <> "" Then
                sbbButtonBar.ButtonEnabled("Exclui") = True
            End If
        Catch anError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
