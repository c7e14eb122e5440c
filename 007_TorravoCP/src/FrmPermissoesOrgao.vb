' Edits which OrgaoUnidade rows one chosen user may access, storing only the refused ones in the
' table named by glbNomePermissaoNegadaOrgao. Form_Load fills glfVlrGrid with one row per
' OrgaoUnidade entry whose cdDepartamento is 0, ordered by organ then unit, and the virtual grid
' reads it through Fetch. Leaving the user code field marks a row permitted when the user has no
' denial row for it. Double-clicks toggle rows. Grava rewrites the user's denials in one
' transaction and then recomputes the single-organ/unit access globals, and Limpa resets the form
' for another user.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPermissoesOrgao
    Private snpUsuario As DAORecordset
    Private snpPermissaoNegadaOrgao As DAORecordset
    ''' <summary>
    ''' Array index moved in step with the organ recordset in mskcdUsuario_Leave, so each denial
    ''' lookup lands on its matching grid row.
    ''' </summary>
    Private locContador As Short

    ''' <summary>
    ''' Index is grid row minus one; txtOrgao holds "OO.UU   description", and other methods read
    ''' organ and unit back from positions 1 and 4.
    ''' </summary>
    Private glfVlrGrid() As typValores
    Friend Structure typValores
        Dim txtOrgao As String
        ''' <summary>
        ''' True means the user is permitted and the grid shows "Sim"; False rows become denial
        ''' records on save. Marshalled as the 16-bit COM VARIANT_BOOL.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
        Dim bolSelecionado As Boolean
    End Structure

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Toggles a row's permission. Toggling an organ header row (unit 00) also copies its new state
    ''' to the rows that follow it with the same organ code. Example: toggling "03.00" also sets
    ''' "03.01" and "03.02", and the loop stops at the first "04.xx" row; this relies on the ORDER
    ''' BY cdOrgao, cdUnidade used when loading.
    ''' </summary>
    Private Sub grdPermissoes_dblClickExt(ByVal Row As Integer,
                                          ByVal Col As Short,
                                          ByVal Botao As Short) Handles grdPermissoes.DblClickExt

        Dim X As Short
        Dim fwOrgao As Short
        Dim fwUnidade As Short
        Dim fwOrgao1 As Short


        ' Grid data rows start at 1 while the array starts at 0; row 0 is the header and is
        ' ignored below.
        fwOrgao1 = Row - 1

        If Row > 0 Then
            ' For "03.01   ...", Mid(...,1,2) gives "03", read as 3, and Mid(...,4,2) gives "01",
            ' read as 1.
            fwOrgao = Val(Mid(glfVlrGrid(fwOrgao1).txtOrgao, 1, 2))
            fwUnidade = Val(Mid(glfVlrGrid(fwOrgao1).txtOrgao, 4, 2))

            glfVlrGrid(fwOrgao1).bolSelecionado = Not glfVlrGrid(fwOrgao1).bolSelecionado

            If fwUnidade = 0 Then
                For X = fwOrgao1 + 1 To VB6ArrayMethods.UBound6(glfVlrGrid, 1)
                    If fwOrgao <> Val(Mid(glfVlrGrid(X).txtOrgao, 1, 2)) Then Exit For
                    glfVlrGrid(X).bolSelecionado = glfVlrGrid(fwOrgao1).bolSelecionado
                Next X
            End If

            ' Redraws the grid so Fetch reads the changed flags again.
            grdPermissoes.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Supplies cell text to the virtual grid on demand: column 1 gets the code and description,
    ''' and any other column gets "Sim" for permitted rows or blank otherwise.
    ''' </summary>
    Private Sub grdPermissoes_Fetch(ByRef Row As Integer,
                                    ByRef Col As Short,
                                    ByRef Value As String) Handles grdPermissoes.Fetch

        If Col = 1 Then
            Value = glfVlrGrid(Row - 1).txtOrgao
        Else
            If glfVlrGrid(Row - 1).bolSelecionado Then
                Value = "Sim"
            Else
                Value = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the shared lookup, which is configured only through the glb* globals read by
    ''' supConsultaTabela2 and returns the chosen code in glbItemSelect.
    ''' </summary>
    Private Sub mskcdUsuario_ButtonClick() Handles mskcdUsuario.ButtonClick

        Dim fwSql As String


        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        fwSql = "SELECT * FROM USUARIO"

        glbConnect = glbDataBaseODBC.Connect

        glbNomeDatabase = ""
        glbTituloConsulta = "Usuários"
        glbNomeTabela = "Usuario"
        ' Space-separated lists matched by position: fields cdUsuario and NmUsuario, titled Código
        ' and Nome, with widths 7 and 55.
        glbCampo = "cdUsuario NmUsuario"
        glbRetorno = "CdUsuario"
        glbNomeColunas = "[Código] [Nome]"
        glbTamanhoColunas = "7 55"
        supConsultaTabela2("", fwSql, 0, Nothing)

        If glbItemSelect <> "" Then
            mskcdUsuario.Text = CStr(glbItemSelect)
            ProcuraRegistro()
            ' The TAB moves focus out of the code field, which fires mskcdUsuario_Leave to
            ' validate the user and load that user's permissions.
            modRotinas.SendKeys("{TAB}", False)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Saves the grid as denials. It deletes every denial row of the user, inserts one row per
    ''' unselected grid row, logs the change and replicates it through funReplicaCadastroExercicios,
    ''' all inside one transaction. Any failure before the commit jumps to LbErro and rolls
    ''' everything back.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        Dim fwOrgao As Short
        Dim fwTotalOrgao As Short
        Dim snpTotal As DAORecordset
        Dim snpPermitido As DAORecordset

        VB6Methods.DoEvents6()

        On Error GoTo LbErro

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub

        If Not supCampoPreenchido(mskcdUsuario) Then Exit Sub

        ' Rows is 0 only when Form_Load found no OrgaoUnidade rows.
        If grdPermissoes.Rows = 0 Then
            supSMsgBox("M1308 - Não existem Órgãos cadastrados.", vbInformation)
            supVoltaCampo(mskcdUsuario)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        sugBeginTrans()

        ' Delete-then-insert makes the table mirror exactly the unselected rows, so a row that is
        ' permitted again simply loses its old denial.
        glbSQL = "DELETE * FROM " & glbNomePermissaoNegadaOrgao
        glbSQL = glbSQL & " WHERE cdusuario=" & Val(mskcdUsuario.Text)

        ' supCreateRecordset returns True on failure, hence the jump to the rollback.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoExecute, glbPlataforma) Then GoTo LbErro

        For fwOrgao = 0 To VB6ArrayMethods.UBound6(glfVlrGrid, 1)
            ' The IsNot Nothing test skips array slots past the last loaded row: Form_Load gives
            ' the array the upper bound RecordCount, so 5 rows leave slot 5 empty.
            If Not (glfVlrGrid(fwOrgao).bolSelecionado) And (glfVlrGrid(fwOrgao).txtOrgao IsNot Nothing) Then
                glbSQL = "INSERT INTO " & glbNomePermissaoNegadaOrgao & " ("
                glbSQL = glbSQL & "CdUsuario, "
                glbSQL = glbSQL & "cdOrgao, "
                glbSQL = glbSQL & "cdunidade) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskcdUsuario.Text)
                ' Example: "03.01   ..." inserts the row (user, 3, 1); organ header rows insert
                ' unit 0.
                glbSQL = glbSQL & ", " & Val(Mid(glfVlrGrid(fwOrgao).txtOrgao, 1, 2))
                glbSQL = glbSQL & ", " & Val(Mid(glfVlrGrid(fwOrgao).txtOrgao, 4, 2))
                glbSQL = glbSQL & ")"
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoExecute, glbPlataforma) Then GoTo LbErro
            End If
        Next

        glbFuncao = "Permissões de Acesso a Órgão"
        glbServico = "Alteração de permissões de acesso: Usuário: " & Val(mskcdUsuario.Text) & "-" & Strings.Left(txtNmUsuario.Caption, 14)

        ' A failed log or replication aborts the whole save through the rollback.
        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then GoTo LbErro

        If Not funReplicaCadastroExercicios(CInt(Val(mskcdUsuario.Text))) Then GoTo LbErro

        supViabilizaBackup()
        ' From here on the data is committed, so failed queries below just leave with Exit Sub.
        sugCommitTrans()

        ' Picks the denial table name from SISTEMA_ENTRADA; any other value keeps the current
        ' name.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomePermissaoNegadaOrgao = "PermissaoNegadaOrgaoCP"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomePermissaoNegadaOrgao = "PermissaoNegadaOrgaoST"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomePermissaoNegadaOrgao = "PermissaoNegadaOrgaoOR"
        End If

        ' Recomputes the access globals for the logged-in user glbCdUsuario, not for the edited
        ' user. 0 means no fixed choice, 99 means access to all, and any other value is the only
        ' permitted organ or unit.
        glbAcessaUnicoOrgao = 0
        glbAcessaUnicaUnidade = 0

        '****** Monta WHERE para buscar o Número dos Órgãos cadastrados ******
        glbSQL = " SELECT Count(*) as NumeroOrgaos FROM OrgaoUnidade WHERE cdUnidade = 0 "

        ' Counts organ header rows (cdUnidade = 0) so the number of permitted organs can be
        ' compared with it later.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpTotal) Then Exit Sub

        fwTotalOrgao = 0
        If Not snpTotal.EOF Then fwTotalOrgao = snpTotal("NumeroOrgaos").Value

        snpTotal.Close()

        '****** Monta WHERE para listar Orgãos Permitidos ******
        If glbPlataforma = 3 Then
            ' When glbPlataforma is 3 the anti-join is written with (+) outer-join syntax,
            ' otherwise with LEFT JOIN. Both return header rows that have no denial for
            ' glbCdUsuario, which are the permitted organs.
            glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade"
            glbSQL = glbSQL & " FROM OrgaoUnidade, " & glbNomePermissaoNegadaOrgao
            glbSQL = glbSQL & " WHERE OrgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade(+)"
            glbSQL = glbSQL & " AND OrgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao(+)"
            glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario(+) = " & CStr(glbCdUsuario)
            glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
            glbSQL = glbSQL & " AND OrgaoUnidade.cdunidade = 0"
        Else
            glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade "
            glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao
            glbSQL = glbSQL & " ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade"
            glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao"
            glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario = " & CStr(glbCdUsuario) & ")"
            glbSQL = glbSQL & " WHERE " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
            glbSQL = glbSQL & " AND orgaoUnidade.cdunidade = 0"
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpPermitido) Then Exit Sub

        If Not snpPermitido.EOF Then

            ' MoveLast then MoveFirst makes the snapshot read all its rows, so RecordCount gives
            ' the real total.
            snpPermitido.MoveLast(0)
            snpPermitido.MoveFirst()

            ' With exactly one permitted organ, its code becomes glbAcessaUnicoOrgao and its units
            ' are examined next. With several, the else branch chooses between 0 and 99.
            If snpPermitido.RecordCount = 1 Then
                glbAcessaUnicoOrgao = snpPermitido("cdOrgao").Value
                snpPermitido.Close()
                '****** Monta WHERE para buscar o Número das Unidades do Órgão ******
                glbSQL = "SELECT Count(*) as NumeroOrgaos"
                glbSQL = glbSQL & " FROM OrgaoUnidade"
                ' Counts the organ's real units, leaving out its header row with unit 0.
                glbSQL = glbSQL & " WHERE cdOrgao = " & CStr(glbAcessaUnicoOrgao) & " And cdUnidade > 0"
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpTotal) Then Exit Sub

                fwTotalOrgao = 0
                If Not snpTotal.EOF Then fwTotalOrgao = snpTotal("NumeroOrgaos").Value

                snpTotal.Close()

                '****** Lista Unidades Permitidas do Órgão ******
                If glbPlataforma = 3 Then
                    glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade "
                    glbSQL = glbSQL & "FROM OrgaoUnidade, " & glbNomePermissaoNegadaOrgao & " "
                    glbSQL = glbSQL & "WHERE OrgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade(+) "
                    glbSQL = glbSQL & "AND OrgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao(+) "
                    glbSQL = glbSQL & "AND " & glbNomePermissaoNegadaOrgao & ".cdusuario(+) = " & CStr(glbCdUsuario) & " "
                    glbSQL = glbSQL & "AND " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null "
                    glbSQL = glbSQL & "AND OrgaoUnidade.cdOrgao = " & CStr(glbAcessaUnicoOrgao) & " "
                    glbSQL = glbSQL & "AND OrgaoUnidade.cdUnidade > 0 "
                Else
                    glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade "
                    glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao & " "
                    glbSQL = glbSQL & "ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade "
                    glbSQL = glbSQL & "AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao "
                    glbSQL = glbSQL & "AND " & glbNomePermissaoNegadaOrgao & ".cdusuario = " & CStr(glbCdUsuario) & ") "
                    glbSQL = glbSQL & "WHERE " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null "
                    glbSQL = glbSQL & "AND orgaoUnidade.cdOrgao = " & CStr(glbAcessaUnicoOrgao) & " "
                    glbSQL = glbSQL & "AND orgaoUnidade.cdUnidade > 0"
                End If

                supSubCriaSnapShot(glbDatabaseMvto, glbSQL)

                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpPermitido) Then Exit Sub

                If Not snpPermitido.EOF Then
                    snpPermitido.MoveLast(0)
                    snpPermitido.MoveFirst()

                    'Verifica se possui apenas uma unidade cadastrada, se sim informe esta no Global.
                    If snpPermitido.RecordCount = 1 Then
                        ' Example: organ 3 has units 1, 2 and 4. If only unit 2 is permitted the
                        ' global becomes 2. If all three are permitted, RecordCount 3 equals the
                        ' count and it becomes 99. If two are permitted, it becomes 0.
                        glbAcessaUnicaUnidade = snpPermitido("cdUnidade").Value
                    Else
                        'Verifica se Todas as Unidades do Órgão estão cadastrados, se negativo deixa Zero ou Começo da Digitação.
                        If fwTotalOrgao <> snpPermitido.RecordCount Then
                            glbAcessaUnicaUnidade = 0
                        Else
                            ' Acessa Todas as Unidades.
                            glbAcessaUnicaUnidade = 99
                        End If
                    End If
                End If
            Else
                'Verifica se Todos os Orgãos estão cadastrados, se negativo deixa Zero ou começa a digitar.
                If fwTotalOrgao <> snpPermitido.RecordCount Then
                    ' Example: 7 of 10 organs permitted gives 0 and 0, while all 10 gives 99 and
                    ' 99. When no organ is permitted the EOF test skips this block and both stay
                    ' 0.
                    glbAcessaUnicoOrgao = 0
                    glbAcessaUnicaUnidade = 0
                Else
                    'Se for igual Acessa Todos os Orgãos e suas Unidades
                    glbAcessaUnicoOrgao = 99
                    glbAcessaUnicaUnidade = 99
                End If
            End If
        End If

        ' Closes whatever snpPermitido last held: the organ list, or the unit list when exactly
        ' one organ was permitted.
        snpPermitido.Close()

        ' Clears the form so the next user can be entered.
        supLimpaForm(Me)
        Exit Sub

