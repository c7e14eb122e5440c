' Upgrades a company payroll database to version 5120203. It creates the grouping tables for
' absences and leaves, links those groups to each vacation type, adds several average and DSR
' columns, and converts existing loss-of-vacation flags into the new groups. AtualizaVersao5120203
' runs these steps in a fixed order and then records the version through supAtualizaVersao and
' AtualizaVersaoEmpresa. Each statement is built as a string and run by supCreateRecordset. On
' failure, the statement and Err are written to locFile and glbRelatorioCancelado is set to True.
' The conversion in subConverte168024 needs the GRUPOFALTAAFAST tables and
' InstalacaoFeriasGrupoFaltas to exist before it runs, and the call order provides that.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Module VersionUpdate5120203
    Public Sub AtualizaVersao5120203()
        ' glbDtRef is set before the error handler is armed, so a run-time error raised here is
        ' not routed to Erro_Atualizacao.
        glbDtRef = LeDataReferencia()

        On Error GoTo Erro_Atualizacao
        ' The order matters: the GRUPOFALTAAFAST tables must exist before subCriaTabelas168024
        ' runs, because its conversion step inserts into them.
        Call subCriaTabelas97775()
        Call subCriaTabelas168024()
        ' The column additions run last and use none of the tables created above.
        Call subCriaCampos168024()

        'Atualização do versões dos Administradores
        If supAtualizaVersao(5120203, 5120203) Then
            ' The routine leaves quietly only when both supAtualizaVersao and
            ' AtualizaVersaoEmpresa return True. If either returns False, control falls through
            ' into Erro_Atualizacao and the message box shows whatever Err currently holds.
            If AtualizaVersaoEmpresa(5120203, 5120203) Then
                Exit Sub
            End If
        End If

