' Edits the verbas stored in RMIPVerbasProcesso for a process type picked from RMIPTipoProcesso,
' using an unbound grid backed by the locTabelaCampo array. Choosing a code, by typing it or
' through the lookup button, loads the rows with TestaLido. The grid then reads each cell through
' Fetch, and CellValidate checks each edit and writes it back into the array. The array is 1-based
' with slot 0 unused, so its upper bound is kept equal to the grid row count, and a blank row
' stays at the end for new entries. Grava and Exclui rewrite the table inside a transaction and
' then clear the form.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Friend Class frmRMIPVerbasDescVant
    Inherits frmBase
    ''' <summary>
    ''' First-paint flag: Form_Load sets it to True (-1) so that the first Form_Paint clears the
    ''' form once and then resets it to 0.
    ''' </summary>
    Private locPrimeiraVez As Short
    Private locExisteVerba As Short
    Private locAnoBAse As Short
    ''' <summary>
    ''' Shared loop counter used by Grava, ExcluiLinha and CellValidate; no two of those loops run
    ''' at the same time, because ExcluiLinha is called only after CellValidate's loops have
    ''' finished.
    ''' </summary>
    Private x As Short
    Private loccopia As Short
    Private locsgUF As VB6FixedString
    ''' <summary>
    ''' Recordset that TestaLido opens and closes on each load.
    ''' </summary>
    Dim InstalacaoRMIPVerbas As VBLibrary.DAORecordset
    ''' <summary>
    ''' Recordset CellValidate uses to check that a typed verba code exists in Verba.
    ''' </summary>
    Dim snpWk As DAORecordset
    Dim locTabItens() As String
    ''' <summary>
    ''' Backing store for the grid: slot n is grid row n. campo1 is the verba code, campo2 its
    ''' description, campo3 the percentage, campo4 the operation (+/-), campo5 VI/VM, campo6 the
    ''' base indicator code and campo7 its description.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
    Dim LocModulo As String

    Private Sub Form_Paint()
        On Error GoTo TrataErro

        ' Runs on the first paint only, so the form is cleared after it is shown rather than on
        ' every repaint.
        If locPrimeiraVez = -1 Then
            locPrimeiraVez = 0
            supLimpaForm(Me)
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub mskcdColuna_ButtonClick() Handles mskcdColuna.ButtonClick
        On Error GoTo TrataErro

        ' Lookup parameters are passed through globals; supConsultaTabela reads them and returns
        ' the chosen cdTipoProcesso in glbItemSelect, or an empty string if the user cancels.
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        glbTituloConsulta = "Tipo de Verbas"
        glbNomeTabela = "RMIPTipoProcesso"
        glbCampo = "[cdTipoProcesso][dsTipoProcesso]"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 20"
        glbRetorno = "cdTipoProcesso"
        glbSQL = "Select * from RMIPTipoProcesso "
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        Call supConsultaTabela("", Nothing)

        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' On a selection the code goes into the field and the grid reloads; on cancel focus goes
        ' back to the field and Grava stays as it was.
        If glbItemSelect <> "" Then
            mskcdColuna.Text = glbItemSelect
            Call TestaLido()
        Else
            Call supVoltaCampo(mskcdColuna)
            Exit Sub
        End If
        sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim strMsg As String
        strMsg = "Confirma a exclusão das verbas Processo?"

        ' The error handler is armed only after the user confirms, so declining simply falls
        ' through to Exit Sub.
        If supFMsgBox(strMsg, vbYesNo + vbQuestion, 0) = vbYes Then
            On Error GoTo TrataErro
            Call supBeginTrans()
            ' A bound of 0 means nothing is loaded, so no DELETE is sent and the empty transaction
            ' is just committed.
            If UBound6(locTabelaCampo, 1) > 0 Then
                glbSQL = "DELETE FROM  RMIPVerbasProcesso"
                ' Val turns the masked text into a bare number so the pass-through SQL gets a
                ' numeric literal; empty text becomes 0.
                glbSQL = glbSQL & " Where cdColuna =" & Val(mskcdColuna.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSQLPassThrough, glbPlataforma) Then
                    Call supRollback()
                    GoTo TrataErro
                End If
            End If

            Call supCommitTrans()
            supLimpaForm(Me)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and
        ' vbCancel clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case vbCancel
                'Atualiza Dados no Form
                supLimpaForm(Me)
        End Select

    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Validation pass before any SQL runs. A row is rejected when it has a description but
        ' neither a verba code nor a percentage, or when its base indicator is non-zero but has no
        ' description in RMIPIndBaseCalculo.
        For x = 1 To UBound6(locTabelaCampo, 1)
            If Val(locTabelaCampo(x).campo1) = 0 And Val(locTabelaCampo(x).campo3) = 0 And Trim(locTabelaCampo(x).campo2) <> "" Then
                Call supSMsgBox("Faltam dados na Tabela.", vbExclamation)
                Exit Sub
            End If

            ' The base description is looked up again here, so a bad code that CellValidate
            ' refused but left in campo6 is still caught before saving.
            locTabelaCampo(x).campo7 = BuscaDescricao("RMIPIndBaseCalculo", locTabelaCampo(x).campo6, "cdIndBase", "dsIndBase", "")

            If Val(locTabelaCampo(x).campo6) > 0 Then
                If Trim(locTabelaCampo(x).campo7) = "" Then
                    Call supSMsgBox("Indicação de Base Inválida.", vbExclamation)
                    ' Moves the grid to the offending row and column 6 so the user lands on the
                    ' bad base code.
                    tgrnrCampo.RowIndex = x
                    tgrnrCampo.ColumnIndex = 6
                    Exit Sub
                End If
            End If
        Next

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        On Error GoTo TrataErro
        Call supBeginTrans()

        ' Save is delete-then-insert: every row for the current code is removed, then each grid
        ' row that has a description is inserted again, all inside one transaction.
        If UBound6(locTabelaCampo, 1) > 0 Then
            glbSQL = "DELETE FROM RMIPVerbasProcesso"
            glbSQL = glbSQL & " Where cdColuna =" & Val(mskcdColuna.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSQLPassThrough, glbPlataforma) Then
                Call supRollback()
                GoTo LimpaZerado
            End If
            For x = 1 To UBound6(locTabelaCampo, 1)
                ' Rows with an empty description, such as the trailing blank row, are skipped.
                If Trim(locTabelaCampo(x).campo2) <> "" Then

                    glbSQL = "INSERT INTO RMIPVerbasProcesso ("
                    glbSQL = glbSQL + "cdColuna,"
                    glbSQL = glbSQL + "CdVerba, "
                    glbSQL = glbSQL + "inOperacao,"
                    glbSQL = glbSQL + "inValor,"
                    glbSQL = glbSQL + "cdBaseCalculo"
                    glbSQL = glbSQL + ") "
                    glbSQL = glbSQL + "VALUES ("
                    ' The inserted cdColuna is the literal 0, which matches the cdColuna = 0
                    ' filter TestaLido uses when it reads the rows back.
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ", "
                    ' Operation and value type are written as double-quoted literals after
                    ' supDuplicaAspas doubles any embedded quotes. A Null result falls back to "+"
                    ' and "VM", the same defaults TestaLido uses on load.
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locTabelaCampo(x).campo4)), "+", supDuplicaAspas(locTabelaCampo(x).campo4)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locTabelaCampo(x).campo5)), "VM", supDuplicaAspas(locTabelaCampo(x).campo5)) & ""","
                    ' A blank or non-numeric base code is saved as 0 through Val.
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo6) & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSQLPassThrough, glbPlataforma) Then
                        Call supRollback()
                        GoTo LimpaZerado
                    End If
                End If
            Next
        End If
        ' After a commit, control falls into LimpaZerado, so a successful save and a failed one
        ' both end with a cleared form and Grava disabled.
        Call supCommitTrans()

LimpaZerado:
        supLimpaForm(Me)
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

TrataErro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case vbCancel
                'Atualiza Dados no Form
                supLimpaForm(Me)
        End Select

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo TrataErro

        ' Keeps only the unused slot 0, so the array and the grid both count zero rows.
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = 0
        loccopia = 0
        mskcdColuna.Text = ""
        ' Unlocks the code field, which mskcdColuna_Leave disabled after a successful lookup.
        mskcdColuna.Enabled = True

        lbldsColuna.Caption = ""
        tgrnrCampo.Clear()
        ' Restores the verba layout: operation and value columns shown, percentage column hidden.
        ' This is the reverse of what CellValidate does for a percentage row.
        tgrnrCampo.ColumnVisible(4) = True
        tgrnrCampo.ColumnVisible(5) = True
        tgrnrCampo.ColumnVisible(3) = False
        MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub cmpPrimeiraColuna_Click()
        On Error GoTo TrataErro

        Call TestaLido()

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub ExcluiLinha()

        ' RowIndex 0 means no current row, and nothing is removed.
        If tgrnrCampo.RowIndex > 0 Then

            ' Shifts each later row up by one over the deleted slot. For example, with 3 rows and
            ' row 2 current, row 3 is copied into slot 2 and the array shrinks to 2. Only campo1
            ' to campo3 are copied here.
            For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
                locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
                locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
                locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
            Next

            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)

            ' If the last row was removed, a fresh blank row is added so the grid is never left
            ' without a row to type into.
            If UBound6(locTabelaCampo, 1) = 0 Then
                Call IncluiNovaLinha()
            Else

                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If

        End If

    End Sub

    Private Sub Form_Load()
        On Error GoTo TrataErro

        'Faz com que o Form_Paint carregue os dados da Base
        locPrimeiraVez = True

        ' Without a valid payroll reference date the form cannot be used; Ctrl+F4 is sent to close
        ' this MDI child.
        If Not IsDate6(glbDtRef) Then
            Call supSMsgBox("Falta Data da Folha!", vbCritical)

            SendKeys("^{F4}", False)
        End If
        'Tamanho e posição
        Width = My.Forms.mdiPrincipal.Width - 12000
        tgrnrCampo.Width = Width - 300

        Height = My.Forms.mdiPrincipal.Height - 2000
        tgrnrCampo.Height = Height - 1500

        ' Turns on the lookup button in the verba code column, which leads to
        ' tgrnrCampo_ButtonClick.
        tgrnrCampo.ColumnButton(1) = True

        ' Coloca o ícone da MDI
        Icon = My.Forms.mdiPrincipal.Icon

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Centraliza o Form
        supCentralizaForm(Me)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo TrataErro

        Exit Sub

TrataErro:
        ' Any error during unload is ignored and execution carries on.
        Resume Next

    End Sub

    Private Sub IncluiNovaLinha()
        ' Appends one slot at the end. Its percentage is set to "0" so the Val checks in Grava and
        ' CellValidate read it as zero. The grid row count is then synced to the new bound.
        ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
        locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3 = "0"
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)
    End Sub
    Private Sub mskcdColuna_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdColuna.KeyDown
        On Error GoTo TrataErro

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub mskcdColuna_Leave() Handles mskcdColuna.Leave
        '---------------------------------------------------------------------------------------
        ' Procedure : mskcdColuna_Leave
        ' DateTime  : 31/03/03 11:21
        ' Purpose   : Validação do campo de código
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        ' If supValidaCampo refuses the field, it returns without any lookup.
        If Not supValidaCampo(mskcdColuna) Then
            Exit Sub
        End If

        ' An empty field is treated as code 0, which still has to exist in RMIPTipoProcesso to
        ' pass.
        If mskcdColuna.Text = "" Then
            mskcdColuna.Text = "0"
        End If

        lbldsColuna.Caption = ""

        glbSQL = "Select * from RMIPTipoProcesso "
        glbSQL = glbSQL & " Where cdTipoProcesso =" & Val(mskcdColuna.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' An unknown code shows a message and keeps focus in the field, and the grid is left
        ' untouched.
        If glbSnapShot.EOF Then
            Call supSMsgBox("Tipo de Verba não cadastrado.", vbExclamation)
            supVoltaCampo(mskcdColuna)
            Exit Sub
        End If

        lbldsColuna.Caption = glbSnapShot("dsTipoProcesso").Value

        ' The field is locked once a valid code is loaded, and only Limpa unlocks it again.
        mskcdColuna.Enabled = False

        Call TestaLido()

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub TestaLido()

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Rebuilds the array and grid from scratch on every load, so rows edited but not saved are
        ' discarded.
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = 0

        glbSQL = "SELECT * FROM RMIPVerbasProcesso"
        ' Reads only rows stored with cdColuna 0, ordered by verba code, whatever number is in
        ' mskcdColuna.
        glbSQL = glbSQL & " Where cdColuna = 0"
        glbSQL = glbSQL & " ORDER BY cdVerba "

        ' If the query fails, the form is left with zero rows and no blank entry row.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, InstalacaoRMIPVerbas) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not InstalacaoRMIPVerbas.EOF Then

            While Not InstalacaoRMIPVerbas.EOF

                ' Grows the array one slot per record, so record n lands in slot n and the grid
                ' row count keeps pace.
                ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)

                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = InstalacaoRMIPVerbas("cdverba").Value
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = Procuraverba(InstalacaoRMIPVerbas("cdverba").Value, " ")
                ' Null operation and value type default to "+" and "VM", matching what Grava
                ' writes when these are Null.
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo4 = If(IsNull(InstalacaoRMIPVerbas("inOperacao").Value), "+", InstalacaoRMIPVerbas("inOperacao").Value)
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo5 = If(IsNull(InstalacaoRMIPVerbas("InValor").Value), "VM", InstalacaoRMIPVerbas("InValor").Value)
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo6 = TrataNulo(InstalacaoRMIPVerbas("cdBaseCalculo").Value, "V")
                ' The base description is filled at load time so Fetch can show it straight from
                ' the array.
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo7 = BuscaDescricao("RMIPIndBaseCalculo", locTabelaCampo(UBound6(locTabelaCampo, 1)).campo6, "cdIndBase", "dsIndBase", "")

                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)

                tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)

                InstalacaoRMIPVerbas.MoveNext()

            End While

            tgrnrCampo.Refresh(0)
            ' After the stored rows, a blank row is added for new input and the grid moves to the
            ' last line.
            Call IncluiNovaLinha()

            supTGPosicionaUltimaLinha(tgrnrCampo)

        Else
            Call IncluiNovaLinha()
        End If

        InstalacaoRMIPVerbas.Close()

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_CellChange
        ' DateTime  : 06/07/05 12:58
        ' Purpose   : Muda o valor de célula no vetor, quando a célula é alterada
        '             e ainda não está no vetor.
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        supTGCellChange(tgrnrCampo)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        On Error GoTo TrataErro

        ' Column 1 opens a lookup over Verba, sorted by category descending and then by code.
        If tgrnrCampo.ColumnIndex = 1 Then

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47 4"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba][dsVerba][tpCategoria]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] "
            glbRetorno = "cdVerba"
            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " ORDER BY tpCategoria DESC,cdVerba"
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' supTGItemSelect puts the chosen code into the current cell. TAB then moves off
                ' the cell, and glbItemSelect is reset so a later lookup does not reuse the old
                ' choice.
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If
        ' Column 6 opens a lookup of base indicators from RMIPIndBaseCalculo in the same way.
        If tgrnrCampo.ColumnIndex = 6 Then

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Indicativo de Base de Cálculo"
            glbTamanhoColunas = "7 40"
            glbNomeTabela = "RMIPIndBaseCalculo"
            glbCampo = "[cdIndBase][dsIndBase]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndBase"
            glbSQL = "SELECT * FROM RMIPIndBaseCalculo "
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        On Error GoTo TrataErro

        Select Case tgrnrCampo.ColumnIndex
            Case Else
        End Select

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        On Error GoTo TrataErro
        ' The grid is unbound and asks for every cell through this event. No current row means
        ' there is nothing to supply.
        If tgrnrCampo.RowIndex = 0 Then
            Exit Sub
        End If

        ' Grid column n maps straight to campo n of the array slot with the same row number.
        Select Case col
            Case 1
                Value = locTabelaCampo(Row).campo1
            Case 2
                Value = locTabelaCampo(Row).campo2
            Case 3
                Value = locTabelaCampo(Row).campo3
            Case 4
                Value = locTabelaCampo(Row).campo4
            Case 5
                Value = locTabelaCampo(Row).campo5
            Case 6
                Value = locTabelaCampo(Row).campo6
            Case 7
                Value = locTabelaCampo(Row).campo7
        End Select

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_Enter
        ' DateTime  : 06/07/05 14:32
        ' Purpose   : Ajusta a grid na primeira célula.
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        supTGGotFocus(tgrnrCampo)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrnrCampo.KeyDown
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_KeyDown
        ' DateTime  : 06/07/05 14:32
        ' Purpose   : Passa os eventos do teclado para a rotina genérica.
        '---------------------------------------------------------------------------------------
        Dim intTGKeyDownReturn As Integer

        On Error GoTo TrataErro

        ' supTGKeyDown turns keys into action codes: 900 moves focus to the button bar, 1000 adds
        ' a row, 1100 deletes the current row and 1200 opens the lookup for the current column.
        intTGKeyDownReturn = supTGKeyDown(tgrnrCampo, KeyCode, Shift)

        Select Case intTGKeyDownReturn
            Case 900
                supVoltaCampo(sbbButtonBar)
            Case 1000
                Call IncluiNovaLinha()
            Case 1100
                Call ExcluiLinha()
            Case 1200
                tgrnrCampo_ButtonClick()
            Case Else
        End Select

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_RowInsert
        ' DateTime  : 15/08/05 10:34
        ' Purpose   : Chamada após a inserção de uma linha
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        Call IncluiNovaLinha()

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_RowDelete
        ' DateTime  : 15/08/05 10:41
        ' Purpose   : Chamada após a deleção de uma linha
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        Call ExcluiLinha()

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_KeyPress
        ' DateTime  : 06/07/05 12:48
        ' Purpose   : Apenas passa o controle direto para a rotina genérica em SUGRID.
        '             CUIDADO! se estiver usando um SUMASK dentro da grid, descomente a
        '             rotina suTGMaskKeyPress do módulo.
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        Call supTGKeyPress(tgrnrCampo, KeyAscii)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_Leave
        ' DateTime  : 06/07/05 12:51
        ' Purpose   : Chamada quando o usuário sai das células não há células visíveis
        '             à esquerda.
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        ' A return of 1 from supTGLostFocus means the grid must keep focus, so focus is sent back
        ' to it.
        If supTGLostFocus(tgrnrCampo) = 1 Then
            supVoltaCampo(tgrnrCampo)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange
        '---------------------------------------------------------------------------------------
        ' Procedure : tgrnrCampo_RowChange
        ' DateTime  : 06/07/05 12:54
        ' Purpose   : Muda o Row Index para o valor da linha anterior.
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        supTGRowChange(tgrnrCampo)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        On Error GoTo TrataErro

        ' If supValidaCampo refuses, the method returns without checking the cell and without
        ' setting Cancel.
        If Not supValidaCampo(tgrnrCampo) Then
            Exit Sub
        End If
        Select Case col
            Case 1

                ' Val turns an empty or zero entry into code 0, so even a percentage entry must
                ' find a Verba row with cdVerba 0 to get past this check.
                glbSQL = "SELECT * FROM Verba "
                glbSQL = glbSQL & " Where  cdVerba =" & Val(Value)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWk) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpWk.EOF Then
                    Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Code 0 makes this a percentage row. It is refused if any other row already holds
                ' a verba code, because rows hold either verbas or percentages, not a mix.
                If Val(Value) = 0 Then
                    For x = 1 To UBound6(locTabelaCampo, 1)
                        If Val(locTabelaCampo(x).campo1) > 0 And Not (x = Row) Then
                            Call supSMsgBox("Na mesma Coluna Informar só Verbas ou só o Percentual!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x
                    locTabelaCampo(Row).campo1 = 0
                    ' Percentage layout: operation and value type are hidden, the percentage
                    ' column is shown, and the row gets the fixed description "Percentual" and
                    ' value type "NN".
                    tgrnrCampo.ColumnVisible(4) = False
                    tgrnrCampo.ColumnVisible(5) = False
                    tgrnrCampo.ColumnVisible(3) = True
                    locTabelaCampo(Row).campo2 = "Percentual"
                    locTabelaCampo(Row).campo4 = "+"
                    locTabelaCampo(Row).campo5 = "NN"
                    tgrnrCampo.Refresh(0)
                    Exit Sub
                Else
                    ' A non-zero code switches the grid back to the verba layout.
                    tgrnrCampo.ColumnVisible(4) = True
                    tgrnrCampo.ColumnVisible(5) = True
                    tgrnrCampo.ColumnVisible(3) = False
                End If

                ' The row's old percentage, description, operation and value type are reset before
                ' the new code is checked.
                locTabelaCampo(Row).campo3 = 0
                locTabelaCampo(Row).campo2 = ""
                locTabelaCampo(Row).campo4 = "+"
                locTabelaCampo(Row).campo5 = "VM"

                tgrnrCampo.Refresh(0)

                ' The reverse of the mixing rule: a verba code is refused while any other row
                ' holds a percentage above 0.
                For x = 1 To UBound6(locTabelaCampo, 1)
                    If Val(locTabelaCampo(x).campo3) > 0 And Not (x = Row) Then
                        Call supSMsgBox("Na mesma Coluna Informar só Verbas ou só o Percentual!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                Next x

                If (Value = "") Then

                    If Row < UBound6(locTabelaCampo, 1) Then
                        Cancel = False
                        Call ExcluiLinha()
                        Exit Sub
                    End If

                Else

                    ' Refuses a code that any other row already holds; the current row is skipped
                    ' so re-entering its own code passes.
                    For x = 1 To UBound6(locTabelaCampo, 1)
                        If Val(locTabelaCampo(x).campo1) = Val(Value) And Not (x = Row) Then
                            Call supSMsgBox("Verba já informada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    Next x

                    ' The description doubles as an existence check: an empty result from
                    ' Procuraverba cancels the edit.
                    locTabelaCampo(Row).campo2 = Procuraverba(Val(Value), " ")

                    If locTabelaCampo(Row).campo2 = "" Then
                        Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    tgrnrCampo.Refresh(0)
                End If


                ' Only after all checks pass are the code and default operation, value type and
                ' zero percentage stored.
                locTabelaCampo(Row).campo1 = Value
                locTabelaCampo(Row).campo3 = "0"
                locTabelaCampo(Row).campo4 = "+"
                locTabelaCampo(Row).campo5 = "VM"

            Case 3

                ' The value is formatted to two decimals before the limit check. For example, 150
                ' becomes "150.00", which is above 100 and refused, while 100 passes.
                Value = Format6(Value, "0.00", 0, 0)
                If Value > 100 Then
                    Call supSMsgBox("Percentual deverá ser Menor ou Igual a 100%.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                locTabelaCampo(Row).campo3 = Value

            Case 4
                ' A blank operation is accepted on any row except the last, without changing the
                ' stored value.
                If Value = "" AndAlso Row < UBound6(locTabelaCampo, 1) Then
                    Cancel = False
                    Exit Sub
                End If

                If Not (Value = "-" Or Value = "+") Then
                    Call supSMsgBox("Operação inválida.", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    locTabelaCampo(Row).campo4 = Value
                    tgrnrCampo.Refresh(0)
                End If

            Case 5
                ' The check ignores surrounding spaces, but the value is stored as typed.
                If Not (Trim(Value) = "VI" Or Trim(Value) = "VM") Then
                    Call supSMsgBox("Opção Inválida.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                locTabelaCampo(Row).campo5 = Value

            Case 6
                ' The code and its description are stored before they are checked, so a refused
                ' code stays in the row until Grava's own check catches it. Codes 0 or blank need
                ' no description.
                locTabelaCampo(Row).campo6 = Value
                locTabelaCampo(Row).campo7 = BuscaDescricao("RMIPIndBaseCalculo", Value, "cdIndBase", "dsIndBase", "")

                If Val(Value) > 0 Then
                    If Trim(locTabelaCampo(Row).campo7) = "" Then
                        Call supSMsgBox("Indicação de Base não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

            Case Else

        End Select
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub


    Private Sub mskcdColuna_Click() Handles mskcdColuna.Click

        ' Clicking the code field enables saving even before a code is loaded.
        sbbButtonBar.ButtonEnabled("Grava") = True

    End Sub


End Class
