' Upgrades the schema to version 5110100 by creating six tables: health-plan operators, their
' plans, company contribution bands, beneficiary dependents, and monthly financial records per
' contract and per beneficiary. Each table is created only when AuditaBaseDados returns 0 for its
' name. The three "GPG" tables go to glbDatabase and the three "GP" tables to glbDataBaseEmpresa.
' Every creator shares the module globals: it builds SQL in glbSQL, runs it through
' supCreateRecordset, and on failure writes the statement and error to locFile and sets
' glbRelatorioCancelado. The primary-key syntax depends on glbPlataforma; platform 1 also
' refreshes TableDefs after each successful step.
Imports SULibrary
Imports VBLibrary

Module mod5110100

    Public Sub AtualizaVersao5110100()
    
        ' glbDtRef is assigned before On Error is set, so an error raised by LeDataReferencia is
        ' not routed to vbErrorHandler.
        glbDtRef = LeDataReferencia()

        ' From here on, any runtime error in the table creators or the version updates jumps to
        ' vbErrorHandler and ends the upgrade with a message box.
        On Error GoTo vbErrorHandler

        ' The creators return nothing, so a logged failure in one does not stop the next.
        ' glbRelatorioCancelado is not read in this routine, so the version is still recorded
        ' after a logged failure.
        AtualizaOperadoraConvenio()
        AtualizaOperadoraPlano()
        AtualizaFaixaParticipacaoEmpresaFaixa()
        AtualizaPlanoBeneficiarioDep()
        AtualizaFichaFinanceiraPlanoSaude()
        AtualizaFichaFinanceiraPlanoSaudeBenef()

        ' Both version routines receive 5110100 twice. The sub exits quietly only when both return
        ' True. If either returns False, execution continues into vbErrorHandler below, which
        ' shows a message built from the current Err.
        If supAtualizaVersao(5110100, 5110100) Then
            If AtualizaVersaoEmpresa(5110100, 5110100) Then
                Exit Sub
            End If
        End If

