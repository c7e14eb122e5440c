' Edits the list of verbas linked to one RMIPColunas column code, stored in RMIPVerbas. The user
' picks a column by typing its code, through the lookup button, or with the
' first/previous/next/last buttons, and each path ends in TestaLido. TestaLido reads that column's
' RMIPVerbas rows into locTabelaCampo, the array the unbound grid reads through its Fetch event.
' Cell edits are validated and written back into the same array, and Grava replaces the column's
' rows in one transaction by deleting them all and inserting each row that has a description. The
' editing rules keep a column to either verba rows or a single Percentual row with code 0, and the
' grid shows either the operation/value columns or the percent column to match.
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmRMIPVerbasProventos
    Inherits frmBase
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Paint, so supLimpaForm runs once, after the form
    ''' is first drawn.
    ''' </summary>
    Private locPrimeiraVez As Short
    Private locExisteVerba As Short
    Private locAnoBAse As Short
    ''' <summary>
    ''' Class-level loop counter shared by Grava, ExcluiLinha and CellValidate; CellValidate can
    ''' call ExcluiLinha, which reuses it, after its own loops have finished.
    ''' </summary>
    Dim x As Short
    Private loccopia As Short
    Private locsgUF As VB6FixedString
    ''' <summary>
    ''' Recordset that supCreateRecordset fills in TestaLido with the chosen column's RMIPVerbas
    ''' rows; it is kept apart from glbSnapShot, which mskcdColuna_Leave still holds open while
    ''' TestaLido runs.
    ''' </summary>
    Dim InstalacaoRMIPVerbas As DAORecordset
    ''' <summary>
    ''' Copy of the single row found by a navigation button, taken so the shared glbSnapShot can be
    ''' closed before the copy's code and description are read.
    ''' </summary>
    Dim snpWk As DAORecordset
    Private locTabItens() As String
    ''' <summary>
    ''' Backing store for the grid. Slot 0 is never shown, and slots 1 to UBound are grid rows 1 to
    ''' Rows. campo1 holds the verba code, campo2 the description, campo3 the percent, campo4 the
    ''' operation (+ or -) and campo5 the value kind (VI or VM), matching grid columns 1 to 5.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
    Private LocModulo As String  'local para armazenar o módulo corrente
    Private Sub cmdColunaAnterior_Click() Handles cmdColunaAnterior.Click
        Try
            ' Disabled while the query runs so repeated clicks cannot start a second lookup; it is
            ' turned back on at EOF or after a successful load.
            cmdColunaAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT * FROM RMIPColunas WHERE cdColuna in"
            ' Finds the largest code below the typed one. Val turns an empty box into 0, so with
            ' no code, or at the lowest code, the subquery gives no row and EOF is reached.
            glbSQL = glbSQL & " (SELECT max(cdColuna) FROM RMIPColunas WHERE cdColuna < " & Val(mskcdColuna.Text) & ")"
            ' The rows come back in glbSnapShot, which is read below; if the call fails, the
            ' pointer is reset and the method returns.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' No neighbouring column: focus goes back to the code box only if it is still
            ' editable, since mskcdColuna_Leave locks it once a column is accepted.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdColunaAnterior.Enabled = True
                If mskcdColuna.Enabled Then supVoltaCampo(mskcdColuna)
                Exit Sub
            End If
            ' Clones the shared snapshot before closing it; the copy supplies the code and
            ' description, and TestaLido then reloads the grid for the new code.
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            mskcdColuna.Text = snpWk("cdcoluna").Value
            lbldsColuna.Caption = snpWk("dsColuna").Value
            snpWk.Close()
            TestaLido()
            cmdColunaAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdColunaSeguinte_Click() Handles cmdColunaSeguinte.Click
        Try
            cmdColunaSeguinte.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' TOP 1 in ascending order picks the next higher code. With codes 3, 7 and 9, a box
            ' holding 7 gives 9, and an empty box (Val gives 0) gives 3.
            glbSQL = "SELECT TOP 1 * FROM RMIPColunas WHERE cdColuna > " & Val(mskcdColuna.Text) & " ORDER BY cdColuna "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdColunaSeguinte.Enabled = True
                If mskcdColuna.Enabled Then supVoltaCampo(mskcdColuna)
                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            mskcdColuna.Text = snpWk("cdcoluna").Value
            lbldsColuna.Caption = snpWk("dsColuna").Value
            snpWk.Close()
            TestaLido()
            cmdColunaSeguinte.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskcdColuna_ButtonClick() Handles mskcdColuna.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Tipo Arquivo - Colunas"
            glbNomeTabela = "RMIPColunas"
            glbCampo = "[cdColuna][dsColuna]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 40"
            glbRetorno = "cdColuna dscoluna"
            glbSQL = "Select distinct cdColuna, dsColuna from RMIPColunas "
            ' Platform 1 looks up by database name, any other platform by the ODBC connect string;
            ' the unused setting is emptied.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            ' supConsultaTabela opens the lookup described by the glb settings above; the choice
            ' comes back through glbItemSelect and supRetiraRetorno.
            supConsultaTabela("", Nothing)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbItemSelect <> "" Then
                mskcdColuna.Text = supRetiraRetorno()
                lbldsColuna.Caption = glbItemSelect
                ' A picked column locks the navigation buttons until Limpa turns them back on.
                cmpPrimeiraColuna.Enabled = False
                cmdColunaSeguinte.Enabled = False
                cmdColunaAnterior.Enabled = False
                cmdUltimaColuna.Enabled = False
                TestaLido()
            Else
                supVoltaCampo(mskcdColuna)
                Exit Sub
            End If
            ' Reached only when a column was chosen; a cancelled lookup exits earlier.
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim Resposta As String
        Resposta = "Confirma a exclusão das verbas?"
        If supFMsgBox(Resposta, MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
            On Error GoTo trataexclusao

            ' The delete runs inside a transaction; if the DELETE fails, it is rolled back and
            ' control goes to the error handler.
            supBeginTrans()

            ' UBound above 0 means the grid has rows, which TestaLido guarantees after any load
            ' because it always adds a blank row. With no column loaded, nothing is deleted and
            ' the empty transaction is committed.
            If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
                glbSQL = "DELETE FROM  RMIPVerbas"
                glbSQL = glbSQL & " Where cdColuna =" & Val(mskcdColuna.Text)
                ' Option 4 is the mode this form uses for DELETE and INSERT statements, which
                ' return no rows.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call supRollBack()
                    GoTo trataexclusao
                End If

            End If
            supCommitTrans()
            supLimpaForm(Me)
            Exit Sub
trataexclusao:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' supVerificaErro decides what happens next: 1 retries the failing statement with
            ' Resume, 2 clears the form, and any other result ends the method.
            Select Case supVerificaErro(Err)
                Case 1 'Retomar
                    Resume
                Case 2 'Abandonar
                    supLimpaForm(Me)
                    Exit Sub
            End Select
        End If
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim loclinha As Double
        ' Blocks saving when a row has a description but both its verba code and its percent
        ' evaluate to 0, e.g. a Percentual row still at percent "0". Rows with an empty
        ' description pass, so the trailing blank row does not block the save.
        For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
            If Val(locTabelaCampo(x).campo1) = 0 And Val(locTabelaCampo(x).campo3) = 0 And Trim(locTabelaCampo(x).campo2) <> "" Then
                supSMsgBox("Faltam Dados na Tabela", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro
        ' Both platforms continue at trata.
        If glbPlataforma = 1 Then
            GoTo trata
        End If
trata:
        supBeginTrans()
        ' Saving replaces the column's rows: all of them are deleted, then each described row is
        ' inserted, so rows removed from the grid also disappear from the table.
        If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
            glbSQL = "DELETE FROM RMIPVerbas"
            glbSQL = glbSQL & " Where cdColuna =" & Val(mskcdColuna.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call supRollBack()
                GoTo gravation
            End If
            For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                ' Only rows with a description are written; the blank entry row added by
                ' IncluiNovaLinha is skipped.
                If Trim(locTabelaCampo(x).campo2) <> "" Then
                    glbSQL = "INSERT INTO RMIPVerbas ("
                    glbSQL = glbSQL & "cdColuna,"
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inOperacao,"
                    glbSQL = glbSQL & "inValor) "
                    glbSQL = glbSQL & "VALUES ("
                    ' The column code goes in as typed, while the verba code goes through Val, so
                    ' a blank or Percentual code becomes 0.
                    glbSQL = glbSQL & mskcdColuna.Text & ","
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ", "
                    ' Operation and value kind are wrapped in double quotes after passing through
                    ' supDuplicaAspas, and default to "+" and "VM" when it returns Null.
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locTabelaCampo(x).campo4)), "+", supDuplicaAspas(locTabelaCampo(x).campo4)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locTabelaCampo(x).campo5)), "VM", supDuplicaAspas(locTabelaCampo(x).campo5)) & """)"
                    ' A failed insert rolls back the whole replacement, including the DELETE, and
                    ' skips the commit.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        Call supRollBack()
                        GoTo gravation
                    End If
                End If
            Next
        End If
        supCommitTrans()
' Reached after a commit or a rollback; in both cases Grava is disabled and the form is cleared.
gravation:
        sbbButtonBar.ButtonEnabled("Grava") = False
        supLimpaForm(Me)
        Exit Sub
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1 'Retomar
                Resume
            Case 2 'Abandonar
                supLimpaForm(Me)
        End Select
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Leaves only the unused slot 0, so the grid shows no rows until a column is loaded.
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            loccopia = 0
            mskcdColuna.Text = ""
            lbldsColuna.Caption = ""
            ' Unlocks what a loaded column locked and returns the grid to verba mode, with the
            ' operation and value columns shown and the percent column hidden.
            cmpPrimeiraColuna.Enabled = True
            cmdColunaSeguinte.Enabled = True
            cmdColunaAnterior.Enabled = True
            cmdUltimaColuna.Enabled = True
            mskcdColuna.Enabled = True
            supVoltaCampo(mskcdColuna)
            tgrnrCampo.ColumnVisible(4) = True
            tgrnrCampo.ColumnVisible(5) = True
            tgrnrCampo.ColumnVisible(3) = False
            MousePointer = 0
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdUltimaColuna_Click() Handles cmdUltimaColuna.Click
        Try
            cmdUltimaColuna.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' TOP 1 in descending order gives the highest code; an empty table reaches EOF and the
            ' button is re-enabled.
            glbSQL = "SELECT TOP 1 * FROM RMIPColunas ORDER BY cdColuna DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimaColuna.Enabled = True
                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            mskcdColuna.Text = snpWk("cdcoluna").Value
            lbldsColuna.Caption = snpWk("dsColuna").Value
            snpWk.Close()
            TestaLido()
            cmdUltimaColuna.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmpPrimeiraColuna_Click() Handles cmpPrimeiraColuna.Click
        Try
            cmpPrimeiraColuna.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' TOP 1 in ascending order gives the lowest code; an empty table reaches EOF and the
            ' button is re-enabled.
            glbSQL = "SELECT TOP 1 * FROM RMIPColunas ORDER BY cdColuna "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmpPrimeiraColuna.Enabled = True
                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            mskcdColuna.Text = snpWk("cdcoluna").Value
            lbldsColuna.Caption = snpWk("dsColuna").Value
            snpWk.Close()
            TestaLido()
            cmpPrimeiraColuna.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub ExcluiLinha() 'subrotina
        Dim ll As Short
        ' Works only when the grid has a current row; row 0 means there is none.
        If tgrnrCampo.RowIndex > 0 Then

            ' Shifts each later row up one slot over the current one, then drops the last slot.
            ' With rows 1 to 4 and row 2 current, row 3 moves to 2, row 4 moves to 3, and the
            ' array ends at index 3.
            For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
                locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
                locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
                locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
                locTabelaCampo(x - 1).campo4 = locTabelaCampo(x).campo4
                locTabelaCampo(x - 1).campo5 = locTabelaCampo(x).campo5
            Next x
            ReDim Preserve locTabelaCampo(0 To VB6ArrayMethods.UBound6(locTabelaCampo, 1) - 1)
            ' If the last row was removed, a fresh blank row is added so the grid keeps one
            ' editable row; otherwise the grid row count follows the array.
            If VB6ArrayMethods.UBound6(locTabelaCampo, 1) = 0 Then
                IncluiNovaLinha()
            Else
                tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If
        End If
    End Sub
    Private Sub Form_Load()
        Try
            locPrimeiraVez = True
            ' Without a valid reference date, the user is warned and Ctrl+F4 is sent to close this
            ' child window.
            If Not VB6Methods.IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha!", 16)
                SendKeys("^{F4}", False)
            End If
            ' The form height follows the MDI parent's, and the grid takes the form height less a
            ' fixed margin.
            Height = My.Forms.mdiPrincipal.Height - 2000
            tgrnrCampo.Height = Height - 1500
            ' Column 1 gets a button, handled in tgrnrCampo_ButtonClick, for looking up verbas.
            tgrnrCampo.ColumnButton(1) = True
            Icon = My.Forms.mdiPrincipal.Icon
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supCentralizaForm(Me)
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_Paint()
        Try
            ' Clears the form on the first paint only; later paints leave the data alone.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me)
            End If
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo trataerro
        Exit Sub
trataerro:
        Resume Next
    End Sub
    Private Sub IncluiNovaLinha()
        ' Appends one slot with its percent set to "0", so the Val checks in Grava and
        ' CellValidate read 0, and sets the grid row count to the new top index.
        ReDim Preserve locTabelaCampo(0 To VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
        locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo3 = "0"
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)
    End Sub
    Private Sub mskcdColuna_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdColuna.KeyDown
        Try
            If KeyCode = 40 Then

            End If
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskcdColuna_Leave() Handles mskcdColuna.Leave
        Try
            ' When focus moves to a navigation button, validation is skipped so the button's own
            ' lookup runs instead.
            If ActiveControl6 Is cmdColunaAnterior Then Exit Sub
            If ActiveControl6 Is cmdColunaSeguinte Then Exit Sub
            If ActiveControl6 Is cmdUltimaColuna Then Exit Sub
            If ActiveControl6 Is cmpPrimeiraColuna Then Exit Sub
            If Not supValidaCampo(mskcdColuna) Then Exit Sub
            If Not supCampoPreenchido(mskcdColuna) Then Exit Sub
            glbSQL = "Select * from RMIPColunas "
            glbSQL = glbSQL & " Where cdColuna =" & Val(mskcdColuna.Text)
            ' The code must exist in RMIPColunas; an unknown code shows a message and returns
            ' focus to the box.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                supSMsgBox("Coluna não Cadastrada", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdColuna)
                Exit Sub
            End If
            ' Once the code is accepted, the code box and navigation buttons stay locked until
            ' Limpa, which fixes the column the grid edits.
            cmpPrimeiraColuna.Enabled = False
            cmdColunaAnterior.Enabled = False
            cmdColunaSeguinte.Enabled = False
            cmdUltimaColuna.Enabled = False
            lbldsColuna.Caption = glbSnapShot("dsColuna").Value
            mskcdColuna.Enabled = False
            TestaLido()
            ' glbSnapShot stays open while TestaLido reads through its own recordset, and is
            ' closed only afterwards.
            glbSnapShot.Close()
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub TestaLido()
        ' Resets the array to the unused slot 0 and empties the grid before reading, so the
        ' column's rows replace any earlier ones.
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = 0
        glbSQL = "SELECT * FROM RMIPVerbas"
        glbSQL = glbSQL & " Where cdColuna = " & Val(mskcdColuna.Text)
        glbSQL = glbSQL & " ORDER BY cdVerba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, InstalacaoRMIPVerbas) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not InstalacaoRMIPVerbas.EOF Then
            Do While Not InstalacaoRMIPVerbas.EOF
                ReDim Preserve locTabelaCampo(0 To VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
                ' Code 0 marks the Percentual row. The grid switches to percent mode, and the row
                ' shows pcColuna with two decimals plus the fixed values "+" and "NN".
                If InstalacaoRMIPVerbas("cdverba").Value = 0 Then
                    tgrnrCampo.ColumnVisible(4) = False
                    tgrnrCampo.ColumnVisible(5) = False
                    tgrnrCampo.ColumnVisible(3) = True
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo2 = "Percentual"
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo3 = VB6Methods.Format6(InstalacaoRMIPVerbas("pcColuna").Value, "0.00", 0, 0)
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo4 = "+"
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo5 = "NN"
                Else
                    ' Verba rows get their description from Procuraverba, with "+" and "VM" as
                    ' defaults when inOperacao is Null.
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo1 = InstalacaoRMIPVerbas("cdverba").Value
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo2 = Procuraverba(InstalacaoRMIPVerbas("cdverba").Value, " ")
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo4 = If(IsNull(InstalacaoRMIPVerbas("inOperacao").Value), "+", InstalacaoRMIPVerbas("inOperacao").Value)
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo5 = If(IsNull(InstalacaoRMIPVerbas("inOperacao").Value), "VM", InstalacaoRMIPVerbas("InValor").Value)
                End If
                ' The grid row count and current row follow each appended slot.
                tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                tgrnrCampo.RowIndex = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                InstalacaoRMIPVerbas.MoveNext()
            Loop
            tgrnrCampo.Refresh(0)
            ' A blank row for new entries is added after the loaded rows, and the grid moves to
            ' the last line; when no rows are stored, the blank row is the only one.
            IncluiNovaLinha()
            supTGPosicionaUltimaLinha(tgrnrCampo)
        Else
            IncluiNovaLinha()
        End If
        InstalacaoRMIPVerbas.Close()
        ' Focus ends in the grid, ready for editing.
        supVoltaCampo(tgrnrCampo)
    End Sub
    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        Try
            supTGCellChange(tgrnrCampo)
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Try
            ' The lookup opens only from the verba column.
            If tgrnrCampo.ColumnIndex <> 1 Then Exit Sub
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47 4"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba][dsVerba][tpCategoria]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] "
            ' Only cdVerba is returned; the list is sorted by category descending, then by code.
            glbRetorno = "cdVerba"
            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " ORDER BY tpCategoria DESC, cdVerba"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' supTGItemSelect places the choice in the grid, TAB moves on from the cell, and
                ' glbItemSelect is set to Null so the choice is not reused later.
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        Try
            ' The help topic follows the current column; columns other than 1 and 2 keep the last
            ' topic set.
            Select Case tgrnrCampo.ColumnIndex
                Case 1
                    tgrnrCampo.HelpContextID = 243005
                Case 2
                    tgrnrCampo.HelpContextID = 243006
            End Select
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            ' The grid pulls each cell from locTabelaCampo: Row maps straight to the array index,
            ' and columns 1 to 5 map to campo1 to campo5. Nothing is supplied while the grid has
            ' no current row.
            If tgrnrCampo.RowIndex = 0 Then
                Exit Sub
            End If
            Select Case col
                Case 1  'Verba
                    Value = locTabelaCampo(Row).campo1
                Case 2  'Descrição
                    Value = locTabelaCampo(Row).campo2
                Case 3  '%
                    Value = locTabelaCampo(Row).campo3
                Case 4   'Operacao
                    Value = locTabelaCampo(Row).campo4
                Case 5  'Valor
                    Value = locTabelaCampo(Row).campo5
            End Select
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Try
            supTGGotFocus(tgrnrCampo)
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrnrCampo.KeyDown
        ' supTGKeyDown turns the key into an action code: 900 moves focus to the button bar, 1000
        ' adds a row, 1100 deletes the current row, 1200 opens the verba lookup, and 800 needs
        ' nothing here.
        Try
            'Altera a ação padrão das teclas <insert> e <delete> #########################################
            Select Case supTGKeyDown(tgrnrCampo, KeyCode, Shift)
                Case 900
                    supVoltaCampo(sbbButtonBar)
                Case 1000
                    IncluiNovaLinha()
                Case 1100
                    'Delete" Linha
                    ExcluiLinha()
                Case 1200
                    tgrnrCampo_ButtonClick()
                Case 800
                    'Change de célula"
            End Select
            'fim da alteração da ação padrão das teclas <insert> e <delete> ##############################
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Try
            ' Grid insert and delete requests go through the same array routines as the keyboard
            ' codes.
            IncluiNovaLinha()
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Try
            ExcluiLinha()
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Try
            supTGKeyPress(tgrnrCampo, KeyAscii)
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Try
            ' A result of 1 from supTGLostFocus keeps focus in the grid.
            If supTGLostFocus(tgrnrCampo) = 1 Then supVoltaCampo(tgrnrCampo)
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange
        Try
            supTGRowChange(tgrnrCampo)
        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Dim auxnradmissao As String
        Try
            ' Checks run against the array. Setting Cancel to True rejects the edit, and HOME puts
            ' the cursor at the start of the cell.
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub
            Select Case col
                Case 1  'Verba "
                    ' A code of 0, which Val also returns for blank or non-numeric input, turns
                    ' this row into the column's Percentual row; this is refused if any other row
                    ' already holds a verba.
                    If Val(Value) = 0 Then
                        For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                            If Val(locTabelaCampo(x).campo1) > 0 And x <> Row Then
                                supSMsgBox("Na mesma Coluna Informar só Verbas ou só o Percentual!", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        locTabelaCampo(Row).campo1 = "0"
                        tgrnrCampo.ColumnVisible(4) = False
                        tgrnrCampo.ColumnVisible(5) = False
                        tgrnrCampo.ColumnVisible(3) = True
                        locTabelaCampo(Row).campo2 = "Percentual"
                        locTabelaCampo(Row).campo4 = "+"
                        locTabelaCampo(Row).campo5 = "NN"
                        tgrnrCampo.Refresh(0)
                        Exit Sub
                    Else
                        ' Any other code switches the grid to verba mode and resets this row's
                        ' percent, description and defaults before the checks below.
                        tgrnrCampo.ColumnVisible(4) = True
                        tgrnrCampo.ColumnVisible(5) = True
                        tgrnrCampo.ColumnVisible(3) = False
                        locTabelaCampo(Row).campo3 = "0"
                        locTabelaCampo(Row).campo2 = ""
                        locTabelaCampo(Row).campo4 = "+"
                        locTabelaCampo(Row).campo5 = "VM"
                        tgrnrCampo.Refresh(0)

                    End If

                    ' Refused if another row already has a percent above 0, since a column takes
                    ' either verbas or a percentage.
                    For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                        If Val(locTabelaCampo(x).campo3) > 0 And x <> Row Then
                            supSMsgBox("Na mesma Coluna Informar só Verbas ou só o Percentual!", MsgBoxStyle.Exclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(locTabelaCampo, 1) Then
                            Cancel = False
                            ExcluiLinha()
                            Exit Sub
                        End If
                    Else
                        ' Duplicate codes are refused, e.g. entering 15 when another row already
                        ' holds 15.
                        For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                            If Val(locTabelaCampo(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' An empty description from Procuraverba means the code is not registered.
                        locTabelaCampo(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locTabelaCampo(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        tgrnrCampo.Refresh(0)
                    End If

                    ' The accepted code is stored with percent 0, operation "+" and value "VM".
                    locTabelaCampo(Row).campo1 = Value
                    locTabelaCampo(Row).campo3 = "0"
                    locTabelaCampo(Row).campo4 = "+"
                    locTabelaCampo(Row).campo5 = "VM"
                Case 3 'Percentual
                    ' The value is formatted to two decimals first, and anything above 100 is
                    ' refused: 150 becomes 150.00 and is rejected, while 100 is accepted.
                    Value = VB6Methods.Format6(Value, "0.00", 0, 0)
                    If CDbl(Value) > 100 Then
                        supSMsgBox("Percentual deverá ser Menor ou Igual a 100%!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        locTabelaCampo(Row).campo3 = Value
                    End If
                Case 4 'Operação
                    ' An empty operation on any row except the last is accepted without being
                    ' stored; otherwise only "+" or "-" is allowed.
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(locTabelaCampo, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        locTabelaCampo(Row).campo4 = Value
                        tgrnrCampo.Refresh(0)
                    End If
                Case 5 'Valor
                    ' Only VI or VM is allowed after trimming, but the value is stored as entered.
                    If Trim(Value) <> "VI" And Trim(Value) <> "VM" Then
                        supSMsgBox("Opção Inválida!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        locTabelaCampo(Row).campo5 = Value
                    End If
            End Select
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskcdColuna_Click() Handles mskcdColuna.Click
        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
