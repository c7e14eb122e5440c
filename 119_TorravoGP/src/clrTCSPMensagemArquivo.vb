Imports SULibrary
Imports VBLibrary

''' <summary>
''' Public handlers are named after the control and event they serve, such as sbbButtonBar_Grava or
''' trgMensagens_RowDelete. Private helpers keep the grid's check boxes, the pending deletions and
''' the database in step.
''' </summary>
Public Class clrTCSPMensagemArquivo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria filled by frmSeleciona. cmdSeleciona_Click resets its display switches
    ''' before each showing. Grava and Exclui later read inOpcaoFiltragem, cdFiltro, dtAte,
    ''' inCedencia and inFuncao from it to rebuild the same employee set.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Wrapper over trgMensagens that keeps the grid rows in Dados. Column positions follow the
    ''' order of AdicionaColuna in InicializaGrid, which is why the click and validate handlers use
    ''' col 1 for IN_TODOS, 2 to 8 for the seven flags and 9 for DS_MENSAGEM.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Name of the TMP table built in the work database for one lookup.
    ''' CmdBotaoConsultaEspecifica_Click sets it before calling CriarTabelaTemporaria,
    ''' PopularTabelaTemporaria and DeletarTabelaTemporaria, which all read it, so it must be set
    ''' before any of them runs.
    ''' </summary>
    Private LocNomeTabela As String = ""
    ''' <summary>
    ''' OR-joined list of (CD_MATRICULA = m AND SQ_CONTRATO = c) terms built by cmdSeleciona_Click.
    ''' When it is not empty, sbbButtonBar_Exclui uses it as its WHERE clause instead of the single
    ''' current pair.
    ''' </summary>
    Private LocSqlSeleciona As String = ""
    ''' <summary>
    ''' Comma-separated PKIDs of stored grid rows the user removed, e.g. "12, 15", which
    ''' sbbButtonBar_Grava turns into DELETE ... WHERE PKID IN(12, 15) inside its transaction.
    ''' PopularGrid empties it on every reload.
    ''' </summary>
    Private LocWhereDeleteMsg As String = ""
    ''' <summary>
    ''' True once frmSeleciona has been saved. It switches Grava and Exclui to the selection-based
    ''' confirmation messages, and in Grava it also enables the per-employee inserts.
    ''' </summary>
    Private LocSalvouSeleciona As Boolean
    ''' <summary>
    ''' Single-employee picker bound to the name, matrícula and contract fields in Form_Load. Its
    ''' AposSelecaoCompleta event drives SelecaoFuncionario_AposSelecaoCompleta.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Screen controls that the handlers below read, clear and enable. trgMensagens is the grid
    ''' that glfGrid wraps.
    ''' </summary>
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgMensagens As SUControls.ISUGrid

    'Função responsável por controlar a edição dos campos de
    'matrícula e nome do funcionário.
    Private Sub HabilitaDesabilitaCampos(parHabilita As Boolean)
        ' The contract field is disabled whatever parHabilita says. sbbButtonBar_Limpa re-enables
        ' the name and matrícula fields directly and leaves the contract field as it is.
        txtNmFuncionario.Enabled = parHabilita
        txtCdMatricula.Enabled = parHabilita
        mskSqContrato.Enabled = False
    End Sub

    'Botão de seleção de filtros. É responsáve pela populçao dos
    'funcionários que serão listados.
    Public Sub cmdSeleciona_Click()
        ' Both variables hold strings but are typed Object. NmTabWorkFuncionario ends up as
        ' "Funcionario" or a "Work…" table name only when a saved selection has a filter.
        Dim locFilTabWorkFuncionario As Object = Nothing
        Dim NmTabWorkFuncionario As Object = Nothing
        Dim nRet As Integer

        Try

            ' Reset before the selection form is shown, so a cancelled selection leaves neither an
            ' old OR-list nor the saved flag for Exclui and Grava to act on.
            LocSqlSeleciona = ""
            LocSalvouSeleciona = False

            dadosSelecaoFuncionario.inSalvouFormulario = False
            ' These S/N switches set which options frmSeleciona offers for this screen before it
            ' is shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            ' The form is shown with the shared criteria object. The check below relies on
            ' inSalvouFormulario having been set by the form by the time Show returns.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            'verificando se o formulario seleciona foi salvo ..
            If dadosSelecaoFuncionario.inSalvouFormulario = True Then
                LocSalvouSeleciona = True

                HabilitaDesabilitaCampos(False)

                'Montando o SQL ...
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Or dadosSelecaoFuncionario.cdFiltro > 0 Then

                    ' This block is skipped when the option is 'T' with no filter code. In that
                    ' case no employee list is built, LocSqlSeleciona stays empty, and the grid
                    ' below is loaded for pair 0/0.
                    locFilTabWorkFuncionario = ""

                    NmTabWorkFuncionario = ""

                    NmTabWorkFuncionario = "Funcionario"

                    ' A work table is needed when dtAte and glbDtRef differ as mm/yyyy strings, or
                    ' when cedência or função filtering is on. Otherwise the Funcionario table is
                    ' queried directly.
                    If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or
                       dadosSelecaoFuncionario.inCedencia Or
                       dadosSelecaoFuncionario.inFuncao Then
                        ' The name is "Work" followed by Timer6 formatted to six digits.
                        ' subTabWorkFuncionarioCriacao fills the table from the saved criteria,
                        ' and subTabWorkFuncionarioDelecao drops it afterwards.
                        NmTabWorkFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                        Call subTabWorkFuncionarioCriacao(NmTabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
                    End If

                    'Carregando o sql de acordo com a situação ...
                    locFilTabWorkFuncionario = funSQLSelecao(NmTabWorkFuncionario, dadosSelecaoFuncionario)

                    ' With a work table, the filter text from funSQLSelecao is rewritten by
                    ' subTabWorkFuncionarioSubstituicao using the work table name.
                    If NmTabWorkFuncionario <> "Funcionario" Then
                        locFilTabWorkFuncionario = subTabWorkFuncionarioSubstituicao(NmTabWorkFuncionario, locFilTabWorkFuncionario)
                    End If

                    ' The filter text is appended straight after WHERE CDMATRICULA > 0, so it has
                    ' to carry its own leading connector. This query yields the
                    ' CDMATRICULA/SQCONTRATO pairs that the OR-list is built from.
                    glbSQL = " SELECT CDMATRICULA, SQCONTRATO FROM "
                    glbSQL = glbSQL & NmTabWorkFuncionario & " WHERE CDMATRICULA > 0 "
                    glbSQL = glbSQL & locFilTabWorkFuncionario

                    'Populando a tela com o(s) Registro(s) encontrado(s)
                    nRet = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
                    ' nRet is 0 only when supCreateRecordset returned True; any other result
                    ' leaves the handler here.
                    If Not nRet = 0 Then Exit Sub

                    ' BOF on the freshly opened snapshot means no employee matched. The form is
                    ' cleared and any work table is dropped here, because the Exit Sub skips the
                    ' cleanup at the end.
                    If glbSnapShot.BOF = True Then
                        supSMsgBox("Nenhum registro selecionado.", vbOKOnly + vbExclamation)
                        Call sbbButtonBar_Limpa()
                        If NmTabWorkFuncionario <> "Funcionario" Then
                            Call subTabWorkFuncionarioDelecao(NmTabWorkFuncionario)
                        End If
                        Exit Sub
                    Else

                        glbSnapShot.MoveFirst()

                        ' Each matched pair adds one term. For example, pairs (10,1) and (12,2)
                        ' give " (CD_MATRICULA = 10 AND SQ_CONTRATO = 1)  OR  (CD_MATRICULA = 12
                        ' AND SQ_CONTRATO = 2) ", using the TCSP_MENSAGEMARQUIVO column names
                        ' rather than those of the work table.
                        Do Until glbSnapShot.EOF

                            If LocSqlSeleciona <> "" Then
                                LocSqlSeleciona &= " OR "
                            End If

                            LocSqlSeleciona &= " (CD_MATRICULA = " & glbSnapShot!cdMatricula.Value
                            LocSqlSeleciona &= " AND SQ_CONTRATO = " & glbSnapShot!Sqcontrato.Value & ") "

                            glbSnapShot.MoveNext()

                        Loop

                    End If

                End If

                ' After any saved selection the current pair becomes 0/0 and the single-employee
                ' fields are cleared. PopularGrid therefore shows the rows stored for 0/0, and
                ' Grava, reading the empty fields, uses 0/0 for unfiltered inserts.
                glbCdMatricula = "0"
                glbSqContrato = 0

                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                Call PopularGrid()

            End If

            ' The work table is dropped once the grid is loaded; only the OR-list text survives.
            ' Grava rebuilds its own work table from the criteria.
            If NmTabWorkFuncionario <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(NmTabWorkFuncionario)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Função do botão de seleção de funcionário.
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            ' DoEvents6 lets pending interface events run before ActiveControl6 is checked. The
            ' lookup goes ahead only when the button itself holds focus; otherwise the handler
            ' returns without doing anything.
            Call VB6Methods.DoEvents6()

            'Verifica se a seleção partiu do botão.
            If Not Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            'Definindo o nome para a tabela temporária.
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            'Criando a tabela temporária
            If Not CriarTabelaTemporaria() Then
                ' CriarTabelaTemporaria returns -1 unless it catches an exception, in which case
                ' it returns 0. Not 0 is True, so only that caught case reaches this message.
                supSMsgBox("Erro na criação da tabela temporária no Banco de Dados GPWork.", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            'Populando a tabela temporária com todos os funcionarios
            Call PopularTabelaTemporaria()

            ' The hourglass stays on for the whole lookup and is reset at the bottom of the Try
            ' block.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These glb values configure supConsultaTabela. glbCampo, glbNomeColunas and
            ' glbTamanhoColunas line up position by position, nine entries each, and glbRetorno
            ' names the two values that supRetiraRetorno reads back later.
            glbParametro = "CD_MATRICULA"

            'Parâmetros para a seleção de dados do funcionário
            glbTituloConsulta = "Mensagem no Arquivo"
            glbNomeTabela = "TCSP_MENSAGEMARQUIVO"
            glbCampo = "@CD_MATRICULA SQ_CONTRATO IN_APOSENTADORIA IN_PENSAO IN_COMPLT_APOSENTADORIA IN_TEMPO_DETERMINADO IN_CONCURSO_PUBLICO IN_BAIXA_TEMPO_DETERMINADO IN_BAIXA_CONCURSO_PUBLICO"
            glbNomeColunas = "[Matrícula] [Contrato] [1] [3] [5] [6] [7] [8] [9]"
            glbTamanhoColunas = "16 12 5 5 5 5 5 5 5"
            glbRetorno = "CD_MATRICULA SQ_CONTRATO"

            ' The lookup reads the TMP table in the work database, so it uses the work ODBC
            ' connection rather than the company one.
            glbConnect = glbDataBaseWorkODBC.Connect

            'MONTANDO O SQL PARA SELEÇÃO ...
            glbSQL = " SELECT CD_MATRICULA, SQ_CONTRATO, IN_APOSENTADORIA, IN_PENSAO, IN_COMPLT_APOSENTADORIA, "
            ' The query reads the TMP table rather than TCSP_MENSAGEMARQUIVO, so each pair appears
            ' once with the flags merged by PopularTabelaTemporaria. Rows come out ordered by
            ' matrícula and then contract.
            glbSQL &= " IN_TEMPO_DETERMINADO, IN_CONCURSO_PUBLICO, IN_BAIXA_TEMPO_DETERMINADO, "
            glbSQL &= " IN_BAIXA_CONCURSO_PUBLICO FROM " & LocNomeTabela
            glbSQL &= " ORDER BY CD_MATRICULA, SQ_CONTRATO "

            ' Opens the lookup. Afterwards glbItemSelect is non-empty when the user picked a row.
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Call supLimpaObjetosForm(Form)
                ' supRetiraRetorno is called twice and yields CD_MATRICULA and then SQ_CONTRATO,
                ' the order given in glbRetorno.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()

                If glbSqContrato > 0 Then
                    SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
                Else
                    HabilitaDesabilitaCampos(False)
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
                    Call PopularGrid()
                End If
            Else
                ' Nothing was picked. With no employee name the form is reset; otherwise focus
                ' goes back to the grid that already shows that employee.
                If txtNmFuncionario.Text = "" Then
                    sbbButtonBar_Limpa()
                    supVoltaCampo(txtNmFuncionario)
                Else
                    supVoltaCampo(trgMensagens)
                End If
            End If

            ' Reached on every path that got past creating the table without an exception, so the
            ' TMP table is dropped after both a pick and a cancel.
            Call DeletarTabelaTemporaria()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Função para a criação da tabela temporária.
    Private Function CriarTabelaTemporaria() As Short

        Dim nRet As Integer
        Dim LocSQL As String

        ' The result is -1 unless an exception is caught below, which sets it to 0. The status
        ' held in nRet only decides whether TableDefs is refreshed.
        CriarTabelaTemporaria = -1

        Try

            'Criando a tabela temporária
            LocSQL = "CREATE TABLE " & LocNomeTabela & " ("
            ' The schema mirrors the TCSP_MENSAGEMARQUIVO columns used here, plus PKID. Flag
            ' columns default to 'N', and DS_MENSAGEM holds at most 50 characters, the same
            ' Tamanho given to the grid's message column.
            LocSQL &= " PKID INT NOT NULL,"
            LocSQL &= " CD_MATRICULA INT NOT NULL,"
            LocSQL &= " SQ_CONTRATO SMALLINT NOT NULL,"
            LocSQL &= " IN_APOSENTADORIA CHAR NOT NULL DEFAULT 'N',"
            LocSQL &= " IN_PENSAO CHAR NOT NULL DEFAULT 'N',"
            LocSQL &= " IN_COMPLT_APOSENTADORIA CHAR NOT NULL DEFAULT 'N',"
            LocSQL &= " IN_TEMPO_DETERMINADO CHAR NOT NULL DEFAULT 'N',"
            LocSQL &= " IN_CONCURSO_PUBLICO CHAR NOT NULL DEFAULT 'N',"
            LocSQL &= " IN_BAIXA_TEMPO_DETERMINADO CHAR NOT NULL DEFAULT 'N',"
            LocSQL &= " IN_BAIXA_CONCURSO_PUBLICO CHAR NOT NULL DEFAULT 'N',"
            LocSQL &= " DS_MENSAGEM VARCHAR(50) NOT NULL  DEFAULT '')"

            nRet = Not supCreateRecordset(LocSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execucao, glbPlataforma)

            If nRet = 0 Then
                ' The work database's TableDefs collection is refreshed only when glbPlataforma is
                ' 1, so that the new table is visible through that object.
                If glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If

        Catch ex As Exception
            CriarTabelaTemporaria = 0
        End Try

    End Function

    'Deletando a tabela temporária 
    Private Sub DeletarTabelaTemporaria()
        Dim nRet As Integer

        ' The DROP statement is built in the shared glbSQL, replacing whatever it held before.
        glbSQL = "Drop Table " & LocNomeTabela
        nRet = Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    'Populando a tabela temporária com todos os funcionários.
    Private Sub PopularTabelaTemporaria()

        Dim nRet As Integer
        ' locInsert marks the last row of a run of consecutive rows with the same matrícula and
        ' contract. Flags accumulate until that row is reached.
        Dim locInsert As Boolean = False

        ' These are accumulators for the current run. A flag turns 'S' if any row in the run has
        ' 'S', and is reset to 'N' only after the run is inserted. dsMensagem is simply
        ' overwritten, so the last row of the run supplies the message.
        Dim cdMatricula As String = "0"
        Dim sqContrato As Short = 0
        Dim inAposentadoria As String = "N"
        Dim inPensao As String = "N"
        Dim inCompltAposentadoria As String = "N"
        Dim inTempoDeterminado As String = "N"
        Dim inConcursoPublico As String = "N"
        Dim inBaixaTempoDeterminado As String = "N"
        Dim inBaixaConcursoPublico As String = "N"
        Dim dsMensagem As String = ""

        ' Rows are merged only while equal pairs arrive next to each other, in whatever order this
        ' query returns them.
        glbSQL = " SELECT * FROM TCSP_MENSAGEMARQUIVO "
        nRet = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
        If Not nRet = 0 Then Exit Sub

        ' Example: rows (5,1) with IN_PENSAO 'S', (5,1) with IN_APOSENTADORIA 'S', then (7,1)
        ' produce two inserts. The first is (5,1) with both flags 'S'; the second is (7,1) with
        ' its own flags.
        Do Until glbSnapShot.EOF

            cdMatricula = glbSnapShot!CD_MATRICULA.Value
            sqContrato = glbSnapShot!SQ_CONTRATO.Value
            If glbSnapShot!IN_APOSENTADORIA.Value = "S" Then inAposentadoria = "S"
            If glbSnapShot!IN_PENSAO.Value = "S" Then inPensao = "S"
            If glbSnapShot!IN_COMPLT_APOSENTADORIA.Value = "S" Then inCompltAposentadoria = "S"
            If glbSnapShot!IN_TEMPO_DETERMINADO.Value = "S" Then inTempoDeterminado = "S"
            If glbSnapShot!IN_CONCURSO_PUBLICO.Value = "S" Then inConcursoPublico = "S"
            If glbSnapShot!IN_BAIXA_TEMPO_DETERMINADO.Value = "S" Then inBaixaTempoDeterminado = "S"
            If glbSnapShot!IN_BAIXA_CONCURSO_PUBLICO.Value = "S" Then inBaixaConcursoPublico = "S"
            dsMensagem = glbSnapShot!DS_MENSAGEM.Value

            ' The cursor advances before the comparison, so the fields read below belong to the
            ' next row and are compared with the values just saved.
            glbSnapShot.MoveNext()

            'Verificando se é o último registro
            If glbSnapShot.EOF Then
                locInsert = True
            End If

            If Not locInsert Then

                ' A change in either key closes the run. On EOF these reads are skipped, because
                ' locInsert is already True.
                If glbSnapShot!CD_MATRICULA.Value <> cdMatricula Then
                    locInsert = True
                End If

                If glbSnapShot!SQ_CONTRATO.Value <> sqContrato Then
                    locInsert = True
                End If

            End If

            ' PKID is written as 0 in every insert. The flags are the accumulated 'S'/'N' values,
            ' and Replace doubles single quotes in the message before it is quoted.
            If locInsert Then

                'Inserindo o registro na tabela temporária
                nRet = Not supCreateRecordset("INSERT INTO " & LocNomeTabela & " (" _
                & "PKID, " _
                & "CD_MATRICULA, " _
                & "SQ_CONTRATO, " _
                & "IN_APOSENTADORIA, " _
                & "IN_PENSAO, " _
                & "IN_COMPLT_APOSENTADORIA, " _
                & "IN_TEMPO_DETERMINADO, " _
                & "IN_CONCURSO_PUBLICO, " _
                & "IN_BAIXA_TEMPO_DETERMINADO, " _
                & "IN_BAIXA_CONCURSO_PUBLICO, " _
                & "DS_MENSAGEM " _
                & ") " _
                & "VALUES (" _
                & 0 _
                & ", " & cdMatricula _
                & ", " & sqContrato _
                & ", '" & inAposentadoria & "'" _
                & ", '" & inPensao & "'" _
                & ", '" & inCompltAposentadoria & "'" _
                & ", '" & inTempoDeterminado & "'" _
                & ", '" & inConcursoPublico & "'" _
                & ", '" & inBaixaTempoDeterminado & "'" _
                & ", '" & inBaixaConcursoPublico & "'" _
                & ", '" & Replace(dsMensagem, "'", "''") & "'" _
                & ")", 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execucao, glbPlataforma)

                ' The flags are reset for the next run. cdMatricula, sqContrato and dsMensagem
                ' need no reset, because the next pass overwrites them.
                locInsert = False
                inAposentadoria = "N"
                inPensao = "N"
                inCompltAposentadoria = "N"
                inTempoDeterminado = "N"
                inConcursoPublico = "N"
                inBaixaTempoDeterminado = "N"
                inBaixaConcursoPublico = "N"

            End If

        Loop

        ' Closes the shared glbSnapShot once every run has been written.
        glbSnapShot.Close()

    End Sub

    'Procedimentos executados no Form_Load.
    Public Sub Form_Load()
        Try

            ' Created first, so that its AposSelecaoCompleta event is attached to the handler at
            ' the end of this class before any lookup runs.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Call ajustaPropriedadesPadrao(Form)

            ' InicializaGrid defines all grid columns; every later ColunaPorNome and FieldByName
            ' call depends on these names.
            Call InicializaGrid()
            Call VB6Methods.DoEvents6()

            dadosSelecaoFuncionario.inSalvouFormulario = False
            LocSalvouSeleciona = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    'Inicializando o grid.
    Private Sub InicializaGrid()

        ' A new clsGridData is built on each call, which lets PopularGrid call this again to reset
        ' the columns when a query returns no rows. The grid starts read-only, and the user cannot
        ' insert rows.
        trgMensagens.Clear()
        glfGrid = New clsGridData
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = False
        glfGrid.PermiteInserirRegistros = False

        glfGrid.Grid = trgMensagens

        ' The IN_TODOS check box is never loaded from the database. PopularGrid,
        ' trgMensagens_Enter and the click handler derive it from the seven flags.
        glfGrid.AdicionaColuna("IN_TODOS", enuGridColumnType.gdCheckBox, "Todos")
        glfGrid.ColunaPorNome("IN_TODOS").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_TODOS").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_TODOS").Tamanho = 6
        glfGrid.ColunaPorNome("IN_TODOS").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_TODOS").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        ' The seven flag check boxes follow in the order that fixes grid columns 2 to 8. Their
        ' titles are only the short labels shown.
        glfGrid.AdicionaColuna("IN_APOSENTADORIA", enuGridColumnType.gdCheckBox, "1")
        glfGrid.ColunaPorNome("IN_APOSENTADORIA").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_APOSENTADORIA").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_APOSENTADORIA").Tamanho = 6
        glfGrid.ColunaPorNome("IN_APOSENTADORIA").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_APOSENTADORIA").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        glfGrid.AdicionaColuna("IN_PENSAO", enuGridColumnType.gdCheckBox, "3")
        glfGrid.ColunaPorNome("IN_PENSAO").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_PENSAO").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_PENSAO").Tamanho = 6
        glfGrid.ColunaPorNome("IN_PENSAO").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_PENSAO").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        glfGrid.AdicionaColuna("IN_COMPLT_APOSENTADORIA", enuGridColumnType.gdCheckBox, "5")
        glfGrid.ColunaPorNome("IN_COMPLT_APOSENTADORIA").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_COMPLT_APOSENTADORIA").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_COMPLT_APOSENTADORIA").Tamanho = 6
        glfGrid.ColunaPorNome("IN_COMPLT_APOSENTADORIA").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_COMPLT_APOSENTADORIA").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        glfGrid.AdicionaColuna("IN_TEMPO_DETERMINADO", enuGridColumnType.gdCheckBox, "6")
        glfGrid.ColunaPorNome("IN_TEMPO_DETERMINADO").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_TEMPO_DETERMINADO").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_TEMPO_DETERMINADO").Tamanho = 6
        glfGrid.ColunaPorNome("IN_TEMPO_DETERMINADO").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_TEMPO_DETERMINADO").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        glfGrid.AdicionaColuna("IN_CONCURSO_PUBLICO", enuGridColumnType.gdCheckBox, "7")
        glfGrid.ColunaPorNome("IN_CONCURSO_PUBLICO").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_CONCURSO_PUBLICO").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_CONCURSO_PUBLICO").Tamanho = 6
        glfGrid.ColunaPorNome("IN_CONCURSO_PUBLICO").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_CONCURSO_PUBLICO").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        glfGrid.AdicionaColuna("IN_BAIXA_TEMPO_DETERMINADO", enuGridColumnType.gdCheckBox, "8")
        glfGrid.ColunaPorNome("IN_BAIXA_TEMPO_DETERMINADO").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_BAIXA_TEMPO_DETERMINADO").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_BAIXA_TEMPO_DETERMINADO").Tamanho = 6
        glfGrid.ColunaPorNome("IN_BAIXA_TEMPO_DETERMINADO").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_BAIXA_TEMPO_DETERMINADO").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        glfGrid.AdicionaColuna("IN_BAIXA_CONCURSO_PUBLICO", enuGridColumnType.gdCheckBox, "9")
        glfGrid.ColunaPorNome("IN_BAIXA_CONCURSO_PUBLICO").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("IN_BAIXA_CONCURSO_PUBLICO").Obrigatorio = False
        glfGrid.ColunaPorNome("IN_BAIXA_CONCURSO_PUBLICO").Tamanho = 6
        glfGrid.ColunaPorNome("IN_BAIXA_CONCURSO_PUBLICO").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdCenter)
        glfGrid.ColunaPorNome("IN_BAIXA_CONCURSO_PUBLICO").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdCenter)

        ' DS_MENSAGEM is column 9, the only column marked editable and required, with width 50 to
        ' match the VARCHAR(50) of the TMP table.
        glfGrid.AdicionaColuna("DS_MENSAGEM", enuGridColumnType.gdString, "Mensagem")
        glfGrid.ColunaPorNome("DS_MENSAGEM").Editavel = True
        glfGrid.ColunaPorNome("DS_MENSAGEM").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("DS_MENSAGEM").Obrigatorio = True
        glfGrid.ColunaPorNome("DS_MENSAGEM").TipoColuna = enuGridColumnType.gdString
        glfGrid.ColunaPorNome("DS_MENSAGEM").Tamanho = 50
        glfGrid.ColunaPorNome("DS_MENSAGEM").AlinhamentoTitulo = CInt(SUControls.SUGridAlignment.gdLeft)
        glfGrid.ColunaPorNome("DS_MENSAGEM").AlinhamentoConteudo = CInt(SUControls.SUGridAlignment.gdLeft)

        ' The hidden PKID column keeps the database key. A value above 0 means a stored row, which
        ' Grava updates and RowDelete queues for deletion; 0 or empty means a new row to insert.
        glfGrid.AdicionaColuna("PKID", enuGridColumnType.gdString, "")
        glfGrid.ColunaPorNome("PKID").Editavel = False
        glfGrid.ColunaPorNome("PKID").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("PKID").Obrigatorio = False
        glfGrid.ColunaPorNome("PKID").TipoColuna = enuGridColumnType.gdString
        glfGrid.ColunaPorNome("PKID").Tamanho = 2
        glfGrid.ColunaPorNome("PKID").Visivel = False

        ' The hidden EXCLUIR_LINHA column is filled with 'N' by PopularGrid and carried along when
        ' the click handler collapses the grid to one row.
        glfGrid.AdicionaColuna("EXCLUIR_LINHA", enuGridColumnType.gdString, "")
        glfGrid.ColunaPorNome("EXCLUIR_LINHA").Editavel = False
        glfGrid.ColunaPorNome("EXCLUIR_LINHA").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("EXCLUIR_LINHA").Obrigatorio = False
        glfGrid.ColunaPorNome("EXCLUIR_LINHA").TipoColuna = enuGridColumnType.gdString
        glfGrid.ColunaPorNome("EXCLUIR_LINHA").Tamanho = 2
        glfGrid.ColunaPorNome("EXCLUIR_LINHA").Visivel = False

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

    End Sub

    'Populando o grid.
    Private Sub PopularGrid()

        ' Each S/N flag is turned into the text 'True' or 'False' that the check-box columns hold,
        ' and EXCLUIR_LINHA comes back as a constant 'N'. Grava converts back with UCase(...) =
        ' "TRUE".
        glbSQL = "SELECT "
        glbSQL &= " CAST(CASE WHEN IN_APOSENTADORIA = 'S' THEN 'True' ELSE 'False' END AS text) AS IN_APOSENTADORIA "
        glbSQL &= ", CAST(CASE WHEN IN_PENSAO = 'S' THEN 'True' ELSE 'False' END AS text) AS IN_PENSAO "
        glbSQL &= ", CAST(CASE WHEN IN_COMPLT_APOSENTADORIA = 'S' THEN 'True' ELSE 'False' END AS text) AS IN_COMPLT_APOSENTADORIA "
        glbSQL &= ", CAST(CASE WHEN IN_TEMPO_DETERMINADO = 'S' THEN 'True' ELSE 'False' END AS text) AS IN_TEMPO_DETERMINADO "
        glbSQL &= ", CAST(CASE WHEN IN_CONCURSO_PUBLICO = 'S' THEN 'True' ELSE 'False' END AS text) AS IN_CONCURSO_PUBLICO "
        glbSQL &= ", CAST(CASE WHEN IN_BAIXA_TEMPO_DETERMINADO = 'S' THEN 'True' ELSE 'False' END AS text) AS IN_BAIXA_TEMPO_DETERMINADO "
        glbSQL &= ", CAST(CASE WHEN IN_BAIXA_CONCURSO_PUBLICO = 'S' THEN 'True' ELSE 'False' END AS text) AS IN_BAIXA_CONCURSO_PUBLICO "
        glbSQL &= ", DS_MENSAGEM, PKID, 'N' AS EXCLUIR_LINHA "
        glbSQL &= " FROM TCSP_MENSAGEMARQUIVO "
        ' Filters by the current pair. After a group selection this is 0/0; after a lookup it is
        ' the chosen employee.
        glbSQL &= " WHERE CD_MATRICULA = " & glbCdMatricula
        glbSQL &= " AND SQ_CONTRATO = " & glbSqContrato

        glfGrid.Dados.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC)

        ' IN_TODOS is ticked only when exactly one row was loaded and it has all seven flags.
        ' ContadorArquivosMarcados(1) moves the cursor to that row, which treats row indices as
        ' starting at 1.
        If glfGrid.Dados.Count = 1 And ContadorArquivosMarcados(1) = 7 Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
        End If

        ' With no stored rows, the grid is rebuilt and one blank row is inserted so that a message
        ' can be typed straight away.
        If glfGrid.Dados.Count = 0 Then
            Call InicializaGrid()
            glfGrid.Dados.Insert()
        End If

        ' Editing is enabled only from this point; sbbButtonBar_Limpa turns it off again.
        glfGrid.Editavel = True
        glfGrid.MontaGrid()
        glfGrid.Atualiza()

        ' Pending PKID deletions belong to the rows loaded before, so they are discarded on every
        ' reload.
        LocWhereDeleteMsg = ""

        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form)
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False

        ' HabilitarBotaoExcluir scans from the current position to EOF, so the cursor is rewound
        ' first.
        glfGrid.Dados.MoveFirst()

        Call HabilitarBotaoExcluir()
        supVoltaCampo(trgMensagens)

    End Sub

    'Função para a habilitação ou não do botão de exclusão.
    Private Sub HabilitarBotaoExcluir()

        ' Exclui is enabled as soon as one row with a stored PKID is found, subject to
        ' supPermiteExclusao; a grid holding only new rows leaves it disabled. The cursor is left
        ' on that row or at EOF.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        Do Until glfGrid.Dados.EOF

            If glfGrid.Dados.Fields("PKID").AsInteger > 0 Then
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form)
                Exit Do
            End If

            glfGrid.Dados.MoveNext()

        Loop

    End Sub

    'Procedimentos disparados quando o botão excluir é acionado.
    Public Sub sbbButtonBar_Exclui()

        Try

            ' Permission is checked first, then a confirmation worded after the selection mode.
            ' Because cdFiltro is tested first, a filter code above 0 asks about 'Aba Filtro'
            ' whatever inOpcaoFiltragem holds. Without a saved selection, a plain confirmation is
            ' asked.
            If supPermiteExclusao(Form, False, True) = False Then
                Exit Sub
            End If

            If LocSalvouSeleciona = True Then

                If dadosSelecaoFuncionario.cdFiltro > 0 Then
                    If supFMsgBox("Selecionado 'Aba Filtro', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                    If supFMsgBox("Selecionado 'Todos', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                    If supFMsgBox("Selecionado 'Matrícula', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                    If supFMsgBox("Selecionado 'Lotação', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "E" Then
                    If supFMsgBox("Selecionado 'Entidade Externa', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "I" Then
                    If supFMsgBox("Selecionado 'Indicador Funcional', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                End If

            Else
                If supFMsgBox("Confirma a Exclusão?", vbYesNo + vbInformation, 0) = vbNo Then
                    Exit Sub
                End If
            End If

            Try
                ' The delete runs in its own transaction. A False return or any exception rolls it
                ' back, and the exception is rethrown to the outer handler, which passes it to
                ' supTrataErro.
                supBeginTrans()

                glbSQL = " DELETE FROM TCSP_MENSAGEMARQUIVO "
                'Montando o sql de acordo com a situação ...

                If LocSqlSeleciona <> "" Then
                    glbSQL &= " WHERE " & LocSqlSeleciona
                Else
                    glbSQL &= " WHERE CD_MATRICULA = " & glbCdMatricula
                    glbSQL &= " AND SQ_CONTRATO = " & glbSqContrato
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' After a delete the form is cleared, and saving stays disabled until a new employee
            ' or selection is loaded.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Call supLimpaForm(Form)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Procedimentos disparados quando o botão gravar é acionado.
    Public Sub sbbButtonBar_Grava()

        Dim nRet As Integer

        Try

            ' Every grid row is checked before anything is written. A blank message, or a row with
            ' no flag counted by ContadorArquivosMarcados, stops the save and puts the cursor back
            ' in the grid.
            If supPermiteGravacao(Form, False, True) = False Then
                Exit Sub
            End If

            glfGrid.Dados.MoveFirst()

            Do Until glfGrid.Dados.EOF

                If Trim(glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString) = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgMensagens)
                    Exit Sub
                End If

                'Verificando se existe pelo menos um arquivo selecionado
                If ContadorArquivosMarcados(glfGrid.Dados.Index) = 0 Then
                    supSMsgBox("Necessário informar pelo menos um arquivo.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgMensagens)
                    Exit Sub
                End If

                glfGrid.Dados.MoveNext()

            Loop

            '*****
            ''' Verificação de Filtro selecionado com Funcionário em branco
            '*****
            If LocSalvouSeleciona = True Then

                ' Same confirmation chain as in sbbButtonBar_Exclui; answering No abandons the
                ' save before any database change.
                If dadosSelecaoFuncionario.cdFiltro > 0 Then
                    If supFMsgBox("Selecionado 'Aba Filtro', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                    If supFMsgBox("Selecionado 'Todos', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                    If supFMsgBox("Selecionado 'Matrícula', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                    If supFMsgBox("Selecionado 'Lotação', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "E" Then
                    If supFMsgBox("Selecionado 'Entidade Externa', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "I" Then
                    If supFMsgBox("Selecionado 'Indicador Funcional', Confirma?", vbYesNo + vbInformation, 0) = vbNo Then
                        Exit Sub
                    End If
                End If

            End If

            Dim cdMatricula As Integer
            Dim sqContrato As Short
            ' The pair used for unfiltered inserts comes from the screen fields, with '-' removed
            ' from the matrícula. When either field is empty, as after a group selection clears
            ' them, 0/0 is used.
            If txtCdMatricula.Text <> "" And mskSqContrato.Text <> "" Then
                cdMatricula = CInt(Replace(txtCdMatricula.Text, "-", ""))
                sqContrato = mskSqContrato.Text
            Else
                cdMatricula = 0
                sqContrato = 0
            End If

            '*****
            ''' Declaração de variaveis 
            '*****
            Dim locFilTabWorkFuncionario As Object = ""
            Dim NmTabWorkFuncionario As Object = ""

            ' The employee source is rebuilt the same way as in cmdSeleciona_Click, because that
            ' method dropped its work table. The table created here is dropped after the
            ' transaction.
            If LocSalvouSeleciona Then
                'Montando o SQL ...
                '*****
                ''' Seleção baseada na aba "SELEÇÃO" para gravação dos dados 
                '*****
                NmTabWorkFuncionario = "Funcionario"

                If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or
                   dadosSelecaoFuncionario.inCedencia Or
                   dadosSelecaoFuncionario.inFuncao Then
                    NmTabWorkFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                    Call subTabWorkFuncionarioCriacao(NmTabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
                End If

                locFilTabWorkFuncionario = funSQLSelecao(NmTabWorkFuncionario, dadosSelecaoFuncionario)

                If NmTabWorkFuncionario <> "Funcionario" Then
                    locFilTabWorkFuncionario = subTabWorkFuncionarioSubstituicao(NmTabWorkFuncionario, locFilTabWorkFuncionario)
                End If
            End If

            ' Everything from the queued deletions to the last insert runs in one transaction.
            ' When a statement fails, the code rolls back and uses Exit Try, which skips the
            ' commit but still reaches the cleanup and form reset below.
            If glfGrid.Dados.Count > 0 Then
                glfGrid.Dados.MoveFirst()

                Try
                    supBeginTrans()

                    '*****
                    ''' Deleção das mensagens removidas 
                    '*****
                    If LocWhereDeleteMsg <> "" Then
                        ' Rows removed by RowDelete or by collapsing the grid are deleted first,
                        ' by PKID.
                        glbSQL = " DELETE FROM TCSP_MENSAGEMARQUIVO "
                        glbSQL &= " WHERE PKID IN(" & LocWhereDeleteMsg & ") "

                        nRet = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                        If nRet <> 0 Then
                            supRollback()
                            Exit Try
                        End If
                    End If

                    Do Until glfGrid.Dados.EOF
                        '*****
                        ''' Gravaçao dos dados 
                        '*****
                        If glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString <> "" Then
                            ' The blank-message check at the top has already run for every row. A
                            ' stored row (PKID above 0) is updated in place with its flags and
                            ' message.
                            If glfGrid.Dados.FieldByName("PKID").AsInteger > 0 Then
                                glbSQL = " UPDATE TCSP_MENSAGEMARQUIVO SET "
                                glbSQL &= " IN_APOSENTADORIA = '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString) = "TRUE", "S", "N") & "'"
                                glbSQL &= " , IN_PENSAO = '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_PENSAO").AsString) = "TRUE", "S", "N") & "'"
                                glbSQL &= " , IN_COMPLT_APOSENTADORIA = '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString) = "TRUE", "S", "N") & "'"
                                glbSQL &= " , IN_TEMPO_DETERMINADO = '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString) = "TRUE", "S", "N") & "'"
                                glbSQL &= " , IN_CONCURSO_PUBLICO = '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString) = "TRUE", "S", "N") & "'"
                                glbSQL &= " , IN_BAIXA_TEMPO_DETERMINADO = '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString) = "TRUE", "S", "N") & "'"
                                glbSQL &= " , IN_BAIXA_CONCURSO_PUBLICO = '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString) = "TRUE", "S", "N") & "'"
                                ' The message is written between double quotes after passing
                                ' through supDuplicaAspas; the flags use single quotes.
                                glbSQL &= " , DS_MENSAGEM = """ & supDuplicaAspas(glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString) & """"
                                glbSQL &= " WHERE PKID = " & glfGrid.Dados.FieldByName("PKID").Value

                                nRet = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                                If nRet <> 0 Then
                                    supRollback()
                                    Exit Try
                                End If
                            Else
                                '*****
                                ''' Gravação dos dados quando vindos da seleção 
                                '*****
                                If LocSalvouSeleciona And (dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Or dadosSelecaoFuncionario.cdFiltro > 0) Then

                                    ' A new row under a filtered selection is fanned out into one
                                    ' INSERT per matching employee, each with this row's flags and
                                    ' message. The employee query is reopened for each new grid
                                    ' row, so 2 new rows and 40 matches give 80 inserts.
                                    glbSQL = " SELECT CDMATRICULA, SQCONTRATO FROM " & NmTabWorkFuncionario
                                    glbSQL &= " WHERE CDMATRICULA > 0 "
                                    glbSQL &= locFilTabWorkFuncionario

                                    nRet = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
                                    If Not nRet = 0 Then Exit Sub

                                    Do Until glbSnapShot.EOF
                                        glbSQL = "INSERT INTO TCSP_MENSAGEMARQUIVO ("
                                        glbSQL &= "CD_MATRICULA, "
                                        glbSQL &= "SQ_CONTRATO, "
                                        glbSQL &= "IN_APOSENTADORIA, "
                                        glbSQL &= "IN_PENSAO, "
                                        glbSQL &= "IN_COMPLT_APOSENTADORIA, "
                                        glbSQL &= "IN_TEMPO_DETERMINADO, "
                                        glbSQL &= "IN_CONCURSO_PUBLICO, "
                                        glbSQL &= "IN_BAIXA_TEMPO_DETERMINADO, "
                                        glbSQL &= "IN_BAIXA_CONCURSO_PUBLICO, "
                                        glbSQL &= "DS_MENSAGEM) "
                                        glbSQL &= "VALUES ("
                                        glbSQL &= glbSnapShot!cdMatricula.Value
                                        glbSQL &= ", " & glbSnapShot!Sqcontrato.Value
                                        glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString) = "TRUE", "S", "N") & "'"
                                        glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_PENSAO").AsString) = "TRUE", "S", "N") & "'"
                                        glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString) = "TRUE", "S", "N") & "'"
                                        glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString) = "TRUE", "S", "N") & "'"
                                        glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString) = "TRUE", "S", "N") & "'"
                                        glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString) = "TRUE", "S", "N") & "'"
                                        glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString) = "TRUE", "S", "N") & "'"
                                        glbSQL &= ",""" & supDuplicaAspas(glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString) & """) "

                                        nRet = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                                        If nRet <> 0 Then
                                            supRollback()
                                            Exit Try
                                        End If

                                        glbSnapShot.MoveNext()
                                    Loop
                                    ' glbSnapShot is closed after each fan-out, so the next new
                                    ' grid row can reopen it.
                                    glbSnapShot.Close()
                                Else
                                    glbSQL = "INSERT INTO TCSP_MENSAGEMARQUIVO ("
                                    glbSQL &= "CD_MATRICULA, "
                                    glbSQL &= "SQ_CONTRATO, "
                                    glbSQL &= "IN_APOSENTADORIA, "
                                    glbSQL &= "IN_PENSAO, "
                                    glbSQL &= "IN_COMPLT_APOSENTADORIA, "
                                    glbSQL &= "IN_TEMPO_DETERMINADO, "
                                    glbSQL &= "IN_CONCURSO_PUBLICO, "
                                    glbSQL &= "IN_BAIXA_TEMPO_DETERMINADO, "
                                    glbSQL &= "IN_BAIXA_CONCURSO_PUBLICO, "
                                    glbSQL &= "DS_MENSAGEM) "
                                    glbSQL &= "VALUES ("
                                    glbSQL &= cdMatricula
                                    glbSQL &= ", " & sqContrato
                                    glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString) = "TRUE", "S", "N") & "'"
                                    glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_PENSAO").AsString) = "TRUE", "S", "N") & "'"
                                    glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString) = "TRUE", "S", "N") & "'"
                                    glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString) = "TRUE", "S", "N") & "'"
                                    glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString) = "TRUE", "S", "N") & "'"
                                    glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString) = "TRUE", "S", "N") & "'"
                                    glbSQL &= ", '" & IIf(UCase(glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString) = "TRUE", "S", "N") & "'"
                                    glbSQL &= ",""" & supDuplicaAspas(glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString) & """) "

                                    nRet = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                                    If nRet <> 0 Then
                                        supRollback()
                                        Exit Try
                                    End If
                                End If
                            End If
                        End If

                        ' Moves to the next grid row whichever branch ran.
                        glfGrid.Dados.MoveNext()
                    Loop

                    supCommitTrans()
                Catch ex As Exception
                    supRollback()
                    Throw
                End Try
            End If

            ' The work table built above is dropped after the transaction, whether it committed or
            ' rolled back, unless an exception was rethrown.
            If LocSalvouSeleciona Then
                If NmTabWorkFuncionario <> "Funcionario" Then
                    Call subTabWorkFuncionarioDelecao(NmTabWorkFuncionario)
                End If
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Call supLimpaForm(Form)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Botão responsável para retornar o formulário ao seu estado inicial.
    Public Sub sbbButtonBar_Limpa()

        Try

            ' Returns the screen to its starting state. The fields and lookup button are enabled,
            ' Seleciona is allowed again, both selection flags and the OR-list are cleared, and
            ' the shared employee globals are zeroed; glbCdMatricula becomes empty rather than
            ' "0".
            Call supLimpaObjetosForm(Form)

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

            dadosSelecaoFuncionario.inSalvouFormulario = False
            LocSalvouSeleciona = False

            glbCdMatricula = ""
            glbSqContrato = 0
            glbCdPessoa = 0
            glbCdAtivo = 0

            LocSqlSeleciona = ""

            ' All grid rows are removed, and editing stays off until PopularGrid loads data again.
            glfGrid.Dados.DeleteAll()
            glfGrid.Atualiza()
            glfGrid.Editavel = False

            supVoltaCampo(txtNmFuncionario)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Tratamento dos botões de ação que não utilizam estruturas padrões.
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Only the "Seleciona" button is routed here; other event names do nothing.
            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Habiltando/Desabilitando a possibilidade de seleção ao
    'se clicar sobre o check box.
    Public Sub trgMensagens_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)

        ' locOpcao asks for the grid to be collapsed to the clicked row. locDesmarcaMarcados
        ' records that the user has already confirmed, so the question is not asked twice.
        ' locMarcouLinha becomes True when the click leaves the row with all seven flags set.
        Dim locOpcao As Boolean
        Dim locFuncionario As Integer
        Dim locDado As typQualquer
        Dim locMarcouLinha As Boolean = False
        Dim locDesmarcaMarcados As Boolean = False

        Try

            locOpcao = False

            If col = 1 And glfGrid.Dados.Count > 1 Then
                If supFMsgBox("Serão excluídas as linhas já informadas, confirma alteração?", vbYesNo + vbInformation, 0) = vbYes Then
                    locOpcao = True
                    locDesmarcaMarcados = True
                Else
                    Cancel = True
                    Exit Sub
                End If
            End If

            Select Case col
                Case 1
                    ' Case 1 is IN_TODOS. If it was ticked, it and all seven flags are cleared in
                    ' every row, since row 0 matches none. If not, it is ticked on this row only,
                    ' the flags are cleared elsewhere, and then all seven are set here.
                    glfGrid.Dados.Index = Row
                    If UCase(glfGrid.Dados.FieldByName("IN_TODOS").AsString) = "TRUE" Then
                        locFuncionario = 0
                        Call DesmarcarColunas(Row, "IN_TODOS")
                    Else
                        locFuncionario = Row
                        Call DesmarcarColunas(locFuncionario, "IN_TODOS")
                        locMarcouLinha = True
                    End If

                    Call DesmarcarColunas(locFuncionario, "IN_APOSENTADORIA")
                    Call DesmarcarColunas(locFuncionario, "IN_PENSAO")
                    Call DesmarcarColunas(locFuncionario, "IN_COMPLT_APOSENTADORIA")
                    Call DesmarcarColunas(locFuncionario, "IN_TEMPO_DETERMINADO")
                    Call DesmarcarColunas(locFuncionario, "IN_CONCURSO_PUBLICO")
                    Call DesmarcarColunas(locFuncionario, "IN_BAIXA_TEMPO_DETERMINADO")
                    Call DesmarcarColunas(locFuncionario, "IN_BAIXA_CONCURSO_PUBLICO")

                    ' The seven DesmarcarColunas calls toggled each flag on this row, so the flags
                    ' are forced to True afterwards, whatever their earlier state.
                    If locFuncionario > 0 Then
                        glfGrid.Dados.Index = Row
                        glfGrid.Dados.FieldByName("IN_APOSENTADORIA").Value = "True"
                        glfGrid.Dados.FieldByName("IN_PENSAO").Value = "True"
                        glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").Value = "True"
                        glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").Value = "True"
                        glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").Value = "True"
                        glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").Value = "True"
                        glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").Value = "True"
                        glfGrid.Atualiza()
                    End If

                ' Cases 2 to 8 share one pattern. IN_TODOS is cleared everywhere,
                ' MarcarColunaTodos decides from the flags not yet toggled whether this click
                ' completes or breaks the full set, and then the clicked flag is toggled on this
                ' row and cleared in every other row.
                Case 2
                    DesmarcarColunas(0, "IN_TODOS")
                    MarcarColunaTodos(Row, col, locMarcouLinha)
                    DesmarcarColunas(Row, "IN_APOSENTADORIA")

                Case 3
                    DesmarcarColunas(0, "IN_TODOS")
                    MarcarColunaTodos(Row, col, locMarcouLinha)
                    Call DesmarcarColunas(Row, "IN_PENSAO")

                Case 4
                    DesmarcarColunas(0, "IN_TODOS")
                    MarcarColunaTodos(Row, col, locMarcouLinha)
                    Call DesmarcarColunas(Row, "IN_COMPLT_APOSENTADORIA")

                Case 5
                    DesmarcarColunas(0, "IN_TODOS")
                    MarcarColunaTodos(Row, col, locMarcouLinha)
                    Call DesmarcarColunas(Row, "IN_TEMPO_DETERMINADO")

                Case 6
                    DesmarcarColunas(0, "IN_TODOS")
                    MarcarColunaTodos(Row, col, locMarcouLinha)
                    Call DesmarcarColunas(Row, "IN_CONCURSO_PUBLICO")

                Case 7
                    DesmarcarColunas(0, "IN_TODOS")
                    MarcarColunaTodos(Row, col, locMarcouLinha)
                    Call DesmarcarColunas(Row, "IN_BAIXA_TEMPO_DETERMINADO")

                Case 8
                    DesmarcarColunas(0, "IN_TODOS")
                    MarcarColunaTodos(Row, col, locMarcouLinha)
                    Call DesmarcarColunas(Row, "IN_BAIXA_CONCURSO_PUBLICO")

            End Select

            ' A click that completed all seven flags on one row while other rows exist means that
            ' row covers every file, so the other rows must go. On No, the clicked flag is toggled
            ' back and the handler ends.
            If locMarcouLinha And glfGrid.Dados.Count > 1 Then
                If locDesmarcaMarcados = False Then
                    If supFMsgBox("Serão excluídas as linhas já informadas, confirma alteração?", vbYesNo + vbInformation, 0) = vbYes Then
                        locOpcao = True
                        locDesmarcaMarcados = True
                    Else
                        Select Case col
                            Case 2
                                DesmarcarColunas(Row, "IN_APOSENTADORIA")
                            Case 3
                                Call DesmarcarColunas(Row, "IN_PENSAO")
                            Case 4
                                Call DesmarcarColunas(Row, "IN_COMPLT_APOSENTADORIA")
                            Case 5
                                Call DesmarcarColunas(Row, "IN_TEMPO_DETERMINADO")
                            Case 6
                                Call DesmarcarColunas(Row, "IN_CONCURSO_PUBLICO")
                            Case 7
                                Call DesmarcarColunas(Row, "IN_BAIXA_TEMPO_DETERMINADO")
                            Case 8
                                Call DesmarcarColunas(Row, "IN_BAIXA_CONCURSO_PUBLICO")
                        End Select
                        locOpcao = False
                        glfGrid.Atualiza()
                        Exit Sub
                    End If
                End If

                ' The grid is collapsed. The clicked row's values are copied into locDado, and the
                ' PKIDs of every other stored row are added to LocWhereDeleteMsg for Grava. Dados
                ' is then emptied and one row is rebuilt with IN_TODOS ticked. For example, rows
                ' with PKID 4 and 9 plus a clicked new row leave one row, with LocWhereDeleteMsg
                ' set to "4, 9".
                If locOpcao = True Then

                    glfGrid.Dados.MoveFirst()

                    Do Until glfGrid.Dados.EOF

                        If glfGrid.Dados.Index = Row Then
                            locDado.campo1 = glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString
                            locDado.campo2 = glfGrid.Dados.FieldByName("IN_PENSAO").AsString
                            locDado.campo3 = glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString
                            locDado.campo4 = glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString
                            locDado.campo5 = glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString
                            locDado.campo6 = glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString
                            locDado.campo7 = glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString
                            locDado.campo8 = glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString
                            locDado.campo9 = glfGrid.Dados.FieldByName("PKID").AsString
                            locDado.campo10 = glfGrid.Dados.FieldByName("EXCLUIR_LINHA").AsString
                        Else
                            If glfGrid.Dados.FieldByName("PKID").AsInteger > 0 Then
                                If LocWhereDeleteMsg <> "" Then
                                    LocWhereDeleteMsg &= ", "
                                End If
                                LocWhereDeleteMsg &= glfGrid.Dados.FieldByName("PKID").AsInteger
                            End If
                        End If

                        glfGrid.Dados.MoveNext()
                    Loop

                    glfGrid.Dados.DeleteAll()
                    glfGrid.Dados.Insert()

                    glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
                    ' Flag text is normalised back to exactly "True" or "False".
                    glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString = IIf(UCase(locDado.campo1) = "TRUE", "True", "False")
                    glfGrid.Dados.FieldByName("IN_PENSAO").AsString = IIf(UCase(locDado.campo2) = "TRUE", "True", "False")
                    glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString = IIf(UCase(locDado.campo3) = "TRUE", "True", "False")
                    glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString = IIf(UCase(locDado.campo4) = "TRUE", "True", "False")
                    glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString = IIf(UCase(locDado.campo5) = "TRUE", "True", "False")
                    glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString = IIf(UCase(locDado.campo6) = "TRUE", "True", "False")
                    glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString = IIf(UCase(locDado.campo7) = "TRUE", "True", "False")
                    glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString = locDado.campo8
                    glfGrid.Dados.FieldByName("PKID").AsString = locDado.campo9
                    glfGrid.Dados.FieldByName("EXCLUIR_LINHA").AsString = locDado.campo10
                End If
            End If

            glfGrid.Atualiza()
            supVoltaCampo(trgMensagens)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Evento executado quando uma linha do grid é deletada.
    Public Sub trgMensagens_RowDelete(ByVal Row As Integer)

        Try
            ' Positions on the removed row to read its PKID. Only stored rows are queued for
            ' deletion; a new row simply disappears from the grid.
            glfGrid.Dados.Index = Row

            If glfGrid.Dados.FieldByName("PKID").AsInteger > 0 Then
                If LocWhereDeleteMsg <> "" Then
                    LocWhereDeleteMsg &= ", "
                End If
                LocWhereDeleteMsg &= glfGrid.Dados.FieldByName("PKID").AsInteger
            End If
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Disparado quando o usuário visualiza uma coluna
    'com o botão de consulta habilitado.
    Public Sub trgMensagens_Fetch(ByRef Row As Integer,
                               ByRef col As Short,
                               ByRef Value As String) Handles trgMensagens.Fetch

        Try
            Select Case col
                Case 9
                    If glfGrid.Dados.FieldByName("PKID").AsInteger > 0 Then

                    End If

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Evento disparado quando o cursor é posicionado no grid.
    Public Sub trgMensagens_Enter()

        Try

            ' Refreshes IN_TODOS when the grid gets focus by ticking every row that has all seven
            ' flags; rows with fewer flags keep their value. ContadorArquivosMarcados sets Index
            ' to the row passed, here the current one, so the loop's cursor is not moved.
            glfGrid.Dados.MoveFirst()

            Do Until glfGrid.Dados.EOF
                If ContadorArquivosMarcados(glfGrid.Dados.Index) = 7 Then
                    glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
                End If
                glfGrid.Dados.MoveNext()
            Loop

            glfGrid.Atualiza()

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Evento disparado ao se 'entrar' em uma nova linha do grid.
    Public Sub trgMensagens_RowInsert(ByVal Row As Integer)

        Dim locQtd As Short = 0
        Dim locCont As Short = 0

        Try

            ' Only a row beyond the existing ones, with Row greater than Count, gets past this
            ' point; otherwise focus returns to the grid.
            If Row = glfGrid.Dados.Count Or Row < glfGrid.Dados.Count Then
                supVoltaCampo(trgMensagens)
                Exit Sub
            End If

            ' A new row is added only when every existing row has a message and at least one flag,
            ' and the flags across all rows total less than 7. Rows with 3 and 4 flags give 7, so
            ' no row is added; rows with 3 and 2 give 5, so one is.
            glfGrid.Dados.MoveFirst()

            Do Until glfGrid.Dados.EOF

                If Trim(glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString) = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgMensagens)
                    Exit Sub
                End If

                'Verificando se existe pelo menos um arquivo selecionado
                locCont = ContadorArquivosMarcados(glfGrid.Dados.Index)
                If locCont = 0 Then
                    supSMsgBox("Necessário informar pelo menos um arquivo.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgMensagens)
                    Exit Sub
                End If

                locQtd = locQtd + locCont

                glfGrid.Dados.MoveNext()

            Loop

            If locQtd < 7 Then
                glfGrid.Dados.Insert()
                glfGrid.Atualiza()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Evento disparado quando uma coluna é abandonada.
    Public Sub trgMensagens_Leave()

        Try
            ' supValidaCampo gates the check. After it passes, every row must have a non-blank
            ' message, and the check stops at the first blank one.
            If supValidaCampo(trgMensagens) = False Then
                Exit Sub
            End If

            glfGrid.Dados.MoveFirst()

            Do Until glfGrid.Dados.EOF

                If Trim(glfGrid.Dados.FieldByName("DS_MENSAGEM").AsString) = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgMensagens)
                    Exit Sub
                End If

                glfGrid.Dados.MoveNext()

            Loop

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Validando as células do grid.
    Public Sub trgMensagens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMensagens.CellValidate

        Try

            ' Column 9 is DS_MENSAGEM. Typing a non-empty message turns saving on if it was off,
            ' subject to supPermiteGravacao. A blank or all-space value is refused by setting
            ' Cancel.
            Select Case col
                Case 9
                    If Value <> "" AndAlso sbbButtonBar.Buttons.Item("Grava").Enabled = False Then
                        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    End If

                    If Trim(Value) = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                        Cancel = True
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'Função resposonável para desmarcar as colunas.
    Private Sub DesmarcarColunas(parLinha As Integer, parColuna As String)

        ' Walks every row. The row whose Index equals parLinha has the column toggled between
        ' "True" and "False", and every other row gets "False". With indices starting at 1,
        ' passing 0 clears the column everywhere. The cursor ends at EOF.
        glfGrid.Dados.MoveFirst()

        Do Until glfGrid.Dados.EOF

            If glfGrid.Dados.Index = parLinha Then
                glfGrid.Dados.FieldByName(parColuna).Value = IIf(UCase(glfGrid.Dados.FieldByName(parColuna).AsString) = "TRUE", "False", "True")
            Else
                glfGrid.Dados.FieldByName(parColuna).Value = "False"
            End If

            glfGrid.Dados.MoveNext()

        Loop

    End Sub

    'Função que identifica quem é a coluna que deve ser marcada na coluna "Todos"
    Private Sub MarcarColunaTodos(parLinha As Integer, parColuna As Short, ByRef parTodos As Boolean)

        Dim locCont As Short = 0

        ' Counts the seven flags on parLinha before the click's toggle is applied. A count of 7
        ' means the click breaks the full set, so IN_TODOS and parTodos become False. A count of
        ' 6, with the clicked column (parColuna 2 to 8) being the unset one, means the click
        ' completes the set, so both become True. E.g. six flags with IN_PENSAO unset and
        ' parColuna 3 ticks IN_TODOS. Other counts change nothing.
        glfGrid.Dados.Index = parLinha

        If UCase(glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_PENSAO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If locCont = 7 Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "False"
            parTodos = False
            Exit Sub
        ElseIf locCont = 6 And parColuna = 2 And (UCase(glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString) <> "TRUE") Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
            parTodos = True
            Exit Sub
        ElseIf locCont = 6 And parColuna = 3 And (UCase(glfGrid.Dados.FieldByName("IN_PENSAO").AsString) <> "TRUE") Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
            parTodos = True
            Exit Sub
        ElseIf locCont = 6 And parColuna = 4 And (UCase(glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString) <> "TRUE") Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
            parTodos = True
            Exit Sub
        ElseIf locCont = 6 And parColuna = 5 And (UCase(glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString) <> "TRUE") Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
            parTodos = True
            Exit Sub
        ElseIf locCont = 6 And parColuna = 6 And (UCase(glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString) <> "TRUE") Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
            parTodos = True
            Exit Sub
        ElseIf locCont = 6 And parColuna = 7 And (UCase(glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString) <> "TRUE") Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
            parTodos = True
            Exit Sub
        ElseIf locCont = 6 And parColuna = 8 And (UCase(glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString) <> "TRUE") Then
            glfGrid.Dados.FieldByName("IN_TODOS").AsString = "True"
            parTodos = True
        End If

    End Sub

    'Função que retorna a quantidade de arquivos marcados.
    Private Function ContadorArquivosMarcados(parLinha As Integer) As Short

        ' Counts how many of the seven flags read "TRUE", case-insensitively, on parLinha, giving
        ' 0 to 7. As a side effect Dados.Index moves to parLinha, so callers that iterate the grid
        ' pass the current index.
        Dim locCont As Short = 0

        glfGrid.Dados.Index = parLinha

        If UCase(glfGrid.Dados.FieldByName("IN_APOSENTADORIA").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_PENSAO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_COMPLT_APOSENTADORIA").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_TEMPO_DETERMINADO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_CONCURSO_PUBLICO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_BAIXA_TEMPO_DETERMINADO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        If UCase(glfGrid.Dados.FieldByName("IN_BAIXA_CONCURSO_PUBLICO").AsString) = "TRUE" Then
            locCont = locCont + 1
        End If

        Return locCont

    End Function

    'Funçao executada quando uma seleção foi feita.
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try

            ' Runs once SelecaoFuncionario has finished loading an employee; PopularGrid reads
            ' glbCdMatricula and glbSqContrato for its query. Saving is then enabled per
            ' permission, Exclui only if a stored row exists, and Seleciona is turned off while an
            ' employee is loaded.
            Call PopularGrid()
            Call HabilitaDesabilitaCampos(False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Call HabilitarBotaoExcluir()
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
            supVoltaCampo(trgMensagens)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' Passes the form to the SUControlador base constructor.
        MyBase.New(parForm)
    End Sub

End Class
