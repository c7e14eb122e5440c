' Maintains the ActRppsVerbas table, where each row ties a verba code to one of five groups
' (cdTipo 1 to 5), and each group is edited in its own grid: tgrSalarioC, tgrSalarioT,
' tgrContribuicaoE, tgrContribuicaoS and tgrSalServA. Every grid is backed by a form-level
' typQualquer array whose slot 0 is unused, so grid row n is read from slot n through the Fetch
' events, and the grid's Rows must equal the array's UBound. Leitura fills the arrays from the
' database and appends one blank entry row after each group it loads; the CellValidate handlers
' check typed values and store them, and RowInsert and RowDelete grow or shrink the arrays. The
' Grava handler replaces each group's rows in one transaction, the Exclui handler deletes the
' groups and reloads, and locControleAbandona records whether unsaved edits exist so the Limpa
' handler can ask before discarding them.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Friend Class frmActRppsVerbas
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Form-level loop counter shared by Grava, excluilinha and the duplicate checks in the
    ''' CellValidate handlers. It is a Short, so a group can be indexed only up to 32767 slots.
    ''' </summary>
    Dim x As Short
    ''' <summary>
    ''' Set by VerificaVerbasInstaladas to the cdTipo (1 to 5) of the group where a code was found.
    ''' The CellValidate handlers read it straight after that call to pick the group name for the
    ''' warning.
    ''' </summary>
    Dim locVerbaJaInformada As Short
    ''' <summary>
    ''' Group name placed after "Verba já cadastrada em" in the warning. It keeps its last value
    ''' between calls.
    ''' </summary>
    Dim locMsg As String
    ''' <summary>
    ''' Recordset that Leitura passes to supCreateRecordset for each group's SELECT. It is closed
    ''' before the next group reuses it.
    ''' </summary>
    Dim snpInstalacaoTCEVerbasVerba As DAORecordset


    ''' <summary>
    ''' Rows of tgrSalarioC, saved with cdTipo 1. campo1 holds the verba code, campo2 its
    ''' description from Procuraverba, campo3 the operation + or -, campo4 M or I, and campo5 F or
    ''' D. Slot 0 is never shown or saved.
    ''' </summary>
    Dim locCampoSalarioC() As typQualquer
    ''' <summary>
    ''' Rows of tgrSalarioT, saved with cdTipo 2, with the same field layout as locCampoSalarioC.
    ''' </summary>
    Dim locCampoSalarioT() As typQualquer
    ''' <summary>
    ''' Rows of tgrContribuicaoE, saved with cdTipo 3.
    ''' </summary>
    Dim locCampoContribuicaoE() As typQualquer
    ''' <summary>
    ''' Rows of tgrContribuicaoS, saved with cdTipo 4.
    ''' </summary>
    Dim locCampoContribuicaoS() As typQualquer
    ''' <summary>
    ''' Rows of tgrSalServA, saved with cdTipo 5.
    ''' </summary>
    Dim locCampoSalServA() As typQualquer
    ''' <summary>
    ''' Nonzero while the grids hold edits that are not yet saved. Limpa_form and Grava reset it to
    ''' 0. The CellValidate handlers set it to True, which a Short stores as -1, and -1 is the value
    ''' sbbButtonBar_Limpa compares against.
    ''' </summary>
    Dim locControleAbandona As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Empties every group: each array shrinks to the unused slot 0 and the matching grid's Rows is
    ''' set to 0 before the grid is refreshed, so no Fetch can ask for a slot that no longer exists.
    ''' It does not read the database, so Leitura must follow to bring back the saved rows and the
    ''' blank entry rows.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        'Matriz

        ReDim locCampoSalarioC(0)
        ReDim locCampoSalarioT(0)
        ReDim locCampoContribuicaoE(0)
        ReDim locCampoContribuicaoS(0)
        ReDim locCampoSalServA(0)

        tgrSalarioC.Rows = 0
        tgrSalarioT.Rows = 0
        tgrContribuicaoE.Rows = 0
        tgrContribuicaoS.Rows = 0
        tgrSalServA.Rows = 0

        ' Clear is called on four of the grids. tgrSalServA only has its Rows reset above and is
        ' refreshed below.
        tgrSalarioC.Clear()
        tgrSalarioT.Clear()
        tgrContribuicaoE.Clear()
        tgrContribuicaoS.Clear()


        tgrSalarioC.Refresh(0)
        tgrSalarioT.Refresh(0)
        tgrContribuicaoE.Refresh(0)
        tgrContribuicaoS.Refresh(0)
        tgrSalServA.Refresh(0)


        'Frame Principal
        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Puts the form back in its empty state: Grava and Exclui are disabled, the pending-edits flag
    ''' is cleared, and all five arrays and grids are emptied. Callers follow it with Leitura to
    ''' show the saved data again.
    ''' </summary>
    Private Sub Limpa_form()

        ' Any error goes to supTrataErro, and the method then ends at inicializacao_fim.
        On Error GoTo Erro_form

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        locControleAbandona = 0
        Call Inicializacao_de_Campos()

        ' Jumps over the handler, so supTrataErro runs only when an error occurred.
        GoTo inicializacao_fim

Erro_form:
        supTrataErro(Err, Nothing)

inicializacao_fim:

    End Sub
    ''' <summary>
    ''' Looks for PVerba in the four groups other than PTipoVerba, in cdTipo order 1 to 5, comparing
    ''' with Val so that "0100" matches 100. On the first hit it returns True and leaves that
    ''' group's number in locVerbaJaInformada. Otherwise it returns False, and locVerbaJaInformada
    ''' keeps its earlier value. Example: PVerba 100 and PTipoVerba 3, with 100 present in
    ''' locCampoSalarioT, returns True with locVerbaJaInformada 2 and never scans
    ''' locCampoContribuicaoE.
    ''' </summary>
    Public Function VerificaVerbasInstaladas(ByVal PVerba As Short, ByVal PTipoVerba As Short) As Boolean

        VerificaVerbasInstaladas = False
        Dim locTipoVerba As Short
        ' The caller's own group is skipped because its handler checks duplicates there itself. A
        ' loop from 1 to UBound does nothing when the array holds only slot 0.
        If PTipoVerba <> 1 Then
            For locTipoVerba = 1 To UBound(locCampoSalarioC)
                If Val(locCampoSalarioC(locTipoVerba).campo1) = PVerba Then
                    VerificaVerbasInstaladas = True
                    ' Exiting right after setting the group number means the earliest group in
                    ' cdTipo order wins when a code sits in several groups.
                    locVerbaJaInformada = 1
                    Exit Function
                End If
            Next
        End If
        If PTipoVerba <> 2 Then
            For locTipoVerba = 1 To UBound(locCampoSalarioT)
                If Val(locCampoSalarioT(locTipoVerba).campo1) = PVerba Then
                    VerificaVerbasInstaladas = True
                    locVerbaJaInformada = 2
                    Exit Function
                End If
            Next
        End If
        If PTipoVerba <> 3 Then
            For locTipoVerba = 1 To UBound(locCampoContribuicaoE)
                If Val(locCampoContribuicaoE(locTipoVerba).campo1) = PVerba Then
                    VerificaVerbasInstaladas = True
                    locVerbaJaInformada = 3
                    Exit Function
                End If
            Next

        End If

        If PTipoVerba <> 4 Then
            For locTipoVerba = 1 To UBound(locCampoContribuicaoS)
                If Val(locCampoContribuicaoS(locTipoVerba).campo1) = PVerba Then
                    VerificaVerbasInstaladas = True
                    locVerbaJaInformada = 4
                    Exit Function
                End If
            Next
        End If
        If PTipoVerba <> 5 Then
            For locTipoVerba = 1 To UBound(locCampoSalServA)
                If Val(locCampoSalServA(locTipoVerba).campo1) = PVerba Then
                    VerificaVerbasInstaladas = True
                    locVerbaJaInformada = 5
                    Exit Function
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' When no edits are pending, the Grava button is switched off. Cancel is never set, so closing
    ''' is not stopped here.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo TrataErro

        If locControleAbandona = 0 Then
            sbbButtonBar.ButtonEnabled("Grava") = False
        End If

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub


    ''' <summary>
    ''' Shows the frames of the selected tab and hides the others, finding the tab by comparing the
    ''' captions of tabs 1 to 3. The Salário tab shows both salary frames, Contribuição shows both
    ''' contribution frames, and the third tab shows the tgrSalServA grid alone. The first selected
    ''' tab found ends the handler after supTGPosicionaUltimaLinha and supVoltaCampo are given its
    ''' upper grid.
    ''' </summary>
    Private Sub PicTabs_Click() Handles PicTabs.Click

        On Error GoTo TrataErro

        Dim Caption$
        Dim cont As Short

        ' Tabs are matched by caption text, not by position, so a change to a caption means no
        ' case matches and the layout stays as it was.
        For cont = 1 To 3
            Caption = PicTabs.Tabs.Item(CObj((cont))).Caption
            Select Case Caption

                Case "Salário"
                    If PicTabs.Tabs.Item(CObj((cont))).Selected Then

                        frSalarioC.Visible = True
                        frSalarioT.Visible = True
                        frSalarioC.Enabled = True
                        frSalarioT.Enabled = True
                        frContribuicaoS.Visible = False
                        frContribuicaoE.Visible = False
                        tgrSalServA.Visible = False

                        ' The upper frame goes to Top 1080 and the lower to Top 3060, both at Left
                        ' 240. These are the same slots the Contribuição tab uses for its pair, so
                        ' the two pairs share one area of the form.
                        frSalarioC.Top = 1080
                        frSalarioC.Left = 240

                        frSalarioT.Top = 3060
                        frSalarioT.Left = 240

                        supTGPosicionaUltimaLinha(tgrSalarioC)
                        supVoltaCampo(tgrSalarioC)
                        Exit Sub

                    End If

                Case "Contribuição"

                    If PicTabs.Tabs.Item(CObj((cont))).Selected Then
                        frSalarioC.Visible = False
                        frSalarioT.Visible = False
                        frContribuicaoS.Visible = True
                        frContribuicaoE.Visible = True
                        tgrSalServA.Visible = False

                        ' tgrContribuicaoE's frame takes the upper slot and tgrContribuicaoS's
                        ' frame the lower one.
                        frContribuicaoE.Top = 1080
                        frContribuicaoE.Left = 240

                        frContribuicaoS.Top = 3060
                        frContribuicaoS.Left = 240

                        supTGPosicionaUltimaLinha(tgrContribuicaoE)
                        supVoltaCampo(tgrContribuicaoE)
                        Exit Sub
                    End If

                Case "Salário dos Servidores Ativos"
                    If PicTabs.Tabs.Item(CObj((cont))).Selected Then

                        frSalarioC.Visible = False
                        frSalarioT.Visible = False
                        frContribuicaoS.Visible = False
                        frContribuicaoE.Visible = False
                        tgrSalServA.Visible = True


                        ' This tab has a single grid, placed directly rather than inside a frame,
                        ' at its own coordinates.
                        tgrSalServA.Top = 1320
                        tgrSalServA.Left = 420

                        supTGPosicionaUltimaLinha(tgrSalServA)
                        supVoltaCampo(tgrSalServA)

                        Exit Sub

                    End If

            End Select
        Next

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' After a Yes to the confirmation and an authorisation check through supVerificaAutorizacao,
    ''' deletes from ActRppsVerbas every group whose array holds a slot beyond 0, all in one
    ''' transaction. A failed DELETE rolls back and goes to the error handler. On success the
    ''' transaction is committed, both buttons are disabled, and the form is emptied and read again.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supFMsgBox("Confirma a exclusão das verbas?", vbQuestion + vbYesNo, 0) = vbYes Then

            ' The error handler is armed only after the confirmation, so a No answer leaves
            ' through the Else branch without touching the database.
            On Error GoTo TrataErro

            ' Denied authorisation restores the pointer and leaves before any transaction is
            ' opened.
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' The test is on the array, not the table. After Leitura each group has at least its
            ' blank entry row, so all five DELETEs normally run. After Limpa_form without a
            ' reload, however, UBound is 0 and that group's rows stay in the table.
            If UBound(locCampoSalarioC) > 0 Then
                glbSQL = "DELETE FROM  ActRppsVerbas "
                glbSQL = glbSQL & " WHERE cdTipo = 1"
                ' supCreateRecordset runs the DELETE and returns False on failure. The rollback is
                ' done before the jump because the handler below does not roll back.
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If
            End If

            If UBound(locCampoSalarioT) > 0 Then
                glbSQL = "DELETE FROM  ActRppsVerbas"
                glbSQL = glbSQL & " WHERE cdTipo = 2"

                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If
            End If

            If UBound(locCampoContribuicaoE) > 0 Then
                glbSQL = "DELETE FROM  ActRppsVerbas"
                glbSQL = glbSQL & " WHERE cdTipo = 3"

                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If
            End If

            If UBound(locCampoContribuicaoS) > 0 Then
                glbSQL = "DELETE FROM  ActRppsVerbas"
                glbSQL = glbSQL & " WHERE cdTipo = 4"

                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If
            End If

            If UBound(locCampoSalServA) > 0 Then
                glbSQL = "DELETE FROM  ActRppsVerbas"
                glbSQL = glbSQL & " WHERE cdTipo = 5"

                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If
            End If


            ' The commit comes only after every group's DELETE succeeded, so a failure in a later
            ' group also undoes the deletes of the earlier ones.
            supCommitTrans()

            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False

            ' Limpa_form empties the arrays and Leitura reloads them. Each group whose rows were
            ' deleted comes back with only its blank entry row.
            Call Limpa_form()
            Call Leitura()

            Exit Sub

