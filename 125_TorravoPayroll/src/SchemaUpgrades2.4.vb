' Applies one-off schema upgrades to company databases. Each block first calls
' AuditaBaseDados_AuditaDB to see whether a table or column already exists, and acts only when it
' is missing. It then builds the statement in the shared glbSQL and runs it through
' supCreateRecordset against glbDataBaseEmpresa and glbDatabaseEmpresaODBC, so a routine that has
' already run does nothing. zzz_AtualizaCampos2006 repoints those two globals at each company in
' turn and puts the original connections back at the end.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Module SchemaUpgrades2

    Private Sub zzz_AtualizaCampos2006()
        Dim wDB As DAODatabase
        Dim wDBs As DAODatabase
        Dim wDBEmpresa As DAODatabase
        Dim rs As DAORecordset
        Dim wAteCodigo As Short

        ' From here on every runtime error only sets Err and execution carries on, so the
        ' Err.Number tests are the routine's whole error handling.
        On Error Resume Next

        Err.Number = 0


        ' The loop below overwrites the global company connections, so they are kept here and
        ' restored after the loop. The ODBC one is only touched when glbPlataforma is not 1.
        wDBs = glbDataBaseEmpresa
        If glbPlataforma <> 1 Then
            wDB = glbDatabaseEmpresaODBC
        End If

        glbSQL = "Select * from RolEmpresas "
        ' The company list is read through the main database. If this query fails, nothing has
        ' been changed yet, so leaving at once is enough.
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
            Exit Sub
        End If
        If Not rs.EOF Then
            Do While Not rs.EOF
                ' A value that cannot be read into the Short, such as a null code, skips this
                ' company.
                wAteCodigo = rs("CdEmpresa").Value
                On Error Resume Next
                If Err.Number Then
                    GoTo ProximaEmpresa
                End If
                ' Enters the company's folder under glbPathDatabase, named by its code formatted
                ' with "0000", and adds a backslash only when the path lacks one. A failure here
                ' works as the test that the company exists on disk.
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(wAteCodigo, "0000", 0, 0))
                If Err.Number Then
                    GoTo ProximaEmpresa
                End If

                glbItemSelect = TraduzBancoDadosINI(wAteCodigo, "")

                ' Looks up the company's database name case-insensitively, with single quotes
                ' doubled so the literal stays intact.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
                ' Called without a recordset argument, the result is read from glbSnapShot. A
                ' failure here ends the whole routine rather than moving to the next company.
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If
                ' No row means no database of that name exists, so this company is left unchanged.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    wDBEmpresa.Close()
                Else
                    glbSnapShot.Close()
                    Dim wDBODBC As DAODatabase
                    Dim wDBEngine6 As DAOWorkspace = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                    ' Connects with the global DSN and credentials, choosing the company database
                    ' through DATABASE=.
                    wDBODBC = wDBEngine6.OpenDatabase("", False, False, "ODBC;" & "DSN=" & glbDSN & ";" & "UID=" & glbUID & ";" & "PWD=" & glbPWD & ";" & "DATABASE=" & glbItemSelect)
                    ' In DAO a QueryTimeout of 0 means no limit, so long ALTER or UPDATE
                    ' statements are not cut off.
                    wDBODBC.QueryTimeout = 0
                    ' The statements below read these globals, so they must point at this company
                    ' before any upgrade runs.
                    glbDataBaseEmpresa = wDBEmpresa
                    If glbPlataforma <> 1 Then
                        glbDatabaseEmpresaODBC = wDBODBC
                    End If
                    ' Skips every upgrade if opening the connection raised an error.
                    If Err.Number Then
                    Else
                        ' The column is added and then backfilled with 0, so existing rows get a
                        ' value instead of null. The UPDATE depends on the ALTER having run first.
                        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "nrCNPJCentralizadora", " ", 0) Then
                            ' SETEMBRO/2009 - Atualizado RAIS
                            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCNPJCentralizadora DOUBLE"
                            ' The empty If bodies mean a failed statement is ignored and the next
                            ' one still runs.
                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE InstalacaoRais set nrCNPJCentralizadora = 0"
                            glbSQL &= " where nrCNPJCentralizadora is null"
                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                            End If
                        End If
                        ' Same add-then-zero pattern, for an INTEGER flag in RaisAcertoValor.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "inSindicalizado", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN inSindicalizado INTEGER"
                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                            End If
                            glbSQL = "UPDATE RaisAcertoValor set inSindicalizado = 0"
                            glbSQL &= " where inSindicalizado is null"
                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                            End If
                        End If
                    End If
                    If Err.Number Then
                        GoTo ProximaEmpresa
                    End If
                    wDBEmpresa.Close()
                    If glbPlataforma <> 1 Then
                        wDBODBC.Close()
                    End If
                End If
