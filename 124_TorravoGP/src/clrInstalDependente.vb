Option Strict Off
Option Explicit On

Imports GARMETIX.GP.AcessoDados

''' <summary>
''' Settings screen for dependant-related pay codes: age limit, when the limit applies and
''' first-month proration. Entries are collected in the grid and written to InstalacaoDependente
''' only on Grava.
''' </summary>
Public Class clrInstalDependente
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reopened by ReabreArquivo before each pass over the table and closed on unload.
    ''' </summary>
    Private snpInstalacaoDependente As VBLibrary.DAORecordset
    Private locContador As Short
    ''' <summary>
    ''' -1 while a grid row is being edited, 0 otherwise.
    ''' </summary>
    Private locAlterou As Short
    Private locLinha As Short
    ''' <summary>
    ''' Index of the row being edited; 0 when none.
    ''' </summary>
    Private locRow As Short
    ''' <summary>
    ''' Original code of the row being edited, used to tell an in-place edit from a code change.
    ''' </summary>
    Private loccdVerba As Short
    ''' <summary>
    ''' In-memory list shown in grdRegistros; Grava writes exactly its rows to the table.
    ''' </summary>
    Private glfGrid As SULibrary.clsGridData

    ''' <summary>
    ''' Appends the stored rows to the grid and never clears it, so callers run Limpa_form first;
    ''' otherwise every row would appear twice.
    ''' </summary>
    Private Sub CarregaGrid()

        ' A fresh recordset is needed so the loop below starts from the current table contents.
        ReabreArquivo()
        sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
        grdRegistros.Enabled = False
        ' The grid and the Exclui button are enabled only when stored rows exist. Grava depends
        ' only on permission, so an empty list can still be saved.
        If snpInstalacaoDependente.EOF = False Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
            grdRegistros.Enabled = True

            While Not snpInstalacaoDependente.EOF

                Dim locCorLimite As String
                Dim locComProporcionalInicio As String
                Dim locDsVerba As String

                ' An empty description means the code is not registered, as the field handlers
                ' below treat it.
                locDsVerba = modComum.Procuraverba(snpInstalacaoDependente("cdVerba").Value, "D")

                If snpInstalacaoDependente("inLimite").Value = "A" Then
                    locCorLimite = "Mês Aniversário"
                Else
                    locCorLimite = "Próximo Mês"
                End If

                If Not snpInstalacaoDependente("inProporcionalInicio").Value = "S" Then
                    locComProporcionalInicio = "Não"
                Else
                    locComProporcionalInicio = "Sim"
                End If

                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("cdVerba").AsInteger = snpInstalacaoDependente("cdVerba").Value
                glfGrid.Dados.FieldByName("dsVerba").AsString = locDsVerba
                glfGrid.Dados.FieldByName("nrIdadeLimite").AsInteger = snpInstalacaoDependente("nrIdadeLimite").Value
                glfGrid.Dados.FieldByName("InLimite").AsString = locCorLimite
                glfGrid.Dados.FieldByName("inProporcionalInicio").AsString = locComProporcionalInicio

                snpInstalacaoDependente.MoveNext()
            End While
        End If

        ' Runs after the enabling above so that its restrictions win over the permission checks.
        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        glfGrid.Atualiza()

    End Sub

    Public Sub cboInLimite_Leave()

        Try

            ' Se o campo não for válido
            If SULibrary.modSULIB.supValidaCampo(cboInLimite) = False Then
                Exit Sub
            End If

            ' Se o campo estiver em branco
            If cboInLimite.ListIndex = -1 Then
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(cboInLimite)
            ElseIf (mskNrIdadeLimite.Text = "") Or (Val(mskNrIdadeLimite.Text) = 0) Then
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(mskNrIdadeLimite)
            End If
            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' This is the last field of an entry. Once the code exists and is not already listed, the
    ''' proration is chosen, and the age and code are nonzero, the entry is moved into the grid.
    ''' </summary>
    Public Sub cboinProporcionalInicio_Leave()

        Try
            ' Se o campo não for válido
            If SULibrary.modSULIB.supValidaCampo(cboinProporcionalInicio) = False Then
                Exit Sub
            End If
            If modComum.Procuraverba(mskCdVerba.Text, "D") = "" Then
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Verba não Cadastrada.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(mskCdVerba)

                Exit Sub
            End If

            If (VerificaVerbaInformada(mskCdVerba.Text) = -1) Then
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Verba já Informada.", MsgBoxStyle.Exclamation)

                ' The duplicated code is cleared so the user has to enter another one.
                mskCdVerba.Clear()
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
                Exit Sub
            End If
            ' Se o campo estiver em branco
            If cboinProporcionalInicio.ListIndex = -1 Then
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(cboinProporcionalInicio)

            ElseIf (mskNrIdadeLimite.Text = "") Or (Val(mskNrIdadeLimite.Text) = 0) Then
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(mskNrIdadeLimite)

            ElseIf (Val(mskCdVerba.Text) = 0) Then
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Campo Verba obrigatório.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(mskCdVerba)

            Else

                MostraDadosNoGrid()

            End If

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    Public Sub grdRegistros_RowDelete(ByVal Row As Integer)

        Try
            ' Se não existir registros no glfgrid
            If glfGrid.Dados.Count = 0 Then
                ' Sinal sonoro
                Beep()
                Exit Sub
            End If

            ' Puts the data cursor on the clicked row before its code is read and the row deleted.
            glfGrid.Dados.Index = Row

            ' Removal only affects the grid until Grava is pressed. A code referenced by any
            ' DependenteVerba row cannot be removed at all.
            If procuraVerbaDependenteVerba(glfGrid.Dados.FieldByName("cdVerba").AsString) = -1 Then

                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Existe Dependente cadastrado com esta Verba.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(grdRegistros)

                Exit Sub
            Else
                ' Exclui um registro na posição passada como parâmetro
                glfGrid.Dados.Delete()

                glfGrid.Dados.OrderBy("cdVerba")

                ' Atualiza o glfgrid
                glfGrid.Atualiza()
            End If

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the data cursor on the row the user selects, so later reads of the current row see it.
    ''' </summary>
    Public Sub grdRegistros_RowChange() Handles grdRegistros.RowChange

        Try

            ' Posiciona na linha determinada no grid
            glfGrid.Dados.Index = grdRegistros.RowIndex

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    Public Sub mskcdVerba_ButtonClick()

        Try
            VBLibrary.VB6Methods.DoEvents6()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' The lookup reads its parameters from these shared globals, so all of them are set
            ' before each call.
            SULibrary.modSULIB.glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
            SULibrary.modSULIB.glbTituloConsulta = "Verba"
            SULibrary.modSULIB.glbNomeTabela = "Verba"
            SULibrary.modSULIB.glbCampo = "[cdVerba][dsVerba]"
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
            SULibrary.modSULIB.glbRetorno = "cdVerba"
            SULibrary.modSULIB.glbSQL = ""

            SULibrary.modSULIB.supConsultaTabela("", Nothing)
            ' An empty selection means the lookup was closed without a choice, and focus goes back
            ' to the code field.
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                mskCdVerba.Text = SULibrary.modSULIB.glbItemSelect
                mskCdVerba.Description = modComum.Procuraverba(mskCdVerba.Text, "D")

                If mskCdVerba.Description = "" Then
                    ' Coloca mensagem na barra de status
                    SULibrary.modSULIB.supSMsgBox("Verba não Cadastrada.", MsgBoxStyle.Exclamation)
                    ' Retorna para o campo
                    SULibrary.modSULIB.supVoltaCampo(mskCdVerba)

                    Exit Sub
                End If

                If (VerificaVerbaInformada(mskCdVerba.Text) = -1) Then
                    ' Coloca mensagem na barra de status
                    SULibrary.modSULIB.supSMsgBox("Verba já Informada.", MsgBoxStyle.Exclamation)

                    mskCdVerba.Clear()
                    ' Retorna para o campo
                    SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
                    Exit Sub
                End If
                SULibrary.modSULIB.supVoltaCampo(mskNrIdadeLimite)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every stored pay code that no dependant uses, not just the selected grid row. Codes
    ''' still referenced in DependenteVerba are kept and flagged through locDependenteVerba.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim locDependenteVerba As Short

        On Error GoTo L1

        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Pede confirmação para possível exclusão
        If SULibrary.modSULIB.supConfirmaExclusao() Then

            ' Rereads the table so the loop below walks the stored rows, not the grid.
            ReabreArquivo()

            ' Verifica se usuário tem autorização para acessar rotina
            If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                ' Altera o ponteiro do mouse
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Se existir registros em dbparametros
            If snpInstalacaoDependente.EOF = False Then
                ' Inicia transação
                SULibrary.modSUSQL.supBeginTrans()

                ' Percorre os registros do dbParametros
                While snpInstalacaoDependente.EOF = False
                    ' A code still used by a dependant is skipped, and the rest of the loop goes
                    ' on with the other codes.
                    If procuraVerbaDependenteVerba(snpInstalacaoDependente("cdVerba").Value) = -1 Then
                        locDependenteVerba = -1
                    Else
                        ' Cria instrução SQL
                        SULibrary.modSULIB.glbSQL = "DELETE * from InstalacaoDependente where cdVerba = " & snpInstalacaoDependente("cdVerba").Value
                        ' Remove o registro deletado
                        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowVersioning, SULibrary.modSUSQL.glbPlataforma) Then
                            GoTo L1
                        End If
                        eSocial_LogParametrosCalculo_Grava("Verbas Dependentes ", "EXC INSTALACAODEPENDENTE - cdVerba:" & snpInstalacaoDependente("cdVerba").Value)
                        ' Cria registro de log do evento ocorrido
                        SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC INSTALACAODEPENDENTE - cdVerba:" & snpInstalacaoDependente("cdVerba").Value)
                    End If
                    ' Pŕoximo campo
                    snpInstalacaoDependente.MoveNext()
                End While

                ' Encerra transação
                SULibrary.modSUSQL.supCommitTrans()

            End If

            ' Limpa os controles do form, exceto os da barra de botões e limpa o glfgrid
            Limpa_form()

            ' The grid is reloaded only when some codes were kept. After a full deletion it stays
            ' empty, matching the now empty table.
            If locDependenteVerba = -1 Then

                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Não foi possível excluir todas as verbas, existe dependentes cadastrados com as mesmas.", MsgBoxStyle.Exclamation)

                CarregaGrid()
                ' Retorna para o campo
                SULibrary.modSULIB.supVoltaCampo(mskCdVerba)

            End If

        Else
            ' Retorna para o clinome
            SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
        End If
        Exit Sub

