' Drives a form that edits one record of a per-type variable table named Var_Tabela plus the type
' code, where each field of the form maps to a column named campo plus its field number.
' TabBoletim holds the field values. BuscaDados turns them into a WHERE clause, loads the matching
' record and sets locInclui and the buttons for update or insert. The six TabBoletimFicha arrays
' mirror the field contents for each tab and are filled through AtualizaTabBoletimFichas. Button
' bar events lead to deletion with a log row, to copying the record into the default table, or to
' field navigation, each run inside a transaction that is rolled back on failure.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Partial Public Class clrBoletimVariavel
    Inherits SUControlador
    ''' <summary>
    ''' Set by BuscaDados: 0 when a matching record exists, True when none does, which stored in a
    ''' Short becomes -1.
    ''' </summary>
    Private locInclui As Short
    Private locTipoTabela As Short
    Private locTabItens() As String
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Current tab number, from 1 to 6, set by picPrincipal_Click.
    ''' </summary>
    Private locnrFicha As Short
    Private locIndice As Integer
    Private locParametrosBoletimInvalidos As Short
    Private locAcessaTodosCamposBoletim As Short
    ''' <summary>
    ''' Combined with And against the save and delete permission checks when enabling Grava, Padrão
    ''' and Exclui.
    ''' </summary>
    Private locPermissaoGravacaoExclusao As Short
    Private locsaltapagina As Short
    Private locOrdinalPositionInicial As Short
    ''' <summary>
    ''' While this is set, picPrincipal_Click returns at once, so tab changes made while clearing
    ''' the form are ignored.
    ''' </summary>
    Private locLimpandoForm As Boolean
    Private locCancelTabChange As Boolean
    ''' <summary>
    ''' Indexed from 1 up to the row count of tgrBoletim(1) in BuscaDados. Each entry carries the
    ''' field number, type, current content, consistency flag, tab number and position in that tab.
    ''' </summary>
    Private TabBoletim() As glbBoletimVar
    ''' <summary>
    ''' One array per tab. AtualizaTabBoletimFichaN picks among them by tab number.
    ''' </summary>
    Private TabBoletimFicha1() As glbBoletimFicha
    Private TabBoletimFicha2() As glbBoletimFicha
    Private TabBoletimFicha3() As glbBoletimFicha
    Private TabBoletimFicha4() As glbBoletimFicha
    Private TabBoletimFicha5() As glbBoletimFicha
    Private TabBoletimFicha6() As glbBoletimFicha
    Private TabCadastroPadrao() As glbBoletimVar
    Private TabCadastroPadraoN() As glbBoletimVar
    Private TabVariavel() As glbBoletimVar
    Private snpUsuarioTipoCadastro As DAORecordset
    Private snpTiposDeCadastro As DAORecordset
    Private snpCampoBoletim As DAORecordset
    Private snpCadastroPadrao As DAORecordset
    Private snpEstruturaChaveInscricao As DAORecordset
    Private snpCadastro As DAORecordset
    Private snpCadastroPadraoN As DAORecordset
    Private snpEnderCorr As DAORecordset
    Private snpEstabelecimento As DAORecordset
    ''' <summary>
    ''' Record loaded by BuscaDados. sbbButtonBar_Exclui checks its EOF to decide whether there is a
    ''' row to delete.
    ''' </summary>
    Private snpCadastroVariavel As DAORecordset
    Private snpChaveInscricao As DAORecordset
    Private snpTabelaDeCampo As DAORecordset
    Public locAtivaGridLostFocus As Boolean
    Public locAtivaButtonBarLostFocus As Boolean
    Public WithEvents mskcdtipocadastro As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkPadrao As ISUCheckBox
    Public WithEvents picPrincipal As ISUSSTab

    ''' <summary>
    ''' Used by picPrincipal_Click, only in the desktop environment, to post a message to the form's
    ''' own window after a tab change.
    ''' </summary>
    Private Declare Ansi Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Stores the content and the trimmed code at position pnrPosFicha of the array for tab
    ''' pnrFicha. A tab number outside 1 to 6 matches no Case, so nothing is changed.
    ''' </summary>
    Private Sub AtualizaTabBoletimFichaN(pnrFicha, pnrPosFicha, pdsConteudoAtual, pdsCodigo)
        Select Case pnrFicha
            Case 1
                TabBoletimFicha1(pnrPosFicha).dsConteudoAtual = pdsConteudoAtual
                TabBoletimFicha1(pnrPosFicha).dsCodigo = Trim(pdsCodigo)
            Case 2
                TabBoletimFicha2(pnrPosFicha).dsConteudoAtual = pdsConteudoAtual
                TabBoletimFicha2(pnrPosFicha).dsCodigo = Trim(pdsCodigo)
            Case 3
                TabBoletimFicha3(pnrPosFicha).dsConteudoAtual = pdsConteudoAtual
                TabBoletimFicha3(pnrPosFicha).dsCodigo = Trim(pdsCodigo)
            Case 4
                TabBoletimFicha4(pnrPosFicha).dsConteudoAtual = pdsConteudoAtual
                TabBoletimFicha4(pnrPosFicha).dsCodigo = Trim(pdsCodigo)
            Case 5
                TabBoletimFicha5(pnrPosFicha).dsConteudoAtual = pdsConteudoAtual
                TabBoletimFicha5(pnrPosFicha).dsCodigo = Trim(pdsCodigo)
            Case 6
                TabBoletimFicha6(pnrPosFicha).dsConteudoAtual = pdsConteudoAtual
                TabBoletimFicha6(pnrPosFicha).dsCodigo = Trim(pdsCodigo)
        End Select
    End Sub
    Private Sub AtualizaTabBoletimFichas(pidCampo, pX)
        Dim locCodigoAtendimento As glbBoletimVar
        Dim locLocalAtendimento As glbBoletimVar

        If pidCampo = 1 Then
            locCodigoAtendimento = TabBoletim(pX)
        Else
            locLocalAtendimento = TabBoletim(pX)
        End If

        locdsCodigo = ""
        ' Only fields flagged "S" get a code, looked up from the type code, field number and
        ' content. Other fields pass an empty code.
        If TabBoletim(pX).idConsistencia = "S" Then
            locdsCodigo = funProcuraTabelaDeCampo(mskcdtipocadastro.Text, TabBoletim(pX).nrCampoBoletim, TabBoletim(pX).dsConteudoAtual)
        End If
        AtualizaTabBoletimFichaN(TabBoletim(pX).nrFicha, _
                                 TabBoletim(pX).nrPosFicha, _
                                 TabBoletim(pX).dsConteudoAtual, _
                                 locdsCodigo)
    End Sub
    ''' <summary>
    ''' Builds a SELECT with one equality for each field row. Text is quoted with apostrophes
    ''' doubled, dates become #mm/dd/yyyy#, and other values go in raw. For example, type 7 with
    ''' campo3 = O'Neil (text) and campo5 = 12 gives "Select * from Var_Tabela7 Where  campo3 =
    ''' 'O''Neil' and  campo5 = 12".
    ''' </summary>
    Private Sub BuscaDados()

        glbSQL = "Select * from Var_Tabela" & mskcdtipocadastro.Text
        glbSQL = glbSQL & " Where "
        Dim X As Short

        For X = 1 To tgrBoletim(1).Rows
            glbSQL = glbSQL & " campo" & TabBoletim(X).nrCampoBoletim & " = "
            If TabBoletim(X).tpCampo = "A" Then
                glbSQL = glbSQL & "'" & Replace(TabBoletim(X).dsConteudoAtual & "", "'", "''") & "'"
            ElseIf TabBoletim(X).tpCampo = "D" Then
                glbSQL = glbSQL & "#" & Format6(TabBoletim(X).dsConteudoAtual, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & TabBoletim(X).dsConteudoAtual
            End If
            ' Joins the terms with " and ", leaving none after the last row.
            If X <> tgrBoletim(1).Rows Then
                glbSQL = glbSQL & " and "
            End If
        Next X

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.Dynaset, glbPlataforma, snpCadastroVariavel) Then
            ' On a query failure, the buttons and locInclui keep their previous state.
            Exit Sub
        End If

        ' A match means an existing record: deletion is offered, and the form is filled from the
        ' recordset after subInicializaTabela runs.
        If Not snpCadastroVariavel.EOF Then
            sbbButtonBar.Buttons("Grava").Enabled = locPermissaoGravacaoExclusao And supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Padrão").Enabled = locPermissaoGravacaoExclusao And supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Campos").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = locPermissaoGravacaoExclusao And supPermiteExclusao(Form, False, True)

            subInicializaTabela()
            MoveValoresForm()
            locInclui = 0
        Else
            ' No match means a new record: Padrão is disabled, and defaults are loaded first when
            ' chkPadrao is checked.
            sbbButtonBar.Buttons("Padrão").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = locPermissaoGravacaoExclusao And supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Campos").Enabled = True

            If chkPadrao.Value Then
                MoveValoresPadrao()
            End If
            subInicializaTabela()
            locInclui = True
        End If

    End Sub
    ''' <summary>
    ''' Replaces the whole default table for this type with the record selected by MontaWhere. The
    ''' DELETE and the INSERT…SELECT share one transaction, so a failure of either rolls back both.
    ''' The form is cleared on every outcome except an exception.
    ''' </summary>
    Private Sub cmdCadastroPadrao_Click()
        Try
            supBeginTrans()

            glbSQL = "DELETE FROM Var_TabelaPadrao" & mskcdtipocadastro.Text

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                LimpaForm()
                Exit Sub
            End If

            glbSQL = "INSERT INTO Var_TabelaPadrao" & mskcdtipocadastro.Text
            glbSQL = glbSQL & " Select * FROM Var_Tabela" & mskcdtipocadastro.Text
            glbSQL = glbSQL & MontaWhere()

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                LimpaForm()
                Exit Sub
            End If

            supCommitTrans()
            LimpaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdConsultaNrCadastro_MouseDown(Button As Short, Shift As Short, x As Single, Y As Single)
        Try
            ' Reacts only to the left mouse button.
            If Button = 1 Then
                Form.ActiveControl6.Value = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskcdtipocadastro_ButtonClick()
        Try
            DoEvents6()
            ConsultaTipoCadastroUsuario()
            supVoltaCampo(mskcdtipocadastro)

            ' An empty selection means the lookup was cancelled, so the mask is left as it was.
            If glbItemSelect <> "" Then
                mskcdtipocadastro.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                ' Sends a Tab keystroke so focus leaves the type field after it has been filled.
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)
        Try
            If locLimpandoForm Then Exit Sub
            locAtivaGridLostFocus = False
            Dim locFichaAtual As Short
            ' The tab index counts from 0, so 1 is added to get the tab number. Values above 6 are
            ' capped, so Tab 7 gives 8, which becomes 6.
            locFichaAtual = picPrincipal.Tab + 1
            If locFichaAtual > 0 Then
                locFichaAtual = If(locFichaAtual <= 6, locFichaAtual, 6)
                locnrFicha = locFichaAtual
            End If

            If tgrBoletim(locFichaAtual).Enabled Then
                supVoltaCampo(tgrBoletim(locFichaAtual))
            End If
            ' Refreshes the grid state for the newly selected tab.
            gridBoletim_CellChange(locnrFicha)

            If supAmbienteDesktop() Then
                PostMessage(Form.hWnd, 1222, 0, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation and authorization, this runs in one transaction. It deletes the loaded
    ''' record (only when one exists), then writes a log row with field number 0, a single space as
    ''' the previous content and "Exclusão" as the current content. It then calls DeletaFiltro and
    ''' commits.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro
        Dim locLogCadastro As String

        If supConfirmaExclusao() Then
            ' From here on, errors go to TrataErroExclusao instead of TrataErro.
            On Error GoTo TrataErroExclusao

            ' Returns before the transaction is opened, so no rollback is needed on this path.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If
            supBeginTrans()

            If Not snpCadastroVariavel.EOF Then
                glbSQL = "DELETE FROM Var_Tabela" & mskcdtipocadastro.Text & MontaWhere()

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.Execute, glbPlataforma) Then
                    supRollback()
                    LimpaForm()
                    Exit Sub
                End If
            End If

            glbSQL = "INSERT INTO Var_LogCadastro ("
            glbSQL = glbSQL & "cdTipoCadastro, nrCadastro, nrCampoBoletim, "
            glbSQL = glbSQL & "dsConteudoAnterior, dsConteudoAtual, CdUsuario, "
            glbSQL = glbSQL & "NmUsuario, dtAlteracao, hrAlteracao) "
            glbSQL = glbSQL & "VALUES (" & mskcdtipocadastro.Text
            locLogCadastro = MontaChaveLogCadastro()
            ' The key is wrapped in double quotes, with its embedded quotes doubled by
            ' supDuplicaAspas.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(locLogCadastro) & """"
            glbSQL = glbSQL & ", " & "0"
            glbSQL = glbSQL & ", ' '"
            glbSQL = glbSQL & ", """ & supDuplicaAspas("Exclusão") & """"
            glbSQL = glbSQL & ", " & glbCdUsuario
            ' A blank user name is written as a single space.
            glbSQL = glbSQL & ", """ & If(Trim(locNmUsuario) = "", " ", supDuplicaAspas(locNmUsuario)) & """"
            ' The date and the time are written as separate literals taken from Now.
            glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & Format6(Now, "hh:mm:ss", 0, 0) & "#"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                LimpaForm()
                Exit Sub
            End If

            DeletaFiltro()

            supCommitTrans()
        End If
        LimpaForm()
        Exit Sub

TrataErroExclusao:

        ' For error 3027, the handler rolls back and reports that the table is held exclusively by
        ' another user.
        If Err.Number = 3027 Then
            supRollback()
            supSMsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo utilizada de modo exclusivo por outro usuário. Exclusão não permitida.", vbExclamation + vbOKOnly)
            supLimpaForm(Form)
            Exit Sub
        End If
        ' A result of 1 retries the failing statement through Resume, 2 clears the form, and any
        ' other value just exits.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Moves focus to the first grid only when locAtivaButtonBarLostFocus is set.
    ''' </summary>
    Public Sub sbbButtonBar_Leave()

        Try
            If Not locAtivaButtonBarLostFocus Then Exit Sub
            FocoProximoGrid(1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Only "Padrão" and "Campos" are handled; other event names do nothing. Errors here are shown
    ''' as a translated message box rather than passed to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try
            Select Case parEvento
                Case "Padrão"
                    cmdCadastroPadrao_Click()
                Case "Campos"
                    cmdNavegaNrCampo_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub
End Class
