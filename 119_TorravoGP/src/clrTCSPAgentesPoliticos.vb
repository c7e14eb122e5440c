' Controller for a maintenance screen over table TCSPAgentesPoliticos, whose rows pair an integer
' code cdAgente with a description dsAgente. The first, previous, next and last buttons each run a
' one-row query relative to the code in mskcd, and TestaLido copies that row into mskcd and txtDs.
' After a row loads, the code field is locked and the toolbar buttons are enabled by permission.
' Leaving mskcd or picking from the lookup calls Leitura to load the typed code, and Grava then
' inserts or updates. Grava and Exclui each run in a transaction with a log entry and then clear
' the form, while Form_Load and Limpa propose the next free code through sequencia.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBRUN = VBLibrary.VBRUN


Public Class clrTCSPAgentesPoliticos
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' First-paint flag: Form_Load sets it to True, which is stored as -1 in this Short, and
    ''' Form_Paint clears it so supLimpaForm runs once.
    ''' </summary>
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido sets this to True (-1) when a row is shown; it is reset to 0 by the navigation
    ''' handlers after loading, by Leitura when no row matches and by mskcd_Leave before reading.
    ''' </summary>
    Private glfTopicoExiste As Short

    ''' <summary>
    ''' Loads the row with the largest code below the current one. With codes 3, 7 and 9 and mskcd =
    ''' 7, the subquery yields 3. With mskcd blank, Val gives 0, no code is smaller, and the query
    ''' returns EOF.
    ''' </summary>
    Public Overloads Sub cmdAnterior_Click()
        Dim SQL As String
        Dim snpNavegacao As VBLibrary.DAORecordset

        Try

            ' The handler does nothing unless this button is the form's active control.
            If Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub

            ' The button stays disabled while the query runs, so repeated clicks cannot start a
            ' second query; Finally re-enables it.
            cmdAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' When no smaller code exists, MAX returns NULL, the IN list matches nothing and the
            ' recordset is empty.
            SQL = String.Format("SELECT *
                    FROM TCSPAgentesPoliticos
                    WHERE cdAgente in (SELECT max(cdAgente) FROM TCSPAgentesPoliticos WHERE cdAgente < {0})", CInt(Val(mskcd.Text)))
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCopia, glbPlataforma, snpNavegacao) Then Exit Sub

            ' At the start of the table, focus returns to the code field while it is still
            ' editable, otherwise to the description.
            If snpNavegacao.EOF Then
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            TestaLido(snpNavegacao)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            ' The code is locked once an existing row is shown, so Grava can only change that
            ' row's description.
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0


        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            ' Finally runs even after the early Exit Sub paths, so the recordset is closed and the
            ' button and cursor are always restored.
            If snpNavegacao IsNot Nothing Then
                snpNavegacao.Close()
            End If
            cmdAnterior.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Disables saving while the form is unloading; it does not cancel the unload.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters that supConsultaTabela reads: title, table, bracketed
    ''' field list, column headers and widths, return field and ordered query. The chosen code comes
    ''' back in glbItemSelect.
    ''' </summary>
    Public Sub mskcd_ButtonClick()
        Try

            VBLibrary.VB6Methods.DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Agentes Políticos"
            glbNomeTabela = "TCSPAgentesPoliticos"
            glbCampo = "[cdAgente][dsAgente]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 120"
            glbRetorno = "cdAgente"
            glbSQL = "SELECT * FROM TCSPAgentesPoliticos"
            glbSQL = glbSQL & " ORDER BY cdAgente"

            ' Platform 1 passes the database name and a blank connect string; any other platform
            ' passes the ODBC connect string and a blank name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, so focus simply returns to the code
            ' field.
            If (glbItemSelect <> "") Then
                mskcd.Text = glbItemSelect
                Call Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row whose code is in mskcd, after confirmation and an authorization check.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim strMsg As String

        Try

            strMsg = ""

            ' Confirmation text is set only for a positive code; for a blank or zero code the
            ' message stays empty.
            If Val(mskcd.Text) > 0 Then
                strMsg = "M0002 - Confirma a exclusão?"
            End If

            If supFMsgBox(strMsg, vbYesNo Or vbQuestion, 0) = vbYes Then

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                Try
                    ' The DELETE and its log entry share one transaction. A False result rolls
                    ' back and exits; an exception rolls back and is rethrown to the outer Catch
                    ' for supTrataErro.
                    supBeginTrans()
                    Dim SQL As String = String.Format("DELETE FROM TCSPAgentesPoliticos
                            WHERE cdAgente = {0}", Val(mskcd.Text))
                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    supLogAtualizacao("Exclui", String.Format("EXC TCSPAgentesPoliticos cdAgente = {0}", mskcd.Text))
                    supCommitTrans()
                Catch ex As Exception
                    supRollback()
                    Throw
                End Try

                ' The form is cleared only after a successful commit.
                supLimpaForm(Form)

            End If

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Saves the form, checking save permission, a filled code and a filled description in that
    ''' order before touching the database.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim snpNavegacao As VBLibrary.DAORecordset

        Try

            If Not supPermiteGravacao(Form, False, True) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then Exit Sub
            If Not supCampoPreenchido(txtDs) Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' If authorization is refused, Finally still restores the mouse pointer set just
            ' above.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim SQL As String = String.Format("SELECT TOP 1 *
                    FROM TCSPAgentesPoliticos
                    WHERE cdAgente = {0}", Val(mskcd.Text))
            ' This lookup decides between insert and update; the recordset stays open until
            ' Finally.
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCopia, glbPlataforma, snpNavegacao) Then Exit Sub

            Dim flInclusao As Short

            Try
                supBeginTrans()

                ' An empty result means a new code. flInclusao 0 means insert and -1 means update,
                ' and it selects the "INC " or "ALT " log prefix. For a new code 15 the log reads
                ' "INC  TCSPAgentesPoliticos cdAgente:15".
                If snpNavegacao.EOF Then
                    ' The code goes in as a number via Val, and the description is wrapped in
                    ' double quotes with its embedded quotes doubled by supDuplicaAspas.
                    SQL = String.Format("INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)
                            VALUES ({0}, ""{1}"")", Val(mskcd.Text), supDuplicaAspas(txtDs.Text))
                    flInclusao = 0
                Else
                    SQL = String.Format("UPDATE TCSPAgentesPoliticos
                            SET dsAgente = ""{0}""
                            WHERE cdAgente = {1}", supDuplicaAspas(txtDs.Text), Val(mskcd.Text))
                    flInclusao = -1
                End If

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao("Grava", String.Format("{0} TCSPAgentesPoliticos cdAgente:{1}", If(flInclusao = 0, "INC ", "ALT "), mskcd.Text))
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            If snpNavegacao IsNot Nothing Then
                snpNavegacao.Close()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Resets the fields and proposes the next free code, leaving the user on the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Call Limpa_form()
            Call sequencia()

            supVoltaCampo(mskcd)

        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code; an empty table ends on EOF without moving focus.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()
        Dim SQL As String
        Dim snpNavegacao As VBLibrary.DAORecordset

        Try

            If Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub

            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            SQL = "SELECT TOP 1 * FROM TCSPAgentesPoliticos ORDER BY cdAgente"
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCopia, glbPlataforma, snpNavegacao) Then Exit Sub

            If snpNavegacao.EOF Then
                Exit Sub
            End If

            TestaLido(snpNavegacao)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0

        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            If snpNavegacao IsNot Nothing Then
                snpNavegacao.Close()
            End If
            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Loads the smallest code above the current one. With codes 3, 7 and 9 and mskcd = 7 it gives
    ''' 9, and with mskcd blank (0) it gives 3.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Dim SQL As String
        Dim snpNavegacao As VBLibrary.DAORecordset

        Try

            If Form.ActiveControl6 IsNot cmdProximo Then Exit Sub

            cmdProximo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            SQL = String.Format("SELECT TOP 1 *
                    FROM TCSPAgentesPoliticos
                    WHERE cdAgente > {0}
                    ORDER BY cdAgente", CInt(Val(mskcd.Text)))
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCopia, glbPlataforma, snpNavegacao) Then Exit Sub

            If snpNavegacao.EOF Then
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            TestaLido(snpNavegacao)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0

        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            If snpNavegacao IsNot Nothing Then
                snpNavegacao.Close()
            End If
            cmdProximo.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code via a descending sort; an empty table exits without changes.
    ''' </summary>
    Public Sub cmdUltimo_Click()
        Dim SQL As String
        Dim snpNavegacao As VBLibrary.DAORecordset

        Try

            If Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub

            cmdUltimo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            SQL = "SELECT TOP 1 * FROM TCSPAgentesPoliticos ORDER BY cdAgente DESC"
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCopia, glbPlataforma, snpNavegacao) Then Exit Sub

            If snpNavegacao.EOF Then
                Exit Sub
            End If

            TestaLido(snpNavegacao)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0

        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            If snpNavegacao IsNot Nothing Then
                snpNavegacao.Close()
            End If
            cmdUltimo.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            ' Assigning True to a Short stores -1, and the comparison in Form_Paint still matches
            ' it.
            glfPrimeiraVez = True
            Call Limpa_form()
            Call sequencia()

        Catch e As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only, after Form_Load has set the flag.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If glfPrimeiraVez = True Then
                glfPrimeiraVez = False
                supLimpaForm(Form)
            End If

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the row for the code in mskcd. It has no Catch, so errors reach mskcd_Leave or
    ''' mskcd_ButtonClick, which report them.
    ''' </summary>
    Private Sub Leitura()

        Dim snpNavegacao As VBLibrary.DAORecordset

        Try

            ' Grava is enabled and the description cleared before the query, so an unknown code
            ' leaves a blank description ready to save as a new row.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            mskcd.Enabled = False
            txtDs.Clear()

            Dim SQL As String

            SQL = String.Format("SELECT *
                    FROM TCSPAgentesPoliticos
                    WHERE cdAgente = {0}", Val(mskcd.Text))

            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCopia, glbPlataforma, snpNavegacao) Then Exit Sub

            If snpNavegacao.EOF Then
                glfTopicoExiste = 0
                Exit Sub
            End If

            TestaLido(snpNavegacao)
            ' Exclui is enabled only when the row exists.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            supVoltaCampo(txtDs)

            VBLibrary.VB6Methods.DoEvents6()

        Finally

            If snpNavegacao IsNot Nothing Then
                snpNavegacao.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Empties both fields, unlocks the code and disables saving and deleting until a code is read.
    ''' </summary>
    Private Overloads Sub Limpa_form()

        Try

            mskcd.Clear()
            txtDs.Clear()
            mskcd.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A blank code after validation returns focus to the field; otherwise the matching row is
    ''' read.
    ''' </summary>
    Public Sub mskcd_Leave()

        Try
            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If
            glfTopicoExiste = 0

            Call Leitura()

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Proposes MAX(cdAgente) + 1 as the next code; a maximum of 41 gives "42". An empty table
    ''' yields NULL and "1". Errors propagate to the caller's Catch.
    ''' </summary>
    Private Sub sequencia()

        Dim snpNavegacao As VBLibrary.DAORecordset

        Try

            Dim SQL As String

            SQL = "SELECT MAX(cdAgente) as Ultimo FROM TCSPAgentesPoliticos "
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCopia, glbPlataforma, snpNavegacao) Then Exit Sub

            If Not IsNull(snpNavegacao("Ultimo").Value) Then
                mskcd.Text = CStr(snpNavegacao("Ultimo").Value + 1)
            Else
                mskcd.Text = "1"
            End If

        Finally

            If snpNavegacao IsNot Nothing Then
                snpNavegacao.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Copies the current row into the fields, so callers must check EOF first. A null or blank
    ''' description clears txtDs instead of assigning.
    ''' </summary>
    Private Sub TestaLido(ByRef snpNavegacao As VBLibrary.DAORecordset)
        mskcd.Text = snpNavegacao("cdAgente").Value
        If IsNullOrSpace(snpNavegacao("dsAgente").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpNavegacao("dsAgente").Value
        End If
        glfTopicoExiste = True
    End Sub

    ''' <summary>
    ''' Validates the description on leave; the result does not stop the user.
    ''' </summary>
    Public Sub txtDs_Leave()

        Try
            supValidaCampo(txtDs)

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Control references the handlers above work on: mskcd holds the code, txtDs the description,
    ''' and sbbButtonBar holds the Grava, Exclui and Limpa buttons.
    ''' </summary>
    Public WithEvents cmdAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcd As SUControls.ISUMask
    Public WithEvents txtDs As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimo As SUControls.ISUCommandButton
End Class
