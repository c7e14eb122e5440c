' Prepares each company database for RAIS base year 2005 by seeding its InstalacaoRais row and
' copying the 2004 topic, item, percentage and grouped-company setup into 2005. CopiaRais2005
' first upgrades the company database that is already open. It then walks RolEmpresas, repointing
' glbDataBaseEmpresa and glbDatabaseEmpresaODBC at each company so the shared helpers and
' supCreateRecordset act on it, and puts the original handles back at the end. An InControle value
' of 100 on the 2005 InstalacaoRais row marks the work as done; it is checked once globally and
' once per company so finished work is skipped. Steps are written as numbered lines to a text log,
' and runtime errors are suppressed and tested through Err.Number.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Module modDIRF

    '********************************************************************************
    'Objetivo...: Cria RaisTopico do ano anterior
    '********************************************************************************
    Public Sub CopiaRais2005()

        ' wDatabase and wDatabase1 keep the caller's company handles so they can be restored after
        ' the loop; db and dbODBC are meant for the company being processed.
        Dim wDatabase1, wDatabase, db, dbODBC As VBLibrary.DAODatabase
        Dim rp As VBLibrary.DAORecordset
        Dim wCdEmpresa As Short
        Dim wArquivoLog As String

        wArquivoLog = ""

        ' The three schema helpers run against the currently open company database before the done
        ' check, so that database is brought up to date even when the copy itself is skipped.
        AtualizaTabelaRais()

        AtualizaTabelaRaisAgrupada()

        CriaTabelaRaisAcerto()

        ' If the InControle column does not exist yet, no earlier run can have completed, so the
        ' done check is skipped.
        If AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) <> True Then
            GoTo Processa
        End If


        ' With no recordset argument, supCreateRecordset leaves its result in glbSnapShot, which
        ' is read right below.
        glbSQL = "SELECT InControle FROM InstalacaoRais where dtAnoBAse = 2005"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
        Else
        End If

        ' A 2005 row with InControle 100 means the whole copy already ran to the end, so the
        ' procedure returns before opening the log or visiting any company.
        If glbSnapShot.EOF = False Then
            If glbSnapShot("InControle").Value = 100 Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
        Else
            glbSnapShot.Close()
        End If

