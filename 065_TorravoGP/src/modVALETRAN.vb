' Brings the company and general databases up to the vale-transporte schema this program uses, and
' supplies lookups used with that data. AtualizaTabelaParametroVale5050600 runs a fixed sequence
' of guarded steps: each asks AuditaBaseDados whether a table or column exists, and issues DDL or
' data changes through supCreateRecordset only when it is missing, so a second run finds nothing
' left to do. SQL text is built in the shared glbSQL, and query results are read from the shared
' glbSnapShot unless a local recordset is passed, so each statement must be fully built before the
' next call reuses those globals. LeEmpresaTransp and LeLinhaTransp first turn a lotação code into
' the code at the requested level, through ProcuraLotacaoPai, and then read a description.
' VerificaCalculoFechadoVT reports whether a calculation for a competence date is in progress,
' closed or interrupted.
Imports SULibrary
Imports VBLibrary

Module modVALETRAN
#Region "Atualiza Tabela de Parametros de VT - Versão 5.05.00 "
    ''' <summary>
    ''' Runs the schema steps in a set order: rename and clean up the Distinto and Especifico
    ''' tables, add new columns with zero backfill, create tables still absent, and finally seed
    ''' report 225 from report 179. Table steps come before column steps, so the column checks see
    ''' the table under its final name. Every step tests for existence first, so a partial earlier
    ''' run is completed instead of repeated. Work on the company tables goes to glbDataBaseEmpresa.
    ''' The ProgramaEspecificoVT and ParametrosRelatorio steps use glbDatabase.
    ''' </summary>
    Public Sub AtualizaTabelaParametroVale5050600()

        '----------------------------------------------
        'Tratamento de remoção de deficiências das tabelas de VT Distinto     08/02/2006
        '----------------------------------------------

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", " ", " ", 0) Then
            ' The target table is missing, so its data is taken from whichever earlier spelling
            ' exists. The first one found is used and the second is not consulted, so at most one
            ' copy happens here.
            If AuditaBaseDados("GP", "InstalacaoValeTranpDistinto", " ", " ", 0) Then
                ' When glbPlataforma is 3, the copy uses CREATE TABLE ... AS SELECT. The other
                ' platforms get SELECT ... INTO, which creates and fills the target in a single
                ' statement.
                If glbPlataforma = 3 Then
                    glbSQL = "Create Table InstalacaoValeTranspDistinto as Select * from InstalacaoValeTranpDistinto "
                Else
                    glbSQL = "Select * into InstalacaoValeTranspDistinto from InstalacaoValeTranpDistinto "
                End If
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                ' The drop runs only after the copy statement, so the rows already sit in the new
                ' table when the old one disappears. Reversing these two steps would lose the
                ' data.
                glbSQL = "Drop Table InstalacaoValeTranpDistinto"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                ' On platform 1 the schema is reached through the DAO TableDefs collection.
                ' Refreshing it after the drop keeps the cached table list in step with the
                ' database for the checks that follow.
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            ElseIf AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", " ", " ", 0) Then
                If glbPlataforma = 3 Then
                    glbSQL = "Create Table InstalacaoValeTranspDistinto as Select * from InstalacaoValeTransporteDistinto "
                Else
                    glbSQL = "Select * into InstalacaoValeTranspDistinto from InstalacaoValeTransporteDistinto "
                End If
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                glbSQL = "Drop Table InstalacaoValeTransporteDistinto"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        ' This runs whether or not a copy happened above. It also removes an old-spelled table
        ' that exists alongside an already-correct InstalacaoValeTranspDistinto, so after this
        ' block neither old name remains.
        If AuditaBaseDados("GP", "InstalacaoValeTranpDistinto", " ", " ", 0) Then
            glbSQL = "Drop Table InstalacaoValeTranpDistinto"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' This is the same leftover cleanup for the other earlier spelling of the Distinto table.
        If AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", " ", " ", 0) Then
            glbSQL = "Drop Table InstalacaoValeTransporteDistinto"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        '----------------------------------------------
        'Tratamento de remoção de deficiências das tabelas de VT Específico   08/02/2006
        '----------------------------------------------
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspEspecifico", " ", " ", 0) Then
            ' This block follows the Distinto rename pattern for the Especifico table. It also
            ' rebuilds the primary key after the copy, because SELECT INTO and CREATE TABLE AS
            ' SELECT carry over columns and rows but not keys.
            If AuditaBaseDados("GP", "InstalacaoValeTranpEspecifico", " ", " ", 0) Then
                If glbPlataforma = 3 Then
                    glbSQL = "Create Table InstalacaoValeTranspEspecifico as Select * from InstalacaoValeTranpEspecifico "
                Else
                    glbSQL = "Select * into InstalacaoValeTranspEspecifico from InstalacaoValeTranpEspecifico "
                End If
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                glbSQL = "Drop Table InstalacaoValeTransporteEspecifico"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' The key is the four columns inTabela, cdTabela, nrDiasDe and NrDiaAte. Platform
                ' 1 gets a plain index named PrimaryKey. Platform 2 gets a named clustered
                ' constraint, added WITH NOCHECK so the rows already copied are not validated. Any
                ' other platform gets an unnamed PRIMARY KEY.
                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoValeTranspEspecifico(inTabela,cdTabela, nrDiasDe, NrDiaAte)"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE InstalacaoValeTranspEspecifico WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT IDXInstalacaoValeTranspEspecifico PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & " (inTabela,cdTabela, nrDiasDe, NrDiaAte) ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE InstalacaoValeTranspEspecifico ADD PRIMARY KEY (inTabela,cdTabela, nrDiasDe, NrDiaAte)"
                End If
                supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            ElseIf AuditaBaseDados("GP", "InstalacaoValeTransporteEspecifico", " ", " ", 0) Then
                ' This branch copies from the other earlier spelling. It then builds the same
                ' four-column key as the branch above, since the copy again lacks one.
                If glbPlataforma = 3 Then
                    glbSQL = "Create Table InstalacaoValeTranspEspecifico as Select * from InstalacaoValeTransporteEspecifico "
                Else
                    glbSQL = "Select * into InstalacaoValeTranspEspecifico from InstalacaoValeTransporteEspecifico "
                End If
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                glbSQL = "Drop Table InstalacaoValeTransporteEspecifico"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoValeTranspEspecifico(inTabela,cdTabela, nrDiasDe, NrDiaAte)"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE InstalacaoValeTranspEspecifico WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT IDXInstalacaoValeTranspEspecifico PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & " (inTabela,cdTabela, nrDiasDe, NrDiaAte) ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE InstalacaoValeTranspEspecifico ADD PRIMARY KEY (inTabela,cdTabela, nrDiasDe, NrDiaAte)"
                End If
                supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
        ' This removes any leftover Especifico table under an old spelling. The new table may
        ' already have existed, or may have just been filled from the other spelling.
        If AuditaBaseDados("GP", "InstalacaoValeTranpEspecifico", " ", " ", 0) Then
            glbSQL = "Drop Table InstalacaoValeTranpEspecifico"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If AuditaBaseDados("GP", "InstalacaoValeTransporteEspecifico", " ", " ", 0) Then
            glbSQL = "Drop Table InstalacaoValeTransporteEspecifico"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If


        '----------------------------------------------
        'Alteração para inclusão de quantidade cedida no filtro seleção de funcionário (26/09/2005)
        '----------------------------------------------

        If Not AuditaBaseDados("GP", "MovimentoTransporte", "QtCedido", " ", 0) Then

            ' The column is added only when AuditaBaseDados does not report it. After that, every
            ' existing MovimentoTransporte row holds null in QtCedido until the UPDATE below runs.
            glbSQL = "ALTER TABLE MovimentoTransporte ADD COLUMN QtCedido SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If


            ' Rows present before the column existed get 0 instead of null. Code that compares or
            ' adds QtCedido then sees a number for every row. The WHERE clause leaves any value
            ' already set untouched.
            glbSQL = "UPDATE MovimentoTransporte set QtCedido = 0"
            glbSQL = glbSQL & " where QtCedido is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        '----------------------------------------------
        'Alteração para inclusão das cestas especificas e distinto no VT (16/11/2005)
        '----------------------------------------------
        If Not AuditaBaseDados("GP", "MovimentoTransporte", "inTarifaMensal", " ", 0) Then
            ' This follows the same add-then-backfill pattern as QtCedido. The new inTarifaMensal
            ' column starts at 0 for all pre-existing movement rows.
            glbSQL = "ALTER TABLE MovimentoTransporte ADD COLUMN inTarifaMensal SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE MovimentoTransporte set inTarifaMensal = 0"
            glbSQL = glbSQL & " where inTarifaMensal is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If


        '-------------------------------------------
        'Tabela InstalacaoValeTranspDistinto - 26/09/2005
        '-------------------------------------------
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", " ", " ", 0) Then
            ' The table is created with only the sixteen Férias, Feriado, Afastamento and Faltas
            ' columns. The columns are SMALLINT on platform 2 and INTEGER elsewhere. The Dt
            ' columns and InDistinto are not part of this statement, so the column checks that
            ' follow add them on a freshly created table too.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE InstalacaoValeTranspDistinto ("
                glbSQL = glbSQL & " inFeriasDistinto SMALLINT, inFeriasDistintoMesAnt SMALLINT, inFeriasDistintoMesSeg SMALLINT, NrDiaInicioFerias SMALLINT, inFeriadoDistinto SMALLINT, inFeriadoDistintoMesAnt SMALLINT, inFeriadoDistintoMesSeg SMALLINT, NrDiaInicioFeriado SMALLINT, inAfastamentoDistinto SMALLINT, inAfastamentoDistintoMesAnt SMALLINT, inAfastamentoDistintoMesSeg SMALLINT, NrDiaInicioAfastamento SMALLINT, inFaltasDistinto SMALLINT, inFaltasDistintoMesAnt SMALLINT, inFaltasDistintoMesSeg SMALLINT, NrDiaInicioFaltas SMALLINT) "
            Else
                glbSQL = "CREATE TABLE InstalacaoValeTranspDistinto ("
                glbSQL = glbSQL & " inFeriasDistinto INTEGER, inFeriasDistintoMesAnt INTEGER, inFeriasDistintoMesSeg INTEGER, NrDiaInicioFerias INTEGER, inFeriadoDistinto INTEGER, inFeriadoDistintoMesAnt INTEGER, inFeriadoDistintoMesSeg INTEGER, NrDiaInicioFeriado INTEGER, inAfastamentoDistinto INTEGER, inAfastamentoDistintoMesAnt INTEGER, inAfastamentoDistintoMesSeg INTEGER, NrDiaInicioAfastamento INTEGER, inFaltasDistinto INTEGER, inFaltasDistintoMesAnt INTEGER, inFaltasDistintoMesSeg INTEGER, NrDiaInicioFaltas INTEGER)"
            End If

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        ' Each block from here to the end of the Distinto columns works the same way. It checks
        ' one column, adds it as SMALLINT if it is absent, refreshes TableDefs on platform 1, then
        ' sets it to 0 where it is null. Because the table may have come from an older copy with
        ' fewer columns, each column is checked on its own instead of the table being assumed
        ' complete.
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriasDtDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriasDtDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The backfill gives rows copied from an old table a defined 0 in place of null.
            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriasDtDistinto = 0"
            glbSQL = glbSQL & " where inFeriasDtDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        ' On a table just created above this column already exists, so the block is skipped. It
        ' only acts on tables carried over by the rename.
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriasDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriasDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriasDistinto = 0"
            glbSQL = glbSQL & " where inFeriasDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriasDistintoMesAnt", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriasDistintoMesAnt SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriasDistintoMesAnt = 0"
            glbSQL = glbSQL & " where inFeriasDistintoMesAnt is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriasDistintoMesSeg", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriasDistintoMesSeg SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriasDistintoMesSeg = 0"
            glbSQL = glbSQL & " where inFeriasDistintoMesSeg is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        ' This follows the same pattern for the Férias start-day column. The default 0 is stored
        ' for existing rows.
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "NrDiaInicioFerias", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN NrDiaInicioFerias SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set NrDiaInicioFerias = 0"
            glbSQL = glbSQL & " where NrDiaInicioFerias is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If


        ' The Feriado group starts here. It has the same sequence as the Férias group: a Dt flag,
        ' the Distinto flag, the MesAnt and MesSeg flags, then the start day.
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriadoDtDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriadoDtDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriadoDtDistinto = 0"
            glbSQL = glbSQL & " where inFeriadoDtDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriadoDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriadoDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriadoDistinto = 0"
            glbSQL = glbSQL & " where inFeriadoDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If


        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriadoDistintoMesAnt", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriadoDistintoMesAnt SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriadoDistintoMesAnt = 0"
            glbSQL = glbSQL & " where inFeriadoDistintoMesAnt is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFeriadoDistintoMesSeg", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFeriadoDistintoMesSeg SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFeriadoDistintoMesSeg = 0"
            glbSQL = glbSQL & " where inFeriadoDistintoMesSeg is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "NrDiaInicioFeriado", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN NrDiaInicioFeriado SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set NrDiaInicioFeriado = 0"
            glbSQL = glbSQL & " where NrDiaInicioFeriado is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        ' The Afastamento group follows, with the same five columns and the same zero backfill.
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inAfastamentoDtDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inAfastamentoDtDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inAfastamentoDtDistinto = 0"
            glbSQL = glbSQL & " where inAfastamentoDtDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inAfastamentoDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inAfastamentoDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inAfastamentoDistinto = 0"
            glbSQL = glbSQL & " where inAfastamentoDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inAfastamentoDistintoMesAnt", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inAfastamentoDistintoMesAnt SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inAfastamentoDistintoMesAnt = 0"
            glbSQL = glbSQL & " where inAfastamentoDistintoMesAnt is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inAfastamentoDistintoMesSeg", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inAfastamentoDistintoMesSeg SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inAfastamentoDistintoMesSeg = 0"
            glbSQL = glbSQL & " where inAfastamentoDistintoMesSeg is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "NrDiaInicioAfastamento", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN NrDiaInicioAfastamento SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set NrDiaInicioAfastamento = 0"
            glbSQL = glbSQL & " where NrDiaInicioAfastamento is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If


        ' The Faltas group comes last among the per-reason columns, in the same five-column
        ' layout.
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFaltasDtDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFaltasDtDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFaltasDtDistinto = 0"
            glbSQL = glbSQL & " where inFaltasDtDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFaltasDistinto", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFaltasDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFaltasDistinto = 0"
            glbSQL = glbSQL & " where inFaltasDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFaltasDistintoMesAnt", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFaltasDistintoMesAnt SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFaltasDistintoMesAnt = 0"
            glbSQL = glbSQL & " where inFaltasDistintoMesAnt is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "inFaltasDistintoMesSeg", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN inFaltasDistintoMesSeg SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set inFaltasDistintoMesSeg = 0"
            glbSQL = glbSQL & " where inFaltasDistintoMesSeg is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "NrDiaInicioFaltas", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN NrDiaInicioFaltas SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set NrDiaInicioFaltas = 0"
            glbSQL = glbSQL & " where NrDiaInicioFaltas is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        '-------------------------------------------
        'Tabela InstalacaoValeTranspDistinto Campo InDistinto - 28/02/2006
        '-------------------------------------------
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspDistinto", "InDistinto", " ", 0) Then
            ' InDistinto is never part of the CREATE TABLE above, so on a new installation this
            ' block always adds it. Afterward it is 0 for any rows already present.
            glbSQL = "ALTER TABLE InstalacaoValeTranspDistinto ADD COLUMN InDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoValeTranspDistinto set InDistinto = 0"
            glbSQL = glbSQL & " where InDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        End If


        '-------------------------------------------
        'Tabela ParametroValeTransporte Campo InOpcaoDistinto - 28/02/2006
        '-------------------------------------------
        If Not AuditaBaseDados("GP", "ParametroValeTransporte", "InOpcaoDistinto", " ", 0) Then
            ' The new option column in ParametroValeTransporte gets the same add-then-zero
            ' treatment, so existing parameter rows read as 0.
            glbSQL = "ALTER TABLE ParametroValeTransporte ADD COLUMN InOpcaoDistinto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ParametroValeTransporte set InOpcaoDistinto = 0"
            glbSQL = glbSQL & " where InOpcaoDistinto is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        End If

        ' This check uses "GPG" and runs its statements against glbDatabase rather than the
        ' company database. ProgramaEspecificoVT therefore lives alongside ProgramaEspecifico in
        ' the general database.
        If Not AuditaBaseDados("GPG", "ProgramaEspecificoVT", " ", " ", 0) Then

            ' As in the rename steps, platform 3 uses CREATE TABLE AS SELECT and the others use
            ' SELECT INTO. The copy gives ProgramaEspecificoVT the same columns as
            ' ProgramaEspecifico.
            If glbPlataforma = 3 Then
                glbSQL = "Create Table ProgramaEspecificoVT as Select ProgramaEspecifico.*"
            Else
                glbSQL = "Select ProgramaEspecifico.* into ProgramaEspecificoVT from ProgramaEspecifico"
            End If

            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            ' The copied table has no key, so cdExecutavel is made its primary key. Platform 1
            ' gets an index named PrimaryKey, platform 2 a clustered constraint, and other
            ' platforms an unnamed primary key.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON ProgramaEspecificoVT(cdExecutavel)"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ProgramaEspecificoVT WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT IDXProgramaEspecificoVT PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & " (cdExecutavel) ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE ProgramaEspecificoVT ADD PRIMARY KEY (cdExecutavel)"
            End If
            supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' The copy brought over every ProgramaEspecifico row. Deleting them all keeps only the
            ' structure and key, so the VT table starts out empty.
            glbSQL = "DELETE FROM ProgramaEspecificoVT  "

            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

        End If

        '-------------------------------------------
        'Tabela IntalacaoValeTranspEspecifico - 18/09/2006
        '-------------------------------------------
        If Not AuditaBaseDados("GP", "InstalacaoValeTranspEspecifico", " ", " ", 0) Then

            ' This creates the Especifico table for installations that never had it under any
            ' name. It has five columns, SMALLINT on platform 2 and INTEGER elsewhere, followed by
            ' the same four-column key the rename branches build.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE InstalacaoValeTranspEspecifico ("
                glbSQL = glbSQL & " inTabela SMALLINT, cdTabela SMALLINT, nrDiasDe SMALLINT, NrDiaAte SMALLINT, nrValescedido SMALLINT) "
            Else
                glbSQL = "CREATE TABLE InstalacaoValeTranspEspecifico ("
                glbSQL = glbSQL & " inTabela INTEGER, cdTabela INTEGER, nrDiasDe INTEGER, NrDiaAte INTEGER, nrValescedido INTEGER)"
            End If

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoValeTranspEspecifico(inTabela,cdTabela, nrDiasDe, NrDiaAte)"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoValeTranspEspecifico WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT IDXInstalacaoValeTranspEspecifico PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & " (inTabela,cdTabela, nrDiasDe, NrDiaAte) ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE InstalacaoValeTranspEspecifico ADD PRIMARY KEY (inTabela,cdTabela, nrDiasDe, NrDiaAte)"
            End If
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
        ' The rest of the routine seeds report 225 in ParametrosRelatorio. Its layout is copied
        ' from report 179, with its own name, file name and fonts.
        Dim wCodRel As Short
        Dim wNomeRel As String = ""
        Dim wArquivoSaida As String = ""
        wCodRel = 225
        wNomeRel = "Vale Transporte Padrão"
        ' This text is stored as-is in dsNomeArquivo of the new report row.
        wArquivoSaida = "VTPro@@@.rel"

        ' If report 225 already exists the routine ends here, so the report row is never inserted
        ' twice. A failed query also ends the routine, and the report step is left undone.
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & wCodRel
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then Exit Sub
        ' EOF is False exactly when the query returned a row. The snapshot is closed on both paths
        ' before going on, because the next query reuses glbSnapShot.
        If glbSnapShot.EOF = False Then
            glbSnapShot.Close()
            Exit Sub
        Else
            glbSnapShot.Close()

            ' Report 179 serves as the template. If it is absent, nothing is inserted and only the
            ' close below runs.
            glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 179"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF = False Then
                'Inclui o código do relatório
                glbSQL = "INSERT INTO ParametrosRelatorio ( "
                ' The column list and the VALUES list further down must stay in the same order and
                ' count, 33 entries each. Adding a column means adding it at the matching position
                ' in both.
                glbSQL = glbSQL & "cdRelatorio,"
                'Nome do Relatório
                glbSQL = glbSQL & "nmRelatorio,"
                'Título
                glbSQL = glbSQL & "dsTituloPrincipal,"
                'Cabeçalhos
                glbSQL = glbSQL & "dsCabecalho1, "
                glbSQL = glbSQL & "dsCabecalho2, "
                'Fontes
                glbSQL = glbSQL & "nmFonteTitulo,"
                glbSQL = glbSQL & "nmFonteCabecalho1,"
                glbSQL = glbSQL & "nmFonteCabecalho2,"
                'Tamanhos das fontes
                glbSQL = glbSQL & "tmFonteTitulo,"
                glbSQL = glbSQL & "tmFonteCabecalho1,"
                glbSQL = glbSQL & "tmFonteCabecalho2,"
                'Alinhamentos
                glbSQL = glbSQL & "inAlinhamentoTitulo,"
                glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                'Linhas após os Talhos
                glbSQL = glbSQL & "nrLinhasAposTitulo,"
                glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                'Fonte dos dados
                glbSQL = glbSQL & "nmFonteDados, "
                ' Tamanho da Fonte dos dados
                glbSQL = glbSQL & "tmFonteDados, "
                'Tamanho de Pitch
                glbSQL = glbSQL & "tmLinha,"
                'Número de linhas por página
                glbSQL = glbSQL & "nrLinhasPagina,"
                'Imprime grade
                glbSQL = glbSQL & "inImpressaoGrade,"
                'Numero de Colunas
                glbSQL = glbSQL & "nrColunas, "
                'Usa TrueGrid
                glbSQL = glbSQL & "inUsaTrueGrid, "
                'Saida Padrao
                glbSQL = glbSQL & "inSaidaPadrao,"
                'Nome do Arquivo
                glbSQL = glbSQL & "dsNomeArquivo,"
                'Arquivo Criptografado
                glbSQL = glbSQL & "inSaidaCriptografada,"
                'Imprime Rodape
                glbSQL = glbSQL & "inImprimeRodape,"
                'Texto do Rodapé
                glbSQL = glbSQL & "dsTextoFinal,"
                'Figura
                glbSQL = glbSQL & "dsCaminhoFigura,"
                'Coordenada X da imagem
                glbSQL = glbSQL & "vlCoordenadaXFigura,"
                'Coordenada Y da imagem
                glbSQL = glbSQL & "vlCoordenadaYFigura,"
                'Comprimento da Figura
                glbSQL = glbSQL & "vlComprimentoFigura,"
                'Altura da Figura
                glbSQL = glbSQL & "vlAlturaFigura "


                ' The values are read from glbSnapShot while the string is built. The whole
                ' statement is finished before supCreateRecordset runs it, because that call comes
                ' after every field of the template row has been read.
                glbSQL = glbSQL & ") VALUES ("
                ' The new row gets code 225. The name is cut to its first 40 characters with Mid,
                ' then has its quotes doubled by supDuplicaAspas and is wrapped in double quotes.
                ' The same quoting applies to every text value that follows.
                glbSQL = glbSQL & wCodRel
                'Nome do Relatorio
                glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(wNomeRel, 1, 40)) & """"
                'Titulo
                glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot.Fields("dsTituloPrincipal").Value) = True, " ", glbSnapShot.Fields("dsTituloPrincipal").Value)) & """"
                'cabec1
                glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot.Fields("dsCabecalho1").Value) = True, " ", glbSnapShot.Fields("dsCabecalho1").Value)) & """"
                'cabec2
                glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot.Fields("dsCabecalho2").Value) = True, " ", glbSnapShot.Fields("dsCabecalho2").Value)) & """"
                'Fontes
                glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                ' The fonts are not copied from report 179. The title and both headers are set to
                ' a fixed font name, at size 8 just below.
                glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                'Tamanho das fontes
                glbSQL = glbSQL & ",8"
                glbSQL = glbSQL & ",8"
                glbSQL = glbSQL & ",8"
                'Alinhamentos
                glbSQL = glbSQL & "," & glbSnapShot.Fields("inAlinhamentoTitulo").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("inAlinhamentoCabecalho1").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("inAlinhamentoCabecalho2").Value
                'Linhas após os Talhos
                glbSQL = glbSQL & "," & glbSnapShot.Fields("nrLinhasAposTitulo").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("nrLinhasAposCabecalho1").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("nrLinhasAposCabecalho2").Value
                'Fonte dos dados
                glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                'Tamanho da Fonte dos dados
                glbSQL = glbSQL & ",8"
                'Pitch
                glbSQL = glbSQL & "," & glbSnapShot.Fields("tmLinha").Value
                'Número de linhas por página
                glbSQL = glbSQL & "," & "0"
                'Imprime grade
                glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot.Fields("inImpressaoGrade").Value) = True, " ", glbSnapShot.Fields("inImpressaoGrade").Value)) & """"
                'Numero de Colunas
                glbSQL = glbSQL & "," & glbSnapShot.Fields("nrColunas").Value
                'Usa TrueGrid
                glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot.Fields("inUsaTrueGrid").Value) = True, " ", glbSnapShot.Fields("inUsaTrueGrid").Value)) & """"
                'Arquivo saida padrao
                glbSQL = glbSQL & "," & glbSnapShot.Fields("inSaidaPadrao").Value
                'Nome do Arquivo
                glbSQL = glbSQL & ",""" & supDuplicaAspas(wArquivoSaida) & """"
                'Arquivo Criptografado
                glbSQL = glbSQL & "," & glbSnapShot.Fields("insaidacriptografada").Value
                'Imprime Rodape
                glbSQL = glbSQL & "," & glbSnapShot.Fields("inImprimeRodape").Value
                'Texto do Rodapé
                glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot.Fields("dsTextoFinal").Value) = True, " ", glbSnapShot.Fields("dsTextoFinal").Value)) & """"


                'Caminho do Arquivo da Figura
                glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot.Fields("dsCaminhoFigura").Value) = True, " ", glbSnapShot.Fields("dsCaminhoFigura").Value)) & """"
                'Coordenada X da imagem
                glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot.Fields("vlCoordenadaXFigura").Value), 0, glbSnapShot.Fields("vlCoordenadaXFigura").Value)
                'Coordenada Y da imagem
                glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot.Fields("vlCoordenadaYFigura").Value), 0, glbSnapShot.Fields("vlCoordenadaYFigura").Value)
                'Comprimento da Imagem
                glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot.Fields("vlComprimentoFigura").Value), 0, glbSnapShot.Fields("vlComprimentoFigura").Value)
                'Altura da Imagem
                glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot.Fields("vlAlturaFigura").Value), 0, glbSnapShot.Fields("vlAlturaFigura").Value)

                ' This closes the VALUES list. With wCodRel 225 the statement begins "INSERT INTO
                ' ParametrosRelatorio (cdRelatorio,...) VALUES (225,"Vale Transporte Padrão",".
                glbSQL = glbSQL & ")"

                ' If the insert fails, the template snapshot is closed and the routine ends, so
                ' the close further down is skipped.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    glbSnapShot.Close()
                    Exit Sub
                End If

            End If

            ' The template snapshot is closed whether or not report 179 was found.
            glbSnapShot.Close()

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Returns the DsEmpresaTransp of transport company pEmp for the lotação that applies at level
    ''' PNivel. It returns an empty string when the query fails or finds no row. When PNivel is 0
    ''' the lookup uses a single-space lotação code instead of Plot.
    ''' </summary>
    Private Function LeEmpresaTransp(ByVal PNivel, ByVal Plot, ByVal pEmp, ByVal PMascara) As String
        ' The result is set before any early Exit Function, so a failed query returns "" rather
        ' than Nothing.
        LeEmpresaTransp = ""
        Dim rsLoc As DAORecordset
        Dim wLot As String = ""
        Dim wNivelMascara As Short

        ' For a nonzero level, Plot is first formatted with PMascara and then stripped again. The
        ' stripped form yields the code and, through wNivelMascara, the level that code sits at.
        If PNivel <> 0 Then
            'Edita a mascara para pegar o nivel
            wLot = supEditaMascara(CStr(Plot), PMascara)
            'Tira a mascara para pegar o nivel do mesmo
            wLot = supTiraMascara(wLot, wNivelMascara)
            ' If the code sits deeper than the requested level, it is replaced by its ancestor at
            ' that level. For example, a level-3 code with PNivel 2 goes up one step. A code at or
            ' above PNivel is used unchanged.
            If wNivelMascara > PNivel Then
                wLot = ProcuraLotacaoPai(PNivel, Plot, PMascara)
            End If
        Else
            ' Level 0 stands for the company-wide entry. Such entries are stored with a one-space
            ' CdLotacao, so the query must use Space(1) to match them.
            wLot = Space(1)
        End If

        'Select da Empresa de Transporte
        glbSQL = "Select DsEmpresaTransp from EmpresaTransporte where CdLotacao = '" & wLot & "'" & " And CdEmpresaTransp = " & pEmp
        ' A local recordset is passed, so this lookup leaves the shared glbSnapShot untouched. A
        ' caller may be iterating glbSnapShot while it calls this function.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsLoc) Then Exit Function
        If rsLoc.EOF = False Then
            ' Only the first matching row is read. If several rows matched, the one returned would
            ' depend on the database's row order.
            LeEmpresaTransp = rsLoc("DsEmpresaTransp").Value
        End If
        rsLoc.Close()

    End Function
    ''' <summary>
    ''' Returns the DsLinhaTransp of line Plin of company pEmp at the lotação resolved for level
    ''' PNivel. It uses the same level rules as LeEmpresaTransp, and gives "" on failure or when no
    ''' row matches.
    ''' </summary>
    Private Function LeLinhaTransp(ByVal PNivel, ByVal Plot, ByVal pEmp, ByVal Plin, ByVal PMascara) As String
        Dim rsLoc As DAORecordset
        Dim wLot As String = ""
        LeLinhaTransp = ""

        Dim wNivelMascara As Short

        'Edita a mascara para pegar o nivel
        If PNivel <> 0 Then
            wLot = supEditaMascara(CStr(Plot), PMascara)
            'Tira a mascara para pegar o nivel do mesmo
            wLot = supTiraMascara(wLot, wNivelMascara)
            ' Unlike LeEmpresaTransp, the ancestor search here starts from the already edited and
            ' stripped code in wLot instead of from Plot.
            If wNivelMascara > PNivel Then
                wLot = ProcuraLotacaoPai(PNivel, wLot, PMascara)
            End If
        Else
            wLot = Space(1)
        End If

        'Select da Linha de Transporte
        glbSQL = "Select DsLinhaTransp from LinhaTransporte where cdEmpresaTransp = " & pEmp & " and cdLinhaTransp = " & Plin & " and cdLotacao = '" & wLot & "'"
        ' A local recordset is used here too, for the same reason: glbSnapShot stays free for the
        ' caller.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsLoc) Then Exit Function
        If rsLoc.EOF = False Then
            LeLinhaTransp = rsLoc("DsLinhaTransp").Value
        End If
        rsLoc.Close()

    End Function
    ''' <summary>
    ''' Walks up the lotação hierarchy from Plot until it reaches a code whose NrNivel is no longer
    ''' above PNivel, and returns that code. Each step shortens the code with supDesceNivelMascara
    ''' and looks it up in Lotacao. The loop moves up one level per pass.
    ''' </summary>
    Private Function ProcuraLotacaoPai(ByVal PNivel, ByVal Plot, ByVal PMascara) As String
        Dim rsLocLoc As DAORecordset
        ' The working code starts as Plot converted to text, so the mask routine receives a string
        ' whatever type the caller passed.
        Dim NovaLotacao As String = CStr(Plot)

        ' The exit test comes after the body, so at least one step up is always taken. Callers
        ' invoke this only when the current level is already above PNivel.
        Do
            NovaLotacao = supDesceNivelMascara(NovaLotacao, CStr(PMascara))
            '> Select da Lotacao
            glbSQL = "Select * from Lotacao where cdLotacao ='" & NovaLotacao & "'"
            ' If the query cannot run, the code reached so far is returned at once, without
            ' closing a recordset.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsLocLoc) Then Return NovaLotacao
            ' A shortened code that has no Lotacao row ends the search. The unmatched code is what
            ' gets returned.
            If rsLocLoc.EOF = True Then
                Exit Do
            Else
                ' The code is taken back from the found row, so the next pass shortens the stored
                ' form of the code.
                NovaLotacao = rsLocLoc("CdLotacao").Value
            End If
        Loop While (rsLocLoc.Fields("NrNivel").Value > PNivel)

        rsLocLoc.Close()
        ProcuraLotacaoPai = NovaLotacao

    End Function
    ''' <summary>
    ''' Scans HabilitacaoCalculo for the competence date pDtRef and returns nonzero when a type-9
    ''' full calculation is in progress (H), closed (C or E) or interrupted (I). The matching
    ''' message is left in glbParametro, and shown to the user when PMsg is nonzero. The result is 0
    ''' when nothing matched or when the query could not run.
    ''' </summary>
    Public Function VerificaCalculoFechadoVT(PMsg As Short, pDtRef As Object, pCalculo As Object) As Short
        VerificaCalculoFechadoVT = 0
        ' glbParametro is cleared first, because it serves both as the message and as the flag
        ' tested at the end. A value left over from an earlier call would otherwise count as a
        ' match.
        glbParametro = ""

        'Select Confirmação do tipo de cálculo.
        glbSQL = "Select * from HabilitacaoCalculo "
        ' The date is formatted month-first and wrapped in # delimiters, the date-literal form
        ' this SQL text relies on.
        glbSQL = glbSQL & " where HabilitacaoCalculo.dtCompetencia = #" & VB6Methods.Format6(pDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' Within a calculation type the rows run from the highest sqHabilitacao down. Each
        ' matching row overwrites glbParametro, so the message that survives comes from the last
        ' match in that order, the one with the lowest sequence.
        glbSQL = glbSQL & " order by dtCompetencia,tpCalculo,sqHabilitacao desc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
        If glbSnapShot.EOF = False Then
            Do While Not glbSnapShot.EOF

                ' Only calculation type 9 is examined. Rows with other types are passed over but
                ' still advance the loop.
                If glbSnapShot("TpCalculo").Value = 9 Then
                    ' Either value of pCalculo leads to the same tests and messages. In both cases
                    ' only rows with inOpcaoFiltragem "T" can set a message.
                    If pCalculo Then 'dbCalcTotalFechado
                        If glbSnapShot("inOpcaoFiltragem").Value = "T" Then
                            ' The three situation letters map to three messages. Any other letter
                            ' leaves glbParametro as set by earlier rows.
                            If glbSnapShot("inSituacao").Value = "H" Then
                                'Verifica cálculo da funcionário em andamento.
                                glbParametro = "Cálculo Total em Andamento!"
                            ElseIf glbSnapShot("inSituacao").Value = "C" Or glbSnapShot("inSituacao").Value = "E" Then
                                'Verifica se cálculo está fechado.
                                glbParametro = "Cálculo Total Fechado!"
                            ElseIf glbSnapShot("inSituacao").Value = "I" Then
                                'Verifica se cálculo esta interrompido.
                                glbParametro = "Cálculo Total Interrompido!"
                            End If

                        End If
                    Else 'dbCalcIndividual
                        If glbSnapShot("inOpcaoFiltragem").Value = "T" Then
                            If glbSnapShot("inSituacao").Value = "H" Then
                                'Verifica cálculo da funcionário em andamento.
                                glbParametro = "Cálculo Total em Andamento!"
                            ElseIf glbSnapShot("inSituacao").Value = "C" Or glbSnapShot("inSituacao").Value = "E" Then
                                'Verifica se cálculo está fechado.
                                glbParametro = "Cálculo Total Fechado!"
                            ElseIf glbSnapShot("inSituacao").Value = "I" Then
                                'Verifica se cálculo esta interrompido.
                                glbParametro = "Cálculo Total Interrompido!"
                            End If
                        End If
                    End If
                End If
                ' MoveNext must run for every row, including the ones skipped, or the While test
                ' on EOF would never end the loop.
                glbSnapShot.MoveNext()
            Loop
        End If
        ' This closes the shared snapshot before the message box, so the recordset is not held
        ' open while the user reads it.
        glbSnapShot.Close()
        ' PMsg decides only whether the message is shown. The return value and glbParametro are
        ' the same either way.
        If PMsg Then 'MsgBox
            If glbParametro <> vbNullString Then
                supSMsgBox(glbParametro, vbExclamation)
            End If
        End If
        ' A nonempty message means a matching calculation was found. True converted to Short is
        ' -1, so callers get -1 in that case and 0 otherwise.
        If glbParametro <> vbNullString Then
            VerificaCalculoFechadoVT = True 'Existem cálculos abertos.
        End If
    End Function

End Module
