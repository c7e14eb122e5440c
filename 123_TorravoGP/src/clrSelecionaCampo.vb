' Maintains which registration types and bulletin fields a user may access. A user code typed or
' picked in mskcdUsuario is checked on leaving the field. The user's access to each registration
' type is then loaded into TabTipoCadastro, and the per-field flags into TabCampoBoletim. The two
' virtual grids read and edit those arrays through their Fetch, KeyDown, DblClick and CellValidate
' handlers. Saving runs one transaction that deletes the user's previous rows and inserts the
' current choices, and deleting removes them. Both the loaders and the save reuse the class-level
' counters x and Y.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.Constants
Imports VBLibrary.Events

''' <summary>
''' Controller for the user field-access form; the form is passed to SUControlador through New.
''' </summary>
Public Class clrSelecionaCampo
    Inherits SUControlador
    ''' <summary>
    ''' Set to -1 on load so that only the first Form_Paint clears the form; Form_Paint then sets it
    ''' to 0.
    ''' </summary>
    Dim locPrimeiraVez As Short

    'Variável de objeto para a tabela de itens
    Dim locTabItens() As String

    ''' <summary>
    ''' Registration types loaded for the current user, one per grid row, starting at index 1; slot
    ''' 0 is left unused after sbbButtonBar_Limpa.
    ''' </summary>
    Dim TabTipoCadastro() As glbTipoCadastroSelecao
    ''' <summary>
    ''' Bulletin fields indexed by (position in TabTipoCadastro, field counter 1..qtCampoBoletim of
    ''' that type). ReDim Preserve can only grow the last dimension, so the first is fixed at
    ''' locTiposDeCadastro.
    ''' </summary>
    Dim TabCampoBoletim(,) As glbCampoBoletim

    '//Índices de Matriz
    Dim x, Y As Short

    'Flag para guardar o estado do registro
    Dim locRegistroExiste As Short
    ''' <summary>
    ''' Upper bound of TabCampoBoletim's first dimension: the largest cdTipoCadastro read in
    ''' Form_Load, or 99 when that query gives nothing.
    ''' </summary>
    Dim locTiposDeCadastro As Short

    ''' <summary>
    ''' Opens the shared lookup on the Usuario table through the glb* globals and copies the chosen
    ''' code into the user field.
    ''' </summary>
    Public Sub mskcdusuario_ButtonClick()
        Try

            VB6Methods.DoEvents6()
            ' 11 is the hourglass pointer; it is set back to 0 once the lookup has finished.
            VB6Methods.Screen6.MousePointer = 11

            glbTituloConsulta = "Usuários"
            glbNomeTabela = "Usuario"
            glbCampo = "cdUsuario NmUsuario"
            glbRetorno = "CdUsuario"
            glbSQL = ""
            glbNomeColunas = "[Código] [Nome]"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            ' supConsultaTabela reads its table, columns and return field from the globals set
            ' above and leaves the chosen CdUsuario in glbItemSelect.
            supConsultaTabela("", Nothing)
            supVoltaCampo(mskcdUsuario)
            If glbItemSelect <> "" Then
                mskcdUsuario.Text = CStr(glbItemSelect)
                ' Resets the shared selection so a later lookup does not see this value.
                glbItemSelect = VB6VariantMethods.Null6
                ' The Tab keystroke moves focus off the user field once a code has been filled in.
                modRotinas.SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every type and field access row of the current user in one transaction, logs it,
    ''' then clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo L1
        If supConfirmaExclusao() Then
            ' From here on, errors go to L0, where supVerificaErro decides whether to retry, clear
            ' the form or give up.
            On Error GoTo L0
            '//Verifica se o usuário tem autorização
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            '//Inicia a transação
            supBeginTrans()
            ' Jet-style DELETE * syntax; supCreateRecordset is used to run action queries, and a
            ' False result rolls back the whole transaction.
            glbSQL = "DELETE * from " & ""
            glbSQL = glbSQL & "Var_UsuarioTipoCadastro WHERE "
            glbSQL = glbSQL & "Var_UsuarioTipoCadastro.cdUsuario = " & funCodigoUsuario()
            '//Executa a Exclusão
            If Not (supCreateRecordset(glbSQL, 0 _
                            , glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                            , DB_SQL_DYNASET, glbPlataforma)) Then
                '//Retorna
                supRollback()
                Exit Sub
            End If
            glbSQL = "DELETE * From Var_UsuarioCampo WHERE "
            glbSQL = glbSQL & "Var_UsuarioCampo.cdUsuario = " & funCodigoUsuario()
            '//Executa a Exclusão
            If Not (supCreateRecordset(glbSQL, 0 _
                            , glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                            , DB_SQL_DYNASET, glbPlataforma)) Then
                '//Retorna
                supRollback()
                Exit Sub
            End If
            '//Grava no log de atualizações
            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC USUARIOTIPOCADASTRO" & "-" & "cdUsuario:" & mskcdUsuario.Text) Then
                '//Retorna
                supRollback()
                Exit Sub
            End If
            ' The commit comes only after both deletes and the log entry have succeeded, so a
            ' failure in any of them leaves the user's rows untouched.
            supCommitTrans()
            supLimpaForm(Form)
        End If
        Exit Sub

L0:
        ' A result of 1 retries the failing statement with Resume, and 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
            Case Else
                Exit Sub
        End Select
        Exit Sub

L1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Writes the edited arrays back: it deletes the user's old rows, inserts one row per type with
    ''' access and one per flagged field, logs the change, commits and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo L2
        On Error GoTo L1
        '//Verifica se o usuário tem autorização
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        '//inicia a transação
        supBeginTrans()
        '////////////////////////////////////////////////////////////////
        '/////////////////////////TIPOS DE CADASTRO
        '////////////////////////////////////////////////////////////////
        If locRegistroExiste Then
            '//Exclui os tipos de cadastro anteriormente com acesso
            glbSQL = "DELETE * from " & ""
            glbSQL = glbSQL & "Var_UsuarioTipoCadastro WHERE "
            glbSQL = glbSQL & "Var_UsuarioTipoCadastro.cdUsuario = " & funCodigoUsuario()
            '//Executa a Exclusão
            If Not (supCreateRecordset(glbSQL, 0 _
                            , glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                            , DB_SQL_DYNASET, glbPlataforma)) Then
                '//Retorna
                supRollback()
                GoTo L0
            End If

            '//Exclui os campos do boletim anteriormente com acesso
            glbSQL = "DELETE * From Var_UsuarioCampo WHERE "
            glbSQL = glbSQL & "Var_UsuarioCampo.cdUsuario = " & funCodigoUsuario()
            '//Executa a Exclusão
            If Not (supCreateRecordset(glbSQL, 0 _
                            , glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                            , DB_SQL_DYNASET, glbPlataforma)) Then
                '//Retorna
                supRollback()
                GoTo L0
            End If
        End If

        '//Insere os tipos de cadastro que possuem acesso
        For x = 1 To (UBound(TabTipoCadastro))
            If TabTipoCadastro(x).inAcesso <> "Não" Then
                glbSQL = "INSERT INTO Var_UsuarioTipoCadastro ("
                glbSQL = glbSQL & "cdTipoCadastro, "
                glbSQL = glbSQL & "CdUsuario, "
                glbSQL = glbSQL & "inTipoAcesso) "
                glbSQL = glbSQL & "VALUES ("
                ' For example, type 5 set to Total for user 12 builds INSERT INTO
                ' Var_UsuarioTipoCadastro (cdTipoCadastro, CdUsuario, inTipoAcesso) VALUES (5, 12,
                ' 'T').
                glbSQL = glbSQL & CStr(TabTipoCadastro(x).cdTipoCadastro)
                glbSQL = glbSQL & ", " & funCodigoUsuario()
                '//A variável indica com T = Total
                'C=Consulta
                If TabTipoCadastro(x).inAcesso = "Total" Then
                    glbSQL = glbSQL & ", 'T'"
                ElseIf TabTipoCadastro(x).inAcesso = "Consulta" Then
                    glbSQL = glbSQL & ", 'C'"
                End If
                glbSQL = glbSQL & ")"
                If Not (supCreateRecordset(glbSQL, 0 _
                        , glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                        , DB_SQL_DYNASET, glbPlataforma)) Then
                    '//Retorna
                    supRollback()
                    GoTo L0
                End If
                '////////////////////////////////////////////////////////////////
                '/////////////////////////CAMPOS DO BOLETIM
                '////////////////////////////////////////////////////////////////
                For Y = 1 To TabTipoCadastro(x).qtCampoBoletim
                    ' Not 0 evaluates to -1, the numeric value of True, so this matches fields
                    ' whose flag is set.
                    If TabCampoBoletim(x, Y).inAcesso = Not 0 Then
                        glbSQL = "INSERT INTO Var_UsuarioCampo ("
                        glbSQL = glbSQL & "cdTipoCadastro, "
                        glbSQL = glbSQL & "CdUsuario, "
                        glbSQL = glbSQL & "nrCampoBoletim) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & CStr(TabCampoBoletim(x, Y).cdTipoCadastro)
                        glbSQL = glbSQL & ", " & funCodigoUsuario()
                        glbSQL = glbSQL & ", " & CStr(TabCampoBoletim(x, Y).nrCampoBoletim)
                        glbSQL = glbSQL & ")"
                        If Not (supCreateRecordset(glbSQL, 0 _
                                , glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                , DB_SQL_DYNASET, glbPlataforma)) Then
                            '//Retorna
                            supRollback()
                            GoTo L0
                        End If
                    End If
                Next
            End If
        Next


        ' When no types were loaded, the save is logged as an exclusion. Otherwise it is logged as
        ' ALT when the Exclui button is enabled (the user already had rows) and as INC when it is
        ' not.
        If UBound(TabTipoCadastro) > 0 Then
            '//Grava no log de atualizações
            If Not supLogAtualizacao(sbbButtonBar.Menu, IIf(sbbButtonBar.Buttons( _
                    "Exclui").Enabled, "ALT", "INC") & " USUARIOTIPOCADASTRO" & "-" & _
                    "cdUsuario:" & mskcdUsuario.Text) Then
                '//Retorna
                supRollback()
                Exit Sub
            End If
            '//Confirma os SQL's anteriores
            supCommitTrans()
        Else
            '//Grava no log de atualizações
            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC USUARIOTIPOCADASTRO" & "-" & _
                    "cdUsuario:" & mskcdUsuario.Text) Then
                '//Retorna
                supRollback()
                Exit Sub
            End If
            '//Confirma os SQL's anteriores
            supCommitTrans()
        End If

