' Maintains the SELLEBEXDisciplina table through a single-record form holding a numeric code, a
' description and a discipline-type code shown with its description. A record is reached by typing
' a code (mskcd_Leave), by picking one from a lookup (mskcd_ButtonClick), or with the first,
' previous, next and last buttons. Each of these paths loads a row into snpWk and calls TestaLido
' to fill the controls. The button bar saves by inserting or updating inside a transaction,
' deletes by code, or clears the form and proposes the next code through sequencia. Every query is
' built in the shared glbSQL string, and most read their result from the shared glbSnapShot
' recordset, so each result must be read or cloned before the next query runs.
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Public Class frmSELLEBEXDisciplina
    ''' <summary>
    ''' Set to -1 in Form_Load and cleared by the first Form_Paint, so the form is reset through
    ''' supLimpaForm once, after it is first drawn.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to -1 by TestaLido once a stored record is shown. It is reset to 0 when a typed code is
    ''' left, when Leitura finds no row, and at the end of each navigation button.
    ''' </summary>
    Private locTopicoExiste As Short

    Private x As Short
    ''' <summary>
    ''' Holds the row being displayed. Navigation clones glbSnapShot into it and Leitura opens it
    ''' directly; TestaLido reads it, and the caller closes it afterwards.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset

    ''' <summary>
    ''' Builds the designer controls through InitializeComponents, which also groups the two topic
    ''' labels into the lbldsTopico control array.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Moves to the record with the largest code below the one in mskcd. With codes 2, 3 and 7
    ''' stored and 5 typed, the subquery yields 3. If nothing is smaller, the outer query is empty
    ''' and focus returns to whichever field is editable. An empty mskcd becomes 0 through Val and
    ''' CInt.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Try
            If GetFocus() <> cmdAnterior.hWnd Then Exit Sub
            ' The button stays disabled while the query runs and is re-enabled on both the empty
            ' path and the found path, so repeated clicks wait until the move ends.
            cmdAnterior.Enabled = False
            Screen6.MousePointer = 11

            glbSQL = "SELECT * FROM SELLEBEXDisciplina WHERE cdDisciplina in"
            glbSQL += " (SELECT max(cdDisciplina) FROM SELLEBEXDisciplina WHERE cdDisciplina < " & CInt(Val(mskcd.Text)) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = 0
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            ' The row is kept in snpWk before glbSnapShot is closed, because TestaLido runs its
            ' own type lookup through glbSnapShot.
            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()

            TestaLido()
            ' Delete and save follow supPermiteExclusao and supPermiteGravacao for the loaded
            ' record; clear is always enabled.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True

            ' Locking the code field marks the form as editing an existing record; Limpa_form
            ' unlocks it again.
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub

    ''' <summary>
    ''' Fills the gl* globals that supConsultaTabela reads to show a picker over
    ''' SELLEBEXTipoDisciplina. The header and width lists are space-separated and line up with the
    ''' two bracketed fields in glbCampo.
    ''' </summary>
    Private Sub mskCdAreaEnsino_ButtonClick() Handles mskCdAreaEnsino.ButtonClick
        Try
            DoEvents6()
            Screen6.MousePointer = 11

            glbTituloConsulta = "Tipo de Disciplina"
            glbNomeTabela = "SELLEBEXTipoDisciplina"
            glbCampo = "[cdTipoDisciplina]" & "[dsTipoDisciplina]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoDisciplina dsTipoDisciplina"

            glbSQL = "SELECT * " & "FROM SELLEBEXTipoDisciplina"
            glbSQL = glbSQL & " ORDER BY cdTipoDisciplina"
            ' Platform 1 identifies the database by its DAO name. Any other value passes the ODBC
            ' connect string instead, and the setting not used is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked, so focus just returns to the field.
            ' Otherwise the code comes from supRetiraRetorno and the caption shows glbItemSelect.
            If glbItemSelect <> "" Then
                mskCdAreaEnsino.Text = supRetiraRetorno()
                lbldsAreaEnsino.Caption = glbItemSelect
            Else
                supVoltaCampo(mskCdAreaEnsino)
            End If

            Screen6.MousePointer = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same picker pattern over SELLEBEXDisciplina, returning only cdDisciplina. The
    ''' chosen code goes into mskcd and Leitura loads that record.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Try
            DoEvents6()
            Screen6.MousePointer = 11

            glbTituloConsulta = "Disciplina"
            glbNomeTabela = "SELLEBEXTipoDisciplina"
            glbCampo = "[cdDisciplina]" & "[dsDisciplina]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdDisciplina"

            glbSQL = "SELECT * " & "FROM SELLEBEXDisciplina"
            glbSQL = glbSQL & " ORDER BY cdDisciplina"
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
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

            Screen6.MousePointer = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record whose code is in mskcd after a yes/no confirmation and an authorization
    ''' check, inside a transaction. A successful DELETE is committed and the form cleared; a failed
    ''' one is rolled back.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim strMsg As String

        strMsg = ""
        ' The confirmation text is filled in only for a positive code.
        If Val(mskcd.Text) > 0 Then strMsg = "M0002 - Confirma a exclusão?"
        If supFMsgBox(strMsg, vbYesNo + vbQuestion, 0) = vbYes Then
            On Error GoTo Erro_sbbButtonBar_Exclui

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            supBeginTrans()

            ' ** remove registro **
            glbSQL = "DELETE FROM  SELLEBEXDisciplina"
            glbSQL = glbSQL & " WHERE cdDisciplina = " & Val(mskcd.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Me)
                Exit Sub
            End If
