' Maintains the TCPR2regime table, where each row pairs a numeric code (cdRegime) with a
' description (dsRegime), through a form of two fields plus first, previous, next and last
' buttons, a lookup and a save, delete and clear bar. Every query is built into glbSQL and run by
' supCreateRecordset, which either fills glbSnapShot, fills a passed recordset, or executes a
' statement. A found row is cloned into snpWk, and TestaLido copies it into the fields. Loading a
' row locks the code field, so save and delete act on the code shown. Clearing the form unlocks
' the field and proposes the highest code plus one.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Public Class clrTCPRSituacao
    Inherits SUControlador

    ''' <summary>
    ''' Set to -1 by Form_Load so that the first Form_Paint clears the form once and then sets it to
    ''' 0.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set True by TestaLido when a row has been copied into the fields and False when a lookup
    ''' finds nothing; the navigation handlers reset it to False after loading.
    ''' </summary>
    Private locTopicoExiste As Short
    Private x As Short
    ''' <summary>
    ''' Holds the row being displayed, either a clone of glbSnapShot or filled directly by Leitura;
    ''' TestaLido reads it and the caller closes it afterwards.
    ''' </summary>
    Private snpWk As DAORecordset

    Public WithEvents cmdAnterior As ISUCommandButton
    Public WithEvents mskcd As ISUMask
    Public WithEvents txtDs As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdPrimeiro As ISUCommandButton
    Public WithEvents cmdProximo As ISUCommandButton
    Public WithEvents cmdUltimo As ISUCommandButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Loads the row with the largest code below the one typed, so the buttons walk the table in
    ''' code order rather than insertion order.
    ''' </summary>
    Sub cmdAnterior_Click()
        On Error GoTo Trata_Erro
        ' The button stays disabled while the query runs, so repeated clicks cannot start
        ' overlapping loads; it is enabled again when no row is found or after the row is shown.
        cmdAnterior.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbSQL = "SELECT * FROM TCPR2regime WHERE cdRegime in"
        ' The inner query picks the largest lower code and the outer query returns its full row;
        ' with codes 3, 7 and 12 and "12" typed, it returns row 7, while "3" returns no row.
        glbSQL = glbSQL & " (SELECT max(cdRegime) FROM TCPR2regime WHERE cdRegime < " & CInt(Val(mskcd.Text)) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No lower code exists, so the current screen is kept and focus goes back to whichever
        ' field can still be edited.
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
        ' The row is cloned before glbSnapShot is closed because the next query overwrites that
        ' shared recordset.
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()
        ' Delete and save are enabled according to the form's permissions, since a loaded row can
        ' now be changed or removed.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        ' Locking the code field fixes the key that the later UPDATE or DELETE will use.
        mskcd.Enabled = False
        supVoltaCampo(txtDs)
        cmdAnterior.Enabled = True
        snpWk.Close()
        locTopicoExiste = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
Sai_SUB:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_SUB
    End Sub

    Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

    End Sub

    ''' <summary>
    ''' Fills the shared lookup settings (title, table, bracketed columns, column widths and
    ''' headers, returned column) and opens the generic lookup; the code chosen comes back in
    ''' glbItemSelect.
    ''' </summary>
    Sub mskcd_ButtonClick()
        On Error GoTo Trata_Erro

        VB6Methods.DoEvents6()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbTituloConsulta = "Tipo Regime"
        glbNomeTabela = "TCPR2regime"
        glbCampo = "[cdRegime][dsRegime]"
        glbTamanhoColunas = "7 120"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdRegime"
        glbSQL = "SELECT * FROM TCPR2regime"
        glbSQL = glbSQL + " ORDER BY cdRegime"
        ' Platform 1 reaches the database by name, the other platform by the ODBC connect string;
        ' the unused value is blanked so the lookup sees only one source.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        supConsultaTabela("", Nothing)
        ' An empty selection means nothing was chosen, so focus returns to the code field and
        ' nothing is read.
        If glbItemSelect <> "" Then
            mskcd.Text = glbItemSelect
            Leitura()
        Else
            supVoltaCampo(mskcd)
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
Sai_SUB:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_SUB
    End Sub

    ''' <summary>
    ''' Deletes the row whose code is shown, after a confirmation and an authorization check, inside
    ''' a transaction.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Dim locMensagem As String

        locMensagem = ""
        ' The confirmation text is set only when the code is above zero; for an empty or zero code
        ' it stays blank.
        If Val(mskcd.Text) > 0 Then locMensagem = "M0002 - Confirma a exclusão?"
        If supFMsgBox(locMensagem, MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
            On Error GoTo EXC_TRATA_ERRO2
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Delete runs in its own transaction: a failed execute rolls back, and success commits
            ' and clears the form.
            supBeginTrans()
            glbSQL = "DELETE FROM  TCPR2regime"
            glbSQL = glbSQL & " WHERE cdRegime = " & Val(mskcd.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.execute, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Form)
                GoTo SAI_EXCLUI
            End If
' Reached only through an error; the result of supVerificaErro decides what happens next: 1
' retries the failing statement, 2 falls through to clear the form, and any other value leaves
' without clearing.
EXC_TRATA_ERRO2:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    GoTo SAI_EXCLUI
            End Select
            supLimpaForm(Form)
        End If
SAI_EXCLUI:
    End Sub

    ''' <summary>
    ''' Inserts or updates the row for the code typed, after permission, filled-field and
    ''' authorization checks, and clears the form when it is done.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        If Not supCampoPreenchido(mskcd) Then Exit Sub

        If Not supCampoPreenchido(txtDs) Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Grava_Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If glbPlataforma = 1 Then
            GoTo GRAVA_DB
        End If