' supVerificaErro decides what happens next. A result of 1 resumes at the statement that failed,
' retrying it. A result of 2 empties the form with supLimpaForm. Any other result just ends the
' handler.
TrataErro:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Select Case supVerificaErro(Err)
                Case 1
                    Resume

                Case 2
                    Call supLimpaForm(Me)
            End Select
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes every group back to ActRppsVerbas in one transaction. For each group with slots in
    ''' memory, it first deletes all rows of that cdTipo and then inserts one row per slot whose
    ''' description campo2 is not blank. Both supPermiteGravacao and supVerificaAutorizacao must
    ''' allow the save. A failing statement rolls back the whole transaction and jumps to
    ''' InsertVerbas, which skips the commit but resets the buttons and the pending-edits flag just
    ''' as a success does.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If supPermiteGravacao(Me, False, True) = False Then
            Exit Sub
        End If

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The hourglass is set only after both permission checks, so the early exits keep the
        ' normal pointer.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo TrataErro

        supBeginTrans()

        ' A group is rewritten only when its array has slots beyond 0. A group emptied by
        ' Inicializacao_de_Campos is left in the table unchanged.
        If UBound(locCampoSalarioC) > 0 Then
            glbSQL = "DELETE FROM  ActRppsVerbas"
            glbSQL = glbSQL & " where cdTipo = 1"
            ' Deleting before inserting replaces the whole group. Rows removed in the grid
            ' disappear from the table, and a kept code is not inserted twice.
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                supRollback()
                ' The rollback is done here because InsertVerbas does not roll back. The remaining
                ' groups are not processed after this jump.
                GoTo InsertVerbas
            End If
            For x = 1 To UBound(locCampoSalarioC)
                ' Rows with a blank description are skipped. This drops the blank entry row kept
                ' at the end of each grid and any row whose code never got a description.
                If Trim(locCampoSalarioC(x).campo2) <> "" Then
                    'Gravação do licCampo
                    glbSQL = "INSERT INTO ActRppsVerbas ("
                    glbSQL = glbSQL & "cdTipo,"
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inOperacao, "
                    glbSQL = glbSQL & "inValor, "
                    glbSQL = glbSQL & "intpCalculo) VALUES ("
                    ' The literal 1 is the cdTipo that Leitura reads back into locCampoSalarioC.
                    glbSQL = glbSQL & "1,"
                    ' Val reads the leading digits of the code and CLng makes them a whole number,
                    ' so a code typed as "0100" is written as 100.
                    glbSQL = glbSQL & CLng(Val(locCampoSalarioC(x).campo1)) & ", "
                    ' Each text column is wrapped in double quotes after passing through
                    ' supDuplicaAspas. When that returns Null, the defaults +, M and F are
                    ' written, the same defaults the CellValidate handlers fill in.
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalarioC(x).campo3)), "+", supDuplicaAspas(locCampoSalarioC(x).campo3)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalarioC(x).campo4)), "M", supDuplicaAspas(locCampoSalarioC(x).campo4)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalarioC(x).campo5)), "F", supDuplicaAspas(locCampoSalarioC(x).campo5)) & """)"

                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                        supRollback()
                        GoTo InsertVerbas
                    End If
                End If
            Next
        End If

        ' Same delete-and-insert sequence for cdTipo 2. A failure here also rolls back the cdTipo
        ' 1 work already done in this transaction.
        If UBound(locCampoSalarioT) > 0 Then
            glbSQL = "DELETE FROM  ActRppsVerbas"
            glbSQL = glbSQL & " where cdTipo = 2"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                supRollback()
                GoTo InsertVerbas
            End If
            For x = 1 To UBound(locCampoSalarioT)
                If Trim(locCampoSalarioT(x).campo2) <> "" Then
                    'Gravação do licCampo
                    glbSQL = "INSERT INTO ActRppsVerbas ("
                    glbSQL = glbSQL & "cdTipo,"
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inOperacao, "
                    glbSQL = glbSQL & "inValor, "
                    glbSQL = glbSQL & "intpCalculo) VALUES ("
                    ' cdTipo 2 matches the WHERE clause Leitura uses for locCampoSalarioT.
                    glbSQL = glbSQL & "2,"
                    glbSQL = glbSQL & CLng(Val(locCampoSalarioT(x).campo1)) & ", "
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalarioT(x).campo3)), "+", supDuplicaAspas(locCampoSalarioT(x).campo3)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalarioT(x).campo4)), "M", supDuplicaAspas(locCampoSalarioT(x).campo4)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalarioT(x).campo5)), "F", supDuplicaAspas(locCampoSalarioT(x).campo5)) & """)"

                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                        supRollback()
                        GoTo InsertVerbas
                    End If
                End If
            Next
        End If

        ' The cdTipo 3 group is rewritten from locCampoContribuicaoE the same way.
        If UBound(locCampoContribuicaoE) > 0 Then
            glbSQL = "DELETE FROM  ActRppsVerbas"
            glbSQL = glbSQL & " where cdTipo = 3"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                supRollback()
                GoTo InsertVerbas
            End If
            For x = 1 To UBound(locCampoContribuicaoE)
                If Trim(locCampoContribuicaoE(x).campo2) <> "" Then
                    'Gravação do licCampo
                    glbSQL = "INSERT INTO ActRppsVerbas ("
                    glbSQL = glbSQL & "cdTipo,"
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inOperacao, "
                    glbSQL = glbSQL & "inValor, "
                    glbSQL = glbSQL & "intpCalculo) VALUES ("
                    glbSQL = glbSQL & "3,"
                    glbSQL = glbSQL & CLng(Val(locCampoContribuicaoE(x).campo1)) & ", "
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoContribuicaoE(x).campo3)), "+", supDuplicaAspas(locCampoContribuicaoE(x).campo3)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoContribuicaoE(x).campo4)), "M", supDuplicaAspas(locCampoContribuicaoE(x).campo4)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoContribuicaoE(x).campo5)), "F", supDuplicaAspas(locCampoContribuicaoE(x).campo5)) & """)"

                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                        supRollback()
                        GoTo InsertVerbas
                    End If
                End If
            Next
        End If

        ' The cdTipo 4 group is rewritten from locCampoContribuicaoS.
        If UBound(locCampoContribuicaoS) > 0 Then
            glbSQL = "DELETE FROM  ActRppsVerbas"
            glbSQL = glbSQL & " where cdTipo = 4"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                supRollback()
                GoTo InsertVerbas
            End If
            For x = 1 To UBound(locCampoContribuicaoS)
                If Trim(locCampoContribuicaoS(x).campo2) <> "" Then
                    'Gravação do licCampo
                    glbSQL = "INSERT INTO ActRppsVerbas ("
                    glbSQL = glbSQL & "cdTipo,"
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inOperacao, "
                    glbSQL = glbSQL & "inValor, "
                    glbSQL = glbSQL & "intpCalculo) VALUES ("
                    glbSQL = glbSQL & "4,"
                    glbSQL = glbSQL & CLng(Val(locCampoContribuicaoS(x).campo1)) & ", "

                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoContribuicaoS(x).campo3)), "+", supDuplicaAspas(locCampoContribuicaoS(x).campo3)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoContribuicaoS(x).campo4)), "M", supDuplicaAspas(locCampoContribuicaoS(x).campo4)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoContribuicaoS(x).campo5)), "F", supDuplicaAspas(locCampoContribuicaoS(x).campo5)) & """)"
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                        supRollback()
                        GoTo InsertVerbas
                    End If
                End If
            Next
        End If

        ' The cdTipo 5 group, from locCampoSalServA, is the last of the five.
        If UBound(locCampoSalServA) > 0 Then
            glbSQL = "DELETE FROM  ActRppsVerbas"
            glbSQL = glbSQL & " where cdTipo = 5"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                supRollback()
                GoTo InsertVerbas
            End If
            For x = 1 To UBound(locCampoSalServA)
                If Trim(locCampoSalServA(x).campo2) <> "" Then
                    'Gravação do licCampo
                    glbSQL = "INSERT INTO ActRppsVerbas ("
                    glbSQL = glbSQL & "cdTipo,"
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inOperacao, "
                    glbSQL = glbSQL & "inValor, "
                    glbSQL = glbSQL & "intpCalculo) VALUES ("
                    glbSQL = glbSQL & "5,"
                    glbSQL = glbSQL & CLng(Val(locCampoSalServA(x).campo1)) & ", "
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalServA(x).campo3)), "+", supDuplicaAspas(locCampoSalServA(x).campo3)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalServA(x).campo4)), "M", supDuplicaAspas(locCampoSalServA(x).campo4)) & ""","
                    glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locCampoSalServA(x).campo5)), "F", supDuplicaAspas(locCampoSalServA(x).campo5)) & """)"
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoNovo, glbPlataforma) Then
                        supRollback()
                        GoTo InsertVerbas
                    End If
                End If
            Next
        End If


        ' Reached only when every DELETE and INSERT returned True.
        supCommitTrans()

' Shared by the success path and every failed statement. Grava is disabled, and Exclui is enabled
' whenever supPermiteExclusao allows it, even after a rollback.
InsertVerbas:

        sbbButtonBar.ButtonEnabled("Grava") = False

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        ' DoEvents6 lets pending window messages run before the pointer is restored.
        VB6Methods.DoEvents6()

        ' Pending edits count as handled from here on, so sbbButtonBar_Limpa will not ask for
        ' confirmation until something is edited again.
        locControleAbandona = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
' Runtime errors land here without any rollback, unlike a False result from supCreateRecordset. A
' result of 1 from supVerificaErro retries the failed statement inside the transaction that is
' still open.
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me)

        End Select
    End Sub

    ''' <summary>
    ''' Reloads the grids from the database. When Grava is enabled and edits are pending, the user
    ''' must first confirm losing them. Otherwise the form is reloaded at once and Grava is enabled.
    ''' Either way tab 1 is selected and supTGPosicionaUltimaLinha is given tgrSalarioC.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo TrataErro

        ' locControleAbandona is compared with True, which is -1 as a Short and is the value the
        ' CellValidate handlers store. The 0 set by Limpa_form and Grava means nothing is pending,
        ' and that case takes the Else branch.
        If sbbButtonBar.ButtonEnabled("Grava") = True And locControleAbandona = True Then
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then

                Call Limpa_form()
                Call Leitura()
            End If
        Else
            Call Limpa_form()
            Call Leitura()
            ' Only this branch enables Grava after reloading. The confirmed branch above leaves it
            ' disabled, as Limpa_form set it.
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If
        PicTabs.Tabs.Item(CObj((1))).Selected = True
        supTGPosicionaUltimaLinha(tgrSalarioC)

        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Removes the grid's current row from group PTipoVerba (1 to 5) by shifting every later slot
    ''' up by one and shrinking the array. The grid's Rows is then set to the new UBound, which
    ''' relies on Rows having equalled UBound before. The table itself changes only when Grava runs.
    ''' Nothing happens when RowIndex is 0.
    ''' </summary>
    Private Sub excluilinha(ByVal PTipoVerba As Short)

        Select Case PTipoVerba
            Case 1
                If tgrSalarioC.RowIndex > 0 Then
                    ' Example: with Rows 4 and RowIndex 2, slot 3 moves to 2 and slot 4 moves to
                    ' 3. The ReDim then drops slot 4, leaving 3 rows.
                    For x = tgrSalarioC.RowIndex + 1 To tgrSalarioC.Rows
                        locCampoSalarioC(x - 1).campo1 = locCampoSalarioC(x).campo1
                        locCampoSalarioC(x - 1).campo2 = locCampoSalarioC(x).campo2
                        locCampoSalarioC(x - 1).campo3 = locCampoSalarioC(x).campo3
                        locCampoSalarioC(x - 1).campo4 = locCampoSalarioC(x).campo4
                        locCampoSalarioC(x - 1).campo5 = locCampoSalarioC(x).campo5
                    Next
                    ' ReDim Preserve keeps slots 0 to UBound-1 and discards the last slot, which
                    ' after the shift only duplicates its neighbour.
                    ReDim Preserve locCampoSalarioC(UBound(locCampoSalarioC) - 1)
                    ' Removing the only row leaves just slot 0, so a blank row is added back
                    ' through IncluiNovaLinha, which also sets Rows and refreshes. A grid
                    ' therefore never ends up with zero rows here.
                    If UBound(locCampoSalarioC) = 0 Then

                        Call IncluiNovaLinha(1)
                    Else
                        tgrSalarioC.Rows = UBound(locCampoSalarioC)
                        tgrSalarioC.Refresh(0)

                    End If
                End If

            ' Same removal for locCampoSalarioT and tgrSalarioT.
            Case 2
                If tgrSalarioT.RowIndex > 0 Then
                    For x = tgrSalarioT.RowIndex + 1 To tgrSalarioT.Rows
                        locCampoSalarioT(x - 1).campo1 = locCampoSalarioT(x).campo1
                        locCampoSalarioT(x - 1).campo2 = locCampoSalarioT(x).campo2
                        locCampoSalarioT(x - 1).campo3 = locCampoSalarioT(x).campo3
                        locCampoSalarioT(x - 1).campo4 = locCampoSalarioT(x).campo4
                        locCampoSalarioT(x - 1).campo5 = locCampoSalarioT(x).campo5
                    Next
                    ReDim Preserve locCampoSalarioT(UBound(locCampoSalarioT) - 1)
                    If UBound(locCampoSalarioT) = 0 Then

                        Call IncluiNovaLinha(2)
                    Else
                        tgrSalarioT.Rows = UBound(locCampoSalarioT)
                        tgrSalarioT.Refresh(0)

                    End If
                End If
            ' Same removal for locCampoContribuicaoE and tgrContribuicaoE.
            Case 3
                If tgrContribuicaoE.RowIndex > 0 Then
                    For x = tgrContribuicaoE.RowIndex + 1 To tgrContribuicaoE.Rows
                        locCampoContribuicaoE(x - 1).campo1 = locCampoContribuicaoE(x).campo1
                        locCampoContribuicaoE(x - 1).campo2 = locCampoContribuicaoE(x).campo2
                        locCampoContribuicaoE(x - 1).campo3 = locCampoContribuicaoE(x).campo3
                        locCampoContribuicaoE(x - 1).campo4 = locCampoContribuicaoE(x).campo4
                        locCampoContribuicaoE(x - 1).campo5 = locCampoContribuicaoE(x).campo5
                    Next
                    ReDim Preserve locCampoContribuicaoE(UBound(locCampoContribuicaoE) - 1)
                    If UBound(locCampoContribuicaoE) = 0 Then

                        Call IncluiNovaLinha(3)
                    Else
                        tgrContribuicaoE.Rows = UBound(locCampoContribuicaoE)
                        tgrContribuicaoE.Refresh(0)

                    End If
                End If
            ' Same removal for locCampoContribuicaoS and tgrContribuicaoS.
            Case 4
                If tgrContribuicaoS.RowIndex > 0 Then
                    For x = tgrContribuicaoS.RowIndex + 1 To tgrContribuicaoS.Rows
                        locCampoContribuicaoS(x - 1).campo1 = locCampoContribuicaoS(x).campo1
                        locCampoContribuicaoS(x - 1).campo2 = locCampoContribuicaoS(x).campo2
                        locCampoContribuicaoS(x - 1).campo3 = locCampoContribuicaoS(x).campo3
                        locCampoContribuicaoS(x - 1).campo4 = locCampoContribuicaoS(x).campo4
                        locCampoContribuicaoS(x - 1).campo5 = locCampoContribuicaoS(x).campo5
                    Next
                    ReDim Preserve locCampoContribuicaoS(UBound(locCampoContribuicaoS) - 1)
                    If UBound(locCampoContribuicaoS) = 0 Then

                        Call IncluiNovaLinha(4)
                    Else
                        tgrContribuicaoS.Rows = UBound(locCampoContribuicaoS)
                        tgrContribuicaoS.Refresh(0)

                    End If
                End If

            ' Same removal for locCampoSalServA and tgrSalServA.
            Case 5
                If tgrSalServA.RowIndex > 0 Then
                    For x = tgrSalServA.RowIndex + 1 To tgrSalServA.Rows
                        locCampoSalServA(x - 1).campo1 = locCampoSalServA(x).campo1
                        locCampoSalServA(x - 1).campo2 = locCampoSalServA(x).campo2
                        locCampoSalServA(x - 1).campo3 = locCampoSalServA(x).campo3
                        locCampoSalServA(x - 1).campo4 = locCampoSalServA(x).campo4
                        locCampoSalServA(x - 1).campo5 = locCampoSalServA(x).campo5
                    Next
                    ReDim Preserve locCampoSalServA(UBound(locCampoSalServA) - 1)
                    If UBound(locCampoSalServA) = 0 Then

                        Call IncluiNovaLinha(5)
                    Else
                        tgrSalServA.Rows = UBound(locCampoSalServA)
                        tgrSalServA.Refresh(0)

                    End If
                End If
        End Select

        ' Grava is re-evaluated through supPermiteGravacao because the removed row reaches the
        ' table only when the group is saved again.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

    End Sub


    ''' <summary>
    ''' Prepares the form in this order: standard properties, a check that glbDtRef holds a date,
    ''' and a lookup button on column 1 of every grid. It then empties the form, loads it with
    ''' Leitura, and shows the Salário tab layout.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo TrataErro

        ajustaPropriedadesPadrao(Me)

        ' Without a valid glbDtRef the user is warned and Ctrl+F4 is queued through SendKeys. The
        ' handler does not exit, so the loading below still runs.
        If Not (VB6Methods.IsDate6(glbDtRef)) Then
            supSMsgBox("Falta data da folha!", vbExclamation)
            Call SendKeys("^{F4}", False)
        End If

        ' Column 1 holds the verba code. Its button raises ButtonClick, whose handlers open the
        ' verba lookup.
        tgrSalarioC.ColumnButton(1) = True
        tgrSalarioT.ColumnButton(1) = True
        tgrContribuicaoE.ColumnButton(1) = True
        tgrContribuicaoS.ColumnButton(1) = True
        tgrSalServA.ColumnButton(1) = True

        LimpaFormNovo(Me)

        ' The form is emptied before Leitura so that each group is read into an array that starts
        ' at slot 0.
        Inicializacao_de_Campos()
        Call Leitura()

        ' This is the same layout PicTabs_Click applies for the Salário tab.
        frSalarioC.Visible = True
        frSalarioT.Visible = True
        frSalarioC.Enabled = True
        frSalarioT.Enabled = True
        frContribuicaoS.Visible = False
        frContribuicaoE.Visible = False
        tgrSalServA.Visible = False

        frSalarioC.Top = 1080
        frSalarioC.Left = 240

        frSalarioT.Top = 3060
        frSalarioT.Left = 240

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Nothing is released here. Any error is passed over with Resume Next.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo TrataErro

        Exit Sub

TrataErro:
        Resume Next

    End Sub
    ''' <summary>
    ''' Appends one empty slot to group PTipoVerba and sets the grid's Rows to the new UBound, so
    ''' the slot appears as the grid's last row. Example: a group with slots 1 to 3 gets slot 4 and
    ''' its grid gets 4 rows. Values outside 1 to 5 change nothing.
    ''' </summary>
    Private Sub IncluiNovaLinha(ByVal PTipoVerba As Short)

        Select Case PTipoVerba
            Case 1


                ReDim Preserve locCampoSalarioC(UBound(locCampoSalarioC) + 1)
                'Matriz
                tgrSalarioC.Rows = UBound(locCampoSalarioC)
                tgrSalarioC.Refresh(0)
            Case 2
                'tgrSalarioT
                'Matriz
                ReDim Preserve locCampoSalarioT(UBound(locCampoSalarioT) + 1)
                tgrSalarioT.Rows = UBound(locCampoSalarioT)
                tgrSalarioT.Refresh(0)
            Case 3
                'tgrContribuicaoE
                'Matriz
                ReDim Preserve locCampoContribuicaoE(UBound(locCampoContribuicaoE) + 1)
                tgrContribuicaoE.Rows = UBound(locCampoContribuicaoE)
                tgrContribuicaoE.Refresh(0)
            Case 4
                'tgrContribuicaoS
                'Matriz
                ReDim Preserve locCampoContribuicaoS(UBound(locCampoContribuicaoS) + 1)
                tgrContribuicaoS.Rows = UBound(locCampoContribuicaoS)
                tgrContribuicaoS.Refresh(0)
            Case 5
                'tgrSalServA
                'Matriz
                ReDim Preserve locCampoSalServA(UBound(locCampoSalServA) + 1)
                tgrSalServA.Rows = UBound(locCampoSalServA)
                tgrSalServA.Refresh(0)
        End Select


    End Sub
    ''' <summary>
    ''' Keeps the cursor off cells that should not be edited yet. Column 2, the description, always
    ''' sends it back to column 1, and so does any row whose code is empty or zero, so the code must
    ''' be entered first.
    ''' </summary>
    Private Sub tgrContribuicaoE_Click() Handles tgrContribuicaoE.Click

        On Error GoTo TrataErro

        If tgrContribuicaoE.ColumnIndex = 2 Then
            tgrContribuicaoE.ColumnIndex = 1
            Exit Sub
        End If

        ' A zero code counts as missing, since Val of non-numeric text is 0.
        If locCampoContribuicaoE(tgrContribuicaoE.RowIndex).campo1 = "" Or _
               Val(locCampoContribuicaoE(tgrContribuicaoE.RowIndex).campo1) = 0 Then
            tgrContribuicaoE.ColumnIndex = 1
            Exit Sub
        End If


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Supplies cell text when the grid asks for it: columns 1 to 5 map to campo1 to campo5 of slot
    ''' Row. This is why slot n must exist for every grid row n. Other columns leave Value
    ''' unchanged.
    ''' </summary>
    Private Sub tgrContribuicaoE_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrContribuicaoE.Fetch

        On Error GoTo TrataErro

        ' While the grid has no current row (RowIndex 0), no cell is filled.
        If tgrContribuicaoE.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case col

            Case 1
                Value = locCampoContribuicaoE(Row).campo1

            Case 2
                Value = locCampoContribuicaoE(Row).campo2


            Case 3
                Value = locCampoContribuicaoE(Row).campo3

            Case 4
                Value = locCampoContribuicaoE(Row).campo4

            Case 5
                Value = locCampoContribuicaoE(Row).campo5

        End Select

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Same column guard as tgrContribuicaoE_Click, applied to locCampoContribuicaoS.
    ''' </summary>
    Private Sub tgrContribuicaoS_Click() Handles tgrContribuicaoS.Click

        On Error GoTo TrataErro

        If tgrContribuicaoS.ColumnIndex = 2 Then
            tgrContribuicaoS.ColumnIndex = 1
            Exit Sub
        End If

        If locCampoContribuicaoS(tgrContribuicaoS.RowIndex).campo1 = "" Or _
               Val(locCampoContribuicaoS(tgrContribuicaoS.RowIndex).campo1) = 0 Then
            tgrContribuicaoS.ColumnIndex = 1
            Exit Sub
        End If


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Opens the verba lookup with ConsultaTabela when the button in column 1 is pressed. A
    ''' selection comes back in glbItemSelect, supTGItemSelect writes it into the grid, and a TAB
    ''' keystroke moves out of the cell. glbItemSelect is then reset to Null so that a later lookup
    ''' closed without a choice is not read as this one.
    ''' </summary>
    Private Sub tgrContribuicaoS_ButtonClick() Handles tgrContribuicaoS.ButtonClick

        On Error GoTo TrataErro

        If tgrContribuicaoS.ColumnIndex <> 1 Then
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Carrega tela Ajuda
        Call ConsultaTabela("Verba", "")

        ' An empty glbItemSelect means nothing was chosen, and the grid is left as it was.
        If glbItemSelect <> "" Then

            supTGItemSelect(tgrContribuicaoS)
            Call SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Deletion in the grid is mirrored through excluilinha(4), which works on the grid's current
    ''' row; the Row argument is not passed on.
    ''' </summary>
    Private Sub tgrContribuicaoS_RowDelete(ByVal Row As Integer) Handles tgrContribuicaoS.RowDelete

        'Remove uma linha na tgrGrid
        On Error GoTo TrataErro

        excluilinha(4)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)


Fim:
    End Sub

    ''' <summary>
    ''' Same column mapping as tgrContribuicaoE_Fetch, read from locCampoContribuicaoS.
    ''' </summary>
    Private Sub tgrContribuicaoS_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrContribuicaoS.Fetch

        On Error GoTo TrataErro

        If tgrContribuicaoS.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case col

            Case 1
                Value = locCampoContribuicaoS(Row).campo1

            Case 2
                Value = locCampoContribuicaoS(Row).campo2


            Case 3
                Value = locCampoContribuicaoS(Row).campo3

            Case 4
                Value = locCampoContribuicaoS(Row).campo4

            Case 5
                Value = locCampoContribuicaoS(Row).campo5

        End Select

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' An inserted grid row becomes a new empty slot at the end of locCampoContribuicaoE.
    ''' IncluiNovaLinha always appends, whatever Row is.
    ''' </summary>
    Private Sub tgrContribuicaoE_RowInsert(ByVal Row As Integer) Handles tgrContribuicaoE.RowInsert

        On Error GoTo TrataErro

        Call IncluiNovaLinha(3)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Removal goes through excluilinha(3), which uses the grid's current row.
    ''' </summary>
    Private Sub tgrContribuicaoE_RowDelete(ByVal Row As Integer) Handles tgrContribuicaoE.RowDelete

        On Error GoTo TrataErro

        excluilinha(3)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Checks a typed cell of tgrContribuicaoE and copies accepted values into
    ''' locCampoContribuicaoE; setting Cancel to True rejects the entry. Column 1 takes a verba code
    ''' that must be unique in this grid and known to Procuraverba. If another group already has the
    ''' code, the user is warned but the entry is not rejected, and a new row gets the defaults +, M
    ''' and F. Columns 3, 4 and 5 accept only + or -, M or I, and F or D. Column 2 is not validated.
    ''' </summary>
    Private Sub tgrContribuicaoE_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrContribuicaoE.CellValidate
        'HELP 166
        'VALIDAÇÕES DAS CELULAS DO tgrGrid
        On Error GoTo TrataErro

        ' When supValidaCampo returns False, the entry is neither checked nor stored.
        If Not supValidaCampo(tgrContribuicaoE) Then
            GoTo Fim
        End If

        Select Case col

            Case 1

                'valida cód da verba
                If locCampoContribuicaoE(Row).campo1 = Value Then
                    ' An unchanged code needs no lookup and leaves the row as it is.
                    GoTo Fim
                End If

                ' An empty or zero code on any row above the trailing one removes that row. On the
                ' trailing row, Exit Select leaves without storing anything, so the row stays
                ' blank.
                If Value = "" Or Val(Value) = 0 Then
                    If Row < UBound(locCampoContribuicaoE) Then
                        Cancel = False
                        excluilinha(3)
                        GoTo Fim
                    End If
                    Exit Select

                Else

                    'verifica se a verba ja nao foi digitada
                    For x = 1 To UBound(locCampoContribuicaoE)
                        ' Comparing with Val makes "0100" and "100" the same code. The x <> Row
                        ' test lets a row keep its own code.
                        If Val(locCampoContribuicaoE(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' A code already present in another group only triggers a warning naming that
                    ' group; the entry is still accepted.
                    If VerificaVerbasInstaladas(Value, 3) Then
                        Select Case locVerbaJaInformada
                            Case 1
                                locMsg = "Salário de Contribuição"
                            Case 2
                                locMsg = "Salário Total"
                            Case 3
                                locMsg = "Contribuição do Ente"
                            Case 4
                                locMsg = "Contribuição do Servidor"
                            Case 5
                                locMsg = "Salário dos Servidores Ativos"
                        End Select

                        supSMsgBox("Verba já cadastrada em " & locMsg, vbExclamation)
                    End If


                    'valida descrição
                    locCampoContribuicaoE(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                    ' The description from Procuraverba is stored first. An empty description
                    ' means the code is unknown, and the entry is rejected.
                    If locCampoContribuicaoE(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                End If

                ' Grava is enabled if supPermiteGravacao allows, since the row now differs from
                ' the table.
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                ' A one-row query only tells whether ActRppsVerbas holds anything. Its result is
                ' read from glbSnapShot, and Exclui is enabled only when the table is not empty.
                glbSQL = "Select top 1 * from ActRppsVerbas"

                Call supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma)

                If Not glbSnapShot.EOF Then
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If

                ' The code is stored only after every check passed, so a rejected entry leaves the
                ' previous code in campo1.
                locCampoContribuicaoE(Row).campo1 = Value

                ' True is stored as -1 in this Short field, marking edits as pending for
                ' sbbButtonBar_Limpa.
                locControleAbandona = True

                ' A blank operation marks a row being filled for the first time. Blank columns 3
                ' to 5 get +, M and F, and the grid is refreshed here because this path skips the
                ' refresh at the end.
                If Trim(locCampoContribuicaoE(Row).campo3) = "" Then

                    If Trim(locCampoContribuicaoE(Row).campo3) = "" Then
                        locCampoContribuicaoE(Row).campo3 = "+"
                    End If

                    If Trim(locCampoContribuicaoE(Row).campo4) = "" Then
                        locCampoContribuicaoE(Row).campo4 = "M"
                    End If

                    If Trim(locCampoContribuicaoE(Row).campo5) = "" Then
                        locCampoContribuicaoE(Row).campo5 = "F"
                    End If

                    tgrContribuicaoE.Refresh(0)
                    GoTo Fim
                End If
            ' In the operation column, an empty value on a row above the trailing one is let
            ' through without change. Anything else must be exactly + or -.
            Case 3

                'valida operação
                If Value = "" AndAlso Row < UBound(locCampoContribuicaoE) Then
                    Cancel = False
                    GoTo Fim

                Else
                    If Value = "-" Or Value = "+" Then
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        locCampoContribuicaoE(Row).campo3 = Value
                        locControleAbandona = True
                    Else
                        supSMsgBox("Operação inválida. Deve-se informar + ou -.", vbExclamation)
                        Cancel = True
                        GoTo Fim
                    End If

                End If

            ' Column 4 accepts only M or I. The value is stored, and Grava and the pending flag
            ' are updated.
            Case 4

                If Value = "M" Or Value = "I" Then
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locCampoContribuicaoE(Row).campo4 = Value
                    locControleAbandona = True
                Else
                    supSMsgBox("Indicador Valor inválido. Deve-se informar Mensal ou Integral.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                End If

            ' Column 5 accepts only F or D, and F is also the value Grava falls back to.
            Case 5

                If Value = "F" Or Value = "D" Then
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locCampoContribuicaoE(Row).campo5 = Value
                    locControleAbandona = True
                Else
                    supSMsgBox("Tipo de Cálculo inválido. Deve ser Folha ou 13º Salário.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                End If

        End Select

        ' The refresh shows the accepted value in the grid.
        tgrContribuicaoE.Refresh(0)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''LEITURA DO MOVIMENTO'''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Leitura()

        'tgrSalarioC
        ReDim locCampoSalarioC(0)
        ' Leitura reads each group in turn, cdTipo 1 to 5 ordered by cdVerba, into a freshly
        ' emptied array, then adds the blank entry row through IncluiNovaLinha and points the grid
        ' at it. If a query fails, it restores the pointer and returns, leaving the remaining
        ' groups as they were before the call. Rows is set to 0 together with the ReDim so that
        ' Fetch never asks for a discarded slot.
        tgrSalarioC.Rows = 0
        glbSQL = "SELECT * FROM ActRppsVerbas"
        glbSQL = glbSQL & " WHERE cdTipo = 1"
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma, snpInstalacaoTCEVerbasVerba) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' An empty result leaves the array at slot 0, so the group shows only the blank entry row
        ' added below.
        If Not snpInstalacaoTCEVerbasVerba.EOF Then

            While Not snpInstalacaoTCEVerbasVerba.EOF

                ReDim Preserve locCampoSalarioC(UBound(locCampoSalarioC) + 1)
                ' campo1 keeps the code as text and campo2 gets its description from Procuraverba.
                ' If Procuraverba returns an empty description, the next Grava skips that slot, so
                ' the row is deleted from the table.
                locCampoSalarioC(UBound(locCampoSalarioC)).campo1 = CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value)
                locCampoSalarioC(UBound(locCampoSalarioC)).campo2 = Procuraverba(CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value), " ")
                With locCampoSalarioC(UBound(locCampoSalarioC))
                    ' Only the operation gets a default, + for a Null column. inValor and
                    ' intpCalculo are copied as read.
                    .campo3 = If(IsNull(snpInstalacaoTCEVerbasVerba!inOperacao.Value), "+", snpInstalacaoTCEVerbasVerba!inOperacao.Value)
                End With
                locCampoSalarioC(UBound(locCampoSalarioC)).campo4 = snpInstalacaoTCEVerbasVerba!inValor.Value
                locCampoSalarioC(UBound(locCampoSalarioC)).campo5 = snpInstalacaoTCEVerbasVerba!intpCalculo.Value
                snpInstalacaoTCEVerbasVerba.MoveNext()
                ' Exclui is enabled, if supPermiteExclusao allows, as soon as any saved row
                ' exists. The check is repeated once per row read.
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            End While

        End If
        ' The shared recordset is closed before the next group reuses it.
        snpInstalacaoTCEVerbasVerba.Close()
        ' The blank entry row is always appended after a successful read, so UBound is the number
        ' of saved rows plus one. For example, three saved codes give slots 1 to 3 plus an empty
        ' slot 4.
        Call IncluiNovaLinha(1)

        'Matriz
        tgrSalarioC.Rows = UBound(locCampoSalarioC)
        ' RowIndex is set to the last row, the blank one, so editing starts on a new entry.
        tgrSalarioC.RowIndex = tgrSalarioC.Rows
        tgrSalarioC.Refresh(0)
        supTGPosicionaUltimaLinha(tgrSalarioC)



        '**********************************************************************
        'tgrSalarioT
        'Apaga licCampo()

        ReDim locCampoSalarioT(0)
        ' Same read for cdTipo 2 into locCampoSalarioT. A failure here leaves groups 3 to 5
        ' unread.
        tgrSalarioT.Rows = 0
        glbSQL = "SELECT * FROM ActRppsVerbas"
        glbSQL = glbSQL & " WHERE cdTipo = 2"
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma, snpInstalacaoTCEVerbasVerba) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpInstalacaoTCEVerbasVerba.EOF Then

            While Not snpInstalacaoTCEVerbasVerba.EOF

                ReDim Preserve locCampoSalarioT(UBound(locCampoSalarioT) + 1)
                locCampoSalarioT(UBound(locCampoSalarioT)).campo1 = CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value)
                locCampoSalarioT(UBound(locCampoSalarioT)).campo2 = Procuraverba(CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value), " ")
                With locCampoSalarioT(UBound(locCampoSalarioT))
                    .campo3 = If(IsNull(snpInstalacaoTCEVerbasVerba!inOperacao.Value), "+", snpInstalacaoTCEVerbasVerba!inOperacao.Value)
                End With
                locCampoSalarioT(UBound(locCampoSalarioT)).campo4 = snpInstalacaoTCEVerbasVerba!inValor.Value
                locCampoSalarioT(UBound(locCampoSalarioT)).campo5 = snpInstalacaoTCEVerbasVerba!intpCalculo.Value
                snpInstalacaoTCEVerbasVerba.MoveNext()
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            End While

        End If
        snpInstalacaoTCEVerbasVerba.Close()
        Call IncluiNovaLinha(2)
        'Matriz
        tgrSalarioT.Rows = UBound(locCampoSalarioT)
        tgrSalarioT.RowIndex = tgrSalarioT.Rows

        tgrSalarioT.Refresh(0)
        supTGPosicionaUltimaLinha(tgrSalarioT)
        '*****************************************************************************
        'tgrContribuicaoE

        ReDim locCampoContribuicaoE(0)
        ' Same read for cdTipo 3 into locCampoContribuicaoE.
        tgrContribuicaoE.Rows = 0
        glbSQL = "SELECT * FROM ActRppsVerbas"
        glbSQL = glbSQL & " WHERE cdTipo = 3"
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma, snpInstalacaoTCEVerbasVerba) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpInstalacaoTCEVerbasVerba.EOF Then

            While Not snpInstalacaoTCEVerbasVerba.EOF

                ReDim Preserve locCampoContribuicaoE(UBound(locCampoContribuicaoE) + 1)
                locCampoContribuicaoE(UBound(locCampoContribuicaoE)).campo1 = CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value)
                locCampoContribuicaoE(UBound(locCampoContribuicaoE)).campo2 = Procuraverba(CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value), " ")
                With locCampoContribuicaoE(UBound(locCampoContribuicaoE))
                    .campo3 = If(IsNull(snpInstalacaoTCEVerbasVerba!inOperacao.Value), "+", snpInstalacaoTCEVerbasVerba!inOperacao.Value)
                End With
                locCampoContribuicaoE(UBound(locCampoContribuicaoE)).campo4 = snpInstalacaoTCEVerbasVerba!inValor.Value
                locCampoContribuicaoE(UBound(locCampoContribuicaoE)).campo5 = snpInstalacaoTCEVerbasVerba!intpCalculo.Value

                snpInstalacaoTCEVerbasVerba.MoveNext()
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            End While

        End If
        snpInstalacaoTCEVerbasVerba.Close()

        Call IncluiNovaLinha(3)
        'Matriz
        tgrContribuicaoE.Rows = UBound(locCampoContribuicaoE)
        tgrContribuicaoE.RowIndex = tgrContribuicaoE.Rows

        tgrContribuicaoE.Refresh(0)
        supTGPosicionaUltimaLinha(tgrContribuicaoE)
        '##################################################################################
        'tgrContribuicaoS

        ReDim locCampoContribuicaoS(0)
        ' Same read for cdTipo 4 into locCampoContribuicaoS.
        tgrContribuicaoS.Rows = 0
        glbSQL = "SELECT * FROM ActRppsVerbas"
        glbSQL = glbSQL & " WHERE cdTipo = 4"
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma, snpInstalacaoTCEVerbasVerba) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpInstalacaoTCEVerbasVerba.EOF Then

            While Not snpInstalacaoTCEVerbasVerba.EOF

                ReDim Preserve locCampoContribuicaoS(UBound(locCampoContribuicaoS) + 1)
                locCampoContribuicaoS(UBound(locCampoContribuicaoS)).campo1 = CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value)
                locCampoContribuicaoS(UBound(locCampoContribuicaoS)).campo2 = Procuraverba(CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value), " ")
                With locCampoContribuicaoS(UBound(locCampoContribuicaoS))
                    .campo3 = If(IsNull(snpInstalacaoTCEVerbasVerba!inOperacao.Value), "+", snpInstalacaoTCEVerbasVerba!inOperacao.Value)
                End With
                locCampoContribuicaoS(UBound(locCampoContribuicaoS)).campo4 = snpInstalacaoTCEVerbasVerba!inValor.Value
                locCampoContribuicaoS(UBound(locCampoContribuicaoS)).campo5 = snpInstalacaoTCEVerbasVerba!intpCalculo.Value
                snpInstalacaoTCEVerbasVerba.MoveNext()
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            End While

        End If
        snpInstalacaoTCEVerbasVerba.Close()

        Call IncluiNovaLinha(4)
        'Matriz
        tgrContribuicaoS.Rows = UBound(locCampoContribuicaoS)
        tgrContribuicaoS.RowIndex = tgrContribuicaoS.Rows

        tgrContribuicaoS.Refresh(0)
        supTGPosicionaUltimaLinha(tgrContribuicaoS)
        '##################################################################################
        'tgrSalServA
        ReDim locCampoSalServA(0)
        ' Same read for cdTipo 5 into locCampoSalServA, the last group.
        tgrSalServA.Rows = 0
        glbSQL = "SELECT * FROM ActRppsVerbas"
        glbSQL = glbSQL & " WHERE cdTipo = 5"
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma, snpInstalacaoTCEVerbasVerba) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpInstalacaoTCEVerbasVerba.EOF Then

            While Not snpInstalacaoTCEVerbasVerba.EOF

                ReDim Preserve locCampoSalServA(UBound(locCampoSalServA) + 1)
                locCampoSalServA(UBound(locCampoSalServA)).campo1 = CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value)
                locCampoSalServA(UBound(locCampoSalServA)).campo2 = Procuraverba(CStr(snpInstalacaoTCEVerbasVerba!cdverba.Value), " ")
                With locCampoSalServA(UBound(locCampoSalServA))
                    .campo3 = If(IsNull(snpInstalacaoTCEVerbasVerba!inOperacao.Value), "+", snpInstalacaoTCEVerbasVerba!inOperacao.Value)
                End With
                locCampoSalServA(UBound(locCampoSalServA)).campo4 = snpInstalacaoTCEVerbasVerba!inValor.Value
                locCampoSalServA(UBound(locCampoSalServA)).campo5 = snpInstalacaoTCEVerbasVerba!intpCalculo.Value
                snpInstalacaoTCEVerbasVerba.MoveNext()
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            End While

        End If
        snpInstalacaoTCEVerbasVerba.Close()

        Call IncluiNovaLinha(5)
        'Matriz
        tgrSalServA.Rows = UBound(locCampoSalServA)
        tgrSalServA.RowIndex = tgrSalServA.Rows

        tgrSalServA.Refresh(0)
        supTGPosicionaUltimaLinha(tgrSalServA)

    End Sub

    ''' <summary>
    ''' An inserted grid row becomes a new empty slot at the end of locCampoContribuicaoS.
    ''' </summary>
    Private Sub tgrContribuicaoS_RowInsert(ByVal Row As Integer) Handles tgrContribuicaoS.RowInsert

        On Error GoTo TrataErro

        Call IncluiNovaLinha(4)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub
    ''' <summary>
    ''' Validates tgrContribuicaoS on the same lines as the other grids, with two differences. A
    ''' zero code is not treated as missing; only an empty string is. Accepted values in columns 3
    ''' to 5 are stored and shown without updating Grava or locControleAbandona.
    ''' </summary>
    Private Sub tgrContribuicaoS_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrContribuicaoS.CellValidate
        'HELP 197
        On Error GoTo TrataErro

        If Not supValidaCampo(tgrContribuicaoS) Then
            GoTo Fim
        End If

        Select Case col

            Case 1

                'valida código da verba
                If locCampoContribuicaoS(Row).campo1 = Value Then
                    GoTo Fim
                End If

                ' Only an empty string counts as no code here. On the trailing row it falls
                ' through to the storing steps below, which write the empty code and fill the
                ' default columns.
                If Value = "" Then
                    If Row < UBound(locCampoContribuicaoS) Then
                        Cancel = False
                        Call excluilinha(4)
                        GoTo Fim
                    End If

                Else

                    'verifica se a verba ja nao foi digitada
                    For x = 1 To UBound(locCampoContribuicaoS)
                        ' The Val comparison treats "0100" and "100" as one code. The row's own
                        ' slot is excluded.
                        If Val(locCampoContribuicaoS(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' This is only a warning naming the group that VerificaVerbasInstaladas
                    ' reported; the entry goes on.
                    If VerificaVerbasInstaladas(Value, 4) Then
                        Select Case locVerbaJaInformada
                            Case 1
                                locMsg = "Salário de Contribuição"
                            Case 2
                                locMsg = "Salário Total"
                            Case 3
                                locMsg = "Contribuição do Ente"
                            Case 4
                                locMsg = "Contribuição do Servidor"
                            Case 5
                                locMsg = "Salário dos Servidores Ativos"
                        End Select

                        supSMsgBox("Verba já cadastrada em " & locMsg, vbExclamation)
                    End If


                    'valida descrição
                    locCampoContribuicaoS(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                    ' An unknown code is rejected after its empty description has already been
                    ' written to campo2.
                    If locCampoContribuicaoS(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                End If

                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                ' Same emptiness check of ActRppsVerbas through glbSnapShot, used to decide
                ' whether Exclui may be enabled.
                glbSQL = "Select top 1 * from ActRppsVerbas"

                Call supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma)

                If Not glbSnapShot.EOF Then
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If

                ' Storing after the checks means a rejected code never replaces the previous one.
                locCampoContribuicaoS(Row).campo1 = Value
                locControleAbandona = True

                ' A row filled for the first time gets +, M and F in its blank columns, followed
                ' by an immediate refresh.
                If Trim(locCampoContribuicaoS(Row).campo3) = "" Then

                    If Trim(locCampoContribuicaoS(Row).campo3) = "" Then
                        locCampoContribuicaoS(Row).campo3 = "+"
                    End If

                    If Trim(locCampoContribuicaoS(Row).campo4) = "" Then
                        locCampoContribuicaoS(Row).campo4 = "M"
                    End If

                    If Trim(locCampoContribuicaoS(Row).campo5) = "" Then
                        locCampoContribuicaoS(Row).campo5 = "F"
                    End If

                    tgrContribuicaoS.Refresh(0)
                    GoTo Fim
                End If

            ' An empty operation is allowed only above the trailing row. Otherwise + or - is
            ' required.
            Case 3
                If Value = "" AndAlso Row < UBound(locCampoContribuicaoS) Then
                    Cancel = False
                    GoTo Fim

                Else
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        GoTo Fim
                    Else
                        ' The value is stored without updating Grava or locControleAbandona,
                        ' unlike the same column in the other grids.
                        locCampoContribuicaoS(Row).campo3 = Value
                        tgrContribuicaoS.Refresh(0)
                    End If

                End If

            Case 4
                If Value <> "M" And Value <> "I" Then
                    supSMsgBox("Valor inválido!", vbExclamation)
                    Cancel = True
                    GoTo Fim
                Else
                    locCampoContribuicaoS(Row).campo4 = Value
                    tgrContribuicaoS.Refresh(0)
                End If

            ' Only F or D is accepted.
            Case 5
                If Value <> "F" And Value <> "D" Then
                    supSMsgBox("Valor inválido!", vbExclamation)
                    Cancel = True
                    GoTo Fim
                Else
                    locCampoContribuicaoS(Row).campo5 = Value
                    tgrContribuicaoS.Refresh(0)
                End If

        End Select

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Same column guard as the other Click handlers, here for tgrSalarioC and locCampoSalarioC.
    ''' </summary>
    Private Sub tgrSalarioC_Click() Handles tgrSalarioC.Click

        On Error GoTo TrataErro

        If tgrSalarioC.ColumnIndex = 2 Then
            tgrSalarioC.ColumnIndex = 1
            Exit Sub
        End If

        If locCampoSalarioC(tgrSalarioC.RowIndex).campo1 = "" Or _
               Val(locCampoSalarioC(tgrSalarioC.RowIndex).campo1) = 0 Then
            tgrSalarioC.ColumnIndex = 1
            Exit Sub
        End If


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Verba lookup for column 1 of tgrSalarioC. The chosen code is written through
    ''' supTGItemSelect, and TAB leaves the cell.
    ''' </summary>
    Private Sub tgrSalarioC_ButtonClick() Handles tgrSalarioC.ButtonClick

        On Error GoTo TrataErro

        If tgrSalarioC.ColumnIndex <> 1 Then
            Exit Sub
        End If


        'Carrega tela tela
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            supTGItemSelect(tgrSalarioC)
            Call SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Maps columns 1 to 5 of tgrSalarioC to campo1 to campo5 of slot Row.
    ''' </summary>
    Private Sub tgrSalarioC_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSalarioC.Fetch

        On Error GoTo TrataErro

        If tgrSalarioC.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case col

            Case 1
                Value = locCampoSalarioC(Row).campo1

            Case 2
                Value = locCampoSalarioC(Row).campo2


            Case 3
                Value = locCampoSalarioC(Row).campo3

            Case 4
                Value = locCampoSalarioC(Row).campo4

            Case 5
                Value = locCampoSalarioC(Row).campo5

        End Select

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' An inserted row in tgrSalarioC becomes a new empty slot at the end of locCampoSalarioC.
    ''' </summary>
    Private Sub tgrSalarioC_RowInsert(ByVal Row As Integer) Handles tgrSalarioC.RowInsert

        On Error GoTo TrataErro


        Call IncluiNovaLinha(1)


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Removal in tgrSalarioC goes through excluilinha(1) on the current row.
    ''' </summary>
    Private Sub tgrSalarioC_RowDelete(ByVal Row As Integer) Handles tgrSalarioC.RowDelete


        On Error GoTo TrataErro

        excluilinha(1)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Column guard for tgrSalarioT: column 2 and rows without a code send the cursor to column 1.
    ''' </summary>
    Private Sub tgrSalarioT_Click() Handles tgrSalarioT.Click

        On Error GoTo TrataErro

        If tgrSalarioT.ColumnIndex = 2 Then
            tgrSalarioT.ColumnIndex = 1
            Exit Sub
        End If

        If locCampoSalarioT(tgrSalarioT.RowIndex).campo1 = "" Or _
               Val(locCampoSalarioT(tgrSalarioT.RowIndex).campo1) = 0 Then
            tgrSalarioT.ColumnIndex = 1
            Exit Sub
        End If


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Validates tgrSalarioT like tgrSalarioC_CellValidate, except that only an empty code, not a
    ''' zero one, removes a row. Accepted values in columns 3 to 5 update Grava and the pending
    ''' flag.
    ''' </summary>
    Private Sub tgrSalarioT_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSalarioT.CellValidate

        'HELP 166
        'VALIDAÇÕES DAS CELULAS DO tgrGrid
        On Error GoTo TrataErro

        If Not supValidaCampo(tgrSalarioT) Then
            GoTo Fim
        End If

        Select Case col

            Case 1

                'valida cód da verba
                If locCampoSalarioT(Row).campo1 = Value Then
                    GoTo Fim
                End If

                ' An empty code removes a row above the trailing one. On the trailing row it falls
                ' through and is stored together with the default columns.
                If Value = "" Then
                    If Row < UBound(locCampoSalarioT) Then
                        Cancel = False
                        excluilinha(2)
                        GoTo Fim
                    End If

                Else

                    'verifica se a verba ja nao foi digitada
                    For x = 1 To UBound(locCampoSalarioT)
                        ' Duplicate check within tgrSalarioT, by numeric value. The edited row
                        ' itself is excluded.
                        If Val(locCampoSalarioT(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' A code already in another group triggers a warning naming that group but is
                    ' still accepted.
                    If VerificaVerbasInstaladas(Value, 2) Then
                        Select Case locVerbaJaInformada
                            Case 1
                                locMsg = "Salário de Contribuição"
                            Case 2
                                locMsg = "Salário Total"
                            Case 3
                                locMsg = "Contribuição do Ente"
                            Case 4
                                locMsg = "Contribuição do Servidor"
                            Case 5
                                locMsg = "Salário dos Servidores Ativos"
                        End Select

                        supSMsgBox("Verba já cadastrada em " & locMsg, vbExclamation)
                    End If


                    'valida descrição
                    locCampoSalarioT(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                    ' An empty description from Procuraverba means the code is unknown, so the
                    ' entry is rejected.
                    If locCampoSalarioT(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                End If

                ' Grava is re-evaluated, and Exclui is enabled only when the one-row probe finds
                ' data in the table.
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                glbSQL = "Select top 1 * from ActRppsVerbas"

                Call supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma)

                If Not glbSnapShot.EOF Then
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If


                ' The code is stored only after every check passed.
                locCampoSalarioT(Row).campo1 = Value

                locControleAbandona = True

                ' A new row gets +, M and F in whichever of columns 3 to 5 are blank.
                If Trim(locCampoSalarioT(Row).campo3) = "" Then

                    If Trim(locCampoSalarioT(Row).campo3) = "" Then
                        locCampoSalarioT(Row).campo3 = "+"
                    End If

                    If Trim(locCampoSalarioT(Row).campo4) = "" Then
                        locCampoSalarioT(Row).campo4 = "M"
                    End If

                    If Trim(locCampoSalarioT(Row).campo5) = "" Then
                        locCampoSalarioT(Row).campo5 = "F"
                    End If

                    tgrSalarioT.Refresh(0)
                    GoTo Fim
                End If

            ' The operation may stay empty only above the trailing row. Otherwise it must be + or
            ' -.
            Case 3

                'valida operação
                If Value = "" AndAlso Row < UBound(locCampoSalarioT) Then
                    Cancel = False
                    GoTo Fim

                Else
                    If Value = "-" Or Value = "+" Then
                        locCampoSalarioT(Row).campo3 = Value
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        locControleAbandona = True
                    Else
                        supSMsgBox("Operação inválida. Deve-se informar + ou -.", vbExclamation)
                        Cancel = True
                        GoTo Fim
                    End If

                End If

            Case 4


                ' Column 4 accepts only M or I.
                If Value = "M" Or Value = "I" Then
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = True
                    locCampoSalarioT(Row).campo4 = Value
                Else
                    supSMsgBox("Indicador Valor inválido. Deve-se informar Mensal ou Integral.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                End If

            Case 5

                ' Column 5 accepts only F or D.
                If Value = "F" Or Value = "D" Then
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = True
                    locCampoSalarioT(Row).campo5 = Value
                Else
                    supSMsgBox("Tipo de Cálculo inválido. Deve ser Folha ou 13º Salário.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                End If

        End Select

        tgrSalarioT.Refresh(0)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Maps columns 1 to 5 of tgrSalarioT to campo1 to campo5 of slot Row.
    ''' </summary>
    Private Sub tgrSalarioT_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSalarioT.Fetch

        On Error GoTo TrataErro

        If tgrSalarioT.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case col

            Case 1
                Value = locCampoSalarioT(Row).campo1

            Case 2
                Value = locCampoSalarioT(Row).campo2

            Case 3
                Value = locCampoSalarioT(Row).campo3

            Case 4
                Value = locCampoSalarioT(Row).campo4

            Case 5
                Value = locCampoSalarioT(Row).campo5

        End Select

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' An inserted row becomes a new empty slot at the end of locCampoSalarioT.
    ''' </summary>
    Private Sub tgrSalarioT_RowInsert(ByVal Row As Integer) Handles tgrSalarioT.RowInsert

        On Error GoTo TrataErro

        Call IncluiNovaLinha(2)


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Removal goes through excluilinha(2) on the grid's current row.
    ''' </summary>
    Private Sub tgrSalarioT_RowDelete(ByVal Row As Integer) Handles tgrSalarioT.RowDelete

        On Error GoTo TrataErro

        excluilinha(2)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Validates tgrSalarioC. An empty or zero code removes a row above the trailing one; on the
    ''' trailing row it falls through to the storing steps. Any other code must be unique in this
    ''' grid and known to Procuraverba. Columns 3 to 5 accept only + or -, M or I, and F or D, and
    ''' each accepted value updates Grava and locControleAbandona.
    ''' </summary>
    Private Sub tgrSalarioC_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSalarioC.CellValidate
        'HELP 166
        'VALIDAÇÕES DAS CELULAS DO tgrGrid
        On Error GoTo TrataErro

        If Not supValidaCampo(tgrSalarioC) Then
            GoTo Fim
        End If

        Select Case col

            Case 1

                'valida cód da verba
                If locCampoSalarioC(Row).campo1 = Value Then
                    GoTo Fim
                End If

                ' Val of non-numeric text is 0, so such a code is handled here like an empty one.
                If Value = "" Or Val(Value) = 0 Then
                    If Row < UBound(locCampoSalarioC) Then
                        Cancel = False
                        excluilinha(1)
                        GoTo Fim
                    End If

                Else

                    'verifica se a verba ja nao foi digitada
                    For x = 1 To UBound(locCampoSalarioC)
                        ' Duplicate check within tgrSalarioC, by numeric value. The edited row
                        ' itself is excluded.
                        If Val(locCampoSalarioC(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' A code already in another group only warns, naming that group.
                    If VerificaVerbasInstaladas(Value, 1) Then
                        Select Case locVerbaJaInformada
                            Case 1
                                locMsg = "Salário de Contribuição"
                            Case 2
                                locMsg = "Salário Total"
                            Case 3
                                locMsg = "Contribuição do Ente"
                            Case 4
                                locMsg = "Contribuição do Servidor"
                            Case 5
                                locMsg = "Salário dos Servidores Ativos"
                        End Select

                        supSMsgBox("Verba já cadastrada em " & locMsg, vbExclamation)
                    End If


                    'valida descrição
                    locCampoSalarioC(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                    ' An empty description means Procuraverba does not know the code, so the entry
                    ' is rejected.
                    If locCampoSalarioC(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                End If

                ' Grava is re-evaluated, and Exclui is enabled if ActRppsVerbas holds any row.
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                glbSQL = "Select top 1 * from ActRppsVerbas"

                Call supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma)

                If Not glbSnapShot.EOF Then
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If

                ' The code is stored only after every check passed.
                locCampoSalarioC(Row).campo1 = Value
                locControleAbandona = True

                ' A first-time row gets the defaults +, M and F where blank and is refreshed at
                ' once.
                If Trim(locCampoSalarioC(Row).campo3) = "" Then

                    If Trim(locCampoSalarioC(Row).campo3) = "" Then
                        locCampoSalarioC(Row).campo3 = "+"
                    End If

                    If Trim(locCampoSalarioC(Row).campo4) = "" Then
                        locCampoSalarioC(Row).campo4 = "M"
                    End If

                    If Trim(locCampoSalarioC(Row).campo5) = "" Then
                        locCampoSalarioC(Row).campo5 = "F"
                    End If

                    tgrSalarioC.Refresh(0)
                    GoTo Fim
                End If

            ' An empty operation passes unchanged only above the trailing row.
            Case 3

                'valida operação
                If Value = "" AndAlso Row < UBound(locCampoSalarioC) Then
                    Cancel = False
                    GoTo Fim
                Else
                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida. Deve-se informar + ou -.", vbExclamation)
                        Cancel = True
                        GoTo Fim

                    Else
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        locCampoSalarioC(Row).campo3 = Value
                        locControleAbandona = True
                    End If
                End If

            Case 4

                If Value <> "M" And Value <> "I" Then
                    supSMsgBox("Indicador Valor inválido. Deve-se informar Mensal ou Integral.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = True
                    locCampoSalarioC(Row).campo4 = Value
                End If

            Case 5

                ' Anything other than F or D is rejected.
                If Value <> "F" And Value <> "D" Then
                    supSMsgBox("Tipo de Cálculo inválido. Deve ser Folha ou 13º Salário.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = True
                    locCampoSalarioC(Row).campo5 = Value
                End If

        End Select

        ' The refresh shows values stored by columns 1, 3, 4 and 5.
        tgrSalarioC.Refresh(0)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Verba lookup for column 1 of tgrContribuicaoE, following the same steps as
    ''' tgrContribuicaoS_ButtonClick.
    ''' </summary>
    Private Sub tgrContribuicaoE_ButtonClick() Handles tgrContribuicaoE.ButtonClick

        On Error GoTo TrataErro

        If tgrContribuicaoE.ColumnIndex <> 1 Then
            Exit Sub
        End If

        'Carrega tela tela
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            supTGItemSelect(tgrContribuicaoE)
            Call SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub


    ''' <summary>
    ''' Verba lookup for column 1 of tgrSalarioT.
    ''' </summary>
    Private Sub tgrSalarioT_ButtonClick() Handles tgrSalarioT.ButtonClick

        On Error GoTo TrataErro

        If tgrSalarioT.ColumnIndex <> 1 Then
            Exit Sub
        End If

        'Carrega tela tela
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            supTGItemSelect(tgrSalarioT)
            Call SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub
    ''' <summary>
    ''' Column guard for tgrSalServA: column 2 and rows without a code return the cursor to column
    ''' 1.
    ''' </summary>
    Private Sub tgrSalServA_Click() Handles tgrSalServA.Click

        On Error GoTo TrataErro

        If tgrSalServA.ColumnIndex = 2 Then
            tgrSalServA.ColumnIndex = 1
            Exit Sub
        End If

        If locCampoSalServA(tgrSalServA.RowIndex).campo1 = "" Or _
               Val(locCampoSalServA(tgrSalServA.RowIndex).campo1) = 0 Then
            tgrSalServA.ColumnIndex = 1
            Exit Sub
        End If


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub

    ''' <summary>
    ''' Verba lookup for column 1 of tgrSalServA.
    ''' </summary>
    Private Sub tgrSalServA_ButtonClick() Handles tgrSalServA.ButtonClick

        On Error GoTo TrataErro

        If tgrSalServA.ColumnIndex <> 1 Then
            Exit Sub
        End If


        'Carrega tela tela
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            supTGItemSelect(tgrSalServA)
            Call SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub
    ''' <summary>
    ''' Removal goes through excluilinha(5) on the grid's current row.
    ''' </summary>
    Private Sub tgrSalServA_RowDelete(ByVal Row As Integer) Handles tgrSalServA.RowDelete


        On Error GoTo TrataErro

        excluilinha(5)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

    ''' <summary>
    ''' Maps columns 1 to 5 of tgrSalServA to campo1 to campo5 of slot Row.
    ''' </summary>
    Private Sub tgrSalServA_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSalServA.Fetch

        On Error GoTo TrataErro

        If tgrSalServA.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case col

            Case 1
                Value = locCampoSalServA(Row).campo1

            Case 2
                Value = locCampoSalServA(Row).campo2

            Case 3
                Value = locCampoSalServA(Row).campo3

            Case 4
                Value = locCampoSalServA(Row).campo4

            Case 5
                Value = locCampoSalServA(Row).campo5

        End Select

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:

    End Sub
    ''' <summary>
    ''' An inserted row becomes a new empty slot at the end of locCampoSalServA.
    ''' </summary>
    Private Sub tgrSalServA_RowInsert(ByVal Row As Integer) Handles tgrSalServA.RowInsert

        On Error GoTo TrataErro


        Call IncluiNovaLinha(5)


        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub
    ''' <summary>
    ''' Validates tgrSalServA, the cdTipo 5 grid, in the same way as tgrSalarioT_CellValidate: only
    ''' an empty code removes a row, and columns 3 to 5 update Grava and the pending flag.
    ''' </summary>
    Private Sub tgrSalServA_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSalServA.CellValidate
        'HELP 166
        'VALIDAÇÕES DAS CELULAS DO tgrGrid
        On Error GoTo TrataErro

        If Not supValidaCampo(tgrSalServA) Then
            GoTo Fim
        End If

        Select Case col

            Case 1

                'valida cód da verba
                If locCampoSalServA(Row).campo1 = Value Then
                    GoTo Fim
                End If

                ' An empty code removes a row above the trailing one. On the trailing row it falls
                ' through and is stored with the default columns.
                If Value = "" Then
                    If Row < UBound(locCampoSalServA) Then
                        Cancel = False
                        excluilinha(5)
                        GoTo Fim
                    End If

                Else

                    'verifica se a verba ja nao foi digitada
                    For x = 1 To UBound(locCampoSalServA)
                        ' Duplicate check within tgrSalServA by numeric value, ignoring the edited
                        ' row.
                        If Val(locCampoSalServA(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    ' A code already used in another group warns but is accepted.
                    If VerificaVerbasInstaladas(Value, 5) Then
                        Select Case locVerbaJaInformada
                            Case 1
                                locMsg = "Salário de Contribuição"
                            Case 2
                                locMsg = "Salário Total"
                            Case 3
                                locMsg = "Contribuição do Ente"
                            Case 4
                                locMsg = "Contribuição do Servidor"
                            Case 5
                                locMsg = "Salário dos Servidores Ativos"
                        End Select

                        supSMsgBox("Verba já cadastrada em " & locMsg, vbExclamation)
                    End If

                    'valida descrição
                    locCampoSalServA(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                    ' The entry is rejected when Procuraverba gives no description.
                    If locCampoSalServA(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                End If

                ' Grava is re-evaluated, and Exclui is enabled only if the one-row probe finds
                ' data.
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                glbSQL = "Select top 1 * from ActRppsVerbas"

                Call supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbDatabaseLeTipoSnapShot, glbPlataforma)

                If Not glbSnapShot.EOF Then
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If


                ' The code is stored after all checks passed.
                locCampoSalServA(Row).campo1 = Value

                locControleAbandona = True

                ' A new row gets +, M and F where blank, then an immediate refresh.
                If Trim(locCampoSalServA(Row).campo3) = "" Then

                    If Trim(locCampoSalServA(Row).campo3) = "" Then
                        locCampoSalServA(Row).campo3 = "+"
                    End If

                    If Trim(locCampoSalServA(Row).campo4) = "" Then
                        locCampoSalServA(Row).campo4 = "M"
                    End If

                    If Trim(locCampoSalServA(Row).campo5) = "" Then
                        locCampoSalServA(Row).campo5 = "F"
                    End If

                    tgrSalServA.Refresh(0)
                    GoTo Fim
                End If

            ' The operation may stay empty only above the trailing row; otherwise only + or - is
            ' accepted.
            Case 3

                'valida operação
                If Value = "" AndAlso Row < UBound(locCampoSalServA) Then
                    Cancel = False
                    GoTo Fim

                Else
                    If Value = "-" Or Value = "+" Then
                        locCampoSalServA(Row).campo3 = Value
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        locControleAbandona = True
                    Else
                        supSMsgBox("Operação inválida. Deve-se informar + ou -.", vbExclamation)
                        Cancel = True
                        GoTo Fim
                    End If

                End If

            ' Column 4 accepts only M or I.
            Case 4

                If Value = "M" Or Value = "I" Then

                    locCampoSalServA(Row).campo4 = Value
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = True

                Else
                    supSMsgBox("Indicador Valor inválido. Deve-se informar Mensal ou Integral.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                End If

            ' Column 5 accepts only F or D.
            Case 5

                If Value = "F" Or Value = "D" Then
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = True
                    locCampoSalServA(Row).campo5 = Value
                Else
                    supSMsgBox("Tipo de Cálculo inválido. Deve ser Folha ou 13º Salário.", vbExclamation)
                    Cancel = True
                    GoTo Fim
                End If

        End Select

        ' The refresh shows the value just stored.
        tgrSalServA.Refresh(0)

        GoTo Fim

TrataErro:
        supTrataErro(Err, Nothing)

Fim:
    End Sub

End Class
