' Edits and saves a per-installation setting plus two lists of verba codes, one for the grid
' TgrInativo and one for tgrAtivo, all kept in the tables InstalacaoTCESP and InstalacaoVerbasTCE.
' Each grid is unbound: it reads its cells from a 1-based module array through its Fetch event and
' writes them back through CellValidate, so the grid's Rows must always equal the array's UBound.
' Form_Load clears both arrays and then LeituraTCE fills them from the database, filtered by the
' state code of the company's branch. sbbButtonBar_Grava validates both arrays, then within one
' transaction deletes and rewrites every row for that state, storing tgrAtivo rows as TpVerba 1
' and TgrInativo rows as TpVerba 2. Tab switches made by code are marked through the tab's Tag so
' picTabs_Changing lets them through.
Imports SULibrary
Imports VBLibrary

Public Class clrTCSPParametrizacao
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Backing store for tgrAtivo; index 0 is never used, so element n is grid row n. campo1 holds
    ''' the verba code, campo2 its description from Procuraverba, campo3 the operation "+" or "-",
    ''' and campo4 "M" or "I".
    ''' </summary>
    Dim LocTabelaAtivo() As typQualquer
    ''' <summary>
    ''' Backing store for TgrInativo, with the same layout and row numbering as LocTabelaAtivo.
    ''' </summary>
    Dim LocTabelaInativo() As typQualquer
    ''' <summary>
    ''' Loop counter shared by several methods; each loop resets it, so its value only has meaning
    ''' inside the loop that set it.
    ''' </summary>
    Dim x As Short
    ''' <summary>
    ''' Two-character state code read from the company's branch in LeituraTCE; it filters every
    ''' read, delete and insert on InstalacaoVerbasTCE.
    ''' </summary>
    Dim locUF As New VBLibrary.VB6FixedString(2)

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdVinculo As SUControls.ISUMask
    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents chkVinculo As SUControls.ISUCheckBox
    Public WithEvents TgrInativo As SUControls.ISUGrid
    Public WithEvents tgrAtivo As SUControls.ISUGrid

    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub



    ''' <summary>
    ''' Disables the save button while the form is being unloaded, so a save cannot start during
    ''' shutdown.
    ''' </summary>
    Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo L1


        sbbButtonBar.Buttons("Grava").Enabled = False

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Opens the lookup for employment links; when the user picks an item, its code goes into the
    ''' field, its description is filled in, and a TAB keystroke moves focus on so the field's Leave
    ''' validation runs.
    ''' </summary>
    Sub mskcdVinculo_ButtonClick()

        On Error GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' ConsultaTabela reports the chosen item through glbItemSelect; an empty value means the
        ' lookup was cancelled and the field is left as it was.
        ConsultaTabela("Vinculo Empregaticio", "")
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskcdVinculo.Text = SULibrary.modSULIB.glbItemSelect
            mskcdVinculo.Description = ProcuraVinculoEmpregaticio(mskcdVinculo.Text)
            supVoltaCampo(mskcdVinculo)
            SendKeys("{TAB}", False)
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Saves the form. It checks the vínculo code, then the TgrInativo rows on tab 0, then the
    ''' tgrAtivo rows on tab 1, and then the user's permission. Any failed check shows a message,
    ''' moves focus to the offending field or cell and returns before the transaction starts. Only
    ''' after all checks pass does the delete-and-insert sequence run.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        On Error GoTo L2

        ' Each check first brings its own tab forward so the field it may send focus back to is
        ' visible.
        zzzTrocaTab(picTabs, 0)
        ' A checked box needs a non-zero vínculo code. For example, Text "0" or "" gives Val 0 and
        ' is rejected, while "15" passes.
        If chkVinculo.Value = 1 Then
            If Val(mskcdVinculo.Text) = 0 Then
                supSMsgBox("Vínculo Empregatício Inválido", 48)
                zzzTrocaTab(picTabs, 0)
                supVoltaCampo(mskcdVinculo)
                Exit Sub
            End If

        End If

        ' A grid whose single row has an empty description column counts as having no verbas, and
        ' the save is refused.
        If TgrInativo.Rows = 1 And TgrInativo.get_ColumnText(2) = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            zzzTrocaTab(picTabs, 0)
            supVoltaCampo(TgrInativo)
            Exit Sub
        End If

        ' Checks stop at the first row with an empty code, and rows after it are neither checked
        ' nor saved. For example, with codes "10", "", "20" in rows 1 to 3, only row 1 is checked
        ' and stored.
        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)

            If LocTabelaInativo(x).campo1 = "" Then
                Exit For
            ElseIf LocTabelaInativo(x).campo3 = "+" Or LocTabelaInativo(x).campo3 = "-" Then
            Else
                supSMsgBox("Indique a operação(+/-).", 48)
                ' Places the grid cursor on the failing row and the operation column before
                ' returning focus, so the user lands on the cell to fix.
                TgrInativo.RowIndex = x
                TgrInativo.ColumnIndex = 3
                zzzTrocaTab(picTabs, 0)
                supVoltaCampo(TgrInativo)
                Exit Sub
            End If

            ' Case-insensitive check, so "m" passes here; the value is uppercased again when it is
            ' inserted.
            If UCase(LocTabelaInativo(x).campo4) = "M" Or UCase(LocTabelaInativo(x).campo4) = "I" Then
            Else
                supSMsgBox("Indique se valor integral ou mensal.", 48)
                TgrInativo.RowIndex = x
                TgrInativo.ColumnIndex = 4
                zzzTrocaTab(picTabs, 0)
                supVoltaCampo(TgrInativo)
                Exit Sub
            End If

        Next

        ' Same checks for tgrAtivo, run with its tab in front.
        zzzTrocaTab(picTabs, 1)

        If tgrAtivo.Rows = 1 And tgrAtivo.get_ColumnText(2) = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            zzzTrocaTab(picTabs, 1)
            supVoltaCampo(tgrAtivo)
            Exit Sub
        End If

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)

            If LocTabelaAtivo(x).campo1 = "" Then
                Exit For
            ElseIf LocTabelaAtivo(x).campo3 = "+" Or LocTabelaAtivo(x).campo3 = "-" Then
            Else
                supSMsgBox("Indique a operação(+/-).", 48)
                tgrAtivo.RowIndex = x
                tgrAtivo.ColumnIndex = 3
                zzzTrocaTab(picTabs, 1)
                supVoltaCampo(tgrAtivo)
                Exit Sub
            End If

            If UCase(LocTabelaAtivo(x).campo4) = "M" Or UCase(LocTabelaAtivo(x).campo4) = "I" Then
            Else
                supSMsgBox("Indique se valor integral ou mensal.", 48)
                tgrAtivo.RowIndex = x
                tgrAtivo.ColumnIndex = 4
                zzzTrocaTab(picTabs, 1)
                supVoltaCampo(tgrAtivo)
                Exit Sub
            End If

        Next

        ' The permission check runs only after validation, so a user without rights still sees
        ' data errors first.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Everything from here to supCommitTrans is one transaction: the settings row and both
        ' verba lists are replaced together.
        supBeginTrans()

        ' InstalacaoTCESP is cleared and then gets exactly one new row, so it never holds more
        ' than the row written here.
        glbSQL = "DELETE from InstalacaoTCESP"

        ' Statements that return no rows are run with mode 4, and the reads in LeituraTCE use mode
        ' 2.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            GoTo L1
        End If

        glbSQL = "INSERT INTO InstalacaoTCESP ("
        glbSQL = glbSQL & "InProcuraInativo, "
        glbSQL = glbSQL & "cdVinculoInativo) VALUES ("
        ' Checked writes InProcuraInativo 1 with the typed code; unchecked writes 0 for both
        ' columns whatever the field holds.
        If chkVinculo.Value = 1 Then
            glbSQL = glbSQL & 1 & ", "
            glbSQL = glbSQL & Val(mskcdVinculo.Text) & ")"
        Else
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 0 & ")"
        End If

        ' A failed insert rolls back and jumps to L0, which still closes the form, so the user
        ' loses the unsaved edits.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            GoTo L0
        End If

        ' Removes only this state's TpVerba 1 rows before re-inserting tgrAtivo, so rows for other
        ' states or tribunal codes stay untouched.
        glbSQL = "DELETE from InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 1 "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            GoTo L1
        End If

        ' Same empty-code stop as the check loop, so the rows saved are exactly the rows checked.
        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)

            If LocTabelaAtivo(x).campo1 = "" Then
                Exit For
            End If

            glbSQL = "INSERT INTO InstalacaoVerbasTCE ("
            glbSQL = glbSQL & "SGUF, "
            glbSQL = glbSQL & "CdTribunal, "
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & IIf(IsNull(locUF.Value), """" & "+" & """, ", """" & supDuplicaAspas(locUF.Value) & """, ")
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 1 & ", "
            ' Val turns the code text into a number; text such as "0012" is stored as 12.
            glbSQL = glbSQL & Val(LocTabelaAtivo(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaAtivo(x).campo3) & """, "
            ' campo4 is uppercased here because CellValidate accepts lower case but stores it as
            ' typed.
            glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaAtivo(x).campo4)) & """)"

            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                GoTo L0
            End If

        Next


        ' Same replacement for the TgrInativo list, stored under TpVerba 2, the value LeituraTCE
        ' reads back into LocTabelaInativo.
        glbSQL = "DELETE from InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 2 "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            GoTo L1
        End If

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)

            If LocTabelaInativo(x).campo1 = "" Then
                Exit For
            End If

            glbSQL = "INSERT INTO InstalacaoVerbasTCE ("
            glbSQL = glbSQL & "SGUF, "
            glbSQL = glbSQL & "CdTribunal, "
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & IIf(IsNull(locUF.Value), """" & "+" & """, ", """" & supDuplicaAspas(locUF.Value) & """, ")
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 2 & ", "
            glbSQL = glbSQL & Val(LocTabelaInativo(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaInativo(x).campo3) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaInativo(x).campo4)) & """)"

            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                GoTo L0
            End If

        Next

        ' The form closes after the commit, so a successful save also ends the editing session.
        supCommitTrans()
L0:
        supFechaForm()

        Exit Sub
' Errors raised by the delete steps come here. supVerificaErro picks the outcome: 1 retries the
' failing statement with Resume, 2 clears the form, and any other value just leaves the handler.
L1:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

L2:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Clear button: both arrays and grids are reset, then only TgrInativo gets one blank row and
    ''' the focus.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        On Error GoTo L1

        Inicializacao_de_Campos()
        IncluiNovaLinha1()
        supTGPosicionaUltimaLinha(TgrInativo)
        supVoltaCampo(TgrInativo)


        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Deletes the current tgrAtivo row by shifting every later element down one slot and then
    ''' shrinking the array by one. For example, with 4 rows and RowIndex 2, elements 3 and 4 move
    ''' to 2 and 3, and the array and grid drop to 3 rows.
    ''' </summary>
    Private Sub excluilinha()

        ' RowIndex 0 means no current row, and nothing is deleted.
        If tgrAtivo.RowIndex > 0 Then

            For x = tgrAtivo.RowIndex + 1 To tgrAtivo.Rows
                LocTabelaAtivo(x - 1).campo1 = LocTabelaAtivo(x).campo1
                LocTabelaAtivo(x - 1).campo2 = LocTabelaAtivo(x).campo2
                LocTabelaAtivo(x - 1).campo3 = LocTabelaAtivo(x).campo3
                LocTabelaAtivo(x - 1).campo4 = LocTabelaAtivo(x).campo4
            Next

            ' After the shift the last slot is a duplicate of the one before it, so cutting it off
            ' finishes the delete.
            ReDim Preserve LocTabelaAtivo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) - 1)
            ' Deleting the only row leaves UBound 0; a blank row is added back so the grid always
            ' has a row to type into.
            If VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) = 0 Then
                IncluiNovaLinha()
            Else
                tgrAtivo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                tgrAtivo.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same delete-and-shift as excluilinha, applied to TgrInativo and LocTabelaInativo.
    ''' </summary>
    Private Sub excluilinha1()

        If TgrInativo.RowIndex > 0 Then

            For x = TgrInativo.RowIndex + 1 To TgrInativo.Rows
                LocTabelaInativo(x - 1).campo1 = LocTabelaInativo(x).campo1
                LocTabelaInativo(x - 1).campo2 = LocTabelaInativo(x).campo2
                LocTabelaInativo(x - 1).campo3 = LocTabelaInativo(x).campo3
                LocTabelaInativo(x - 1).campo4 = LocTabelaInativo(x).campo4
            Next

            ReDim Preserve LocTabelaInativo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1) - 1)
            If VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1) = 0 Then
                IncluiNovaLinha1()
            Else
                TgrInativo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                TgrInativo.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Load order matters: Inicializacao_de_Campos must empty both arrays before LeituraTCE,
    ''' because LeituraTCE appends each row at UBound + 1.
    ''' </summary>
    Sub Form_Load()

        On Error GoTo L1

        ajustaPropriedadesPadrao(Form)
        zzzTrocaTab(picTabs, 0)
        ' The code column shows a button, which raises the grid's ButtonClick and opens the verba
        ' lookup.
        tgrAtivo.Column(1).HelpButton = True
        TgrInativo.Column(1).HelpButton = True
        LimpaFormNovo(Form)


        Inicializacao_de_Campos()
        LeituraTCE()

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Appends one empty element to LocTabelaAtivo and grows the grid to match, keeping Rows equal
    ''' to UBound.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve LocTabelaAtivo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) + 1)
        tgrAtivo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
        tgrAtivo.Refresh(0)
    End Sub
    Private Sub IncluiNovaLinha1()

        ReDim Preserve LocTabelaInativo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1) + 1)
        TgrInativo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
        TgrInativo.Refresh(0)
    End Sub
    ''' <summary>
    ''' Resets the checkbox, the vínculo field and both grids. Each array is redimensioned to index
    ''' 0 only and each grid to 0 rows, the empty state the append logic expects.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        chkVinculo.Value = 0
        mskcdVinculo.Text = "0"
        ReDim LocTabelaAtivo(0)
        tgrAtivo.Rows = 0
        tgrAtivo.Refresh(0)

        ReDim LocTabelaInativo(0)
        TgrInativo.Rows = 0
        TgrInativo.Refresh(0)

    End Sub
    ''' <summary>
    ''' Loads the form. It reads the single InstalacaoTCESP row into the checkbox and vínculo field,
    ''' then the branch's state code, and then the TpVerba 1 and TpVerba 2 rows for that state into
    ''' the two arrays. A failed query at any step returns early, leaving the later parts empty.
    ''' </summary>
    Private Sub LeituraTCE()

        glbSQL = "SELECT * FROM InstalacaoTCESP"

        Dim locRecordset As VBLibrary.DAORecordset

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        End If

        ' Uses the shared snapshot glbSnapShot filled by the call above. An empty table leaves the
        ' values set by Inicializacao_de_Campos.
        If Not glbSnapShot.EOF Then
            ' Null, 2 and any other value clear the box; only 1 and 3 check it. Grava itself only
            ' writes 1 or 0.
            If IsNull(glbSnapShot("InProcuraInativo").Value) Then
                chkVinculo.Value = 0
            ElseIf glbSnapShot("InProcuraInativo").Value = 1 Then
                chkVinculo.Value = 1
            ElseIf glbSnapShot("InProcuraInativo").Value = 2 Then
                chkVinculo.Value = 0
            ElseIf glbSnapShot("InProcuraInativo").Value = 3 Then
                chkVinculo.Value = 1
            Else : chkVinculo.Value = 0
            End If
            If IsNull(glbSnapShot("cdVinculoInativo").Value) Then
                mskcdVinculo.Text = "0"
            Else
                mskcdVinculo.Text = glbSnapShot("cdVinculoInativo").Value
                mskcdVinculo.Description = ProcuraVinculoEmpregaticio(mskcdVinculo.Text)
            End If
        End If

        ' Gets the state of the company's branch through the branch's country and state codes;
        ' only the first row returned is used.
        glbSQL = "SELECT  UnidadeFederacao.sgUF "
        glbSQL = glbSQL & " FROM Empresa, Filial, UnidadeFederacao "
        glbSQL = glbSQL & " where (Empresa.CdFilial = Filial.CdFilial) and (Filial.cdUF = UnidadeFederacao.cdUF) "
        glbSQL = glbSQL & " and  (Filial.cdPais = UnidadeFederacao.cdPais) "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRecordset) Then
            Exit Sub
        Else
            ' With no branch state, the method returns before loading verbas, so both grids stay
            ' at 0 rows.
            If locRecordset.EOF Then
                locRecordset.Close()
                Exit Sub
            Else
                locUF.Value = locRecordset("sgUF").Value
            End If
        End If

        locRecordset.Close()

        ' Rows come back ordered by code, so the grid shows codes in ascending order.
        glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 1 "
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRecordset) Then
            Exit Sub
        Else
            If Not locRecordset.EOF Then
                Do While locRecordset.EOF = False
                    ' Each record grows the array by one and fills the new last element. The
                    ' grid's Rows and RowIndex follow it, so Fetch can reach the new row.
                    ReDim Preserve LocTabelaAtivo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) + 1)
                    LocTabelaAtivo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)).campo1 = locRecordset("cdverba").Value
                    LocTabelaAtivo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)).campo2 = Procuraverba(locRecordset("cdverba").Value, " ")
                    ' A null operation is shown as "+" and a null value indicator as a single
                    ' space. The space fails the M/I check in Grava until the user fills it in.
                    LocTabelaAtivo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)).campo3 = IIf(IsNull(locRecordset("inOperacao").Value), "+", locRecordset("inOperacao").Value)
                    LocTabelaAtivo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)).campo4 = IIf(IsNull(locRecordset("InValor").Value), " ", locRecordset("InValor").Value)
                    tgrAtivo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                    tgrAtivo.RowIndex = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                    locRecordset.MoveNext()
                Loop
                tgrAtivo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                tgrAtivo.Refresh(0)

                supTGPosicionaUltimaLinha(tgrAtivo)

            Else
                ' With no saved rows, one blank row is added so the grid can be edited.
                IncluiNovaLinha()
                supTGPosicionaUltimaLinha(tgrAtivo)
            End If
            locRecordset.Close()

            ' The TgrInativo list is only loaded when the tgrAtivo query succeeded, because this
            ' code sits inside that branch.
            glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
            glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
            glbSQL = glbSQL & " and CdTribunal = 0 "
            glbSQL = glbSQL & " and TpVerba = 2 "
            glbSQL = glbSQL & " ORDER BY cdVerba "

            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRecordset) Then
                Exit Sub
            Else
                If Not locRecordset.EOF Then
                    Do While locRecordset.EOF = False
                        ReDim Preserve LocTabelaInativo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1) + 1)
                        LocTabelaInativo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)).campo1 = locRecordset("cdverba").Value
                        LocTabelaInativo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)).campo2 = Procuraverba(locRecordset("cdverba").Value, " ")
                        LocTabelaInativo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)).campo3 = IIf(IsNull(locRecordset("inOperacao").Value), "+", locRecordset("inOperacao").Value)
                        LocTabelaInativo(VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)).campo4 = IIf(IsNull(locRecordset("InValor").Value), " ", locRecordset("InValor").Value)
                        TgrInativo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                        TgrInativo.RowIndex = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                        locRecordset.MoveNext()
                    Loop
                    TgrInativo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                    TgrInativo.Refresh(0)

                    supTGPosicionaUltimaLinha(TgrInativo)

                Else
                    IncluiNovaLinha1()
                    supTGPosicionaUltimaLinha(TgrInativo)
                End If
                locRecordset.Close()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Validates the vínculo code when focus leaves the field: empty becomes "0", zero is accepted
    ''' without a lookup, and a non-zero code must have a description from
    ''' ProcuraVinculoEmpregaticio.
    ''' </summary>
    Sub mskcdVinculo_Leave()

        On Error GoTo L1

        ' supValidaCampo decides whether validation runs at all on this exit; when it returns
        ' False the field is left as typed.
        If Not supValidaCampo(mskcdVinculo) Then Exit Sub

        If mskcdVinculo.Text = "" Then mskcdVinculo.Text = "0"

        mskcdVinculo.Clear()
        If Val(mskcdVinculo.Text) = 0 Then Exit Sub

        If Val(mskcdVinculo.Text) = 0 Then
            supSMsgBox("Vínculo Empregatício Inválido", 48)
            supVoltaCampo(mskcdVinculo)
            Exit Sub
        End If

        mskcdVinculo.Description = ProcuraVinculoEmpregaticio(Val(mskcdVinculo.Text))

        ' An empty description means the code was not found; focus goes back to the field and the
        ' typed text is kept.
        If mskcdVinculo.Description = "" Then
            supSMsgBox("Vínculo Empregatício não cadastrado", 48)
            supVoltaCampo(mskcdVinculo)
        End If

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' After a tab switch, focus moves to that tab's first control: the vínculo field on the first
    ''' tab and tgrAtivo on the second.
    ''' </summary>
    Sub picTabs_Click(ByRef PreviousTab As Short)

        On Error GoTo L1

        Select Case picTabs.Tab + 1
            Case 1
                supVoltaCampo(mskcdVinculo)
            Case 2
                supVoltaCampo(tgrAtivo)
        End Select

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    Sub tgrAtivo_CellChange()

        On Error GoTo L1

        supTGCellChange(tgrAtivo)

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Clicks on column 2 are redirected to column 1, so the description column, which is filled by
    ''' lookup, is never the current cell.
    ''' </summary>
    Sub tgrAtivo_Click()

        On Error GoTo L1

        If tgrAtivo.ColumnIndex = 2 Then
            tgrAtivo.ColumnIndex = 1
        End If

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Opens the verba lookup for tgrAtivo; supTGItemSelect puts the selection into the current
    ''' cell, TAB moves on so CellValidate runs on it, and glbItemSelect is set back to Null6 so the
    ''' choice is not reused.
    ''' </summary>
    Sub tgrAtivo_ButtonClick()

        On Error GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ConsultaTabela("Verba", "")
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            supTGItemSelect(tgrAtivo)
            SendKeys("{TAB}", False)
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' On the desktop, sets the grid's help context by column, with columns 1 and 2 sharing one
    ''' value.
    ''' </summary>
    Sub tgrAtivo_ColumnChange()

        On Error GoTo L1

        If supAmbienteDesktop() Then
            Select Case tgrAtivo.ColumnIndex
                Case 1
                    CObj(tgrAtivo).HelpContextID = 204010
                Case 2
                    CObj(tgrAtivo).HelpContextID = 204010
                Case 3
                    CObj(tgrAtivo).HelpContextID = 204020
                Case 4
                    CObj(tgrAtivo).HelpContextID = 204030
                Case Else
            End Select
        End If

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Supplies tgrAtivo cell text from LocTabelaAtivo. Row is used directly as the array index,
    ''' matching the 1-based layout, and col 1 to 4 maps to campo1 to campo4.
    ''' </summary>
    Sub tgrAtivo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        On Error GoTo L1

        ' While the grid has no current row, no values are supplied.
        If tgrAtivo.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case col
            Case 1
                Value = LocTabelaAtivo(Row).campo1
            Case 2
                Value = LocTabelaAtivo(Row).campo2
            Case 3
                Value = LocTabelaAtivo(Row).campo3
            Case 4
                Value = LocTabelaAtivo(Row).campo4
        End Select

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    Sub tgrAtivo_Enter()

        On Error GoTo L1

        supTGGotFocus(tgrAtivo)

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' A row inserted in the grid only grows the array; the new element stays empty until
    ''' CellValidate fills it.
    ''' </summary>
    Sub tgrAtivo_RowInsert(ByVal Row As Integer)

        On Error GoTo L1

        IncluiNovaLinha()

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    Sub tgrAtivo_RowDelete(ByVal Row As Integer)

        On Error GoTo L1

        excluilinha()


        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Validates an edited tgrAtivo cell and, if it passes, stores it in LocTabelaAtivo. Setting
    ''' Cancel to True rejects the edit and SendKeys HOME puts the caret back at the start of the
    ''' cell.
    ''' </summary>
    Sub tgrAtivo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        On Error GoTo L1

        If Not supValidaCampo(tgrAtivo) Then
            Exit Sub
        End If

        Select Case col

            Case 1
                ' Clearing the code on any row except the last deletes that row. On the last row
                ' the empty code is stored, and that empty code is what ends the loops in Grava.
                If Value = "" Then
                    If Row < VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then
                        Cancel = False
                        ' excluilinha deletes the grid's current row (RowIndex), which is taken to
                        ' be the row being validated.
                        excluilinha()
                        Exit Sub
                    End If
                Else
                    ' Codes are compared by numeric value on every other row, so "7" and "07"
                    ' count as the same verba.
                    For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                        If Val(LocTabelaAtivo(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    ' The description is stored before the code is accepted; an empty result from
                    ' Procuraverba rejects the code as not registered.
                    LocTabelaAtivo(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaAtivo(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    tgrAtivo.Refresh(0)
                End If
                LocTabelaAtivo(Row).campo1 = Value
            Case 3
                ' An empty operation is let through only on rows before the last, and it is not
                ' stored; the last row must hold "+" or "-".
                If Value = "" AndAlso Row < VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then
                    Cancel = False
                    Exit Sub
                Else
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                LocTabelaAtivo(Row).campo3 = Value
                tgrAtivo.Refresh(0)
            Case 4
                ' Same rule for the value indicator, checked without regard to case; the text is
                ' stored exactly as typed.
                If Value = "" AndAlso Row < VBLibrary.VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then
                    Cancel = False
                    Exit Sub
                Else
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido!", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                LocTabelaAtivo(Row).campo4 = Value
                tgrAtivo.Refresh(0)
        End Select


        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Passes cell edits in TgrInativo to the shared grid handler.
    ''' </summary>
    Sub TgrInativo_CellChange()

        On Error GoTo L1

        supTGCellChange(TgrInativo)

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    Sub TgrInativo_Click()

        On Error GoTo L1

        If TgrInativo.ColumnIndex = 2 Then
            TgrInativo.ColumnIndex = 1
        End If

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Lookup for TgrInativo, working the same way as tgrAtivo_ButtonClick.
    ''' </summary>
    Sub TgrInativo_ButtonClick()

        On Error GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ConsultaTabela("Verba", "")
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            supTGItemSelect(TgrInativo)
            SendKeys("{TAB}", False)
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Per-column help contexts for TgrInativo, with columns 1 and 2 sharing one value as in
    ''' tgrAtivo.
    ''' </summary>
    Sub TgrInativo_ColumnChange()

        On Error GoTo L1

        If supAmbienteDesktop() Then
            Select Case TgrInativo.ColumnIndex
                Case 1
                    CObj(TgrInativo).HelpContextID = 204210
                Case 2
                    CObj(TgrInativo).HelpContextID = 204210
                Case 3
                    CObj(TgrInativo).HelpContextID = 204220
                Case 4
                    CObj(TgrInativo).HelpContextID = 204230
                Case Else
            End Select
        End If

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)

    End Sub
    ''' <summary>
    ''' Supplies TgrInativo cells from LocTabelaInativo, in the same way as tgrAtivo_Fetch.
    ''' </summary>
    Sub TgrInativo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        On Error GoTo L1


        If TgrInativo.RowIndex = 0 Then
            Exit Sub
        End If


        Select Case col
            Case 1
                Value = LocTabelaInativo(Row).campo1
            Case 2
                Value = LocTabelaInativo(Row).campo2
            Case 3
                Value = LocTabelaInativo(Row).campo3
            Case 4
                Value = LocTabelaInativo(Row).campo4
        End Select

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    Sub TgrInativo_Enter()

        On Error GoTo L1

        supTGGotFocus(TgrInativo)

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Keeps LocTabelaInativo one element per grid row when the grid inserts a row.
    ''' </summary>
    Sub TgrInativo_RowInsert(ByVal Row As Integer)

        On Error GoTo L1

        IncluiNovaLinha1()

        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    Sub TgrInativo_RowDelete(ByVal Row As Integer)

        On Error GoTo L1

        excluilinha1()


        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Same cell rules as tgrAtivo_CellValidate, applied to TgrInativo and LocTabelaInativo.
    ''' </summary>
    Sub TgrInativo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        On Error GoTo L1

        If Not supValidaCampo(TgrInativo) Then
            Exit Sub
        End If

        Select Case col

            Case 1
                If Value = "" Then
                    If Row < VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then
                        Cancel = False
                        excluilinha1()
                        Exit Sub
                    End If
                Else
                    For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                        If Val(LocTabelaInativo(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    LocTabelaInativo(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaInativo(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    TgrInativo.Refresh(0)
                End If
                LocTabelaInativo(Row).campo1 = Value
            Case 3
                If Value = "" AndAlso Row < VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then
                    Cancel = False
                    Exit Sub
                Else
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                LocTabelaInativo(Row).campo3 = Value
                TgrInativo.Refresh(0)
            Case 4
                If Value = "" AndAlso Row < VBLibrary.VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then
                    Cancel = False
                    Exit Sub
                Else
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido!", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                LocTabelaInativo(Row).campo4 = Value
                TgrInativo.Refresh(0)
        End Select


        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Vetoes a tab change unless zzzValidaTab allows it.
    ''' </summary>
    Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        On Error GoTo L1

        If Not zzzValidaTab(Form, picTabs) Then Cancel = True


        Exit Sub
L1:
        supTrataErro(Err(), Nothing)
    End Sub
    ''' <summary>
    ''' Switches tabs from code. The Tag marker tells zzzValidaTab that the change was requested by
    ''' code, so it is let through. Nothing happens when the tab is already current, so no marker is
    ''' left behind.
    ''' </summary>
    Private Sub zzzTrocaTab(ByVal parTab As SUControls.SUTab, ByVal parIndice As Short)

        If parTab.Tab <> parIndice Then
            parTab.Tag = "#TROCA#"
            parTab.Tab = parIndice
        End If

    End Sub
    ''' <summary>
    ''' Returns True for a change marked by zzzTrocaTab, clearing the marker so it is used only
    ''' once. Otherwise it returns True only when picTabs is the form's active control, that is,
    ''' when the user is working on the tabs themselves.
    ''' </summary>
    Private Function zzzValidaTab(ByVal parForm As VBLibrary.VB6Form, ByVal parTab As SUControls.SUTab) As Boolean

        ' Pending events are processed first so that ActiveControl6 reflects the latest focus
        ' change before it is checked.
        VBLibrary.VB6Methods.DoEvents6()

        If parTab.Tag <> "" Then
            parTab.Tag = ""
        ElseIf Not parForm.ActiveControl6 Is picTabs Then
            zzzValidaTab = False
            Exit Function
        End If

        zzzValidaTab = True

    End Function


End Class
