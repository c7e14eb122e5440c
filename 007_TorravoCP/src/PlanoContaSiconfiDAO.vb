' Reads and maintains the links between MSC/Siconfi chart-of-accounts entries and the system's own
' accounting accounts, as valid on one reference date. Inicializar must run first. It stores the
' date and the base-origin flag that the queries filter on, creates the shared PlanoContaDAO, and
' loads the system accounts into a collection that later lookups key by trimmed id. Loading
' methods turn query rows into PlanoContaSiconfi objects and attach linked system accounts taken
' from that collection. Writing methods close, insert, promote or delete rows of
' PLANO_CONTA_RELACIONAMENTO and related tables, and the insert and update paths refresh the
' CriptoGlobal backup structure after each write; other methods only build SQL text for callers to
' embed.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class PlanoContaSiconfiDAO

    ''' <summary>
    ''' Reference date, set only by Inicializar. Queries match relationship and chart-version rows
    ''' whose validity range contains it, and new links start on it.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Shared DAO created in Inicializar. ObterPlanoContasPorCodigo, ObterDadosPlanoConta,
    ''' ObterDadosPlanoContaporID and GravarListaPlanoConta use it, so they require a prior
    ''' successful Inicializar.
    ''' </summary>
    Private glfPlanoContaDAO As PlanoContaDAO
    Private glfBaseOrigem As enuMSC_Base_Origem
    ''' <summary>
    ''' Either "S" or "N", derived from glfBaseOrigem. It is written to IN_BASE_ORIGEM and used to
    ''' filter on that column, so each base only sees and changes its own links.
    ''' </summary>
    Private glfEstouNaBaseOrigemBD As String
    'Planos de Contas Sistema carregadas
    Private glfPlanoContaSistemaCollection As Collection

    ''' <summary>
    ''' Creates the collection empty so that Inicializar can fill it and the loading methods can
    ''' look system accounts up in it.
    ''' </summary>
    Public Sub New()
        glfPlanoContaSistemaCollection = New Collection
    End Sub
    Public ReadOnly Property DataVigencia As Date
        Get
            Return glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' Returns False when the shared DAO fails to initialise or the system accounts cannot be
    ''' loaded. Exceptions go to TratamentoExcecoes and also yield False, so callers must check the
    ''' result before using any other method.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parIN_Base_Origem As enuMSC_Base_Origem) As Boolean
        Try
            glfDataVigencia = parDataVigencia
            glfBaseOrigem = parIN_Base_Origem
            ' Only Base_Origem maps to "S"; every other value of the enum, Base_Producao included,
            ' maps to "N".
            glfEstouNaBaseOrigemBD = IIf(glfBaseOrigem = enuMSC_Base_Origem.Base_Origem, "S", "N")

            glfPlanoContaDAO = New PlanoContaDAO
            If Not glfPlanoContaDAO.Inicializar(glfDataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then
                Return False
            End If
            Dim planoContaSistemaDAO As New PlanoContaSistemaDAO
            ' The result of this Inicializar is not checked; only the load on the next line
            ' decides success.
            planoContaSistemaDAO.Inicializar(glfDataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem)
            If Not planoContaSistemaDAO.ObterPlanoContas(enuTipoBusca.Todas, glfPlanoContaSistemaCollection) Then
                Return False
            End If
            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Links a system account to a Siconfi account from the reference date onward. If the link
    ''' active on that date already points to the same Siconfi account, it returns True at once.
    ''' Otherwise it closes the active link on the day before the reference date, finds when the
    ''' next future link begins, and inserts a new row that fills the gap. Lookups only consider
    ''' rows with the current base flag.
    ''' </summary>
    Public Function GravarRelacionamentoComPlanoContaSistema(parPlanoContaSiconfi As IPlanoContaNegocio, parPlanoContaSistema As IPlanoContaNegocio) As Boolean
        Dim rs As DAORecordset
        Dim mySQL As String = ""
        ' Appended to both lookups so that links belonging to the other base flag are neither
        ' closed nor used to bound the new row.
        Dim SQLFiltro As String = " AND IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)
        Dim contaId As Integer
        Dim containerdb As clsContainerDB
        Dim dataFinal As Date

        Dim criptoGlobal As New CriptoGlobal()
        criptoGlobal.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.TB_PlanoContaRelacionamento)

        ' Finds the link of this system account that is active on the reference date.
        mySQL = "SELECT ID, ID_PLANO_CONTA FROM PLANO_CONTA_RELACIONAMENTO " & vbCrLf &
                  "                  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA "
        mySQL &= " AND ID_PLANO_CONTA_TORRAVO = " & Trim(parPlanoContaSistema.planoConta.idPlanoConta)
        mySQL &= SQLFiltro

        If supConsultaSQL(mySQL, 0, glbDataBasePAODBC, rs) Then
            ' Zero means there is no old link to close, so only the insertion below runs.
            contaId = 0
            If Not rs.EOF Then
                'Já existe, não teremos nada a fazer
                If rs("ID_PLANO_CONTA").Value = parPlanoContaSiconfi.planoConta.idPlanoConta Then
                    Return True
                    'Devemos alterar, senão houver nenhum outro relacionamento
                Else
                    contaId = rs("Id").Value
                End If
            End If

            ' Caso contrario eu descarto
            If contaId > 0 Then

                ' Reloads the old row by its id into a container in update mode, so that the
                ' end-date change below is written back to that same row.
                mySQL = "SELECT * FROM PLANO_CONTA_RELACIONAMENTO WHERE ID = " & Trim(contaId)
                containerdb = New clsContainerDB
                containerdb.Inicializar("PLANO_CONTA_RELACIONAMENTO", enuBancoFinanceira.enuPA)
                containerdb.GeraId = True
                containerdb.CamposChave = "ID"
                containerdb.Servico = enumContainerDBServico.enuUpdate
                If Not containerdb.Data.LoadFromSQL(mySQL, glbDataBasePAODBC, 0, False) Then
                    Return False
                End If
                containerdb.Data.MoveFirst()
                While Not containerdb.Data.EOF
                    ' Closing the old link on the day before keeps the ranges from overlapping:
                    ' with reference date D, the old link ends at D-1 and the new one starts at D.
                    containerdb.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("D", -1, glfDataVigencia)
                    containerdb.Data.MoveNext()
                End While
                If Not containerdb.Executar Then
                    Return False
                End If
                ' The update has already executed when this backup refresh runs, so a False here
                ' leaves the old link closed but no new link inserted.
                If Not criptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(containerdb) Then
                    Return False
                End If
            End If

            ' Earliest start date of any later link of this system account. It bounds the new row
            ' so that it does not overlap a future link.
            mySQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA " & vbCrLf &
                  "                  FROM PLANO_CONTA_RELACIONAMENTO " & vbCrLf &
                  "                  WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia)
            mySQL &= " AND ID_PLANO_CONTA_TORRAVO = " & Trim(parPlanoContaSistema.planoConta.idPlanoConta)
            mySQL &= SQLFiltro

            If Not supConsultaSQL(mySQL, 0, glbDataBasePAODBC, rs) Then
                Return False
            End If

            ' With no later link, MIN returns NULL and the new link gets an open-ended far-future
            ' end. Otherwise it ends the day before the next one starts: with reference date D and
            ' next start N, the new link covers D through N-1.
            If IsNull(rs("DATA_INICIO_VIGENCIA").Value) Then
                dataFinal = VB6Methods.CDate6("31/12/2999")
            Else
                dataFinal = VB6VariantMethods.DateAdd6("D", -1, rs("DATA_INICIO_VIGENCIA").Value)
            End If
            containerdb = New clsContainerDB
            containerdb.Inicializar("PLANO_CONTA_RELACIONAMENTO", enuBancoFinanceira.enuPA)
            containerdb.GeraId = True
            containerdb.CamposChave = "ID"
            containerdb.Servico = enumContainerDBServico.enuInsert
            containerdb("ID_PLANO_CONTA").AsInteger = parPlanoContaSiconfi.planoConta.idPlanoConta
            containerdb("ID_PLANO_CONTA_TORRAVO").AsInteger = parPlanoContaSistema.planoConta.idPlanoConta
            containerdb("DATA_INICIO_VIGENCIA").AsDate = glfDataVigencia
            containerdb("DATA_FINAL_VIGENCIA").AsDate = dataFinal
            containerdb("IN_BASE_ORIGEM").AsString = glfEstouNaBaseOrigemBD
            containerdb("DATA_ALTERACAO").AsDate = Date.Now
            ' Non-production bases keep the fixed seven-zero user code. Production stores the
            ' authenticated user padded to seven digits, so user 42 becomes "0000042".
            containerdb("CD_USUARIO").AsString = "0000000"
            If glfBaseOrigem = enuMSC_Base_Origem.Base_Producao Then
                containerdb("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            End If
            If Not containerdb.Executar Then
                containerdb = Nothing
                Return False
            Else

                Dim criptoGlobal2 As New CriptoGlobal()
                criptoGlobal2.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.TB_PlanoContaRelacionamento)

                ' A backup failure after a successful insert is raised as an exception instead of
                ' returning False, because the row is already written.
                If Not criptoGlobal2.GeraEstruturaBackupPeloContainerDBOriginalGravado(containerdb) Then
                    Throw New Exception("Erro ao gravar o relacionamento")
                End If

                containerdb = Nothing
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns True when at least one link flagged 'N' is active on the reference date and its
    ''' Siconfi account belongs to a chart version that is also valid on that date. The flag is
    ''' fixed at 'N' whatever glfBaseOrigem is. Errors are re-raised through PROC_ERR.
    ''' </summary>
    Public Function ExisteRelacionamentoUsuario() As Boolean
        Dim mySQL As AutoStringBuilder
        Dim rs As DAORecordset

        On Error GoTo PROC_ERR

        mySQL = ""
        ' TOP 1 is enough because only the existence of a row matters.
        mySQL &= "    SELECT TOP 1                                                     " _
               & "          rel.ID_PLANO_CONTA                                        " _
               & "     FROM PLANO_CONTA_RELACIONAMENTO Rel                            " _
               & "     join PLANO_CONTA PC                                            " _
               & "       on Rel.ID_PLANO_CONTA = PC.ID                                " _
               & "     join PLANO_CONTA_NIVEL Niv                                     " _
               & "       on PC.ID_PLANO_CONTA_NIVEL = Niv.ID                          " _
               & "     join PLANO_CONTA_VIGENCIA Vig                                  " _
               & "       on Niv.ID_PLANO_CONTA_VIGENCIA = Vig.ID                      " _
               & "                                                                    " _
               & "                                                                    " _
               & " WHERE " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "    " _
               & "       BETWEEN rel.DATA_INICIO_VIGENCIA And rel.DATA_FINAL_VIGENCIA " _
               & "   and " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "    " _
               & "       BETWEEN Vig.DATA_INICIO_VIGENCIA And Vig.DATA_FINAL_VIGENCIA " _
               & " And rel.IN_BASE_ORIGEM = 'N'"

        If Not supConsultaSQL(mySQL, 512, glbDataBasePAODBC, rs) Then
            Return False
        Else
            Return Not rs.EOF
        End If

' Reached only through On Error, since both branches of the query check return before this label.
PROC_ERR:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Takes every link active on the reference date that is flagged 'S', sets its flag to 'N' and
    ''' its user to the authenticated user, and executes the container with the insert service and
    ''' id generation configured here. It then refreshes the backup structure. Any error, including
    ''' the one raised when the backup fails, is re-raised through PROC_ERR.
    ''' </summary>
    Public Function GravarRelacionamentosSugeridos() As Boolean
        Dim containerdb As clsContainerDB
        Dim SQL As String = ""
        On Error GoTo PROC_ERR

        containerdb = New clsContainerDB
        containerdb.Inicializar("PLANO_CONTA_RELACIONAMENTO", enuBancoFinanceira.enuPA)
        containerdb.GeraId = True
        containerdb.CamposChave = "ID"
        containerdb.Servico = enumContainerDBServico.enuInsert

        SQL = "SELECT * FROM PLANO_CONTA_RELACIONAMENTO "
        SQL = SQL & "WHERE " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA "
        SQL = SQL & "AND IN_BASE_ORIGEM = 'S'"

        ' The load result is not checked. An empty result leaves the container at EOF, so the loop
        ' does nothing.
        containerdb.Data.LoadFromSQL(SQL, glbDataBasePAODBC, 512, False)
        While Not containerdb.Data.EOF
            containerdb.Data.FieldByName("IN_BASE_ORIGEM").AsString = "N"
            containerdb.Data.FieldByName("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            containerdb.Data.MoveNext()
        End While
        ' The loop leaves the cursor at EOF, so it is rewound before the container executes its
        ' rows.
        containerdb.Data.MoveFirst()

        If Not containerdb.Executar() Then
            Return False
        End If

        Dim criptoGlobal As New CriptoGlobal()
        criptoGlobal.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.TB_PlanoContaRelacionamento)

        If Not criptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(containerdb) Then
            ' Raising here jumps to PROC_ERR, which re-raises error 9991 to the caller; the Return
            ' False after it is not reached.
            Err.Raise(9991, "PlanoContaSiconfiDAO", "Erro ao gravar gerar a Integridade do relacionamento da MSC")
            Return False
        End If

        Return True

PROC_ERR:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Builds one PlanoContaSiconfi per PlanoContaID from a query that can return several rows per
    ''' account, one per link, and adds each object to the caller's collection under its trimmed id.
    ''' Every row also contributes linked system accounts: ID_PLANO_CONTA_RELACIONADO fills
    ''' PlanoContaRelacionados and ID_PLANO_CONTA_TORRAVO_ORIG fills Relacionados_BaseOrigem. Errors
    ''' close the recordset and are re-raised.
    ''' </summary>
    Public Function ObterPlanoContas(parTipoBusca As enuTipoBusca, parNivelPlanoConta As enuNivelPlanoConta, parPlanoContasCollection As Collection) As Boolean
        Dim rs1 As DAORecordset
        Dim mySQL As String = ""
        Dim planoContaDic As VB6Dictionary
        Dim planoContaSistemaId As Integer

        On Error GoTo PROC_ERR
        ' Tracks the accounts already created, so that later rows for the same id extend that
        ' object instead of creating a duplicate.
        planoContaDic = New VB6Dictionary

        Dim container As New clsContainer
        Dim planoconta As IPlanoContaNegocio

        Dim planoContaDAO As New PlanoContaDAO
        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then
            If Not supConsultaSQL(planoContaDAO.SQLObterPlanoContas(parTipoBusca, parNivelPlanoConta), 0, glbDataBasePAODBC, rs1) Then
                GoTo PROC_ERR
            End If
            container.LoadFromRecordset(rs1, False)
            While Not container.EOF
                ' mySQL is reused as the string key of the account: id 57 becomes "57" and is used
                ' both in the dictionary and, trimmed, in the caller's collection.
                mySQL = container.FieldByName("PlanoContaID").AsInteger
                If Not planoContaDic.Exists(mySQL) Then
                    planoconta = New PlanoContaSiconfi
                    planoconta.planoConta.Inicializar(Me.DataVigencia)
                    Call PreencherPlanoContaUsandoContainer(planoconta, container)
                    ' Adding a duplicate key to a Collection would raise an error; the dictionary
                    ' check ensures each id is added only once.
                    parPlanoContasCollection.Add(planoconta, Trim(mySQL))
                    planoContaDic.Add(mySQL, planoconta)
                End If
                ' Picks up the object for this row, whether it was created just now or on an
                ' earlier row with the same id.
                planoconta = planoContaDic(mySQL)
                If container.FieldByName("PlanoContaID").AsInteger = planoconta.planoConta.idPlanoConta Then
                    ' Zero means the row carries no link. Ids that are not in the loaded system
                    ' collection are skipped, and the Contains check attaches each id only once:
                    ' rows for account 57 that link to 101 and 101 again add 101 a single time.
                    planoContaSistemaId = container.FieldByName("ID_PLANO_CONTA_RELACIONADO").AsInteger
                    If planoContaSistemaId > 0 Then
                        If glfPlanoContaSistemaCollection.Contains(Trim(planoContaSistemaId)) Then
                            If Not planoconta.PlanoContaRelacionados.Contains(Trim(planoContaSistemaId)) Then
                                planoconta.PlanoContaRelacionados.Add(glfPlanoContaSistemaCollection(Trim(planoContaSistemaId)), Trim(planoContaSistemaId))
                            End If
                        End If
                    End If

                    ' Handled the same way as the column above, but kept in a separate collection
                    ' so the two link kinds never mix.
                    planoContaSistemaId = container.FieldByName("ID_PLANO_CONTA_TORRAVO_ORIG").AsInteger
                    If planoContaSistemaId > 0 Then
                        If glfPlanoContaSistemaCollection.Contains(Trim(planoContaSistemaId)) Then
                            If Not planoconta.Relacionados_BaseOrigem.Contains(Trim(planoContaSistemaId)) Then
                                planoconta.Relacionados_BaseOrigem.Add(glfPlanoContaSistemaCollection(Trim(planoContaSistemaId)), Trim(planoContaSistemaId))
                            End If
                        End If
                    End If
                End If

                container.MoveNext()
            End While
            rs1.Close()
            Return True
        End If
PROC_ERR:
        If Not rs1 Is Nothing Then rs1.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Looks up one Siconfi account by code. Its fields come from the first row, and every returned
    ''' row then adds its linked system accounts into PlanoContaRelacionados and
    ''' Relacionados_BaseOrigem, each id once, with ids missing from the loaded system collection
    ''' skipped. When the query fails, the current Err values are raised.
    ''' </summary>
    Public Function ObterPlanoContasPorCodigo(parCodigoPlanoConta As String, parTipoBusca As enuTipoBusca, ByRef parPlanoconta As IPlanoContaNegocio, parMensagemErro As String) As Boolean
        Dim rs1 As DAORecordset
        Dim container As New clsContainer
        Dim planocontaSistema As PlanoContaSistema
        Dim idPlanoContaSistema As Integer

        parPlanoconta = New PlanoContaSiconfi
        If supConsultaSQL(glfPlanoContaDAO.SQLObterPlanoContaPorCodigo(parCodigoPlanoConta, parTipoBusca), 0, glbDataBasePAODBC, rs1) Then

            container.LoadFromRecordset(rs1, False)
            ' Fills the fields before the loop. The cursor stays on the first row, so that row's
            ' links are still collected by the loop.
            Call PreencherPlanoContaUsandoContainer(parPlanoconta, container)
            While Not container.EOF

                idPlanoContaSistema = container.FieldByName("ID_PLANO_CONTA_RELACIONADO").AsInteger
                If idPlanoContaSistema > 0 Then
                    If glfPlanoContaSistemaCollection.Contains(Trim(idPlanoContaSistema)) Then
                        planocontaSistema = glfPlanoContaSistemaCollection(Trim(idPlanoContaSistema))
                        If Not parPlanoconta.PlanoContaRelacionados.Contains(Trim(idPlanoContaSistema)) Then
                            parPlanoconta.PlanoContaRelacionados.Add(planocontaSistema, Trim(idPlanoContaSistema))
                        End If
                    End If
                End If

                idPlanoContaSistema = container.FieldByName("ID_PLANO_CONTA_TORRAVO_ORIG").AsInteger
                If idPlanoContaSistema > 0 Then
                    If glfPlanoContaSistemaCollection.Contains(Trim(idPlanoContaSistema)) Then
                        planocontaSistema = glfPlanoContaSistemaCollection(Trim(idPlanoContaSistema))
                        If Not parPlanoconta.Relacionados_BaseOrigem.Contains(Trim(idPlanoContaSistema)) Then
                            parPlanoconta.Relacionados_BaseOrigem.Add(planocontaSistema, Trim(idPlanoContaSistema))
                        End If
                    End If
                End If

                container.MoveNext()
            End While
            Return True
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Return False
        End If

    End Function


    ''' <summary>
    ''' Deletes the relationship backups first and then the relationships themselves. Both deletions
    ''' are limited to links active on the reference date with the current base flag, whose Siconfi
    ''' account has a chart version valid on that date and origin 2. Unless every link is to be
    ''' deleted, system accounts reported as moved in the locked month for glbExercicio are kept out
    ''' of both deletions.
    ''' </summary>
    Public Function ExcluirRelacionamentoComPlanoContaSistema(parExcluirTodosRelacionamentos As Boolean) As Boolean

        Dim SQL As New AutoStringBuilder
        Dim contasContabeisSistemaMovimentadas As HashSet(Of Integer)

        If Not parExcluirTodosRelacionamentos Then
            Dim saldoService As New SaldoContaContabilServico
            ' When every link is deleted, the set is never assigned and stays Nothing; the guards
            ' below check for that before using it.
            contasContabeisSistemaMovimentadas = saldoService.ObterContasContabeisMovimentadasMesBloqueado(glbExercicio)
        End If

        SQL = String.Empty

        SQL = "DELETE PLANO_CONTA_RELACIONAMENTO_BACKUP " _
            & "   FROM PLANO_CONTA_RELACIONAMENTO_BACKUP        Bkp    " _
            & "   JOIN PLANO_CONTA_RELACIONAMENTO               Rel    " _
            & "     ON Bkp.ID                      = Rel.ID            " _
            & "    AND REL.IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD) _
            & "   join PLANO_CONTA                              Pla    " _
            & "     on Rel.ID_PLANO_CONTA          = Pla.ID            " _
            & "   join PLANO_CONTA_NIVEL                        Niv    " _
            & "     on Pla.ID_PLANO_CONTA_NIVEL    = Niv.ID            " _
            & "   join PLANO_CONTA_VIGENCIA                     Vig    " _
            & "     on Niv.ID_PLANO_CONTA_VIGENCIA = Vig.ID            " _
            & "   join PLANO_CONTA_ORIGEM                       Ori    " _
            & "     on vig.ID_PLANO_CONTA_ORIGEM   = Ori.ID            " _
            & "  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " _
            & "    and " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA " _
            & "    and Ori.ID = 2                                      "

        'excluirá somente relacionamentos que não possuem movimentações no mês bloqueado
        If Not parExcluirTodosRelacionamentos AndAlso contasContabeisSistemaMovimentadas IsNot Nothing AndAlso contasContabeisSistemaMovimentadas.Count > 0 Then
            ' Example: accounts {101, 205} add " and rel.ID_PLANO_CONTA_TORRAVO NOT IN
            ' (101,205)". An empty or missing set adds no filter, and then every matching link is
            ' deleted.
            SQL &= String.Format(" and rel.ID_PLANO_CONTA_TORRAVO NOT IN ({0})", String.Join(",", contasContabeisSistemaMovimentadas.ToList))
        End If

        ' Backups go first because this statement finds them by joining on
        ' PLANO_CONTA_RELACIONAMENTO; if the links were deleted first, their backups could no
        ' longer be matched.
        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        ' Uses the same joins and filters as the backup deletion, so the two tables lose the same
        ' set of rows.
        SQL = "DELETE PLANO_CONTA_RELACIONAMENTO " _
            & "   from PLANO_CONTA_RELACIONAMENTO               Rel    " _
            & "   join PLANO_CONTA                              Pla    " _
            & "     on Rel.ID_PLANO_CONTA          = Pla.ID            " _
            & "   join PLANO_CONTA_NIVEL                        Niv    " _
            & "     on Pla.ID_PLANO_CONTA_NIVEL    = Niv.ID            " _
            & "   join PLANO_CONTA_VIGENCIA                     Vig    " _
            & "     on Niv.ID_PLANO_CONTA_VIGENCIA = Vig.ID            " _
            & "   join PLANO_CONTA_ORIGEM                       Ori    " _
            & "     on vig.ID_PLANO_CONTA_ORIGEM   = Ori.ID            " _
            & "  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " _
            & "    and " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA " _
            & "    AND Ori.ID = 2                                      " _
            & "    AND REL.IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)

        'excluirá somente relacionamentos que não possuem movimentações no mês bloqueado
        If Not parExcluirTodosRelacionamentos AndAlso contasContabeisSistemaMovimentadas IsNot Nothing AndAlso contasContabeisSistemaMovimentadas.Count > 0 Then
            ' The exclusion list is the same one applied to the backup deletion, which keeps
            ' backups and links in step.
            SQL &= String.Format(" AND rel.ID_PLANO_CONTA_TORRAVO NOT IN ({0})", String.Join(",", contasContabeisSistemaMovimentadas.ToList))
        End If

        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Clears the occurrences of Siconfi accounts with origin 2 whose chart version is valid on the
    ''' reference date, deleting the backups first because they are found through a join on the
    ''' occurrence rows. No base flag is applied here. Unexpected errors become error 9002 with a
    ''' fixed message.
    ''' </summary>
    Public Function ExcluirOcorrenciasAntesDeImportar() As Boolean

        On Error GoTo PROC_ERR

        Dim SQL As String

        SQL = "DELETE PLANO_CONTA_OCORRENCIA_BACKUP " _
            & "   FROM                                                   " _
            & "        PLANO_CONTA_OCORRENCIA_BACKUP            bkp      " _
            & "   join PLANO_CONTA_OCORRENCIA                   Oco      " _
            & "     on Bkp.ID                      = Oco.ID              " _
            & "   join PLANO_CONTA                              Pla      " _
            & "     on Pla.ID                      = Oco.ID_PLANO_CONTA  " _
            & "   join PLANO_CONTA_NIVEL                        Niv      " _
            & "     on Pla.ID_PLANO_CONTA_NIVEL    = Niv.ID              " _
            & "   join PLANO_CONTA_VIGENCIA                     Vig      " _
            & "     on Niv.ID_PLANO_CONTA_VIGENCIA = Vig.ID              " _
            & "   join PLANO_CONTA_ORIGEM                       Ori      " _
            & "     on vig.ID_PLANO_CONTA_ORIGEM   = Ori.ID              " _
            & "  WHERE 1=1                                               " _
            & "    and Ori.ID = 2                                        " _
            & "    and " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA "

        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        SQL = "DELETE PLANO_CONTA_OCORRENCIA " _
            & "   FROM                                                   " _
            & "        PLANO_CONTA_OCORRENCIA                   Oco      " _
            & "   join PLANO_CONTA                              Pla      " _
            & "     on Pla.ID                      = Oco.ID_PLANO_CONTA  " _
            & "   join PLANO_CONTA_NIVEL                        Niv      " _
            & "     on Pla.ID_PLANO_CONTA_NIVEL    = Niv.ID              " _
            & "   join PLANO_CONTA_VIGENCIA                     Vig      " _
            & "     on Niv.ID_PLANO_CONTA_VIGENCIA = Vig.ID              " _
            & "   join PLANO_CONTA_ORIGEM                       Ori      " _
            & "     on vig.ID_PLANO_CONTA_ORIGEM   = Ori.ID              " _
            & "  WHERE 1=1                                               " _
            & "    and Ori.ID = 2                                        " _
            & "    and " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA "

        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True

PROC_ERR:
        Err.Raise(9002, "PlanoContaSiconfiDAO.ExcluirOcorrenciasAntesDeImportar", "Erro inesperado durante a exclusão das ocorrencias do plano de contas da MSC")
    End Function

    ''' <summary>
    ''' Both builders create a fresh PlanoContaDAO for the current date and base and return its SQL
    ''' text; the result of Inicializar is not checked.
    ''' </summary>
    Public Function SQLObterTodosPlanoContasAnaliticos() As String
        Dim planoContaDAO As New PlanoContaDAO
        Call planoContaDAO.Inicializar(glfDataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem)
        Return planoContaDAO.SQLObterTodasPlanoContasAnaliticas
    End Function

    Public Function SQLObterTodosPlanoConta() As String
        Dim planoContaDAO As New PlanoContaDAO
        Call planoContaDAO.Inicializar(glfDataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem)
        Return planoContaDAO.SQLObterTodasPlanoConta
    End Function

    ''' <summary>
    ''' Copies the container's current row into the account's planoConta. At EOF it returns without
    ''' changes, so an empty query result leaves a blank object. EhUltimoNivel becomes True only
    ''' when the column holds "S".
    ''' </summary>
    Private Sub PreencherPlanoContaUsandoContainer(parPlanoContaSiconfi As PlanoContaSiconfi, parContainerPlanoConta As clsContainer)
        If parContainerPlanoConta.EOF Then Exit Sub
        With parPlanoContaSiconfi
            .planoConta.idPlanoConta = parContainerPlanoConta.FieldByName("PLANOCONTAID").AsInteger
            .planoConta.CodigoPlanoConta = parContainerPlanoConta.FieldByName("Codigo").AsString
            .planoConta.Descricao = parContainerPlanoConta.FieldByName("Descricao").AsString
            .planoConta.DataAlteracao = parContainerPlanoConta.FieldByName("DATA_ALTERACAO").AsDate
            .planoConta.Ativada = parContainerPlanoConta.FieldByName("Ativada").AsString
            .planoConta.idPlanoContaNivel = parContainerPlanoConta.FieldByName("PLANOCONTANIVELID").AsInteger
            .planoConta.Tipo = parContainerPlanoConta.FieldByName("Tipo").AsString
            .planoConta.idIndicadorSuperavit = parContainerPlanoConta.FieldByName("ID_INDICADOR_SUPERAVIT").AsInteger
            .planoConta.cdContaCorrenteTC = parContainerPlanoConta.FieldByName("CDCONTACORRENTETC").AsInteger
            .planoConta.EhUltimoNivel = parContainerPlanoConta.FieldByName("EhUltimoNivel").AsString = "S"
        End With
    End Sub

    ''' <summary>
    ''' Removes duplicate codes, keeping the first entry of each code, and passes the planoConta of
    ''' those entries not yet saved to the shared DAO. Example: entries with codes A, B, A where B
    ''' was already saved send only the first A. When the DAO reports failure, Exit Function returns
    ''' the default False.
    ''' </summary>
    Public Function GravarListaPlanoConta(parPlanoContas As Collection) As Boolean

        Dim chave = Nothing
        Dim planoContas As IPlanoContaNegocio
        Dim planoContaDic As VB6Dictionary
        Dim Planocontas2 As New Collection

        On Error GoTo PROC_ERR
        planoContaDic = New VB6Dictionary

        For Each planoContas In parPlanoContas
            If Not planoContaDic.Exists(planoContas.planoConta.CodigoPlanoConta) Then
                planoContaDic.Add(planoContas.planoConta.CodigoPlanoConta, planoContas)
            End If
        Next
        For Each chave In planoContaDic
            planoContas = planoContaDic(chave)
            If Not planoContas.planoConta.JaFoiGravada Then
                Planocontas2.Add(planoContas.planoConta)
            End If
        Next

        If Not Me.glfPlanoContaDAO.GravarListaPlanoConta(Planocontas2) Then
            Exit Function
        End If

        Return True
PROC_ERR:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume
    End Function
    ''' <summary>
    ''' Fills only the account's fields from the first row of the code lookup, without collecting
    ''' linked system accounts, unlike ObterPlanoContasPorCodigo.
    ''' </summary>
    Public Function ObterDadosPlanoConta(parCodigoPlanoConta As String, parTipoBusca As enuTipoBusca, ByRef parPlanoconta As IPlanoContaNegocio) As Boolean
        Dim rs1 As DAORecordset
        Dim container As New clsContainer

        parPlanoconta = New PlanoContaSiconfi
        If supConsultaSQL(glfPlanoContaDAO.SQLObterPlanoContaPorCodigo(parCodigoPlanoConta, parTipoBusca), 0, glbDataBasePAODBC, rs1) Then
            container.LoadFromRecordset(rs1, False)
            Call PreencherPlanoContaUsandoContainer(parPlanoconta, container)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns True whether or not a row was found; with no row, the new object stays blank because
    ''' the fill step exits at EOF.
    ''' </summary>
    Public Function ObterDadosPlanoContaporID(parIDPlanoConta As Integer, parTipoBusca As enuTipoBusca, ByRef parPlanoConta As IPlanoContaNegocio) As Boolean

        Dim Container1 As New clsContainer
        parPlanoConta = New PlanoContaSiconfi
        Call Container1.LoadFromSQL(glfPlanoContaDAO.SQLObterPlanoContaPorId(parIDPlanoConta, parTipoBusca), glbDataBasePAODBC, 0, False)
        Call PreencherPlanoContaUsandoContainer(parPlanoConta, Container1)
        Return True

    End Function

    ''' <summary>
    ''' Finds the Siconfi account linked to the given system account through
    ''' SQLObterPlanoContaPorIdSistema. As with the lookup by id, a missing row leaves a blank
    ''' object and the result is still True.
    ''' </summary>
    Public Function ObterDadosPlanoContaporIdSistema(parIdPlanoContaSistema As Integer, ByRef parPlanoConta As IPlanoContaNegocio) As Boolean
        Dim Container1 As New clsContainer
        parPlanoConta = New PlanoContaSiconfi
        Call Container1.LoadFromSQL(SQLObterPlanoContaPorIdSistema(parIdPlanoContaSistema), glbDataBasePAODBC, 0, False)
        Call PreencherPlanoContaUsandoContainer(parPlanoConta, Container1)
        Return True
    End Function

    ''' <summary>
    ''' Returns the cdIdentificadorMSC of the system account linked to the given Siconfi account. It
    ''' returns 0 when the DAO fails to initialise, the query fails or no row matches, and COALESCE
    ''' turns a NULL identifier into 0 as well.
    ''' </summary>
    Public Function ObterCodigoCCMSCPorID(parIdPlanoConta As Integer) As Integer
        Dim mySQL = ""
        Dim contaId As Integer
        Dim rs As DAORecordset
        Dim planoContaDAO As New PlanoContaDAO

        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then

            mySQL = "SELECT COALESCE(cdIdentificadorMSC,0) as cdIdentificadorMSC"
            ' The database name is assembled from glbPrefixoSql, the literal CPE and glbExercicio,
            ' so the view is read from the database of the current exercise.
            mySQL &= " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CONTA"
            ' The inner query yields only linked analytic Siconfi accounts; each is joined to its
            ' system account through ID_PLANO_CONTA_RELACIONADO.
            mySQL &= " INNER JOIN ( " & planoContaDAO.SQLObterPlanoContas(enuTipoBusca.Relacionadas, enuNivelPlanoConta.enuNivelPlanoConta_Analitico)
            mySQL &= " ) SICONFI ON (SICONFI.ID_PLANO_CONTA_RELACIONADO = CONTA.cdContaContabil)"
            mySQL &= " WHERE SICONFI.PLANOCONTAID = " & parIdPlanoConta

            If supConsultaSQL(mySQL, 128, glbDataBasePAODBC, rs) Then
                If Not rs.EOF Then
                    contaId = rs("cdIdentificadorMSC").Value
                End If
            End If

        End If

        Return contaId

    End Function

    ''' <summary>
    ''' The appended condition starts with AND and uses the alias REL, so the DAO query text must
    ''' expose that alias and end inside a WHERE clause. If initialisation fails, the function
    ''' returns Nothing.
    ''' </summary>
    Public Function SQLObterPlanoContaPorIdSistema(parIdPlanoContaSistema As Integer) As String

        Dim planoContaDAO As New PlanoContaDAO
        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then
            Return planoContaDAO.SQLObterPlanoContas(enuTipoBusca.Todas, enuNivelPlanoConta.enuNivelPlanoConta_Ambos) _
                & " AND REL.ID_PLANO_CONTA_TORRAVO = " & funSQLAjustaNumerico(parIdPlanoContaSistema)
        End If

    End Function

    ''' <summary>
    ''' The three builders below differ only in their arguments: analytic accounts, all levels, or
    ''' all levels limited to links changed by the user. Each returns Nothing when the DAO fails to
    ''' initialise.
    ''' </summary>
    Public Function SQLObterPlanoContaRelacionados() As String
        Dim planoContaDAO As New PlanoContaDAO
        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then
            Return planoContaDAO.SQLObterPlanoContas(enuTipoBusca.Todas, enuNivelPlanoConta.enuNivelPlanoConta_Analitico)
        End If
    End Function
    Public Function SQLObterPlanoContaRelacionadosTodos() As String
        Dim planoContaDAO As New PlanoContaDAO
        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then
            Return planoContaDAO.SQLObterPlanoContas(enuTipoBusca.Todas, enuNivelPlanoConta.enuNivelPlanoConta_Ambos)
        End If
    End Function
    Public Function SQLObterPlanoContaRelacionadosPeloUsuarioTodos() As String
        Dim planoContaDAO As New PlanoContaDAO
        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then
            Return planoContaDAO.SQLObterPlanoContas(enuTipoBusca.AlteradoPeloUsuario, enuNivelPlanoConta.enuNivelPlanoConta_Ambos)
        End If
    End Function

    ''' <summary>
    ''' Builds a query that lists the parent accounts in the PPA hierarchy whose linked analytic MSC
    ''' account has the given code. The SQL is accumulated in the function name, so the result is
    ''' Nothing when initialisation fails.
    ''' </summary>
    Public Function SQLObterContasVinculadasPorCodigoMSC(parNivelContabilMSC As String) As String

        Dim planoContaDAO As New PlanoContaDAO
        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then

            SQLObterContasVinculadasPorCodigoMSC = "SELECT hierarquia.cdContaContabilPai as cdContaContabil"
            SQLObterContasVinculadasPorCodigoMSC &= " FROM " & glbPrefixoPPA & "ppa.dbo.ppahierarquiaplanoconta hierarquia"
            SQLObterContasVinculadasPorCodigoMSC &= " INNER JOIN ( " & planoContaDAO.SQLObterPlanoContas(enuTipoBusca.Relacionadas, enuNivelPlanoConta.enuNivelPlanoConta_Analitico)
            SQLObterContasVinculadasPorCodigoMSC &= " ) SICONFI ON (SICONFI.ID_PLANO_CONTA_RELACIONADO = hierarquia.cdContaContabilPai)"
            SQLObterContasVinculadasPorCodigoMSC &= " WHERE SICONFI.CODIGO = " & funSQLAjustaString(parNivelContabilMSC)

        End If

    End Function

    ''' <summary>
    ''' Returns a LEFT JOIN fragment aliased RELMSC that attaches the linked analytic MSC account to
    ''' each hierarchy parent. Because it is a left join, outer rows without a link are kept.
    ''' parCampoJoin is inserted verbatim: "CC.cdContaContabil" gives "RELMSC ON
    ''' RELMSC.cdContaContabil = CC.cdContaContabil".
    ''' </summary>
    Public Function SQLObterJOIN_PlanoMSCVinculadoPorContaContabil(parCampoJoin As String) As String

        Dim sql As AutoStringBuilder = ""
        Dim planoContaDAO As New PlanoContaDAO
        If planoContaDAO.Inicializar(Me.DataVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, glfBaseOrigem) Then

            sql = " LEFT JOIN (SELECT HIE.cdContaContabilPai AS cdContaContabil, PLANOCONTAID, CODIGO, DESCRICAO, NUMERO_NIVEL, ATIVADA, TIPO " _
                & $"          FROM {glbPrefixoPPA}PPA.DBO.ppahierarquiaplanoconta HIE " _
                & $"          INNER JOIN ({planoContaDAO.SQLObterPlanoContas(enuTipoBusca.Relacionadas, enuNivelPlanoConta.enuNivelPlanoConta_Analitico)}) SICONFI " _
                & "                   ON (SICONFI.ID_PLANO_CONTA_RELACIONADO = HIE.cdContaContabilPai) " _
                & $"         ) RELMSC ON RELMSC.cdContaContabil = {parCampoJoin} "

            Return sql.ToString

        End If

    End Function

    ''' <summary>
    ''' Builds a query that carries the previous year's links into the current year. Previous MSC
    ''' accounts match current ones by CODIGO, and system accounts match through cdNivelContabil
    ''' between FC_PPAContaContabil_Data read at the current date (PCAnt) and at the date one year
    ''' earlier (PC). parCampos, when given, replaces the default SELECT * and must include the
    ''' SELECT keyword.
    ''' </summary>
    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String

        Dim dataVigenciaAnterior As Date = glfDataVigencia.AddYears(-1)

        Dim planoContaSiconfiDAOAnterior As New PlanoContaSiconfiDAO
        ' A second instance built for one year earlier supplies the previous links. Its
        ' Inicializar also loads that year's system accounts, and its result is not checked.
        planoContaSiconfiDAOAnterior.Inicializar(glfDataVigencia.AddYears(-1), glfBaseOrigem)

        If parCampos <> "" Then
            SQLObterRelacionamentosParaCopia = parCampos
        Else
            SQLObterRelacionamentosParaCopia = "  SELECT * "
        End If
        SQLObterRelacionamentosParaCopia &= "  FROM "
        ' Production copies only the previous links changed by the user; the other base copies all
        ' previous links.
        If glfBaseOrigem = enuMSC_Base_Origem.Base_Producao Then
            SQLObterRelacionamentosParaCopia &= $"      ({planoContaSiconfiDAOAnterior.SQLObterPlanoContaRelacionadosPeloUsuarioTodos}) PCRAnt "
        Else
            SQLObterRelacionamentosParaCopia &= $"      ({planoContaSiconfiDAOAnterior.SQLObterPlanoContaRelacionadosTodos}) PCRAnt "
        End If
        SQLObterRelacionamentosParaCopia &= $" JOIN ({SQLObterTodosPlanoConta}) PCR ON PCR.CODIGO = PCRAnt.CODIGO "
        SQLObterRelacionamentosParaCopia &= $" JOIN FC_PPAContaContabil_Data({funSQLAjustaData_SQLSemConversao(glfDataVigencia)}, 0) PCAnt ON PCAnt.cdContaContabil = PCRAnt.ID_PLANO_CONTA_RELACIONADO "
        SQLObterRelacionamentosParaCopia &= $" JOIN FC_PPAContaContabil_Data({funSQLAjustaData_SQLSemConversao(dataVigenciaAnterior)}, 0) PC ON PC.cdNivelContabil = PCAnt.cdNivelContabil "


        ' A row is kept when the MSC types are equal or PCR is 'A' and the system types are equal
        ' or PC is 'S', or else when PCR.TIPO equals PC.idTipoConta. Example: PCR 'A', PCRAnt 'S',
        ' PC 'S', PCAnt 'A' passes through the first branch.
        SQLObterRelacionamentosParaCopia &= " WHERE (((PCR.TIPO = PCRAnt.TIPO Or PCR.TIPO = 'A') AND (PC.idTipoConta = PCAnt.idTipoConta OR PC.idTipoConta = 'S')) OR (PCR.TIPO = PC.idTipoConta))"

        ' Excludes system accounts that belong to subject group 86 in the current exercise's
        ' database.
        SQLObterRelacionamentosParaCopia &= " AND PC.cdContaContabil NOT IN (SELECT cdContaContabil FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_GRUPO_ASSUNTO WHERE cdGrupoAssunto = " & 86 & ") "
    End Function

    ''' <summary>
    ''' Runs the copy query with the system account id, the MSC account id and IND_REPLICA, and
    ''' fills the caller's recordset. IND_REPLICA is 'S' only when PCAnt.idTipoConta is 'A',
    ''' PC.idTipoConta is 'S' and PCR.TIPO is 'A'; every other combination gives 'N'.
    ''' </summary>
    Public Function ObterRelacionamentosParaCopia(ByRef parListaRelacionamento As DAORecordset) As Boolean

        Dim sqlSelect As String = "SELECT PC.cdContaContabil AS ID_PLANO_CONTA_TORRAVO, PCR.PLANOCONTAID AS ID_PLANO_CONTA_MSC, "
        sqlSelect &= "      IIF(PCAnt.idTipoConta = 'A' AND PC.idTipoConta = 'S' AND PCR.TIPO = 'A', 'S', 'N') AS IND_REPLICA "

        Return supConsultaSQL(SQLObterRelacionamentosParaCopia(sqlSelect), 0, glbDataBasePAODBC, parListaRelacionamento)

    End Function

End Class
