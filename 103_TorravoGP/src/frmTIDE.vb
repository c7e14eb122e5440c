' Edits the RMIP_TIDE table through an unbound grid backed by the in-memory array locArray. Each
' table row pairs a competence month with a salary structure, a salary group and a range sequence.
' Leitura fills the array from the table and adds each code's description from SalarioEstrutura
' and SalarioFaixa; the grid then reads its cells back through trgTIDE_Fetch. trgTIDE_CellValidate
' checks cell edits, and the lookup buttons on the code columns call ConsultaTabela with the
' structure and group codes last accepted, held in LocCampo2 and LocCampo4. Saving deletes every
' table row and re-inserts the array inside one transaction, so the array becomes the whole
' content of the table.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Friend Class frmTIDE
    Inherits Torravo.GP.frmBase
    Dim locCdMatricula As String
    Dim locLen As Short
    Dim locContador As Short
    Dim LocMascara As String
    Dim LocVerific As Boolean
    Dim LocFechaFo As Boolean
    ''' <summary>
    ''' Grid row N is locArray(N) and slot 0 stays empty, so UBound6 serves as the row count. Campo1
    ''' holds the month as MM/YYYY. Campo2, Campo4 and Campo6 hold the structure, group and sequence
    ''' codes, and Campo3, Campo5 and Campo7 hold their descriptions.
    ''' </summary>
    Dim locArray() As typQualquer
    ''' <summary>
    ''' Loop counter shared by ExcluiLinha and trgTIDE_CellValidate.
    ''' </summary>
    Dim x As Short
    ''' <summary>
    ''' Structure and group codes last accepted in columns 2 and 4. trgTIDE_ButtonClick builds its
    ''' lookup parameters from them, so they come from the last edited row, which is not necessarily
    ''' the current one.
    ''' </summary>
    Dim LocCampo2 As Short
    Dim LocCampo4 As Short
    ''' <summary>
    ''' Sequence picked through the column 6 lookup. While it is nonzero,
    ''' ProcuraSequenciaSalarioLimite uses it in place of the sequence it is passed.
    ''' </summary>
    Dim locSequencia As Short

    ''' <summary>
    ''' Empties the whole table after confirmation, not just the selected row, and then reloads the
    ''' grid. When the delete succeeds, Leitura finds the table empty and leaves a single blank row.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo trata_erro
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supBeginTrans()
            glbSQL = "DELETE from RMIP_TIDE"
            ' A failed delete is rolled back, but the grid is reloaded either way, so it shows
            ' whatever the table then holds.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            LocVerific = True
            trgTIDE.Clear()
            Call Leitura()
            trgTIDE.Rows = UBound6(locArray, 1)
            trgTIDE.RowIndex = 1
            trgTIDE.VListColumn = 3
            trgTIDE.VListStyle = 17
            trgTIDE.Refresh(0)
            LocVerific = False
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
trata_erro:

        ' supVerificaErro chooses the recovery: 1 re-runs the failing statement with Resume, and 2
        ' clears the form through supLimpaForm. Any other result just ends the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Rewrites the table from the array. The delete and every insert run in one transaction, which
    ''' is committed only after the last insert.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim Prim As Short
        On Error GoTo trata_erro
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        supBeginTrans()
        glbSQL = "DELETE from RMIP_TIDE"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
            Exit Sub
        End If
        For Prim = 1 To UBound6(locArray, 1)
            ' A row with an empty structure description never passed column 2 validation and is
            ' not saved; the blank row added by IncluiNovaLinha is one example.
            If locArray(Prim).Campo3 = "" Then
                Continue For
            End If
            glbSQL = "INSERT into RMIP_TIDE(dtCompetencia,cdEstruturaSalarial,cdGrupoSalarial,cdSeqFaixaSalarial) "
            ' The first two and last four characters of Campo1 become MM/01/YYYY, so the stored
            ' date is the first day of the month, sent between # signs as a date literal. For
            ' example, a Campo1 of 05/yyyy is sent as #05/01/yyyy#.
            glbSQL = glbSQL & "Values (#" & Format6(CStr(Strings.Left(locArray(Prim).Campo1, 2) & "/01/" & Strings.Right(locArray(Prim).Campo1, 4)), "MM/DD/YYYY", 0, 0) & "#,"

            ' Val turns the stored code text into a number so the SQL gets a numeric literal. Text
            ' with no leading digits becomes 0.
            glbSQL = glbSQL & CStr(Val(locArray(Prim).Campo2)) & ","
            glbSQL = glbSQL & CStr(Val(locArray(Prim).Campo4)) & ","
            glbSQL = glbSQL & CStr(Val(locArray(Prim).Campo6)) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
                Exit Sub
            End If
        Next

        supCommitTrans()
        ' Grava stays disabled until a keystroke, a column 2 click or a reload enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
trata_erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading the grid from the table. The hourglass is reset here
    ''' because Leitura turns it on and leaves it on.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo trata_erro

        DoEvents6()
        LocVerific = True
        trgTIDE.Clear()
        Call Leitura()
        trgTIDE.Rows = UBound6(locArray, 1)
        trgTIDE.RowIndex = 1
        trgTIDE.VListColumn = 3
        trgTIDE.VListStyle = 17
        trgTIDE.Refresh(0)
        LocVerific = False
        sbbButtonBar.ButtonEnabled("Grava") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
