' Brings the tables behind the glbDataBaseEmpresa and glbDatabase connections up to schema level
' 5060301 by adding columns, creating tables with primary keys, changing column types and deleting
' or updating a few rows. AtualizaVersao5060301 is the entry point: it reads the reference date,
' runs every step in a fixed order and then records the new level through supAtualizaVersao and
' AtualizaVersaoEmpresa. Most steps follow one pattern. AuditaBaseDados decides whether the object
' is already present, the statement is built in the shared glbSQL, supCreateRecordset runs it on
' the chosen connection pair, and on platform 1 the DAO TableDefs collection is refreshed. A
' failure writes the SQL or a label plus the Err details to locFile and sets
' glbRelatorioCancelado, which is the only failure state the steps share. Statement syntax
' branches on glbPlataforma: 2 gets SQL Server-style constraints, 1 gets Jet-style DDL, and other
' values get plain ANSI forms.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The members take no parameters and return nothing; they talk to each other only through
''' module-level globals. glbSQL carries the statement text, glbPlataforma picks the dialect,
''' locFile receives the log lines and glbRelatorioCancelado marks that some step failed. Because
''' glbSQL is overwritten by each step, a log call prints the failing statement only when it runs
''' straight after that statement's supCreateRecordset, before anything reassigns glbSQL.
''' </summary>
Module SchemaUpgrade5060301

    ''' <summary>
    ''' Adds a 50-character dsLogonIntranet column to Pessoa and to PessoaPadrao when the audit does
    ''' not find it, then puts a single space into the rows of each table that hold NULL. The two
    ''' tables use identical blocks, so a change of size has to be made in both audit calls (last
    ''' argument 50) and in both ALTER statements. A failed ALTER is logged with a fixed label
    ''' rather than the SQL text, and the method still goes on to the UPDATE and to the second
    ''' table.
    ''' </summary>
    Private Sub AtualizaTabelaPessoaCChequeIntranet()
        ' Unlike the numeric checks elsewhere, which pass " " and 0, this audit also receives the
        ' type code "A" and the length 50. A False result is what starts the add-and-fill
        ' sequence; True skips the whole block.
        If Not AuditaBaseDados("GP", "Pessoa", "dsLogonIntranet", "A", 50) Then
            glbSQL = "ALTER TABLE Pessoa ADD COLUMN dsLogonIntranet text(50)"
            ' dbFailOnError is the DAO option that rolls back the statement's changes when it
            ' meets an error. The Boolean that comes back is the only thing this code tests.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Pessoa campo dsLogonIntranet")
                ' Err.Number and ErrorToString are read immediately after the failed call, before
                ' another statement can reset Err, so the log line carries that call's error.
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' Only platform 1 refreshes the DAO TableDefs collection of glbDataBaseEmpresa, so
            ' that the cached table definitions include the new column before the UPDATE names it.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Rows that existed before the ALTER hold NULL in the new column. The IS NULL filter
            ' limits the write to those rows, and the value written is one space, not an empty
            ' string.
            glbSQL = "UPDATE Pessoa set dsLogonIntranet = ' '"
            glbSQL = glbSQL & " where dsLogonIntranet is null"
            ' This UPDATE runs even when the ALTER above failed, so a single problem can produce
            ' two pairs of log lines and set the flag twice.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Pessoa campo dsLogonIntranet text(50)")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' The same sequence is applied to PessoaPadrao. It is independent of the Pessoa block, so
        ' a failure there does not prevent this one from running.
        If Not AuditaBaseDados("GP", "PessoaPadrao", "dsLogonIntranet", "A", 50) Then
            glbSQL = "ALTER TABLE PessoaPadrao ADD COLUMN dsLogonIntranet text(50)"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela PessoaPadrao campo dsLogonIntranet")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE PessoaPadrao set dsLogonIntranet = ' '"
            glbSQL = glbSQL & " where dsLogonIntranet is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela PessoaPadrao campo dsLogonIntranet text(50)")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Creates ContraChequeIntranetLibera and its three-column primary key when a table-level audit
    ''' (blank column and type, length 0) does not find the table. Neither the CREATE nor the key
    ''' statement logs or flags a failure. The empty Then branches discard the result, and only the
    ''' success branches do anything, namely the platform 1 refresh.
    ''' </summary>
    Private Sub CriaTabelaContraChequeIntranetLibera()
       If Not AuditaBaseDados("GP", "ContraChequeIntranetLibera", " ", " ", 0) Then
            ' Platform 2 declares every column NOT NULL with SMALLINT and VARCHAR types; SQL
            ' Server accepts a primary key only over NOT NULL columns. Every other platform gets
            ' nullable INTEGER and TEXT(1) columns instead.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ContraChequeIntranetLibera ("
                glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
                glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "sqHabilitacao SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inAcesso VARCHAR (1) NOT NULL"
                glbSQL = glbSQL & ")"
            Else
                glbSQL = "CREATE TABLE ContraChequeIntranetLibera ("
                glbSQL = glbSQL & "dtCompetencia DATETIME,"
                glbSQL = glbSQL & "tpCalculo INTEGER,"
                glbSQL = glbSQL & "sqHabilitacao INTEGER,"
                glbSQL = glbSQL & "inAcesso TEXT(1)"
                glbSQL = glbSQL & ")"
            End If

            ' The key statement below is built and run whether this CREATE succeeded or not.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Platform 1 uses the Jet form CREATE INDEX ... WITH PRIMARY, platform 2 uses ALTER
            ' TABLE with a named clustered constraint on the PRIMARY filegroup, and any other
            ' value uses ANSI ADD PRIMARY KEY. The column list (dtCompetencia, tpCalculo,
            ' sqHabilitacao) sets the key order and allows one row for each combination of the
            ' three.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON ContraChequeIntranetLibera"
                glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ContraChequeIntranetLibera WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeIntranetLibera PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE ContraChequeIntranetLibera ADD PRIMARY KEY (dtCompetencia, tpCalculo, sqHabilitacao)"
            End If

            ' dbFailOnError and dbSeeChanges are combined with Or, so both option flags reach
            ' supCreateRecordset in one argument.
            If Not supCreateRecordset(glbSQL, dbFailOnError Or dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
       End If
    End Sub

    ''' <summary>
    ''' Creates a table of two nullable 100-character columns, with no key, when the table-level
    ''' audit does not find it. Platform 2 gets VARCHAR and every other platform TEXT. A failed
    ''' CREATE goes unlogged because only the success branch has a body.
    ''' </summary>
    Public Sub CriaTabelaContraChequeIntranetParametro()
        If Not AuditaBaseDados("GP", "ContraChequeIntranetParametro", " ", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ContraChequeIntranetParametro ("
                glbSQL = glbSQL & "dsServidorEmail VARCHAR (100),"
                glbSQL = glbSQL & "dsEmailResponsavelCC VARCHAR (100))"
            Else
                glbSQL = "CREATE TABLE ContraChequeIntranetParametro ("
                glbSQL = glbSQL & "dsServidorEmail TEXT(100),"
                glbSQL = glbSQL & "dsEmailResponsavelCC  TEXT(100))"
            End If

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
       End If
    End Sub

    ''' <summary>
    ''' Creates SenhaContraCheque with a three-part primary key. Unlike most steps, it works against
    ''' glbDatabase and glbDataBaseODBC, which matches its "GPG" audit. A failed CREATE is logged
    ''' and flagged, yet the key statement is still attempted; a failed key is logged, flagged and
    ''' ends the method.
    ''' </summary>
    Public Sub CriaTabelaSenhaContraCheque()
        If Not AuditaBaseDados("GPG", "SenhaContraCheque", " ", " ", 0) Then
            ' Only the three key columns are NOT NULL, so dsLogonIntranet, dsSenha and dsFrase may
            ' stay NULL. dsLogonIntranet here holds 100 characters, while the column of the same
            ' name added to Pessoa holds 50.
            glbSQL = "CREATE TABLE SenhaContraCheque ("
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsLogonIntranet VarChar(100),"
            glbSQL = glbSQL & "dsSenha VarChar(100),"
            glbSQL = glbSQL & "dsFrase VarChar(200)"
            glbSQL = glbSQL & ")"
            ' The CREATE runs with options 0 rather than dbFailOnError. The statement text is the
            ' same on every platform, so each engine must accept SMALLINT, INT and VarChar.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                ' This step logs the exact glbSQL text, unlike the ContraChequeIntranet steps, so
                ' the log shows which statement failed.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' This uses the same three-way dialect branch as the other keys: a Jet index WITH
            ' PRIMARY on platform 1, a named clustered constraint on platform 2 and ANSI ADD
            ' PRIMARY KEY otherwise. The key order is cdEmpresa, cdMatricula, sqContrato.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SenhaContraCheque"
                glbSQL = glbSQL & "(cdEmpresa,cdMatricula,sqContrato) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SenhaContraCheque WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SenhaContraCheque PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdEmpresa,cdMatricula,sqContrato)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SenhaContraCheque ADD PRIMARY KEY (cdEmpresa,cdMatricula,sqContrato)"
            End If

            ' The key statement passes dbSeeChanges alone, without dbFailOnError.
            If Not supCreateRecordset(glbSQL, dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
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
    ''' Deletes the VerbaTipoProcesso rows for four fixed verba codes. It then removes the
    ''' FichaFinanceira rows with those codes dated before a fixed cutoff, but only after a probe
    ''' query finds at least one such row. The code list appears three times and must stay identical
    ''' in all three places. No failure is logged: each failing call just leads to an empty Then
    ''' branch and the method ends.
    ''' </summary>
    Public Sub ExcluiVerbasnaFicha_5060301()
        ' Delete * and the # date delimiters used below are Jet syntax, and this method has no
        ' glbPlataforma branch.
        glbSQL = "Delete * from VerbaTipoProcesso"
        glbSQL = glbSQL & " where cdVerba in(1038,1304,1305,1149)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else
            ' TOP 1 limits the probe to a single row because only existence matters. The statement
            ' is opened as a snapshot, and the code then reads that snapshot through glbSnapShot.
            glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
            glbSQL = glbSQL & " and cdVerba in(1038,1304,1305,1149)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Else
                ' EOF right after opening means no row matched, so there is nothing old to delete.
                ' The snapshot is closed on both paths before the global is used again.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Sub
                Else
                    glbSnapShot.Close()
                End If
                ' This delete is reached only when the probe found a row. Example: a
                ' FichaFinanceira row with cdVerba 1304 dated before the cutoff is deleted, while
                ' a row with 1304 dated after it, or a row with a code outside the list, stays.
                glbSQL = "delete * from FichaFinanceira"
                glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
                glbSQL = glbSQL & " and cdVerba in(1038,1304,1305,1149)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the SMALLINT in14Sal flag to InstalacaoGeral and writes 0 where it is NULL. A failed
    ''' ALTER is logged, flagged and ends the method before the UPDATE, whose own result is ignored.
    ''' On platform 1 TableDefs is refreshed after each statement.
    ''' </summary>
    Public Sub AtualizaTabelaInstalacaoGeral_5060301()
        ' sinaliza se a empresa calcula 14_salario
        If Not AuditaBaseDados("GP", "InstalacaoGeral", "in14Sal", " ", 0) Then
            ' This ALTER uses ADD COLUMN on every platform, unlike TipoMediaIncidencia and
            ' PosicaoCampoRelatorio, which switch to the bare ADD form off platform 1.
            glbSQL = "ALTER TABLE InstalacaoGeral ADD COLUMN in14Sal SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' 0 goes only into rows still NULL. On a run where the column already exists the whole
            ' block is skipped, so values set afterwards are not overwritten.
            glbSQL = "UPDATE InstalacaoGeral set in14Sal = 0"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds inRetificacao to TipoMediaIncidencia and sets every NULL to -1, whereas the
    ''' neighbouring flags in this file default to 0. A failed ALTER is logged, flagged and ends the
    ''' method.
    ''' </summary>
    Public Sub AtualizaTabelaTipoMediaIncidencia_5060301()
        ' sinaliza se a media incide em retificacoes
        If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "inRetificacao", " ", 0) Then
            ' Platform 1 takes ADD COLUMN, and every other platform gets ADD without COLUMN, which
            ' is the form T-SQL requires.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE TipoMediaIncidencia ADD COLUMN inRetificacao SMALLINT"
            Else
                glbSQL = "ALTER TABLE TipoMediaIncidencia ADD inRetificacao  SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            ' The fill touches only rows that are still NULL, and its result is discarded, so a
            ' failure here neither logs nor flags anything.
            glbSQL = "UPDATE TipoMediaIncidencia SET inRetificacao = -1 WHERE inRetificacao is Null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs eleven blocks in order. Seven add a column: MotivoAfastamento, Ausencia,
    ''' IntervaloDesligamento (two), Funcionario, FuncionarioPadrao and HistoricoRescisao. Four
    ''' create tables: PERIODO14SAQUISICAO, PERIODO14SAQUISICAOMESESTRAB, INSTALACAO14SALARIO and
    ''' PERIODO14SPARCELAS. A failed column ALTER in any block ends the whole method, so the later
    ''' blocks wait for another run. A failed CREATE TABLE is logged and flagged but its key is
    ''' still attempted, and among the key failures only the one on PERIODO14SPARCELAS exits.
    ''' </summary>
    Public Sub CriaEAtualizaTabelas14Salario()

        ' Inclusão do campo inPerde14Sal na tabela GPG.MotivoAfastamento
        If Not AuditaBaseDados("GPG", "MotivoAfastamento", "", "", 0) Then
            If Not AuditaBaseDados("GP", "MotivoAfastamento", "inPerde14Sal", " ", 0) Then
                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inPerde14Sal SMALLINT"
                If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
                ' Existing rows get 0 through the IS NULL filter, and the result of the fill is
                ' not checked.
                glbSQL = "UPDATE MotivoAfastamento set inPerde14Sal = 0"
                glbSQL = glbSQL & " where inPerde14Sal is null"
                If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                End If
            End If
        Else
            ' This is the same add-and-fill as the GP branch, but the audit, the ALTER and the
            ' UPDATE all go to the GPG side through glbDatabase and glbDataBaseODBC.
            If Not AuditaBaseDados("GPG", "MotivoAfastamento", "inPerde14Sal", " ", 0) Then
                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inPerde14Sal SMALLINT"
                If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE MotivoAfastamento set inPerde14Sal = 0"
                glbSQL = glbSQL & " where inPerde14Sal is null"
                If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                End If
            End If
        End If

        ' Inclusão do campo inPerde14Sal na tabela GP.Ausencia
        If Not AuditaBaseDados("GP", "Ausencia", "inPerde14Sal", " ", 0) Then
            ' Ausencia is checked and changed only on the GP side; there is no GPG alternative
            ' like the one used for MotivoAfastamento.
            glbSQL = "ALTER TABLE Ausencia ADD COLUMN inPerde14Sal SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE Ausencia set inPerde14Sal = 0"
            glbSQL = glbSQL & " where inPerde14Sal is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Both IntervaloDesligamento columns are audited on the GPG side, so their ALTER and
        ' UPDATE run through glbDatabase. in14Salario is a one-character text flag filled with
        ' 'N', while cdTipoMedia14Salario below is numeric and filled with 0.
        If Not AuditaBaseDados("GPG", "IntervaloDesligamento", "in14Salario", " ", 0) Then
            glbSQL = "ALTER TABLE IntervaloDesligamento ADD COLUMN in14Salario VARCHAR(1)"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE IntervaloDesligamento set in14Salario = 'N'"
            glbSQL = glbSQL & " where in14Salario is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' This block is independent of the in14Salario block above, but it is skipped whenever
        ' that ALTER failed, because the failure exits the method.
        If Not AuditaBaseDados("GPG", "IntervaloDesligamento", "cdTipoMedia14Salario", " ", 0) Then
            glbSQL = "ALTER TABLE IntervaloDesligamento ADD COLUMN cdTipoMedia14Salario SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE IntervaloDesligamento set cdTipoMedia14Salario = 0"
            glbSQL = glbSQL & " where cdTipoMedia14Salario is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' sinaliza se a empresa calcula 14_salario
        If Not AuditaBaseDados("GP", "Funcionario", "in14Sal", " ", 0) Then
            ' Funcionario and FuncionarioPadrao get the same numeric in14Sal flag as
            ' InstalacaoGeral. HistoricoRescisao below uses the same column name as one-character
            ' text filled with 'N', so code that reads in14Sal has to know which table the value
            ' came from.
            glbSQL = "ALTER TABLE Funcionario ADD COLUMN in14Sal SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE Funcionario set in14Sal = 0"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' FuncionarioPadrao repeats the Funcionario block step for step, including the 0 fill and
        ' the platform 1 refreshes.
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "in14Sal", " ", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN in14Sal SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE FuncionarioPadrao set in14Sal = 0"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Here in14Sal is VARCHAR(1) and the fill value is 'N', unlike the SMALLINT columns of the
        ' same name in Funcionario, FuncionarioPadrao and InstalacaoGeral.
        If Not AuditaBaseDados("GP", "HistoricoRescisao", "in14Sal", " ", 0) Then
            glbSQL = "ALTER TABLE HistoricoRescisao ADD COLUMN in14Sal VARCHAR(1)"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE HistoricoRescisao set in14Sal = 'N'"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' PERIODO14SAQUISICAO is created with the same DDL text on every platform, so each engine
        ' must accept Int, SmallInt, DateTime and the Null and Not Null keywords. Only the three
        ' key columns are NOT NULL; the avos counters and the period dates may be NULL.
        If Not AuditaBaseDados("GP", "PERIODO14SAQUISICAO", " ", " ", 0) Then
            glbSQL = " CREATE TABLE PERIODO14SAQUISICAO ("
            glbSQL = glbSQL & " CdMatricula Int Not Null,"
            glbSQL = glbSQL & " SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " NrAnoPeriodo SmallInt Not Null,"
            glbSQL = glbSQL & " NrAvosPeriodo SmallInt Null,"
            glbSQL = glbSQL & " NrAvosTrabalhados SmallInt Null,"
            glbSQL = glbSQL & " NrAvosPerdidos SmallInt Null,"
            glbSQL = glbSQL & " NrAvosAbonados SmallInt Null,"
            glbSQL = glbSQL & " NrAvosComplemento SmallInt Null,"
            glbSQL = glbSQL & " DtInicioPeriodo DateTime Null,"
            glbSQL = glbSQL & " DtFimPeriodo DateTime Null)"
            ' The CREATE runs with options 0. Its failure is logged and flagged but does not exit,
            ' so the key statement below is still attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' The key (cdMatricula, sqContrato, NrAnoPeriodo) allows one row per combination of
            ' those three values.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON PERIODO14SAQUISICAO"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, NrAnoPeriodo) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE PERIODO14SAQUISICAO WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PERIODO14SAQUISICAO PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, NrAnoPeriodo)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PERIODO14SAQUISICAO ADD PRIMARY KEY (cdMatricula, sqContrato, NrAnoPeriodo)"
            End If

            ' A failed key is logged and flagged, but the method goes on to the next table.
            If Not supCreateRecordset(glbSQL, dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        ' This repeats the create-then-key sequence for a per-month table. Its key uses
        ' dtCompetencia where the previous table used NrAnoPeriodo, which allows one row per
        ' contract and dtCompetencia value. The text flag StPerdeAvosMes has no explicit Null
        ' keyword.
        If Not AuditaBaseDados("GP", "PERIODO14SAQUISICAOMESESTRAB", " ", " ", 0) Then
            glbSQL = " CREATE TABLE PERIODO14SAQUISICAOMESESTRAB ("
            glbSQL = glbSQL & " CdMatricula Int Not Null,"
            glbSQL = glbSQL & " SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " dtCompetencia DateTime Not Null,"
            glbSQL = glbSQL & " NrDiasTrabalhados SmallInt Null,"
            glbSQL = glbSQL & " NrDiasFeriasMes SmallInt Null,"
            glbSQL = glbSQL & " NrDiasAusenciaMes SmallInt Null,"
            glbSQL = glbSQL & " NrDiasAfastamentoMes SmallInt Null,"
            glbSQL = glbSQL & " NrDias14SalarioMes SmallInt Null,"
            glbSQL = glbSQL & " StPerdeAvosMes VarChar(1) )"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON PERIODO14SAQUISICAOMESESTRAB"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE PERIODO14SAQUISICAOMESESTRAB WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PERIODO14SAQUISICAOMESESTRAB PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PERIODO14SAQUISICAOMESESTRAB ADD PRIMARY KEY (cdMatricula, sqContrato, dtCompetencia)"
            End If

            If Not supCreateRecordset(glbSQL, dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        ' INSTALACAO14SALARIO gets no primary key, and every column is nullable.
        If Not AuditaBaseDados("GP", "INSTALACAO14SALARIO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE INSTALACAO14SALARIO ("
            glbSQL = glbSQL & " NrDiasMesAquisicao SmallInt Null,"
            glbSQL = glbSQL & " InMes30Dias SmallInt Null,"
            glbSQL = glbSQL & " InMesFev30Dias SmallInt Null,"
            glbSQL = glbSQL & " CdTipoMedia SmallInt Null,"
            glbSQL = glbSQL & " InPagaMedia14s VarChar(1),"
            glbSQL = glbSQL & " InProgramacaoAutomatica VarChar(1))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' PERIODO14SPARCELAS keys on the PERIODO14SAQUISICAO key columns plus dtParcela. Several
        ' parcel rows can therefore exist for one cdMatricula, sqContrato and NrAnoPeriodo, as
        ' long as their dtParcela values differ. Avos and amount columns are Float.
        If Not AuditaBaseDados("GP", "PERIODO14SPARCELAS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PERIODO14SPARCELAS ("
            glbSQL = glbSQL & " CdMatricula Int Not Null,"
            glbSQL = glbSQL & " SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " NrAnoPeriodo SmallInt Not Null,"
            glbSQL = glbSQL & " dtParcela DateTime Not Null,"
            glbSQL = glbSQL & " NrAvosParcela Float Null,"
            glbSQL = glbSQL & " CdTipoMedia SmallInt Null,"
            glbSQL = glbSQL & " DtPagamento DateTime Null,"
            glbSQL = glbSQL & " InParcela VarChar(1) Null,"
            glbSQL = glbSQL & " InPagaMediaParcela VarChar(1) Null,"
            glbSQL = glbSQL & " InPagaAvosPerdidos VarChar(1) Null,"
            glbSQL = glbSQL & " VlBase14S Float Null,"
            glbSQL = glbSQL & " VlBaseMedia14S Float Null,"
            glbSQL = glbSQL & " VlCalculado Float Null,"
            glbSQL = glbSQL & " VlMediaCalculado Float Null,"
            glbSQL = glbSQL & " InColetivo SmallInt Null)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON PERIODO14SPARCELAS"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, NrAnoPeriodo, dtParcela) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE PERIODO14SPARCELAS WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PERIODO14SPARCELAS PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, NrAnoPeriodo, dtParcela)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PERIODO14SPARCELAS ADD PRIMARY KEY (cdMatricula, sqContrato, NrAnoPeriodo, dtParcela)"
            End If

            ' This is the only key failure in the method that exits. Since this is the last block,
            ' the Exit Sub only skips the platform 1 refresh that follows.
            If Not supCreateRecordset(glbSQL, dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds cdIndicadorFuncional to PosicaoCampoRelatorio and zero-fills its NULLs, then inserts
    ''' the pair (2, 1018) into TipoRelatorioXCampo. The insert sits outside the audit check, so it
    ''' runs on every call. Its result is discarded, so a failing insert leaves
    ''' glbRelatorioCancelado and locFile untouched.
    ''' </summary>
    Private Sub AtualizaPosicaoCampoRelatorio()
        If Not AuditaBaseDados("GP", "PosicaoCampoRelatorio", "cdIndicadorFuncional", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE PosicaoCampoRelatorio ADD COLUMN cdIndicadorFuncional SMALLINT"
            Else
                ' Off platform 1 the bare ADD form is used with an explicit NULL.
                glbSQL = "ALTER TABLE PosicaoCampoRelatorio ADD cdIndicadorFuncional SMALLINT NULL"
            End If
            ' A failed ALTER is logged and flagged but does not exit. The UPDATE below still runs,
            ' and its failure is logged and flagged as well.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            glbSQL = "Update PosicaoCampoRelatorio set cdIndicadorFuncional = 0 where cdIndicadorFuncional is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        ' This insert is not guarded by any existence check of its own.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
        glbSQL = glbSQL & " values (2, 1018)"
        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' Adds a SMALLINT cdVerba to EmpresaTransporte and writes 0 where it is NULL. Only a failed
    ''' ALTER is logged, and it ends the method; the UPDATE's result is ignored. MovimentoTransporte
    ''' is changed the same way by its own method.
    ''' </summary>
    Private Sub AtualizaTabelaEmpresaTransporte()
        If Not AuditaBaseDados("GP", "EmpresaTransporte", "cdVerba", " ", 0) Then
            glbSQL = "ALTER TABLE EmpresaTransporte ADD COLUMN cdVerba SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE EmpresaTransporte set cdVerba = 0"
            glbSQL = glbSQL & " where cdVerba is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Adds inHorasMesCompetencia to InstalacaoFerias with a 0 fill, following the same pattern as
    ''' the EmpresaTransporte step. AtualizaTabelaPeriodoAquisicaoPeriodoConcessao adds a second
    ''' column to this table in a separate audit.
    ''' </summary>
    Public Sub AtualizaTabelaInstalacaoFerias_5060301()
        ' sinaliza se vai ser utilizada a média de horas mensais
        If Not AuditaBaseDados("GP", "InstalacaoFerias", "inHorasMesCompetencia", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN inHorasMesCompetencia SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoFerias set inHorasMesCompetencia = 0"
            glbSQL = glbSQL & " where inHorasMesCompetencia is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is identical in shape to the EmpresaTransporte step, applied to
    ''' MovimentoTransporte.cdVerba.
    ''' </summary>
    Private Sub AtualizaTabelaMovimentoTransporte()
        If Not AuditaBaseDados("GP", "MovimentoTransporte", "cdVerba", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoTransporte ADD COLUMN cdVerba SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE MovimentoTransporte set cdVerba = 0"
            glbSQL = glbSQL & " where cdVerba is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds five columns, one on InstalacaoFerias, one on PeriodoAquisicao and three on
    ''' PeriodoConcessao, then creates PeriodoConcessaoSemRemun with a six-column key. Any failed
    ''' ALTER ends the method, skipping every later addition and the table creation until a later
    ''' run.
    ''' </summary>
    Public Sub AtualizaTabelaPeriodoAquisicaoPeriodoConcessao()
        If Not AuditaBaseDados("GP", "InstalacaoFerias", "cdAfastamento", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN cdAfastamento SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE InstalacaoFerias set cdAfastamento = 0"
            glbSQL = glbSQL & " where cdAfastamento is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "PeriodoAquisicao", "nrDiasSaldoSemRemuner", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoAquisicao ADD COLUMN nrDiasSaldoSemRemuner SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE PeriodoAquisicao set nrDiasSaldoSemRemuner = 0"
            glbSQL = glbSQL & " where nrDiasSaldoSemRemuner is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' dtInterrupcao is the only column in this method added without a fill, so existing rows
        ' keep NULL.
        If Not AuditaBaseDados("GP", "PeriodoConcessao", "dtInterrupcao", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN dtInterrupcao DATETIME"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "PeriodoConcessao", "dsMotivoInterrupcao", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN dsMotivoInterrupcao VARCHAR(50)"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Text columns are filled with a single space, as with the dsLogonIntranet columns.
            glbSQL = "UPDATE PeriodoConcessao set dsMotivoInterrupcao = ' '"
            glbSQL = glbSQL & " where dsMotivoInterrupcao is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "PeriodoConcessao", "inDeduzDiasInterrupcao", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN inDeduzDiasInterrupcao SMALLINT"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE PeriodoConcessao set inDeduzDiasInterrupcao = 0"
            glbSQL = glbSQL & " where inDeduzDiasInterrupcao is null"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The six-part key identifies a row by cdMatricula, sqContrato, dtInicioPeriodo,
        ' nrPeriodo, dtInicioConcessao and the row's own dtInicio. dtFim, nrDias and cdAfastamento
        ' are optional.
        If Not AuditaBaseDados("GP", "PeriodoConcessaoSemRemun", " ", " ", 0) Then
            ' tabela    PeriodoConcessaoSemRemun
            glbSQL = "CREATE TABLE PeriodoConcessaoSemRemun"
            glbSQL = glbSQL & " (CdMatricula Int Not Null,"
            glbSQL = glbSQL & " sqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " dtInicioPeriodo DATETIME not null,"
            glbSQL = glbSQL & " nrPeriodo SmallInt not null,"
            glbSQL = glbSQL & " dtInicioConcessao DATETIME not null,"
            glbSQL = glbSQL & " dtInicio DATETIME not null,"
            glbSQL = glbSQL & " dtFim DATETIME,"
            glbSQL = glbSQL & " nrDias SmallInt,"
            glbSQL = glbSQL & " cdAfastamento SmallInt) "
            ' A failed CREATE is logged and flagged but the key statement is still tried; a failed
            ' key exits.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' This uses the same three-way dialect branch as every other key in the file, with the
            ' columns in the same order on all three paths.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON PeriodoConcessaoSemRemun"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, dtInicioPeriodo, nrPeriodo, dtInicioConcessao, dtInicio) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PeriodoConcessaoSemRemun PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, dtInicioPeriodo, nrPeriodo, dtInicioConcessao, dtInicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun ADD PRIMARY KEY (cdMatricula, sqContrato, dtInicioPeriodo, nrPeriodo, dtInicioConcessao, dtInicio)"
            End If

            If Not supCreateRecordset(glbSQL, dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds nrFolha in Pessoa and PessoaPadrao as TEXT(20) through a Double scratch column
    ''' CampoWork. The steps are: drop any leftover CampoWork, add it, copy nrFolha into it, drop
    ''' nrFolha, re-add it as text, copy back, drop CampoWork. Every step except the first drop is
    ''' logged, flagged and exits on failure. A stop after nrFolha is dropped therefore leaves the
    ''' values only in CampoWork, and the next run finds no nrFolha and skips the block.
    ''' </summary>
    Private Sub AtualizaTabelaPessoa()
        ' The condition is the reverse of the add steps: this block runs when nrFolha is found.
        ' Because the final steps re-create nrFolha, the audit finds it on every later call, so
        ' the whole round trip is repeated each time the upgrade runs.
        If AuditaBaseDados("GP", "Pessoa", "nrFolha", " ", 0) Then
            ' Limpando a confusão para campos na Pessoa
            VerificaRelacionamentoCampo("Pessoa", "CampoWork", "GP")
            glbSQL = "ALTER TABLE Pessoa DROP COLUMN CampoWork"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' CampoWork is Double, so the values pass through a numeric column on their way to the
            ' new text column.
            glbSQL = "ALTER TABLE Pessoa ADD COLUMN CampoWork Double"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The copy is a single UPDATE with no WHERE, so every row's nrFolha passes through the
            ' engine's conversion to Double. Example: nrFolha 120 becomes 120 in CampoWork and
            ' comes back as the engine's text form of that number in the new TEXT(20) nrFolha.
            glbSQL = "UPDATE Pessoa set CampoWork = nrFolha"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' nrFolha can only be dropped after its values are saved in CampoWork; reversing these
            ' steps would lose them.
            VerificaRelacionamentoCampo("Pessoa", "nrFolha", "GP")
            glbSQL = "ALTER TABLE Pessoa DROP COLUMN nrFolha"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "ALTER TABLE Pessoa ADD COLUMN nrFolha TEXT (20)"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The reverse copy also has no WHERE, so every row gets back the value saved three
            ' steps earlier.
            glbSQL = "UPDATE Pessoa set nrFolha = CampoWork"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Dropping CampoWork last leaves the table with only the new text nrFolha. If this
            ' drop fails, the next run's leading drop removes the column before the round trip
            ' starts again.
            glbSQL = "ALTER TABLE Pessoa DROP COLUMN CampoWork"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        ' PessoaPadrao gets the identical sequence. It runs when the Pessoa block was skipped or
        ' completed, but not when that block exited on a failure.
        If AuditaBaseDados("GP", "PessoaPadrao", "nrFolha", " ", 0) Then
            ' Limpando a confusão para campos na PessoaPadrao
            VerificaRelacionamentoCampo("PessoaPadrao", "CampoWork", "GP")
            glbSQL = "ALTER TABLE PessoaPadrao DROP COLUMN CampoWork"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "ALTER TABLE PessoaPadrao ADD COLUMN CampoWork Double"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE PessoaPadrao set CampoWork = nrFolha"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            VerificaRelacionamentoCampo("PessoaPadrao", "nrFolha", "GP")
            glbSQL = "ALTER TABLE PessoaPadrao DROP COLUMN nrFolha"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "ALTER TABLE PessoaPadrao ADD COLUMN nrFolha TEXT (20)"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE PessoaPadrao set nrFolha = CampoWork"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "ALTER TABLE PessoaPadrao DROP COLUMN CampoWork"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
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
    ''' On platform 2 only, sets twenty-two PeriodoConcessao columns and eighteen PeriodoAquisicao
    ''' columns to nullable float, and dtUltimaProvisao to nullable DATETIME. The statements use
    ''' T-SQL ALTER COLUMN syntax and check no current types first, so every run re-issues all of
    ''' them.
    ''' </summary>
    Public Sub AlteraTabela_PeriodoAquisicao_Periodoconcessao()
        ' Any other platform value returns before any statement is built.
        If glbPlataforma <> 2 Then Exit Sub

        'Tabela PeriodoConcessao
        glbSQL = "alter table periodoconcessao alter column  vlBaseFeriasRecibo float null"

        ' Each statement is checked on its own. The first failure logs, flags and leaves, so the
        ' columns after it keep their old definition until a later run reaches them.
        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlBaseFerias1Mes float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlBaseFeriasPeriodo float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlBaseMediaRecibo float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlBaseMedia1Mes float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlBaseMediaPeriodo float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlFerias float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlFeriasTerco float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlAbono float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlAbonoTerco float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlMedia float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlMediaTerco float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalFerRecibo float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalFer1Mes float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalFerPeriodo float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalFerAnterior float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalAbonoRecibo float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalAbono1Mes float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalAbonoPeriodo float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlTotalAbonoAnterior float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlDiferencaFerias float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table periodoconcessao alter column  vlDiferencaAbono float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        'Tabela PeriodoAquisicao
        glbSQL = "alter table PeriodoAquisicao alter column vlBaseFeriasProv  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFeriasMaisTerco  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlBaseMediaProv  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' This is the one column in the list set to DATETIME rather than float.
        glbSQL = "alter table PeriodoAquisicao alter column dtUltimaProvisao DATETIME null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqAnt  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqAntFGTS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqAntINSS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerPerdAnt  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqAno  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqAnoFGTS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqAnoINSS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqMes  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqMesFGTS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerAdqMesINSS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerPerdAno  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerPerdMes  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerGozMes  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerGozMesFGTS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "alter table PeriodoAquisicao alter column vlProvFerGozMesINSS  float null"

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

    End Sub

    ''' <summary>
    ''' Entry point of the upgrade. It stores LeDataReferencia's result in glbDtRef, installs the
    ''' handler and runs the steps in a fixed order. For example,
    ''' AlteraTabela_PeriodoAquisicao_Periodoconcessao changes existing columns of PeriodoConcessao
    ''' and PeriodoAquisicao before AtualizaTabelaPeriodoAquisicaoPeriodoConcessao adds new ones to
    ''' them. A step that returns after a logged failure does not stop the sequence, and this method
    ''' does not read glbRelatorioCancelado before recording the new version.
    ''' </summary>
    Public Sub AtualizaVersao5060301()
        glbDtRef = LeDataReferencia()

        ' The handler is installed after LeDataReferencia, so an error there is not routed to
        ' ErrorHandler. From here on, a runtime error raised inside any step jumps to
        ' ErrorHandler, and the remaining steps and the version calls are skipped.
        On Error GoTo ErrorHandler

        ' This step works on glbDatabase, while most of the steps that follow use
        ' glbDataBaseEmpresa.
        CriaTabelaSenhaContraCheque()

        AlteraTabela_PeriodoAquisicao_Periodoconcessao()

        AtualizaTabelaPessoa()

        AtualizaTabelaMovimentoTransporte()

        AtualizaTabelaEmpresaTransporte()

        AtualizaTabelaPeriodoAquisicaoPeriodoConcessao()

        AtualizaPosicaoCampoRelatorio()

        AtualizaTabelaInstalacaoFerias_5060301()

        CriaEAtualizaTabelas14Salario()

        AtualizaTabelaTipoMediaIncidencia_5060301()

        AtualizaTabelaInstalacaoGeral_5060301()

        ExcluiVerbasnaFicha_5060301()

        CriaTabelaContraChequeIntranetLibera()

        CriaTabelaContraChequeIntranetParametro()

        AtualizaTabelaPessoaCChequeIntranet()

        ' The constant update runs last among the steps, just before the version is recorded, and
        ' it has no audit guard.
        AtualizaConstanteCalculo1010()

        ' 5060301 is passed as both arguments to supAtualizaVersao and then to
        ' AtualizaVersaoEmpresa. The second call happens only when the first returns True, and the
        ' method exits cleanly only when both return True. In any other case execution falls into
        ' ErrorHandler and shows the message box, even though no runtime error was raised.
        If supAtualizaVersao(5060301, 5060301) Then
            If AtualizaVersaoEmpresa(5060301, 5060301) Then
                Exit Sub
            End If
        End If

ErrorHandler:
        ' supRetornaErroTraduzido receives the Err object and True, and its text is shown in a
        ' critical message box. This line is reached both by runtime errors and by the
        ' fall-through from the version calls.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub

    ''' <summary>
    ''' Sets constant 1010 in ConstanteCalculo with no audit check, so the value is rewritten on
    ''' every call. The WHERE matches on CdConstante alone, so if no row carries 1010 the UPDATE
    ''' changes nothing. A failure is logged with the statement text and flagged like the other
    ''' steps, using options 0.
    ''' </summary>
    Public Sub AtualizaConstanteCalculo1010()
        glbSQL = "Update ConstanteCalculo set VlConstante = 8 where CdConstante = 1010"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End Sub

End Module