' This label is reached both by a run-time error after On Error and by the fall-through above. The
' text shown comes from supRetornaErroTraduzido applied to Err.
Erro_Atualizacao:
        MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
    End Sub


    ''' <summary>
    ''' Creates the two link tables between vacation types and groups, each keyed by (cdTipoFerias,
    ''' cdGrupo), so a type can link to a given group at most once. The faltas table is created
    ''' first because subConverte168024, called from the second block, fills it too.
    ''' </summary>
    Public Sub subCriaTabelas168024()

        ' Each CREATE runs only when AuditaBaseDados returns False for the table name. Here the
        ' column arguments are blank, unlike the column checks in subCriaCampos168024.
        If Not AuditaBaseDados("GP", "InstalacaoFeriasGrupoFaltas", " ", " ", 0) Then
            'Grupos de Faltas x Tipo de ferias
            glbSQL = "CREATE TABLE dbo.InstalacaoFeriasGrupoFaltas"
            glbSQL = glbSQL & " (cdTipoFerias SmallInt Not Null,"
            glbSQL = glbSQL & " cdGrupo SmallInt Not Null,"
            glbSQL = glbSQL & " inPerde SmallInt Null,"
            glbSQL = glbSQL & " inSuspende SmallInt Null,"
            glbSQL = glbSQL & " Constraint PK_InstalacaoFeriasGrupoFaltas "
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   cdTipoFerias,"
            glbSQL = glbSQL & "   cdGrupo))"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                ' A failed CREATE does not stop the routine: the next block still runs. The caller
                ' sees the failure only through glbRelatorioCancelado and the locFile log.
                glbRelatorioCancelado = True
            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoFeriasGrupoAfast", " ", " ", 0) Then
            'Grupos de Afastamentos x Tipo de ferias
            glbSQL = "CREATE TABLE dbo.InstalacaoFeriasGrupoAfast"
            glbSQL = glbSQL & " (cdTipoFerias SmallInt Not Null,"
            glbSQL = glbSQL & " cdGrupo SmallInt Not Null,"
            glbSQL = glbSQL & " inPerde SmallInt Null,"
            glbSQL = glbSQL & " inSuspende SmallInt Null,"
            glbSQL = glbSQL & " Constraint PK_InstalacaoFeriasGrupoAfast "
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   cdTipoFerias,"
            glbSQL = glbSQL & "   cdGrupo))"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
            ' The conversion is tied to this table's creation block, so it runs in the pass that
            ' finds InstalacaoFeriasGrupoAfast absent and not in a pass where AuditaBaseDados
            ' returns True for it.
            Call subConverte168024()
        End If
    End Sub


    ''' <summary>
    ''' Creates the group header table, its member table and its day-range table, all keyed by
    ''' CdGrupo first.
    ''' </summary>
    Public Sub subCriaTabelas97775()

        If Not AuditaBaseDados("GP", "GRUPOFALTAAFAST", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.GRUPOFALTAAFAST"
            glbSQL = glbSQL & " (CdGrupo Integer Not Null,"
            glbSQL = glbSQL & " NmGrupo Varchar(50) Null, "
            glbSQL = glbSQL & " Constraint PK_GRUPOFALTAAFAST "
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   CdGrupo))"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If

        ' Members are keyed by (CdGrupo, tpItem, cdItem, sqIntervalo). The conversion writes
        ' tpItem 1 for Ausencia codes with sqIntervalo 0, and tpItem 2 for
        ' MotivoAfastamentoIntervalo rows with their own sqIntervalo.
        If Not AuditaBaseDados("GP", "GRUPOFALTAAFASTITEM", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.GRUPOFALTAAFASTITEM"
            glbSQL = glbSQL & " (CdGrupo Integer Not Null,"
            glbSQL = glbSQL & " tpItem Integer Not Null, "
            glbSQL = glbSQL & " cdItem Integer Not Null,"
            glbSQL = glbSQL & " sqIntervalo Integer Not Null,"
            glbSQL = glbSQL & " inNaoAlteraPeriodoFerias SmallInt Not Null,"
            glbSQL = glbSQL & " Constraint PK_GRUPOASSIDUIDADE "
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   CdGrupo,"
            glbSQL = glbSQL & "   tpItem,"
            glbSQL = glbSQL & "   cdItem,"
            glbSQL = glbSQL & "   sqIntervalo))"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If

        ' Each row maps a day span NrDiasDe..NrDiasAte of a group to NrDiasTabela, ordered by
        ' nrSequencia. Only NrDiasDe may be null.
        If Not AuditaBaseDados("GP", "GRUPOFALTAAFASTITEMDIA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.GRUPOFALTAAFASTITEMDIA"
            glbSQL = glbSQL & " (CdGrupo Integer Not Null,"
            glbSQL = glbSQL & " nrSequencia Integer Not Null, "
            glbSQL = glbSQL & " NrDiasDe Integer Null,"
            glbSQL = glbSQL & " NrDiasAte Integer Not Null,"
            glbSQL = glbSQL & " NrDiasTabela Integer Not Null,"
            glbSQL = glbSQL & " Constraint PK_GRUPOFALTAAFASTITEMDIA "
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   CdGrupo,"
            glbSQL = glbSQL & "   nrSequencia))"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Adds five columns to existing tables and backfills each with 0, so existing rows do not keep
    ''' null in the new column. Each column is guarded by AuditaBaseDados on its table and column
    ''' name. Any failure exits at once and leaves the later columns unadded.
    ''' </summary>
    Private Sub subCriaCampos168024()
        Dim sql As String = ""

        If Not AuditaBaseDados("GP", "PeriodoConcessao", "inVerbasProcesso38", "", 0) Then
            'Campo no periodo de concessao
            sql = "ALTER TABLE PeriodoConcessao ADD inVerbasProcesso38 SMALLINT "
            If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' This runs only after the ALTER succeeds. Setting 0 on every row gives existing rows
            ' a defined value for the new column.
            sql = "UPDATE PeriodoConcessao SET inVerbasProcesso38 = 0"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        'Media Habitual DSR
        If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "inMediaDSR", "", 0) Then
            sql = "ALTER TABLE TipoMediaIncidencia ADD inMediaDSR SMALLINT "
            If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            sql = "UPDATE TipoMediaIncidencia SET inMediaDSR = 0"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        ' inTipoDSR and cdVerbaMediaDSR are checked separately, so a TipoMedia table that already
        ' has one of them still gets the other.
        If Not AuditaBaseDados("GP", "TipoMedia", "inTipoDSR", "", 0) Then
            sql = "ALTER TABLE TipoMedia ADD inTipoDSR SMALLINT "
            If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            sql = "UPDATE TipoMedia SET inTipoDSR = 0"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "TipoMedia", "cdVerbaMediaDSR", "", 0) Then
            sql = "ALTER TABLE TipoMedia ADD cdVerbaMediaDSR INTEGER "
            If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            sql = "UPDATE TipoMedia SET cdVerbaMediaDSR = 0"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "HistoricoMedia", "vlMediaDSR", "", 0) Then
            sql = "ALTER TABLE HistoricoMedia ADD vlMediaDSR FLOAT "
            If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' This is the last step: on failure it only logs and flags, since nothing follows.
            sql = "UPDATE HistoricoMedia SET vlMediaDSR = 0"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Converts the old per-row flags into groups. Group 1 holds all absences marked as losing
    ''' vacation and is linked to every vacation type. Then, for each vacation type, it adds a
    ''' numbered group for leaves that lose vacation, with day ranges copied from that type's
    ''' InstalacaoAfastamentoFerias rows. It also creates one shared group for leaves that suspend
    ''' vacation and links every qualifying type to it. On any failure it logs the statement, flags
    ''' glbRelatorioCancelado and stops.
    ''' </summary>
    Public Sub subConverte168024()

        Dim sql As String
        Dim rs As DAORecordset
        Dim incr As Short
        Dim grupoSuspende As Short

        'Cria o grupo 1
        sql = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo) VALUES (1, 'Faltas')"
        If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            FilePrintLine6(locFile, sql)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        'Insere as faltas no grupo 
        sql = "INSERT INTO GRUPOFALTAAFASTITEM (CdGrupo, tpItem, cdItem, sqIntervalo, inNaoAlteraPeriodoFerias)"
        ' Group 1 collects every Ausencia with inPerdeFerias = 'S' as tpItem 1, sqIntervalo 0 and
        ' inNaoAlteraPeriodoFerias 0. With no matching rows, group 1 still exists but has no
        ' members.
        sql = sql & " SELECT 1, 1, cdAusencia, 0, 0 FROM Ausencia WHERE inPerdeFerias = 'S'"
        If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            FilePrintLine6(locFile, sql)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        'Converte o prefixo de dias do grupo 1
        sql = "INSERT INTO GRUPOFALTAAFASTITEMDIA (CdGrupo, nrSequencia, NrDiasDe, NrDiasAte, NrDiasTabela) VALUES (1, 1, 1, 9999, 9999)"
        ' A single range 1..9999 with table value 9999 covers any day count for group 1.
        If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            FilePrintLine6(locFile, sql)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        'Cria o grupo 1 para todos os tipos de ferias
        sql = "INSERT INTO InstalacaoFeriasGrupoFaltas (cdTipoFerias, cdGrupo, inPerde, inSuspende)"
        ' Every InstalacaoFerias row gets group 1 with inPerde 1 and inSuspende 2, so all vacation
        ' types share the one absence group.
        sql = sql & " SELECT CdTipoFerias, 1, 1, 2 FROM InstalacaoFerias"
        If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            FilePrintLine6(locFile, sql)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        'Popula as tabelas de afastamentos por tipo de ferias
        incr = 2
        ' incr starts at 2 because group 1 is already used. It is a Short, so group codes stay
        ' within that range. A grupoSuspende of 0 means the shared suspend group has not been
        ' created yet.
        grupoSuspende = 0
        sql = "SELECT * FROM InstalacaoFerias"
        ' rs is the outer cursor over vacation types and is opened through the optional last
        ' argument. The inner queries below pass no recordset and are read through glbSnapShot.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
            FilePrintLine6(locFile, sql)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        Do While Not rs.EOF
            'Pega os afastamentos com perde ferias
            sql = " SELECT * FROM MotivoAfastamentoIntervalo WHERE (inPerdeFerias = 'S')"
            ' This query has no cdTipoFerias filter, so its result does not depend on the current
            ' type. Every type therefore sees the same rows, and each type with any rows gets its
            ' own perde group holding the same members.
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                GoTo Erro_00
            End If

            ' glbSnapShot is read right after the query above, so this tests whether any leave
            ' interval has inPerdeFerias = 'S'.
            If Not glbSnapShot.EOF Then
                ' The group name includes the vacation type code, which tells the per-type groups
                ' apart.
                sql = "INSERT INTO GRUPOFALTAAFAST (cdGrupo, NmGrupo) VALUES (" & CStr(incr) & ", 'Afastamentos - Tipo Ferias " & rs("cdTipoFerias").Value & " com Perde ')"
                If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    FilePrintLine6(locFile, sql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                    GoTo Erro_00
                End If

                sql = "INSERT INTO GRUPOFALTAAFASTITEM (CdGrupo, tpItem, cdItem, sqIntervalo, inNaoAlteraPeriodoFerias)"
                sql = sql & " SELECT " & CStr(incr) & ", 2, cdAfastamento, sqIntervalo, inNaoAlteraPeriodoFerias FROM MotivoAfastamentoIntervalo"
                sql = sql & " WHERE (inPerdeFerias = 'S')"
                If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    FilePrintLine6(locFile, sql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                    GoTo Erro_00
                End If

                sql = "INSERT INTO InstalacaoFeriasGrupoAfast (cdTipoFerias, cdGrupo, inPerde, inSuspende) VALUES "
                sql = sql & " (" & rs("cdTipoFerias").Value & ", " & CStr(incr) & ", 1, 2)"
                If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    FilePrintLine6(locFile, sql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                    GoTo Erro_00
                End If

                'Converte o prefixo de dias 
                sql = "INSERT INTO GRUPOFALTAAFASTITEMDIA (CdGrupo, nrSequencia, NrDiasDe, NrDiasAte, NrDiasTabela)"
                ' Builds consecutive day ranges from the type's InstalacaoAfastamentoFerias rows.
                ' NrDiasDe is the QtDiasAfastamento of sequence SqAfastamento - 1 plus 1, or 1
                ' when that row does not exist. For sq 1 (5 days, 12 lost) and sq 2 (15 days, 24
                ' lost), this gives 1..5 -> 12 and 6..15 -> 24, with nrSequencia taken from
                ' SqAfastamento.
                sql = sql & " SELECT " & CStr(incr) & ", I.SqAfastamento, ISNULL((SELECT X.QtDiasAfastamento+1 FROM InstalacaoAfastamentoFerias X WHERE X.CdTipoFerias = I.cdTipoFerias AND X.SqAfastamento = I.sqAfastamento -1),1) De, I.QtDiasAfastamento Ate, I.QtDiasPerdidos"
                sql = sql & "   FROM InstalacaoAfastamentoFerias I"
                sql = sql & "  Where I.CdTipoFerias = " & rs("cdTipoFerias").Value
                If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    FilePrintLine6(locFile, sql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                    GoTo Erro_00
                End If
                ' incr advances only after a group is created, so group codes stay consecutive.
                incr = incr + 1
            End If

            'Pega os afastamentos com suspende ferias
            sql = " SELECT * FROM MotivoAfastamentoIntervalo WHERE (inSuspendeFerias = 'S')"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                GoTo Erro_00
            End If

            If Not glbSnapShot.EOF Then

                ' The suspend group is created once, for the first type that finds suspend rows,
                ' and takes the current incr; later types reuse it. For two types that both have
                ' both kinds of rows, type A gets perde group 2 and suspend group 3, and type B
                ' gets perde group 4 and links to group 3.
                If grupoSuspende = 0 Then
                    grupoSuspende = incr
                    sql = "INSERT INTO GRUPOFALTAAFAST (cdGrupo, NmGrupo) VALUES (" & CStr(grupoSuspende) & ", 'Afastamentos com Suspende')"
                    If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        FilePrintLine6(locFile, sql)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                        GoTo Erro_00
                    End If

                    sql = "INSERT INTO GRUPOFALTAAFASTITEM (CdGrupo, tpItem, cdItem, sqIntervalo, inNaoAlteraPeriodoFerias)"
                    sql = sql & " SELECT " & CStr(grupoSuspende) & ", 2, cdAfastamento, sqIntervalo, inNaoAlteraPeriodoFerias FROM MotivoAfastamentoIntervalo"
                    sql = sql & " WHERE (inSuspendeFerias = 'S')"
                    If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        FilePrintLine6(locFile, sql)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                        GoTo Erro_00
                    End If

                    sql = "INSERT INTO GRUPOFALTAAFASTITEMDIA (CdGrupo, nrSequencia, NrDiasDe, NrDiasAte, NrDiasTabela)"
                    ' As for group 1, this writes one 1..9999 range with table value 9999.
                    sql = sql & " VALUES (" & CStr(grupoSuspende) & ",1 ,1, 9999, 9999)"
                    If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        FilePrintLine6(locFile, sql)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                        GoTo Erro_00
                    End If
                    incr = incr + 1
                End If

                sql = "INSERT INTO InstalacaoFeriasGrupoAfast (cdTipoFerias, cdGrupo, inPerde, inSuspende) VALUES "
                ' Each qualifying type links to the shared suspend group with the flags reversed
                ' from the perde link: inPerde 2 and inSuspende 1.
                sql = sql & " (" & rs("cdTipoFerias").Value & ", " & CStr(grupoSuspende) & ", 2, 1)"
                If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    FilePrintLine6(locFile, sql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                    GoTo Erro_00
                End If

            End If
            ' Advances the outer cursor. Every failure inside the loop jumps past this line to
            ' Erro_00.
            rs.MoveNext()
        Loop

' Reached both at the normal end of the loop and from every in-loop failure, so rs is closed
' either way. Failures before rs is opened leave through Exit Sub instead.
Erro_00:
        rs.Close()

    End Sub


End Module
