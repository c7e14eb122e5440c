' Maintains the RMIPQuadro table of code and description pairs through a form that edits one
' record at a time. The first, previous, next and last buttons, the lookup button and leaving the
' code field each query the table and fill the fields through TestaLido. After a load the code
' field is locked and focus moves to the description. The button bar's Grava inserts or updates
' the row for the typed code, Exclui deletes it unless RMIP2Quadro rows still point to it, and
' Limpa resets the form and proposes the next code. When no recordset is passed,
' supCreateRecordset leaves its result in the shared glbSnapShot, which the navigation handlers
' clone into snpWk and close before reading.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Friend Class frmRMIPQuadro
	Inherits frmBase
	
    ''' <summary>
    ''' Form_Load sets this to -1 so that the first Form_Paint runs supLimpaForm once, then sets it
    ''' back to 0 so later repaints leave the fields alone.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to 0 by navigation and by a failed lookup, and set by TestaLido to True, which a Short
    ''' stores as -1.
    ''' </summary>
    Private locTopicoExiste As Short
    ''' <summary>
    ''' Working recordset that TestaLido reads from. The navigation handlers fill it with a clone of
    ''' glbSnapShot, while Leitura passes it to supCreateRecordset directly; it is closed after each
    ''' read.
    ''' </summary>
    Dim snpWk As DAORecordset
    Private x As Short

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Try

            ' Only acts when this button's window handle is the one that has keyboard focus, so
            ' the query runs only for a click the button actually received.
            If modRotinas.GetFocus() <> cmdAnterior.hWnd Then
                Exit Sub
            End If
            ' Disabled while the query runs so a repeated click cannot start a second lookup; it
            ' is re-enabled once a row is shown or none is found.
            cmdAnterior.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The subquery picks the largest code below the current one. For example, with codes
            ' 3, 5 and 9 and "9" in the field, it loads row 5; a blank field gives Val 0 and no
            ' row.
            glbSQL = "SELECT * FROM RMIPQuadro WHERE cdQuadro in"
            glbSQL = glbSQL & " (SELECT max(cdQuadro) FROM RMIPQuadro WHERE cdQuadro < " & CInt(Val(mskcd.Text)) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' When there is no earlier row, the form keeps what it shows. Focus goes back to the
            ' code field if it is still editable, which means a new record, and to the description
            ' otherwise.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            ' The clone is taken before glbSnapShot is closed, so TestaLido can still read the row
            ' after the shared recordset is released.
            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()
            ' Whether delete and save are available is worked out again for this form now that a
            ' record is loaded.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            ' The key of a loaded record is locked, so only its description can be edited and
            ' saved against the same code.
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub

    ''' <summary>
    ''' Fills the glb* parameters read by supConsultaTabela to open the shared lookup on RMIPQuadro
    ''' in code order. The chosen cdQuadro comes back in glbItemSelect and is loaded through
    ''' Leitura.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Try
            DoEvents6()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Quadro"
            glbNomeTabela = "RMIPQuadro"
            ' Each bracketed field pairs by position with a width in glbTamanhoColunas and a
            ' header in glbNomeColunas.
            glbCampo = "[cdQuadro][dsQuadro]"
            glbTamanhoColunas = "7 20"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdQuadro"

            glbSQL = "SELECT * FROM RMIPQuadro"

            glbSQL = glbSQL & " ORDER BY cdQuadro"

            ' Platform 1 names the database through glbNomeDatabase, and any other platform passes
            ' the ODBC connect string; the unused one of the two is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup closed without a choice, so nothing is
            ' loaded and focus returns to the code field.
            If glbItemSelect <> "" Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim locMsg As String = ""

        If Val(mskcd.Text) > 0 Then
            locMsg = "M0002 - Confirma a exclusão?"
        End If

        ' Deletion is refused while RMIP2Quadro mapping rows reference this code, and this is
        ' checked before the user is asked to confirm.
        If PossuiDePara() Then
            supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!", vbExclamation + vbOKOnly)
        Else
            If supFMsgBox(locMsg, vbQuestion + vbYesNo, 0) = vbYes Then
                ' From here on, any runtime error jumps to L0 instead of reaching the caller.
                On Error GoTo L0
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' The DELETE runs inside a transaction. A failure reported by supCreateRecordset
                ' rolls it back; on success it is committed and the form is cleared.
                supBeginTrans()
                glbSQL = "DELETE FROM  RMIPQuadro"
                glbSQL = glbSQL & " WHERE cdQuadro = " & Val(mskcd.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_EXECUTAR, glbPlataforma) Then
                    supRollback()
                Else
                    supCommitTrans()
                    supLimpaForm(Me)
                    Exit Sub
                End If

