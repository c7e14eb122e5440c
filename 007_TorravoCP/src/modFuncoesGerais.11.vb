' Replicates user and user-group registration records, with their denied permissions, write/delete
' permissions and access hours, from the current exercise's database into the databases of other
' exercises. It also provides helpers that return a database handle or name for a bank type, find
' the next free code in a table and check whether a column exists. The user and group entry points
' read a parameter flag, may ask the operator, and then call the generic table replicator once for
' each related table. The group routine stores the operator's answer in
' glbReplicaPermissoesOutrosExerciciosGrupo, and the user routine follows that stored answer
' instead of asking again.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Module modFuncoesGerais


    ''' <summary>
    ''' Replicates one user's record, group memberships, user-level permissions (tpPermissao = 1)
    ''' and user access hours (tpHorarioAcesso = 1), then updates the linked group record. Returns
    ''' False as soon as any step fails or an exception is handled. Returns True when replication
    ''' succeeds or is skipped.
    ''' </summary>
    Public Function fugReplicaAlteracaoCadastroUsuario(ByVal parExercicio As Short, ByVal ParServico As enumContainerDBServico, ByVal parBanco As enuBancoFinanceira, ByVal parcdUsuario As Short) As Boolean
        Dim lClsContainerDB As clsContainerDB = New clsContainerDB()
        Dim clsContainer1 As SULibrary.clsContainer = New SULibrary.clsContainer()
        Dim lblnPerguntar As Boolean

        lblnPerguntar = True

        ' An unset service falls back to enuSomenteInsert for the user and membership tables only.
        ' The permission and hour tables below always use enuUpdateInsert.
        If ParServico = enumContainerDBServico.enuNULL Then
            ParServico = enumContainerDBServico.enuSomenteInsert
        End If

        Try
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            CarregaSQL_Mvto("Select * from ParametrosMovimento", clsContainer1, False)
            ' The question is asked only when the parameter enables replication and no group
            ' answer is stored (0). 6 is the Yes button, and the second button (No) is the
            ' default.
            If (CShort(clsContainer1.FieldByName("idReplicaPermissoesOutrosExercicios").AsInteger) = 1 And glbReplicaPermissoesOutrosExerciciosGrupo = 0) Then
                If (supFMsgBox("Deseja replicar o Cadastro/Permissão para outros exercícios?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = 6) Then
                    lblnPerguntar = True
                Else
                    lblnPerguntar = False
                End If
            End If

            ' A stored group answer overrides both the parameter and the prompt: 1 forces
            ' replication and 2 skips it. Because lblnPerguntar starts True, replication still
            ' runs when the parameter is off and no answer is stored.
            If (glbReplicaPermissoesOutrosExerciciosGrupo = 1) Then
                lblnPerguntar = True
            ElseIf (glbReplicaPermissoesOutrosExerciciosGrupo = 2) Then
                lblnPerguntar = False
            End If

            If (lblnPerguntar) Then

                If (Not fugReplicaAlteracaoCadastro(parExercicio, ParServico, parBanco, "Usuario", "cdUsuario = " & parcdUsuario, "cdUsuario")) Then Return False

                ' Memberships are matched on cdUsuario,cdGrupoUsuarios as keys, and
                ' cdGrupoUsuarios,cdUsuario is passed as the update field list.
                If (Not fugReplicaAlteracaoCadastro(parExercicio, ParServico, parBanco, "GrupoUsuarios_Usuario", "cdUsuario = " & parcdUsuario, "cdUsuario,cdGrupoUsuarios", "cdGrupoUsuarios,cdUsuario")) Then Return False

                ' Delete-before-update is on, so each target exercise first loses every row
                ' matching the filter. A permission removed here therefore disappears there too,
                ' even when the source now has no rows.
                If (Not fugReplicaAlteracaoCadastro(parExercicio, enumContainerDBServico.enuUpdateInsert, parBanco, "PermissaoNegada", "cdUsuario = " & parcdUsuario & " AND tpPermissao = 1", "cdUsuario,tpPermissao,ChOpcao", , , True)) Then Return False

                If (Not fugReplicaAlteracaoCadastro(parExercicio, enumContainerDBServico.enuUpdateInsert, parBanco, "PermissaoGravacaoExclusao", "cdUsuario = " & parcdUsuario & " AND tpPermissao = 1", "cdUsuario,tpPermissao,ChOpcao", , , True)) Then Return False

                ' Here cdGrupoUsuario holds the user code, and tpHorarioAcesso = 1 keeps group
                ' rows (2) out of the filter.
                If (Not fugReplicaAlteracaoCadastro(parExercicio, enumContainerDBServico.enuUpdateInsert, parBanco, "HorarioAcesso", "cdGrupoUsuario = " & parcdUsuario & " And tpHorarioAcesso = 1", "tpHorarioAcesso,cdGrupoUsuario,idDiaSemana", , , True)) Then Return False

                lClsContainerDB.Inicializar("GrupoUsuarios_Usuario", parBanco, SULibrary.TipoParametro.parDefault)
                lClsContainerDB.Servico = enumContainerDBServico.enuSelect

                ' Only the membership row current after the select is used, so the routine
                ' refreshes a single group record with enuUpdate.
                lClsContainerDB.Selecionar("cdUsuario = " & parcdUsuario, "")

                If (Not lClsContainerDB.Data.EOF) Then
                    If (Not fugReplicaAlteracaoCadastro(parExercicio, enumContainerDBServico.enuUpdate, parBanco, "GrupoUsuarios", "cdGrupoUsuarios = " & lClsContainerDB.Data.FieldByName("cdGrupoUsuarios").AsInteger, "cdGrupoUsuarios")) Then Return False
                End If
            End If
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Return True

        Catch ex As Exception
            ' Exceptions are reported through sugTrataMensagensSistema and turned into a False
            ' result.
            sugTrataMensagensSistema(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replicates one group's record, group-level permissions (tpPermissao = 2) and group access
    ''' hours (tpHorarioAcesso = 2). Unlike the user routine, a failed step does not return early.
    ''' Each failure passes its message to TratamentoExcecoes.sugRepassaMensagemExcecao, and only an
    ''' exception reaching the Catch yields False.
    ''' </summary>
    Public Function fugReplicaAlteracaoCadastroGrupoUsuario(ByVal parExercicio As Short, ByVal ParServico As enumContainerDBServico, ByVal parBanco As enuBancoFinanceira, ByVal parCdGrupo As Short) As Boolean

        Dim clsContainer1 As SULibrary.clsContainer = New SULibrary.clsContainer()
        Dim lblnPerguntar As Boolean

        lblnPerguntar = True
        Try


            If ParServico = enumContainerDBServico.enuNULL Then
                ParServico = enumContainerDBServico.enuSomenteInsert
            End If

            fugReplicaAlteracaoCadastroGrupoUsuario = False
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            CarregaSQL_Mvto("Select * from ParametrosMovimento", clsContainer1, False)
            ' The prompt here depends only on the parameter. The answer is saved in
            ' glbReplicaPermissoesOutrosExerciciosGrupo (1 yes, 2 no) for
            ' fugReplicaAlteracaoCadastroUsuario to reuse. With the parameter off, the global is
            ' left as it was and replication runs.
            If (CShort(clsContainer1.FieldByName("idReplicaPermissoesOutrosExercicios").AsInteger) = 1) Then
                If (supFMsgBox("Deseja replicar o Cadastro/Permissão para outros exercícios?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = 6) Then
                    lblnPerguntar = True
                    glbReplicaPermissoesOutrosExerciciosGrupo = 1
                Else
                    lblnPerguntar = False
                    glbReplicaPermissoesOutrosExerciciosGrupo = 2
                End If
            End If

            If (lblnPerguntar) Then
                If Not fugReplicaAlteracaoCadastro(parExercicio, ParServico, parBanco, "GrupoUsuarios", "cdGrupoUsuarios = " & parCdGrupo, "cdGrupoUsuarios") Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar os grupos.")
                End If

                ' In these tables the cdUsuario column carries the group code; tpPermissao = 2
                ' keeps user rows (1) out of the filter.
                If Not fugReplicaAlteracaoCadastro(parExercicio, enumContainerDBServico.enuUpdateInsert, parBanco, "PermissaoNegada", "cdUsuario = " & parCdGrupo & " AND tpPermissao = 2", "tpPermissao,CdUsuario,ChOpcao", , , True) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar as permissões.")
                End If

                If Not fugReplicaAlteracaoCadastro(parExercicio, enumContainerDBServico.enuUpdateInsert, parBanco, "HorarioAcesso", "cdGrupoUsuario = " & parCdGrupo & " AND tpHorarioAcesso = 2", "tpHorarioAcesso,cdGrupoUsuario,idDiaSemana", , , True) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o horário de acesso.")
                End If

                If Not fugReplicaAlteracaoCadastro(parExercicio, enumContainerDBServico.enuUpdateInsert, parBanco, "PermissaoGravacaoExclusao", "cdUsuario = " & parCdGrupo & " AND tpPermissao = 2", "tpPermissao,CdUsuario,ChOpcao", , , True) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar as permissões para gravação.")
                End If
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Return True
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the rows of parTabela that match parWhere from the current exercise's database to
    ''' each other exercise's database of the same bank type. It lists the candidate databases in
    ''' memory, reads the source rows once, then applies ParServico to each target using
    ''' parCamposChave, plus parCamposUpdate when given. Any error goes to ErrHandler, which shows a
    ''' translated message and leaves the result False.
    ''' </summary>
    Public Function fugReplicaAlteracaoCadastro(ByVal parExercicio As Short, ByVal ParServico As Torravo.CP.enumContainerDBServico, ByVal parBanco As enuBancoFinanceira, ByVal parTabela As String, ByVal parWhere As String, ByVal parCamposChave As String, Optional ByVal parCamposUpdate As String = "", Optional ByVal parExercicioFinal As Short = 0, Optional ByVal parExcluiAntesAtualizar As Boolean = False) As Boolean
        Dim lClsContainerDB1 As clsContainerDB = New clsContainerDB()
        Dim lClsContainerDB2 As clsContainerDB = New clsContainerDB()
        Dim lClsContainer1 As SULibrary.clsContainer = New SULibrary.clsContainer()

        On Error GoTo ErrHandler

        ' In-memory table of candidate databases: one row per exercise that opened without error,
        ' holding its two-digit year, the bank type and the ODBC handle.
        lClsContainer1.AddField("Exercicio", SULibrary.enuContainerDataType.cdtInteger)
        lClsContainer1.AddField("TipoBanco", SULibrary.enuContainerDataType.cdtInteger)
        lClsContainer1.AddField("DB", SULibrary.enuContainerDataType.cdtObject)
        lClsContainer1.AddField("DB_ODBC", SULibrary.enuContainerDataType.cdtObject)

        ' Opens the per-exercise databases starting at 2013; on failure a message is shown and the
        ' function returns False through ErrHandler.
        If Not funAbreBancoDadosSQL_LOA(2013, parExercicioFinal) Then
            supSMsgBox("Não foi possível abrir os Bancos de Dados de outros exercícios.", vbExclamation)
            GoTo ErrHandler
        End If

        Dim iExercicio As Short

        ' Exercises are indexed by their last two digits. When a final exercise is given, the scan
        ' starts at the current year, so only later years become targets: parExercicio 2015 starts
        ' at 15, and 16 through 99 are written. Otherwise the scan starts at 13, and every opened
        ' year except the current one is a target.
        If (parExercicioFinal > 0) Then
            iExercicio = Microsoft.VisualBasic.Right(parExercicio, 2)
        Else
            iExercicio = 13
        End If

        For iExercicio = iExercicio To 99
            ' A non-zero entry in glbErroBancoCPC skips that exercise, whatever bank type is
            ' requested.
            If glbErroBancoCPC(iExercicio) = 0 Then
                lClsContainer1.Insert()
                lClsContainer1.FieldByName("Exercicio").AsInteger = iExercicio
                lClsContainer1.FieldByName("TipoBanco").AsInteger = parBanco
                ' A bank type with no case here, such as PPA, leaves DB_ODBC unset for that row.
                Select Case parBanco
                    Case enuBancoFinanceira.CPC
                        lClsContainer1.FieldByName("DB_ODBC").AsObject = glbDataBaseCPCODBC(iExercicio)
                    Case enuBancoFinanceira.CPT
                        lClsContainer1.FieldByName("DB_ODBC").AsObject = glbDataBaseCPTODBC(iExercicio)
                    Case enuBancoFinanceira.CPO
                        lClsContainer1.FieldByName("DB_ODBC").AsObject = glbDataBaseCPOODBC(iExercicio)
                    Case enuBancoFinanceira.CPI
                        lClsContainer1.FieldByName("DB_ODBC").AsObject = glbDataBaseCPIODBC(iExercicio)
                    Case enuBancoFinanceira.IACetil
                        lClsContainer1.FieldByName("DB_ODBC").AsObject = glbDataBaseIACetilODBC(iExercicio)
                    Case enuBancoFinanceira.CPE
                        lClsContainer1.FieldByName("DB_ODBC").AsObject = glbDataBaseLOAODBC(iExercicio)
                End Select
            End If

        Next

        If lClsContainer1.Count > 0 Then

            ' With a final exercise, the source is the stored handle for the current year, found
            ' by its two-digit value. Otherwise it is the default connection for parBanco.
            If (parExercicioFinal > 0) Then

                lClsContainer1.LocateWhere("Exercicio = " & Microsoft.VisualBasic.Right(parExercicio, 2) & " AND TipoBanco = " & parBanco, True)

                lClsContainerDB1.InicializarDB(parTabela, Nothing, lClsContainer1.FieldByName("DB_ODBC").AsObject, enuPlataforma.SQLServer, SULibrary.TipoParametro.parDefault, Nothing)
            Else
                lClsContainerDB1.Inicializar(parTabela, parBanco, SULibrary.TipoParametro.parDefault)
            End If

            lClsContainerDB1.Servico = enumContainerDBServico.enuSelect

            lClsContainerDB1.Selecionar(parWhere, "")

            lClsContainer1.MoveFirst()

            While (Not lClsContainer1.EOF)
                ' The current exercise is skipped, so rows are never written back into their own
                ' source. Right on the Short year compares its last two digits, for example 2015
                ' gives 15.
                If parBanco = lClsContainer1.FieldByName("TipoBanco").AsInteger And lClsContainer1.FieldByName("Exercicio").AsInteger <> Microsoft.VisualBasic.Right(parExercicio, 2) Then

                    lClsContainerDB2.InicializarDB(parTabela, Nothing, lClsContainer1.FieldByName("DB_ODBC").AsObject, enuPlataforma.SQLServer, SULibrary.TipoParametro.parDefault, Nothing)

                    lClsContainerDB2.Servico = ParServico
                    lClsContainerDB2.CamposChave = parCamposChave
                    If parCamposUpdate <> "" Then
                        lClsContainerDB2.CamposUpdate = parCamposUpdate
                    End If

                    ' Se for apenas exclusão no outro banco, executa somente a exclusão
                    If (ParServico = enumContainerDBServico.enuDelete) Then
                        ' For enuDelete, rows matching parWhere are removed from the target with a
                        ' plain DELETE, and nothing is copied.
                        If Not supCreateRecordset(("DELETE FROM " & parTabela & " WHERE " & parWhere), 0, lClsContainer1.FieldByName("DB").AsObject, lClsContainer1.FieldByName("DB_ODBC").AsObject, TipoRecordset.rOpenSnapshot, glbPlataforma) Then
                            GoTo ErrHandler
                        End If
                    Else
                        ' With parExcluiAntesAtualizar, the target rows are deleted first, so the
                        ' copied set replaces them instead of merging. If the source has no rows,
                        ' the target ends with none.
                        If (parExcluiAntesAtualizar) Then
                            If Not supCreateRecordset(("DELETE FROM " & parTabela & " WHERE " & parWhere), 0, lClsContainer1.FieldByName("DB").AsObject, lClsContainer1.FieldByName("DB_ODBC").AsObject, TipoRecordset.rOpenSnapshot, glbPlataforma) Then
                                GoTo ErrHandler
                            End If
                        End If
                        ' The source rows are loaded into the target container and written
                        ' according to ParServico and the key fields.
                        If lClsContainerDB1.Data.Count <> 0 Then
                            lClsContainerDB2.Data.LoadFromContainer(lClsContainerDB1.Data, "", False)
                            lClsContainerDB2.Executar()
                        End If
                    End If

                    ' Clearing lets the same container be initialized again for the next exercise.
                    lClsContainerDB2.Clear()
                End If
                lClsContainer1.MoveNext()
            End While
        End If

        funFechaBancoDadosSQL_LOA()

        Return True

ErrHandler:
        ' Reached only through GoTo, because the success path returns first. Exit Function leaves
        ' the default False as the result.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        Exit Function

    End Function


    ''' <summary>
    ''' Maps the system to its bank type, replicates the user with enuUpdateInsert for glbExercicio,
    ''' and then writes an update log entry. An unmapped system, a failed replication or a failed
    ''' log all return the default False. The log is written only after replication succeeds.
    ''' </summary>
    Public Function fugReplicaAtualizacaoCadastroUsuario(ByVal parSistema As enumSistema, ByVal parUsuario As Short) As Boolean

        Dim parTipoBanco As enuBancoFinanceira

        Select Case parSistema
            Case enumSistema.TORRAVO_CP, enumSistema.TORRAVO_RF, enumSistema.TORRAVO_AD
                parTipoBanco = enuBancoFinanceira.CPC
            Case enumSistema.TORRAVO_PL
                parTipoBanco = enuBancoFinanceira.CPO
            Case enumSistema.TORRAVO_ST
                parTipoBanco = enuBancoFinanceira.CPT
            Case enumSistema.TORRAVO_IA
                parTipoBanco = enuBancoFinanceira.IACetil
            Case Else
                Exit Function
        End Select

        If Not fugReplicaAlteracaoCadastroUsuario(glbExercicio, enumContainerDBServico.enuUpdateInsert, parTipoBanco, parUsuario) Then
            Exit Function
        End If

        If Not fugIncluiLogCadastroUsuario(enumContainerDBServico.enuUpdate, parUsuario) Then
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' Chooses a code for parCampo in parTabela within the optional filter and bounds. The choice
    ''' is the lowest gap among existing codes, or one past the largest when there is no gap.
    ''' parWhere is ByRef and comes back extended with parCampo = result. The function returns 0 if
    ''' that code already exists.
    ''' </summary>
    Public Function fugRetornaProximoCodigoDisponivel(ByVal parTabela As String, ByVal parCampo As String, ByVal parBanco As enuBancoFinanceira, ByRef parWhere As String, Optional ByVal parMinimo As Integer = 0, Optional ByVal parMaximo As Integer = 0) As Integer

        On Error GoTo ErrHandler

        Dim dbTabela As VBLibrary.DAODatabase = funSelecionaBancoODBC(parBanco)

        ' COALESCE makes an empty range read as 0. strFrom starts with WHERE 1 = 1 so that each
        ' optional condition can be appended with AND.
        Dim strsql As String = "SELECT COALESCE(MAX(" & parCampo & "),0) AS Codigo FROM " & parTabela
        Dim strFrom As String = "      WHERE 1 = 1 "
        Dim rs As VBLibrary.DAORecordset
        ' Keeps the value 1 when the first query reports failure.
        Dim lngCodigo As Integer = 1
        fugRetornaProximoCodigoDisponivel = parMinimo

        If parWhere <> "" Then
            strFrom = strFrom & "  AND " & parWhere
        End If

        If parMinimo > 0 Then
            strFrom = strFrom & "  AND " & parCampo & " >= " & parMinimo
        End If

        If parMaximo > 0 Then
            strFrom = strFrom & "  AND " & parCampo & " <= " & parMaximo
        End If

        strsql = strsql & strFrom

        If supCreateRecordset(strsql, 0, Nothing, dbTabela, TipoRecordset.rOpenDynaset, glbPlataforma, rs) = True Then
            lngCodigo = rs("Codigo").Value

            strsql = "  SELECT TOP 1 Sequencia "
            strsql = strsql & "    , Codigo "
            strsql = strsql & " FROM ("
            ' Distinct codes are numbered from parMinimo, or from 1 when no minimum is set, so
            ' Sequencia is the value each code would have without gaps. The first row where the
            ' two differ gives the smallest free code. For example, codes 1, 2, 4 get Sequencia 1,
            ' 2, 3, so Sequencia 3 is returned.
            strsql = strsql & "       SELECT ROW_NUMBER() OVER (ORDER BY Codigo ) "
            If parMinimo > 0 Then
                strsql = strsql & " + " & (parMinimo - 1)
            End If
            strsql = strsql & "              AS Sequencia"
            strsql = strsql & "            , Codigo"
            strsql = strsql & "        FROM ( "
            strsql = strsql & "              SELECT DISTINCT " & parCampo & " as Codigo"
            strsql = strsql & "                FROM " & parTabela
            strsql = strsql & strFrom

            strsql = strsql & "        ) TABELA1 "
            strsql = strsql & " ) TABELA2 "
            strsql = strsql & " WHERE Sequencia <> Codigo "
            strsql = strsql & " ORDER BY Sequencia "

            If supCreateRecordset(strsql, 0, Nothing, dbTabela, TipoRecordset.rOpenDynaset, glbPlataforma, rs) = True Then
                If Not rs.EOF Then
                    ' Subtracting 1 lets the shared +1 at FimRotina produce the gap itself (3 in
                    ' the example). With no gap, lngCodigo keeps the MAX, so codes 1, 2, 3 give 4.
                    lngCodigo = rs("Sequencia").Value - 1
                    rs.Close()
                    GoTo FimRotina
                Else
                    rs.Close()
                    GoTo FimRotina
                End If
            End If
        End If

' Every path that does not jump to FimRotina, including a query that returns False, shows this
' message and then continues into FimRotina.
ErrHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)

FimRotina:

        fugRetornaProximoCodigoDisponivel = parMinimo

        ' A lngCodigo below parMinimo leaves the result at parMinimo. For example, an empty range
        ' with minimum 10 reads MAX as 0, so the result is 10.
        If lngCodigo >= parMinimo Then
            fugRetornaProximoCodigoDisponivel = lngCodigo + 1
        End If

        ' The caller's filter is extended to select the chosen code, both for the existence check
        ' below and for the caller's later use.
        If parWhere <> "" Then
            parWhere = parWhere & " AND " & parCampo & " = " & fugRetornaProximoCodigoDisponivel
        Else
            parWhere = parCampo & " = " & fugRetornaProximoCodigoDisponivel
        End If

        ' If a row with that code already exists under the filter, 0 is returned.
        If funExisteRegistro(parTabela, parCampo, parBanco, parWhere) Then
            fugRetornaProximoCodigoDisponivel = 0
            Exit Function
        End If

        If (fugRetornaProximoCodigoDisponivel <= parMinimo) Then
            fugRetornaProximoCodigoDisponivel = parMinimo
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Counts the rows matching parWhere in the database chosen for parBanco and returns True when
    ''' there is at least one. Returns False when the query reports failure.
    ''' </summary>
    Private Function funExisteRegistro(ByVal parTabela As String, ByVal parCampo As String, ByVal parBanco As enuBancoFinanceira, ByVal parWhere As String) As Boolean
        Dim lngsql As String = "SELECT COALESCE(COUNT(" & parCampo & "),0) AS Qtd FROM " & parTabela
        Dim rs As VBLibrary.DAORecordset
        Dim dbTabela As VBLibrary.DAODatabase = funSelecionaBancoODBC(parBanco)

        funExisteRegistro = False
        If parWhere <> "" Then
            lngsql = lngsql & " WHERE " & parWhere
        End If

        If supCreateRecordset(lngsql, 0, Nothing, dbTabela, TipoRecordset.rOpenDynaset, glbPlataforma, rs) = True Then
            funExisteRegistro = rs("QTD").Value > 0
            rs.Close()
        End If

    End Function

    ''' <summary>
    ''' Maps a bank type to its global ODBC database handle; any type without a case returns
    ''' Nothing.
    ''' </summary>
    Public Function funSelecionaBancoODBC(ByVal parBanco As enuBancoFinanceira) As VBLibrary.DAODatabase
        Select Case parBanco
            Case enuBancoFinanceira.CPC
                funSelecionaBancoODBC = glbDataBaseCPODBC
            Case enuBancoFinanceira.CPE
                funSelecionaBancoODBC = glbDatabaseMvtoODBC
            Case enuBancoFinanceira.CPO
                funSelecionaBancoODBC = glbDataBaseORODBC
            Case enuBancoFinanceira.CPT
                funSelecionaBancoODBC = glbDataBaseSTODBC
            Case enuBancoFinanceira.CPI
                funSelecionaBancoODBC = glbDataBaseTCODBC
            Case enuBancoFinanceira.PPA
                funSelecionaBancoODBC = glbDataBasePAODBC
            Case enuBancoFinanceira.IACetil
                funSelecionaBancoODBC = glbDataBaseIAODBC
            Case enuBancoFinanceira.INCMS
                funSelecionaBancoODBC = glbDataBaseINODBC
        End Select

    End Function

    ''' <summary>
    ''' Returns the short name of a bank type; INCMS and any other type without a case return
    ''' Nothing.
    ''' </summary>
    Public Function funSelecionaNomeBanco(ByVal parBanco As enuBancoFinanceira) As String
        Select Case parBanco
            Case enuBancoFinanceira.CPC
                funSelecionaNomeBanco = "CPC"
            Case enuBancoFinanceira.CPE
                funSelecionaNomeBanco = "CPE"
            Case enuBancoFinanceira.CPO
                funSelecionaNomeBanco = "CPO"
            Case enuBancoFinanceira.CPT
                funSelecionaNomeBanco = "CPT"
            Case enuBancoFinanceira.CPI
                funSelecionaNomeBanco = "CPI"
            Case enuBancoFinanceira.PPA
                funSelecionaNomeBanco = "PPA"
            Case enuBancoFinanceira.IACetil
                funSelecionaNomeBanco = "IACETIL"
        End Select

    End Function

    ''' <summary>
    ''' Checks the SQL Server catalog for a column named parnmCampo in the user table parnmTabela.
    ''' It reads syscolumns, linked by id to the sysobjects row with xtype 'U', and compares the
    ''' column name case-insensitively. Both names pass through funSQLAjustaString before going into
    ''' the SQL. Returns False when the query reports failure.
    ''' </summary>
    Public Function fugExisteCampoTabelaODBC(ByVal parnmCampo As String, ByVal parnmTabela As String, ByVal parBanco As VBLibrary.DAODatabase) As Boolean
        Dim strsql = "select name from syscolumns where ucase(name) = ucase(" & funSQLAjustaString(parnmCampo) & ") "
        Dim rs As VBLibrary.DAORecordset

        fugExisteCampoTabelaODBC = False
        If supCreateRecordset(strsql & " AND id = (SELECT id FROM SYSOBJECTS WHERe XTYPE = 'U' AND name = " & funSQLAjustaString(parnmTabela) & " )", 0, Nothing, parBanco, TipoRecordset.rOpenDynaset, glbPlataforma, rs) = True Then
            fugExisteCampoTabelaODBC = Not rs.EOF
            rs.Close()
        End If

    End Function

End Module