vbErrorHandler:
        ' supRetornaErroTraduzido turns the Err object into message text, which is shown as a
        ' critical box with no owner window.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Creates OperadoraConvenio in the general database, keyed by operator, CNPJ and dtMesAno, so
    ''' one operator and CNPJ pair can hold one row per dtMesAno value.
    ''' </summary>
    Private Sub AtualizaOperadoraConvenio()

        ' Only the table name is passed, with blank field arguments and 0. A result of 0 leads to
        ' creation; any other result leaves the table untouched, so rerunning the upgrade does not
        ' recreate it.
        If AuditaBaseDados("GPG", "OperadoraConvenio", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE OperadoraConvenio ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsOperadora Varchar(100),"
            ' nrCNPJ is stored as FLOAT NOT NULL and is part of the primary key below, so it
            ' cannot be left empty.
            glbSQL = glbSQL & "nrCNPJ  FLOAT NOT NULL,"
            glbSQL = glbSQL & "nrANS INT,"
            glbSQL = glbSQL & "dtMesAno datetime NOT NULL,"
            glbSQL = glbSQL & "cdVerbaEmpresa smallint,"
            glbSQL = glbSQL & "cdVerbaBaseFuncionario smallint,"
            glbSQL = glbSQL & "cdVerbaDifBaseFuncionario smallint,"
            glbSQL = glbSQL & "cdVerbaBaseFaixaPart smallint,"
            glbSQL = glbSQL & "cdVerbaInscricaoFuncionario smallint)"
            ' CREATE TABLE is sent with code 128 and the key statement with 640. A failed CREATE
            ' is logged but does not return, so the key statement is still attempted afterwards.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If (glbPlataforma = 1) Then
                    ' On platform 1 the DAO TableDefs collection is refreshed so the new table is
                    ' visible before the index is built on it.
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Platform 1 declares the key as an index created WITH PRIMARY. Platform 2 adds a
            ' named clustered constraint ON [PRIMARY] with NOCHECK. Any other value uses a plain
            ' ALTER TABLE ADD PRIMARY KEY.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON OperadoraConvenio"
                glbSQL = glbSQL & "(cdOperadora,nrCNPJ, dtMesAno) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE OperadoraConvenio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_OperadoraConvenio PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOperadora, nrCNPJ, dtMesAno)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE OperadoraConvenio ADD PRIMARY KEY (cdOperadora, nrCNPJ, dtMesAno)"
            End If

            ' A failed key statement is logged, flags glbRelatorioCancelado and returns early,
            ' skipping the final refresh.
            If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates OperadoraPlano in the general database with enrolment, monthly and SOS amounts per
    ''' plan, keyed by operator, plan and dtMesAno.
    ''' </summary>
    Private Sub AtualizaOperadoraPlano()

        ' Same existence check as the other creators. An existing OperadoraPlano table is left
        ' unchanged even if its columns differ from those listed here.
        If AuditaBaseDados("GPG", "OperadoraPlano", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE OperadoraPlano ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPlano SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "dsPlano varchar(100),"
            glbSQL = glbSQL & "dtMesAno datetime NOT NULL,"
            glbSQL = glbSQL & "vlInscricao MONEY,"
            glbSQL = glbSQL & "vlMensalidade MONEY,"
            glbSQL = glbSQL & "vlSOS MONEY,"
            glbSQL = glbSQL & "inEmpresaParticipa smallint)"
            ' A failure here is logged but falls through to the key statement, as in the other
            ' creators.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If (glbPlataforma = 1) Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key columns cdOperadora, cdPlano and dtMesAno must stay identical across all
            ' three platform branches so every database enforces the same uniqueness.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON OperadoraPlano"
                glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE OperadoraPlano WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_OperadoraPlano PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE OperadoraPlano ADD PRIMARY KEY (cdOperadora, cdPlano, dtMesAno)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates PlanoBeneficiarioDep in the company database. Its six-column key allows one row per
    ''' employee contract, person, operator, dependent number and dependent person.
    ''' </summary>
    Private Sub AtualizaPlanoBeneficiarioDep()

        If AuditaBaseDados("GP", "PlanoBeneficiarioDep", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE PlanoBeneficiarioDep ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdPessoa SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrDependente SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPessoaDep SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdGrauParentesco SMALLINT,"
            glbSQL = glbSQL & "cdPlano SMALLINT,"
            glbSQL = glbSQL & "inSOS SMALLINT,"
            glbSQL = glbSQL & "inInscricao SMALLINT,"
            glbSQL = glbSQL & "dtInclusao DATETIME,"
            glbSQL = glbSQL & "dtFim DATETIME)"
            ' Unlike the operator tables, this one is created through glbDataBaseEmpresa and
            ' glbDatabaseEmpresaODBC, so it lives in the company database.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If (glbPlataforma = 1) Then
                    ' The refresh targets glbDataBaseEmpresa because that is where the table was
                    ' just created.
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' All six key columns are declared NOT NULL above, which the primary key requires.
            ' Changing the key means keeping the column list identical in every branch.
            If (glbPlataforma = 1) Then
                glbSQL = "CREATE INDEX PrimaryKey ON PlanoBeneficiarioDep"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep ) WITH PRIMARY"
            ElseIf (glbPlataforma = 2) Then
                glbSQL = "ALTER TABLE PlanoBeneficiarioDep WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PlanoBeneficiarioDep PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep )"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PlanoBeneficiarioDep ADD PRIMARY KEY (cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep )"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If (glbPlataforma = 1) Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub


    ''' <summary>
    ''' Creates FichaFinanceiraPlanoSaude in the company database, one row per employee contract,
    ''' operator and dtMesAno. Its verba columns mirror those of OperadoraConvenio, but
    ''' cdVerbaBaseEmpresa is named differently from cdVerbaEmpresa there.
    ''' </summary>
    Private Sub AtualizaFichaFinanceiraPlanoSaude()

        If AuditaBaseDados("GP", "FichaFinanceiraPlanoSaude", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE FichaFinanceiraPlanoSaude ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesAno DATETIME NOT NULL ,"
            glbSQL = glbSQL & "cdVerbaBaseEmpresa SMALLINT,"
            glbSQL = glbSQL & "cdVerbaBaseFuncionario SMALLINT,"
            glbSQL = glbSQL & "cdVerbaDifBaseFuncionario SMALLINT,"
            glbSQL = glbSQL & "cdVerbaBaseFaixaPart SMALLINT,"
            glbSQL = glbSQL & "cdVerbaInscricaoFuncionario SMALLINT)"
            ' Created through the company connection, like the other "GP" tables.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The key includes dtMesAno, so a second row for the same contract and operator in the
            ' same month fails on insert.
            If (glbPlataforma = 1) Then
                glbSQL = "CREATE INDEX PrimaryKey ON FichaFinanceiraPlanoSaude"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, cdOperadora, dtMesAno) WITH PRIMARY"
            ElseIf (glbPlataforma = 2) Then
                glbSQL = "ALTER TABLE FichaFinanceiraPlanoSaude WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_FichaFinanceiraPlanoSaude PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, cdOperadora, dtMesAno)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE FichaFinanceiraPlanoSaude ADD PRIMARY KEY (cdMatricula, sqContrato, cdOperadora, dtMesAno)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If (glbPlataforma = 1) Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates FichaFinanceiraPlanoSaudeBenef in the company database, with company, employee and
    ''' enrolment amounts per beneficiary, plan and month.
    ''' </summary>
    Private Sub AtualizaFichaFinanceiraPlanoSaudeBenef()

        If AuditaBaseDados("GP", "FichaFinanceiraPlanoSaudeBenef", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE FichaFinanceiraPlanoSaudeBenef ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesAno DATETIME NOT NULL,"
            glbSQL = glbSQL & "nrDependente SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdGrauParentesco SMALLINT,"
            ' cdPlano is declared NOT NULL because it is part of the six-column primary key below.
            glbSQL = glbSQL & "cdPlano SMALLINT NOT NULL,"
            glbSQL = glbSQL & "vlEmpresa MONEY,"
            glbSQL = glbSQL & "vlFuncionario MONEY,"
            glbSQL = glbSQL & "vlInscricao MONEY,"
            ' inGerado holds a single character.
            glbSQL = glbSQL & "inGerado varchar(1))"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The key extends the monthly contract record with nrDependente and cdPlano, so one
            ' dependent can appear under several plans in the same month.
            If (glbPlataforma = 1) Then
                glbSQL = "CREATE INDEX PrimaryKey ON FichaFinanceiraPlanoSaudeBenef"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, cdOperadora, dtMesAno, nrDependente, cdPlano) WITH PRIMARY"
            ElseIf (glbPlataforma = 2) Then
                glbSQL = "ALTER TABLE FichaFinanceiraPlanoSaudeBenef WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_FichaFinanceiraPlanoSaudeBenef PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, cdOperadora, dtMesAno, nrDependente, cdPlano)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE FichaFinanceiraPlanoSaudeBenef ADD PRIMARY KEY (cdMatricula, sqContrato, cdOperadora, dtMesAno, nrDependente, cdPlano)"
            End If

            ' On failure the table may exist without a key. The next run finds the table and skips
            ' both steps, so the key is not retried.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If (glbPlataforma = 1) Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub


    ''' <summary>
    ''' Creates FaixaParticipacaoEmpresaFaixa in the general database, holding value bands from vlDe
    ''' up to vlAte with an amount in vlValor per operator, plan and month.
    ''' </summary>
    Private Sub AtualizaFaixaParticipacaoEmpresaFaixa()

        ' The "GPG" tag matches the general-database tables, and the table is created through
        ' glbDatabase.
        If AuditaBaseDados("GPG", "FaixaParticipacaoEmpresaFaixa", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE FaixaParticipacaoEmpresaFaixa ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPlano SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesAno datetime NOT NULL,"
            ' vlDe is NOT NULL because it belongs to the key; vlAte may be NULL.
            glbSQL = glbSQL & "vlDe MONEY NOT NULL, "
            glbSQL = glbSQL & "vlAte MONEY, "
            glbSQL = glbSQL & "vlValor MONEY )"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If (glbPlataforma = 1) Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' With vlDe in the key, bands starting at vlDe 0 and vlDe 1500 can coexist for the
            ' same operator, plan and month, while a second band starting at 0 would violate the
            ' key.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON FaixaParticipacaoEmpresaFaixa"
                glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno, vlDe) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE FaixaParticipacaoEmpresaFaixa WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_FaixaParticipacaoEmpresaFaixa PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno, vlDe)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD PRIMARY KEY (cdOperadora, cdPlano, dtMesAno, vlDe)"
            End If

            ' As in the other creators, a failure here is logged, sets glbRelatorioCancelado and
            ' returns before the refresh.
            If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TABLE_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If (glbPlataforma = 1) Then
                glbDatabase.TableDefs.Refresh()
            End If

        End If

    End Sub

End Module