GRAVA_DB:
        ' The existence check and the write run in one transaction, so choosing between INSERT and
        ' UPDATE and the write itself are committed or rolled back together.
        supBeginTrans()
        glbSQL = "SELECT TOP 1 * FROM TCPR2regime "
        glbSQL = glbSQL & " where   cdRegime = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapshot, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No row with this code means a new record, so INSERT; otherwise only the description is
        ' updated and the code stays as it is.
        If snpWork.EOF Then
            glbSQL = "INSERT INTO TCPR2regime ("
            glbSQL = glbSQL & "cdRegime, "
            glbSQL = glbSQL & "dsRegime) VALUES ("
            ' Val turns the typed code into a number, so "0012" is written as 12.
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            ' The description goes through supDuplicaAspas and is wrapped in double quotes, which
            ' this SQL uses as the text delimiter.
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """)"
        Else
            glbSQL = "UPDATE TCPR2regime SET "
            glbSQL = glbSQL & "dsRegime = """ & supDuplicaAspas(txtDs.Text) & """"
            glbSQL = glbSQL & "WHERE cdRegime = " & Val(mskcd.Text)
        End If
        ' The check snapshot is closed before the write runs.
        snpWork.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.execute, glbPlataforma) Then
            supRollback()
            GoTo GRAVA_SAI
        End If
        supCommitTrans()
' Reached after either commit or rollback, so the form is cleared in both cases.
GRAVA_SAI:
        supLimpaForm(Form)
SAI_GRAVA:
        Exit Sub

' Code 1 retries the statement that failed, code 2 clears the form, and any other value returns
' with the form as it was.
Grava_Trata_Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Resets the fields, proposes the next free code and puts focus on the code field for a new
    ''' entry.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        On Error GoTo Trata_Erro
        Limpa_form()
        sequencia()
        supVoltaCampo(mskcd)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
Sai_Sub:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_Sub
    End Sub

    ''' <summary>
    ''' Loads the row with the smallest code; an empty table leaves the screen unchanged.
    ''' </summary>
    Sub cmdPrimeiro_Click()
        On Error GoTo Trata_Erro

        cmdPrimeiro.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT TOP 1 * FROM TCPR2regime ORDER BY cdRegime"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
            glbSnapShot.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            cmdPrimeiro.Enabled = True
            Exit Sub
        End If

        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcd.Enabled = False

        supVoltaCampo(txtDs)

        cmdPrimeiro.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        locTopicoExiste = False

        snpWk.Close()
Sai_Sub:
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_Sub

    End Sub

    Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

    End Sub

    ''' <summary>
    ''' Loads the row with the smallest code above the one typed; with codes 3, 7 and 12 and "7"
    ''' typed, it loads 12, while "12" finds nothing and keeps the screen.
    ''' </summary>
    Sub cmdProximo_Click()
        On Error GoTo Trata_Erro

        cmdProximo.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT TOP 1 * FROM TCPR2regime WHERE cdRegime > " & CInt(Val(mskcd.Text)) & " ORDER BY cdRegime "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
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
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcd.Enabled = False
        supVoltaCampo(txtDs)
        cmdProximo.Enabled = True
        snpWk.Close()
        locTopicoExiste = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

Sai_SUB:
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_SUB

    End Sub

    Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

    End Sub

    ''' <summary>
    ''' Sorting by code in descending order and taking the top row gives the highest code.
    ''' </summary>
    Sub cmdUltimo_Click()
        On Error GoTo Trata_Erro

        cmdUltimo.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT TOP 1 * FROM TCPR2regime ORDER BY cdRegime DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
            glbSnapShot.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            cmdUltimo.Enabled = True
            Exit Sub
        End If
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcd.Enabled = False
        supVoltaCampo(txtDs)
        cmdUltimo.Enabled = True
        snpWk.Close()
        locTopicoExiste = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
Sai_SUB:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_SUB

    End Sub

    Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

    End Sub
    ''' <summary>
    ''' Applies the default properties, arms the first-paint clear, then empties the fields and
    ''' proposes the next code.
    ''' </summary>
    Sub Form_Load()

        On Error GoTo Trata_Erro

        ajustaPropriedadesPadrao(Form)
        locPrimeiraVez = -1
        Limpa_form()
        sequencia()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
Sai_Form_Load:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_Form_Load
    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint; later repaints leave the fields alone because
    ''' locPrimeiraVez is then 0.
    ''' </summary>
    Sub Form_Paint()
        On Error GoTo Trata_Erro
        If locPrimeiraVez = -1 Then
            locPrimeiraVez = 0
            supLimpaForm(Form)
        End If
Sai_Form_Paint:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_Form_Paint
End Sub
    ''' <summary>
    ''' Reads the row for the typed code into snpWk; the code field is locked even when no row
    ''' exists, so a new code can only be saved, not changed.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskcd.Enabled = False
        txtDs.Clear()
        glbSQL = "SELECT * FROM TCPR2regime where cdRegime = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapshot, glbPlataforma, snpWk) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Code not found: the description stays empty, delete stays disabled, and a later save
        ' inserts the row.
        If snpWk.EOF Then
            locTopicoExiste = False
            snpWk.Close()
            Exit Sub
        End If
        TestaLido()
        snpWk.Close()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        supVoltaCampo(txtDs)
        VB6Methods.DoEvents6()
    End Sub
    ''' <summary>
    ''' Empties both fields, unlocks the code and disables save and delete until a row is read or a
    ''' code is confirmed.
    ''' </summary>
    Private Sub Limpa_form()
        On Error GoTo Trata_Erro

        mskcd.Clear()
        txtDs.Clear()
        mskcd.Enabled = True
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

Sai_SUB:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_SUB
    End Sub

    Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo Trata_Erro
        Select Case (KeyCode)

        End Select
Sai_SUB:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_SUB
    End Sub

    ''' <summary>
    ''' When the code field loses focus with a valid, filled value, the matching row is read; an
    ''' empty value sends focus back to the field.
    ''' </summary>
    Sub mskcd_Leave()
        On Error GoTo Trata_Erro
        If Not supValidaCampo(mskcd) Then Exit Sub
        If Not supCampoPreenchido(mskcd) Then
            supVoltaCampo(mskcd)
            Exit Sub
        End If
        locTopicoExiste = False
        Leitura()

Sai_Sub:
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_Sub
    End Sub
    Private Sub sequencia()
        'ESTE PROCEDIMENTO ILUSTRA COMO GERAR UMA SEQUENCIA DE CODIGOS (O ULTIMO MAIS UM)
        'PARA ISTO FUNCIONAR É PRECISO FAZER O SEGUINTE:
        'CÓDIGO =  columnName.MaximumValue + 1

        glbSQL = "SELECT MAX(cdRegime) as Ultimo FROM TCPR2regime "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' MAX returns null on an empty table, so numbering starts at "1"; with codes up to 7 it
        ' proposes "8".
        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Copies snpWk's current row into the fields; snpWk must be open and positioned on a row.
    ''' </summary>
    Private Sub TestaLido()
        mskcd.Text = snpWk("cdRegime").Value
        ' A null or blank description clears the field instead of assigning the value.
        If IsNullOrSpace(snpWk("dsRegime").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpWk("dsRegime").Value
        End If

        locTopicoExiste = True
    End Sub

    ''' <summary>
    ''' Only checks the description through supValidaCampo; whether it is filled is checked at save.
    ''' </summary>
    Sub txtDs_Leave()
        On Error GoTo Trata_Erro

        If Not supValidaCampo(txtDs) Then
            Exit Sub
        End If

Sai_SUB:
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Resume Sai_SUB

End Sub
End Class