trata_erro:

        supTrataErro(Err, Nothing)

    End Sub

    Private Sub Form_Load()
        On Error GoTo trata_erro

        LocVerific = False
        LocFechaFo = True
        locSequencia = 0
        ' Buttons on columns 2, 4 and 6 raise trgTIDE_ButtonClick for the structure, group and
        ' sequence lookups. locSequencia starts at 0 so the first load uses each record's own
        ' sequence.
        trgTIDE.ColumnButton(2) = True
        trgTIDE.ColumnButton(4) = True
        trgTIDE.ColumnButton(6) = True
        Call Leitura()
        trgTIDE.Rows = UBound6(locArray, 1)
        trgTIDE.VListStyle = 17
        trgTIDE.Refresh(0)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Grows the array by one blank slot and resizes the grid to match. When the array held only
    ''' slot 0, the grid is cleared first.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        If UBound6(locArray, 1) = 0 Then trgTIDE.Clear()
        ReDim Preserve locArray(UBound6(locArray, 1) + 1)
        trgTIDE.Rows = UBound6(locArray, 1)
        trgTIDE.Refresh(0)
    End Sub
    ''' <summary>
    ''' Reloads the array from the table and sets the buttons' permissions. If the recordset can't
    ''' be opened, it exits early and leaves the array and the hourglass as they were.
    ''' </summary>
    Private Sub Leitura()
        Dim rsDAO As DAORecordset
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ajustaPropriedadesPadrao(Me)

        ' Only the table name is passed, so the recordset covers the whole table.
        glbSQL = "RMIP_TIDE"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDAO, glbPlataforma, rsDAO) Then Exit Sub
        ' Resetting to just slot 0 before appending keeps rows from an earlier load from
        ' remaining.
        ReDim locArray(0)
        If Not rsDAO.EOF Then
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            Do While Not rsDAO.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                ' Month and year are cut from the string form of DtCompetencia as its first two
                ' and last four characters and rebuilt as MM/YYYY. This is the same form
                ' CellValidate stores and Grava parses.
                locArray(UBound6(locArray, 1)).Campo1 = Format6(Strings.Left(rsDAO("DtCompetencia").Value, 2) & "/" & Strings.Right(rsDAO("DtCompetencia").Value, 4), "MM/YYYY", 0, 0)
                locArray(UBound6(locArray, 1)).Campo2 = (rsDAO("cdEstruturaSalarial").Value)
                locArray(UBound6(locArray, 1)).Campo3 = ProcuraEstruturaSalarial(rsDAO("cdEstruturaSalarial").Value)
                locArray(UBound6(locArray, 1)).Campo4 = (rsDAO("cdGrupoSalarial").Value)
                locArray(UBound6(locArray, 1)).Campo5 = ProcuraSalarioFaixa(rsDAO("cdEstruturaSalarial").Value, rsDAO("cdGrupoSalarial").Value)
                locArray(UBound6(locArray, 1)).Campo6 = (rsDAO("cdSeqFaixaSalarial").Value)
                ' While locSequencia is nonzero after a column 6 pick, this lookup uses it instead
                ' of the record's cdSeqFaixaSalarial.
                locArray(UBound6(locArray, 1)).Campo7 = ProcuraSequenciaSalarioLimite(rsDAO("cdEstruturaSalarial").Value, rsDAO("cdGrupoSalarial").Value, rsDAO("cdSeqFaixaSalarial").Value)

                trgTIDE.Rows = UBound6(locArray, 1)
                trgTIDE.RowIndex = UBound6(locArray, 1)
                rsDAO.MoveNext()
            Loop
            trgTIDE.Rows = UBound6(locArray, 1)
            trgTIDE.Refresh(0)
            supTGPosicionaUltimaLinha(trgTIDE)
        Else
            ' An empty table still gets one blank row so there is a line to type into.
            Call IncluiNovaLinha()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            supTGPosicionaUltimaLinha(trgTIDE)

        End If
        rsDAO.Close()

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub
    ''' <summary>
    ''' Resets the button permissions, then reloads the grid from the table.
    ''' </summary>
    Private Sub Limpa_form()

        On Error GoTo trata_erro

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        Call Leitura()
        Exit Sub


