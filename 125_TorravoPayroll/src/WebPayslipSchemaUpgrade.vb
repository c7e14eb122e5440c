' Upgrades a payroll database schema to version 5140400 and then records that version.
' AtualizaVersao5140400 runs five steps in order: pension-fund columns, web payslip and
' income-statement tables with their parameter table, removal of SEFIP grouping rows,
' reorganisation of the SEFIP tables in every company database, and a RAIS topic row. Statements
' go either to the system connection (glbDatabase/glbDataBaseODBC) or to the current company
' connection (glbDataBaseEmpresa/glbDatabaseEmpresaODBC). The per-company steps repoint the
' company connection through AbreEmpresaProcessa for each RolEmpresas row and point it back at
' glbCdEmpresa afterwards. Most steps first check whether what they add or remove is already in
' place, so a rerun skips finished work, and the table and column steps log a failing SQL and its
' error to locFile and set glbRelatorioCancelado.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.DAOEnums
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Module WebPayslipSchemaUpgrade

    ''' <summary>
    ''' Entry point for this upgrade. The steps run in the shown order, and the version is recorded
    ''' only after all of them have been called. Their return values and glbRelatorioCancelado are
    ''' not consulted here, so only an error raised out of a step stops the version from being
    ''' recorded.
    ''' </summary>
    Sub AtualizaVersao5140400()
        ' Called routines without an error handler of their own raise into this one. This covers
        ' subCriaCamposFundoPrevidencia, CriaTabelasContrachequeWeb and both RolEmpresas loops, so
        ' a runtime error in any of them abandons the remaining steps.
        On Error GoTo L0

        Call subCriaCamposFundoPrevidencia()
        Call CriaTabelasContrachequeWeb()
        ' When the two per-company steps complete normally, they leave the company connection on
        ' glbCdEmpresa again, so the RAIS step after them runs against the original company.
        Call VI_DeletaCdEmpresaAgrupada_216251()
        Call VI_funOrganizaRegistrosSEFIPEmpresas_218928_219812_220151()
        Call VI_AtualizaRaisTopico18_219296()

        ' supAtualizaVersao receives the target version twice. When it returns True,
        ' AtualizaVersaoEmpresa gets the same pair and the sub exits before L0.
        If supAtualizaVersao(5140400, 5140400) Then
            Call AtualizaVersaoEmpresa(5140400, 5140400)
            Exit Sub
        End If

