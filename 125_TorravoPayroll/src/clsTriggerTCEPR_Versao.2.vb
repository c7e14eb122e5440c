' Brings the company database's schema up to the layout that the Paraná audit-court export code
' uses, then hands over to CarregaTabelas. CriaTabelas first reads the head-office branch and its
' state. If the state is not PR, it closes the databases and asks the application to exit. Next it
' prunes pay-item mapping rows whose code has no description. After that it works through a fixed
' sequence of steps: create a table, add its primary key in the dialect named by glbPlataforma,
' add missing columns and fill their nulls, and move one column's data through a temporary copy.
' Every statement is built in the shared glbSQL string and run through supCreateRecordset, and
' single-row lookups are read back from the shared glbSnapShot.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerTCEPR_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Runs as one pass with no parameters. Most steps ignore a False result from
    ''' supCreateRecordset, so a statement that does not succeed is passed over and the next step
    ''' still runs. Order matters in places: TCPR2Instalacao is created before its nulls are zeroed
    ''' and before cdEntidadeOrigem is filled from it, and TCPR2Cadastro is created before its
    ''' columns are added. A few steps end the method early with Exit Sub; each of those also skips
    ''' the CarregaTabelas call at the end.
    ''' </summary>
    Private Sub CriaTabelas()

        ' Reused for several recordsets in turn, each opened through supCreateRecordset's last
        ' argument: the company and branch row, the code lists of the two pay-item mapping tables,
        ' and the rows of the temporary TCPR2Cadastro copy.
        Dim rs As DAORecordset
        ' Holds the name of the temporary copy table built during the cdVincPar migration. It is
        ' blanked at the start and is given a value only inside that migration.
        Dim sab As String

        ' From here on, a runtime error in any statement makes execution continue at the next
        ' statement instead of leaving the method. A failing field read or Close call therefore
        ' does not stop the schema steps that follow.
        On Error Resume Next

        'RETORNA DADOS 'Filial Matriz' E VERIFICA QUE SE TRATA DA FOLHA 
        sab = ""

        ' Joins Empresa to Filial on cdFilial, so the row carries the head-office branch's cdPais
        ' and cdUF, which the state lookup below needs. An empty result means no branch matches
        ' the company.
        glbSQL = "Select * from Empresa,Filial "
        glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"

        ' The recordset is handed back through rs. If the query cannot be opened, the mouse
        ' pointer is restored, glbSnapShot is closed and the method ends before any schema step,
        ' so CarregaTabelas is not called.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SCROLLOCK, glbPlataforma, rs) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbSnapShot.Close()
            Exit Sub
        End If

        ' The state check runs only when a branch row is found. Otherwise the user is told that
        ' the head office is not registered, and Ctrl+F4 is sent.
        If rs.EOF = False Then

            ' Looks up the branch's state in UnidadeFederacao on glbDatabase, not on the company
            ' database. The numeric codes are pasted into the text unquoted; for example, cdPais 2
            ' and cdUF 7 give "... where cdPais = 2 and cdUF =7".
            glbSQL = "Select * from UnidadeFederacao"
            glbSQL = glbSQL & " where cdPais = " & rs("cdPais").Value
            glbSQL = glbSQL & " and   cdUF =" & rs("cdUF").Value

            ' Called without a recordset argument, so the result is read from glbSnapShot
            ' afterwards. If it cannot be opened, both recordsets are closed, Ctrl+F4 is sent and
            ' the method ends before any schema step.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_SCROLLOCK, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                glbSnapShot.Close()
                rs.Close()
                ' In SendKeys key syntax, ^ stands for Ctrl, so "^{F4}" sends Ctrl+F4 to the
                ' window that has the focus.
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            If glbSnapShot.EOF = False Then

                ' The program serves only a head office whose state abbreviation is PR. For
                ' example, a branch registered under sgUF "SC" gets the critical message; both the
                ' company and the shared database are then closed and the application is told to
                ' exit.
                If glbSnapShot("sgUF").Value <> "PR" Then
                    glbSnapShot.Close()

                    supSMsgBox("Este programa refere-se ao Tribunal de Contas do Paraná !", vbCritical)
                    rs.Close()

                    glbDataBaseEmpresa.Close()
                    glbDatabase.Close()

                    VB6Methods.ApplicationExit6()
                End If

            Else

                ' A branch row whose codes match no UnidadeFederacao row means the head office's
                ' address has not been registered. The user is told so, both recordsets are closed
                ' and Ctrl+F4 is sent.
                supSMsgBox("Falta Cadastrar Endereço da Filial Matriz!", vbCritical)
                rs.Close()
                glbSnapShot.Close()

                modRotinas.SendKeys("^{F4}", False)

            End If

            glbSnapShot.Close()

        Else

            ' No Empresa and Filial pair matched on cdFilial, so the head office itself is
            ' missing. The message reports this before rs is closed and Ctrl+F4 is sent.
            supSMsgBox("Falta Cadastrar a Filial Matriz!", vbCritical)

            rs.Close()
            modRotinas.SendKeys("^{F4}", False)
        End If

        rs.Close()

        On Error Resume Next

        ' Runs when AuditaBaseDados returns True for InstalacaoTCEVerbas. Each cdVerba in that
        ' table is passed to BuscaDescricao together with the table name Verba, the key field
        ' cdVerba and the field dsVerba. When the returned text trims to an empty string, every
        ' mapping row with that code is deleted; codes with a description stay.
        If AuditaBaseDados("GP", "InstalacaoTCEVerbas", " ", " ", 0) Then

            glbSQL = "SELECT cdVerba from InstalacaoTCEVerbas"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SCROLLOCK, glbPlataforma, rs) Then

            End If

            ' One BuscaDescricao call is made per row read, so a code that appears in many mapping
            ' rows is looked up once for each of them. MoveNext then advances rs to the next row.
            Do While rs.EOF = False

                glbItemSelect = BuscaDescricao("Verba", rs("cdVerba").Value, "cdVerba", "dsVerba", "")

                If CStr(Trim(glbItemSelect)) = "" Then
                    glbSQL = "DELETE FROM InstalacaoTCEVerbas WHERE "
                    ' The code goes into the WHERE clause as a bare number. For example, CdVerba =
                    ' 230 removes rows for pay item 230 under every state, report, column, year,
                    ' month and percentage at once.
                    glbSQL = glbSQL & "CdVerba = " & rs("cdVerba").Value
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then

                    End If

                End If

                rs.MoveNext()

            Loop

            rs.Close()

        End If

        ' The same pruning for the PCA mapping table: each cdVerba is looked up in Verba, and a
        ' blank description deletes all rows with that code, matched by cdVerba alone.
        If AuditaBaseDados("GP", "INSTALACAOTCEVERBASPCA", " ", " ", 0) Then

            glbSQL = "SELECT cdVerba from INSTALACAOTCEVERBASPCA"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SCROLLOCK, glbPlataforma, rs) Then

            End If

            Do While rs.EOF = False

                glbItemSelect = BuscaDescricao("Verba", rs("cdVerba").Value, "cdVerba", "dsVerba", "")

                If CStr(Trim(glbItemSelect)) = "" Then
                    glbSQL = "DELETE FROM INSTALACAOTCEVERBASPCA WHERE "
                    glbSQL = glbSQL & "CdVerba = " & rs("cdVerba").Value
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then

                    End If

                End If

                rs.MoveNext()

            Loop

            rs.Close()

        End If

        ' Runs when AuditaBaseDados returns True for dsTipoCargoTODOS on TCPR2TipoCargo. Null
        ' entries become a single space, and Chr(34) wraps the value in double-quote characters,
        ' so the statement reads: set dsTipoCargoTODOS = " " where dsTipoCargoTODOS is null. Rows
        ' that already hold text are untouched.
        If AuditaBaseDados("GP", "TCPR2TipoCargo", "dsTipoCargoTODOS", " ", 0) Then

            glbSQL = "UPDATE TCPR2TipoCargo set dsTipoCargoTODOS = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            glbSQL = glbSQL & " where dsTipoCargoTODOS is null"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If

        End If

        If AuditaBaseDados("GP", "TCPR2Instalacao", " ", " ", 0) Then
        End If

        ' Creates the installation settings table. SQL Server gets FLOAT and SMALLINT columns;
        ' every other platform gets DOUBLE and INTEGER, so one branch serves both DAO and any
        ' further platform. No primary key step follows for this table.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2Instalacao ("
            glbSQL = glbSQL & "idPessoa FLOAT,"
            glbSQL = glbSQL & "inQuebraLotacao SMALLINT,"
            glbSQL = glbSQL & "inCompostoCodigo SMALLINT,"
            glbSQL = glbSQL & "inCompostoDescricao SMALLINT,"
            glbSQL = glbSQL & "inCompostoAbreviado SMALLINT,"
            glbSQL = glbSQL & "inComMascara SMALLINT)"
        Else
            glbSQL = "CREATE TABLE TCPR2Instalacao ("
            glbSQL = glbSQL & "idPessoa DOUBLE,"
            glbSQL = glbSQL & "inQuebraLotacao INTEGER,"
            glbSQL = glbSQL & "inCompostoCodigo INTEGER,"
            glbSQL = glbSQL & "inCompostoDescricao INTEGER,"
            glbSQL = glbSQL & "inCompostoAbreviado INTEGER,"
            glbSQL = glbSQL & "inComMascara INTEGER)"
        End If


        ' The False branch is empty: the method carries on whether or not the table was created,
        ' and the null fill-ins below run either way. Only a True result on DAO leads to the
        ' TableDefs refresh. Every CREATE and key step that follows uses this same pattern.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Replaces nulls with 0 in each of the six settings columns, one statement per column.
        ' These run on every call, not only after the table is created; once no null remains, a
        ' repeat run changes no rows.
        glbSQL = "update TCPR2Instalacao set idPessoa = 0 where idPessoa is null"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

        glbSQL = "update TCPR2Instalacao set inQuebraLotacao = 0 where inQuebraLotacao is null"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

        glbSQL = "update TCPR2Instalacao set inCompostoCodigo = 0 where inCompostoCodigo is null"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

        glbSQL = "update TCPR2Instalacao set inCompostoDescricao = 0 where inCompostoDescricao is null"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

        glbSQL = "update TCPR2Instalacao set inCompostoAbreviado = 0 where inCompostoAbreviado is null"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

        glbSQL = "update TCPR2Instalacao set inComMascara = 0 where inComMascara is null"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

        ' TCPR2Padrao is a lookup keyed by cdPadrao, with a description and InAgentePolitico. On
        ' SQL Server the key column is declared NOT NULL because SQL Server rejects a PRIMARY KEY
        ' on a nullable column; the other branch declares no nullability, and the key is added in
        ' the next step.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2Padrao ("
            glbSQL = glbSQL & "cdPadrao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "DsPadrao VARCHAR(50),"
            glbSQL = glbSQL & "InAgentePolitico SMALLINT)"
        Else
            glbSQL = "CREATE TABLE TCPR2Padrao ("
            glbSQL = glbSQL & "cdPadrao INTEGER,"
            glbSQL = glbSQL & "DsPadrao TEXT(50),"
            glbSQL = glbSQL & "InAgentePolitico INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds the primary key in one of three dialects chosen by glbPlataforma. DAO gets the Jet
        ' form CREATE INDEX PrimaryKey ... WITH PRIMARY, SQL Server gets a named clustered
        ' constraint on the PRIMARY filegroup, and any other platform gets plain ALTER TABLE ADD
        ' PRIMARY KEY. The table step has only two branches, so other platforms are built with the
        ' Jet type names and keyed with the standard statement.
        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2Padrao"
            glbSQL = glbSQL & "(cdPadrao) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2Padrao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2Padrao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdPadrao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2Padrao ADD PRIMARY KEY (cdPadrao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' TCPR2PadraoCargo links a standard code to a job code, and the two columns together form
        ' the key. A job may therefore sit under several standards, but each pair only once: (3,
        ' 17) and (4, 17) can coexist, while a second (3, 17) is refused.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2PadraoCargo ("
            glbSQL = glbSQL & "cdPadrao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2PadraoCargo ("
            glbSQL = glbSQL & "cdPadrao INTEGER,"
            glbSQL = glbSQL & "cdCargo INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If


        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2PadraoCargo"
            glbSQL = glbSQL & "(cdPadrao,cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2PadraoCargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2PadraoCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdPadrao,cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2PadraoCargo ADD PRIMARY KEY (cdPadrao,cdCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds cdCargoTCE with a single statement for every platform. When that returns False,
        ' only the company database's TableDefs are refreshed, and only if the object is not
        ' Nothing. When it returns True, the update below runs.
        glbSQL = "ALTER TABLE TCPR2PadraoCargo ADD cdCargoTCE VARCHAR(10)"

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then

            If IsNothing(glbDataBaseEmpresa) = False Then

                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        Else
            ' Runs only right after the column was added, so it fills every row rather than only
            ' nulls: each existing standard and job link starts with a single space instead of
            ' null. If the update returns False, the company TableDefs are refreshed.
            glbSQL = "UPDATE TCPR2PadraoCargo Set cdCargoTCE = ' '"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                glbDataBaseEmpresa.TableDefs.Refresh()

            End If
        End If


        'TABELA DE Classes (GRUPO FUNCIONAL CARREIRAS GESTÃO PÚBLICA)

        If glbPlataforma = SQLServer Then
            ' TCPR2Classe is a class lookup keyed by cdClasse. TCPR2ClasseCargo, created next,
            ' links classes to job codes with a two-column key, in the same way as the standard
            ' and job pair above.
            glbSQL = "CREATE TABLE TCPR2Classe ("
            glbSQL = glbSQL & "cdClasse SMALLINT NOT NULL,"
            glbSQL = glbSQL & "DsClasse VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR2Classe ("
            glbSQL = glbSQL & "cdClasse INTEGER,"
            glbSQL = glbSQL & "DsClasse TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2Classe"
            glbSQL = glbSQL & "(cdClasse) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2Classe WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2Classe PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdClasse)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2Classe ADD PRIMARY KEY (cdClasse)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Each (cdClasse, cdCargo) pair can appear once, so one job may belong to several classes.
        ' On SQL Server both columns are NOT NULL so that they can carry the clustered key.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2ClasseCargo ("
            glbSQL = glbSQL & "cdClasse SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2ClasseCargo ("
            glbSQL = glbSQL & "cdClasse INTEGER,"
            glbSQL = glbSQL & "cdCargo INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2ClasseCargo"
            glbSQL = glbSQL & "(cdClasse,cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2ClasseCargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2ClasseCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdClasse,cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2ClasseCargo ADD PRIMARY KEY (cdClasse,cdCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' TCPR2FuncaoGoverno is a lookup keyed by cdFuncao. The code type matches cdFuncao in
        ' TCPR2OrgaoLotacao below: SMALLINT on SQL Server and INTEGER elsewhere.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2FuncaoGoverno ("
            glbSQL = glbSQL & "cdFuncao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsFuncao VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR2FuncaoGoverno ("
            glbSQL = glbSQL & "cdFuncao INTEGER,"
            glbSQL = glbSQL & "dsFuncao TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2FuncaoGoverno"
            glbSQL = glbSQL & "(cdFuncao) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2FuncaoGoverno WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2FuncaoGoverno PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFuncao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2FuncaoGoverno ADD PRIMARY KEY (cdFuncao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' This CREATE comes after the null fill-in on dsTipoCargoTODOS near the top, which ran
        ' only when AuditaBaseDados already reported that column. The column itself is added near
        ' the end of the method if it is reported missing.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2TipoCargo ("
            glbSQL = glbSQL & "cdTpCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTpCargo VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR2TipoCargo ("
            glbSQL = glbSQL & "cdTpCargo INTEGER,"
            glbSQL = glbSQL & "dsTpCargo TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2TipoCargo"
            glbSQL = glbSQL & "(cdTpCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2TipoCargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2TipoCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2TipoCargo ADD PRIMARY KEY (cdTpCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' Pairs a local position-type code with a court position-type code. Both columns form the
        ' key, so one local type may map to several court codes, but each pair is stored once.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2TipoCargoTC ("
            glbSQL = glbSQL & "cdTpCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTpCargoTC SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2TipoCargoTC ("
            glbSQL = glbSQL & "cdTpCargo INTEGER,"
            glbSQL = glbSQL & "cdTpCargoTC INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2TipoCargoTC"
            glbSQL = glbSQL & "(cdTpCargo,cdTpCargoTC) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2TipoCargoTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT TCPR2TipoCargoTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpCargo,cdTpCargoTC)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2TipoCargoTC ADD PRIMARY KEY (cdTpCargo,cdTpCargoTC)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Keyed by the text column cdLotacao, so each workplace code carries at most one organ
        ' code and one government function. For example, a second row for "A01" is refused, while
        ' "A01" and "A1" are different keys.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2OrgaoLotacao ("
            glbSQL = glbSQL & "cdLotacao VARCHAR (50) NOT NULL,"
            glbSQL = glbSQL & "cdOrgao VARCHAR (50),"
            glbSQL = glbSQL & "cdFuncao SMALLINT)"
        Else
            glbSQL = "CREATE TABLE TCPR2OrgaoLotacao ("
            glbSQL = glbSQL & "cdLotacao TEXT(50),"
            glbSQL = glbSQL & "cdOrgao TEXT(50),"
            glbSQL = glbSQL & "cdFuncao INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2OrgaoLotacao"
            glbSQL = glbSQL & "(cdLotacao) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2OrgaoLotacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2OrgaoLotacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdLotacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2OrgaoLotacao ADD PRIMARY KEY (cdLotacao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Per-contract register keyed by registration number plus contract sequence, so two
        ' contracts under one registration number are two rows, such as (1500, 1) and (1500, 2).
        ' cdMatricula is int on SQL Server and LONG elsewhere, wider than the code columns of the
        ' lookup tables.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2Cadastro ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "CdPessoa float,"
            glbSQL = glbSQL & "CdSituacao SMALLINT,"
            glbSQL = glbSQL & "CdClasse SMALLINT,"
            glbSQL = glbSQL & "CdRegime SMALLINT,"
            glbSQL = glbSQL & "InFundef SMALLINT,"
            glbSQL = glbSQL & "SgConselho VARCHAR (10),"
            glbSQL = glbSQL & "NrInscricaoConselho VARCHAR (15),"
            glbSQL = glbSQL & "NrProtocolo VARCHAR (15),"
            glbSQL = glbSQL & "NrResolucao VARCHAR (15))"
        Else
            glbSQL = "CREATE TABLE TCPR2Cadastro ("
            glbSQL = glbSQL & "cdMatricula LONG,"
            glbSQL = glbSQL & "sqContrato INTEGER,"
            glbSQL = glbSQL & "CdPessoa DOUBLE,"
            glbSQL = glbSQL & "CdSituacao INTEGER,"
            glbSQL = glbSQL & "CdClasse INTEGER,"
            glbSQL = glbSQL & "CdRegime INTEGER,"
            glbSQL = glbSQL & "InFundef INTEGER,"
            glbSQL = glbSQL & "SgConselho TEXT(10),"
            glbSQL = glbSQL & "NrInscricaoConselho TEXT(15),"
            glbSQL = glbSQL & "NrProtocolo TEXT(15),"
            glbSQL = glbSQL & "NrResolucao TEXT(15))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2Cadastro"
            glbSQL = glbSQL & "(cdMatricula, sqContrato) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2Cadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2Cadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2Cadastro ADD PRIMARY KEY (cdMatricula, sqContrato)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The blocks that follow each add one TCPR2Cadastro column, and only when AuditaBaseDados
        ' returns False for that column. They use the ADD COLUMN text with a Jet type name on
        ' every platform, and after a success on DAO they refresh glbDatabase's TableDefs.
        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "nrAposentadoria", " ", 0) Then

            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN nrAposentadoria TEXT(12)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "nrPensao", " ", 0) Then

            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN nrPensao TEXT(12)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "cdTipoBeneficio", " ", 0) Then

            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN cdTipoBeneficio INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' PercentualBeneficio is added as DOUBLE with no null fill-in, so rows that already exist
        ' keep null in it, unlike PercentualProvento below.
        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "PercentualBeneficio", " ", 0) Then

            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN PercentualBeneficio DOUBLE"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' Added as INTEGER. cdVinculoParentesco, added next, is later copied into cdVincPar and
        ' dropped by the migration below.
        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "cdAgenteIntegracao", " ", 0) Then
            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN cdAgenteIntegracao INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "cdVinculoParentesco", " ", 0) Then
            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN cdVinculoParentesco INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' The update that zeroes PercentualProvento nulls sits inside the guard, so it runs only
        ' on the call that adds the column. Rows inserted later without a value are not touched by
        ' later calls.
        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "PercentualProvento", " ", 0) Then

            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN PercentualProvento DOUBLE"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "update TCPR2Cadastro set PercentualProvento = 0 where PercentualProvento is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
        End If

        ' Migrates the kinship code into cdVincPar when AuditaBaseDados reports that column
        ' missing. It snapshots TCPR2Cadastro into a timestamped copy, calls RemonTatabelaCadastro
        ' on the original, adds cdVincPar, writes each copied row's cdVinculoParentesco into it by
        ' key, drops the copy and finally drops the old column. The values come from the copy, so
        ' they reflect the table as it was before RemonTatabelaCadastro ran.
        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "cdVincPar", " ", 0) Then

            ' The copy's name is TCPR2TMP plus the current time formatted as hhmmss; a call at
            ' 14:05:09 builds TCPR2TMP140509.
            sab = "TCPR2TMP" & VB6Methods.Format6(Now, "hhmmss", 0, 0)
            ' SELECT ... INTO creates the copy with every current row and column of TCPR2Cadastro,
            ' including cdVinculoParentesco, before the original is passed to
            ' RemonTatabelaCadastro.
            glbSQL = "SELECT * INTO " & sab & " FROM TCPR2Cadastro"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

            RemonTatabelaCadastro("TCPR2Cadastro")

            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN cdVincPar INTEGER"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "SELECT * FROM " & sab

            ' If the copy cannot be opened, the method ends here. This skips dropping the copy,
            ' every schema step below and CarregaTabelas.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SCROLLOCK, glbPlataforma, rs) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                glbSnapShot.Close()
                Exit Sub
            End If

            Do While rs.EOF = False

                ' Issues one UPDATE per copied row, matched on the same two key columns. A copy
                ' row with cdMatricula 1500, sqContrato 2 and cdVinculoParentesco 4 becomes:
                ' UPDATE TCPR2Cadastro SET cdVincPar = 4 WHERE cdMatricula = 1500 AND sqContrato =
                ' 2.
                glbSQL = "UPDATE TCPR2Cadastro SET cdVincPar = " & rs("cdVinculoParentesco").Value

                glbSQL = glbSQL & " WHERE cdMatricula = " & rs("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & rs("sqContrato").Value

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

                rs.MoveNext()

            Loop

            rs.Close()

            ' The copy is dropped only after the loop has finished, and the old column is removed
            ' after that, so the values already sit in cdVincPar when cdVinculoParentesco goes.
            glbSQL = "DROP TABLE " & sab
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

            ' The DROP COLUMN runs only while AuditaBaseDados still reports cdVinculoParentesco.
            ' After a success on DAO, glbDatabase's TableDefs are refreshed.
            If AuditaBaseDados("GP", "TCPR2Cadastro", "cdVinculoParentesco", " ", 0) Then
                glbSQL = "ALTER TABLE TCPR2Cadastro DROP COLUMN cdVinculoParentesco"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Else
                    If glbPlataforma = DAO Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        ' Adds cdEntidadeOrigem as INT. Every TCPR2Cadastro row then receives one shared value:
        ' idPessoa from the first TCPR2Instalacao row with a positive idPessoa. If that row holds
        ' 3521, all contracts get 3521; if no row is positive, the column stays null.
        If Not AuditaBaseDados("GP", "TCPR2Cadastro", "cdEntidadeOrigem", " ", 0) Then

            glbSQL = "ALTER TABLE TCPR2Cadastro ADD COLUMN cdEntidadeOrigem INT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

            ' The zero fill-in on idPessoa earlier in the method turns nulls into 0, so the
            ' condition idPessoa > 0 skips both unset rows and rows holding 0. The row is read
            ' from glbSnapShot, which is closed afterwards either way.
            glbSQL = "SELECT idPessoa FROM TCPR2Instalacao WHERE idPessoa > 0"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SCROLLOCK, glbPlataforma)
            If glbSnapShot.EOF = False Then
                glbSQL = "UPDATE TCPR2Cadastro SET cdEntidadeOrigem = " & glbSnapShot("idPessoa").Value
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
            End If

            glbSnapShot.Close()

        End If

        ' TCPR2TipoBeneficio is a benefit-type lookup keyed by cdTpBeneficio. The inLicenca flag
        ' is added to it further down, after this CREATE.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2TipoBeneficio ("
            glbSQL = glbSQL & "cdTpBeneficio SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTpBeneficio VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR2TipoBeneficio ("
            glbSQL = glbSQL & "cdTpBeneficio INTEGER,"
            glbSQL = glbSQL & "dsTpBeneficio TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2TipoBeneficio"
            glbSQL = glbSQL & "(cdTpBeneficio) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2TipoBeneficio WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2TipoBeneficio PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpBeneficio)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2TipoBeneficio ADD PRIMARY KEY (cdTpBeneficio)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' TCPR2TipoVinculoParentesco is a lookup for kinship-link codes, keyed by
        ' cdtpVinParentesco. Its description allows 65 characters, where most lookups here allow
        ' 50.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2TipoVinculoParentesco ("
            glbSQL = glbSQL & "cdtpVinParentesco SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dstpVinParentesco VARCHAR(65))"
        Else
            glbSQL = "CREATE TABLE TCPR2TipoVinculoParentesco ("
            glbSQL = glbSQL & "cdtpVinParentesco INTEGER,"
            glbSQL = glbSQL & "dstpVinParentesco TEXT(65))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2TipoVinculoParentesco"
            glbSQL = glbSQL & "(cdtpVinParentesco) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2TipoVinculoParentesco WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2TipoVinculoParentesco PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdtpVinParentesco)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2TipoVinculoParentesco ADD PRIMARY KEY (cdtpVinParentesco)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' TCPR2AgenteIntegracao is a lookup keyed by cdAgenteIntegracao, with a 70-character
        ' description.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2AgenteIntegracao ("
            glbSQL = glbSQL & "cdAgenteIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsAgenteIntegracao VARCHAR(70))"
        Else
            glbSQL = "CREATE TABLE TCPR2AgenteIntegracao ("
            glbSQL = glbSQL & "cdAgenteIntegracao INTEGER,"
            glbSQL = glbSQL & "dsAgenteIntegracao TEXT(70))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2AgenteIntegracao"
            glbSQL = glbSQL & "(cdAgenteIntegracao) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2AgenteIntegracao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2AgenteIntegracao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdAgenteIntegracao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2AgenteIntegracao ADD PRIMARY KEY (cdAgenteIntegracao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If


        ' TCPR2Regime is a regime lookup keyed by cdRegime. PercPatronal is added to it later in
        ' the method, after this CREATE.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2Regime ("
            glbSQL = glbSQL & "cdRegime SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsRegime VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR2Regime ("
            glbSQL = glbSQL & "cdRegime INTEGER,"
            glbSQL = glbSQL & "dsRegime TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2Regime"
            glbSQL = glbSQL & "(cdRegime) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2Regime WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2Regime PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdRegime)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2Regime ADD PRIMARY KEY (cdRegime)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' TCPR2TipoAto is a lookup of act types keyed by cdTpAto. TCPR2TpAtoTpDoctoLegal, created
        ' next, pairs these codes with legal-document types.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2TipoAto ("
            glbSQL = glbSQL & "cdTpAto SMALLINT NOT NULL,"
            glbSQL = glbSQL & "DsTpAto VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR2TipoAto ("
            glbSQL = glbSQL & "cdTpAto INTEGER,"
            glbSQL = glbSQL & "DsTpAto TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2TipoAto"
            glbSQL = glbSQL & "(cdTpAto) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2TipoAto WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2TipoAto PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpAto)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2TipoAto ADD PRIMARY KEY (cdTpAto)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The two columns form the key, so an act type may map to several legal-document types,
        ' but each pair only once.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2TpAtoTpDoctoLegal ("
            glbSQL = glbSQL & "cdTpAto SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdTipoDocumentoLegal SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2TpAtoTpDoctoLegal ("
            glbSQL = glbSQL & "cdTpAto INTEGER,"
            glbSQL = glbSQL & "CdTipoDocumentoLegal INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2TpAtoTpDoctoLegal"
            glbSQL = glbSQL & "(cdTpAto,CdTipoDocumentoLegal) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2TpAtoTpDoctoLegal WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2TpAtoTpDoctoLegal PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpAto,CdTipoDocumentoLegal)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2TpAtoTpDoctoLegal ADD PRIMARY KEY (cdTpAto,CdTipoDocumentoLegal)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' TCPR2MovtoPessoal is a personnel-movement lookup keyed by cdMovtoPessoal, with a
        ' 70-character description. TCPR2MovtoAtoPessoal, created next, pairs movements with
        ' personnel-act codes.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2MovtoPessoal ("
            glbSQL = glbSQL & "cdMovtoPessoal SMALLINT NOT NULL,"
            glbSQL = glbSQL & "DsMovtoPessoal VARCHAR(70))"
        Else
            glbSQL = "CREATE TABLE TCPR2MovtoPessoal ("
            glbSQL = glbSQL & "cdMovtoPessoal INTEGER,"
            glbSQL = glbSQL & "DsMovtoPessoal TEXT(70))"
        End If


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2MovtoPessoal"
            glbSQL = glbSQL & "(cdMovtoPessoal) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2MovtoPessoal WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2MovtoPessoal PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMovtoPessoal)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2MovtoPessoal ADD PRIMARY KEY (cdMovtoPessoal)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Composite key of movement and act, so one movement may link to several acts and each
        ' link is stored once.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2MovtoAtoPessoal ("
            glbSQL = glbSQL & "cdMovtoPessoal SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdAtoPessoal SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2MovtoAtoPessoal ("
            glbSQL = glbSQL & "cdMovtoPessoal INTEGER,"
            glbSQL = glbSQL & "CdAtoPessoal INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2MovtoAtoPessoal"
            glbSQL = glbSQL & "(cdMovtoPessoal,CdAtoPessoal) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2MovtoAtoPessoal WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2MovtoAtoPessoal PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMovtoPessoal,CdAtoPessoal)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2MovtoAtoPessoal ADD PRIMARY KEY (cdMovtoPessoal,CdAtoPessoal)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' TCPR2EspecieAtoCargo is a lookup of act kinds keyed by cdEspecieAtoCargo.
        ' TCPR2EspecieAtoPessoal, created next, links each kind to personnel-act codes.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2EspecieAtoCargo ("
            glbSQL = glbSQL & "cdEspecieAtoCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "DsEspecieAtoCargo VARCHAR(70))"
        Else
            glbSQL = "CREATE TABLE TCPR2EspecieAtoCargo ("
            glbSQL = glbSQL & "cdEspecieAtoCargo INTEGER,"
            glbSQL = glbSQL & "DsEspecieAtoCargo TEXT(70))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2EspecieAtoCargo"
            glbSQL = glbSQL & "(cdEspecieAtoCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2EspecieAtoCargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT TCPR2EspecieAtoCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEspecieAtoCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2EspecieAtoCargo ADD PRIMARY KEY (cdEspecieAtoCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The pair (cdEspecieAtoCargo, CdAtoPessoal) forms the key, so the same act code can sit
        ' under several kinds.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2EspecieAtoPessoal ("
            glbSQL = glbSQL & "cdEspecieAtoCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdAtoPessoal SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2EspecieAtoPessoal ("
            glbSQL = glbSQL & "cdEspecieAtoCargo INTEGER,"
            glbSQL = glbSQL & "CdAtoPessoal INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2EspecieAtoPessoal"
            glbSQL = glbSQL & "(cdEspecieAtoCargo,CdAtoPessoal) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2EspecieAtoPessoal WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2EspecieAtoPessoal PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEspecieAtoCargo,CdAtoPessoal)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2EspecieAtoPessoal ADD PRIMARY KEY (cdEspecieAtoCargo,CdAtoPessoal)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' A report catalogue keyed by state abbreviation plus report number, so one report number
        ' can exist once per state; ("PR", 1) and ("SC", 1) are separate rows.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE InstalacaoTCERelatorios ("
            glbSQL = glbSQL & "sgUF VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & "cdRelatorioArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsRelatorioArquivo VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE InstalacaoTCERelatorios ("
            glbSQL = glbSQL & "sgUF TEXT(2),"
            glbSQL = glbSQL & "cdRelatorioArquivo INTEGER,"
            glbSQL = glbSQL & "dsRelatorioArquivo TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoTCERelatorios"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE InstalacaoTCERelatorios WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoTCERel PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE InstalacaoTCERelatorios ADD PRIMARY KEY (sgUF,cdRelatorioArquivo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds the column number to the report key, so each report of a state lists each of its
        ' columns once. The layout matches InstalacaoTCEVerbas below.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE InstalacaoTCEColunas ("
            glbSQL = glbSQL & "sgUF VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & "cdRelatorioArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdColuna SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsColuna VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE InstalacaoTCEColunas ("
            glbSQL = glbSQL & "sgUF TEXT(2),"
            glbSQL = glbSQL & "cdRelatorioArquivo INTEGER,"
            glbSQL = glbSQL & "cdColuna INTEGER,"
            glbSQL = glbSQL & "dsColuna TEXT(50))"
        End If


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoTCEColunas"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo,cdColuna) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE InstalacaoTCEColunas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoTCECol PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo,cdColuna)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE InstalacaoTCEColunas ADD PRIMARY KEY (sgUF,cdRelatorioArquivo,cdColuna)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The pay-item mapping table that is pruned near the top of the method, before this CREATE
        ' runs. Each row ties a pay item to a report column for a year, month and percentage, with
        ' an operation and a value indicator.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE InstalacaoTCEVerbas ("
            glbSQL = glbSQL & "sgUF VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & "cdRelatorioArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdColuna SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrMes SMALLINT NOT NULL,"
            glbSQL = glbSQL & "pcColuna FLOAT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "InOperacao VARCHAR(1),"
            glbSQL = glbSQL & "InValor VARCHAR(2))"
        Else
            glbSQL = "CREATE TABLE InstalacaoTCEVerbas ("
            glbSQL = glbSQL & "sgUF VARCHAR(2),"
            glbSQL = glbSQL & "cdRelatorioArquivo INTEGER,"
            glbSQL = glbSQL & "cdColuna INTEGER,"
            glbSQL = glbSQL & "nrAnoBase INTEGER,"
            glbSQL = glbSQL & "nrMes INTEGER,"
            glbSQL = glbSQL & "pcColuna DOUBLE,"
            glbSQL = glbSQL & "cdVerba INTEGER,"
            glbSQL = glbSQL & "InOperacao TEXT(1),"
            glbSQL = glbSQL & "InValor TEXT(2))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' All seven columns form the key: sgUF, cdRelatorioArquivo, cdColuna, nrAnoBase, nrMes,
        ' pcColuna and cdVerba. The same pay item can appear twice in one column for one month
        ' only with different percentages, such as 100 and 50.
        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoTCEVerbas"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo,cdColuna,nrAnoBase,nrMes,pcColuna,cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE InstalacaoTCEVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_InstTCEVerbas PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo,cdColuna,nrAnoBase,nrMes,pcColuna,cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE InstalacaoTCEVerbas ADD PRIMARY KEY (sgUF,cdRelatorioArquivo,cdColuna,nrAnoBase,nrMes,pcColuna,cdVerba)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds PercPatronal to TCPR2regime only when AuditaBaseDados reports it missing, as
        ' SMALLINT on SQL Server and INTEGER elsewhere. Its nulls are then set to 0.
        If Not AuditaBaseDados("GP", "TCPR2regime", "PercPatronal", " ", 0) Then

            If glbPlataforma = SQLServer Then
                glbSQL = "ALTER TABLE TCPR2regime ADD COLUMN PercPatronal SMALLINT"
            Else
                glbSQL = "ALTER TABLE TCPR2regime ADD COLUMN PercPatronal INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "update TCPR2regime set PercPatronal = 0 where PercPatronal is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
        End If

        ' Adds cdTipoDocumentoEdital to TCPR2Instalacao as SMALLINT on SQL Server and INTEGER
        ' elsewhere, then sets its nulls to 0. The update sits inside the guard, so it runs on the
        ' call that takes this branch.
        If Not AuditaBaseDados("GP", "TCPRInstalacao", "cdTipoDocumentoEdital", " ", 0) Then

            If glbPlataforma = SQLServer Then
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD COLUMN cdTipoDocumentoEdital SMALLINT"
            Else
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD COLUMN cdTipoDocumentoEdital INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "update TCPR2Instalacao set cdTipoDocumentoEdital = 0 where cdTipoDocumentoEdital is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
        End If


        ' If TCPR2SituacaoPessoa already holds more than two rows, all of them are deleted; with 5
        ' rows the table is emptied, and with 2 it is kept. DELETE * is the Jet form of the
        ' statement. The CREATE below then runs either way.
        glbSQL = "Select * from TCPR2SituacaoPessoa"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SCROLLOCK, glbPlataforma)
        If glbSnapShot.EOF = False Then

            If glbSnapShot.RecordCount > 2 Then
                glbSQL = "DELETE * FROM TCPR2SituacaoPessoa"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
            End If
        End If

        glbSnapShot.Close()

        ' TCPR2SituacaoPessoa is a person-situation lookup keyed by cdSituacaoPessoa.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2SituacaoPessoa ("
            glbSQL = glbSQL & "cdSituacaoPessoa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsSituacaoPessoa VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR2SituacaoPessoa ("
            glbSQL = glbSQL & "cdSituacaoPessoa INTEGER,"
            glbSQL = glbSQL & "dsSituacaoPessoa TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2SituacaoPessoa"
            glbSQL = glbSQL & "(cdSituacaoPessoa) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2SituacaoPessoa WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2SituacaoPessoa PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdSituacaoPessoa)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2SituacaoPessoa ADD PRIMARY KEY (cdSituacaoPessoa)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' Pairs a contract situation with a person situation. Both columns form the key, so one
        ' contract situation may map to several person situations.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2SituacaoPessoaTC ("
            glbSQL = glbSQL & "cdSituacaoContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdSituacaoPessoa SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2SituacaoPessoaTC ("
            glbSQL = glbSQL & "cdSituacaoContrato INTEGER,"
            glbSQL = glbSQL & "cdSituacaoPessoa INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2SituacaoPessoaTC"
            glbSQL = glbSQL & "(cdSituacaoContrato,cdSituacaoPessoa) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2SituacaoPessoaTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT TCPR2SituacaoPessoaTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdSituacaoContrato,cdSituacaoPessoa)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2SituacaoPessoaTC ADD PRIMARY KEY (cdSituacaoContrato,cdSituacaoPessoa)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Keyed by the absence code alone, so each cdAfastamento carries exactly one inRemuneracao
        ' value.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2SituacaoPessoaAfast ("
            glbSQL = glbSQL & "cdAfastamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inRemuneracao SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2SituacaoPessoaAfast ("
            glbSQL = glbSQL & "cdAfastamento INTEGER,"
            glbSQL = glbSQL & "inRemuneracao INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2SituacaoPessoaAfast"
            glbSQL = glbSQL & "(cdAfastamento) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2SituacaoPessoaAfast WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2SituacaoPessoaAfast PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdAfastamento)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2SituacaoPessoaAfast ADD PRIMARY KEY (cdAfastamento)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds cdVeicPubCargo to TCPR2Instalacao and sets its nulls to 0, following the same
        ' pattern as cdTipoDocumentoEdital above.
        If Not AuditaBaseDados("GP", "TCPRInstalacao", "cdVeicPubCargo", " ", 0) Then

            If glbPlataforma = SQLServer Then
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD COLUMN cdVeicPubCargo SMALLINT"
            Else
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD COLUMN cdVeicPubCargo INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "update TCPR2Instalacao set cdVeicPubCargo = 0 where cdVeicPubCargo is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
        End If

        ' Adds inFormatacaoDocLegal. On SQL Server the statement omits the word COLUMN. Nulls are
        ' filled with -1 here, where the other columns added in this method get 0.
        If Not AuditaBaseDados("GP", "TCPR2Instalacao", "inFormatacaoDocLegal", " ", 0) Then

            If glbPlataforma = SQLServer Then
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD inFormatacaoDocLegal SMALLINT"
            Else
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD COLUMN inFormatacaoDocLegal INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                    'NO REFRESH SO FUNCIONA COM JET
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "update TCPR2Instalacao set inFormatacaoDocLegal = -1 where inFormatacaoDocLegal is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
        End If



        ' Adds inLicenca to TCPR2TipoBeneficio, which was created earlier in the method, and sets
        ' its nulls to 0.
        If Not AuditaBaseDados("GP", "TCPR2TipoBeneficio", "inLicenca", " ", 0) Then

            If glbPlataforma = SQLServer Then
                glbSQL = "ALTER TABLE TCPR2TipoBeneficio ADD inLicenca SMALLINT"
            Else
                glbSQL = "ALTER TABLE TCPR2TipoBeneficio ADD COLUMN inLicenca INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                    'NO REFRESH SO FUNCIONA COM JET
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "update TCPR2TipoBeneficio set inLicenca = 0 where inLicenca is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)

        End If


        ' TCPR2Licenca is keyed by cdAfastamento only, so each absence code maps to exactly one
        ' licence code.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2Licenca ("
            glbSQL = glbSQL & "cdAfastamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdLicenca SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR2Licenca ("
            glbSQL = glbSQL & "cdAfastamento INTEGER,"
            glbSQL = glbSQL & "cdLicenca INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2Licenca"
            glbSQL = glbSQL & "(cdAfastamento) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2Licenca WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2Licenca PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdAfastamento)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2Licenca ADD PRIMARY KEY (cdAfastamento)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' One row per company code, holding a 60-character text. Both branches use VARCHAR(60) for
        ' dsCaminho.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR2UnificacaoEmpresa ("
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsCaminho VARCHAR(60))"
        Else
            glbSQL = "CREATE TABLE TCPR2UnificacaoEmpresa ("
            glbSQL = glbSQL & "cdEmpresa INTEGER,"
            glbSQL = glbSQL & "dsCaminho VARCHAR(60))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR2UnificacaoEmpresa"
            glbSQL = glbSQL & "(cdEmpresa) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR2UnificacaoEmpresa WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR2UnificacaoEmpresa PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEmpresa)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR2UnificacaoEmpresa ADD PRIMARY KEY (cdEmpresa)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds cdAgenteSaude to TCPR2Padrao when AuditaBaseDados reports it missing, then sets its
        ' nulls to 0.
        If Not AuditaBaseDados("GP", "TCPR2Padrao", "cdAgenteSaude", " ", 0) Then
            If glbPlataforma = SQLServer Then
                glbSQL = "ALTER TABLE TCPR2Padrao ADD COLUMN cdAgenteSaude SMALLINT"
            Else
                glbSQL = "ALTER TABLE TCPR2Padrao ADD COLUMN cdAgenteSaude INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                    'NO REFRESH SO FUNCIONA COM JET
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "update TCPR2Padrao set cdAgenteSaude = 0 where cdAgenteSaude is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
        End If


        '-----------------------------------------------------------------

        If glbPlataforma = SQLServer Then
            ' TCPR3CargoPadrao is a lookup of standard positions keyed by cdCargoPadrao. Both
            ' branches declare the description as VARCHAR(50).
            glbSQL = "CREATE TABLE TCPR3CargoPadrao ("
            glbSQL = glbSQL & "cdCargoPadrao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsCargoPadrao VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR3CargoPadrao ("
            glbSQL = glbSQL & "cdCargoPadrao INTEGER,"
            glbSQL = glbSQL & "dsCargoPadrao VARCHAR(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR3CargoPadrao"
            glbSQL = glbSQL & "(cdCargoPadrao) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR3CargoPadrao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR3CargoPadrao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdCargoPadrao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR3CargoPadrao ADD PRIMARY KEY (cdCargoPadrao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Links a standard position to a job code, keyed by the pair. cdAgenteSaude is outside the
        ' key, so each pair carries one value of it.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR3CargoPadraoTC ("
            glbSQL = glbSQL & "cdCargoPadrao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdAgenteSaude SMALLINT)"
        Else
            glbSQL = "CREATE TABLE TCPR3CargoPadraoTC ("
            glbSQL = glbSQL & "cdCargoPadrao INTEGER,"
            glbSQL = glbSQL & "cdCargo INTEGER,"
            glbSQL = glbSQL & "cdAgenteSaude INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR3CargoPadraoTC"
            glbSQL = glbSQL & "(cdCargoPadrao,cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR3CargoPadraoTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR3CargoPadraoTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdCargoPadrao,cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR3CargoPadraoTC ADD PRIMARY KEY (cdCargoPadrao,cdCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' TCPR3TipoCargo is a position-type lookup keyed by cdTipoCargo. TCPR3TipoCargoTC, created
        ' next, pairs contract situations with these types.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR3TipoCargo ("
            glbSQL = glbSQL & "cdTipoCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoCargo VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE TCPR3TipoCargo ("
            glbSQL = glbSQL & "cdTipoCargo INTEGER,"
            glbSQL = glbSQL & "dsTipoCargo VARCHAR(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR3TipoCargo"
            glbSQL = glbSQL & "(cdTipoCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR3TipoCargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR3TipoCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR3TipoCargo ADD PRIMARY KEY (cdTipoCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The pair (cdSituacaoContrato, cdTipoCargo) forms the key, so one contract situation may
        ' map to several position types.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR3TipoCargoTC ("
            glbSQL = glbSQL & "cdSituacaoContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoCargo SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE TCPR3TipoCargoTC ("
            glbSQL = glbSQL & "cdSituacaoContrato INTEGER,"
            glbSQL = glbSQL & "cdTipoCargo INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR3TipoCargoTC"
            glbSQL = glbSQL & "(cdSituacaoContrato,cdTipoCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR3TipoCargoTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR3TipoCargoTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdSituacaoContrato,cdTipoCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR3TipoCargoTC ADD PRIMARY KEY (cdSituacaoContrato,cdTipoCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        '-----------------------------------------------------

        If glbPlataforma = SQLServer Then
            ' TCPR4UNIDADEESCOLARPCA is a school-unit lookup keyed by cdUnidadePCA. The closing
            ' parenthesis is appended as a separate step.
            glbSQL = "CREATE TABLE TCPR4UNIDADEESCOLARPCA ("
            glbSQL = glbSQL & "cdUnidadePCA SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsUnidadePCA VARCHAR(50)"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4UNIDADEESCOLARPCA ("
            glbSQL = glbSQL & "cdUnidadePCA INTEGER,"
            glbSQL = glbSQL & "dsUnidadePCA TEXT(50)"
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4UNIDADEESCOLARPCA"
            glbSQL = glbSQL & "(cdUnidadePCA) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4UNIDADEESCOLARPCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4UNIDADEESCOLARPCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdUnidadePCA)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4UNIDADEESCOLARPCA ADD PRIMARY KEY (cdUnidadePCA)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Keyed by indicator code plus sequence. Each (cdIndicador, sqIndicador) row holds one
        ' school-unit code as 30-character text, not as the numeric cdUnidadePCA above.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR4LOCALUNIDADEPCATC ("
            glbSQL = glbSQL & "cdIndicador SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqIndicador SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdUnidadeEscolarPCA VARCHAR(30) "
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4LOCALUNIDADEPCATC ("
            glbSQL = glbSQL & "cdIndicador INTEGER,"
            glbSQL = glbSQL & "sqIndicador INTEGER,"
            glbSQL = glbSQL & "cdUnidadeEscolarPCA TEXT(30)"
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4LOCALUNIDADEPCATC"
            glbSQL = glbSQL & "(cdIndicador, sqIndicador) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4LOCALUNIDADEPCATC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4LOCALUNIDADEPCATC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdIndicador, sqIndicador)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4LOCALUNIDADEPCATC ADD PRIMARY KEY (cdIndicador, sqIndicador)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        '-----------------------------------------------------

        If glbPlataforma = SQLServer Then
            ' TCPR4TIPOATIVIDADEPCA is an activity-type lookup keyed by cdTipoAtividade.
            glbSQL = "CREATE TABLE TCPR4TIPOATIVIDADEPCA ("
            glbSQL = glbSQL & "cdTipoAtividade SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoAtividade VARCHAR(50)"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4TIPOATIVIDADEPCA ("
            glbSQL = glbSQL & "cdTipoAtividade INTEGER,"
            glbSQL = glbSQL & "dsTipoAtividade TEXT(50)"
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4TIPOATIVIDADEPCA"
            glbSQL = glbSQL & "(cdTipoAtividade) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4TIPOATIVIDADEPCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4TIPOATIVIDADEPCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoAtividade)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4TIPOATIVIDADEPCA ADD PRIMARY KEY (cdTipoAtividade)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        '-----------------------------------------------------

        If Not AuditaBaseDados("GP", "TCPR4CARGOATIVIDADEPCATC", "cdAtividade", " ", 0) Then

            ' When AuditaBaseDados returns False for cdAtividade, the table is dropped so that the
            ' CREATE below can build it again with cdAtividade. When the check returns True, the
            ' CREATE below does not replace the existing table.
            glbSQL = "DROP TABLE TCPR4CARGOATIVIDADEPCATC "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Else
                If glbPlataforma = DAO Then
                    'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                    'NO REFRESH SO FUNCIONA COM JET
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        ' Creates the job and activity table with cdAtividade.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR4CARGOATIVIDADEPCATC ("
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdAtividade SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargoPCA SMALLINT "
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4CARGOATIVIDADEPCATC ("
            glbSQL = glbSQL & "cdCargo INTEGER,"
            glbSQL = glbSQL & "cdAtividade INTEGER,"
            glbSQL = glbSQL & "cdCargoPCA INTEGER"
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The key is cdCargo alone, so each job holds one activity and one PCA job code. A second
        ' row for the same cdCargo is refused.
        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4CARGOATIVIDADEPCATC"
            glbSQL = glbSQL & "(cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4CARGOATIVIDADEPCATC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4CARGOATIVIDADEPCATC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4CARGOATIVIDADEPCATC ADD PRIMARY KEY (cdCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        '--------------------------------------

        If glbPlataforma = SQLServer Then
            ' The PCA report catalogue is keyed by report number alone, unlike
            ' InstalacaoTCERelatorios, which is keyed by state plus report. The same report number
            ' therefore cannot appear under two states here.
            glbSQL = "CREATE TABLE INSTALACAOTCERELATORIOSPCA ("
            glbSQL = glbSQL & "cdRelatorioArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsRelatorioArquivo VARCHAR(50), "
            glbSQL = glbSQL & "sgUF VARCHAR(2)"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE INSTALACAOTCERELATORIOSPCA ("
            glbSQL = glbSQL & "cdRelatorioArquivo INTEGER,"
            glbSQL = glbSQL & "dsRelatorioArquivo TEXT(50),"
            glbSQL = glbSQL & "sgUF TEXT(2)"
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON INSTALACAOTCERELATORIOSPCA"
            glbSQL = glbSQL & "(cdRelatorioArquivo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE INSTALACAOTCERELATORIOSPCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_INSTALACAOTCERELATORIOSPCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdRelatorioArquivo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE INSTALACAOTCERELATORIOSPCA ADD PRIMARY KEY (cdRelatorioArquivo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Same layout and three-column key as InstalacaoTCEColunas: sgUF, cdRelatorioArquivo and
        ' cdColuna.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE INSTALACAOTCECOLUNASPCA ("
            glbSQL = glbSQL & "sgUF VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & "cdRelatorioArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdColuna SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsColuna VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE INSTALACAOTCECOLUNASPCA ("
            glbSQL = glbSQL & "sgUF TEXT(2),"
            glbSQL = glbSQL & "cdRelatorioArquivo INTEGER,"
            glbSQL = glbSQL & "cdColuna INTEGER,"
            glbSQL = glbSQL & "dsColuna TEXT(50))"
        End If


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoTCEColunasPCA"
            glbSQL = glbSQL & "(sgUF, cdRelatorioArquivo, cdColuna) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE InstalacaoTCEColunasPCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoTCEColPCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo, cdColuna)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE InstalacaoTCEColunasPCA ADD PRIMARY KEY (sgUF, cdRelatorioArquivo, cdColuna)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The PCA pay-item mapping table, pruned near the top of the method before this CREATE
        ' runs. It has the same seven-column key as InstalacaoTCEVerbas.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE INSTALACAOTCEVERBASPCA ("
            glbSQL = glbSQL & "sgUF VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & "cdRelatorioArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdColuna SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrMes SMALLINT NOT NULL,"
            glbSQL = glbSQL & "pcColuna FLOAT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "InOperacao VARCHAR(1),"
            glbSQL = glbSQL & "InValor VARCHAR(2))"
        Else
            glbSQL = "CREATE TABLE INSTALACAOTCEVERBASPCA ("
            glbSQL = glbSQL & "sgUF VARCHAR(2),"
            glbSQL = glbSQL & "cdRelatorioArquivo INTEGER,"
            glbSQL = glbSQL & "cdColuna INTEGER,"
            glbSQL = glbSQL & "nrAnoBase INTEGER,"
            glbSQL = glbSQL & "nrMes INTEGER,"
            glbSQL = glbSQL & "pcColuna DOUBLE,"
            glbSQL = glbSQL & "cdVerba INTEGER,"
            glbSQL = glbSQL & "InOperacao TEXT(1),"
            glbSQL = glbSQL & "InValor TEXT(2))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON INSTALACAOTCEVERBASPCA"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo,cdColuna,nrAnoBase,nrMes,pcColuna,cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE INSTALACAOTCEVERBASPCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_INSTALACAOTCEVERBASPCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo,cdColuna,nrAnoBase,nrMes,pcColuna,cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE INSTALACAOTCEVERBASPCA ADD PRIMARY KEY (sgUF,cdRelatorioArquivo,cdColuna,nrAnoBase,nrMes,pcColuna,cdVerba)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' TCPR4CARGOPCA is a PCA job lookup keyed by cdCargo, with a 30-character description.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR4CARGOPCA ("
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsCargoPCA VARCHAR(30)"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4CARGOPCA ("
            glbSQL = glbSQL & "cdCargo INTEGER,"
            glbSQL = glbSQL & "dsCargoPCA TEXT(30)"
            glbSQL = glbSQL & ")"
        End If


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4CARGOPCA"
            glbSQL = glbSQL & "(cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4CARGOPCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4CARGOPCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4CARGOPCA ADD PRIMARY KEY (cdCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds dsTipoCargoTODOS when AuditaBaseDados reports it missing. If the ADD returns False,
        ' the method ends here, skipping the tables after this point and CarregaTabelas.
        If Not AuditaBaseDados("GP", "TCPR2TipoCargo", "dsTipoCargoTODOS", " ", 0) Then

            glbSQL = "ALTER TABLE TCPR2TipoCargo ADD COLUMN dsTipoCargoTODOS  TEXT(50)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Exit Sub
            Else
                If glbPlataforma = DAO Then
                    'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                    'NO REFRESH SO FUNCIONA COM JET
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Gives existing rows a single space, written in double quotes via Chr(34). The
            ' matching update near the top covers the case where the column is already reported
            ' present; this one covers the call that adds it.
            glbSQL = "UPDATE TCPR2TipoCargo set dsTipoCargoTODOS = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            glbSQL = glbSQL & " where dsTipoCargoTODOS is null"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma)
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDatabase.TableDefs.Refresh()
            End If


        End If

        ' TCPRTipoRegimePCA is a PCA regime-type lookup keyed by cdTpRegime.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPRTipoRegimePCA ("
            glbSQL = glbSQL & "cdTpRegime SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoRegimePCA VARCHAR(50)"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPRTipoRegimePCA ("
            glbSQL = glbSQL & "cdTpRegime INTEGER,"
            glbSQL = glbSQL & "dsTipoRegimePCA TEXT(50)"
            glbSQL = glbSQL & ")"
        End If


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPRTipoRegimePCA"
            glbSQL = glbSQL & "(cdTpRegime) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPRTipoRegimePCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPRTipoRegimePCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpRegime)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPRTipoRegimePCA ADD PRIMARY KEY (cdTpRegime)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Pairs a company regime with a PCA regime code, keyed by the pair. On SQL Server
        ' cdRegimePCA is declared without NOT NULL.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR4REGIMEPCATC ("
            glbSQL = glbSQL & "cdRegimeEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdRegimePCA SMALLINT "
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4REGIMEPCATC ("
            glbSQL = glbSQL & "cdRegimeEmpresa INTEGER,"
            glbSQL = glbSQL & "cdRegimePCA INTEGER"
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4REGIMEPCATC"
            glbSQL = glbSQL & "(cdRegimeEmpresa,cdRegimePCA) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4REGIMEPCATC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4REGIMEPCATC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdRegimeEmpresa,cdRegimePCA)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4REGIMEPCATC ADD PRIMARY KEY (cdRegimeEmpresa,cdRegimePCA)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If



        ' Pairs a job with a political-agent code, keyed by both columns. On SQL Server
        ' cdAgentePolitico is declared without NOT NULL.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR4CARGOAGENTEPCA ("
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdAgentePolitico SMALLINT "
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4CARGOAGENTEPCA ("
            glbSQL = glbSQL & "cdCargo INTEGER,"
            glbSQL = glbSQL & "cdAgentePolitico INTEGER"
            glbSQL = glbSQL & ")"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4CARGOAGENTEPCA"
            glbSQL = glbSQL & "(cdCargo, cdAgentePolitico) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4CARGOAGENTEPCA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4CARGOAGENTEPCA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdCargo, cdAgentePolitico)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4CARGOAGENTEPCA ADD PRIMARY KEY (cdCargo, cdAgentePolitico)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' TCPR4AGENTEPOLITICO is a political-agent lookup keyed by cdAgentePoliticoPCA, with a
        ' 30-character description.
        If glbPlataforma = SQLServer Then
            glbSQL = "CREATE TABLE TCPR4AGENTEPOLITICO ("
            glbSQL = glbSQL & "cdAgentePoliticoPCA SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsAgentePoliticoPCA VARCHAR(30)"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE TCPR4AGENTEPOLITICO ("
            glbSQL = glbSQL & "cdAgentePoliticoPCA INTEGER,"
            glbSQL = glbSQL & "dsAgentePoliticoPCA TEXT(30)"
            glbSQL = glbSQL & ")"
        End If


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPR4AGENTEPOLITICO"
            glbSQL = glbSQL & "(cdAgentePoliticoPCA) WITH PRIMARY"
        ElseIf glbPlataforma = SQLServer Then
            glbSQL = "ALTER TABLE TCPR4AGENTEPOLITICO WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR4AGENTEPOLITICO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdAgentePoliticoPCA)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPR4AGENTEPOLITICO ADD PRIMARY KEY (cdAgentePoliticoPCA)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
        Else
            If glbPlataforma = DAO Then
                'WORK AROUND PARA GUARANTIR A ATUALIZACAO DO DATABASE
                'NO REFRESH SO FUNCIONA COM JET
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' When AuditaBaseDados returns False for TCPR4CARGOPCA, the table is dropped. If the drop
        ' returns False, the method ends before the mapping tables below and before
        ' CarregaTabelas.
        If Not AuditaBaseDados("GP", "TCPR4CARGOPCA", "", " ", 0) Then

            glbSQL = "DROP TABLE TCPR4CARGOPCA"

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Exit Sub
            End If

        End If

        ' Created only when AuditaBaseDados returns False for TCPR_VERBA. The DDL has no platform
        ' branch; it uses BIGINT IDENTITY and an inline constraint. Any False result here ends the
        ' method.
        If Not AuditaBaseDados("GP", "TCPR_VERBA", "", "", 0) Then

            glbSQL = "CREATE TABLE TCPR_VERBA ("
            ' PKID starts at 1 and steps by 1, so inserts leave it out and rows receive 1, 2, 3
            ' and so on. The primary key on PKID is declared inside the CREATE, not in a separate
            ' step.
            glbSQL = glbSQL & "PKID BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_TCPR_VERBA PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_VERBA_GP INTEGER NOT NULL, "
            glbSQL = glbSQL & "CD_VERBA_TC INTEGER NOT NULL, "
            glbSQL = glbSQL & "IN_PREVIDENCIARIO VARCHAR(1), "
            glbSQL = glbSQL & "IN_NATUREZA_VERBA SMALLINT NOT NULL, "
            glbSQL = glbSQL & "IN_FORMA_REMUNERACAO SMALLINT NOT NULL, "
            glbSQL = glbSQL & "VL_PERCENTUAL FLOAT NOT NULL, "
            glbSQL = glbSQL & "IN_VERBA_TRANSITORIA VARCHAR(1) "
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Exit Sub
            End If

            ' The unique index is on the pair (CD_VERBA_GP, CD_VERBA_TC), so one local pay item
            ' may map to several court codes: (10, 1001) and (10, 1002) are both accepted, while a
            ' second (10, 1001) is refused.
            glbSQL = "CREATE UNIQUE INDEX UX_TCPR_VERBA ON TCPR_VERBA "
            glbSQL = glbSQL & "(CD_VERBA_GP, CD_VERBA_TC)"


            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Exit Sub
            End If

        End If

        ' Created only when AuditaBaseDados returns False for TCPR_TIPO_DOCUMENTO_LEGAL. It uses
        ' the same identity key layout as TCPR_VERBA and maps a local legal-document type to a
        ' court code. Any False result ends the method.
        If Not AuditaBaseDados("GP", "TCPR_TIPO_DOCUMENTO_LEGAL", "", "", 0) Then

            glbSQL = "CREATE TABLE TCPR_TIPO_DOCUMENTO_LEGAL ("
            glbSQL = glbSQL & "PKID BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_TCPR_TIPO_DOCUMENTO_LEGAL PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_TIPO_DOCUMENTO_LEGAL_GP INTEGER NOT NULL, "
            glbSQL = glbSQL & "CD_TIPO_DOCUMENTO_LEGAL_TC INTEGER NOT NULL "
            glbSQL = glbSQL & ")"


            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Exit Sub
            End If

            ' The unique index covers only the local code, so each local document type maps to
            ' exactly one court code; a second row for the same CD_TIPO_DOCUMENTO_LEGAL_GP is
            ' refused.
            glbSQL = "CREATE UNIQUE INDEX UX_TCPR_TIPO_DOCUMENTO_LEGAL ON TCPR_TIPO_DOCUMENTO_LEGAL "
            glbSQL = glbSQL & "(CD_TIPO_DOCUMENTO_LEGAL_GP)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Exit Sub
            End If

            ' Ties each mapping to TIPODOCUMENTOLEGAL. WITH CHECK validates rows already present,
            ' and ON DELETE CASCADE removes a mapping row when its TIPODOCUMENTOLEGAL row is
            ' deleted.
            glbSQL = "ALTER TABLE TCPR_TIPO_DOCUMENTO_LEGAL WITH CHECK "
            glbSQL = glbSQL & " ADD CONSTRAINT FK_TCPR_TIPO_DOCUMENTO_LEGAL FOREIGN KEY(CD_TIPO_DOCUMENTO_LEGAL_GP) "
            glbSQL = glbSQL & " References TIPODOCUMENTOLEGAL(CdTipoDocumentoLegal) "
            glbSQL = glbSQL & " ON DELETE CASCADE "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_EXECUTESQL, glbPlataforma) Then
                Exit Sub
            End If

        End If

        ' 10/10/2016 
        glbSQL = "CREATE TABLE TCPR_Entidade ("
        ' TCPR_Entidade is created through glbDatabase and glbDataBaseODBC, the shared connection,
        ' not the company database used by the steps above. This block has no AuditaBaseDados
        ' guard.
        glbSQL = glbSQL & "cdEntidade INT NOT NULL,"
        glbSQL = glbSQL & "dsEntidade VARCHAR(50)"
        glbSQL = glbSQL & ")"

        ' A False result ends the method, so CarregaTabelas runs only when this CREATE and the key
        ' below both return True.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Exit Sub
        End If


        ' Only the SQL Server key syntax is issued here, with no platform branch. A False result
        ' ends the method before CarregaTabelas.
        glbSQL = "ALTER TABLE TCPR_Entidade WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_TCPR_Entidade PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdEntidade)"
        glbSQL = glbSQL & " ON [PRIMARY]"

        If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TIPO_EXECUTESQL, glbPlataforma) Then
            Exit Sub
        End If

        ' Reached only when no Exit Sub above has been taken; every early exit in this method also
        ' skips this call.
        CarregaTabelas()

    End Sub

End Class
