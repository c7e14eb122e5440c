' Upgrades a company database's schema and seed data to the release that AtualizaVersao5090200
' records, and that routine calls every other routine here in a fixed order. Each routine gates
' its work on what AuditaBaseDados returns for the table and column it is about to change.
' Statements are built in the shared glbSQL string and run through supCreateRecordset against
' glbDataBaseEmpresa or glbDatabaseEmpresaODBC. glbPlataforma picks the SQL spelling and decides
' whether TableDefs is refreshed. A failure writes the statement and the Err details to locFile
' and sets glbRelatorioCancelado; some routines then roll back and leave, while others go on to
' their next statement.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

''' <summary>
''' Declares no fields of its own. glbSQL, glbPlataforma, the database objects, locFile, snpWork and
''' glbRelatorioCancelado all come from outside this module, so each routine overwrites glbSQL
''' before use and leaves it holding its last statement.
''' </summary>
Module DatabaseSchemaUpgrade

    ''' <summary>
    ''' Rebuilds Organograma.dsMascara as varchar(50) without losing its contents. The values are
    ''' parked in a temporary Work column, dsMascara is dropped and re-added, and the values are
    ''' copied back. The sequence runs only when AuditaBaseDados returns False for dsMascara with
    ''' the extra arguments "A" and 50. There is no transaction around it, and every failure before
    ''' the last step is logged while the next statement still runs.
    ''' </summary>
    Public Sub AlteradsMascaraOrganograma()

        If Not AuditaBaseDados("GP", "Organograma", "dsMascara", "A", 50) Then
            ' Work has to exist and be filled before dsMascara is dropped below, because the copy
            ' in Work is the only place the values live between the drop and the re-add.
            glbSQL = "ALTER TABLE Organograma ADD COLUMN Work varchar(50)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                ' Every failure path in this module writes the same two log lines, the statement
                ' text and then Err.Number with ErrorToString, before setting
                ' glbRelatorioCancelado.
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' On platform 1 the TableDefs collection is refreshed after each schema change, so
                ' the database object's table definitions include the new column before the next
                ' statement refers to it.
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' This second refresh runs whether or not the ALTER above succeeded, so platform 1
            ' reaches the copy step with up-to-date definitions either way.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ''Copiando os dados do dsMascara para Work

            glbSQL = "UPDATE Organograma set Work = dsMascara"
            ' There is no WHERE clause, so every Organograma row is copied, and a row whose
            ' dsMascara is null carries null into Work.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ''Excluindo a coluna dsMascara
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Organograma", "dsMascara", 2) Then
                FilePrintLine6(locFile, "Erro exclusão índice campo dsMascara tabela Organograma")
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' After this drop, the old values exist only in Work until the second UPDATE copies
            ' them back.
            glbSQL = "ALTER TABLE Organograma Drop COLUMN dsMascara"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ''Recriando a coluna dsMascara
            glbSQL = "ALTER TABLE Organograma ADD COLUMN dsMascara varchar(50)"
            ' The column is re-added under its old name with a varchar(50) definition. It starts
            ' empty on every row and is filled by the copy below.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' This refresh has the same role as the one after the first ALTER: the UPDATE that
            ' follows must see the re-added dsMascara on platform 1.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ''Copiando os dados novamente
            glbSQL = "UPDATE Organograma set dsMascara = Work"
            ' Example: a row whose dsMascara held a value before the rebuild has that value again
            ' after this statement. Work was declared varchar(50), the same width as the new
            ' column, so a value held in Work also fits back into dsMascara.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ''Excluindo a coluna Work
            glbSQL = "ALTER TABLE Organograma DROP COLUMN Work"
            ' Dropping Work last leaves Organograma with its original set of column names. If this
            ' drop fails, the flag is set and the temporary column remains in the table.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reworks ICEvento in two independently guarded parts. The first empties ICEvento and
    ''' ICEventoVerba, adds cdEventoRetencao and cdVinculoEmpregaticio, and builds a primary key
    ''' over (cdEvento, cdVinculoEmpregaticio). The second adds cdCategoriaEconomica. Each part has
    ''' its own AuditaBaseDados check and its own supBeginTrans/supCommitTrans pair, so the second
    ''' part can run on a database where the first was already applied.
    ''' </summary>
    Private Sub AlterarTabelaICEvento()

        If Not AuditaBaseDados("GP", "ICEvento", "cdEventoRetencao", " ", 0) Then

            ' The empty column name hands the whole table to supTrataDependenciaTabela. This call
            ' comes before supBeginTrans, so the transaction below begins only after the table's
            ' dependencies have been handled successfully.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICEvento", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If



            ' From here to supCommitTrans, every failure calls supRollback and leaves at once.
            ' Commit is reached only when the deletes, both column additions and the key all
            ' succeed.
            supBeginTrans()
            ' Both tables are emptied before the key is created, so the new key is built over no
            ' rows and no leftover row can block it.
            glbSQL = "Delete from ICEvento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "Delete from ICEventoVerba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' Platform 2 gets a nullable SMALLINT through ADD without the COLUMN keyword. Every
            ' other platform gets INTEGER through ADD COLUMN.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICEvento ADD cdEventoRetencao SMALLINT NULL"
            Else
                glbSQL = "ALTER TABLE ICEvento ADD COLUMN cdEventoRetencao INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' On platform 2 the column is NOT NULL DEFAULT 0, which lets it take part in the
            ' primary key built next. Elsewhere it is a plain INTEGER, which the just-emptied
            ' table accepts.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICEvento ADD cdVinculoEmpregaticio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICEvento ADD COLUMN cdVinculoEmpregaticio INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' The same composite key is written in three forms. Platform 2 adds a named clustered
            ' constraint WITH NOCHECK, platform 3 uses an unnamed ADD PRIMARY KEY, and any other
            ' value creates an index named PrimaryKey with the WITH PRIMARY option.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICEvento WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICEvento PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdEvento, cdVinculoEmpregaticio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICEvento ADD PRIMARY KEY (cdEvento, cdVinculoEmpregaticio)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON ICEvento"
                glbSQL = glbSQL & "(cdEvento, cdVinculoEmpregaticio) WITH PRIMARY"

            End If

            ' Every key-building statement in this module passes 512 as the second argument to
            ' supCreateRecordset, where the column and data statements pass 0 or dbFailOnError.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            supCommitTrans()
        End If

        ' This part is guarded on cdCategoriaEconomica alone. The new VARCHAR(50) column has the
        ' same width as the cdCategoriaEconomica key column that CriaTabelaICCategoriaEconomica
        ' creates, and the upgrade routine calls that creator first.
        If Not AuditaBaseDados("GP", "ICEvento", "cdCategoriaEconomica", " ", 0) Then
            supBeginTrans()
            ''Incluindo os novos campos na EVENTO
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICEvento ADD cdCategoriaEconomica VARCHAR(50) NULL"
            Else
                glbSQL = "ALTER TABLE ICEvento ADD COLUMN cdCategoriaEconomica VARCHAR(50)"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            supCommitTrans()
        End If

    End Sub
    ''' <summary>
    ''' Runs with the opposite polarity to the other routines: the body executes when
    ''' AuditaBaseDados returns True for inRetencao. It drops that column and then deletes every row
    ''' of ICEventoVerba.
    ''' </summary>
    Private Sub AlterarTabelaICEventoVerba()

        ''Excluindo o campo inRetencao
        If AuditaBaseDados("GP", "ICEventoVerba", "inRetencao", " ", 0) Then
            ' A failed drop is logged and flagged, but the DELETE below still runs.
            glbSQL = "ALTER TABLE ICEventoVerba Drop COLUMN inRetencao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' ICEventoVerba is cleared whether or not the drop succeeded. A failure here calls
            ' supRollback and leaves.
            glbSQL = "DELETE FROM ICEventoVerba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds a DATETIME column dtDesativacaoLocal to Local when AuditaBaseDados returns False for
    ''' it. Platform 1 uses the ADD COLUMN spelling and every other platform plain ADD. No rows are
    ''' updated afterwards, so existing rows keep null in the new column.
    ''' </summary>
    Public Sub AlterarTabelaLocal()

        If Not AuditaBaseDados("GP", "Local", "dtDesativacaoLocal", " ", 0) Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Local ADD COLUMN dtDesativacaoLocal DATETIME"
            Else
                glbSQL = "ALTER TABLE Local ADD dtDesativacaoLocal DATETIME"
            End If
            ' dbFailOnError is passed as the options argument here, as in AlterarTabelaOrganograma
            ' and AlteracaoTabela. Most other statements in this module pass 0.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds inVincularTodosLocais to Organograma and leaves exactly one row at -1 and every other
    ''' row at 0. The -1 row is the one whose cdOrganograma matches the value read from the first
    ''' row the Empresa query returns.
    ''' </summary>
    Public Sub AlterarTabelaOrganograma()

        If Not AuditaBaseDados("GP", "Organograma", "inVincularTodosLocais", " ", 0) Then

            ' Platform 1 uses ADD COLUMN with SMALLINT. Other platforms use ADD with an explicitly
            ' nullable SMALLINT.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Organograma ADD COLUMN inVincularTodosLocais SMALLINT"
            Else
                glbSQL = "ALTER TABLE Organograma ADD inVincularTodosLocais SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            'Atualizando inVincularTodosLocais para 0
            glbSQL = "UPDATE Organograma SET inVincularTodosLocais = 0"
            ' Setting every row to 0 first means only the single row updated below ends up
            ' different. Without this step, the remaining rows would keep the null that the new
            ' column starts with.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'Atualizando inVincularTodosLocais para -1
            glbSQL = "SELECT TOP 1 CdOrganograma FROM Empresa "
            ' snpWork is not declared in this module. This block opens it here as a snapshot of
            ' the single Empresa row and closes it below, whether or not a row came back.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' Example: if the first Empresa row has CdOrganograma 7, the statement becomes "UPDATE
            ' Organograma SET inVincularTodosLocais = -1 Where cdOrganograma = 7", and that one
            ' row changes from 0 to -1. An empty Empresa leaves every row at 0.
            If Not snpWork.EOF Then

                glbSQL = "UPDATE Organograma SET inVincularTodosLocais = -1"
                glbSQL = glbSQL & " Where "
                ' The value read from the recordset is appended straight into the SQL text as a
                ' number, without quotes.
                glbSQL = glbSQL & " cdOrganograma = " & snpWork("cdOrganograma").Value
                If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    Call FilePrintLine6(locFile, glbSQL)
                    Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If
            snpWork.Close()
        End If
    End Sub
    ''' <summary>
    ''' Adds nrAnoExercicio to ICTIPO and stamps every row with the same constant that the other
    ''' nrAnoExercicio fills use. It then empties six related IC tables and builds the primary key
    ''' over (cdTipoIntegracao, nrAnoExercicio), with everything after the dependency call inside
    ''' one transaction.
    ''' </summary>
    Private Sub AlterarTabelaICTipo()

        If Not AuditaBaseDados("GP", "ICTIPO", "nrAnoExercicio", " ", 0) Then

            ' Dependencies of the whole ICTIPO table are handled before supBeginTrans, so the key
            ' built at the end of the transaction follows a successful dependency step.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICTIPO", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            supBeginTrans()
            If glbPlataforma = 2 Then
                ' On platform 2 the column is NOT NULL DEFAULT 0 so it can join the key. On the
                ' others it is INTEGER and holds null until the UPDATE below fills it.
                glbSQL = "ALTER TABLE ICTIPO ADD nrAnoExercicio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICTIPO ADD COLUMN nrAnoExercicio INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Every existing row receives the same nrAnoExercicio, so the key (cdTipoIntegracao,
            ' nrAnoExercicio) is unique exactly when cdTipoIntegracao alone was. Example: rows
            ' with types 1 and 2 become (1, c) and (2, c) for the constant c.
            glbSQL = "Update ICTIPO set nrAnoExercicio = 2009 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If


            ' ICESTRUTURALANCAMENTOCODIGO, ICESTRUTURALOTACAO, ICESTRUTURALOTACAONIVEIS and
            ' ICLOTACAO are emptied here. AtualizaVersao5090200 calls their own routines after
            ' this one, so when this block has run, those routines add their columns and keys to
            ' empty tables.
            glbSQL = "DELETE FROM ICESTRUTURALANCAMENTOCODIGO"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    ' Each delete in this routine refreshes glbDatabase's TableDefs on platform 1,
                    ' while the column and key steps refresh glbDataBaseEmpresa.
                    glbDatabase.TableDefs.Refresh()
                End If
            End If


            glbSQL = "DELETE FROM ICESTRUTURALOTACAO"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "DELETE FROM ICESTRUTURALOTACAONIVEIS"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "DELETE FROM ICLOTACAO"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' ICEVENTO and ICEVENTOVERBA are emptied here as well as inside AlterarTabelaICEvento.
            ' When either guarded block runs, both tables end up with no rows.
            glbSQL = "DELETE FROM ICEVENTO"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "DELETE FROM ICEVENTOVERBA"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key is written in the same three dialect forms used for ICEvento, keyed by the
            ' same glbPlataforma values.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICTIPO WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICTipo PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao, nrAnoExercicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICTIPO ADD PRIMARY KEY (cdTipoIntegracao, nrAnoExercicio)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON ICTIPO"
                glbSQL = glbSQL & "(cdTipoIntegracao, nrAnoExercicio) WITH PRIMARY"

            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' supCommitTrans is reached only if every statement since supBeginTrans returned
            ' success, because each failure path above rolls back and exits.
            supCommitTrans()
        End If
    End Sub
    ''' <summary>
    ''' Adds nrAnoExercicio to ICESTRUTURALANCAMENTO, stamps all rows with the shared constant and
    ''' builds a three-column key inside one transaction. AlterarTabelaICTipo does not empty this
    ''' table, so its existing rows survive and simply gain the new column value.
    ''' </summary>
    Private Sub AlterarTabelaICEstruturaLancamento()

        If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTO", "nrAnoExercicio", " ", 0) Then

            ' As in the other IC routines, the whole-table dependency call runs before the
            ' transaction opens, and its failure exits before any column is added.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALANCAMENTO", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            supBeginTrans()
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTO ADD nrAnoExercicio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTO ADD COLUMN nrAnoExercicio INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' One value for all rows keeps (cdTipoIntegracao, cdNivelEstruturaLancamento,
            ' nrAnoExercicio) unique wherever the first two columns were unique. Example: rows
            ' (1,1) and (1,2) become (1,1,c) and (1,2,c).
            glbSQL = "Update ICESTRUTURALANCAMENTO set nrAnoExercicio = 2009"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' The third key column is the one just added and filled. The key has to come after the
            ' UPDATE, because on platforms other than 2 the column holds null until then.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTO WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturaLancamento PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, nrAnoExercicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTO ADD PRIMARY KEY (cdTipoIntegracao, cdNivelEstruturaLancamento, nrAnoExercicio)"
            Else

                glbSQL = "CREATE INDEX PrimaryKey ON ICESTRUTURALANCAMENTO"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, nrAnoExercicio) WITH PRIMARY"

            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            supCommitTrans()
        End If

    End Sub

    ''' <summary>
    ''' Adds nrAnoExercicio and a four-column key to ICESTRUTURALANCAMENTOREGISTRO, then replaces
    ''' the rows of two integration types with fixed content. Type 1 gets a grid of 21 levels by 10
    ''' record types (210 rows), and type 2 gets three level rows under record type 0. All 213
    ''' inserts go through GravaEstruturaLancamentoRegistro, which logs a failed row and carries on.
    ''' </summary>
    Private Sub AlterarTabelaICEstruturaLancamentoRegistro()

        If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTOREGISTRO", "nrAnoExercicio", " ", 0) Then

            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALANCAMENTOREGISTRO", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' Platform 2 adds the column NOT NULL DEFAULT 0. Other platforms add an INTEGER that
            ' stays null until the UPDATE below.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOREGISTRO ADD nrAnoExercicio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOREGISTRO ADD COLUMN nrAnoExercicio INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Stamping every row with the same constant lets the four-column key be built over the
            ' existing rows, provided the first three columns were already unique.
            glbSQL = "Update ICESTRUTURALANCAMENTOREGISTRO set nrAnoExercicio = 2009 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            'Inserindo a PK
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOREGISTRO WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturaLancamentoRegistro PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, nrAnoExercicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOREGISTRO ADD PRIMARY KEY (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, nrAnoExercicio)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON ICESTRUTURALANCAMENTOREGISTRO"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, nrAnoExercicio) WITH PRIMARY"
            End If

            ' From this point the table rejects a second row with the same (type, level, record
            ' type, constant) combination. That rule shapes the delete-then-insert order that
            ' follows.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ''Excluí os registros 1 para que os outros fiquem em ordem
            glbSQL = "Delete * from ICEstruturaLancamentoRegistro where cdTipoIntegracao = 1"
            ' Existing type-1 rows now carry the same nrAnoExercicio that the inserts below write.
            ' Without this delete, the grid would repeat keys already present, and the key just
            ' created would reject those rows.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Arguments are type, level, record type, dsSituacao and dsConteudo. Levels 1 to 3
            ' share one pattern: "OS" with "Não" for every record type except 7, which is left
            ' empty.
            GravaEstruturaLancamentoRegistro(1, 1, 1, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 2, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 3, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 4, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 5, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 6, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 1, 8, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 9, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 1, 10, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 1, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 2, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 3, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 4, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 5, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 6, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 2, 8, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 9, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 2, 10, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 1, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 2, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 3, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 4, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 5, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 6, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 3, 8, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 9, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 3, 10, "OS", "Não")
            ' Level 4 is the first to use "O". Throughout the type-1 grid, "O" is always paired
            ' with "Sim", every other non-empty code with "Não", and an empty code with empty
            ' content.
            GravaEstruturaLancamentoRegistro(1, 4, 1, "N", "Não")
            GravaEstruturaLancamentoRegistro(1, 4, 2, "N", "Não")
            GravaEstruturaLancamentoRegistro(1, 4, 3, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 4, 4, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 4, 5, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 4, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 4, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 4, 8, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 4, 9, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 4, 10, "OS", "Não")
            ' Level 5 uses "O" on record types 1 and 2 and "R" on 4, 5, 9 and 10. Types 3 and 6 to
            ' 8 are empty.
            GravaEstruturaLancamentoRegistro(1, 5, 1, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 5, 2, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 5, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 5, 4, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 5, 5, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 5, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 5, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 5, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 5, 9, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 5, 10, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 6, 1, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 6, 2, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 6, 3, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 6, 4, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 6, 5, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 6, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 6, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 6, 8, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 6, 9, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 6, 10, "R", "Não")
            ' Levels 7, 8 and 9 share a pattern that levels 13, 14 and 21 repeat: "NO" on record
            ' types 1, 2, 4 and 5, and every other type empty.
            GravaEstruturaLancamentoRegistro(1, 7, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 7, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 7, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 7, 4, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 7, 5, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 7, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 7, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 7, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 7, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 7, 10, "", "")
            GravaEstruturaLancamentoRegistro(1, 8, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 8, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 8, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 8, 4, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 8, 5, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 8, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 8, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 8, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 8, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 8, 10, "", "")
            GravaEstruturaLancamentoRegistro(1, 9, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 9, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 9, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 9, 4, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 9, 5, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 9, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 9, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 9, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 9, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 9, 10, "", "")
            ' Level 10 mixes "N" on record types 1 to 3 and 8, "O" with "Sim" on 4 and 5, and "OS"
            ' on 9 and 10.
            GravaEstruturaLancamentoRegistro(1, 10, 1, "N", "Não")
            GravaEstruturaLancamentoRegistro(1, 10, 2, "N", "Não")
            GravaEstruturaLancamentoRegistro(1, 10, 3, "N", "Não")
            GravaEstruturaLancamentoRegistro(1, 10, 4, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 10, 5, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 10, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 10, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 10, 8, "N", "Não")
            GravaEstruturaLancamentoRegistro(1, 10, 9, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 10, 10, "OS", "Não")
            ' Level 11 repeats the pattern of levels 1 to 3, with record type 7 again the only
            ' empty one.
            GravaEstruturaLancamentoRegistro(1, 11, 1, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 2, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 3, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 4, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 5, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 6, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 11, 8, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 9, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 11, 10, "OS", "Não")
            ' Level 12 matches levels 7 to 9 on types 1 and 2 but uses "R" instead of "NO" on
            ' types 4 and 5.
            GravaEstruturaLancamentoRegistro(1, 12, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 12, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 12, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 12, 4, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 12, 5, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 12, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 12, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 12, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 12, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 12, 10, "", "")
            GravaEstruturaLancamentoRegistro(1, 13, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 13, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 13, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 13, 4, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 13, 5, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 13, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 13, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 13, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 13, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 13, 10, "", "")
            GravaEstruturaLancamentoRegistro(1, 14, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 14, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 14, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 14, 4, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 14, 5, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 14, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 14, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 14, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 14, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 14, 10, "", "")
            ' Level 15 is the only one using "RZ", on record types 4, 5, 9 and 10, with "NO" on
            ' types 1 and 2.
            GravaEstruturaLancamentoRegistro(1, 15, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 15, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 15, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 15, 4, "RZ", "Não")
            GravaEstruturaLancamentoRegistro(1, 15, 5, "RZ", "Não")
            GravaEstruturaLancamentoRegistro(1, 15, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 15, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 15, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 15, 9, "RZ", "Não")
            GravaEstruturaLancamentoRegistro(1, 15, 10, "RZ", "Não")
            ' Level 16 combines "O" on types 1, 2 and 8, "OS" on 3, 9 and 10, and "R" on 4 and 5.
            GravaEstruturaLancamentoRegistro(1, 16, 1, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 16, 2, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 16, 3, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 16, 4, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 16, 5, "R", "Não")
            GravaEstruturaLancamentoRegistro(1, 16, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 16, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 16, 8, "O", "Sim")
            GravaEstruturaLancamentoRegistro(1, 16, 9, "OS", "Não")
            GravaEstruturaLancamentoRegistro(1, 16, 10, "OS", "Não")
            ' Levels 17 to 20 fill only record types 1 and 2, with "NO", and leave types 3 to 10
            ' empty.
            GravaEstruturaLancamentoRegistro(1, 17, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 17, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 17, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 17, 4, "", "")
            GravaEstruturaLancamentoRegistro(1, 17, 5, "", "")
            GravaEstruturaLancamentoRegistro(1, 17, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 17, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 17, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 17, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 17, 10, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 18, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 18, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 4, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 5, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 18, 10, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 19, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 19, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 4, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 5, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 19, 10, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 20, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 20, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 4, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 5, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 20, 10, "", "")
            ' Level 21, the last type-1 level, returns to the pattern of levels 7 to 9.
            GravaEstruturaLancamentoRegistro(1, 21, 1, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 21, 2, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 21, 3, "", "")
            GravaEstruturaLancamentoRegistro(1, 21, 4, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 21, 5, "NO", "Não")
            GravaEstruturaLancamentoRegistro(1, 21, 6, "", "")
            GravaEstruturaLancamentoRegistro(1, 21, 7, "", "")
            GravaEstruturaLancamentoRegistro(1, 21, 8, "", "")
            GravaEstruturaLancamentoRegistro(1, 21, 9, "", "")
            GravaEstruturaLancamentoRegistro(1, 21, 10, "", "")

            glbSQL = "Delete * from ICEstruturaLancamentoRegistro where cdTipoIntegracao = 2"
            ' This follows the same reasoning as the type-1 delete: type-2 rows are cleared so the
            ' three inserts below cannot collide with rows that already carry the constant.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Type-2 rows use record type 0 and pass "SIM" in upper case, where the type-1 grid
            ' passes "Sim".
            GravaEstruturaLancamentoRegistro(2, 1, 0, "O", "SIM")
            GravaEstruturaLancamentoRegistro(2, 2, 0, "O", "SIM")
            GravaEstruturaLancamentoRegistro(2, 3, 0, "O", "SIM")
        End If
    End Sub


    ''' <summary>
    ''' Adds nrAnoExercicio and a four-column key to ICESTRUTURALANCAMENTOCODIGO, then inserts eight
    ''' level-2 codes for integration type 1, all inside one transaction. When AlterarTabelaICTipo
    ''' ran its body earlier in the same upgrade, this table was emptied there. In that case the
    ''' UPDATE finds no rows and only these inserts populate it.
    ''' </summary>
    Private Sub AlterarTabelaICEstruturaLancamentoCodigo()

        If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTOCODIGO", "nrAnoExercicio", " ", 0) Then
            ' The dependency step for the whole table comes first and exits on failure before
            ' supBeginTrans is called.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALANCAMENTOCODIGO", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ''Inserindo os dados de 2009
            supBeginTrans()
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOCODIGO ADD nrAnoExercicio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOCODIGO ADD COLUMN nrAnoExercicio INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Every surviving row receives the constant, so the key (type, level, code, constant)
            ' stays unique wherever the first three columns were unique.
            glbSQL = "update ICESTRUTURALANCAMENTOCODIGO set nrAnoExercicio = 2009 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' The key has to exist before the inserts, so each insert is checked against
            ' (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, nrAnoExercicio).
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOCODIGO WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturaLancamentoCodigo PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, nrAnoExercicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICESTRUTURALANCAMENTOCODIGO ADD PRIMARY KEY (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, nrAnoExercicio)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON ICESTRUTURALANCAMENTOCODIGO"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, nrAnoExercicio) WITH PRIMARY"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The eight inserts cover codes 1 to 8 of level 2 for type 1. Descriptions are written
            ' as single-quoted literals that contain no quote character, so they go into the SQL
            ' text unchanged.
            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,1,'Despesa Orçamentária',2009)"
            ' Insert failures are logged and flagged without supRollback, so supCommitTrans below
            ' still commits whichever rows did succeed along with the schema change.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,2,'Despesa Orçamentária Patronal',2009)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,3,'Despesa Extra-Orçamentária',2009)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,4,'Receita Extra-Orçamentária',2009)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,5,'Receita Orçamentária',2009)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,6,'Líquido',2009)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,7,'Banco/Caixa',2009)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel, nrAnoExercicio"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,2,8,'Receita Extra Patronal',2009)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Commit is reached after all eight inserts, whether or not any of them failed. Only
            ' the column, update and key steps above can roll the transaction back.
            supCommitTrans()
        End If

    End Sub


    ''' <summary>
    ''' Builds and runs one INSERT into ICEstruturaLancamentoRegistro from its five arguments,
    ''' adding the fixed nrAnoExercicio constant as the sixth value. Example: the call (1, 4, 3,
    ''' "O", "Sim") produces VALUES(1,4,3, then the two texts each wrapped in Chr(34) characters,
    ''' then the constant. A failure is logged and flagged but never stops the caller, so the
    ''' remaining rows of a grid are still attempted.
    ''' </summary>
    Private Sub GravaEstruturaLancamentoRegistro(ByVal cdTipoIntegracao As Short, _
                                                ByVal cdNivelEstruturaLancamento As Short, _
                                                ByVal cdTipoRegistro As Short, _
                                                ByVal dsSituacao As String, _
                                                ByVal DsConteudo As String)

        glbSQL = "INSERT INTO ICEstruturaLancamentoRegistro (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, dsSituacao, dsConteudo, nrAnoExercicio "
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " VALUES("
        ' The Short arguments are turned into text by string concatenation, so the numbers go into
        ' the statement unquoted.
        glbSQL = glbSQL & cdTipoIntegracao & ","
        glbSQL = glbSQL & cdNivelEstruturaLancamento & ","
        glbSQL = glbSQL & cdTipoRegistro & ","
        ' Each text value passes through supDuplicaAspas and is then enclosed in Chr(34)
        ' characters instead of single quotes. Empty arguments produce a pair of adjacent Chr(34)
        ' characters.
        glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(dsSituacao) & Chr(34) & ","
        glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(DsConteudo) & Chr(34) & ","
        glbSQL = glbSQL & "" & 2009
        glbSQL = glbSQL & ")"
        ' On failure the caller is not told; only locFile and glbRelatorioCancelado record it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

    End Sub

    ''' <summary>
    ''' Adds nrAnoExercicio to ICLotacao, deletes every row and builds a multi-column key inside one
    ''' transaction. No constant is written here, because the table is left empty.
    ''' </summary>
    Private Sub AlterarTabelaICLotacao()

        If Not AuditaBaseDados("GP", "ICLotacao", "nrAnoExercicio", " ", 0) Then

            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICLotacao", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            supBeginTrans()
            'INSERINDO o campo nrAnoExercicio
            If glbPlataforma = 2 Then
                ' On platform 2 the column is NOT NULL DEFAULT 0. Elsewhere it is an INTEGER that
                ' stays null, which does not matter because every row is deleted next.
                glbSQL = "ALTER TABLE ICLotacao ADD nrAnoExercicio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICLotacao ADD COLUMN nrAnoExercicio INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "DELETE FROM ICLotacao"
            ' Emptying the table means the key below is created over no rows, so existing data
            ' with null or repeated values cannot stop it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Key columns place nrAnoExercicio second, right after cdTipoIntegracao, unlike the
            ' ICEstrutura* keys, which put it last.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICLotacao WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICLotacao PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao, nrAnoExercicio, cdNivelEstruturaLancamento, cdLotacao, cdTpRegistro)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICLotacao ADD PRIMARY KEY (cdTipoIntegracao, nrAnoExercicio, cdNivelEstruturaLancamento, cdLotacao)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON ICLotacao"
                glbSQL = glbSQL & "(cdTipoIntegracao, nrAnoExercicio, cdNivelEstruturaLancamento, cdLotacao, cdTpRegistro) WITH PRIMARY"

            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' As with the other IC tables, supCommitTrans is reached only if the add, the delete
            ' and the key all returned success.
            supCommitTrans()
        End If
    End Sub


    ''' <summary>
    ''' Adds nrAnoExercicio to ICESTRUTURALOTACAO, stamps all rows with the shared constant and
    ''' builds a key over (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro,
    ''' nrAnoExercicio) in one transaction. When AlterarTabelaICTipo ran first, this table is
    ''' already empty and the UPDATE touches no rows.
    ''' </summary>
    Private Sub AlterarTabelaICEstruturaLotacao()

        If Not AuditaBaseDados("GP", "ICESTRUTURALOTACAO", "nrAnoExercicio", " ", 0) Then

            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALOTACAO", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            supBeginTrans()
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAO ADD nrAnoExercicio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAO ADD COLUMN nrAnoExercicio INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' A single value for every row keeps the four-column key unique wherever the first
            ' three columns were unique.
            glbSQL = "Update ICESTRUTURALOTACAO set nrAnoExercicio = 2009"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' The same three dialect forms are used as in the other IC routines, with
            ' nrAnoExercicio as the last key column.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAO WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturaLotacao PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, nrAnoExercicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAO ADD PRIMARY KEY (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, nrAnoExercicio)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON ICESTRUTURALOTACAO"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, nrAnoExercicio) WITH PRIMARY"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same add, stamp and key sequence to ICESTRUTURALOTACAONIVEIS, whose key has five
    ''' columns, including cdNivelLotacao, before nrAnoExercicio. AlterarTabelaICTipo also empties
    ''' this table when its body runs earlier in the upgrade.
    ''' </summary>
    Private Sub AlterarTabelaICEstruturaLotacaoNiveis()

        If Not AuditaBaseDados("GP", "ICESTRUTURALOTACAONIVEIS", "nrAnoExercicio", " ", 0) Then

            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICESTRUTURALOTACAONIVEIS", "", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            supBeginTrans()
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAONIVEIS ADD nrAnoExercicio SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAONIVEIS ADD COLUMN nrAnoExercicio INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The constant is applied to every row so the key built next can include the new
            ' column. On platforms other than 2, the column would otherwise still hold null.
            glbSQL = "Update ICESTRUTURALOTACAONIVEIS set nrAnoExercicio = 2009"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If


            ' nrAnoExercicio is the fifth and last key column. It is added after the four columns
            ' that already identified a row.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAONIVEIS WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturaLotacaoNiveis PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao, cdTpRegistro, nrAnoExercicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE ICESTRUTURALOTACAONIVEIS ADD PRIMARY KEY (cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao, cdTpRegistro, nrAnoExercicio)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON ICESTRUTURALOTACAONIVEIS"
                glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao, cdTpRegistro, nrAnoExercicio) WITH PRIMARY"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            supCommitTrans()
        End If
    End Sub


    ''' <summary>
    ''' Adds cdLocalContabil to Local in its own transaction and then replaces every null in it with
    ''' 0. On platform 2 the column is a nullable SMALLINT; elsewhere it is an INTEGER.
    ''' </summary>
    Public Sub AlteracaoTabelaLocal()

        If Not AuditaBaseDados("GP", "Local", "cdLocalContabil", " ", 0) Then

            supBeginTrans()
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE Local ADD cdLocalContabil SMALLINT NULL"
            Else
                glbSQL = "ALTER TABLE Local ADD COLUMN cdLocalContabil INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Example: a Local row that existed before the ALTER has null in cdLocalContabil and
            ' leaves this step with 0. Because of the IS NULL condition, a row that already holds
            ' a value keeps it.
            glbSQL = "Update Local set cdLocalContabil = 0 where cdLocalContabil is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
        End If

    End Sub

    ''' <summary>
    ''' Adds four DOUBLE columns to Lotacao, each under its own AuditaBaseDados guard and with the
    ''' ADD COLUMN spelling on every platform. The closing UPDATE zeroes all four columns on every
    ''' row, but it runs only inside the cdUnidadeGestora block, that is, only when that last column
    ''' was just added.
    ''' </summary>
    Public Sub AlteraTabelaLotacao()

        If Not AuditaBaseDados("GP", "Lotacao", "cdFonteRecurso", " ", 0) Then
            ' No transaction surrounds these additions. A failure is logged, and the refresh and
            ' the next guard still run.
            glbSQL = "ALTER TABLE Lotacao ADD COLUMN cdFonteRecurso DOUBLE"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Each guard is independent, so a database that already has some of these columns gets
        ' only the missing ones.
        If Not AuditaBaseDados("GP", "Lotacao", "cdAplicacao", " ", 0) Then
            glbSQL = "ALTER TABLE Lotacao ADD COLUMN cdAplicacao DOUBLE"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "Lotacao", "cdDespesa", " ", 0) Then
            glbSQL = "ALTER TABLE Lotacao ADD COLUMN cdDespesa DOUBLE"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "Lotacao", "cdUnidadeGestora", " ", 0) Then
            glbSQL = "ALTER TABLE Lotacao ADD COLUMN cdUnidadeGestora DOUBLE"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' This sets all four columns on every row, including columns added by an earlier run.
            ' Example: if cdFonteRecurso already existed with values and only cdUnidadeGestora was
            ' missing, those values also become 0 here.
            glbSQL = "Update Lotacao set cdFonteRecurso = 0,cdAplicacao = 0,cdDespesa = 0,cdUnidadeGestora=0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates ICCategoriaEconomica with a key over (cdTipoIntegracao, nrAnoExercicio,
    ''' cdCategoriaEconomica). The guard passes a blank column name, so AuditaBaseDados is consulted
    ''' about the table itself. AtualizaVersao5090200 calls this first, ahead of the routine that
    ''' adds the matching cdCategoriaEconomica column to ICEvento.
    ''' </summary>
    Private Sub CriaTabelaICCategoriaEconomica()

        If Not AuditaBaseDados("GP", "ICCategoriaEconomica", " ", " ", 0) Then

            ' On platform 2 the three key columns are NOT NULL with defaults and the description
            ' is nullable. Other platforms declare all four columns with no NULL constraint, using
            ' Integer and TEXT(50).
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ICCategoriaEconomica ("
                glbSQL = glbSQL & " cdTipoIntegracao SmallInt Not Null DEFAULT 0,"
                glbSQL = glbSQL & " nrAnoExercicio SmallInt Not Null DEFAULT 0,"
                glbSQL = glbSQL & " cdCategoriaEconomica VarChar(50) Not Null DEFAULT 0,"
                glbSQL = glbSQL & " dsCategoriaEconomica VarChar(50) Null)"
            Else
                glbSQL = "CREATE TABLE ICCategoriaEconomica ("
                glbSQL = glbSQL & " cdTipoIntegracao Integer,"
                glbSQL = glbSQL & " nrAnoExercicio Integer,"
                glbSQL = glbSQL & " cdCategoriaEconomica TEXT(50),"
                glbSQL = glbSQL & " dsCategoriaEconomica TEXT(50))"

            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The branch order differs from the other key statements here: platform 1 gets the
            ' CREATE INDEX ... WITH PRIMARY form, and every other platform, 3 included, gets ADD
            ' PRIMARY KEY.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE  ICCategoriaEconomica WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ICCategoriaEconomica PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & "(cdTipoIntegracao, nrAnoExercicio, cdCategoriaEconomica)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON  ICCategoriaEconomica "
                glbSQL = glbSQL & "(cdTipoIntegracao, nrAnoExercicio, cdCategoriaEconomica) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ICCategoriaEconomica ADD PRIMARY KEY (cdTipoIntegracao, nrAnoExercicio, cdCategoriaEconomica)"
            End If
            ' A failed key is logged and flagged and the routine leaves. The table created above
            ' stays in place without a key.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Runs the whole upgrade. It reads the reference date, calls every table routine in a fixed
    ''' order, and then records version 5090200 through supAtualizaVersao and AtualizaVersaoEmpresa.
    ''' Most failures inside the routines only set glbRelatorioCancelado. A raised error that
    ''' reaches this method jumps to Trata_Erro, which skips the remaining routines and the version
    ''' update.
    ''' </summary>
    Public Sub AtualizaVersao5090200()

        ' glbDtRef is set before On Error GoTo takes effect, so an error raised while reading the
        ' reference date is not caught by the Trata_Erro handler below.
        glbDtRef = LeDataReferencia()

        On Error GoTo Trata_Erro

        ' The creation of ICCategoriaEconomica comes before AlterarTabelaICEvento, which adds
        ' ICEvento's cdCategoriaEconomica column of the same width.
        CriaTabelaICCategoriaEconomica()
        AlterarTabelaOrganograma()
        AlterarTabelaLocal()
        AlterarTabelaICEvento()
        AlterarTabelaICEventoVerba()
        AlteradsMascaraOrganograma()
        ' AlterarTabelaICTipo runs before the ICEstrutura* and ICLotacao routines, so the tables
        ' it empties are already empty when those routines add their columns and keys.
        AlterarTabelaICTipo()
        AlterarTabelaICEstruturaLancamento()
        AlterarTabelaICEstruturaLancamentoRegistro()
        AlterarTabelaICEstruturaLancamentoCodigo()
        AlterarTabelaICLotacao()
        AlterarTabelaICEstruturaLotacao()
        AlterarTabelaICEstruturaLotacaoNiveis()
        AlteraTabelaLotacao()
        AlteracaoTabelaLocal()
        ' The label updates in AlteracaoTabela are not behind any guard and run on every call,
        ' after all the schema changes.
        AlteracaoTabela()


        ' The version number goes to both calls. These run after every routine above has returned,
        ' whatever glbRelatorioCancelado holds, and the empty inner If discards
        ' AtualizaVersaoEmpresa's result.
        If supAtualizaVersao(5090200, 5090200) Then
            If AtualizaVersaoEmpresa(5090200, 5090200) Then
            End If
        End If

        ' Leaving here keeps a successful run from falling through into the error message below.
        Exit Sub

