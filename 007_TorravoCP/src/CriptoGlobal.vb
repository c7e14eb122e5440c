' Keeps each registered table's integrity hash and its backup copy in step, and restores rows from
' that backup. Each instance is bound to one table by Inicializar, which builds that table's
' ICriptoIntegridade object, wraps it in an Integridade held in glfCriptoIntegridade, and
' reinitialises a shared CriptografiaServico. Backup generation loads inconsistent rows into a
' clsContainerDB, lets Integridade fill the original and backup containers, then writes the
' original table and then the backup table. Restoration reads the backup in pages and writes it
' back into the original table. The whole-database routines loop over the service's ListaTabelas
' and create a fresh instance per table.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports Torravo.CP.Cripto
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class CriptoGlobal

    ''' <summary>
    ''' Shared by every instance, so each Inicializar call reinitialises it for that instance's
    ''' table. The last table initialised by any instance determines the service's current state.
    ''' </summary>
    Private Shared criptografiaServico As ICriptografiaServico
    Shared Sub New()
        criptografiaServico = New CriptografiaServico(False)
    End Sub
    ''' <summary>
    ''' Used as an exception filter in most members. When integrity is disabled, errors become
    ''' success values. Otherwise the exception propagates to the caller.
    ''' </summary>
    Private ReadOnly Property IntegridadeDesabilitada As Boolean
        Get
            Return criptografiaServico.IntegridadeDesabilitada
        End Get
    End Property

    Private Sub InicializarServico(parCriptoTabela As enuCriptoTabela, parBaseDadosCadastro As DAODatabase)
        criptografiaServico.Inicializar(parCriptoTabela, parBaseDadosCadastro)
    End Sub

    ''' <summary>
    ''' Per-instance integrity object for the table chosen in Inicializar. Every member that reads
    ''' it needs Inicializar to have run first.
    ''' </summary>
    Dim glfCriptoIntegridade As Integridade

    Dim glfBaseDeOrigem As Boolean

    ''' <summary>
    ''' Asks the Integridade object which financial database the table lives in and resolves it to a
    ''' global DAODatabase. It reads the database name from that connection string. It then
    ''' initialises the Integridade with the global hash key and the shared service with the same
    ''' table and database.
    ''' </summary>
    Private Function InicializaCpGeral(parICriptoIntegridade As ICriptoIntegridade, parCriptoTabela As enuCriptoTabela) As Integridade
        Dim objeto As New Integridade
        Dim parBancoFinanceiraEnum As enuBancoFinanceira = CType(objeto.ObterEnumDatabseFinanceiraDaInterface(parICriptoIntegridade), enuBancoFinanceira)
        Dim parDataBaseODBC As DAODatabase = ObterGlbDatabeseODBC_PorEnumBancoFinanceira(parBancoFinanceiraEnum)
        Dim nomeBanco = ObterNomeDoBancoPorConnectionString(parDataBaseODBC.Connect)

        objeto.Inicializa(parICriptoIntegridade, nomeBanco, VariaveisGlobais.glbChaveHash)
        InicializarServico(parCriptoTabela, parDataBaseODBC)
        Return objeto
    End Function
    ''' <summary>
    ''' Must run before any other instance member, since they all read glfCriptoIntegridade. It
    ''' always returns True; failures surface as exceptions from the helpers.
    ''' </summary>
    Public Function Inicializar(parCriptoTabela As enuCriptoTabela) As Boolean

        Dim objeto As ICriptoIntegridade = ObterObjetoCriadoPorEnum(parCriptoTabela)

        glfCriptoIntegridade = InicializaCpGeral(objeto, parCriptoTabela)
        glfBaseDeOrigem = Not fugLicencaUsoCliente()
        Inicializar = True

    End Function

    ''' <summary>
    ''' Loads the table's inconsistent rows and rewrites their hash column by key. The backup table
    ''' is updated through GeraEstruturaBackupPeloContainerDBOriginalGravado. The container is set
    ''' to update only the hash column, matched on the key fields.
    ''' </summary>
    Public Function GeraEstruturaBackupTodosRegistros() As Boolean


        Try

            Dim sql = ObterSqlTodosRegistrosInconsistentes()

            ' Backup rows for inconsistent records are deleted before regeneration, so the pass
            ' that follows rebuilds them.
            If Not DeleteBackupComRegistrosInconsistentes() Then Throw New InvalidOperationException("Houve uma falha inesperada durante a atualização do banco de dados.")

            Dim containerDBClass As New clsContainerDB
            containerDBClass.Inicializar(ObterNomeTabelaOriginal(), ObterEnumDatabseFinanceira(), TipoParametro.enuCP)
            containerDBClass.CamposChave = ObterCamposChave()
            containerDBClass.Servico = enumContainerDBServico.enuUpdate
            containerDBClass.UtilizaSegundosData = True
            containerDBClass.CamposUpdate = ObterCampoNaTabelaOriginalComHash()
            ' Rows are read from the movement database. The original container was initialised
            ' with the table's own financial database enum.
            containerDBClass.Data.LoadFromSQL(sql, glbDatabaseMvtoODBC, 0, False)


            Return GeraEstruturaBackupPeloContainerDBOriginalGravado(containerDBClass)

        Catch When IntegridadeDesabilitada
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Writes recalculated hashes to the original table and, when the table has one, rows to its
    ''' backup table. The original must be written before the backup. The caller's container
    ''' settings are saved first and restored in Finally, so on success or failure the caller gets
    ''' back its own Servico, UtilizaSegundosData, CamposChave and CamposUpdate.
    ''' </summary>
    Public Function GeraEstruturaBackupPeloContainerDBOriginalGravado(parContainerDBOriginal As clsContainerDB) As Boolean

        Dim containerBackup As clsContainer = Nothing
        Dim containerDBBackup As clsContainerDB = Nothing

        Dim servicoOriginal = parContainerDBOriginal.Servico
        Dim UtilizaSegundosDataOriginal = parContainerDBOriginal.UtilizaSegundosData
        Dim campoChaveOriginal = parContainerDBOriginal.CamposChave
        Dim campoUpdateOriginal = parContainerDBOriginal.CamposUpdate

        Try
            ' The original container is temporarily forced into a key-matched update of the hash
            ' column only.
            parContainerDBOriginal.CamposChave = ObterCamposChave()
            parContainerDBOriginal.UtilizaSegundosData = True
            parContainerDBOriginal.Servico = enumContainerDBServico.enuUpdate
            parContainerDBOriginal.CamposUpdate = ObterCampoNaTabelaOriginalComHash()

            'Vai para pré - backup
            If PossuiTabelaDeBackup Then

                ' The backup container is built against the original container's database
                ' connection on the SQL Server platform. It uses update-or-insert and no generated
                ' ID, so the rows are matched by the same key fields as the original.
                containerDBBackup = New clsContainerDB
                containerDBBackup.InicializarDB(ObterNomeTabelaBackup(), Nothing, parContainerDBOriginal.DataBaseODBC, enuPlataforma.SQLServer, TipoParametro.enuCP, enuBancoFinanceira.Nulo)
                containerDBBackup.CamposChave = ObterCamposChave()
                containerDBBackup.GeraId = False
                containerDBBackup.CampoID = ""
                containerDBBackup.Servico = enumContainerDBServico.enuUpdateInsert
                ' Loading a single row and then deleting all rows leaves an empty container that
                ' still has the backup table's column layout. Integridade can fill that layout
                ' next.
                containerDBBackup.Data.LoadFieldsFromSQL("select top 1 * from " & ObterNomeTabelaBackup() & " ", parContainerDBOriginal.DataBaseODBC, 0)
                containerDBBackup.Data.DeleteAll()
                containerBackup = containerDBBackup.Data

            End If

            ' When there is no backup table, containerBackup stays Nothing and only the original
            ' rows are processed.
            If Not ObterContainersOriginalBackupAtualizados(parContainerDBOriginal.Data, containerBackup) Then
                Throw New InvalidOperationException("Não foi possivel atualizar os dados.")
            End If

            'pós backup
            Dim existemRegistros = (parContainerDBOriginal.Data.Count > 10)
            parContainerDBOriginal.UsaBarraProgresso = existemRegistros
            If Not parContainerDBOriginal.Executar() Then
                Throw New InvalidOperationException("Não foi possivel atualizar os dados originais.")
            End If

            ' Servico is reset here before the backup write. It is also reset again in Finally.
            parContainerDBOriginal.Servico = servicoOriginal

            If PossuiTabelaDeBackup Then
                containerDBBackup.UsaBarraProgresso = existemRegistros
                If Not containerDBBackup.Executar() Then
                    Throw New InvalidOperationException("Não foi possivel atualizar os dados de backup.")
                End If
            End If
            Return True
        Catch When IntegridadeDesabilitada
            Return True
        Finally
            parContainerDBOriginal.UtilizaSegundosData = UtilizaSegundosDataOriginal
            parContainerDBOriginal.Servico = servicoOriginal
            parContainerDBOriginal.CamposChave = campoChaveOriginal
            parContainerDBOriginal.CamposUpdate = campoUpdateOriginal

        End Try

    End Function


    ''' <summary>
    ''' Delegates to the integrity object; it requires Inicializar to have been called.
    ''' </summary>
    Public Function ObterNomeTabelaBackup() As String
        Return glfCriptoIntegridade.ObterNomeTabelaBackup
    End Function


    ''' <summary>
    ''' Validates only the current scope. Passing False skips the all-tables check.
    ''' </summary>
    Public Function ValidacaoIntegridade(ByRef parMensagemErro As String) As Boolean
        Return ValidacaoIntegridade(parMensagemErro, False)
    End Function


    Public Function ValidacaoIntegridade(ByRef parMensagemErro As String, parExecutaValidacaoTodosCadastros As Boolean) As Boolean


        ' Validation runs through the shared service against the movement database. The error text
        ' is returned through the ByRef message.
        Return criptografiaServico.ValidarIntegridade(parExecutaValidacaoTodosCadastros, glbDatabaseMvtoODBC, parMensagemErro)
    End Function

    ''' <summary>
    ''' Scans every registered table and builds a temporary instance for each until one has a
    ''' matching original table name. It then regenerates that table's backup. The comparison is
    ''' exact and case-sensitive. If no table matches, it returns True without doing any work.
    ''' </summary>
    Public Function GeraEstruturaBackupTodosRegistrosPeloNomeDaTabela(parNomeDaTabelaOriginal As String) As Boolean


        Try
            For I = 0 To criptografiaServico.ListaTabelas.Count - 1
                Dim criptoGlobal As New CriptoGlobal()
                criptoGlobal.Inicializar(criptografiaServico.ListaTabelas.Keys(I))
                If (criptoGlobal.ObterNomeTabelaOriginal() = parNomeDaTabelaOriginal) Then
                    Return criptoGlobal.GeraEstruturaBackupTodosRegistros()
                End If
            Next
            Return True

        Catch When IntegridadeDesabilitada
            Return True
        End Try

    End Function
    ''' <summary>
    ''' Regenerates backups for every registered table, advancing a progress bar per table. It stops
    ''' and returns False at the first table that reports failure. Unlike the other members, any
    ''' exception is reported through the exception handler and turned into False, regardless of
    ''' whether integrity is disabled.
    ''' </summary>
    Public Function GeraEstruturaBackupTodosRegistrosInconsistentesTodasTabelas() As Boolean

        Dim barra As New GARMETIX.Financeira.Utils.BarraProgresso("Recriando criptografia", criptografiaServico.ListaTabelas.Count)

        Try
            For I = 0 To criptografiaServico.ListaTabelas.Count - 1
                Dim criptoGlobal As New CriptoGlobal()

                criptoGlobal.Inicializar(criptografiaServico.ListaTabelas.Keys(I))
                If (Not criptoGlobal.GeraEstruturaBackupTodosRegistros()) Then
                    Return False
                End If
                barra.Incrementa()
            Next
            Return True

        Catch ex As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            ' Finaliza runs on every exit path, including the early False return.
            barra.Finaliza()
        End Try

    End Function
    ''' <summary>
    ''' Uses the same table-name lookup as GeraEstruturaBackupTodosRegistrosPeloNomeDaTabela, but
    ''' returns the hash column name. It returns an empty string when no table matches.
    ''' </summary>
    Public Function ObterNomeCampoHashPeloNomeDaTabela(parNomeDaTabelaOriginal As String) As String
        Try
            For I = 0 To criptografiaServico.ListaTabelas.Count - 1
                Dim criptoGlobal As New CriptoGlobal()
                criptoGlobal.Inicializar(criptografiaServico.ListaTabelas.Keys(I))
                If (criptoGlobal.ObterNomeTabelaOriginal() = parNomeDaTabelaOriginal) Then
                    Return criptoGlobal.ObterCampoNaTabelaOriginalComHash()
                End If
            Next
            Return ""

        Catch When IntegridadeDesabilitada
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the per-table database functions and then the aggregate dbo.FC_Integridade
    ''' function. The aggregate is built from all per-table objects collected in
    ''' objetosCriptografia. The aggregate step reads glfCriptoIntegridade, so this instance must
    ''' already be initialised.
    ''' </summary>
    Public Function RecriaStoredProcedureDeTodosCadastros() As Boolean
        Try
            ' One slot per registered table, filled in the same order as ListaTabelas, and handed
            ' to the aggregate function builder at the end.
            Dim objetosCriptografia = New Object(criptografiaServico.ListaTabelas.Count - 1) {}

            For I = 0 To criptografiaServico.ListaTabelas.Count - 1

                Dim objeto = ObterObjetoCriadoPorEnum(criptografiaServico.ListaTabelas.Keys(I))
                objetosCriptografia(I) = objeto

                ' InicializaCpGeral also reinitialises the shared service, so after the loop that
                ' service is set up for the last table in ListaTabelas.
                Dim objetoInstancia = InicializaCpGeral(objeto, criptografiaServico.ListaTabelas.Keys(I))

                Dim parBancoFinanceiraEnum As enuBancoFinanceira = CType(objetoInstancia.ObterEnumDatabseFinanceiraDaInterface(objeto), enuBancoFinanceira)
                Dim parDataBaseODBC As DAODatabase = ObterGlbDatabeseODBC_PorEnumBancoFinanceira(parBancoFinanceiraEnum)
                Dim nomeBanco = ObterNomeDoBancoPorConnectionString(parDataBaseODBC.Connect)
                objetoInstancia.AlteraNomeDoBancoDeDadosDaInterface(objeto, nomeBanco)

                ' The drop result is ignored, so a function that does not yet exist does not stop
                ' the rebuild.
                supExecutaSQL(CStr("DROP FUNCTION " & objetoInstancia.ObterNomeStoredProcedure(objeto)), enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC)

                ' If creating the real function fails, the function is dropped again and a
                ' placeholder version is created in its place. Only a failure of that placeholder
                ' aborts the whole rebuild.
                If Not supExecutaSQL(CStr(objetoInstancia.ObterSqlRecriaStoredProcedure(objeto, VariaveisGlobais.glbChaveHash)), enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC) Then
                    supExecutaSQL(CStr("DROP FUNCTION " & objetoInstancia.ObterNomeStoredProcedure(objeto)), enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC)

                    If Not supExecutaSQL(CStr(objetoInstancia.ObterSqlCriaStoredProcedureFake(objeto, VariaveisGlobais.glbChaveHash)), enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC) Then
                        Throw New InvalidOperationException("Falha geral ao estabelecer parametros de integridade individual.")
                    End If

                End If
            Next

            ' The aggregate function follows the same pattern: drop, create, and on failure drop
            ' and create a placeholder, throwing only if that also fails.
            supExecutaSQL("DROP FUNCTION dbo.FC_Integridade ", enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC)
            If Not supExecutaSQL(glfCriptoIntegridade.ObterSqlRecriaStoredProcedureDeTodosCadastros(VariaveisGlobais.glbChaveHash, objetosCriptografia), enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC) Then
                supExecutaSQL("DROP FUNCTION dbo.FC_Integridade ", enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC)
                If Not supExecutaSQL(glfCriptoIntegridade.ObterSqlCriaStoredProcedureIntegridadeFake(), enuSQLExecutionOptions.binExecSQLNoTransaction, glbDatabaseMvtoODBC) Then
                    Throw New InvalidOperationException("Falha geral ao estabelecer parametros de integridade individual.")
                End If

            End If
            Return True
        Catch When IntegridadeDesabilitada
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Thin wrapper that lets Integridade fill the original container and, when one is supplied,
    ''' the backup container.
    ''' </summary>
    Public Function ObterContainersOriginalBackupAtualizados(parContainerDadosOriginais As clsContainer,
                                                   Optional parContainerRetorno As clsContainer = Nothing) As Boolean

        Try
            Return glfCriptoIntegridade.ObterContainersOriginalBackupAtualizados(parContainerDadosOriginais, parContainerRetorno)
        Catch When IntegridadeDesabilitada
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Reverse direction of the previous wrapper. The GUID produced for a restoration run is passed
    ''' through to Integridade together with the backup and target containers.
    ''' </summary>
    Public Function ObterContainersBackupOriginalAtualizadosPeloBackup(parNewGuid As String, parContainerDadosOriginais As clsContainer,
                                                   Optional parContainerRetorno As clsContainer = Nothing) As Boolean

        Try
            Return glfCriptoIntegridade.ObterContainersBackupOriginalAtualizadosPeloBackup(parContainerDadosOriginais, parContainerRetorno, parNewGuid)
        Catch When IntegridadeDesabilitada
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Restores every registered table that has a backup table. A table that fails is reported
    ''' through the exception handler and the loop continues with the next table. It returns 1 in
    ''' every completed or swallowed case.
    ''' </summary>
    Public Function RecuperaEstruturaBackupHashDeTodosCadastros() As Short


        Try
            For I = 0 To criptografiaServico.ListaTabelas.Count - 1

                Dim cripto As New CriptoGlobal
                cripto.Inicializar(criptografiaServico.ListaTabelas.Keys(I))


                If cripto.PossuiTabelaDeBackup Then
                    If Not cripto.RecuperaEstruturaBackupTodosRegistros() Then
                        GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Operação Cancelada. Não foi possivel recuperar os dados de todos os registros da tabela " & cripto.ObterNomeTabelaOriginal)
                    End If
                End If
            Next

            Return 1

        Catch When IntegridadeDesabilitada
            Return 1
        End Try

    End Function


    ''' <summary>
    ''' Restores the original table from its backup in pages of 5000 rows. Each page is loaded into
    ''' a backup container set to update-or-insert on the encrypted-data column. That container is
    ''' handed to RecuperaEstruturaOriginalPeloContainerDBBackup. Tables without a backup table
    ''' return True immediately.
    ''' </summary>
    Public Function RecuperaEstruturaBackupTodosRegistros() As Boolean
        If glfCriptoIntegridade.PossuiTabelaDeBackup Then

            Dim nomebanco As String = ObterNomeDoBancoPorConnectionString(glbDatabaseMvtoODBC.Connect)

            Dim containerDBClass As New clsContainerDB
            containerDBClass.Inicializar(ObterNomeTabelaBackup(), ObterEnumDatabseFinanceira(), TipoParametro.enuCP)
            containerDBClass.CamposChave = ObterCamposChave()
            containerDBClass.Servico = enumContainerDBServico.enuUpdateInsert
            containerDBClass.CamposUpdate = ObterCampoNoBabkupComDadosCriptografados()
            containerDBClass.UtilizaSegundosData = True

            ' A single GUID is generated per run. The same value is used to build the restore SQL
            ' and is passed to every page's restoration call.
            Dim newGuid = supRetornaGUID(True)

            Dim sql = ObterSqlparaRestaurarTodosRegistros(nomebanco, newGuid)

            ' The default of -1 from supValorSQL is treated as a failed count.
            Dim quantidadeDeRegistros As Integer = CInt(supValorSQL(" SELECT COUNT(*) totalRegistros FROM (" & sql & ") ContadorRegistros ", TipoParametro.enuCP, glbDatabaseMvtoODBC, "totalRegistros", -1))

            If quantidadeDeRegistros < 0 Then
                Throw New ArgumentOutOfRangeException("Não foi possivel recuperar quantidade de registros sem integridade da tabela [" & ObterNomeTabelaOriginal() & "]")
            End If

            Const quantidadeDeRegistrosPorPagina = 5000
            Dim sqlPaginacao = " SELECT TOP " & quantidadeDeRegistrosPorPagina & " * FROM (" & sql & ") SQLPaginado "
            ' CInt rounds to the nearest even integer on .5. For example, 12000 rows give 2.4,
            ' which becomes 2, plus 1, so 3 pages; 7500 rows give 1.5, which becomes 2, plus 1, so
            ' 3 pages.
            Dim totalPaginas = CInt(quantidadeDeRegistros / quantidadeDeRegistrosPorPagina) + 1
            For paginaAtual = 1 To totalPaginas

                ' No offset is applied: each pass re-runs the same TOP 5000 query built with the
                ' same GUID.
                containerDBClass.Data.LoadFromSQL(sqlPaginacao, glbDatabaseMvtoODBC, 512, False)

                If Not Me.RecuperaEstruturaOriginalPeloContainerDBBackup(containerDBClass, newGuid) Then
                    Throw New InvalidOperationException("Não foi possivel recuperar a integridade de [" & ObterNomeTabelaOriginal() & "]")
                End If

            Next

        End If

        Return True
    End Function

    Private Function ObterSqlparaRestaurarTodosRegistros(parNomeDoBancoDeDados As String, parNewGuid As String) As String
        Return glfCriptoIntegridade.ObterSqlTabelaBackup(parNomeDoBancoDeDados, parNewGuid)
    End Function

    ''' <summary>
    ''' Writes one page of backup rows back into the original table, then writes the backup
    ''' container back to the backup table. The backup container must use exactly this table's key
    ''' fields. The comparison ignores case and surrounding spaces; for example, " id " and "ID" are
    ''' accepted.
    ''' </summary>
    Public Function RecuperaEstruturaOriginalPeloContainerDBBackup(parContainerDBBackup As clsContainerDB, parNewGuid As String) As Boolean

        Try
            If UCase(Trim(parContainerDBBackup.CamposChave)) <> UCase(Trim(ObterCamposChave())) Then
                Throw New InvalidOperationException("Campos chaves incompativeis com a rotina.")
            End If

            If PossuiTabelaDeBackup Then


                ' The target container uses update-or-insert on the original table, so restored
                ' rows either overwrite existing keys or are added.
                Dim containerDBOriginal As New clsContainerDB
                containerDBOriginal.Inicializar(ObterNomeTabelaOriginal(), ObterEnumDatabseFinanceira(), TipoParametro.enuCP)
                containerDBOriginal.CamposChave = ObterCamposChave()
                containerDBOriginal.Servico = enumContainerDBServico.enuUpdateInsert


                Dim parBancoFinanceiraEnum As enuBancoFinanceira = ObterEnumDatabseFinanceira()
                Dim parDataBaseODBC As DAODatabase = ObterGlbDatabeseODBC_PorEnumBancoFinanceira(parBancoFinanceiraEnum)
                ' The column layout is taken from the original table in its own financial
                ' database, and the rows are then cleared. Integridade fills in only the restored
                ' rows.
                containerDBOriginal.Data.LoadFieldsFromSQL("select top 1 * from " & ObterNomeTabelaOriginal() & " ", parDataBaseODBC, 0)
                containerDBOriginal.Data.DeleteAll()


                If Not ObterContainersBackupOriginalAtualizadosPeloBackup(parNewGuid, parContainerDBBackup.Data, containerDBOriginal.Data) Then
                    Throw New InvalidOperationException("Não foi possivel atualizar os dados.")
                End If

                Dim existemRegistros = (parContainerDBBackup.Data.Count > 10)


                parContainerDBBackup.UsaBarraProgresso = existemRegistros
                containerDBOriginal.UsaBarraProgresso = existemRegistros


                If Not containerDBOriginal.Executar() Then
                    Throw New InvalidOperationException("Não foi possivel atualizar os dados de Original.")
                End If

                ' The backup table is written back only when the restoration produced at least one
                ' row for the original table.
                If 0 < containerDBOriginal.Data.Count Then

                    ' The "Chave" column is removed from the backup container before it is written
                    ' back, so that column is not sent to the backup table.
                    parContainerDBBackup.Data.DeleteField("Chave")

                    If Not parContainerDBBackup.Executar() Then
                        Throw New InvalidOperationException("Não foi possivel atualizar o hash do backup.")
                    End If
                End If

            End If

            Return True
        Catch When IntegridadeDesabilitada
            Return True
        End Try
    End Function

    Public Function ObterNomeTabelaOriginal() As String
        Return glfCriptoIntegridade.ObterNomeTabelaOriginal
    End Function
    Public Function ObterCamposChave() As String
        Return glfCriptoIntegridade.ObterCamposChave
    End Function

    ''' <summary>
    ''' The integrity object's value is converted to the enuBancoFinanceira enum used by the
    ''' container and database lookups.
    ''' </summary>
    Private Function ObterEnumDatabseFinanceira() As enuBancoFinanceira
        Return CType(glfCriptoIntegridade.ObterEnumDatabseFinanceira, enuBancoFinanceira)
    End Function

    ''' <summary>
    ''' Deletes backup rows for inconsistent records when the table has a backup table. The
    ''' statement runs without an SQL timeout on the movement database. It returns True in both
    ''' branches.
    ''' </summary>
    Private Function DeleteBackupComRegistrosInconsistentes() As Boolean

        If PossuiTabelaDeBackup Then

            supCreateRecordset(glfCriptoIntegridade.ObterSqlDeleteBackupComRegistrosInconsistentes, enuSQLExecutionOptions.binDisabledSQLTimeout, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        End If

        Return True

    End Function

    Private Function ObterSqlTodosRegistrosInconsistentes() As String
        Return glfCriptoIntegridade.ObterSqlTodosRegistrosInconsistentes
    End Function


    ''' <summary>
    ''' Two tables get integrity objects whose constructors take values from globals (the exercise
    ''' year or the creation unit). Every other table is instantiated through the parameterless
    ''' constructor of the Type registered in ListaTabelas. A missing entry is reported through the
    ''' exception handler, which does not stop execution here.
    ''' </summary>
    Private Function ObterObjetoCriadoPorEnum(parCriptoTabela As enuCriptoTabela) As ICriptoIntegridade

        Dim criptografia As Type = Nothing

        If Not criptografiaServico.ListaTabelas.TryGetValue(parCriptoTabela, criptografia) Then
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("A tabela não existe no dicionário.")
        End If

        Select Case parCriptoTabela
            Case enuCriptoTabela.datTabelaMovimentoBloqueio
                Return New MovimentoBloqueado(CShort(glbExercicio))
            Case enuCriptoTabela.datTabelaPPAFornecedor
                Return New PPAFornecedor(glbCdUgCriacao)
            Case Else
                Return CType(Activator.CreateInstance(criptografia), ICriptoIntegridade)
        End Select
    End Function
    ''' <summary>
    ''' Maps a financial database enum to its global connection. Both enuPlanodeBeneficios and
    ''' enuPlanoAposentadoria resolve to glbDataBasePAODBC. Any other value throws
    ''' NotImplementedException, which becomes Nothing only when integrity is disabled.
    ''' </summary>
    Private Function ObterGlbDatabeseODBC_PorEnumBancoFinanceira(parEnuBancoFinanceira As enuBancoFinanceira) As DAODatabase
        Try
            Select Case parEnuBancoFinanceira
                Case enuBancoFinanceira.enuCP
                    Return glbDataBaseCPODBC
                Case enuBancoFinanceira.enuMVTO
                    Return glbDatabaseMvtoODBC
                Case enuBancoFinanceira.enuPlanodeBeneficios
                    Return glbDataBasePAODBC
                Case enuBancoFinanceira.enuSeguranca
                    Return glbDataBaseSTODBC
                Case enuBancoFinanceira.enuPlanoAposentadoria
                    Return glbDataBasePAODBC
                Case enuBancoFinanceira.enuTotalControle
                    Return (glbDataBaseTCODBC)
                Case enuBancoFinanceira.enuInvestimentoAssistencial
                    Return (glbDataBaseIAODBC)
            End Select
            Throw New NotImplementedException
        Catch When IntegridadeDesabilitada
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits the connection string on semicolons and trims and uppercases each part. The text
    ''' after "DATABASE=" is taken from any part that starts with it. For example, "Driver=X;
    ''' Database=Fin" yields "FIN". If several parts match, the last one wins. If none matches, it
    ''' throws, or returns an empty string when integrity is disabled.
    ''' </summary>
    Private Function ObterNomeDoBancoPorConnectionString(parConnectionString As String) As String


        Try
            Dim nomeDoBanco As String = ""
            Dim arrConnectString() As String = VB6Methods.Split6(parConnectionString, ";", -1, CompareMethod.Binary)
            For I = 0 To VB6ArrayMethods.UBound6(arrConnectString, 1)
                Dim item As String = Trim(UCase(arrConnectString(I)))
                If InStr(1, item, "DATABASE=") = 1 Then
                    nomeDoBanco = Trim(Replace(item, "DATABASE=", ""))
                End If
            Next
            If String.IsNullOrEmpty(nomeDoBanco) Then
                Throw New InvalidOperationException("Não foi possivel encontrar o nome do banco de dados na string de connexao.")
            End If

            Return nomeDoBanco

        Catch When IntegridadeDesabilitada
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' True when the current table keeps a backup copy; the backup and restore paths check this
    ''' before touching the backup table.
    ''' </summary>
    Public ReadOnly Property PossuiTabelaDeBackup As Boolean
        Get
            Return glfCriptoIntegridade.PossuiTabelaDeBackup
        End Get
    End Property
    ''' <summary>
    ''' Delegates to the integrity object and requires Inicializar to have run.
    ''' </summary>
    Public ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean
        Get
            Return glfCriptoIntegridade.IncluirNaVerificacaoDeIntegridade()
        End Get
    End Property

    ''' <summary>
    ''' Name of the hash column in the original table. Backup generation uses it as the only column
    ''' to update.
    ''' </summary>
    Public Function ObterCampoNaTabelaOriginalComHash() As String
        Return glfCriptoIntegridade.ObterCampoNaTabelaOriginalComHash
    End Function

    ''' <summary>
    ''' Name of the backup column holding encrypted data. Restoration uses it as the update column
    ''' of the backup container.
    ''' </summary>
    Public Function ObterCampoNoBabkupComDadosCriptografados() As String
        Return glfCriptoIntegridade.ObterCampoNoBabkupComDadosCriptografados
    End Function
End Class