' Reached by a raised error and also when supAtualizaVersao returns False; in that second case the
' message shows whatever Err holds at that point.
L0:
        MsgBox6(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical, Nothing)
    End Sub

    ''' <summary>
    ''' Adds idTipoFundo and nrCNPJ to TIPOFUNDOPREVIDENCIA in the company database and fills them.
    ''' Each backfill sits inside the same absence guard as its ALTER, so it runs only in the pass
    ''' that creates the column and never overwrites values set later.
    ''' </summary>
    Private Sub subCriaCamposFundoPrevidencia()
        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "idTipoFundo", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA"
            glbSQL = glbSQL & " ADD idTipoFundo SMALLINT NULL"
            ' On failure the SQL and error go to locFile, glbRelatorioCancelado is set and the sub
            ' ends, which also skips the nrCNPJ block below.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "UPDATE TIPOFUNDOPREVIDENCIA"
            ' Backfill from cdTipoPlano: a row with cdTipoPlano 1 gets idTipoFundo 1. A row with
            ' 2, or with NULL (the comparison is not true, so ELSE applies), gets 0.
            glbSQL = glbSQL & " SET idTipoFundo = CASE WHEN cdTipoPlano = 1 THEN 1 ELSE 0 END "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Independent of the first block, so a table that already has idTipoFundo but lacks nrCNPJ
        ' is completed here.
        If Not AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA", "nrCNPJ", "", 0) Then
            glbSQL = "ALTER TABLE TIPOFUNDOPREVIDENCIA"
            glbSQL = glbSQL & " ADD nrCNPJ FLOAT NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The new FLOAT column is NULL on every existing row, and this sets those rows to 0.
            ' This last failure needs no Exit Sub, since nothing follows in the sub.
            glbSQL = "UPDATE TIPOFUNDOPREVIDENCIA SET nrCNPJ = 0 WHERE nrCNPJ IS NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the web payslip and income-statement tables, each only when AuditaBaseDados reports
    ''' it absent, and then brings ContraChequeIntranetParametro to its current column set. Tables
    ''' checked under "GP" are created through the company connection and those under "GPG" through
    ''' the system connection, so moving a table between groups also means changing the connection
    ''' arguments.
    ''' </summary>
    Private Sub CriaTabelasContrachequeWeb()

        ' Pattern for the blocks below is CREATE and then primary key. When the CREATE fails, the
        ' error is logged and flagged but the ALTER still runs, so a second log entry normally
        ' follows.
        If Not AuditaBaseDados("GP", "ContraChequeIntranetLibera", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ContraChequeIntranetLibera ("
            glbSQL = glbSQL + "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL + "tpCalculo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL = glbSQL + "inAcesso VARCHAR (1) NOT NULL"
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The clustered key dtCompetencia + tpCalculo + sqHabilitacao allows a single inAcesso
            ' flag per competence, calculation type and sequence.
            glbSQL = "ALTER TABLE ContraChequeIntranetLibera WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_ContraChequeIntranetLibera PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(dtCompetencia, tpCalculo, sqHabilitacao)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If Not AuditaBaseDados("GP", "ContraChequeIntranetVerba", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ContraChequeIntranetVerba ("
            glbSQL = glbSQL + "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL + "tpCalculo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL = glbSQL + "nrItem SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdVerba SMALLINT NOT NULL"
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE ContraChequeIntranetVerba WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_ContraChequeIntranetVerba PRIMARY KEY CLUSTERED"
            ' Every column is in the key, so a row is only unique as a whole; the same cdVerba may
            ' repeat under different nrItem values of one competence, calculation type and
            ' sequence.
            glbSQL = glbSQL + "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' This table lives in the system database. Its key cdSequencia + cdCampo permits one row
        ' per field within each sequence.
        If Not AuditaBaseDados("GPG", "SenhaContraChequeCriterio", " ", " ", 0) Then
            glbSQL = "CREATE TABLE SenhaContraChequeCriterio"
            glbSQL = glbSQL & " (cdSequencia SmallInt Not Null,"
            glbSQL = glbSQL & " cdCampo SmallInt Not Null, "
            glbSQL = glbSQL & " nrInicio SmallInt Not Null, "
            glbSQL = glbSQL & " nrBytes SmallInt Not Null"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE SenhaContraChequeCriterio WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SenhaContraChequeCriterio PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdSequencia,cdCampo)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If Not AuditaBaseDados("GPG", "SenhaContraCheque", " ", " ", 0) Then
            ' Keyed by cdEmpresa, cdMatricula and sqContrato, so the system database holds one
            ' logon and password row per employee contract of each company.
            glbSQL = "CREATE TABLE SenhaContraCheque ("
            glbSQL = glbSQL + "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL + "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dsLogonIntranet VarChar(100),"
            glbSQL = glbSQL + "dsSenha VarChar(100),"
            glbSQL = glbSQL + "dsFrase VarChar(200)"
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE SenhaContraCheque WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SenhaContraCheque PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdEmpresa,cdMatricula,sqContrato)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' Here dsLinha is MEMO and cdPessoa is FLOAT, while the XML table below types cdPessoa as
        ' INT. Code joining the two tables has to allow for the differing types.
        If Not AuditaBaseDados("GP", "WEB_Comprovante_Rendimentos", " ", " ", 0) Then
            glbSQL = "CREATE TABLE WEB_Comprovante_Rendimentos ("
            glbSQL = glbSQL + "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdPessoa FLOAT NOT NULL,"
            glbSQL = glbSQL + "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL + "sqRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dsLinha MEMO"
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_WEB_Comprovante_Rendimentos PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdEmpresa,cdPessoa,nrAnoBase,sqRegistro)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If


        ' Unlike the earlier blocks, a failure here ends the sub, so the tables and parameter
        ' changes below wait for the next run.
        If Not AuditaBaseDados("GP", "WEB_Comprovante_Rendimentos_xml", "", "", 0) Then
            glbSQL = "CREATE TABLE WEB_Comprovante_Rendimentos_xml ("
            glbSQL = glbSQL & " cdEmpresa     SMALLINT NOT NULL, "
            glbSQL = glbSQL & " cdPessoa      INT NOT NULL, "
            glbSQL = glbSQL & " nrAnoBase     SMALLINT NOT NULL, "
            glbSQL = glbSQL & " cdArquivo     SMALLINT NOT NULL, "
            glbSQL = glbSQL & " xml           XML) "
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' This key is added without CLUSTERED, WITH NOCHECK or ON [PRIMARY], so the server's
            ' defaults for index type and filegroup apply.
            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos_xml ADD CONSTRAINT chWEB_Comprovante_Rendimentos_xml PRIMARY KEY ("
            glbSQL = glbSQL & "cdEmpresa, cdPessoa, nrAnoBase, cdArquivo)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Results of both statements are discarded, so a failure here is neither logged nor sets
        ' glbRelatorioCancelado. The key on nrAnoBase alone allows one release flag per base year.
        If Not AuditaBaseDados("GP", "WEB_Comprovante_InternetLibera", " ", " ", 0) Then
            glbSQL = "CREATE TABLE WEB_Comprovante_InternetLibera ("
            glbSQL = glbSQL + "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL + "inAcesso VARCHAR(1) NOT NULL"
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If
            glbSQL = "ALTER TABLE WEB_Comprovante_InternetLibera WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_WEB_Comprovante_InternetLibera PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(nrAnoBase)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If
        End If

        ' Seeding happens only inside this create branch, so a table that already exists with no
        ' rows stays empty.
        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ContraChequeIntranetParametro ("
            glbSQL = glbSQL + "inLogonIntranet SMALLINT, "
            glbSQL = glbSQL + "nrTentativasAcesso SMALLINT, "
            glbSQL = glbSQL + "inLogonIntranetCriterio SMALLINT, "
            glbSQL = glbSQL + "dsSMTP_Nome VARCHAR (100),"
            glbSQL = glbSQL + "dsSMTP_Email VARCHAR (100),"
            glbSQL = glbSQL + "dsSMTP_Senha VARCHAR (100),"
            glbSQL = glbSQL + "nrSMTP_Porta FLOAT, "
            glbSQL = glbSQL + "inSMTP_Autentica SMALLINT, "
            glbSQL = glbSQL + "inSMTP_SSL SMALLINT "
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Default parameter row: inLogonIntranet 1, nrTentativasAcesso 0,
            ' inLogonIntranetCriterio 1, empty SMTP name, e-mail and password, port 25 (the
            ' standard SMTP port), and authentication and SSL flags 0.
            glbSQL = " INSERT INTO ContraChequeIntranetParametro (inLogonIntranet, nrTentativasAcesso, inLogonIntranetCriterio, dsSMTP_Nome, dsSMTP_Email, dsSMTP_Senha, nrSMTP_Porta, inSMTP_Autentica, inSMTP_SSL )"
            glbSQL = glbSQL + " values (1,0,1,'','','',25,0,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' These six checks bring an older ContraChequeIntranetParametro up to date. On a table
        ' just created above, each check finds its column and does nothing. Any failure ends the
        ' sub, so the remaining columns and the drops below wait for the next run.
        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dsSMTP_Nome", " ", 0) Then
            ' Uses the ADD COLUMN and TEXT(100) forms rather than the VARCHAR(100) of the CREATE
            ' above; both go through the same supCreateRecordset call on the system connection.
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN dsSMTP_Nome TEXT(100)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dsSMTP_Email", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN dsSMTP_Email TEXT(100)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dsSMTP_Senha", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN dsSMTP_Senha TEXT(100)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "nrSMTP_Porta", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN nrSMTP_Porta FLOAT"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "inSMTP_Autentica", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN inSMTP_Autentica SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "inSMTP_SSL", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN inSMTP_SSL SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' The check is reversed here, so obsolete columns are dropped only when present.
        ' VerificaRelacionamentoCampo is called with the same table, column and group before each
        ' DROP.
        If AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dsServidorEmail", " ", 0) Then
            Call VerificaRelacionamentoCampo("ContraChequeIntranetParametro", "dsServidorEmail", "GPG")

            glbSQL = "ALTER TABLE ContraChequeIntranetParametro DROP COLUMN dsServidorEmail"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dsEmailResponsavelCC", " ", 0) Then
            Call VerificaRelacionamentoCampo("ContraChequeIntranetParametro", "dsEmailResponsavelCC", "GPG")

            glbSQL = "ALTER TABLE ContraChequeIntranetParametro DROP COLUMN dsEmailResponsavelCC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dsAdministradorWeb", " ", 0) Then
            Call VerificaRelacionamentoCampo("ContraChequeIntranetParametro", "dsAdministradorWeb", "GPG")

            ' Last step of the sub; its failure is logged and flagged without Exit Sub, since
            ' nothing follows.
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro DROP COLUMN dsAdministradorWeb"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds SEFIPMovimento and SEFIPHistorico in each company listed in RolEmpresas. A company
    ''' is changed only while either table still has dtCompetencia, inCompetencia13, cdEmpresa or
    ''' cdlayout. Once all four are gone from both tables the company is skipped, so the new keys
    ''' and indexes are not recreated on later runs. Returns True only when the loop finishes and
    ''' the original company is reopened, and the default False otherwise.
    ''' </summary>
    Private Function VI_funOrganizaRegistrosSEFIPEmpresas_218928_219812_220151() As Boolean
        ' *-----------------------------------------------------------------------------------------------*
        '   Referente as Issues: 218928,219812,220151
        '   Data: 06/12/2013
        '
        '   Alteração da base sefip de todas as empresas para aumentar performance (indice) e diminuição
        ' do tamanho físico do banco de dados
        ' - remoção das coluna dtCompetencia
        ' - remoção chaves primarias
        ' - criação indices nas colunas pkid
        ' - criação constraint primary key nas colunas pkid
        ' - criação de indice para consulta de registro "existente"
        '
        ' *-----------------------------------------------------------------------------------------------*
        Dim rsVerificacao As DAORecordset
        Dim nrBco As String = glbDatabaseEmpresaODBC.Connect
        Dim clssef As clsContainer  ' Refere-se as empresas que trabalham com o SEFIP
        Dim inCdEmpresa As Short
        Dim flAlterar As Boolean
        Dim nmBanco As String = ""
        ' Obter nome do banco de dados
        nrBco = Mid(nrBco, InStr(nrBco, "DATABASE=") + 9)
        If InStr(nrBco, ";") > 0 Then
            nrBco = Mid(nrBco, 1, InStr(nrBco, ";") - 1)
        End If
        ' Retorna todos os cdEmpresa do banco de dados RH
        ' Remove a chave primaria e referencias ao cdEmpresa
        flAlterar = False
        ' Verifica empesas contidas na entidade RolEmpresas.
        inCdEmpresa = glbCdEmpresa
        glbSQL = "Select cdEmpresa from rolempresas "
        ' The Boolean result is negated and then compared with 0. Not True is False, which equals
        ' 0, so the block runs when the query succeeds.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsVerificacao)) = 0 Then
            clssef = New clsContainer
            If Not rsVerificacao.EOF Then
                clssef.LoadFromRecordset(rsVerificacao, False)
                clssef.MoveFirst()
            End If
            ' The recordset is closed as soon as it is copied, because the loop walks the
            ' container, not the recordset, while connections are repointed.
            rsVerificacao.Close()
            clssef.MoveFirst()
            While Not clssef.EOF
                flAlterar = False
                ' Abre o banco tabela de historico e movimento
                Call AbreEmpresaProcessa(clssef.FieldByName("cdEmpresa").AsInteger)
                nmBanco = TraduzBancoDadosINI(CShort(clssef.FieldByName("cdEmpresa").AsInteger), "")
                ' Teste inclusão de campo dtCompetencia
                If funVerificaCampoTabela(nmBanco, "dtCompetencia", "SEFIPMovimento") Then
                    ' Tem o campo
                    flAlterar = True
                ElseIf funVerificaCampoTabela(nmBanco, "dtCompetencia", "SEFIPHistorico") Then
                    flAlterar = True
                ElseIf funVerificaCampoTabela(nmBanco, "inCompetencia13", "SEFIPMovimento") Then
                    flAlterar = True
                ElseIf funVerificaCampoTabela(nmBanco, "inCompetencia13", "SEFIPHistorico") Then
                    flAlterar = True
                ElseIf funVerificaCampoTabela(nmBanco, "cdEmpresa", "SEFIPMovimento") Then
                    flAlterar = True
                ElseIf funVerificaCampoTabela(nmBanco, "cdEmpresa", "SEFIPHistorico") Then
                    flAlterar = True
                ElseIf funVerificaCampoTabela(nmBanco, "cdlayout", "SEFIPMovimento") Then
                    flAlterar = True
                ElseIf funVerificaCampoTabela(nmBanco, "cdlayout", "SEFIPHistorico") Then
                    flAlterar = True
                End If
                ' Executa alteração
                If flAlterar Then
                    ' Keys, constraints and indexes are removed before any column, since a column
                    ' still referenced by a key or index cannot be dropped. Any failure jumps to
                    ' L0, leaving this company's connection current and the function False.
                    If Not funRemovePKTabela(nmBanco, "SEFIPMovimento") Then
                        GoTo L0
                    End If
                    If Not funRemovePKTabela(nmBanco, "SEFIPHistorico") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPMovimento", "cdlayout") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPHistorico", "cdlayout") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPMovimento", "cdEmpresa") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPHistorico", "cdEmpresa") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPMovimento", "inCompetencia13") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPHistorico", "inCompetencia13") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPMovimento", "dtCompetencia") Then
                        GoTo L0
                    End If
                    If Not funRemoveCampoTabela(nmBanco, "SEFIPHistorico", "dtCompetencia") Then
                        GoTo L0
                    End If
                    ' Criar Indices
                    If Not supCreateRecordset("ALTER TABLE " & nmBanco & ".dbo.SEFIPMovimento ADD CONSTRAINT PK_SEFIPMOVIMENTO PRIMARY KEY (PKID)", 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo L1
                    End If
                    ' The PK statements run on the system connection with database-qualified
                    ' names, while the CREATE INDEX statements run unqualified on the company
                    ' connection. A failure in this group jumps to L1, which skips releasing
                    ' clssef.
                    If Not supCreateRecordset("ALTER TABLE " & nmBanco & ".dbo.SEFIPHistorico ADD CONSTRAINT PK_SEFIPHISTORICO PRIMARY KEY (PKID)", 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo L1
                    End If
                    ' Indexes the history foreign keys plus cdMatricula, sqContrato, tpRegistro,
                    ' cdModalidade and cdChave for existing-record lookups. The same column list
                    ' is indexed on SEFIPHISTORICO next.
                    If Not supCreateRecordset("CREATE INDEX UX_SEFIPMovimento_REGISTRO ON SEFIPMovimento(FK_SEFIP_HISTORICO_COMPETENCIA, FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA, cdMatricula, sqContrato, tpRegistro, cdModalidade, cdChave) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo L1
                    End If
                    If Not supCreateRecordset("CREATE INDEX UX_SEFIPHISTORICO_REGISTRO ON SEFIPHISTORICO(FK_SEFIP_HISTORICO_COMPETENCIA, FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA, cdMatricula, sqContrato, tpRegistro, cdModalidade, cdChave) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo L1
                    End If
                    ' Indexes the link from SEFIPHISTORICO back to SEFIPMovimento.
                    If Not supCreateRecordset("CREATE INDEX UX_SEFIPHISTORICO_SEFIPMOVIMENTO ON SEFIPHISTORICO(FK_SEFIPMovimento) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo L1
                    End If
                End If

                clssef.MoveNext()
            End While
            ' Points the company connection back at the company that was open before the loop. The
            ' early exits to L0 and L1 skip this call.
            Call AbreEmpresaProcessa(inCdEmpresa)
            VI_funOrganizaRegistrosSEFIPEmpresas_218928_219812_220151 = True
        End If
' L0 releases the container and L1 falls straight out, so either exit returns the default False.
L0:
        clssef = Nothing
L1:
    End Function

    ''' <summary>
    ''' Drops every key, constraint, index and statistics object on one table in the named database.
    ''' Returns True only after all catalogue rows are processed. It returns False when the
    ''' catalogue query fails (L3), when a DROP CONSTRAINT fails (L2), or on a runtime error, which
    ''' TrataErro shows before resuming at L2.
    ''' </summary>
    Private Function funRemovePKTabela(ByVal parnmBanco As String, ByVal parnmtabela As String) As Boolean
        ' ----------------------------------------------------------------------------------
        ' ----------------------------------------------------------------------------------
        '   TAREFA - 219812
        '       data: 15/10/2013
        '       Remover constraints e PK para altear tamanho de campos em tabelas sistema
        Dim rs000 As DAORecordset
        Dim mySQL As String = ""
        Dim nrBco As String = ""
        On Error GoTo TrataErro
        funRemovePKTabela = False

        ' Gets the system database's own name with the same "DATABASE=" parse, for switching back
        ' after the USE statements below. For example, "...;DATABASE=SIS;..." gives "SIS".
        nrBco = glbDataBaseODBC.Connect
        nrBco = Mid(nrBco, InStr(nrBco, "DATABASE=") + 9)
        If InStr(nrBco, ";") > 0 Then
            nrBco = Mid(nrBco, 1, InStr(nrBco, ";") - 1)
        End If
        ' Classifies each index on the table. It is CONSTRAINT when a PK, FK or U object of the
        ' same name belongs to the table, STATISTICS when the status bits tested in the CASE are
        ' set, and INDEX otherwise. Rows with index id 0 or 255 are excluded.
        mySQL = "SELECT"
        mySQL = mySQL & "   CASE"
        mySQL = mySQL & "     WHEN EXISTS (SELECT"
        mySQL = mySQL & "                    '*'"
        mySQL = mySQL & "                  FROM"
        mySQL = mySQL & "                     " & parnmBanco & ".dbo.Sysobjects AS Sysobjects "
        mySQL = mySQL & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
        mySQL = mySQL & "                     AND Sysobjects.Parent_obj =  Object_Id('" & parnmBanco & ".dbo." & parnmtabela & " ')"
        mySQL = mySQL & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
        mySQL = mySQL & "       THEN 'CONSTRAINT'"
        mySQL = mySQL & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
        mySQL = mySQL & "       THEN 'STATISTICS'"
        mySQL = mySQL & "     ELSE 'INDEX'"
        mySQL = mySQL & "   END             AS TYPE,"
        mySQL = mySQL & "   Sysindexes.Name AS Name"
        mySQL = mySQL & " FROM"
        mySQL = mySQL & "   " & parnmBanco & ".dbo.Sysindexes AS Sysindexes,"
        mySQL = mySQL & "   " & parnmBanco & ".dbo.Sysindexkeys AS Sysindexkeys"
        mySQL = mySQL & " WHERE  Sysindexes.Id = Object_Id('" & parnmBanco & ".dbo." & parnmtabela & " ')"
        mySQL = mySQL & "    AND Sysindexes.Indid > 0"
        mySQL = mySQL & "    AND Sysindexes.Indid < 255"
        mySQL = mySQL & "    AND Sysindexes.Id = Sysindexkeys.Id"
        mySQL = mySQL & " GROUP  BY"
        mySQL = mySQL & "   Sysindexes.Id,"
        mySQL = mySQL & "   Sysindexes.Name,"
        mySQL = mySQL & "   Sysindexes.Status"
        ' This second half adds the foreign-key constraints declared on the table. UNION also
        ' removes duplicate (type, name) pairs, so an object found by both halves is dropped only
        ' once.
        mySQL = mySQL & " UNION"
        mySQL = mySQL & " SELECT"
        mySQL = mySQL & "   'CONSTRAINT',"
        mySQL = mySQL & "   Object_Name(Sysconstraints.Constid)"
        mySQL = mySQL & " FROM"
        mySQL = mySQL & "   " & parnmBanco & ".dbo.Sysconstraints AS Sysconstraints,"
        mySQL = mySQL & "   " & parnmBanco & ".dbo.Sysforeignkeys AS Sysforeignkeys"
        mySQL = mySQL & " WHERE  Sysconstraints.Id = Object_Id('" & parnmBanco & ".dbo." & parnmtabela & " ')"
        mySQL = mySQL & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
        mySQL = mySQL & " GROUP  BY Sysconstraints.Constid "
        If Not supCreateRecordset(mySQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs000) Then
            GoTo L3
        End If
        rs000.MoveFirst()
        While Not rs000.EOF
            mySQL = ""
            ' Constraints go through ALTER TABLE DROP CONSTRAINT; a failure closes the recordset
            ' and returns False.
            If rs000("Type").Value = "CONSTRAINT" Then
                mySQL = "ALTER TABLE " & parnmBanco & ".dbo." & UCase(parnmtabela) & " DROP CONSTRAINT " & UCase(rs000("Name").Value)
                If mySQL <> "" Then
                    If Not supCreateRecordset(mySQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        rs000.Close()
                        GoTo L2
                    End If
                End If
            ElseIf rs000("Type").Value = "INDEX" Or rs000("Type").Value = "STATISTICS" Then
                ' Both DROP INDEX and DROP STATISTICS are tried with their results ignored, so
                ' whichever statement matches the object takes effect. The leading USE is there
                ' because this form names the object only by schema, table and name.
                mySQL = "USE " & parnmBanco & " DROP INDEX dbo." & UCase(parnmtabela) & "." & UCase(rs000("Name").Value)
                Call supCreateRecordset(mySQL, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
                mySQL = "USE " & parnmBanco & " DROP STATISTICS dbo." & UCase(parnmtabela) & "." & UCase(rs000("Name").Value)
                Call supCreateRecordset(mySQL, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
                ' Switches the system connection back to its own database, so later statements on
                ' glbDataBaseODBC run where they expect.
                mySQL = "USE " & nrBco
                Call supCreateRecordset(mySQL, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
            End If
            rs000.MoveNext()
        End While
        rs000.Close()
        funRemovePKTabela = True
L2:
        Exit Function
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        Resume L2
L3:
    End Function

    ''' <summary>
    ''' Drops one column from a table after first dropping any default constraints on it, since the
    ''' server refuses to drop a column that a default still references. A missing column counts as
    ''' success, and any failed statement returns False.
    ''' </summary>
    Private Function funRemoveCampoTabela(ByVal parnmBanco As String, ByVal parnmtabela As String, ByVal parnmCampo As String) As Boolean
        ' *----------------------------------------------------------------------------------------------------------------*
        '   Data: 21/09/2013
        '
        '   A constraint de valor padrão não a colocamos no relacionamento de campos.
        '   Ha a necessidade de remover todas a
        '
        ' *----------------------------------------------------------------------------------------------------------------*
        Dim rs000 As DAORecordset

        ' A bare name such as "BASE1" becomes "BASE1.dbo." to prefix both the system tables and
        ' the target table. A name that already contains a dot is left as is, and so is an empty
        ' one, which leaves all names unqualified in the connection's current database.
        If parnmBanco <> "" And InStr(1, parnmBanco, ".") = 0 Then
            parnmBanco = parnmBanco & ".dbo."
        End If

        funRemoveCampoTabela = False

        ' Passes the already suffixed name, and funVerificaCampoTabela sees the dot and does not
        ' add ".dbo." again.
        If Not funVerificaCampoTabela(parnmBanco, parnmCampo, parnmtabela) Then
            funRemoveCampoTabela = True
            Exit Function
        End If
        ' Verifica a existencia de constraints no campo
        If Not supCreateRecordset("SELECT" & _
                              "   Sysobjects.Name as nmConstraint " & _
                              " FROM" & _
                              "   " & parnmBanco & "Sysobjects AS Sysobjects" & _
                              "   INNER JOIN " & parnmBanco & "Sysconstraints AS Sysconstraints" & _
                              "     ON Sysobjects.Id = Sysconstraints.Constid" & _
                              "        AND Sysobjects.Xtype = 'D'" & _
                              "   INNER JOIN " & parnmBanco & "Syscolumns AS Syscolumns" & _
                              "     ON Syscolumns.Id = Sysconstraints.Id" & _
                              "        AND Syscolumns.Colid = Sysconstraints.Colid" & _
                              " WHERE  Sysconstraints.Id = Object_Id('" & parnmBanco & parnmtabela & "')" & _
                              "    AND upper(Syscolumns.Name) = upper('" & parnmCampo & "')", 0, _
                              Nothing, glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbOpenDynaset, glbPlataforma, rs000) Then
            Exit Function
        End If
        ' The query above finds the default constraints (sysobjects type D) tied to this column
        ' through sysconstraints, matching the column name case-insensitively. Each row found is
        ' dropped in turn.
        While Not rs000.EOF
            ' Remove constraint de valor padrão
            If Not supCreateRecordset("ALTER TABLE " & parnmBanco & parnmtabela & " DROP CONSTRAINT " & rs000("nmConstraint").Value, _
                                  0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                rs000.Close()
                Exit Function
            End If
            rs000.MoveNext()
        End While
        ' Tem o campo
        rs000.Close()
        ' Runs only after every default on the column is gone, and its result decides the return
        ' value.
        If Not supCreateRecordset("ALTER TABLE " & parnmBanco & parnmtabela & " DROP COLUMN " & parnmCampo, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If

        funRemoveCampoTabela = True

    End Function


    ''' <summary>
    ''' Returns True when the named table has the column. It runs the same SQL on the system
    ''' connection first and on the company connection second. The table name is compared as given
    ''' and the column name case-insensitively through upper(). A failed query jumps to L3 and
    ''' returns the default False.
    ''' </summary>
    Private Function funVerificaCampoTabela(ByVal parnmBanco As String, ByVal parnmCampo As String, ByVal parnmtabela As String) As Boolean
        ' *----------------------------------------------------------------------------------------------------------------*
        '   Data: 02/11/2011
        '
        '   retorna true caso exista campo, e false caso não exista
        '
        ' *----------------------------------------------------------------------------------------------------------------*
        Dim rs000 As DAORecordset, mySQL As String = ""
        Dim flExisteColuna As Boolean = False

        ' Same qualification rule as funRemoveCampoTabela, so either a bare name or one already
        ' ending in ".dbo." is accepted.
        If parnmBanco <> "" And InStr(1, parnmBanco, ".") = 0 Then
            parnmBanco = parnmBanco & ".dbo."
        End If

        mySQL = "SELECT"
        mySQL = mySQL & "   Syscolumns.*"
        mySQL = mySQL & " FROM"
        mySQL = mySQL & "   " & parnmBanco & "Syscolumns AS Syscolumns"
        mySQL = mySQL & "   INNER JOIN (SELECT"
        mySQL = mySQL & "                 *"
        mySQL = mySQL & "               FROM"
        mySQL = mySQL & "                 " & parnmBanco & "Sysobjects"
        mySQL = mySQL & "               WHERE  Name = '" & parnmtabela & "') AS Sysobjects"
        mySQL = mySQL & "     ON Sysobjects.Id = Syscolumns.Id "
        mySQL = mySQL & " WHERE upper(Syscolumns.name) = upper('" & parnmCampo & "')"
        If Not supCreateRecordset(mySQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs000) Then
            GoTo L3
        End If
        flExisteColuna = Not rs000.EOF

        rs000.Close()
        '-----------------------------------------------------------------------
        ' ATENÇÃO:  Verificar caminho da conexão
        '           Realizar procedimento em base sistema e base empresa
        '-----------------------------------------------------------------------
        If Not flExisteColuna Then
            ' This second pass runs only when the first found nothing, so a column found in either
            ' connection's database counts.
            If Not supCreateRecordset(mySQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs000) Then
                GoTo L3
            End If
            flExisteColuna = Not rs000.EOF
            rs000.Close()
        End If
        funVerificaCampoTabela = flExisteColuna
        '--------------
L3:
    End Function

    ''' <summary>
    ''' Repoints the company connection at the database mapped to parcdEmpresa, after looking that
    ''' name up in master.dbo.sysdatabases. When the name is absent, the company database object is
    ''' closed instead. Errors are suppressed throughout, so callers get no failure signal and
    ''' cannot assume the switch happened.
    ''' </summary>
    Private Sub AbreEmpresaProcessa(ByVal parcdEmpresa As Object)
        '-----------------------------------------------------------------
        ' Abre o banco a ser processado a recalculo dos atributos
        '-----------------------------------------------------------------

        Err.Number = 0 : On Error Resume Next

        ' glbItemSelect is global, so the translated name remains visible to other code after this
        ' call.
        glbItemSelect = TraduzBancoDadosINI(parcdEmpresa, "")

        glbSQL = "Select * from master.dbo.sysdatabases "
        ' Both sides are upper-cased, so the lookup ignores case.
        glbSQL = glbSQL & "where upper(name) = '" & UCase(CStr(glbItemSelect)) & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        ' The result is read from glbSnapShot, not from a local recordset.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbDataBaseEmpresa.Close()
        Else
            glbSnapShot.Close()
            glbWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)
            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", glbDatabaseEmpresaODBC) Then Exit Sub
            ' A QueryTimeout of 0 removes DAO's query time limit for this connection, so long DDL
            ' on a large company database is not cut off.
            glbDatabaseEmpresaODBC.QueryTimeout = 0
        End If

    End Sub

    ''' <summary>
    ''' Deletes the SEFIPEMPRESAAGRUPADORA rows with cdEmpresaAgrupadora 0 in each company listed in
    ''' RolEmpresas, then reopens glbCdEmpresa. A failed delete jumps to L2, which skips both the
    ''' restore and the close of SnpReferencia.
    ''' </summary>
    Public Sub VI_DeletaCdEmpresaAgrupada_216251()
        Dim SnpReferencia As DAORecordset
        Dim Snp As DAORecordset

        If Not supCreateRecordset("Select * from RolEmpresas ", 0, _
                                glbDatabase, glbDataBaseODBC, _
                                TipoRecordset.dbOpenDynaset, glbPlataforma, _
                                SnpReferencia) Then
            Exit Sub
        End If
        While Not SnpReferencia.EOF
            ' Must come before the DELETE, because that statement runs on glbDatabaseEmpresaODBC,
            ' which this call repoints.
            Call AbreEmpresaProcessa(SnpReferencia("cdEmpresa").Value)

            If Not supCreateRecordset("DELETE FROM SEFIPEMPRESAAGRUPADORA " & _
                                    "WHERE cdEmpresaAgrupadora = 0", 0,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, Snp) Then
                GoTo L2
            End If

            SnpReferencia.MoveNext()
        End While

        Call AbreEmpresaProcessa(glbCdEmpresa)

        SnpReferencia.Close()

L2:
    End Sub

    ''' <summary>
    ''' Adds RAIS topic 18, 'Horas Semanais', for the base year coded in the query, together with
    ''' its verba link. This happens only when the topic row is missing, so reruns add nothing.
    ''' </summary>
    Private Sub VI_AtualizaRaisTopico18_219296()

        glbSQL = "         SELECT 1 FROM RaisTopico "
        glbSQL = glbSQL & " WHERE dtAnoBase = 2013 "
        glbSQL = glbSQL & "   AND cdTopico = 18 "

        Dim rsTopico As DAORecordset
        Dim rsInsercao As DAORecordset
        ' Same negated-and-compared test as in the SEFIP routine, so the block runs when the
        ' SELECT succeeds.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsTopico)) = 0 Then
            If rsTopico.EOF() Then
                glbSQL = "insert into RaisTopico "
                glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico) "
                glbSQL = glbSQL & " values ("
                glbSQL = glbSQL & "2013,18,'Horas Semanais') "
                ' Insert results are ignored, so if the topic insert fails the verba row is still
                ' attempted.
                Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsInsercao)

                glbSQL = "insert into RaisVerbaTopico "
                glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
                glbSQL = glbSQL & " values ("
                ' Links verba 2200 to topic 18 with subtopic 0, month 0 and operation '+'.
                glbSQL = glbSQL & "2013,18,0,0,2200,'+') "
                Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsInsercao)
            End If
        End If

    End Sub

End Module
