' Drives a data-entry screen for rows of TORSATECUnidadeGestora, keyed by the integer cdUG. It
' loads and clears the form and proposes the next free key. It moves to the first, previous, next
' or last row, looks up related codes, saves by insert or update, and deletes. Every query is
' built in glbSQL and run through supCreateRecordset, and its rows are read from glbSnapShot
' unless a recordset argument is passed. Navigation clones the result into the shared snpWk and
' then calls TestaLido, which copies that row into the masks and labels, so snpWk must be open on
' a row before TestaLido runs.
Option Explicit On

Imports System.Linq
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls
Imports GP.Comum

''' <summary>
''' Controller for the management unit screen. Navigation buttons, lookups and the Grava/Exclui
''' bar all work on TORSATECUnidadeGestora by the integer key cdUG.
''' </summary>
Public Class clrTORSATECUnidadeGestora

    Inherits SUControlador
    Public WithEvents cmdAnterior As ISUCommandButton
    Public WithEvents mskcdUG As ISUMask
    Public WithEvents txtDsUG As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdTCM As ISUMask
    Public WithEvents lblcdTCMOrgao As ISULabel
    Public WithEvents mskTipoUG As ISUMask
    Public WithEvents lbldsTipoUG As ISULabel
    Public WithEvents mskNrInscricao As ISUMask
    Public WithEvents cmdPrimeiro As ISUCommandButton
    Public WithEvents cmdProximo As ISUCommandButton
    Public WithEvents cmdUltimo As ISUCommandButton


    ''' <summary>
    ''' Set to -1 by Form_Load and reset to 0 by the first Form_Paint, so the clear in Form_Paint
    ''' runs only once.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido stores True here, which becomes -1 in a Short; navigation and Leitura store 0.
    ''' </summary>
    Dim locTopicoExiste As Short
    ''' <summary>
    ''' Shared row source for TestaLido; each handler that fills it closes it again once the fields
    ''' are copied.
    ''' </summary>
    Dim snpWk As DAORecordset

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Sub cmdAnterior_Click()

        On Error GoTo TrataErro

        ' Acts only when this button is the form's active control, so a Click raised while focus
        ' is elsewhere does nothing.
        If Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub

        ' Disabled while the query runs and re-enabled on the found and not-found paths, so
        ' repeated clicks cannot start overlapping lookups.
        cmdAnterior.Enabled = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The subquery picks the largest cdUG below the current one: with keys 3, 7 and 12 and
        ' current 12 it yields 7. From key 3 the max is NULL, IN matches nothing and the EOF
        ' branch runs. CInt raises overflow outside -32768..32767, which lands in TrataErro.
        glbSQL = "SELECT * FROM TORSATECUnidadeGestora WHERE cdUG in"
        glbSQL = glbSQL & " (SELECT max(cdUG) FROM TORSATECUnidadeGestora WHERE cdUG < " & CInt(Val(mskcdUG.Text)) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' No earlier row: focus returns to the key field if it is still editable, otherwise to the
        ' description.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdAnterior.Enabled = True
            If mskcdUG.Enabled Then
                supVoltaCampo(mskcdUG)
            Else
                supVoltaCampo(txtDsUG)
            End If
            Exit Sub
        End If

        ' The clone keeps the row in snpWk so glbSnapShot can be closed before TestaLido reads the
        ' fields.
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        ' The key is locked once a row is shown, so a later Grava targets that row instead of a
        ' new key.
        mskcdUG.Enabled = False
        supVoltaCampo(txtDsUG)
        cmdAnterior.Enabled = True
        snpWk.Close()
        locTopicoExiste = 0
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub mskcdTCM_ButtonClick()

        On Error GoTo TrataErro

        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' These globals configure supConsultaTabela: window title, table, displayed fields, column
        ' widths, headers and the fields returned.
        glbTituloConsulta = "Orgãos do TCM"
        glbNomeTabela = "TCPATCMOrgao"
        glbCampo = "[CdTCMOrgao][dsTCMOrgao]"
        glbTamanhoColunas = "8 120"
        glbNomeColunas = "[Código TCM][Descrição]"
        glbRetorno = "CdTCMOrgao dsTCMOrgao"

        glbSQL = "SELECT * FROM TCPATCMOrgao"
        glbSQL = glbSQL & " ORDER BY CdTCMOrgao"

        ' Platform 1 passes the database name and clears the connect string; any other value
        ' passes the ODBC connect string and clears the name.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        supConsultaTabela("", Nothing)

        ' A non-empty glbItemSelect means a row was chosen. supRetiraRetorno is called first for
        ' the code, and the label then takes whatever glbItemSelect holds after that call.
        If glbItemSelect <> "" Then
            mskcdTCM.Text = supRetiraRetorno()
            lblcdTCMOrgao.Caption = glbItemSelect
        Else
            supVoltaCampo(mskcdTCM)
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub mskTipoUG_ButtonClick()

        On Error GoTo TrataErro

        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Same lookup pattern as the TCM organ search, over TORSATECTipoUG, filling the type code
        ' and its description label.
        glbTituloConsulta = "Tipo de Unidades Gestoras"
        glbNomeTabela = "TORSATECTipoUG"
        glbCampo = "[cdTipoUG][dsTipoUG]"
        glbTamanhoColunas = "7 120"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdTipoUG dsTipoUG"

        glbSQL = "SELECT * FROM TORSATECTipoUG"
        glbSQL = glbSQL & " ORDER BY cdTipoUG"

        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            mskTipoUG.Text = supRetiraRetorno()
            lbldsTipoUG.Caption = glbItemSelect
        Else
            supVoltaCampo(mskTipoUG)
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lookup over the management units that returns only cdUG; the chosen key goes into the key
    ''' field and Leitura loads the row.
    ''' </summary>
    Sub mskcdUG_ButtonClick()

        On Error GoTo TrataErro

        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Unidades Gestoras"
        glbNomeTabela = "TORSATECUnidadeGestoras"
        glbCampo = " @[cdUG][dsUG]"
        glbTamanhoColunas = "7 120"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdUG"

        glbSQL = "SELECT * FROM TORSATECUnidadeGestora"
        glbSQL = glbSQL & " ORDER BY cdUG"

        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            ' The returned key is written before Leitura, because Leitura builds its query from
            ' mskcdUG.Text.
            mskcdUG.Text = glbItemSelect
            Call Leitura()
        Else
            supVoltaCampo(mskcdUG)
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub sbbButtonBar_Exclui()

        Dim Pergunta As String
        Pergunta = ""
        ' The confirmation text is set only when the key is positive.
        If Val(mskcdUG.Text) > 0 Then
            Pergunta = "M0002 - Confirma a exclusão?"
        End If

        ' Only a return value of 6 from supFMsgBox lets the delete proceed.
        If supFMsgBox(Pergunta, 36, 0) <> 6 Then
            Exit Sub
        End If

        On Error GoTo TrataErro

        ' The menu authorization is checked before the transaction opens, so a refusal leaves
        ' nothing to roll back.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The DELETE runs inside a transaction: a failed supCreateRecordset rolls back, and
        ' success commits, clears the form and leaves.
        Call supBeginTrans()

        glbSQL = "DELETE FROM  TORSATECUnidadeGestora"
        glbSQL = glbSQL & " WHERE cdUG = " & Val(mskcdUG.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExclusive, glbPlataforma) Then
            Call supRollBack()
        Else
            Call supCommitTrans()
            Call supLimpaForm(Form)
            Exit Sub
        End If

