' Maintains the PRIDEMEXNivelEscolad table of code/description pairs through a single-record form
' with the code field mskcd and the description field txtDs. A row reaches the form through the
' first/previous/next/last buttons, the lookup dialog or leaving the code field. Each path puts
' the row in snpWk and calls TestaLido to fill the fields, then locks the code field. Saving
' inserts or updates depending on whether the code already exists, and deletion is refused while
' PRIDEMEX2NivelEscola rows point to the code. Queries run through supCreateRecordset, which
' leaves results in the shared glbSnapShot unless a recordset is passed in, and clearing the form
' proposes the next code through sequencia.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports GP.Comum

Friend Class frmPridemexGrauInstrucao
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Set to True in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs on that
    ''' first paint only.
    ''' </summary>
    Dim LocPrimeiraVez As Short
    ''' <summary>
    ''' locTopicoExiste becomes True (-1 as a Short) in TestaLido and is set back to 0 after
    ''' navigation, when a lookup finds no row and when the code field is left.
    ''' </summary>
    Dim locTopicoExiste, x As Short
    ''' <summary>
    ''' Holds the row to display: navigation handlers fill it by cloning glbSnapShot, while Leitura
    ''' passes it to supCreateRecordset directly.
    ''' </summary>
    Dim snpWk As DAORecordset

    ''' <summary>
    ''' Shows the row with the largest code below the typed one. For example, with codes 2, 4 and 7
    ''' and 5 typed, the subquery returns 4 and row 4 is loaded.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
On Error GoTo trata_erro

    ' The handler continues only when the button itself holds the focus.
    If GetFocus() <> cmdAnterior.hWnd Then Exit Sub
    ' Disabled while the query runs; it is enabled again on the no-row path and the success path.
    cmdAnterior.Enabled = False
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
    glbSQL = "SELECT * FROM PRIDEMEXNivelEscolad WHERE cdNivel in"
    ' An empty or non-numeric code gives Val = 0, so the search runs over codes below 0.
    glbSQL = glbSQL & " (SELECT max(cdNivel) FROM PRIDEMEXNivelEscolad WHERE cdNivel < " & CInt(Val(mskcd.Text)) & ")"
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma) Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If
    ' No earlier code exists, so the form is left unchanged and focus goes to whichever field is
    ' still editable.
    If glbSnapShot.EOF Then
        glbSnapShot.Close()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        cmdAnterior.Enabled = True
        If mskcd.Enabled = True Then
            supVoltaCampo(mskcd)
        Else
            supVoltaCampo(txtDs)
        End If
        Exit Sub
    End If
    ' The clone is taken before glbSnapShot is closed because TestaLido reads snpWk, and the next
    ' query reuses glbSnapShot.
    snpWk = glbSnapShot.Clone
    glbSnapShot.Close()
    TestaLido()
    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Limpa") = True
    ' Once a row is shown, only its description can be edited; Limpa_form unlocks the code again.
    mskcd.Enabled = False
    supVoltaCampo(txtDs)
    cmdAnterior.Enabled = True
    snpWk.Close()
    locTopicoExiste = 0
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

End Sub

''' <summary>
''' Fills the globals read by supConsultaTabela (title, table, columns, widths, headers and the
''' returned column), then loads the chosen code. An empty glbItemSelect means nothing was picked.
''' </summary>
Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
On Error GoTo trata_erro

    VB6Methods.DoEvents6()
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
    glbTituloConsulta = "Situação"
    glbNomeTabela = "PRIDEMEXNivelEscolad"
    glbCampo = "[cdNivel][dsNivel]"
    glbTamanhoColunas = "7 120"
    glbNomeColunas = "[Código] [Descrição]"
    glbRetorno = "cdNivel"
    glbSQL = "SELECT * FROM PRIDEMEXNivelEscolad"
    glbSQL = glbSQL & " ORDER BY cdNivel"
    ' Platform 1 passes the database name and no connect string; any other platform passes the
    ' ODBC connect string and no name.
    If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
    Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
    End If
    supConsultaTabela("", Nothing)
    If glbItemSelect <> "" Then
        mskcd.Text = CStr(glbItemSelect)
        Call Leitura()
    Else
        supVoltaCampo(mskcd)
    End If
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
On Error GoTo trata_erro

    Dim locMsg As String

    locMsg = ""
    ' For a code of 0 or an empty code, locMsg stays empty and the confirmation is shown with no
    ' text.
    If Val(mskcd.Text) > 0 Then
        locMsg = "M0002 - Confirma a exclusão?"
    End If

    ' Deletion is refused while any PRIDEMEX2NivelEscola row maps to this code. This is checked
    ' before asking for confirmation.
    If PossuiDePara() = True Then
        Call supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!", vbExclamation)
        Exit Sub

    Else

        If supFMsgBox(locMsg, vbYesNo + vbQuestion, 0) = vbYes Then

            ' From here on, errors go to ExcluiCadastro_Error instead of trata_erro.
            On Error GoTo ExcluiCadastro_Error
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            glbSQL = "DELETE FROM  PRIDEMEXNivelEscolad"
            glbSQL = glbSQL & " WHERE cdNivel = " & CLng(Val(mskcd.Text))
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenDynaset, glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
                Call supLimpaForm(Me)
            End If
            Exit Sub
ExcluiCadastro_Error:
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

            ' When supVerificaErro returns 1, Resume retries the failing statement. When it
            ' returns 2, control falls through and clears the form. Any other value leaves the
            ' form as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select

            Call supLimpaForm(Me)
        End If
    End If
    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

''' <summary>
''' Requires save permission and both fields filled before checking authorization. Only platform 1
''' writes anything; other platforms restore the pointer and return.
''' </summary>
Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    If Not supPermiteGravacao(Me, False, True) Then Exit Sub
    If Not supCampoPreenchido(mskcd) Then Exit Sub
    If Not supCampoPreenchido(txtDs) Then Exit Sub
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

    On Error GoTo GravaCadastro_Error
    If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If

    ' Grava os dados
    If glbPlataforma = 1 Then GoTo VB6

    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Exit Sub

VB6:
    ' The existence check and the write run inside one transaction, committed or rolled back
    ' according to the write's result.
    supBeginTrans()
    glbSQL = "SELECT TOP 1 * FROM PRIDEMEXNivelEscolad "
    glbSQL = glbSQL & " where   cdNivel = " & CLng(Val(mskcd.Text))
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma, snpWork) Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If
    ' EOF means the code is new, so it is inserted. Otherwise only the description is updated. For
    ' example, with code 3 already stored, the statement becomes UPDATE ... WHERE cdNivel = 3.
    If snpWork.EOF Then
        glbSQL = "INSERT INTO PRIDEMEXNivelEscolad ("
        glbSQL = glbSQL & "cdNivel, "
        glbSQL = glbSQL & "dsNivel) VALUES ("
        glbSQL = glbSQL & CLng(Val(mskcd.Text)) & ", "
        ' The description passes through supDuplicaAspas before being enclosed in double quotes in
        ' the SQL text.
        glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """" & ")"
    Else
        glbSQL = "UPDATE PRIDEMEXNivelEscolad SET "
        glbSQL = glbSQL & "dsNivel = """ & supDuplicaAspas(txtDs.Text) & """"
        glbSQL = glbSQL & " WHERE cdNivel = " & CLng(Val(mskcd.Text))
    End If
    snpWork.Close()
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenDynaset, glbPlataforma) Then
        supRollback()
    Else
        supCommitTrans()
    End If

    ' The form is cleared after either a commit or a rollback.
    Call supLimpaForm(Me)
    Exit Sub

GravaCadastro_Error:
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    ' Code 1 retries the failing statement and code 2 clears the form. Other codes leave the form
    ' untouched.
    Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
            Call supLimpaForm(Me)
    End Select

End Sub

''' <summary>
''' Resets the fields and buttons, then proposes the next code, so the form is ready for a new
''' entry.
''' </summary>
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
On Error GoTo trata_erro

    Limpa_form()
    sequencia()
    supVoltaCampo(mskcd)
    Me.MousePointer = MousePointerConstants.vbDefault

    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

''' <summary>
''' Loads the lowest code. The no-row case happens only on an empty table, and focus is not moved
''' then.
''' </summary>
Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
On Error GoTo trata_erro

    If GetFocus() <> cmdPrimeiro.hWnd Then Exit Sub
    cmdPrimeiro.Enabled = False
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
    glbSQL = "SELECT TOP 1 * FROM PRIDEMEXNivelEscolad ORDER BY cdNivel"
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma) Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If
    If glbSnapShot.EOF Then
        glbSnapShot.Close()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        cmdPrimeiro.Enabled = True
        Exit Sub
    End If
    snpWk = glbSnapShot.Clone
    glbSnapShot.Close()
    TestaLido()
    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Limpa") = True
    mskcd.Enabled = False
    supVoltaCampo(txtDs)
    cmdPrimeiro.Enabled = True
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    locTopicoExiste = 0
    snpWk.Close()
    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown
End Sub

Private Sub cmdProximo_Click() Handles cmdProximo.Click

On Error GoTo trata_erro

    If GetFocus() <> cmdProximo.hWnd Then Exit Sub
    cmdProximo.Enabled = False
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
    ' Smallest code above the typed one. For example, with codes 2, 4 and 7 and 4 typed, row 7 is
    ' loaded; with 7 typed, nothing is found.
    glbSQL = "SELECT TOP 1 * FROM PRIDEMEXNivelEscolad WHERE cdNivel > " & CInt(Val(mskcd.Text)) & " ORDER BY cdNivel "
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma) Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If

    If glbSnapShot.EOF Then
        glbSnapShot.Close()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        cmdProximo.Enabled = True
        If mskcd.Enabled = True Then
            supVoltaCampo(mskcd)
        Else
            supVoltaCampo(txtDs)
        End If
        Exit Sub
    End If
    snpWk = glbSnapShot.Clone
    glbSnapShot.Close()
    TestaLido()
    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Limpa") = True
    mskcd.Enabled = False
    supVoltaCampo(txtDs)
    cmdProximo.Enabled = True
    snpWk.Close()
    locTopicoExiste = 0
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

End Sub

Private Sub cmdUltimo_Click() Handles cmdUltimo.Click

On Error GoTo trata_erro

    If GetFocus() <> cmdUltimo.hWnd Then Exit Sub
    cmdUltimo.Enabled = False
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
    ' Loads the highest code by sorting in descending order and taking the first row.
    glbSQL = "SELECT TOP 1 * FROM PRIDEMEXNivelEscolad ORDER BY cdNivel DESC"
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma) Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If
    If glbSnapShot.EOF Then
        glbSnapShot.Close()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        cmdUltimo.Enabled = True
        Exit Sub
    End If
    snpWk = glbSnapShot.Clone
    glbSnapShot.Close()
    TestaLido()
    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    sbbButtonBar.ButtonEnabled("Limpa") = True
    mskcd.Enabled = False
    supVoltaCampo(txtDs)
    cmdUltimo.Enabled = True
    snpWk.Close()
    locTopicoExiste = 0
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

End Sub


''' <summary>
''' Order matters: defaults are applied, the first-paint flag is set and the fields are cleared
''' before sequencia writes the proposed code into mskcd.
''' </summary>
Private Sub Form_Load()
On Error GoTo trata_erro

    ajustaPropriedadesPadrao(Me)
    ' True stored in a Short becomes -1, and Form_Paint compares it against True.
    LocPrimeiraVez = True
    Limpa_form()
    sequencia()
    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

''' <summary>
''' Returns True when at least one PRIDEMEX2NivelEscola row has cdNivelEscolaPridemex equal to the typed
''' code. A failed query returns False.
''' </summary>
Function PossuiDePara() As Boolean
    Dim pRetorno As Boolean = False

    glbSQL = "Select * from PRIDEMEX2NivelEscola "
    ' An empty code field gives 0 here, so the check looks for references to code 0.
    glbSQL = glbSQL & " Where cdNivelEscolaPridemex = " & CLng(Val(mskcd.Text))
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma) Then
    Else
        If glbSnapShot.EOF = False Then
            pRetorno = True
        End If
    End If

    Return pRetorno
End Function

''' <summary>
''' Runs supLimpaForm on the first paint after loading and does nothing on later paints.
''' </summary>
Private Sub Form_Paint()
On Error GoTo trata_erro
    If LocPrimeiraVez = True Then
        LocPrimeiraVez = False
        supLimpaForm(Me)
    End If

    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