trata_erro:

        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgTIDE_Click() Handles trgTIDE.Click

        On Error GoTo trata_erro

        ' A click in column 2 moves the current column to 1 and enables Grava.
        If trgTIDE.ColumnIndex = 2 Then
            trgTIDE.ColumnIndex = 1
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

        Exit Sub
trata_erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgTIDE_ButtonClick() Handles trgTIDE.ButtonClick

        On Error GoTo trata_erro

        ' glbItemSelect is cleared first so that a non-empty value after the lookup means an item
        ' was picked.
        glbItemSelect = ""
        ' glbPlataforma 1 selects the DAO database name and any other value selects the ODBC
        ' connect string; the unused one is blanked.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        Select Case trgTIDE.ColumnIndex
            Case 2
                Call ConsultaTabela("SalarioEstrutura", "")
            Case 4
                glbParametro = LocCampo2
                Call ConsultaTabela("SalarioFaixa", "")
            Case 6
                ' The sequence lookup is keyed by the structure padded to four digits followed by
                ' the group padded to five. For example, structure 12 and group 7 give 001200007.
                glbParametro = Format6(Val(LocCampo2), "0000", 0, 0) & Format6(Val(LocCampo4), "00000", 0, 0)
                Call ConsultaTabela("CargoSalarioFaixaLimite", "")
                ' The returned sequence is kept in locSequencia. An empty return resets it to 0,
                ' so later lookups use the sequence they are passed again.
                If supRetiraRetorno() <> "" Then
                    locSequencia = CShort(supRetiraRetorno())
                Else
                    locSequencia = 0
                End If
        End Select
        If glbItemSelect <> "" Then
            ' The pick is written into the current cell, and TAB moves out of it.
            supTGItemSelect(trgTIDE)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        Exit Sub
trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting every later row up one slot and shrinking the
    ''' array. With rows 1 to 3 and row 2 current, row 3 is copied into slot 2 and the array ends at
    ''' 2. A row index of 0 or below does nothing, and removing the only row leaves a fresh blank
    ''' one.
    ''' </summary>
    Private Sub ExcluiLinha()

        If trgTIDE.RowIndex <= 0 Then Exit Sub
        For x = trgTIDE.RowIndex + 1 To trgTIDE.Rows
            locArray(x - 1).Campo1 = locArray(x).Campo1
            locArray(x - 1).Campo2 = locArray(x).Campo2
            locArray(x - 1).Campo3 = locArray(x).Campo3
            locArray(x - 1).Campo4 = locArray(x).Campo4
            locArray(x - 1).Campo5 = locArray(x).Campo5
            locArray(x - 1).Campo6 = locArray(x).Campo6
            locArray(x - 1).Campo7 = locArray(x).Campo7
        Next x
        ReDim Preserve locArray(UBound6(locArray, 1) - 1)
        If UBound6(locArray, 1) = 0 Then
            Call IncluiNovaLinha()
            Exit Sub
        End If
        trgTIDE.Rows = UBound6(locArray, 1)
        trgTIDE.Refresh(0)

    End Sub
    Private Sub trgTIDE_RowDelete(ByVal Row As Integer) Handles trgTIDE.RowDelete
        On Error GoTo trata_erro
        Call ExcluiLinha()
        Exit Sub
