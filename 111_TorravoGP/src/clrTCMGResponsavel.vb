' Maintains, for each person, the validity periods (start and end dates) during which that person
' is registered as responsible in TCMG_RESPONSAVEL. It works through a form with a name field,
' navigation buttons, a lookup and an editable grid. A person is chosen by navigating a
' name-ordered snapshot, by lookup or by typing a name; InicializaCampos then loads the person's
' data and periods into the grid and records in a side container which stored IDs may be deleted.
' Cell edits are checked against the other grid rows, against other people's periods in the table
' and against competences already reported. Saving deletes the deletable records, re-inserts every
' row without a TCMG_BAIXA_LOGICA link and only updates the end date of linked rows, all in one
' transaction.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.ComponentModel
''' <summary>
''' Event handlers are public subs named after their controls; the controls themselves are the
''' WithEvents fields at the end of the class, and the form is handed to the base controller in the
''' constructor.
''' </summary>
Public Class clrTCMGResponsavel
    Inherits SULibrary.SUControlador
    '-------------------------------------------------------------------------------------
    '   Objetivo   : Programa responsável do Sicom (TCMG :: LAYOUT 4.0)
    '-------------------------------------------------------------------------------------

    Private glfCdPessoa As Double
    Private glfNmFuncionario As String = "" 'Variável criada para armazenar o nome do funcionário, com a finalidade de tratar o problema do "btnConsultaEspecifica_Click()".
    ''' <summary>
    ''' Navigation snapshot built by NavegaMonta and moved by NavegaPosiciona; the navigation
    ''' buttons read cdPessoa from its current record.
    ''' </summary>
    Private snpNavega As DAORecordset
    '-------------------------------------------------------------------------------------
    '   Declara Variáveis Globais
    '-------------------------------------------------------------------------------------
    Private glfValidaExclusao As SULibrary.clsContainer
    ''' <summary>
    ''' Wraps trgVigencia and holds the grid rows in Dados; glfGrid_CellValidate is written for its
    ''' cell validation events.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData
    '-------------------------------------------------------------------------------------
    '   Verifica empresa agrupada quando à responsável (29/03/2019)
    '-------------------------------------------------------------------------------------
    Private Function EmpresaAgrupada() As Boolean
        Dim snp As DAORecordset

        ' Lists every company except the logged one; if this query fails, the function reports
        ' "not grouped" and no other database has been opened.
        If Not supCreateRecordset("SELECT " & vbNewLine & _
                                "cdEmpresa" & vbNewLine & _
                                ",nmEmpresa " & vbNewLine & _
                            "FROM gpview_esocial_empresa " & vbNewLine & _
                            "WHERE cdempresa <> " & Format(glbCdEmpresa), _
                            0, glbDataBase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, snp) Then
            EmpresaAgrupada = False
            GoTo Final
        End If
        Try
            Do While Not snp.EOF

                '--------------------------------------------------------------------------
                '   Conecta base de dados da empresa selecionada
                '--------------------------------------------------------------------------
                AbreDatabaseEmpresa(snp!cdEmpresa)

                '--------------------------------------------------------------------------
                '   Verifica se Empresa Atual foi informada como agrupadora de pessoas
                '   e periodos quanto à responsável.
                '--------------------------------------------------------------------------
                If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                        "FROM TCMG_EMPRESAS_AGRUPADAS " & vbNewLine & _
                                        "WHERE CD_EMPRESA = " & Format(glbCdEmpresa), _
                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
                    ' Restores the logged company's database before leaving on a failed query,
                    ' because the loop may have switched to another company.
                    AbreDatabaseEmpresa(glbCdEmpresa)
                    EmpresaAgrupada = False
                    GoTo Final
                End If
                Try
                    If Not snpWork.EOF Then
                        supSMsgBox("Empresa atual já está agrupada na Empresa " & snp!cdEmpresa & ".", vbExclamation)
                        ' Ctrl+F4 is sent without waiting, so the form closes after the message
                        ' and after Form_Load has returned.
                        SendKeys("^{F4}", False)

                        '--------------------------------------------------------------------------
                        '   Define função como verdadeira para sair da execução do formulário.
                        '--------------------------------------------------------------------------
                        EmpresaAgrupada = True
                        ' Leaving through Final still runs both Finally blocks, so snpWork and snp
                        ' are closed on this path as well.
                        GoTo Final
                    End If
                Finally
                    '--------------------------------------------------------------------------
                    '   Fecha snpWork
                    '--------------------------------------------------------------------------
                    snpWork.Close()
                End Try
                snp.MoveNext()
            Loop
        Finally
            snp.Close()
        End Try

        '--------------------------------------------------------------------------
        '   Retorna base de dados da Empresa logada.
        '--------------------------------------------------------------------------
        AbreDatabaseEmpresa(glbCdEmpresa)
        ' Reached only when no company in the list groups the logged one.
        EmpresaAgrupada = False