' supVerificaErro classifies the error: 1 retries the failing statement with Resume, 2 clears the
' form, and any other value just leaves.
TrataErro:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                Call supLimpaForm(Form)

            Case Else
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' Permission and each required field are checked in order, and the first failure exits before
    ''' the cursor changes or a transaction starts.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskcdUG) Then Exit Sub
        If Not supCampoPreenchido(txtDsUG) Then Exit Sub
        If Not supCampoPreenchido(mskTipoUG) Then Exit Sub
        If Not supCampoPreenchido(mskcdTCM) Then Exit Sub
        If Not supCampoPreenchido(mskNrInscricao) Then Exit Sub

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The transaction opens before the existence check, so the choice of INSERT or UPDATE and
        ' the write happen inside it.
        supBeginTrans()

        ' Decides between insert and update: if cdUG 5 has no row, an INSERT with all five columns
        ' is built; otherwise an UPDATE of the other four columns WHERE cdUG = 5.
        glbSQL = "SELECT TOP 1 * FROM TORSATECUnidadeGestora "
        glbSQL = glbSQL & " where   cdUG = " & Val(mskcdUG.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            glbSQL = "INSERT INTO TORSATECUnidadeGestora ("
            glbSQL = glbSQL & "cdUG, "
            glbSQL = glbSQL & "dsUG, "
            glbSQL = glbSQL & "nrInscricaoUG, "
            glbSQL = glbSQL & "cdtipoUG, "
            glbSQL = glbSQL & "cdTCMOrgao) VALUES ("

            ' Numeric fields pass through Val, so "12abc" becomes 12 and empty text becomes 0. The
            ' description goes through supDuplicaAspas and is wrapped in double quotes.
            glbSQL = glbSQL & Val(mskcdUG.Text) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDsUG.Text) & Chr(34) & ", "
            glbSQL = glbSQL & Val(mskNrInscricao.Text) & ", "
            glbSQL = glbSQL & Val(mskTipoUG.Text) & ", "
            glbSQL = glbSQL & Val(mskcdTCM.Text) & ")"
        Else
            glbSQL = "UPDATE TORSATECUnidadeGestora SET "
            glbSQL = glbSQL & "dsUG = " & Chr(34) & supDuplicaAspas(txtDsUG.Text) & Chr(34) & ", "
            glbSQL = glbSQL & "nrInscricaoUG = " & Val(mskNrInscricao.Text) & ", "
            glbSQL = glbSQL & "cdtipoUG = " & Val(mskTipoUG.Text) & ", "
            glbSQL = glbSQL & "cdTCMOrgao = " & Val(mskcdTCM.Text)
            glbSQL = glbSQL & " WHERE cdUG = " & Val(mskcdUG.Text)
        End If
        ' The existence recordset is closed before the write runs.
        snpWork.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExclusive, glbPlataforma) Then
            Call supRollBack()
        Else
            Call supCommitTrans()
        End If

        ' The form is cleared after either commit or rollback.
        Call supLimpaForm(Form)

        Exit Sub

TrataErro:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' With no Case Else, codes other than 1 and 2 end the handler with the cursor already
        ' reset.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                Call supLimpaForm(Form)

        End Select

    End Sub

    ''' <summary>
    ''' Resets the form, proposes the next key and puts focus on the key field, ready for a new
    ''' entry.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        On Error GoTo TrataErro

        Call Limpa_form()
        Call sequencia()
        Call supVoltaCampo(mskcdUG)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub cmdPrimeiro_Click()

        On Error GoTo TrataErro

        If Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub

        cmdPrimeiro.Enabled = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' TOP 1 with ascending order returns the smallest cdUG; EOF here means the table is empty.
        glbSQL = "SELECT TOP 1 * FROM TORSATECUnidadeGestora ORDER BY cdUG"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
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
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdUG.Enabled = False
        supVoltaCampo(txtDsUG)
        cmdPrimeiro.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        locTopicoExiste = 0
        snpWk.Close()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub cmdProximo_Click()

        On Error GoTo TrataErro

        If Form.ActiveControl6 IsNot cmdProximo Then Exit Sub

        cmdProximo.Enabled = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' Smallest key above the current one: with keys 3, 7 and 12 and current 7 it returns 12.
        ' Empty key text gives 0 and so the first row.
        glbSQL = "SELECT TOP 1 * FROM TORSATECUnidadeGestora WHERE cdUG > " & CInt(Val(mskcdUG.Text)) & " ORDER BY cdUG "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdProximo.Enabled = True

            If mskcdUG.Enabled Then
                supVoltaCampo(mskcdUG)
            Else
                supVoltaCampo(txtDsUG)
            End If

            Exit Sub
        End If
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdUG.Enabled = False
        supVoltaCampo(txtDsUG)
        cmdProximo.Enabled = True
        snpWk.Close()
        locTopicoExiste = 0
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub cmdUltimo_Click()

        On Error GoTo TrataErro

        If Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub

        cmdUltimo.Enabled = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' Descending order makes TOP 1 return the largest cdUG.
        glbSQL = "SELECT TOP 1 * FROM TORSATECUnidadeGestora ORDER BY cdUG DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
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
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdUG.Enabled = False
        supVoltaCampo(txtDsUG)
        cmdUltimo.Enabled = True
        snpWk.Close()
        locTopicoExiste = 0
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub Form_Load()

        On Error GoTo TrataErro

        ' Standard form properties are applied first, then the paint flag is armed, the fields are
        ' cleared and the next key is proposed.
        Call ajustaPropriedadesPadrao(Form)

        locPrimeiraVez = -1

        Call Limpa_form()
        Call sequencia()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub Form_Paint()

        On Error GoTo TrataErro

        ' Runs supLimpaForm only on the first paint after load, because the flag is reset before
        ' the call.
        If locPrimeiraVez = -1 Then
            locPrimeiraVez = 0
            supLimpaForm(Form)

        End If
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Loads the row whose key is in mskcdUG into snpWk and locks the key. When no row exists, the
    ''' form stays a new record for that key with Grava permission set.
    ''' </summary>
    Private Sub Leitura()

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskcdUG.Enabled = False
        ' The description is cleared before the query so a key with no row shows an empty
        ' description.
        txtDsUG.Clear()

        glbSQL = "SELECT * FROM TORSATECUnidadeGestora where cdUG = " & Val(mskcdUG.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWk) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If

        ' TestaLido needs snpWk still open, so it runs before the close.
        TestaLido()
        snpWk.Close()
        ' Exclui is enabled only here, after a row was found.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        supVoltaCampo(txtDsUG)

        VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' Returns the description of the given TCM organ code, or an empty string when the query fails
    ''' or finds no row.
    ''' </summary>
    Private Function LeituracdTCMOrgao(ByVal PcdTCMOrgao) As String

        LeituracdTCMOrgao = ""

        glbSQL = "SELECT * FROM TCPATCMOrgao" & " WHERE cdTCMOrgao = " & PcdTCMOrgao

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            LeituracdTCMOrgao = glbSnapShot("DsTCMOrgao").Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Empties every field and label, reopens the key for editing and disables Grava and Exclui
    ''' until a row or a valid entry exists.
    ''' </summary>
    Private Sub Limpa_form()

        On Error GoTo TrataErro

        mskcdUG.Clear()
        txtDsUG.Clear()
        mskNrInscricao.Clear()
        mskTipoUG.Clear()
        mskcdTCM.Clear()

        lblcdTCMOrgao.Caption = ""
        lbldsTipoUG.Caption = ""

        mskcdUG.Enabled = True
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub mskcdTCM_Leave()

        On Error GoTo TrataErro

        ' Skips validation while focus is still on this field.
        If Form.ActiveControl6 Is mskcdTCM Then
            Exit Sub
        End If
        If Not supValidaCampo(mskcdTCM) Then
            Exit Sub
        End If

        ' Code 0 counts as no organ: the label is cleared with no lookup or message.
        If Val(mskcdTCM.Text) = 0 Then
            lblcdTCMOrgao.Caption = ""
            Exit Sub
        End If

        ' An empty description from BuscaDescricao is treated as not found, which shows a message
        ' and returns focus to the field.
        lblcdTCMOrgao.Caption = BuscaDescricao("TCPATCMOrgao", Val(mskcdTCM.Text), "cdTCMOrgao", "dsTCMOrgao", "")

        If lblcdTCMOrgao.Caption = "" Then
            supSMsgBox("Orgão do TCM nao cadastrado", 64)
            supVoltaCampo(mskcdTCM)
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A filled key resets locTopicoExiste and loads the matching row; an empty key keeps focus on
    ''' the field.
    ''' </summary>
    Sub mskcdUG_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskcdUG) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdUG) Then
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        locTopicoExiste = 0
        Call Leitura()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub msknrInscricao_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(mskNrInscricao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskNrInscricao) Then
            Exit Sub
        End If

        ' Empty text is replaced by "0" before the number is validated.
        If mskNrInscricao.Text = "" Then
            mskNrInscricao.Text = "0"
        End If

        If supValidaCampo(mskNrInscricao) Then
            ' supValidaCGC checks the number only after supValidaCampo accepts the field; a
            ' rejection shows a message and keeps focus here.
            If Not supValidaCGC(mskNrInscricao) Then
                supSMsgBox("Número CNPJ não está correto.", 48)
                supVoltaCampo(mskNrInscricao)
                Exit Sub
            End If
        End If


        ' The uniqueness check runs only when funPermiteCadastrarCNPJ returns False. Any existing
        ' row with the same nrInscricaoUG shows a message and sends focus back.
        If funPermiteCadastrarCNPJ() = False Then
            glbSQL = "SELECT * FROM TORSATECUnidadeGestora WHERE nrInscricaoUG = " & Val(mskNrInscricao.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                supSMsgBox("Número CNPJ já está sendo usado por outra Unidade Gestora.", 48)
                supVoltaCampo(mskNrInscricao)
                glbSnapShot.Close()
                Exit Sub
            Else
                glbSnapShot.Close()
            End If

        End If
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Reads the first row of filial and returns True only when cdFilial is 1, cdUF and cdMunicipio
    ''' joined as text equal the fixed literal, and glbCdEmpresa is 1. A failed query or an empty
    ''' table returns False.
    ''' </summary>
    Private Function funPermiteCadastrarCNPJ() As Boolean
        funPermiteCadastrarCNPJ = False
        Dim snp As DAORecordset
        glbSQL = "SELECT CdFilial, cdUF, CdMunicipio FROM filial"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snp) Then

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Else

            If Not snp.EOF Then
                If snp("cdFilial").Value = 1 And snp("cdUF").Value & snp("cdMunicipio").Value = "15800" And glbCdEmpresa = 1 Then
                    funPermiteCadastrarCNPJ = True
                End If
            End If
            snp.Close()
        End If

    End Function

    Sub mskTipoUG_Leave()

        On Error GoTo TrataErro

        ' Same flow as the TCM organ field: skip while focused, clear the label for 0, otherwise
        ' look up the description and reject an unknown code.
        If Form.ActiveControl6 Is mskTipoUG Then
            Exit Sub
        End If
        If Not supValidaCampo(mskTipoUG) Then
            Exit Sub
        End If

        If Val(mskTipoUG.Text) = 0 Then
            lbldsTipoUG.Caption = ""
            Exit Sub
        End If

        lbldsTipoUG.Caption = BuscaDescricao("TORSATECTipoUG", Val(mskTipoUG.Text), "cdTipoUG", "dsTipoUG", "")

        If lbldsTipoUG.Caption = "" Then
            supSMsgBox("Tipo de Unidade Gestora nao cadastrado", 64)
            supVoltaCampo(mskTipoUG)
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Proposes MAX(cdUG) + 1 as the new key, so a largest key of 41 gives 42. On an empty table
    ''' MAX is NULL and the key becomes "1".
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "SELECT MAX(cdUG) as Ultimo FROM TORSATECUnidadeGestora "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskcdUG.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcdUG.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Requires snpWk open on a row. If dsUG is null or blank, the other fields are cleared instead
    ''' of read. Otherwise both codes are shown and their descriptions are fetched with
    ''' BuscaDescricao.
    ''' </summary>
    Private Sub TestaLido()

        mskcdUG.Text = snpWk("cdUG").Value

        If IsNullOrSpace(snpWk("dsUG").Value) Then
            txtDsUG.Clear()
            mskNrInscricao.Clear()
            mskTipoUG.Clear()
            mskcdTCM.Clear()

            lblcdTCMOrgao.Caption = ""
            lbldsTipoUG.Caption = ""
        Else
            txtDsUG.Text = snpWk("dsUG").Value
            mskNrInscricao.Text = snpWk("nrInscricaoUG").Value
            mskTipoUG.Text = snpWk("cdTipoUG").Value
            mskcdTCM.Text = snpWk("cdTCMOrgao").Value

            lblcdTCMOrgao.Caption = BuscaDescricao("TCPATCMOrgao", snpWk("cdTCMOrgao").Value, "cdTCMOrgao", "dsTCMOrgao", "")
            lbldsTipoUG.Caption = BuscaDescricao("TORSATECTipoUG", snpWk("cdTipoUG").Value, "cdTipoUG", "dsTipoUG", "")
        End If

        locTopicoExiste = True

    End Sub

    Sub txtDsUG_Leave()

        On Error GoTo TrataErro

        ' The result of supValidaCampo is ignored, so focus is never held on this field.
        supValidaCampo(txtDsUG)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
End Class
