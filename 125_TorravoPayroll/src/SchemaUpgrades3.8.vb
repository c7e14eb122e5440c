' Walks every company listed in RolEmpresas and, for each one whose data folder and SQL Server
' database both exist, opens an ODBC connection to that company's database. Through that
' connection it adds the SMALLINT columns VlHoras1 to VlHoras12 to the RaisValor table dated two
' years before the reference year. The company connection is placed in the shared company-database
' globals, so the shared supCreateRecordset helper runs the ALTER and UPDATE statements against
' it. The original globals are saved first and put back after the loop. Errors are handled inline:
' On Error Resume Next lets statements fail quietly, and Err checks at fixed points jump to
' ProximoRecord.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Only adds columns the audit reports as absent, so running it again touches only columns
    ''' still missing from a company's table.
    ''' </summary>
    Private Sub zzz_AtualizaCamposOBSATIX1()
        Dim dbaux As VBLibrary.DAODatabase
        Dim wdb As VBLibrary.DAODatabase
        Dim dbTemplate As VBLibrary.DAODatabase
        Dim db As VBLibrary.DAODatabase
        Dim rs As VBLibrary.DAORecordset
        ' Holds the CdEmpresa value of the current row; it feeds both the folder name and the
        ' database-name lookup.
        Dim iCont As Short

        ' From here on a failing statement does not stop the routine, so failures surface only
        ' through the explicit Err.Number checks.
        On Error Resume Next
        Err.Number = 0

        ' The loop repoints glbDataBaseEmpresa at each company in turn, so the caller's handle is
        ' kept here and restored after the loop.
        dbaux = glbDataBaseEmpresa

        ' The ODBC handle is saved under the same glbPlataforma condition used when it is replaced
        ' and restored, so all three stay in step.
        If glbPlataforma <> 1 Then
            dbTemplate = glbDatabaseEmpresaODBC
        End If

        ' Every row of RolEmpresas drives one pass of the loop, keyed by its CdEmpresa column.
        glbSQL = "Select * from RolEmpresas "
        'CHAMADO 1815_2
        If Not supCreateRecordset((glbSQL), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrão, glbPlataforma, rs) Then Exit Sub

        ' An empty company list skips the loop entirely and goes straight to restoring the
        ' globals.
        If Not rs.EOF Then
            Do While Not rs.EOF
                iCont = rs!CdEmpresa.Value
                ' Re-arming On Error Resume Next also resets the Err object, so an error left from
                ' the previous company does not send this one straight to ProximoRecord.
                On Error Resume Next
                If Err.Number <> 0 Then
                    GoTo ProximoRecord
                End If

                ' Changing into the company's folder under glbPathDatabase acts as an existence
                ' test: if the folder is absent, ChDir raises an error and the check below skips
                ' the company. A backslash is inserted only when the path does not already end
                ' with one, which avoids a doubled separator.
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(iCont, "0000", 0, 0))

                If Err.Number <> 0 Then
                    GoTo ProximoRecord
                End If

                ' The name returned here is used both to look the database up on the server and to
                ' build its connection string.
                glbItemSelect = TraduzBancoDadosINI(iCont, "")

                ' Queries the SQL Server catalog of databases. Single quotes in the name are
                ' doubled so they cannot end the literal early, and both sides are uppercased so
                ' the match ignores case.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(glbItemSelect, "'", "''")) & "'"
                ' This call passes no recordset variable, so the lookup result is read from
                ' glbSnapShot on the next lines.
                If Not supCreateRecordset((glbSQL), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrão, glbPlataforma) Then Exit Sub
                ' No matching catalog row means the company has no database on the server, so no
                ' upgrade is attempted for it.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    db.Close()
                Else
                    glbSnapShot.Close()

                    DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                    'CHAMADO 1815_2
                    If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", wdb) Then Exit Sub

                    ' A timeout of zero removes the time limit, as in DAO, so ALTER and UPDATE
                    ' statements on large tables are not cut off.
                    wdb.QueryTimeout = 0

                    ' Swapping the company globals is what points every following
                    ' supCreateRecordset call at this company rather than at the caller's
                    ' database.
                    glbDataBaseEmpresa = db

                    If glbPlataforma <> 1 Then
                        glbDatabaseEmpresaODBC = wdb
                    End If

                    ' Any error raised while connecting or swapping handles skips the column work
                    ' for this company.
                    If Err.Number <> 0 Then
                        GoTo ProximoRecord
                    End If

                    Dim nAno As Short
                    ' The table name is RaisValor followed by the reference year minus two. A
                    ' reference date two years after some year N therefore targets the table
                    ' RaisValorN.
                    nAno = Year(glbDtRef) - 2

                    ' A blank column name asks only whether the table exists; if it does not, no
                    ' ALTER is attempted and the company falls through to the closing steps.
                    If AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, " ", " ", 0) Then
                        ' Each of the twelve blocks follows the same pattern: check the column,
                        ' add it as SMALLINT, then set any NULLs in it to 0 so existing rows hold
                        ' a value. Failures of the ALTER or UPDATE are ignored, since each Then
                        ' branch is empty.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras1", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras1 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            ' Existing rows come back NULL after the ALTER, so this UPDATE fills
                            ' them with 0; the where clause leaves rows that already hold a value
                            ' unchanged.
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras1 = 0"
                            glbSQL = glbSQL & " where VlHoras1 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras2", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras2 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras2 = 0"
                            glbSQL = glbSQL & " where VlHoras2 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras3", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras3 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras3 = 0"
                            glbSQL = glbSQL & " where VlHoras3 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras4", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras4 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras4 = 0"
                            glbSQL = glbSQL & " where VlHoras4 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras5", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras5 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras5 = 0"
                            glbSQL = glbSQL & " where VlHoras5 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras6", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras6 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras6 = 0"
                            glbSQL = glbSQL & " where VlHoras6 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras7", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras7 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras7 = 0"
                            glbSQL = glbSQL & " where VlHoras7 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras8", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras8 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras8 = 0"
                            glbSQL = glbSQL & " where VlHoras8 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras9", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras9 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras9 = 0"
                            glbSQL = glbSQL & " where VlHoras9 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras10", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras10 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras10 = 0"
                            glbSQL = glbSQL & " where VlHoras10 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras11", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras11 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras11 = 0"
                            glbSQL = glbSQL & " where VlHoras11 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If

                        ' Last of the twelve columns; adding a thirteenth would mean repeating
                        ' this block with the next number.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & nAno, "VlHoras12", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & nAno & " ADD COLUMN VlHoras12 SMALLINT"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisValor" & nAno & " set VlHoras12 = 0"
                            glbSQL = glbSQL & " where VlHoras12 is null"
                            If Not supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            End If
                        End If


                    End If


                    ' An error raised during the column work skips the closing calls below and
                    ' moves straight to the next company.
                    If Err.Number <> 0 Then
                        GoTo ProximoRecord
                    End If

                    db.Close()

                    ' The ODBC connection is closed only under the same glbPlataforma condition
                    ' under which it was installed as the global handle.
                    If glbPlataforma <> 1 Then
                        wdb.Close()
                    End If
                End If
' Every path that skips a company lands here, so the recordset always advances and the loop cannot
' stall on one row.
ProximoRecord:
                rs.MoveNext()
            Loop
        End If

        rs.Close()

        ' Restores the handles saved before the loop, so the caller's code again points at its own
        ' database.
        glbDataBaseEmpresa = dbaux

        If glbPlataforma <> 1 Then
            glbDatabaseEmpresaODBC = dbTemplate
        End If
    End Sub
End Module
