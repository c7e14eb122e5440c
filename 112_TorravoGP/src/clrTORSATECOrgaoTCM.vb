' Drives a maintenance form for the TCPATCMOrgao table, whose rows have an integer key cdTCMOrgao
' and a description dsTCMOrgao. The first/previous/next/last buttons and the lookup button query
' into the shared glbSnapShot through supCreateRecordset, clone the row into snpWk and let
' TestaLido copy it into mskcd and txtDs; leaving the code field runs Leitura, which does the same
' lookup by code. Grava inserts or updates depending on whether the code already exists, and
' Exclui deletes only when three other tables hold no reference; both run inside a transaction.
' Every query overwrites the global glbSQL and reuses glbSnapShot or snpWork, so each method reads
' its result before starting the next query.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrTORSATECOrgaoTCM
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Form_Load sets this to -1 and Form_Paint sets it back to 0, so the paint-time supLimpaForm
    ''' runs only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to -1 by TestaLido once a row has been copied into the form; set to 0 when navigation
    ''' finishes, when the code field is left, or when Leitura finds no row.
    ''' </summary>
    Private locTopicoExiste As Short
    Private x As Short
    ''' <summary>
    ''' Holds the row being displayed; navigation fills it by cloning glbSnapShot and Leitura fills
    ''' it directly. It must be open when TestaLido runs, and each caller closes it afterwards.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset

    Public Sub cmdAnterior_Click()
        ' Returns at once unless this button is the form's active control; otherwise it is
        ' disabled while the query runs and re-enabled on every path that reaches the end or EOF.
        Try
            '
            If Not (Form.ActiveControl6 Is cmdAnterior) Then Exit Sub
            '
            cmdAnterior.Enabled = False
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '
            glbSQL = "SELECT * FROM TCPATCMOrgao WHERE cdTCMOrgao in"
            ' The subquery picks the largest code below the current one. With codes 3, 7 and 12
            ' and mskcd at 12, max(<12) is 7 and row 7 loads; with mskcd at 3 the max is NULL, IN
            ' matches nothing and the result is EOF. Text that is not numeric reads as 0.
            glbSQL = glbSQL & " (SELECT max(cdTCMOrgao) FROM TCPATCMOrgao WHERE cdTCMOrgao < " & CInt(Val(mskcd.Text)) & ")"
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If glbSnapShot.EOF Then
                ' No earlier row: the snapshot is closed, the button comes back, and focus goes to
                ' the code field if it is still editable, otherwise to the description.
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            '
            snpWk = glbSnapShot.Clone
            ' The row was cloned into snpWk, so the shared snapshot can be closed before TestaLido
            ' reads the clone.
            glbSnapShot.Close()
            '
            Call TestaLido()
            '
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            ' With a row on screen, Grava and Exclui follow the form's permission checks and Limpa
            ' is always offered.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            '
            mskcd.Enabled = False
            ' The key of a loaded row is locked, so edits go to the description and Grava takes
            ' the UPDATE path.
            supVoltaCampo(txtDs)
            '
            cmdAnterior.Enabled = True
            '
            snpWk.Close()
            ' Cleared after TestaLido set it to -1.
            locTopicoExiste = 0
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcd_ButtonClick()
        Try
            '
            DoEvents6()
            ' The globals below configure the generic supConsultaTabela lookup: title, table,
            ' fields, column widths, column headers and the field whose value comes back in
            ' glbItemSelect.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '
            glbTituloConsulta = "Orgãos do TCM"
            glbNomeTabela = "TCPATCMOrgao"
            glbCampo = "@[cdTCMOrgao][dsTCMOrgao]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTCMOrgao"
            '
            glbSQL = "SELECT * FROM TCPATCMOrgao"
            glbSQL = glbSQL + " ORDER BY cdTCMOrgao"
            ' Platform 1 passes the database name and blanks the connect string; any other
            ' platform passes the ODBC connect string and blanks the name, so the lookup gets
            ' exactly one source.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            '
            supConsultaTabela("", Nothing)
            '
            If glbItemSelect <> "" Then
                ' A non-empty selection is written into the code field and loaded through Leitura;
                ' an empty one returns focus to the code field.
                mskcd.Text = CStr(glbItemSelect)
                '
                Call Leitura()
            Else
                supVoltaCampo(mskcd)
            End If
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Exclui()
        '
        Dim xdescMDB As String

        ' The confirmation text is set only for a positive code, so a zero or non-numeric code
        ' sends an empty message to supFMsgBox.
        xdescMDB = ""
        If Val(mskcd.Text) > 0 Then
            xdescMDB = "M0002 - Confirma a exclusão?"
        End If
        '
        If supFMsgBox(xdescMDB, MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
            ' Error trapping starts only after the user confirms; any error from here jumps to
            ' TrataErro.
            On Error GoTo TrataErro
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            glbSQL = "SELECT TOP 1 * from TCPAUNIDADEGESTORA WHERE CDTCMORGAO = " & Val(mskcd.Text)
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If Not snpWork.EOF Then
                ' A single referencing row is enough to block deletion, which is why each check
                ' asks for TOP 1 only. The checks run in order: unidade gestora, unidade
                ' orçamentária, then TORSATECInstalacao.
                supSMsgBox("Existe vínculo do Órgão com a Unidade Gestora.", MsgBoxStyle.Exclamation)
                snpWork.Close()
                Exit Sub
            End If
            '
            glbSQL = "SELECT TOP 1 * from TCPAUNIDADEORCAMENTARIA WHERE CDTCMORGAO = " & Val(mskcd.Text)
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If Not snpWork.EOF Then
                ' Second dependency check, on the same pattern as the first.
                supSMsgBox("Existe vínculo do Órgão com a Unidade Orçamentária.", MsgBoxStyle.Exclamation)
                snpWork.Close()
                Exit Sub
            End If
            '
            glbSQL = "SELECT TOP 1 * from TORSATECInstalacao WHERE CDTCMORGAO = " & Val(mskcd.Text)
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If Not snpWork.EOF Then
                ' Third dependency check; only when all three find no row does the delete go
                ' ahead.
                supSMsgBox("Existe vínculo do Órgão com a tabela de parametrização.", MsgBoxStyle.Exclamation)
                snpWork.Close()
                Exit Sub
            End If
            '
            snpWork.Close()
            '
            supBeginTrans()
            '
            glbSQL = "DELETE FROM  TCPATCMOrgao"
            ' The DELETE runs between supBeginTrans and commit or rollback, so a failed statement
            ' leaves the row in place.
            glbSQL = glbSQL & " WHERE cdTCMOrgao = " & Val(mskcd.Text)
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                supRollback()
            Else
                ' After a successful commit the form is cleared, and the method returns before
                ' reaching the error handler.
                supCommitTrans()
                supLimpaForm(Form)
                Exit Sub
            End If
            '
TrataErro:
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' A result of 1 resumes at the statement that failed, 2 falls through to clear the
            ' form, and any other result leaves the form as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Form)
        End If
    End Sub

    Public Sub sbbButtonBar_Grava()
        ' Permission and required-field checks run before the hourglass is set, so these early
        ' exits leave the pointer unchanged.
        If supPermiteGravacao(Form, False, True) = False Then
            Exit Sub
        End If
        '
        If Not supCampoPreenchido(mskcd) Then
            Exit Sub
        End If
        '
        If Not supCampoPreenchido(txtDs) Then
            Exit Sub
        End If
        '
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        '
        On Error GoTo TrataErro
        ' The menu authorization for "Grava" is checked before the transaction opens.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        '
        supBeginTrans()
        '
        glbSQL = "SELECT TOP 1 * FROM TCPATCMOrgao "
        ' Whether the code exists decides the statement. For code 5 with no row the result is
        ' INSERT of 5 and the description; if row 5 exists, only dsTCMOrgao is updated.
        glbSQL = glbSQL & " where   cdTCMOrgao = " & Val(mskcd.Text)
        '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        '
        If snpWork.EOF Then 'insert
            glbSQL = "INSERT INTO TCPATCMOrgao ("
            glbSQL = glbSQL & "cdTCMOrgao, "
            glbSQL = glbSQL & "dsTCMOrgao) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            ' The description passes through supDuplicaAspas and is placed between Chr(34)
            ' characters inside the SQL text.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
        Else
            glbSQL = "UPDATE TCPATCMOrgao SET "
            glbSQL = glbSQL & "dsTCMOrgao = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)
            glbSQL = glbSQL & "WHERE cdTCMOrgao = " & Val(mskcd.Text)
        End If
        ' The existence check is closed before the write statement reuses supCreateRecordset.
        snpWork.Close()
        '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            ' A failed write is rolled back and a successful one is committed; the form is cleared
            ' in both cases.
            supRollback()
        Else
            supCommitTrans()
        End If
        supLimpaForm(Form)
        Exit Sub
        '
TrataErro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The same supVerificaErro convention as in Exclui: 1 retries the statement, 2 clears the
        ' form, and anything else just returns.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    Public Sub sbbButtonBar_Limpa()
        ' Clears the fields, proposes the next free code through sequencia and puts focus on the
        ' code field.
        Try
            '
            Limpa_form()
            '
            sequencia()
            '
            supVoltaCampo(mskcd)
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdPrimeiro_Click()

        Try
            '
            If Not (Form.ActiveControl6 Is cmdPrimeiro) Then Exit Sub
            '
            cmdPrimeiro.Enabled = False
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '
            glbSQL = "SELECT TOP 1 * FROM TCPATCMOrgao ORDER BY cdTCMOrgao"
            ' Ascending order with TOP 1 gives the smallest code. An empty table reaches EOF, and
            ' the button is simply re-enabled with focus left where it was.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If
            '
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            '
            Call TestaLido()
            '
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            '
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            '
            cmdPrimeiro.Enabled = True
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the next code after the one in mskcd, with the same active-control guard and row
    ''' loading as cmdAnterior_Click.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Try
            '
            If Not (Form.ActiveControl6 Is cmdProximo) Then Exit Sub
            '
            cmdProximo.Enabled = False
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '
            glbSQL = "SELECT TOP 1 * FROM TCPATCMOrgao WHERE cdTCMOrgao > " & CInt(Val(mskcd.Text)) & " ORDER BY cdTCMOrgao "
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximo.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            '
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            '
            Call TestaLido()
            '
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            '
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            '
            cmdProximo.Enabled = True
            '
            snpWk.Close()
            locTopicoExiste = 0
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdUltimo_Click()
        Try
            '
            If Not (Form.ActiveControl6 Is cmdUltimo) Then Exit Sub
            '
            cmdUltimo.Enabled = False
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '
            glbSQL = "SELECT TOP 1 * FROM TCPATCMOrgao ORDER BY cdTCMOrgao DESC"
            ' Descending order with TOP 1 gives the largest code; an empty table only re-enables
            ' the button.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            End If
            '
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            '
            Call TestaLido()
            '
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            '
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            '
            cmdUltimo.Enabled = True
            '
            snpWk.Close()
            locTopicoExiste = 0
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' Applies the standard form properties, arms the one-time paint clear, then empties
            ' the fields and proposes the next code.
            ajustaPropriedadesPadrao(Form)
            '
            locPrimeiraVez = -1
            Limpa_form()
            sequencia()
            '
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()
        Try
            ' quando o formulario é invocado, ele faz um refresh nele da um erro ao tentar fazer uma leitura e um refresh dentro do evento draw do formulario, então este é um jeito de fazer o refresh
            If locPrimeiraVez = -1 Then
                ' The flag is reset before supLimpaForm is called, so a repaint raised by the
                ' clear itself does not run it again.
                locPrimeiraVez = 0
                supLimpaForm(Form)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Leitura()
        ' Grava is enabled before the read, so a code that does not exist yet can still be saved
        ' as a new row.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, Nothing, Nothing)
        mskcd.Enabled = False

        ' The description is cleared first, so a code with no row leaves the field blank and the
        ' code field locked.
        txtDs.Clear()

        glbSQL = "SELECT * FROM TCPATCMOrgao where cdTCMOrgao = " & Val(mskcd.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWk) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        '
        If snpWk.EOF Then
            ' No row for this code: Exclui is not enabled here, and only Grava is available for
            ' inserting it.
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If
        '
        Call TestaLido()
        '
        snpWk.Close()
        '
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, Nothing, Nothing)
        '
        supVoltaCampo(txtDs)
        '
        DoEvents6()
    End Sub

    Private Sub Limpa_form()
        Try
            ' Empties both fields, unlocks the code field and disables Grava and Exclui until a
            ' row is read or a code is entered.
            mskcd.Clear()
            txtDs.Clear()
            '
            mskcd.Enabled = True
            '
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcd_Leave()
        Try
            '
            If Not supValidaCampo(mskcd) Then Exit Sub
            '
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If
            '
            locTopicoExiste = 0
            '
            Call Leitura()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sequencia()
        '
        glbSQL = "SELECT MAX(cdTCMOrgao) as Ultimo FROM TCPATCMOrgao "
        ' Proposes the next code as MAX + 1. With a highest code of 12, mskcd becomes 13.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' MAX over an empty table yields NULL, which is handled by starting at 1.
        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            ' With Option Strict Off the field value is added to 1 late-bound and the sum is
            ' converted to text for the field.
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    Private Sub TestaLido()
        ' Copies the current snpWk row into the form; a null or blank description clears txtDs
        ' instead of being assigned.
        mskcd.Text = snpWk("cdTCMOrgao").Value
        If IsNullOrSpace(snpWk("DsTCMOrgao").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpWk("DsTCMOrgao").Value
        End If
        locTopicoExiste = -1
    End Sub

    Public Sub txtDs_Leave()
        '
        Try
            supValidaCampo(txtDs)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#Region "Métodos gerados pela migração"

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' Passes the form interface to the SUControlador base.
        MyBase.New(parForm)
    End Sub

#Region "SUControls"

    Public WithEvents cmdAnterior As SUControls.ISUCommandButton

    ''' <summary>
    ''' mskcd holds the key as text and is read everywhere through Val, so non-numeric text becomes
    ''' 0 in every query.
    ''' </summary>
    Public WithEvents mskcd As SUControls.ISUMask

    Public WithEvents txtDs As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton

    Public WithEvents cmdProximo As SUControls.ISUCommandButton

    Public WithEvents cmdUltimo As SUControls.ISUCommandButton

#End Region

#End Region

End Class
