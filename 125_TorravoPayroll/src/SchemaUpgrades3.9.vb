' Upgrades payroll company databases in place. AtualizaCamposCLELIO1 walks every company listed in
' RolEmpresas, connects to that company's own database over ODBC, and adds the VlHoras1 to
' VlHoras12 columns to the RaisValor table for the year two before the reference date.
' AcertoRais2007 moves the name column of Rais and RaisAgrupada from nmPessoa to nmEmpregado by
' adding, copying and dropping. Both routines work through shared globals: glbSQL carries each
' statement, supCreateRecordset runs it against glbDataBaseEmpresa and glbDatabaseEmpresaODBC, and
' AuditaBaseDados_AuditaDB acts as an existence test, so reruns skip steps that are already done.
' The company loop points the global company connections at each company in turn and puts the
' saved ones back when the loop finishes, so AcertoRais2007 acts on whichever company database the
' globals hold when it is called.
Imports Torravo.Payroll.Modulo.Comum.modComum
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Partial Module SchemaUpgrades3

    ''' <summary>
    ''' The company list comes from RolEmpresas in the main database. Each company's database is
    ''' looked up by name in the server's sysdatabases catalog before any change, so a company with
    ''' no database on the server is skipped.
    ''' </summary>
    Private Sub AtualizaCamposCLELIO1()
        ' Holds the ODBC company connection that was current on entry, so it can be restored after
        ' the loop. It is only captured when glbPlataforma is not 1.
        Dim dbGPSIAPC As DAODatabase
        ' Holds the entry value of glbDataBaseEmpresa, which is put back after all companies are
        ' processed.
        Dim dbEmpresa As DAODatabase
        ' Holds the connection to the company database being upgraded. The globals point at it
        ' while the ALTER and UPDATE statements run.
        Dim dbDestino As DAODatabase
        ' Holds the dynaset over RolEmpresas that drives the loop. It stays open across every
        ' iteration and is closed only after the last company.
        Dim wsRdo As DAORecordset
        Dim nCdEmpresa As Short

        ' Errors never leave the routine: execution resumes at the next statement, and the code
        ' tests Err.Number at chosen points to jump to the next company.
        On Error Resume Next
        Err.Number = 0

        ' The globals are saved before the loop because they are overwritten for each company.
        dbEmpresa = glbDataBaseEmpresa
        ' When glbPlataforma is 1, the ODBC company global is left untouched throughout the
        ' routine: it is never saved, set, closed or restored.
        If glbPlataforma <> 1 Then
            dbGPSIAPC = glbDatabaseEmpresaODBC
        End If
        glbSQL = "Select * from RolEmpresas "
        ' The result comes back through wsRdo. If the recordset cannot be opened, the routine ends
        ' before any global is changed.
        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExePrincipal, glbDatabase, glbDataBaseODBC, TipoRecordset.RsDynaset, glbPlataforma, wsRdo) Then
            Exit Sub
        End If
        Do While Not wsRdo.EOF
            ' CdEmpresa is narrowed to Short, so company codes must fit in the 16-bit signed
            ' range.
            nCdEmpresa = CShort(wsRdo("CdEmpresa").Value)
            ' Executing an On Error statement clears Err, so the checks below see only errors
            ' raised from this point on for this company.
            On Error Resume Next
            If Err.Number <> 0 Then
                System.Diagnostics.Debug.WriteLine("Erro ao atualizar a empresa " + CStr(nCdEmpresa) + "em 5160103. O erro é:" + CStr(Err.Number))
                GoTo TratarEOF
            End If
            ' Changes the working directory to the company's folder under glbPathDatabase, adding
            ' a backslash only when the path lacks one. For example, company 7 with a path of
            ' D:\Base gives D:\Base\0007. If the folder cannot be entered, the company is skipped.
            ChDir(glbPathDatabase & _
                If(Right$(glbPathDatabase, 1) = "\", "", "\") & _
                VB6Methods.Format6(nCdEmpresa, "0000", 0, 0))
            If Err.Number <> 0 Then
                System.Diagnostics.Debug.WriteLine("Erro ao atualizar a empresa " + CStr(nCdEmpresa) + "em 5160103. O erro é:" + CStr(Err.Number))
                GoTo TratarEOF
            End If
            ' TraduzBancoDadosINI supplies the company's database name. It is kept in
            ' glbItemSelect for both the catalog lookup and the connection string.
            glbItemSelect = TraduzBancoDadosINI(nCdEmpresa, "")
            ' Both sides are upper-cased so the match ignores case. Single quotes are doubled so
            ' the name stays one SQL literal; for example, O'BASE becomes 'O''BASE'.
            glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase$(glbItemSelect), "'", "''") & "'"

            ' No output recordset is passed here, so the result is read back from glbSnapShot
            ' below.
            If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExePrincipal, glbDatabase, glbDataBaseODBC, TipoRecordset.RsDynaset, glbPlataforma) Then
                Exit Sub
            End If
            ' No matching row means the server has no database by that name, so nothing is altered
            ' for this company.
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                dbDestino.Close()
            Else
                glbSnapShot.Close()
                ' Creates an ODBC workspace before connecting; the returned workspace is not kept.
                VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                ' If the connection fails, the whole routine ends, so later companies are not
                ' visited in this run.
                If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", dbDestino) = False Then
                    Exit Sub
                End If

                ' Zero turns off the query timeout, so long ALTER and UPDATE statements on large
                ' tables are not cut off.
                dbDestino.QueryTimeout = 0
                ' Every supCreateRecordset call below targets glbDataBaseEmpresa, so repointing
                ' this global is what sends the schema changes to this company.
                glbDataBaseEmpresa = dbDestino
                If glbPlataforma <> 1 Then
                    glbDatabaseEmpresaODBC = dbDestino
                End If

                ' Catches errors from connecting or assigning the connection before any schema
                ' change is tried.
                If Err.Number <> 0 Then
                    System.Diagnostics.Debug.WriteLine("Erro ao atualizar a empresa " + CStr(nCdEmpresa) + "em 5160103. O erro é:" + CStr(Err.Number))
                    GoTo TratarEOF
                End If

                '________________________________________________________________________________________________________

                'inclui colunas em RAISVALOR OCORRENCIAS
                Dim nANo As Short
                ' Picks the table for two years before the reference date. For example, a glbDtRef
                ' in 2009 gives 2009 - 2 = 2007, so the table is RaisValor2007.
                nANo = Year(CDate(glbDtRef)) - 2
                ' A blank column name turns the audit into a table check. If RaisValor for that
                ' year is absent, all twelve column steps are skipped.
                If AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, " ", " ", 0) Then
                    ' Each column is checked on its own, so a rerun adds only the columns still
                    ' missing.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras1", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras1 SMALLINT"
                        ' The outcome is not acted on; with On Error Resume Next, a failure only
                        ' shows up in Err.Number, which is checked after the whole block.
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        ' Backfills zero on existing rows, since ADD COLUMN leaves the new column
                        ' null on each of them. The null filter leaves any value already present
                        ' untouched.
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras1 = 0"
                        glbSQL = glbSQL & " where VlHoras1 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    ' Repeats the check, ALTER and backfill steps for VlHoras2; the blocks for 3
                    ' to 11 follow the same pattern.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras2", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras2 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras2 = 0"
                        glbSQL = glbSQL & " where VlHoras2 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras3", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras3 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras3 = 0"
                        glbSQL = glbSQL & " where VlHoras3 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras4", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras4 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras4 = 0"
                        glbSQL = glbSQL & " where VlHoras4 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras5", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras5 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras5 = 0"
                        glbSQL = glbSQL & " where VlHoras5 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras6", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras6 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras6 = 0"
                        glbSQL = glbSQL & " where VlHoras6 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras7", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras7 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras7 = 0"
                        glbSQL = glbSQL & " where VlHoras7 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras8", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras8 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras8 = 0"
                        glbSQL = glbSQL & " where VlHoras8 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras9", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras9 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras9 = 0"
                        glbSQL = glbSQL & " where VlHoras9 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras10", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras10 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras10 = 0"
                        glbSQL = glbSQL & " where VlHoras10 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras11", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras11 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras11 = 0"
                        glbSQL = glbSQL & " where VlHoras11 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                    ' VlHoras12 closes the set. The columns are written out one by one, so adding
                    ' another column means copying one more check, ALTER and UPDATE block.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nANo, "VlHoras12", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & nANo & " ADD COLUMN VlHoras12 SMALLINT"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                        glbSQL = "UPDATE RaisValor" & nANo & " set VlHoras12 = 0"
                        glbSQL = glbSQL & " where VlHoras12 is null"
                        If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                        End If
                    End If
                End If

                '________________________________________________________________________________________________________

                If Err.Number <> 0 Then
                    ' An error anywhere in the schema block skips the close calls below and goes
                    ' straight to the next company.
                    System.Diagnostics.Debug.WriteLine("Erro ao atualizar a empresa " + CStr(nCdEmpresa) + "em 5160103. O erro é:" + CStr(Err.Number))
                    GoTo TratarEOF
                End If

                ' Closes this company's connection before the next iteration opens dbDestino
                ' again.
                dbDestino.Close()
                If glbPlataforma <> 1 Then
                    ' On this platform, glbDatabaseEmpresaODBC was set to the same connection as
                    ' dbDestino above.
                    glbDatabaseEmpresaODBC.Close()
                End If
            End If


' Every path for a company, the normal one and the error jumps, meets here to move the company
' cursor forward.
TratarEOF:
            wsRdo.MoveNext()
        Loop
        wsRdo.Close()
        ' Restores the connections saved on entry, so the caller sees the globals as they were
        ' before the loop.
        glbDataBaseEmpresa = dbEmpresa
        If glbPlataforma <> 1 Then
            glbDatabaseEmpresaODBC = dbGPSIAPC
        End If
    End Sub

    ''' <summary>
    ''' Works on the company database that the globals currently hold. Because each table is guarded
    ''' by the check for nmEmpregado, a table that already has that column is left alone.
    ''' </summary>
    Private Sub AcertoRais2007()

        If Not AuditaBaseDados_AuditaDB("GP", "Rais", "nmEmpregado", " ", 0) Then
            ' Each table's change runs in its own transaction, opened only when the column is
            ' missing.
            supBeginTrans()
            glbSQL = "ALTER TABLE Rais ADD nmEmpregado VARCHAR(50)"
            If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                supRollback()
            End If
            ' Copies the old name into the new column. The WHERE clause compares each key column
            ' with itself, which is true for every row whose key values are not null.
            glbSQL = "UPDATE Rais SET nmEmpregado = NmPessoa"
            glbSQL = glbSQL & " WHERE nrCgc = nrCgc"
            glbSQL = glbSQL & " AND nrPrefixo = nrPrefixo"
            glbSQL = glbSQL & " AND nrMatricula = nrMatricula"
            glbSQL = glbSQL & " AND sqContrato = SqContrato"
            If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                supRollback()
            End If
            ' Dropping nmPessoa must come after the copy, or the stored names would be lost.
            glbSQL = "ALTER TABLE Rais DROP COLUMN nmPessoa"
            If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                supRollback()
            End If
            ' The commit is reached whichever way the three statements above turned out.
            supCommitTrans()
        End If
        '________________________________________________________________________________________________________
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAgrupada", "nmEmpregado", " ", 0) Then
            supBeginTrans()
            ' Applies the same add, copy and drop sequence to RaisAgrupada, whether or not Rais
            ' needed it.
            glbSQL = "ALTER TABLE RaisAgrupada ADD nmEmpregado VARCHAR(50)"
            If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                supRollback()
            End If
            glbSQL = "UPDATE RaisAgrupada SET nmEmpregado = NmPessoa"
            glbSQL = glbSQL & " WHERE nrCgc = nrCgc"
            glbSQL = glbSQL & " AND nrPrefixo = nrPrefixo"
            glbSQL = glbSQL & " AND nrMatricula = nrMatricula"
            glbSQL = glbSQL & " AND sqContrato = SqContrato"
            If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                supRollback()
            End If
            ' As with Rais, the old column is dropped only after its values have been copied to
            ' nmEmpregado.
            glbSQL = "ALTER TABLE RaisAgrupada DROP COLUMN nmPessoa"
            If Not supCreateRecordset(glbSQL, ModoExecucaoEnum.ExeFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
                supRollback()
            End If
            ' Commits the RaisAgrupada change separately from the Rais one.
            supCommitTrans()
        End If
    End Sub


End Module