' Reached either by an error or by falling through after a rollback, where Err holds no error.
' supVerificaErro's answer 1 retries the failing statement, 2 goes on to clear the form, and
' anything else leaves the form as it is.
L0:
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                    Case Else
                        Exit Sub
                End Select
                supLimpaForm(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks permission and that both fields are filled. Then, inside a transaction, it probes for
    ''' the code and builds an INSERT when the code is absent or an UPDATE of the description when
    ''' it exists.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub

        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo L2

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Platform 1 skips straight to L1 and keeps the hourglass showing; other platforms reset
        ' the pointer first. Both then run the same save steps.
        If glbPlataforma = 1 Then GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    L1:
        supBeginTrans()
        ' This TOP 1 probe goes into snpWork, not snpWk, and its EOF state alone decides between
        ' INSERT and UPDATE.
        glbSQL = "SELECT TOP 1 * FROM RMIPQuadro "
        glbSQL = glbSQL & " where   cdQuadro = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma, snpWork) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            glbSQL = "INSERT INTO RMIPQuadro ("
            glbSQL = glbSQL & "cdQuadro, "
            glbSQL = glbSQL & "dsQuadro) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            ' The description is passed through supDuplicaAspas and wrapped in double-quote
            ' characters before being joined into the statement.
            glbSQL = glbSQL & ControlChars.Quote & supDuplicaAspas(txtDs.Text) & ControlChars.Quote & ")"
        Else
            glbSQL = "UPDATE RMIPQuadro SET "
            glbSQL = glbSQL & "dsQuadro = " & ControlChars.Quote & supDuplicaAspas(txtDs.Text) & ControlChars.Quote
            glbSQL = glbSQL & " WHERE cdQuadro = " & Val(mskcd.Text)
        End If

        ' The probe recordset is closed before the INSERT or UPDATE runs on the same connection.
        snpWork.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_EXECUTAR, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' The form is cleared whether the transaction was committed or rolled back.
        supLimpaForm(Me)
        Exit Sub

' supVerificaErro's answer 1 retries the failing statement, 2 clears the form, and anything else
' leaves the form as it is.
L2:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Clears the fields, proposes the next free code through sequencia, and puts focus on the code
    ''' field for a new entry.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            MyBase.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try


    End Sub


    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try

            If modRotinas.GetFocus() <> cmdPrimeiro.hWnd Then
                Exit Sub
            End If

            cmdPrimeiro.Enabled = False

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Ascending order with TOP 1 returns the lowest code. On an empty table only the
            ' button is re-enabled.
            glbSQL = "SELECT TOP 1 * FROM RMIPQuadro ORDER BY cdQuadro"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdPrimeiro.Enabled = True
                    Exit Sub
                End If
                snpWk = glbSnapShot.Clone()
                glbSnapShot.Close()
                TestaLido()
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                sbbButtonBar.ButtonEnabled("Limpa") = True
                mskcd.Enabled = False
                supVoltaCampo(txtDs)
                cmdPrimeiro.Enabled = True
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                locTopicoExiste = 0
                snpWk.Close()
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try


    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click

        Try
            If modRotinas.GetFocus() <> cmdProximo.hWnd Then
                Exit Sub
            End If
            cmdProximo.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Returns the smallest code above the current one. For example, with codes 3, 5 and 9
            ' and "5" in the field, it loads 9; at 9 nothing is found and focus is returned.
            glbSQL = "SELECT TOP 1 * FROM RMIPQuadro WHERE cdQuadro > " & CInt(Val(mskcd.Text)) & " ORDER BY cdQuadro "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdProximo.Enabled = True
                    If mskcd.Enabled = True Then
                        supVoltaCampo(mskcd)
                    Else
                        supVoltaCampo(txtDs)
                    End If
                    Exit Sub
                End If
                snpWk = glbSnapShot.Clone()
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
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try

            If modRotinas.GetFocus() <> cmdUltimo.hWnd Then
                Exit Sub
            End If

            cmdUltimo.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Descending order with TOP 1 returns the highest code.
            glbSQL = "SELECT TOP 1 * FROM RMIPQuadro ORDER BY cdQuadro DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdUltimo.Enabled = True
                    Exit Sub
                End If
                snpWk = glbSnapShot.Clone()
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
                VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' Applies the default form properties, marks the first paint as pending, then clears the
    ''' fields and proposes the next code.
    ''' </summary>
    Private Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = -1

            Limpa_form()
            sequencia()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when RMIP2Quadro has a row whose cdQuadroRMIP equals the typed code. Exclui
    ''' uses it to block deletion.
    ''' </summary>
    Public Function PossuiDePara() As Boolean

        PossuiDePara = False

        glbSQL = "Select * from RMIP2Quadro "
        glbSQL = glbSQL & " Where cdQuadroRMIP = " & Val(mskcd.Text)
        ' Under Option Strict Off, Not applied to a successful True result gives False, which
        ' equals 0, so the EOF test runs only when the query succeeded; a failed query leaves the
        ' result False.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                PossuiDePara = True
            End If
        End If

    End Function

    Private Sub Form_Paint()
        Try

            ' This runs once, on the first paint after Form_Load, so supLimpaForm acts on a form
            ' that is already shown.
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns at once; the L0 handler would resume past any error raised here.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo L0
        Exit Sub

L0:
        Resume Next
    End Sub

	''' <summary>
	''' Loads the row for the typed code. The code field is locked even when no row exists, so a new
	''' code stays fixed while its description is typed, and Grava is enabled by permission either
	''' way.
	''' </summary>
	Private Sub Leitura()
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
		mskcd.Enabled = False
        txtDs.Text = ""

        glbSQL = "SELECT * FROM RMIPQuadro where cdQuadro = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma, snpWk) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' No row means a new record: the typed code stays, the description stays blank, and Exclui
        ' keeps its state.
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If
        ' TestaLido needs snpWk positioned on a row, which is why the EOF test comes first.
        TestaLido()
        snpWk.Close()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        supVoltaCampo(txtDs)
        DoEvents6()
    End Sub
	
    ''' <summary>
    ''' Blanks and unlocks the fields and disables Grava and Exclui until a code is entered or a
    ''' record is read.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcd.Text = ""
            txtDs.Text = ""
            mskcd.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try
            Select Case KeyCode

            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub mskcd_Leave() Handles mskcd.Leave
        Try

            ' If validation fails, focus is left where supValidaCampo put it; a blank code keeps
            ' focus in the field instead of triggering a lookup.
            If Not supValidaCampo(mskcd) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If
            locTopicoExiste = 0

            Leitura()

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes MAX(cdQuadro)+1 as the next code. For example, a highest code of 12 gives "13"; an
    ''' empty table makes MAX return NULL, which gives "1".
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "SELECT MAX(cdQuadro) as Ultimo FROM RMIPQuadro "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBE_ABRIR_UNICO, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not modRotinas.IsNull(glbSnapShot("Ultimo").Value) Then
            ' Under Option Strict Off the field value is added to 1 as a number, and the sum is
            ' converted to text for the field.
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()

    End Sub

	''' <summary>
	''' Copies the current snpWk row into the fields, showing a null or blank description as empty.
	''' Callers must check EOF first.
	''' </summary>
	Private Sub TestaLido()

        mskcd.Text = snpWk("cdQuadro").Value

        If IsNullOrSpace(snpWk("dsQuadro").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk("dsQuadro").Value
        End If

        locTopicoExiste = True

	End Sub
	
	Private Sub txtDs_Leave() Handles txtDs.Leave
        Try

            ' The validation result is ignored, so leaving the description never blocks focus from
            ' moving.
            Call supValidaCampo(txtDs)

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
