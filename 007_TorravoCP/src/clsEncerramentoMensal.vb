' Opens and closes monthly accounting periods for each unidade gestora by writing the
' MovimentoBloqueado table, and records each change in MovimentoBloqueadoHistorico and the system
' log. Every public write method follows the same path: it resets the single-row cDados container
' and fills it, then runs funPodeGravar with an operation code, then funGravaOperacao, which saves
' the row, writes the log and appends the history. GravaEncerramentoMensal does more around that
' core: it reallocates the disbursement schedule and financial transfers, posts December closing
' entries and moves SP balances. It then updates BloqueioContabil in a separately opened AR
' database. cDados, the database handles and the optional progress label and bar are instance
' state shared by all helpers, so one instance handles one request at a time. The read-only
' methods at the end return dictionaries built from the closed or open months of each unit.
#Region "Bibliotecas"

Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports System.Math

Imports GARMETIX.Financeira.CP.Servicos

Imports GARMETIX.Financeira.Dominio

Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.FM.Dominio

#End Region

''' <summary>
''' Private helpers take their unit, month and flags from the current row of cDados rather than from
''' parameters. Each public method therefore clears and repopulates cDados before it calls
''' funPodeGravar or funGravaEncerramentoMensal.
''' </summary>
Public Class clsEncerramentoMensal
#Region "Constantes"
    ''' <summary>
    ''' These are the two values kept in idMesBloqueado. Several checks below compare against the
    ''' literals 0 and 1 instead of these constants, so changing the constants alone would not
    ''' change those checks.
    ''' </summary>
    Private Const MES_ABERTO As Int16 = 0
    Private Const MES_ENCERRADO As Int16 = 1