' Reached from a runtime error trapped by On Error or from a failed step. It rolls back the
' transaction and shows the pending system message.
LbErro:
        sugRollback()
        sugTrataMensagensSistema("")
    End Sub
    ''' <summary>
    ''' Returns the helper's result. The filter cdusuario = N limits the copy to the saved user's
    ''' rows. An exception is reported and turned into False, which makes Grava roll back.
    ''' </summary>
    Private Function funReplicaCadastroExercicios(ByVal parUsuario As Integer) As Boolean

        Try

            funReplicaCadastroExercicios = fugReplicaAlteracaoCadastro(glbExercicio,
                                                                      enumContainerDBServico.enuInsert,
                                                                      enuBancoFinanceira.enuMultus,
                                                                      glbNomePermissaoNegadaOrgao,
                                                                      "cdusuario = " & parUsuario,
                                                                      "cdUsuario,cdOrgao",
                                                                      "",
                                                                      0,
                                                                      True)
        Catch ex As Exception
            supSMsgBox("Não foi possível replicar as permissões para os demais exercícios.", vbInformation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Resets the form for a new user. Saving stays off until a user is loaded, the code field is
    ''' unlocked and cleared, and every row is unmarked without reloading the organ list.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        sbbButtonBar.ButtonEnabled("Grava") = False

        mskcdUsuario.Enabled = True

        mskcdUsuario.Text = ""
        txtNmUsuario.Caption = ""

        Me.Refresh()

        supVoltaCampo(mskcdUsuario)

        If grdPermissoes.Rows > 0 Then
            Dim X As Short

            For X = 0 To VB6ArrayMethods.UBound6(glfVlrGrid, 1)
                glfVlrGrid(X).bolSelecionado = False
            Next X

            grdPermissoes.Refresh(0)
            ' Row 1 is the first data row.
            grdPermissoes.RowIndex = 1
        End If

    End Sub
    ''' <summary>
    ''' Works with Form_Load and Form_Paint, using Me.Tag as a one-shot flag. Load sets "#LIMPAR#"
    ''' only when rows were loaded. Activate checks once that OrgaoUnidade is not empty and closes
    ''' the form if it is. It then restores the flag so Paint runs supLimpaForm exactly once.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate

        Dim snpOrgao As DAORecordset


        If Me.Tag = "#LIMPAR#" Then
            ' Changing the tag first stops the check from repeating on later activations. If the
            ' query fails the tag stays " " and Paint will not clear the form.
            Me.Tag = " "

            '****** Verifica se há Órgãos Cadastrado ************
            glbSQL = " Select DsOrgaoUnidade FROM OrgaoUnidade "

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpOrgao) Then
                If snpOrgao.EOF Then
                    snpOrgao.Close()
                    supSMsgBox("M1309 - Não existe(m) Órgão(s) cadastrado(s), portanto não há como alterar permissões.", vbInformation)
                    Me.Top = 1
                    Me.Width = 1
                    SugFechaForm(Me)
                    Exit Sub
                Else
                    snpOrgao.Close()
                End If
                Me.Tag = "#LIMPAR#"
            End If
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Dim X As Short
        Dim snpPermissao As DAORecordset

        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        grdPermissoes.Rows = 0

        glbSQL = " SELECT * FROM OrgaoUnidade"
        glbSQL = glbSQL & " WHERE cdDepartamento = 0"
        glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade"

        ' A failed query or an empty table leaves Rows at 0, which Grava rejects with M1308.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpPermissao) Then
            If Not snpPermissao.EOF Then
                ' The upper bound is RecordCount, so the array holds one slot more than the record
                ' count.
                ReDim glfVlrGrid(snpPermissao.RecordCount)

                X = 0

                While Not snpPermissao.EOF
                    ' Example: organ 3, unit 1 and description X give "03.01   X", the fixed
                    ' layout the other methods parse by position.
                    glfVlrGrid(X).txtOrgao = VB6Methods.Format6(snpPermissao("cdOrgao").Value, "00", 0, 0) & "." & VB6Methods.Format6(snpPermissao("cdUnidade").Value, "00", 0, 0) & "   " &
                    snpPermissao("dsOrgaoUnidade").Value
                    X += 1

                    snpPermissao.MoveNext()
                End While

                ' The grid row count is the number of records actually read, not the array size.
                grdPermissoes.Rows = X

                Me.Tag = "#LIMPAR#"
            End If
        End If
    End Sub
    Private Sub Form_Paint() Handles Me.Paint

        ' Runs only once after Load and Activate have left the flag set; clearing it first keeps
        ' later repaints from wiping the user's input.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub
    ''' <summary>
    ''' Validates the typed code against Usuario in glbDatabase, a different connection from the
    ''' OrgaoUnidade queries, and shows the user's name. Then, with one query per grid row, it marks
    ''' each row permitted when no denial exists. On success the code field is locked and Grava is
    ''' enabled until Limpa.
    ''' </summary>
    Private Sub mskcdUsuario_Leave() Handles mskcdUsuario.Leave

        Dim snpOrgao As DAORecordset

        If supValidaCampo(mskcdUsuario) Then


            If mskcdUsuario.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(mskcdUsuario)
                Exit Sub
            End If


            ' Val of non-numeric text is 0, so a code such as "abc" is rejected here too.
            If Val(mskcdUsuario.Text) <= 0 Then
                supSMsgBox("M1852 - Código do usuário não pode ser menor ou igual a zero!", vbExclamation)
                supVoltaCampo(mskcdUsuario)
                Exit Sub
            Else
                glbSQL = " Select * From Usuario Where cdUsuario = " & Val(mskcdUsuario.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpUsuario) Then
                    If snpUsuario.EOF Then
                        supSMsgBox("M1846 - Usuário não cadastrado!", vbExclamation)
                        snpUsuario.Close()
                        supVoltaCampo(mskcdUsuario)
                        Exit Sub
                    Else
                        txtNmUsuario.Caption = snpUsuario("nmUsuario").Value
                        snpUsuario.Close()
                        glbSQL = " SELECT * FROM OrgaoUnidade"

                        glbSQL = glbSQL & " WHERE cdDepartamento = 0"

                        glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snpOrgao) Then
                            If snpOrgao.EOF Then Exit Sub

                            ' This reruns the Form_Load query with the same ORDER BY, so the nth
                            ' record here matches glfVlrGrid(n).
                            locContador = 0

                            While Not snpOrgao.EOF
                                glbSQL = " SELECT * FROM " & glbNomePermissaoNegadaOrgao
                                glbSQL = glbSQL & " WHERE CdUsuario = " & Val(mskcdUsuario.Text)
                                glbSQL = glbSQL & " AND cdOrgao = " & snpOrgao("cdOrgao").Value
                                glbSQL = glbSQL & " AND cdUnidade = " & snpOrgao("cdUnidade").Value

                                If Not supCreateRecordset(glbSQL,
                                                          0,
                                                          glbDatabaseMvto,
                                                          glbDatabaseMvtoODBC,
                                                          TipoRecordset.snpTipoSnapShot,
                                                          glbPlataforma,
                                                          snpPermissaoNegadaOrgao
                                ) Then
                                    ' EOF means no denial row was found, so the row is permitted.
                                    glfVlrGrid(locContador).bolSelecionado = snpPermissaoNegadaOrgao.EOF
                                    snpPermissaoNegadaOrgao.Close()
                                    locContador += 1
                                Else
                                    ' A failed lookup leaves the remaining rows unchanged and the
                                    ' code field still editable.
                                    Exit Sub
                                End If

                                snpOrgao.MoveNext()
                            End While

                            If grdPermissoes.Rows > 0 Then
                                grdPermissoes.Refresh(0)
                                grdPermissoes.RowIndex = 1
                            End If

                            mskcdUsuario.Enabled = False
                            sbbButtonBar.ButtonEnabled("Grava") = True

                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only enables saving; the permissions are loaded by mskcdUsuario_Leave after the TAB sent by
    ''' the lookup.
    ''' </summary>
    Private Sub ProcuraRegistro()

        sbbButtonBar.ButtonEnabled("Grava") = True

    End Sub

End Class