Final:
    End Function
    ''' <summary>
    ''' Returns the earliest competence date reported in TCMG_BAIXA_LOGICA for any responsible
    ''' record of the current person. The subquery takes the minimum date per row, and TOP 1 with
    ''' ascending order keeps the smallest of all. It returns an empty string when the query fails
    ''' or the person has no linked records; glfGrid_CellValidate uses the result as the lower limit
    ''' for a new end date.
    ''' </summary>
    Private Function funNaoAltera() As String
        Dim snp As DAORecordset

        If Not supCreateRecordset("SELECT TOP 1 (" & vbNewLine & _
                                            "		SELECT Min(TC.DT_COMPETENCIA)" & vbNewLine & _
                                            "		FROM TCMG_COMPETENCIA TC" & vbNewLine & _
                                            "		WHERE TC.ID = TBL.ID_COMPETENCIA) AS dt_competencia" & vbNewLine & _
                            "FROM TCMG_BAIXA_LOGICA TBL" & vbNewLine & _
                            "INNER JOIN TCMG_RESPONSAVEL R" & vbNewLine & _
                            "	ON R.ID_PESSOA_RESPONSAVEL = " & Format(glfCdPessoa) & vbNewLine & _
                            "WHERE TBL.ID_RESPONSAVEL = R.ID" & vbNewLine & _
                            "ORDER BY dt_competencia ASC", _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) Then
            funNaoAltera = ""
            GoTo Final
        End If
        funNaoAltera = ""
        Try
            With snp
                If Not .EOF Then
                    ' Option Strict Off lets the date field convert implicitly to the String
                    ' return value.
                    funNaoAltera = !DT_COMPETENCIA
                End If
            End With
        Finally
            snp.Close()
        End Try
Final:
    End Function
    '-------------------------------------------------------------------------------------
    '   Inicializa propriedades dos objetos da Grade (22/02/2009)
    '-------------------------------------------------------------------------------------
    Private Sub InicializaGrade()
        '---------------------------------------------------------------------------------
        '   Inicializa objeto de tratamento da grade
        '---------------------------------------------------------------------------------
        glfGrid = New SULibrary.clsGridData
        With glfGrid
            .Grid = trgVigencia

            '---------------------------------------------------------------------------------
            '   Não permite exluir linha na grade
            '---------------------------------------------------------------------------------
            .PermiteExcluirRegistros = False

            '---------------------------------------------------------------------------------
            '   Permite inserir registros na grade
            '---------------------------------------------------------------------------------
            .PermiteInserirRegistros = True

            '---------------------------------------------------------------------------------
            '   Não exclui linha vazia ao sair
            '---------------------------------------------------------------------------------
            .ExcluirLinhaVaziaAoSair = False

            '---------------------------------------------------------------------------------
            '   Permite editar a grade
            '---------------------------------------------------------------------------------
            .Editavel = True

        End With

        '---------------------------------------------------------------------------------
        '   Inicializa objeto que armazena chaves para validação de exclusão
        '---------------------------------------------------------------------------------
        glfValidaExclusao = New SULibrary.clsContainer

        ' The exit mode is set through CObj only on desktop, so on other platforms the grid keeps
        ' its default exit behaviour.
        If supAmbienteDesktop() Then
            CObj(trgVigencia).ExitMode = SUControls.SUGridSelectionExitMode.smExitEditNext
        End If

        '   Abilita utilização do controle de eventos da grade
        '-----------------------------------------------------------------
        trgVigencia.Editable = True

        With glfGrid
            '---------------------------------------------------------------------------------
            '   Cria campos da tabela
            '---------------------------------------------------------------------------------
            .AdicionaColuna("VigenciaDe", SULibrary.enuGridColumnType.gdString, "Vigência De")
            With .ColunaPorNome("VigenciaDe")
                .Editavel = True
                .Obrigatorio = True
                .ExibirBotaoConsulta = False
                .Tamanho = 10
                .Largura = 50
                .Mascara = "DD/MM/YYYY"
                .AlinhamentoTitulo = SUControls.SUGridAlignment.adCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.adCenter
            End With
            .AdicionaColuna("VigenciaAte", SULibrary.enuGridColumnType.gdString, "Vigência Até")
            With .ColunaPorNome("VigenciaAte")
                .Editavel = True
                .Visivel = True
                .Obrigatorio = True
                .ExibirBotaoConsulta = False
                .Tamanho = 10
                .Largura = 12
                .Mascara = "DD/MM/YYYY"
                .AlinhamentoConteudo = SUControls.SUGridAlignment.adCenter
                .AlinhamentoTitulo = SUControls.SUGridAlignment.adCenter
            End With

            '---------------------------------------------------------------------------------
            '   ID do Registro
            '---------------------------------------------------------------------------------
            .AdicionaColuna("ID", SULibrary.enuGridColumnType.gdNumeric, "")
            With .ColunaPorNome("ID")
                .Editavel = False
                .Visivel = False
                .Obrigatorio = True
            End With
            ' Hidden flag, True when the record already has TCMG_BAIXA_LOGICA rows. Such rows
            ' cannot be deleted, and saving only updates their end date.
            .AdicionaColuna("IndicaBaixaLogica", SULibrary.enuGridColumnType.gdCheck, "")
            With .ColunaPorNome("IndicaBaixaLogica")
                .Editavel = False
                .Visivel = False
                .Obrigatorio = True
            End With
        End With
        '---------------------------------------------------------------------------------
        '   Cria container
        '---------------------------------------------------------------------------------
        glfValidaExclusao.AddField("ID_Deleta", SULibrary.enuContainerDataType.gdDecimal)
    End Sub
    ''' <summary>
    ''' Opens the generic table lookup over people who already have periods, listed newest start
    ''' first. The lookup is configured entirely through the glb* globals set below. A non-empty
    ''' glbItemSelect means a row was picked: its code becomes glfCdPessoa and the person controls
    ''' are locked until sbbButtonBar_Limpa.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            CmdBotaoConsultaEspecifica.Enabled = False
            supVoltaCampo(txtnmPessoa)
            '
            'Inicializar variáveis para consulta
            '
            glbNomeDatabase = ""
            ' The lookup connects through the company ODBC connection, because TCMG_RESPONSAVEL
            ' lives in the company database.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Responsável"
            glbNomeTabela = "TCMG_RESPONSAVEL"
            glbCampo = "@DT_INICIO_VIGENCIA DT_FINAL_VIGENCIA nmPessoa ID_PESSOA_RESPONSAVEL"
            glbNomeColunas = "[Vigência De] [Vigência Até] [Nome] [Código da Pessoa]"
            glbTamanhoColunas = "12 12 60 15"
            glbRetorno = "nmPessoa cdPessoa"
            glbSQL = "SELECT P.cdPessoa, P.nmPessoa, R.ID_PESSOA_RESPONSAVEL, R.DT_INICIO_VIGENCIA, R.DT_FINAL_VIGENCIA FROM PESSOA P"
            glbSQL &= " INNER JOIN TCMG_RESPONSAVEL R"
            glbSQL &= " ON P.CdPessoa = R.ID_PESSOA_RESPONSAVEL"
            glbSQL &= " ORDER BY R.DT_INICIO_VIGENCIA DESC"
            supConsultaTabela("", Nothing)
            '
            'verifica se foi efetuada consulta
            '
            If glbItemSelect <> "" Then
                ' supRetiraRetorno yields the name part of the return defined in glbRetorno, while
                ' glbItemSelect holds the code that is converted into glfCdPessoa.
                glfNmFuncionario = supRetiraRetorno()
                glfCdPessoa = glbItemSelect
                InicializaCampos()
                lblNome.Enabled = False
                txtnmPessoa.Enabled = False
                cmdPrimeiraPessoa.Enabled = False
                cmdPessoaAnterior.Enabled = False
                cmdProximaPessoa.Enabled = False
                cmdUltimaPessoa.Enabled = False
                CmdBotaoConsultaEspecifica.Enabled = False
            Else
                CmdBotaoConsultaEspecifica.Enabled = True
                supVoltaCampo(txtnmPessoa)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Each navigation button runs only when it is the active control, so focus events that fire
    ''' the handler from elsewhere are ignored. The button is disabled during the move to block
    ''' repeated clicks. After moving, the person under the snapshot cursor is loaded with
    ''' InicializaCampos.
    ''' </summary>
    Public Sub cmdPessoaAnterior_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdPessoaAnterior Then Exit Sub
            cmdPessoaAnterior.Enabled = False
            NavegaPosiciona("Anterior")
            glfCdPessoa = snpNavega!cdPessoa
            InicializaCampos()
            cmdPessoaAnterior.Enabled = True
            supVoltaCampo(txtnmPessoa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as cmdPessoaAnterior_Click, moving to the first record of the snapshot.
    ''' </summary>
    Public Sub cmdPrimeiraPessoa_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdPrimeiraPessoa Then Exit Sub
            cmdPrimeiraPessoa.Enabled = False
            NavegaPosiciona("Primeiro")
            glfCdPessoa = snpNavega!cdPessoa
            InicializaCampos()
            cmdPrimeiraPessoa.Enabled = True
            supVoltaCampo(txtnmPessoa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern, moving one record forward and staying on the last record at the end.
    ''' </summary>
    Public Sub cmdProximaPessoa_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdProximaPessoa Then Exit Sub
            cmdProximaPessoa.Enabled = False
            NavegaPosiciona("Proximo")
            glfCdPessoa = snpNavega!cdPessoa
            InicializaCampos()
            cmdProximaPessoa.Enabled = True
            supVoltaCampo(txtnmPessoa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern, moving to the last record of the snapshot.
    ''' </summary>
    Public Sub cmdUltimaPessoa_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdUltimaPessoa Then Exit Sub
            cmdUltimaPessoa.Enabled = False
            NavegaPosiciona("Ultimo")
            glfCdPessoa = snpNavega!cdPessoa
            InicializaCampos()
            cmdUltimaPessoa.Enabled = True
            supVoltaCampo(txtnmPessoa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The grouping check runs first so a grouped company never builds the grid. The database is
    ''' reopened here because EmpresaAgrupada returns True while another company's database may
    ''' still be open.
    ''' </summary>
    Public Sub Form_Load()
        Try

            '-------------------------------------------------------------------------------------
            '   Valida empresa agrupada quando à responsável (29/03/2019)
            '-------------------------------------------------------------------------------------
            If EmpresaAgrupada() Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Sub
            End If

            ajustaPropriedadesPadrao(Me.Form)
            ' The navigation snapshot is built before the grid, so the navigation buttons work as
            ' soon as the form is shown.
            NavegaMonta()

            '-------------------------------------------------------------------------------------
            '   Inicializa propriedades dos objetos da Grade
            '-------------------------------------------------------------------------------------
            InicializaGrade()

            '---------------------------------------------------------------------------------
            '   Indicação dos padrões da grade
            '---------------------------------------------------------------------------------
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds snpNavega ordered by name. With location restriction, the snapshot holds people
    ''' employed in locations linked to the current user, joined by UNION with people who have no
    ''' employee record at all, so non-employees stay reachable. Without restriction it holds every
    ''' person.
    ''' </summary>
    Private Sub NavegaMonta()
        Dim strSql As String
        '--------------------------------------------------------------------------
        '   Monta snapshot de navegação
        '   Esta navegação seção pode ser restringida à determinadas
        '   lotações usando-se a constante "LIB_UsuarioLocal".
        '--------------------------------------------------------------------------
        If LIB_UsuarioLocal() Then
            strSql = "SELECT " & vbNewLine & _
                        "	Pessoa.cdPessoa" & vbNewLine & _
                        "	,Pessoa.NmPessoa" & vbNewLine & _
                        "FROM Pessoa, Funcionario, UsuarioLocal" & vbNewLine & _
                        "WHERE UsuarioLocal.cdUsuario = " & Format(glbCdUsuario) & vbNewLine & _
                        "	AND UsuarioLocal.cdLocal = Funcionario.cdLocal" & vbNewLine & _
                        "	AND Funcionario.cdPessoa = Pessoa.cdPessoa" & vbNewLine & _
                        "UNION" & vbNewLine & _
                        "SELECT " & vbNewLine & _
                        "	pessoa.cdPessoa" & vbNewLine & _
                        "	,NmPessoa" & vbNewLine & _
                        "FROM pessoa" & vbNewLine & _
                        "LEFT JOIN funcionario" & vbNewLine & _
                        "	ON pessoa.cdpessoa = funcionario.cdpessoa" & vbNewLine & _
                        "WHERE funcionario.cdpessoa IS NULL" & vbNewLine & _
                        "ORDER BY NmPessoa"
        Else
            strSql = "SELECT " & vbNewLine & _
                        "    Pessoa.cdPessoa " & vbNewLine & _
                        "FROM Pessoa " & vbNewLine & _
                        "ORDER BY NmPessoa"
        End If
        ' No action is taken on failure, so snpNavega keeps whatever it held before.
        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpNavega) Then
        End If
    End Sub
    ''' <summary>
    ''' Validates one edited date cell of row Row. The steps are: the date is required and must be a
    ''' valid date, start must come before end, the period may not overlap another grid row
    ''' (funVerificaIntervalo), and it may not overlap another person's period in the table
    ''' (funIntervaloPessoas). Setting Cancel rejects the edit. Dates compare as YYYYMMDD strings,
    ''' so text order matches date order; for example "20200110" &gt;= "20200105" rejects start
    ''' 10/01/2020 against end 05/01/2020. Equal dates are also rejected.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
        Try
            ' Positions Dados on the edited row, so Fields reads the other date of the same row.
            glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "VigenciaDe"
                    ' Val reads only the leading digits, so an empty cell gives 0 and triggers the
                    ' required-field message.
                    If Val(Value) = 0 Then
                        supSMsgBox("O preenchimento da vigência é obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    If Not supValidaData(trgVigencia, Value) Then
                        Cancel = True
                        Exit Sub
                    End If

                    ' The end date is checked only when filled, so a new row can receive its start
                    ' before its end.
                    If glfGrid.Dados.Fields("VigenciaAte").AsString <> "" Then

                        If VB6Methods.Format6(Value, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) >= VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaAte").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) Then
                            supSMsgBox("A data inicial de vigência deve ser menor que a data final da vigência.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Passing Row lets funVerificaIntervalo skip the row being edited.
                    If funVerificaIntervalo(VB6Methods.Format6(Value, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System), VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaAte").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System), Row) Then
                        Cancel = True
                        supSMsgBox("O período informado sobrepõe a vigência já existente.", vbExclamation)
                        Exit Sub
                    End If

                    'Caso encontre outro responsável no mesmo período, não deixar incluir outro responsável.
                    If funIntervaloPessoas(Value, glfGrid.Dados.Fields("VigenciaAte").AsString) Then
                        supSMsgBox("Já existe um responsável para o período informado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The value is stored only after all checks pass, so a rejected edit leaves
                    ' the row unchanged.
                    glfGrid.Dados.Fields("VigenciaDe").AsString = Value

                Case "VigenciaAte"
                    If Val(Value) = 0 Then
                        supSMsgBox("O preenchimento da vigência é obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If Not supValidaData(trgVigencia, Value) Then
                        Cancel = True
                        Exit Sub
                    End If

                    If VB6Methods.Format6(Value, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) <= VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaDe").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) Then
                        supSMsgBox("A data inicial de vigência deve ser menor que a data final da vigência.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If funVerificaIntervalo(VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaDe").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System), VB6Methods.Format6(Value, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System), Row) Then
                        Cancel = True
                        supSMsgBox("O período informado sobrepõe a vigência já existente.", vbExclamation)
                        Exit Sub
                    End If

                    'Caso encontre outro responsável no mesmo período, não deixar incluir outro responsável.
                    If funIntervaloPessoas(glfGrid.Dados.Fields("VigenciaDe").AsString, Value) Then
                        supSMsgBox("Já existe um responsável para o período informado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' An end date may not fall before the earliest competence already reported for
                    ' this person. For example, if funNaoAltera returns 01/03/2021, an end date of
                    ' 28/02/2021 gives "20210228" < "20210301" and is refused.
                    If VB6Methods.Format6(Value, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) < VB6Methods.Format6(funNaoAltera(), "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) Then
                        supSMsgBox("Este responsável já foi informado para o SICOM em competências anteriores.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfGrid.Dados.Fields("VigenciaAte").AsString = Value
            End Select
            ' Redraws the edited row and the grid from Dados after the value has been written.
            glfGrid.AtualizaLinha(Row)
            glfGrid.Atualiza()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every period of the current person. Deletion is refused when any grid row is flagged
    ''' as linked to TCMG_BAIXA_LOGICA; that scan runs before the transaction, so a refusal changes
    ''' nothing. The delete and the log run in one transaction that is rolled back and rethrown on
    ''' an exception, which the outer Catch reports. The form is cleared only when no exception
    ''' reached that handler.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supConfirmaExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            glfGrid.Dados.MoveFirst()

            ' Scans all rows, including the blank entry row, and stops at the first linked one.
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("IndicaBaixaLogica").Value Then
                    supSMsgBox("Esta pessoa já possui vínculos com remessas do SICOM.", vbExclamation)
                    supVoltaCampo(trgVigencia)
                    Exit Sub
                Else
                    glfGrid.Dados.MoveNext()
                End If
            Loop

            supBeginTrans()

            Try
                ' Removes the records by person code rather than by ID, so records not shown in
                ' the grid are removed as well.
                If Not supCreateRecordset("DELETE " & vbNewLine & _
                                    "FROM TCMG_RESPONSAVEL " & vbNewLine & _
                                    "WHERE ID_PESSOA_RESPONSAVEL = " & Format(glfCdPessoa), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    supTrataErro(Err, Nothing)
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC TCMG_RESPONSAVEL-ID:" & glfGrid.Dados.Fields("ID").AsCurrency)
                supCommitTrans()

            Catch

                supRollback()
                Throw

            End Try

            '-------------------------------------------------------------------------------------
            '   Limpa os campos da programa se a Exclusão for bem-sucedida
            '-------------------------------------------------------------------------------------
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the grid in two stages. First every row is validated, so a failing row exits before
    ''' the transaction starts. Then, inside one transaction: the IDs collected in glfValidaExclusao
    ''' are deleted, unlinked rows are re-inserted as new records, and linked rows get only their
    ''' end date updated. Any failed statement rolls back and exits without clearing the form.
    ''' Because unlinked records are deleted and inserted again, their IDs change on every save.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            glfGrid.Dados.MoveFirst()

            Do While Not glfGrid.Dados.EOF
                ' An empty start date is reported only when it is the grid's only row; otherwise
                ' the row goes on to the overlap checks.
                If glfGrid.Dados.Fields("VigenciaDe").AsString = "" And glfGrid.Dados.Count = 1 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(trgVigencia)
                    trgVigencia.RowIndex = glfGrid.Dados.Index
                    trgVigencia.ColumnIndex = 1
                    Exit Sub
                Else
                    ' Rows are rechecked here because edits in other rows after a cell was
                    ' validated could have created overlaps.
                    If funVerificaIntervalo(VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaDe").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System), VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaAte").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System), glfGrid.Dados.Index) Then
                        supSMsgBox("O período informado sobrepõe a vigência já existente.", vbExclamation)
                        Exit Sub
                    End If
                    'Caso encontre outro responsável no mesmo período, não deixar incluir outro responsável.
                    If funIntervaloPessoas(glfGrid.Dados.Fields("VigenciaDe").AsString, glfGrid.Dados.Fields("VigenciaAte").AsString) Then
                        supSMsgBox("Já existe um responsável para o período informado.", vbExclamation)
                        Exit Sub
                    End If
                End If

                glfGrid.Dados.MoveNext()
            Loop

            supBeginTrans()
            Try
                ' Deletes every loaded unlinked record, including any whose grid row the user
                ' removed; removed rows are then not re-inserted by the loop below.
                glfValidaExclusao.MoveFirst()

                Do While Not glfValidaExclusao.EOF
                    ' Container rows for linked records never got an ID_Deleta value, so a zero
                    ' here means the record must be kept. MoveNext runs before the jump because
                    ' the jump skips the MoveNext below.
                    If glfValidaExclusao.Fields("ID_Deleta").AsCurrency = 0 Then
                        glfValidaExclusao.MoveNext()
                        GoTo Prox
                    End If
                    If Not supCreateRecordset("DELETE " & vbNewLine & _
                                            "FROM TCMG_RESPONSAVEL " & vbNewLine & _
                                            "WHERE ID = " & Format(glfValidaExclusao.Fields("ID_Deleta").AsCurrency), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    glfValidaExclusao.MoveNext()
Prox:
                Loop

                ' Second pass over the grid: rows are written in grid order, new and edited rows
                ' alike.
                glfGrid.Dados.MoveFirst()

                Do While Not glfGrid.Dados.EOF
                    '------------------------------------------------------------------------------------------------
                    'Se a data inicial do vigencia estiver vazia, passa pra frente, nao informa nem exclui na tabela
                    '------------------------------------------------------------------------------------------------
                    If glfGrid.Dados.Fields("VigenciaDe").AsString = "" Then
                        glfGrid.Dados.MoveNext()
                        GoTo Proximo
                    End If

                    ' Unlinked rows go back in as new records with the current person code. Dates
                    ' are formatted mm/dd/yyyy for the SQL literal, while the grid keeps
                    ' dd/mm/yyyy.
                    If Not glfGrid.Dados.Fields("IndicaBaixaLogica").Value Then
                        If Not supCreateRecordset("INSERT INTO TCMG_RESPONSAVEL(" & _
                                    "ID_PESSOA_RESPONSAVEL," & _
                                    "DT_INICIO_VIGENCIA," & _
                                    "DT_FINAL_VIGENCIA)" & _
                                    "VALUES (" & CStr(glfCdPessoa) & "," & _
                                    "'" & VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaDe").AsString, "mm/dd/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "'," & _
                                    "'" & VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaAte").AsString, "mm/dd/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        Else
                            supLogAtualizacao(sbbButtonBar.Menu, "INC - TCMG_RESPONSAVEL - ID: " & glfGrid.Dados.Fields("ID").AsCurrency)
                        End If

                    Else
                        ' Linked rows keep their ID and start date; only DT_FINAL_VIGENCIA
                        ' changes, which is the field glfGrid_CellValidate limits by funNaoAltera.
                        If Not supCreateRecordset("UPDATE TCMG_RESPONSAVEL SET" _
                                             & " DT_FINAL_VIGENCIA = '" & VB6Methods.Format6(glfGrid.Dados.Fields("VigenciaAte").AsString, "mm/dd/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "'" _
                                             & " WHERE ID = " & CStr(glfGrid.Dados.Fields("ID").AsCurrency), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        Else
                            supLogAtualizacao(sbbButtonBar.Menu, "ALT - TCMG_RESPONSAVEL - ID: " & glfGrid.Dados.Fields("ID").AsCurrency)
                        End If
                    End If
                    glfGrid.Dados.MoveNext()
Proximo:
                Loop

                ' Reached only when every delete, insert and update succeeded.
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            '-------------------------------------------------------------------------------------
            '   Limpa os campos da programa se a gravação for bem-sucedida
            '-------------------------------------------------------------------------------------
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the form to its "no person" state. Resetting glfCdPessoa to zero lets ConsultaPessoa
    ''' search again, and Grava and Exclui stay disabled until InicializaCampos loads a person.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            '-------------------------------------------------------------------------------------
            '   Ativa campos invisíveis
            '-------------------------------------------------------------------------------------
            lblNome.Enabled = True
            txtnmPessoa.Enabled = True

            '-------------------------------------------------------------------------------------
            '   Limpa os campos
            '-------------------------------------------------------------------------------------
            txtnmPessoa.Clear()
            mskcdNumIdentidade.Clear()
            mskOrgao.Clear()
            mskCPF.Clear()

            glfCdPessoa = 0
            cmdPrimeiraPessoa.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdProximaPessoa.Enabled = True
            cmdUltimaPessoa.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True

            trgVigencia.Clear()
            ' Clears the grid rows as well as the control; glfValidaExclusao is rebuilt on the
            ' next InicializaCampos.
            glfGrid.Dados.DeleteAll()


            '-------------------------------------------------------------------------------------
            '   Inicializa foco no nome
            '-------------------------------------------------------------------------------------
            supVoltaCampo(txtnmPessoa)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the grid's permission to delete according to the row's link flag, so only rows without
    ''' TCMG_BAIXA_LOGICA records can be removed. The ID of a removed row stays in
    ''' glfValidaExclusao, so the next save deletes it from the table.
    ''' </summary>
    Public Sub trgVigencia_RowDelete(ByVal Row As System.Int32)
        Try
            glfGrid.Dados.Index = Row
            If glfGrid.Dados.Fields("IndicaBaixaLogica").Value Then
                supSMsgBox("Esta pessoa já possui vínculos com remessas do SICOM.", vbExclamation)
                glfGrid.PermiteExcluirRegistros = False
                trgVigencia.RowIndex = Row
            Else
                glfGrid.PermiteExcluirRegistros = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtnmPessoa_ButtonClick()
        Try
            ' Pending events are processed before the typed text is read and the person lookup
            ' opens.
            VB6Methods.DoEvents6()
            ' The lookup reads the typed name from this global as its starting filter.
            glbnmFuncionario = txtnmPessoa.Text
            Objeto_cmdBotaoConsultaPessoa(Me.Form, True, -1, "Pessoa")
            If glbItemSelect <> "" Then
                ' The person lookup returns the chosen code in glbCdPessoa, and glbItemSelect only
                ' signals that something was chosen.
                glfCdPessoa = glbCdPessoa
                InicializaCampos()
                lblNome.Enabled = False
                txtnmPessoa.Enabled = False
                cmdPrimeiraPessoa.Enabled = False
                cmdPessoaAnterior.Enabled = False
                cmdProximaPessoa.Enabled = False
                cmdUltimaPessoa.Enabled = False
                CmdBotaoConsultaEspecifica.Enabled = False
            Else
                supVoltaCampo(txtnmPessoa)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub NavegaPosiciona(ByVal PAcao)
        If snpNavega.RecordCount <= 0 Then
        Else
            Select Case PAcao
                Case "Primeiro"
                    snpNavega.MoveFirst()
                Case "Anterior"
                    snpNavega.MovePrevious()
                    If snpNavega.BOF Then
                        snpNavega.MoveFirst()
                    End If
                Case "Proximo"

                    snpNavega.MoveNext()
                    If snpNavega.EOF Then
                        snpNavega.MoveLast(0)
                    End If
                Case "Ultimo"
                    snpNavega.MoveLast(0)
                Case Else
                    snpNavega.MoveFirst()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Looks up the typed name when focus leaves the field. Moving focus to a navigation or lookup
    ''' button exits at once, so that button's own handler chooses the person. After the lookup, a
    ''' chosen or already loaded person locks the person controls; otherwise focus returns to the
    ''' name field.
    ''' </summary>
    Public Sub txtnmPessoa_Leave()
        Try
            'Caso o cursor estiver no funcionário, e clicar F4, o cursor não deverá ir para o nome
            If Me.Form.ActiveControl6 Is cmdProximaPessoa Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximaPessoa Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPessoaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiraPessoa Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimaPessoa Then Exit Sub
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            ' glbItemSelect is cleared before the lookup so a value left by an earlier lookup is
            ' not taken as a new choice.
            glbItemSelect = ""
            If Not supValidaCampo(txtnmPessoa) Then Exit Sub
            glbnmFuncionario = txtnmPessoa.Text

            If txtnmPessoa.Text <> "" Then ConsultaPessoa()

            '
            'Caso tenha alguma consistência no funcionário, como por exemplo, a "snpConsistenciaFuncionario" (CON_cadConcessaoBeneficios_PNE.vbp)
            '
            If (glbItemSelect <> 0 And glbItemSelect <> "") Or (Val(glfCdPessoa) <> 0) Then
                ' With no code yet, the code is taken from the lookup return and stored in
                ' glbCdPessoa.
                If Val(glfCdPessoa) = 0 Then
                    glbItemSelect = supRetiraRetorno()
                    glbCdPessoa = glbItemSelect
                End If
                lblNome.Enabled = False
                txtnmPessoa.Enabled = False
                cmdPrimeiraPessoa.Enabled = False
                cmdPessoaAnterior.Enabled = False
                cmdProximaPessoa.Enabled = False
                cmdUltimaPessoa.Enabled = False
                CmdBotaoConsultaEspecifica.Enabled = False

            Else
                supVoltaCampo(txtnmPessoa)
            End If
            'Caso a variável esteja vazio, recebe o valor.
            If glfNmFuncionario = "" Then
                glfNmFuncionario = AbreviaNomes(txtnmPessoa.Text, 30)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves the typed name into a person and loads that person. It does nothing when a person
    ''' is already loaded. The table lookup is tried first, with the person lookup as fallback when
    ''' nothing was selected. A found code is then checked against location access before loading.
    ''' When nothing was found, 9999999 is placed in glfCdPessoa only around the InicializaCampos
    ''' call and set back to zero afterwards.
    ''' </summary>
    Private Sub ConsultaPessoa()
        If glfCdPessoa > 0 Then Exit Sub
        glbTituloConsulta = "Pessoa"
        glbParametro = "NmPessoa"
        ConsultaTabela("Pessoa", "")
        ' ConsultaTabela returns the chosen code in glbCdPessoa; it stays zero when the name
        ' matched no one.
        glfCdPessoa = glbCdPessoa

        '--------------------------------------------------------------------------
        '   Se não encontrou a pessoa na tabela, verifica se este acesso
        '   é restrito por lotação no cadastro de pessoa.
        '
        '   Se o ItemSelect estiver vazio, então não houve consulta, e esta
        '   instrução é ignorada pois o usuário está empenhado em inserir uma
        '   nova pessoa nesta lotação.
        '--------------------------------------------------------------------------
        If glbItemSelect = "" Then
            Objeto_cmdBotaoConsultaPessoa(Me.Form, True, -1, "Pessoa")
        End If

        If IsNull(glbItemSelect) Then
            glbItemSelect = 0
        End If
        ' Keeps the numeric value of the selection, because glbItemSelect is reassigned from it
        ' after each InicializaCampos call below.
        Dim strTmpItemSelect As Double = Val(glbItemSelect)

        '--------------------------------------------------------------------------
        '   Se algum valor imputado ou selecionado (0, 9999999 ou > 0) então
        '   avalia se o acesso a este valor é permitido por lotação
        '--------------------------------------------------------------------------
        If glfCdPessoa > 0 Then
            ' A code outside the user's permitted locations is refused with a message, and the
            ' person is not loaded.
            If Not LIB_PermiteLotacao(glfCdPessoa, True, 0, 0) Then
                supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation)
                supVoltaCampo(txtnmPessoa)
                Exit Sub
            ElseIf Not IsNull(glbItemSelect) Then    'Diferente de Membro novo ou cancela
                'Atualiza os campos, caso seja inserido uma variável diferente da anterior
                InicializaCampos()
                glbItemSelect = strTmpItemSelect
            End If
        Else
            If glbItemSelect <> "" Then
                glfCdPessoa = glbItemSelect
                InicializaCampos()
                glbItemSelect = strTmpItemSelect
            End If

            '--------------------------------------------------------------------------
            '   Se a lotação não restringir o acesso
            '--------------------------------------------------------------------------
            If IsNull(glbItemSelect) Or glbItemSelect = "" Then
                glfCdPessoa = 9999999
            End If
            InicializaCampos()
            glbItemSelect = strTmpItemSelect
            ' Saving is enabled here according to supPermiteGravacao, and the name field stays
            ' editable.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            txtnmPessoa.Enabled = True
            If glfCdPessoa = 9999999 Then
                glfCdPessoa = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the person's identity fields and periods for glfCdPessoa. Both the grid and
    ''' glfValidaExclusao are emptied and refilled with one row per TCMG_RESPONSAVEL record. Each
    ''' record is looked up in TCMG_BAIXA_LOGICA: a linked record is flagged in the grid, and an
    ''' unlinked one also has its ID stored in the container as deletable. For example, two periods
    ''' where only the first is linked give grid flags True and False, container IDs 0 and the
    ''' second ID, plus a blank entry row.
    ''' </summary>
    Private Sub InicializaCampos()
        Dim snpPessoa As DAORecordset
        Dim snpResponsavel As DAORecordset
        Dim snpResponsavelBaixa As DAORecordset

        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                            "FROM Pessoa " & vbNewLine & _
                            "WHERE cdPessoa = " & Format(glfCdPessoa), 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpPessoa) Then
            Exit Sub
        End If
        Try
            With snpPessoa
                If Not .EOF Then
                    txtnmPessoa.Text = !nmPessoa
                    ' Identity number and CPF come from the Pessoa record; the issuing body and
                    ' state are joined into one field.
                    mskcdNumIdentidade.Text = Trim(!NrIdentidade)
                    mskOrgao.Text = Trim(!NmOrgaoIdentidade) & Trim(!sgEstadoIdentidade)
                    mskCPF.Text = !nrCPF
                End If
            End With
        Finally
            snpPessoa.Close()
        End Try

        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                            "FROM TCMG_RESPONSAVEL " & vbNewLine & _
                            "WHERE ID_PESSOA_RESPONSAVEL = " & Format(glfCdPessoa), 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpResponsavel) Then
            Exit Sub
        End If
        With snpResponsavel
            '-------------------------------------------------------------------------------------
            '   Deleta os dados do container
            '-------------------------------------------------------------------------------------
            glfValidaExclusao.DeleteAll()

            glfGrid.Dados.DeleteAll()
            Try
                Do While Not .EOF
                    glfGrid.Dados.Insert()

                    '-------------------------------------------------------------------------------------
                    '   Insere registro no Container de verificação de exclusão
                    '-------------------------------------------------------------------------------------
                    glfValidaExclusao.Insert()
                    ' One query per period record; any link at all marks the record as locked.
                    If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                           "FROM TCMG_BAIXA_LOGICA " & vbNewLine & _
                                           "WHERE ID_RESPONSAVEL = " & Format(snpResponsavel!ID), 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpResponsavelBaixa) Then
                        Exit Sub
                    End If
                    Try
                        With snpResponsavelBaixa
                            If Not .EOF Then
                                glfGrid.Dados.Fields("IndicaBaixaLogica").Value = True

                                'Não inclui o ID de exclusão no container como item a ser excluido
                            Else
                                glfGrid.Dados.Fields("IndicaBaixaLogica").Value = False
                                glfValidaExclusao.Fields("ID_Deleta").AsCurrency = snpResponsavel!ID
                            End If
                        End With
                    Finally
                        snpResponsavelBaixa.Close()
                    End Try

                    glfGrid.Dados.Fields("ID").AsCurrency = snpResponsavel!ID
                    glfGrid.Dados.Fields("VigenciaDe").AsString = VB6Methods.Format6(snpResponsavel!DT_INICIO_VIGENCIA, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System)
                    glfGrid.Dados.Fields("VigenciaAte").AsString = VB6Methods.Format6(snpResponsavel!DT_FINAL_VIGENCIA, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System)
                    snpResponsavel.MoveNext()

                Loop
            Finally
                snpResponsavel.Close()
            End Try
        End With

        ' One extra row is sized for the blank entry row inserted below, where the user types a
        ' new period.
        trgVigencia.Rows = (glfGrid.Dados.Count + 1)
        trgVigencia.ColumnIndex = 1

        glfGrid.Dados.Insert()

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

        ' Saving and deleting become available once a person's data has been loaded.
        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Exclui").Enabled = True

    End Sub

    ''' <summary>
    ''' Returns True when another person's stored period overlaps parDataDe..parDataAte: either date
    ''' falls inside the stored period, or the given range strictly contains its start or its end.
    ''' Date literals use style 103 (dd/mm/yyyy) in CONVERT. The same query runs once per grid row
    ''' and stops at the first match. With no grid rows, or when the query fails, it returns False.
    ''' </summary>
    Private Function funIntervaloPessoas(ByVal parDataDe, ByVal parDataAte) As Boolean
        Dim snpPessoas As DAORecordset
        Dim clsResponsavel As New SULibrary.clsContainer

        '--------------------------------------------------------------------------------
        '   Passa os dados do Grid para o container
        '--------------------------------------------------------------------------------
        clsResponsavel.LoadFromContainer(glfGrid.Dados, "", False)

        clsResponsavel.MoveFirst()

        Do While Not clsResponsavel.EOF

            If Not supCreateRecordset(" SELECT * FROM TCMG_RESPONSAVEL" & _
                                  " Where ((CONVERT(date, #" & VB6Methods.Format6(parDataDe, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "#, 103) BETWEEN CONVERT(date, DT_INICIO_VIGENCIA, 103) AND CONVERT(date, DT_FINAL_VIGENCIA, 103)" & _
                                  " OR CONVERT(date, #" & VB6Methods.Format6(parDataAte, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "#, 103) BETWEEN CONVERT(date, DT_INICIO_VIGENCIA, 103) AND CONVERT(date, DT_FINAL_VIGENCIA, 103))" & _
                                  " OR (CONVERT(date, #" & VB6Methods.Format6(parDataDe, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "#, 103) < CONVERT(date, DT_INICIO_VIGENCIA, 103) " & _
                                  " AND CONVERT(date, #" & VB6Methods.Format6(parDataAte, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "#, 103) > CONVERT(date, DT_INICIO_VIGENCIA, 103)" & _
                                  " OR CONVERT(date, #" & VB6Methods.Format6(parDataDe, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "#, 103) < CONVERT(date, DT_FINAL_VIGENCIA, 103) " & _
                                     " AND CONVERT(date, #" & VB6Methods.Format6(parDataAte, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System) & "#, 103) > CONVERT(date, DT_FINAL_VIGENCIA, 103)))" & _
                                  " AND ID_PESSOA_RESPONSAVEL <> " & CStr(glfCdPessoa), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpPessoas) Then
                funIntervaloPessoas = False
                Exit Function
            End If

            Try
                With snpPessoas
                    If Not .EOF Then
                        funIntervaloPessoas = True
                        Exit Function
                    End If
                End With
            Finally
                snpPessoas.Close()
            End Try

            clsResponsavel.MoveNext()
        Loop
        funIntervaloPessoas = False

    End Function

    ''' <summary>
    ''' Returns True when the YYYYMMDD range parDataDe..parDataAte overlaps a grid row other than
    ''' parLinha. A row conflicts when the start lies inside it, or when the range starts before the
    ''' row's start and ends after it. For example, against 01/01/2020–31/12/2020, start 15/06/2020
    ''' hits the first test, and 01/12/2019–01/02/2020 hits the second. The container is a copy of
    ''' the grid, so its Index is compared with the grid row number passed in.
    ''' </summary>
    Private Function funVerificaIntervalo(ByVal parDataDe, ByVal parDataAte, ByVal parLinha) As Boolean
        Dim clsResponsavel As New SULibrary.clsContainer

        '--------------------------------------------------------------------------------
        '   Passa os dados do Grid para o container
        '--------------------------------------------------------------------------------
        clsResponsavel.LoadFromContainer(glfGrid.Dados, "", False)
        clsResponsavel.MoveFirst()

        Do While Not clsResponsavel.EOF
            If ((parDataDe >= VB6Methods.Format6(clsResponsavel.Fields("VigenciaDe").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) And _
                parDataDe <= VB6Methods.Format6(clsResponsavel.Fields("VigenciaAte").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System)) Or _
                (parDataDe < VB6Methods.Format6(clsResponsavel.Fields("VigenciaDe").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System) And _
                parDataAte > VB6Methods.Format6(clsResponsavel.Fields("VigenciaDe").AsString, "YYYYMMDD", FirstDayOfWeek.System, FirstWeekOfYear.System))) And _
                parLinha <> clsResponsavel.Index Then
                funVerificaIntervalo = True
                Exit Function
            Else
                clsResponsavel.MoveNext()
            End If
        Loop

        funVerificaIntervalo = False
    End Function
#Region "***   Validação automatizada do grid   *"
    ''' <summary>
    ''' Controls of the bound form; the WithEvents declarations let the public handlers above
    ''' receive their events.
    ''' </summary>
    Public WithEvents trgVigencia As ISUGrid
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents txtnmPessoa As ISUMask
    Public WithEvents lblNome As ISULabel
    Public WithEvents cmdPrimeiraPessoa As ISUCommandButton
    Public WithEvents cmdPessoaAnterior As ISUCommandButton
    Public WithEvents cmdProximaPessoa As ISUCommandButton
    Public WithEvents cmdUltimaPessoa As ISUCommandButton
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdNumIdentidade As ISUMask
    Public WithEvents mskOrgao As ISUMask
    Public WithEvents mskCPF As ISUMask
#End Region
    ''' <summary>
    ''' The form passed in is handed to SUControlador, which provides Me.Form used throughout the
    ''' class.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
