' Edits one stored set of SIACE cargo codes: a Prefeito cargo, a Vice cargo, and two lists of
' cargo codes kept in SIACECargosSecretarios and SIACECargosOutrosAgentes. Leitura loads the
' single SIACECargos row and both lists into the 1-based arrays locCargosSec and locCargosOut. The
' grids tgrSec and tgrOut show these arrays through their Fetch handlers and change them through
' CellValidate, RowInsert, RowDelete and KeyDown. Each array keeps a blank entry row at its end,
' and grid row N maps to array index N, so grid Rows must always match the array's upper bound.
' Saving empties and refills all three tables in one transaction and then reloads the form;
' deleting empties all three tables.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary

Public Class clrSIACECargos
    Inherits SUControlador

    ''' <summary>
    ''' Masked input for the Prefeito cargo code; its Description shows the cargo name looked up in
    ''' CARGO.
    ''' </summary>
    Public WithEvents mskcdCargoPrefeito As ISUMask
    ''' <summary>
    ''' Button bar whose "Grava", "Exclui" and "Limpa" buttons are reached by key throughout this
    ''' class.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdCargoVice As ISUMask
    ''' <summary>
    ''' Virtual grid over locCargosSec: its Fetch handler reads every cell from the array, so Rows
    ''' is reset each time the array is resized.
    ''' </summary>
    Public WithEvents tgrSec As ISUGrid
    ''' <summary>
    ''' Virtual grid over locCargosOut, kept in step with that array the same way as tgrSec.
    ''' </summary>
    Public WithEvents tgrOut As ISUGrid

    ''' <summary>
    ''' Set to True in Form_Load and cleared on the first Paint so that paint's form clear runs only
    ''' once; as a Short, True is held as -1.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Loop index shared by both CellValidate handlers for their duplicate scans.
    ''' </summary>
    Dim x As Short
    ''' <summary>
    ''' Recordset reused by Leitura for each of its three queries; each one is closed before the
    ''' next query opens it again.
    ''' </summary>
    Dim snpWk As DAORecordset

    ''' <summary>
    ''' Entries behind tgrSec with index 0 unused; campo1 holds the cargo code as text and campo2
    ''' its description, and the last entry is the blank row where a new code is typed.
    ''' </summary>
    Dim locCargosSec() As typQualquer
    Dim locCargosOut() As typQualquer

    ''' <summary>
    ''' Any edit of the Prefeito code makes saving available.
    ''' </summary>
    Public Sub mskcdCargoPrefeito_Change()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the CARGO lookup dialog; supConsultaTabela reads its title, columns, widths, SQL and
    ''' return field from these globals, so all must be set before the call.
    ''' </summary>
    Public Sub mskcdCargoPrefeito_ButtonClick()
        Try
            DoEvents6()

            glbTituloConsulta = "Cargo"
            glbNomeTabela = "Cargo"
            glbCampo = "@[CdCargo][DsCargo][dtDesativacao]"
            glbNomeColunas = "[Código][Descrição][Data Desativação]"
            glbTamanhoColunas = "7 30 16"
            glbRetorno = "cdCargo"

            glbSQL = "Select CdCargo, DsCargo, dtDesativacao from CARGO"
            ' Platform 1 passes the DAO database name with a blank connect string; any other value
            ' passes the ODBC connect string with a blank database name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' After a pick, a TAB moves focus off the field so its Leave handler validates the
            ' code and fills its description; glbItemSelect is reset so a later lookup does not
            ' see this pick.
            If glbItemSelect <> "" Then
                Call modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same CARGO lookup as for the Prefeito field, feeding the Vice field.
    ''' </summary>
    Public Sub mskcdCargoVice_ButtonClick()
        Try
            DoEvents6()

            glbTituloConsulta = "Cargo"
            glbNomeTabela = "Cargo"
            glbCampo = "@[CdCargo][DsCargo][dtDesativacao]"
            glbNomeColunas = "[Código][Descrição][Data Desativação]"
            glbTamanhoColunas = "7 30 16"
            glbRetorno = "cdCargo"

            glbSQL = "Select CdCargo, DsCargo, dtDesativacao from CARGO "
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Call modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the Prefeito code when focus leaves: an unknown code clears the description, warns
    ''' and returns focus to the field. Grava is enabled afterward for both a known and an unknown
    ''' code.
    ''' </summary>
    Public Sub mskcdCargoPrefeito_Leave()
        Dim locdsCargo As String = ""
        Try
            If Not supValidaCampo(mskcdCargoPrefeito) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdCargoPrefeito) Then
                Exit Sub
            End If

            If mskcdCargoPrefeito.Text = "" Then
                Exit Sub
            End If

            ' BuscaDescricao returns dsCargo for the CARGO row whose cdCargo equals the typed
            ' text; an empty result is taken as an unregistered code.
            locdsCargo = BuscaDescricao("CARGO", mskcdCargoPrefeito.Text, "cdCargo", "dsCargo", "")
            If locdsCargo <> "" Then
                mskcdCargoPrefeito.Description = locdsCargo
            Else
                mskcdCargoPrefeito.Description = ""
                Call supSMsgBox("Cargo não Cadastrado!", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskcdCargoPrefeito)
            End If

            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same check as the Prefeito field, but this handler leaves the Grava button state as it was.
    ''' </summary>
    Public Sub mskcdCargoVice_Leave()
        Dim locdsCargo As String = ""
        Try
            If Not supValidaCampo(mskcdCargoVice) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdCargoVice) Then
                Exit Sub
            End If

            locdsCargo = BuscaDescricao("CARGO", mskcdCargoVice.Text, "cdCargo", "dsCargo", "")

            If mskcdCargoVice.Text = "" Then
                Exit Sub
            End If

            If locdsCargo <> "" Then
                mskcdCargoVice.Description = locdsCargo
            Else
                mskcdCargoVice.Description = ""
                Call supSMsgBox("Cargo não Cadastrado!", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskcdCargoVice)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the whole configuration after a Yes on the confirmation; on No nothing happens.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        If supFMsgBox("Confirma a exclusão?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
            On Error GoTo trata_erro

            ' Without the "Exclui" authorization for this menu, the pointer is reset and nothing
            ' is deleted.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The three deletes share one transaction, so on a failed statement the rollback keeps
            ' all three tables as they were.
            Call supBeginTrans()

            ' Começa a Gravação
            glbSQL = "DELETE FROM SIACECargos"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
                Call supRollback()
                GoTo trata_erro
            End If

            glbSQL = "DELETE FROM SIACECargosSecretarios"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
                Call supRollback()
                GoTo trata_erro
            End If

            glbSQL = "DELETE FROM SIACECargosOutrosAgentes"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
                Call supRollback()
                GoTo trata_erro
            End If

            Call supCommitTrans()

            ' Fim da Gravação

            Call supLimpaForm(Me.Form)
            Exit Sub
' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 falls
' through to clear the form, any other value leaves without clearing.
trata_erro:
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            Call supLimpaForm(Me.Form)

        End If
    End Sub
    ''' <summary>
    ''' Saves the form after checks that both cargo fields are filled and each grid holds at least
    ''' one code.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locI As Short

        If Not supPermiteGravacao(Me.Form, False, True) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdCargoPrefeito) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdCargoVice) Then
            Exit Sub
        End If

        ' Rows = 1 with a blank first entry means the grid holds only its blank entry row, so no
        ' secretary cargo was given.
        If tgrSec.Rows = 1 And Trim(locCargosSec(1).campo1) = "" Then
            Call supSMsgBox("Informe pelo menos um cargo!", vbExclamation + vbOKOnly)
            Call supVoltaCampo(tgrSec)
            Exit Sub
        End If

        If tgrOut.Rows = 1 And Trim(locCargosOut(1).campo1) = "" Then
            Call supSMsgBox("Informe pelo menos um cargo!", vbExclamation + vbOKOnly)
            Call supVoltaCampo(tgrOut)
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        On Error GoTo trata_erro

        ' Without the "Grava" authorization the pointer is reset and nothing is written.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Começa a Gravação
        Call supBeginTrans()

        ' Saving replaces table contents: each table is emptied and then filled from the form, so
        ' rows removed on screen also leave the database.
        glbSQL = "DELETE FROM SIACECargos "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        glbSQL = "INSERT INTO SIACECargos (cdCargoPrefeito, cdCargoVicePrefeito) VALUES ("
        ' Codes pass through Val and CLng before being joined into the SQL, so "012" is written as
        ' 12 and text with no leading digits is written as 0.
        glbSQL = glbSQL & CLng(Val(mskcdCargoPrefeito.Text)) & ", " & CLng(Val(mskcdCargoVice.Text)) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
            Call supRollback()
            GoTo fim
        End If

        glbSQL = "DELETE FROM SIACECargosSecretarios "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Walks entries 1 through the upper bound; blank entries, including the trailing entry
        ' row, are skipped, so two codes plus the entry row give two inserts.
        For locI = 1 To UBound6(locCargosSec, 1)
            If Trim(locCargosSec(locI).campo1) <> "" Then
                glbSQL = "INSERT INTO SIACECargosSecretarios (cdCargoSecretario) VALUES ("
                glbSQL = glbSQL & CLng(Val(locCargosSec(locI).campo1)) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
                    Call supRollback()
                    GoTo fim
                End If
            End If
        Next locI

        glbSQL = "DELETE FROM SIACECargosOutrosAgentes "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        For locI = 1 To UBound6(locCargosOut, 1)
            If Trim(locCargosOut(locI).campo1) <> "" Then
                glbSQL = "INSERT INTO SIACECargosOutrosAgentes (cdCargoOutros) VALUES ("
                glbSQL = glbSQL & CLng(Val(locCargosOut(locI).campo1)) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeUpdate, glbPlataforma) Then
                    Call supRollback()
                    GoTo fim
                End If
            End If
        Next locI

        Call supCommitTrans()

        'Fim da Gravação
fim:
        ' Reached after the commit and also after a rollback; both paths clear and reload from the
        ' database, so the screen shows what is actually stored.
        Call supLimpaForm(Me.Form)
        Leitura()
        Exit Sub
trata_erro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' Same outcome rules as in the delete handler: 1 retries, 2 clears the form, anything else
        ' leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        Call supLimpaForm(Me.Form)
    End Sub
    ''' <summary>
    ''' Reloads through Limpa_form and puts focus back on the Prefeito field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            Call supVoltaCampo(mskcdCargoPrefeito)
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies default form properties, arms the first-paint flag and loads the stored data.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)
            locPrimeiraVez = True
            Call Limpa_form()
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Paint fires on every repaint; the flag limits the form clear to the first one.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                Call supLimpaForm(Me.Form)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the stored configuration into both masks and both grid arrays, then sets the button
    ''' states.
    ''' </summary>
    Private Sub Leitura()

        ' This permission-based value is later forced to False at the end, so after loading,
        ' saving is reached only through an edit handler.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        tgrSec.Clear()
        tgrOut.Clear()

        ' ReDim to 0 drops every entry; index 0 stays unused so grid row N reads entry N.
        ReDim locCargosSec(0)
        ReDim locCargosOut(0)

        glbSQL = "SELECT * FROM SIACECargos "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Only the first SIACECargos row is read; with no row, the masks keep whatever text they
        ' already had.
        If Not snpWk.EOF Then
            mskcdCargoPrefeito.Text = snpWk("cdCargoPrefeito").Value
            mskcdCargoVice.Text = snpWk("cdCargoVicePrefeito").Value

            If Not mskcdCargoPrefeito.Text = "" Then
                mskcdCargoPrefeito.Description = BuscaDescricao("CARGO", mskcdCargoPrefeito.Text, "cdCargo", "dsCargo", "")
            End If

            If Not mskcdCargoVice.Text = "" Then
                mskcdCargoVice.Description = BuscaDescricao("CARGO", mskcdCargoVice.Text, "cdCargo", "dsCargo", "")
            End If
        End If

        snpWk.Close()

        ' The join with CARGO means a stored secretary code with no matching CARGO row is not
        ' loaded, and the next save will not write it back.
        glbSQL = "SELECT CS.cdCargoSecretario, CG.DsCargo " & _
                 "FROM SIACECargosSecretarios CS, CARGO CG WHERE CG.CdCargo = CS.cdCargoSecretario"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpWk.EOF Then
            Do Until snpWk.EOF
                ' Each record grows the array by one and fills the new last index; two records
                ' give indexes 1 and 2 and a grid of 2 rows.
                ReDim Preserve locCargosSec(UBound6(locCargosSec, 1) + 1)
                locCargosSec(UBound6(locCargosSec, 1)).campo1 = snpWk("cdCargoSecretario").Value
                locCargosSec(UBound6(locCargosSec, 1)).campo2 = snpWk("dsCargo").Value

                tgrSec.Rows = UBound6(locCargosSec, 1)
                tgrSec.RowIndex = UBound6(locCargosSec, 1)
                snpWk.MoveNext()
            Loop
        End If

        ' Appends the blank entry row; with two records the grid ends with 3 rows, row 3 empty.
        Call InsereNovaLinhaSec()
        tgrSec.Refresh(0)
        Call supTGPosicionaUltimaLinha(tgrSec)
        snpWk.Close()

        ' Same loading pattern as the secretary list, including the join with CARGO.
        glbSQL = "SELECT CS.cdCargoOutros, CG.DsCargo " & _
                 "FROM SIACECargosOutrosAgentes CS, CARGO CG WHERE CG.CdCargo = CS.cdCargoOutros"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpWk.EOF Then
            Do Until snpWk.EOF
                ReDim Preserve locCargosOut(UBound6(locCargosOut, 1) + 1)
                locCargosOut(UBound6(locCargosOut, 1)).campo1 = snpWk("cdCargoOutros").Value
                locCargosOut(UBound6(locCargosOut, 1)).campo2 = snpWk("dsCargo").Value

                tgrOut.Rows = UBound6(locCargosOut, 1)
                tgrOut.RowIndex = UBound6(locCargosOut, 1)
                snpWk.MoveNext()
            Loop
        End If

        Call InsereNovaLinhaOut()
        tgrOut.Refresh(0)
        Call supTGPosicionaUltimaLinha(tgrOut)
        snpWk.Close()

        ' Exclui follows the delete permission, while Grava is disabled until something is edited.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = False
        DoEvents6()
    End Sub
    ''' <summary>
    ''' Resets both masks and reloads everything from the database through Leitura.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdCargoPrefeito.Clear()
            mskcdCargoPrefeito.Description = ""

            mskcdCargoVice.Clear()
            mskcdCargoVice.Description = ""

            ' Leitura, called next, overrides these two buttons at its end.
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True

            Call Leitura()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one blank entry at the end of the array, whatever grid row is current, and resizes
    ''' the grid to match.
    ''' </summary>
    Private Sub InsereNovaLinhaSec()

        ReDim Preserve locCargosSec(UBound6(locCargosSec, 1) + 1)

        tgrSec.Rows = UBound6(locCargosSec, 1)
        tgrSec.Refresh(0)


    End Sub
    Private Sub InsereNovaLinhaOut()

        ReDim Preserve locCargosOut(UBound6(locCargosOut, 1) + 1)

        tgrOut.Rows = UBound6(locCargosOut, 1)
        tgrOut.Refresh(0)

    End Sub
    ''' <summary>
    ''' The Row argument is not used; ExcluiLinhaOut removes the grid's current RowIndex.
    ''' </summary>
    Public Sub tgrOut_RowDelete(ByVal Row As Integer)

        On Error GoTo trata_erro

        Call ExcluiLinhaOut()

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' The grid calls this once per visible cell: column 1 gets the code, column 2 the description,
    ''' and other columns leave Value unchanged.
    ''' </summary>
    Public Sub tgrOut_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        On Error GoTo trata_erro

        Select Case col

            Case 1
                Value = Trim(locCargosOut(Row).campo1)

            Case 2
                Value = Trim(locCargosOut(Row).campo2)
        End Select

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Public Sub tgrOut_RowInsert(ByVal Row As Integer)
        On Error GoTo trata_erro

        Call InsereNovaLinhaOut()

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' supTGKeyDown turns the key into an action code: 800 goes to Limpa, 900 moves to the Prefeito
    ''' field, 1000 appends a row, 1100 removes the current row, 1200 opens the lookup; other
    ''' results do nothing.
    ''' </summary>
    Public Sub tgrOut_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo trata_erro

        Dim locKeyDown As Short

        locKeyDown = supTGKeyDown(tgrOut, KeyCode, Shift)
        Select Case locKeyDown
            Case 800
                Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900
                Call supVoltaCampo(mskcdCargoPrefeito)
            Case 1000
                Call InsereNovaLinhaOut()
            Case 1100
                Call ExcluiLinhaOut()

                'Pesquisas
            Case 1200
                Call tgrOut_ButtonClick()
        End Select

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' The "at least one cargo" warning is skipped while focus is going to tgrSec, so the user can
    ''' move between the grids without the message.
    ''' </summary>
    Public Sub tgrOut_Leave()
        On Error GoTo trata_erro

        If Not supValidaCampo(tgrOut) Then
            Exit Sub
        End If

        If tgrOut.Rows = 1 And Trim(locCargosOut(1).campo1) = "" And Not Me.Form.ActiveControl6 Is tgrSec Then
            Call supSMsgBox("Informe pelo menos um cargo!", vbExclamation + vbOKOnly)
            Call supVoltaCampo(tgrOut)
        End If

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Checks a changed cell in column 1 before it is stored in locCargosOut; Cancel = True rejects
    ''' the edit.
    ''' </summary>
    Public Sub tgrOut_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo trata_erro

        If Not supValidaCampo(tgrOut) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' Re-entering the same text is accepted without any lookup.
                If locCargosOut(Row).campo1 = Value Then
                    Exit Sub
                End If

                ' Clearing a code in any row but the last removes that row; in the last row, the
                ' blank entry row, the empty value is stored so that row stays.
                If Value = "" Then
                    If Row < UBound6(locCargosOut, 1) Then
                        Cancel = False
                        Call ExcluiLinhaOut()
                        Exit Sub

                    End If
                Else
                    ' Duplicates are compared numerically with Val, so "7" and "07" count as the
                    ' same code; the row being edited is excluded.
                    For x = 1 To UBound6(locCargosOut, 1)
                        If (Val(locCargosOut(x).campo1) = Val(Value)) And (x <> Row) Then
                            Call supSMsgBox("Cargo já informado!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x

                    ' The code must exist in CARGO; its description is stored in campo2 for the
                    ' grid's second column.
                    locCargosOut(Row).campo2 = BuscaDescricao("Cargo", Value, "cdCargo", "dsCargo", "")
                    If locCargosOut(Row).campo2 = "" Then
                        Call supSMsgBox("Cargo não Cadastrado!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub

                    End If
                End If

                ' The code is stored only after passing the duplicate and existence checks.
                locCargosOut(Row).campo1 = Value
        End Select
        tgrOut.Refresh(0)
        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Only column 1 has a lookup; a click in any other column does nothing.
    ''' </summary>
    Public Sub tgrSec_ButtonClick()
        Try
            Select Case tgrSec.ColumnIndex

                Case 1
                    glbTituloConsulta = "Cargo"
                    glbNomeTabela = "Cargo"
                    glbCampo = "@[CdCargo][DsCargo][dtDesativacao]"
                    glbNomeColunas = "[Código][Descrição][Data Desativação]"
                    glbTamanhoColunas = "7 30 16"
                    glbRetorno = "cdCargo"

                    glbSQL = "Select CdCargo, DsCargo, dtDesativacao from CARGO "
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If

                Case Else

                    Exit Sub
            End Select

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The pick is handed to the grid through supTGItemSelect, then TAB moves on and
                ' the pick is reset.
                Call supTGItemSelect(tgrSec)
                Call modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrOut_ButtonClick()
        Try
            Select Case tgrOut.ColumnIndex

                Case 1
                    glbTituloConsulta = "Cargo"
                    glbNomeTabela = "Cargo"
                    glbCampo = "@[CdCargo][DsCargo][dtDesativacao]"
                    glbNomeColunas = "[Código][Descrição][Data Desativação]"
                    glbTamanhoColunas = "7 30 16"
                    glbRetorno = "cdCargo"

                    glbSQL = "Select CdCargo, DsCargo, dtDesativacao from CARGO "
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If

                Case Else

                    Exit Sub
            End Select

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Same handling as the secretary grid's lookup.
                Call supTGItemSelect(tgrOut)
                Call modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The Row argument is not used; ExcluiLinhaSec removes the grid's current RowIndex.
    ''' </summary>
    Public Sub tgrSec_RowDelete(ByVal Row As Integer)

        On Error GoTo trata_erro

        Call ExcluiLinhaSec()

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Warns and keeps focus here while the grid holds only its blank entry row.
    ''' </summary>
    Public Sub tgrSec_Leave()
        On Error GoTo trata_erro

        If Not supValidaCampo(tgrSec) Then
            Exit Sub
        End If

        If tgrSec.Rows = 1 And Trim(locCargosSec(1).campo1) = "" Then
            Call supSMsgBox("Informe pelo menos um cargo!", vbExclamation + vbOKOnly)
            Call supVoltaCampo(tgrSec)
        End If

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Same rules as tgrOut_CellValidate, applied to locCargosSec.
    ''' </summary>
    Public Sub tgrSec_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo trata_erro

        If Not supValidaCampo(tgrSec) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                If locCargosSec(Row).campo1 = Value Then
                    Exit Sub
                End If

                ' Clearing a row other than the blank last one removes it; the last row keeps its
                ' empty value.
                If Value = "" Then
                    If Row < UBound6(locCargosSec, 1) Then
                        Cancel = False
                        Call ExcluiLinhaSec()
                        Exit Sub

                    End If
                Else
                    ' Numeric duplicate scan over every entry except the one being edited.
                    For x = 1 To UBound6(locCargosSec, 1)
                        If (Val(locCargosSec(x).campo1) = Val(Value)) And (x <> Row) Then
                            Call supSMsgBox("Cargo já informado!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x

                    locCargosSec(Row).campo2 = BuscaDescricao("Cargo", Value, "cdCargo", "dsCargo", "")
                    If locCargosSec(Row).campo2 = "" Then
                        Call supSMsgBox("Cargo não Cadastrado!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub

                    End If
                End If

                locCargosSec(Row).campo1 = Value
        End Select
        tgrSec.Refresh(0)
        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Supplies each cell of tgrSec from locCargosSec: code in column 1, description in column 2.
    ''' </summary>
    Public Sub tgrSec_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        On Error GoTo trata_erro

        Select Case col

            Case 1
                Value = Trim(locCargosSec(Row).campo1)

            Case 2
                Value = Trim(locCargosSec(Row).campo2)
        End Select

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Any grid insert appends a blank entry at the end instead of at Row.
    ''' </summary>
    Public Sub tgrSec_RowInsert(ByVal Row As Integer)
        On Error GoTo trata_erro

        Call InsereNovaLinhaSec()

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Same action codes as tgrOut_KeyDown, except 900 moves focus to tgrOut.
    ''' </summary>
    Public Sub tgrSec_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo trata_erro

        Dim locKeyDown As Short

        locKeyDown = supTGKeyDown(tgrSec, KeyCode, Shift)
        Select Case locKeyDown
            Case 800
                Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900
                Call supVoltaCampo(tgrOut)
            Case 1000
                Call InsereNovaLinhaSec()
            Case 1100
                Call ExcluiLinhaSec()

                'Pesquisas
            Case 1200
                Call tgrSec_ButtonClick()
        End Select

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Shifts later entries up over the current row and shrinks the array by one. With entries 1 to
    ''' 4 and row 2 current, entries 3 and 4 move to 2 and 3, the array ends at 3 and Rows becomes
    ''' 3.
    ''' </summary>
    Private Sub ExcluiLinhaSec()
        Dim locI As Short
        If tgrSec.RowIndex > 0 Then
            For locI = tgrSec.RowIndex + 1 To tgrSec.Rows
                locCargosSec(locI - 1).campo1 = locCargosSec(locI).campo1
                locCargosSec(locI - 1).campo2 = locCargosSec(locI).campo2
            Next locI
            ReDim Preserve locCargosSec(UBound6(locCargosSec, 1) - 1)
            ' Removing the only entry leaves an upper bound of 0, so a new blank entry row is
            ' added and the grid keeps one row.
            If UBound6(locCargosSec, 1) = 0 Then
                Call InsereNovaLinhaSec()
                Exit Sub
            End If
            tgrSec.Rows = UBound6(locCargosSec, 1)
            tgrSec.Refresh(0)
        End If
    End Sub
    ''' <summary>
    ''' Same removal as ExcluiLinhaSec, applied to locCargosOut and tgrOut.
    ''' </summary>
    Private Sub ExcluiLinhaOut()
        Dim locI As Short
        If tgrOut.RowIndex > 0 Then
            For locI = tgrOut.RowIndex + 1 To tgrOut.Rows
                locCargosOut(locI - 1).campo1 = locCargosOut(locI).campo1
                locCargosOut(locI - 1).campo2 = locCargosOut(locI).campo2
            Next locI
            ReDim Preserve locCargosOut(UBound6(locCargosOut, 1) - 1)
            ' An empty array gets a new blank entry row so tgrOut still shows one row.
            If UBound6(locCargosOut, 1) = 0 Then
                Call InsereNovaLinhaOut()
                Exit Sub
            End If
            tgrOut.Rows = UBound6(locCargosOut, 1)
            tgrOut.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador; the handlers here reach it through Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
