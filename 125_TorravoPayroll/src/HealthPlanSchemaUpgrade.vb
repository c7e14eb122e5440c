' Creates, fills and extends a group of tables in the company database, then stamps 5110400
' through supAtualizaVersao and AtualizaVersaoEmpresa. AtualizaVersao5110400 calls the other
' routines in a fixed order. Tables such as OperadoraConvenio, OperadoraPlano and
' FaixaParticipacaoEmpresaFaixa are built and filled from another database before
' subExcluiTabelasAntigas drops the copies held in "GPG". Every routine builds its statement in
' the shared glbSQL and runs it with supCreateRecordset, reading result rows through the shared
' glbSnapShot. On failure a routine writes the SQL text and the error to locFile, sets
' glbRelatorioCancelado and carries on with its next statement. Each creation or column addition
' is guarded by AuditaBaseDados, so running the upgrade again skips tables and columns that
' already exist.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds no state of its own. Every routine works through the shared globals glbSQL, glbSnapShot,
''' glbDatabase, glbDataBaseEmpresa, glbPlataforma, glbCdEmpresa, locFile and glbRelatorioCancelado,
''' so two routines must never use glbSnapShot at the same time.
''' </summary>
Module HealthPlanSchemaUpgrade

    ''' <summary>
    ''' Runs the whole 5110400 upgrade. The copying steps run before subExcluiTabelasAntigas,
    ''' because that routine drops the "GPG" tables that
    ''' subAtualizaTabelaFaixaParticipacaoEmpresaFaixa still reads with SELECT INTO. The sub exits
    ''' normally only when both version stamps return True; every other outcome ends at PROC_ERR.
    ''' </summary>
    Public Sub AtualizaVersao5110400()

        ' Reads the reference date into the shared glbDtRef before any schema step runs.
        glbDtRef = LeDataReferencia()

        ' From here on, a runtime error in any step jumps straight to PROC_ERR and skips the
        ' remaining steps. A statement that supCreateRecordset only reports as False does not
        ' jump; it is logged inside the step, and the sequence goes on.
        On Error GoTo PROC_ERR

        ' The table routines run in this order. The OperadoraConvenio and OperadoraPlano routines
        ' first drop views of the same name in the company database, so the new tables can take
        ' those names.
        subAtualizaTabelaOperadoraConvenio()

        subAtualizaTabelaOperadoraConvenioVerba()

        subAtualizaTabelaOperadoraPlano()

        subAtualizaOperadoraPlanoMes()

        subAtualizaOperadoraPlanoFaixas()

        subAtualizaTabelaFaixaParticipacaoEmpresaFaixa()

        subAtualizaPlanoBeneficiarioDep()

        ' The next four routines create empty tables with keys, and nothing is copied into them.
        ' Their position in the sequence matters only in that they run before the version stamp.
        subCriaTabelaOperadoraPlanoPercentual()

        subCriaTabelaTipoDespesaPlanoSaude()

        subCriaTabelaLancamentoDespesa()

        subCriaTabelaLancamentoDespesaParcela()

        subAlteraFichaFinanceiraPlanoSaudeBenef()

        ' Runs after every copy has finished. The OperadoraConvenio, OperadoraPlano and
        ' FaixaParticipacaoEmpresaFaixa tables it drops from "GPG" are possible sources for the
        ' copies made above.
        subExcluiTabelasAntigas()

        ' Both calls receive 5110400 twice. AtualizaVersaoEmpresa is reached only when
        ' supAtualizaVersao returns True, and Exit Sub needs both to succeed. If either returns
        ' False, control falls through into the PROC_ERR message below.
        If supAtualizaVersao(5110400, 5110400) Then
            If AtualizaVersaoEmpresa(5110400, 5110400) Then Exit Sub
        End If

' Both a trapped runtime error and a failed version stamp arrive here. Err is translated by
' supRetornaErroTraduzido and shown in a critical message box.
PROC_ERR:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Adds nrFaixaEtariaDe to PlanoBeneficiarioDep, but only when AuditaBaseDados reports the
    ''' column missing, so a second run does nothing.
    ''' </summary>
    Public Sub subAtualizaPlanoBeneficiarioDep()

        If Not AuditaBaseDados("GP", "PlanoBeneficiarioDep", "nrFaixaEtariaDe", "", 0) Then

            ' The NOT NULL DEFAULT 0 clause fills existing rows with 0 as the column is added.
            ' That is why no UPDATE follows here, unlike the nullable columns added in
            ' subAlteraFichaFinanceiraPlanoSaudeBenef.
            glbSQL = " ALTER TABLE PlanoBeneficiarioDep ADD COLUMN nrFaixaEtariaDe SmallInt NOT NULL DEFAULT 0"
            ' Every statement in this module follows the same failure pattern. The SQL text and
            ' the error number and message go to locFile, glbRelatorioCancelado becomes True and
            ' execution continues. A failed step therefore never stops the steps after it.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Replaces a view named OperadoraConvenio in the company database with a real table keyed on
    ''' cdOperadora. It then fills the table with one row per operator code, read from the first
    ''' company's "GP" database.
    ''' </summary>
    Public Sub subAtualizaTabelaOperadoraConvenio()

        Dim locBanco As String
        Dim locCdOperadora As Short
        Dim locCdEmpresaSTR As Short

        ' This "GPG" name is not used on any path of this routine, because the other-company
        ' branch overwrites locBanco before it is read.
        locBanco = TraduzBancoDadosINI(glbCdEmpresa, "GPG")

        ' In SQL Server's sysobjects catalog, xtype 'V' marks a view. The query returns a row only
        ' when a view with this exact name exists in the company database.
        glbSQL = "SELECT  sysobjects.name From sysobjects"
        glbSQL = glbSQL & " where sysobjects.xtype = 'V' "
        glbSQL = glbSQL & " and    sysobjects.name = 'OperadoraConvenio' "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' The view must be gone before AuditaBaseDados checks the name and CREATE TABLE runs, or
        ' the table could not take the view's name.
        If Not glbSnapShot.EOF Then
            glbSQL = "DROP VIEW OperadoraConvenio"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' Closed whether or not a view was found, so glbSnapShot is free for the RolEmpresas query
        ' further down.
        glbSnapShot.Close()

        ' Everything up to the matching End If runs only when the table is missing. Once the table
        ' exists, a later run neither recreates it nor copies rows again.
        If AuditaBaseDados("GP", "OperadoraConvenio", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE OperadoraConvenio ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsOperadora Varchar(100),"
            glbSQL = glbSQL & "nrCNPJ  FLOAT NOT NULL,"
            glbSQL = glbSQL & "nrANS INT )"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' On platform 1 the TableDefs collection of glbDatabase is refreshed after the
                ' CREATE, so the definitions it lists include the new table before the key is
                ' added.
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If


            ' The primary key statement differs by glbPlataforma. Platform 1 uses the CREATE INDEX
            ' ... WITH PRIMARY form, platform 2 adds a clustered constraint WITH NOCHECK on the
            ' PRIMARY filegroup, and any other value uses plain ALTER TABLE ADD PRIMARY KEY.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON OperadoraConvenio"
                glbSQL = glbSQL & "(cdOperadora) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE OperadoraConvenio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_OperadoraConvenio PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOperadora)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE OperadoraConvenio ADD PRIMARY KEY (cdOperadora)"
            End If
            ' The option value 256 + 384 + 0 adds up to 640, the same figure that
            ' subCriaTabelaOperadoraPlanoPercentual passes as a literal for its key statement.
            If Not supCreateRecordset(glbSQL, 256 + 384 + 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            'GP -> Empresa 1
            glbSQL = "Select * from RolEmpresas order by cdEmpresa"
            ' RolEmpresas is read in ascending cdEmpresa order, so its first row is the company
            ' with the lowest code. The result is not checked; an empty table just leaves EOF set.
            If Not supCreateRecordset(glbSQL, 0, _
            glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            End If

            ' If RolEmpresas has no rows, locCdEmpresaSTR keeps its default of 0, and the
            ' comparison below runs against that 0.
            If Not glbSnapShot.EOF Then
                locCdEmpresaSTR = glbSnapShot("cdEmpresa").Value
            End If

            glbSnapShot.Close()

            ' When the current company is that first company, the rows are read over glbDatabase
            ' with an unqualified table name. Otherwise they are read over glbDataBaseEmpresa with
            ' a three-part name.
            If locCdEmpresaSTR = glbCdEmpresa Then

                glbSQL = "SELECT cdoperadora, dsOperadora, nrCNPJ, NRANS FROM OperadoraConvenio order by cdoperadora"
                If Not supCreateRecordset(glbSQL, 128, _
                glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            Else

                ' The database prefix is resolved for the first company's code with "GP", not for
                ' the current company. The SELECT below then reads that database as
                ' locBanco.dbo.OperadoraConvenio.
                locBanco = TraduzBancoDadosINI(locCdEmpresaSTR, "GP")

                glbSQL = "SELECT cdoperadora, dsOperadora, nrCNPJ, NRANS FROM "
                glbSQL = glbSQL & locBanco & ".dbo.OperadoraConvenio order by cdoperadora"
                If Not supCreateRecordset(glbSQL, 128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If

            ' The recordset is moved to its last row and back to the first before the loop. This
            ' happens only when at least one row came back, so an empty source skips straight to
            ' Close.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)
                glbSnapShot.MoveFirst()

                ' The source is sorted by cdoperadora, and locCdOperadora holds the code of the
                ' last row inserted. Rows that repeat the previous code are skipped. For codes 3,
                ' 3, 5 two INSERTs run, and the first row with code 3 supplies its description,
                ' CNPJ and ANS.
                locCdOperadora = 0
                Do While Not glbSnapShot.EOF

                    If glbSnapShot("cdOperadora").Value <> locCdOperadora Then
                        glbSQL = "INSERT INTO OperadoraConvenio ( "
                        glbSQL = glbSQL & "cdOperadora,"
                        glbSQL = glbSQL & "dsOperadora,"
                        glbSQL = glbSQL & "nrCNPJ,"
                        glbSQL = glbSQL & "nrANS"
                        glbSQL = glbSQL & ") VALUES ("
                        glbSQL = glbSQL & glbSnapShot("cdOperadora").Value
                        ' Appending "" turns the value into text before single quotes are doubled
                        ' for the SQL literal. For example, a description A'B becomes 'A''B' in
                        ' the statement.
                        glbSQL = glbSQL & ", '" & Replace(glbSnapShot("dsOperadora").Value & "", "'", "''") & "'"
                        ' nrCNPJ and nrANS go into the statement as the value's default text form,
                        ' with no quoting and no number conversion.
                        glbSQL = glbSQL & "," & glbSnapShot("nrCNPJ").Value
                        glbSQL = glbSQL & "," & glbSnapShot("nrANS").Value
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 128, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                        End If
                        ' Updated only after an INSERT has been attempted. A failed INSERT still
                        ' moves the marker on, so the next row with the same code is skipped as
                        ' well.
                        locCdOperadora = glbSnapShot("cdOperadora").Value

                    End If
                    glbSnapShot.MoveNext()
                Loop
            End If

            ' Closes the source recordset after the loop, or right away when the source was empty.
            glbSnapShot.Close()

        End If 'FIM DA CRIAçãO DA TABELA

    End Sub

    ''' <summary>
    ''' Creates OperadoraConvenioVerba keyed on (cdOperadora, dtMesAno) when it is missing. It then
    ''' copies the operator, date and five cdVerba columns from the first company's data, adding
    ''' four flag columns with fixed values.
    ''' </summary>
    Public Sub subAtualizaTabelaOperadoraConvenioVerba()

        Dim locCdEmpresaSTR As Short

        If AuditaBaseDados("GP", "OperadoraConvenioVerba", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE OperadoraConvenioVerba ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesAno datetime NOT NULL,"
            glbSQL = glbSQL & "cdVerbaEmpresa smallint,"
            glbSQL = glbSQL & "cdVerbaBaseFuncionario smallint,"
            glbSQL = glbSQL & "cdVerbaDifBaseFuncionario smallint,"
            glbSQL = glbSQL & "cdVerbaBaseFaixaPart smallint,"
            glbSQL = glbSQL & "cdVerbaInscricaoFuncionario smallint,"
            glbSQL = glbSQL & "inMensalidadeValor SmallInt,"
            glbSQL = glbSQL & "inAdicionalPercConjuge SmallInt, "
            glbSQL = glbSQL & "inDefineLimitesMensalidade SmallInt,"
            glbSQL = glbSQL & "inDefineDeAteNumeroDep SmallInt)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The same three-way key syntax by glbPlataforma as in
            ' subAtualizaTabelaOperadoraConvenio, here over two columns.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON OperadoraConvenioVerba"
                glbSQL = glbSQL & "(cdOperadora, dtMesAno) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE OperadoraConvenioVerba WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_OperadoraConvenioVerba PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOperadora, dtMesAno)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE OperadoraConvenioVerba ADD PRIMARY KEY (cdOperadora, dtMesAno)"
            End If
            If Not supCreateRecordset(glbSQL, 256 + 384 + 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Stays empty unless the current company differs from the first company in
            ' RolEmpresas. In that case it receives the "GP" database name used as a prefix.
            Dim locBancoServidor As String
            locBancoServidor = ""

            'GP -> Empresa 1
            glbSQL = "Select * from RolEmpresas order by cdEmpresa"
            If Not supCreateRecordset(glbSQL, 0, _
            glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            End If

            If Not glbSnapShot.EOF Then
                locCdEmpresaSTR = glbSnapShot("cdEmpresa").Value
            End If

            glbSnapShot.Close()

            ' The same first-company test as in subAtualizaTabelaOperadoraConvenio decides which
            ' connection the rows are read over and how the table name is written.
            If locCdEmpresaSTR = glbCdEmpresa Then

                ' The parentheses around cdoperadora do not limit DISTINCT to that column. Rows
                ' are de-duplicated over all seven selected columns, so one operator can still
                ' yield several rows with different dtMesAno or verba codes.
                glbSQL = "SELECT distinct(cdoperadora) as cdOperadora "
                glbSQL = glbSQL & ", dtMesAno"
                glbSQL = glbSQL & ", cdVerbaEmpresa"
                glbSQL = glbSQL & ",cdVerbaDifBaseFuncionario"
                glbSQL = glbSQL & ", cdVerbaBaseFuncionario "
                glbSQL = glbSQL & ", cdVerbaBaseFaixaPart"
                glbSQL = glbSQL & ", cdVerbaInscricaoFuncionario"
                glbSQL = glbSQL & " FROM OperadoraConvenio"
                If Not supCreateRecordset(glbSQL, 128, _
                glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            Else

                locBancoServidor = TraduzBancoDadosINI(locCdEmpresaSTR, "GP")

                glbSQL = "SELECT distinct(cdoperadora) as cdOperadora "
                glbSQL = glbSQL & ", dtMesAno"
                glbSQL = glbSQL & ", cdVerbaEmpresa"
                glbSQL = glbSQL & ",cdVerbaDifBaseFuncionario"
                glbSQL = glbSQL & ", cdVerbaBaseFuncionario "
                glbSQL = glbSQL & ", cdVerbaBaseFaixaPart"
                glbSQL = glbSQL & ", cdVerbaInscricaoFuncionario"
                ' This branch reads OperadoraConvenioverba from the first company's "GP" database
                ' through a three-part name on the company connection.
                glbSQL = glbSQL & " FROM " & locBancoServidor & ".dbo.OperadoraConvenioverba"
                If Not supCreateRecordset(glbSQL, 128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If

            ' There is no duplicate check in this loop. Two source rows sharing cdOperadora and
            ' dtMesAno would both be sent, and the second INSERT would be rejected by the primary
            ' key and logged.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)
                glbSnapShot.MoveFirst()

                Do While Not glbSnapShot.EOF
                    glbSQL = "INSERT INTO OperadoraConvenioVerba ( "
                    glbSQL = glbSQL & "cdOperadora,"
                    glbSQL = glbSQL & "dtMesAno,"
                    glbSQL = glbSQL & "cdVerbaEmpresa,"
                    glbSQL = glbSQL & "cdVerbaBaseFuncionario,"
                    glbSQL = glbSQL & "cdVerbaDifBaseFuncionario,"
                    glbSQL = glbSQL & "cdVerbaBaseFaixaPart,"
                    glbSQL = glbSQL & "cdVerbaInscricaoFuncionario,"
                    glbSQL = glbSQL & "inMensalidadeValor,"
                    glbSQL = glbSQL & "inAdicionalPercConjuge,"
                    glbSQL = glbSQL & "inDefineLimitesMensalidade,"
                    glbSQL = glbSQL & "inDefineDeAteNumeroDep"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & glbSnapShot("cdOperadora").Value


                    ' Format6 with "MM/DD/YYYY" puts the month first, the day second and the
                    ' four-digit year last. The # delimiters make it a date literal of the
                    ' #month/day/year# form.
                    glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(glbSnapShot("dtMesAno").Value, "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & "," & glbSnapShot("cdVerbaEmpresa").Value
                    glbSQL = glbSQL & "," & glbSnapShot("cdVerbaBaseFuncionario").Value
                    glbSQL = glbSQL & "," & glbSnapShot("cdVerbaDifBaseFuncionario").Value
                    glbSQL = glbSQL & "," & glbSnapShot("cdVerbaBaseFaixaPart").Value
                    glbSQL = glbSQL & "," & glbSnapShot("cdVerbaInscricaoFuncionario").Value
                    ' Every copied row gets the same four flag values: -1 for inMensalidadeValor
                    ' and 0 for inAdicionalPercConjuge, inDefineLimitesMensalidade and
                    ' inDefineDeAteNumeroDep.
                    glbSQL = glbSQL & "," & "-1"
                    glbSQL = glbSQL & "," & "0"
                    glbSQL = glbSQL & "," & "0"
                    glbSQL = glbSQL & "," & "0"

                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 128, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If

                    glbSnapShot.MoveNext()
                Loop
            End If

            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Drops any OperadoraPlano view in the company database, then creates an OperadoraPlano table
    ''' keyed on (cdOperadora, cdPlano). It fills the table from the first company's plans, with
    ''' inProgressaoAutomaticaFaixaEtaria set to 0.
    ''' </summary>
    Public Sub subAtualizaTabelaOperadoraPlano()

        Dim locCdEmpresaSTR As Short
        Dim locBanco As String

        ' This "GPG" name is not read on any path here; the other-company branch replaces it with
        ' the "GP" name before use.
        locBanco = TraduzBancoDadosINI(glbCdEmpresa, "GPG")

        ' Holds the operator and plan codes of the last inserted row, joined as text. It starts
        ' empty so that the first source row always differs from it.
        Dim locCdOperadoraPlano As String
        locCdOperadoraPlano = ""

        glbSQL = "SELECT  sysobjects.name From sysobjects"
        glbSQL = glbSQL & " where sysobjects.xtype = 'V' "
        glbSQL = glbSQL & " and    sysobjects.name = 'OperadoraPlano' "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' Here the DROP VIEW passes option 384 + 256 (640), while
        ' subAtualizaTabelaOperadoraConvenio passes 128 for its DROP VIEW. The glbSnapShot opened
        ' by the sysobjects query is not closed before the next query reuses it.
        If Not glbSnapShot.EOF Then
            glbSQL = "DROP VIEW OperadoraPlano"
            If Not supCreateRecordset(glbSQL, 384 + 256, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' Runs only when the table is absent after the view drop, so rows are copied at most once
        ' per database.
        If AuditaBaseDados("GP", "OperadoraPlano", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE OperadoraPlano ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPlano SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "dsPlano varchar(100),"
            glbSQL = glbSQL & "inEmpresaParticipa smallint,"
            glbSQL = glbSQL & "inProgressaoAutomaticaFaixaEtaria  smallint)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The same per-platform primary key choice as in the other routines, here on
            ' (cdOperadora, cdPlano).
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON OperadoraPlano"
                glbSQL = glbSQL & "(cdOperadora, cdPlano) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE OperadoraPlano WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_OperadoraPlano PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOperadora, cdPlano)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE OperadoraPlano ADD PRIMARY KEY (cdOperadora, cdPlano)"
            End If
            If Not supCreateRecordset(glbSQL, 256 + 384 + 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If


            'GP -> Empresa 1
            glbSQL = "Select * from RolEmpresas order by cdEmpresa"
            If Not supCreateRecordset(glbSQL, 0, _
            glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            End If

            If Not glbSnapShot.EOF Then
                locCdEmpresaSTR = glbSnapShot("cdEmpresa").Value
            End If

            glbSnapShot.Close()

            If locCdEmpresaSTR = glbCdEmpresa Then

                ' GROUP BY over all four columns removes exact duplicates. One operator and plan
                ' pair can still appear more than once if its description or inEmpresaParticipa
                ' differ between rows.
                glbSQL = "SELECT cdOperadora, cdPlano, dsPlano , inEmpresaParticipa "
                glbSQL = glbSQL & "FROM OperadoraPlano "
                glbSQL = glbSQL & "Group By cdOperadora, cdPlano, dsPlano , inEmpresaParticipa "

                If Not supCreateRecordset(glbSQL, 128, _
                glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            Else
                locBanco = TraduzBancoDadosINI(locCdEmpresaSTR, "GP")

                glbSQL = "SELECT cdOperadora, cdPlano, dsPlano , inEmpresaParticipa "
                glbSQL = glbSQL & "FROM " & locBanco & ".dbo.OperadoraPlano "
                glbSQL = glbSQL & " Group By cdOperadora, cdPlano, dsPlano , inEmpresaParticipa "
                If Not supCreateRecordset(glbSQL, 128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If

            ' Moves to the last row and back to the first before looping; an empty result skips
            ' the loop.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)
                glbSnapShot.MoveFirst()

                Do While Not glbSnapShot.EOF

                    ' An INSERT runs only when this row's joined codes differ from the last
                    ' inserted pair, so consecutive rows for the same pair produce one table row.
                    ' Because the query has no ORDER BY, only repeats that come back next to each
                    ' other are caught.
                    If locCdOperadoraPlano <> CStr(glbSnapShot("cdOperadora").Value) & CStr(glbSnapShot("cdPlano").Value) Then

                        glbSQL = "INSERT INTO OperadoraPlano ( "
                        glbSQL = glbSQL & "cdOperadora,"
                        glbSQL = glbSQL & "cdPlano,"
                        glbSQL = glbSQL & "dsPlano,"
                        glbSQL = glbSQL & "inEmpresaParticipa,"
                        glbSQL = glbSQL & "inProgressaoAutomaticaFaixaEtaria"
                        glbSQL = glbSQL & ") VALUES ("
                        glbSQL = glbSQL & glbSnapShot("cdOperadora").Value
                        glbSQL = glbSQL & ", " & glbSnapShot("cdPlano").Value
                        ' The description follows the same rule as in OperadoraConvenio: it is
                        ' turned into text, and its single quotes are doubled inside the literal.
                        glbSQL = glbSQL & ", '" & Replace(glbSnapShot("dsPlano").Value & "", "'", "''") & "'"
                        glbSQL = glbSQL & ", " & glbSnapShot("inEmpresaParticipa").Value
                        ' The new inProgressaoAutomaticaFaixaEtaria column starts as 0 on every
                        ' copied plan.
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 128, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                        End If

                        ' Recorded after the INSERT whether or not it succeeded, so the next row
                        ' with the same pair is skipped either way.
                        locCdOperadoraPlano = CStr(glbSnapShot("cdOperadora").Value) & CStr(glbSnapShot("cdPlano").Value)
                    End If

                    glbSnapShot.MoveNext()

                Loop

            End If

            ' Closes the source recordset in both the empty and the filled case.
            glbSnapShot.Close()

        End If 'FIM DA CRIAçãO DA TABELA

    End Sub

    ''' <summary>
    ''' Creates OperadoraPlanoMes keyed on (cdOperadora, cdPlano, dtMesAno) when it is missing. It
    ''' then copies the registration and SOS amounts, one row per source row, with no duplicate
    ''' check.
    ''' </summary>
    Public Sub subAtualizaOperadoraPlanoMes()

        Dim locBanco As String
        Dim locCdEmpresaSTR As Short

        locBanco = ""

        If AuditaBaseDados("GP", "OperadoraPlanoMes", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE OperadoraPlanoMes ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPlano SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesAno datetime NOT NULL,"
            glbSQL = glbSQL & "vlInscricao MONEY,"
            glbSQL = glbSQL & "vlSOS MONEY)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON OperadoraPlanoMes"
                glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE OperadoraPlanoMes WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_OperadoraPlanoMes PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE OperadoraPlanoMes ADD PRIMARY KEY (cdOperadora, cdPlano, dtMesAno)"
            End If
            If Not supCreateRecordset(glbSQL, 256 + 384 + 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If


            'GP -> Empresa 1
            glbSQL = "Select * from RolEmpresas order by cdEmpresa"
            If Not supCreateRecordset(glbSQL, 0, _
            glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            End If

            If Not glbSnapShot.EOF Then
                locCdEmpresaSTR = glbSnapShot("cdEmpresa").Value
            End If

            glbSnapShot.Close()

            ' The usual first-company test picks between an unqualified read over glbDatabase and
            ' a three-part read over the company connection.
            If locCdEmpresaSTR = glbCdEmpresa Then

                glbSQL = "SELECT cdOperadora, cdPlano, dtMesAno , vlinscricao, vlSOS "
                glbSQL = glbSQL & "FROM OperadoraPlano "
                If Not supCreateRecordset(glbSQL, 128, _
                glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            Else

                ' The "GP" database of the first company in RolEmpresas supplies the prefix for
                ' OperadoraPlanoMes in the query below.
                locBanco = TraduzBancoDadosINI(locCdEmpresaSTR, "GP")

                glbSQL = "SELECT cdOperadora, cdPlano, dtMesAno , vlinscricao, vlSOS "
                glbSQL = glbSQL & "FROM " & locBanco & ".dbo.OperadoraPlanoMes "
                If Not supCreateRecordset(glbSQL, 128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If

            ' Each source row becomes one INSERT. Source rows sharing the three key columns would
            ' hit the new primary key after the first, and each rejected statement is logged to
            ' locFile.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)
                glbSnapShot.MoveFirst()

                Do While Not glbSnapShot.EOF

                    glbSQL = "INSERT INTO OperadoraPlanoMes ( "
                    glbSQL = glbSQL & "cdOperadora,"
                    glbSQL = glbSQL & "cdPlano,"
                    glbSQL = glbSQL & "dtMesAno,"
                    glbSQL = glbSQL & "vlInscricao,"
                    glbSQL = glbSQL & "vlSOS"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & glbSnapShot("cdOperadora").Value
                    glbSQL = glbSQL & "," & glbSnapShot("cdPlano").Value
                    ' The month value uses the same #MM/DD/YYYY# date literal form as the other
                    ' copy loops.
                    glbSQL = glbSQL & ",#" & VB6Methods.Format6(glbSnapShot("dtMesAno").Value, "MM/DD/YYYY", 0, 0) & "#"
                    ' Both money amounts go through supConverteNumeroFormatoAmericano before being
                    ' placed in the SQL text, instead of being concatenated as raw values.
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(glbSnapShot("vlInscricao").Value)
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(glbSnapShot("vlSOS").Value)
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 128, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If

                    glbSnapShot.MoveNext()
                Loop
            End If

            glbSnapShot.Close()

        End If 'FIM DA CRIAçãO DA TABELA

    End Sub

    ''' <summary>
    ''' Creates OperadoraPlanoFaixas keyed on (cdOperadora, cdPlano, dtMesAno, nrFaixaEtariaDe) when
    ''' it is missing. Each source row then becomes a single age band holding that row's monthly
    ''' fee.
    ''' </summary>
    Public Sub subAtualizaOperadoraPlanoFaixas()

        Dim locCdEmpresaSTR As Short
        Dim locBancoServidor As String

        If AuditaBaseDados("GP", "OperadoraPlanoFaixas", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE OperadoraPlanoFaixas ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPlano SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesAno datetime NOT NULL,"
            glbSQL = glbSQL & "nrFaixaEtariaDe SmallInt NOT NULL,"
            glbSQL = glbSQL & "nrFaixaEtariaAte SmallInt,"
            glbSQL = glbSQL & "vlMensalidade MONEY,"
            glbSQL = glbSQL & "vlpercINSS MONEY)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' nrFaixaEtariaDe is part of the key, so several bands can exist for one plan and
            ' month as long as each starts at a different age. The rows copied below all use 0.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON OperadoraPlanoFaixas"
                glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno, nrFaixaEtariaDe) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE OperadoraPlanoFaixas WITH NOCHECK ADD "
                glbSQL = glbSQL & " CONSTRAINT PK_OperadoraPlanoFaixas PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & " (cdOperadora, cdPlano, dtMesAno, nrFaixaEtariaDe)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE OperadoraPlanoFaixas ADD PRIMARY KEY (cdOperadora, cdPlano, dtMesAno, nrFaixaEtariaDe)"
            End If
            If Not supCreateRecordset(glbSQL, 256 + 384 + 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            locBancoServidor = ""

            'GP -> Empresa 1
            glbSQL = "Select * from RolEmpresas order by cdEmpresa"
            If Not supCreateRecordset(glbSQL, 0, _
            glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            End If

            If Not glbSnapShot.EOF Then
                locCdEmpresaSTR = glbSnapShot("cdEmpresa").Value
            End If

            glbSnapShot.Close()

            ' The same first-company test selects the connection and whether the table name is
            ' qualified with the "GP" database.
            If locCdEmpresaSTR = glbCdEmpresa Then

                glbSQL = "SELECT cdOperadora, cdPlano, dtMesAno , vlMensalidade "
                glbSQL = glbSQL & "FROM OperadoraPlano "
                If Not supCreateRecordset(glbSQL, 128, _
                glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            Else
                ' Resolves the "GP" database of the first company in RolEmpresas; the query below
                ' reads its OperadoraPlanoFaixas table.
                locBancoServidor = TraduzBancoDadosINI(locCdEmpresaSTR, "GP")

                glbSQL = "SELECT cdOperadora, cdPlano, dtMesAno , vlMensalidade "
                glbSQL = glbSQL & "FROM " & locBancoServidor & ".dbo.OperadoraPlanoFaixas "
                If Not supCreateRecordset(glbSQL, 128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If

            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)
                glbSnapShot.MoveFirst()

                Do While Not glbSnapShot.EOF

                    glbSQL = "INSERT INTO OperadoraPlanoFaixas ( "
                    glbSQL = glbSQL & "cdOperadora,"
                    glbSQL = glbSQL & "cdPlano,"
                    glbSQL = glbSQL & "dtMesAno,"
                    glbSQL = glbSQL & "nrFaixaEtariaDe,"
                    glbSQL = glbSQL & "nrFaixaEtariaAte,"
                    glbSQL = glbSQL & "vlMensalidade,"
                    glbSQL = glbSQL & "vlpercINSS"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & glbSnapShot("cdOperadora").Value
                    glbSQL = glbSQL & "," & glbSnapShot("cdPlano").Value
                    glbSQL = glbSQL & ",#" & VB6Methods.Format6(glbSnapShot("dtMesAno").Value, "MM/DD/YYYY", 0, 0) & "#"
                    ' Every copied row gets the fixed band 0 to 99 and a vlpercINSS of 0. For
                    ' example, a plan with monthly fee 150.00 for a given month becomes one row
                    ' covering ages 0 through 99 at 150.00.
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",99"
                    ' Only vlMensalidade is taken from the source; it passes through
                    ' supConverteNumeroFormatoAmericano before entering the statement.
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(glbSnapShot("vlMensalidade").Value)
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 128, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If

                    ' Because nrFaixaEtariaDe is always 0 here, two source rows for the same
                    ' operator, plan and month would share a key, and the second INSERT would be
                    ' rejected and logged.
                    glbSnapShot.MoveNext()
                Loop
            End If

            glbSnapShot.Close()

        End If 'FIM DA CRIAçãO DA TABELA

    End Sub

    ''' <summary>
    ''' Creates an empty TipoDespesaPlanoSaude table keyed on cdTipoDespesa when AuditaBaseDados
    ''' reports it missing; nothing is copied into it.
    ''' </summary>
    Public Sub subCriaTabelaTipoDespesaPlanoSaude()

        If Not AuditaBaseDados("GP", "TipoDespesaPlanoSaude", "", "", 0) Then

            glbSQL = "CREATE TABLE TipoDespesaPlanoSaude ("
            glbSQL = glbSQL & "cdTipoDespesa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoDespesa VARCHAR(100)"
            glbSQL = glbSQL & ")"

            ' The CREATE in this routine and the next three passes option 512, while the routines
            ' that go on to copy rows pass 128 for their CREATE.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Unlike the routines above, this key statement has no per-platform variant. The WITH
            ' NOCHECK ... CLUSTERED form is sent whatever glbPlataforma holds, and a failure is
            ' only logged.
            glbSQL = "ALTER TABLE TipoDespesaPlanoSaude WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TipoDespesaPlanoSaude PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdTipoDespesa)"

            If Not supCreateRecordset(glbSQL, 256 + 384, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates an empty LancamentoDespesa table with a six-column key when it is missing. Total
    ''' amount, instalment count and first deduction month are nullable.
    ''' </summary>
    Public Sub subCriaTabelaLancamentoDespesa()

        If Not AuditaBaseDados("GP", "LancamentoDespesa", "", "", 0) Then

            glbSQL = "CREATE TABLE LancamentoDespesa ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL, "
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL, "
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL, "
            glbSQL = glbSQL & "dtDespesa DATETIME NOT NULL, "
            glbSQL = glbSQL & "nrDependente SMALLINT NOT NULL, "
            glbSQL = glbSQL & "cdTipoDespesa SMALLINT NOT NULL, "
            glbSQL = glbSQL & "dtCompetencia1Desconto DATETIME, "
            glbSQL = glbSQL & "vlTotal MONEY, "
            glbSQL = glbSQL & "qtParcelas SMALLINT )"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The key is (cdMatricula, sqContrato, cdOperadora, dtDespesa, nrDependente,
            ' cdTipoDespesa), so one of these rows per expense type and date per dependent of a
            ' contract. LancamentoDespesaParcela repeats these six columns and adds nrParcela.
            glbSQL = "ALTER TABLE LancamentoDespesa WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_LancamentoDespesa PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula, sqContrato, cdOperadora, dtDespesa, nrDependente, cdTipoDespesa)"

            If Not supCreateRecordset(glbSQL, 256 + 384, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates an empty LancamentoDespesaParcela table when it is missing. Its key is the
    ''' LancamentoDespesa key plus nrParcela, so each expense can hold numbered instalments.
    ''' </summary>
    Public Sub subCriaTabelaLancamentoDespesaParcela()

        If Not AuditaBaseDados("GP", "LancamentoDespesaParcela", "", "", 0) Then

            glbSQL = "CREATE TABLE LancamentoDespesaParcela ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL, "
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL, "
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL, "
            glbSQL = glbSQL & "dtDespesa DATETIME NOT NULL, "
            glbSQL = glbSQL & "nrDependente SMALLINT NOT NULL, "
            glbSQL = glbSQL & "cdTipoDespesa SMALLINT NOT NULL, "
            glbSQL = glbSQL & "nrParcela SMALLINT NOT NULL, "
            glbSQL = glbSQL & "dtCompetencia DATETIME, "
            glbSQL = glbSQL & "vlParcela MONEY, "
            glbSQL = glbSQL & "inGerado SMALLINT )"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Adding nrParcela as the seventh key column allows, for example, instalments 1, 2 and
            ' 3 of one expense to sit side by side.
            glbSQL = "ALTER TABLE LancamentoDespesaParcela WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_LancamentoDespesaParcela PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula, sqContrato, cdOperadora, dtDespesa, nrDependente, cdTipoDespesa, nrParcela)"

            If Not supCreateRecordset(glbSQL, 256 + 384, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds three columns to FichaFinanceiraPlanoSaudeBenef, each only if AuditaBaseDados reports
    ''' it missing. Each addition is followed by an UPDATE that sets that column's NULLs to 0.
    ''' </summary>
    Public Sub subAlteraFichaFinanceiraPlanoSaudeBenef()

        If Not AuditaBaseDados("GP", "FichaFinanceiraPlanoSaudeBenef", "vlINSS", "", 0) Then

            ' The column is added without NOT NULL or DEFAULT, so every existing row holds NULL
            ' until the UPDATE below runs.
            glbSQL = " ALTER TABLE FichaFinanceiraPlanoSaudeBenef ADD COLUMN vlINSS MONEY"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Backfills the new column with 0. The UPDATE is inside the same guard, so it runs
            ' only on the pass that adds the column and still runs if the ALTER failed.
            glbSQL = "Update FichaFinanceiraPlanoSaudeBenef SET vlINSS = 0 where vlINSS is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Same add-then-backfill pair for vlDespesa; it is independent of the vlINSS block, so
        ' either one can be added alone on a partly upgraded database.
        If Not AuditaBaseDados("GP", "FichaFinanceiraPlanoSaudeBenef", "vlDespesa", "", 0) Then

            glbSQL = " ALTER TABLE FichaFinanceiraPlanoSaudeBenef ADD COLUMN vlDespesa money"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FichaFinanceiraPlanoSaudeBenef SET vlDespesa = 0 where vlDespesa is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Same add-then-backfill pair for nrFaixaEtariaDe. This column stays nullable here, while
        ' the PlanoBeneficiarioDep column of the same name was added as NOT NULL DEFAULT 0.
        If Not AuditaBaseDados("GP", "FichaFinanceiraPlanoSaudeBenef", "nrFaixaEtariaDe", "", 0) Then

            glbSQL = " ALTER TABLE FichaFinanceiraPlanoSaudeBenef ADD COLUMN nrFaixaEtariaDe SmallInt"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FichaFinanceiraPlanoSaudeBenef SET nrFaixaEtariaDe = 0 where nrFaixaEtariaDe is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates an empty OperadoraPlanoPercentual table when it is missing. Its key ends in
    ''' nrFaixaDe, declared as MONEY, so several ranges can exist for one plan and month as long as
    ''' each has a different starting value.
    ''' </summary>
    Public Sub subCriaTabelaOperadoraPlanoPercentual()

        If Not AuditaBaseDados("GP", "OperadoraPlanoPercentual", "", "", 0) Then

            glbSQL = "CREATE TABLE OperadoraPlanoPercentual ("
            glbSQL = glbSQL & "cdOperadora SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPlano SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesAno DATETIME NOT NULL,"
            glbSQL = glbSQL & "nrFaixaDe MONEY NOT NULL,"
            glbSQL = glbSQL & "nrFaixaAte MONEY,"
            glbSQL = glbSQL & "vlMensalidade MONEY,"
            glbSQL = glbSQL & "vlConjuge MONEY,"
            glbSQL = glbSQL & "vlMinimo MONEY,"
            glbSQL = glbSQL & "vlMaximo MONEY,"
            glbSQL = glbSQL & "vlParticipacaoEmpresa MONEY"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE OperadoraPlanoPercentual WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_OperadoraPlanoPercentual PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdOperadora, cdPlano, dtMesAno, nrFaixaDe)"
            ' The option 640 here equals the 256 + 384 that the other routines pass for their key
            ' statements.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies FaixaParticipacaoEmpresaFaixa into the company database with SELECT INTO when it is
    ''' missing, then adds its primary key. After that, seven column additions are checked one by
    ''' one whether or not the copy ran.
    ''' </summary>
    Public Sub subAtualizaTabelaFaixaParticipacaoEmpresaFaixa()

        Dim locBanco As String
        Dim locCdEmpresaSTR As Short
        ' Unlike the other copying routines, this "GPG" name is used: the same-company branch
        ' below reads the table from it.
        locBanco = TraduzBancoDadosINI(glbCdEmpresa, "GPG")

        ' Only the copy and the primary key depend on the table being missing; each column block
        ' further down has its own AuditaBaseDados check.
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", " ", " ", 0) Then

            'GP -> Empresa 1
            glbSQL = "Select * from RolEmpresas order by cdEmpresa"
            If Not supCreateRecordset(glbSQL, 0, _
            glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenDynaset, glbPlataforma) Then
            End If

            If Not glbSnapShot.EOF Then
                locCdEmpresaSTR = glbSnapShot("cdEmpresa").Value
            End If

            glbSnapShot.Close()

            ' When the current company is the first in RolEmpresas, the source is the "GPG"
            ' database resolved above. Otherwise it is that first company's "GP" database. Both
            ' branches run over the company connection with a three-part name.
            If locCdEmpresaSTR = glbCdEmpresa Then

                ' SELECT INTO creates the target table with the source's columns and rows in one
                ' statement. Columns the source already has are then found by the AuditaBaseDados
                ' checks below, and their ALTER and UPDATE are skipped.
                glbSQL = "SELECT * INTO FaixaParticipacaoEmpresaFaixa"
                glbSQL = glbSQL & " FROM " & locBanco & ".dbo.FaixaParticipacaoEmpresaFaixa"

                If Not supCreateRecordset(glbSQL, 128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            Else
                locBanco = TraduzBancoDadosINI(locCdEmpresaSTR, "GP")

                glbSQL = "SELECT * INTO FaixaParticipacaoEmpresaFaixa"
                glbSQL = glbSQL & " FROM " & locBanco & ".dbo.FaixaParticipacaoEmpresaFaixa"
                If Not supCreateRecordset(glbSQL, 128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If

            ' The key (cdOperadora, cdPlano, dtMesAno, vlDe) is added after the copy. Copied rows
            ' that repeat a key would make this statement fail, and the failure is logged like any
            ' other.
            glbSQL = "ALTER TABLE FaixaParticipacaoEmpresaFaixa WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FaixaParticipacaoEmpresaFaixa PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdOperadora, cdPlano, dtMesAno, vlDe)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 256 + 384, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        'VLVALORDEPENDENTE
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "vlValorDependente", "", 0) Then

            ' The new money column is nullable, so the UPDATE that follows sets 0 on every row
            ' that was copied in without it.
            glbSQL = " ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD COLUMN vlValorDependente money"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FaixaParticipacaoEmpresaFaixa SET vlValorDependente = 0 where vlValorDependente is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        'INDEFINEPARTICIPACAOSEQUENCIAFAIXASALARIAL
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "inDefineParticipacaoSequenciaFaixaSalarial", "", 0) Then

            ' Same add-then-backfill pair. Every blank row of the new smallint column becomes 0
            ' through the UPDATE below.
            glbSQL = " ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD COLUMN inDefineParticipacaoSequenciaFaixaSalarial smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FaixaParticipacaoEmpresaFaixa SET inDefineParticipacaoSequenciaFaixaSalarial = 0 where inDefineParticipacaoSequenciaFaixaSalarial is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        'cdEstruturaSalarial
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "cdEstruturaSalarial", "", 0) Then

            ' Same add-then-backfill pair for cdEstruturaSalarial; existing rows end with 0.
            glbSQL = " ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD COLUMN cdEstruturaSalarial smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FaixaParticipacaoEmpresaFaixa SET cdEstruturaSalarial = 0 where cdEstruturaSalarial is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        'nrSequenciaFaixa
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "nrSequenciaFaixa", "", 0) Then

            ' Same add-then-backfill pair for nrSequenciaFaixa; existing rows end with 0.
            glbSQL = " ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD COLUMN nrSequenciaFaixa smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FaixaParticipacaoEmpresaFaixa SET nrSequenciaFaixa = 0 where nrSequenciaFaixa is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        'nrSequenciaFaixaLimite
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "nrSequenciaFaixaLimite", "", 0) Then

            ' Same add-then-backfill pair for nrSequenciaFaixaLimite; existing rows end with 0.
            glbSQL = " ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD COLUMN nrSequenciaFaixaLimite smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FaixaParticipacaoEmpresaFaixa SET nrSequenciaFaixaLimite = 0 where nrSequenciaFaixaLimite is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        'cdGrupoFaixaSalarial
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "cdGrupoFaixaSalarial", "", 0) Then

            ' Same add-then-backfill pair for cdGrupoFaixaSalarial; existing rows end with 0.
            glbSQL = " ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD COLUMN cdGrupoFaixaSalarial smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FaixaParticipacaoEmpresaFaixa SET cdGrupoFaixaSalarial = 0 where cdGrupoFaixaSalarial is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' The last add-then-backfill pair. inDefineDeAteNumeroDep is added as a nullable SMALLINT
        ' and then set to 0 where it is NULL.
        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "inDefineDeAteNumeroDep", "", 0) Then
            glbSQL = " ALTER TABLE FaixaParticipacaoEmpresaFaixa ADD COLUMN inDefineDeAteNumeroDep SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Update FaixaParticipacaoEmpresaFaixa SET inDefineDeAteNumeroDep = 0 where inDefineDeAteNumeroDep is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


        End If


    End Sub


    ''' <summary>
    ''' Drops the three tables named OperadoraConvenio, OperadoraPlano and
    ''' FaixaParticipacaoEmpresaFaixa from the "GPG" database over glbDatabase. It must run after
    ''' the routines that may read them, since the data is gone once the DROP succeeds.
    ''' </summary>
    Public Sub subExcluiTabelasAntigas()

        ' Each DROP runs only when AuditaBaseDados finds the table in "GPG", so a second run, or a
        ' database without that table, leaves it alone. A failed DROP is logged, and the next
        ' table is still tried.
        If AuditaBaseDados("GPG", "OperadoraConvenio", " ", " ", 0) Then

            glbSQL = "DROP TABLE OperadoraConvenio"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If


        If AuditaBaseDados("GPG", "OperadoraPlano", " ", " ", 0) Then

            glbSQL = "DROP TABLE OperadoraPlano"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If


        If AuditaBaseDados("GPG", "FaixaParticipacaoEmpresaFaixa", " ", " ", 0) Then

            glbSQL = "DROP TABLE FaixaParticipacaoEmpresaFaixa"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.BDOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