trata_erro:

        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' The grid is unbound and asks for every cell here. Column N shows CampoN of array row Row,
    ''' and columns outside 1 to 7 leave Value unchanged.
    ''' </summary>
    Private Sub trgTIDE_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTIDE.Fetch

        On Error GoTo trata_erro

        Select Case col
            Case 1
                Value = locArray(Row).Campo1
            Case 2
                Value = locArray(Row).Campo2
            Case 3
                Value = locArray(Row).Campo3
            Case 4
                Value = locArray(Row).Campo4
            Case 5
                Value = locArray(Row).Campo5
            Case 6
                Value = locArray(Row).Campo6
            Case 7
                Value = locArray(Row).Campo7
        End Select

        Exit Sub
trata_erro:

        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Returns the structure's description, or an empty string when the query fails or no row
    ''' matches; callers treat empty as not registered. Like the other lookups, it overwrites the
    ''' shared glbSQL.
    ''' </summary>
    Public Function ProcuraEstruturaSalarial(ByVal PCodEstrutura As Object) As String
        Dim rsDao As DAORecordset
        Dim locTxt As String
        locTxt = ""
        glbSQL = "Select * from SalarioEstrutura where cdEstruturaSalarial = " & CStr(Val(PCodEstrutura))


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDAO, glbPlataforma, rsDao) Then
        Else
            If Not rsDao.EOF Then
                locTxt = rsDao("dsEstruturaSalarial").Value
            End If
            rsDao.Close()
        End If

        Return (locTxt)
    End Function
    ''' <summary>
    ''' Returns the description of a range within the structure, matched on cdFaixaSalarial. It
    ''' returns an empty string when nothing is found.
    ''' </summary>
    Public Function ProcuraSalarioFaixa(ByVal PCodEstrutura As Object, ByVal PFaixaSalarial As Object) As String
        Dim rsDao As DAORecordset
        Dim locTxt As String
        locTxt = ""
        glbSQL = "Select * from SalarioFaixa where cdEstruturaSalarial = " & CStr(Val(PCodEstrutura)) & " and cdFaixaSalarial = " & CStr(Val(PFaixaSalarial))


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDAO, glbPlataforma, rsDao) Then
        Else
            If Not rsDao.EOF Then
                locTxt = rsDao("dsFaixaSalarial").Value
            End If
            rsDao.Close()
        End If

        Return (locTxt)
    End Function
    ''' <summary>
    ''' Returns a range description matched on structure, cdGrupoFaixaSalarial and nrSequenciaFaixa.
    ''' PSequencia is used only while locSequencia is 0.
    ''' </summary>
    Public Function ProcuraSequenciaSalarioLimite(ByVal PCodEstrutura As Object, ByVal PFaixaSalarial As Object, ByVal PSequencia As Object) As String
        Dim rsDao As DAORecordset
        Dim locTxt As String
        locTxt = ""
        If locSequencia = 0 Then
            glbSQL = "Select SalarioFaixa.dsFaixaSalarial from SalarioFaixa where cdEstruturaSalarial = " & CStr(Val(PCodEstrutura)) & " and cdGrupoFaixaSalarial = " & CStr(Val(PFaixaSalarial)) & " And nrSequenciaFaixa = " & CStr(Val(PSequencia))

        Else
            glbSQL = "Select SalarioFaixa.dsFaixaSalarial from SalarioFaixa where cdEstruturaSalarial = " & CStr(Val(PCodEstrutura)) & " and cdGrupoFaixaSalarial = " & CStr(Val(PFaixaSalarial)) & " And nrSequenciaFaixa = " & CStr(Val(locSequencia))

        End If


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDAO, glbPlataforma, rsDao) Then
        Else
            If Not rsDao.EOF Then
                locTxt = rsDao("dsFaixaSalarial").Value
            End If
            rsDao.Close()
        End If

        Return (locTxt)
    End Function
    Private Sub trgTIDE_Enter() Handles trgTIDE.Enter

        On Error GoTo trata_erro

        supTGGotFocus(trgTIDE)

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Appends a blank row at the end of the array, whatever Row the grid reports.
    ''' </summary>
    Private Sub trgTIDE_RowInsert(ByVal Row As Integer) Handles trgTIDE.RowInsert
        On Error GoTo trata_erro
        Call IncluiNovaLinha()
        Exit Sub