Processa:

        InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Procedimentos RAIS 2006(Ano Base 2005).", "", "", "", False)

        ' The log sits in the current directory, and a backslash is added only when one is
        ' missing: "C:\GP" gives "C:\GP\gprot004.txt" while "C:\" gives "C:\gprot004.txt".
        wArquivoLog = VB6VariantMethods.CurDir6("") & If(Right(VB6VariantMethods.CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"

        ' From here on a runtime error does not stop the procedure; risky steps are followed by
        ' Err.Number tests instead.
        On Error Resume Next
        Err.Number = 0

        ' Opening for Input works as an existence test. On success the log is reopened in Append
        ' mode so earlier runs are kept. On failure it is created with Output. File number 1 then
        ' stays open for the rest of the run.
        VB6FileMethods.FileOpen6(1, Trim(wArquivoLog), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            VB6FileMethods.FileClose6(1)
            VB6FileMethods.FileOpen6(1, Trim(wArquivoLog), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        Else
            VB6FileMethods.FileOpen6(1, Trim(wArquivoLog), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End If

        VB6FileMethods.FilePrintLine6(1, "                         Resumo Procedimentos RAIS 2006(Ano Base 2005) em ", SPC(0), VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), VB6Methods.Format6(Now, "hh:mm", 0, 0))
        VB6FileMethods.FilePrintLine6(1, " ")
        VB6FileMethods.FilePrintLine6(1, " ")

        ' These handles must be saved because the loop overwrites the globals for each company,
        ' and the final InControle update needs the original database again.
        wDatabase = glbDataBaseEmpresa
        If glbPlataforma <> ePlataforma.AccessWindows Then wDatabase1 = glbDatabaseEmpresaODBC

        ' The company list is read from the main database (glbDataBase), not from a company
        ' database.
        glbSQL = "Select * from RolEmpresas "
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rp) Then
            Exit Sub
        End If


        If rp.EOF = False Then
            Do While rp.EOF = False
                wCdEmpresa = rp("cdEmpresa").Value

                On Error Resume Next

                If Err.Number <> 0 Then
                    GoTo ProximoRegistro
                End If

                ' Each company has a folder under glbPathDatabase named by its code padded to four
                ' digits, so code 12 gives "0012". If changing into it fails, the company is
                ' skipped. The log is unaffected because it was opened by full path.
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(wCdEmpresa, "0000", 0, 0))

                If Err.Number <> 0 Then
                    GoTo ProximoRegistro
                End If

                ' TraduzBancoDadosINI gives the company's database name. The name is upper-cased
                ' on both sides and has its single quotes doubled, then looked up in SQL Server's
                ' master.dbo.sysdatabases. A company with no database on the server is skipped.
                glbItemSelect = TraduzBancoDadosINI(wCdEmpresa, "")

                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If

                If glbSnapShot.EOF = True Then
                    glbSnapShot.Close()
                    db.Close()

                    GoTo ProximoRegistro
                End If

                glbSnapShot.Close()

                VB6Methods.DBEngine6.CreateWorkspace("", "", "", VBLibrary.DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                'Abre o banco de dados
                If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", dbODBC) = False Then
                    Exit Sub
                End If

                ' A QueryTimeout of zero lets the long series of inserts run without a time limit.
                dbODBC.QueryTimeout = 0

                ' From here the globals point at this company, so every supCreateRecordset call
                ' and helper below works on its database. On the Access platform only
                ' glbDataBaseEmpresa is replaced.
                glbDataBaseEmpresa = db


                If glbPlataforma <> ePlataforma.AccessWindows Then glbDatabaseEmpresaODBC = dbODBC

                If Err.Number <> 0 Then
                    GoTo FechaBanco
                End If

                ' Rows come newest year first, so the first row is the latest base year and its
                ' settings seed the 2005 row. The clone keeps that row available after glbSnapShot
                ' is closed and reused.
                glbSQL = "Select * from InstalacaoRais order by dtAnoBase DESC"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

                Else

                End If

                'Pega o maior ano cadastrado
                Dim dsAnoBase As VBLibrary.DAORecordset = glbSnapShot.Clone()
                glbSnapShot.Close()

                If dsAnoBase.EOF = False Then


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

                    ' The 2005 row copies these fields from the latest year: presenting company,
                    ' base month, owner count, participation flag, receipt flag and index.
                    glbSQL = glbSQL & "2005"
                    glbSQL = glbSQL & ", " & dsAnoBase("cdEmpresaApresenta").Value
                    glbSQL = glbSQL & ", " & dsAnoBase("DtMesDataBase").Value
                    glbSQL = glbSQL & ", " & dsAnoBase("nrProprietarios").Value
                    glbSQL = glbSQL & ", " & dsAnoBase("inParticipaPat").Value

                    ' Registration type is reset to 0, both dates are left null, and inGeracaoOK
                    ' is set to a blank, so the new year starts out not generated.
                    glbSQL = glbSQL & ",0 "
                    glbSQL = glbSQL & ",null "
                    glbSQL = glbSQL & ",null "

                    ' Text values are wrapped in double quotes after supDuplicaAspas, while
                    ' numeric values are concatenated unquoted.
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(dsAnoBase("inRecibo").Value) & Chr(34)
                    glbSQL = glbSQL & ", " & dsAnoBase("CdIndice").Value
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Else
                    End If
                    ' Each log line starts with a step number; this one records the full insert
                    ' statement.
                    VB6FileMethods.FilePrintLine6(1, "55-                            - " & glbSQL)

                    dsAnoBase.Close()


                End If

                'verifica se existe controle de implantacao senao cria

                If AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) <> True Then
                    ' The column is missing here, so it is added and existing rows are set to 0.
                    ' No row then reads as completed before this run finishes it.
                    VB6FileMethods.FilePrintLine6(1, "3-Atualiza InstalacaoRais ")

                    glbSQL = "ALTER TABLE InstalacaoRais ADD InControle SMALLINT"

                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
                    VB6FileMethods.FilePrintLine6(1, "3-                            - " & glbSQL)
                    glbSQL = "Update InstalacaoRais set InControle = 0 where InControle is null"


                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    End If

                Else

                    ' The column exists, so a 2005 row already at 100 means this company was
                    ' finished earlier; control jumps to closing its connection and moves to the
                    ' next company.
                    glbSQL = "Select InControle from InstalacaoRais where dtAnoBAse = 2005"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Else
                    End If

                    If glbSnapShot.EOF = False Then
                        If glbSnapShot("InControle").Value = 100 Then
                            glbSnapShot.Close()
                            GoTo FechaBanco
                        End If
                        glbSnapShot.Close()
                    Else
                        glbSnapShot.Close()
                    End If

                End If

                ' The schema helpers are called again, this time against the current company
                ' because the globals were repointed.
                VB6FileMethods.FilePrintLine6(1, "4-Atualiza Rais ")

                AtualizaTabelaRais()

                VB6FileMethods.FilePrintLine6(1, "13-Atualiza RaisAgrupada ")

                AtualizaTabelaRaisAgrupada()

                VB6FileMethods.FilePrintLine6(1, "23-Atualiza RaisAcerto ")

                CriaTabelaRaisAcerto()

                ' All 2005 rows of the four setup tables are deleted before copying, so rerunning
                ' an interrupted copy does not leave duplicate rows.
                glbSQL = "delete from RaisTopico where dtAnoBase = 2005"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Else
                End If

                VB6FileMethods.FilePrintLine6(1, "65-deleta topico Rais ")

                glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2005"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Else
                End If
                VB6FileMethods.FilePrintLine6(1, "65-deleta Subtopico Rais ")

                glbSQL = "delete from RaisPercentual where dtAnoBase = 2005"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Else
                End If

                VB6FileMethods.FilePrintLine6(1, "65-deleta Percentual Rais ")

                glbSQL = "delete from EmpresaAgrupadaRais where dtAnoBase = 2005"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Else
                End If

                VB6FileMethods.FilePrintLine6(1, "65-deleta EmpresaAgrupada Rais ")


                ' Each of the four copies below reads the 2004 rows into dsAnoBase and inserts one
                ' 2005 row per record with the same keys and values. An empty 2004 set inserts
                ' nothing.
                VB6FileMethods.FilePrintLine6(1, "26-Copia Tabelas ano Aterior ")

                'Copia RaisTopico
                glbSQL = "Select * from RaisTopico Where dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, dsAnoBase) Then
                End If

                Do While dsAnoBase.EOF = False

                    glbSQL = "insert into RaisTopico "
                    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
                    glbSQL = glbSQL & " values ("
                    glbSQL = glbSQL & "2005,"
                    glbSQL = glbSQL & dsAnoBase("cdTopico").Value & ","
                    ' Appending "" turns a null description into an empty string before its quotes
                    ' are doubled and it is wrapped in double quotes.
                    glbSQL = glbSQL & """" & supDuplicaAspas(dsAnoBase("DsTopico").Value & "") & """)"


                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Else
                    End If
                    dsAnoBase.MoveNext()
                Loop
                dsAnoBase.Close()

                'Copia Rais VerbaTopico
                glbSQL = "Select * from RaisVerbaTopico Where dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, dsAnoBase) Then
                End If

                Do While dsAnoBase.EOF = False

                    glbSQL = "insert into RaisVerbaTopico "
                    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
                    glbSQL = glbSQL & " values ("
                    glbSQL = glbSQL & "2005,"
                    glbSQL = glbSQL & dsAnoBase("cdTopico").Value & ","
                    glbSQL = glbSQL & dsAnoBase("cdSubTopico").Value & ","
                    glbSQL = glbSQL & dsAnoBase("nrMes").Value & ","
                    glbSQL = glbSQL & dsAnoBase("cdVerba").Value & ","
                    ' inOperacao is handled the same way and stored as quoted text.
                    glbSQL = glbSQL & """" & supDuplicaAspas(dsAnoBase("inOperacao").Value & "") & """)"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Else
                    End If
                    dsAnoBase.MoveNext()
                Loop
                dsAnoBase.Close()

                'Copia RaisPercentual
                glbSQL = "Select * from RaisPercentual Where dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, dsAnoBase) Then
                End If

                Do While dsAnoBase.EOF = False

                    glbSQL = "INSERT INTO RaisPercentual ("
                    glbSQL = glbSQL & "dtAnoBase, "
                    glbSQL = glbSQL & "CdFilial, "
                    glbSQL = glbSQL & "PcServicoProprio, "
                    glbSQL = glbSQL & "PcAdmistracaoCozinha, "
                    glbSQL = glbSQL & "PcRefeicaoConvenio, "
                    glbSQL = glbSQL & "PcRefeicaoTransportada, "
                    glbSQL = glbSQL & "PcCestaAlimento, "
                    glbSQL = glbSQL & "PcAlimentacaoConvenio) "
                    glbSQL = glbSQL & "VALUES ("

                    glbSQL = glbSQL & "2005,"
                    ' Branch and percentage values are numeric and are inserted unquoted, exactly
                    ' as stored for 2004.
                    glbSQL = glbSQL & dsAnoBase("cdFilial").Value & ","
                    glbSQL = glbSQL & dsAnoBase("PcServicoProprio").Value & ","
                    glbSQL = glbSQL & dsAnoBase("PcAdmistracaoCozinha").Value & ","
                    glbSQL = glbSQL & dsAnoBase("PcRefeicaoConvenio").Value & ","
                    glbSQL = glbSQL & dsAnoBase("PcRefeicaoTransportada").Value & ","
                    glbSQL = glbSQL & dsAnoBase("PcCestaAlimento").Value & ","
                    glbSQL = glbSQL & dsAnoBase("PcAlimentacaoConvenio").Value & ")"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Else
                    End If
                    dsAnoBase.MoveNext()
                Loop
                dsAnoBase.Close()


                'Copia Rais EmpresaAgrupada
                glbSQL = "Select * from EmpresaAgrupadaRais Where dtAnoBase = 2004"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, dsAnoBase) Then
                End If

                Do While dsAnoBase.EOF = False

                    glbSQL = "INSERT INTO EmpresaAgrupadaRais ("
                    glbSQL = glbSQL & "dtAnoBase, "
                    glbSQL = glbSQL & "CdEmpresa, "
                    glbSQL = glbSQL & "NrInscricao) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & "2005,"

                    glbSQL = glbSQL & dsAnoBase("CdEmpresa").Value & ","
                    ' The registration number is concatenated without quotes, so it is inserted as
                    ' a numeric literal.
                    glbSQL = glbSQL & dsAnoBase("nrInscricao").Value & ")"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Else
                    End If
                    dsAnoBase.MoveNext()
                Loop
                dsAnoBase.Close()

                ' The company is marked done with 100 only when the run was not cancelled, so a
                ' cancelled company is processed again on the next run.
                If glbRelatorioCancelado <> True Then
                    glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2005"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    End If
                    VB6FileMethods.FilePrintLine6(1, "28- Controle                    - " & glbSQL)
                End If

' If any error has been raised, closing the connection is skipped and processing goes straight to
' the next company.
FechaBanco:
                If Err.Number <> 0 Then
                    GoTo ProximoRegistro
                End If

                db.Close()
                ' dbODBC is closed only off the Access platform, matching the conditional
                ' assignment of glbDatabaseEmpresaODBC.
                If glbPlataforma <> ePlataforma.AccessWindows Then dbODBC.Close()

ProximoRegistro:
                rp.MoveNext()

            Loop
        End If

        ' The original handles are restored first, so the final mark lands on the database that
        ' was open at the start, the same one checked at the top.
        glbDataBaseEmpresa = wDatabase
        If glbPlataforma <> ePlataforma.AccessWindows Then glbDatabaseEmpresaODBC = wDatabase1
        rp.Close()

        ' This global mark is what makes the early return at the top skip later calls, unless the
        ' run was cancelled.
        If glbRelatorioCancelado <> True Then
            glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2005"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If
            VB6FileMethods.FilePrintLine6(1, "99- Controle                    - " & glbSQL)
        End If

        ' The log file and the progress window opened at Processa are released here.
        VB6FileMethods.FileClose6(1)
        InstanciaProgressoDestroi()

    End Sub

End Module