ProximaEmpresa:
                ' Reached both by falling through and by every GoTo, so each company advances the
                ' cursor exactly once.
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        ' Restores the connections saved before the loop, so callers see the same databases as
        ' before.
        glbDataBaseEmpresa = wDBs
        If glbPlataforma <> 1 Then
            glbDatabaseEmpresaODBC = wDB
        End If
    End Sub

    ''' <summary>
    ''' Replaces nmPessoa with a VARCHAR(50) nmEmpregado in Rais and then RaisAgrupada. Each runs
    ''' add, copy, drop inside a transaction, and the drop must come last so names are copied before
    ''' the old column goes.
    ''' </summary>
    Private Sub zzz_AcertoRais2007()

        ' Keyed on the new column, so once nmEmpregado exists the block never runs again.
        If Not AuditaBaseDados_AuditaDB("GP", "Rais", "nmEmpregado", " ", 0) Then
            supBeginTrans()
            ' Dez/2010 - Coluna de nome estva com deficiência (nmPessoa(40)) - msisnt 154/10
            glbSQL = "ALTER TABLE Rais ADD nmEmpregado VARCHAR(50)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                supRollback()
            End If
            ' Copies every existing name into the new column before the old one is removed.
            glbSQL = "UPDATE Rais SET nmEmpregado = NmPessoa"
            glbSQL = glbSQL & " WHERE nrCgc = nrCgc"
            glbSQL = glbSQL & " AND nrPrefixo = nrPrefixo"
            glbSQL = glbSQL & " AND nrMatricula = nrMatricula"
            glbSQL = glbSQL & " AND sqContrato = SqContrato"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                supRollback()
            End If
            glbSQL = "ALTER TABLE Rais DROP COLUMN nmPessoa"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                supRollback()
            End If
            supCommitTrans()
        End If

        ' Same three steps for RaisAgrupada, guarded by its own check so each table is upgraded
        ' independently.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAgrupada", "nmEmpregado", " ", 0) Then
            supBeginTrans()
            ' Dez/2010 - Coluna de nome estva com deficiência (nmPessoa(40)) - msisnt 154/10
            glbSQL = "ALTER TABLE RaisAgrupada ADD nmEmpregado VARCHAR(50)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                supRollback()
            End If
            glbSQL = "UPDATE RaisAgrupada SET nmEmpregado = NmPessoa"
            glbSQL = glbSQL & " WHERE nrCgc = nrCgc"
            glbSQL = glbSQL & " AND nrPrefixo = nrPrefixo"
            glbSQL = glbSQL & " AND nrMatricula = nrMatricula"
            glbSQL = glbSQL & " AND sqContrato = SqContrato"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                supRollback()
            End If
            glbSQL = "ALTER TABLE RaisAgrupada DROP COLUMN nmPessoa"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
                supRollback()
            End If
            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Creates three web tables only when each is missing. Each table is created first and then
    ''' given a clustered primary key in a separate statement, since the key needs the table to
    ''' exist.
    ''' </summary>
    Private Sub zzz_CriaTabelaComprovanteWEB()


        ' A blank column name makes this a test for the table itself.
        If Not AuditaBaseDados_AuditaDB("GP", "WEB_Comprovante_InternetLibera", " ", " ", 0) Then

            glbSQL = "CREATE TABLE WEB_Comprovante_InternetLibera ("
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inAcesso VARCHAR(1) NOT NULL"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
            End If

            ' The key on nrAnoBase alone allows one access row per base year. WITH NOCHECK skips
            ' validating existing rows.
            glbSQL = "ALTER TABLE WEB_Comprovante_InternetLibera WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_WEB_Comprovante_InternetLibera PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(nrAnoBase)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' Passes 640, which is 512 + 128, where the other key statements pass 512 alone.
            If Not supCreateRecordset(glbSQL, 512 + 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "WEB_Comprovante_Rendimentos", " ", " ", 0) Then
            ' Several text lines per company, person and year are stored, numbered by sqRegistro,
            ' with the text in dsLinha.
            glbSQL = "CREATE TABLE WEB_Comprovante_Rendimentos ("
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPessoa FLOAT NOT NULL,"
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsLinha MEMO"

            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_WEB_Comprovante_Rendimentos PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEmpresa,cdPessoa,nrAnoBase,sqRegistro)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
            End If

        End If


        If Not AuditaBaseDados_AuditaDB("GP", "WEB_Comprovante_Rendimentos_xml", " ", " ", 0) Then

            ' The key below leaves out cdArquivo, so only one XML row can exist per company,
            ' person and base year.
            glbSQL = "CREATE TABLE WEB_Comprovante_Rendimentos_xml ("
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPessoa FLOAT NOT NULL,"
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "xml xml,"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos_xml WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_WEB_Comprovante_Rendimentos_xml PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEmpresa,cdPessoa,nrAnoBase)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Chtype, glbPlataforma) Then
            End If

        End If

    End Sub
End Module
