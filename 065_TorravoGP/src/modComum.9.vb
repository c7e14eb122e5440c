' Builds per-user temporary selection tables, checks whether the current database is open from
' more than one workstation, restarts the monthly turnover, and keeps a set of views in the
' company database that select from same-named tables in the database that TraduzBancoDadosINI
' resolves for the company. Every routine writes its SQL into the shared glbSQL and reads results
' through the shared glbSnapShot, so each recordset has to be closed before the next query reuses
' it. For the views, Cria_Visao_SQL decides whether a rebuild is needed. It may clear views
' through Drop_Visao_Sql, then calls Cria_Visao_SQL_Monta once per view name. The name list in
' Drop_Visao_Sql mirrors those calls, except Calendario.
Imports GP.Extensoes

Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Reflection

Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports SULibrary
Imports VBLibrary

Partial Public Module modComum

    '----------------------------------------------------------------------------
    ' Empresa em uso
    '----------------------------------------------------------------------------

    Public Sub RecriaTmpSelecaoMatriculaQuebra()

        '--------------------------------------------------------------------------------
        ' Retira a tabela TmpSelecaoMatriculaQuebra
        '--------------------------------------------------------------------------------
        glbSQL = "Drop Table TMPSELECAOMATRICULAQUEBRA"

        ' The drop runs without checking that the table exists, and its result is not checked, so
        ' the CREATE below runs either way.
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)

        '--------------------------------------------------------------------------------
        ' Cria a tabela TmpSelecaoMatriculaQuebra
        '--------------------------------------------------------------------------------
        glbSQL = "CREATE TABLE TMPSELECAOMATRICULAQUEBRA ("
        ' The four NOT NULL columns are the ones the primary key added below is built on;
        ' cdLotacaoQuebra stays nullable and outside the key.
        glbSQL = glbSQL & "cdMatriculaTMP INT not null,"
        glbSQL = glbSQL & "sqContratoTMP INT not null,"
        glbSQL = glbSQL & "cdUsuario SMALLINT not null,"
        glbSQL = glbSQL & "nrUsuario INT not null,"
        glbSQL = glbSQL & "cdLotacaoQuebra VARCHAR(50))"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)

        '--------------------------------------------------------------------------------
        ' Redefine as chaves da tabela TmpSelecaoMatriculaQuebra
        '--------------------------------------------------------------------------------
        glbSQL = "ALTER TABLE TMPSELECAOMATRICULAQUEBRA WITH NOCHECK ADD"
        ' The key allows only one row per matricula, contract sequence, user code and user number,
        ' so inserting the same combination twice fails.
        glbSQL = glbSQL & " CONSTRAINT PK_TMPSELECAOMATRICULAQUEBRA PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdMatriculaTMP,sqContratoTMP,cdUsuario,nrUsuario)"
        glbSQL = glbSQL & " ON [PRIMARY]"

        Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Builds the same structure as RecriaTmpSelecaoMatriculaQuebra plus a dtCompetencia date, so
    ''' one matricula, contract and user can hold one row per competency. The CREATE and ALTER go
    ''' through funExecutaSQLEx as multi-line string literals, against the company ODBC connection
    ''' only.
    ''' </summary>
    Public Sub RecriaTmpSelecaoMatriculaQuebraPorCompetencia()

        '--------------------------------------------------------------------------------
        ' Retira a tabela TmpSelecaoMatriculaQuebraCompetencia
        '--------------------------------------------------------------------------------
        Call supCreateRecordset("Drop Table TMPSELECAOMATRICULAQUEBRACOMPETENCIA", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)

        '--------------------------------------------------------------------------------
        ' Cria a tabela TmpSelecaoMatriculaQuebraCompetencia
        '--------------------------------------------------------------------------------
        funExecutaSQLEx("CREATE TABLE TMPSELECAOMATRICULAQUEBRACOMPETENCIA (
                        cdMatriculaTMP INT not null,
                        sqContratoTMP INT not null,
                        cdUsuario SMALLINT not null,
                        nrUsuario INT not null,
                        dtCompetencia DATE not null,
                        cdLotacaoQuebra VARCHAR(50))", 128, glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------
        ' Redefine as chaves da tabela TmpSelecaoMatriculaQuebraCompetencia
        '--------------------------------------------------------------------------------
        funExecutaSQLEx("ALTER TABLE TMPSELECAOMATRICULAQUEBRACOMPETENCIA WITH NOCHECK
                   ADD CONSTRAINT PK_TMPSELECAOMATRICULAQUEBRACOMPETENCIA PRIMARY KEY CLUSTERED
                   (cdMatriculaTMP,sqContratoTMP,cdUsuario,nrUsuario,dtCompetencia)
                   ON [PRIMARY]", 640, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Returns True when at most one distinct hostname has processes open on the database of the
    ''' current connection, and False otherwise, optionally telling the user. For example, two
    ''' workstations connected give dblCont = 2, so the result is False and the default text reads
    ''' "Há  2 usuários", with the extra space coming from Str's leading sign position.
    ''' </summary>
    Public Function gpUnicoUsuarioEmpresa(Optional ByVal parMensagem As String = "", Optional parExibeMensagem As Boolean = True) As Boolean

        ' Any failing step is skipped, so if the query or RecordCount raises an error, dblCont
        ' keeps its initial 0 and the function returns True.
        On Error Resume Next

        Dim dblCont As Double

        gpUnicoUsuarioEmpresa = False

        dblCont = 0

        Err.Number = 0

        '--------------------------------------------------------------------------------
        ' Abre tabela com hostnames
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT distinct(hostname) FROM master.dbo.sysprocesses WHERE hostname <> '' AND dbid = (select dbid from master.dbo.sysprocesses where spid = @@spid)"

        ' Runs on glbDataBase/glbDataBaseODBC rather than the company connection. The subquery
        ' with @@spid restricts the count to the database this connection is using, and DISTINCT
        ' counts several connections from one host as one.
        Call supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, tpForwardOnly, glbPlataforma)

        '--------------------------------------------------------------------------------
        ' Count records
        '--------------------------------------------------------------------------------
        dblCont = glbSnapShot.RecordCount

        ' Closed right after counting because glbSnapShot is shared with every other query in this
        ' module.
        Call glbSnapShot.Close()

        '--------------------------------------------------------------------------------
        ' dblCont = 1 significa que é o SD que está em uso, pois ele não derruba o I.
        '--------------------------------------------------------------------------------
        If dblCont > 1 Then

            ' parExibeMensagem = False lets callers test exclusivity silently; parMensagem
            ' replaces the default text only when it is not empty.
            If parExibeMensagem Then
                If parMensagem <> "" Then
                    supSMsgBox(parMensagem, 64)
                Else
                    supSMsgBox("Os procedimentos exigem a exclusividade de acesso ao sistema." & " Há " & Str(dblCont) & " usuários acessando o sistema neste momento." & " Operação cancelada.", 64)
                End If
            End If
        Else
            ' Zero hosts also lands here, so an empty result counts as exclusive access.
            gpUnicoUsuarioEmpresa = True
        End If

    End Function

    ''' <summary>
    ''' Stops early in the main module and in the IG module. Only the other modules go on to read
    ''' the stored turnover interruption through ViradaMensal_Ler_Interrupcao.
    ''' </summary>
    Public Sub ReiniciaViradaMensal()

        If EH_Modulo_Principal() OrElse EH_Modulo_IG() Then
            Exit Sub
        End If

        Call ViradaMensal_Ler_Interrupcao()


    End Sub

    ''' <summary>
    ''' Decides whether the mirror views in the company database must be rebuilt, then rebuilds them
    ''' one by one through Cria_Visao_SQL_Monta. The caller either passes its own progress window,
    ''' which then receives sub-process messages, or asks for one to be created here, which this
    ''' routine also closes.
    ''' </summary>
    Public Sub Cria_Visao_SQL(parFrmWait As clsJanelaProgresso, parShowFrmWait As Boolean)

        Dim blnFrmWaitSingle As Boolean = False

        Dim strBaseDados As String = String.Empty

        ' Without a company ODBC connection none of the queries below can run, so nothing is
        ' checked or created.
        If glbDatabaseEmpresaODBC Is Nothing Then Exit Sub


        '--------------------------------------------------------------------------------
        ' Verifica se existem visões criadas, para chamar indicador de gerar/regerar
        '--------------------------------------------------------------------------------
        If parShowFrmWait And parFrmWait Is Nothing Then
            ' A window is created only when display is requested and the caller supplied none;
            ' blnFrmWaitSingle records that this routine owns it.
            parFrmWait = New clsJanelaProgresso
            parFrmWait.Show(mdiPrincipal, "Tabelas anexadas", "Verificando...", False, frmWaitProgressType.wptSingle, "", "", 0, 0, frmWaitProgressImage.wpiProcess, False)
            ' 41 matches the number of Cria_Visao_SQL_Monta calls below, one increment each, so
            ' the bar ends full.
            parFrmWait.SetProcessMax(41)
            blnFrmWaitSingle = True
        End If

        '--------------------------------------------------------------------------------
        ' Verifica se existem visões para dropar
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT SYSUSERS.NAME as Usuario "
        glbSQL = glbSQL & " FROM SYSOBJECTS WITH(NOLOCK) INNER JOIN SYSUSERS WITH(NOLOCK)"
        glbSQL = glbSQL & " ON SYSOBJECTS.UID = SYSUSERS.UID"
        glbSQL = glbSQL & " WHERE XTYPE = 'V'"
        glbSQL = glbSQL & "and SYSUSERS.NAME <> 'dbo'"

        ' Any view owned by a user other than dbo triggers the full cleanup in Drop_Visao_Sql.
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

        If Not glbSnapShot.EOF Then
            '-----------------------------------------------------------------------------------
            ' Deleta as visões
            '-----------------------------------------------------------------------------------
            glbSnapShot.Close()
            ' The recordset is closed first because Drop_Visao_Sql opens its own query into the
            ' same glbSnapShot.
            Drop_Visao_Sql()
        Else
            glbSnapShot.Close()
        End If
        '--------------------------------------------------------------------------------
        ' Verifica se a visão já foi criada. Exemplo: CampoBaseDados
        '--------------------------------------------------------------------------------
        strBaseDados = TraduzBancoDadosINI(glbCdEmpresa, "GPG")

        ' CampoBaseDados is the only view checked here. If its definition already names the
        ' resolved database with ".dbo", all the views are treated as current.
        glbSQL = "Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = 'CampoBaseDados'"

        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                ' The match ignores case. For example, with strBaseDados = "gpg_x", the text
                ' "GPG_X.DBO" is searched in the upper-cased view definition, and a hit returns
                ' without creating anything.
                If InStr(UCase(glbSnapShot![definition].Value), UCase(strBaseDados & ".dbo")) > 0 Then
                    Exit Sub
                End If
            End If

            glbSnapShot.Close()
        End If

        '--------------------------------------------------------------------------------
        ' Cria a visão
        '--------------------------------------------------------------------------------

        Cria_Visao_SQL_Monta("CampoBaseDados", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        ' Each call handles one view name; the order only affects the messages shown in the
        ' progress window.
        Cria_Visao_SQL_Monta("CampoBaseDadosGerador", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("CBOCargo", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("ConselhoRegional", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Cotacao", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("EstadoCivil", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("GrauDependencia", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("GrauInstrucao", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("GrupoCBOCargo", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("IndicadorEconomico", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("INSS", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("IntervaloDesligamento", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("IntervaloIR", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("IR", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Moeda", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("MotivoEvolucao", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Municipio", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Pais", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Nacionalidade", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Parametros", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("PermissaoEmpresa", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("PermissaoGravacaoExclusao", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("PermissaoNegada", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("RolEmpresas", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Texto", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoAdmissao", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoCalculo", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoContaCorrente", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoDesligamento", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoLogradouro", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoProcesso", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoRelatorio", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoRelatorioXCampo", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("UnidadeFederacao", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Usuario", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("VinculoRais", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Evento", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("EventoOcorrencia", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("EventoOcorrenciaNivel", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("TipoEspecieBeneficioINSS", parFrmWait, blnFrmWaitSingle, parShowFrmWait)
        Cria_Visao_SQL_Monta("Calendario", parFrmWait, blnFrmWaitSingle, parShowFrmWait)

        ' Only the window created above is closed; a caller's window is left open for the caller.
        If parShowFrmWait And blnFrmWaitSingle Then
            parFrmWait.Close()
            parFrmWait.Dispose()
            ' parFrmWait is passed ByVal, so this clears only the local reference, not the
            ' caller's variable.
            parFrmWait = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Removes and recreates one view named PTabela that selects all rows from the same-named table
    ''' under dbo in the resolved database. Progress goes to the main message when this call runs
    ''' inside the routine's own window, and to the sub-message otherwise.
    ''' </summary>
    Public Sub Cria_Visao_SQL_Monta(ByVal PTabela As String, parFrmWait As clsJanelaProgresso, parExecuteInFrmWaitSingle As Boolean, parShowFrmWait As Boolean)
        Dim strBaseDados As String = String.Empty
        ' Doubles single quotes so the name can sit inside a SQL string literal; for example, O'X
        ' becomes O''X.
        Dim strTabelaLiteral As String = Replace(CStr(PTabela), "'", "''")
        ' Wraps the name in brackets and doubles any closing bracket, so a name like A]B becomes
        ' [A]]B] and stays one identifier.
        Dim strTabelaNome As String = "[" & Replace(CStr(PTabela), "]", "]]") & "]"


        If parShowFrmWait Then
            If parExecuteInFrmWaitSingle Then
                parFrmWait.SetProcessMessage(PTabela)
            Else
                parFrmWait.SetSubProcessMessage(PTabela)
            End If
        End If

        '-----------------------------------------------------------------------------------
        ' Verifica se a visão é diferente, para criá-la
        '-----------------------------------------------------------------------------------
        strBaseDados = TraduzBancoDadosINI(glbCdEmpresa, "GPG")

        ' Reads the current definition of a view with this name, so that a view pointing at
        ' another database can be found.
        glbSQL = $"Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = '{strTabelaLiteral}'"

        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                '-----------------------------------------------------------------------------------
                ' Se existe apaga a visão
                '-----------------------------------------------------------------------------------
                If InStr(UCase(glbSnapShot![definition].Value), UCase(strBaseDados & ".dbo")) = 0 Then
                    ' A view whose definition does not name the resolved database is dropped here.
                    glbSQL = "DROP VIEW " & strTabelaNome
                    funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
                End If
            End If
            glbSnapShot.Close()

            '-----------------------------------------------------------------------------------
            ' Verifica se a visão já foi criada. Exemplo: CampoBaseDados
            '-----------------------------------------------------------------------------------
            glbSQL = "Select * from sysobjects where type = 'V' and name = '" & strTabelaLiteral & "'"

            ' This second lookup drops any view of this name still present, so when the first
            ' lookup succeeds the view is always rebuilt below, even if it already pointed at the
            ' right database.
            If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma) Then

                If Not glbSnapShot.EOF Then
                    '-----------------------------------------------------------------------------------
                    ' Se existe apaga a visão
                    '-----------------------------------------------------------------------------------
                    glbSQL = "DROP VIEW " & strTabelaNome
                    funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
                End If
            End If

            glbSnapShot.Close()
        End If

        '-----------------------------------------------------------------------------------
        ' Verifica se a visão já foi criada. Exemplo: CampoBaseDados
        '-----------------------------------------------------------------------------------
        glbSQL = "Select * from sysobjects where type = 'V' and name = '" & strTabelaLiteral & "'"

        ' If the first lookup had failed, the drops above were skipped, and an existing view is
        ' then kept because the create below runs only when none is found.
        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma) Then

            If glbSnapShot.EOF Then
                '-----------------------------------------------------------------------------------
                ' Cria a visão
                '-----------------------------------------------------------------------------------
                glbSQL = " Create view dbo." & strTabelaNome & " as"
                glbSQL = glbSQL & " SELECT *"
                glbSQL = glbSQL & " FROM " & strBaseDados & ".dbo." & strTabelaNome

                ' When the first create reports True, a same-named table in the company database
                ' is dropped and the identical CREATE VIEW is issued a second time.
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma) Then

                    glbSQL = "DROP TABLE " & strTabelaNome

                    Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)

                    glbSQL = " Create view dbo." & strTabelaNome & " as"
                    glbSQL = glbSQL & " SELECT *"
                    glbSQL = glbSQL & " FROM " & strBaseDados & ".dbo." & strTabelaNome

                    Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)
                End If
            End If
            glbSnapShot.Close()
        End If

        ' The increment is made only for the routine's own window, whose maximum was set from the
        ' number of views.
        If parShowFrmWait And parExecuteInFrmWaitSingle Then
            parFrmWait.IncrementProcess()
        End If
    End Sub

    ''' <summary>
    ''' Drops the view named in PTabela exactly as given. Unlike Cria_Visao_SQL_Monta, the name is
    ''' neither bracketed nor escaped, and PTabela is untyped.
    ''' </summary>
    Public Sub Drop_Visao_Sql_Monta(ByVal PTabela)

        glbSQL = "DROP VIEW " & PTabela
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Lists every view under every owner, with a ready-made "DROP VIEW owner.name" command built
    ''' in SQL, and runs that command only for the mirror view names. Other views, such as report
    ''' views, are left in place.
    ''' </summary>
    Public Sub Drop_Visao_Sql()
        '--------------------------------------------------------------------------------
        ' Dropa as views geradas
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT SYSUSERS.NAME as Usuario, SYSOBJECTS.NAME as TabelaView, 'DROP VIEW ' + SYSUSERS.NAME + '.' + SYSOBJECTS.NAME"
        glbSQL = glbSQL & " as ComandoDropView FROM SYSOBJECTS WITH(NOLOCK) INNER JOIN SYSUSERS WITH(NOLOCK)"
        glbSQL = glbSQL & " ON SYSOBJECTS.UID = SYSUSERS.UID"
        glbSQL = glbSQL & " WHERE XTYPE = 'V'"

        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

        While Not glbSnapShot.EOF
            '-----------------------------------------------------------------------------------
            ' Deleta as visões
            '-----------------------------------------------------------------------------------
            ' Evita que seja derrubada visões criadas para Crystal Reports, por exemplo Vw10_6
            '-----------------------------------------------------------------------------------
            Dim blnDropar As Boolean = True

            ' Calendario, which Cria_Visao_SQL also builds, is not in this list, so a Calendario
            ' view survives this cleanup.
            Select Case glbSnapShot![TabelaView].Value
                Case "CampoBaseDados",
                     "CampoBaseDadosGerador",
                     "CBOCargo",
                     "ConselhoRegional",
                     "Cotacao",
                     "EstadoCivil",
                     "GrauDependencia",
                     "GrauInstrucao",
                     "GrupoCBOCargo",
                     "IndicadorEconomico",
                     "INSS",
                     "IntervaloDesligamento",
                     "IntervaloIR",
                     "IR",
                     "Moeda",
                     "MotivoEvolucao",
                     "Municipio",
                     "Pais",
                     "Nacionalidade",
                     "Parametros",
                     "PermissaoEmpresa",
                     "PermissaoGravacaoExclusao",
                     "PermissaoNegada",
                     "RolEmpresas",
                     "Texto",
                     "TipoAdmissao",
                     "TipoCalculo",
                     "TipoContaCorrente",
                     "TipoDesligamento",
                     "TipoLogradouro",
                     "TipoProcesso",
                     "TipoRelatorio",
                     "TipoRelatorioXCampo",
                     "UnidadeFederacao",
                     "Usuario",
                     "VinculoRais",
                     "Evento",
                     "EventoOcorrencia",
                     "EventoOcorrenciaNivel",
                     "TipoEspecieBeneficioINSS"

                Case Else
                    blnDropar = False

            End Select

            If blnDropar Then
                ' The command already carries the owner prefix, so views of the same name under
                ' different owners are each dropped separately.
                Call supCreateRecordset(glbSnapShot![ComandoDropView].Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecDirect, glbPlataforma)
            End If

            glbSnapShot.MoveNext()

        End While

        ' Closing here releases glbSnapShot so that the next query in Cria_Visao_SQL can reuse it.
        glbSnapShot.Close()

    End Sub

End Module
