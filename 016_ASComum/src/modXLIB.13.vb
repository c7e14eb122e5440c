' Decides whether two integrated subsystems can run together. The caller and the changed system
' are each one of CM, LC, PP or AF. For that pair it reads an integration flag through the global
' connection. When the flag is on, it compares the running version with nrVersao in Parametros,
' read through the passed connection, and on a mismatch warns via submsgTrava and returns False.
' When PP is checked for an AF caller and the versions agree, it may also recreate views that
' point at the other database. The queries share the globals glbSQL and glbSnapShot, so each
' recordset is closed before the next one is opened.
Imports System.Math
Imports Newtonsoft.Json
Imports SUControls.msgBox
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Module modXLIB


#Region "modDataBase"

#If oldVersion = False Then
    ''' <summary>
    ''' Compiled only when oldVersion is False. parChamada is the calling subsystem and parSistema
    ''' the changed one; both are upper-cased before comparison, so "pp" and "PP" match. parSistema
    ''' can equal only one of the four codes, so at most one of the four blocks runs per call. The
    ''' result starts True and becomes False only when nrVersao differs from
    ''' clsVersaoSistema.Sistema. Every Exit Function after a failed supCreateRecordset, and the
    ''' Catch path, return the value set up to that point.
    ''' </summary>
    Public Function funTestaIntegracao(ByVal parChamada As String, ByVal parSistema As String, ByVal parDatabase As VBLibrary.DAODatabase, ByVal parDatabaseODBC As VBLibrary.DAODatabase, ByVal parPlataforma As Short) As Boolean
        ' Receives the integration flag row for the subsystem pair; in every block it is opened on
        ' the global glbDatabase/glbDataBaseODBC connection.
        Dim ssISSS As VBLibrary.DAORecordset
        ' Receives the Parametros row, opened on the connection passed in
        ' parDatabase/parDatabaseODBC; its nrVersao is checked against the running version.
        Dim ssParametros As VBLibrary.DAORecordset
        'Verificar se a integração está ativada
        Dim wIntegracao As Short
        ' Version read from nrVersao; passed to submsgTrava as the registered version.
        Dim wVersaoCadastrada As Integer
        ' Running version, captured from clsVersaoSistema.Sistema at the start of whichever block
        ' runs and passed to submsgTrava.
        Dim wVersaoAtual As Integer
        ' Database name cut out of parDatabaseODBC.Connect; every view created below reads its
        ' tables as name.DBO.table.
        Dim wNomeBancoAF As String = ""
        ' Database name cut out of glbDataBaseODBC.Connect; used only to filter the server process
        ' list by sysdb.name.
        Dim wNomeAux As String = ""
        'chamada - NOME DO SISTEMA QUE ESTA CHAMANDO O TESTE DE INTEGRAÇÃO
        'sistema - NOME DO SISTEMA ALTERADO EM QUESTÃO, PARA COMPARAÇÃO
        ' TESTE PARA INTEGRAÇÃO
        'Protege contra erros:
        funTestaIntegracao = True
        ' An exception in the checks or in the view rebuild goes to the Catch at the end, which
        ' reports it without changing the return value.
        Try
            'Junto ao CM?
            If UCase(parSistema) = "CM" Then
                'Alterado caso o Sistema alterado seja o CM
                'Versao na qual foi alterada a tabela ParametrosIntegracaoLCCM
                wVersaoAtual = clsVersaoSistema.Sistema
                'Caso chamado pelo LC Cadastros
                If UCase(parChamada) = "LC" Then
                    'Alterado caso tenha alterações integradas no LC.
                    glbSQL = "SELECT * FROM IntegraParametrosLCCM"
                ElseIf UCase(parChamada) = "PP" Then
                    ' Each pair shares one flag table in both directions. The PP caller here reads
                    ' IntegraParametrosPPCM, the same table the PP block reads for a CM caller.
                    ' IntegraParametrosLCCM likewise serves LC calling for CM and CM calling for
                    ' LC.
                    glbSQL = "SELECT * FROM IntegraParametrosPPCM"
                ElseIf UCase(parChamada) = "AF" Then
                    ' ParametrosIntegracaoCMAF is also what the AF block reads for a CM caller, so
                    ' one flag row governs the CM/AF pair either way.
                    glbSQL = "SELECT * FROM ParametrosIntegracaoCMAF"
                End If
                ' The flag comes from the global connection, while the version checked below comes
                ' from the passed one.
                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma, ssISSS) Then Exit Function
                'Verifica se a Integração está ativada
                If Not ssISSS.EOF Then
                    ' Only the first row is examined. idIntegracao equal to 2 switches the check
                    ' on; any other value switches it off. wIntegracao is a Short, so True is
                    ' stored as -1, which If still treats as true. With no rows wIntegracao keeps
                    ' its initial 0, and the version check is skipped.
                    If ssISSS("idIntegracao").Value = 2 Then
                        wIntegracao = True
                    Else
                        wIntegracao = False
                    End If
                End If
                ' Closed in every case, whether or not a row was found.
                ssISSS.Close()
                'Caso esteja ativado, verifica a versão atual
                If wIntegracao Then
                    ' Only the first row of Parametros is used; its nrVersao is the registered
                    ' version.
                    glbSQL = "SELECT * FROM Parametros"
                    ' Parametros is read through parDatabase, the connection handed in by the
                    ' caller, so the version compared belongs to that database rather than to the
                    ' global one.
                    If Not supCreateRecordset(glbSQL, False, parDatabase, parDatabaseODBC, TipoRecordset.telaRow, parPlataforma, ssParametros) Then Exit Function
                    'Pega a Versão cadastrada na Tabela de Parâmetros
                    wVersaoCadastrada = ssParametros("nrVersao").Value
                    ' Exact equality is required. A running 5110200 against a registered 5110100,
                    ' or against anything higher, counts as a mismatch. submsgTrava receives the
                    ' caller code, the system code, the running version and the registered one, in
                    ' that order.
                    If clsVersaoSistema.Sistema <> ssParametros("nrVersao").Value Then
                        'Versão cadastrada na Tabela de Parâmetros não é compatível
                        'Com o Sistema rodando na Tabela ParametrosIntegracaoCMAF
                        Call submsgTrava(parChamada, parSistema, wVersaoAtual, wVersaoCadastrada)
                        ' Processing continues after the warning; the mismatch reaches the caller
                        ' only through this return value.
                        funTestaIntegracao = False
                    End If
                    ' Closed on both outcomes of the comparison.
                    ssParametros.Close()
                End If
            End If
            'Junto ao LC
            If UCase(parSistema) = "LC" Then
                'Alterado caso o Sistema alterado seja o LC
                'Versao na qual foi alterada a tabela IntegraParametrosLCCM.
                wVersaoAtual = clsVersaoSistema.Sistema
                If UCase(parChamada) = "CM" Then
                    'Alterado caso tenha alterações integradas no Cadastros.
                    glbSQL = "SELECT * FROM IntegraParametrosLCCM"
                End If
                ' Same flag-then-version sequence as the CM block, on the flag table the CM block
                ' uses for an LC caller.
                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma, ssISSS) Then Exit Function
                'Verifica se a Integração está ativada
                If Not ssISSS.EOF Then
                    ' As above, only the value 2 enables the version check; an empty table leaves
                    ' it disabled.
                    If ssISSS("idIntegracao").Value = 2 Then
                        wIntegracao = True
                    Else
                        wIntegracao = False
                    End If
                End If
                ' Closed before Parametros is opened on the other connection.
                ssISSS.Close()
                'Caso esteja ativado, verifica a versão atual
                If wIntegracao Then
                    glbSQL = "SELECT * FROM Parametros"
                    ' The version again comes from the passed connection, not from the global one
                    ' where the flag was read.
                    If Not supCreateRecordset(glbSQL, False, parDatabase, parDatabaseODBC, TipoRecordset.telaRow, parPlataforma, ssParametros) Then Exit Function
                    'Pega a Versão cadastrada na Tabela de Parâmetros
                    wVersaoCadastrada = ssParametros("nrVersao").Value
                    ' Any difference, higher or lower, blocks the pair.
                    If clsVersaoSistema.Sistema <> ssParametros("nrVersao").Value Then
                        'Versão cadastrada na Tabela de Parâmetros não é compatível
                        'Com o Sistema rodando na Tabela IntegraParametrosLCCM
                        Call submsgTrava(parChamada, parSistema, wVersaoAtual, wVersaoCadastrada)
                        ' The LC block ends after this, with no further work on a match.
                        funTestaIntegracao = False
                    End If
                    ssParametros.Close()
                End If
            End If
            'Integração do PP
            'Junto com o CM
            'Versao na qual foi alterada a tabela ParametrosIntegracao
            If UCase(parSistema) = "PP" Then
                'Alterado caso o Sistema alterado seja o PP
                wVersaoAtual = clsVersaoSistema.Sistema
                'Caso chamado pelo CM
                If UCase(parChamada) = "CM" Then
                    'Alterado caso tenha alterações integradas no CM
                    glbSQL = "SELECT * FROM IntegraParametrosPPCM"
                ElseIf UCase(parChamada) = "AF" Then
                    ' For an AF caller the flag row is ParametrosIntegracaoPPAF, shared with the
                    ' AF block's PP caller. Only this caller goes on to the view rebuild once the
                    ' versions match.
                    glbSQL = "SELECT * FROM ParametrosIntegracaoPPAF"
                End If
                'Cria Recordset
                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma, ssISSS) Then Exit Function
                'Verifica se a Integração está ativada
                If Not ssISSS.EOF Then
                    ' Same rule: 2 enables the check, anything else or an empty table leaves it
                    ' off.
                    If ssISSS("idIntegracao").Value = 2 Then
                        wIntegracao = True
                    Else
                        wIntegracao = False
                    End If
                End If
                ' Closed before Parametros is opened.
                ssISSS.Close()
                'Caso esteja ativado, verifica a versão atual
                If wIntegracao Then
                    glbSQL = "SELECT * FROM Parametros"
                    ' The registered version again comes from the passed connection.
                    If Not supCreateRecordset(glbSQL, False, parDatabase, parDatabaseODBC, TipoRecordset.telaRow, parPlataforma, ssParametros) Then Exit Function
                    'Pega a Versão cadastrada na Tabela de Parâmetros
                    wVersaoCadastrada = ssParametros("nrVersao").Value
                    ' On a mismatch nothing more happens for PP; the view rebuild in the Else
                    ' branch runs only when the versions agree.
                    If clsVersaoSistema.Sistema <> ssParametros("nrVersao").Value Then
                        'Versão cadastrada na Tabela de Parâmetros não é compatível
                        'Com o Sistema rodando na Tabela ParametrosIntegracaoCMAF
                        Call submsgTrava(parChamada, parSistema, wVersaoAtual, wVersaoCadastrada)
                        ' Parametros is closed in both branches before anything else, because the
                        ' AF work below reads every result through glbSnapShot.
                        ssParametros.Close()
                        funTestaIntegracao = False
                    Else
                        ' Reached only with matching versions and active integration.
                        ssParametros.Close()
                        ' Only an AF caller triggers the rebuild; a CM caller stops here.
                        If UCase(parChamada) = "AF" Then
                            'Se alterado algo no AF, fazer o teste de verificar se o banco está na mesma Plataforma.
                            glbSQL = "SELECT sysproc.spid, sysproc.loginame, sysproc.hostname, sysproc.program_name,"
                            glbSQL = glbSQL & "sysproc.login_time, sysproc.last_batch, sysproc.Status, sysdb.Name, sysproc.hostprocess"
                            glbSQL = glbSQL & " FROM "
                            glbSQL = glbSQL & "master.dbo.sysprocesses sysproc"
                            glbSQL = glbSQL & " INNER JOIN master.dbo.sysdatabases sysdb On sysproc.dbid = sysdb.dbid"
                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & "Hostname <> '' and "
                            ' The trailing "and " joins this filter to the database-name condition
                            ' appended a few lines below.
                            glbSQL = glbSQL & "(sysproc.program_name like 'AF%' or sysproc.program_name like 'Visual Basic%') and "
                            ' "DATABASE=" is 9 characters long, so adding 9 to its position lands
                            ' on the first character of the name. The key is searched in the
                            ' upper-cased string so any letter case matches. Example: with Connect
                            ' = "ODBC;DATABASE=Base1;UID=u" the key starts at 6, so wPosInicio =
                            ' 15.
                            Dim wPosInicio As Short = InStr(UCase(glbDataBaseODBC.Connect), "DATABASE=") + 9
                            ' The name ends at the next semicolon after the start. In the example
                            ' that is position 20, so the length is 20 - 15 = 5.
                            Dim wPosFim As Short = InStr(wPosInicio, glbDataBaseODBC.Connect, ";")
                            If wPosFim = 0 Then
                                ' With no later semicolon the end is set one past the string
                                ' length, so Mid takes the name through the last character.
                                wPosFim = Len6(glbDataBaseODBC.Connect) + 1
                            End If
                            ' For the example this yields Mid(Connect, 15, 5) = "Base1".
                            wNomeAux = Mid(glbDataBaseODBC.Connect, wPosInicio, wPosFim - wPosInicio)
                            ' Single quotes in the name are doubled so the value stays a valid
                            ' literal inside the WHERE clause.
                            glbSQL = glbSQL & " sysdb.name = '" & Replace(wNomeAux, "'", "''") & "'"
                            ' Called without an output recordset, so the rows are read through
                            ' glbSnapShot on the next line. The query runs on the passed
                            ' connection.
                            If Not supCreateRecordset(glbSQL, False, parDatabase, parDatabaseODBC, TipoRecordset.telaRow, parPlataforma) Then Exit Function
                            ' The views are rebuilt only when exactly one matching session exists.
                            ' Zero sessions, or several, skip the rebuild and only close the
                            ' recordset.
                            If glbSnapShot.RecordCount = 1 Then
                                'Fechar
                                glbSnapShot.Close()
                                'Pega o nome da Base de dados
                                wNomeBancoAF = Mid(parDatabaseODBC.Connect, InStr(UCase(parDatabaseODBC.Connect), "DATABASE=") + 9)
                                If InStr(wNomeBancoAF, ";") > 0 Then
                                    wNomeBancoAF = Mid(wNomeBancoAF, 1, InStr(wNomeBancoAF, ";") - 1)
                                End If
                                ' Steps a to g run only when the system version is at least
                                ' 5110200; steps h to u further down run for any version.
                                If clsVersaoSistema.Sistema >= 5110200 Then
                                    'a
                                    glbSQL = "SELECT * from Information_Schema.Views Where UPPER(Table_name) = 'LOCALIZACAO_PATRIMONIO'"
                                    ' The lookup runs on the global connection, where the views
                                    ' are kept.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                    '
                                    If Not glbSnapShot.EOF Then
                                        'Apaga a View
                                        glbSnapShot.Close()
                                        glbSQL = "DROP VIEW Localizacao_PATRIMONIO"
                                        ' DDL statements go through supCreateRecordset with
                                        ' telaSnapshot, the same way as every DROP and CREATE that
                                        ' follows.
                                        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    Else
                                        ' When the view is absent, only the empty lookup result is
                                        ' closed.
                                        glbSnapShot.Close()
                                    End If
                                    '
                                    glbSQL = funRetornaSQLCriacaoView_Localizacao_Patrimonio(wNomeBancoAF)
                                    ' The CREATE text for this view comes from
                                    ' funRetornaSQLCriacaoView_Localizacao_Patrimonio, given the
                                    ' database name.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    'b
                                    glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'UNIDADEGESTORA'"
                                    ' Step b repeats the lookup, drop and create sequence for
                                    ' UNIDADEGESTORA.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                    '
                                    If Not glbSnapShot.EOF Then
                                        'Apaga a View
                                        glbSnapShot.Close()
                                        glbSQL = "DROP VIEW UNIDADEGESTORA"
                                        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    Else
                                        glbSnapShot.Close()
                                    End If
                                    'Cria a View
                                    glbSQL = "CREATE VIEW UNIDADEGESTORA AS SELECT * FROM " & wNomeBancoAF & ".DBO.UNIDADEGESTORA"
                                    ' The view lives in the global database but reads
                                    ' wNomeBancoAF.DBO.UNIDADEGESTORA by three-part name, so both
                                    ' databases have to be reachable from the same server session.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    ' c
                                    'Está vazio?
                                    glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'UNIDADEGESTORAxLOCALIZACAO'"
                                    ' Step c does the same for UNIDADEGESTORAxLOCALIZACAO, again
                                    ' with an unchanged source table name.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                    '
                                    If Not glbSnapShot.EOF Then
                                        'Apaga a View
                                        glbSnapShot.Close()
                                        glbSQL = "DROP VIEW UNIDADEGESTORAxLOCALIZACAO"
                                        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    Else
                                        glbSnapShot.Close()
                                    End If
                                    'Cria a View
                                    glbSQL = "CREATE VIEW UNIDADEGESTORAxLOCALIZACAO AS SELECT * FROM " & wNomeBancoAF & ".DBO.UNIDADEGESTORAxLOCALIZACAO"
                                    ' Created only after any earlier view of that name was
                                    ' dropped.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    'd
                                    'Verifica se a tabela PARAMETROSUGPLACA existe
                                    glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'PARAMETROSUGPLACA' AND TABLE_TYPE = 'BASE TABLE'"
                                    ' Step d first looks for a base table, not a view, named
                                    ' PARAMETROSUGPLACA, because a table of that name would occupy
                                    ' the name the view needs.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                    '
                                    If Not glbSnapShot.EOF Then
                                        ' The table lookup is closed before the count query
                                        ' replaces glbSnapShot.
                                        glbSnapShot.Close()
                                        'Caso exista a table, verifica se contém algum registro)
                                        glbSQL = "SELECT COUNT(cdUnidadeGestora) AS qtdade FROM PARAMETROSUGPLACA"
                                        ' Counts the rows through cdUnidadeGestora; the count
                                        ' arrives in the alias qtdade.
                                        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                        'Caso a tabela esteja vazia, deleta-la
                                        If glbSnapShot("qtdade").Value = 0 Then
                                            glbSQL = "DROP TABLE PARAMETROSUGPLACA"
                                            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                        End If
                                    End If
                                    'Está vazio?
                                    glbSnapShot.Close()
                                    glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'PARAMETROSUGPLACA'"
                                    ' After the table check, the usual view sequence runs for
                                    ' PARAMETROSUGPLACA.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                    '
                                    If Not glbSnapShot.EOF Then
                                        'Apaga a View
                                        glbSnapShot.Close()
                                        glbSQL = "DROP VIEW PARAMETROSUGPLACA"
                                        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    Else
                                        glbSnapShot.Close()
                                    End If
                                    'Cria a View
                                    glbSQL = "CREATE VIEW PARAMETROSUGPLACA AS SELECT * FROM " & wNomeBancoAF & ".DBO.PARAMETROSUGPLACA"
                                    ' The view reads wNomeBancoAF.DBO.PARAMETROSUGPLACA.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    'f
                                    'Copia a tabela PARAMETROSUGCODIGOBEM do Patrimonio para as Clientes.
                                    'Está vazio?
                                    glbSQL = "SELECT * from PARAMETROSUGCODIGOBEM"
                                    ' Step f seeds the local PARAMETROSUGCODIGOBEM from the AF
                                    ' database only when the local table has no rows. A table that
                                    ' already holds rows is never touched, so its values are not
                                    ' overwritten.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                    'Caso esteja vazia a Tabela
                                    If glbSnapShot.EOF Then
                                        'Copia a tabela PARAMETROSUGCODIGOBEM
                                        glbSQL = "SELECT * from " & wNomeBancoAF & ".DBO.PARAMETROSUGCODIGOBEM"
                                        ' The source rows are read on the global connection
                                        ' through the three-part name.
                                        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                        'Copia cada registro para o Banco de Dados Clientes
                                        If Not glbSnapShot.EOF Then
                                            ' All inserts run inside one transaction, committed
                                            ' after the last row.
                                            supBeginTrans()
                                            Do While Not glbSnapShot.EOF
                                                ' One statement is built per source row.
                                                ' cdUnidadeGestora is inserted without quotes, as a
                                                ' number, and the two flags as quoted text. A row 3,
                                                ' Null, "A" gives "... VALUES (3, 'N', 'A')".
                                                glbSQL = "INSERT INTO PARAMETROSUGCODIGOBEM (cdUnidadegestora,idSequenciaPropria,idNumeracaoAutomatica)"
                                                glbSQL = glbSQL & "VALUES ("
                                                glbSQL = glbSQL & glbSnapShot("cdUnidadeGestora").Value
                                                ' A Null idSequenciaPropria is written as 'N';
                                                ' quotes inside the value are doubled.
                                                glbSQL = glbSQL & ", '" & Replace(Convert.ToString(If(IsNull(glbSnapShot("idSequenciaPropria").Value), "N", glbSnapShot("idSequenciaPropria").Value)), "'", "''") & "'"
                                                ' A Null idNumeracaoAutomatica is written as 'M';
                                                ' quotes inside the value are doubled.
                                                glbSQL = glbSQL & ", '" & Replace(Convert.ToString(If(IsNull(glbSnapShot("idNumeracaoAutomatica").Value), "M", glbSnapShot("idNumeracaoAutomatica").Value)), "'", "''") & "'"
                                                glbSQL = glbSQL & ")"
                                                ' Each insert runs as its own statement inside the
                                                ' open transaction.
                                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                                glbSnapShot.MoveNext()
                                            Loop
                                            ' The source recordset is closed before the commit.
                                            glbSnapShot.Close()
                                            ' Commits only after the loop has run to the end.
                                            supCommitTrans()
                                        End If
                                    Else
                                        'Fechar
                                        glbSnapShot.Close()
                                    End If
                                    'g
                                    'Está vazio?
                                    glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'TipoBaixaTCEAFxPP'"
                                    ' Step g, the last of the version-gated steps.
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                    '
                                    If Not glbSnapShot.EOF Then
                                        'Apaga a View
                                        glbSnapShot.Close()
                                        glbSQL = "DROP VIEW TipoBaixaTCEAFxPP"
                                        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                    Else
                                        glbSnapShot.Close()
                                    End If
                                    'Cria a View
                                    glbSQL = "Create VIEW TipoBaixaTCEAFxPP AS "
                                    glbSQL = glbSQL & "SELECT AnoExercicioContabil,SgUF,CdSubTpOperacao as CdTpBaixa,CdTpOperacaoTCE"
                                    glbSQL = glbSQL & " FROM "
                                    glbSQL = glbSQL & wNomeBancoAF & ".dbo.TipoOperacaoXTipoOperacaoTCE"
                                    glbSQL = glbSQL & " WHERE "
                                    ' CdTpOperacao is filtered with an unquoted numeric literal.
                                    glbSQL = glbSQL & "CdTpOperacao = 2"
                                    'Cria
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                End If
                                'h
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'Motivo'"
                                ' Steps h to u sit outside the version test, so they run whenever
                                ' exactly one session was found. Each one recreates a view with
                                ' the same name as its source table in the AF database.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW Motivo"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW Motivo AS SELECT * FROM " & wNomeBancoAF & ".dbo.Motivo"
                                ' Motivo reads wNomeBancoAF.dbo.Motivo; the remaining steps follow
                                ' this exact pattern with their own table names.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'i
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'EstadoConservacao'"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW EstadoConservacao"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW EstadoConservacao AS SELECT * FROM " & wNomeBancoAF & ".dbo.EstadoConservacao"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'j
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'Garantia'"
                                ' Step j, same sequence for Garantia.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW Garantia"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW Garantia AS SELECT * FROM " & wNomeBancoAF & ".dbo.Garantia"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'k
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'Item'"
                                ' Step k, same sequence for Item.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW Item"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW Item AS SELECT * FROM " & wNomeBancoAF & ".dbo.Item"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'l
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'ItemAlugado'"
                                ' Step l, same sequence for ItemAlugado.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW ItemAlugado"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW ItemAlugado AS SELECT * FROM " & wNomeBancoAF & ".dbo.ItemAlugado"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'm
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'ItemComodato'"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW ItemComodato"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW ItemComodato AS SELECT * FROM " & wNomeBancoAF & ".dbo.ItemComodato"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'n
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'ItemGarantia'"
                                ' Step n, same sequence for ItemGarantia.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW ItemGarantia"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW ItemGarantia AS SELECT * FROM " & wNomeBancoAF & ".dbo.ItemGarantia"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'o
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'ItemSeguro'"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW ItemSeguro"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW ItemSeguro AS SELECT * FROM " & wNomeBancoAF & ".dbo.ItemSeguro"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'p
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'Movimento_PATRIMONIO'"
                                ' Step p looks up Movimento_PATRIMONIO.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW Movimento_PATRIMONIO"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW Movimento_PATRIMONIO AS SELECT * FROM " & wNomeBancoAF & ".dbo.Movimento"
                                ' Among steps h to u, this is the only view whose name differs
                                ' from its source: Movimento_PATRIMONIO reads the AF table
                                ' dbo.Movimento.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'q
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'MovimentoAlugado'"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW MovimentoAlugado"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW MovimentoAlugado AS SELECT * FROM " & wNomeBancoAF & ".dbo.MovimentoAlugado"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'r
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'MovimentoComodato'"
                                ' Step r, same sequence for MovimentoComodato.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW MovimentoComodato"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW MovimentoComodato AS SELECT * FROM " & wNomeBancoAF & ".dbo.MovimentoComodato"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                's
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'MovimentoManutencao'"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW MovimentoManutencao"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW MovimentoManutencao AS SELECT * FROM " & wNomeBancoAF & ".dbo.MovimentoManutencao"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                't
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'Seguradora'"
                                ' Step t, same sequence for Seguradora.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW Seguradora"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW Seguradora AS SELECT * FROM " & wNomeBancoAF & ".dbo.Seguradora"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                'u
                                'Está vazio?
                                glbSQL = "SELECT * from Information_Schema.Views Where Table_name = 'TipoItem'"
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma) Then Exit Function
                                '
                                If Not glbSnapShot.EOF Then
                                    'Apaga a View
                                    glbSnapShot.Close()
                                    glbSQL = "DROP VIEW TipoItem"
                                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function
                                Else
                                    glbSnapShot.Close()
                                End If
                                'Cria a View
                                glbSQL = "CREATE VIEW TipoItem AS SELECT * FROM " & wNomeBancoAF & ".dbo.TipoItem"
                                ' TipoItem is the last view rebuilt; after it the function falls
                                ' through to the AF block, which does not run here because
                                ' parSistema is PP.
                                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaSnapshot, glbPlataforma) Then Exit Function

                            Else
                                'Fechar
                                glbSnapShot.Close()
                            End If
                        End If
                    End If
                End If
            End If
            'Integração com o AF
            'Afetado (alterado) o AF?
            If UCase(parSistema) = "AF" Then
                'Alterado caso o Sistema alterado seja o AF
                'Versao na qual foi alterada a tabela ParametrosIntegracaoCMAF
                wVersaoAtual = clsVersaoSistema.Sistema
                'Caso chamado pelo CM
                If UCase(parChamada) = "CM" Then
                    'Alterado caso tenha alterações integradas no CM
                    glbSQL = "SELECT * FROM ParametrosIntegracaoCMAF"
                ElseIf UCase(parChamada) = "PP" Then
                    ' A PP caller reads ParametrosIntegracaoPPAF, the table the PP block reads for
                    ' an AF caller.
                    glbSQL = "SELECT * FROM ParametrosIntegracaoPPAF"
                End If
                'Cria Recordset
                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.telaRow, glbPlataforma, ssISSS) Then Exit Function
                'Verifica se a Integração está ativada
                If Not ssISSS.EOF Then
                    ' Same rule as the other blocks: only 2 enables the version check, and an
                    ' empty table leaves it off.
                    If ssISSS("idIntegracao").Value = 2 Then
                        wIntegracao = True
                    Else
                        wIntegracao = False
                    End If
                End If
                ' Closed before Parametros is opened on the passed connection.
                ssISSS.Close()
                'Caso esteja ativado, verifica a versão atual
                If wIntegracao Then
                    glbSQL = "SELECT * FROM Parametros"
                    ' The registered version again comes from the connection given by the caller.
                    If Not supCreateRecordset(glbSQL, False, parDatabase, parDatabaseODBC, TipoRecordset.telaRow, parPlataforma, ssParametros) Then Exit Function
                    'Pega a Versão cadastrada na Tabela de Parâmetros
                    wVersaoCadastrada = ssParametros("nrVersao").Value
                    ' Any difference between the running and registered versions blocks the pair;
                    ' no view work follows in this block.
                    If clsVersaoSistema.Sistema <> ssParametros("nrVersao").Value Then
                        'Versão cadastrada na Tabela de Parâmetros não é compatível
                        'Com o Sistema rodando na Tabela ParametrosIntegracaoCMAF
                        Call submsgTrava(parChamada, parSistema, wVersaoAtual, wVersaoCadastrada)
                        ' The AF block does no extra work on a match; the result stays True.
                        funTestaIntegracao = False
                    End If
                    ssParametros.Close()
                End If
            End If
        Catch ex As Exception
            ' Shows the translated error in a critical message box. The function then returns True
            ' unless a mismatch had already set False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function
#End If

#End Region

End Module