trata_erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Any key pressed in the grid enables Grava after supTGKeyPress has handled the key.
    ''' </summary>
    Private Sub trgTIDE_keyPress(ByRef KeyAscii As Short) Handles trgTIDE.KeyPress

        On Error GoTo trata_erro

        supTGKeyPress(trgTIDE, KeyAscii)
        sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Checks the edited cell and copies accepted values into the array, filling the matching
    ''' description column. Setting Cancel rejects the value. Only columns 1, 2, 4 and 6 are
    ''' checked.
    ''' </summary>
    Private Sub trgTIDE_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTIDE.CellValidate

        Dim locDt As String
        locDt = ""
        On Error GoTo trata_erro

        Select Case col
            Case 1
                ' A month typed with one digit is padded: a single digit such as 3 plus a
                ' four-digit year becomes 03 followed by the year. This lets the first two and
                ' last four characters split month and year.
                If Len6(Value) < 6 Then
                    Value = "0" + Value
                End If
                If Not IsDate6(CDate(Format6(Strings.Left(Value, 2) & "/" & Strings.Right(Value, 4), "MM/YYYY", 0, 0))) Then
                    supSMsgBox("Data inválida.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If
                ' Each competence month may appear only once. The row being edited is skipped, so
                ' revalidating its own value passes.
                For x = 1 To UBound6(locArray, 1)
                    locDt = Format6(Strings.Left(Value, 2) & "/" & Strings.Right(Value, 4), "MM/YYYY", 0, 0)
                    If locArray(x).Campo1 = locDt And x <> Row Then
                        supSMsgBox("Data de Competência já informada!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                Next x
                locArray(Row).Campo1 = Format6(Strings.Left(Value, 2) & "/" & Strings.Right(Value, 4), "MM/YYYY", 0, 0)

            Case 2
                locArray(Row).Campo3 = ProcuraEstruturaSalarial(Val(Value))
                If locArray(Row).Campo3 = "" Then
                    supSMsgBox("Estrutura Salarial não cadastrada!", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If
                locArray(Row).Campo2 = Value
                ' Remembered for the lookup buttons on columns 4 and 6.
                LocCampo2 = locArray(Row).Campo2
                trgTIDE.Refresh(0)

            Case 4
                trgTIDE.Refresh(0)
                ' The group is looked up under this row's structure code; an empty structure is
                ' queried as 0.
                locArray(Row).Campo5 = ProcuraSalarioFaixa(locArray(Row).Campo2, Value)
                If locArray(Row).Campo5 = "" Then
                    supSMsgBox("Faixa Salárial não cadastrada!", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If
                locArray(Row).Campo4 = Value
                LocCampo4 = locArray(Row).Campo4
                trgTIDE.Refresh(0)

            Case 6
                trgTIDE.Refresh(0)
                ' The sequence is checked against this row's structure and group, or against
                ' locSequencia when a sequence was picked through the lookup.
                locArray(Row).Campo7 = ProcuraSequenciaSalarioLimite(locArray(Row).Campo2, locArray(Row).Campo4, Value)
                If locArray(Row).Campo7 = "" Then
                    supSMsgBox("Sequencia de Faixa Salárial não cadastrada!", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If
                locArray(Row).Campo6 = Value
                trgTIDE.Refresh(0)

        End Select

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

End Class