L1:
        ' Altera o ponteiro do mouse
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides recovery: 1 re-executes the failing statement through Resume, 2
        ' clears the form, and anything else just leaves.
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                SULibrary.modSULIB.supLimpaForm(Form)
            Case Else
                Exit Select
        End Select

    End Sub

    ''' <summary>
    ''' Replaces the whole InstalacaoDependente table with the grid contents inside one transaction.
    ''' Every row is deleted and each grid row is inserted again, so rows removed from the grid
    ''' disappear from the table. Afterwards the form and grid are reloaded from the table.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ReabreArquivo()

        ' Verifica se usuário tem autorização para acessar rotina
        If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            ' Altera o ponteiro do mouse
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Inicia transação
        SULibrary.modSUSQL.supBeginTrans()

        ' Cria instrução SQL
        SULibrary.modSULIB.glbSQL = "DELETE * from InstalacaoDependente"

        ' Remove todos os registros da tabela
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowVersioning, SULibrary.modSUSQL.glbPlataforma) Then
            GoTo L1
        End If

        If glfGrid.Dados.Count = 0 Then
            ' Não grava nada no arquivo de dbparametros
        Else

            ' Move-se para o primeiro registro do glfGrid
            glfGrid.Dados.MoveFirst()

            ' Faz até que o glfGrid seja lido por completo
            While Not glfGrid.Dados.EOF

                ' Cria instrução SQL
                SULibrary.modSULIB.glbSQL = "INSERT INTO InstalacaoDependente ("
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdverba, "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "NrIdadeLimite, "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "InLimite, "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "InProporcionalInicio) "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "VALUES ("
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & glfGrid.Dados.FieldByName("cdVerba").AsString
                ' The code is kept apart for the eSocial log line written after the insert.
                Dim locVerba2200 As String = glfGrid.Dados.FieldByName("cdVerba").AsString
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & glfGrid.Dados.FieldByName("NrIdadeLimite").AsString
                ' The grid holds display text, so it is mapped back to the stored code here: "Mês
                ' Aniversário" saves "A" and any other text saves "P". CarregaGrid maps the other
                ' way and shows anything but "A" as "Próximo Mês", so an unexpected stored value
                ' is rewritten as "P" on the next save.
                If (glfGrid.Dados.FieldByName("InLimite").AsString) = "Mês Aniversário" Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas("A") & Chr(34)
                Else
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas("P") & Chr(34)
                End If
                ' Same mapping for proration: "Sim" saves "S" and anything else saves "N". This
                ' mirrors CarregaGrid, where any value but "S" shows "Não".
                If (glfGrid.Dados.FieldByName("InProporcionalInicio").AsString) = "Sim" Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas("S") & Chr(34)
                Else
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas("N") & Chr(34)
                End If
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ")"

                ' Cria a tabela no banco de dados com a instrução criada anteriormente
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowVersioning, SULibrary.modSUSQL.glbPlataforma) Then
                    GoTo L1
                End If

                ' Cria registro de log do evento ocorrido
                SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAODEPENDENTE - cdVerba:" & glfGrid.Dados.FieldByName("cdVerba").AsString)
                eSocial_LogParametrosCalculo_Grava("Verbas Dependentes ", "INC INSTALACAODEPENDENTE - cdVerba:" & locVerba2200)
                ' Proximo elemento do StringGrid
                glfGrid.Dados.MoveNext()
            End While

            ' Encerra transação
            SULibrary.modSUSQL.supCommitTrans()

            ' Dependant data is regenerated for eSocial only when the initial load of event S-2200
            ' or S-2300 has already been sent. Before that, this screen queues nothing.
            If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or _
                eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0) Then

                InstanciaProgressoCria("Aguarde", 1, False, "Gerando eventos para o eSocial, este processo poderá demorar alguns minutos.", "", "", "", False)
                EnviaeSocial()
            End If

        End If

        InstanciaProgressoDestroi()

        ' Limpa os elementos do form e do glfgrid
        Limpa_form()

        ' Cria instrução SQL
        SULibrary.modSULIB.glbSQL = "Select * from InstalacaoDependente"

        ' Cria uma tabela no banco de dados com a instrução criada anteriormente
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowVersioningReadOnly, SULibrary.modSUSQL.glbPlataforma, snpInstalacaoDependente) Then
            ' If reloading fails, the form is left cleared with an empty grid.
            Exit Sub
        End If

        CarregaGrid()

        ' Altera o ponteiro do mouse
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' Retorna o foco para o campo inicial
        SULibrary.modSULIB.supVoltaCampo(mskCdVerba)

        Exit Sub

