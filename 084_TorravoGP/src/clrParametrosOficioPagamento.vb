' Maintains payment-letter topics: each topic is keyed by a group (the combo index, 0 for
' Proventos and 1 for Descontos) and a sequence number, and holds a description plus a list of
' verbas, each with a "+" or "-" operation, stored in FD_OFPG_topico and FD_OFPG_topicoverba.
' Form_Load creates both tables if needed, and the user then picks a group and a topic code.
' Leitura loads the topic into the text box and into locTabelaCampo, which feeds the grid through
' Fetch, and it locks the key fields. The grid edits change that array, and Grava writes it back
' inside one transaction. Grava, Exclui and the Limpa button all end in sbbButtonBar_Limpa, which
' resets the screen for the next topic.
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Public Class clrParametrosOficioPagamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Topic code; its text goes through Val to give the nrSequencia part of every key used below.
    ''' </summary>
    Public WithEvents mskcdTopico As SUControls.ISUMask

    ''' <summary>
    ''' Its ListIndex is used directly as cdGrupo in every query, so the item order set in Limpa and
    ''' Form_Load (Proventos then Descontos) fixes the stored values 0 and 1.
    ''' </summary>
    Public WithEvents cboGrupo As SUControls.ISUComboBox

    Public WithEvents txtDsTopico As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Grid over locTabelaCampo: column 1 is the verba code, 2 its description and 3 the operation;
    ''' values come from the Fetch handler.
    ''' </summary>
    Public WithEvents tgrnrCampo As SUControls.ISUGrid

    ''' <summary>
    ''' Enabled and disabled together with cboGrupo, so the caption follows the combo's locked
    ''' state.
    ''' </summary>
    Public WithEvents Label1 As SUControls.ISULabel

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ' ====================
    ' Rotina: mskCdTopico_ButtonClick
    '
    ' Finalidade: Tratar o click no botao standar do SUMask
    ' Controle/Campo: mskcdTopico
    '
    ' Modificações:
    '
    ' Chamada:
    ' ====================
    Public Sub mskcdTopico_ButtonClick()

        Try

            ' muda o cursor do mouse
            VB6Methods.DoEvents6()
            ' DoEvents6 runs first so pending screen work finishes before the hourglass shows
            ' during the lookup.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' chama consulta
            glbTituloConsulta = "Tópico"
            glbNomeTabela = "FD_OFPG_topico"
            glbCampo = "[nrSequencia]" & "[dsTopico]"
            glbTamanhoColunas = "9 120"
            glbNomeColunas = "[Sequência] [Descrição]"
            glbRetorno = "nrSequencia"
            glbSQL = "SELECT * FROM FD_OFPG_topico"
            ' The lookup lists only topics of the currently selected group, so the group must be
            ' chosen before the button is used.
            glbSQL = glbSQL & " WHERE cdGrupo = " & cboGrupo.ListIndex
            glbSQL = glbSQL & " ORDER BY nrSequencia"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            ' When it returns, glbItemSelect holds the chosen nrSequencia (glbRetorno), or is
            ' empty if the user left without choosing.
            supConsultaTabela("", Nothing)

            ' se houve escolha e nao o botao SAIR
            If glbItemSelect <> "" Then
                ' The chosen code is loaded at once and focus moves past the description, so the
                ' user lands on the next field.
                mskcdTopico.Text = glbItemSelect
                Leitura()
                supVoltaCampo(txtDsTopico)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdTopico)
            End If

            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ====================
    ' Rotina: sbbButtonBar_Exclui
    '
    ' Finalidade: Tratar o evento Exclui do Botao da Barra
    ' Controle/Campo: sbbButtonBar
    '
    ' Modificações:
    '
    ' Chamada:
    ' ====================
    Public Sub sbbButtonBar_Exclui()

        ' prepara para tratamento de erro
        On Error GoTo L1

        ' verifica se tem autorizacao para esta funcao
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        ' pede confirmacao
        If supConfirmaExclusao() Then

            ' exclui item
            supBeginTrans()
            ' Both tables use the same key: with Descontos selected and code "12" the filter is
            ' cdGrupo = 1 and nrSequencia = 12.
            glbSQL = "DELETE FROM FD_OFPG_topico"
            glbSQL = glbSQL & " where cdGrupo = " & cboGrupo.ListIndex
            glbSQL = glbSQL & " and nrSequencia = " & Val(mskcdTopico.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                ' A failed delete rolls back, so the topic and its verbas are never left half
                ' deleted.
                supRollback()
                GoTo L1
            End If

            ' The child verba rows of the same key are removed in the same transaction, so no
            ' verba rows stay for a deleted topic.
            glbSQL = "DELETE FROM FD_OFPG_topicoverba"
            glbSQL = glbSQL & " where cdGrupo = " & cboGrupo.ListIndex
            glbSQL = glbSQL & " and nrSequencia = " & Val(mskcdTopico.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo L1
            End If

            ' Only after both deletes succeed is the work committed and the screen reset.
            supCommitTrans()

            ' atualiza tela
            sbbButtonBar_Limpa()
        End If

        ' muda o cursor do mouse
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' retorno com erro de banco de dados
        Exit Sub

L1:         ' muda o cursor do mouse
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' trata erro de banco de dados
        Select Case supVerificaErro(Err)
            ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
            ' clears the form, and any other value just leaves the routine.
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub

    ' ====================
    ' Rotina: sbbButtonBar_Grava
    '
    ' Finalidade: Tratar o evento Grava do Botao da Barra
    ' Controle/Campo: sbbButtonBar
    '
    ' Modificações:
    '
    ' Chamada:
    ' ====================
    Public Sub sbbButtonBar_Grava()

        ' verifica se pode gravar
        If Not supPermiteGravacao(Form, False, False) Then
            Exit Sub
        End If

        ' valida codigo
        If Not supCampoPreenchido(mskcdTopico) Then
            Exit Sub
        End If

        ' valida descricao
        If Not supCampoPreenchido(txtDsTopico) Then
            Exit Sub
        End If
        ' Also rejects a description made only of spaces.
        If Trim(txtDsTopico.Text) = "" Then
            supSMsgBox("Informe a Descrição.", vbExclamation)
            supVoltaCampo(txtDsTopico)
            Exit Sub
        End If

        ' Validação de que é obrigatório inserir algo nas verbas.
        If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
            If locTabelaCampo(1).cdVerba = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(tgrnrCampo)
                Exit Sub
            End If
        Else
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(tgrnrCampo)
            Exit Sub
        End If

        ' muda o cursor do mouse
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' prepara para tratamento de erro
        On Error GoTo L2

        ' verifica se tem autorizacao para esta funcao
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            ' By this point the hourglass is already on.
            Exit Sub
        End If

        ' grava dados
        supBeginTrans()

        ' grava registro TABELA Pai
        ' monta sql
        glbSQL = "SELECT * FROM FD_OFPG_topico"
        ' This lookup of the key decides between INSERT for a new topic and UPDATE for an existing
        ' one.
        glbSQL = glbSQL & " WHERE cdGrupo = " & cboGrupo.ListIndex
        glbSQL = glbSQL & " AND nrSequencia = " & Val(mskcdTopico.Text)
        ' seleciona registros
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim iCont As Short
        Dim flInclui As Boolean

        ' se a query voltou vazia
        If glbSnapShot.EOF Then
            ' monta clausula INSERT
            glbSQL = "INSERT INTO FD_OFPG_topico ("
            glbSQL = glbSQL & "cdGrupo, "
            glbSQL = glbSQL & "nrSequencia, "
            glbSQL = glbSQL & "dsTopico) VALUES ("
            glbSQL = glbSQL & cboGrupo.ListIndex & ", "
            glbSQL = glbSQL & Val(mskcdTopico.Text) & ","
            ' The description goes through supDuplicaAspas and is put inside double quotes; if
            ' that returns Null, the text "Sequencia" followed by the typed code is stored.
            glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(txtDsTopico.Text)), "Sequencia" & mskcdTopico.Text, supDuplicaAspas(txtDsTopico.Text)) & """)"
            ' flInclui picks INC or ALT in the log line written after the verbas.
            flInclui = True
        Else
            ' monta clausula UPDATE
            glbSQL = "UPDATE FD_OFPG_topico SET "
            glbSQL = glbSQL & "dsTopico = "
            glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(txtDsTopico.Text)), "Sequencia" & mskcdTopico.Text, supDuplicaAspas(txtDsTopico.Text)) & """"
            glbSQL = glbSQL & " WHERE cdGrupo = " & cboGrupo.ListIndex
            glbSQL = glbSQL & " AND nrSequencia = " & Val(mskcdTopico.Text)
            flInclui = False
        End If

        ' libera recordset
        glbSnapShot.Close()

        ' altera registro
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo L1
        End If

        'grava verbas.
        If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
            ' Verbas are replaced as a whole: every stored row for the key is deleted and the grid
            ' rows are inserted again, so rows removed in the grid vanish from the table.
            glbSQL = "DELETE FROM FD_OFPG_topicoverba"
            glbSQL = glbSQL & " where cdGrupo = " & cboGrupo.ListIndex
            glbSQL = glbSQL & " and nrSequencia = " & Val(mskcdTopico.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo L1
            End If

            For iCont = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                ' The loop stops at the first blank code, which is normally the trailing empty
                ' entry row; rows after a blank are not saved.
                If locTabelaCampo(iCont).cdVerba = "" Then
                    Exit For
                End If
                glbSQL = "INSERT INTO FD_OFPG_topicoverba ("
                glbSQL = glbSQL & "cdGrupo, "
                glbSQL = glbSQL & "nrSequencia, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "inOperacao) VALUES ("
                glbSQL = glbSQL & cboGrupo.ListIndex & ", "
                glbSQL = glbSQL & Val(mskcdTopico.Text) & ", "
                ' The code is stored through Val; a Null operation from supDuplicaAspas is stored
                ' as "+".
                glbSQL = glbSQL & Val(locTabelaCampo(iCont).cdVerba) & ", "
                glbSQL = glbSQL & """" & If(IsNull(supDuplicaAspas(locTabelaCampo(iCont).inOperacao)), "+", supDuplicaAspas(locTabelaCampo(iCont).inOperacao)) & """)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo L1
                End If
            Next
        End If

        ' grava log
        supLogAtualizacao(sbbButtonBar.Menu, (If(flInclui = True, "INC", "ALT")) & " Oficio Pagamento-Grupo:" & If(cboGrupo.ListIndex = 0, "Proventos", "Descontos") & " Sequencia:" & Me.mskcdTopico.Text & " Tópico: " & Me.txtDsTopico.Text)

        ' grava os dados definitivamente no banco de dados
        supCommitTrans()

        ' atualiza tela
L1:
        ' Reached both after a commit and after a rollback jump, so the screen is cleared in
        ' either case.
        sbbButtonBar_Limpa()

        ' muda o cursor do mouse
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' retorno com erro de banco de dados
        Exit Sub

L2:         ' muda o cursor do mouse
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' trata erro de banco de dados
        Select Case supVerificaErro(Err)
            ' Same handling as in Exclui: 1 retries with Resume, 2 clears the form, and anything
            ' else leaves.
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
            Case Else
                Exit Sub
        End Select

    End Sub

    ' ====================
    ' Rotina: sbbButtonBar_Limpa
    '
    ' Finalidade: Tratar o evento Limpa do Botao da Barra
    ' Controle/Campo: sbbButtonBar
    '
    ' Modificações:
    '
    ' Chamada:
    ' ====================
    Public Sub sbbButtonBar_Limpa()

        Try

            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' carrega dados da pagina
            mskcdTopico.Clear()
            txtDsTopico.Clear()

            ' Only the unused slot 0 remains, and the grid shows no rows and stays disabled until
            ' Leitura loads a topic.
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            tgrnrCampo.Enabled = False
            tgrnrCampo.Refresh(0)

            'Habilita combo Grupo
            cboGrupo.Enabled = True
            Label1.Enabled = True
            ' The combo is refilled so that index 0 again means Proventos and 1 means Descontos,
            ' which matches the stored cdGrupo values.
            cboGrupo.Clear()
            cboGrupo.AddItem("Proventos", -1)
            cboGrupo.AddItem("Descontos", -1)

            cboGrupo.ListIndex = 0

            ' habilita/desabilita botoes
            mskcdTopico.Enabled = True
            ' Grava and Exclui stay off until Leitura turns them on according to the user's
            ' permissions.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

            supVoltaCampo(cboGrupo)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row from locTabelaCampo by moving every later entry down one slot
    ''' and then shrinking the array; with bound 4 and RowIndex 2, entries 3 and 4 move to 2 and 3
    ''' and the bound becomes 3.
    ''' </summary>
    Private Sub excluilinha()

        Dim iCont As Short

        ' RowIndex 0 means no row is selected, so nothing is removed.
        If tgrnrCampo.RowIndex > 0 Then

            ' The upper limit is the grid row count, which the rest of this class keeps equal to
            ' the array bound.
            For iCont = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
                locTabelaCampo(iCont - 1).cdVerba = locTabelaCampo(iCont).cdVerba
                locTabelaCampo(iCont - 1).dsVerba = locTabelaCampo(iCont).dsVerba
                locTabelaCampo(iCont - 1).inOperacao = locTabelaCampo(iCont).inOperacao
            Next

            ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) - 1)
            ' If the array is now empty, a blank entry row is added back so the grid always has a
            ' row to type into.
            If VB6ArrayMethods.UBound6(locTabelaCampo, 1) = 0 Then
                IncluiNovaLinha()
            Else
                tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If
        End If

    End Sub

    ' ====================
    ' Rotina: Form_Load
    '
    ' Finalidade: Carregar o grid com os campos definidos como parametro
    '
    ' Pasta default: Empresa.mdb
    '
    ' Permissao de acesso para usuario:
    '		ALTERACAO: G e X
    '		LEITURA:   G, A e X
    '		INCLUSAO:  G e X
    ' 	EXCLUSAO:  G e X
    '
    ' Tabelas utilizadas:
    '
    ' Parametros: Nenhum
    '
    ' Retorno: Nenhum
    '
    ' Observacoes: Nenhuma
    '
    ' Chamada: programaChamador
    ' chamadas: Form: nome do formulario a ser exibido
    ' chamadas: Set-Relation: nome da relacao (arquivo) a ser chamado
    ' ====================
    Public Sub Form_Load()

        Try

            ' ajusta padroes
            ajustaPropriedadesPadrao(Form)
            locPrimeiraVez = True
            ' Gives the code column the button that raises tgrnrCampo_ButtonClick for the verba
            ' lookup.
            tgrnrCampo.Column(1).HelpButton = True
            cboGrupo.AddItem("Proventos", -1)
            cboGrupo.AddItem("Descontos", -1)
            ' Proventos (cdGrupo 0) is selected by default.
            cboGrupo.ListIndex = 0

            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            tgrnrCampo.Enabled = False
            tgrnrCampo.Refresh(0)

            VB6Methods.DoEvents6()

            ' Cria tabelas auxiliares.
            Call CriaTabelaFD_OFCPAG()

            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub CriaTabelaFD_OFCPAG()
        Try
            ' Audita as tabelas auxliares.
            If Not AuditaBaseDados("GP", "FD_OFPG_topico", "", " ", 0) Then

                glbSQL = "CREATE TABLE FD_OFPG_topico ("
                glbSQL = glbSQL & "cdGrupo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsTopico VARCHAR (50)"
                glbSQL = glbSQL & ")"
                ' Not applied to a successful True gives False, which compares equal to 0, so this
                ' branch runs when the CREATE worked; on platform 1 it waits and refreshes
                ' TableDefs so the new table is visible.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                    If glbPlataforma = 1 Then
                        supDelay(200)
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                ' The key (cdGrupo, nrSequencia) allows a sequence number only once per group.
                glbSQL = "ALTER TABLE FD_OFPG_topico WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_FD_OFPG_topico PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdGrupo,nrSequencia)"
                If (Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                    If glbPlataforma = 1 Then
                        supDelay(200)
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

            End If
            ' Same create-then-key steps for the verba table.
            If Not AuditaBaseDados("GP", "FD_OFPG_topicoverba", "", " ", 0) Then

                glbSQL = "CREATE TABLE FD_OFPG_topicoverba ("
                glbSQL = glbSQL & "cdGrupo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                ' One character, holding the "+" or "-" operation chosen in the grid.
                glbSQL = glbSQL & "inOperacao VARCHAR (1)"
                glbSQL = glbSQL & ")"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                    If glbPlataforma = 1 Then
                        supDelay(200)
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                glbSQL = "ALTER TABLE FD_OFPG_topicoverba WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_FD_OFPG_topicoverba PRIMARY KEY CLUSTERED"
                ' cdVerba is part of the key, so a verba may appear only once per topic, which
                ' matches the duplicate check in CellValidate.
                glbSQL = glbSQL & "(cdGrupo,nrSequencia,cdVerba)"
                If (Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                    If glbPlataforma = 1 Then
                        supDelay(200)
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank entry and sets the grid rows to the new bound, keeping the row count equal
    ''' to the bound; with bound 3 the array grows to 4 and the grid shows 4 rows.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)

    End Sub

    ''' <summary>
    ''' Reads the description and verbas of the current group and code, fills locTabelaCampo from
    ''' slot 1 onward and unlocks the grid while locking the key fields.
    ''' </summary>
    Private Sub Leitura()
        Dim rsVerba As DAORecordset

        ReDim locTabelaCampo(0)
        txtDsTopico.Clear()

        glbSQL = "SELECT * FROM FD_OFPG_topico where cdGrupo = " & cboGrupo.ListIndex & " and nrSequencia = " & Val(mskcdTopico.Text) & " Order By nrSequencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsVerba) Then
            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not rsVerba.EOF Then
            ' A Null description is shown as a single space; no record leaves the box empty, which
            ' mskcdTopico_Leave treats as a new topic.
            txtDsTopico.Text = If(IsNull(rsVerba("dsTopico").Value), " ", rsVerba("dsTopico").Value)
        End If
        rsVerba.Close()

        ' Ordered by cdVerba, so the grid lists verbas in ascending code order whatever order they
        ' were entered in.
        glbSQL = "SELECT * FROM FD_OFPG_topicoverba where cdGrupo = " & cboGrupo.ListIndex & " and nrSequencia = " & Val(mskcdTopico.Text) & " Order By cdVerba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsVerba) Then
            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not rsVerba.EOF Then
            Do Until rsVerba.EOF
                ' Each record is appended at bound + 1, and its description is looked up through
                ' Procuraverba.
                ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
                locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).cdVerba = rsVerba("cdVerba").Value
                locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).dsVerba = Procuraverba(rsVerba("cdVerba").Value, " ")
                With locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1))
                    ' A Null operation is shown as "+".
                    .inOperacao = If(IsNull(rsVerba("inOperacao").Value), "+", rsVerba("inOperacao").Value)
                End With

                rsVerba.MoveNext()

            Loop

            tgrnrCampo.Refresh(0)
            ' A blank entry row follows the loaded rows: three stored verbas give bound 4, with
            ' row 4 empty.
            IncluiNovaLinha()
            supTGPosicionaUltimaLinha(tgrnrCampo)
        Else
            ' inclui primeira linha no grid
            IncluiNovaLinha()
        End If

        rsVerba.Close()

        ' configura grid
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
        If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
            tgrnrCampo.RowIndex = 1
            tgrnrCampo.ColumnIndex = 1
        End If
        tgrnrCampo.Enabled = True
        ' Group and code are locked while a topic is open, so Grava and Exclui always act on the
        ' key that was read.
        cboGrupo.Enabled = False
        Label1.Enabled = False
        mskcdTopico.Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
    End Sub

    ' ====================
    ' Rotina: mskcdTopico_Leave
    '
    ' Finalidade: Validar o contorle MSK do codigo do topico
    ' Controles/Campos: mskcdTopico
    '
    ' Modificações:
    '
    ' Chamada:
    ' ====================
    Public Sub mskcdTopico_Leave()
        ' Loads the topic only when the code passes validation and is filled; an empty code sends
        ' focus back to the field.
        Try
            If Not supValidaCampo(mskcdTopico) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(mskcdTopico) Then
                supVoltaCampo(mskcdTopico)
                Exit Sub
            Else
                ReDim locTabelaCampo(0)
                Leitura()
                ' An empty description after reading means no topic was found, so focus goes to
                ' the description for a new entry.
                If txtDsTopico.Text = "" Then
                    supVoltaCampo(txtDsTopico)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' ====================
    ' Rotina: tgrnrCampo_click
    '
    ' Finalidade: obriga o usuario a trabalhar com a primeira coluna do grid
    '
    ' Modificacoes:
    '
    ' Chamada: pelo sistema
    ' ====================
    Public Sub tgrnrCampo_Click()
        Try
            ' se selecionou segunda coluna, muda para primeira
            If tgrnrCampo.ColumnIndex = 2 Then
                tgrnrCampo.ColumnIndex = 1
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' ====================
    ' Rotina: tgrnrCampo_ButtonClick
    '
    ' Finalidade: Tratar o click no botao standar do SUGrid
    ' Controle/Campo: tgrnrCampo
    '
    ' Modificações: 13/3/1998
    '
    '
    ' Chamada:
    ' ====================
    Public Sub tgrnrCampo_ButtonClick()
        Try
            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47 4"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba][tpCategoria] [tpReferencia]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.]"
            ' Replaces the widths set above; the four widths match the four column names.
            glbTamanhoColunas = "7 45 5 5"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " ORDER BY cdVerba"
            supConsultaTabela("", Nothing)

            ' se foi escolhido, joga valor na tela
            If glbItemSelect <> "" Then
                ' supTGItemSelect puts the chosen code into the grid. glbItemSelect is then reset
                ' so a later lookup does not see an old choice.
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            ' muda o cursor do mouse
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ====================
    ' Rotina: tgrnrCampo_Fetch
    '
    ' Finalidade: preencher os valores dos campos no SUGrid
    ' Controle/Campo: tgrnrCampo
    '
    ' Modificações:
    '
    '
    ' Chamada:
    ' ====================
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        ' Grid callback that supplies each cell's text; Row is used directly as the index into
        ' locTabelaCampo, whose slot 0 is unused.
        Try
            ' se campo esta em branco
            If tgrnrCampo.RowIndex = 0 Then
                Exit Sub
            End If
            Select Case col
                Case 1
                    Value = locTabelaCampo(Row).cdVerba
                Case 2
                    Value = locTabelaCampo(Row).dsVerba
                Case 3
                    Value = locTabelaCampo(Row).inOperacao
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
        Try
            ' inclui uma nova linha no grid
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
        Try
            ' se botao EXCLUI nao estiver habilitado
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' ====================
    ' Rotina: tgrnrCampo_Leave
    '
    ' Finalidade: permitir a saida do SUGrid caso nao tenha sido incluida alguma linha
    ' Controle/Campo: tgrnrCampo
    '
    ' Modificações:
    '
    '
    ' Chamada:
    ' ====================
    Public Sub tgrnrCampo_Leave()
        Try
            ' se o grid esta vazio, permite sair do grid
            If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
                If locTabelaCampo(1).cdVerba = "" Then
                    Exit Sub
                End If
            End If

            supValidaCampo(tgrnrCampo)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' ====================
    ' Rotina: tgrnrCampo_cellvalidate
    '
    ' Finalidade: Validar celulas do SUGrid
    ' Controles/Campos: tgrnrCampo
    '
    ' Modificações:
    '
    '
    ' Chamada:
    ' ====================
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try

            Dim iCont As Short
            Dim locVerba As String = ""


            ' valida campo
            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            ' inicializa variaveis
            locVerba = ""

            ' se precisar validar, valida
            Select Case col

                ' valida codigo
                Case 1
                    ' An unchanged code needs no checks.
                    If locTabelaCampo(Row).cdVerba = Value Then
                        Exit Sub

                    ElseIf Val(Value) = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else

                        If Value = "" Then
                            If Row < VB6ArrayMethods.UBound6(locTabelaCampo, 1) Then
                                Cancel = False
                                excluilinha()
                                Exit Sub
                            End If
                        Else
                            ' Codes are compared numerically and the row being edited is skipped,
                            ' so "07" is treated as a repeat of an existing "7".
                            For iCont = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                                If Val(locTabelaCampo(iCont).cdVerba) = Val(Value) And iCont <> Row Then
                                    supSMsgBox("Verba já informada.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next iCont
                        End If
                    End If

                    ' Procuraverba returns an empty string for a code that is not registered.
                    locVerba = Procuraverba(Val(Value), " ")

                    If locVerba = "" Then
                        supSMsgBox("Verba não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        ' An accepted code stores its description and resets the operation to "+".
                        locTabelaCampo(Row).cdVerba = Value
                        locTabelaCampo(Row).dsVerba = locVerba
                        locTabelaCampo(Row).inOperacao = "+"
                    End If

                Case 3
                    ' A blank operation is allowed on any row except the last one and leaves the
                    ' stored value unchanged.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(locTabelaCampo, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' Only "+" or "-" is accepted: a blank on the last row shows the required
                    ' message, and "x" shows the invalid-operation message.
                    If Value <> "-" And Value <> "+" Then
                        If Trim(Value) = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Else
                            supSMsgBox("Operação inválida.", vbExclamation)
                        End If
                        Cancel = True
                        Exit Sub
                    Else
                        locTabelaCampo(Row).inOperacao = Value
                    End If

            End Select

            ' Only the edited row is redrawn, taking the stored values from Fetch.
            tgrnrCampo.Refresh(Row)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ====================
    ' Rotina: txtdsTopico_Leave
    '
    ' Finalidade: Validar o contorle TXT da descricao do topico
    ' Controles/Campos: txtDsTopico
    '
    ' Modificações:
    '
    ' Chamada:
    ' ====================
    Public Sub txtdsTopico_Leave()
        Try

            ' Only validates; on failure focus handling is left to the called routines.
            If Not supValidaCampo(txtDsTopico) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(txtDsTopico) Then
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

#Region "Variáveis Locais"
    ''' <summary>
    ''' Set in Form_Load; True stored in a Short becomes -1.
    ''' </summary>
    Private locPrimeiraVez As Short

    ''' <summary>
    ''' Verba rows of the open topic, indexed from 1 with slot 0 unused; the bound always equals the
    ''' grid row count, and the last entry is usually the blank entry row.
    ''' </summary>
    Private locTabelaCampo() As typTopicoVerba


#End Region

    ''' <summary>
    ''' One grid row: the code is kept as the grid text and converted with Val when saved, dsVerba
    ''' comes from Procuraverba, and inOperacao is "+" or "-".
    ''' </summary>
    Friend Structure typTopicoVerba
        Public cdVerba As String
        Public dsVerba As String
        Public inOperacao As String
    End Structure
End Class