Erro_sbbButtonBar_Exclui:
            Screen6.MousePointer = 0
            ' supVerificaErro decides the recovery. A result of 1 retries the failing statement
            ' with Resume, 2 falls through to clear the form, and any other result leaves the form
            ' as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2

                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Saves the form in one transaction. After the permission, required-field and authorization
    ''' checks it looks up the code and builds an INSERT when no row exists, or an UPDATE otherwise.
    ''' It then runs that statement and commits or rolls back, and the form is cleared either way.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If supPermiteGravacao(Me, False, True) = False Then Exit Sub
        If supCampoPreenchido(mskcd) = False Then Exit Sub

        If supCampoPreenchido(txtDs) = False Then Exit Sub


        Screen6.MousePointer = 11
        On Error GoTo Erro_sbbButtonBar_Grava

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        supBeginTrans()

        ' Procura registro com código 
        glbSQL = "SELECT TOP 1 * " & "FROM SELLEBEXDisciplina "
        glbSQL = glbSQL & " where   cdDisciplina = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma, snpWork) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        ' Example for an insert: code 12 not yet stored with type 3 gives a VALUES list of 12,
        ' then the description from supDuplicaAspas wrapped in Chr(34) quotes, then 3. An empty
        ' type field becomes 0 through Val.
        If snpWork.EOF Then
            ' ** novo registro **
            glbSQL = "INSERT INTO SELLEBEXDisciplina ("
            glbSQL = glbSQL & "cdDisciplina, "
            glbSQL = glbSQL & "dsDisciplina, "
            glbSQL = glbSQL & "cdTipoDisciplina) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ","
            glbSQL = glbSQL & Val(mskCdAreaEnsino.Text) & ")"
        Else
            ' ** altera registro **
            glbSQL = "UPDATE SELLEBEXDisciplina SET "
            glbSQL = glbSQL & "dsDisciplina = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ","
            glbSQL = glbSQL & "cdTipoDisciplina = " & Val(mskCdAreaEnsino.Text)
            glbSQL = glbSQL & " WHERE cdDisciplina = " & Val(mskcd.Text)
        End If
        ' snpWork only decided between insert and update, so it is closed before the write runs.
        snpWork.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        supLimpaForm(Me)
        Exit Sub