' Reached only through the On Error jump. It shows the error translated by supRetornaErroTraduzido
' in a critical message box, and the method then ends without recording the version.
Trata_Erro:

        MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub

    ''' <summary>
    ''' Rewrites five display labels in CONSULTATABELACAMPO, four for cdTabela 1 (fields 1 to 4) and
    ''' one for cdTabela 2 (field 1). It has no guard, so it runs on every call and writes the same
    ''' labels each time. Each statement logs and flags its own failure and the next one still runs.
    ''' </summary>
    Private Sub AlteracaoTabela()

        ' Each statement matches on both cdTabela and cdCampo. Example: cdTabela 1 with cdCampo 3
        ' receives the cargo code label, and a pair that matches no row is updated nowhere without
        ' any failure being reported.
        glbSQL = "UPDATE CONSULTATABELACAMPO SET dsCampo = 'Código do Grupo'"
        glbSQL += " Where "
        glbSQL += " cdTabela = 1"
        glbSQL += " AND cdCampo = 1"
        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If


        glbSQL = "UPDATE CONSULTATABELACAMPO SET dsCampo = 'Descrição do Grupo'"
        glbSQL += " Where "
        glbSQL += " cdTabela = 1"
        glbSQL += " AND cdCampo = 2"
        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "UPDATE CONSULTATABELACAMPO SET dsCampo = 'Código do Cargo'"
        glbSQL += " Where "
        glbSQL += " cdTabela = 1"
        glbSQL += " AND cdCampo = 3"
        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "UPDATE CONSULTATABELACAMPO SET dsCampo = 'Descrição do Cargo'"
        glbSQL += " Where "
        glbSQL += " cdTabela = 1"
        glbSQL += " AND cdCampo = 4"
        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' The only change for cdTabela 2: field 1 is relabelled with a single word. Other fields
        ' of that table are not touched.
        glbSQL = "UPDATE CONSULTATABELACAMPO SET dsCampo = 'Verba'"
        glbSQL += " WHERE "
        glbSQL += " cdTabela = 2"
        glbSQL += " AND cdCampo = 1"
        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

    End Sub

End Module
