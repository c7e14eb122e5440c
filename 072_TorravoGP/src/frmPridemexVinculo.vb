' Edits PRIDEMEXVinculo one row at a time. A row can be loaded from the typed code, from the
' lookup grid, or from the first, previous, next and last buttons. Each route leaves the row in
' snpWk, and TestaLido then copies it into mskcd and txtDs. Save and delete run inside
' supBeginTrans/supCommitTrans and then clear the form. Clearing proposes the next code as the
' table maximum plus one. All SQL is built in the shared glbSQL and run through
' supCreateRecordset, so every query overwrites the text of the one before it.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Maintenance form for PRIDEMEXVinculo, which holds the fields cdVinculo and dsVinculo. Navigation
''' follows code order, and a save inserts or updates by code.
''' </summary>
Friend Class frmPridemexVinculo
    Inherits frmBase

    ''' <summary>
    ''' Set to True (-1) in Form_Load so the first Form_Paint clears the form once and then sets it
    ''' to 0.
    ''' </summary>
    Private LocPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido sets this to True (-1) when a row has been copied into the fields. Leitura, the
    ''' navigation handlers and mskcd_Leave reset it to 0.
    ''' </summary>
    Private locTopicoExiste As Short
    Private x As Short
    ''' <summary>
    ''' Holds the row being shown: a clone of glbSnapShot after navigation, or the recordset Leitura
    ''' opens directly. It is closed by each caller once TestaLido has read it.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Moves to the nearest lower code, returning the largest code below the one in mskcd.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Try
            ' A click is acted on only while this button holds focus. Otherwise the button is
            ' re-enabled and nothing is loaded.
            If GetFocus <> cmdAnterior.hWnd Then
                cmdAnterior.Enabled = True
                Exit Sub
            End If
            ' Disabled while the query runs so a second click cannot start another load. Every
            ' path that reaches the end or the empty result enables it again.
            cmdAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Val of an empty code is 0. Example: with codes 3, 5 and 9 and 9 shown, the subquery
            ' gives 5 and row 5 loads. With 3 shown, the subquery finds nothing, and the EOF
            ' branch below is taken.
            glbSQL = "SELECT * FROM PRIDEMEXVinculo WHERE cdVinculo in" & " (SELECT max(cdVinculo) FROM PRIDEMEXVinculo WHERE cdVinculo < " & Val(mskcd.Text) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No lower code exists. Focus goes back to the code field if it is still editable,
            ' otherwise to the description, and the shown row is left unchanged.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            ' The result is cloned before glbSnapShot is closed, because TestaLido reads from
            ' snpWk and not from the shared recordset.
            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()

            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))

            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            ' Once a row is shown the code is locked, so a save updates this row instead of
            ' changing its key.
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True

            snpWk.Close()
            locTopicoExiste = 0
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub

    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        ' Width of the description column in the lookup grid, paired with width 7 for the code
        ' column in glbTamanhoColunas.
        Const COLUNA_DESCRICAO As Short = 120
        Try
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The lookup grid is driven entirely by these globals, which supConsultaTabela reads.
            ' They must all be set before that call.
            glbTituloConsulta = "Situação"
            glbNomeTabela = "PRIDEMEXVinculo"
            glbCampo = "[cdVinculo]" & "[dsVinculo]"
            glbTamanhoColunas = "7 " & CStr(COLUNA_DESCRICAO)
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVinculo"
            glbSQL = "SELECT * FROM PRIDEMEXVinculo"
            glbSQL = glbSQL & " ORDER BY cdVinculo"

            ' Platform 1 passes the database by name with an empty connect string. Any other value
            ' passes the ODBC connect string and an empty database name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means a row was picked. Its code is placed in mskcd, and
            ' Leitura loads it exactly as if it had been typed.
            If glbItemSelect <> "" Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim LocMensagem As String

        LocMensagem = ""

        ' For a code of 0 or less, or a non-numeric one that Val turns into 0, the confirmation
        ' text stays empty.
        If Val(mskcd.Text) > 0 Then LocMensagem = "M0002 - Confirma a exclusão?"
        ' Deletion is refused while PRIDEMEX2Vinculo has a row whose cdVinculoPridemex equals this code.
        ' This check runs before the confirmation, so the user is never asked about a delete that
        ' would be refused.
        If PossuiDePara() Then
            supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!", vbExclamation)
            Exit Sub
        End If

        If supFMsgBox(LocMensagem, vbQuestion Or vbYesNo, 0) <> vbYes Then Exit Sub

        On Error GoTo Trata_Erro
        ' Authorization is checked only after the user has confirmed, and the delete runs only if
        ' it passes.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()

        glbSQL = "DELETE FROM  PRIDEMEXVinculo"

        glbSQL = glbSQL & " WHERE cdVinculo = " & Val(mskcd.Text)

        ' The DELETE is run through the same recordset helper as queries. If it fails, the open
        ' transaction is rolled back before leaving.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()
        supLimpaForm(Me)
        Exit Sub
Trata_Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 retries the failing statement. A result of 2 falls out of the Select and
        ' clears the form. Any other result leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Save needs write permission and both a code and a description. Any failure stops the
        ' save before the transaction starts.
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Trata_Erro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' Probes for an existing row with this code, and its presence decides between INSERT and
        ' UPDATE.
        glbSQL = "SELECT TOP 1 * FROM PRIDEMEXVinculo "
        glbSQL = glbSQL & " where   cdVinculo = " & Val(mskcd.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Example: code 12 with description X and no row gives INSERT INTO PRIDEMEXVinculo
        ' (cdVinculo, dsVinculo) VALUES (12, "X"). An existing row 12 gives an UPDATE that sets
        ' only dsVinculo. The text goes through supDuplicaAspas before being wrapped in double
        ' quotes.
        If snpWork.EOF Then
            glbSQL = "INSERT INTO PRIDEMEXVinculo ("
            glbSQL = glbSQL & "cdVinculo, "
            glbSQL = glbSQL & "dsVinculo) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """" & ")"
        Else
            glbSQL = "UPDATE PRIDEMEXVinculo SET "
            glbSQL = glbSQL & "dsVinculo = " & """" & supDuplicaAspas(txtDs.Text) & """"
            glbSQL = glbSQL & " WHERE cdVinculo = " & Val(mskcd.Text)
        End If

        ' The probe recordset is closed before the write runs through the helper again.
        snpWork.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

        supLimpaForm(Me)
        Exit Sub
Trata_Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 retries the failing statement, and 2 clears the form. Any other result
        ' leaves the screen as entered so the user can try again.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the form to new-record entry: fields blank, the next free code proposed, and focus
    ''' on the code.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code. An empty table hits the EOF branch, which only re-enables the button.
    ''' </summary>
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try
            If GetFocus <> cmdPrimeiro.hWnd Then
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If
            cmdPrimeiro.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Unlike the previous/next buttons, this query ignores the code on screen.
            glbSQL = "SELECT TOP 1 * FROM PRIDEMEXVinculo ORDER BY cdVinculo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()

            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))

            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdPrimeiro.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub

    ''' <summary>
    ''' Loads the smallest code above the one shown. Example: with codes 3, 5 and 9 and 5 shown, row
    ''' 9 loads. With 9 shown, nothing loads and focus returns as in cmdAnterior_Click.
    ''' </summary>
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try
            If GetFocus <> cmdProximo.hWnd Then
                cmdProximo.Enabled = True
                Exit Sub
            End If
            cmdProximo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT TOP 1 * FROM PRIDEMEXVinculo" & " WHERE cdVinculo > " & Val(mskcd.Text) & " ORDER BY cdVinculo "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximo.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()

            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))

            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub

    ''' <summary>
    ''' Loads the highest code by sorting descending and taking the first row. An empty table leaves
    ''' the form unchanged.
    ''' </summary>
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try
            If GetFocus <> cmdUltimo.hWnd Then
                cmdUltimo.Enabled = True
                Exit Sub
            End If
            cmdUltimo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT TOP 1 * FROM PRIDEMEXVinculo ORDER BY cdVinculo DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()

            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))

            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' The form opens cleared with a proposed code. The first-time flag defers the supLimpaForm
    ''' call to the first paint.
    ''' </summary>
    Private Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Me)
            LocPrimeiraVez = True
            Limpa_form()
            sequencia()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the query succeeds and yields at least one row. A failed query leaves
    ''' the result False.
    ''' </summary>
    Public Function PossuiDePara() As Boolean
        PossuiDePara = False
        glbSQL = "Select * from PRIDEMEX2Vinculo "
        glbSQL = glbSQL & " Where cdVinculoPridemex = " & Val(mskcd.Text)
        ' Not applied to the helper's result and compared with 0 makes this branch run when the
        ' helper returned True.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                PossuiDePara = True
            End If
        End If
    End Function

    Private Sub Form_Paint()
        Try
            ' The Short flag holds -1 from True, so the comparison matches on the first paint
            ' only, since the flag is then set to 0.
            If LocPrimeiraVez = True Then
                LocPrimeiraVez = 0
                supLimpaForm(Me)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo Trata_Erro

        Exit Sub

Trata_Erro:
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads the row whose code is in mskcd. The code field is locked and the description blanked
    ''' before the query runs. If no row exists, both stay that way, so the user can type a
    ''' description and save a new row under that code.
    ''' </summary>
    Private Sub Leitura()
        ' Save is enabled by permission before the lookup, so it applies to both an existing and a
        ' new code. Delete is enabled only after a row is found.
        sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
        mskcd.Enabled = False
        txtDs.Text = ""

        glbSQL = "SELECT * FROM PRIDEMEXVinculo where cdVinculo = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWk) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If
        TestaLido()
        snpWk.Close()
        sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
        supVoltaCampo(txtDs)
        VB6Methods.DoEvents6()
    End Sub

    ''' <summary>
    ''' Restores the editable code field and disables Save and Delete until a row is read or
    ''' entered.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcd.Text = ""
            txtDs.Text = ""
            mskcd.Enabled = True
            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try
            Select Case KeyCode
                Case VBRUN.KeyCodeConstants.vbKeyF1
                Case VBRUN.KeyCodeConstants.vbKeyF2
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code field triggers the read. An empty code sends focus back to it, and a value
    ''' that fails validation stops without reading.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave
        Try
            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then supVoltaCampo(mskcd) : Exit Sub

            locTopicoExiste = 0
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next code as MAX(cdVinculo) + 1. For example, a maximum of 41 shows 42. An
    ''' empty table makes MAX return NULL, so 1 is shown.
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT MAX(cdVinculo) as Ultimo FROM PRIDEMEXVinculo "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If IsNull(glbSnapShot("Ultimo").Value) = False Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Requires snpWk to be positioned on a row. The caller closes snpWk afterwards.
    ''' </summary>
    Private Sub TestaLido()
        mskcd.Text = snpWk("cdVinculo").Value
        ' A null or blank description is shown as an empty text box rather than being assigned
        ' directly.
        If IsNullOrSpace(snpWk("dsVinculo").Value) = True Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk("dsVinculo").Value
        End If
        locTopicoExiste = True
    End Sub

    ''' <summary>
    ''' Validates the description on leave. The result does not keep focus here; Save checks that
    ''' the field is filled.
    ''' </summary>
    Private Sub txtDs_Leave() Handles txtDs.Leave
        Try
            supValidaCampo(txtDs)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