Erro_sbbButtonBar_Grava:
        Screen6.MousePointer = 0
        ' Recovery works as in delete: 1 retries the statement, 2 clears the form, and other
        ' results leave it.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Resets the fields, proposes the next code through sequencia, and puts focus on the code
    ''' field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            MousePointer = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the lowest code using the same load steps as the other navigation buttons. On an empty
    ''' table it only re-enables the button.
    ''' </summary>
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try
            If GetFocus() <> cmdPrimeiro.hWnd Then Exit Sub
            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = 11

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXDisciplina "
            glbSQL = glbSQL & "ORDER BY cdDisciplina"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = 0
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
            Screen6.MousePointer = 0
            locTopicoExiste = 0

            snpWk.Close()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub

    ''' <summary>
    ''' Loads the smallest code above mskcd: with codes 2, 3 and 7 stored and 5 typed, it gives 7.
    ''' An empty mskcd counts as 0, so the button finds the first positive code.
    ''' </summary>
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try
            If GetFocus() <> cmdProximo.hWnd Then Exit Sub
            cmdProximo.Enabled = False
            Screen6.MousePointer = 11

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXDisciplina "
            glbSQL = glbSQL & "WHERE cdDisciplina > " & CInt(Val(mskcd.Text)) & " "
            glbSQL = glbSQL & "ORDER BY cdDisciplina "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = 0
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
            Screen6.MousePointer = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub

    ''' <summary>
    ''' Loads the highest code by sorting descending and taking one row. Unlike sequencia, it does
    ''' not exclude code 9999.
    ''' </summary>
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try
            If GetFocus() <> cmdUltimo.hWnd Then Exit Sub
            cmdUltimo.Enabled = False
            Screen6.MousePointer = 11

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXDisciplina "
            glbSQL = glbSQL & "ORDER BY cdDisciplina DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = 0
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
            Screen6.MousePointer = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' Applies the standard properties, arms the first-paint reset, and proposes the next code.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Try
            ajustaPropriedadesPadrao(Me)
            locPrimeiraVez = -1

            Limpa_form()
            sequencia()

            Screen6.MousePointer = 0
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first paint acts, because locPrimeiraVez is cleared before supLimpaForm runs.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Try
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does no cleanup; any error raised inside is passed over with Resume Next.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error GoTo Erro_Form_Unload
        Exit Sub
Erro_Form_Unload:
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads the record for the code in mskcd into snpWk. The code field is locked and the
    ''' description cleared before the read. A missing code therefore leaves the form ready for a
    ''' new record, with Grava set by permission. A found row is shown through TestaLido, delete is
    ''' enabled by permission, and focus moves to the description.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        mskcd.Enabled = False
        txtDs.Text = ""

        glbSQL = "SELECT * FROM SELLEBEXDisciplina"
        glbSQL = glbSQL & " where cdDisciplina = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma, snpWk) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        Else
            TestaLido()
        End If
        snpWk.Close()

        ' ** Níveis de autorização **
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        supVoltaCampo(txtDs)
        DoEvents6()
    End Sub

    ''' <summary>
    ''' Returns the form to its new-record state: fields and caption empty, the code editable, and
    ''' save and delete disabled until a record is loaded.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcd.Text = ""
            txtDs.Text = ""
            mskCdAreaEnsino.Text = ""
            lbldsAreaEnsino.Caption = ""
            mskcd.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try
            Select Case KeyCode
            End Select
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code field validates it and sends focus back if it is empty; otherwise it reads
    ''' the record for that code.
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
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskCdAreaEnsino_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdAreaEnsino.KeyDown
        Try
            Select Case KeyCode
            End Select
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a typed numeric code in SELLEBEXAreaEnsino. A match replaces the text with the
    ''' stored code and shows DsAreaEnsino; no match sets the code to 0 with the caption Área
    ''' Inexistente. Non-numeric text is left untouched.
    ''' </summary>
    Private Sub mskCdAreaEnsino_Leave() Handles mskCdAreaEnsino.Leave
        Try
            If supValidaCampo(mskCdAreaEnsino) = False Then Exit Sub

            If IsNumeric6(mskCdAreaEnsino.Text) Then
                glbSQL = "SELECT * FROM SELLEBEXAreaEnsino" & " where cdAreaEnsino = " & Val(mskCdAreaEnsino.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma) Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    mskCdAreaEnsino.Text = glbSnapShot("cdAreaEnsino").Value
                    lbldsAreaEnsino.Caption = glbSnapShot("DsAreaEnsino").Value
                Else
                    mskCdAreaEnsino.Text = "0"
                    lbldsAreaEnsino.Caption = "Área Inexistente"
                End If
                glbSnapShot.Close()
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest stored code other than 9999, plus one. For example,
    ''' codes 1, 2, 5 and 9999 give Ultimo 5 and mskcd 6. An empty table yields NULL, so mskcd
    ''' becomes 1.
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT MAX(cdDisciplina) as Ultimo FROM SELLEBEXDisciplina WHERE cdDisciplina <> 9999"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Copies the snpWk row into the controls, so snpWk must be open on a row. A null or blank
    ''' description shows as empty. A numeric type code has its description fetched from
    ''' SELLEBEXTipodisciplina, and an unknown type shows 0 with Área Inexistente. If that lookup
    ''' query cannot be created, the method returns before marking the record as shown.
    ''' </summary>
    Private Sub TestaLido()
        ' ** field(s) Primary Key **
        mskcd.Text = snpWk("cdDisciplina").Value
        If IsNullOrSpace(snpWk("DsDisciplina").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk("DsDisciplina").Value
        End If

        If IsNumeric6(snpWk("cdTipoDisciplina").Value) Then
            glbSQL = "SELECT * FROM SELLEBEXTipodisciplina" & " where cdTipoDisciplina = " & snpWk("cdTipoDisciplina").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                mskCdAreaEnsino.Text = glbSnapShot("cdTipoDisciplina").Value
                lbldsAreaEnsino.Caption = glbSnapShot("dsTipoDisciplina").Value
            Else
                mskCdAreaEnsino.Text = "0"
                lbldsAreaEnsino.Caption = "Área Inexistente"
            End If
            glbSnapShot.Close()
        End If

        locTopicoExiste = -1
    End Sub

    ''' <summary>
    ''' Leaving the description only runs supValidaCampo; no lookup or save follows.
    ''' </summary>
    Private Sub txtDs_Leave() Handles txtDs.Leave
        Try
            supValidaCampo(txtDs)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