L1:
        InstanciaProgressoDestroi()

        ' Altera o ponteiro do mouse
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Result 1 retries the failing statement through Resume. Any other result ends the save
        ' without reloading the grid.
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Regenerates the S-2200 layout for the people the query returns; the progress window is
    ''' removed even when that fails.
    ''' </summary>
    Private Sub EnviaeSocial()

        Try

            InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)
            Dim obj2200 As New clseSocialLayoutS2200
            Dim Sql As String
            Sql = "SELECT DISTINCT cdPessoa FROM DEPENDENTE"
            ' Every person with at least one dependant is passed on, not only those whose pay
            ' codes changed, so run time grows with the number of such people.
            obj2200.ObtemFuncionarioPessoa(Sql)

        Finally
            InstanciaProgressoDestroi()
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Limpa os controles do form e limpa o grid de desdobramento
            Limpa_form()
            CarregaGrid()
            ' Coloca o foco no campo inicial do form
            SULibrary.modSULIB.supVoltaCampo(mskCdVerba)

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        'Desprezando "Shift"
        Try
            ' Se o usuário apertou o a tecla de escape
            If 27 = KeyCode Then
                ' Fecha o form
                SULibrary.modSULIB.supFechaForm()
            End If

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    Public Sub Form_Load()

        Try
            modGPLIB.ajustaPropriedadesPadrao(Form)
            ' Ampulheta
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Grid rows store these exact texts, and sbbButtonBar_Grava and grdRegistros_DblClick
            ' compare against them, so renaming an item changes what is saved and loaded.
            cboInLimite.AddItem("Mês Aniversário", -1)
            cboInLimite.AddItem("Próximo Mês", -1)

            cboinProporcionalInicio.AddItem("Sim", -1)
            cboinProporcionalInicio.AddItem("Não", -1)

            InicializaGrid()

            ' Cria instrução SQL
            SULibrary.modSULIB.glbSQL = "Select * from InstalacaoDependente"

            ' Cria uma tabela no banco de dados com a instrução criada anteriormente
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowVersioningReadOnly, SULibrary.modSUSQL.glbPlataforma, snpInstalacaoDependente) Then
                Exit Sub
            End If

            ' Limpa o form e os dados do grid
            Limpa_form()
            CarregaGrid()

            ' Altera o ponteiro do mouse
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try
    End Sub

    Private Sub InicializaGrid()
        glfGrid = New SULibrary.clsGridData
        glfGrid.Grid = grdRegistros
        ' Grid rows can be deleted by the user, but they are added and changed only through the
        ' fields above the grid.
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.Editavel = False
        If SULibrary.modSULIB.supAmbienteDesktop() Then
            CObj(grdRegistros).ExitMode = SUControls.SUGridSelectionExitMode.SUGridSelectionExitModeMoveToNextControl
            CObj(grdRegistros).ExtendLastColumn = True
        End If
        grdRegistros.Editable = False

        glfGrid.AdicionaColuna("cdVerba", SULibrary.enuGridColumnType.GridColumnText, "Verba")
        With glfGrid.ColunaPorNome("cdVerba")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
        End With
        glfGrid.AdicionaColuna("dsVerba", SULibrary.enuGridColumnType.GridColumnMemo, "Descrição")
        With glfGrid.ColunaPorNome("dsVerba")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 30
            .Largura = 30
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
        End With
        glfGrid.AdicionaColuna("nrIdadeLimite", SULibrary.enuGridColumnType.GridColumnText, "Idade Limite")
        With glfGrid.ColunaPorNome("nrIdadeLimite")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 15
            .Largura = 15
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
        End With
        glfGrid.AdicionaColuna("InLimite", SULibrary.enuGridColumnType.GridColumnMemo, "Indicador Limite")
        With glfGrid.ColunaPorNome("InLimite")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 20
            .Largura = 20
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
        End With
        glfGrid.AdicionaColuna("inProporcionalInicio", SULibrary.enuGridColumnType.GridColumnMemo, "Proporcional no Início")
        With glfGrid.ColunaPorNome("inProporcionalInicio")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 20
            .Largura = 20
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
        End With
        glfGrid.MontaGrid()
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' Fecha a tabela dbParametros
            If Not (snpInstalacaoDependente Is Nothing) Then
                snpInstalacaoDependente.Close()
            End If

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Loads the clicked row into the fields for editing. locAlterou = -1 marks edit mode, and
    ''' locRow and loccdVerba keep the row and its original code for MostraDadosNoGrid and
    ''' VerificaVerbaInformada.
    ''' </summary>
    Public Sub grdRegistros_DblClick()

        Try

            ' Se não existir registros no glfgrid
            If glfGrid.Dados.Count = 0 Then
                ' Sinal sonoro
                Beep()
                Exit Sub
            End If

            ' Posiciona na linha determinada no grid
            glfGrid.Dados.Index = grdRegistros.RowIndex
            ' Move os dados das colunas do glfgrid para os controles do form
            mskCdVerba.Text = CStr(glfGrid.Dados.FieldByName("cdVerba").AsString)
            ' CShort raises an error above 32767. The Catch below then reports it before edit mode
            ' is set.
            loccdVerba = CShort(mskCdVerba.Text)
            mskCdVerba.Description = glfGrid.Dados.FieldByName("dsVerba").AsString
            mskNrIdadeLimite.Text = glfGrid.Dados.FieldByName("nrIdadeLimite").AsString
            ' ListIndex 0 and 1 follow the AddItem order in Form_Load; reordering those items
            ' changes what these indexes select.
            If (glfGrid.Dados.FieldByName("InLimite").AsString) = "Mês Aniversário" Then
                cboInLimite.ListIndex = 0
            Else
                cboInLimite.ListIndex = 1
            End If
            If (glfGrid.Dados.FieldByName("inProporcionalInicio").AsString) = "Sim" Then
                cboinProporcionalInicio.ListIndex = 0
            Else
                cboinProporcionalInicio.ListIndex = 1
            End If
            ' Indica que o registro está sendo alterado
            locAlterou = -1
            ' Recebe a linha posicionada no grid
            locRow = CShort(glfGrid.Dados.Index)
            ' The grid stays disabled until MostraDadosNoGrid, so the data cursor cannot leave the
            ' row being edited.
            grdRegistros.Enabled = False
            ' Coloca o foco no primeiro campo
            SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    Private Sub Limpa_form()

        Try

            ' Inicializa as variáveis
            locRow = 0
            ' Resetting these ends any edit in progress, so the next entry is treated as a new
            ' row.
            locAlterou = 0
            ' Limpa os campos dos textos
            mskCdVerba.Clear()
            mskNrIdadeLimite.Clear()
            ' Limpa os controles combo
            cboInLimite.ListIndex = -1
            cboinProporcionalInicio.ListIndex = -1
            ' Deleta todos os registros do glfgrid
            glfGrid.Dados.DeleteAll()
            ' Atualiza o glfgrid
            glfGrid.Atualiza()

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    Private Sub MostraDadosNoGrid()

        grdRegistros.Enabled = True
        ' Se o registro não esta sendo alterado
        If (locAlterou = -1) Then
            ' Edit mode ends here, so the next entry is added as a new row.
            locAlterou = 0
            locRow = 0

            ' While editing, a row whose code is unchanged, or the only row in the grid, is
            ' overwritten in place. Otherwise the current row is removed and the entered values go
            ' in as a new row, so a changed code never leaves the old code behind. This depends on
            ' the data cursor still being on the edited row, which VerificaVerbaInformada restores
            ' and the disabled grid keeps.
            If CDbl(mskCdVerba.Text) = loccdVerba Or glfGrid.Dados.Count = 1 Then
                ' Move os dados dos controles do form para as colunas do glfgrid
                glfGrid.Dados.FieldByName("cdVerba").AsInteger = CInt(Val(mskCdVerba.Text))
                glfGrid.Dados.FieldByName("dsVerba").AsString = mskCdVerba.Description
                glfGrid.Dados.FieldByName("NrIdadeLimite").AsInteger = CInt(mskNrIdadeLimite.Text)
                ' The combo text, not its index, goes into the grid; Grava turns it back into the
                ' stored code.
                glfGrid.Dados.FieldByName("InLimite").AsString = cboInLimite.Text
                glfGrid.Dados.FieldByName("inProporcionalInicio").AsString = cboinProporcionalInicio.Text
            Else
                glfGrid.Dados.Delete()

                glfGrid.Dados.Insert()
                ' Move os dados dos controles do form para as colunas do glfgrid
                glfGrid.Dados.FieldByName("cdVerba").AsInteger = CInt(Val(mskCdVerba.Text))
                glfGrid.Dados.FieldByName("dsVerba").AsString = mskCdVerba.Description
                glfGrid.Dados.FieldByName("NrIdadeLimite").AsInteger = CInt(mskNrIdadeLimite.Text)
                glfGrid.Dados.FieldByName("InLimite").AsString = cboInLimite.Text
                glfGrid.Dados.FieldByName("inProporcionalInicio").AsString = cboinProporcionalInicio.Text
            End If
        Else
            ' Insere uma linha no grid
            glfGrid.Dados.Insert()
            ' Move os dados dos controles do form para as colunas do glfgrid
            glfGrid.Dados.FieldByName("cdVerba").AsInteger = CInt(Val(mskCdVerba.Text))
            glfGrid.Dados.FieldByName("dsVerba").AsString = mskCdVerba.Description
            glfGrid.Dados.FieldByName("NrIdadeLimite").AsInteger = CInt(mskNrIdadeLimite.Text)
            glfGrid.Dados.FieldByName("InLimite").AsString = cboInLimite.Text
            glfGrid.Dados.FieldByName("inProporcionalInicio").AsString = cboinProporcionalInicio.Text
        End If
        ' Limpa os controles do form
        mskCdVerba.Clear()
        mskNrIdadeLimite.Clear()
        cboInLimite.ListIndex = -1
        cboinProporcionalInicio.ListIndex = -1
        ' Atualiza o gridlf
        glfGrid.Dados.OrderBy("cdVerba")
        glfGrid.Atualiza()
        ' Coloca o foco no escl
        SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
    End Sub

    Public Sub mskCdVerba_Leave()

        Try

            ' Sai zerado ou vazio
            If Form.ActiveControl6 Is grdRegistros Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            ' Se o campo não for válido
            If SULibrary.modSULIB.supValidaCampo(mskCdVerba) = False Then
                Exit Sub
            End If

            ' Liga o botão de gravação, pois já existe um campo com conteúdo válido
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            '  Se o campo estiver em branco
            If (mskCdVerba.Text = "") Or (Val(mskCdVerba.Text) = 0) Then
                mskCdVerba.Clear()
                ' Coloca mensagem na barra de status
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                ' Retorna para o campo


                SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
            Else
                mskCdVerba.Description = modComum.Procuraverba(mskCdVerba.Text, "D")

                If mskCdVerba.Description = "" Then
                    ' Coloca mensagem na barra de status
                    SULibrary.modSULIB.supSMsgBox("Verba não Cadastrada.", MsgBoxStyle.Exclamation)
                    ' Retorna para o campo
                    SULibrary.modSULIB.supVoltaCampo(mskCdVerba)

                    Exit Sub
                End If

                If (VerificaVerbaInformada(mskCdVerba.Text) = -1) Then
                    ' Coloca mensagem na barra de status
                    SULibrary.modSULIB.supSMsgBox("Verba já Informada.", MsgBoxStyle.Exclamation)

                    mskCdVerba.Clear()
                    ' Retorna para o campo
                    SULibrary.modSULIB.supVoltaCampo(mskCdVerba)
                    Exit Sub
                End If
            End If

            ' Runs after Grava was enabled unconditionally above, so the same restrictions apply
            ' again.
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    Public Sub mskNrIdadeLimite_Leave()

        Try

            ' Se o campo não for válido
            If SULibrary.modSULIB.supValidaCampo(mskNrIdadeLimite) = False Then
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when at least one DependenteVerba row uses PVerba, otherwise 0.
    ''' </summary>
    Private Function procuraVerbaDependenteVerba(ByVal PVerba As Object) As Short

        Dim locRetorno As Short
        Dim locSnpDependenteVerba As VBLibrary.DAORecordset

        locRetorno = 0

        SULibrary.modSULIB.glbSQL = "SELECT CdVerba from DependenteVerba where CdVerba = " & PVerba

        ' Negating the result and comparing it with 0 is true when the recordset was opened, so
        ' the lookup runs only after a successful query. A failed query leaves the result at 0,
        ' the same as "not used".
        If (Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowVersioningReadOnly, SULibrary.modSUSQL.glbPlataforma, locSnpDependenteVerba)) = 0 Then
            If Not locSnpDependenteVerba.EOF Then
                ' lista não vazia
                locRetorno = -1
            End If
            locSnpDependenteVerba.Close()

        End If

        procuraVerbaDependenteVerba = locRetorno

    End Function

    ' esta subrotina serve somente para reabrir o arquivo estando uma tela de alteração, já que ao alterar o arquivo, o recordset
    ' e perdido.
    Private Sub ReabreArquivo()

        Dim locErro As Short

        ' Cria instrução SQL
        SULibrary.modSULIB.glbSQL = "Select * from InstalacaoDependente"

        ' Cria uma tabela no banco de dados com a instrução criada anteriormente
        locErro = SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseRowVersioningReadOnly, SULibrary.modSUSQL.glbPlataforma, snpInstalacaoDependente)

    End Sub

    ''' <summary>
    ''' Returns -1 when PVerba already appears on a grid row other than the one being edited,
    ''' otherwise 0. Leaves the data cursor and the grid selection on Me.locRow.
    ''' </summary>
    Private Function VerificaVerbaInformada(ByVal PVerba As String) As Short

        Dim locRetorno As Short
        Dim locAchou As Short
        Dim locRow As Short

        locAchou = 0
        locRetorno = 0
        locRow = -1

        If (glfGrid.Dados.LocateWhere("cdVerba = " & PVerba, True)) Then
            locRow = CShort(glfGrid.Dados.Index)
        End If

        ' A match counts as a duplicate only when it is on a different row from the one being
        ' edited (Me.locRow), so re-entering the edited row's own code is accepted. The local
        ' locRow hides the field, hence the explicit Me.
        If locRow > -1 And locRow <> Me.locRow Then
            locAchou = -1
        End If

        locRetorno = CShort(locAchou)
        ' LocateWhere moves the data cursor. It is put back on Me.locRow because MostraDadosNoGrid
        ' writes to, or deletes, the current row when editing. When nothing is being edited
        ' Me.locRow is 0, so the cursor returns to the first row.
        glfGrid.Dados.Index = Me.locRow
        glfGrid.Grid.RowIndex = Me.locRow

        VerificaVerbaInformada = locRetorno

    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub



    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents grdRegistros As SUControls.ISUGrid

    Public WithEvents cboInLimite As SUControls.ISUComboBox

    Public WithEvents mskNrIdadeLimite As SUControls.ISUMask

    Public WithEvents cboinProporcionalInicio As SUControls.ISUComboBox

    Public WithEvents mskCdVerba As SUControls.ISUMask
End Class