''' <summary>
''' Any error raised here is skipped with Resume Next.
''' </summary>
Private Sub Form_Unload(ByRef Cancel As Short)
On Error GoTo trata_erro

    Exit Sub

trata_erro:
    Resume Next
End Sub

''' <summary>
''' Loads the typed code into the form. The description is cleared first, so an unknown code (for
''' example 9 when no row 9 exists) leaves an empty description for a new entry. The code field is
''' locked in both cases, and the delete button changes only when a row is found.
''' </summary>
Private Sub Leitura()
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    mskcd.Enabled = False
    txtDs.Text = ""
    ' Val is concatenated without CLng, so the number's default string form is placed in the SQL.
    glbSQL = "SELECT * FROM PRIDEMEXNivelEscolad where cdNivel = " & Val(mskcd.Text)
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma, snpWk) Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If
    If snpWk.EOF Then
        locTopicoExiste = 0
        snpWk.Close()
    Else
        TestaLido()
        snpWk.Close()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        supVoltaCampo(txtDs)
        VB6Methods.DoEvents6()
    End If
End Sub

''' <summary>
''' Both Grava and Exclui stay disabled until a row is loaded or Leitura re-enables saving.
''' </summary>
Private Sub Limpa_form()
On Error GoTo trata_erro
    mskcd.Text = ""
    txtDs.Text = ""
    mskcd.Enabled = True
    sbbButtonBar.ButtonEnabled("Grava") = False
    sbbButtonBar.ButtonEnabled("Exclui") = False
    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
On Error GoTo trata_erro
    Select Case KeyCode


    End Select

    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

''' <summary>
''' The row is read only when the field passes validation and is filled; an empty field gets the
''' focus back instead.
''' </summary>
Private Sub mskcd_Leave() Handles mskcd.Leave
On Error GoTo trata_erro

    If Not supValidaCampo(mskcd) Then Exit Sub
    If Not supCampoPreenchido(mskcd) Then
        supVoltaCampo(mskcd)
        Exit Sub
    End If
    locTopicoExiste = 0
    Call Leitura()

    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

''' <summary>
''' Proposes MAX(cdNivel) + 1: a table whose highest code is 7 proposes 8, and an empty table (where
''' MAX is null) proposes 1.
''' </summary>
Private Sub sequencia()
    glbSQL = "SELECT MAX(cdNivel) as Ultimo FROM PRIDEMEXNivelEscolad "
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenSnapShot, glbPlataforma) Then
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End If
    If Not IsNull(glbSnapShot("Ultimo").Value) Then
        mskcd.Text = CStr(glbSnapShot("Ultimo").Value + 1)
    Else
        mskcd.Text = "1"
    End If
    glbSnapShot.Close()
End Sub

''' <summary>
''' Requires snpWk to be positioned on a row. A null or blank dsNivel becomes an empty description.
''' </summary>
Private Sub TestaLido()
    mskcd.Text = snpWk("cdNivel").Value
    If modComum.IsNullOrSpace(snpWk("dsNivel").Value) Then
        txtDs.Text = ""
    Else
        txtDs.Text = snpWk("dsNivel").Value
    End If
    locTopicoExiste = True
End Sub

''' <summary>
''' The validation result is not acted on, so focus is not forced back to the description.
''' </summary>
Private Sub txtDs_Leave() Handles txtDs.Leave
On Error GoTo trata_erro
    supValidaCampo(txtDs)

    Exit Sub

trata_erro:
    Call supTrataErro(Err, Nothing)
End Sub

End Class
