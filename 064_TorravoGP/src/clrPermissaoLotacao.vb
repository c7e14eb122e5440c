' Maintains which organizational units (lotações) of the main organization chart a chosen user may
' access, stored as UsuarioLocal rows keyed by user and local code. Choosing a user, by typing,
' lookup or the first/previous/next/last buttons, runs Leitura, which loads every lotação of the
' chart into the LocLotacao array that the virtual grid reads through its Fetch event. Column 5 of
' each row holds "Sim" or blank; double-clicking it toggles the row and its deeper rows, and
' AtualizaNiveis then spreads marks across the hierarchy. Saving replaces the user's UsuarioLocal
' rows inside one transaction, while deleting removes them all. Form_Load has to run first because
' it reads the code mask and the deepest level that the hierarchy logic depends on.
Option Explicit On

Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Type
Imports VBLibrary.VB6Variant
Imports VBLibrary.VBRUN
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports GP.Global

Public Class clrPermissaoLotacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shared by the navigation buttons and Leitura; each of them reopens it with its own query, so
    ''' its current record belongs to whichever ran last.
    ''' </summary>
    Dim snpUsuario As DAORecordset
    Dim snpOrganograma As DAORecordset
    Dim snpNivel As DAORecordset
    Dim snpLotacao As DAORecordset
    Dim locPrincipal As Short
    ''' <summary>
    ''' Edit mask of the main chart's lotação codes, read in Form_Load; a "." in it marks the
    ''' boundary between levels, which AtualizaNiveis uses to find where a row's parent prefix ends.
    ''' </summary>
    Dim LocMascara As String = ""
    Dim locmascaraN As String = ""
    ''' <summary>
    ''' locContador and locConta are class-level counters reused as loop variables by several
    ''' methods, so a value held in one method does not survive a call into another that loops on
    ''' the same variable.
    ''' </summary>
    Dim locContador As Short
    Dim Locnovotexto As String = ""
    Dim locUltimoNivel As Short
    Dim locConta As Short
    ''' <summary>
    ''' Receives the second output of supTiraMascara on every call; AtualizaSubNiveis compares it
    ''' with a row's level, so its value only means something right after the call that set it.
    ''' </summary>
    Dim locRetorno As Short
    Dim locTeste As String = ""
    Dim LocCdLotacao
    ''' <summary>
    ''' One grid row per lotação. nrNivel and cdlocal are kept as text and converted with CShort
    ''' where a number is needed; dsLocal is "Sim" when the user may access the unit and blank
    ''' otherwise; nmLotacao and SgLotacao hold "." when the database value is blank.
    ''' </summary>
    Structure TypLotacao
        Dim cdLotacao As String
        Dim nmLotacao As String
        Dim SgLotacao As String
        Dim nrNivel As String
        Dim dsLocal As String
        Dim cdlocal As String
    End Structure
    ''' <summary>
    ''' Index 0 stays empty, so element N is grid row N and UBound equals the grid's row count;
    ''' Lelotacao and Limpa_Form reset it with ReDim LocLotacao(0).
    ''' </summary>
    Dim LocLotacao() As TypLotacao
    ''' <summary>
    ''' Deepest level number of the main chart, from LeituraNivelOrganograma; with one level or
    ''' none, AtualizaNiveis skips all propagation.
    ''' </summary>
    Dim locMaiorNivel As Short

    ''' <summary>
    ''' Spreads "Sim" marks through the hierarchy and only ever sets marks, never clears them. The
    ''' first pass walks levels from the deepest up to 1 and, for each marked row with no sibling at
    ''' its level, marks the rows sharing its parent prefix at other levels; walking upward lets a
    ''' mark placed on a parent be seen again when that parent's level comes round. The second pass
    ''' marks everything beneath each marked row above the deepest level, so a row cleared by a
    ''' double-click is marked again while an ancestor still holds "Sim".
    ''' </summary>
    Private Sub AtualizaNiveis()
        Dim locLinhaNivel As Short
        Dim locNivel As Short

        If locMaiorNivel > 1 Then
            For locNivel = locMaiorNivel To 1 Step -1
                For locLinhaNivel = UBound6(LocLotacao, 1) To 1 Step -1

                    If LocLotacao(locLinhaNivel).dsLocal = "Sim" AndAlso CShort(LocLotacao(locLinhaNivel).nrNivel) = locNivel Then

                        Dim locInibidor As Short
                        Dim locIniNivel As Short
                        Dim locTamPedaco As Short
                        Dim locPosicao As Short

                        ' locInibidor ends as the count of non-"." mask characters before the
                        ' row's own level begins, used below as the length of the unmasked prefix
                        ' to compare. With mask "99.99.999" and nrNivel 3, positions 1-2 add 2,
                        ' the "." at 3 raises the level to 2, positions 4-5 add 2, and the "." at
                        ' 6 raises it to 3, so the loop stops with locInibidor = 4. A level-1 row
                        ' stops at once with 0, and the empty prefix then matches every code.
                        locInibidor = 0
                        locIniNivel = 1
                        locTamPedaco = Len6(LocLotacao(locLinhaNivel).cdLotacao)

                        For locPosicao = 1 To locTamPedaco
                            If locIniNivel >= CShort(LocLotacao(locLinhaNivel).nrNivel) Then
                                Exit For
                            End If
                            If Mid(LocMascara, locPosicao, 1) = "." Then
                                locIniNivel = locIniNivel + 1
                            Else
                                locInibidor = locInibidor + 1
                            End If
                        Next

                        Dim locLinhaConta As Short

                        ' Counts siblings: other rows at the same level whose unmasked code starts
                        ' with the same locInibidor characters.
                        locConta = 0
                        For locLinhaConta = UBound6(LocLotacao, 1) To 1 Step -1
                            If Mid(supTiraMascara(LocLotacao(locLinhaConta).cdLotacao, locRetorno), 1, locInibidor) = Mid(supTiraMascara(LocLotacao(locLinhaNivel).cdLotacao, locRetorno), 1, locInibidor) AndAlso (LocLotacao(locLinhaConta).cdLotacao <> LocLotacao(locLinhaNivel).cdLotacao And LocLotacao(locLinhaConta).nrNivel = LocLotacao(locLinhaNivel).nrNivel) Then
                                locConta = locConta + 1
                            End If
                        Next
                        ' With no sibling, each other row that shares the prefix at a different
                        ' level, such as the parent above or the row's own deeper rows, receives
                        ' this row's "Sim" together with the rows beneath it.
                        If locConta = 0 Then
                            For locLinhaConta = UBound6(LocLotacao, 1) To 1 Step -1
                                If Mid(supTiraMascara(LocLotacao(locLinhaConta).cdLotacao, locRetorno), 1, locInibidor) = Mid(supTiraMascara(LocLotacao(locLinhaNivel).cdLotacao, locRetorno), 1, locInibidor) AndAlso (LocLotacao(locLinhaConta).cdLotacao <> LocLotacao(locLinhaNivel).cdLotacao And LocLotacao(locLinhaConta).nrNivel <> LocLotacao(locLinhaNivel).nrNivel) Then
                                    AtualizaSubNiveis(locLinhaConta, LocLotacao(locLinhaNivel).dsLocal, 0)
                                End If
                            Next

                        End If

                    End If
                Next
            Next
        End If

        ' Second pass: each marked row above the deepest level pushes "Sim" to itself and to every
        ' row at its level or deeper whose unmasked code begins with its own.
        If locMaiorNivel > 1 Then
            For locLinhaNivel = 1 To UBound6(LocLotacao, 1)
                If CShort(LocLotacao(locLinhaNivel).nrNivel) <> locMaiorNivel Then
                    If LocLotacao(locLinhaNivel).dsLocal = "Sim" Then
                        AtualizaSubNiveis(locLinhaNivel, "Sim", 0)
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets dsLocal to PPermissao on the subtree of row pLinha, meaning rows whose unmasked code
    ''' begins with the whole unmasked code of pLinha. With PDoubleClick nonzero, only rows whose
    ''' stored level is greater than pLinha's are changed, since the double-click handler has
    ''' already set pLinha itself; with 0 the row's own level is included. Nothing changes unless
    ''' the count returned by supTiraMascara is at least the row's level.
    ''' </summary>
    Private Sub AtualizaSubNiveis(ByVal pLinha As Short, ByVal PPermissao As String, ByVal PDoubleClick As Short)
        Dim locIniNivel As Short
        Dim locLinhaConta As Short
        Dim locTamPedaco As Short

        locTeste = supTiraMascara(LocLotacao(pLinha).cdLotacao, locRetorno)
        If locRetorno >= CShort(LocLotacao(pLinha).nrNivel) Then
            locTamPedaco = Len6(locTeste)
            locIniNivel = locRetorno

            ' Mid returns a shorter string for a shorter code, so codes shorter than pLinha's
            ' unmasked code never match.
            For locLinhaConta = 1 To UBound6(LocLotacao, 1)
                If Mid(locTeste, 1, locTamPedaco) = Mid(supTiraMascara(LocLotacao(locLinhaConta).cdLotacao, locRetorno), 1, locTamPedaco) Then
                    If PDoubleClick Then
                        If LocLotacao(pLinha).nrNivel < LocLotacao(locLinhaConta).nrNivel Then
                            LocLotacao(locLinhaConta).dsLocal = PPermissao
                        End If
                    Else
                        If LocLotacao(pLinha).nrNivel <= LocLotacao(locLinhaConta).nrNivel Then
                            LocLotacao(locLinhaConta).dsLocal = PPermissao
                        End If
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens the shared user lookup, configured through the glb* globals set just before the call,
    ''' and loads the chosen user with Leitura. A cancelled lookup leaves glbItemSelect empty and
    ''' returns focus to the code field without reading anything.
    ''' </summary>
    Public Sub mskCdUsuario_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Usuário"
            glbNomeTabela = "Usuario"
            glbCampo = "[cdUsuario][NmUsuario]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdUsuario"
            glbSQL = ""
            glbNomeDatabase = ""

            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdUsuario.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdUsuario.Text = "" Then
                supVoltaCampo(mskCdUsuario)
            Else
                Leitura()
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes all UsuarioLocal rows of the current user in one transaction, after the delete
    ''' confirmation and the "Exclui" authorization check; with no rows left, Lelotacao shows every
    ''' lotação unmarked. The status-bar panel "AcessoRestrito" is then recomputed from
    ''' LIB_UsuarioLocal and LIB_UsuarioIndicadorFuncional. The form is cleared afterwards even when
    ''' the confirmation is declined, but not when authorization fails.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo L0

        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            supBeginTrans()

            ' Val turns the field text into a number, so a blank field yields cdUsuario = 0 in the
            ' WHERE clause.
            glbSQL = "DELETE * FROM UsuarioLocal WHERE cdUsuario = " & Val(mskCdUsuario.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
            Else
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Permissão Lotação:" & mskCdUsuario.Text & " - " & lblNmUsuario.Caption)

                supCommitTrans()

                mdiPrincipal.stbMDI.Panels("AcessoRestrito").Visible = LIB_UsuarioLocal() Or LIB_UsuarioIndicadorFuncional(glbCdUsuario)
            End If

        End If

        supLimpaForm(Me.Form)
        Exit Sub

' supVerificaErro picks the recovery: 1 retries the failing statement with Resume, 2 clears the
' form and leaves; any other value ends the handler without clearing.
L0:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Saves the marks by deleting all UsuarioLocal rows of the user and inserting one per marked
    ''' row with a local code above zero, all in one transaction. A rollback at either step jumps to
    ''' L0, which clears the form exactly as a successful save does.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        ' glbSQL doubles as a flag here and becomes "Não" once any row is unmarked. If every row
        ' is "Sim", or the grid has no rows so the loop never runs, the save is refused, since, as
        ' the message tells the user, removing the registration already grants all lotações.
        glbSQL = ""
        For locContador = 1 To UBound6(LocLotacao, 1)
            If LocLotacao(locContador).dsLocal <> "Sim" Then
                glbSQL = "Não"
            End If
        Next
        If glbSQL = "" Then
            supSMsgBox("Para que o usuário tenha acesso a todas as lotações, " & _
                       "basta exluir o cadastramento!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' Errors after this point are routed to L1.
        On Error GoTo L1

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "DELETE * FROM UsuarioLocal WHERE cdUsuario = " & Val(mskCdUsuario.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            GoTo L0
        End If

        For locContador = 1 To UBound6(LocLotacao, 1)
            If LocLotacao(locContador).cdLotacao <> "" Then
                ' Rows without a local code (0 after Lelotacao replaces a null) are skipped even
                ' when marked, because UsuarioLocal stores cdLocal.
                If CShort(LocLotacao(locContador).cdlocal) > 0 And LocLotacao(locContador).dsLocal = "Sim" Then
                    glbSQL = "INSERT INTO UsuarioLocal ("
                    glbSQL = glbSQL + "CdUsuario, "
                    glbSQL = glbSQL + "CdLocal "

                    glbSQL = glbSQL + ") VALUES ("

                    glbSQL = glbSQL & Val(mskCdUsuario.Text) & ", "
                    glbSQL = glbSQL & CShort(LocLotacao(locContador).cdlocal)

                    glbSQL = glbSQL + ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        GoTo L0
                    End If
                End If
            End If
        Next

        Call supLogAtualizacao(sbbButtonBar.Menu, "INC Permissão Lotação:" & mskCdUsuario.Text & " - " & lblNmUsuario.Caption)

        supCommitTrans()

        mdiPrincipal.stbMDI.Panels("AcessoRestrito").Visible = LIB_UsuarioLocal() Or LIB_UsuarioIndicadorFuncional(glbCdUsuario)

' Reached both after the commit and after a rollback; both paths end with a cleared form and the
' default cursor.
L0:
        supLimpaForm(Me.Form)

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

' Same recovery codes as the delete handler: 1 retries, 2 clears the form and exits.
L1:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Resets the screen for a new user; Limpa_Form re-enables the code field and empties the grid
    ''' before focus goes back to the field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_Form()

            supVoltaCampo(mskCdUsuario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the user with the lowest code. Like the other navigation handlers, it acts only while
    ''' the button itself is the active control, and it locks the code field afterwards so the
    ''' loaded user stays fixed until Limpa.
    ''' </summary>
    Public Sub cmdPrimeiroUsuario_Click()

        Try

            If Me.Form.ActiveControl6 IsNot cmdPrimeiroUsuario Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' A failed query and an empty Usuario table both show the same "Tabela Vazia" message.
            glbSQL = "Select top 1 * from Usuario order by cdUsuario"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpUsuario) Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpUsuario.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            mskCdUsuario.Text = CStr(snpUsuario("cdusuario").Value)
            lblNmUsuario.Caption = snpUsuario("NmUsuario").Value

            Leitura()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the next user by code. The query returns the current code and everything above it,
    ''' so MoveNext steps past the current user: with users 3, 5 and 8 and current 5, the set is 5,
    ''' 8 and the move lands on 8. From 8 the set is just 8, MoveNext reaches EOF, and MoveLast
    ''' keeps 8 on screen.
    ''' </summary>
    Public Sub cmdProximoUsuario_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdProximoUsuario Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "Select * from Usuario where cdUsuario >= " & Val(mskCdUsuario.Text) & " order by cdUsuario"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpUsuario) Then
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpUsuario.EOF Then
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty field gives Val 0, so the set starts at the lowest user and MoveFirst picks
            ' that user instead of skipping one.
            If mskCdUsuario.Text = "" Then
                snpUsuario.MoveFirst()
            Else
                snpUsuario.MoveNext()
            End If

            If snpUsuario.EOF Then
                snpUsuario.MoveLast(0)
            End If

            mskCdUsuario.Text = CStr(snpUsuario("cdusuario").Value)
            lblNmUsuario.Caption = snpUsuario("NmUsuario").Value

            Leitura()

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the user with the highest code, mirroring cmdPrimeiroUsuario_Click with a descending
    ''' order.
    ''' </summary>
    Public Sub cmdUltimoUsuario_Click()
        Try

            If Me.Form.ActiveControl6 IsNot cmdUltimoUsuario Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "Select top 1 * from Usuario order by cdUsuario DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpUsuario) Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpUsuario.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            mskCdUsuario.Text = CStr(snpUsuario("cdusuario").Value)
            lblNmUsuario.Caption = snpUsuario("NmUsuario").Value

            Leitura()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the previous user. The query lists codes below the current one in descending order,
    ''' so its first record is the nearest lower code; MovePrevious from there hits BOF and
    ''' MoveFirst returns to it. With users 3, 5 and 8 and current 8 the result is 5; from 3 the set
    ''' is empty and nothing changes.
    ''' </summary>
    Public Sub cmdUsuarioAnterior_Click()
        Try

            If Me.Form.ActiveControl6 IsNot cmdUsuarioAnterior Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "Select * from Usuario where cdUsuario < " & Val(mskCdUsuario.Text) & " order by cdUsuario DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpUsuario) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpUsuario.EOF Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With an empty field Val gives 0, so the set only holds codes below zero, and
            ' MoveLast would pick the lowest of them.
            If mskCdUsuario.Text = "" Then
                snpUsuario.MoveLast(0)
            Else
                snpUsuario.MovePrevious()
            End If

            If snpUsuario.BOF Then
                snpUsuario.MoveFirst()
            End If

            mskCdUsuario.Text = CStr(snpUsuario("cdusuario").Value)
            lblNmUsuario.Caption = snpUsuario("NmUsuario").Value

            Leitura()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the screen: turns on FetchAttributes for every grid column, clears the form, then
    ''' reads the chart's code mask and deepest level, which the hierarchy logic needs before any
    ''' user is loaded. When the chart has no levels it warns and sends Ctrl+F4, the keyboard
    ''' shortcut that closes an MDI child window; SendKeys does not wait, so ConsisteUsuario still
    ''' runs.
    ''' </summary>
    Public Sub Form_Load()

        Try
            For locConta = 1 To trgLotacao.Columns
                trgLotacao.Column(locConta).FetchAttributes = True
            Next

            ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Limpa_Form()

            LocMascara = LeituraOrganogramaPrincipal("dsMascara")

            locMaiorNivel = LeituraNivelOrganograma()
            If locMaiorNivel = 0 Then
                supSMsgBox("Nenhuma Lotação Cadastrada", vbExclamation + vbOKOnly)
                SendKeys("^{F4}", False)
            End If

            ConsisteUsuario()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Returns True (-1 as Short) when the chart holds another lotação whose code begins with the
    ''' given unmasked code, meaning the unit has lotações beneath it; returns 0 when none exist or
    ''' the query fails.
    ''' </summary>
    Private Function funCriticaExclusao(ByVal POrganograma, ByVal PLotacao) As Short
        funCriticaExclusao = 0

        PLotacao = supTiraMascara(PLotacao, locRetorno)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & Val(POrganograma) & " and cdLotacao Like '" & PLotacao & "%' " & _
        "and cdLotacao <> '" & PLotacao & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            funCriticaExclusao = True
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns -1 when some funcionario row has a cdLocal belonging to the lotação or to any
    ''' lotação below it, since the LIKE prefix includes the unit itself; returns 0 otherwise or
    ''' when the query fails.
    ''' </summary>
    Private Function funCriticaFuncionario(ByVal POrganograma, ByVal PLotacao) As Short

        Dim locSQL As String

        funCriticaFuncionario = 0

        PLotacao = supTiraMascara(PLotacao, locRetorno)
        locSQL = "Select cdLocal from funcionario "

        If Not supCreateRecordset(locSQL & "where cdLocal in " & _
                      "(Select cdLocal from Lotacao where cdOrganograma = " & Val(POrganograma) & " and cdLotacao Like '" & _
                      PLotacao & "%')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funCriticaFuncionario = -1
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Same test as funCriticaFuncionario, run against HistoricoLotacao.cdLocalTransf and ignoring
    ''' lotações whose cdLocal is not above zero.
    ''' </summary>
    Private Function funCriticaHistorico(ByVal POrganograma, ByVal PLotacao) As Short

        Dim locSQL As String

        funCriticaHistorico = 0

        PLotacao = supTiraMascara(PLotacao, locRetorno)
        locSQL = "Select cdLocalTransf from HistoricoLotacao "

        If Not supCreateRecordset(locSQL & "where cdLocalTransf in " & _
                      "(Select cdLocal from Lotacao where cdOrganograma = " & Val(POrganograma) & " and cdLotacao Like '" & _
                      PLotacao & "%'" & " and cdLocal > 0)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funCriticaHistorico = -1
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns 0 when the local code PLocal is already in use, either by another lotação of the
    ''' chart in the database or by a grid row other than pLinha; otherwise it returns True (-1),
    ''' and a failed query also leaves True in place. locerro serves first as supTiraMascara's
    ''' output and then as the loop counter.
    ''' </summary>
    Private Function funCriticaLocal(ByVal POrganograma, ByVal PLotacao, ByVal PLocal, ByVal pLinha) As Short

        Dim locerro As Short

        PLotacao = supTiraMascara(PLotacao, locerro)

        funCriticaLocal = True

        glbSQL = "Select * from Lotacao where cdOrganograma = " & POrganograma & " and cdLocal = " & PLocal & " and cdlotacao <> '" & PLotacao & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            funCriticaLocal = 0
            glbSnapShot.Close()
            GoTo L0
        End If
        glbSnapShot.Close()

        For locerro = 1 To UBound6(LocLotacao, 1)
            If pLinha <> locerro AndAlso LocLotacao(locerro).cdlocal = PLocal Then
                funCriticaLocal = 0
                Exit For
            End If
        Next

L0:

    End Function

    ''' <summary>
    ''' Returns True when the given unmasked code exists at the level above PNivel, or at level 1
    ''' when PNivel is 1; for PNivel 3 the query looks at level 2. Returns 0 otherwise or on query
    ''' failure.
    ''' </summary>
    Private Function funCriticaLotacao(ByVal POrganograma, ByVal PLotacao, ByVal PNivel) As Short
        funCriticaLotacao = 0

        PLotacao = supTiraMascara(PLotacao, locRetorno)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & Val(POrganograma) & _
        " and cdLotacao = '" & PLotacao & "' and NrNivel = " & If(PNivel = 1, 1, PNivel - 1)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            funCriticaLotacao = True
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns the description of level PNivel of the given chart, or "" when the level is missing
    ''' or the query fails.
    ''' </summary>
    Private Function funDescricaoNivel(ByVal POrganograma, ByVal PNivel) As String

        funDescricaoNivel = ""

        glbSQL = "Select dsNivel from Nivel where cdOrganograma = " & Val(POrganograma) & " and cdNivel = " & PNivel
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            funDescricaoNivel = glbSnapShot("dsNivel").Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Reads the typed user; when it is found, the code field and name are rewritten from the
    ''' record, the button states refreshed, the field locked and the grid loaded through Lelotacao.
    ''' An unknown code shows a message and returns focus, leaving the grid as it was. A failed
    ''' query leaves silently through L0.
    ''' </summary>
    Private Sub Leitura()
        glbSQL = "Select * from Usuario where cdUsuario = " & Val(mskCdUsuario.Text) & " order by cdUsuario"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpUsuario) Then
            GoTo L0
        End If

        If snpUsuario.EOF = False Then
            mskCdUsuario.Text = CStr(snpUsuario("cdusuario").Value)
            lblNmUsuario.Caption = snpUsuario("NmUsuario").Value
        Else
            supSMsgBox("Usuário não cadastrado!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskCdUsuario)
            Exit Sub
        End If

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        mskCdUsuario.Enabled = False

        lblNmUsuario.Enabled = False
        Lelotacao()

L0:

    End Sub

    ''' <summary>
    ''' Returns the highest cdNivel of the main chart, 0 when the chart has no Nivel rows (MAX
    ''' yields Null), and 1 when the query itself fails; Form_Load treats 0 as "no lotação
    ''' registered".
    ''' </summary>
    Private Function LeituraNivelOrganograma() As Short
        LeituraNivelOrganograma = 1

        glbSQL = "SELECT max(cdNivel) as MaiorNivel FROM Nivel WHERE CdOrganograma = " & glbcdOrganogramaPrincipal
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            GoTo L0
        End If

        If glbSnapShot.EOF = False Then
            LeituraNivelOrganograma = If(IsNull(glbSnapShot("MaiorNivel").Value), 0, glbSnapShot("MaiorNivel").Value)
        End If
        glbSnapShot.Close()

L0:
    End Function

    ''' <summary>
    ''' Returns the named field of the main chart's Organograma row, or "" if the row is missing or
    ''' the query fails; the recordset is local and closed here.
    ''' </summary>
    Private Function LeituraOrganogramaPrincipal(ByVal PCampo) As String
        Dim locOrganograma As DAORecordset

        LeituraOrganogramaPrincipal = ""
        glbSQL = "SELECT * FROM Organograma WHERE CdOrganograma = " & glbcdOrganogramaPrincipal
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locOrganograma) Then
            GoTo L0
        End If

        If locOrganograma.EOF = False Then
            LeituraOrganogramaPrincipal = locOrganograma(PCampo).Value
        End If
        locOrganograma.Close()

L0:
    End Function

    ''' <summary>
    ''' Rebuilds LocLotacao from every lotação of the main chart, in code order, and sizes the grid
    ''' to it. A row starts marked only when the user has some UsuarioLocal row and one of them
    ''' matches the row's local code; a user with no rows at all sees every row unmarked.
    ''' AtualizaNiveis then spreads the marks before the grid is redrawn and focused.
    ''' </summary>
    Private Sub Lelotacao()

        Dim locExistePermLocal As Short

        locExistePermLocal = ProcuraPermissaoLocal(" ", True)

        ' Limpa array de níveis paras evitar crash do sistema quando reler os operadores.
        ReDim LocLotacao(0)
        trgLotacao.Rows = 0
        trgLotacao.Refresh(0)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & glbcdOrganogramaPrincipal & " order by cdLotacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpLotacao) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpLotacao.EOF = False Then
            locConta = 0

            ' Moving to the last record before going back to the first makes DAO's RecordCount
            ' report the full count, which it only knows once the last record has been reached.
            snpLotacao.MoveLast(0)
            snpLotacao.MoveFirst()

            For locContador = 1 To snpLotacao.RecordCount
                locTeste = supEditaMascara(snpLotacao("cdLotacao").Value, LocMascara)
                locTeste = supTiraMascara(locTeste, locRetorno)
                locConta = locConta + 1
                ' The array grows by one per record, so record N lands at index N with index 0
                ' left empty.
                ReDim Preserve LocLotacao(UBound6(LocLotacao, 1) + 1)
                LocLotacao(locConta).cdLotacao = supEditaMascara(snpLotacao("cdLotacao").Value, LocMascara)
                If IsNullOrSpace(snpLotacao("nmLotacao").Value) Then
                    LocLotacao(locConta).nmLotacao = "."
                Else
                    LocLotacao(locConta).nmLotacao = snpLotacao("nmLotacao").Value
                End If
                LocLotacao(locConta).nrNivel = snpLotacao("nrNivel").Value
                ' A null local code becomes 0, which Grava later treats as having no local and
                ' skips.
                LocLotacao(locConta).cdlocal = If(IsNull(snpLotacao("cdlocal").Value) = False, snpLotacao("cdlocal").Value, 0)

                If IsNullOrSpace(snpLotacao("SgLotacao").Value) Then
                    LocLotacao(locConta).SgLotacao = "."
                Else
                    LocLotacao(locConta).SgLotacao = snpLotacao("SgLotacao").Value
                End If
                If locExistePermLocal Then
                    LocLotacao(locConta).dsLocal = If(ProcuraPermissaoLocal((LocLotacao(locConta).cdlocal), False) = 0, "", "Sim")

                Else
                    LocLotacao(locConta).dsLocal = ""
                End If
                snpLotacao.MoveNext()
            Next

            ' Setting Rows to UBound makes grid row N read LocLotacao(N) in trgLotacao_Fetch.
            trgLotacao.Rows = UBound6(LocLotacao, 1)
            trgLotacao.Refresh(0)
        End If

        snpLotacao.Close()

        AtualizaNiveis()

        trgLotacao.Refresh(0)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        supVoltaCampo(trgLotacao)

    End Sub

    ''' <summary>
    ''' Returns the screen to its initial state: empty user code and name, both re-enabled, an empty
    ''' grid and array, Grava and Exclui disabled, and the local-code column 4 hidden.
    ''' </summary>
    Private Sub Limpa_Form()

        Try
            lblNmUsuario.Caption = ""
            mskCdUsuario.Clear()

            mskCdUsuario.Enabled = True
            lblNmUsuario.Enabled = True

            ' limpa tgrid para limpar questão 1 GF241324, GF241341
            ReDim LocLotacao(0)
            trgLotacao.Rows = 0
            trgLotacao.Refresh(0)

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            trgLotacao.ColumnVisible(4) = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the typed user when focus leaves the field. Leaving toward one of the four navigation
    ''' buttons is ignored, so the button's click handler does the loading instead. An empty or zero
    ''' code is rejected with a message.
    ''' </summary>
    Public Sub mskCdUsuario_Leave()

        Try
            If Me.Form.ActiveControl6 Is cmdProximoUsuario Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUsuarioAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroUsuario Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoUsuario Then Exit Sub

            If Not supValidaCampo(mskCdUsuario) Then Exit Sub

            If (mskCdUsuario.Text = "") Or (Val(mskCdUsuario.Text) = 0) Then
                supSMsgBox("Informe o Código do Usuário!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdUsuario)
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Leitura()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the caller's code (ByRef) with its parent's code via supDesceNivelMascara and
    ''' returns True when that parent exists in the main chart, and False otherwise or on query
    ''' failure. The caller's variable is changed even when the result is False.
    ''' </summary>
    Private Function ProcuraOrgaoPai(ByRef PtxtCdLotacao) As Object
        Dim locLotacaoPai As DAORecordset

        ProcuraOrgaoPai = False

        PtxtCdLotacao = supDesceNivelMascara(PtxtCdLotacao, LocMascara)
        glbSQL = "Select * from Lotacao where cdOrganograma = " & glbcdOrganogramaPrincipal & " and cdLotacao ='" & PtxtCdLotacao & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locLotacaoPai) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If locLotacaoPai.EOF = False Then
            ProcuraOrgaoPai = True
        End If
        locLotacaoPai.Close()

    End Function

    ''' <summary>
    ''' With POpcao nonzero, returns -1 when the user has any UsuarioLocal row; otherwise returns -1
    ''' when the user has a row for local code PLocal, and 0 at once for "" or " ". Returns 0 when
    ''' the query fails.
    ''' </summary>
    Private Function ProcuraPermissaoLocal(ByVal PLocal As Object, ByVal POpcao As Short) As Short

        ProcuraPermissaoLocal = 0

        If POpcao Then
            glbSQL = "SELECT * FROM UsuarioLocal where cdUsuario = " & Val(mskCdUsuario.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Exit Function
            End If

            If glbSnapShot.EOF = False Then
                ProcuraPermissaoLocal = -1
            End If
        Else
            If PLocal = "" Or PLocal = " " Then
                Exit Function
            End If

            glbSQL = "SELECT * FROM UsuarioLocal where cdLocal = " & PLocal & " and cdUsuario = " & Val(mskCdUsuario.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Exit Function
            End If

            If glbSnapShot.EOF = False Then
                ProcuraPermissaoLocal = -1
            End If
        End If

        ' Reached by both branches after a successful query; the early exits above skip this
        ' close.
        glbSnapShot.Close()
L0:
    End Function

    Public Sub trgLotacao_CellChange()

        Try

            supTGCellChange(trgLotacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Forces the current column to 5, the permission column, so a following double-click acts on
    ''' it.
    ''' </summary>
    Public Sub TrgLotacao_click()

        Try

            trgLotacao.ColumnIndex = 5

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the Local lookup only from column 4; on a selection supTGItemSelect writes it into the
    ''' grid, TAB moves to the next cell, and glbItemSelect is reset to Null so a later lookup
    ''' starts empty.
    ''' </summary>
    Public Sub trgLotacao_ButtonClick()
        Dim colUseItem As Integer

        Try
            colUseItem = trgLotacao.ColumnIndex

            Select Case colUseItem
                Case 4
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Local"
                    glbCampo = "[cdLocal][dsLocal]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLocal"
                    glbSQL = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Case Else
                    Exit Sub
            End Select

            ' Reset database name
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                supTGItemSelect(trgLotacao)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the permission of the current row, but only while saving is allowed and column 5 is
    ''' current. The new value is pushed to the rows strictly below it (PDoubleClick True), then
    ''' AtualizaNiveis re-adds the marks implied by the hierarchy before the grid repaints.
    ''' </summary>
    Public Sub TrgLotacao_DblClick()

        Try
            If sbbButtonBar.Buttons("Grava").Enabled = True AndAlso trgLotacao.ColumnIndex = 5 Then
                If LocLotacao(trgLotacao.RowIndex).dsLocal = "" Then
                    LocLotacao(trgLotacao.RowIndex).dsLocal = "Sim"
                    AtualizaSubNiveis(trgLotacao.RowIndex, "Sim", True)
                Else
                    If LocLotacao(trgLotacao.RowIndex).dsLocal = "" Then
                        LocLotacao(trgLotacao.RowIndex).dsLocal = "Sim"
                        AtualizaSubNiveis(trgLotacao.RowIndex, "Sim", True)
                    Else
                        LocLotacao(trgLotacao.RowIndex).dsLocal = ""
                        AtualizaSubNiveis(trgLotacao.RowIndex, "", True)
                    End If
                End If

                AtualizaNiveis()
                trgLotacao.Refresh(0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text on demand for the virtual grid: columns 1 to 5 map to the code, name,
    ''' abbreviation, local code and permission of LocLotacao(Row).
    ''' </summary>
    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgLotacao.Fetch

        Try
            Select Case col
                Case 1
                    Value = Trim(LocLotacao(Row).cdLotacao)

                Case 2

                    Value = Trim(LocLotacao(Row).nmLotacao)

                Case 3

                    Value = Trim(LocLotacao(Row).SgLotacao)

                Case 4

                    Value = Trim(LocLotacao(Row).cdlocal)

                Case 5

                    Value = Trim(LocLotacao(Row).dsLocal)

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Delegates cell validation to supValidaCampo for the grid.
    ''' </summary>
    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLotacao.CellValidate

        Try

            supValidaCampo(trgLotacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the hosting form on to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Control references used by the handlers above; WithEvents is what lets the Handles clauses
    ''' on trgLotacao's Fetch and CellValidate bind to the grid.
    ''' </summary>
    Public WithEvents mskCdUsuario As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents lblNmUsuario As ISULabel

    Public WithEvents cmdPrimeiroUsuario As ISUCommandButton

    Public WithEvents cmdProximoUsuario As ISUCommandButton

    Public WithEvents cmdUltimoUsuario As ISUCommandButton

    Public WithEvents cmdUsuarioAnterior As ISUCommandButton

    Public WithEvents trgLotacao As ISUGrid

End Class