' Reached both after a commit and after a rollback, so the form is cleared in either case.
L0:     supLimpaForm(Form)

        Exit Sub
L1:
    Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
            supLimpaForm(Form)
        Case Else
            Exit Sub
    End Select
L2: supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Returns the form to its empty state: no user, empty arrays and grids, save and delete
    ''' disabled, and the user field editable and focused again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo L1

        '//Limpa o Formulário
        mskcdUsuario.Clear()
        mskcdUsuario.Description = ""

        ' Leaves only the unused slot 0, so funMoveTipoCadastro's appends start at index 1.
        ReDim TabTipoCadastro(0)
        tgrTipoCadastro.Rows = 0
        tgrTipoCadastro.Enabled = 1

        ' Keeps the fixed first dimension and resets the field counter dimension to 0 before
        ' funMoveCampoBoletim grows it again.
        ReDim TabCampoBoletim(locTiposDeCadastro, 0)
        tgrCampoBoletim.Rows = 0
        tgrCampoBoletim.Enabled = 1


        sbbButtonBar.Buttons("Grava").Enabled = 0
        sbbButtonBar.Buttons("Exclui").Enabled = 0

        'Libera o Campo de entrada
        mskcdUsuario.Enabled = 1

        supVoltaCampo(mskcdUsuario)

        Exit Sub
    Resume Next
L1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Prepares the form and reads the largest registration type code, which sizes
    ''' TabCampoBoletim's first dimension.
    ''' </summary>
    Public Sub Form_Load()
        Try
            supTornaLabelTransparente(Form)
            locPrimeiraVez = -1

            ajustaPropriedadesPadrao(Form)
            supCentralizaForm(Form)


            locPrimeiraVez = -1

            ' Column 2 of the type grid holds the access level and gets a help button.
            tgrTipoCadastro.Column(2).HelpButton = True

            'achando o maior codigo possivel
            locTiposDeCadastro = 99

            glbSQL = "SELECT max(cdTipoCadastro) as maior from Var_TiposDeCadastro"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            End If
            ' The MAX query is read from glbSnapShot. An empty table or a NULL maximum keeps the
            ' default of 99.
            If Not glbSnapShot.EOF Then
                If Not IsNull(glbSnapShot("maior").Value) Then locTiposDeCadastro = glbSnapShot("maior").Value
            End If
            glbSnapShot.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only; locPrimeiraVez is 0 afterwards, so later repaints
    ''' keep what the user entered.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Form)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    ''' <summary>
    ''' Normalizes the user code for SQL concatenation. Long.Parse with NumberStyles.Integer accepts
    ''' surrounding spaces and a sign, so " 007 " becomes "7". Non-numeric or empty text throws
    ''' instead of reaching the query.
    ''' </summary>
    Private Function funCodigoUsuario() As String
        Return Long.Parse(Trim(mskcdUsuario.Text), Globalization.NumberStyles.Integer, _
            Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Loads every bulletin field with the user's access flag into TabCampoBoletim, grouped under
    ''' the matching TabTipoCadastro entry. Returns -1 on success and 0 when the query fails. It
    ''' needs funMoveTipoCadastro to have run first.
    ''' </summary>
    Private Function funMoveCampoBoletim() As Short
        Dim rddrRov As DAORecordset
        funMoveCampoBoletim = -1


        'selecionando campos do boletim da tabela de var_CampoBoletim
        '-----Array de tabtipocadastro---------------
        '----------- x -------------------
        'montando selecao dos campos do boletim com ou sem acesso
        glbSQL = "SELECT Var_CampoBoletim.cdTipoCadastro, Var_CampoBoletim.nrCampoBoletim, "
        glbSQL = glbSQL & "Var_CampoBoletim.dsLabelTela, "
        glbSQL = glbSQL & "1 AS inAcesso FROM  Var_CampoBoletim "
        glbSQL = glbSQL & "WHERE EXISTS (SELECT 1 FROM Var_UsuarioCampo "
        glbSQL = glbSQL & "WHERE Var_UsuarioCampo.cdtipocadastro=Var_CampoBoletim.cdTipoCadastro "
        glbSQL = glbSQL & "AND Var_UsuarioCampo.nrCampoBoletim=Var_CampoBoletim.nrCampoBoletim "
        glbSQL = glbSQL & "AND Var_UsuarioCampo.cdUsuario=" & funCodigoUsuario() & ") "
        glbSQL = glbSQL & "UNION "
        glbSQL = glbSQL & "SELECT Var_CampoBoletim.cdTipoCadastro, Var_CampoBoletim.nrCampoBoletim, "
        glbSQL = glbSQL & "Var_CampoBoletim.dsLabelTela, "
        glbSQL = glbSQL & "0 AS inAcesso "
        glbSQL = glbSQL & "FROM Var_CampoBoletim "
        glbSQL = glbSQL & "WHERE NOT EXISTS (SELECT 1 FROM Var_UsuarioCampo "
        glbSQL = glbSQL & "WHERE Var_UsuarioCampo.cdTipoCadastro=Var_CampoBoletim.cdTipoCadastro "
        glbSQL = glbSQL & "AND Var_UsuarioCampo.nrCampoBoletim=Var_CampoBoletim.nrCampoBoletim "
        glbSQL = glbSQL & "AND Var_UsuarioCampo.cdUsuario=" & funCodigoUsuario() & ") "
        glbSQL = glbSQL & "ORDER BY Var_CampoBoletim.cdTipoCadastro, "
        glbSQL = glbSQL & "Var_CampoBoletim.nrCampoBoletim"

        'enquanto nao final da tabela
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma, rddrRov) Then
            funMoveCampoBoletim = 0
            Exit Function
        End If  'serve para ir rolando a tabela

        ' Slot 0 is unused, so the first record always triggers the position search below.
        x = 0
        Do While Not rddrRov.EOF
            'achando a posição do tipo de cadastro na tabela tabtipocadastro
            If TabTipoCadastro(x).cdTipoCadastro <> rddrRov("cdTipoCadastro").Value Then
                For x = 1 To UBound(TabTipoCadastro)
                    If TabTipoCadastro(x).cdTipoCadastro = rddrRov("cdTipoCadastro").Value Then
                        Exit For
                    End If
                Next x
            End If

            ' The second dimension grows by one for every record, not per type. For example, three
            ' types with two fields each end with a bound of 6, while each type only uses columns
            ' 1 and 2.
            ReDim Preserve TabCampoBoletim(locTiposDeCadastro, UBound(TabCampoBoletim, 2) + 1)
            ' The counter of a freshly appended type starts at 0, so the first field lands in
            ' column 1.
            TabTipoCadastro(x).qtCampoBoletim = TabTipoCadastro(x).qtCampoBoletim + 1

            TabCampoBoletim(x, TabTipoCadastro(x).qtCampoBoletim).cdTipoCadastro = rddrRov("cdTipoCadastro").Value
            TabCampoBoletim(x, TabTipoCadastro(x).qtCampoBoletim).nrCampoBoletim = rddrRov("nrCampoBoletim").Value
            ' The label is the field number padded to three digits plus the screen label, e.g.
            ' field 7 labelled Nome gives "007 - Nome".
            TabCampoBoletim(x, TabTipoCadastro(x).qtCampoBoletim).nmCampoBoletim = VB6Methods.Format6(rddrRov("nrCampoBoletim").Value, "000", 0, 0) & " - " & rddrRov("dsLabelTela").Value
            ' Converts the query's 1/0 into the Boolean flag the grid handlers toggle.
            TabCampoBoletim(x, TabTipoCadastro(x).qtCampoBoletim).inAcesso = rddrRov("inAcesso").Value <> 0

            rddrRov.MoveNext()
        Loop

        'fim do loop da tabela de var_CampoBoletim
        tgrCampoBoletim.Rows = TabTipoCadastro(tgrTipoCadastro.RowIndex).qtCampoBoletim
        If tgrCampoBoletim.Rows > 0 Then tgrCampoBoletim.RowIndex = 1
        tgrCampoBoletim.Refresh(0)
        rddrRov.Close()

        funMoveCampoBoletim = -1

    End Function

    ''' <summary>
    ''' Appends every registration type to TabTipoCadastro with the user's access level. Returns -1
    ''' on success and 0 when the query fails.
    ''' </summary>
    Private Function funMoveTipoCadastro() As Short
        Dim rddrRov As DAORecordset

        'Inicializa
        funMoveTipoCadastro = -1

        ' selecionando tipos de cadastro, indicando se possui ou não acesso
        glbSQL = "SELECT Var_TiposdeCadastro.cdTipoCadastro, Var_TiposdeCadastro.dsTipoCadastro, "
        glbSQL = glbSQL & "(SELECT inTipoAcesso FROM Var_UsuarioTipoCadastro "
        glbSQL = glbSQL & "WHERE Var_UsuarioTipoCadastro.cdtipocadastro=Var_TiposdeCadastro.cdtipocadastro "
        glbSQL = glbSQL & "AND Var_UsuarioTipoCadastro.cdUsuario=" & funCodigoUsuario() & ") "
        glbSQL = glbSQL & "AS inAcesso FROM  Var_TiposDeCadastro "
        glbSQL = glbSQL & "WHERE EXISTS (SELECT 1 FROM Var_UsuarioTipoCadastro "
        glbSQL = glbSQL & "WHERE Var_UsuarioTipoCadastro.cdtipocadastro=Var_TiposdeCadastro.cdtipocadastro "
        glbSQL = glbSQL & "AND Var_UsuarioTipoCadastro.cdUsuario=" & funCodigoUsuario() & ") "
        glbSQL = glbSQL & "UNION "
        glbSQL = glbSQL & "SELECT Var_TiposdeCadastro.cdTipoCadastro, Var_TiposdeCadastro.dsTipoCadastro, "
        glbSQL = glbSQL & "'N' AS inAcesso "
        glbSQL = glbSQL & "FROM Var_TiposDeCadastro "
        glbSQL = glbSQL & "WHERE NOT EXISTS (SELECT 1 FROM Var_UsuarioTipoCadastro "
        glbSQL = glbSQL & "WHERE Var_UsuarioTipoCadastro.cdtipocadastro=Var_TiposdeCadastro.cdtipocadastro "
        glbSQL = glbSQL & "AND Var_UsuarioTipoCadastro.cdUsuario=" & funCodigoUsuario() & ") "
        glbSQL = glbSQL & "ORDER BY Var_TiposdeCadastro.cdTipoCadastro"

        'enquanto nao final da tabela
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                DB_OPEN_DYNASET, glbPlataforma, rddrRov) Then
            funMoveTipoCadastro = 0
            Exit Function
        End If  'serve para ir rolando a tabela

        With rddrRov
            If .RecordCount > 0 Then
                ' The delete button is enabled once the query returns any type, subject to
                ' supPermiteExclusao.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If
            Do While Not .EOF
                ReDim Preserve TabTipoCadastro(UBound(TabTipoCadastro) + 1)
                TabTipoCadastro(UBound(TabTipoCadastro)).cdTipoCadastro = rddrRov("cdTipoCadastro").Value
                TabTipoCadastro(UBound(TabTipoCadastro)).nmTipoCadastro = rddrRov("cdTipoCadastro").Value & " - " & rddrRov("dsTipoCadastro").Value
                ' Maps the stored codes to grid text: N to Não, T to Total and C to Consulta. Any
                ' other code leaves inAcesso unset.
                If rddrRov("inAcesso").Value = "N" Then
                    TabTipoCadastro(UBound(TabTipoCadastro)).inAcesso = "Não"
                ElseIf rddrRov("inAcesso").Value = "T" Then
                    TabTipoCadastro(UBound(TabTipoCadastro)).inAcesso = "Total"
                ElseIf rddrRov("inAcesso").Value = "C" Then
                    TabTipoCadastro(UBound(TabTipoCadastro)).inAcesso = "Consulta"
                End If
                .MoveNext()
            Loop

            ' UBound equals the number of types appended, since index 0 is not shown.
            tgrTipoCadastro.Rows = UBound(TabTipoCadastro)
            If tgrTipoCadastro.Rows > 0 Then
                tgrTipoCadastro.RowIndex = 1
                supVoltaCampo(tgrTipoCadastro)
            End If

            rddrRov.Close()
        End With

        funMoveTipoCadastro = -1

    End Function

    ''' <summary>
    ''' Validates the typed user code, shows the user's name, locks the field and loads the type and
    ''' field grids.
    ''' </summary>
    Public Sub mskcdUsuario_Leave()
        '//Sai se o campo estiver vazio
        On Error GoTo L0

        If Not supValidaCampo(mskcdUsuario) Then Exit Sub
        If Not supCampoPreenchido(mskcdUsuario) Then Exit Sub

        'Traz o nome da pessoa
        mskcdUsuario.Description = ProcuraUsuario(mskcdUsuario.Text, 1)

        'Atribui falso à variável de registro existente
        locRegistroExiste = 0

        'Habilita o botão para gravar
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        '//Verifica se o código não é relativo a um registro existente
        If Trim(mskcdUsuario.Description) <> "" Then

            'Atribui verdadeiro à variável de registro existente
            locRegistroExiste = -1

        Else

            'Mensagem de erro de usuario
            supSMsgBox("Código do Usuário não cadastrado.", 48)
            mskcdUsuario.Description = ""
            supVoltaCampo(mskcdUsuario)
            Exit Sub
        End If

        '//Traz os dados já cadastrados
        'Desabilita o campo
        mskcdUsuario.Enabled = 0

        ' Turns off the L0 handler, so errors raised while loading are not reported here.
        On Error GoTo 0
        ' Types must load before fields, because funMoveCampoBoletim looks up positions in
        ' TabTipoCadastro.
        If funMoveTipoCadastro() = 0 Then
            supLimpaForm(Form)
            Exit Sub
        End If

        If funMoveCampoBoletim() = 0 Then
            supLimpaForm(Form)
            Exit Sub
        End If

        Exit Sub
