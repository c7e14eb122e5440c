' Builds and seeds lookup and mapping tables in company databases, and migrates older rows and
' columns in place. Each statement is composed in the shared glbSQL string and run through
' supCreateRecordset, or supExecutaSQL for one table, against glbDataBaseEmpresa and
' glbDatabaseEmpresaODBC. Each step therefore acts on whichever company database
' AbreDatabaseEmpresa opened last. The one row-copying path runs from OrgaoTCERN and CadastroTCERN
' into the new OrgaoTCEPE and CadastroTCEPE tables, and only when OrgaoTCEPE could not be read on
' entry. For most tables the order is: create, refresh the DAO TableDefs where glbPlataforma is 1,
' add the key, refresh again, then insert any seed rows. The closing
' AbreDatabaseEmpresa(glbCdEmpresa) leaves the database of glbCdEmpresa open for the caller.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class clsTriggerTCEPE_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Creates, seeds and migrates the SOLLERIO lookup and mapping tables. The first part works only on
    ''' whichever company database glbDataBaseEmpresa has open on entry. Everything from the
    ''' RolEmpresas loop onward is repeated for each company listed in the main database. Most steps
    ''' are guarded by AuditaBaseDados. The first group of CREATE TABLE and key statements is not
    ''' guarded and relies on failures being ignored when the tables already exist.
    ''' </summary>
    Private Sub CriaTabelasTCEPE()
        ' Rss1 is used twice: it first walks OrgaoTCERN and, once closed, walks CadastroTCERN.
        ' Rss2 walks the company list from the main database and stays open for the whole loop, so
        ' no per-company step may reuse it. Rss3 holds the two regime probes inside the loop and
        ' is shared between them.
        Dim Rss1 As DAORecordset
        Dim Rss2 As DAORecordset
        Dim Rss3 As DAORecordset
        ' Records whether OrgaoTCEPE could already be read on entry: 0 when the probe select fails
        ' and -1 when it succeeds. Only 0 lets the TCERN copy further down run. For example, on a
        ' company database without OrgaoTCEPE the probe fails, resposta is 0, and the organ and
        ' register rows are copied once the new tables exist. On a later run the probe succeeds
        ' and the copy is skipped.
        Dim resposta As Short

        ' The probe has to run before the CREATE TABLE below. If it ran afterwards it would always
        ' find the table, and the first-time copy could never happen.
        glbSQL = "SELECT * FROM OrgaoTCEPE "
        ' Only the Boolean that supCreateRecordset returns is used. No row of OrgaoTCEPE is read
        ' here.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
            resposta = 0
        Else
            resposta = -1
            ' On the success path the shared glbSnapShot is closed before any further statement
            ' runs. The failure path has nothing to close.
            glbSnapShot.Close()
        End If

        ' From here to the end of the method, a runtime error in any statement is skipped and
        ' execution carries on with the next one. This is what lets the copy loops keep going when
        ' one row cannot be built or inserted. It also means a failed step leaves no trace beyond
        ' the table, key or row that is then absent.
        On Error Resume Next
        ' The glbPlataforma = 2 branch declares VARCHAR columns with NOT NULL. The other branch
        ' uses TEXT(n) with no NOT NULL, so there both columns accept nulls. cdOrgao starts four
        ' characters wide, and a guarded step inside the company loop widens it to ten.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE OrgaoTCEPE ("
            glbSQL = glbSQL & "cdOrgao VARCHAR (4) NOT NULL,"
            glbSQL = glbSQL & "NmOrgao VARCHAR (100) NOT NULL)"
        Else
            glbSQL = "CREATE TABLE OrgaoTCEPE ("
            glbSQL = glbSQL & "cdOrgao TEXT(4),"
            glbSQL = glbSQL & "NmOrgao TEXT (100))"
        End If

        ' The Then part is empty, so a failed CREATE, for example one against a table that already
        ' exists, is passed over. Only when the statement succeeds and glbPlataforma is 1 is the
        ' TableDefs collection refreshed.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                ' Refreshing TableDefs brings DAO's cached list of tables up to date with the
                ' table just created through SQL, before the key statement refers to it.
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' glbPlataforma selects one of three key forms: CREATE INDEX ... WITH PRIMARY when it is
        ' 1, a named clustered constraint PK_OrgaoTCEPE when it is 2, and a plain ALTER TABLE ...
        ' ADD PRIMARY KEY for any other value. In all three the key is cdOrgao alone, so a second
        ' row with the same organ code is refused.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON OrgaoTCEPE"
            glbSQL = glbSQL & "(cdOrgao) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE OrgaoTCEPE WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_OrgaoTCEPE PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdOrgao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE OrgaoTCEPE ADD PRIMARY KEY (cdOrgao)"
        End If

        ' A failure here, such as a key that is already present on a repeated run, is ignored in
        ' the same way as the CREATE above. The refresh again happens only on success with
        ' glbPlataforma 1.
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' On the glbPlataforma = 2 branch every column except dtInicioAfastamento is NOT NULL.
        ' That is why the copy below supplies a value for each of them and uses null only for the
        ' date.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE CadastroTCEPE ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "CdPessoa float NOT NULL ,"
            glbSQL = glbSQL & "CdGrauInstrucao SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "CdCargo VARCHAR (10) NOT NULL ,"
            glbSQL = glbSQL & "CdNivelFuncional VARCHAR (10) NOT NULL ,"
            glbSQL = glbSQL & "CdLotacao VARCHAR (10) NOT NULL ,"
            glbSQL = glbSQL & "CdFormaIngresso SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "CdDecisaoAdmissao VARCHAR (10) NOT NULL ,"
            glbSQL = glbSQL & "CdAcordaoAposentadoria VARCHAR (10) NOT NULL ,"
            glbSQL = glbSQL & "CdFormaAfastamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtInicioAfastamento DATETIME)"
        Else
            glbSQL = "CREATE TABLE CadastroTCEPE ("
            ' This branch uses LONG, INTEGER, DOUBLE and TEXT types and declares no column NOT
            ' NULL. On both branches CdPessoa is a floating type, unlike the integer registration
            ' number.
            glbSQL = glbSQL & "cdMatricula LONG,"
            glbSQL = glbSQL & "sqContrato INTEGER,"
            glbSQL = glbSQL & "CdPessoa DOUBLE,"
            glbSQL = glbSQL & "CdGrauInstrucao INTEGER,"
            glbSQL = glbSQL & "CdCargo TEXT(10),"
            glbSQL = glbSQL & "CdNivelFuncional TEXT(10),"
            glbSQL = glbSQL & "CdLotacao TEXT(10),"
            glbSQL = glbSQL & "CdFormaIngresso INTEGER,"
            glbSQL = glbSQL & "CdDecisaoAdmissao TEXT(10),"
            glbSQL = glbSQL & "CdAcordaoAposentadoria TEXT(10),"
            glbSQL = glbSQL & "CdFormaAfastamento INTEGER,"
            glbSQL = glbSQL & "dtInicioAfastamento DATETIME)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The key is the pair (cdMatricula, sqContrato), giving one row per registration and
        ' contract sequence. A registration with contracts 1 and 2 gives two rows. A pair repeated
        ' in the source makes the second insert fail, and that failure is passed over.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON CadastroTCEPE"
            glbSQL = glbSQL & "(cdMatricula, sqContrato) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE CadastroTCEPE WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CadastroTCEPE PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE CadastroTCEPE ADD PRIMARY KEY (cdMatricula, sqContrato)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Maps one CdGrauInstrucao to a CdGrauInstrucaoPara. With the key on the source code
        ' alone, each source code maps to at most one target, while several source codes may share
        ' a target. The table is created empty, and nothing in this method inserts into it.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE GrauInstrucaoTCEPE ("
            glbSQL = glbSQL & "CdGrauInstrucao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdGrauInstrucaoPara SMALLINT)"
        Else
            glbSQL = "CREATE TABLE GrauInstrucaoTCEPE ("
            glbSQL = glbSQL & "CdGrauInstrucao INTEGER,"
            glbSQL = glbSQL & "CdGrauInstrucaoPara INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON GrauInstrucaoTCEPE"
            glbSQL = glbSQL & "(CdGrauInstrucao) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE GrauInstrucaoTCEPE WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_GrauInstrucaoTCEPE PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdGrauInstrucao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE GrauInstrucaoTCEPE ADD PRIMARY KEY (CdGrauInstrucao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Same shape as GrauInstrucaoTCEPE, for CdFormaIngresso: keyed on the source code, one
        ' target per source, and left empty here.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE FormaIngressoTCEPE ("
            glbSQL = glbSQL & "CdFormaIngresso SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdFormaIngressoPara SMALLINT)"
        Else
            glbSQL = "CREATE TABLE FormaIngressoTCEPE ("
            glbSQL = glbSQL & "CdFormaIngresso INTEGER,"
            glbSQL = glbSQL & "CdFormaIngressoPara INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON FormaIngressoTCEPE"
            glbSQL = glbSQL & "(CdFormaIngresso) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE FormaIngressoTCEPE WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FormaIngressoTCEPE PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdFormaIngresso)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE FormaIngressoTCEPE ADD PRIMARY KEY (CdFormaIngresso)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' GERANDO A TABELA ORGAO
        If resposta <> 0 Then
        Else
            ' Reached only when resposta is 0, meaning OrgaoTCEPE could not be read on entry. This
            ' keeps the copy from running again on a database where the TCEPE tables already
            ' exist, where every insert would collide with the keys.
            glbSQL = "SELECT * FROM OrgaoTCERN "
            ' If OrgaoTCERN cannot be opened, nothing is copied at all, because the CadastroTCERN
            ' copy also sits inside this Else. Processing then moves on to
            ' SOLLERIO_TipoEscolaridade.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, Rss1) Then
            Else
                Do While Not Rss1.EOF
                    glbSQL = "INSERT INTO OrgaoTCEPE (cdOrgao, NmOrgao) VALUES ("
                    ' CStr turns each field value into a string, which then passes through
                    ' supDuplicaAspas. The result is wrapped in the double quotes that delimit the
                    ' literal in the statement.
                    glbSQL = glbSQL & """" & supDuplicaAspas(CStr(Rss1("cdOrgao").Value)) & """, "
                    glbSQL = glbSQL & """" & supDuplicaAspas(CStr(Rss1("NmOrgao").Value)) & """)"
                    ' A failed insert, for instance a cdOrgao repeated in OrgaoTCERN and refused
                    ' by the key, is passed over, and the loop continues with the next source row.
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If
                    ' Advancing before Loop is what ends the walk at EOF. The Close that follows
                    ' frees Rss1 so it can hold the CadastroTCERN rows next.
                    Rss1.MoveNext()
                Loop
                Rss1.Close()

                glbSQL = "SELECT * FROM CadastroTCERN "
                ' Unlike the organ read, a failure here leaves the method at once. The SOLLERIO
                ' tables, the company loop and the final AbreDatabaseEmpresa(glbCdEmpresa) are all
                ' skipped for this call.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, Rss1) Then
                    Exit Sub
                Else
                    ' Each CadastroTCERN row becomes one CadastroTCEPE row, with numeric values
                    ' spliced in bare and text values in double quotes. The column list names
                    ' dtInicioAfastamento before CdFormaAfastamento, the reverse of the table's
                    ' declared order. The VALUES below follow the list, not the table.
                    Do While Not Rss1.EOF
                        glbSQL = "INSERT INTO CadastroTCEPE ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "SqContrato, "
                        glbSQL = glbSQL & "CdPessoa, "
                        glbSQL = glbSQL & "CdGrauInstrucao, "
                        glbSQL = glbSQL & "CdCargo, "
                        glbSQL = glbSQL & "CdNivelFuncional, "
                        glbSQL = glbSQL & "CdLotacao, "
                        glbSQL = glbSQL & "CdFormaIngresso, "
                        glbSQL = glbSQL & "CdDecisaoAdmissao, "
                        glbSQL = glbSQL & "CdAcordaoAposentadoria, "
                        glbSQL = glbSQL & "dtInicioAfastamento, "
                        glbSQL = glbSQL & "CdFormaAfastamento) VALUES ("
                        ' cdMatricula, sqContrato and cdPessoa go in as their plain string form,
                        ' without Val. They must already be numeric for the statement to be valid.
                        glbSQL = glbSQL & Rss1("cdMatricula").Value & ", "
                        glbSQL = glbSQL & Rss1("sqContrato").Value & ", "
                        glbSQL = glbSQL & Rss1("cdPessoa").Value & ", "
                        ' Val keeps only the leading number of its argument: Val("3") is 3,
                        ' Val("3A") is 3 and Val("") is 0. An empty or partly numeric
                        ' CdGrauInstrucao therefore still yields a number in the statement.
                        ' CdFormaIngresso and CdFormaAfastamento below are treated the same way.
                        glbSQL = glbSQL & CStr(Val(Rss1("CdGrauInstrucao").Value)) & ", "
                        glbSQL = glbSQL & """" & supDuplicaAspas(CStr(Rss1("cdCargo").Value)) & """, "
                        glbSQL = glbSQL & """" & supDuplicaAspas(CStr(Rss1("CdNivelFuncional").Value)) & """, "
                        glbSQL = glbSQL & """" & supDuplicaAspas(CStr(Rss1("cdLotacao").Value)) & """, "
                        glbSQL = glbSQL & CStr(Val(Rss1("CdFormaIngresso").Value)) & ", "
                        ' CdDecisaoAdmissao and CdAcordaoAposentadoria are not read from
                        ' CadastroTCERN. Every copied row gets a single space in both, which also
                        ' gives the NOT NULL columns of the glbPlataforma = 2 layout a value.
                        glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                        glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                        ' dtInicioAfastamento is the one column the glbPlataforma = 2 layout
                        ' leaves nullable, and it is the only value written as null.
                        glbSQL = glbSQL & " null, "
                        glbSQL = glbSQL & CStr(Val(Rss1("CdFormaAfastamento").Value)) & ")"
                        ' As with the organs, a refused insert, such as a repeated (cdMatricula,
                        ' sqContrato) pair, is passed over without stopping the loop.
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                        Rss1.MoveNext()
                    Loop
                    Rss1.Close()
                End If
            End If
        End If

        ' This block sits before the company loop, so it applies only to the database open on
        ' entry. The table and its seven rows are created only when AuditaBaseDados returns False
        ' for the table name. The same call form, with blank column arguments, guards each new
        ' table in the loop below.
        If Not AuditaBaseDados("GP", "SOLLERIO_TipoEscolaridade", " ", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SOLLERIO_TipoEscolaridade ("
                glbSQL = glbSQL & " cdTipoEscolaridade SMALLINT NOT NULL,"
                glbSQL = glbSQL & " dsTipoEscolaridade VARCHAR(20) NOT NULL"
                glbSQL = glbSQL & ")"
            Else
                glbSQL = "CREATE TABLE SOLLERIO_TipoEscolaridade ("
                ' Outside glbPlataforma 2 the two columns are INTEGER and TEXT(20) with no NOT
                ' NULL, the same split as the first group of tables.
                glbSQL = glbSQL & "cdTipoEscolaridade INTEGER,"
                glbSQL = glbSQL & "dsTipoEscolaridade TEXT(20)"
                glbSQL = glbSQL & ")"
            End If

            ' Unlike the first group, the refresh below runs whether or not the CREATE succeeded,
            ' and the key statement follows straight after it.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The key is cdTipoEscolaridade alone. On glbPlataforma 1 the CREATE INDEX call passes
            ' 128, the same as the CREATE TABLE, while the other two branches pass 640 as the
            ' earlier key statements do. The same split recurs in each guarded table inside the
            ' loop.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SOLLERIO_TipoEscolaridade WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoEscolaridade PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoEscolaridade)"
                glbSQL = glbSQL & " ON [PRIMARY]"

                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                End If
            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoEscolaridade (cdTipoEscolaridade) WITH PRIMARY"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                End If
            Else
                glbSQL = "ALTER TABLE SOLLERIO_TipoEscolaridade ADD Primary Key (cdTipoEscolaridade)"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                End If
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Seven rows with codes 0 to 6 in ascending order, each description passed through
            ' supDuplicaAspas inside double quotes. Because cdTipoEscolaridade is the key, a
            ' second run of these inserts would fail row by row. They are reached only inside the
            ' AuditaBaseDados guard.
            glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (0,""" & supDuplicaAspas("Sem Exigência") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (1,""" & supDuplicaAspas("Alfabetização") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (2,""" & supDuplicaAspas("Ensino Fundamental") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (3,""" & supDuplicaAspas("Ensino Médio") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (4,""" & supDuplicaAspas("Superior Incompleto") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (5,""" & supDuplicaAspas("Superior Completo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (6,""" & supDuplicaAspas("Pós-graduação") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            End If
        End If

        ' The company list comes from glbDatabase and glbDataBaseODBC, the main database, not from
        ' the company database used by the earlier steps. Rss2 stays open across the whole loop
        ' while the company database beneath it is switched.
        glbSQL = "Select cdEmpresa from RolEmpresas "
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, Rss2) Then
            ' If the list cannot be read, the method returns here, before the closing
            ' AbreDatabaseEmpresa(glbCdEmpresa). The company database left open is then the one
            ' that was open on entry.
            Exit Sub
        Else
            Do While Not Rss2.EOF

                ' Every statement up to Rss2.MoveNext runs against glbDataBaseEmpresa and
                ' glbDatabaseEmpresaODBC as they stand after this call, which is how the same
                ' steps reach each listed company in turn. CShort needs the code to fit a Short. A
                ' value such as 40000 raises an overflow, which On Error Resume Next skips, so the
                ' steps then run against the company that was open before.
                AbreDatabaseEmpresa(CShort(Rss2("cdEmpresa").Value))

                ' Pairs an education type with a cargo. The key spans both columns, so a cargo can
                ' list several education types and a type can cover several cargos, each pair
                ' once. cdCargo is a small integer here, while CadastroTCEPE stores CdCargo as
                ' text. The table is created empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoEscolaridadeCargo", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_TipoEscolaridadeCargo ("
                        glbSQL = glbSQL & " cdTipoEscolaridade SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " cdCargo SMALLINT NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_TipoEscolaridadeCargo ("
                        glbSQL = glbSQL & "cdTipoEscolaridade INTEGER,"
                        glbSQL = glbSQL & "cdCargo INTEGER"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_TipoEscolaridadeCargo WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoEscolaridadeCargo PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoEscolaridade, cdCargo)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoEscolaridadeCargo (cdTipoEscolaridade, cdCargo) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_TipoEscolaridadeCargo ADD Primary Key (cdTipoEscolaridade, cdCargo)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
                ' tipo regime previdencia
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoRegimePrevidencia", " ", " ", 0) Then
                    ' This path runs when the table is absent: the table is created, keyed on
                    ' cdTipoRegimePrevidencia and filled with codes 0 to 2. The Else further down
                    ' handles a table that exists but may still hold the earlier four
                    ' descriptions.
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimePrevidencia ("
                        glbSQL = glbSQL & " cdTipoRegimePrevidencia SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " dsTipoRegimePrevidencia VARCHAR(20) NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimePrevidencia ("
                        glbSQL = glbSQL & "cdTipoRegimePrevidencia INTEGER,"
                        glbSQL = glbSQL & "dsTipoRegimePrevidencia TEXT(20)"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimePrevidencia WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoRegimePrevidencia PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoRegimePrevidencia)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimePrevidencia ADD Primary Key (cdTipoRegimePrevidencia)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If


                    ' These three rows are the same ones the migration branch inserts after
                    ' deleting the old texts. A new table and a migrated one therefore end with
                    ' the same codes 0 to 2.
                    glbSQL = "INSERT INTO SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia, dsTipoRegimePrevidencia) VALUES (0,""" & supDuplicaAspas("Sem vínculo") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia, dsTipoRegimePrevidencia) VALUES (1,""" & supDuplicaAspas("Regime geral") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia, dsTipoRegimePrevidencia) VALUES (2,""" & supDuplicaAspas("Regime próprio") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                Else
                    ' The table exists. The probe joins four single-row selects with UNION ALL,
                    ' each looking for one old code together with its exact old description, and
                    ' one match is enough to return a row. A table still holding only (1,
                    ' Celetista) yields one row, so the migration runs. A table already holding
                    ' the new codes 0 to 2 matches nothing, Rss3 is at EOF and nothing changes.
                    glbSQL = "select top 1 cdTipoRegimePrevidencia from SOLLERIO_TipoRegimePrevidencia"
                    glbSQL = glbSQL & "  Where cdTipoRegimePrevidencia = 0"
                    glbSQL = glbSQL & "   and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Estatutário") & """"
                    glbSQL = glbSQL & " Union All"

                    glbSQL = glbSQL & " select top 1 cdTipoRegimePrevidencia from SOLLERIO_TipoRegimePrevidencia"
                    glbSQL = glbSQL & " Where cdTipoRegimePrevidencia = 1"
                    glbSQL = glbSQL & "   and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Celetista") & """"
                    glbSQL = glbSQL & " Union All"

                    glbSQL = glbSQL & " select top 1 cdTipoRegimePrevidencia from SOLLERIO_TipoRegimePrevidencia"
                    glbSQL = glbSQL & "  Where cdTipoRegimePrevidencia = 2"
                    glbSQL = glbSQL & "   and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Contratual") & """"
                    glbSQL = glbSQL & " Union All"

                    glbSQL = glbSQL & " select top 1 cdTipoRegimePrevidencia  from SOLLERIO_TipoRegimePrevidencia"
                    glbSQL = glbSQL & "  Where cdTipoRegimePrevidencia = 3"
                    glbSQL = glbSQL & "   and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Eletivo") & """"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, Rss3) Then
                        ' Not EOF means at least one old pair is still present. The deletes and
                        ' inserts then run as a block, even when only some of the four pairs
                        ' remain.
                        If Not Rss3.EOF Then

                            ' Each delete matches code and description together, so a row holding
                            ' one of these codes with any other description is left in place. Code
                            ' 3 is deleted here and gets no replacement. After the migration the
                            ' table holds codes 0 to 2, plus any row kept by that rule.
                            glbSQL = "delete from SOLLERIO_TipoRegimePrevidencia"
                            glbSQL = glbSQL & " Where cdTipoRegimePrevidencia = 0"
                            glbSQL = glbSQL & " and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Estatutário") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimePrevidencia"
                            glbSQL = glbSQL & " Where cdTipoRegimePrevidencia = 1"
                            glbSQL = glbSQL & " and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Celetista") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimePrevidencia"
                            glbSQL = glbSQL & " Where cdTipoRegimePrevidencia = 2"
                            glbSQL = glbSQL & " and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Contratual") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimePrevidencia"
                            glbSQL = glbSQL & " Where cdTipoRegimePrevidencia = 3"
                            glbSQL = glbSQL & " and  dsTipoRegimePrevidencia = """ & supDuplicaAspas("Eletivo") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            ' If a row with code 0, 1 or 2 survived the deletes because its
                            ' description differed, the matching insert is refused where the key
                            ' is in place and is passed over. That row keeps its description.
                            glbSQL = "INSERT INTO SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia, dsTipoRegimePrevidencia) VALUES (0,""" & supDuplicaAspas("Sem vínculo") & """)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "INSERT INTO SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia, dsTipoRegimePrevidencia) VALUES (1,""" & supDuplicaAspas("Regime geral") & """)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "INSERT INTO SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia, dsTipoRegimePrevidencia) VALUES (2,""" & supDuplicaAspas("Regime próprio") & """)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                        End If
                        ' Rss3 is closed only when it was opened. The SOLLERIO_TipoRegimeTrabalho
                        ' probe below reuses it.
                        Rss3.Close()
                    End If
                End If

                ' Maps a one-character GP code to a regime code. The key spans both columns, so
                ' one GP code can be linked to several regime codes. This is the only _GP table
                ' here whose GP column is text rather than a small integer. Created empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoRegimePrevidencia_GP", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimePrevidencia_GP ("
                        glbSQL = glbSQL & " cdTipoRegimePrevidenciaGP VARCHAR(1) NOT NULL,"
                        glbSQL = glbSQL & " cdTipoRegimePrevidencia SMALLINT NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimePrevidencia_GP ("
                        glbSQL = glbSQL & "cdTipoRegimePrevidenciaGP TEXT(1),"
                        glbSQL = glbSQL & "cdTipoRegimePrevidencia  INTEGER"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimePrevidencia_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoRegimePrevidencia_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoRegimePrevidenciaGP, cdTipoRegimePrevidencia)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoRegimePrevidencia_GP (cdTipoRegimePrevidenciaGP, cdTipoRegimePrevidencia) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimePrevidencia_GP ADD Primary Key (cdTipoRegimePrevidenciaGP, cdTipoRegimePrevidencia)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If


                ' New-table path: created with a key on cdTipoRegimeTrabalho and seeded with codes
                ' 0 to 3.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoRegimeTrabalho", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimeTrabalho ("
                        glbSQL = glbSQL & " cdTipoRegimeTrabalho SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " dsTipoRegimeTrabalho VARCHAR(50) NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimeTrabalho ("
                        glbSQL = glbSQL & "cdTipoRegimeTrabalho INTEGER,"
                        glbSQL = glbSQL & "dsTipoRegimeTrabalho TEXT(50)"
                        glbSQL = glbSQL & ")"
                    End If

                    ' dsTipoRegimeTrabalho is 50 characters wide on both branches, wider than the
                    ' 20 used by the other description columns, and long enough for the old
                    ' descriptions the probe below looks for.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimeTrabalho WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoRegimeTrabalho PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoRegimeTrabalho)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimeTrabalho ADD Primary Key (cdTipoRegimeTrabalho)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If


                    ' These four texts are the same ones the SOLLERIO_TipoRegimePrevidencia step above
                    ' deletes from that table.
                    glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (0,""" & supDuplicaAspas("Estatutário") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (1,""" & supDuplicaAspas("Celetista") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (2,""" & supDuplicaAspas("Contratual") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (3,""" & supDuplicaAspas("Eletivo") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                Else
                    ' Existing-table path. Nine single-row selects joined by UNION ALL look for
                    ' the earlier descriptions of codes 0 to 8, each by exact code and text. Any
                    ' match returns a row and triggers the migration. A table already holding the
                    ' four current rows matches none of them, so the deletes and inserts run once.
                    ' The last select ends without a trailing Union All.
                    glbSQL = "select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 0 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Inativos / Pensionistas") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 1 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Efetivos") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 2 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Eletivos") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 3 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Cargo Comissionado") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 4 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Função de Confiança") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 5 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Contratação por Excepcional Interesse Público") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 6 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Emprego Público") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 7 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Benefício Previdenciário Temporário") & """ Union All"
                    glbSQL = glbSQL & " select top 1 cdTipoRegimeTrabalho from SOLLERIO_TipoRegimeTrabalho" &
                    "    where cdTipoRegimeTrabalho = 8 and " &
                    " dsTipoRegimeTrabalho = """ & supDuplicaAspas("À Disposição") & """"

                    ' This open succeeds or fails on its own, whatever happened with the earlier
                    ' probe. On failure both the migration and the Close are skipped.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, Rss3) Then
                        If Not Rss3.EOF Then

                            ' The nine deletes remove only exact old pairs. The four inserts that
                            ' follow restore codes 0 to 3 with their current texts, so codes 4 to
                            ' 8 end up absent unless a row with that code carried another
                            ' description and was kept.
                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 0 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Inativos / Pensionistas") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 1 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Efetivos") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 2 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Eletivos") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 3 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Cargo Comissionado") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 4 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Função de Confiança") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 5 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Contratação por Excepcional Interesse Público") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 6 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Emprego Público") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 7 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("Benefício Previdenciário Temporário") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "delete from SOLLERIO_TipoRegimeTrabalho" &
                            "    where cdTipoRegimeTrabalho = 8 and " &
                            " dsTipoRegimeTrabalho = """ & supDuplicaAspas("À Disposição") & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            ' Codes 0 to 3 receive the same four texts the new-table path inserts,
                            ' so both paths converge on the same content.
                            glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (0,""" & supDuplicaAspas("Estatutário") & """)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (1,""" & supDuplicaAspas("Celetista") & """)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (2,""" & supDuplicaAspas("Contratual") & """)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                            glbSQL = "INSERT INTO SOLLERIO_TipoRegimeTrabalho (cdTipoRegimeTrabalho, dsTipoRegimeTrabalho) VALUES (3,""" & supDuplicaAspas("Eletivo") & """)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            End If

                        End If
                        Rss3.Close()
                    End If
                End If

                ' Maps a GP code to a work-regime code. Both columns form the key, so a GP code
                ' may point at several regime codes, each once. Created empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoRegimeTrabalho_GP", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimeTrabalho_GP ("
                        glbSQL = glbSQL & " cdTipoRegimeTrabalhoGP SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " cdTipoRegimeTrabalho SMALLINT NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_TipoRegimeTrabalho_GP ("
                        glbSQL = glbSQL & "cdTipoRegimeTrabalhoGP INTEGER,"
                        glbSQL = glbSQL & "cdTipoRegimeTrabalho  INTEGER"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimeTrabalho_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoRegimeTrabalho_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoRegimeTrabalhoGP, cdTipoRegimeTrabalho)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoRegimeTrabalho_GP (cdTipoRegimeTrabalhoGP, cdTipoRegimeTrabalho) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_TipoRegimeTrabalho_GP ADD Primary Key (cdTipoRegimeTrabalhoGP, cdTipoRegimeTrabalho)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                ' Created empty, with a 20-character description and a key on
                ' cdUnidadeOrcamentaria. A cdTipoFonteRecurso column is added later in this loop,
                ' and the _GP reshaping reads that column through this table's key.
                If Not AuditaBaseDados("GP", "SOLLERIO_UnidadeOrcamentaria", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_UnidadeOrcamentaria ("
                        glbSQL = glbSQL & " cdUnidadeOrcamentaria SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " dsUnidadeOrcamentaria VARCHAR(20) NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_UnidadeOrcamentaria ("
                        glbSQL = glbSQL & "cdUnidadeOrcamentaria INTEGER,"
                        glbSQL = glbSQL & "dsUnidadeOrcamentaria TEXT(20)"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_UnidadeOrcamentaria PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdUnidadeOrcamentaria)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_UnidadeOrcamentaria (cdUnidadeOrcamentaria) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria ADD Primary Key (cdUnidadeOrcamentaria)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If


                ' As first created, the key is (cdUnidadeOrcamentariaGP, cdUnidadeOrcamentaria).
                ' On glbPlataforma 2 the guarded step near the end of the loop replaces this
                ' layout with (cdUnidadeOrcamentariaGP, cdTipoFonteRecurso) and drops
                ' cdUnidadeOrcamentaria.
                If Not AuditaBaseDados("GP", "SOLLERIO_UnidadeOrcamentaria_GP", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_UnidadeOrcamentaria_GP ("
                        glbSQL = glbSQL & " cdUnidadeOrcamentariaGP SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " cdUnidadeOrcamentaria SMALLINT NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_UnidadeOrcamentaria_GP ("
                        glbSQL = glbSQL & "cdUnidadeOrcamentariaGP INTEGER,"
                        glbSQL = glbSQL & "cdUnidadeOrcamentaria  INTEGER"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_UnidadeOrcamentaria_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdUnidadeOrcamentariaGP, cdUnidadeOrcamentaria)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_UnidadeOrcamentaria_GP (cdUnidadeOrcamentariaGP, cdUnidadeOrcamentaria) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria_GP ADD Primary Key (cdUnidadeOrcamentariaGP, cdUnidadeOrcamentaria)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If

                ' Seeded with codes 1 to 3 only. There is no row with code 0, unlike the schooling
                ' and regime tables.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoInativacao", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_TipoInativacao ("
                        glbSQL = glbSQL & " cdTipoInativacao SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " dsTipoInativacao VARCHAR(20) NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_TipoInativacao ("
                        glbSQL = glbSQL & "cdTipoInativacao INTEGER,"
                        glbSQL = glbSQL & "dsTipoInativacao TEXT(20)"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_TipoInativacao WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoInativacao PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoInativacao)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoInativacao (cdTipoInativacao) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_TipoInativacao ADD Primary Key (cdTipoInativacao)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoInativacao (cdTipoInativacao, dsTipoInativacao) VALUES (1,""" & supDuplicaAspas("Voluntária") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoInativacao (cdTipoInativacao, dsTipoInativacao) VALUES (2,""" & supDuplicaAspas("Compulsória") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_TipoInativacao (cdTipoInativacao, dsTipoInativacao) VALUES (3,""" & supDuplicaAspas("Invalidez") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' Maps GP codes to inactivation codes, keyed on the pair, and created empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoInativacao_GP", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_TipoInativacao_GP ("
                        glbSQL = glbSQL & " cdTipoInativacaoGP SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " cdTipoInativacao SMALLINT NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_TipoInativacao_GP ("
                        glbSQL = glbSQL & "cdTipoInativacaoGP INTEGER,"
                        glbSQL = glbSQL & "cdTipoInativacao  INTEGER"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_TipoInativacao_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoInativacao_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoInativacaoGP, cdTipoInativacao)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_TipoInativacao_GP (cdTipoInativacaoGP, cdTipoInativacao) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_TipoInativacao_GP ADD Primary Key (cdTipoInativacaoGP, cdTipoInativacao)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If

                ' Unlike its neighbours, this table is built with one statement form whatever
                ' glbPlataforma is: INT IDENTITY and INTEGER, sent through supExecutaSQL on
                ' glbDatabaseEmpresaODBC alone, with no TableDefs refresh and no check of the
                ' outcome. The surrogate ID is the key, so one cdVerbaGP may appear in several
                ' rows, each with its own inOperacao, inValor and TIPO.
                If Not AuditaBaseDados("GP", "SOLLERIO_Verba_GP", " ", " ", 0) Then
                    glbSQL = "CREATE TABLE SOLLERIO_Verba_GP ("
                    glbSQL = glbSQL & " ID INT IDENTITY, "
                    glbSQL = glbSQL & " cdVerbaGP SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " inOperacao VARCHAR(1),"
                    glbSQL = glbSQL & " inValor VARCHAR(1),"
                    glbSQL = glbSQL & " TIPO INTEGER "
                    glbSQL = glbSQL & ")"

                    supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC)
                    ' The key on ID is added as a separate statement after the CREATE, with no
                    ' clustering or filegroup options.
                    glbSQL = " ALTER TABLE SOLLERIO_Verba_GP ADD CONSTRAINT PK_SOLLERIO_Verba_GP PRIMARY KEY(ID) "

                    supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC)

                End If

                ' Keyed on cdVerbaGP alone, so each cdVerbaGP has at most one inOperacao and
                ' inValor pair here, one character each. Created empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_VerbaRemunFolhaRescisao_GP", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_VerbaRemunFolhaRescisao_GP ("
                        glbSQL = glbSQL & " cdVerbaGP SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " inOperacao VARCHAR(1),"
                        glbSQL = glbSQL & " inValor VARCHAR(1)"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_VerbaRemunFolhaRescisao_GP ("
                        glbSQL = glbSQL & "cdVerbaGP INTEGER,"
                        glbSQL = glbSQL & "inOperacao TEXT(1),"
                        glbSQL = glbSQL & "inValor TEXT(1)"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_VerbaRemunFolhaRescisao_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_VerbaRemunFolhaRescisao_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdVerbaGP)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_VerbaRemunFolhaRescisao_GP (cdVerbaGP) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_VerbaRemunFolhaRescisao_GP ADD Primary Key (cdVerbaGP)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If

                ' Same layout and key as SOLLERIO_VerbaRemunFolhaRescisao_GP: at most one row per
                ' cdVerbaGP.
                If Not AuditaBaseDados("GP", "SOLLERIO_VerbaRemun13_GP", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_VerbaRemun13_GP ("
                        glbSQL = glbSQL & " cdVerbaGP SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " inOperacao VARCHAR(1),"
                        glbSQL = glbSQL & " inValor VARCHAR(1)"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_VerbaRemun13_GP ("
                        glbSQL = glbSQL & "cdVerbaGP INTEGER,"
                        glbSQL = glbSQL & "inOperacao TEXT(1),"
                        glbSQL = glbSQL & "inValor TEXT(1)"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_VerbaRemun13_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_VerbaRemun13_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdVerbaGP)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_VerbaRemun13_GP (cdVerbaGP) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_VerbaRemun13_GP ADD Primary Key (cdVerbaGP)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If

                ' Relationship-degree list with 30-character descriptions, keyed on
                ' cdGrauParentesco.
                If Not AuditaBaseDados("GP", "SOLLERIO_GrauParentesco", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_GrauParentesco ("
                        glbSQL = glbSQL & " cdGrauParentesco SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " dsGrauParentesco VARCHAR(30) NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_GrauParentesco ("
                        glbSQL = glbSQL & "cdGrauParentesco INTEGER,"
                        glbSQL = glbSQL & "dsGrauParentesco TEXT(30)"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_GrauParentesco WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_GrauParentesco PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdGrauParentesco)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_GrauParentesco (cdGrauParentesco) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_GrauParentesco ADD Primary Key (cdGrauParentesco)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    ' Eight rows with codes 1 to 8 and no code 0. Each text goes through
                    ' supDuplicaAspas inside double quotes, as in the other seeded tables of this
                    ' loop.
                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (1,""" & supDuplicaAspas("Cônjuge/Companheiro") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (2,""" & supDuplicaAspas("Ex-Cônjuge/Ex-Companheiro") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (3,""" & supDuplicaAspas("Filho") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (4,""" & supDuplicaAspas("Enteado") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (5,""" & supDuplicaAspas("Tutelado") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (6,""" & supDuplicaAspas("Pai/Mãe") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (7,""" & supDuplicaAspas("Irmão") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (8,""" & supDuplicaAspas("Outros") & """)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' Maps GP codes to relationship codes, keyed on the pair, and created empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_GrauParentesco_GP", " ", " ", 0) Then
                    If glbPlataforma = 2 Then
                        glbSQL = "CREATE TABLE SOLLERIO_GrauParentesco_GP ("
                        glbSQL = glbSQL & " cdGrauParentescoGP SMALLINT NOT NULL,"
                        glbSQL = glbSQL & " cdGrauParentesco SMALLINT NOT NULL"
                        glbSQL = glbSQL & ")"
                    Else
                        glbSQL = "CREATE TABLE SOLLERIO_GrauParentesco_GP ("
                        glbSQL = glbSQL & "cdGrauParentescoGP INTEGER,"
                        glbSQL = glbSQL & "cdGrauParentesco  INTEGER"
                        glbSQL = glbSQL & ")"
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If glbPlataforma = 2 Then
                        glbSQL = "ALTER TABLE SOLLERIO_GrauParentesco_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_GrauParentesco_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdGrauParentescoGP, cdGrauParentesco)"
                        glbSQL = glbSQL & " ON [PRIMARY]"

                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    ElseIf glbPlataforma = 1 Then
                        glbSQL = "CREATE INDEX PrimaryKey ON SOLLERIO_GrauParentesco_GP (cdGrauParentescoGP, cdGrauParentesco) WITH PRIMARY"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    Else
                        glbSQL = "ALTER TABLE SOLLERIO_GrauParentesco_GP ADD Primary Key (cdGrauParentescoGP, cdGrauParentesco)"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If

                ' A column-level check: AuditaBaseDados receives a column name as its third
                ' argument. The new FLOAT column starts null on existing rows, so the update right
                ' after sets them to 0. Rows inserted later with no value stay null, since the
                ' update runs only inside this block. If the ALTER fails, the update fails too,
                ' and both are passed over.
                If Not AuditaBaseDados("GP", "OrgaoTCEPE", "cdUnidadeGestora", " ", 0) Then
                    glbSQL = "Alter table OrgaoTCEPE add column cdUnidadeGestora FLOAT"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If
                    glbSQL = "Update OrgaoTCEPE set cdUnidadeGestora = 0 where cdUnidadeGestora is null"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' Same pattern for a two-character column: existing rows get 'PE', and later rows
                ' without a value stay null. This update uses a single-quoted literal rather than
                ' the double-quote form of the seed inserts.
                If Not AuditaBaseDados("GP", "OrgaoTCEPE", "sqUfOrgaoClasse", " ", 0) Then
                    glbSQL = "Alter table OrgaoTCEPE add column sqUfOrgaoClasse varchar(2)"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If
                    glbSQL = "Update OrgaoTCEPE set sqUfOrgaoClasse = 'PE' where sqUfOrgaoClasse is null"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' This check passes 'A' and 10 as its last two arguments instead of the blank and
                ' 0 used elsewhere. The block widens cdOrgao from the four characters it was
                ' created with to ten and keeps NOT NULL. Existing codes are unchanged, and codes
                ' of up to ten characters fit afterwards.
                If Not AuditaBaseDados("GP", "OrgaoTCEPE", "cdOrgao", "A", 10) Then
                    ' Desvinculei a PK de tabela relacionadas antes de altera o tamanho do campo PK
                    supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "OrgaoTCEPE", "", 2)

                    ' The key on cdOrgao has to be gone before the column type can change, which
                    ' is why supTrataDependenciaTabela runs first. The key is put back only after
                    ' the change.
                    glbSQL = "Alter table OrgaoTCEPE alter column cdOrgao varchar(10) not null"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    ' Rebuilds the key under the same name, PK_OrgaoTCEPE, used when the table was
                    ' created. If the old constraint is still present, this statement is refused
                    ' and passed over. The alter and this rebuild use one syntax for every
                    ' glbPlataforma value.
                    glbSQL = "ALTER TABLE OrgaoTCEPE WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_OrgaoTCEPE PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdOrgao)"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' This table and the following ones up to SOLLERIO_AtoPessoal_GP are created in SQL
                ' Server syntax with no branch on glbPlataforma. The key covers both columns, so
                ' each (cdTipoCargoGP, cdTipoVinculo) pair is stored once and either side may
                ' repeat.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoVinculoGP", " ", " ", 0) Then
                    glbSQL = "CREATE TABLE SOLLERIO_TipoVinculoGP ("
                    glbSQL = glbSQL & "cdTipoCargoGP SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "cdTipoVinculo SMALLINT NOT NULL)"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "ALTER TABLE SOLLERIO_TipoVinculoGP WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoVinculoGP PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdTipoCargoGP,cdTipoVinculo)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If
                ' Seeded with codes 1, 2 and 9. The texts are single-quoted literals without
                ' supDuplicaAspas, and none of them contains a single quote.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoFonteRecurso_GP", " ", " ", 0) Then
                    glbSQL = "CREATE TABLE SOLLERIO_TipoFonteRecurso_GP ("
                    glbSQL = glbSQL & " cdTipoFonteRecurso smallint NOT NULL,"
                    glbSQL = glbSQL & " dsTipoFonteRecurso varchar(50)"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "ALTER TABLE SOLLERIO_TipoFonteRecurso_GP WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoFonteRecurso_GP PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdTipoFonteRecurso)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "Insert into SOLLERIO_TipoFonteRecurso_GP (cdTipoFonteRecurso,dsTipoFonteRecurso) values (1,'Recurso do FUNDEB - Magistério(60%)')"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "Insert into SOLLERIO_TipoFonteRecurso_GP (cdTipoFonteRecurso,dsTipoFonteRecurso) values (2,'Recurso do FUNDEB - Outras Despesas(40%)')"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "Insert into SOLLERIO_TipoFonteRecurso_GP (cdTipoFonteRecurso,dsTipoFonteRecurso) values (9,'Outros')"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' dsVencimentoBaseObrigatorio is three characters wide, exactly the length of both
                ' values the seeds put in it, Sim and Não. The table is keyed on cdTipoVinculo.
                If Not AuditaBaseDados("GP", "SOLLERIO_TipoVinculo", " ", " ", 0) Then
                    glbSQL = "CREATE TABLE SOLLERIO_TipoVinculo ("
                    glbSQL = glbSQL & " cdTipoVinculo smallint NOT NULL,"
                    glbSQL = glbSQL & " dsTipoVinculo varchar(50),"
                    glbSQL = glbSQL & "dsVencimentoBaseObrigatorio varchar(3)"
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "ALTER TABLE SOLLERIO_TipoVinculo WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoVinculo PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdTipoVinculo)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    ' Eleven rows go in through subInsereRegistroSOLLERIO_TipoVinculo, with codes
                    ' 0 to 9 and 99, each with a description and Sim or Não. Codes 2 and 4 are the
                    ' two marked Sim. These calls run only on the path where the table was just
                    ' created.
                    subInsereRegistroSOLLERIO_TipoVinculo(0, "Inativos", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(1, "Pensionistas", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(2, "Efetivos", "Sim")
                    subInsereRegistroSOLLERIO_TipoVinculo(3, "Eletivos", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(4, "Cargo Comissionado", "Sim")
                    subInsereRegistroSOLLERIO_TipoVinculo(5, "Função de Confiança", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(6, "Contratação por excepcional interesse público", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(7, "Emprego público", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(8, "Benefício previdenciário temporário", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(9, "À disposição", "Não")
                    subInsereRegistroSOLLERIO_TipoVinculo(99, "Outros", "Não")

                End If

                ' Units present when the column is added get cdTipoFonteRecurso 0. That value is
                ' not among the codes 1, 2 and 9 seeded into SOLLERIO_TipoFonteRecurso_GP.
                If Not AuditaBaseDados("GP", "SOLLERIO_UnidadeOrcamentaria", "cdTipoFonteRecurso", " ", 0) Then

                    ' The column is added as a nullable smallint, with the same statement whatever
                    ' glbPlataforma is.
                    glbSQL = "Alter Table SOLLERIO_UnidadeOrcamentaria add column cdTipoFonteRecurso smallint"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    ' Sets 0 wherever the new column is null. Right after the ALTER, that is every
                    ' existing row.
                    glbSQL = "Update SOLLERIO_UnidadeOrcamentaria set cdTipoFonteRecurso = 0 where cdTipoFonteRecurso is null"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' At most one row per cdVerbaGP. This table and SOLLERIO_VerbaValorContrPrevid_GP
                ' share the same layout.
                If Not AuditaBaseDados("GP", "SOLLERIO_VerbaBaseContrPrevid_GP", " ", " ", 0) Then
                    glbSQL = "CREATE TABLE SOLLERIO_VerbaBaseContrPrevid_GP ("
                    glbSQL = glbSQL & "cdVerbaGP SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                    glbSQL = glbSQL & "inValor VARCHAR(1) )"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "ALTER TABLE SOLLERIO_VerbaBaseContrPrevid_GP WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_VerbaBaseContrPrevid_GP PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdVerbaGP)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If
                End If

                If Not AuditaBaseDados("GP", "SOLLERIO_VerbaValorContrPrevid_GP", " ", " ", 0) Then
                    glbSQL = "CREATE TABLE SOLLERIO_VerbaValorContrPrevid_GP ("
                    glbSQL = glbSQL & "cdVerbaGP SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                    glbSQL = glbSQL & "inValor VARCHAR(1) )"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "ALTER TABLE SOLLERIO_VerbaValorContrPrevid_GP WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_VerbaValorContrPrevid_GP PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdVerbaGP)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' Reshapes SOLLERIO_UnidadeOrcamentaria_GP, but only when glbPlataforma is 2. On
                ' any other platform the guard passes and nothing changes. The order is: add the
                ' new column, drop the old key, add the new key, fill the column, then drop
                ' cdUnidadeOrcamentaria.
                If Not AuditaBaseDados("GP", "SOLLERIO_UnidadeOrcamentaria_GP", "cdTipoFonteRecurso", " ", 0) Then

                    If glbPlataforma = 2 Then
                        ' Added as a nullable smallint, so every existing row holds null in it
                        ' until the UPDATE further down runs.
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria_GP ADD COLUMN cdTipoFonteRecurso SMALLINT"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If

                        ' The old key includes cdUnidadeOrcamentaria, so it has to be dropped
                        ' before that column can be removed at the end of this block.
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria_GP DROP"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_UnidadeOrcamentaria_GP "
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If

                        ' The new key is (cdUnidadeOrcamentariaGP, cdTipoFonteRecurso), under the
                        ' same constraint name as the old one. After the reshaping, each GP code
                        ' can appear once per funding-type code.
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria_GP WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_UnidadeOrcamentaria_GP PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdUnidadeOrcamentariaGP, cdTipoFonteRecurso)"
                        glbSQL = glbSQL & " ON [PRIMARY]"
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If

                        ' Copies each unit's cdTipoFonteRecurso by matching
                        ' cdUnidadeOrcamentariaGP against
                        ' SOLLERIO_UnidadeOrcamentaria.cdUnidadeOrcamentaria. That table's key on
                        ' cdUnidadeOrcamentaria means at most one row can match. A GP code with no
                        ' matching unit gets null.
                        glbSQL = "UPDATE SOLLERIO_UnidadeOrcamentaria_GP SET SOLLERIO_UnidadeOrcamentaria_gp.cdtipofonterecurso = (SELECT SOLLERIO_UnidadeOrcamentaria.cdTipoFonteRecurso "
                        glbSQL = glbSQL & " FROM SOLLERIO_UnidadeOrcamentaria WHERE SOLLERIO_UnidadeOrcamentaria_gp.cdUnidadeOrcamentariaGP = SOLLERIO_UnidadeOrcamentaria.cdUnidadeOrcamentaria) "
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If

                        ' After this the table holds only cdUnidadeOrcamentariaGP and
                        ' cdTipoFonteRecurso. The unit code that used to be the second key column
                        ' is gone.
                        glbSQL = "ALTER TABLE SOLLERIO_UnidadeOrcamentaria_GP DROP"
                        glbSQL = glbSQL & " COLUMN cdUnidadeOrcamentaria "
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        End If
                    End If

                End If

                ' A single-column list of company codes, keyed so each code is stored once.
                ' Created empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_EmpresaAgrupada ", " ", " ", 0) Then
                    glbSQL = "CREATE TABLE SOLLERIO_EmpresaAgrupada  ("
                    glbSQL = glbSQL & "cdEmpresaAgrupada SMALLINT NOT NULL )"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = "ALTER TABLE SOLLERIO_EmpresaAgrupada WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_EmpresaAgrupada PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdEmpresaAgrupada)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' Built with bracketed SQL Server identifiers, with the key declared inside the
                ' CREATE TABLE instead of added by a following ALTER. One statement both creates
                ' and keys the table. This statement and its seeds pass 512 rather than the 128
                ' and 640 used above.
                If Not AuditaBaseDados("GP", "SOLLERIO_AtoPessoal", " ", " ", 0) Then


                    glbSQL = " CREATE TABLE [SOLLERIO_AtoPessoal] ( " &
                                    "  [cdAtoPessoal] [SmallInt] NOT NULL  " &
                                        ",[dsAtoPessoal] [varchar](80) NOT NULL  " &
                                        ",[cdTipoMovimentoAto] [smallint] NOT NULL  " &
                                        ",CONSTRAINT [PK_SOLLERIO_AtoPessoal] PRIMARY KEY CLUSTERED " &
                                        "(" &
                                        "[cdAtoPessoal] ASC" &
                                        ") " &
                                        ") ON [PRIMARY] "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    ' Forty-four rows are seeded: codes 1 to 13, 16 to 35, 38 to 47 and 99, so 14,
                    ' 15, 36 and 37 are absent. cdTipoMovimentoAto takes only the values 1, 2 and
                    ' 5, each written through CStr. The longest description, at 75 characters,
                    ' fits the 80-character column. The texts are single-quoted literals without
                    ' supDuplicaAspas, and none contains a single quote.
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (1, 'Admissão p/ cargo efetivo / vitalício / militar', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (2, 'Admissão p/ cargo comissionado', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (3, 'Admissão p/ emprego público', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                       " VALUES (4, 'Reintegração', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (5, 'Aposentadoria', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (6, 'Transferência para a reserva', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (7, 'Reforma', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (8, 'Exoneração/ Demissão de cargo efetivo', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (9, 'Exoneração/ Demissão de cargo comissionado', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (10, 'Exoneração/ Demissão de emprego público', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (11, 'Falecimento', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (12, 'Contratação por excepcional interesse público', " & CStr(1) & " ) "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (13, 'Dispensa de função gratificada', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (16, 'À disposição com ônus', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (17, 'À disposição sem ônus', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (18, 'Disponibilidade', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (19, 'Reversão', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (20, 'Diplomação p/ cargo Eletivo', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (21, 'Outro Benefício previdenciário (Auxílio Saúde, Sal. Maternidade, etc)', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                   " VALUES (22, 'Alteração da unidade orçamentária de trabalho', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                   " VALUES (23, 'Retorno de afastamento (contando ou não tempo de serviço)', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                   " VALUES (24, 'Retorno de servidor que se encontrava à disposição (com ou sem ônus)', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                   " VALUES (25, 'Retorno de servidor que se encontrava em gozo de Benefício Previdenciário', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (26, 'Rescisão de contratação por excepcional interesse público', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (27, 'Término de contratação por excepcional interesse público', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (28, 'Reestruturação de cargos', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (29, 'Alteração de regime previdenciário', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (30, 'Alteração de regime de Trabalho', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If


                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (31, 'Readaptação', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (32, 'Aproveitamento', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (33, 'Recondução', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (34, 'Reenquadramento', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (35, 'Designação para exercício de função gratificada', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (38, 'Pensão por morte', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (39, 'Pensão especial', " & CStr(1) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                     " VALUES (40, 'Afastamento contando o tempo de serviço, contando tempo de contribuição', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (41, 'Afastamento contando o tempo de serviço, sem contar tempo de contribuição', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                       " VALUES (42, 'Afastamento sem contar o tempo de serviço, contando tempo de contribuição', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                       " VALUES (43, 'Afastamento sem contar o tempo de serviço, sem contar tempo de contribuição', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (44, 'Saída de cargo eletivo', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (45, 'Entrada de servidor cedido por outro órgão', " & CStr(1) & " ) "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                        " VALUES (46, 'Saída de servidor cedido por outro órgão', " & CStr(2) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                      " VALUES (47, 'Promoção', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " &
                   " VALUES (99, 'Outros', " & CStr(5) & ") "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' Created with no primary key, unlike the other _GP tables in this loop, so the
                ' same (cdAtoPessoalGP, cdAtoPessoal) pair can be stored more than once. Created
                ' empty.
                If Not AuditaBaseDados("GP", "SOLLERIO_AtoPessoal_GP", " ", " ", 0) Then

                    glbSQL = " CREATE TABLE [SOLLERIO_AtoPessoal_GP] ( " &
                                    "  [cdAtoPessoalGP] [SmallInt] NOT NULL  " &
                                        ",[cdAtoPessoal] [smallint] NOT NULL  " &
                                        ") ON [PRIMARY] "
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    End If

                End If

                ' Moves on to the next company. Each step of the loop body runs for every company,
                ' and its own AuditaBaseDados guard decides per database whether anything is done.
                Rss2.MoveNext()
            Loop
            ' Rss2 is closed only after the last company, since it stayed open through the whole
            ' loop.
            Rss2.Close()
        End If

        ' After the loop, glbDataBaseEmpresa points at the last listed company, and this call
        ' reopens the company in glbCdEmpresa. It is reached only when neither early Exit Sub was
        ' taken.
        AbreDatabaseEmpresa(glbCdEmpresa)

    End Sub


End Class
