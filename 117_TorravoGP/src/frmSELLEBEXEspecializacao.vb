' Maintains the SELLEBEXEspecializacao table through a form with a code field (mskcd) and a
' description field (txtDs). Navigation buttons, a lookup and the code field's Leave event each
' query the table through supCreateRecordset. The matching row lands in snpWk, either as a clone
' of the shared glbSnapShot or directly, and TestaLido copies it into the fields. Once a row is
' loaded the code field is locked, so that code becomes the key for Grava (INSERT or UPDATE in a
' transaction) and Exclui (DELETE, refused while SELLEBEXEspecializacaoCargoTC references it).
' Clearing proposes the next free code as MAX + 1 through sequencia.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Public Class frmSELLEBEXEspecializacao
    ''' <summary>
    ''' Set True in Form_Load and cleared on the first Paint, so supLimpaForm runs only once on the
    ''' first paint.
    ''' </summary>
    Dim locPrimeiraVez        As Short

    ''' <summary>
    ''' Set True by TestaLido when a row has been copied into the fields, and reset to 0 by
    ''' navigation and by Leitura when no row matches.
    ''' </summary>
    Dim locTopicoExiste       As Short
    Dim x                     As Short
    ''' <summary>
    ''' Working recordset whose current row TestaLido reads; each caller closes it after use.
    ''' </summary>
    Dim snpWk                 As DAORecordset

    Public lbldsTopico As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(lbldsTopico_039, lbldsTopico_000)
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Loads the row with the largest code below the current one. For example, with codes 3, 5 and
    ''' 9 and the field showing 9, the subquery gives MAX(&lt; 9) = 5 and row 5 is loaded.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

        Try

            ' Continues only when the window holding focus is this button.
            If GetFocus <> cmdAnterior.hWnd Then Exit Sub

            ' Disabled while the query runs so repeated clicks are not processed; it is re-enabled
            ' on the no-row path and after a successful load.
            cmdAnterior.Enabled = False

            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT * FROM SELLEBEXEspecializacao WHERE cdEspecializacao in"
            glbSQL = glbSQL & " (SELECT max(cdEspecializacao) FROM SELLEBEXEspecializacao WHERE cdEspecializacao < " & CInt(Val(mskcd.Text)) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' No earlier row: focus returns to the code field if it is still editable, otherwise
            ' to the description.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            ' TestaLido reads snpWk, so the row is taken through a clone before the shared
            ' glbSnapShot is closed.
            snpWk = glbSnapShot.Clone()

            glbSnapShot.Close()

            TestaLido()


            ' Button states are recomputed from the permission helpers for the newly shown row.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

            sbbButtonBar.ButtonEnabled("Limpa") = True

            ' Locking the code makes the loaded code the key used by later Grava and Exclui.
            mskcd.Enabled = False

            supVoltaCampo(txtDs)

            cmdAnterior.Enabled = True

            snpWk.Close()

            locTopicoExiste = 0

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub
    ''' <summary>
    ''' Fills the globals read by supConsultaTabela (title, table, fields, widths, headings, return
    ''' field) and then opens it. glbItemSelect comes back with the chosen code, or empty when
    ''' nothing was chosen.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick


        Try

            DoEvents6()

            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Especialização"

            glbNomeTabela = "SELLEBEXEspecializacao"

            ' Fields, widths and headings pair by position: cdEspecializacao gets width 7 and
            ' heading "Código", dsEspecializacao gets width 120 and heading "Descrição".
            glbCampo = "[cdEspecializacao][dsEspecializacao]"

            glbTamanhoColunas = "7 120"

            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "cdEspecializacao"


            glbSQL = "SELECT * FROM SELLEBEXEspecializacao"

            glbSQL = glbSQL & " ORDER BY cdEspecializacao"


            ' Platform 1 passes the database by name with an empty connect string; any other
            ' platform passes the ODBC connect string with an empty name.
            If glbPlataforma = 1 Then

                glbConnect = ""

                glbNomeDatabase = glbDataBaseEmpresa.Name

            Else

                glbNomeDatabase = ""

                glbConnect = glbDatabaseEmpresaODBC.Connect

            End If


            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                mskcd.Text = glbItemSelect

                Call Leitura

            Else

                Call supVoltaCampo(mskcd)

            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub

    ''' <summary>
    ''' Deletes the row whose code is in mskcd, but only after confirming that no
    ''' SELLEBEXEspecializacaoCargoTC row uses it and that the user confirms.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim mens As String
        mens = ""
        ' Deletion is refused while any row in SELLEBEXEspecializacaoCargoTC still references this
        ' code.
        glbSQL = "SELECT * FROM SELLEBEXEspecializacaoCargoTC WHERE cdEspecializacao = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then GoTo Rotina_Erro
        ' Any referencing row blocks the delete with an exclamation-style message (48).
        If Not glbSnapShot.EOF Then
            supSMsgBox("Existem Cargos usando esta Especialização!", 48)
            Exit Sub
        End If
        glbSnapShot.Close()
        ' The confirmation text is set only for a positive code.
        If Val(mskcd.Text) > 0 Then
            mens = "M0002 - Confirma a exclusão?"
        End If

        ' Style 36 is a Yes/No question box; only vbYes proceeds.
        If supFMsgBox(mens, 36, 0) = vbYes Then

            On Error GoTo Rotina_Erro

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' A failed DELETE is rolled back and routed to Rotina_Erro; a successful one is
            ' committed and the form cleared.
            supBeginTrans()

            glbSQL = "DELETE FROM  SELLEBEXEspecializacao"
            glbSQL = glbSQL & " WHERE cdEspecializacao = " & Val(mskcd.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Exclusao, glbPlataforma) Then supRollback() : GoTo Rotina_Erro

            supCommitTrans()

            supLimpaForm(Me)
        End If

        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears the
' form, and any other value simply leaves.
Rotina_Erro:
        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                supLimpaForm(Me)

        End Select

    End Sub

    ''' <summary>
    ''' Checks run in this order: save permission, both fields filled, then authorization. The
    ''' existence lookup then picks the statement: code 12 absent gives INSERT (12, description),
    ''' code 12 present gives UPDATE of its description.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub

        If Not supCampoPreenchido(mskcd) Then Exit Sub

        If Not supCampoPreenchido(txtDs) Then Exit Sub

        Screen6.MousePointer = vbHourglass

        On Error GoTo Rotina_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "SELECT TOP 1 * FROM SELLEBEXEspecializacao "

        glbSQL = glbSQL & " where   cdEspecializacao = " & Val(mskcd.Text)

        ' The lookup result is read from snpWork, the recordset passed as the last argument,
        ' rather than from glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then Screen6.MousePointer = vbDefault : Exit Sub

        If snpWork.EOF Then

            glbSQL = "INSERT INTO SELLEBEXEspecializacao ("
            glbSQL = glbSQL & "cdEspecializacao, "
            glbSQL = glbSQL & "dsEspecializacao) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            ' The description passes through supDuplicaAspas before it is placed between double
            ' quotes in the SQL text.
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """)"

        Else

            glbSQL = "UPDATE SELLEBEXEspecializacao SET "
            glbSQL = glbSQL & "dsEspecializacao = """ & supDuplicaAspas(txtDs.Text) & """"
            glbSQL = glbSQL & "WHERE cdEspecializacao = " & Val(mskcd.Text)
        End If

        snpWork.Close()

        ' TipoRecordset.Exclusao is used here for INSERT and UPDATE as well as DELETE. Success
        ' commits, failure rolls back, and the form is cleared in both cases.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Exclusao, glbPlataforma) Then supRollback() Else supCommitTrans()

        supLimpaForm(Me)

        Exit Sub

Rotina_Erro:
        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                supLimpaForm(Me)

        End Select
    End Sub

    ''' <summary>
    ''' Resets the fields, proposes the next code and returns focus to the code field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Limpa_form()
            sequencia()
            Call supVoltaCampo(mskcd)
            MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code; the query returns no row only when the table is empty.
    ''' </summary>
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try

            If GetFocus <> cmdPrimeiro.hWnd Then Exit Sub

            cmdPrimeiro.Enabled = False


            Screen6.MousePointer = vbHourglass


            glbSQL = "SELECT TOP 1 * FROM SELLEBEXEspecializacao ORDER BY cdEspecializacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Screen6.MousePointer = vbDefault : Exit Sub

            If glbSnapShot.EOF Then

                glbSnapShot.Close()

                Screen6.MousePointer = vbDefault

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

            Screen6.MousePointer = vbDefault

            locTopicoExiste = 0


            snpWk.Close()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub
    ''' <summary>
    ''' Loads the smallest code above the current one. Val turns an empty field into 0, so the
    ''' lowest positive code is loaded. With codes 3, 5 and 9, showing 9 gives no row and focus
    ''' returns.
    ''' </summary>
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try

            If GetFocus <> cmdProximo.hWnd Then Exit Sub

            cmdProximo.Enabled = False

            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXEspecializacao WHERE cdEspecializacao > " & CInt(Val(mskcd.Text)) & " ORDER BY cdEspecializacao "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Screen6.MousePointer = vbDefault : Exit Sub

            If glbSnapShot.EOF Then

                glbSnapShot.Close()

                Screen6.MousePointer = vbDefault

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

            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

            sbbButtonBar.ButtonEnabled("Limpa") = True

            mskcd.Enabled = False

            supVoltaCampo(txtDs)

            cmdProximo.Enabled = True

            snpWk.Close()


            locTopicoExiste = 0


            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub
    ''' <summary>
    ''' Loads the highest code by sorting descending and taking the first row.
    ''' </summary>
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click

        Try

            If GetFocus <> cmdUltimo.hWnd Then Exit Sub

            cmdUltimo.Enabled = False

            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXEspecializacao ORDER BY cdEspecializacao DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Screen6.MousePointer = vbDefault : Exit Sub

            If glbSnapShot.EOF Then

                glbSnapShot.Close()

                Screen6.MousePointer = vbDefault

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


            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub
    ''' <summary>
    ''' Sets default properties, clears the fields, proposes the next code and arms the one-time
    ''' clear done on first Paint.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Try

            modGPLIB.ajustaPropriedadesPadrao(Me)
            locPrimeiraVez = True

            Limpa_form()
            sequencia()
            Screen6.MousePointer = vbDefault
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        Try

            ' Paint can fire many times; the flag limits the supLimpaForm call to the first one.
            If locPrimeiraVez = True Then

                locPrimeiraVez = False

                supLimpaForm(Me)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Any error raised during unload resumes at the next statement.
        On Error GoTo tt

        Exit Sub
tt:

        Resume Next
    End Sub


    ''' <summary>
    ''' Reads the row for the typed code. The code field is locked before the query, so when no row
    ''' matches, the typed code stays with an empty description and a later Grava inserts it as a
    ''' new row.
    ''' </summary>
    Private Sub Leitura()

        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        mskcd.Enabled = False
        txtDs.Text = ""
        glbSQL = "SELECT * FROM SELLEBEXEspecializacao where cdEspecializacao = " & Val(mskcd.Text)

        ' The result goes straight into snpWk, so no clone is needed here.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWk) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If

        TestaLido()

        snpWk.Close()

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        supVoltaCampo(txtDs)

        ' Lets pending UI messages be processed before returning.
        DoEvents6()
    End Sub

    ''' <summary>
    ''' Unlocks the code field and disables Grava and Exclui until a row is read.
    ''' </summary>
    Private Sub Limpa_form()


        Try
            mskcd.Text = ""

            txtDs.Text = ""

            mskcd.Enabled = True

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown


        Try
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Stops when validation fails and keeps focus in the field when it is empty; otherwise reads
    ''' the typed code.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave

        Try
            If supValidaCampo(mskcd) = False Then Exit Sub

            If supCampoPreenchido(mskcd) = False Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            locTopicoExiste = 0

            Leitura()


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Proposes MAX(cdEspecializacao) + 1 as the next code, for example 9 gives "10". An empty
    ''' table yields NULL, so "1" is used instead.
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT MAX(cdEspecializacao) as Ultimo FROM SELLEBEXEspecializacao "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If IsNull(glbSnapShot.Item("Ultimo").Value) = False Then

            mskcd.Text = glbSnapShot.Item("Ultimo").Value + 1

        Else

            mskcd.Text = "1"

        End If

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Expects snpWk to be positioned on a row; a null or blank description is shown as an empty
    ''' field.
    ''' </summary>
    Private Sub TestaLido()

        mskcd.Text = snpWk.Item("cdEspecializacao").Value

        If IsNullOrSpace(snpWk.Item("DsEspecializacao").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk.Item("DsEspecializacao").Value
        End If

        locTopicoExiste = True

    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave

        Try

            ' The validation result is not checked, so focus leaves the field either way.
            supValidaCampo(txtDs)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
