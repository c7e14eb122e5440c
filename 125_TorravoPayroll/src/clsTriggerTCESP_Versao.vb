' Brings a company payroll database up to the table layout used for the São Paulo audit court
' (Audesp) reports, starting from AtualizaVersao, the only public member, which fulfils the
' clsTriggerTCE_DB contract. AtualizaVersao first calls the private creators in a fixed order:
' base tables, layout-specific tables, the company grouping table and then the logical-close
' tables. After that it runs its own checks, many of which repeat a helper's work. Nearly every
' step tests for a table or column through AuditaBaseDados or AuditaBaseDados_AuditaDB before
' sending DDL, so the whole sequence can be run again on a database that is already up to date.
' All SQL goes through the shared glbSQL string and most snapshot reads land in the shared
' glbSnapShot, so each step overwrites the previous step's text and recordset. Failures are
' handled routine by routine: some log and throw through subTrataErro, some roll back a
' transaction, and some just leave quietly.
Imports SULibrary
Imports SULibrary.TipoRecordset
Imports VBLibrary

''' <summary>
''' The class declares no fields. It reads and writes only shared state: glbSQL, glbSnapShot, the
''' company and shared database handles with their ODBC connections, glbPlataforma, and locFile,
''' which subTrataErro writes to. Nothing is kept between calls other than what lands in the
''' database.
''' </summary>
Public Class clsTriggerTCESP_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Rebuilds the type 6 rows of TCSPVerbasAudesp once per database. The TCSPVersao table is the
    ''' guard: the rebuild runs only when TCSPVerbasAudesp exists and TCSPVersao does not. Because
    ''' TCSPVersao is created inside the same transaction, a committed run is not repeated on later
    ''' upgrades. A failing statement goes to subTrataErro, which throws, so the function returns
    ''' True only when it reaches its last line.
    ''' </summary>
    Private Function CorrigeVerbasINSS_Audesp_910() As Boolean
        Dim rs As DAORecordset
        ' When TCSPVerbasAudesp is absent nothing is done and True is still returned.
        ' CriaTabelasTCESP runs earlier in AtualizaVersao and creates that table, so this branch
        ' is normally entered.
        If AuditaBaseDados_AuditaDB("GP", "TCSPVerbasAudesp", " ", " ", 0) Then
            ' The transaction covers the marker table, its version row, the delete and every
            ' insert below. The marker therefore stays only when the whole verba list was written.
            ' The commit at the end also runs when TCSPVersao already existed, closing an empty
            ' transaction.
            Call supBeginTrans()
            If Not AuditaBaseDados_AuditaDB("GP", "TCSPVersao", " ", " ", 0) Then
                ' TCSPVersao is the run-once marker for this function. Once it exists, the next
                ' upgrade skips the delete-and-insert block entirely.
                glbSQL = "CREATE TABLE TCSPVersao (VERSAO VARCHAR(30))"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                ' The number is joined into a quoted literal, so it is stored as the text of its
                ' digits in the VARCHAR(30) VERSAO column.
                glbSQL = "INSERT INTO TCSPVersao (VERSAO) VALUES ('" & 5220100 & "')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                ' Stays 0 when InstalacaoGPS has no row or its CdVerba is NULL. The 0 later
                ' suppresses the extra insert for the installation's own verba.
                Dim sqVerba As Short = 0

                ' TOP 1 with no ORDER BY reads whichever row the server returns first. Only that
                ' single CdVerba is taken into the list.
                glbSQL = "SELECT TOP 1 CdVerba FROM InstalacaoGPS"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma, rs) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                If Not rs.EOF Then
                    If Not IsNull(rs!cdverba.Value) Then
                        ' The NULL test above keeps a NULL field from reaching this conversion to
                        ' Short. An empty recordset skips the assignment as well.
                        sqVerba = rs!cdverba.Value
                    End If
                End If
                ' rs is local to this function and nothing reads it after this point, so it is
                ' closed before the writes start.
                rs.Close()

                ' Every existing type 6 row is removed first, so the inserts rebuild the set from
                ' scratch instead of merging with old rows. The primary key on (tpVerba, cdVerba),
                ' set in CriaTabelasTCESP, allows each verba code only once under type 6.
                glbSQL = "DELETE FROM TCSPVerbasAudesp WHERE TpVerba = 6 "
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                ' Example: CdVerba 250 in InstalacaoGPS yields the row (6, 250, '-', 'M'). A
                ' CdVerba of NULL or 0 adds nothing here, and the fixed list below is written
                ' either way.
                If sqVerba > 0 Then
                    glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6," & sqVerba & ",'-','M')"
                    If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                        Call subTrataErro()
                        Call supRollback()
                        Exit Function
                    End If
                End If

                ' The fixed list has 11 rows, all with InValor 'M': 1004 and 1400 with operation
                ' '-', then nine codes with '+'. Together with the optional installation verba,
                ' type 6 ends with 11 or 12 rows.
                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1004,'-','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1400,'-','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                ' From here on the operation flag is '+'. It is a single character, matching the
                ' VARCHAR(1) size of InOperacao.
                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1355,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1110,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1160,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1309,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1111,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1379,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1354,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1356,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If

                glbSQL = "INSERT INTO TCSPVerbasAudesp (tpVerba, cdVerba, InOperacao, InValor) VALUES (6,1357,'+','M')"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Call supRollback()
                    Exit Function
                End If
            End If
            ' Reached on both paths inside the outer check: after the full rebuild, or straight
            ' away when TCSPVersao already existed.
            Call supCommitTrans()
        End If
        ' Only the normal end sets True. AtualizaVersao treats a False result as an error and
        ' calls subTrataErro.
        CorrigeVerbasINSS_Audesp_910 = True
    End Function

    ''' <summary>
    ''' Called through clsTriggerTCE_DB. The helper calls come first because later steps need their
    ''' tables. TCE_BAIXA_LOGICA_CRITICA references TCE_BAIXA_LOGICA from CriaBaixaLogica,
    ''' CorrigeVerbasINSS_Audesp_910 needs TCSPVerbasAudesp from CriaTabelasTCESP, and the
    ''' TP_SITUACAO step expects the table that CriaTabelasTCESP5150506 creates without that column.
    ''' The helpers end quietly on failure, so the repeated checks here still create any table a
    ''' helper left out.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao
        ' Runs first because it also checks that the main branch is in SP. For a branch in another
        ' state it closes both databases and calls ApplicationExit6.
        Call CriaTabelasTCESP()
        Call CriaTabelasTCESP5130802()
        Call CriaTabelasTCESP5150504()
        Call CriaTabelasTCESP5150506()
        Call CriarTabelasTCESP_SM_287059()

        ' Seeds TCSP_TIPO_LAYOUT with IDs 1 to 12 and creates the TCE_BAIXA_LOGICA tables. The
        ' create-and-seed branches for those tables further down therefore only act when this call
        ' left them out.
        Call CriaBaixaLogica()

        ' The empty third argument tests the table itself rather than a column. A failed DROP
        ' jumps to TrataErro, which logs the statement and throws.
        If AuditaBaseDados_AuditaDB("GP", "TCSPAtoPessoalGP", "", " ", 0) Then
            glbSQL = "DROP Table TCSPAtoPessoalGP"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If

        'Tabela TCSPDocumentoLegalGP
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPDocumentoLegalGP", " ", " ", 0) Then
            ' A new table gets cdAtoGeral as INTEGER from the start, while the upgrade branch
            ' below adds it to an existing table as SMALLINT. The CREATE and the primary key are
            ' sent as two separate statements.
            glbSQL = "CREATE TABLE TCSPDocumentoLegalGP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdTipoDocumentoLegal INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,DtAnoDocumentoLegal INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,NrDocumentoLegal VARCHAR(20) NOT NULL "
            glbSQL = glbSQL & "     ,cdAtoGeral INTEGER "
            glbSQL = glbSQL & "     ); "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' The primary key includes the identity ID along with type, year and number. Since ID
            ' alone is already unique, the same type, year and number can appear in several rows
            ' with different IDs.
            glbSQL = "ALTER TABLE TCSPDocumentoLegalGP  "
            glbSQL = glbSQL & "     WITH NOCHECK ADD CONSTRAINT PK_TCSPDocumentoLegalGP_ID PRIMARY KEY CLUSTERED (  "
            glbSQL = glbSQL & "             ID  "
            glbSQL = glbSQL & "             ,CdTipoDocumentoLegal  "
            glbSQL = glbSQL & "             ,DtAnoDocumentoLegal  "
            glbSQL = glbSQL & "             ,NrDocumentoLegal  "
            glbSQL = glbSQL & "             );  "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        ElseIf AuditaBaseDados_AuditaDB("GP", "TCSPDocumentoLegalGP", "DtVigenciaTCE", " ", 0) Then
            glbSQL = "Alter Table TCSPDocumentoLegalGP DROP COLUMN DtVigenciaTCE"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "Alter Table TCSPDocumentoLegalGP DROP COLUMN cdTipoAtoPessoalTCE"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "ALTER TABLE TCSPDocumentoLegalGP ADD cdAtoGeral SMALLINT"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If
        'Tabela TCSPDocumentoLegalGP

        'Tabela TCSPCargoGP
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", " ", " ", 0) Then
            ' Same definition as in CriaTabelasTCESP5150506, which runs earlier, so this branch
            ' runs only when that helper did not create the table. The key (ID, CdCargo) does not
            ' stop one CdCargo from appearing in several rows.
            glbSQL = "CREATE TABLE TCSPCargoGP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdCargo INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdRegimeJuridicoCargoTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdEscolaridadeCargoTCE INTEGER  "
            glbSQL = glbSQL & "     ,CdFormaProvimentoCargoTCE INTEGER  "
            glbSQL = glbSQL & "     ,inConsideraTCE INTEGER  "
            glbSQL = glbSQL & "     );  "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "ALTER TABLE TCSPCargoGP  "
            glbSQL = glbSQL & "     WITH NOCHECK ADD CONSTRAINT PK_TCSPCargoGP_ID PRIMARY KEY CLUSTERED (  "
            glbSQL = glbSQL & "             ID  "
            glbSQL = glbSQL & "             ,CdCargo  "
            glbSQL = glbSQL & "             );  "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        Else
            ' The three responsibility columns leave together. Only InCargoResponsavelEntidade is
            ' tested, so the two date columns are expected wherever it exists.
            If AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", "InCargoResponsavelEntidade", " ", 0) Then

                glbSQL = "Alter Table TCSPCargoGP DROP COLUMN InCargoResponsavelEntidade"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If

                glbSQL = "Alter Table TCSPCargoGP DROP COLUMN DtInicialVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If

                glbSQL = "Alter Table TCSPCargoGP DROP COLUMN DtFinalVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If

            ' On a table from an older layout, inConsideraTCE is added as nullable. Existing rows
            ' stay NULL until the backfill below.
            If Not AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", "inConsideraTCE", " ", 0) Then
                glbSQL = "Alter Table TCSPCargoGP ADD inConsideraTCE INTEGER NULL"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
        End If
        ' Backfill for inConsideraTCE. It writes only when the table has rows and none of them
        ' holds a non-NULL value. Example: three cargos all NULL become 1. If even one row already
        ' holds 0 or 1, nothing is updated and the other NULL rows stay NULL.
        If AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", "inConsideraTCE", " ", 0) Then

            glbSQL = "Select * from TCSPCargoGP"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            ' The EOF and RecordCount test skips the default for an empty table, so the UPDATE is
            ' never sent when there is nothing to mark.
            If Not glbSnapShot.EOF AndAlso glbSnapShot.RecordCount > 0 Then
                ' Closed before the second read because supCreateRecordset, called without a
                ' recordset argument, fills glbSnapShot again.
                glbSnapShot.Close()
                glbSQL = "Select * from TCSPCargoGP Where inConsideraTCE IS NOT NULL"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                    GoTo TrataErro
                End If
                If glbSnapShot.EOF Then
                    glbSQL = "Update TCSPCargoGP Set inConsideraTCE = 1"
                    If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If
            End If
            ' Closes whichever snapshot is current: the full read when the table was empty, or the
            ' filtered read otherwise.
            glbSnapShot.Close()
        End If
        'Tabela TCSPCargoGP

        'Tabela TCSPHistoricoCargoGP
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPHistoricoCargoGP", " ", " ", 0) Then
            ' Mirrors TCSPCargoGP column for column, with the same (ID, CdCargo) clustered key, so
            ' history rows can take the same values as the current cargo rows.
            glbSQL = "CREATE TABLE TCSPHistoricoCargoGP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdCargo INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdRegimeJuridicoCargoTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdEscolaridadeCargoTCE INTEGER "
            glbSQL = glbSQL & "     ,CdFormaProvimentoCargoTCE INTEGER  "
            glbSQL = glbSQL & "     ,inConsideraTCE INTEGER  "
            glbSQL = glbSQL & "     ); "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "ALTER TABLE TCSPHistoricoCargoGP  "
            glbSQL = glbSQL & "     WITH NOCHECK ADD CONSTRAINT PK_TCSPHistoricoCargoGP_ID PRIMARY KEY CLUSTERED (  "
            glbSQL = glbSQL & "             ID  "
            glbSQL = glbSQL & "             ,CdCargo  "
            glbSQL = glbSQL & "             );  "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        Else
            ' Here the trigger column is DtInicialVigenciaResponsavelCargoTCE rather than
            ' InCargoResponsavelEntidade as in TCSPCargoGP. The same three columns are dropped, in
            ' the same order.
            If AuditaBaseDados_AuditaDB("GP", "TCSPHistoricoCargoGP", "DtInicialVigenciaResponsavelCargoTCE", " ", 0) Then
                glbSQL = "Alter Table TCSPHistoricoCargoGP DROP COLUMN InCargoResponsavelEntidade"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If

                glbSQL = "Alter Table TCSPHistoricoCargoGP DROP COLUMN DtInicialVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If

                glbSQL = "Alter Table TCSPHistoricoCargoGP DROP COLUMN DtFinalVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If

            ' As in TCSPCargoGP, the column is added as nullable. Unlike TCSPCargoGP, no backfill
            ' follows for the history table.
            If Not AuditaBaseDados_AuditaDB("GP", "TCSPHistoricoCargoGP", "inConsideraTCE", " ", 0) Then
                glbSQL = "Alter Table TCSPHistoricoCargoGP ADD inConsideraTCE INTEGER "
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
        End If
        'Tabela TCSPHistoricoCargoGP

        'Tabela TCSPQuadroLotacaoVagasGP
        If AuditaBaseDados_AuditaDB("GP", "TCSPQuadroLotacaoVagasGP", " ", " ", 0) Then
            ' The table is dropped whenever it is found, so it is absent after every run.
            glbSQL = "DROP Table TCSPQuadroLotacaoVagasGP"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If
        'Tabela TCSPQuadroLotacaoVagasGP
        ' Fim Tabelas Layout Versão 5.1.3.02

        ' Tabelas para Layout Versão 5.1.5.06
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPCargoResponsavelAUDESP", " ", " ", 0) Then
            ' The unique index allows one row per entity, cargo and start date, so a second
            ' validity period for the same entity and cargo needs a different dtInicioVigencia. On
            ' failure this block logs and throws through subTrataErro.
            glbSQL = "CREATE TABLE TCSPCargoResponsavelAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdEntidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dtInicioVigencia DATE NOT NULL,"
            glbSQL = glbSQL & " dtTerminoVigencia DATE,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPCargoResponsavelAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPCargoResponsavelAUDESP ON TCSPCargoResponsavelAUDESP (cdEntidade,cdCargo,dtInicioVigencia)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' The unique index on cdAtoGeral allows each general act code only once, whatever its
        ' description or inConsideraPrestacaoContas flag.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPAtosGeraisAUDESP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPAtosGeraisAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdAtoGeral SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dsAtoGeral VARCHAR(50),"
            glbSQL = glbSQL & " inConsideraPrestacaoContas SMALLINT,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPAtosGeraisAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPAtosGeraisAUDESP ON TCSPAtosGeraisAUDESP (cdAtoGeral)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' One government function per organogram, lotação code and level: the unique index covers
        ' those three columns, and cdFuncaoGoverno may be NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPLotacaoFuncaoGovernoAUDESP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPLotacaoFuncaoGovernoAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdOrganograma SMALLINT NOT NULL,"
            glbSQL = glbSQL & " nrNivel SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdLotacao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " cdFuncaoGoverno SMALLINT,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPLotacaoFuncaoGovernoAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPLotacaoFuncaoGovernoAUDESP ON TCSPLotacaoFuncaoGovernoAUDESP (cdOrganograma,cdLotacao, nrNivel)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' Reached only when CriaTabelasTCESP5150506 did not create the table. That helper's
        ' version lacks TP_SITUACAO, which is why the else branch adds the column.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPTipoSituacaoAUDESP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPTipoSituacaoAUDESP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdGP INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,TP_SITUACAO SMALLINT NOT NULL DEFAULT 1"
            glbSQL = glbSQL & "     )"
            ' This block passes flag 128 where the blocks around it pass 0. Errors here go to
            ' TrataErro.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "ALTER TABLE TCSPTipoSituacaoAUDESP  "
            glbSQL = glbSQL & "  WITH NOCHECK ADD CONSTRAINT PK_TCSPTipoSituacaoAUDESP_ID PRIMARY KEY CLUSTERED (ID); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        Else
            'Inclusão de Coluna em versão elimuniciipal
            If Not AuditaBaseDados_AuditaDB("GP", "TCSPTipoSituacaoAUDESP", "TP_SITUACAO", " ", 0) Then
                ' Adding a NOT NULL column with DEFAULT 1 fills every existing row with 1 in SQL
                ' Server. Mappings stored before this step therefore read as situation type 1.
                glbSQL = "ALTER TABLE TCSPTipoSituacaoAUDESP ADD TP_SITUACAO SMALLINT NOT NULL DEFAULT 1"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
        End If
        ' Fim Tabelas Layout Versão 5.1.5.06

        ' Tabelas para Layout Versão 5.1.5.08
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPHistoricoCedenciaAUDESP", " ", " ", 0) Then
            ' cdEntidade and cdMunicipio start here as SMALLINT, as in CriaTabelasTCESP5150506.
            ' The syscolumns checks near the end of this routine widen both to int.
            glbSQL = "CREATE TABLE TCSPHistoricoCedenciaAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL ,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & " dtInicio DATE NOT NULL,"
            glbSQL = glbSQL & " cdEntidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdMunicipio SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPHistoricoCedenciaAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If


            ' At most one cession row per contract and start date: the unique index is on
            ' (cdMatricula, sqContrato, dtInicio).
            glbSQL = "CREATE UNIQUE INDEX UX_TCSPHistoricoCedenciaAUDESP ON TCSPHistoricoCedenciaAUDESP (cdMatricula,sqContrato,dtInicio)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If

        ' A contract gets one initial lotação load per company. The unique index on (cdEmpresa,
        ' cdMatricula, sqContrato) leaves dtInicial out, so a second load for the same contract is
        ' refused.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPCargaInicialLotAgentePublico", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPCargaInicialLotAgentePublico ("
            glbSQL = glbSQL & " ID INT IDENTITY (1, 1) NOT NULL,"
            glbSQL = glbSQL & " cdEmpresa INT NOT NULL ,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL ,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & " dtInicial DATE NOT NULL,"
            glbSQL = glbSQL & " dtAdmissao DATE NOT NULL,"
            glbSQL = glbSQL & " cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdLocal SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPCargaInicialLotAgentePublico PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPCargaInicialLotAgentePublico1 ON TCSPCargaInicialLotAgentePublico (cdEmpresa, cdMatricula, sqContrato)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If

        ' Checked under the "GPG" category and created in glbDatabase rather than the company
        ' database, the same as CriarTabelasTCESP_SM_287059. A failure here ends the routine
        ' without logging.
        If Not AuditaBaseDados_AuditaDB("GPG", "AGRUPAMENTO_EMPRESA", "", "", 0) Then
            glbSQL = "         CREATE TABLE AGRUPAMENTO_EMPRESA ("
            glbSQL = glbSQL & "  ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & "  CD_AGRUPAMENTO Varchar(20) NOT NULL,"
            glbSQL = glbSQL & "  CD_EMPRESA_AGRUPADORA smallint NOT NULL,"
            glbSQL = glbSQL & "  CD_EMPRESA_AGRUPADA smallint NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_AGRUPAMENTO_EMPRESA PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_AGRUPAMENTO_EMPRESA ON AGRUPAMENTO_EMPRESA (CD_AGRUPAMENTO, CD_EMPRESA_AGRUPADORA, CD_EMPRESA_AGRUPADA)"
            If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If
        ' Tabelas para Layout Versão 5.1.6.06

        If Not AuditaBaseDados_AuditaDB("GP", "TCSP_TIPO_LAYOUT", "", "", 0) Then
            ' IDs are set by the inserts, not by an identity, because
            ' TCE_BAIXA_LOGICA.FK_TIPO_LAYOUT refers to these fixed numbers. This branch seeds IDs
            ' 1 to 6 only; CriaBaixaLogica adds 7 to 12.
            glbSQL = "CREATE TABLE TCSP_TIPO_LAYOUT ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " NM_LAYOUT VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSP_TIPO_LAYOUT PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSP_TIPO_LAYOUT ON TCSP_TIPO_LAYOUT (NM_LAYOUT)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (1,'Atos Normativos')"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (2,'Cargos')"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (3,'Funções')"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (4,'Quadro de Pessoal')"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (5,'Agente Público')"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (6,'Lotação Agente Público')"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' Nova versão da prestação de contas TCSP 6.1.0.02
        If Not AuditaBaseDados_AuditaDB("GP", "TCE_BAIXA_LOGICA", " ", " ", 0) Then
            ' The unique index allows one TCE_BAIXA_LOGICA row per layout and competence date. The
            ' single batch also adds and enables the foreign key to TCSP_TIPO_LAYOUT, so that
            ' table must exist first.
            glbSQL = "CREATE TABLE TCE_BAIXA_LOGICA ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " FK_TIPO_LAYOUT INTEGER NOT NULL,"
            glbSQL = glbSQL & " DT_COMPETENCIA DATE NOT NULL,"
            glbSQL = glbSQL & " IN_ENVIADO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCE_BAIXA_LOGICA PRIMARY KEY (ID))"
            glbSQL = glbSQL & " ALTER TABLE [dbo].[TCE_BAIXA_LOGICA]  WITH CHECK ADD  CONSTRAINT [FK_TCE_BAIXA_LOGICA_TCSP_TIPO_LAYOUT] FOREIGN KEY([FK_TIPO_LAYOUT])"
            glbSQL = glbSQL & "References [dbo].[TCSP_TIPO_LAYOUT]([id])"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA] CHECK CONSTRAINT [FK_TCE_BAIXA_LOGICA_TCSP_TIPO_LAYOUT]"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCE_BAIXA_LOGICA ON TCE_BAIXA_LOGICA (FK_TIPO_LAYOUT, DT_COMPETENCIA)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If


        ' Each logical-close entry holds at most one row per data type and key: the unique index
        ' is on (FK_BAIXA_LOGICA, TP_DADO, DS_CHAVE). The batch adds the foreign key to
        ' TCE_BAIXA_LOGICA, which must already exist.
        If Not AuditaBaseDados_AuditaDB("GP", "TCE_BAIXA_LOGICA_DADOS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCE_BAIXA_LOGICA_DADOS ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " FK_BAIXA_LOGICA INTEGER NOT NULL,"
            glbSQL = glbSQL & " TP_DADO VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & " DS_CHAVE VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " DS_CONTEUDO VARCHAR(MAX),"
            glbSQL = glbSQL & " DS_HASH VARCHAR(40),"
            glbSQL = glbSQL & " CONSTRAINT PK_TCE_BAIXA_LOGICA_DADOS PRIMARY KEY (ID))"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_DADOS]  WITH CHECK ADD  CONSTRAINT [FK_TCE_BAIXA_LOGICA_DADOS_TCE_BAIXA_LOGICA] FOREIGN KEY([FK_BAIXA_LOGICA])"
            glbSQL = glbSQL & "References [dbo].[TCE_BAIXA_LOGICA]([id])"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_DADOS] CHECK CONSTRAINT [FK_TCE_BAIXA_LOGICA_DADOS_TCE_BAIXA_LOGICA]"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCE_BAIXA_LOGICA_DADOS ON TCE_BAIXA_LOGICA_DADOS (FK_BAIXA_LOGICA, TP_DADO, DS_CHAVE)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' The TCSP_BAIXA_LOGICA_DADOS table is dropped before TCSP_BAIXA_LOGICA. This is the same
        ' child-before-parent order that TCE_BAIXA_LOGICA_DADOS keeps toward TCE_BAIXA_LOGICA.
        If AuditaBaseDados_AuditaDB("GP", "TCSP_BAIXA_LOGICA_DADOS", " ", " ", 0) Then
            glbSQL = "DROP TABLE TCSP_BAIXA_LOGICA_DADOS"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "TCSP_BAIXA_LOGICA", " ", " ", 0) Then
            glbSQL = "DROP TABLE TCSP_BAIXA_LOGICA"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' The column and its first values are written in one transaction. Example: inConsideraTCE
        ' 1 gives 1, while 0 or NULL gives 0 through the second UPDATE. After the commit no row
        ' holds NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", "inQuadroPessoal", "I", 0) Then
            Call supBeginTrans()
            glbSQL = "ALTER TABLE TCSPCargoGP add inQuadroPessoal smallint"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                Exit Sub
            End If

            glbSQL = "UPDATE TCSPCargoGP SET inQuadroPessoal = inConsideraTCE WHERE inConsideraTCE = 1"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                Exit Sub
            End If

            glbSQL = "UPDATE TCSPCargoGP SET inQuadroPessoal = 0 WHERE inQuadroPessoal is null"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                Exit Sub
            End If
            Call supCommitTrans()
        End If

        ' In syscolumns, length is the size in bytes, and a SMALLINT has length 2. A match means
        ' cdEntidade is still SMALLINT and is widened to int. Once widened, its length is 4, so
        ' the query returns nothing on later runs.
        glbSQL = " SELECT syscolumns.name, length, syscolumns.type " & _
                   "   FROM syscolumns, sysobjects  " & _
                   " WHERE syscolumns.id = sysobjects.id " & _
                   "   AND sysobjects.xtype = 'U' and sysobjects.Name = 'TCSPHistoricoCedenciaAUDESP' " & _
                   "    AND syscolumns.name = 'cdEntidade' " & _
                   "    AND syscolumns.length = 2 "
        ' The return value is not checked. The test below relies on glbSnapShot holding this
        ' query's rows.
        Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma)
        If Not glbSnapShot.EOF Then
            Call supBeginTrans()
            glbSQL = "ALTER TABLE TCSPHistoricoCedenciaAUDESP ALTER COLUMN cdEntidade int"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                Exit Sub
            End If
            Call supCommitTrans()
        End If

        ' Same byte-length test for cdMunicipio in the cession table, which
        ' CriaTabelasTCESP5150506 and this routine create as SMALLINT.
        glbSQL = " SELECT syscolumns.name, length, syscolumns.type " & _
                   "   FROM syscolumns, sysobjects  " & _
                   " WHERE syscolumns.id = sysobjects.id " & _
                   "   AND sysobjects.xtype = 'U' and sysobjects.Name = 'TCSPHistoricoCedenciaAUDESP' " & _
                   "    AND syscolumns.name = 'cdMunicipio' " & _
                   "    AND syscolumns.length = 2 "
        Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma)
        If Not glbSnapShot.EOF Then
            Call supBeginTrans()
            glbSQL = "ALTER TABLE TCSPHistoricoCedenciaAUDESP ALTER COLUMN cdMunicipio int"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                Exit Sub
            End If
            Call supCommitTrans()
        End If

        ' cdEntidade in TCSPEntidadeAudesp is the clustered primary key column from
        ' CriaTabelasTCESP. The type change therefore first goes through
        ' supTrataDependenciaTabela, and the code continues only when that call returns true.
        glbSQL = " SELECT syscolumns.name, length, syscolumns.type " & _
                 "   FROM syscolumns, sysobjects  " & _
                 " WHERE syscolumns.id = sysobjects.id " & _
                 "   AND sysobjects.xtype = 'U' and sysobjects.Name = 'TCSPEntidadeAudesp' " & _
                 "    AND syscolumns.name = 'cdEntidade' " & _
                 "    AND syscolumns.length = 2 "
        Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma)
        If Not glbSnapShot.EOF Then
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "TCSPEntidadeAudesp", "cdEntidade", 2) Then
                Call supBeginTrans()
                glbSQL = "ALTER TABLE TCSPEntidadeAudesp ALTER COLUMN cdEntidade int  NOT NULL  "
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' PK_TCSPEntidadeAudesp is added on the widened column in the same transaction as
                ' the type change. A failure here rolls both back.
                glbSQL = "ALTER TABLE TCSPEntidadeAudesp WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_TCSPEntidadeAudesp PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdEntidade)"
                glbSQL = glbSQL & " ON [PRIMARY]"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call supRollback()
                    Exit Sub
                End If
                Call supCommitTrans()
            End If
        End If


        ' Each row records one changed field of a TCE_BAIXA_LOGICA entry, with its previous and
        ' current content of up to 2000 characters. The foreign key needs TCE_BAIXA_LOGICA, which
        ' CriaBaixaLogica has already ensured.
        If Not AuditaBaseDados_AuditaDB("GP", "TCE_BAIXA_LOGICA_CRITICA", "", "", 0) Then
            Call supBeginTrans()
            glbSQL = " CREATE TABLE [TCE_BAIXA_LOGICA_CRITICA] (  "
            glbSQL = glbSQL & "      [ID] [INT] IDENTITY(1, 1) NOT NULL,  "
            glbSQL = glbSQL & "      [ID_TCE_BAIXA_LOGICA] [INT] NOT NULL,  "
            ' Campo de Chave não pode ser NVARCHAR pois o InDEX não suporta tamanho maior que 900
            glbSQL = glbSQL & "      [CHAVE] VARCHAR(100) NOT NULL, "
            glbSQL = glbSQL & "      [CAMPO_ALTERADO] VARCHAR(50) NOT NULL, "
            glbSQL = glbSQL & "      [CONTEUDO_ANTERIOR] VARCHAR(2000) NOT NULL,  "
            glbSQL = glbSQL & "      [CONTEUDO_ATUAL] VARCHAR(2000) NOT NULL,  "
            glbSQL = glbSQL & "      CONSTRAINT [PK_TCE_BAIXA_LOGICA_CRITICA] PRIMARY KEY (ID),  "
            glbSQL = glbSQL & "      CONSTRAINT [FK_BXA-LOG_BXA_LOG_CRITICA] FOREIGN KEY (ID_TCE_BAIXA_LOGICA) REFERENCES TCE_BAIXA_LOGICA(ID)) "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                GoTo TrataErro
            End If
            Call supCommitTrans()
        End If

        ' The unique index on ID_VERBA links each payroll verba to at most one CODIGO_TCE. ID is a
        ' SMALLINT identity, so it runs from 1 up to 32767.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSP_VERBAS_VINCULO", "", "", 0) Then
            glbSQL = " CREATE TABLE TCSP_VERBAS_VINCULO( "
            glbSQL = glbSQL & "  ID SMALLINT IDENTITY(1, 1) NOT NULL, "
            glbSQL = glbSQL & "  ID_VERBA SMALLINT NOT NULL, "
            glbSQL = glbSQL & "  CODIGO_TCE SMALLINT NOT NULL, "
            glbSQL = glbSQL & "  INDICADOR_CALCULO SMALLINT NOT NULL "
            glbSQL = glbSQL & "  CONSTRAINT [PK_TCSP_VERBAS_VINCULO] PRIMARY KEY (ID))"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSP_VERBAS_VINCULO ON TCSP_VERBAS_VINCULO (ID_VERBA)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' Checked with AuditaBaseDados rather than the _AuditaDB variant used around it, and the
        ' ALTER result is ignored. The column is added as a nullable bit, so existing links read
        ' NULL.
        If Not AuditaBaseDados("GP", "TCSP_VERBAS_VINCULO", "VerbaComplementar", "", 0) Then
            funExecutaSQLEx("alter table TCSP_VERBAS_VINCULO add VerbaComplementar bit ", 512, glbDatabaseEmpresaODBC)
        End If

        ' Six qualifications are seeded with CODIGO 1 to 6 and INDICADOR_CALCULO 3. ID comes from
        ' the identity, and the unique index on CODIGO keeps each code to a single row.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSP_QUALIFICACAO_PENSIONISTA", "", "", 0) Then
            glbSQL = " CREATE TABLE TCSP_QUALIFICACAO_PENSIONISTA( "
            glbSQL = glbSQL & "  [ID] [SMALLINT] IDENTITY(1, 1) NOT NULL,"
            glbSQL = glbSQL & "  [CODIGO] [SMALLINT] NOT NULL,"
            glbSQL = glbSQL & "  [DESCRICAO] VARCHAR(24) NOT NULL,"
            glbSQL = glbSQL & "  INDICADOR_CALCULO SMALLINT NOT NULL "
            glbSQL = glbSQL & "  CONSTRAINT [PK_TCSP_QUALIF_PENSIONISTA] PRIMARY KEY (ID))"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSP_QUALIFICACAO_PENSIONISTA ON TCSP_QUALIFICACAO_PENSIONISTA (CODIGO)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' The seed rows use supCreateRecordset and a plain Exit Sub. A failed insert ends the
            ' routine without logging, and the rows already written stay in place.
            glbSQL = "Insert Into TCSP_QUALIFICACAO_PENSIONISTA (CODIGO,DESCRICAO,INDICADOR_CALCULO) VALUES (1,'Companheiro', 3)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_QUALIFICACAO_PENSIONISTA (CODIGO,DESCRICAO,INDICADOR_CALCULO) VALUES (2,'Cônjugue', 3)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_QUALIFICACAO_PENSIONISTA (CODIGO,DESCRICAO,INDICADOR_CALCULO) VALUES (3,'Filho', 3)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_QUALIFICACAO_PENSIONISTA (CODIGO,DESCRICAO,INDICADOR_CALCULO) VALUES (4,'Mãe', 3)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_QUALIFICACAO_PENSIONISTA (CODIGO,DESCRICAO,INDICADOR_CALCULO) VALUES (5,'Pai', 3)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Insert Into TCSP_QUALIFICACAO_PENSIONISTA (CODIGO,DESCRICAO,INDICADOR_CALCULO) VALUES (6,'Outros', 3)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' Links a contract (CD_MATRICULA, SQ_CONTRATO) to a qualification.
        ' ID_TCSP_QUALIF_PENS_FUNC references the identity ID of TCSP_QUALIFICACAO_PENSIONISTA,
        ' not its CODIGO, and the contract pair must exist in FUNCIONARIO.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSP_QUALIF_PENSIONISTA_FUNC", "", "", 0) Then
            glbSQL = " CREATE TABLE [TCSP_QUALIF_PENSIONISTA_FUNC]("
            glbSQL = glbSQL & "  [ID] [SMALLINT] IDENTITY(1, 1) NOT NULL,"
            glbSQL = glbSQL & "  [CD_MATRICULA] [INT] NOT NULL,"
            glbSQL = glbSQL & "  [SQ_CONTRATO] [SMALLINT] NOT NULL,"
            glbSQL = glbSQL & "  [ID_TCSP_QUALIF_PENS_FUNC] [SMALLINT] NOT NULL,"
            glbSQL = glbSQL & "  CONSTRAINT [PK_TCSP_QUALIF_PENSIONISTA_FUNC] PRIMARY KEY (ID),"
            glbSQL = glbSQL & "  CONSTRAINT [FK_FUNCIONARIO-TCSP_QUALIF_PENSIONISTA_FUNC] FOREIGN KEY (CD_MATRICULA, SQ_CONTRATO) REFERENCES [FUNCIONARIO] (CdMatricula, SqContrato),"
            glbSQL = glbSQL & "  CONSTRAINT [FK_TCSP_QUALIFICACAO_PENSIONISTA-TCSP_QUALIF_PENSIONISTA_FUNC] FOREIGN KEY (ID_TCSP_QUALIF_PENS_FUNC) REFERENCES [TCSP_QUALIFICACAO_PENSIONISTA] (ID))"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' The table has no primary key or index, so nothing at the database level stops two rows
        ' for the same contract.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPManutencaoCadastralAudesp", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPManutencaoCadastralAudesp ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inSituacaoRemuneracao SMALLINT NOT NULL, "
            glbSQL = glbSQL & "dtInicioValidadeOutraRemuneracao DATETIME,"
            glbSQL = glbSQL & "dtFinalValidadeOutraRemuneracao DATETIME"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' Both columns are added behind one check on IN_AUTORIZA_ACIMA_TETO. Its NOT NULL DEFAULT
        ' 2 fills every existing row with 2, while NR_PROCESSO_TETO starts as NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPManutencaoCadastralAudesp", "IN_AUTORIZA_ACIMA_TETO", " ", 0) Then
            glbSQL = "ALTER TABLE TCSPManutencaoCadastralAudesp ADD IN_AUTORIZA_ACIMA_TETO SMALLINT NOT NULL DEFAULT 2"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSPManutencaoCadastralAudesp ADD NR_PROCESSO_TETO VARCHAR(20)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' The statement is a multi-line string literal. The unique constraint spans all 14 data
        ' columns except Id and XMLGerado, so the same imported line cannot be stored twice, while
        ' XMLGerado (default 0) can change without touching the key.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPImportacaoCsvLotacaoEncerrar", " ", " ", 0) Then
            If Not supCreateRecordset("
CREATE TABLE TCSPImportacaoCsvLotacaoEncerrar (
	Id int Identity(1,1) not null,
	CompetenciaEncerramento datetime not null,
    Empresa Int not null,
	Matricula Int not null,
	Contrato Int not null,
	DataLotacao Datetime not null,
	DataExercicio Datetime not null,
	ExercicioAtividade Int not null,
	CodigoMunicipioCargo Int not null,
	CodigoEntidadeCargo Int not null,
	CodigoCargo Varchar(100) not null,
    CodigoFuncao Varchar(100) not null,
	UnidadeLotacao Varchar(100) not null,
	FuncaoGoverno Int not null,
	FormaProvimento Int not null,	
	XMLGerado bit default 0 not null,
	CONSTRAINT PK_TCSPImportacaoCsvLotacaoEncerrar PRIMARY KEY (Id),
	CONSTRAINT UK_TCSPImportacaoCsvLotacaoEncerrar UNIQUE (CompetenciaEncerramento, Empresa, Matricula, Contrato, DataLotacao, DataExercicio, 
	                                                       ExercicioAtividade, CodigoMunicipioCargo, CodigoEntidadeCargo, CodigoCargo, CodigoFuncao, 
														   UnidadeLotacao, FuncaoGoverno, FormaProvimento)
)
", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' Tipo is outside the unique key (CodigoTce, EmpresaGp, CodigoGp), so the same triple
        ' cannot be stored twice under two different Tipo values.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPImportacaoCsvCargosFuncoes", " ", " ", 0) Then
            If Not supCreateRecordset("
CREATE TABLE TCSPImportacaoCsvCargosFuncoes (
	Id int Identity(1,1) not null,
	CodigoTce Varchar(100) not null,
    NomeTce Varchar(255) not null,
    EmpresaGp int not null,
	CodigoGp int not null,
    Tipo Char(1) not null,
	CONSTRAINT PK_TCSPImportacaoCsvCargosFuncoes PRIMARY KEY (Id),
	CONSTRAINT UK_TCSPImportacaoCsvCargosFuncoes UNIQUE (CodigoTce, EmpresaGp, CodigoGp)
)
", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' The publication and validity dates are nullable but part of the unique constraint. SQL
        ' Server treats NULLs as equal in a unique constraint, so only one row per number and year
        ' may have both dates NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPImportacaoCsvDocumentosLegais", " ", " ", 0) Then
            If Not supCreateRecordset("
CREATE TABLE TCSPImportacaoCsvDocumentosLegais (
	Id int Identity(1,1) not null,
	NumeroTce varchar(50) not null,
	AnoTce Int not null,
    NomeTce varchar(255) not null,
	PublicacaoTce DateTime,
	VigenciaTce DateTime,
	EmpresaGp Int not null,
	NumeroGp varchar(20) not null,
	AnoGp Int not null,
	PublicacaoGp DateTime,
	VigenciaGp DateTime,
	CONSTRAINT PK_TCSPImportacaoCsvDocumentosLegais PRIMARY KEY (Id),
	CONSTRAINT UK_TCSPImportacaoCsvDocumentosLegais UNIQUE (EmpresaGp, NumeroGp, AnoGp, PublicacaoGp, VigenciaGp)
)
", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' BIT NOT NULL DEFAULT 0 fills every existing logical-close row with 0. Only rows written
        ' afterwards can carry 1.
        If Not AuditaBaseDados_AuditaDB("GP", "TCE_BAIXA_LOGICA", "IN_IMPLANTACAO", " ", 0) Then
            If Not supCreateRecordset("ALTER TABLE TCE_BAIXA_LOGICA ADD IN_IMPLANTACAO BIT NOT NULL DEFAULT 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' Runs after all tables exist because it rewrites TCSPVerbasAudesp. A False result is
        ' logged through subTrataErro, which throws.
        If Not CorrigeVerbasINSS_Audesp_910() Then
            Call subTrataErro()
            Exit Sub
        End If

        ' Last step of the upgrade. Its outcome is not checked here.
        Call CriarTabelaParametrizacaoVerbas()

        ' The normal path leaves here, so the TrataErro block below runs only when reached by
        ' GoTo.
        Exit Sub
' Shared target of the GoTo statements above. glbSQL still holds the statement that failed when
' subTrataErro logs it.
TrataErro:
        Call subTrataErro()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Creates a two-column table with no key when the check returns 0. The result of
    ''' funExecutaSQLEx is not looked at.
    ''' </summary>
    Private Sub CriarTabelaParametrizacaoVerbas()
        If AuditaBaseDados_AuditaDB("GP", "TCSP_VERBAS_VINCULO_PARAMETRIZACAO", " ", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE TCSP_VERBAS_VINCULO_PARAMETRIZACAO(
	Prefixo VARCHAR(10),
	DataAlteracao DATE
)
", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Writes the last SQL and the current error to locFile, then throws. A caller therefore stops
    ''' at its subTrataErro call unless something up the stack catches the exception.
    ''' </summary>
    Private Sub subTrataErro()
        ' Every step assigns glbSQL just before running it, so this line records the statement
        ' that failed.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        ' Err.Number and ErrorToString() report the current VB error state. When no error is
        ' pending, the number shows as 0.
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        ' The exception carries no message, so the two log lines above are the only record of what
        ' failed.
        Throw New Exception()
    End Sub

    ''' <summary>
    ''' Checks that the main branch is in SP, then creates the base Audesp tables. The whole routine
    ''' runs under On Error Resume Next, so a failing statement, including the CREATEs whose results
    ''' are not checked, is passed over. A checked supCreateRecordset that returns False ends the
    ''' routine early.
    ''' </summary>
    Private Sub CriaTabelasTCESP()
        Dim rs2 As DAORecordset
        On Error Resume Next

        ' Joins each company to its branch to get cdPais and cdUF. Only the first row returned is
        ' used.
        glbSQL = "Select * from Empresa,Filial "
        glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"

        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma, rs2) Then
            ' Resets the mouse pointer before leaving, so the UI does not stay in a busy state.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbSnapShot.Close()
            Exit Sub
        End If

        If Not rs2.EOF Then
            ' UnidadeFederacao is read from glbDatabase, the shared database, not the company one.
            ' The country and state codes are joined in without quotes.
            glbSQL = "Select * from UnidadeFederacao"
            glbSQL = glbSQL & " where cdPais = " & rs2!cdPais.Value
            glbSQL = glbSQL & " and   cdUF =" & rs2!cdUF.Value

            If Not supCreateRecordset(glbSQL, 0&, glbDatabase,
                                      glbDataBaseODBC, eSnapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                glbSnapShot.Close()
                rs2.Close()
                ' SendKeys sends Ctrl+F4, the keystroke that closes the active child window, after
                ' the recordsets are closed.
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ' A branch registered outside SP closes the snapshot and both databases before
                ' ApplicationExit6 is called, as the message states this program is for São Paulo
                ' only.
                If glbSnapShot!sgUF.Value <> "SP" Then
                    glbSnapShot.Close()
                    supSMsgBox("Este programa refere-se ao Tribunal de Contas de São Paulo!", vbCritical)
                    rs2.Close()
                    glbDataBaseEmpresa.Close()
                    glbDatabase.Close()
                    VB6Methods.ApplicationExit6()
                End If
            Else
                ' A missing branch address shows the message and sends Ctrl+F4, but execution then
                ' falls through to the table creation below.
                supSMsgBox("Falta Cadastrar Endereço da Filial Matriz!", vbCritical)
                rs2.Close()
                glbSnapShot.Close()
                modRotinas.SendKeys("^{F4}", False)
            End If
            glbSnapShot.Close()
        Else
            ' A company with no branch row gets the same treatment: a message, Ctrl+F4, and then
            ' the table creation still runs.
            supSMsgBox("Falta Cadastrar a Filial Matriz!", vbCritical)
            rs2.Close()
            modRotinas.SendKeys("^{F4}", False)
        End If
        rs2.Close()

        ' Repeats the error mode already set at the start of the routine; it stays in force to the
        ' end.
        On Error Resume Next

        ' The same CREATE is sent twice, once with flag 128 and once with 512 Or 128. Neither
        ' result is checked, so an already existing table does not stop the routine.
        glbSQL = "CREATE TABLE InstalacaoTCESP ("
        glbSQL = glbSQL & "InProcuraInativo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdVinculoInativo SMALLINT NOT NULL)"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                eSqlServerDirect, glbPlataforma)
        Call supCreateRecordset(glbSQL, 512 Or 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

        If Not AuditaBaseDados("GP", "TCSPSISInstalacao", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPSISInstalacao ("
            ' Single-row installation settings, all NOT NULL, so any row written must give both
            ' responsible names, a contract situation code and a path.
            glbSQL = glbSQL & "nmResponsavelInformacao VARCHAR(70) NOT NULL,"
            glbSQL = glbSQL & "nmResponsavelGeracao VARCHAR(70) NOT NULL,"
            glbSQL = glbSQL & "cdSituacaoContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsCaminho VARCHAR(150) NOT NULL,"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            'Tabela para UF SP (Audesp)
        End If

        If Not AuditaBaseDados("GP", "TCSPSISVerbas", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPSISVerbas ("
            ' Pairs a type with a verba. The clustered key (cdTipo, cdVerba) allows a verba under
            ' several types but only once under each type.
            glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE  TCSPSISVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPSISVerbas PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdTipo,cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            'Tabela para UF SP (Audesp)
        End If

        If Not AuditaBaseDados("GP", "TCSPAgentesPoliticos", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPAgentesPoliticos ("
            ' The political agent list is keyed by cdAgente and seeded with seven fixed codes
            ' right after creation.
            glbSQL = glbSQL & "cdAgente SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsAgente VARCHAR (60) NOT NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE  TCSPAgentesPoliticos WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPAgentesPoliticos PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdAgente)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If


            ' The seven inserts give cdAgente 1 to 7, with results ignored. They run only right
            ' after the table is created, so reruns do not meet the primary key.
            glbSQL = " INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)"
            glbSQL = glbSQL & " values (1,'PREFEITO')"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = " INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)"
            glbSQL = glbSQL & " values (2,'VICE-PREFEITO')"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = " INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)"
            glbSQL = glbSQL & " values (3,'SECRETÁRIO MUNICIPAL')"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = " INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)"
            glbSQL = glbSQL & " values (4,'PRESIDENTE DA CÂMARA MUNICIPAL')"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = " INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)"
            glbSQL = glbSQL & " values (5,'VEREADOR')"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = " INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)"
            glbSQL = glbSQL & " values (6,'GESTOR')"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = " INSERT INTO TCSPAgentesPoliticos (cdAgente, dsAgente)"
            glbSQL = glbSQL & " values (7,'DIRIGENTE')"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
            'Tabela para UF SP (Audesp)
        End If

        If Not AuditaBaseDados("GP", "TCSPAgentesPoliticosCargos", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPAgentesPoliticosCargos ("
            ' Many-to-many link: the key (cdAgente, cdCargo) lets a cargo belong to several agents
            ' and an agent hold several cargos, each pair once.
            glbSQL = glbSQL & "cdAgente SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE  TCSPAgentesPoliticosCargos WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPAgentesPoliticosCargos PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdAgente, cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            'Tabela para UF SP (Audesp)
        End If

        If Not AuditaBaseDados("GP", "TCSPAgentesPoliticosFixacao", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPAgentesPoliticosFixacao"
            ' Each agent may have several fixações, one per start date and fixação code, as set by
            ' the three-column primary key.
            glbSQL = glbSQL & "(cdAgente SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtInicioValidade DATETIME NOT NULL,"
            glbSQL = glbSQL & "cdFixacao SMALLINT NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE  TCSPAgentesPoliticosFixacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPAgentesPoliticosFixacao PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdAgente, dtInicioValidade, cdFixacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            'Tabela para UF SP (Audesp)
        End If

        'Tabela TCSPAgentesRegistroRemuneracao
        If Not AuditaBaseDados("GP", "TCSPAgentesRegistroRemuneracao", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPAgentesRegistroRemuneracao ("
            ' No key or index: one remuneration value per contract and year is not enforced here.
            ' vlRemuneracao is a nullable FLOAT.
            glbSQL = glbSQL & "cdMatricula INT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "Ano SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "vlRemuneracao FLOAT"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            'Tabela para UF SP (Audesp)
        End If

        'Tabela TCSPVerbasAudesp
        If Not AuditaBaseDados("GP", "TCSPVerbasAudesp", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPVerbasAudesp ("
            ' CorrigeVerbasINSS_Audesp_910 later fills tpVerba 6 in this table. InValor is
            ' VARCHAR(2), though that function writes the single letter 'M'.
            glbSQL = glbSQL & "tpVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "InOperacao VARCHAR(1),"
            glbSQL = glbSQL & "InValor VARCHAR(2))"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = "ALTER TABLE TCSPVerbasAudesp WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPVerbasAudesp PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(tpVerba,cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' The primary key result is ignored. Without it, the (tpVerba, cdVerba) uniqueness
            ' that the type 6 rebuild relies on is not in place.
            Call supCreateRecordset(glbSQL, 512 Or 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        End If
        'Tabela TCSPVerbasAudesp

        'Tabela TCSPEntidadeAudesp
        If Not AuditaBaseDados("GP", "TCSPEntidadeAudesp", " ", " ", 0) Then
            'Tabela para UF SP (Audesp)
            glbSQL = "CREATE TABLE TCSPEntidadeAudesp ("
            ' cdEntidade starts as SMALLINT, the clustered key. AtualizaVersao later widens it to
            ' int by checking its 2-byte length in syscolumns.
            glbSQL = glbSQL & "cdEntidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsEntidade VARCHAR(30),"
            glbSQL = glbSQL & "inTipoPrefeitura SMALLINT NULL,"
            glbSQL = glbSQL & "inTipoCamara SMALLINT NULL,"
            glbSQL = glbSQL & "inTipoPrevidencia SMALLINT NULL,"
            glbSQL = glbSQL & "inTipoOutros SMALLINT NULL"
            glbSQL = glbSQL & ")"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)

            glbSQL = "ALTER TABLE TCSPEntidadeAudesp WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPEntidadeAudesp PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEntidade)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call supCreateRecordset(glbSQL, 512 Or 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        End If
        ' Only inTipoPrefeitura is tested; when it is missing, all four type columns are added. A
        ' table created just above already has them, so this branch is for older tables.
        If Not AuditaBaseDados("GP", "TCSPEntidadeAudesp", "inTipoPrefeitura", " ", 0) Then
            glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoPrefeitura SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoCamara SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoPrevidencia SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoOutros SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If
        'Tabela TCSPEntidadeAudesp

        If Not AuditaBaseDados("GP", "TCSPNaturezaDocumentoLegal", " ", " ", 0) Then
            ' Two INT columns with no key. The table is created empty and the result of the CREATE
            ' is ignored.
            glbSQL = "CREATE TABLE TCSPNaturezaDocumentoLegal ("
            glbSQL = glbSQL & "cdNaturezaFixacao INT NOT NULL ,"
            glbSQL = glbSQL & "cdNaturezaConcessao INT NOT NULL "
            glbSQL = glbSQL & ")"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Creates the cargo grouping tables. On Error GoTo TrataErro points at a label at the end of
    ''' the routine with no handler, so an exception ends the routine silently, just like a False
    ''' from any checked call.
    ''' </summary>
    Private Sub CriaTabelasTCESP5130802()
        On Error GoTo TrataErro
        If Not AuditaBaseDados("GP", "TCSP_GRUPO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSP_GRUPO ("
            ' PKID is not an identity, so whoever fills TCSP_GRUPO supplies the IDs.
            ' TCSP_GRUPO_CARGO.FK_GRUPO matches these values only by convention, since no foreign
            ' key is declared.
            glbSQL = glbSQL & "PKID INTEGER NOT NULL, "
            glbSQL = glbSQL & "CD_FORMA_PROVIMENTO SMALLINT NOT NULL, "
            glbSQL = glbSQL & "DS_GRUPO VARCHAR(70) NOT NULL, "
            glbSQL = glbSQL & "DS_OBSERVACAO VARCHAR(255))"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSP_GRUPO WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_GRUPO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSP_CARGO", " ", " ", 0) Then
            ' PKID is again supplied by the caller, and TCSP_GRUPO_CARGO.FK_CARGO points at it
            ' without a declared constraint.
            glbSQL = "CREATE TABLE TCSP_CARGO ("
            glbSQL = glbSQL & "PKID INTEGER NOT NULL, "
            glbSQL = glbSQL & "DS_CARGO_TCE VARCHAR(70) NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSP_CARGO WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CARGO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSP_GRUPO_CARGO", " ", " ", 0) Then
            ' Join table between groups and TCE cargos. Its own PKID is an identity, and the
            ' unique index below keeps each group-cargo pair to one row.
            glbSQL = "CREATE TABLE TCSP_GRUPO_CARGO ("
            glbSQL = glbSQL & "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "FK_GRUPO INTEGER NOT NULL, "
            glbSQL = glbSQL & "FK_CARGO INTEGER NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSP_GRUPO_CARGO WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_GRUPO_CARGO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSP_GRUPO_CARGO ON TCSP_GRUPO_CARGO (FK_GRUPO, FK_CARGO)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSP_MOVIMENTO_ANEXO19", " ", " ", 0) Then
            ' Links a group-cargo row to a GP cargo. The unique index on (FK_GRUPO_CARGO_TCE,
            ' CD_CARGOGP) allows each GP cargo once per group-cargo.
            glbSQL = "CREATE TABLE TCSP_MOVIMENTO_ANEXO19 ("
            glbSQL = glbSQL & "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "FK_GRUPO_CARGO_TCE INTEGER NOT NULL, "
            glbSQL = glbSQL & "CD_CARGOGP INTEGER NOT NULL, "
            glbSQL = glbSQL & "FL_CONTROLETCSP SMALLINT)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSP_MOVIMENTO_ANEXO19 WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_MOVIMENTO_ANEXO19 PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSP_MOVIMENTO_ANEXO19 ON TCSP_MOVIMENTO_ANEXO19 (FK_GRUPO_CARGO_TCE, CD_CARGOGP)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSP_RESPONSAVEL", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSP_RESPONSAVEL ("
            glbSQL = glbSQL & "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            ' CD_MATRICULA is stored as FLOAT here, while the later tables use INT for the same
            ' key. The unique index allows one row per contract.
            glbSQL = glbSQL & "CD_MATRICULA FLOAT NOT NULL, "
            glbSQL = glbSQL & "SQ_CONTRATO INTEGER NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = "ALTER TABLE TCSP_RESPONSAVEL WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_RESPONSAVEL PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = "CREATE UNIQUE INDEX UX_TCSP_RESPONSAVEL ON TCSP_RESPONSAVEL(CD_MATRICULA,SQ_CONTRATO)"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        End If

' Landing point for the On Error GoTo above: an error skips the rest of the routine and ends it
' with no logging.
TrataErro:
    End Sub

    ''' <summary>
    ''' Creates the file message table and the organogram lotação settings table, with the same
    ''' silent error handling as CriaTabelasTCESP5130802.
    ''' </summary>
    Private Sub CriaTabelasTCESP5150504()
        On Error GoTo TrataErro
        If Not AuditaBaseDados("GP", "TCSP_MENSAGEMARQUIVO", " ", " ", 0) Then
            glbSQL = ""
            ' The seven indicator columns are CHAR(1) NOT NULL DEFAULT 'N', so an insert that
            ' gives only matrícula, contract and message stores 'N' in each of them.
            glbSQL = glbSQL & "  CREATE TABLE TCSP_MENSAGEMARQUIVO (  "
            glbSQL = glbSQL & "     PKID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CD_MATRICULA FLOAT NOT NULL  "
            glbSQL = glbSQL & "     ,SQ_CONTRATO INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,IN_APOSENTADORIA CHAR(1) NOT NULL DEFAULT 'N'  "
            glbSQL = glbSQL & "     ,IN_PENSAO CHAR(1) NOT NULL DEFAULT 'N'  "
            glbSQL = glbSQL & "     ,IN_COMPLT_APOSENTADORIA CHAR(1) NOT NULL DEFAULT 'N'  "
            glbSQL = glbSQL & "     ,IN_TEMPO_DETERMINADO CHAR(1) NOT NULL DEFAULT 'N'  "
            glbSQL = glbSQL & "     ,IN_CONCURSO_PUBLICO CHAR(1) NOT NULL DEFAULT 'N'  "
            glbSQL = glbSQL & "     ,IN_BAIXA_TEMPO_DETERMINADO CHAR(1) NOT NULL DEFAULT 'N'  "
            glbSQL = glbSQL & "     ,IN_BAIXA_CONCURSO_PUBLICO CHAR(1) NOT NULL DEFAULT 'N'  "
            glbSQL = glbSQL & "     ,DS_MENSAGEM VARCHAR(50) NOT NULL  "
            glbSQL = glbSQL & "     )  "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = " ALTER TABLE TCSP_MENSAGEMARQUIVO WITH NOCHECK ADD "
            glbSQL = glbSQL & " CONSTRAINT PK_MENSAGEMARQUIVO PRIMARY KEY CLUSTERED(PKID) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' One row of display settings per organogram level, with TP_DEPARTAMENTO_INTERNO
        ' defaulting to 0 and both CHAR(1) flags to 'N'. No unique index stops two rows for the
        ' same organogram and level.
        If Not AuditaBaseDados("GP", "TCSP_LOTACAOORGANOGRAMA", " ", " ", 0) Then
            glbSQL = ""
            glbSQL = glbSQL & " CREATE TABLE TCSP_LOTACAOORGANOGRAMA( "
            glbSQL = glbSQL & "  PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  CD_ORGANOGRAMA INTEGER NOT NULL, "
            glbSQL = glbSQL & "  CD_NIVEL INTEGER NOT NULL, "
            glbSQL = glbSQL & "  TP_DEPARTAMENTO_INTERNO SMALLINT NOT NULL DEFAULT 0, "
            glbSQL = glbSQL & "  IN_MASCARA CHAR(1) NOT NULL DEFAULT 'N', "
            glbSQL = glbSQL & "  IN_SIGLA_LOTACAO CHAR(1) NOT NULL DEFAULT 'N' "
            glbSQL = glbSQL & " ) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = " ALTER TABLE TCSP_LOTACAOORGANOGRAMA WITH NOCHECK ADD "
            glbSQL = glbSQL & " CONSTRAINT PK_LOTACAOORGANOGRAMA PRIMARY KEY CLUSTERED(PKID) "
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        End If

TrataErro:
    End Sub

    ''' <summary>
    ''' Creates the GP-to-TCE code mapping tables and several tables that AtualizaVersao checks
    ''' again later. Any error jumps to the end label and the routine stops quietly.
    ''' </summary>
    Private Sub CriaTabelasTCESP5150506()
        On Error GoTo TrataErro
        If Not AuditaBaseDados("GP", "TCSPTipoDocumentoAUDESP", " ", " ", 0) Then
            glbSQL = ""
            ' The four mapping tables share one shape, CdGP to CdTCE. There is no unique index on
            ' CdGP, so the same GP code can be mapped twice.
            glbSQL = glbSQL & " CREATE TABLE TCSPTipoDocumentoAUDESP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdGP INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = ""
            glbSQL = glbSQL & " ALTER TABLE TCSPTipoDocumentoAUDESP  "
            glbSQL = glbSQL & "  WITH NOCHECK ADD CONSTRAINT PK_TCSPTipoDocumentoAUDESP_ID PRIMARY KEY CLUSTERED (ID); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSPTipoAposentadoriaAUDESP", " ", " ", 0) Then
            glbSQL = ""
            glbSQL = glbSQL & " CREATE TABLE TCSPTipoAposentadoriaAUDESP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdGP INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = ""
            glbSQL = glbSQL & " ALTER TABLE TCSPTipoAposentadoriaAUDESP  "
            glbSQL = glbSQL & "  WITH NOCHECK ADD CONSTRAINT PK_TCSPTipoAposentadoriaAUDESP_ID PRIMARY KEY CLUSTERED (ID); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSPTipoEscolaridadeAUDESP", " ", " ", 0) Then
            glbSQL = ""
            glbSQL = glbSQL & " CREATE TABLE TCSPTipoEscolaridadeAUDESP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdGP INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = ""
            glbSQL = glbSQL & " ALTER TABLE TCSPTipoEscolaridadeAUDESP  "
            glbSQL = glbSQL & "  WITH NOCHECK ADD CONSTRAINT PK_TCSPTipoEscolaridadeAUDESP_ID PRIMARY KEY CLUSTERED (ID); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSPTipoSituacaoAUDESP", " ", " ", 0) Then
            glbSQL = ""
            ' Created here without TP_SITUACAO. AtualizaVersao then adds that column with DEFAULT
            ' 1, which fills every row made by this version.
            glbSQL = glbSQL & " CREATE TABLE TCSPTipoSituacaoAUDESP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdGP INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = ""
            glbSQL = glbSQL & " ALTER TABLE TCSPTipoSituacaoAUDESP  "
            glbSQL = glbSQL & "  WITH NOCHECK ADD CONSTRAINT PK_TCSPTipoSituacaoAUDESP_ID PRIMARY KEY CLUSTERED (ID); "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSPCargoResponsavelAUDESP", " ", " ", 0) Then
            ' Same definition and unique index as the copy in AtualizaVersao. Here the check uses
            ' AuditaBaseDados instead of AuditaBaseDados_AuditaDB.
            glbSQL = "CREATE TABLE TCSPCargoResponsavelAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdEntidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dtInicioVigencia DATE NOT NULL,"
            glbSQL = glbSQL & " dtTerminoVigencia DATE,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPCargoResponsavelAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPCargoResponsavelAUDESP ON TCSPCargoResponsavelAUDESP (cdEntidade,cdCargo,dtInicioVigencia)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSPAtosGeraisAUDESP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPAtosGeraisAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdAtoGeral SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dsAtoGeral VARCHAR(50),"
            glbSQL = glbSQL & " inConsideraPrestacaoContas SMALLINT,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPAtosGeraisAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPAtosGeraisAUDESP ON TCSPAtosGeraisAUDESP (cdAtoGeral)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "TCSPLotacaoFuncaoGovernoAUDESP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPLotacaoFuncaoGovernoAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdOrganograma SMALLINT NOT NULL,"
            glbSQL = glbSQL & " nrNivel SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdLotacao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " cdFuncaoGoverno SMALLINT,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPLotacaoFuncaoGovernoAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPLotacaoFuncaoGovernoAUDESP ON TCSPLotacaoFuncaoGovernoAUDESP (cdOrganograma,cdLotacao, nrNivel)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' Vaga
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", " ", " ", 0) Then
            ' Same definition as in AtualizaVersao. The primary key result is ignored here, while
            ' every other statement in this block is checked.
            glbSQL = "CREATE TABLE TCSPCargoGP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdCargo INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdRegimeJuridicoCargoTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdEscolaridadeCargoTCE INTEGER  "
            glbSQL = glbSQL & "     ,CdFormaProvimentoCargoTCE INTEGER  "
            glbSQL = glbSQL & "     ,inConsideraTCE INTEGER  "
            glbSQL = glbSQL & "     );  "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSPCargoGP  "
            glbSQL = glbSQL & "     WITH NOCHECK ADD CONSTRAINT PK_TCSPCargoGP_ID PRIMARY KEY CLUSTERED (  "
            glbSQL = glbSQL & "             ID  "
            glbSQL = glbSQL & "             ,CdCargo  "
            glbSQL = glbSQL & "             );  "
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        Else
            ' Same column removal as in AtualizaVersao: only InCargoResponsavelEntidade is tested,
            ' and all three old columns are dropped.
            If AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", "InCargoResponsavelEntidade", " ", 0) Then

                glbSQL = "Alter Table TCSPCargoGP DROP COLUMN InCargoResponsavelEntidade"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "Alter Table TCSPCargoGP DROP COLUMN DtInicialVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "Alter Table TCSPCargoGP DROP COLUMN DtFinalVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If Not AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", "inConsideraTCE", " ", 0) Then
                glbSQL = "Alter Table TCSPCargoGP ADD inConsideraTCE INTEGER "
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        ' Fim Vaga

        ' Histórico de Vaga
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPHistoricoCargoGP", " ", " ", 0) Then
            ' Same shape as TCSPCargoGP, created before AtualizaVersao's own check, which then
            ' finds the table and moves to its column steps.
            glbSQL = "CREATE TABLE TCSPHistoricoCargoGP (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CdCargo INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdRegimeJuridicoCargoTCE INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,CdEscolaridadeCargoTCE INTEGER "
            glbSQL = glbSQL & "     ,CdFormaProvimentoCargoTCE INTEGER  "
            glbSQL = glbSQL & "     ,inConsideraTCE INTEGER  "
            glbSQL = glbSQL & "     ); "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSPHistoricoCargoGP  "
            glbSQL = glbSQL & "     WITH NOCHECK ADD CONSTRAINT PK_TCSPHistoricoCargoGP_ID PRIMARY KEY CLUSTERED (  "
            glbSQL = glbSQL & "             ID  "
            glbSQL = glbSQL & "             ,CdCargo  "
            glbSQL = glbSQL & "             );  "
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
        Else
            ' Here too DtInicialVigenciaResponsavelCargoTCE triggers the removal of all three old
            ' columns.
            If AuditaBaseDados_AuditaDB("GP", "TCSPHistoricoCargoGP", "DtInicialVigenciaResponsavelCargoTCE", " ", 0) Then
                glbSQL = "Alter Table TCSPHistoricoCargoGP DROP COLUMN InCargoResponsavelEntidade"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "Alter Table TCSPHistoricoCargoGP DROP COLUMN DtInicialVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "Alter Table TCSPHistoricoCargoGP DROP COLUMN DtFinalVigenciaResponsavelCargoTCE"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If Not AuditaBaseDados_AuditaDB("GP", "TCSPHistoricoCargoGP", "inConsideraTCE", " ", 0) Then
                glbSQL = "Alter Table TCSPHistoricoCargoGP ADD inConsideraTCE INTEGER "
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        ' Fim Histórico Vaga
        If AuditaBaseDados_AuditaDB("GP", "TCSPCargoGP", "inConsideraTCE", " ", 0) Then

            ' First run of the inConsideraTCE backfill. When it sets the rows to 1, the copy in
            ' AtualizaVersao finds non-NULL values and changes nothing.
            glbSQL = "Select * from TCSPCargoGP"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF AndAlso glbSnapShot.RecordCount > 0 Then
                glbSnapShot.Close()
                glbSQL = "Select * from TCSPCargoGP Where inConsideraTCE IS NOT NULL"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF Then
                    glbSQL = "Update TCSPCargoGP Set inConsideraTCE = 1"
                    If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
            End If
            glbSnapShot.Close()
        End If

        ' Created with cdEntidade and cdMunicipio as SMALLINT. A failed unique index below is
        ' ignored.
        If Not AuditaBaseDados("GP", "TCSPHistoricoCedenciaAUDESP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCSPHistoricoCedenciaAUDESP ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL ,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & " dtInicio DATE NOT NULL,"
            glbSQL = glbSQL & " cdEntidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdMunicipio SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPHistoricoCedenciaAUDESP PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSPHistoricoCedenciaAUDESP ON TCSPHistoricoCedenciaAUDESP (cdMatricula,sqContrato,dtInicio)"
            Call supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        End If
TrataErro:
    End Sub

    ''' <summary>
    ''' Creates AGRUPAMENTO_EMPRESA in glbDatabase under the "GPG" check. It runs before
    ''' AtualizaVersao's identical block, which then finds the table and skips it.
    ''' </summary>
    Private Sub CriarTabelasTCESP_SM_287059()
        If Not AuditaBaseDados("GPG", "AGRUPAMENTO_EMPRESA", "", "", 0) Then
            glbSQL = "         CREATE TABLE AGRUPAMENTO_EMPRESA ("
            glbSQL = glbSQL & "  ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & "  CD_AGRUPAMENTO Varchar(20) NOT NULL,"
            glbSQL = glbSQL & "  CD_EMPRESA_AGRUPADORA smallint NOT NULL,"
            glbSQL = glbSQL & "  CD_EMPRESA_AGRUPADA smallint NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_AGRUPAMENTO_EMPRESA PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, eSqlServerDirect, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = "CREATE UNIQUE INDEX UX_AGRUPAMENTO_EMPRESA ON AGRUPAMENTO_EMPRESA (CD_AGRUPAMENTO, CD_EMPRESA_AGRUPADORA, CD_EMPRESA_AGRUPADA)"
            Call supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, eSqlServerDirect, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Ensures the layout list and the logical-close tables exist. Each layout ID is checked and
    ''' inserted one by one, so reruns add only the IDs that are missing. Any checked failure jumps
    ''' to the end label, leaving quietly.
    ''' </summary>
    Private Sub CriaBaixaLogica()
        ' Starts as Nothing and is cleared again before each probe, so every funConsultaSQLEx call
        ' fills a fresh recordset.
        Dim rs As DAORecordset = Nothing
        If Not AuditaBaseDados("GP", "TCSP_TIPO_LAYOUT", "", "", 0) Then
            glbSQL = "CREATE TABLE TCSP_TIPO_LAYOUT ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " NM_LAYOUT VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCSP_TIPO_LAYOUT PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCSP_TIPO_LAYOUT ON TCSP_TIPO_LAYOUT (NM_LAYOUT)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If


        ' Seeding runs whenever the table exists, not only right after creation. A database seeded
        ' with IDs 1 to 6 by an older run still receives IDs 7 to 12 here.
        If AuditaBaseDados("GP", "TCSP_TIPO_LAYOUT", "", "", 0) Then
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 1"
            ' IDs 1 to 6 are probed through funConsultaSQLEx into rs, and the inserts' results are
            ' ignored.
            Call funConsultaSQLEx(glbSQL, 512 Or 128, glbDatabaseEmpresaODBC, rs)
            If rs.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (1,'Atos Normativos')"
                Call funExecutaSQLEx(glbSQL, 0 Or 128, glbDatabaseEmpresaODBC)
            End If
            ' Cleared before the next query so the following funConsultaSQLEx call fills a new
            ' recordset.
            rs = Nothing
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 2"
            Call funConsultaSQLEx(glbSQL, 512 Or 128, glbDatabaseEmpresaODBC, rs)
            If rs.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (2,'Cargos')"
                Call funExecutaSQLEx(glbSQL, 0 Or 128, glbDatabaseEmpresaODBC)
            End If
            rs = Nothing
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 3"
            Call funConsultaSQLEx(glbSQL, 512 Or 128, glbDatabaseEmpresaODBC, rs)
            If rs.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (3,'Funções')"
                Call funExecutaSQLEx(glbSQL, 0 Or 128, glbDatabaseEmpresaODBC)
            End If
            rs = Nothing
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 4"
            Call funConsultaSQLEx(glbSQL, 512 Or 128, glbDatabaseEmpresaODBC, rs)
            If rs.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (4,'Quadro de Pessoal')"
                Call funExecutaSQLEx(glbSQL, 0 Or 128, glbDatabaseEmpresaODBC)
            End If
            rs = Nothing
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 5"
            Call funConsultaSQLEx(glbSQL, 512 Or 128, glbDatabaseEmpresaODBC, rs)
            If rs.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (5,'Agente Público')"
                Call funExecutaSQLEx(glbSQL, 0 Or 128, glbDatabaseEmpresaODBC)
            End If
            rs = Nothing
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 6"
            Call funConsultaSQLEx(glbSQL, 512 Or 128, glbDatabaseEmpresaODBC, rs)
            If rs.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (6,'Lotação Agente Público')"
                Call funExecutaSQLEx(glbSQL, 0 Or 128, glbDatabaseEmpresaODBC)
            End If

            'Aposentados e Pensionistas
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 7"
            ' From ID 7 on, the probe uses glbSnapShot and every result is checked. A failure
            ' jumps to TrataErro and skips the TCE_BAIXA_LOGICA tables below.
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            If glbSnapShot.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (7,'Cadastro de Aposentados e Pensionistas')"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
            'Verbas Remuneratórias
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 8"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            If glbSnapShot.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (8,'Verbas Remuneratórias')"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
            'Folha Ordinária Agente Público
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 9"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            If glbSnapShot.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (9,'Folha Ordinária Agente Público')"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
            'Folha Suplementar Agente Público
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 10"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            If glbSnapShot.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (10,'Folha Suplementar Agente Público')"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
            'Pagamento de Folha Ordinária
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 11"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            If glbSnapShot.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (11,'Pagamento de Folha Ordinária')"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
            'Resumo Mensal da Folha de Pagamento
            glbSQL = "Select * from TCSP_TIPO_LAYOUT where ID = 12"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            If glbSnapShot.EOF Then
                glbSQL = "Insert Into TCSP_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (12,'Resumo Mensal da Folha de Pagamento')"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
        End If

        ' Same definition as in AtualizaVersao, created here first because
        ' TCE_BAIXA_LOGICA_SUPLEMENTAR below references it. The batch adds the foreign key to
        ' TCSP_TIPO_LAYOUT, seeded just above.
        If Not AuditaBaseDados("GP", "TCE_BAIXA_LOGICA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCE_BAIXA_LOGICA ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " FK_TIPO_LAYOUT INTEGER NOT NULL,"
            glbSQL = glbSQL & " DT_COMPETENCIA DATE NOT NULL,"
            glbSQL = glbSQL & " IN_ENVIADO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCE_BAIXA_LOGICA PRIMARY KEY (ID))"
            glbSQL = glbSQL & " ALTER TABLE [dbo].[TCE_BAIXA_LOGICA]  WITH CHECK ADD  CONSTRAINT [FK_TCE_BAIXA_LOGICA_TCSP_TIPO_LAYOUT] FOREIGN KEY([FK_TIPO_LAYOUT])"
            glbSQL = glbSQL & "References [dbo].[TCSP_TIPO_LAYOUT]([id])"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA] CHECK CONSTRAINT [FK_TCE_BAIXA_LOGICA_TCSP_TIPO_LAYOUT]"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCE_BAIXA_LOGICA ON TCE_BAIXA_LOGICA (FK_TIPO_LAYOUT, DT_COMPETENCIA)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If


        ' Created here, with its foreign key to TCE_BAIXA_LOGICA, before AtualizaVersao checks for
        ' it.
        If Not AuditaBaseDados("GP", "TCE_BAIXA_LOGICA_DADOS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCE_BAIXA_LOGICA_DADOS ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " FK_BAIXA_LOGICA INTEGER NOT NULL,"
            glbSQL = glbSQL & " TP_DADO VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & " DS_CHAVE VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " DS_CONTEUDO VARCHAR(MAX),"
            glbSQL = glbSQL & " DS_HASH VARCHAR(40),"
            glbSQL = glbSQL & " CONSTRAINT PK_TCE_BAIXA_LOGICA_DADOS PRIMARY KEY (ID))"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_DADOS]  WITH CHECK ADD  CONSTRAINT [FK_TCE_BAIXA_LOGICA_DADOS_TCE_BAIXA_LOGICA] FOREIGN KEY([FK_BAIXA_LOGICA])"
            glbSQL = glbSQL & "References [dbo].[TCE_BAIXA_LOGICA]([id])"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_DADOS] CHECK CONSTRAINT [FK_TCE_BAIXA_LOGICA_DADOS_TCE_BAIXA_LOGICA]"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCE_BAIXA_LOGICA_DADOS ON TCE_BAIXA_LOGICA_DADOS (FK_BAIXA_LOGICA, TP_DADO, DS_CHAVE)"
            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If

        ' A missing TP_CALCULO column also holds when the table is absent, so the DROP is sent in
        ' both cases. A table without the column is dropped, and the next check rebuilds it.
        If Not AuditaBaseDados("GP", "TCE_BAIXA_LOGICA_SUPLEMENTAR", "TP_CALCULO", "", 0) Then
            ' Esta tabela já foi criada. Agora, foi acrescentada no F_Sistem
            glbSQL = "DROP TABLE TCE_BAIXA_LOGICA_SUPLEMENTAR"
            ' Nothing is passed for the database, flag 128 is used, and the result is ignored. A
            ' DROP sent for an absent table therefore does not end the routine.
            Call supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma)
        End If

        ' Creates and fills the table only when it is absent. An existing table with TP_CALCULO is
        ' left as it is.
        If Not AuditaBaseDados("GP", "TCE_BAIXA_LOGICA_SUPLEMENTAR", "", "", 0) Then
            CriaBaixaLogicaSuplementar()
        End If
TrataErro:
    End Sub

    ''' <summary>
    ''' Builds TCE_BAIXA_LOGICA_SUPLEMENTAR and fills it from existing data. It is called only when
    ''' the table is absent, so the reset and the fill run once per table creation. Any failure
    ''' jumps to the end label and stops quietly.
    ''' </summary>
    Private Sub CriaBaixaLogicaSuplementar()
        glbSQL = "CREATE TABLE TCE_BAIXA_LOGICA_SUPLEMENTAR ("
        glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
        glbSQL = glbSQL & " FK_BAIXA_LOGICA INT NOT NULL,"
        glbSQL = glbSQL & " TP_CALCULO INTEGER NOT NULL,"
        glbSQL = glbSQL & " SQ_HABILITACAO INTEGER NOT NULL,"
        glbSQL = glbSQL & " IN_ENVIADO SMALLINT NOT NULL,"
        glbSQL = glbSQL & " CONSTRAINT PK_TCE_BAIXA_LOGICA_SUPLEMENTAR PRIMARY KEY (ID))"
        glbSQL = glbSQL & " ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_SUPLEMENTAR]  WITH CHECK ADD  CONSTRAINT [FK_TCE_BAIXA_LOGICA_SUPLEMENTAR_TCSP_TCE_BAIXA_LOGICA] FOREIGN KEY([FK_BAIXA_LOGICA])"
        glbSQL = glbSQL & " References [dbo].[TCE_BAIXA_LOGICA]([id])"
        glbSQL = glbSQL & " ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_SUPLEMENTAR] CHECK CONSTRAINT [FK_TCE_BAIXA_LOGICA_SUPLEMENTAR_TCSP_TCE_BAIXA_LOGICA]"
        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
            GoTo TrataErro
        End If

        ' The unique index on (FK_BAIXA_LOGICA, TP_CALCULO, SQ_HABILITACAO) keeps one row per
        ' logical close and calculation.
        glbSQL = "CREATE UNIQUE INDEX UX_TCE_BAIXA_LOGICA_SUPLEMENTAR ON TCE_BAIXA_LOGICA_SUPLEMENTAR (FK_BAIXA_LOGICA, TP_CALCULO, SQ_HABILITACAO)"
        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
            GoTo TrataErro
        End If

        ' Marks every layout 10 close as not sent. This matches the supplementary rows written
        ' below, which all start with IN_ENVIADO 0.
        glbSQL = "UPDATE TCE_BAIXA_LOGICA SET IN_ENVIADO = 0 WHERE FK_TIPO_LAYOUT = 10 "
        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
            GoTo TrataErro
        End If

        ' The first part pairs layout 10 closes with habilitations whose tpCalculo equals the
        ' layout ID and whose inTransitaFolhaComp is 0. The second part takes calculation type 2
        ' entries from the financial records for the same competence. UNION removes pairs found by
        ' both parts, so the union does not hand the unique index a duplicate.
        glbSQL = "Select DISTINCT TC.ID, HC.TPCALCULO, HC.SQHABILITACAO from TCE_BAIXA_LOGICA TC "
        glbSQL = glbSQL & " INNER JOIN HABILITACAOCALCULO HC ON (TC.FK_TIPO_LAYOUT = HC.tpCalculo and TC.dt_competencia = HC.dtcompetencia)"
        glbSQL = glbSQL & " WHERE TC.FK_TIPO_LAYOUT = 10"
        glbSQL = glbSQL & " AND HC.inTransitaFolhaComp = 0 "

        glbSQL = glbSQL & " Union"

        glbSQL = glbSQL & " SELECT DISTINCT TC.ID, FF.TPCALCULO, FF.SQHABILITACAO "
        glbSQL = glbSQL & " FROM   TCE_BAIXA_LOGICA TC"
        glbSQL = glbSQL & "        INNER JOIN FICHAFINANCEIRA FF"
        glbSQL = glbSQL & "                ON ( TC.dt_competencia = FF.dtcompetencia )"
        glbSQL = glbSQL & " Where TC.FK_TIPO_LAYOUT = 10"
        glbSQL = glbSQL & "        AND FF.TPCALCULO = 2"


        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSnapshot, glbPlataforma) Then
            GoTo TrataErro
        End If
        ' Example: close ID 15 for layout 10, with financial records of type 2 under habilitations
        ' 1 and 3, gives rows (15, 2, 1, 0) and (15, 2, 3, 0). A failed insert jumps to TrataErro,
        ' and the rows already written stay.
        Do While Not glbSnapShot.EOF
            glbSQL = "Insert Into TCE_BAIXA_LOGICA_SUPLEMENTAR (FK_BAIXA_LOGICA,TP_CALCULO, SQ_HABILITACAO, IN_ENVIADO) VALUES "
            glbSQL = glbSQL & " (" & glbSnapShot!ID.Value & ","
            glbSQL = glbSQL & glbSnapShot!tpCalculo.Value & ","
            glbSQL = glbSQL & glbSnapShot!sqHabilitacao.Value & ","
            glbSQL = glbSQL + "0)"

            If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSqlServerDirect, glbPlataforma) Then
                GoTo TrataErro
            End If
            glbSnapShot.MoveNext()
        Loop

' Landing point for every GoTo in this routine: the routine ends without logging, and
' CriaBaixaLogica carries on after its call.
TrataErro:
    End Sub
End Class
