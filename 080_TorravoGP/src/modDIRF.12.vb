' Sets up the RAIS education-level tables and runs the base-year 2004 RAIS update across every
' company database. CriaTabelaGrauInstrucaoRais creates a code-mapping table only when it is
' missing, then rebuilds a second table of education descriptions coded 1 to 11. AtualizaRais2004
' first checks the active company's InstalacaoRais control flag. It then walks RolEmpresas and
' points the shared glbDataBaseEmpresa and glbDatabaseEmpresaODBC globals at each company database
' in turn, seeding a 2004 InstalacaoRais row and regenerating that year's RAIS data before
' restoring the globals. Each statement goes through supCreateRecordset with SQL held in glbSQL,
' and query results are read back from glbSnapShot, so the order of these shared assignments
' matters.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports SU = SULibrary
Imports GL = GP.Global
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Module modDIRF

    Public Sub CriaTabelaGrauInstrucaoRais()

        ' Errors do not stop the sub, so a failing statement is simply passed over; for example,
        ' dropping RaisGrauInstrucao2 when it does not exist still lets the CREATE below run.
        On Error Resume Next

        ' RaisGrauInstrucao is created and keyed only when the audit reports it absent, so any
        ' mappings already stored in it are kept; no rows are inserted here.
        If AuditaBaseDados("GP", "RaisGrauInstrucao", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE RaisGrauInstrucao ("
            glbSQL += "cdGrauInstrucao SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdGrauInstrucaoRais SMALLINT)"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            ' The key is added as a separate statement after creation and makes each
            ' cdGrauInstrucao unique, so an internal code can map to at most one RAIS code.
            glbSQL = "ALTER TABLE RaisGrauInstrucao WITH NOCHECK ADD"
            glbSQL += " CONSTRAINT PK_RaisGrauInstrucao PRIMARY KEY CLUSTERED"
            glbSQL += "(cdGrauInstrucao)"
            glbSQL += " ON [PRIMARY]"

            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        End If

        ' Unlike the first table, RaisGrauInstrucao2 is dropped and rebuilt on every call, so its
        ' content is always exactly the eleven rows inserted below; the result of the drop is
        ' ignored.
        glbSQL = "Drop Table RaisGrauInstrucao2"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then

        End If

        glbSQL = "CREATE TABLE RaisGrauInstrucao2 ("
        glbSQL += "cdGrauInstrucao2 SMALLINT NOT NULL,"
        glbSQL = glbSQL + "dsGrauInstrucao2 VARCHAR(200))"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        ' The table is keyed on cdGrauInstrucao2, which is why it is dropped first: inserting the
        ' same codes into the old table would collide on the key.
        glbSQL = "ALTER TABLE RaisGrauInstrucao2 WITH NOCHECK ADD"
        glbSQL += " CONSTRAINT RaisGrauInstrucao2 PRIMARY KEY CLUSTERED"
        glbSQL += "(cdGrauInstrucao2)"
        glbSQL += " ON [PRIMARY]"

        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        ' Eleven inserts follow, with codes 1 to 11 rising with schooling; the leading zero in 01
        ' is part of a numeric literal, so the stored code is 1.
        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(01,'Analfabeto, inclusive o que, embora tenha recebido instrução, não se alfabetizou.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(02,'Até o 5º ano incompleto do ensino fundamental (antiga 4º série) que se tenha alfabetizado sem ter frequentado escola regular.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(03,'5º ano completo do ensino fundamental.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(04,'do 6º ao 9º ano do ensino fundamental incompleto (antiga 5º à 8º série).')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(05,'Ensino Fundamental completo.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(06,'Ensino médio incompleto.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(07,'Ensino médio completo.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(08,'Educação superior incompleta.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(09,'Educação superior completa.')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Codes 10 and 11 extend the scale past undergraduate education to master's and doctoral
        ' degrees.
        glbSql2 = " VALUES(10,'Mestrado Completo')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        glbSql2 = " VALUES(11,'Doutorado Completo')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

    End Sub
    ''' <summary>
    ''' Runs the 2004 RAIS update once per company listed in RolEmpresas and logs each step to
    ''' gprot004.txt. A company counts as finished once its 2004 InstalacaoRais row has InControle =
    ''' 100.
    ''' </summary>
    Public Sub AtualizaRais2004()

        Dim dbEmpresa As DAODatabase
        Dim dbEmpresa2 As DAODatabase
        Dim dbEmpresaODBC As DAODatabase
        Dim dbEmpresa2ODBC As DAODatabase
        Dim rsInstalacao As DAORecordset
        Dim rsInstalacao2 As DAORecordset
        Dim strNomeBanco As String
        Dim iND_ARQ As Short

        ' iND_ARQ records the state of InstalacaoRais: 1 means a 2004 row exists, 2 means the
        ' table is empty, and 3 means only other years exist.
        iND_ARQ = 0

        strNomeBanco = ""
        ' These three updates first run against the company database that is active when the sub
        ' is called, before the loop runs them again for each company.
        AtualizaTabelaRais()
        AtualizaTabelaRaisAgrupada()
        CriaTabelaRaisAcerto()

        ' If the active company's 2004 row already has InControle = 100, the whole procedure
        ' returns here without opening the progress window or the log.
        If AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) = True Then
            glbSQL = "SELECT InControle FROM InstalacaoRais where dtAnoBAse = 2004"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            End If

            ' The snapshot is closed on both the found and not-found paths, so glbSnapShot is free
            ' for the next query.
            If Not glbSnapShot.EOF Then

                If glbSnapShot("InControle").Value = 100 Then
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()

            Else
                glbSnapShot.Close()
            End If

        End If

        InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Procedimentos RAIS 2005(Ano Base 2004).", "", "", "", False)

        ' A backslash is added only when the current directory lacks one: "C:\GP" gives
        ' "C:\GP\gprot004.txt", and "C:\" gives "C:\gprot004.txt".
        strNomeBanco = CurDir6("") & If(VB.Right(CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"

        On Error Resume Next
        ' Err is cleared so that the test below reflects only the probe open.
        Err.Number = 0

        ' Opening for Input is a probe. If it succeeds, the file exists and is reopened for Append
        ' so earlier logs are kept; otherwise Output creates a new file.
        FileOpen6(1, Trim(strNomeBanco), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            FileClose6(1)
            FileOpen6(1, Trim(strNomeBanco), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        Else
            FileOpen6(1, Trim(strNomeBanco), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End If

        FilePrintLine6(1, "                         Resumo Procedimentos RAIS 2005(Ano Base 2004) em ", SPC(0),
                      Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), Format6(Now, "hh:mm", 0, 0))
        FilePrintLine6(1, " ")
        FilePrintLine6(1, " ")

        ' The active company handles are saved here because the loop overwrites the globals; they
        ' are restored after the loop.
        dbEmpresa = glbDataBaseEmpresa
        If glbPlataforma <> 1 Then
            dbEmpresaODBC = glbDatabaseEmpresaODBC
        End If

        ' The company list comes from the main database glbDatabase into its own recordset, so the
        ' many glbSnapShot queries inside the loop do not disturb the iteration.
        glbSQL = "Select * from RolEmpresas "
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rsInstalacao2) Then
            Exit Sub
        End If

        If Not rsInstalacao2.EOF Then

            Do While Not rsInstalacao2.EOF

                Dim iCdEmpresaBanco As Short

                iCdEmpresaBanco = rsInstalacao2("cdEmpresa").Value

                On Error Resume Next

                If Err.Number Then
                    rsInstalacao2.MoveNext()
                    Continue Do
                End If

                ' This moves into the company folder named by its four-digit code; company 7 with
                ' glbPathDatabase "D:\Dados" gives "D:\Dados\0007". A missing folder sets Err, and
                ' that company is skipped.
                ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(iCdEmpresaBanco, "0000", 0, 0))

                If Err.Number Then
                    rsInstalacao2.MoveNext()
                    Continue Do
                End If

                ' TraduzBancoDadosINI returns the database name for the company, which is kept in
                ' glbItemSelect for the existence check and the connection string.
                glbItemSelect = TraduzBancoDadosINI(iCdEmpresaBanco, "")

                ' Both sides are compared in upper case and any quote is doubled, so a name such
                ' as O'X becomes 'O''X' inside the literal.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                ' A company whose database is not on the server is skipped.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    dbEmpresa2.Close()
                    rsInstalacao2.MoveNext()
                    Continue Do
                Else
                    glbSnapShot.Close()

                    DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                    If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", dbEmpresa2ODBC) = False Then
                        Exit Sub
                    End If

                    dbEmpresa2ODBC.QueryTimeout = 0 'sem tempo 
                    ' From here on, every helper that reads the globals works on this company's
                    ' database; this is why the saved handles must be put back after the loop.
                    glbDataBaseEmpresa = dbEmpresa2
                    If glbPlataforma <> 1 Then
                        glbDatabaseEmpresaODBC = dbEmpresa2ODBC
                    End If

                    If Err.Number Then
                        rsInstalacao2.MoveNext()
                        Continue Do
                    End If

                    iND_ARQ = 0
                    glbSQL = "Select * from InstalacaoRais where dtAnoBase = 2004"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    End If
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        ' Newest base year first, so the current row of rsInstalacao is the latest
                        ' year, which serves as the template for the new 2004 row in case 3.
                        glbSQL = "Select * from InstalacaoRais order by dtAnoBase DESC"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                        End If
                        ' The clone is taken before glbSnapShot is closed so that later queries
                        ' reusing glbSnapShot do not lose the template row.
                        rsInstalacao = glbSnapShot.Clone
                        glbSnapShot.Close()
                        If rsInstalacao.EOF Then
                            rsInstalacao.Close()
                            iND_ARQ = 2
                        Else
                            iND_ARQ = 3
                        End If
                    Else
                        glbSnapShot.Close()
                        iND_ARQ = 1
                    End If

                    ' Case 1 leaves the existing 2004 row untouched.
                    If iND_ARQ = 1 Then
                    ElseIf iND_ARQ = 2 Then
                        ' Case 2: no rows exist, so a 2004 row is inserted with zeros, null
                        ' generation and rectification dates, and blank text in double quotes.
                        glbSQL = "INSERT INTO InstalacaoRais ("
                        glbSQL = glbSQL & "dtAnoBase, "
                        glbSQL = glbSQL & "cdEmpresaApresenta, "
                        glbSQL = glbSQL & "DtMesDataBase, "
                        glbSQL = glbSQL & "nrProprietarios, "
                        glbSQL = glbSQL & "inParticipaPat, "
                        glbSQL = glbSQL & "inTipoInscricaoCGC, "
                        glbSQL = glbSQL & "dtGeracao, "
                        glbSQL = glbSQL & "dtRetificacao, "
                        glbSQL = glbSQL & "inRecibo, "
                        glbSQL = glbSQL & "cdIndice, "
                        glbSQL = glbSQL & "inGeracaoOK) "

                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & 2004
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",null "
                        glbSQL = glbSQL & ",null "
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                        glbSQL = glbSQL & ")"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If
                        ' Each log line carries a step number, followed by the SQL that was run,
                        ' so the log shows exactly what changed.
                        FilePrintLine6(1, "56-                            - " & glbSQL)
                    Else
                        ' Case 3 copies cdEmpresaApresenta, DtMesDataBase, nrProprietarios,
                        ' inParticipaPat, inRecibo and CdIndice from the latest year. For example,
                        ' a 2003 row with CdIndice 5 yields a 2004 row with CdIndice 5, while
                        ' inTipoInscricaoCGC is reset to 0 and the dates to null.
                        glbSQL = "INSERT INTO InstalacaoRais ("
                        glbSQL = glbSQL & "dtAnoBase, "
                        glbSQL = glbSQL & "cdEmpresaApresenta, "
                        glbSQL = glbSQL & "DtMesDataBase, "
                        glbSQL = glbSQL & "nrProprietarios, "
                        glbSQL = glbSQL & "inParticipaPat, "
                        glbSQL = glbSQL & "inTipoInscricaoCGC, "
                        glbSQL = glbSQL & "dtGeracao, "
                        glbSQL = glbSQL & "dtRetificacao, "
                        glbSQL = glbSQL & "inRecibo, "
                        glbSQL = glbSQL & "cdIndice, "
                        glbSQL = glbSQL & "inGeracaoOK) "

                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & 2004
                        glbSQL = glbSQL & ", " & rsInstalacao("cdEmpresaApresenta").Value
                        glbSQL = glbSQL & ", " & rsInstalacao("DtMesDataBase").Value
                        glbSQL = glbSQL & ", " & rsInstalacao("nrProprietarios").Value
                        glbSQL = glbSQL & ", " & rsInstalacao("inParticipaPat").Value
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",null "
                        glbSQL = glbSQL & ",null "
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(rsInstalacao("inRecibo").Value) & """"
                        glbSQL = glbSQL & ", " & rsInstalacao("CdIndice").Value
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                        glbSQL = glbSQL & ")"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If

                        FilePrintLine6(1, "55-                            - " & glbSQL)
                        ' rsInstalacao is closed only here, because in case 2 it was already
                        ' closed when found empty.
                        rsInstalacao.Close()

                    End If
                    iND_ARQ = 0

                    ' When the InControle column is absent, it is added and existing rows are set
                    ' to 0, so later flag checks read 0 instead of null.
                    If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then
                        FilePrintLine6(1, "3-Atualiza InstalacaoRais ")
                        glbSQL = "ALTER TABLE InstalacaoRais ADD InControle SMALLINT"
                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                        FilePrintLine6(1, "3-                            - " & glbSQL)
                        glbSQL = "Update InstalacaoRais set InControle = 0 where InControle is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If
                    Else
                        ' This is a per-company skip: a company whose 2004 row already reached 100
                        ' jumps past regeneration, so a rerun processes only unfinished companies.
                        glbSQL = "Select InControle from InstalacaoRais where dtAnoBAse = 2004"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                        End If
                        If glbSnapShot.EOF = False Then

                            If glbSnapShot("InControle").Value = 100 Then
                                glbSnapShot.Close()
                                GoTo Continue_Loop
                            End If
                            glbSnapShot.Close()
                        Else
                            glbSnapShot.Close()
                        End If
                    End If

                    ' The same three table updates run at the start, now applied to this company's
                    ' database.
                    FilePrintLine6(1, "4-Atualiza Rais ")

                    AtualizaTabelaRais()

                    FilePrintLine6(1, "13-Atualiza RaisAgrupada ")
                    AtualizaTabelaRaisAgrupada()

                    FilePrintLine6(1, "23-Atualiza RaisAcerto ")
                    CriaTabelaRaisAcerto()

                    ' This company's 2004 rows in RaisTopico and RaisVerbaTopico are deleted
                    ' before subGeralRAIS2004 regenerates them, so generation starts with no 2004
                    ' topic data.
                    glbSQL = "delete from RaisTopico where dtAnoBase = 2004"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                    FilePrintLine6(1, "65-deleta topico Rais ")

                    glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2004"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                    FilePrintLine6(1, "26-Atualiza geracao Rais ")
                    subGeralRAIS2004()

                    ' The flag is set only when generation was not cancelled, so a cancelled
                    ' company stays below 100 and is processed again on the next run.
                    If glbRelatorioCancelado = False Then

                        glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2004"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If
                        FilePrintLine6(1, "28- Controle                    - " & glbSQL)
                    End If

Continue_Loop:
                End If

                ' When an error is pending, the database closes are skipped and the loop moves
                ' straight to the next company.
                If Err.Number Then GoTo Continue2

                dbEmpresa2.Close()

                If glbPlataforma <> 1 Then
                    dbEmpresa2ODBC.Close()
                End If

Continue2:
                rsInstalacao2.MoveNext()
            Loop

        End If

        ' The original handles are restored so the caller continues on the company that was active
        ' before the call.
        glbDataBaseEmpresa = dbEmpresa
        If glbPlataforma <> 1 Then
            glbDatabaseEmpresaODBC = dbEmpresaODBC
        End If

        rsInstalacao2.Close()

        ' This update runs after the restore, so it marks the original company's 2004 row, the
        ' same row tested at the start; the next call therefore returns early.
        If glbRelatorioCancelado = False Then
            glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2004"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            End If
            FilePrintLine6(1, "99- Controle                    - " & glbSQL)
        End If

        ' The log file is closed and the progress window removed only on this normal completion
        ' path.
        FileClose6(1)

        InstanciaProgressoDestroi()

    End Sub

End Module