L0:
        '//chama rotina que retorna o erro traduzido
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Cascades a type's access level to all its bulletin fields in the selected type row: "Não"
    ''' clears every flag and any other level sets every flag to -1.
    ''' </summary>
    Private Sub subAlteraAcesso(ByVal pinAcesso)

        'zera qualquer acesso aos campos do Boletim
        If pinAcesso = "Não" Then
            x = tgrTipoCadastro.RowIndex
            For Y = 1 To TabTipoCadastro(x).qtCampoBoletim
                If TabCampoBoletim(x, Y).inAcesso = -1 Then
                    TabCampoBoletim(x, Y).inAcesso = 0
                End If
            Next
        Else
            x = tgrTipoCadastro.RowIndex
            'se passou a possuir acesso, coloca como ACESSO SIM todos os campos
            For Y = 1 To TabTipoCadastro(x).qtCampoBoletim
                If TabCampoBoletim(x, Y).inAcesso = 0 Then
                    TabCampoBoletim(x, Y).inAcesso = -1
                End If
            Next
        End If
        'atualização
        tgrCampoBoletim.RefreshColumn = 2
    End Sub

    ''' <summary>
    ''' Toggles the access flag of the selected field of the selected type.
    ''' </summary>
    Public Sub tgrCampoBoletim_DblClick()
        Try
            If (tgrTipoCadastro.Rows = 0) Then
                Exit Sub
            End If
            TabCampoBoletim(tgrTipoCadastro.RowIndex, tgrCampoBoletim.RowIndex).inAcesso = Not TabCampoBoletim(tgrTipoCadastro.RowIndex, tgrCampoBoletim.RowIndex).inAcesso
            tgrCampoBoletim.Refresh(tgrCampoBoletim.RowIndex)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' Virtual-mode supplier for the field grid. Row is the field counter within the type selected
    ''' in tgrTipoCadastro; nothing is supplied while no type row is selected.
    ''' </summary>
    Public Sub tgrCampoBoletim_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrCampoBoletim.Fetch
        Try
            If tgrTipoCadastro.RowIndex = 0 Then Exit Sub
            Select Case Col
                Case 1
                    Value = TabCampoBoletim(tgrTipoCadastro.RowIndex, Row).nmCampoBoletim
                Case 2
                    ' The flag is shown as a number, -1 for True and 0 for False.
                    Value = CShort(TabCampoBoletim(tgrTipoCadastro.RowIndex, Row).inAcesso)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Enter toggles the selected field's flag, and the S and N keys set it on or off.
    ''' </summary>
    Public Sub tgrCampoBoletim_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If (tgrCampoBoletim.Rows = 0) Then
                Exit Sub
            End If
            Select Case KeyCode
                Case 13
                    TabCampoBoletim(tgrTipoCadastro.RowIndex, tgrCampoBoletim.RowIndex).inAcesso = Not TabCampoBoletim(tgrTipoCadastro.RowIndex, tgrCampoBoletim.RowIndex).inAcesso
                    tgrCampoBoletim.Refresh(tgrCampoBoletim.RowIndex)
                Case 83 'S
                    TabCampoBoletim(tgrTipoCadastro.RowIndex, tgrCampoBoletim.RowIndex).inAcesso = True
                    tgrCampoBoletim.Refresh(tgrCampoBoletim.RowIndex)
                Case 78 'N
                    TabCampoBoletim(tgrTipoCadastro.RowIndex, tgrCampoBoletim.RowIndex).inAcesso = False
                    tgrCampoBoletim.Refresh(tgrCampoBoletim.RowIndex)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' When supTGLostFocus returns 1, focus goes back to the type grid.
    ''' </summary>
    Public Sub tgrCampoBoletim_Leave()
        Try
            If (supTGLostFocus(tgrCampoBoletim) = 1) Then
                supVoltaCampo(tgrTipoCadastro)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Stores a value edited in the access column back into the flag of the field in the selected
    ''' type.
    ''' </summary>
    Public Sub tgrCampoBoletim_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrCampoBoletim.CellValidate
        Try
            If Not supValidaCampo(tgrCampoBoletim) Then Exit Sub
            Select Case Col
                Case 2
                    TabCampoBoletim(tgrTipoCadastro.RowIndex, Row).inAcesso = Value
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The access column is forced before supTGCellChange handles the change.
    ''' </summary>
    Public Sub tgrTipoCadastro_CellChange()
        Try
            tgrTipoCadastro.ColumnIndex = 2 'sempre entra na coluna do acesso
            supTGCellChange(tgrTipoCadastro)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual-mode supplier for the type grid: column 1 is "code - description" and column 2 the
    ''' access text.
    ''' </summary>
    Public Sub tgrTipoCadastro_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTipoCadastro.Fetch
        Try
            Select Case Col
                Case 1
                    Value = TabTipoCadastro(Row).nmTipoCadastro

                Case 2
                    Value = TabTipoCadastro(Row).inAcesso
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The C, T and N keys set Consulta, Total or Não on the selected type and then cascade the
    ''' level to that type's fields.
    ''' </summary>
    Public Sub tgrTipoCadastro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If (tgrTipoCadastro.Rows = 0) Then
                Exit Sub
            End If
            Select Case KeyCode
                Case 67 ' C
                    TabTipoCadastro(tgrTipoCadastro.RowIndex).inAcesso = "Consulta"
                    tgrTipoCadastro.Refresh(tgrTipoCadastro.RowIndex)
                    subAlteraAcesso(TabTipoCadastro(tgrTipoCadastro.RowIndex).inAcesso)
                Case 84 ' T
                    TabTipoCadastro(tgrTipoCadastro.RowIndex).inAcesso = "Total"
                    tgrTipoCadastro.Refresh(tgrTipoCadastro.RowIndex)
                    subAlteraAcesso(TabTipoCadastro(tgrTipoCadastro.RowIndex).inAcesso)
                Case 78 ' N
                    TabTipoCadastro(tgrTipoCadastro.RowIndex).inAcesso = "Não"
                    tgrTipoCadastro.Refresh(tgrTipoCadastro.RowIndex)
                    subAlteraAcesso(TabTipoCadastro(tgrTipoCadastro.RowIndex).inAcesso)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub tgrTipoCadastro_Leave()
        Try
            supValidaCampo(tgrTipoCadastro)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the field grid to the newly selected type's field count and selects its first field,
    ''' or row 0 when it has none.
    ''' </summary>
    Public Sub tgrTipoCadastro_RowChange() Handles tgrTipoCadastro.RowChange
        Try
            If tgrTipoCadastro.Rows = 0 Then
                Exit Sub
            End If
            tgrCampoBoletim.Rows = TabTipoCadastro(tgrTipoCadastro.RowIndex).qtCampoBoletim
            tgrCampoBoletim.RowIndex = If(tgrCampoBoletim.Rows > 0, 1, 0)
            tgrCampoBoletim.Refresh(0)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Stores an edited access level and cascades it to the selected type's fields, as the C, T and
    ''' N keys do.
    ''' </summary>
    Public Sub tgrTipoCadastro_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTipoCadastro.CellValidate
        Try
            If Not supValidaCampo(tgrTipoCadastro) Then Exit Sub
            Select Case Col
                Case 2
                    TabTipoCadastro(Row).inAcesso = Value
                    subAlteraAcesso(TabTipoCadastro(tgrTipoCadastro.RowIndex).inAcesso)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Control references, supplied by the form, that the handlers above read and drive.
    ''' </summary>
    Public WithEvents mskcdUsuario As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents tgrTipoCadastro As ISUGrid
    Public WithEvents tgrCampoBoletim As ISUGrid
End Class