#End Region

    'Variaveis Globais

    Private cDados As SULibrary.clsContainer
    ''' <summary>
    ''' Holds the caller's container during CopiaInformacoes. funGravaEncerramentoMensal reads its
    ''' current record for the import operation, so the caller's cursor position decides which row
    ''' is written.
    ''' </summary>
    Private glfListaEncerramento As SULibrary.clsContainer
    ''' <summary>
    ''' Used for most queries and all MovimentoBloqueado writes. It is filled from
    ''' glbDatabaseMvtoODBC at construction when that global is set, and it can be replaced through
    ''' DataBaseODBC.
    ''' </summary>
    Private glfDataBaseODBC As DAODatabase
    ''' <summary>
    ''' Opened by funCriaConexaoAR and closed by funAtualizaBloqueioContabil on every exit path
    ''' after the connection succeeds. No other method touches it.
    ''' </summary>
    Private glfDataBaseAR As DAODatabase
    ''' <summary>
    ''' The label and the progress bar are assigned together and only when a label is given.
    ''' subAtualizaBarraProgresso tests just the label, so a label supplied without a bar would
    ''' leave the bar Nothing.
    ''' </summary>
    Private glfLabel As VBLibrary.VB6Label
    Private glfProgressBar As VBLibrary.VB6ProgressBar

    ''' <summary>
    ''' Replaces the database chosen at construction. ValidaAlteracaoBloqueioMovimento, the two
    ''' Obter methods and the SP balance services query glbDatabaseMvtoODBC directly, so this
    ''' setting does not reach them.
    ''' </summary>
    Public WriteOnly Property DataBaseODBC As DAODatabase
        Set(value As DAODatabase)
            glfDataBaseODBC = value
        End Set
    End Property

    ''' <summary>
    ''' Construction prepares cDados immediately, so public methods can call DeleteAll and Insert on
    ''' it without any further setup.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Declares every field the helpers read from cDados and leaves one empty row. Fields such as
    ''' dtAtualizacao and nrMovimentoBloqueadoHistorico exist only on the database containers and
    ''' are set there. Always returns True.
    ''' </summary>
    Private Function Inicializa() As Boolean

        cDados = New SULibrary.clsContainer
        cDados.AddField("cdUnidadeGestora", enuContainerDataType.ContainerDataTypeInt)
        cDados.AddField("dtMesMovimento", enuContainerDataType.ContainerDataTypeInt)
        cDados.AddField("idMesBloqueado", enuContainerDataType.ContainerDataTypeInt)

        cDados.AddField("idBloqueioPrestacaoContas", enuContainerDataType.ContainerDataTypeInt)

        cDados.AddField("dsHistorico", enuContainerDataType.ContainerDataTypeString)

        cDados.AddField("idTipoAprovacao", enuContainerDataType.ContainerDataTypeInt)

        cDados.AddField("chaveAjusteDDR", enuContainerDataType.ContainerDataTypeString)
        cDados.AddField("tpAjusteDDR", enuContainerDataType.ContainerDataTypeString)
        cDados.AddField("AjusteDDRInEncParcial", enuContainerDataType.ContainerDataTypeString)
        cDados.AddField("dtAjusteDDR", enuContainerDataType.ContainerDataTypeDate)

        cDados.AddField("cdUsuario", enuContainerDataType.ContainerDataTypeInt)
        cDados.AddField("JUSTIFICATIVA", enuContainerDataType.ContainerDataTypeString)
        ' The initial row lets fields be assigned before any public method calls DeleteAll and
        ' Insert again.
        cDados.Insert()

        Return True

    End Function

    ''' <summary>
    ''' Picks up the global movement database when one exists. Otherwise glfDataBaseODBC stays
    ''' Nothing until the DataBaseODBC property is set.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        'Verifica qual DataBase deve-se usar
        If Not glbDatabaseMvtoODBC Is Nothing Then
            Me.glfDataBaseODBC = glbDatabaseMvtoODBC
        End If

        Call Inicializa()

    End Sub

#Region "Funções Privadas"

    ''' <summary>
    ''' Enforces sequential order: closing is allowed only on the earliest open period, and
    ''' reopening only on the latest closed one. It returns True when no conflicting row exists.
    ''' When the query itself fails the function returns False and leaves parMensagemErro untouched.
    ''' </summary>
    Public Function ValidaAlteracaoBloqueioMovimento(ByVal parCdUnidadeGestora As String,
                                                     ByVal parDtMesMovimento As Int16,
                                                     ByVal paridMesBloqueado As Int16,
                                                     ByRef parMensagemErro As String) As Boolean

        Dim strSQL As String = ""
        Dim rsTemp As DAORecordset

        ' Accepts a single code or a ready-made list. For example, "5" becomes "(5)" for the IN
        ' clause, while "(5,7)" is used as given.
        If InStr(parCdUnidadeGestora, "(") = 0 Then
            parCdUnidadeGestora = "(" & parCdUnidadeGestora & ")"
        End If

        'Se for reabertura só pode se o último menor.
        strSQL = "SELECT TOP 1 1"
        strSQL = strSQL & "  FROM MovimentoBloqueado"
        strSQL = strSQL & " WHERE cdUnidadeGestora IN " & parCdUnidadeGestora
        strSQL = strSQL & "   AND dtMesMovimento > 0"
        ' Closing looks for any still-open period with a positive month below the target. Example:
        ' closing month 5 while month 3 is open finds a row, and the caller gets the "first open
        ' period" message.
        If paridMesBloqueado = MES_ENCERRADO Then
            strSQL = strSQL & " AND idMesBloqueado = " & MES_ABERTO
            ' When the target is OitavoPeriodoEncerramento, the comparison uses
            ' PrimeiroSemestraEncerramento as the bound instead of the target's own code.
            strSQL = strSQL & " AND dtMesMovimento < " & IIf(parDtMesMovimento = enuMesesEncerramento.OitavoPeriodoEncerramento, enuMesesEncerramento.PrimeiroSemestraEncerramento, parDtMesMovimento)
        Else
            ' Reopening looks for a closed period later than the target. Example: reopening month
            ' 5 while month 7 is closed finds a row and is refused.
            strSQL = strSQL & " AND idMesBloqueado = " & MES_ENCERRADO
            'Sobrecarga do paramento
            If parDtMesMovimento = enuMesesEncerramento.OitavoPeriodoEncerramento Then
                ' These special period codes do not compare by plain numeric order, so each one is
                ' mapped to the bound that must be checked in its place.
                strSQL = strSQL & " AND dtMesMovimento = " & EncerramentoMensal.PrimeiroSemestre
            ElseIf parDtMesMovimento = enuMesesEncerramento.PrimeiroSemestraEncerramento Then
                strSQL = strSQL & " AND dtMesMovimento > " & EncerramentoMensal.SegundoSemestre
            Else
                strSQL = strSQL & " AND dtMesMovimento > " & parDtMesMovimento
            End If
        End If

        ' A query failure falls through to the end, which returns False with no message.
        If supConsultaSQL(strSQL,
                      enuSQLTipo.SQLSelect,
                      glbDatabaseMvtoODBC,
                      rsTemp) Then


            ' Any returned row means a conflicting period exists. The message depends only on the
            ' requested direction.
            If Not rsTemp.EOF Then

                If paridMesBloqueado = MES_ENCERRADO Then
                    parMensagemErro = "Para realizar o encerramento é necessário selecionar o primeiro período em aberto."
                Else
                    parMensagemErro = "Para realizar a reabertura é necessário selecionar o último período encerrado."
                End If
                rsTemp.Close()
                Return False
            Else
                rsTemp.Close()
                Return True
            End If

        End If

    End Function
    ''' <summary>
    ''' Validates one operation using the values already in cDados and returns True only when every
    ''' check for that operation passes. Each Exit Function returns the default False, usually with
    ''' parMensagemErro set. Operations other than BloqueioReabertura and BloqueioMes get only the
    ''' integrity check.
    ''' </summary>
    Private Function funPodeGravar(ByVal parOperacao As enuOperacoesEncerramentoMensal, ByRef parMensagemErro As String) As Boolean

        Dim rsTemp As DAORecordset
        Dim strSQL As String

        Dim cripto As New CriptoGlobal
        cripto.Inicializar(enuCriptoTabela.Criptografia_ByValor)

        ' Initialization writes rows that do not exist yet, so the integrity validation is skipped
        ' only for that operation. Every other operation fails here first if validation reports a
        ' problem.
        If parOperacao <> enuOperacoesEncerramentoMensal.enuEncerramento_InicializacaoTabela Then
            If Not cripto.ValidacaoIntegridade(parMensagemErro) Then Exit Function
        End If

        ' BloqueioReabertura covers both closing and reopening; idMesBloqueado 1 asks for closing
        ' and 0 for reopening. The checks run in a fixed order, and the first failure stops the
        ' sequence.
        If parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioReabertura Then

            If Not funVerificaBloqueioGeracaoArquivos(parMensagemErro) Then Exit Function

            ' The pending integration-file test applies only when closing. A True result from
            ' funExisteArquivoIntegracaoGPPendente aborts the operation, using the message that
            ' function supplies.
            If cDados.fields("idMesBloqueado").asinteger = 1 Then
                'Demanda 67281: Validação para exigir arquivo de integração pendente na reabertura do encerramento
                If funExisteArquivoIntegracaoGPPendente(cDados.fields("dtMesMovimento").asinteger, cDados.fields("cdUnidadeGestora").asinteger, parMensagemErro) Then Exit Function
            End If

            ' Ajustado Demanda 68643
            strSQL = "  SELECT 1 FROM MovimentoBloqueado"
            ' A period locked by the prestação de contas flag cannot be closed or reopened until
            ' that flag is cleared through AlteraBloqueioPrestacaoPeriodo.
            strSQL = strSQL & " WHERE cdUnidadeGestora = " & cDados.fields("cdUnidadeGestora").asinteger
            strSQL = strSQL & "   AND dtMesMovimento = " & cDados.fields("dtMesMovimento").asinteger
            '   Se realizou o bloqueio por Prestação de Contas, não permite a execução do Encerramento/Reabertura Mensal
            strSQL = strSQL & "   AND idBloqueioPrestacaoContas = 1"

            If supConsultaSQL(strSQL,
                              enuSQLTipo.SQLSelect,
                              glfDataBaseODBC,
                              rsTemp) Then

                If Not rsTemp.EOF Then
                    rsTemp.Close()

                    parMensagemErro = "Não é possível realizar a alteração pois na UG " & cDados.fields("cdUnidadeGestora").asinteger & " para o período selecionado foi realizado o bloqueio pela Prestação de Contas."
                    Exit Function
                End If

                rsTemp.Close()
            Else
                Exit Function
            End If

            ' This runs for every period except code 14. It detects a row already in the requested
            ' state. Example: asking to close month 5 when its stored idMesBloqueado is already 1
            ' returns the "changed by another user" message.
            If cDados.fields("dtMesMovimento").asinteger <> 14 Then
                strSQL = "  SELECT 1 FROM MovimentoBloqueado"
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & cDados.fields("cdUnidadeGestora").asinteger
                strSQL = strSQL & "   AND dtMesMovimento = " & cDados.fields("dtMesMovimento").asinteger
                strSQL = strSQL & "   AND idMesBloqueado = " & cDados.fields("idMesBloqueado").asinteger

                If supConsultaSQL(strSQL,
                                  enuSQLTipo.SQLSelect,
                                  glfDataBaseODBC,
                                  rsTemp) Then

                    If Not rsTemp.EOF Then
                        rsTemp.Close()

                        parMensagemErro = "O registro selecionado foi alterado por outro usuário."
                        Exit Function
                    End If

                    rsTemp.Close()

                Else
                    Exit Function
                End If
            End If

            ' Reopening requires a non-blank reason, which funGravaHistorico later writes as the
            ' history text. Closing skips this test and goes straight to the ordering check.
            If Trim(cDados.fields("dsHistorico").asstring) = "" And cDados.fields("idMesBloqueado").asinteger = 0 Then
                parMensagemErro = "Não foi informado o motivo da reabertura."
                Exit Function
            Else

                'Aqui a reabertura vai para o primeiro período em aberto após a reabertura / encerramento na variável "Inteira"
                If Not ValidaAlteracaoBloqueioMovimento(cDados.fields("cdUnidadeGestora").asinteger, cDados.fields("dtMesMovimento").asinteger, cDados.fields("idMesBloqueado").asinteger, parMensagemErro) Then
                    Exit Function
                End If


            End If
        ElseIf parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioMes Then

            ' This check applies from exercise 2017 onward and only when setting the lock (value
            ' 1). Clearing the lock, or any earlier exercise, passes without a query.
            If cDados.fields("idBloqueioPrestacaoContas").asinteger = 1 And glbExercicio >= 2017 Then

                strSQL = "  SELECT 1 FROM MovimentoBloqueado"
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & cDados.fields("cdUnidadeGestora").asinteger
                strSQL = strSQL & "   AND dtMesMovimento = " & cDados.fields("dtMesMovimento").asinteger
                strSQL = strSQL & "   AND idMesBloqueado = 1"

                If supConsultaSQL(strSQL,
                                  enuSQLTipo.SQLSelect,
                                  glfDataBaseODBC,
                                  rsTemp) Then

                    If rsTemp.EOF Then

                        rsTemp.Close()
                        parMensagemErro = "Não é possível realizar o bloqueio pela prestação de contas pois o mês em questão não está encerrado. "
                        parMensagemErro = parMensagemErro & "Acesse a tela de Encerramento Mensal (CP / Arquivos / Cadastro / Rotinas Mensais) e "
                        parMensagemErro = parMensagemErro & "realize o encerramento do mês " & cDados.fields("dtMesMovimento").asinteger & " e tente novamente."
                        Exit Function
                    Else
                        rsTemp.Close()
                    End If
                Else
                    Exit Function
                End If

            End If

        End If

        ' Reached only when every applicable check succeeded.
        Return True

    End Function

    ''' <summary>
    ''' Blocks reopening of a month whose file generation for prestação de contas is locked. Returns
    ''' True when the rule does not apply or no lock is found. A failed query returns False without
    ''' a message.
    ''' </summary>
    Private Function funVerificaBloqueioGeracaoArquivos(ByRef parMensagemErro As String) As Boolean

        Dim rsTemp As DAORecordset
        Dim strSQL As String

        ' The rule applies only when glbUFPrefeitura is "MG", the request is a reopening
        ' (idMesBloqueado not 1), and the period is at or before Dezembro. Any other combination
        ' passes immediately.
        If glbUFPrefeitura <> "MG" Or cDados.fields("idMesBloqueado").asinteger = 1 Or cDados.fields("dtMesMovimento").asinteger > EncerramentoMensal.Dezembro Then
            Return True
        End If

        ' Only generation types flagged idBloqueiaMovimentoCP = 1, with monthly periodicity for
        ' the same unit and month, count as a lock.
        strSQL = "  SELECT 1 FROM GeracaoArquivoBloqueada A, GeracaoArqBloqTipoGeracao B"
        strSQL = strSQL & " WHERE A.dtMes = " & cDados.fields("dtMesMovimento").asinteger
        strSQL = strSQL & "   AND A.idPeriodicidade = " & EnumPeriodicidade.Mensal
        strSQL = strSQL & "   AND A.idTipoGeracao = B.idTipoGeracao"
        strSQL = strSQL & "   AND A.cdUnidadeGestora = " & cDados.fields("cdUnidadeGestora").asinteger
        strSQL = strSQL & "   AND B.idBloqueiaMovimentoCP = 1"

        If supConsultaSQL(strSQL,
                          enuSQLTipo.SQLSelect,
                          glfDataBaseODBC,
                          rsTemp) Then

            If Not rsTemp.EOF Then
                parMensagemErro = "Não é possível reabrir o exercício pois o período selecionado está com bloqueio para geração de arquivos de Prestação de Contas."
                parMensagemErro = parMensagemErro & vbCrLf & vbCrLf & "É necessário acessar a funcionalidade de 'Bloqueio de Geração de Arquivos' (IA / Suporte) e desbloquear a geração do arquivo."
                Exit Function
            Else
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Writes one MovimentoBloqueado row for the requested operation and returns True after the row
    ''' is saved, reloaded and its backup structure generated. When BloqueioMes finds nothing to
    ''' change it returns False with parNaoPrecisaGravar set, which funGravaOperacao treats as
    ''' success.
    ''' </summary>
    Private Function funGravaEncerramentoMensal(ByVal parOperacao As enuOperacoesEncerramentoMensal, ByRef parMensagemErro As String, ByRef parNaoPrecisaGravar As Boolean) As Boolean

        Call subAtualizaBarraProgresso("Grava Encerramento Mensal")

        Dim objContainerDB As New clsContainerDB
        Dim cripto As New CriptoGlobal
        cripto.Inicializar(enuCriptoTabela.Criptografia_ByValor)

        ' The key fields cdUnidadeGestora and dtMesMovimento identify the row, so an
        ' update-or-insert service replaces the stored period instead of adding a duplicate.
        objContainerDB.InicializarDB("MovimentoBloqueado", Nothing, Me.glfDataBaseODBC, enuPlataforma.SQLServer, SULibrary.TipoParametro.prmProcedure, enuBancoFinanceira.Envio)
        objContainerDB.CamposChave = "cdUnidadeGestora,dtMesMovimento"

        ' Initialization must only add rows. All other operations update an existing row, or
        ' insert one where the code below allows it.
        If parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_InicializacaoTabela Then
            objContainerDB.Servico = enumContainerDBServico.enuSomenteInsert
        Else
            objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        End If

        ' On initialization, idCronogramaDesembolso and idProgramacaoFinanceira are copied from
        ' idMesBloqueado, so all three start with the same value. InicializaTabelaEncerramento
        ' always passes 0.
        If parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_InicializacaoTabela Then

            objContainerDB.Data.fields("dtMesMovimento").asinteger = cDados.fields("dtMesMovimento").asinteger
            objContainerDB.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
            objContainerDB.Data.fields("idMesBloqueado").asinteger = cDados.fields("idMesBloqueado").asinteger

            objContainerDB.Data.fields("idCronogramaDesembolso").asinteger = cDados.fields("idMesBloqueado").asinteger
            objContainerDB.Data.fields("idProgramacaoFinanceira").asinteger = cDados.fields("idMesBloqueado").asinteger

        ElseIf parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_ImportacaoMovimento Then
            ' Import writes whatever record is current in glfListaEncerramento. CopiaInformacoes
            ' advances that cursor between calls.
            objContainerDB.Data.LoadRecordFromContainer(Me.glfListaEncerramento)

        Else

            'Carrega o Container com os dados gravados pelo usuário:
            objContainerDB.Data.LoadRecordFromContainer(cDados)

            ' Verifica se já existe registro gravado para o mês/UG
            objContainerDB.CarregaTodosRegistrosTabela()


            'Caso não exista registro gravado do mês no MovimentoBloqueado, não permite a reabertura do exercício
            If objContainerDB.Data.count = 0 Then

                ' A missing row is created only for period 14, and only for closing/reopening or a
                ' DDR update. Every other missing period returns the message that points the user
                ' to the unit's registration.
                If parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioReabertura And cDados.fields("dtMesMovimento").asinteger = 14 Then
                    ' Demanda 61531 - incluir o primeiro semestre ou o primeiro bimestre no MovimentoBloqueado para exibição em Prestação de Contas
                    objContainerDB.Data.Insert()
                    objContainerDB.Data.fields("dtMesMovimento").asinteger = cDados.fields("dtMesMovimento").asinteger
                    objContainerDB.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
                    objContainerDB.Data.fields("idMesBloqueado").asinteger = cDados.fields("idMesBloqueado").asinteger

                    objContainerDB.Data.fields("idCronogramaDesembolso").asinteger = 0
                    objContainerDB.Data.fields("idProgramacaoFinanceira").asinteger = 0

                ElseIf parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_AtualizacaoDDR And cDados.fields("dtMesMovimento").asinteger = 14 Then

                    ' Demanda 63102 - permite incluir os ajustes de DDR do Primeiro Semestre, mesmo que não exista registro no MovimentoBloqueado
                    objContainerDB.Data.Insert()
                    objContainerDB.Data.fields("dtMesMovimento").asinteger = cDados.fields("dtMesMovimento").asinteger
                    objContainerDB.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
                    objContainerDB.Data.fields("idMesBloqueado").asinteger = 0

                    objContainerDB.Data.fields("idCronogramaDesembolso").asinteger = 0
                    objContainerDB.Data.fields("idProgramacaoFinanceira").asinteger = 0
                Else
                    parMensagemErro = "Não foi localizado o registro correspondente ao período " & cDados.fields("dtMesMovimento").asinteger

                    parMensagemErro = parMensagemErro & " da UG " & cDados.fields("cdUnidadeGestora").asinteger

                    parMensagemErro = parMensagemErro & "." & vbCrLf & vbCrLf

                    parMensagemErro = parMensagemErro & "Acesse o cadastro de Unidade Gestora (PL / Tabelas) e grave novamente o cadastro para a inclusão dos períodos de encerramento."

                    Return False

                End If
            End If

            'Instrução para o container (rec já existe) que será atualizado no inicio da gravação possuir os dados informados pelo usuário, 
            'caso existam, mais os dados do registro (na carga dos dados, os dados do usuário são apagados).
            If parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioReabertura Then
                ' Loading the stored row overwrote the user values. Only the field each operation
                ' changes is copied back from cDados, and all other stored columns are kept.
                objContainerDB.Data.fields("idMesBloqueado").asinteger = cDados.fields("idMesBloqueado").asinteger
            ElseIf parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioMes Then
                ' If the stored prestação de contas flag already matches the request, nothing is
                ' written. The caller skips the log and history but still reports success.
                If objContainerDB.Data.fields("idBloqueioPrestacaoContas").asinteger = cDados.fields("idBloqueioPrestacaoContas").asinteger Then
                    parNaoPrecisaGravar = True
                    Return False
                Else
                    objContainerDB.Data.fields("idBloqueioPrestacaoContas").asinteger = cDados.fields("idBloqueioPrestacaoContas").asinteger
                End If
            ElseIf parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_AprovacaoOrcamento Then
                ' The new approval situation travels in cDados idMesBloqueado. idTipoAprovacao
                ' picks the target column: 1 writes idMesBloqueado, 2 writes
                ' idCronogramaDesembolso, and any other value writes idProgramacaoFinanceira.
                If cDados.fields("idTipoAprovacao").asinteger = 1 Then
                    objContainerDB.Data.fields("idMesBloqueado").asinteger = cDados.fields("idMesBloqueado").asinteger
                ElseIf cDados.fields("idTipoAprovacao").asinteger = 2 Then
                    objContainerDB.Data.fields("idCronogramaDesembolso").asinteger = cDados.fields("idMesBloqueado").asinteger
                Else
                    objContainerDB.Data.fields("idProgramacaoFinanceira").asinteger = cDados.fields("idMesBloqueado").asinteger
                End If
            ElseIf parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_AtualizacaoDDR Then
                ' DDR updates touch only these four adjustment columns. Lock state and approval
                ' columns stay as stored.
                objContainerDB.Data.fields("chaveAjusteDDR").asstring = cDados.fields("chaveAjusteDDR").asstring
                objContainerDB.Data.fields("tpAjusteDDR").asstring = cDados.fields("tpAjusteDDR").asstring
                objContainerDB.Data.fields("AjusteDDRInEncParcial").asstring = cDados.fields("AjusteDDRInEncParcial").asstring
                objContainerDB.Data.fields("dtAjusteDDR").asdate = cDados.fields("dtAjusteDDR").asdate
            End If
        End If

        'Grava o último codigo do usuário parametrizado no Encerramento, 
        'que normalmente será o último codigo do usuário autenticado 
        'ou da UG em caso do Cronograma de Desembolso da Unidade Gestora)
        If glbExercicio <= 2016 Then
            ' Up to exercise 2016, BloqueioMes stores the given user and copies the prestação de
            ' contas flag into idMesBloqueado. Other operations except DDR store
            ' ModSULIB.glbCdUsuario, and DDR keeps the loaded user.
            If parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioMes Then
                objContainerDB.Data.fields("cdUsuario").asinteger = cDados.fields("cdUsuario").asinteger
                objContainerDB.Data.fields("idMesBloqueado").asinteger = cDados.fields("idBloqueioPrestacaoContas").asinteger

            ElseIf parOperacao <> enuOperacoesEncerramentoMensal.enuEncerramento_AtualizacaoDDR Then
                objContainerDB.Data.fields("cdUsuario").asinteger = ModSULIB.glbCdUsuario
            End If


        Else
            ' From 2017 on, only AtualizacaoUsuario stores the user from cDados. Every other
            ' operation records glbcdUsuarioAutentica.
            If parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_AtualizacaoUsuario Then
                objContainerDB.Data.fields("cdUsuario").asinteger = cDados.fields("cdUsuario").asinteger
            Else
                objContainerDB.Data.fields("cdUsuario").asinteger = glbcdUsuarioAutentica
            End If

        End If


        ' The timestamp is set on every path, including DDR updates that leave cdUsuario as
        ' loaded.
        objContainerDB.Data.fields("dtAtualizacao").asdate = fugRetornaDataCorrente()

        ' Any failure after this point returns False without setting parMensagemErro. Messages, if
        ' any, come from the container layer.
        If Not objContainerDB.Executar Then

            Return False

        Else

            ' The row is reloaded as persisted, and the backup structure is regenerated from it.
            ' This keeps it matching what ValidacaoIntegridade checks in funPodeGravar on the next
            ' operation.
            If Not objContainerDB.CarregaTodosRegistrosTabela(, True) Then
                Return False
            Else
                If Not cripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then
                    Return False
                End If

                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Appends one history row per successful change. The sequence number is per unit, and the text
    ''' comes from cDados. Returns True only when the insert executes. A failed sequence query or
    ''' insert returns False.
    ''' </summary>
    Private Function funGravaHistorico(ByVal parcdOperacao As enuOperacoesEncerramentoMensal) As Boolean

        Call subAtualizaBarraProgresso("Grava Histórico")

        Dim objContainerDB As New clsContainerDB
        Dim intNrMovimentoBloqueadoHistorico As Integer
        Dim rsTemp As DAORecordset
        Dim strSQL As String

        ' Imports copy rows in bulk and produce no history entry.
        If parcdOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_ImportacaoMovimento Then
            Return True

        End If

        ' COALESCE turns an empty history into 0. Example: a first entry gets 1, and a unit whose
        ' highest number is 7 gets 8. The read and the insert happen in separate statements.
        strSQL = "SELECT COALESCE(MAX(nrMovimentoBloqueadoHistorico),0) Sequencia" &
                 "  FROM MovimentoBloqueadoHistorico" &
                 " WHERE cdUnidadeGestora = " & cDados.fields("cdUnidadeGestora").asinteger
        If supConsultaSQL(strSQL,
                      enuSQLTipo.SQLSelect,
                      glfDataBaseODBC,
                      rsTemp) Then

            If Not rsTemp.EOF Then
                intNrMovimentoBloqueadoHistorico = rsTemp("Sequencia").Value
            End If

            rsTemp.Close()
            intNrMovimentoBloqueadoHistorico = intNrMovimentoBloqueadoHistorico + 1

            objContainerDB.InicializarDB("MovimentoBloqueadoHistorico", Nothing, glfDataBaseODBC, enuPlataforma.SQLServer, SULibrary.TipoParametro.prmProcedure, enuBancoFinanceira.Envio)

            objContainerDB.Servico = enumContainerDBServico.enuInsert

            ' Initialization without a caller-supplied text gets a fixed description, because the
            ' history row always takes its text from dsHistorico.
            If parcdOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_InicializacaoTabela Then
                If Trim(cDados.fields("dsHistorico").asstring) = "" Then
                    cDados.fields("dsHistorico").asstring = "Inicialização da Tabela"
                End If
            End If


            objContainerDB.Data.LoadRecordFromContainer(cDados)

            ' Prestação de contas lock changes are logged with idMesBloqueado forced to 1,
            ' whatever the period's actual state.
            If parcdOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioMes Then
                objContainerDB.Data.fields("idMesBloqueado").asinteger = 1
            End If

            ' The history always records the authenticated user, even where the MovimentoBloqueado
            ' row stores a different one.
            objContainerDB.Data.fields("cdUsuario").asinteger = glbcdUsuarioAutentica
            objContainerDB.Data.fields("dtAtualizacao").asdate = fugRetornaDataCorrente()
            objContainerDB.Data.fields("dsMovimentoBloqueadoHistorico").asstring = Trim(cDados.fields("dsHistorico").asstring)

            objContainerDB.Data.fields("nrMovimentoBloqueadoHistorico").asinteger = intNrMovimentoBloqueadoHistorico

            If Not objContainerDB.Executar() Then
                objContainerDB = Nothing
            Else
                objContainerDB = Nothing
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Decides whether BloqueioContabil must be updated, and opens glfDataBaseAR when it must. A
    ''' True result with parNaoUsaAR set means "skip, not an error". A True result without it means
    ''' the connection is open, and the caller must close it.
    ''' </summary>
    Private Function funCriaConexaoAR(ByRef parMensagemErro As String,
                                      ByRef parNaoUsaAR As Boolean) As Boolean

        Dim objUnidadeGestora As New clsUnidadeGestora

        Dim objUnidadeGestoraDTO As New UnidadeGestoraDTO

        Dim objParametrosARSRV As New ParametrosARSRV

        ' Without the rules editor there is nothing to update, so the function reports success and
        ' sets parNaoUsaAR.
        If Not objParametrosARSRV.UtilizaEditorRegras() Then

            'Não possui editor de regras

            parNaoUsaAR = True
            Return True

        End If


        If Not objUnidadeGestora.ObterUnidadeGestora(cDados.fields("cdUnidadeGestora").asinteger,
                                                   objUnidadeGestoraDTO,
                                                   parMensagemErro
                                                   ) Then

            Return False

        Else

            ' Units with idFormaContabilizacao 1 that are not of type prefeitura also skip the AR
            ' update.
            If objUnidadeGestoraDTO.idFormaContabilizacao = 1 And objUnidadeGestoraDTO.idTipoInstituicao <> enumTipoInstituicao.enuPrefeitura Then
                'Verifica se é prefeitura e utiliza AR

                parNaoUsaAR = True
                Return True

            End If

        End If

        If Not objParametrosARSRV.CriaConexaoAR(glfDataBaseAR) Then
            parMensagemErro = "Não foi possível abrir o banco de dados do GARMETIX AR."
            Return False

        Else
            ' When the version check fails, the connection opened just before is closed here,
            ' because the caller will not close it on a False result.
            If Not objParametrosARSRV.ValidaVersaoAR(glfDataBaseAR, parMensagemErro) Then
                glfDataBaseAR.Close()
                Return False

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Mirrors a close or reopen onto the daily rows of BloqueioContabil in the AR database for the
    ''' month's date range. Periods 0 and 13 are ignored. Every exit after the connection opens
    ''' closes glfDataBaseAR.
    ''' </summary>
    Private Function funAtualizaBloqueioContabil(ByRef parMensagemErro As String) As Boolean

        Dim dtInicio As Date
        Dim dtFim As Date
        Dim intMesEncerramento As Int16
        Dim logNaoUsaAR As Boolean

        Call subAtualizaBarraProgresso("Atualiza Bloqueio Contábil")

        ' Periods 0 and 13 return before any connection is made. The progress step above is still
        ' consumed, which keeps the bar count unchanged.
        If InInt(cDados.fields("dtMesMovimento").asinteger, "0,13") Then
            Return True

        ElseIf Not funCriaConexaoAR(parMensagemErro, logNaoUsaAR) Then

            Return False
        ElseIf logNaoUsaAR Then
            Return True
        End If

        ' Codes above 12 are treated as December for building the range.
        intMesEncerramento = cDados.fields("dtMesMovimento").asinteger
        If intMesEncerramento > 12 Then
            intMesEncerramento = 12
        End If

        ' Dates are assembled as day/month/year strings. Example: month 3 of 2020 gives dtInicio
        ' 01/03/2020, and dtFim 01/04/2020 minus one day, which is 31/03/2020.
        dtInicio = "01/" & intMesEncerramento & "/" & glbExercicio
        dtFim = "01/" & If(intMesEncerramento = 12, 1, intMesEncerramento + 1) & "/" & If(intMesEncerramento = 12, glbExercicio + 1, glbExercicio)
        dtFim = VB6VariantMethods.DateAdd6("d", -1, dtFim)

        ' For month 12, dtFim starts at 31/12 and loses one more day, ending on 30/12. For codes
        ' above 12, both bounds become 31/12 of the exercise, so only that single date is
        ' affected.
        If cDados.fields("dtMesMovimento").asinteger = 12 Then
            dtFim = VB6VariantMethods.DateAdd6("d", -1, dtFim)
        ElseIf cDados.fields("dtMesMovimento").asinteger > 12 Then
            ' Ao encerrar em Dezembro ou em Reabertura em meses superiores ao de Dezembro bloqueia o ano todo.
            dtInicio = "31/12/" & glbExercicio
            dtFim = "31/12/" & glbExercicio
        End If

        ' Four updates, one per status group. Closing moves rows in groups (1,2), (3,4,5), (6,7,8)
        ' and (9,10,11) to 1, 4, 7 and 10. Reopening moves them to 2, 5, 8 and 11. Rows outside
        ' these groups are left as they are.
        If Not supCreateRecordset("UPDATE BloqueioContabil SET inBloqueio = " &
                                  If(cDados.fields("idMesBloqueado").asinteger = 1, "1", "2") &
                                  " WHERE inBloqueio in (1,2)" &
                                  " AND dtBloqueio >= " & funSQLAjustaData(dtInicio) &
                                  " AND dtBloqueio <= " & funSQLAjustaData(dtFim),
                                  enuSQLTipo.SQLSelect, , glfDataBaseAR, ,
                                  enuAbrangencia.AbrangenciaTipo_Ambos) Then
            glfDataBaseAR.Close()

            Return False

        ElseIf Not supCreateRecordset("UPDATE BloqueioContabil SET inBloqueio = " &
                                      If(cDados.fields("idMesBloqueado").asinteger = 1, "4", "5") &
                                      " WHERE inBloqueio in (3,4,5)" &
                                      " AND dtBloqueio >= " & funSQLAjustaData(dtInicio) &
                                      " AND dtBloqueio <= " & funSQLAjustaData(dtFim),
                                      enuSQLTipo.SQLSelect, , glfDataBaseAR, ,
                                      enuAbrangencia.AbrangenciaTipo_Ambos) Then
            glfDataBaseAR.Close()

            Return False

        ElseIf Not supCreateRecordset("UPDATE BloqueioContabil SET inBloqueio = " &
                                      If(cDados.fields("idMesBloqueado").asinteger = 1, "7", "8") &
                                      " WHERE inBloqueio in (6,7,8)" &
                                      " AND dtBloqueio >= " & funSQLAjustaData(dtInicio) &
                                      " AND dtBloqueio <= " & funSQLAjustaData(dtFim),
                                      enuSQLTipo.SQLSelect, , glfDataBaseAR, ,
                                      enuAbrangencia.AbrangenciaTipo_Ambos) Then
            glfDataBaseAR.Close()

            Return False

        ElseIf Not supCreateRecordset("UPDATE BloqueioContabil SET inBloqueio = " &
                                      If(cDados.fields("idMesBloqueado").asinteger = 1, "10", "11") &
                                      " WHERE inBloqueio in (9,10,11)" &
                                      " AND dtBloqueio >= " & funSQLAjustaData(dtInicio) &
                                      " AND dtBloqueio <= " & funSQLAjustaData(dtFim),
                                      enuSQLTipo.SQLSelect, , glfDataBaseAR, ,
                                      enuAbrangencia.AbrangenciaTipo_Ambos) Then
            glfDataBaseAR.Close()

            Return False

        Else
            ' Only closing adds rows. Each day in the range gets an inBloqueio 1 row unless some
            ' row for that date already exists. Example: closing March tries 31 inserts.
            If cDados.fields("idMesBloqueado").asinteger = 1 Then
                Do While dtInicio <= dtFim
                    If Not supCreateRecordset("INSERT INTO BloqueioContabil (dtBloqueio,inBloqueio)" &
                                              " SELECT " & funSQLAjustaData(dtInicio) & "," & If(cDados.fields("idMesBloqueado").asinteger = 1, 1, 2) &
                                              " WHERE NOT EXISTS (SELECT 1 FROM BloqueioContabil BC" &
                                              " WHERE BC.dtBloqueio = " & funSQLAjustaData(dtInicio) & ")",
                                              enuSQLTipo.SQLSelect, , glfDataBaseAR, ,
                                              enuAbrangencia.AbrangenciaTipo_Ambos) Then
                        glfDataBaseAR.Close()

                        Return False
                    End If

                    dtInicio = VB6VariantMethods.DateAdd6("d", 1, dtInicio)
                Loop
            End If

            glfDataBaseAR.Close()

            Return True
        End If

    End Function

    ''' <summary>
    ''' Sets up the bar only when a label is given, with Max equal to the number of steps the caller
    ''' expects. Without a label all later progress updates do nothing.
    ''' </summary>
    Private Sub subInicializaBarraProgresso(ByVal parNumeroAcoes As Int16, Optional ByVal parLabel As VBLibrary.VB6Label = Nothing,
                                            Optional ByVal parProgressBar As VBLibrary.VB6ProgressBar = Nothing)

        If Not parLabel Is Nothing Then
            glfLabel = parLabel
            glfProgressBar = parProgressBar
            glfProgressBar.Value = 0
            glfProgressBar.Max = parNumeroAcoes
        End If

    End Sub
    ''' <summary>
    ''' Each call advances the bar by exactly one. The number of calls during a run must therefore
    ''' stay in step with the Max chosen in GravaEncerramentoMensal.
    ''' </summary>
    Private Sub subAtualizaBarraProgresso(ByVal parDescricaoAcao As String)

        If Not glfLabel Is Nothing Then

            glfLabel.Caption = parDescricaoAcao
            Me.glfProgressBar.Value += 1
            ' DoEvents lets the form repaint the label and bar while the long operation keeps
            ' running on the UI thread.
            VBLibrary.VB6Methods.DoEvents6() 'Não Reajustar

        End If

    End Sub

    ''' <summary>
    ''' When closing a month from 1 to 11, moves each transfer's positive reduction balance from the
    ''' closing month to the next month. It does this by executing two programmed movements per
    ''' transfer. Returns False as soon as any validation or execution fails.
    ''' </summary>
    Private Function funRealocacaoTransferenciaFinanceira(ByVal parRealocaTransferenciaFinanceira As Boolean, ByRef parMensagemErro As String) As Boolean

        Dim rsTemp As DAORecordset
        Dim strSQL As String

        ' Skipped on reopening, for periods above 11, or when the caller does not request it.
        ' Periods above 11 are excluded because the second movement targets month + 1 within the 1
        ' to 12 schedule.
        If cDados.fields("idMesBloqueado").asinteger = 0 Or cDados.fields("dtMesMovimento").asinteger > 11 Or Not parRealocaTransferenciaFinanceira Then
            Return True
        End If

        Call subAtualizaBarraProgresso("Realocando Transferência Financeira")

        Dim clsProgTransfFinanceira As New clsProgTransfFinanceira
        clsProgTransfFinanceira.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
        clsProgTransfFinanceira.Data.fields("dtMovimento").asdate = fugRetornaUltimoDiaMes("01/" & cDados.fields("dtMesMovimento").asinteger & "/" & glbExercicio)

        ' The screen query in reduction mode lists the transfers this unit can reduce on the last
        ' day of the closing month.
        strSQL = clsProgTransfFinanceira.MontaConsultaTela(enuTipoProgramacaoTransfFinanceira.enuTipoProgramacaoTransfFin_Reducao, "", True)

        clsProgTransfFinanceira = Nothing

        If Not supConsultaSQL(strSQL,
                          enuSQLTipo.SQLSelect,
                          glfDataBaseODBC,
                          rsTemp) Then

            Return False

        End If

        Dim cdTipoMovimento As enuTransferenciaTipoMovimentoHistorico
        Dim vlSaldo As Decimal

        Do While Not rsTemp.EOF

            ' The first movement's type depends on whether the row's type is ConcedidaPI. The
            ' second movement, further down, uses the paired code.
            cdTipoMovimento = If(rsTemp("cdTipoMovimento").value = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI, 662, 652)
            vlSaldo = 0

            clsProgTransfFinanceira = New clsProgTransfFinanceira
            clsProgTransfFinanceira.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
            clsProgTransfFinanceira.Data.fields("dtMovimento").asdate = fugRetornaUltimoDiaMes("01/" & cDados.fields("dtMesMovimento").asinteger & "/" & glbExercicio)
            clsProgTransfFinanceira.Data.fields("idTransferenciaFinanceiraFR").asinteger = rsTemp("idTransferenciaFinanceiraFR").value
            clsProgTransfFinanceira.Data.fields("inTipoTransferencia").asinteger = If(rsTemp("cdTipoMovimento").value = 660, 1, 2)
            ' The available reduction balance is loaded per month. The closing month's balance is
            ' read only when the schedule has at least that many entries; otherwise vlSaldo stays
            ' 0 and the row is skipped.
            clsProgTransfFinanceira.CarregaSldDisponivelReducao()
            If clsProgTransfFinanceira.ProgramacaoMensal.Count >= cDados.fields("dtMesMovimento").asinteger Then
                clsProgTransfFinanceira.ProgramacaoMensal.Index = cDados.fields("dtMesMovimento").asinteger
                vlSaldo = clsProgTransfFinanceira.ProgramacaoMensal.fields("vlSaldo").ascurrency
            End If

            ' Demanda 61090 - com exceção dos meses de Março (Quadrimestre) e Junho (Bimestre), existindo saldo disponível no Encerramento do mês e
            ' em meses anteriores houver transferência zerada, realoca os saldos para o mês de Dezembro
            ' e o valor acumulado dos meses que possuem saldos negativos, para o mês de encerramento
            If vlSaldo > 0 And glbExercicio >= 2017 Then
                ' From exercise 2017 on, for months after Janeiro, a positive balance is replaced
                ' by the running total of months 1 through the closing month if any of those
                ' months is negative. Example: balances -30, 50, 100 for months 1 to 3 give 120.
                If (cDados.fields("dtMesMovimento").asinteger > EncerramentoMensal.Janeiro) Then

                    ' Both values restart for each transfer row, because they are declared inside
                    ' the loop.
                    Dim possuiMesNegativo As Boolean = False
                    Dim vlMesesNegativos As Decimal = 0

                    For i As Int16 = 1 To cDados.fields("dtMesMovimento").asinteger
                        clsProgTransfFinanceira.ProgramacaoMensal.Index = i

                        If clsProgTransfFinanceira.ProgramacaoMensal.fields("vlSaldo").AsCurrency < 0 Then
                            possuiMesNegativo = True
                        End If

                        vlMesesNegativos = vlMesesNegativos + clsProgTransfFinanceira.ProgramacaoMensal.fields("vlSaldo").AsCurrency

                    Next

                    ' When no month was negative, the closing month's own balance is kept.
                    If possuiMesNegativo Then
                        vlSaldo = vlMesesNegativos
                    End If
                End If

            End If

            clsProgTransfFinanceira = Nothing

            '27/03/2017 - O objetivo sera saldar os saldos residuais de Transferência Financeira FR antes do corte de contas, restando no encerramento
            ' somente os saldos necessários.
            If vlSaldo > 0 Then

                'Reduz os saldos disponíveis, criando programação de redução negativa nas duas contas FR.

                clsProgTransfFinanceira = New clsProgTransfFinanceira
                ' The first movement places vlSaldo only in the closing month's slot of the
                ' 12-month schedule. Every other month gets 0.
                clsProgTransfFinanceira.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
                clsProgTransfFinanceira.Data.fields("dtMovimento").asdate = fugRetornaUltimoDiaMes("01/" & cDados.fields("dtMesMovimento").asinteger & "/" & glbExercicio)
                clsProgTransfFinanceira.Data.fields("idTransferenciaFinanceiraFR").asinteger = rsTemp("idTransferenciaFinanceiraFR").value
                clsProgTransfFinanceira.Data.fields("DescricaoLog").asstring = "Encerramento Mensal"
                ' Demanda 48684 - finalização do processo automatizado de Estorno/Recomposição de Transferência Financeira
                clsProgTransfFinanceira.Data.fields("TipoProgramacaoEngrenagem").asinteger = clsProgTransfFinanceira.funRetornaTipoProgramacao(cdTipoMovimento)
                clsProgTransfFinanceira.Data.fields("CdTipoMovimentoExecutar").asinteger = cdTipoMovimento
                clsProgTransfFinanceira.Data.fields("CdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
                clsProgTransfFinanceira.Data.fields("NrSequenciaMovtoOrigem").asinteger = rsTemp("NrSequenciaMovtoOrigem").value
                clsProgTransfFinanceira.Data.fields("cdFonteRecurso").asinteger = rsTemp("cdFonteRecurso").value
                clsProgTransfFinanceira.Data.fields("cdAplicacao").asinteger = rsTemp("cdAplicacao").value
                clsProgTransfFinanceira.Data.fields("cdOrgaoConcessor").asinteger = rsTemp("cdOrgaoUGOrigem").value
                clsProgTransfFinanceira.Data.fields("cdOrgaoRecebedor").asinteger = rsTemp("cdOrgaoUGDestino").value
                clsProgTransfFinanceira.Data.fields("cdHistoricoPadrao").asinteger = cdTipoMovimento
                clsProgTransfFinanceira.Data.fields("dsComplHistorico").asstring = "Órgão Concessor: " & rsTemp("cdOrgaoUGOrigem").value & ", Órgão Recebedor: " & rsTemp("cdOrgaoUGDestino").value & ", FR: " & rsTemp("cdFonteRecurso").value & ", CA: " & fugRetornaCdAplicacaoID(rsTemp("cdAplicacao").value)
                clsProgTransfFinanceira.Data.fields("dsFinalidade").asstring = ""
                clsProgTransfFinanceira.Data.fields("idFundamentoLegal").asinteger = 0
                clsProgTransfFinanceira.Data.fields("NrFundamentoLegal").asstring = ""
                clsProgTransfFinanceira.Data.fields("vlMovimento").ascurrency = vlSaldo

                ' All twelve months are written so that no value from a previous use of the
                ' schedule remains.
                For intMes As Int16 = 1 To 12
                    clsProgTransfFinanceira.ProgramacaoMensal.Index = intMes
                    clsProgTransfFinanceira.ProgramacaoMensal.fields("dtMesTransferencia").asinteger = intMes
                    clsProgTransfFinanceira.ProgramacaoMensal.fields("vlMovimentoTransferencia").ascurrency = If(intMes = cDados.fields("dtMesMovimento").asinteger, vlSaldo, 0)
                Next

                ' The same Sim flag is set on both movements before validation.
                clsProgTransfFinanceira.Data.fields("IdNaoConsisteInversaoSaldo").asinteger = EnumSimNao.Sim

                ' Each movement is validated before execution. A failure on the second movement
                ' leaves the first one already executed.
                If Not clsProgTransfFinanceira.funValidaProgramacao(parMensagemErro) Then
                    Exit Function
                End If

                If Not clsProgTransfFinanceira.Executa(parMensagemErro) Then
                    Exit Function
                End If

                clsProgTransfFinanceira = Nothing

                ' The second movement uses the counterpart codes and puts the same amount in month
                ' + 1. Example: closing month 5 reduces month 5 and adds to month 6.
                cdTipoMovimento = If(rsTemp("cdTipoMovimento").value = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI, 661, 651)

                clsProgTransfFinanceira = New clsProgTransfFinanceira
                clsProgTransfFinanceira.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
                clsProgTransfFinanceira.Data.fields("dtMovimento").asdate = fugRetornaUltimoDiaMes("01/" & cDados.fields("dtMesMovimento").asinteger & "/" & glbExercicio)
                clsProgTransfFinanceira.Data.fields("idTransferenciaFinanceiraFR").asinteger = rsTemp("idTransferenciaFinanceiraFR").value
                clsProgTransfFinanceira.Data.fields("DescricaoLog").asstring = "Encerramento Mensal"
                ' Demanda 48684 - finalização do processo automatizado de Estorno/Recomposição de Transferência Financeira
                clsProgTransfFinanceira.Data.fields("TipoProgramacaoEngrenagem").asinteger = clsProgTransfFinanceira.funRetornaTipoProgramacao(cdTipoMovimento)
                clsProgTransfFinanceira.Data.fields("CdTipoMovimentoExecutar").asinteger = cdTipoMovimento
                clsProgTransfFinanceira.Data.fields("CdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
                clsProgTransfFinanceira.Data.fields("NrSequenciaMovtoOrigem").asinteger = rsTemp("NrSequenciaMovtoOrigem").value
                clsProgTransfFinanceira.Data.fields("cdFonteRecurso").asinteger = rsTemp("cdFonteRecurso").value
                clsProgTransfFinanceira.Data.fields("cdAplicacao").asinteger = rsTemp("cdAplicacao").value
                clsProgTransfFinanceira.Data.fields("cdOrgaoConcessor").asinteger = rsTemp("cdOrgaoUGOrigem").value
                clsProgTransfFinanceira.Data.fields("cdOrgaoRecebedor").asinteger = rsTemp("cdOrgaoUGDestino").value
                clsProgTransfFinanceira.Data.fields("cdHistoricoPadrao").asinteger = cdTipoMovimento
                clsProgTransfFinanceira.Data.fields("dsComplHistorico").asstring = "Órgão Concessor: " & rsTemp("cdOrgaoUGOrigem").value & ", Órgão Recebedor: " & rsTemp("cdOrgaoUGDestino").value & ", FR: " & rsTemp("cdFonteRecurso").value & ", CA: " & fugRetornaCdAplicacaoID(rsTemp("cdAplicacao").value)
                clsProgTransfFinanceira.Data.fields("dsFinalidade").asstring = ""
                clsProgTransfFinanceira.Data.fields("idFundamentoLegal").asinteger = 0
                clsProgTransfFinanceira.Data.fields("NrFundamentoLegal").asstring = ""
                clsProgTransfFinanceira.Data.fields("vlMovimento").ascurrency = vlSaldo

                For intMes As Int16 = 1 To 12
                    clsProgTransfFinanceira.ProgramacaoMensal.Index = intMes
                    clsProgTransfFinanceira.ProgramacaoMensal.fields("dtMesTransferencia").asinteger = intMes
                    clsProgTransfFinanceira.ProgramacaoMensal.fields("vlMovimentoTransferencia").ascurrency = If(intMes = cDados.fields("dtMesMovimento").asinteger + 1, vlSaldo, 0)
                Next

                clsProgTransfFinanceira.Data.fields("IdNaoConsisteInversaoSaldo").asinteger = EnumSimNao.Sim

                If Not clsProgTransfFinanceira.funValidaProgramacao(parMensagemErro) Then
                    Exit Function
                End If

                If Not clsProgTransfFinanceira.Executa(parMensagemErro) Then
                    Exit Function
                End If

                clsProgTransfFinanceira = Nothing

            End If

            rsTemp.MoveNext()
        Loop

        rsTemp.Close()

        Return True

    End Function

    ''' <summary>
    ''' When closing a month from 1 to 11, with cronograma enabled and requested, moves each fixed
    ''' cronograma amount from the closing month to the next one. Returns False on the first
    ''' execution failure.
    ''' </summary>
    Private Function funRealocacaoCronogramaDesembolso(ByVal parRealocaCronogramaDesembolso As Boolean, ByRef parMensagemErro As String) As Boolean

        Dim rsTemp As DAORecordset

        ' The early return covers reopening, units that do not use cronograma, periods above 11,
        ' and a caller who did not ask for reallocation.
        If cDados.fields("idMesBloqueado").asinteger = 0 Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuNaoUsaCronograma Or cDados.fields("dtMesMovimento").asinteger > 11 Or Not parRealocaCronogramaDesembolso Then

            ' When closing months 1 to 11, the bar Max counts this step even if it is skipped. A
            ' blank step keeps the bar total consistent.
            If cDados.fields("idMesBloqueado").asinteger = 1 And cDados.fields("dtMesMovimento").asinteger <= 11 Then
                Call subAtualizaBarraProgresso("")
            End If

            Return True

        End If

        Call subAtualizaBarraProgresso("Realocando Cronograma de Desembolso")

        Dim clsCronogramaDesembolso As New clsCronogramaDesembolso
        Dim strDsComplemento As String = ""

        clsCronogramaDesembolso.InicializaContainer()
        clsCronogramaDesembolso.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
        clsCronogramaDesembolso.Data.fields("dtMovimento").asdate = fugRetornaUltimoDiaMes("01/" & cDados.fields("dtMesMovimento").asinteger & "/" & glbExercicio)

        ' The query's description argument labels this use, and its rows supply the fixed amounts
        ' per organization and resource combination.
        If Not supConsultaSQL(clsCronogramaDesembolso.MontaConsultaSQL("Realocação do Cronograma de Desembolso", True),
                      enuSQLTipo.SQLSelect,
                      glfDataBaseODBC,
                      rsTemp) Then

            Return False

        End If

        Do While Not rsTemp.EOF

            ' The complement lists only positive codes, joined with commas. Example: órgão 2,
            ' unidade 5 and FR 100 give "Órgão: 2, Unidade: 5, FR: 100".
            strDsComplemento = ""
            If rsTemp("cdOrgao").value > 0 Then
                strDsComplemento = "Órgão: " & rsTemp("cdOrgao").value
            End If

            If rsTemp("cdUnidade").value > 0 Then
                strDsComplemento = strDsComplemento & If(Trim(strDsComplemento) = "", "", ", ") & "Unidade: " & rsTemp("cdUnidade").value
            End If

            If rsTemp("cdDepartamento").value > 0 Then
                strDsComplemento = strDsComplemento & If(Trim(strDsComplemento) = "", "", ", ") & "Unid. Exec.: " & rsTemp("cdDepartamento").value
            End If

            If rsTemp("cdGrupo").value > 0 Then
                strDsComplemento = strDsComplemento & If(Trim(strDsComplemento) = "", "", ", ") & "Grupo: " & rsTemp("cdGrupo").value
            End If

            If rsTemp("cdFonteRecurso").value > 0 Then
                strDsComplemento = strDsComplemento & If(Trim(strDsComplemento) = "", "", ", ") & "FR: " & rsTemp("cdFonteRecurso").value
            End If

            If rsTemp("cdAplicacao").value > 0 Then
                strDsComplemento = strDsComplemento & If(Trim(strDsComplemento) = "", "", ", ") & "CA: " & fugRetornaCdAplicacaoID(rsTemp("cdAplicacao").value)
            End If

            ' Rows with no positive fixed amount produce no movement, and the current object is
            ' reused for the next row.
            If rsTemp("vlFixado").value > 0 Then

                clsCronogramaDesembolso.InicializaContainer()

                clsCronogramaDesembolso.Data.fields("cdUnidadeGestora").asinteger = cDados.fields("cdUnidadeGestora").asinteger
                clsCronogramaDesembolso.Data.fields("dtMovimento").asdate = fugRetornaUltimoDiaMes("01/" & cDados.fields("dtMesMovimento").asinteger & "/" & glbExercicio)
                clsCronogramaDesembolso.Data.fields("vlMovimentoCronograma").ascurrency = rsTemp("vlFixado").value
                clsCronogramaDesembolso.Data.fields("dsComplemento").asstring = strDsComplemento
                clsCronogramaDesembolso.Data.fields("idEstorno").asinteger = 0
                clsCronogramaDesembolso.Data.fields("cdFonteRecurso").asinteger = rsTemp("cdFonteRecurso").value
                clsCronogramaDesembolso.Data.fields("cdAplicacao").asinteger = rsTemp("cdAplicacao").value

                clsCronogramaDesembolso.Data.fields("nrSequenciaSistema").asinteger = 0
                clsCronogramaDesembolso.Data.fields("nrFundamentoLegal").asstring = ""
                clsCronogramaDesembolso.Data.fields("idFundamentoLegal").asinteger = 0
                clsCronogramaDesembolso.Data.fields("cdEmenta").asinteger = 0
                clsCronogramaDesembolso.Data.fields("idGeraMovimento").asinteger = 1

                clsCronogramaDesembolso.Data.fields("cdOrgao").asinteger = rsTemp("cdOrgao").value
                clsCronogramaDesembolso.Data.fields("cdUnidade").asinteger = rsTemp("cdUnidade").value
                clsCronogramaDesembolso.Data.fields("cdDepartamento").asinteger = rsTemp("cdDepartamento").value
                clsCronogramaDesembolso.Data.fields("cdGrupoDespesa").asinteger = rsTemp("cdGrupo").value

                ' Three realocation entries: the first with month 1 and zero values, then the
                ' closing month holding the amount as previous, then month + 1 holding it as
                ' current.
                clsCronogramaDesembolso.MontaValoresRealocacao(0, 1, 0, 0)
                clsCronogramaDesembolso.MontaValoresRealocacao(NrSequenciaSistema:=0,
                                                           MesRealocacao:=cDados.fields("dtMesMovimento").asinteger,
                                                           vlRecebidoRealocadoAnterior:=rsTemp("vlFixado").value,
                                                           vlRecebidoRealocadoAtual:=0)
                clsCronogramaDesembolso.MontaValoresRealocacao(NrSequenciaSistema:=0,
                                                           MesRealocacao:=cDados.fields("dtMesMovimento").asinteger + 1,
                                                           vlRecebidoRealocadoAnterior:=0,
                                                           vlRecebidoRealocadoAtual:=rsTemp("vlFixado").value)

                If Not clsCronogramaDesembolso.Executar(parMensagemErro) Then
                    clsCronogramaDesembolso = Nothing

                    Return False

                End If

                ' A fresh object after each execution prevents realocation entries from one row
                ' being carried into the next.
                clsCronogramaDesembolso = New clsCronogramaDesembolso

            End If

            rsTemp.MoveNext()
        Loop

        rsTemp.Close()

        Return True

    End Function

    ''' <summary>
    ''' Sets the global function and service strings before logging. The service text combines unit
    ''' and month, for example "UG:5 - Mês: 3". Returns False only when funIncluiLog fails.
    ''' </summary>
    Private Function funInsereLog(ByVal parFuncao As String) As Boolean

        glbFuncao = parFuncao
        glbServico = "UG:" & cDados.fields("cdUnidadeGestora").asinteger & " - Mês: " & cDados.fields("dtMesMovimento").asinteger

        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' Runs the save, then the log, then the history. The log and history are written only after
    ''' the row is saved. A BloqueioMes call with nothing to change returns True without logging.
    ''' </summary>
    Private Function funGravaOperacao(ByVal parOperacao As enuOperacoesEncerramentoMensal, ByRef parMensagemErro As String) As Boolean

        Dim logNaoPrecisaGravar As Boolean

        If Not funGravaEncerramentoMensal(parOperacao, parMensagemErro, logNaoPrecisaGravar) Then
            If logNaoPrecisaGravar Then
                Return True
            Else
                Return False
            End If
        ElseIf Not funInsereLog("Encerramento Mensal" & If(parOperacao = enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioMes, " - Bloqueio/Desbloqueio Prestação de Contas", "")) Then
            Return False

        ElseIf Not funGravaHistorico(parOperacao) Then
            Return False

        Else
            Return True

        End If

    End Function

    ''' <summary>
    ''' Deletes the unit's rows from MovimentoBloqueado, then MovimentoBloqueadoOrigem, then
    ''' MovimentoBloqueadoHistorico. It stops at the first failed delete, and earlier deletes stay
    ''' done. Returns True only when all three succeed.
    ''' </summary>
    Private Function funExcluiTabelasEncerramentoMensal(ByVal parCdUnidadeGestora As Int16) As Boolean

        If supExecutaSQL("DELETE FROM MovimentoBloqueado WHERE cdUnidadeGestora = " & parCdUnidadeGestora,
                      enuSQLTipo.SQLSelect,
                      glfDataBaseODBC) Then

            If supExecutaSQL("DELETE FROM MovimentoBloqueadoOrigem WHERE cdUnidadeGestora = " & parCdUnidadeGestora,
                              enuSQLTipo.SQLSelect,
                              glfDataBaseODBC) Then

                If supExecutaSQL("DELETE FROM MovimentoBloqueadoHistorico WHERE cdUnidadeGestora = " & parCdUnidadeGestora,
                                  enuSQLTipo.SQLSelect,
                                  glfDataBaseODBC) Then

                    Return True

                End If
            End If

        End If

    End Function

#End Region

#Region "Funções Públicas"

    ''' <summary>
    ''' Validates once, then writes every record of the given container with the import operation,
    ''' which skips history. It stops at the first failure, and records already written stay
    ''' written. An empty container returns True without writing.
    ''' </summary>
    Public Function CopiaInformacoes(ByVal parListaEncerramento As SULibrary.clsContainer, ByRef parMensagemErro As String) As Boolean

        Me.glfListaEncerramento = parListaEncerramento

        ' For the import operation, funPodeGravar runs only the integrity check, so the list
        ' contents themselves are not validated here.
        If funPodeGravar(enuOperacoesEncerramentoMensal.enuEncerramento_ImportacaoMovimento, parMensagemErro) Then
            glfListaEncerramento.MoveFirst()
            ' The cursor advances only after a successful write. A failure returns right away,
            ' with the cursor still on the failing record.
            While Not glfListaEncerramento.EOF
                If funGravaOperacao(enuOperacoesEncerramentoMensal.enuEncerramento_ImportacaoMovimento, parMensagemErro) Then
                    glfListaEncerramento.MoveNext()

                Else
                    Return False

                End If
            End While


            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs the integrity check, then removes every period and history row of the unit. Any failure
    ''' returns False.
    ''' </summary>
    Public Function ExcluiEncerramentoMensal(ByVal parCdUnidadeGestora As Int16, ByRef parMensagemErro As String) As Boolean

        If funPodeGravar(enuOperacoesEncerramentoMensal.enuEncerramento_ExclusaoInfo, parMensagemErro) Then

            If funExcluiTabelasEncerramentoMensal(parCdUnidadeGestora) Then
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Writes the same DDR adjustment to one period of every unit with the current accounting form
    ''' and code below 8000. A failure stops the loop, and units already processed keep the change.
    ''' A failed unit query returns False.
    ''' </summary>
    Public Function AtualizaInformacoesAjustesDDR(ByVal parDtMesMovimento As Int16, ByVal parExcluirAjustes As Boolean, ByRef parMensagemErro As String,
                                                  Optional ByVal parChaveAjusteDDR As String = "", Optional ByVal parAjusteDDRInEncParcial As String = "", Optional ByVal pardtAjusteDDR As Date = #12/30/1899#) As Boolean

        Dim rsUG As DAORecordset

        If Not supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora" &
                              " WHERE idFormaContabilizacao = " & glbFormaContabilizacao &
                              " AND cdUnidadeGestora < 8000 ",
                              enuSQLTipo.SQLSelect,
                              glfDataBaseODBC,
                              rsUG) Then
            Exit Function
        End If

        Do While Not rsUG.EOF
            ' cDados is rebuilt for each unit so no value from the previous unit reaches
            ' funPodeGravar or the write.
            cDados.DeleteAll()
            cDados.Insert()

            cDados.fields("cdUnidadeGestora").asinteger = rsUG("cdUnidadeGestora").value
            cDados.fields("dtMesMovimento").asinteger = parDtMesMovimento

            ' Removal stores type "M", flag "N" and an empty key, dated on the last day of the
            ' period. Adding stores type "A" with the caller's key, flag and date.
            If parExcluirAjustes Then 'Exclusão do Ajuste
                cDados.fields("chaveAjusteDDR").asstring = ""
                cDados.fields("tpAjusteDDR").asstring = "M"
                cDados.fields("AjusteDDRInEncParcial").asstring = "N"
                ' Periods above Dezembro use month 12 for the date. Example: period 14 in exercise
                ' 2020 gives 31/12/2020.
                cDados.fields("dtAjusteDDR").asdate = fugRetornaUltimoDiaMes("01/" & If(parDtMesMovimento <= EncerramentoMensal.Dezembro, parDtMesMovimento, 12) & "/" & glbExercicio)
            Else
                cDados.fields("chaveAjusteDDR").asstring = parChaveAjusteDDR
                cDados.fields("tpAjusteDDR").asstring = "A"
                cDados.fields("AjusteDDRInEncParcial").asstring = parAjusteDDRInEncParcial
                cDados.fields("dtAjusteDDR").asdate = pardtAjusteDDR
            End If

            If funPodeGravar(enuOperacoesEncerramentoMensal.enuEncerramento_AtualizacaoDDR, parMensagemErro) Then
                If Not funGravaOperacao(enuOperacoesEncerramentoMensal.enuEncerramento_AtualizacaoDDR, parMensagemErro) Then
                    Exit Function
                End If
            Else
                Exit Function
            End If

            rsUG.MoveNext()
        Loop

        rsUG.Close()

        Return True

    End Function

    ''' <summary>
    ''' Creates the 15 period rows, codes 0 to 14, for a unit, all open. Insert-only mode means it
    ''' fails if a row already exists. It stops at the first failure, and earlier periods stay
    ''' created.
    ''' </summary>
    Public Function InicializaTabelaEncerramento(ByVal parCdUnidadeGestora As Int16, ByRef parMensagemErro As String) As Boolean

        For intMes As Int16 = 0 To 14

            cDados.DeleteAll()
            cDados.Insert()

            cDados.fields("cdUnidadeGestora").asinteger = parCdUnidadeGestora
            cDados.fields("dtMesMovimento").asinteger = intMes

            cDados.fields("idMesBloqueado").asinteger = MES_ABERTO
            cDados.fields("idTipoAprovacao").asinteger = enumTipoAprovacao.enuOrcamento

            If funPodeGravar(enuOperacoesEncerramentoMensal.enuEncerramento_InicializacaoTabela, parMensagemErro) Then
                If Not funGravaOperacao(enuOperacoesEncerramentoMensal.enuEncerramento_InicializacaoTabela, parMensagemErro) Then
                    Exit Function
                End If
            Else
                Exit Function
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Records a budget approval situation on period 0 of the unit. The situation goes in
    ''' idMesBloqueado, and idTipoAprovacao later picks which column it lands in.
    ''' </summary>
    Public Function AtualizaSituacaoAprovacaoOrcamento(ByVal parCdUnidadeGestora As Int16,
                                                       ByVal parTipo As enumTipoAprovacao,
                                                       ByVal parNovaSituacao As enumSituacaoAprovacao,
                                                       ByRef parMensagemErro As String,
                                                       Optional ByVal parJustificativa As String = "") As Boolean
        cDados.DeleteAll()
        cDados.Insert()

        cDados.fields("cdUnidadeGestora").asinteger = parCdUnidadeGestora
        cDados.fields("dtMesMovimento").asinteger = 0

        ' Storing the situation here is what funGravaEncerramentoMensal reads back when it chooses
        ' the target column.
        cDados.fields("idMesBloqueado").asinteger = parNovaSituacao
        cDados.fields("idTipoAprovacao").asinteger = parTipo
        cDados.fields("JUSTIFICATIVA").asstring = parJustificativa

        Select Case parNovaSituacao

            Case enumSituacaoAprovacao.enuOrcamentoPropostaInicial
                cDados.fields("dsHistorico").asstring = "Orçamento - Proposta Inicial"

            Case enumSituacaoAprovacao.enuOrcamentoRevisadaOrgaoMunicipal
                If glbUtilizaRevisaoOrcamentoUG Then
                    cDados.fields("dsHistorico").asstring = "Orçamento - Revisão do Orçamento por Unidade Gestora"

                Else
                    cDados.fields("dsHistorico").asstring = "Orçamento - Revisada pelo Órgão Municipal"

                End If

            Case enumSituacaoAprovacao.enuOrcamentoAprovadaLegislativo
                ' The leading space is removed when funGravaHistorico trims the text for the
                ' history row.
                cDados.fields("dsHistorico").asstring = " Orçamento - Aprovada pelo Legislativo"

            Case enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza
                cDados.fields("dsHistorico").asstring = "Orçamento - Aprova / Contabiliza o Orçamento"

        End Select

        If funPodeGravar(enuOperacoesEncerramentoMensal.enuEncerramento_AprovacaoOrcamento, parMensagemErro) Then
            If funGravaOperacao(enuOperacoesEncerramentoMensal.enuEncerramento_AprovacaoOrcamento, parMensagemErro) Then
                Return True
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Sets or clears the prestação de contas lock for one period. Setting it from 2017 on requires
    ''' the month to be closed. A request matching the stored flag returns True with nothing
    ''' written.
    ''' </summary>
    Public Function AlteraBloqueioPrestacaoPeriodo(ByVal parCdUnidadeGestora As Int16, ByVal parDtMesMovimento As Int16, ByVal paridBloqueioPrestacaoContas As Int16, ByVal parcdUsuario As Int16, ByRef parMensagemErro As String) As Boolean

        cDados.DeleteAll()
        cDados.Insert()

        cDados.fields("cdUnidadeGestora").asinteger = parCdUnidadeGestora
        cDados.fields("dtMesMovimento").asinteger = parDtMesMovimento

        cDados.fields("idBloqueioPrestacaoContas").asinteger = paridBloqueioPrestacaoContas
        cDados.fields("dsHistorico").asstring = If(cDados.fields("idBloqueioPrestacaoContas").asinteger = 0, "Retirado bloqueio do período realizado pela prestação de contas.", "Bloqueio do período realizado pela prestação de contas.")
        cDados.fields("idTipoAprovacao").asinteger = 1
        ' cdUsuario is taken from the authenticated user. It is stored on the row only for
        ' exercises up to 2016.
        cDados.fields("cdUsuario").asinteger = glbcdUsuarioAutentica

        If funPodeGravar(enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioMes, parMensagemErro) Then
            If funGravaOperacao(enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioMes, parMensagemErro) Then
                Return True
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If

    End Function

#Region "Novo Código"

    ''' <summary>
    ''' Builds a query for the most recent active standard entry set valid by 31/12 of the exercise.
    ''' The set must contain an entry whose configuration has the accounting-entry-type option. Only
    ''' idConjuntoLancamento is read by the caller.
    ''' </summary>
    Private Function FunRetornaSQLTipo() As String

        FunRetornaSQLTipo = ("SELECT DISTINCT TOP 1 CLP.idConjuntoLancamento, CLP.dsConjuntoLancamento, CLP.dtVigencia, " &
                             "       IIF(CLP.idSituacao = 0,'Ativado','Desativado') as idSituacao,clp.idsituacao as idsituacaoCodigo " &
                             "  FROM PPAConjuntoLancamentoPadronizado CLP" &
                             " WHERE CLP.dtVigencia = (SELECT MAX(dtVigencia) FROM PPAConjuntoLancamentoPadronizado CLP2" &
                             "                          WHERE CLP2.idConjuntoLancamento = CLP.idConjuntoLancamento" &
                             "                            AND CLP2.dtVigencia <= " & funSQLAjustaData(VB6Methods.CDate6("31/12/" & glbExercicio)) & ")" &
                             "   AND CLP.idSituacao = 0" &
                             "   AND EXISTS " &
                             " (SELECT TOP 1 LCP.idlancamento " &
                             "    FROM PPALancamentoPadronizado LCP, PPAItensConjuntoLancamentoPadronizado Item, " &
                             "         PPALancamentoPadronizadoConfiguracoes Configuracao " &
                             "   WHERE Item.idLancamento = LCP.idLancamento" &
                             "     AND LCP.idLancamento = Configuracao.idLancamento" &
                             "     AND LCP.dtVigencia = Configuracao.dtVigencia" &
                             "     AND Item.dtVigenciaConjunto = CLP.dtVigencia" &
                             "     AND Item.idConjuntoLancamento = CLP.idConjuntoLancamento" &
                             "     AND LCP.dtVigencia = (SELECT MAX(dtVigencia) FROM PPALancamentoPadronizado LCP2" &
                             "                            WHERE LCP2.idLancamento = LCP.idLancamento" &
                             "                              AND LCP2.dtVigencia <= " & funSQLAjustaData(VB6Methods.CDate6("31/12/" & glbExercicio)) & ")" &
                             " AND Configuracao.idOpcao = " & enuOpcoesConfiguracaoLancamentoPadronizado.enuTipoLancamentoContabil & ")" &
                             " ORDER BY clp.dtVigencia DESC")

    End Function

    ''' <summary>
    ''' Returns the set id, or 0 when none qualifies. On 0 it passes the setup instructions to the
    ''' exception helper and then returns 0.
    ''' </summary>
    Private Function FunObterCampoCLP() As Integer
        Dim intVLOpcao As Integer
        intVLOpcao = supValorSQL(FunRetornaSQLTipo, enuSQLTipo.SQLSelect, glbDataBasePAODBC, "idConjuntoLancamento", 0)

        If intVLOpcao = 0 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Para a execução do Encerramento do Exercício, é necessária a existência de um CLP ativo que possua um " &
                                      "LCP vinculado com o Tipo de Lançamento Contábil igual a 'Encerramento de Exercício'." & vbCrLf & vbCrLf &
                                      "Realize o cadastro necessário através da tela de Conjunto de Lançamentos Padronizados (CP / Arquivos / Cadastro / Configurações da Contabilização).")
        End If

        Return intVLOpcao
    End Function

    ''' <summary>
    ''' Only for December, delegates the December closing entries to clsEncerramentoExercicio. The
    ''' last argument is True when paridMesBloqueado equals EnumIdMesBloqueado.Ativo. Other months
    ''' return True without action.
    ''' </summary>
    Private Function FunGravarLancamentosEncerramento(ByVal parCdUnidadeGestora As Int16, ByVal parDtMesMovimento As Int16, ByVal paridMesBloqueado As Int16, ByRef parMensagemErro As String) As Boolean

        ' The authenticated user is captured before the December routine and written back after it
        ' succeeds. Later steps that store glbcdUsuarioAutentica therefore see the value from
        ' entry.
        Dim cdUsuario As Int16
        cdUsuario = glbcdUsuarioAutentica

        If parDtMesMovimento = EncerramentoMensal.Dezembro Then
            Dim EncExerc As New clsEncerramentoExercicio
            EncExerc.CodigoCLP = FunObterCampoCLP()
            EncExerc.HistoricoPadrao = EnumHistoricoPadraoCP.EncerramentoResultadoMes12
            EncExerc.Complemento = "Lançamentos de Encerramento do Mês 12"

            If Not EncExerc.funGravaLancamentoEncerramentoDezembro(parMensagemErro, parCdUnidadeGestora, paridMesBloqueado = EnumIdMesBloqueado.Ativo) Then

                ' A failure without a message from the routine gets a generic one, so the caller
                ' always has text to show.
                If String.IsNullOrWhiteSpace(parMensagemErro) Then
                    parMensagemErro = "Não foi possível atualizar as informações do Encerramento Mensal."
                End If

                Return False
            End If

            glbcdUsuarioAutentica = cdUsuario
        End If

        Return True

    End Function

    ''' <summary>
    ''' Main close or reopen entry point for one unit and period. It validates, runs the
    ''' reallocations and December entries, adds SP balances, saves the row with log and history,
    ''' removes SP balances, and finally updates BloqueioContabil. Steps before the save are not
    ''' undone if a later step fails.
    ''' </summary>
    Public Function GravaEncerramentoMensal(ByVal parCdUnidadeGestora As Int16, ByVal parDtMesMovimento As Int16, ByVal paridMesBloqueado As Int16, ByVal parHistorico As String, ByVal parRealocaCronogramaDesembolso As Boolean, ByVal parRealocaTransferenciaFinanceira As Boolean, ByRef parMensagemErro As String, Optional ByVal parLabel As VBLibrary.VB6Label = Nothing, Optional ByVal parProgressBar As VBLibrary.VB6ProgressBar = Nothing) As Boolean

        ' cDados is rebuilt from the parameters, because every helper in the chain reads the unit,
        ' period and direction from it.
        cDados.DeleteAll()
        cDados.Insert()

        cDados.fields("cdUnidadeGestora").asinteger = parCdUnidadeGestora
        cDados.fields("dtMesMovimento").asinteger = parDtMesMovimento
        cDados.fields("idMesBloqueado").asinteger = paridMesBloqueado

        cDados.fields("idTipoAprovacao").asinteger = enumTipoAprovacao.enuOrcamento

        cDados.fields("dsHistorico").asstring = parHistorico
        cDados.fields("cdUsuario").asinteger = glbcdUsuarioAutentica

        'Demanda 68695: Para a geração de Cronograma de Desembolso no mês parametrizado (PFR / Diretórios / Parâmetros / Suporte à Implementação / Dia mínimo desbloqueio SF), 
        'é necessário alterar o Bloqueio do Cronograma e o Bloqueio de Movimento de Cronograma. Portando, o contágio do percentual da barra de progresso será duas vezes o seu tempo de execução.
        'Demanda 66052 - Contágio de duas vezes para o Processo de SP

        'Contágio de seis vezes para o Processo de SP do encerramento do exercício anterior devido a incrementação
        subInicializaBarraProgresso(If(cDados.fields("idMesBloqueado").asinteger = 1 And cDados.fields("dtMesMovimento").asinteger <= 11, If(glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2021, 6, 5), If(glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2021, 4, 3)), parLabel, parProgressBar)

        ' The bar Max set just above counts the possible steps: 5 when closing months 1 to 11,
        ' otherwise 3. Each is one more for "SP" from 2021, which covers the balance step. All
        ' validation happens here, before any data is changed.
        If Not funPodeGravar(enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioReabertura, parMensagemErro) Then
            Return False
        ElseIf Not funRealocacaoCronogramaDesembolso(parRealocaCronogramaDesembolso, parMensagemErro) Then
            Return False
        ElseIf Not funRealocacaoTransferenciaFinanceira(parRealocaTransferenciaFinanceira, parMensagemErro) Then
            Return False
        ElseIf Not FunGravarLancamentosEncerramento(parCdUnidadeGestora:=parCdUnidadeGestora, parDtMesMovimento:=parDtMesMovimento, paridMesBloqueado:=paridMesBloqueado, parMensagemErro:=parMensagemErro) Then
            ' December entries are posted before the MovimentoBloqueado row changes, so a failure
            ' here leaves the period in its previous state.
            Return False
        ElseIf Not funGravarTransferenciaSaldosSP(parCdUnidadeGestora:=parCdUnidadeGestora, parDtMesMovimento:=parDtMesMovimento, paridMesBloqueado:=paridMesBloqueado, parMensagemErro:=parMensagemErro) Then
            ' Balances are added only on the closing direction, and before the save.
            Return False
        ElseIf Not funGravaOperacao(enuOperacoesEncerramentoMensal.enuEncerramento_BloqueioReabertura, parMensagemErro) Then
            Return False
        ElseIf Not funExcluirTransferenciaSaldosSP(parCdUnidadeGestora:=parCdUnidadeGestora, parDtMesMovimento:=parDtMesMovimento, paridMesBloqueado:=paridMesBloqueado, parMensagemErro:=parMensagemErro) Then
            ' Balance removal runs after the save and only for the other direction.
            Return False
        Else
            ' The AR update runs last, after the main database already reflects the change.
            If Not funAtualizaBloqueioContabil(parMensagemErro) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Stores only the user of a period row. It calls funGravaEncerramentoMensal directly, without
    ''' funPodeGravar, log or history, and returns True once that call finishes.
    ''' </summary>
    Public Function AtualizaUsuarioMovimento(ByVal parCdUnidadeGestora As Int16, ByVal parDtMesMovimento As Int16, ByVal parcdUsuario As Int16) As Boolean

        cDados.DeleteAll()
        cDados.Insert()

        cDados.fields("cdUnidadeGestora").asinteger = parCdUnidadeGestora
        cDados.fields("dtMesMovimento").asinteger = parDtMesMovimento
        cDados.fields("cdUsuario").asinteger = parcdUsuario

        Dim parMensagemErro As String = " "
        Dim parNaoPrecisaGravar As Boolean = True

        ' From exercise 2017 on, the row gets parcdUsuario. For earlier exercises the operation is
        ' neither BloqueioMes nor DDR, so ModSULIB.glbCdUsuario is stored instead. A missing row
        ' makes the write stop with a message.
        funGravaEncerramentoMensal(enuOperacoesEncerramentoMensal.enuEncerramento_AtualizacaoUsuario, parMensagemErro, parNaoPrecisaGravar)

        Return True

    End Function

    ''' <summary>
    ''' Maps each unit to its highest closed month between 1 and 12. Units with no closed month are
    ''' absent. A failed query returns an empty dictionary. Example: a unit with months 1 to 3
    ''' closed maps to 3.
    ''' </summary>
    Public Function ObterMesFinalBloqueadoporUG(ByVal parExercicio As Short) As Dictionary(Of Short, Short)

        Dim sql As VBLibrary.AutoStringBuilder = String.Empty
        Dim container As New SULibrary.clsContainer
        Dim mesFinalBloqueado As New Dictionary(Of Short, Short)

        sql = "SELECT cdUnidadeGestora, dtMesMovimento "
        sql &= " FROM MovimentoBloqueado"
        ' The correlated subquery keeps only the row whose month equals that unit's maximum closed
        ' month.
        sql &= " WHERE dtMesMovimento = (SELECT MAX(dtMesMovimento)  "
        sql &= "                         FROM MovimentoBloqueado MB "
        sql &= "                         WHERE MB.cdUnidadeGestora = MovimentoBloqueado.cdUnidadeGestora "
        sql &= "                           AND MB.dtMesMovimento BETWEEN 1 and 12"
        sql &= "                           AND MB.idMesBloqueado = " & EnumIdMesBloqueado.Bloqueado & ")"
        sql &= " AND dtMesMovimento BETWEEN 1 and 12"
        sql &= " AND MovimentoBloqueado.idMesBloqueado = " & EnumIdMesBloqueado.Bloqueado
        sql &= " ORDER BY dtMesMovimento "

        If container.LoadFromSQL(CStr(sql), glbDatabaseMvtoODBC) Then

            If Not container.EOF Then
                While Not container.EOF
                    ' The duplicate check keeps the first row if a unit appears more than once.
                    If Not mesFinalBloqueado.ContainsKey(CShort(container.fields("cdUnidadeGestora").asinteger)) Then
                        mesFinalBloqueado.Add(CShort(container.fields("cdUnidadeGestora").asinteger), CShort(container.fields("dtMesMovimento").asinteger))
                    End If

                    container.MoveNext()
                End While
            End If

        Else
            Return mesFinalBloqueado
        End If

        Return mesFinalBloqueado
    End Function

    ''' <summary>
    ''' Maps each unit below 9990 to the list of months 1 to 12 whose idMesBloqueado equals
    ''' parStatusMeses, in ascending order. Example: status 1 with months 1 and 2 closed for unit 5
    ''' gives 5 -&gt; [1, 2]. A failed query returns an empty dictionary.
    ''' </summary>
    Public Function ObterStatusEncerramentoporUG(ByVal parStatusMeses As Short, parExercicio As Short) As Dictionary(Of Short, List(Of Short))

        Dim sql As VBLibrary.AutoStringBuilder = String.Empty
        Dim container As New SULibrary.clsContainer
        Dim statusPorUG As New Dictionary(Of Int16, List(Of Short))

        sql = "SELECT cdUnidadeGestora, dtMesMovimento "
        sql &= " FROM MovimentoBloqueado"
        sql &= " WHERE dtMesMovimento BETWEEN 1 and 12"
        sql &= " AND MovimentoBloqueado.idMesBloqueado = " & parStatusMeses
        sql &= " AND cdUnidadeGestora < 9990 "
        sql &= " ORDER BY dtMesMovimento "

        Dim listaMeses As List(Of Short)

        If container.LoadFromSQL(CStr(sql), glbDatabaseMvtoODBC) Then

            If Not container.EOF Then
                While Not container.EOF
                    ' A unit's list is created on its first row and then reused. Ordering by month
                    ' in the query keeps each list ascending.
                    If statusPorUG.ContainsKey(CShort(container.fields("cdUnidadeGestora").asinteger)) = False Then
                        statusPorUG.Add(CShort(container.fields("cdUnidadeGestora").asinteger), New List(Of Int16))
                    End If

                    listaMeses = statusPorUG.Item(CShort(container.fields("cdUnidadeGestora").asinteger))

                    If listaMeses.Contains(CShort(container.fields("dtMesMovimento").asinteger)) = False Then
                        listaMeses.Add(CShort(container.fields("dtMesMovimento").asinteger))
                    End If

                    container.MoveNext()

                End While
            End If
        Else
            Return statusPorUG
        End If

        Return statusPorUG

    End Function

    ''' <summary>
    ''' Saldos correntes movements apply only when glbUFPrefeitura is "SP", from exercise 2021, and
    ''' for periods up to 12.
    ''' </summary>
    Private Function FunMovimentaTransferenciaSaldo(ByVal parDtMesMovimento As enuMesesEncerramento) As Boolean
        Return glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2021 AndAlso Not (parDtMesMovimento > 12)
    End Function

#End Region

#Region "Novo Código - Saldo Corrente de Transferência Finaceira"

    ''' <summary>
    ''' When the rule applies and the direction is Bloqueado, fetches the unit's adjustment
    ''' movements for the period and passes them to the service's Adicionar with a one-row
    ''' parameter. Returns True when nothing applies or nothing is found.
    ''' </summary>
    Private Function funGravarTransferenciaSaldosSP(ByVal parCdUnidadeGestora As Short, ByVal parDtMesMovimento As Short, ByVal paridMesBloqueado As Short, ByRef parMensagemErro As String) As Boolean

        If FunMovimentaTransferenciaSaldo(parDtMesMovimento) AndAlso paridMesBloqueado = EnumIdMesBloqueado.Bloqueado Then
            Dim parametroEncerramentoDB As SULibrary.clsContainer
            Dim parametroEncerramento As New SULibrary.clsContainer
            Dim unidadesGestoras As String
            Dim serv As ITransferenciaSaldosCorrentesSPServico = New TransferenciaSaldosCorrentesSPServico

            Call subAtualizaBarraProgresso("Saldos Correntes das Disponibilidades Extraorçamentárias")

            parametroEncerramento.AddField("cdUG", enuContainerDataType.ContainerDataTypeInt)
            parametroEncerramento.AddField("idBcteFinanceiro", enuContainerDataType.ContainerDataTypeString)
            parametroEncerramento.Insert()

            parametroEncerramento.fields("cdUG").asinteger = parCdUnidadeGestora
            ' The parameter row carries the unit and the "N" value for idBcteFinanceiro that the
            ' service receives alongside the movements.
            parametroEncerramento.fields("idBcteFinanceiro").asstring = "N"

            unidadesGestoras = "(" & parCdUnidadeGestora & ")"

            ' The unit is wrapped as a one-element list such as "(5)", the same list form used by
            ' ValidaAlteracaoBloqueioMovimento. The first argument False selects this call's
            ' variant of the query.
            parametroEncerramentoDB = serv.ObterMovimentoAjuste(False, unidadesGestoras, parDtMesMovimento, glbDatabaseMvtoODBC).ToContainer()

            If parametroEncerramentoDB.Count > 0 Then
                If Not serv.Adicionar(parametroEncerramento, parametroEncerramentoDB, parDtMesMovimento, parMensagemErro) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Counterpart of funGravarTransferenciaSaldosSP for the Ativo direction. It fetches the
    ''' movements with the first argument True and deletes them through the service. Returns True
    ''' when nothing applies or nothing is found.
    ''' </summary>
    Private Function funExcluirTransferenciaSaldosSP(ByVal parCdUnidadeGestora As Short, ByVal parDtMesMovimento As Short, ByVal paridMesBloqueado As Short, ByRef parMensagemErro As String) As Boolean

        If FunMovimentaTransferenciaSaldo(parDtMesMovimento) AndAlso paridMesBloqueado = EnumIdMesBloqueado.Ativo Then
            Dim parametroEncerramentoDB As SULibrary.clsContainer
            Dim unidadesGestora As String
            Dim serv As ITransferenciaSaldosCorrentesSPServico = New TransferenciaSaldosCorrentesSPServico

            Call subAtualizaBarraProgresso("Saldos Correntes das Disponibilidades Extraorçamentárias")

            unidadesGestora = "(" & parCdUnidadeGestora & ")"

            ' The progress step above is taken only when this rule applies, which matches the
            ' extra step counted for "SP" from 2021.
            parametroEncerramentoDB = serv.ObterMovimentoAjuste(True, unidadesGestora, parDtMesMovimento, glbDatabaseMvtoODBC).ToContainer()

            If parametroEncerramentoDB.Count > 0 Then
                If Not serv.Excluir(parametroEncerramentoDB, parDtMesMovimento, parMensagemErro) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function
#End Region

#End Region

End Class
